Public Class MDItbl
    ' Set while the program starts afresh: the settings of this run are not kept.
    Private Restarting As Boolean = False

    ''' <summary>
    ''' The child windows, in the order the window menu lists them.
    ''' </summary>
    Private Function ChildForms() As Form()
        Return New Form() {FrmMainPanel, FrmUprm, FrmSprm, FrmMprm, FrmCommand, FrmHMon, FrmPtbl, FrmInspect, _
                           FrmMon2, FrmAlarm, FrmHosei, FrmGain, FrmResonance, FrmTrqRsch}
    End Function

    Private Sub MDItbl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadSetting_App()
        Call LoadSetting_MDItbl()
        MenuSystem_Password.Checked = SuperStart
        FlgSuperUser = SuperStart

        For Each child As Form In ChildForms()
            child.MdiParent = Me
            ' The places the settings give are kept when the window is first shown.
            child.StartPosition = FormStartPosition.Manual
            AddHandler child.FormClosing, AddressOf Child_FormClosing
            Dim item As New ToolStripMenuItem(If(child.Text = "", child.GetType().Name, child.Text))
            item.Tag = child
            AddHandler item.Click, AddressOf MenuWindow_Click
            MenuWindow.DropDownItems.Add(item)
        Next

        Call LoadSetting_MainPanel()
        Call LoadSetting_Mon2()
        Call LoadSetting_CommComm()
        Call LoadSetting_HMon()
        Call LoadSetting_TblWrit()
        Call LoadSetting_Alarm()
        Call LoadSetting_PrmSystem()
        Call LoadSetting_PrmHosei()
        Call LoadSetting_PrmMotor()
        Call LoadSetting_GainSearch()
        Call LoadSetting_ResonanceSearch()
        Call LoadSetting_InspectForm()
        Call LoadSetting_TorqueResearch()
        ' The parameter screen restores its own place and visibility when it loads.
        If My.Settings.PrmUser_Visible Then FrmUprm.Show()
        FrmMainPanel.Show()
    End Sub

    Private Sub MDItbl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Restarting Then Call SaveSettings_All()
        ' Child windows that hide instead of closing must not keep the program open.
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Starts the program afresh in a new process and ends this one.
    ''' </summary>
    Friend Sub RestartApplication()
        Restarting = True
        Application.Restart()
        End
    End Sub

    Private Sub Child_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The child windows live as long as the program: closing one hides it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            CType(sender, Form).Hide()
        End If
    End Sub

    Private Sub MenuWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim child As Form = CType(sender, ToolStripMenuItem).Tag
        child.Show()
        ' A window's Load may restore it as hidden; the menu shows it all the same.
        child.Visible = True
        child.Activate()
    End Sub

    Private Sub MenuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFile_Exit.Click
        Me.Close()
    End Sub

    Private Sub MenuSetting_DrName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetting_DrName.Click
        Using dlg As New DrName
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MenuSetting_DrType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetting_DrType.Click
        Using dlg As New DrType
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MenuSetting_ResetLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetting_ResetLayout.Click
        Call ResetWindowLayout()
    End Sub

    Private Sub MenuSetting_ResetSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetting_ResetSetting.Click
        Call ResetSetting()
        ' The running program leaves super user too, so that SaveSetting_App keeps it off.
        MenuSystem_Password.Checked = False
        FlgSuperUser = False
        ' The windows follow the defaults, so that closing the program keeps them.
        Call ResetWindowLayout()
    End Sub
End Class
