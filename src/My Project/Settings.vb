'------------------------------------------------------------------------------
' The program's user settings (My.Settings): one user-scoped value for every setting that
' grob_settings and Prm_User read or write, defaulting to what ResetSetting writes.
'------------------------------------------------------------------------------
Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One instance shared by the whole program, built once on first use; Synchronized wraps it
        ''' so that each access through the indexer takes a lock.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Default and My.Settings both return this same instance, so a value set through one is
        ''' seen through the other.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Alarm_Left: Integer, default 0 until a saved value exists. Here, as in every property
        ''' below, the indexer key is the property's own name; a key with no matching setting makes
        ''' the base class throw.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Alarm_Left() As Integer
            Get
                ' The indexer returns Object, already converted from its stored text by the
                ' settings provider; CType turns it into Integer.
                Return CType(Me("Alarm_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                ' Setting only changes the value in memory; it reaches the user's file only when
                ' Save runs, since SaveMySettingsOnExit is False.
                Me("Alarm_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' Alarm_Top: default 0. Only place and visibility are kept for Alarm; there is no Alarm
        ''' width or height setting.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Alarm_Top() As Integer
            Get
                Return CType(Me("Alarm_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Alarm_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' Alarm_Visible: Boolean; the default text "False" is converted to False whenever no saved
        ''' value exists.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Alarm_Visible() As Boolean
            Get
                Return CType(Me("Alarm_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Alarm_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' AutoPtblFlash_Fg: Boolean flag, default False; like all settings here it is user-scoped,
        ''' so each Windows user keeps a separate value.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AutoPtblFlash_Fg() As Boolean
            Get
                Return CType(Me("AutoPtblFlash_Fg"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoPtblFlash_Fg") = value
            End Set
        End Property

        ''' <summary>
        ''' CommComm_Height: default 470, paired with CommComm_Width's 535; CommComm is one of the
        ''' groups that keeps width and height as well as place.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("470")> _
        Public Property CommComm_Height() As Integer
            Get
                Return CType(Me("CommComm_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CommComm_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' CommComm_Left: default 0, as is every Left and every Top setting in this class.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property CommComm_Left() As Integer
            Get
                Return CType(Me("CommComm_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CommComm_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' CommComm_Top: Integer, default 0; a value assigned here replaces the default for the
        ''' rest of the run.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property CommComm_Top() As Integer
            Get
                Return CType(Me("CommComm_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CommComm_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' CommComm_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CommComm_Visible() As Boolean
            Get
                Return CType(Me("CommComm_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CommComm_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' CommComm_Width: Integer, default 535; one of the five CommComm settings.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("535")> _
        Public Property CommComm_Width() As Integer
            Get
                Return CType(Me("CommComm_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CommComm_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_CursorPosA: Integer, default 0. HMon keeps two cursor positions in
        ''' CursorPosition(1); A and B are the two cursor values stored here.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_CursorPosA() As Integer
            Get
                Return CType(Me("HMon_CursorPosA"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_CursorPosA") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_CursorPosB: Integer, default 0, the partner of HMon_CursorPosA.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_CursorPosB() As Integer
            Get
                Return CType(Me("HMon_CursorPosB"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_CursorPosB") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_CursorVisible: Boolean, default False; HMon has a CursorVisible field of the same
        ''' type.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property HMon_CursorVisible() As Boolean
            Get
                Return CType(Me("HMon_CursorVisible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("HMon_CursorVisible") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_DataSrcCH1: Integer, default 0, one of two per-channel source values; HMon.DataSrc
        ''' also holds two elements.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_DataSrcCH1() As Integer
            Get
                Return CType(Me("HMon_DataSrcCH1"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_DataSrcCH1") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_DataSrcCH2: Integer, default 0, so both channels start from the same source value
        ''' until a saved value differs.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_DataSrcCH2() As Integer
            Get
                Return CType(Me("HMon_DataSrcCH2"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_DataSrcCH2") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_Height: Integer, default 520, paired with HMon_Width's 600.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("520")> _
        Public Property HMon_Height() As Integer
            Get
                Return CType(Me("HMon_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_HorizReso: a single Integer, default 0, unlike the vertical resolution, which has
        ''' one setting per channel.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_HorizReso() As Integer
            Get
                Return CType(Me("HMon_HorizReso"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_HorizReso") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_Left() As Integer
            Get
                Return CType(Me("HMon_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_LogicSrc: Integer, default 0, with no per-channel split.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_LogicSrc() As Integer
            Get
                Return CType(Me("HMon_LogicSrc"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_LogicSrc") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_OffsetCH1: Decimal, so fractional values are kept exactly; the default text "0"
        ''' converts to Decimal zero.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_OffsetCH1() As Decimal
            Get
                ' CType here turns the stored Object into Decimal, keeping any fraction the value
                ' holds.
                Return CType(Me("HMon_OffsetCH1"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("HMon_OffsetCH1") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_OffsetCH2: Decimal, default 0, the second channel's counterpart of HMon_OffsetCH1.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_OffsetCH2() As Decimal
            Get
                Return CType(Me("HMon_OffsetCH2"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("HMon_OffsetCH2") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_OffsetHoriz: Decimal, default 0; the HMon group holds four Decimal settings, the
        ''' three offsets and HMon_TrgLevel.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_OffsetHoriz() As Decimal
            Get
                Return CType(Me("HMon_OffsetHoriz"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("HMon_OffsetHoriz") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_Top() As Integer
            Get
                Return CType(Me("HMon_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_TrgLevel: Decimal, default 0, the only trigger setting that is not Integer.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_TrgLevel() As Decimal
            Get
                Return CType(Me("HMon_TrgLevel"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("HMon_TrgLevel") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_TrgPosition: Integer, default 0; HMon has a TrgPosition field of the same type.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_TrgPosition() As Integer
            Get
                Return CType(Me("HMon_TrgPosition"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_TrgPosition") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_TrgSlope: Integer, default 0; HMon has a TrgSlope field of the same type.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_TrgSlope() As Integer
            Get
                Return CType(Me("HMon_TrgSlope"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_TrgSlope") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_TrgSrc: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_TrgSrc() As Integer
            Get
                Return CType(Me("HMon_TrgSrc"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_TrgSrc") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_VertResoCH1: Integer, default 0; HMon.VertReso has two elements, matching the two
        ''' channel settings here.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_VertResoCH1() As Integer
            Get
                Return CType(Me("HMon_VertResoCH1"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_VertResoCH1") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_VertResoCH2: Integer, default 0, the second channel's counterpart of
        ''' HMon_VertResoCH1.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_VertResoCH2() As Integer
            Get
                Return CType(Me("HMon_VertResoCH2"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_VertResoCH2") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property HMon_Visible() As Boolean
            Get
                Return CType(Me("HMon_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("HMon_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_Width: Integer, default 600.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("600")> _
        Public Property HMon_Width() As Integer
            Get
                Return CType(Me("HMon_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_ZeroCH1: Integer, default 0; HMon.Zero has two elements, as there are two Zero
        ''' settings.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_ZeroCH1() As Integer
            Get
                Return CType(Me("HMon_ZeroCH1"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_ZeroCH1") = value
            End Set
        End Property

        ''' <summary>
        ''' HMon_ZeroCH2: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property HMon_ZeroCH2() As Integer
            Get
                Return CType(Me("HMon_ZeroCH2"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("HMon_ZeroCH2") = value
            End Set
        End Property

        ''' <summary>
        ''' InitialDirectory: String, with an empty default text.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property InitialDirectory() As String
            Get
                ' The stored value is already a String, so CType passes it through unchanged.
                Return CType(Me("InitialDirectory"), String)
            End Get
            Set(ByVal value As String)
                Me("InitialDirectory") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_02_def_prm: String of the 02 group; the 02 and 05 groups each hold five, named
        ''' def_prm, def_tbl, iprm, itbl and mprm, all with an empty default text.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_02_def_prm() As String
            Get
                Return CType(Me("Inspect_02_def_prm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_02_def_prm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_02_def_tbl: String of the 02 group.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_02_def_tbl() As String
            Get
                Return CType(Me("Inspect_02_def_tbl"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_02_def_tbl") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_02_iprm: String of the 02 group.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_02_iprm() As String
            Get
                Return CType(Me("Inspect_02_iprm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_02_iprm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_02_itbl: String of the 02 group.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_02_itbl() As String
            Get
                Return CType(Me("Inspect_02_itbl"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_02_itbl") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_02_mprm: String, the last of the five in the 02 group.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_02_mprm() As String
            Get
                Return CType(Me("Inspect_02_mprm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_02_mprm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_05_def_prm: String of the 05 group, the counterpart of Inspect_02_def_prm.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_05_def_prm() As String
            Get
                Return CType(Me("Inspect_05_def_prm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_05_def_prm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_05_def_tbl: String of the 05 group, the counterpart of Inspect_02_def_tbl.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_05_def_tbl() As String
            Get
                Return CType(Me("Inspect_05_def_tbl"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_05_def_tbl") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_05_iprm: String of the 05 group, the counterpart of Inspect_02_iprm.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_05_iprm() As String
            Get
                Return CType(Me("Inspect_05_iprm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_05_iprm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_05_itbl: String of the 05 group, the counterpart of Inspect_02_itbl.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_05_itbl() As String
            Get
                Return CType(Me("Inspect_05_itbl"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_05_itbl") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_05_mprm: String of the 05 group, the counterpart of Inspect_02_mprm.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Inspect_05_mprm() As String
            Get
                Return CType(Me("Inspect_05_mprm"), String)
            End Get
            Set(ByVal value As String)
                Me("Inspect_05_mprm") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_DrvType: Integer, default 0; InspectForm.DrvType uses 0 and 1 to pick
        ''' FilePath(0) or FilePath(1), and DriverTypeSelect.DriverType yields the same 0 or 1.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Inspect_DrvType() As Integer
            Get
                Return CType(Me("Inspect_DrvType"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Inspect_DrvType") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Inspect_Left() As Integer
            Get
                Return CType(Me("Inspect_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Inspect_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_Top: Integer, default 0; as with Alarm, Inspect has no width or height setting.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Inspect_Top() As Integer
            Get
                Return CType(Me("Inspect_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Inspect_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' Inspect_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Inspect_Visible() As Boolean
            Get
                Return CType(Me("Inspect_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Inspect_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' Language: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Language() As Integer
            Get
                Return CType(Me("Language"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Language") = value
            End Set
        End Property

        ''' <summary>
        ''' MainPanel_Auto_Connect: Boolean, default False; MainPanel_Load calls Connect when its
        ''' Auto_Connect box is checked.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MainPanel_Auto_Connect() As Boolean
            Get
                Return CType(Me("MainPanel_Auto_Connect"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MainPanel_Auto_Connect") = value
            End Set
        End Property

        ''' <summary>
        ''' MainPanel_SelectBaudRate: an index into CmbBaudRate's items, not a rate. Connect writes
        ''' at least 0, and MainPanel_Load applies it only while it is below the item count, e.g. 3
        ''' with three items is ignored.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MainPanel_SelectBaudRate() As Integer
            Get
                Return CType(Me("MainPanel_SelectBaudRate"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MainPanel_SelectBaudRate") = value
            End Set
        End Property

        ''' <summary>
        ''' MainPanel_SelectCOM: an index into the port names found at load; if the machine's ports
        ''' change, the same index may pick another port.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MainPanel_SelectCOM() As Integer
            Get
                ' Read by MainPanel_Load before any connection is tried, so the saved value
                ' chooses the port shown at start.
                Return CType(Me("MainPanel_SelectCOM"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MainPanel_SelectCOM") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_Height: Integer, default 600, paired with MDI_Width's 900.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("600")> _
        Public Property MDI_Height() As Integer
            Get
                Return CType(Me("MDI_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MDI_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MDI_Left() As Integer
            Get
                Return CType(Me("MDI_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MDI_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MDI_Top() As Integer
            Get
                Return CType(Me("MDI_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MDI_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MDI_Visible() As Boolean
            Get
                Return CType(Me("MDI_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MDI_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_Width: Integer, default 900, the largest width default in this class.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("900")> _
        Public Property MDI_Width() As Integer
            Get
                Return CType(Me("MDI_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MDI_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' MDI_WndState: Integer, default 0; the only window-state setting in this class.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MDI_WndState() As Integer
            Get
                Return CType(Me("MDI_WndState"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MDI_WndState") = value
            End Set
        End Property

        ''' <summary>
        ''' Mon2_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Mon2_Left() As Integer
            Get
                Return CType(Me("Mon2_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Mon2_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' Mon2_Top: Integer, default 0; Mon2 keeps only place and visibility, no width or height.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Mon2_Top() As Integer
            Get
                Return CType(Me("Mon2_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Mon2_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' Mon2_Visible: Boolean, default True, the only Visible setting here that starts True.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property Mon2_Visible() As Boolean
            Get
                Return CType(Me("Mon2_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Mon2_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmHosei_Height: Integer, default 322, paired with PrmHosei_Width's 350.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("322")> _
        Public Property PrmHosei_Height() As Integer
            Get
                Return CType(Me("PrmHosei_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmHosei_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmHosei_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmHosei_Left() As Integer
            Get
                Return CType(Me("PrmHosei_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmHosei_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmHosei_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmHosei_Top() As Integer
            Get
                Return CType(Me("PrmHosei_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmHosei_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmHosei_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PrmHosei_Visible() As Boolean
            Get
                Return CType(Me("PrmHosei_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PrmHosei_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmHosei_Width: Integer, default 350.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("350")> _
        Public Property PrmHosei_Width() As Integer
            Get
                Return CType(Me("PrmHosei_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmHosei_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmMotor_Height: Integer, default 430, paired with PrmMotor_Width's 596.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("430")> _
        Public Property PrmMotor_Height() As Integer
            Get
                Return CType(Me("PrmMotor_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmMotor_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmMotor_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmMotor_Left() As Integer
            Get
                Return CType(Me("PrmMotor_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmMotor_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmMotor_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmMotor_Top() As Integer
            Get
                Return CType(Me("PrmMotor_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmMotor_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmMotor_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PrmMotor_Visible() As Boolean
            Get
                Return CType(Me("PrmMotor_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PrmMotor_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmMotor_Width: Integer, default 596.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("596")> _
        Public Property PrmMotor_Width() As Integer
            Get
                Return CType(Me("PrmMotor_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmMotor_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmSystem_Height: Integer, default 400, paired with PrmSystem_Width's 471.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("400")> _
        Public Property PrmSystem_Height() As Integer
            Get
                Return CType(Me("PrmSystem_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmSystem_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmSystem_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmSystem_Left() As Integer
            Get
                Return CType(Me("PrmSystem_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmSystem_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmSystem_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmSystem_Top() As Integer
            Get
                Return CType(Me("PrmSystem_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmSystem_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmSystem_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PrmSystem_Visible() As Boolean
            Get
                Return CType(Me("PrmSystem_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PrmSystem_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmSystem_Width: Integer, default 471.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("471")> _
        Public Property PrmSystem_Width() As Integer
            Get
                Return CType(Me("PrmSystem_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmSystem_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmUser_Height: Integer, default 500, paired with PrmUser_Width's 780.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("500")> _
        Public Property PrmUser_Height() As Integer
            Get
                Return CType(Me("PrmUser_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmUser_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmUser_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmUser_Left() As Integer
            Get
                Return CType(Me("PrmUser_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmUser_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmUser_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PrmUser_Top() As Integer
            Get
                Return CType(Me("PrmUser_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmUser_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmUser_Visible: Boolean, default False; MDItbl_Load shows FrmUprm only when it is True,
        ''' so a first run leaves that window hidden.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PrmUser_Visible() As Boolean
            Get
                ' Read after the other settings are loaded in MDItbl_Load, so the window it shows
                ' already has them.
                Return CType(Me("PrmUser_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PrmUser_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' PrmUser_Width: Integer, default 780.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("780")> _
        Public Property PrmUser_Width() As Integer
            Get
                Return CType(Me("PrmUser_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PrmUser_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' SuperStart: Boolean, default False; MDItbl_Load copies it into
        ''' MenuSystem_Password.Checked and FlgSuperUser at start.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SuperStart() As Boolean
            Get
                Return CType(Me("SuperStart"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SuperStart") = value
            End Set
        End Property

        ''' <summary>
        ''' SuperStart_Fixed: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SuperStart_Fixed() As Boolean
            Get
                Return CType(Me("SuperStart_Fixed"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SuperStart_Fixed") = value
            End Set
        End Property

        ''' <summary>
        ''' TblWrit_Height: Integer, default 450, paired with TblWrit_Width's 675.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("450")> _
        Public Property TblWrit_Height() As Integer
            Get
                Return CType(Me("TblWrit_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TblWrit_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' TblWrit_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property TblWrit_Left() As Integer
            Get
                Return CType(Me("TblWrit_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TblWrit_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' TblWrit_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property TblWrit_Top() As Integer
            Get
                Return CType(Me("TblWrit_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TblWrit_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' TblWrit_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TblWrit_Visible() As Boolean
            Get
                Return CType(Me("TblWrit_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TblWrit_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' TblWrit_Width: Integer, default 675.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("675")> _
        Public Property TblWrit_Width() As Integer
            Get
                Return CType(Me("TblWrit_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TblWrit_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' TrqRsch_Height: Integer, default 395, paired with TrqRsch_Width's 500.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("395")> _
        Public Property TrqRsch_Height() As Integer
            Get
                Return CType(Me("TrqRsch_Height"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TrqRsch_Height") = value
            End Set
        End Property

        ''' <summary>
        ''' TrqRsch_Left: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property TrqRsch_Left() As Integer
            Get
                Return CType(Me("TrqRsch_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TrqRsch_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' TrqRsch_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property TrqRsch_Top() As Integer
            Get
                Return CType(Me("TrqRsch_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TrqRsch_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' TrqRsch_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TrqRsch_Visible() As Boolean
            Get
                Return CType(Me("TrqRsch_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TrqRsch_Visible") = value
            End Set
        End Property

        ''' <summary>
        ''' TrqRsch_Width: Integer, default 500.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("500")> _
        Public Property TrqRsch_Width() As Integer
            Get
                Return CType(Me("TrqRsch_Width"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TrqRsch_Width") = value
            End Set
        End Property

        ''' <summary>
        ''' Tuning_Left: Integer, default 0; Tuning keeps only place and visibility, no width or
        ''' height.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Tuning_Left() As Integer
            Get
                Return CType(Me("Tuning_Left"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Tuning_Left") = value
            End Set
        End Property

        ''' <summary>
        ''' Tuning_Top: Integer, default 0.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Tuning_Top() As Integer
            Get
                Return CType(Me("Tuning_Top"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Tuning_Top") = value
            End Set
        End Property

        ''' <summary>
        ''' Tuning_Visible: Boolean, default False.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Tuning_Visible() As Boolean
            Get
                Return CType(Me("Tuning_Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Tuning_Visible") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Keeps the module name out of callers' code, so the property reads as My.Settings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        ''' <summary>
        ''' Returns MySettings.Default on every call, so all code shares the one synchronized
        ''' instance.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.Si3Wave.My.MySettings
            Get
                Return Global.Si3Wave.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
