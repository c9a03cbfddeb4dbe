''' <summary>
''' Reads or writes the link-unit area and then the system area of the servo as a chain of commands.
''' A start method sets the category and offset 0 and asks RR_mk or RW_mk for a command, which comes
''' back through RRRW_mk_PrmSystem. Each reply handler moves NowRWaddress on and asks for the next
''' command until the area's count is reached, then moves on to the system area. After that it
''' finishes. The code treats a category below zero as no transfer, and only one of ReadCategory and
''' WriteCategory is active at a time.
''' </summary>
Public Class Prm_System
    ' The link-unit (9) and system (14) registers, one register a parameter, 32 a command.
    Private ReadCategory As Short = DATA_NOTHING
    ''' <summary>
    ''' RRRW_mk_PrmSystem builds an RW while this holds an area, else an RR for ReadCategory.
    ''' </summary>
    Private WriteCategory As Short = DATA_NOTHING
    ''' <summary>
    ''' This is an offset from the area's start register, not an absolute address.
    ''' </summary>
    Private NowRWaddress As UInt16

    Public Sub New()
        InitializeComponent()
        GridViewLinkUnit.Rows.Add(SIZE_PRM_LINKUNIT)
        GridViewSystem.Rows.Add(SIZE_PRM_SYSTEM)
        Call UpdateGridViewSystem()
    End Sub

    ''' <summary>
    ''' Reads the link-unit, then the system registers, after Prm_User's read.
    ''' </summary>
    Friend Sub ReadSv_Start()
        ' WriteCategory is cleared first, or RRRW_mk_PrmSystem would build an RW instead of the
        ' read.
        WriteCategory = DATA_NOTHING
        ReadCategory = DATA_LINKUNIT
        NowRWaddress = 0
        Call RR_mk(PurposeCmd.For_PrmSystem)
    End Sub

    ''' <summary>
    ''' Writes the link-unit, then the system registers, after Prm_User's write.
    ''' </summary>
    Friend Sub WriteSv_Start()
        ReadCategory = DATA_NOTHING
        WriteCategory = DATA_LINKUNIT
        NowRWaddress = 0
        Call RW_mk(PurposeCmd.For_PrmSystem)
    End Sub

    ''' <summary>
    ''' Both categories are reset, so the handlers' guards drop any later reply.
    ''' </summary>
    Friend Sub CancelComm()
        ReadCategory = DATA_NOTHING
        WriteCategory = DATA_NOTHING
    End Sub

    ''' <summary>
    ''' Any category other than DATA_LINKUNIT reads from ViewPrmSys.
    ''' </summary>
    Private Function ViewReg(ByVal category As Short, ByVal index As Integer) As UInt16
        If category = DATA_LINKUNIT Then Return ViewLinkUnit(index)
        Return ViewPrmSys(index)
    End Function

    ''' <summary>
    ''' The next command: "RW;start;count;v0;..." while writing, else the next RR.
    ''' </summary>
    Friend Function RRRW_mk_PrmSystem() As String
        If WriteCategory < 0 Then
            Return RRComMake(GetStartReg(ReadCategory), GetCountReg(ReadCategory), NowRWaddress)
        End If
        ' A command carries at most 32 registers, so a count of 40 goes as 32, then 8.
        Dim numofdt As Integer = Math.Min(GetCountReg(WriteCategory) - NowRWaddress, 32)
        Dim SendStr As String = "RW;" & FormatHex(GetStartReg(WriteCategory) + NowRWaddress, 4) & ";" & Hex(numofdt)
        For i As Integer = 0 To numofdt - 1
            SendStr &= ";" & Hex(ViewReg(WriteCategory, NowRWaddress + i))
        Next
        ' The offset advances when the command is built, because the RW reply carries no data and
        ' RW_recv_PrmSystem only compares it with the count.
        NowRWaddress += numofdt
        Return SendStr
    End Function

    Friend Sub RR_recv_PrmSystem()
        If ReadCategory < 0 Then Exit Sub
        ProgressNext(FrmCommSts.ProgressBar1)
        ' The RcvDtSize received words are stored from the current offset of the area being read.
        For i As Integer = 0 To RcvDtSize - 1
            If ReadCategory = DATA_LINKUNIT Then ViewLinkUnit(NowRWaddress + i) = RecvDt(i) Else ViewPrmSys(NowRWaddress + i) = RecvDt(i)
        Next
        NowRWaddress += RcvDtSize
        If NowRWaddress < GetCountReg(ReadCategory) Then
            Call RR_mk(PurposeCmd.For_PrmSystem)
        ElseIf ReadCategory = DATA_LINKUNIT Then
            ReadCategory = DATA_SYSTEM
            NowRWaddress = 0
            Call RR_mk(PurposeCmd.For_PrmSystem)
        Else
            ' Once both areas are read, the grids are refreshed and the write button is enabled.
            ReadCategory = DATA_NOTHING
            Call UpdateGridViewSystem()
            PrmUserSys_Read_Already = True
            FrmUprm.BtnWriteServo.Enabled = True
            ProgClose_timer = 2
        End If
    End Sub

    Friend Sub RW_recv_PrmSystem()
        If WriteCategory < 0 Then Exit Sub
        ProgressNext(FrmCommSts.ProgressBar1)
        If NowRWaddress < GetCountReg(WriteCategory) Then
            Call RW_mk(PurposeCmd.For_PrmSystem)
        ElseIf WriteCategory = DATA_LINKUNIT Then
            WriteCategory = DATA_SYSTEM
            NowRWaddress = 0
            Call RW_mk(PurposeCmd.For_PrmSystem)
        Else
            ' FLSCT;0 is sent only after both areas have been written.
            WriteCategory = DATA_NOTHING
            Send_Cmd("FLSCT;0")
            ProgClose_timer = 2
        End If
    End Sub

    ''' <summary>
    ''' Shows ViewLinkUnit and ViewPrmSys with the names of their registers.
    ''' </summary>
    Friend Sub UpdateGridViewSystem()
        For i As Integer = 0 To SIZE_PRM_LINKUNIT - 1
            ' Each row's name is looked up by its register address, the area start plus i in 4 hex
            ' digits.
            GridViewLinkUnit.Rows(i).Cells(NameLinkUnit1.Index).Value = GetDataNameAdd(FormatHex(STARTADD_LINKUNIT + i, 4))
            GridViewLinkUnit.Rows(i).Cells(ValueLinkUnit1.Index).Value = ViewLinkUnit(i)
        Next
        For i As Integer = 0 To SIZE_PRM_SYSTEM - 1
            GridViewSystem.Rows(i).Cells(NameSystemPrm1.Index).Value = GetDataNameAdd(FormatHex(STARTADD_SYSTEM + i, 4))
            GridViewSystem.Rows(i).Cells(ValueSystemPrm1.Index).Value = ViewPrmSys(i)
        Next
    End Sub
End Class
