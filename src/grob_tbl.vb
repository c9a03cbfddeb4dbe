Module grob_tbl
    ''' <summary>
    ''' The child window that last took the focus for communication.
    ''' </summary>
    Friend Enum ChildForm
        FormNothing
        FormPrmUser
    End Enum
    Friend CommForm As ChildForm = ChildForm.FormNothing

    ' The program's windows. FrmParent is the main window itself.
    Friend FrmUprm As New Prm_User
    Friend FrmCommSts As New CommMonitor
    Friend FrmMainPanel As New MainPanel
    Friend FrmCommand As New CommComm
    Friend FrmHMon As New HMon
    Friend FrmPtbl As New TblWrit
    Friend FrmSprm As New Prm_System
    Friend FrmMprm As New Prm_Motor
    Friend FrmInspect As New InspectForm
    Friend FrmMon2 As New Mon2
    Friend FrmAlarm As New Alarm
    Friend FrmHosei As New Prm_Hosei
    Friend FrmGain As New GainSearch
    Friend FrmResonance As New ResonanceSearch
    Friend FrmTrqRsch As New TorqueResearch
    Friend FrmDevice As New Form

    Friend ReadOnly Property FrmParent() As MDItbl
        Get
            Return My.Forms.MDItbl
        End Get
    End Property
End Module
