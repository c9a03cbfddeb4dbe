' Moves window layout and some control states between the application's forms and My.Settings, the
' user-scoped application settings. Each LoadSetting_ routine copies stored values onto one form,
' and the matching SaveSetting_ routine copies that form's values back. SaveSettings_All runs all
' the savers and then writes the settings file. ResetWindowLayout puts a default layout onto the
' live forms, and ResetSetting writes the same defaults into the stored settings. Stored widths
' and heights are in 96-DPI units: loaders pass them through DpiScale, savers through DefaultDpi,
' and both measure the DPI on FrmDevice.
Imports System.Configuration
Imports System.Threading

Module grob_settings
    '------------------------------------------------------------------------------------------------
    '定数
    '------------------------------------------------------------------------------------------------
    Friend Const REG_APP As String = "SOFTWARE\VB and VBA Program Settings\Synoro Electronics Si3Wave" ''<ADD 2019.08.29>

    ''<ADD 2021-02-18 START>-------------------------------
    ''' <summary>
    ''' "Si-Wave.exe"セクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadSetting_App()
        ' This is the only loader that catches errors while reading My.Settings; the other loaders
        ' read it with no handler.
        Try
            Dim setting As My.MySettings = My.Settings

            ' LANG_SEL and Lang_Offset are module-wide values set here on every start, and this
            ' loader does not read setting.Language back; SaveSetting_App later writes LANG_SEL
            ' out to setting.Language.
            LANG_SEL = 1        '日本語文字列で初期設定
            Lang_Offset = 10000

            ' SuperStart survives only when both stored flags are True; if either is False, both
            ' are cleared. Example: stored SuperStart=True and SuperStart_Fixed=False leaves both
            ' False, and the global SuperStart becomes False.
            If (setting.SuperStart_Fixed = False) Or (setting.SuperStart = False) Then
                setting.SuperStart = False
                setting.SuperStart_Fixed = False
            End If
            SuperStart = setting.SuperStart

        Catch ex As ConfigurationErrorsException
            ' Reached when the user settings file cannot be parsed. The user is told, the file is
            ' deleted and the application restarts, so the settings are read again from their
            ' default values.
            Dim ErrMsg As String = "The configuration file is corrupted." & vbCrLf & "Initialize the configuration and start."  ''<ADD 2021-05-30>
            Dim Caption As String = "Si-Wave3"  ''<ADD 2021-05-30>

            ''<ADD 2021-05-30 START>--------------------------------
            MessageBox.Show(ErrMsg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim fname As String
            ' The outer exception can carry an empty Filename while the inner
            ' ConfigurationErrorsException holds the path, so whichever one is set is used.
            If String.IsNullOrEmpty(ex.Filename) Then
                fname = TryCast(ex.InnerException, ConfigurationErrorsException).Filename
            Else
                fname = ex.Filename
            End If
            ' Up to five attempts about a second apart. The Boolean result is not checked, so the
            ' restart follows whether or not the file was removed.
            FileDeleteWait(fname, 5)
            ''<ADD 2021-05-30 END>----------------------------------

            My.Forms.MDItbl.RestartApplication()
        End Try
    End Sub

    ''' <summary>
    ''' "Si-Wave.FrmMainPanel.Auto_Connect.Checkedセクションから状態読み出し
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_MainPanel()
        ' Restores only the auto-connect check box; SaveSetting_MainPanel writes the same setting
        ' back.
        Dim setting As My.MySettings = My.Settings

        '共通コントロールオブジェクトへ設定
        FrmMainPanel.Auto_Connect.Checked = setting.MainPanel_Auto_Connect

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmParentセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_MDItbl()
        Dim setting As My.MySettings = My.Settings

        ' Position is used as stored, while size is stored in 96-DPI units and scaled to the
        ' current DPI; at 144 DPI a stored width of 734 becomes 734*144/96 = 1101 pixels.
        FrmParent.Left = setting.MDI_Left
        FrmParent.Top = setting.MDI_Top
        FrmParent.Width = DpiScale(setting.MDI_Width)
        FrmParent.Height = DpiScale(setting.MDI_Height)
        ' WindowState is applied after the bounds; SaveSetting_MDItbl replaces Minimized with
        ' Normal, so this restores either Normal or Maximized.
        FrmParent.WindowState = setting.MDI_WndState

        '画像がはみ出している対策
        If FrmParent.Left < 0 Then FrmParent.Left = 0
        ' Negative coordinates are clamped to 0 so the top-left corner is not placed left of or
        ' above the origin; the right and bottom edges are not checked.
        If FrmParent.Top < 0 Then FrmParent.Top = 0

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmMon2セクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_Mon2()
        Dim setting As My.MySettings = My.Settings

        ' Only position and visibility are kept for this window; its size stays whatever the form
        ' already has.
        FrmMon2.Left = setting.Mon2_Left
        FrmMon2.Top = setting.Mon2_Top
        FrmMon2.Visible = setting.Mon2_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmCommandセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_CommComm()
        Dim setting As My.MySettings = My.Settings

        ' Same pattern as the parent window: raw position, size scaled from 96-DPI units by
        ' DpiScale, then visibility.
        FrmCommand.Left = setting.CommComm_Left
        FrmCommand.Top = setting.CommComm_Top
        FrmCommand.Width = DpiScale(setting.CommComm_Width)
        FrmCommand.Height = DpiScale(setting.CommComm_Height)
        FrmCommand.Visible = setting.CommComm_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmHMonセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_HMon()
        Dim setting As My.MySettings = My.Settings

        '画面表示設定
        FrmHMon.Left = setting.HMon_Left
        FrmHMon.Top = setting.HMon_Top
        ' Height and width come from 96-DPI units like the other resizable windows; the trace and
        ' cursor values below are copied unchanged.
        FrmHMon.Width = DpiScale(setting.HMon_Width)
        FrmHMon.Height = DpiScale(setting.HMon_Height)
        FrmHMon.Visible = setting.HMon_Visible

        'トレース設定
        FrmHMon.CmbTrig.SelectedIndex = setting.HMon_TrgSrc
        FrmHMon.TrgSlope = setting.HMon_TrgSlope
        FrmHMon.TrgPosition = setting.HMon_TrgPosition
        ' For Zero, DataSrc and VertReso, index 0 holds channel 1 and index 1 holds channel 2,
        ' matching the CH1 and CH2 settings.
        FrmHMon.Zero(0) = setting.HMon_ZeroCH1
        FrmHMon.Zero(1) = setting.HMon_ZeroCH2
        ' A stored index beyond a combo box's item count makes the SelectedIndex assignment throw
        ' ArgumentOutOfRangeException; SaveSetting_Hmon never stores an index below 0.
        FrmHMon.CmbStatus.SelectedIndex = setting.HMon_LogicSrc
        FrmHMon.DataSrc(0) = setting.HMon_DataSrcCH1
        FrmHMon.DataSrc(1) = setting.HMon_DataSrcCH2
        FrmHMon.VertReso(0) = setting.HMon_VertResoCH1
        FrmHMon.VertReso(1) = setting.HMon_VertResoCH2
        ' A single stored horizontal resolution is copied into both channels; SaveSetting_Hmon
        ' keeps only element 0.
        FrmHMon.HorizReso(0) = setting.HMon_HorizReso
        FrmHMon.HorizReso(1) = setting.HMon_HorizReso
        FrmHMon.UDOffsetV_CH1.Value = setting.HMon_OffsetCH1
        FrmHMon.UDOffsetV_CH2.Value = setting.HMon_OffsetCH2
        FrmHMon.UDOffsetH.Value = setting.HMon_OffsetHoriz
        FrmHMon.UpDownTrgLv.Value = setting.HMon_TrgLevel

        'カーソル設定
        FrmHMon.CursorVisible = setting.HMon_CursorVisible
        ' Cursor A maps to index 0 and cursor B to index 1, in the same order SaveSetting_Hmon
        ' uses.
        FrmHMon.CursorPosition(0) = setting.HMon_CursorPosA
        FrmHMon.CursorPosition(1) = setting.HMon_CursorPosB


    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmUPrmセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_PrmUser()
        Dim setting As My.MySettings = My.Settings

        FrmUprm.Left = setting.PrmUser_Left
        FrmUprm.Top = setting.PrmUser_Top
        FrmUprm.Width = DpiScale(setting.PrmUser_Width)
        FrmUprm.Height = DpiScale(setting.PrmUser_Height)
        FrmUprm.Visible = setting.PrmUser_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmPtblセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_TblWrit()
        Dim setting As My.MySettings = My.Settings

        FrmPtbl.Left = setting.TblWrit_Left
        FrmPtbl.Top = setting.TblWrit_Top
        FrmPtbl.Width = DpiScale(setting.TblWrit_Width)
        FrmPtbl.Height = DpiScale(setting.TblWrit_Height)
        FrmPtbl.Visible = setting.TblWrit_Visible

        ' Besides layout, the table form's automatic flash check box is restored from
        ' AutoPtblFlash_Fg.
        FrmPtbl.ChkAutoFlash.Checked = setting.AutoPtblFlash_Fg

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmAlarmセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_Alarm()
        Dim setting As My.MySettings = My.Settings

        ' Position and visibility only, like FrmMon2.
        FrmAlarm.Left = setting.Alarm_Left
        FrmAlarm.Top = setting.Alarm_Top
        FrmAlarm.Visible = setting.Alarm_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmSprmセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_PrmSystem()
        Dim setting As My.MySettings = My.Settings

        FrmSprm.Left = setting.PrmSystem_Left
        FrmSprm.Top = setting.PrmSystem_Top
        FrmSprm.Width = DpiScale(setting.PrmSystem_Width)
        FrmSprm.Height = DpiScale(setting.PrmSystem_Height)
        FrmSprm.Visible = setting.PrmSystem_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmHoseiセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_PrmHosei()
        Dim setting As My.MySettings = My.Settings

        FrmHosei.Left = setting.PrmHosei_Left
        FrmHosei.Top = setting.PrmHosei_Top
        FrmHosei.Width = DpiScale(setting.PrmHosei_Width)
        FrmHosei.Height = DpiScale(setting.PrmHosei_Height)
        FrmHosei.Visible = setting.PrmHosei_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmMprmセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_PrmMotor()
        Dim setting As My.MySettings = My.Settings

        FrmMprm.Left = setting.PrmMotor_Left
        FrmMprm.Top = setting.PrmMotor_Top
        FrmMprm.Width = DpiScale(setting.PrmMotor_Width)
        FrmMprm.Height = DpiScale(setting.PrmMotor_Height)
        FrmMprm.Visible = setting.PrmMotor_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmGainセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_GainSearch()
        Dim setting As My.MySettings = My.Settings

        ' The gain and resonance windows share the Tuning_ settings, so both open at the same
        ' position and both are shown when Tuning_Visible is True; SaveSetting_Tuning takes the
        ' position from FrmResonance.
        FrmGain.Left = setting.Tuning_Left
        FrmGain.Top = setting.Tuning_Top
        FrmGain.Visible = setting.Tuning_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmResonanceセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_ResonanceSearch()
        Dim setting As My.MySettings = My.Settings

        ' Same three Tuning_ values as LoadSetting_GainSearch.
        FrmResonance.Left = setting.Tuning_Left
        FrmResonance.Top = setting.Tuning_Top
        FrmResonance.Visible = setting.Tuning_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmInspectセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_InspectForm()
        Dim setting As My.MySettings = My.Settings

        ' Position and visibility only; no size is stored for this window.
        FrmInspect.Left = setting.Inspect_Left
        FrmInspect.Top = setting.Inspect_Top
        FrmInspect.Visible = setting.Inspect_Visible  ''<DEL 2021.05.31><ADD 2021.05.31>

        ' DrvType is restored as a plain value before the two sets of file paths.
        FrmInspect.DrvType = setting.Inspect_DrvType

        ' FilePath(0) holds the five Inspect_02_ paths and FilePath(1) holds the five Inspect_05_
        ' paths; SaveSetting_InspectForm writes them back with the same mapping.
        FrmInspect.FilePath(0).inspect_prm = setting.Inspect_02_iprm
        FrmInspect.FilePath(0).inspect_tbl = setting.Inspect_02_itbl
        FrmInspect.FilePath(0).motor_prm = setting.Inspect_02_mprm
        FrmInspect.FilePath(0).default_prm = setting.Inspect_02_def_prm
        FrmInspect.FilePath(0).default_tbl = setting.Inspect_02_def_tbl

        FrmInspect.FilePath(1).inspect_prm = setting.Inspect_05_iprm
        FrmInspect.FilePath(1).inspect_tbl = setting.Inspect_05_itbl
        FrmInspect.FilePath(1).motor_prm = setting.Inspect_05_mprm
        FrmInspect.FilePath(1).default_prm = setting.Inspect_05_def_prm
        FrmInspect.FilePath(1).default_tbl = setting.Inspect_05_def_tbl

    End Sub


    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmTrqRschセクションから設定値を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadSetting_TorqueResearch()
        Dim setting As My.MySettings = My.Settings

        ' Same layout pattern as the other resizable windows, with size scaled from 96-DPI units.
        FrmTrqRsch.Left = setting.TrqRsch_Left
        FrmTrqRsch.Top = setting.TrqRsch_Top
        FrmTrqRsch.Height = DpiScale(setting.TrqRsch_Height)
        FrmTrqRsch.Width = DpiScale(setting.TrqRsch_Width)
        FrmTrqRsch.Visible = setting.TrqRsch_Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"の各セクションへすべての設定値を保存
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveSettings_All()

        ' The savers run in this order, all before the final Save. An exception in any of them
        ' skips the remaining savers and the final Save, and is shown in a message box whose text
        ' is the full ToString and whose caption is the exception message.
        Try
            '各セクションへ保存
            SaveSetting_App()
            SaveSetting_Alarm()
            SaveSetting_CommComm()
            SaveSetting_Hmon()
            SaveSetting_MDItbl()
            SaveSetting_Mon2()
            SaveSetting_PrmUser()
            SaveSetting_PrmHosei()
            SaveSetting_PrmMotor()
            SaveSetting_PrmSystem()
            SaveSetting_TblWrit()
            SaveSetting_Tuning()
            SaveSetting_InspectForm()   ''<DEL 2021.05.31><ADD 2021.05.31>
            SaveSetting_TorqueResearch()

            ' SaveSetting_MainPanel runs last and calls setting.Save itself, which writes every
            ' value the earlier savers have set; the My.Settings.Save that follows writes the file
            ' again.
            SaveSetting_MainPanel()

            '設定の保存
            My.Settings.Save()

        Catch ExpSave As Exception
            MessageBox.Show(ExpSave.ToString, ExpSave.Message)
        End Try

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"セクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveSetting_App()
        ' Only SuperStart is written here, from the password menu item's check state;
        ' SuperStart_Fixed is left as it is, so LoadSetting_App clears SuperStart at the next
        ' start unless SuperStart_Fixed is also True.
        Dim setting As My.MySettings = My.Settings

        setting.Language = LANG_SEL

        setting.SuperStart = FrmParent.MenuSystem_Password.Checked

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.MainPanelセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_MainPanel()
        ' Unlike the other savers, this one writes the settings file immediately instead of
        ' leaving that to the caller.
        Dim setting As My.MySettings = My.Settings

        'ユーザ定義データセクションへ設定値を保存
        setting.MainPanel_Auto_Connect = FrmMainPanel.Auto_Connect.Checked

        '設定を保存する
        setting.Save()

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmParentセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_MDItbl()
        Dim setting As My.MySettings = My.Settings

        ' A minimized window is not stored as minimized: the state becomes Normal, the position
        ' 0,0 and the size DefaultDpi(734) by DefaultDpi(586), so the next start opens a normal
        ' window.
        If FrmParent.WindowState = FormWindowState.Minimized Then
            setting.MDI_WndState = FormWindowState.Normal
            setting.MDI_Left = 0
            setting.MDI_Top = 0
            setting.MDI_Width = DefaultDpi(734)
            setting.MDI_Height = DefaultDpi(586)
        Else
            setting.MDI_WndState = FrmParent.WindowState
            setting.MDI_Left = FrmParent.Left
            setting.MDI_Top = FrmParent.Top
            ' A size below the lower bound is stored as that bound. Example at 144 DPI:
            ' DefaultDpi(734) is CInt(489.33) = 489, so a width of 400 is stored as 489, and a
            ' width of 1200 is stored as DefaultDpi(1200) = 800.
            If FrmParent.Width < DefaultDpi(734) Then
                setting.MDI_Width = DefaultDpi(734)
            Else
                setting.MDI_Width = DefaultDpi(FrmParent.Width)
            End If
            If FrmParent.Height < DefaultDpi(586) Then
                setting.MDI_Height = DefaultDpi(586)
            Else
                setting.MDI_Height = DefaultDpi(FrmParent.Height)
            End If
        End If
        setting.MDI_Visible = FrmParent.Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmMon2セクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_Mon2()
        Dim setting As My.MySettings = My.Settings

        ' Position and visibility only; LoadSetting_Mon2 restores the same three values.
        setting.Mon2_Left = FrmMon2.Left
        setting.Mon2_Top = FrmMon2.Top

        setting.Mon2_Visible = FrmMon2.Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmCommandセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_CommComm()
        Dim setting As My.MySettings = My.Settings

        ' Position is stored in pixels, while size is converted back to 96-DPI units so that
        ' LoadSetting_CommComm can rescale it to whatever DPI the next start has.
        setting.CommComm_Left = FrmCommand.Left
        setting.CommComm_Top = FrmCommand.Top
        setting.CommComm_Width = DefaultDpi(FrmCommand.Width)
        setting.CommComm_Height = DefaultDpi(FrmCommand.Height)

        setting.CommComm_Visible = FrmCommand.Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.HMonセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_Hmon()
        Dim setting As My.MySettings = My.Settings

        setting.HMon_Left = FrmHMon.Left
        setting.HMon_Top = FrmHMon.Top
        ' Height and width are converted to 96-DPI units; position and visibility are stored as
        ' they are.
        setting.HMon_Height = DefaultDpi(FrmHMon.Height)
        setting.HMon_Width = DefaultDpi(FrmHMon.Width)
        setting.HMon_Visible = FrmHMon.Visible

        'トレースコントロール
        setting.HMon_TrgSrc = FrmHMon.CmbTrig.SelectedIndex
        ' A combo box with no selection reports -1, which is stored as 0 here and for CmbStatus
        ' below, so the loader always gets a non-negative index.
        If setting.HMon_TrgSrc < 0 Then setting.HMon_TrgSrc = 0
        setting.HMon_TrgSlope = FrmHMon.TrgSlope
        setting.HMon_TrgPosition = FrmHMon.TrgPosition

        setting.HMon_ZeroCH1 = FrmHMon.Zero(0)
        setting.HMon_ZeroCH2 = FrmHMon.Zero(1)
        setting.HMon_LogicSrc = FrmHMon.CmbStatus.SelectedIndex
        If setting.HMon_LogicSrc < 0 Then setting.HMon_LogicSrc = 0
        setting.HMon_DataSrcCH1 = FrmHMon.DataSrc(0)
        setting.HMon_DataSrcCH2 = FrmHMon.DataSrc(1)
        setting.HMon_VertResoCH1 = FrmHMon.VertReso(0)
        setting.HMon_VertResoCH2 = FrmHMon.VertReso(1)
        ' Only channel 1's horizontal resolution is kept; LoadSetting_HMon copies it into both
        ' channels.
        setting.HMon_HorizReso = FrmHMon.HorizReso(0)
        setting.HMon_OffsetCH1 = FrmHMon.UDOffsetV_CH1.Value
        setting.HMon_OffsetCH2 = FrmHMon.UDOffsetV_CH2.Value
        setting.HMon_OffsetHoriz = FrmHMon.UDOffsetH.Value
        setting.HMon_TrgLevel = FrmHMon.UpDownTrgLv.Value

        'カーソル設定
        setting.HMon_CursorVisible = FrmHMon.CursorVisible
        setting.HMon_CursorPosA = FrmHMon.CursorPosition(0)
        setting.HMon_CursorPosB = FrmHMon.CursorPosition(1)

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.PrmUserセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_PrmUser()
        Dim setting As My.MySettings = My.Settings

        ' Same position, size and visibility pattern as FrmCommand.
        setting.PrmUser_Left = FrmUprm.Left
        setting.PrmUser_Top = FrmUprm.Top
        setting.PrmUser_Width = DefaultDpi(FrmUprm.Width)
        setting.PrmUser_Height = DefaultDpi(FrmUprm.Height)
        setting.PrmUser_Visible = FrmUprm.Visible

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.TblWritセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_TblWrit()
        Dim setting As My.MySettings = My.Settings

        setting.TblWrit_Left = FrmPtbl.Left
        setting.TblWrit_Top = FrmPtbl.Top
        setting.TblWrit_Width = DefaultDpi(FrmPtbl.Width)
        setting.TblWrit_Height = DefaultDpi(FrmPtbl.Height)
        setting.TblWrit_Visible = FrmPtbl.Visible
        ' Stored together with the layout so that LoadSetting_TblWrit restores the check box in
        ' the same pass.
        setting.AutoPtblFlash_Fg = FrmPtbl.ChkAutoFlash.Checked

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.Alarmセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_Alarm()
        Dim setting As My.MySettings = My.Settings

        ' Position and visibility only, matching LoadSetting_Alarm.
        setting.Alarm_Left = FrmAlarm.Left
        setting.Alarm_Top = FrmAlarm.Top
        setting.Alarm_Visible = FrmAlarm.Visible

    End Sub


    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.PrmHoseiセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_PrmHosei()
        Dim setting As My.MySettings = My.Settings

        setting.PrmHosei_Left = FrmHosei.Left
        setting.PrmHosei_Top = FrmHosei.Top
        setting.PrmHosei_Height = DefaultDpi(FrmHosei.Height)
        setting.PrmHosei_Width = DefaultDpi(FrmHosei.Width)

        ' The correction, motor, system and inspection windows keep their visibility only while
        ' SuperStart_Fixed is True; otherwise they are stored as hidden and open hidden at the
        ' next start.
        If setting.SuperStart_Fixed = True Then
            setting.PrmHosei_Visible = FrmHosei.Visible
        Else
            setting.PrmHosei_Visible = False
        End If

    End Sub


    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.PrmMotorセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_PrmMotor()
        Dim setting As My.MySettings = My.Settings

        setting.PrmMotor_Left = FrmMprm.Left
        setting.PrmMotor_Top = FrmMprm.Top
        setting.PrmMotor_Height = DefaultDpi(FrmMprm.Height)
        setting.PrmMotor_Width = DefaultDpi(FrmMprm.Width)

        ' Same SuperStart_Fixed rule as SaveSetting_PrmHosei.
        If setting.SuperStart_Fixed = True Then
            setting.PrmMotor_Visible = FrmMprm.Visible
        Else
            setting.PrmMotor_Visible = False
        End If

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.PrmSystemセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_PrmSystem()
        Dim setting As My.MySettings = My.Settings

        setting.PrmSystem_Left = FrmSprm.Left
        setting.PrmSystem_Top = FrmSprm.Top
        setting.PrmSystem_Height = DefaultDpi(FrmSprm.Height)
        setting.PrmSystem_Width = DefaultDpi(FrmSprm.Width)

        ' Same SuperStart_Fixed rule as SaveSetting_PrmHosei.
        If setting.SuperStart_Fixed = True Then
            setting.PrmSystem_Visible = FrmSprm.Visible
        Else
            setting.PrmSystem_Visible = False
        End If

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmGain及びSi-Wave.FrmResonanceセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_Tuning()
        Dim setting As My.MySettings = My.Settings

        ' Both tuning windows share one set of settings: the position comes from FrmResonance
        ' only, and the visibility is True if either form is visible.
        setting.Tuning_Left = FrmResonance.Left
        setting.Tuning_Top = FrmResonance.Top
        If FrmGain.Visible = True Or FrmResonance.Visible = True Then
            setting.Tuning_Visible = True
        Else
            setting.Tuning_Visible = False
        End If

    End Sub

    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmInspectセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_InspectForm()
        Dim setting As My.MySettings = My.Settings

        ' Position only, with no size; visibility follows the SuperStart_Fixed rule below.
        setting.Inspect_Left = FrmInspect.Left
        setting.Inspect_Top = FrmInspect.Top

        If setting.SuperStart_Fixed = True Then
            setting.Inspect_Visible = FrmInspect.Visible
        Else
            setting.Inspect_Visible = False
        End If

        ' The drive type and all ten file paths are saved whatever SuperStart_Fixed is.
        setting.Inspect_DrvType = FrmInspect.DrvType

        setting.Inspect_02_iprm = FrmInspect.FilePath(0).inspect_prm
        setting.Inspect_02_itbl = FrmInspect.FilePath(0).inspect_tbl
        setting.Inspect_02_mprm = FrmInspect.FilePath(0).motor_prm
        setting.Inspect_02_def_prm = FrmInspect.FilePath(0).default_prm
        setting.Inspect_02_def_tbl = FrmInspect.FilePath(0).default_tbl

        setting.Inspect_05_iprm = FrmInspect.FilePath(1).inspect_prm
        setting.Inspect_05_itbl = FrmInspect.FilePath(1).inspect_tbl
        setting.Inspect_05_mprm = FrmInspect.FilePath(1).motor_prm
        setting.Inspect_05_def_prm = FrmInspect.FilePath(1).default_prm
        setting.Inspect_05_def_tbl = FrmInspect.FilePath(1).default_tbl

    End Sub


    ''' <summary>
    ''' "Si-Wave.exe"、Si-Wave.FrmTrqRschセクションへ設定を保存
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SaveSetting_TorqueResearch()
        Dim setting As My.MySettings = My.Settings

        ' Position in pixels; size converted to 96-DPI units for LoadSetting_TorqueResearch.
        setting.TrqRsch_Left = FrmTrqRsch.Left
        setting.TrqRsch_Top = FrmTrqRsch.Top
        setting.TrqRsch_Height = DefaultDpi(FrmTrqRsch.Height)
        setting.TrqRsch_Width = DefaultDpi(FrmTrqRsch.Width)
        setting.TrqRsch_Visible = FrmTrqRsch.Visible

    End Sub
    ''<ADD 2021-02-18 END>-------------------------------

    ''' <summary>
    ''' ウィンドウレイアウト初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetWindowLayout()

        ' Applies the default layout to the live forms without touching My.Settings, so it reaches
        ' the file only when a later save runs. Default sizes are in 96-DPI units and scaled up;
        ' for example, 900 becomes 900*120/96 = 1125 at 120 DPI. The parent window is resized but
        ' not moved.
        With FrmParent
            .Width = DpiScale(900)
            .Height = DpiScale(600)
        End With

        With FrmHMon
            .Left = 0
            .Top = 0
            .Height = DpiScale(520)
            .Width = DpiScale(600)
            .Visible = False
        End With

        With FrmCommand
            .Left = 0
            .Top = 0
            .Height = DpiScale(470)
            .Width = DpiScale(535)
            .Visible = False
        End With

        With FrmAlarm
            .Left = 0
            .Top = 0
            .Visible = False
        End With

        With FrmUprm
            .Left = 0
            .Top = 0
            .Height = DpiScale(Prm_User.DEFAULT_HEIGHT)
            .Width = DpiScale(Prm_User.DEFAULT_WIDTH)
            .Visible = False
        End With

        With FrmPtbl
            .Left = 0
            .Top = 0
            .Height = DpiScale(450)
            .Width = DpiScale(675)
            .Visible = False
        End With

        'シリアル通信指令コントロール
        With FrmMon2
            ' FrmMon2 stays visible in the default layout while the other child windows are
            ' hidden; ResetSetting stores the same choice.
            .Left = 0
            .Top = 0
            .Visible = True     ''<MOD 2021.10.15>
        End With

        With FrmHosei
            .Left = 0
            .Top = 0
            .Height = DpiScale(322)
            .Width = DpiScale(350)
            .Visible = False
        End With

        With FrmSprm
            .Left = 0
            .Top = 0
            .Height = DpiScale(400)
            .Width = DpiScale(471)
            .Visible = False
        End With

        With FrmMprm
            .Left = 0
            .Top = 0
            .Height = DpiScale(430)
            .Width = DpiScale(596)
            .Visible = False
        End With

        With FrmGain
            .Left = 0
            .Top = 0
            .Visible = False
        End With

        With FrmResonance
            .Left = 0
            .Top = 0
            .Visible = False
        End With

        With FrmInspect
            .Left = 0
            .Top = 0
            .Visible = False
            ' Besides layout, the inspection window's drive type goes back to 0, matching
            ' ResetSetting.
            .DrvType = 0
        End With

        With FrmTrqRsch
            .Left = 0
            .Top = 0
            .Height = DpiScale(395)
            .Width = DpiScale(500)
            .Visible = False
        End With
        ' Repaints the parent after all child windows have been moved and hidden.
        FrmParent.Refresh()

    End Sub

    ''' <summary>
    ''' 設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetSetting()
        ' Writes default values into My.Settings and saves them at once, without changing the open
        ' forms. Settings not listed here, such as the HMon trace values and the inspection file
        ' paths, keep their stored values. Sizes are stored as DpiScale results.
        Dim setting As My.MySettings = My.Settings

        ' Language is taken from the current LANG_SEL, not from a fixed default.
        setting.Language = LANG_SEL

        ' SuperStart is cleared while SuperStart_Fixed is left unchanged; the serial port and baud
        ' rate selections return to index 0.
        setting.SuperStart = False
        setting.MainPanel_SelectBaudRate = 0
        setting.MainPanel_SelectCOM = 0

        setting.MDI_Height = DpiScale(600)      ' "ＭＤＩ統括マネージャー"ウィンドウの高さ（Heightプロパティ）
        setting.MDI_Width = DpiScale(900)       ' "ＭＤＩ統括マネージャー"ウィンドウの幅（Widthプロパティ）

        setting.HMon_Left = 0
        setting.HMon_Top = 0
        setting.HMon_Height = DpiScale(520)
        setting.HMon_Width = DpiScale(600)
        setting.HMon_Visible = False

        setting.CommComm_Left = 0
        setting.CommComm_Top = 0
        setting.CommComm_Height = DpiScale(470)
        setting.CommComm_Width = DpiScale(535)
        setting.CommComm_Visible = False

        setting.Alarm_Left = 0
        setting.Alarm_Top = 0
        setting.Alarm_Visible = False


        setting.PrmUser_Left = 0
        setting.PrmUser_Top = 0
        setting.PrmUser_Height = DpiScale(Prm_User.DEFAULT_HEIGHT)
        setting.PrmUser_Width = DpiScale(Prm_User.DEFAULT_WIDTH)
        setting.PrmUser_Visible = False

        setting.TblWrit_Left = 0
        setting.TblWrit_Top = 0
        setting.TblWrit_Height = DpiScale(450)
        setting.TblWrit_Width = DpiScale(675)
        setting.TblWrit_Visible = False

        setting.Mon2_Left = 0
        setting.Mon2_Top = 0
        ' Matches ResetWindowLayout, where FrmMon2 is the one child window left visible.
        setting.Mon2_Visible = True

        setting.PrmHosei_Left = 0
        setting.PrmHosei_Top = 0
        setting.PrmHosei_Height = DpiScale(322)
        setting.PrmHosei_Width = DpiScale(350)
        setting.PrmHosei_Visible = False

        setting.PrmSystem_Left = 0
        setting.PrmSystem_Top = 0
        setting.PrmSystem_Height = DpiScale(400)
        setting.PrmSystem_Width = DpiScale(471)
        setting.PrmSystem_Visible = False

        setting.PrmMotor_Left = 0
        setting.PrmMotor_Top = 0
        setting.PrmMotor_Height = DpiScale(430)
        setting.PrmMotor_Width = DpiScale(596)
        setting.PrmMotor_Visible = False

        setting.Tuning_Left = 0
        setting.Tuning_Top = 0
        setting.Tuning_Visible = False

        setting.Inspect_Left = 0
        setting.Inspect_Top = 0
        setting.Inspect_Visible = False
        setting.Inspect_DrvType = 0

        setting.TrqRsch_Left = 0
        setting.TrqRsch_Top = 0
        setting.TrqRsch_Height = DpiScale(395)
        setting.TrqRsch_Width = DpiScale(500)
        setting.TrqRsch_Visible = False

        '設定を保存する
        setting.Save()

    End Sub

    ''' <summary>
    ''' Deletes a file, making at most retry attempts. It returns True once Delete completes on an
    ''' existing file. It returns False for a null or empty path, or when every attempt fails or
    ''' finds no file.
    ''' </summary>
    Private Function FileDeleteWait(ByVal fullpath As String, ByVal retry As Integer) As Boolean
        ''<ADD 2021-05-30 START>---------------------------------------
        If String.IsNullOrEmpty(fullpath) Then Return False
        ' A retry of 0 or less skips the loop and returns False at once. With 5, there are up to
        ' five attempts and about five seconds of sleep.
        For i As Integer = 0 To retry - 1
            Try
                If System.IO.File.Exists(fullpath) Then
                    System.IO.File.Delete(fullpath)
                    ' File.Delete can return while the entry still exists if another handle is
                    ' open. If the file is still there, this waits for the watcher to report the
                    ' Deleted change, at most one second, since the file can go before the wait
                    ' starts.
                    Using FW As New System.IO.FileSystemWatcher(System.IO.Path.GetDirectoryName(fullpath), System.IO.Path.GetFileName(fullpath))
                        If System.IO.File.Exists(fullpath) Then
                            FW.WaitForChanged(System.IO.WatcherChangeTypes.Deleted, 1000)
                        End If
                    End Using
                    ' True is returned once Delete finished without throwing, even if the watcher
                    ' wait timed out.
                    Return True
                End If
            Catch ex As Exception
            End Try
            ' Reached when an attempt threw, for example on a file locked by another process, or
            ' when the file did not exist. A missing file therefore costs about retry seconds
            ' before False is returned.
            System.Threading.Thread.Sleep(1000)
        Next
        ''<ADD 2021-05-30 END>-----------------------------------------
        Return False
    End Function

    ''' <summary>
    ''' Converts a length in 96-DPI units to pixels at the horizontal DPI of FrmDevice, creating and
    ''' disposing a Graphics on each call. CInt rounds to the nearest integer with ties to even: at
    ''' 120 DPI, 735 gives 918.75 and so 919.
    ''' </summary>
    Public Function DpiScale(ByVal src As Integer) As Integer
        Using g As Graphics = FrmDevice.CreateGraphics()
            DpiScale = CInt(CDbl(src) * g.DpiX / 96.0)
        End Using
    End Function

    ''' <summary>
    ''' Inverse of DpiScale, used by the savers. At 120 DPI, 919 gives 919*96/120 = 735.2, so 735,
    ''' and the round trip returns the original value here.
    ''' </summary>
    Public Function DefaultDpi(ByVal src As Integer) As Integer
        Using g As Graphics = FrmDevice.CreateGraphics()
            DefaultDpi = CInt(src * 96.0 / g.DpiX)
        End Using
    End Function

End Module
