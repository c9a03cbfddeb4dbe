''' <summary>
''' Runs test bodies on one thread with a message loop, as the program runs, so that the forms of
''' grob_tbl, their timers and modal dialogs all live on the thread that made them.
''' </summary>
Friend Module UiThread
    Private Marshal As Control

    Friend Sub Ui(ByVal body As Action)
        If Marshal Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim t As New Threading.Thread(Sub()
                                              Marshal = New Control
                                              Marshal.CreateControl()
                                              Dim h As IntPtr = Marshal.Handle
                                              ready.Set()
                                              Application.Run()
                                          End Sub)
            t.IsBackground = True
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            ready.WaitOne()
        End If
        Marshal.Invoke(body)
    End Sub

    ''' <summary>
    ''' Runs act on the next modal dialog once it is open (to set it and close it), while show
    ''' opens it.
    ''' </summary>
    Friend Sub WithModal(ByVal show As Action, ByVal act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal AndAlso f.Visible Then
                                           timer.Stop()
                                           act(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        show()
        timer.Stop()
    End Sub

    ''' <summary>
    ''' Lets the program's timers run for a while.
    ''' </summary>
    Friend Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub
End Module
