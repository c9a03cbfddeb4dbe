''' <summary>
''' Runs a full read and a full write of the servo parameters over the serial link and checks both
''' ends. The read test seeds registers with WriteRegs and starts the read. It lets the progress
''' dialog close itself when the exchange ends, then compares the stored values, every table's text
''' and the mirrored command boxes. The write test types values through the Leave handler, starts
''' the write and waits for the flash state file. It then reads the registers back: link-unit and
''' system values reach the drive only when the password menu is checked.
''' </summary>
Public Class ReadWriteTests
    <Fact>
    Public Sub ReadShowsTheDriveRegistersInEveryTable()
        Ui(Sub()
               Connect()
               WriteRegs(&H4000, &H1, &H8000)        ' unsigned 0: low word first, 80000001
               WriteRegs(&H4008, &HFFFE, &HFFFF)     ' signed 4: -2
               WriteRegs(&H400C, &HBEEF, &HAB)       ' hex 6
               WriteRegs(&H4010, 5, 0)               ' hex 8, two digits
               WriteRegs(&H4154, 1000, 0)            ' jog speed (3,10)
               WriteRegs(&H4158, &HFFFB, &HFFFF)     ' jog pulse (3,12), signed
               WriteRegs(&H41C3, &H1234)
               WriteRegs(&H7A05, &HABCD)
               ' Both are cleared so the assertions below prove the read itself filled the jog
               ' pulse box and set the read flag.
               FrmCommand.TxtPulse0.Text = ""
               PrmUserSys_Read_Already = False

               FrmUprm.StartReadServo()
               ' The read runs on timers while the modal progress dialog is open. ClosesItself is
               ' True only if the program closed the dialog when the read finished.
               Assert.True(ClosesItself(Sub() FrmCommSts.ShowDialog()))

               Assert.True(PrmUserSys_Read_Already)
               Assert.Equal(&H80000001UI, ViewPrmUser(0, 0))
               Assert.Equal("2147483649", PrmInit.TxtBoxPrm(0, 0).Text)
               Assert.Equal("-2", PrmInit.TxtBoxPrm(0, 4).Text)
               Assert.Equal("ABBEEF", PrmInit.TxtBoxPrm(0, 6).Text)
               Assert.Equal("05", PrmInit.TxtBoxPrm(0, 8).Text)
               Assert.Equal("1000", FrmCommand.txtJogPrm_V.Text)
               Assert.Equal("-5", FrmCommand.TxtPulse0.Text)
               ' Link-unit registers start at 41C0 and system registers at 7A00, so 41C3 and 7A05
               ' land at index 3 and 5 of each store and its grid.
               Assert.Equal(&H1234US, ViewLinkUnit(3))
               Assert.Equal(&HABCDUS, ViewPrmSys(5))
               Assert.Equal(&H1234, CInt(FrmSprm.GridViewLinkUnit.Rows(3).Cells(FrmSprm.ValueLinkUnit1.Index).Value))
               Assert.Equal(&HABCD, CInt(FrmSprm.GridViewSystem.Rows(5).Cells(FrmSprm.ValueSystemPrm1.Index).Value))
               Assert.True(FrmUprm.BtnWriteServo.Enabled)
           End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub WriteLandsTypedValuesAndFlashesSystemOnlyWithPassword(ByVal password As Boolean)
        Ui(Sub()
               Connect()
               ' Both target registers start at 0, so the 0 expected without the password shows
               ' that no write happened.
               WriteRegs(&H41C2, 0)
               WriteRegs(&H7A07, 0)
               Dim Typed = Sub(cat As Integer, idx As Integer, text As String)
                               PrmInit.TxtBoxPrm(cat, idx).Text = text
                               FrmUprm.TxtBoxPrm_Leave(PrmInit.TxtBoxPrm(cat, idx), EventArgs.Empty)
                           End Sub
               ' 305419896 is 12345678 hex; split low word first it lands as 4000=5678 and
               ' 4001=1234.
               Typed(0, 0, "305419896")   ' 12345678
               Typed(0, 4, "-3")
               Typed(0, 6, "BEEF")
               Typed(3, 12, "-7")
               Assert.Equal("-7", FrmCommand.TxtPulse0.Text)
               ViewLinkUnit(2) = &H2222
               ViewPrmSys(7) = &H7777
               Dim state As String = Environment.GetEnvironmentVariable("DRIVE_STATE")
               ' The state file is deleted so that its reappearance proves the flash ran after
               ' this write.
               File.Delete(state)
               FrmParent.MenuSystem_Password.Checked = password
               Try
                   Assert.True(ClosesItself(Sub() FrmUprm.StartWriteServo()))
               Finally
                   FrmParent.MenuSystem_Password.Checked = False
               End Try
               Assert.True(WaitFor(Function() File.Exists(state)), "no FLSCT")

               Assert.Equal(New UShort() {&H5678, &H1234}, ReadRegs(&H4000, 2))
               Assert.Equal(New UShort() {&HFFFD, &HFFFF}, ReadRegs(&H4008, 2))
               Assert.Equal(New UShort() {&HBEEF, 0}, ReadRegs(&H400C, 2))
               Assert.Equal(New UShort() {&HFFF9, &HFFFF}, ReadRegs(&H4158, 2))
               Assert.Equal(If(password, &H2222US, 0US), ReadRegs(&H41C2, 1)(0))
               Assert.Equal(If(password, &H7777US, 0US), ReadRegs(&H7A07, 1)(0))
               Dim lines() As String = File.ReadAllLines(state)
               Assert.Contains("4000=5678", lines)
               Assert.Contains("4001=1234", lines)
               Assert.Contains("4158=FFF9", lines)
               Assert.Equal(password, lines.Contains("41C2=2222"))
               Assert.Equal(password, lines.Contains("7A07=7777"))
           End Sub)
    End Sub
End Class
