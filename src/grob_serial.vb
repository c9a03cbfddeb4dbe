Module grob_serial
    ''' <summary>
    ''' The driver's identity as its DRINF answer gives it. FlgINF is 1 once an answer came.
    ''' </summary>
    Friend Structure DriverInfo
        Dim FlgINF As Integer
        Dim CodeDriver As UShort
        Dim CodeMotor As Integer
        Dim NameDriver As String
        Dim SerialDriver As String
        Dim SerialMotor As String
    End Structure
    Friend StsSerial As DriverInfo

    ''' <summary>
    ''' The form whose RR/RW exchange is pending, and so gets the next answer.
    ''' </summary>
    Friend Enum PurposeCmd
        For_Nothing
        For_Prmuser
        For_PrmSystem
    End Enum

    Friend Port As New SerialPort
    Friend RecvDt(31) As UInt16
    Friend RcvDtSize As Integer
    Friend RequestCancel As Boolean = False
    Private Purpose As PurposeCmd = PurposeCmd.For_Nothing
    Private RecvBuf As String = ""
    ' Mono never raises SerialPort.DataReceived, so the port is read from a timer.
    Private WithEvents RecvTimer As New System.Windows.Forms.Timer With {.Interval = 10}

    Friend Sub OpenPort(ByVal name As String, ByVal baudRate As Integer)
        RecvTimer.Stop()
        If Port.IsOpen Then Port.Close()
        StsSerial = New DriverInfo
        RecvBuf = ""
        Port.PortName = name
        Port.BaudRate = baudRate
        Port.Open()
        RecvTimer.Start()
        Send_Cmd("DRINF")
    End Sub

    Friend Sub Send_Cmd(ByVal cmd As String)
        If Port.IsOpen Then
            Port.Write(cmd & vbCr)
        Else
            ' No port: the command is answered by ERR, taken at the next tick as any answer is.
            RecvBuf &= "ERR" & vbCr
            RecvTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Sends the next command of the exchange of this purpose. The form makes it: a write if one
    ''' is pending, else a read.
    ''' </summary>
    Friend Sub RR_mk(ByVal purpose As PurposeCmd)
        grob_serial.Purpose = purpose
        Select Case purpose
            Case PurposeCmd.For_Prmuser
                Send_Cmd(FrmUprm.RRRW_mk_PrmUser())
            Case PurposeCmd.For_PrmSystem
                Send_Cmd(FrmSprm.RRRW_mk_PrmSystem())
        End Select
    End Sub

    Friend Sub RW_mk(ByVal purpose As PurposeCmd)
        RR_mk(purpose)
    End Sub

    ''' <summary>
    ''' RR;start;count for the registers from start + done, at most 32 of them.
    ''' </summary>
    Friend Function RRComMake(ByVal start As Integer, ByVal count As Integer, ByVal done As Integer) As String
        Return "RR;" & FormatHex(start + done, 4) & ";" & Hex(Math.Min(count - done, 32))
    End Function

    Friend Sub InitProgress(ByVal bar As ProgressBar, ByVal max As Integer, ByVal min As Integer, ByVal stepSize As Integer)
        RequestCancel = False
        bar.Minimum = min
        bar.Maximum = max
        bar.Step = stepSize
        bar.Value = min
        FrmCommSts.lblProgress.Text = "( " & min & " / " & max & " )"
    End Sub

    Friend Sub ProgressNext(ByVal bar As ProgressBar)
        bar.PerformStep()
        FrmCommSts.lblProgress.Text = "( " & bar.Value & " / " & bar.Maximum & " )"
    End Sub

    Private Sub RecvTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RecvTimer.Tick
        If Port.IsOpen AndAlso Port.BytesToRead > 0 Then RecvBuf &= Port.ReadExisting()
        Dim n As Integer = RecvBuf.IndexOf(vbCr)
        Do While n >= 0
            Dim line As String = RecvBuf.Substring(0, n)
            RecvBuf = RecvBuf.Substring(n + 1)
            RecvLine(line)
            n = RecvBuf.IndexOf(vbCr)
        Loop
        CheckProgress()
    End Sub

    ''' <summary>
    ''' Ends a cancelled exchange, and closes the progress dialog when ProgClose_timer runs down.
    ''' </summary>
    Friend Sub CheckProgress()
        If RequestCancel Then
            RequestCancel = False
            Purpose = PurposeCmd.For_Nothing
            FrmUprm.CancelComm()
            FrmSprm.CancelComm()
        End If
        If ProgClose_timer > 0 Then
            ProgClose_timer -= 1
            If ProgClose_timer = 0 AndAlso FrmCommSts.Visible Then FrmCommSts.Close()
        End If
    End Sub

    ''' <summary>
    ''' Takes one answer line of the driver.
    ''' </summary>
    Friend Sub RecvLine(ByVal line As String)
        Dim f() As String = line.Split(";"c)
        Select Case f(0)
            Case "RR", "RW"
                If f(0) = "RR" Then
                    RcvDtSize = f.Length - 3
                    For i As Integer = 0 To RcvDtSize - 1
                        RecvDt(i) = CUShort("&H" & f(i + 3))
                    Next
                End If
                Select Case Purpose
                    Case PurposeCmd.For_Prmuser
                        If f(0) = "RR" Then FrmUprm.RR_recv_PrmUser() Else FrmUprm.RW_recv_PrmUser()
                    Case PurposeCmd.For_PrmSystem
                        If f(0) = "RR" Then FrmSprm.RR_recv_PrmSystem() Else FrmSprm.RW_recv_PrmSystem()
                End Select
            Case "DRINF"
                StsSerial.CodeDriver = CUShort("&H" & f(1))
                StsSerial.CodeMotor = CInt("&H" & f(2))
                StsSerial.SerialDriver = f(3)
                StsSerial.NameDriver = f(4)
                StsSerial.SerialMotor = f(5)
                StsSerial.FlgINF = 1
            Case "DRSERWR", "DRTYPWR"
                ' The driver took a new identity: ask for it again.
                Send_Cmd("DRINF")
            Case "FLSCT"
            Case Else
                ' ERR: the pending exchange can't go on.
                If Purpose <> PurposeCmd.For_Nothing Then RequestCancel = True
        End Select
    End Sub
End Module
