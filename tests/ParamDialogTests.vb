''' <summary>
''' Opens the user parameter screen, types values into rows, opens the dialog behind a row's button
''' and works it from the WithModal handler. OK must write both the row's text box and ViewPrmUser;
''' Cancel must write neither. Every check looks at both, so a dialog that fills only one of them
''' fails.
''' </summary>
Public Class ParamDialogTests
    <Fact>
    Public Sub InputFunctionDialogWritesTheChosenCodeIntoItsRow()
        Ui(Sub()
               OpenScreen()
               ' Rows 8 to 12 are zeroed first, so that only the values typed below decide what
               ' the dialog shows.
               For row As Integer = 8 To 12
                   TypeRow(0, row, "0")
               Next
               TypeRow(0, 9, "3")
               TypeRow(0, 12, "FF")
               Dim combos As Integer = 0
               Dim shown As String = ""
               ' The button of row 8 opens one FuncSelDialog covering rows 8 to 12. It has five
               ' combo boxes, combo k for row 8 + k, so combo 1 shows row 9's 3 and combo 2 sets
               ' row 10.
               WithModal(Sub() FrmUprm.BtnPrm_Click(PrmInit.BtnPrm(0, 8), EventArgs.Empty), _
                         Sub(f)
                             Dim cmb As List(Of ComboBox) = f.Controls.OfType(Of ComboBox)().ToList()
                             combos = cmb.Count
                             shown = If(cmb(1).SelectedItem, "").ToString()
                             cmb(2).SelectedIndex = cmb(2).FindString("0A")
                             CType(f, FuncSelDialog).BtnOK.PerformClick()
                         End Sub)
               Assert.Equal(5, combos)
               Assert.StartsWith("03", shown)
               ' Codes come back as two hex digits: 0 and 3 as typed become 00 and 03. The 0A
               ' chosen in the combo lands in ViewPrmUser as 10.
               Assert.Equal({"00", "03", "0A", "00", "FF"}, Enumerable.Range(8, 5).Select(Function(r) PrmInit.TxtBoxPrm(0, r).Text).ToArray())
               Assert.Equal({0UI, 3UI, 10UI, 0UI, 255UI}, Enumerable.Range(8, 5).Select(Function(r) ViewPrmUser(0, r)).ToArray())
           End Sub)
    End Sub

    <Fact>
    Public Sub LogicDialogWritesCheckedBitsOfBothRows()
        Ui(Sub()
               OpenScreen()
               TypeRow(0, 17, "1")
               TypeRow(0, 18, "0")
               Dim bits As Integer = 0
               Dim bit0 As Boolean = False
               ' Row 17's button edits rows 17 and 18 together, 32 check boxes each. chk(0) to
               ' chk(31) are bits 0 to 31 of row 17, and chk(32 + b) is bit b of row 18.
               WithModal(Sub() FrmUprm.BtnPrm_Click(PrmInit.BtnPrm(0, 17), EventArgs.Empty), _
                         Sub(f)
                             Dim chk As List(Of CheckBox) = f.Controls.OfType(Of CheckBox)().ToList()
                             bits = chk.Count
                             bit0 = chk(0).Checked
                             chk(0).Checked = False
                             chk(3).Checked = True
                             chk(32 + 31).Checked = True
                             CType(f, PrmBitDialog).BtnOK.PerformClick()
                         End Sub)
               Assert.Equal(64, bits)
               Assert.True(bit0)
               ' Clearing bit 0 and setting bit 3 turns 1 into 8, and bit 31 of row 18 gives
               ' 80000000. Both are shown in hex with no leading zeros.
               Assert.Equal({"8", "80000000"}, {PrmInit.TxtBoxPrm(0, 17).Text, PrmInit.TxtBoxPrm(0, 18).Text})
               Assert.Equal({8UI, &H80000000UI}, {ViewPrmUser(0, 17), ViewPrmUser(0, 18)})
           End Sub)
    End Sub

    <Fact>
    Public Sub CancelOfTheAlarmMaskDialogChangesNothing()
        Ui(Sub()
               OpenScreen()
               TypeRow(4, 13, "5")
               ' Every box is flipped before Cancel, so any write on Cancel would move row 13 of
               ' category 4 away from 5.
               WithModal(Sub() FrmUprm.BtnPrm_Click(PrmInit.BtnPrm(4, 13), EventArgs.Empty), _
                         Sub(f)
                             For Each c As CheckBox In f.Controls.OfType(Of CheckBox)()
                                 c.Checked = Not c.Checked
                             Next
                             CType(f, PrmBitDialog).BtnCancel.PerformClick()
                         End Sub)
               Assert.Equal("5", PrmInit.TxtBoxPrm(4, 13).Text)
               Assert.Equal(5UI, ViewPrmUser(4, 13))
           End Sub)
    End Sub
End Class
