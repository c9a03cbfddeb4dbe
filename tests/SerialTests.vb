''' <summary>
''' Set-up shared by the serial, read/write, dialog and file tests: the link to the drive stand-in
''' behind /dev/ttyUSB0, its registers through the program's own Send_Cmd, and modal dialogs.
''' </summary>
Friend Module DriveKit
    Friend Const DrivePort As String = "/dev/ttyUSB0"

    ''' <summary>
    ''' Polls cond while pumping messages in 10 ms steps, so timers and serial handlers on this
    ''' thread keep running. The closing re-check lets a condition met at the deadline still count.
    ''' </summary>
    Friend Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until cond() OrElse Now > until
            Pump(10)
        Loop
        Return cond()
    End Function

    ''' <summary>Main window and parameter screen loaded (its Load builds the tables).</summary>
    Friend Sub Screens()
        If Not FrmParent.Visible Then FrmParent.Show()
        FrmUprm.Show()
    End Sub

    ''' <summary>Ends any exchange left over and connects afresh until the DRINF answer came.</summary>
    Friend Sub Connect()
        Screens()
        ' Cancelling and running CheckProgress first ends any read or write a previous test left
        ' pending before the port is reopened.
        RequestCancel = True
        CheckProgress()
        OpenPort(DrivePort, 115200)
        ' Waits for FlgINF to reach 1, the sign the assertion names as the DRINF answer, before
        ' any register command is sent.
        Assert.True(WaitFor(Function() StsSerial.FlgINF = 1), "no DRINF answer")
    End Sub

    Friend Function ReadRegs(ByVal addr As Integer, ByVal n As Integer) As UShort()
        ' -1 marks that no answer has come yet, and the wait ends once RcvDtSize holds the word
        ' count. E.g. ReadRegs(&H4000, 2) sends RR;4000;2 and returns the first two words of
        ' RecvDt.
        RcvDtSize = -1
        Send_Cmd("RR;" & addr.ToString("X4") & ";" & n.ToString("X"))
        Assert.True(WaitFor(Function() RcvDtSize >= 0), "no RR answer")
        Return RecvDt.Take(RcvDtSize).ToArray()
    End Function

    Friend Sub WriteRegs(ByVal addr As Integer, ByVal ParamArray vals As UShort())
        Send_Cmd("RW;" & addr.ToString("X4") & ";" & vals.Length.ToString("X") & String.Concat(vals.Select(Function(v) ";" & v.ToString("X"))))
        ' Reading one register back waits for the answer to a later command, so the write has been
        ' answered before the caller goes on.
        ReadRegs(addr, 1)
    End Sub

    ''' <summary>
    ''' Runs show, which opens a modal dialog; each act in turn gets the next new modal dialog;
    ''' any more are closed and fail the test.
    ''' </summary>
    Friend Sub Modals(ByVal show As Action, ByVal ParamArray acts As Action(Of Form)())
        ' seen keeps every modal already handled, so each dialog gets one action even though it
        ' stays open over several ticks.
        Dim seen As New List(Of Form)
        Dim extra As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The snapshot is needed because closing a form changes
                                   ' OpenForms during the loop. Exit For handles at most one new
                                   ' dialog per tick, in the order they are found.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                                           seen.Add(f)
                                           If seen.Count <= acts.Length Then
                                               acts(seen.Count - 1)(f)
                                           Else
                                               extra.Add(f.Text)
                                               f.Close()
                                           End If
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Stop()
        End Try
        ' This runs only after show returns, so an unexpected dialog has already been closed and
        ' the program went on before the test fails.
        Assert.Empty(extra)
    End Sub

    ''' <summary>
    ''' Runs show, which opens the progress dialog, and gives the program ms to close it itself;
    ''' after that the dialog is closed here. True when the program closed it.
    ''' </summary>
    Friend Function ClosesItself(ByVal show As Action, Optional ByVal ms As Integer = 15000) As Boolean
        Dim forced As Boolean = False
        ' The guard starts only once the dialog is found, so ms counts from the dialog's
        ' appearance, up to one 50 ms tick after show opened it.
        Dim guard As New Timer With {.Interval = ms}
        WithModal(show, Sub(f)
                            AddHandler guard.Tick, Sub()
                                                       guard.Stop()
                                                       If f.Visible Then
                                                           forced = True
                                                           f.Close()
                                                       End If
                                                   End Sub
                            guard.Start()
                        End Sub)
        ' Stopped here too, so a guard whose dialog closed in time never fires during a later
        ' test.
        guard.Stop()
        Return Not forced
    End Function
End Module

