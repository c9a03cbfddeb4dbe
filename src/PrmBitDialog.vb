''' <summary>
''' Edits hex parameter rows of the user parameter screen bit by bit, as many bits as each row's
''' maximum holds. OK writes the rows back through the screen's own path; Cancel changes nothing.
''' </summary>
Public Class PrmBitDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each entry is a parameter number N, and N \ 100 and N Mod 100 pick its text box and label on
    ''' the parameter screen, so 419 is box (4, 19).
    ''' </summary>
    Private PrmRows() As Integer
    ''' <summary>
    ''' There is one check box array per PrmRows entry, in the same order, so BtnOK_Click can pair
    ''' ChkBits(n) with PrmRows(n).
    ''' </summary>
    Private ChkBits As New List(Of CheckBox())
    Friend WithEvents BtnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents BtnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal ParamArray rows() As Integer)
        PrmRows = rows
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = GetStr("PrmBtn", rows(0) + Lang_Offset)
        Dim y As Integer = 10
        For Each nPrmN As Integer In rows
            Dim box As TextBox = PrmInit.TxtBoxPrm(nPrmN \ 100, nPrmN Mod 100)
            ' The mask keeps only the low 32 bits of the box's hex text, so the value is never
            ' negative.
            Dim value As Long = CLng("&H" & box.Text) And &HFFFFFFFFL
            Dim max As Long = MaxMinDec(CStr(UInteger.MaxValue), MinMaxPrmUser(nPrmN))
            ' The box count is the bit length of max: a max of 255 is "11111111", giving 8 boxes,
            ' and a max of 0 still gives one.
            Dim nBits As Integer = Convert.ToString(max, 2).Length
            Controls.Add(New Label With {.Text = "N" & nPrmN.ToString("D4") & " " & PrmInit.LblPrmName(nPrmN \ 100, nPrmN Mod 100).Text, _
                                        .Location = New Point(10, y), .AutoSize = True})
            y += 22
            Dim chk(nBits - 1) As CheckBox
            For bit As Integer = 0 To nBits - 1
                ' Eight boxes go on a line, 70 px apart, so bit 9 lands on the second line in the
                ' second column.
                chk(bit) = New CheckBox With {.Text = "bit" & bit, .Checked = ((value >> bit) And 1) = 1, _
                                              .Location = New Point(10 + (bit Mod 8) * 70, y + (bit \ 8) * 22), .Size = New Size(68, 20)}
                Controls.Add(chk(bit))
            Next
            ChkBits.Add(chk)
            ' The next row starts below ceiling(nBits / 8) lines of boxes: 9 bits take 2 lines, or
            ' 44 px, plus a 10 px gap.
            y += ((nBits + 7) \ 8) * 22 + 10
        Next
        BtnOK.Location = New Point(400, y)
        BtnCancel.Location = New Point(480, y)
        Controls.Add(BtnOK)
        Controls.Add(BtnCancel)
        Me.AcceptButton = BtnOK
        Me.CancelButton = BtnCancel
        Me.ClientSize = New Size(570, y + 35)
    End Sub

    ''' <summary>
    ''' Each value is rebuilt only from its boxes, so bits above the last box come out as zero. It
    ''' is written as hex into the screen's box and handed to the screen's Leave handler.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        For n As Integer = 0 To PrmRows.Length - 1
            Dim value As Long = 0
            For bit As Integer = 0 To ChkBits(n).Length - 1
                If ChkBits(n)(bit).Checked Then value = value Or (1L << bit)
            Next
            Dim box As TextBox = PrmInit.TxtBoxPrm(PrmRows(n) \ 100, PrmRows(n) Mod 100)
            box.Text = Hex(value)
            FrmUprm.TxtBoxPrm_Leave(box, EventArgs.Empty)
        Next
    End Sub
End Class

''' <summary>
''' The subclasses below only fix the parameter numbers, and the title comes from the first of them.
''' </summary>
Public Class SetPrm_InstMethod
    Inherits PrmBitDialog
    Public Sub New()
        MyBase.New(6)
    End Sub
End Class

Public Class SetPrm_IOLogic
    Inherits PrmBitDialog
    Public Sub New()
        ' Parameters 17 and 18 share one dialog, one row of bits each.
        MyBase.New(17, 18)
    End Sub
End Class

Public Class SetPrm_TorqueLimit
    Inherits PrmBitDialog
    Public Sub New()
        MyBase.New(213)
    End Sub
End Class

Public Class SetPrm_TorqueResearch
    Inherits PrmBitDialog
    Public Sub New()
        MyBase.New(214)
    End Sub
End Class

Public Class SetPrm_AlarmMaskSel
    Inherits PrmBitDialog
    Public Sub New()
        MyBase.New(413)
    End Sub
End Class

Public Class SetPrm_ComFormat
    Inherits PrmBitDialog
    Public Sub New()
        MyBase.New(419)
    End Sub
End Class
