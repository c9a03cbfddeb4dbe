Public Class DriveDialogTests
    <Fact>
    Public Sub NotConnectedBothDialogsOpenWithOKDisabled()
        Ui(Sub()
               Screens()
               ' A fresh DriverInfo has FlgINF 0 and every text field Nothing, as before any DRINF
               ' answer. Both dialogs must then open with OK disabled, and DrName shows the
               ' DrNameStr text of index 3 in all five fields.
               StsSerial = New DriverInfo
               Dim noData As String = GetStr("DrNameStr", 3 + Lang_Offset)
               Dim seen As String() = Nothing
               Using dlg As New DrName
                   ' The fields are captured inside the handler while the dialog is still open,
                   ' and Cancel closes it so that ShowDialog returns.
                   WithModal(Sub() dlg.ShowDialog(), Sub(f)
                                                         seen = {CStr(dlg.BtnOK.Enabled), dlg.TxtAxisName.Text, dlg.TxtSerial.Text, dlg.LblDrvModel.Text, dlg.LblMotorModel.Text, dlg.LblMotorSerial.Text}
                                                         dlg.BtnCancel.PerformClick()
                                                     End Sub)
               End Using
               Assert.Equal({"False", noData, noData, noData, noData, noData}, seen)
               Using dlg As New DrType
                   Dim ok As Boolean = True
                   WithModal(Sub() dlg.ShowDialog(), Sub(f)
                                                         ok = dlg.BtnOK.Enabled
                                                         dlg.BtnCancel.PerformClick()
                                                     End Sub)
                   Assert.False(ok)
               End Using
           End Sub)
    End Sub

    <Theory>
    <InlineData("SN-NEW", "AX-NEW", "SN-NEW", "AX-NEW")>
    <InlineData("", "", "blank", "blank")>
    Public Sub DrNameShowsTheDriveAndOKRenamesIt(ByVal serial As String, ByVal name As String, ByVal wantSerial As String, ByVal wantName As String)
        Ui(Sub()
               Connect()
               ' RecvLine answers DRSERWR by sending DRINF again, and only that DRINF answer sets
               ' StsSerial.NameDriver. The wait therefore spans both exchanges and ends with
               ' serial D0001234 and name AXIS-1.
               Send_Cmd("DRSERWR;D0001234;AXIS-1")
               Assert.True(WaitFor(Function() StsSerial.NameDriver = "AXIS-1"))
               Dim seen As String() = Nothing
               Using dlg As New DrName
                   WithModal(Sub() dlg.ShowDialog(), Sub(f)
                                                         seen = {CStr(dlg.BtnOK.Enabled), dlg.TxtAxisName.Text, dlg.TxtSerial.Text, dlg.LblDrvModel.Text, dlg.LblMotorModel.Text, dlg.LblMotorSerial.Text}
                                                         dlg.TxtSerial.Text = serial
                                                         dlg.TxtAxisName.Text = name
                                                         dlg.BtnOK.PerformClick()
                                                     End Sub)
               End Using
               ' The driver model label is expected to be the InfDriver text indexed by CodeDriver
               ' itself, with no Lang_Offset added.
               Assert.Equal({"True", "AXIS-1", "D0001234", GetStr("InfDriver", StsSerial.CodeDriver), "SM-4256", "-"}, seen)
               ' The second case expects empty entries to come back from the drive as the text
               ' blank, for both name and serial. On failure, the message shows the name that did
               ' arrive.
               Assert.True(WaitFor(Function() StsSerial.NameDriver = wantName), StsSerial.NameDriver)
               Assert.Equal(wantSerial, StsSerial.SerialDriver)
               Assert.Equal(1, StsSerial.FlgINF)
               ' Sets serial and name back to those set at the start, and waits for the DRINF
               ' answer that carries them.
               Send_Cmd("DRSERWR;D0001234;AXIS-1")
               Assert.True(WaitFor(Function() StsSerial.NameDriver = "AXIS-1"))
           End Sub)
    End Sub

    <Fact>
    Public Sub DrTypeOpensWithTheModelCheckedAndOKSwitchesIt()
        Ui(Sub()
               Connect()
               ' DRTYPWR is followed by DRINF just as DRSERWR is, so CodeDriver reading 0 means
               ' the model was read back from the drive.
               Send_Cmd("DRTYPWR;0")
               Assert.True(WaitFor(Function() StsSerial.CodeDriver = 0))
               ' Switching to 1 and then back to 0 ends on the model the test started from. Each
               ' dialog opens on the model left by the pass before it.
               For Each target As Integer In {1, 0}
                   Dim checkedWas As Boolean() = Nothing
                   Using dlg As New DrType
                       WithModal(Sub() dlg.ShowDialog(), Sub(f)
                                                             checkedWas = {dlg.RadioBtn02DT.Checked, dlg.RadioBtn05DT.Checked, dlg.BtnOK.Enabled}
                                                             If target = 1 Then dlg.RadioBtn05DT.Checked = True Else dlg.RadioBtn02DT.Checked = True
                                                             dlg.BtnOK.PerformClick()
                                                         End Sub)
                   End Using
                   ' The dialog opens on the current model, the opposite of target. For target 1
                   ' the code is still 0, so RadioBtn02DT is checked. For target 0 it is 1 from
                   ' the first pass, so RadioBtn05DT is checked.
                   Assert.Equal({target = 1, target = 0, True}, checkedWas)
                   Assert.True(WaitFor(Function() StsSerial.CodeDriver = target), "DRTYPWR;" & target)
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub EncodeMotorModelStringPacksTwoCharsAWordFirstHigh()
        Ui(Sub()
               Dim caption As String = Nothing
               Dim dump As String = Nothing
               ' EncodeMotorModelString shows a form whose caption is the model string. The
               ' handler closes that form before the dump is compared.
               WithModal(Sub() dump = FrmMprm.EncodeMotorModelString("SM-4A"), Sub(f)
                                                                                     caption = f.Text
                                                                                     f.Close()
                                                                                 End Sub)
               ' ASCII codes are packed two to a word, first char in the high byte. S (53) and M
               ' (4D) give 534D, - and 4 give 2D34, and the lone A gives 4100, its low byte padded
               ' with 00.
               Assert.Equal("534D 2D34 4100", dump)
               Assert.Equal("SM-4A", caption)
           End Sub)
    End Sub
End Class