Public Class SerialTests
    <Fact>
    Public Sub RRLineFillsRecvDtAndGoesToThePendingFormOnly()
        Ui(Sub()
               Connect()
               ' Both start at 1 so the new values prove the RR line reached FrmSprm, which
               ' ReadSv_Start made the pending form.
               ViewLinkUnit(0) = 1 : ViewLinkUnit(1) = 1
               FrmSprm.ReadSv_Start()
               ' RecvLine handles the text as if it came from the port: address 41C0, count 2,
               ' then the words in hex.
               RecvLine("RR;41C0;2;ABCD;7")
               Assert.Equal(2, RcvDtSize)
               Assert.Equal(New UShort() {&HABCD, 7}, RecvDt.Take(2).ToArray())
               Assert.Equal(&HABCDUS, ViewLinkUnit(0))
               Assert.Equal(7US, ViewLinkUnit(1))
               ' End the exchange; the stand-in's answers then reach no form.
               RequestCancel = True
               CheckProgress()
               Pump(300)
               ' With no exchange pending, RecvDt still takes the word, but ViewLinkUnit(0) keeps
               ' ABCD.
               RecvLine("RR;41C0;1;55")
               Assert.Equal(&H55US, RecvDt(0))
               Assert.Equal(&HABCDUS, ViewLinkUnit(0))
           End Sub)
    End Sub

    <Fact>
    Public Sub ErrAnswerCancelsOnlyAPendingExchange()
        Ui(Sub()
               Connect()
               WriteRegs(&H4800, 9, 0)
               ' 77 marks the stored value; if it is still there after the pump, the cancelled
               ' read stored nothing into that row.
               ViewPrmUser(4, 0) = 77
               FrmUprm.StartReadServo()
               RecvLine("ERR")
               Assert.True(RequestCancel)
               CheckProgress()
               Assert.False(RequestCancel)
               Pump(500)
               Assert.Equal(77UI, ViewPrmUser(4, 0))
               ' ERR only cancels when an exchange is pending: the first ERR set RequestCancel,
               ' and this one must leave it False.
               RecvLine("ERR")
               Assert.False(RequestCancel)
           End Sub)
    End Sub

    <Fact>
    Public Sub ReadWithNoPortOpenIsCancelledAndTheProgramStaysUp()
        Ui(Sub()
               Screens()
               ' With the port closed, the read is cancelled and its progress dialog must still
               ' close by itself.
               Port.Close()
               Assert.True(ClosesItself(Sub() FrmUprm.BtnReadServo.PerformClick()))
           End Sub)
    End Sub

    <Fact>
    Public Sub CancelStopsTheReadAndClosesTheProgressDialog()
        Ui(Sub()
               Connect()
               WriteRegs(&H4800, 9, 0)
               ViewPrmUser(4, 0) = 77
               FrmUprm.StartReadServo()
               ' Cancel is requested before the dialog opens, and the program must close the
               ' dialog within 5 seconds.
               RequestCancel = True
               Assert.True(ClosesItself(Sub() FrmCommSts.ShowDialog(), 5000))
               Pump(300)
               Assert.Equal(77UI, ViewPrmUser(4, 0))
               Assert.False(FrmCommSts.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub ConnectFillsStsSerialAndAMissingPortGivesTheMessage()
        Ui(Sub()
               Connect()
               ' DRSERWR and DRTYPWR change what the drive reports, so the next DRINF answer is
               ' checked against these values.
               Send_Cmd("DRSERWR;S-CONN;AX-CONN")
               Assert.True(WaitFor(Function() StsSerial.NameDriver = "AX-CONN"))
               Send_Cmd("DRTYPWR;1")
               Assert.True(WaitFor(Function() StsSerial.CodeDriver = 1))
               FrmMainPanel.Show()
               For Each p As String In {DrivePort, "/dev/ttyNOPE9"}
                   If Not FrmMainPanel.CmbCOM.Items.Contains(p) Then FrmMainPanel.CmbCOM.Items.Add(p)
               Next
               FrmMainPanel.CmbCOM.SelectedItem = DrivePort
               FrmMainPanel.CmbBaudRate.SelectedIndex = 0
               FrmMainPanel.Connect()
               ' FlgINF drops to 0 as soon as Connect runs and returns to 1 only when the answer
               ' arrives.
               Assert.Equal(0, StsSerial.FlgINF)
               Assert.True(WaitFor(Function() StsSerial.FlgINF = 1))
               Assert.Equal(1US, StsSerial.CodeDriver)
               Assert.Equal(200, StsSerial.CodeMotor)
               Assert.Equal("S-CONN", StsSerial.SerialDriver)
               Assert.Equal("AX-CONN", StsSerial.NameDriver)
               Assert.Equal("SM-4256", StsSerial.SerialMotor)
               Assert.Equal(DrivePort & " 115200", FrmMainPanel.LblStatus.Text)

               FrmMainPanel.CmbCOM.SelectedItem = "/dev/ttyNOPE9"
               Dim shown As String = Nothing
               ' The missing port brings up a modal message titled like the main panel; it is
               ' closed here so Connect can return.
               WithModal(Sub() FrmMainPanel.Connect(), Sub(f)
                                                           shown = f.Text
                                                           f.Close()
                                                       End Sub)
               Assert.Equal(FrmMainPanel.Text, shown)
               Pump(300)
               Assert.Equal(0, StsSerial.FlgINF)
               Assert.Equal("", FrmMainPanel.LblStatus.Text)
               ' The bad port is removed and the driver code set back to 0, so later tests start
               ' from the same drive type.
               FrmMainPanel.CmbCOM.Items.Remove("/dev/ttyNOPE9")
               FrmMainPanel.CmbCOM.SelectedItem = DrivePort
               Connect()
               Send_Cmd("DRTYPWR;0")
               Assert.True(WaitFor(Function() StsSerial.CodeDriver = 0))
           End Sub)
    End Sub
End Class
