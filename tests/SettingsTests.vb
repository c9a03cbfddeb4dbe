Imports System.Reflection

Public Class SettingsTests
    ''' <summary>
    ''' Shortcut to the program's settings object; tests reset it so values stored by earlier tests
    ''' do not shape the result.
    ''' </summary>
    Private Shared ReadOnly Property S As Global.Si3Wave.My.MySettings
        Get
            Return Global.Si3Wave.My.Settings
        End Get
    End Property

    ''' <summary>
    ''' Runs the main window's Load as the program does: on its first Show, or again when an
    ''' earlier test has already shown it.
    ''' </summary>
    Private Shared Sub LoadMain()
        ' Show raises Load only the first time a form is shown. The handler detects whether that
        ' happened; if not, the protected OnLoad is called through reflection, which raises Load
        ' for the program's handlers.
        Dim ran As Boolean = False
        Dim h As EventHandler = Sub() ran = True
        AddHandler FrmParent.Load, h
        FrmParent.Show()
        RemoveHandler FrmParent.Load, h
        If Not ran Then GetType(Form).GetMethod("OnLoad", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(FrmParent, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SavedLayoutComesBackAfterReload()
        Ui(Sub()
               S.Reset()
               LoadMain()
               FrmCommand.Show()
               FrmCommand.SetBounds(37, 41, 610, 480)
               ' Saving and then reloading shows the bounds come back from the saved settings.
               ' Moving and hiding the form afterwards shows that LoadSetting_CommComm restores
               ' both its place and its visibility.
               SaveSettings_All()
               S.Reload()
               FrmCommand.SetBounds(0, 0, 300, 300)
               FrmCommand.Hide()
               LoadSetting_CommComm()
               Assert.Equal(New Drawing.Rectangle(37, 41, 610, 480), FrmCommand.Bounds)
               Assert.True(FrmCommand.Visible)
               FrmCommand.Hide()
           End Sub)
    End Sub

    <Theory>
    <InlineData(True, True, True)>
    <InlineData(True, False, False)>
    <InlineData(False, True, False)>
    Public Sub SuperStartStaysOnlyWithItsFixedFlag(ByVal stored As Boolean, ByVal fixedFlag As Boolean, ByVal expected As Boolean)
        Ui(Sub()
               S.Reset()
               S.SuperStart = stored
               S.SuperStart_Fixed = fixedFlag
               ' The menu and the flag start opposite to the expected result, so the assertions
               ' prove that Load set them.
               FrmParent.MenuSystem_Password.Checked = Not expected
               FlgSuperUser = Not expected
               LoadMain()
               Assert.Equal({expected, expected, expected}, {S.SuperStart, S.SuperStart_Fixed, grob_debug.SuperStart})
               Assert.Equal(expected, FrmParent.MenuSystem_Password.Checked)
               Assert.Equal(expected, FlgSuperUser)
               S.Reset()
           End Sub)
    End Sub

    <Fact>
    Public Sub ChildWindowIsFirstShownAtItsSavedPlace()
        Ui(Sub()
               S.Reset()
               S.Alarm_Left = 211
               S.Alarm_Top = 133
               S.Alarm_Visible = True
               ' Load must place this new instance at its saved Left and Top, 211 and 133.
               FrmAlarm = New Alarm()    ' never shown before, as at a start
               LoadMain()
               Assert.Equal(New Drawing.Point(211, 133), FrmAlarm.Location)
               FrmAlarm.Hide()
               S.Reset()
           End Sub)
    End Sub

    <Fact>
    Public Sub ResetSettingTakesTheRunningProgramOutOfSuperUser()
        Ui(Sub()
               S.Reset()
               S.SuperStart = True
               S.SuperStart_Fixed = True
               LoadMain()
               ' The reset menu clears FlgSuperUser at once, so the next SaveSetting_App stores
               ' SuperStart as False.
               FrmParent.MenuSetting_ResetSetting.PerformClick()
               Assert.False(FlgSuperUser)
               SaveSetting_App()
               Assert.False(S.SuperStart)
               S.Reset()
           End Sub)
    End Sub

    ' A minimized main window cannot be made here: Mono under Xvfb without a window manager
    ' never reports FormWindowState.Minimized for a shown form, so only the normal branch runs.
    <Theory>
    <InlineData(400, 300, 734, 586)>
    <InlineData(1000, 700, 1000, 700)>
    Public Sub MainWindowIsSavedNoSmallerThanDefault(ByVal width As Integer, ByVal height As Integer, ByVal savedWidth As Integer, ByVal savedHeight As Integer)
        Ui(Sub()
               LoadMain()
               FrmParent.WindowState = FormWindowState.Normal
               ' A 400 by 300 window is saved as 734 by 586, while 1000 by 700 is saved as it is,
               ' so sizes below that default are raised to it.
               FrmParent.SetBounds(50, 60, width, height)
               SaveSetting_MDItbl()
               Assert.Equal(FormWindowState.Normal, CType(S.MDI_WndState, FormWindowState))
               Assert.Equal({50, 60, savedWidth, savedHeight}, {S.MDI_Left, S.MDI_Top, S.MDI_Width, S.MDI_Height})
           End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RestrictedWindowsAreSavedHiddenUnlessFixed(ByVal fixedFlag As Boolean)
        Ui(Sub()
               S.Reset()
               LoadMain()
               ' The flag is set after Load so that Load cannot clear it. FrmCommand is saved
               ' visible either way; the other four forms are saved visible only when the fixed
               ' flag is set.
               S.SuperStart_Fixed = fixedFlag
               Dim restricted() As Form = {FrmHosei, FrmMprm, FrmSprm, FrmInspect, FrmCommand}
               For Each f As Form In restricted
                   f.Show()
               Next
               SaveSettings_All()
               For Each f As Form In restricted
                   f.Hide()
               Next
               Assert.Equal({fixedFlag, fixedFlag, fixedFlag, fixedFlag, True}, _
                            {S.PrmHosei_Visible, S.PrmMotor_Visible, S.PrmSystem_Visible, S.Inspect_Visible, S.CommComm_Visible})
               S.Reset()
           End Sub)
    End Sub

    <Theory>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub FlashCautionShowsAndWritesBackTheAutoFlashChoice(ByVal startChecked As Boolean, ByVal answerYes As Boolean)
        Ui(Sub()
               FrmPtbl.ChkAutoFlash.Checked = startChecked
               ' shown starts opposite to the expected value, so the assertion proves the dialog
               ' showed FrmPtbl's checkbox state.
               Dim shown As Boolean = Not startChecked
               Dim result As DialogResult
               Using dlg As New FlashCaution
                   WithModal(Sub() result = dlg.ShowDialog(), _
                             Sub(f)
                                 Dim fc As FlashCaution = CType(f, FlashCaution)
                                 shown = fc.ChkAutoFlash.Checked
                                 ' The dialog's box is flipped before answering, and the new
                                 ' choice is written back to FrmPtbl whether the answer is Yes or
                                 ' No.
                                 fc.ChkAutoFlash.Checked = Not startChecked
                                 If answerYes Then fc.BtnYes.PerformClick() Else fc.BtnNo.PerformClick()
                             End Sub)
               End Using
               Assert.Equal(startChecked, shown)
               Assert.Equal(If(answerYes, DialogResult.Yes, DialogResult.No), result)
               Assert.Equal(Not startChecked, FrmPtbl.ChkAutoFlash.Checked)
           End Sub)
    End Sub
End Class
