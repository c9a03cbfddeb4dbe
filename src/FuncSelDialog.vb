''' <summary>
''' Chooses the function code of each function select row of the user parameter screen among the
''' named functions, with their tool tips. OK writes the rows back through the screen's own path;
''' Cancel changes nothing.
''' </summary>
Public Class FuncSelDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parameter numbers of the rows, in the order given; each splits by hundreds into TxtBoxPrm
    ''' indexes, e.g. 8 gives (0, 8) and 1203 gives (12, 3), and PrmRows(n) pairs with CmbFunc(n).
    ''' </summary>
    Private PrmRows() As Integer
    ''' <summary>
    ''' Both are indexed by function code; a Nothing name leaves that code out of every list, and
    ''' FuncToolTip must reach each code that has a name.
    ''' </summary>
    Private FuncName(), FuncToolTip() As String
    Private CmbFunc As New List(Of ComboBox)
    Private ToolTip1 As New ToolTip
    Friend WithEvents BtnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents BtnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal names() As String, ByVal toolTips() As String, ByVal ParamArray rows() As Integer)
        PrmRows = rows
        FuncName = names
        FuncToolTip = toolTips
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = GetStr("PrmBtn", rows(0) + Lang_Offset)
        Dim y As Integer = 10
        For Each nPrmN As Integer In rows
            ' The box holds the current code in hex, e.g. "1A" parses to 26; text that is not hex
            ' makes CInt throw, so the dialog is not built.
            Dim code As Integer = CInt("&H" & PrmInit.TxtBoxPrm(nPrmN \ 100, nPrmN Mod 100).Text)
            Controls.Add(New Label With {.Text = "N" & nPrmN.ToString("D4"), .Location = New Point(10, y + 3), .AutoSize = True})
            Dim cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(70, y), .Width = 300}
            For i As Integer = 0 To names.Length - 1
                If names(i) IsNot Nothing Then
                    cmb.Items.Add(New FuncItem(i, names(i)))
                    ' Count - 1 rather than i, since skipped Nothing names shift positions; a code
                    ' with no named entry leaves the combo with no selection.
                    If i = code Then cmb.SelectedIndex = cmb.Items.Count - 1
                End If
            Next
            AddHandler cmb.SelectedIndexChanged, AddressOf CmbFunc_SelectedIndexChanged
            Controls.Add(cmb)
            CmbFunc.Add(cmb)
            ' The handler was not yet attached when SelectedIndex was set above, so the first tool
            ' tip comes from calling it here.
            Call CmbFunc_SelectedIndexChanged(cmb, EventArgs.Empty)
            ' Rows sit 28 apart from 10: five rows end at y = 150, putting the buttons at 155 and
            ' the client height at 190.
            y += 28
        Next
        BtnOK.Location = New Point(220, y + 5)
        BtnCancel.Location = New Point(300, y + 5)
        Controls.Add(BtnOK)
        Controls.Add(BtnCancel)
        Me.AcceptButton = BtnOK
        Me.CancelButton = BtnCancel
        Me.ClientSize = New Size(385, y + 40)
    End Sub

    ''' <summary>
    ''' One function of the list: its code and name.
    ''' </summary>
    Private Class FuncItem
        Friend Code As Integer
        Private Name As String
        Public Sub New(ByVal code As Integer, ByVal name As String)
            Me.Code = code
            Me.Name = name
        End Sub
        Public Overrides Function ToString() As String
            Return FormatHex(Code, 2) & ": " & Name
        End Function
    End Class

    Private Sub CmbFunc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmb As ComboBox = sender
        If cmb.SelectedItem IsNot Nothing Then ToolTip1.SetToolTip(cmb, FuncToolTip(CType(cmb.SelectedItem, FuncItem).Code))
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        For n As Integer = 0 To PrmRows.Length - 1
            ' A row left without a choice keeps its box as it was.
            If CmbFunc(n).SelectedItem Is Nothing Then Continue For
            Dim box As TextBox = PrmInit.TxtBoxPrm(PrmRows(n) \ 100, PrmRows(n) Mod 100)
            ' Hex gives upper-case digits without padding, e.g. 10 becomes "A", which the
            ' constructor reads back through its "&H" prefix.
            box.Text = Hex(CType(CmbFunc(n).SelectedItem, FuncItem).Code)
            ' The text is set first, because the screen's leave handler takes the value from the
            ' box it is given.
            FrmUprm.TxtBoxPrm_Leave(box, EventArgs.Empty)
        Next
    End Sub
End Class

Public Class InputFuncSel
    Inherits FuncSelDialog
    Public Sub New()
        ' Five input rows, 8 to 12, each at TxtBoxPrm(0, n).
        MyBase.New(InputFuncName, InputFuncToolTip, 8, 9, 10, 11, 12)
    End Sub
End Class

Public Class OutputFuncSel
    Inherits FuncSelDialog
    Public Sub New()
        ' Four output rows, 13 to 16, each at TxtBoxPrm(0, n).
        MyBase.New(OutputFuncName, OutputFuncToolTip, 13, 14, 15, 16)
    End Sub
End Class
