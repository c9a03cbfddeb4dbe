' Shows, edits and moves the servo user parameters, which fall in five categories held in
' ViewPrmUser. The same values go to and from the drive and to and from parameter files. A read or
' write is a chain of messages: StartReadServo or StartWriteServo sets the category, register
' offset and RR/RW state, and each reply handler either asks for the next chunk, moves to the next
' category, or ends and hands over to FrmSprm. RRRW_mk_PrmUser and RR_recv_PrmUser are the entry
' points the communication layer calls in between. Text boxes are keyed by a Tag of
' category*100+index, and ConvPrm2Text and ConvText2Prm turn raw 32-bit values into display text
' and back. The file code saves and loads an 857-slot Long image, a CSV export, an older
' fixed-size layout, and older ".prm" files mapped through Convert23_tbl.
Imports System.IO

Public Class Prm_User
    Public Const DEFAULT_HEIGHT As Integer = 500 '初期高さ
    Public Const DEFAULT_WIDTH As Integer = 780 '初期幅

    ''' <summary>
    ''' Selects which job RRRW_mk_PrmUser and RR_recv_PrmUser act on; only For_PrmUser leads to any
    ''' work in this class.
    ''' </summary>
    Private Enum RRRW_PrmUser As Short 'SetReadPrmへ渡す定数
        For_Nothing = 0     '何もしない
        For_PrmUser = 1     '基本機能システムを通信
        For_PrmSystem = 2   '基本機能システムを通信
        For_PrmHosei = 3    '基本機能単位変換を通信
    End Enum
    ''' <summary>
    ''' Category order 0..4 here matches the first index of ViewPrmUser and PrmInit.TxtBoxPrm, the
    ''' panel order and the hundreds digit of each text box Tag.
    ''' </summary>
    Private Enum INDEX_USR As Short
        KIHON       '基本機能
        SERVO   'サーボチューンニング
        TRQ
        DECJOG
        OTHER

    End Enum
    ''' <summary>
    ''' Receive buffer for one category, one 32-bit value per slot, filled two registers at a time
    ''' before it is copied to ViewPrmUser.
    ''' </summary>
    Private BufReadPrmUser(100) As UInt32    'PRMUSER 通信用
    Private ViewCategory As Short

    Friend NameFilePRM, NameFileCSV As String


    ''' <summary>
    ''' ReadCategory and WriteCategory hold DATA_* codes, not INDEX_USR values. The code subtracts
    ''' DATA_KIHON to get 0..4 and steps by 1 up to DATA_OTHER, so it relies on those codes being
    ''' consecutive.
    ''' </summary>
    Private ReadCategory As Short
    Private WriteCategory As Short
    ''' <summary>
    ''' Register offset within the current category; it moves in steps of 2 because each parameter
    ''' takes two 16-bit registers.
    ''' </summary>
    Private NowRWaddress As UInt16
    Friend BIN_FILE, BIN_FILE_SI2, CSV_FILE As String
    Friend FlgInit As Boolean = False

    ''' <summary>
    ''' PrmUserRR marks a read in progress and PrmUserRW a write; when PrmUserRW is set it takes
    ''' precedence in RRRW_mk_PrmUser.
    ''' </summary>
    Private PrmUserRR As RRRW_PrmUser
    Private PrmUserRW As RRRW_PrmUser

    ''' <summary>
    ''' Parameter counts of the seven blocks in the older fixed-size file: the five user categories,
    ''' then the link unit block and the system block.
    ''' </summary>
    Private PrmSizeTbl() As Integer = {21, 27, 20, 16, 36, 40, 224}
    ''' <summary>
    ''' Byte length of the older file: (21+27+20+16+36+40+224+1) = 385 Longs of 8 bytes each = 3080
    ''' bytes. LoadPrmFile picks the older-layout reader only when the file size is exactly this
    ''' value.
    ''' </summary>
    Private PROTTYPE_PRMFILE_LENGTH As Integer = (PrmSizeTbl(0) + PrmSizeTbl(1) + PrmSizeTbl(2) + PrmSizeTbl(3) + PrmSizeTbl(4) + PrmSizeTbl(5) + PrmSizeTbl(6) + 1) * 8

    ''' <summary>
    ''' One row for each of the 80 values in an older ".prm" file: column 0 is a ConvSi2 rule and
    ''' column 1 the destination slot in the 0..856 image. For example {3, 8} splits one value into
    ''' four bytes at slots 8..11, and {0, -1} drops the value.
    ''' </summary>
    Public Convert23_tbl(,) As Integer = { _
        {1, 20}, {0, -1}, {1, 3}, {1, 2}, {1, 401}, {0, -1}, {1, 4}, {1, 5}, {1, 125}, {1, 126}, _
        {0, -1}, {1, 101}, {1, 105}, {1, 104}, {0, -1}, {0, -1}, {0, -1}, {1, 412}, {1, 0}, {1, 207}, _
        {1, 7}, {1, 310}, {1, 311}, {1, 312}, {1, 313}, {1, 314}, {1, 315}, {1, 300}, {1, 301}, {1, 302}, _
        {1, 303}, {1, 304}, {1, 305}, {4, 306}, {1, 210}, {1, 211}, {1, 212}, {1, 208}, {1, 19}, {1, 406}, _
        {1, 407}, {1, 408}, {1, 402}, {1, 419}, {1, 420}, {1, 6}, {0, -1}, {1, 411}, {1, 1}, {0, -1}, _
        {0, -1}, {0, -1}, {1, 405}, {1, 421}, {1, 416}, {1, 414}, {0, -1}, {1, 418}, {1, 422}, {1, 307}, _
        {3, 8}, {1, 12}, {0, -1}, {2, 13}, {0, -1}, {1, 17}, {1, 18}, {0, -1}, {1, 413}, {0, -1}, _
        {4, 202}, {4, 203}, {4, 204}, {4, 205}, {4, 206}, {4, 200}, {4, 201}, {0, -1}, {0, -1}, {0, -1}}

    ''' <summary>
    ''' (category, index) pairs that the CSV export writes in hex. These are the same parameters
    ''' that RefreshPrmDisp shows in hex.
    ''' </summary>
    Private HexDsp_tbl(,) As Integer = { _
        {0, 6}, {0, 8}, {0, 9}, {0, 10}, {0, 11}, {0, 12}, {0, 13}, {0, 14}, {0, 15}, {0, 16}, {0, 17}, {0, 18}, _
        {2, 13}, {2, 14}, {4, 13}, {4, 19}}

    '■フォーム初期化
    Private Sub Prm_User_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs the setup only once, because the form is hidden rather than closed and Load can
        ' fire again.
        If Not FlgInit Then
            Call LoadSetting_PrmUser()
            Call InitPrmMinMax()
            Call InitIOfuncTable()
            Call InitPrmLayOut()

            Call UpdatePanel(0)

            ' Must be set before the Resize call, because Prm_User_Resize does nothing while
            ' FlgInit is False.
            FlgInit = True

            Me.Prm_User_Resize(sender, e)
        End If
    End Sub
    Private Sub Prm_User_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close is cancelled. A user close only hides the form, so its values and layout
        ' stay for the next Show.
        e.Cancel = True
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return
        Else
            Hide()
        End If
    End Sub
    Friend Sub SuperUser(ByVal OffOn As Boolean)
        If Not FlgInit Then Exit Sub
    End Sub

    '■サーボパラメータ読出し
    Private Sub BtnReadServo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadServo.Click
        Call StartReadServo()

        FrmCommSts.LblWaitStr.Text = GetStr("MesStr", 24 + Lang_Offset)
        FrmCommSts.ShowDialog()
    End Sub
    ''' <summary>
    ''' Starts the read chain at the first category and offset 0; each later chunk is requested from
    ''' ReceivePrmUser.
    ''' </summary>
    Friend Sub StartReadServo()
        ReadCategory = DATA_KIHON
        NowRWaddress = 0
        PrmUserRR = RRRW_PrmUser.For_PrmUser
        Call RR_mk(PurposeCmd.For_Prmuser)

        ' The progress maximum also counts the link unit and system blocks, which FrmSprm reads
        ' after this class finishes.
        InitProgress(FrmCommSts.ProgressBar1, Roundup(GetCountReg(DATA_KIHON), 32) + Roundup(GetCountReg(DATA_SERVO), 32) + Roundup(GetCountReg(DATA_TRQ), 32) _
        + Roundup(GetCountReg(DATA_DECJOG), 32) + Roundup(GetCountReg(DATA_OTHER), 32) + Roundup(GetCountReg(DATA_LINKUNIT), 32) + Roundup(GetCountReg(DATA_SYSTEM), 32), 0, 1)
    End Sub


    ''' <summary>
    ''' Builds the next message string for the communication layer. An active write goes through
    ''' WritePrmUser; otherwise a read request is built from the category's start register, count
    ''' and current offset. Any other state returns an empty string.
    ''' </summary>
    Friend Function RRRW_mk_PrmUser() As String
        RRRW_mk_PrmUser = ""

        If PrmUserRW = RRRW_PrmUser.For_Nothing Then
            Select Case PrmUserRR
                Case RRRW_PrmUser.For_PrmUser
                    RRRW_mk_PrmUser = RRComMake(GetStartReg(ReadCategory), GetCountReg(ReadCategory), NowRWaddress)
                Case Else
            End Select
        Else
            Select Case PrmUserRW
                Case RRRW_PrmUser.For_PrmUser
                    RRRW_mk_PrmUser = WritePrmUser()
                Case Else
            End Select
        End If
    End Function


    ''' <summary>
    ''' Called by the communication layer when a read reply arrives; it is passed on only while a
    ''' user-parameter read is active.
    ''' </summary>
    Friend Sub RR_recv_PrmUser()
        Select Case PrmUserRR
            Case RRRW_PrmUser.For_PrmUser
                Call ReceivePrmUser()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Copies DECJOG parameters 10..15 into the command form's jog and pulse boxes; these are the
    ''' same values TxtBoxPrm_Leave mirrors as Tags 310..315.
    ''' </summary>
    Private Sub CommComm_Copy()
        Dim Edt As Short
        Edt = INDEX_USR.DECJOG
        FrmCommand.txtJogPrm_V.Text = PrmInit.TxtBoxPrm(Edt, 10).Text
        FrmCommand.txtJogPrm_A.Text = PrmInit.TxtBoxPrm(Edt, 11).Text
        FrmCommand.TxtPulse0.Text = PrmInit.TxtBoxPrm(Edt, 12).Text
        FrmCommand.TxtPulse1.Text = PrmInit.TxtBoxPrm(Edt, 13).Text
        FrmCommand.TxtPulse2.Text = PrmInit.TxtBoxPrm(Edt, 14).Text
        FrmCommand.TxtPulse3.Text = PrmInit.TxtBoxPrm(Edt, 15).Text
    End Sub

    ''' <summary>
    ''' Handles one read reply. It unpacks the reply into 32-bit values, and once the category's
    ''' register count is reached it publishes and shows that category. It then either requests the
    ''' next category or ends the chain and starts the FrmSprm read.
    ''' </summary>
    Private Sub ReceivePrmUser()
        Dim INDEX_PRMUSER As Short
        Dim i As Integer
        Dim NowRRsize As Integer

        ' Turns the DATA_* code into the 0..4 index used by ViewPrmUser.
        INDEX_PRMUSER = ReadCategory - DATA_KIHON
        ProgressNext(FrmCommSts.ProgressBar1)

        Try

            ' Words arrive low half first in pairs. For example RecvDt = {&H1234, &H0001} stores
            ' &H00011234 in slot NowRWaddress/2, and the offset moves on 2 registers for each
            ' pair.
            NowRRsize = RcvDtSize - 2
            For i = 0 To NowRRsize Step 2
                BufReadPrmUser(NowRWaddress / 2) = RecvDt(i) + RecvDt(i + 1) * 65536UI
                NowRWaddress = NowRWaddress + 2
            Next
            ' The category is complete once the offset reaches the register count. Until then the
            ' same category is asked for again from the new offset.
            If NowRWaddress >= GetCountReg(ReadCategory) Then
                'View
                Dim j As Integer
                ' Copies only GetCountPrm values. Slots past that count keep data from earlier
                ' categories and are not published.
                For j = 0 To GetCountPrm(ReadCategory) - 1 'view変換用
                    ViewPrmUser(INDEX_PRMUSER, j) = BufReadPrmUser(j)
                Next
                RefreshPrmDisp(INDEX_PRMUSER)
                ' Categories run from DATA_KIHON up to DATA_OTHER. After the last one, both states
                ' are cleared so later messages do nothing.
                If ReadCategory < DATA_OTHER Then
                    ReadCategory = ReadCategory + 1
                    NowRWaddress = 0
                    Call RR_mk(PurposeCmd.For_Prmuser)
                Else
                    PrmUserRR = RRRW_PrmUser.For_Nothing
                    PrmUserRW = RRRW_PrmUser.For_Nothing
                    ReadCategory = DATA_NOTHING
                    Call CommComm_Copy()
                    ' The link unit and system parameters are read next by FrmSprm, which goes on
                    ' with the same progress dialog.
                    FrmSprm.ReadSv_Start()
                End If
            Else
                Call RR_mk(PurposeCmd.For_Prmuser)
            End If

        Catch ex As Exception
            'レスポンスエラーの場合コマンド送信状況を初期化
            RequestCancel = True
            ' A failed reply stops both jobs and sets the progress close timer instead of trying
            ' again.
            Call CancelComm()
        End Try
    End Sub

    ''' <summary>
    ''' Ends any read or write at once; the next RRRW_mk_PrmUser call then returns an empty string.
    ''' </summary>
    Friend Sub CancelComm()
        PrmUserRR = RRRW_PrmUser.For_Nothing
        PrmUserRW = RRRW_PrmUser.For_Nothing
        ProgClose_timer = 2
    End Sub

    '■サーボパラメータ書込み
    Private Sub BtnWriteServo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWriteServo.Click
        Call StartWriteServo()
    End Sub

    ''' <summary>
    ''' Starts the write chain; each later chunk is sent from RW_recv_PrmUser after the previous one
    ''' is acknowledged.
    ''' </summary>
    Friend Sub StartWriteServo()
        WriteCategory = DATA_KIHON
        NowRWaddress = 0
        PrmUserRW = RRRW_PrmUser.For_PrmUser
        Call RW_mk(PurposeCmd.For_Prmuser)
        Dim MaxProgress As Integer
        MaxProgress = Roundup(GetCountReg(DATA_KIHON), 32) + Roundup(GetCountReg(DATA_SERVO), 32) + Roundup(GetCountReg(DATA_TRQ), 32) _
            + Roundup(GetCountReg(DATA_DECJOG), 32) + Roundup(GetCountReg(DATA_OTHER), 32) 'PARAMETER USER
        ' The link unit and system blocks count toward progress only for a super user. The write
        ' of those blocks is started in RW_recv_PrmUser when the password menu item is checked.
        If FlgSuperUser Then
            MaxProgress = MaxProgress + Roundup(GetCountReg(DATA_LINKUNIT), 32) + Roundup(GetCountReg(DATA_SYSTEM), 32)  'LINK UNIT + PARAMETER SYSEM
        End If
        InitProgress(FrmCommSts.ProgressBar1, MaxProgress, 0, 1)

        FrmCommSts.LblWaitStr.Text = GetStr("MesStr", 25 + Lang_Offset)
        FrmCommSts.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds one write message from ViewPrmUser for the current category and advances NowRWaddress
    ''' past the registers it covers. The result is "RW;start;count;lo;hi;..." with all fields in
    ''' hex.
    ''' </summary>
    Friend Function WritePrmUser() As String
        Dim SendStr As String = ""
        Dim TmpStr As String = ""
        Dim regNumStr As String = ""
        Dim Edt As Short

        Edt = WriteCategory - DATA_KIHON

        ' The start register is the category base plus the offset, so each chunk continues where
        ' the last one stopped.
        TmpStr = FormatHex(GetStartReg(WriteCategory) + NowRWaddress, 4)

        Dim numofdt As UShort
        ' At most 32 registers, that is 16 parameters, go in one message. For example 54 registers
        ' at offset 32 leaves 22, which sends 11 values.
        numofdt = GetCountReg(WriteCategory) - NowRWaddress
        If numofdt > 32 Then numofdt = 32
        regNumStr = Hex(numofdt) 'ﾃﾞｰﾀ数

        Dim i As Integer
        Dim Dtx1, Dtx2 As UInt16
        ' Each 32-bit value is sent as its low word and then its high word, the same order
        ' ReceivePrmUser expects.
        For i = 0 To CUShort(numofdt / 2) - 1
            Call ConvertRegDataFrom32_1(ViewPrmUser(Edt, NowRWaddress / 2), Dtx1, Dtx2)
            SendStr = SendStr + ";" + Hex(Dtx1) + ";" + Hex(Dtx2)
            NowRWaddress += 2
        Next

        SendStr = "RW" + ";" + TmpStr + ";" + regNumStr + SendStr
        WritePrmUser = SendStr

    End Function
    '32bit->16bit
    Private Sub ConvertRegDataFrom32_1(ByVal Data32 As UInt32, _
                                  ByRef RegData1 As UInt16, ByRef RegData2 As UInt16)

        ' Splits a 32-bit value into its low and high 16 bits. For example &H00011234 gives &H1234
        ' and &H0001.
        RegData1 = (Data32 Mod 65536L)
        RegData2 = (Data32 \ 65536L)

    End Sub
    ''' <summary>
    ''' Handles the acknowledgement of one write chunk. It sends the next chunk, moves to the next
    ''' category, or after DATA_OTHER finishes by handing over to FrmSprm or by sending the save
    ''' command.
    ''' </summary>
    Friend Sub RW_recv_PrmUser()
        If PrmUserRW <> RRRW_PrmUser.For_PrmUser Then Exit Sub
        ProgressNext(FrmCommSts.ProgressBar1)
        Try

            If NowRWaddress < GetCountReg(WriteCategory) Then
                Call RW_mk(PurposeCmd.For_Prmuser)
            Else
                ' A new category starts at register offset 0; WritePrmUser then uses WriteCategory
                ' to choose the start register and the ViewPrmUser row.
                If WriteCategory < DATA_OTHER Then
                    WriteCategory = WriteCategory + 1
                    NowRWaddress = 0
                    PrmUserRW = RRRW_PrmUser.For_PrmUser
                    Call RW_mk(PurposeCmd.For_Prmuser)
                Else
                    WriteCategory = DATA_NOTHING
                    PrmUserRR = RRRW_PrmUser.For_Nothing
                    PrmUserRW = RRRW_PrmUser.For_Nothing
                    Call CommComm_Copy()
                    ' With the password menu item checked, FrmSprm goes on to write the link unit
                    ' and system parameters. Otherwise "FLSCT;0" is sent and the progress close
                    ' timer is started.
                    If FrmParent.MenuSystem_Password.Checked Then
                        FrmSprm.WriteSv_Start()
                    Else
                        Send_Cmd("FLSCT;0")
                        ProgClose_timer = 2
                    End If
                End If
            End If

        Catch ex As Exception
            'レスポンスエラーの場合コマンド送信状況を初期化
            RequestCancel = True
            MessageBox.Show(ex.Message, "ERROR !!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Redraws every text box of one category from ViewPrmUser. Each value is converted to text,
    ''' limited by MaxMinDec, and shown in decimal. Parameters that are edited as hex are then
    ''' written over in hex.
    ''' </summary>
    Private Sub RefreshPrmDisp(ByVal IndexCategory As Short)
        Dim hh As Integer


        For hh = 0 To GetCountPrm(IndexCategory + DATA_KIHON) - 1
            Dim StrView As String 'ViewData
            Dim Dtx As Long

            ' The limit key is category*100+index, the same number as the text box Tag.
            StrView = ConvPrm2Text(ViewPrmUser(IndexCategory, hh), IndexCategory, hh)

            Dtx = MaxMinDec(StrView, MinMaxPrmUser(IndexCategory * 100 + hh))

            PrmInit.TxtBoxPrm(IndexCategory, hh).Text = Dtx

            ' 機能選択の場合
            If IndexCategory = INDEX_USR.KIHON Then
                ' Basic parameters 8..16 are padded to two hex digits, so a value of 5 shows as
                ' "05". Parameters 6, 17 and 18 are not padded.
                Select Case hh
                    Case 6, 17, 18
                        PrmInit.TxtBoxPrm(IndexCategory, hh).Text = Hex(CType(Dtx, UInteger))

                    Case 8, 9, 10, 11, 12, 13, 14, 15, 16
                        Dim TmpStr As String
                        TmpStr = Hex(CType(Dtx, UInteger)) '文字列に
                        If TmpStr.Length < 2 Then
                            TmpStr = "0" + TmpStr
                        End If
                        PrmInit.TxtBoxPrm(IndexCategory, hh).Text = TmpStr
                    Case Else

                End Select
                Continue For
            End If

            ' 入出力表示の場合
            If IndexCategory = INDEX_USR.TRQ Then
                ' In the TRQ category only parameters 13 and 14 are shown in hex; in the OTHER
                ' category below, only 13 and 19.
                Select Case hh
                    Case 13, 14
                        PrmInit.TxtBoxPrm(IndexCategory, hh).Text = Hex(CType(Dtx, UInteger))
                End Select
                Continue For
            End If
            ' 表示ロジック選択の場合
            If IndexCategory = INDEX_USR.OTHER Then
                Select Case hh
                    Case 13, 19
                        PrmInit.TxtBoxPrm(IndexCategory, hh).Text = Hex(CType(Dtx, UInteger))
                End Select
                Continue For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns a raw 32-bit value into decimal text. Indices marked signed or fractional go through
    ''' ValINT32; all others are read as unsigned, so &amp;HFFFFFFFF becomes "4294967295". An
    ''' unknown category gives "0".
    ''' </summary>
    Private Function ConvPrm2Text(ByVal DataPrm As UInt32, ByVal IndexCategory As Short, ByVal IndexPrm As Integer) As String
        '------------------------------
        ' パラメータデータ->表示文字列への変換
        '------------------------------
        Dim DataHex As String
        Dim DataStr As String

        DataHex = Hex(DataPrm)
        DataStr = "0"

        Select Case IndexCategory
            Case INDEX_USR.KIHON
                Select Case IndexPrm
                    Case 4, 5
                        DataStr = ValINT32(DataHex)
                    Case Else
                        DataStr = CType("&H" + DataHex, UInteger)
                End Select

            Case INDEX_USR.SERVO
                DataStr = CType("&H" + DataHex, UInteger)

            Case INDEX_USR.TRQ
                Select Case IndexPrm
                    Case 15, 16, 17, 18, 19, 20
                        DataStr = ValINT32(DataHex)
                    Case Else
                        DataStr = CType("&H" + DataHex, UInteger)
                End Select
            Case INDEX_USR.DECJOG
                Select Case IndexPrm
                    Case 5, 8, 12, 13, 14, 15 '分数
                        DataStr = ValINT32(DataHex)
                    Case Else
                        DataStr = CType("&H" + DataHex, UInteger)
                End Select
            Case INDEX_USR.OTHER
                Select Case IndexPrm
                    Case 9, 15, 17, 18, 30, 31, 32, 33, 34, 35
                        DataStr = ValINT32(DataHex)
                    Case Else
                        DataStr = CType("&H" + DataHex, UInteger)
                End Select
        End Select

        Return DataStr

    End Function

    ''' <summary>
    ''' The reverse of ConvPrm2Text, used when a text box loses focus. Hex-edited parameters are
    ''' parsed as "&amp;H"+text, signed ones go through Integer and then hex, and the rest convert
    ''' directly from decimal text.
    ''' </summary>
    Private Function ConvText2Prm(ByVal DataPrmStr As String, ByVal IndexCategory As Short, ByVal IndexPrm As Integer) As UInt32
        '------------------------------
        ' パラメータデータ<-表示文字列への変換
        '------------------------------
        Dim ConvData As UInt32

        ConvData = 0

        Select Case IndexCategory
            Case INDEX_USR.KIHON
                Select Case IndexPrm
                    Case 4, 5
                        ' Signed parameters go through Integer and then hex, so "-1" is stored as
                        ' &HFFFFFFFF.
                        ConvData = "&H" + Hex(CType(DataPrmStr, Integer))
                    ' These indices match the hex display in RefreshPrmDisp and CheckTxtBoxPrms,
                    ' so the text box already holds hex digits here.
                    Case 6, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18
                        ConvData = "&H" + DataPrmStr
                    Case Else
                        ConvData = DataPrmStr
                End Select
            Case INDEX_USR.SERVO
                ConvData = DataPrmStr

            Case INDEX_USR.TRQ
                Select Case IndexPrm '<-グループ1
                    Case 13, 14
                        ConvData = "&H" + DataPrmStr
                    Case 15, 16, 17, 18, 19, 20 '符号付
                        ConvData = "&H" + Hex(CType(DataPrmStr, Integer))
                    Case Else
                        ConvData = DataPrmStr
                End Select
            Case INDEX_USR.DECJOG
                Select Case IndexPrm '分数
                    Case 5, 8, 12, 13, 14, 15
                        ConvData = "&H" + Hex(CType(DataPrmStr, Integer))
                    Case Else
                        ConvData = DataPrmStr
                End Select
            Case INDEX_USR.OTHER
                Select Case IndexPrm
                    Case 9, 15, 17, 18, 30, 31, 32, 33, 34, 35
                        ConvData = "&H" + Hex(CType(DataPrmStr, Integer))
                    Case 13, 19
                        ConvData = "&H" + DataPrmStr
                    Case 10, 11, 12, 14, 16
                        ConvData = DataPrmStr
                    Case Else
                        ConvData = DataPrmStr
                End Select

        End Select

        Return ConvData

    End Function

    '-------------------------------------
    ' ボタンClic処理
    Friend Sub BtnPrm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim BT As Button
        BT = TryCast(sender, Button)

        ' The button Tag uses the parameter numbering category*100+index, so 213 is TRQ index 13
        ' and 419 is OTHER index 19. Any other Tag does nothing.
        Select Case CType(BT.Tag, Short)
            Case 6 '入力ロジック
                Dim dlg As New SetPrm_InstMethod
                dlg.ShowDialog()
            Case 8 'I/F入力機能ボタン
                Dim dlg As New InputFuncSel
                dlg.ShowDialog()
            Case 13 ' 出力機能 基本機能-バイナリ出力1
                Dim dlg As New OutputFuncSel
                dlg.ShowDialog()
            Case 17 ' 論理選択  基本機能-2
                Dim dlg As New SetPrm_IOLogic
                dlg.ShowDialog()
            Case 213
                Dim dlg As New SetPrm_TorqueLimit
                dlg.ShowDialog()
            Case 214
                Dim dlg As New SetPrm_TorqueResearch
                dlg.ShowDialog()
            Case 413
                Dim dlg As New SetPrm_AlarmMaskSel
                dlg.ShowDialog()
            Case 419
                Dim dlg As New SetPrm_ComFormat
                dlg.ShowDialog()
            Case Else

        End Select
    End Sub

    Friend Sub ResetPrmUser()

    End Sub


    '-------------------------------------
    Private Sub PrmUser_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        CommForm = ChildForm.FormPrmUser
    End Sub

#Region "パラメータカテゴリー"
    Private Sub RB_Kihon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Kihon.Click, RB_Servo.Click, RB_Trq.Click, RB_DecJog.Click, RB_Other.Click
        Dim SelectedCat As Short

        ' Each radio button's Tag holds its category index 0..4. All five buttons share this
        ' handler.
        SelectedCat = TryCast(sender, RadioButton).Tag
        Call UpdatePanel(SelectedCat) 'カテゴリを選択
        TxtDetail.Text = ""
    End Sub

    ''' <summary>
    ''' Shows only the panel of the chosen category, checks its radio button and records it in
    ''' ViewCategory. SelectCategory must be 0..4 to index PnlPrm and RB.
    ''' </summary>
    Private Sub UpdatePanel(ByVal SelectCategory As Short)
        Dim RB() As RadioButton

        RB = New RadioButton() {RB_Kihon, RB_Servo, RB_Trq, RB_DecJog, RB_Other}

        For i As Short = 0 To 4 '　INDEX USR
            If i = SelectCategory Then
                PnlPrm(SelectCategory).Visible = True    '選択されたのをFRONTに
                RB(SelectCategory).Checked = True
            Else
                PnlPrm(i).Visible = False
            End If
        Next i

        ViewCategory = SelectCategory

    End Sub

#End Region


#Region "TextBox操作"
    ''' <summary>
    ''' Moves focus through all parameters as one ring. Up and Down or Return step one box and wrap
    ''' across categories. For example Down on the last OTHER box goes to Tag 0, and Up on Tag 300
    ''' goes to the last TRQ box.
    ''' </summary>
    Friend Sub TxtBoxPrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim PT As TextBox
        Dim PrmNo As Short
        Dim Idx1, Idx2 As Short
        Dim NextIdx As Short
        PT = TryCast(sender, TextBox)
        PrmNo = PT.Tag

        ' The Tag encodes the category in the hundreds and the index below 100.
        Idx1 = PrmNo \ 100
        Idx2 = PrmNo Mod 100
        NextIdx = Idx2

        Select Case e.KeyCode
            Case Keys.Up
                NextIdx = Idx2 - 1
                If Idx2 = 0 Then
                    Idx1 = Idx1 - 1
                    If Idx1 = -1 Then
                        Idx1 = 4
                    End If
                    NextIdx = CShort(GetCountPrm(Idx1 + DATA_KIHON)) - 1
                End If
            Case Keys.Return, Keys.Down
                NextIdx = Idx2 + 1
                If Idx2 = CShort(GetCountPrm(Idx1 + DATA_KIHON)) - 1 Then
                    Idx1 = Idx1 + 1
                    If Idx1 = 5 Then
                        Idx1 = 0
                    End If
                    NextIdx = 0
                End If
        End Select

        ' Focus moves only when the target index changed, so keys other than Up, Down and Return
        ' leave everything as it is.
        If NextIdx <> Idx2 Then
            Call UpdatePanel(Idx1)
            PrmInit.TxtBoxPrm(Idx1, NextIdx).Focus()
            Call TxtBoxPrm_Enter(PT, e)
        End If
    End Sub
    ''' <summary>
    ''' On focus the detail text is shown for the parameter and its text is selected, so typing
    ''' replaces the whole value.
    ''' </summary>
    Friend Sub TxtBoxPrm_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PT As TextBox
        Dim PrmNo As Short
        Dim Idx1, Idx2 As Short
        PT = TryCast(sender, TextBox)
        PrmNo = PT.Tag

        Idx1 = PrmNo \ 100          '　安全性
        Idx2 = PrmNo Mod 100
        Call UpdateTxtDetail(PT.Tag)

        PrmInit.TxtBoxPrm(Idx1, Idx2).SelectAll()


    End Sub
    Friend Sub TxtBoxPrm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Friend Sub TxtBoxPrm_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PT As TextBox
        Dim PrmNo As Short

        PT = TryCast(sender, TextBox)
        ' Ignores senders that are not text boxes or have no name, so the Tag is never read from
        ' another control.
        If PT Is Nothing Then Exit Sub
        If PT.Name = "" Then Exit Sub
        PrmNo = PT.Tag

        Call UpdateTxtDetail(PrmNo)

    End Sub

    ''' <summary>
    ''' Commits an edit. The text is limited and normalised first, then converted to the raw value
    ''' in ViewPrmUser, and the category is redrawn from that stored value.
    ''' </summary>
    Friend Sub TxtBoxPrm_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PT As TextBox
        Dim PrmNo As Short
        Dim Idx1, Idx2 As Short

        PT = TryCast(sender, TextBox)
        PrmNo = PT.Tag
        Idx1 = PrmNo \ 100          '　安全性
        Idx2 = PrmNo Mod 100


        Call CheckTxtBoxPrms(PT)

        ' This must follow CheckTxtBoxPrms, because ConvText2Prm expects hex text for hex
        ' parameters and text already within limits.
        ViewPrmUser(Idx1, Idx2) = ConvText2Prm(PT.Text, Idx1, Idx2)

        Call RefreshPrmDisp(Idx1)
        ' Jog speed, acceleration and the pulse settings are mirrored straight away to the command
        ' form.
        Select Case PrmNo
            Case 310 'J_V
                FrmCommand.txtJogPrm_V.Text = PT.Text '3020
            Case 311 'J_A
                FrmCommand.txtJogPrm_A.Text = PT.Text '3020
            Case 312
                FrmCommand.TxtPulse0.Text = PT.Text
            Case 313
                FrmCommand.TxtPulse1.Text = PT.Text
            Case 314
                FrmCommand.TxtPulse2.Text = PT.Text
            Case 315
                FrmCommand.TxtPulse3.Text = PT.Text

            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Limits the text of one box with MaxMinDec and writes it back. Hex parameters are parsed from
    ''' hex and written back in hex; all others stay decimal.
    ''' </summary>
    Friend Sub CheckTxtBoxPrms(ByRef TxtBox As TextBox)
        Dim PrmNo As Short
        Dim Idx1, Idx2 As Short
        PrmNo = TxtBox.Tag
        Idx1 = PrmNo \ 100
        Idx2 = PrmNo Mod 100
        Dim VStr As String
        VStr = TxtBox.Text
        Dim Dtx As Long
        Dtx = 0

        Select Case PrmNo


            ' These Tags are the hex-edited parameters; the same numbers are used for the hex
            ' display and for the dialog buttons.
            Case 6, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 213, 214, 413, 419
                Try
                    VStr = CType("&H" + TxtBox.Text, UInteger)
                Catch ex As OverflowException
                    ' Text too large for 32 bits becomes UInteger.MaxValue so the limit can still
                    ' apply. Text that cannot be parsed becomes 0. For example "1FFFFFFFF" is
                    ' treated as 4294967295 before limiting.
                    VStr = UInteger.MaxValue
                Catch ex As Exception
                    VStr = "0"
                End Try


                Dtx = MaxMinDec(VStr, MinMaxPrmUser(PrmNo))

                TxtBox.Text = Hex(Dtx)
            Case Else
                Dtx = MaxMinDec(VStr, MinMaxPrmUser(PrmNo))
                TxtBox.Text = Dtx
        End Select


    End Sub

    Private Sub UpdateTxtDetail(ByVal IndexPrm As Short)
        ' Boxes whose label reads "NameNonData" get an empty detail text instead of a lookup.
        If PrmInit.LblPrmName(IndexPrm \ 100, IndexPrm Mod 100).Text = GetStr("NameNonData", 0 + Lang_Offset) Then
            TxtDetail.Text = ""
            Exit Sub
        End If
        TxtDetail.Text = GetStr("PrmDetailN", IndexPrm + Lang_Offset)
    End Sub


#End Region

#Region "フォームリサイズ"
    Private Sub Prm_User_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Load calls this only after setup, and it also returns early while the controls are not
        ' ready.
        If Not FlgInit Then Exit Sub
        With PnlDetail
            ' The detail panel stays 150 scaled pixels tall at the bottom, and the category panel
            ' fills the space above it.
            .Width = Me.Width - DpiScale(160)
            .Height = DpiScale(150)
            .Left = DpiScale(5)
            .Top = Me.Height - DpiScale(180)
        End With
        With PnlCategory
            .Width = Me.Width - DpiScale(160)
            .Height = PnlDetail.Top - DpiScale(5)
            .Left = DpiScale(5)
            .Top = DpiScale(5)
        End With


    End Sub
#End Region


#Region "---ツールメニュー操作-------------------------------------"

    Private Sub SaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveFile.Click
        Call SavePrmFile()
    End Sub
    ''' <summary>
    ''' Asks for a file name and writes either the binary image or a CSV export. It returns OK only
    ''' when the file was written, and Cancel when the dialog was cancelled or an error occurred.
    ''' </summary>
    Public Function SavePrmFile() As DialogResult
        Dim ReturnCode As DialogResult

        SaveFileDialog1.Filter = BIN_FILE + "|" + CSV_FILE

        SaveFileDialog1.InitialDirectory = My.Settings.InitialDirectory

        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then

            My.Settings.InitialDirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)

            Try
                If SaveFileDialog1.FilterIndex = 1 Then
                    'binaryで保存
                    'ーーーーーーーーーーーーーーーー
                    Dim SavePrm(500 + 100 + 256) As Long
                    'サーボパラメータ
                    Dim Rr, Cc As Integer
                    ' Binary layout: slots 0..499 are the five categories at 100 each, 500..599
                    ' the link unit, and 600..855 the system parameters. Slot 856 stays 0. The
                    ' whole 857-Long array is written in one call.
                    Rr = 0
                    Do
                        Cc = 0
                        Do
                            SavePrm(Rr * 100 + Cc) = ViewPrmUser(Rr, Cc)
                            Cc = Cc + 1
                        Loop Until Cc > 99
                        Rr = Rr + 1
                    Loop Until Rr > 4
                    'Linkユニットパラメータ
                    Cc = 0
                    Do
                        SavePrm(500 + Cc) = ViewLinkUnit(Cc)
                        Cc = Cc + 1
                    Loop Until Cc > 99
                    'SIシステムパラメータ
                    Cc = 0
                    Do
                        SavePrm(600 + Cc) = ViewPrmSys(Cc)
                        Cc = Cc + 1
                    Loop Until Cc > 255


                    ' File number 2 is used for both formats and is closed on both the success
                    ' path and the error path.
                    FileOpen(2, SaveFileDialog1.FileName, OpenMode.Binary, OpenAccess.Write)
                    FilePut(2, SavePrm, -1) ' -1 The Binary File does not use the record number.
                Else
                    'CSVで保存
                    'ーーーーーーーーーーーーーーーー
                    'Prepare the column name
                    Dim savestr As String = ""

                    ' CSV rows are "N" plus a four-digit number, the name and the value. For
                    ' example category 3 index 10 gives "N0310". A blank line follows each
                    ' category.
                    FileOpen(2, SaveFileDialog1.FileName, OpenMode.Output)

                    savestr = GetStr("PrmFile", 2 + Lang_Offset) 'hit column
                    savestr = savestr + "," + GetStr("PrmFile", 3 + Lang_Offset) 'name column
                    savestr = savestr + "," + GetStr("PrmFile", 4 + Lang_Offset) 'value column

                    PrintLine(2, savestr)

                    Dim RR1, CC1 As Integer
                    'サーボパラメータ
                    Dim KK As Long
                    Dim NN As Integer
                    RR1 = 0
                    Do
                        For CC1 = 0 To GetCountPrm(RR1 + DATA_KIHON) - 1
                            KK = ViewPrmUser(RR1, CC1)

                            ' Values with bit 31 set are sign-extended, so &HFFFFFFFF is written
                            ' as -1 unless the parameter is listed in HexDsp_tbl.
                            If KK And &H80000000 Then
                                KK = KK Or &HFFFFFFFF00000000 'MSB EXPANSION

                            End If

                            savestr = "N"
                            NN = RR1 * 100 + CC1
                            savestr += NN.ToString("D4")
                            savestr += "," + LblPrmName(RR1, CC1).Text 'name

                            Dim Hc As Integer
                            ' Hc equals the table length only when no row matched, which selects
                            ' decimal output.
                            For Hc = 0 To HexDsp_tbl.GetLength(0) - 1
                                If RR1 = HexDsp_tbl(Hc, 0) And CC1 = HexDsp_tbl(Hc, 1) Then Exit For
                            Next
                            If Hc <> HexDsp_tbl.GetLength(0) Then
                                savestr += "," + Hex(CType(KK And &HFFFFFFFFL, UInteger))
                            Else
                                savestr += "," + CType(KK, String)
                            End If
                            PrintLine(2, savestr)
                        Next
                        savestr = ""
                        PrintLine(2, savestr)
                        RR1 += 1
                    Loop Until RR1 > 4

                    'Linkユニットパラメータ
                    Dim NO1 As Integer
                    NO1 = 0
                    ' The link unit rows N0500..N0539, 40 in all, are taken from FrmSprm's grid
                    ' cells, not from ViewLinkUnit.
                    Do
                        savestr = "N"
                        NN = 500 + NO1
                        savestr += NN.ToString("D4")
                        savestr += "," + CStr(FrmSprm.GridViewLinkUnit.Rows(NO1).Cells(FrmSprm.NameLinkUnit1.Index).Value)
                        savestr += "," + CStr(FrmSprm.GridViewLinkUnit.Rows(NO1).Cells(FrmSprm.ValueLinkUnit1.Index).Value)
                        PrintLine(2, savestr)
                        NO1 += 1
                    Loop Until NO1 > 39

                    savestr = ""
                    PrintLine(2, savestr)


                    'SIシステムパラメータ
                    Dim NO2 As Integer
                    NO2 = 0
                    ' The system rows S0000..S0223, 224 in all, are also read from FrmSprm's grid,
                    ' with the value cell converted to Long.
                    Do
                        Dim LV As Long
                        LV = FrmSprm.GridViewSystem.Rows(NO2).Cells(FrmSprm.ValueSystemPrm1.Index).Value
                        savestr = "S"
                        savestr += NO2.ToString("D4")
                        savestr += "," + CStr(FrmSprm.GridViewSystem.Rows(NO2).Cells(FrmSprm.NameSystemPrm1.Index).Value)
                        savestr += "," + CType(LV, String)
                        PrintLine(2, savestr)
                        NO2 += 1
                    Loop Until NO2 > 223

                End If

                FileClose(2)
                ' Only the bare file name is kept in both dialogs, so the next Open or Save
                ' suggests the same name.
                SaveFileDialog1.FileName = Path.GetFileName(SaveFileDialog1.FileName)
                OpenFileDialog1.FileName = Path.GetFileName(SaveFileDialog1.FileName)
                ReturnCode = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                FileClose(2)
                MessageBox.Show(ex.ToString, ex.Message)
                ReturnCode = Windows.Forms.DialogResult.Cancel
            End Try
        Else
            ReturnCode = Windows.Forms.DialogResult.Cancel
        End If

        Return ReturnCode

    End Function

    Private Sub OpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenFile.Click
        ' Holding Shift, Ctrl and Alt together opens the FrmMprm form instead of a file dialog.
        If (Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt)) = (Keys.Shift Or Keys.Control Or Keys.Alt) Then
            FrmMprm.Show()
            FrmMprm.Activate()
            FrmMprm.WindowState = FormWindowState.Normal
            Exit Sub
        End If

        OpenFileDialog1.Filter = BIN_FILE + "|" + BIN_FILE_SI2
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|" + FrmMprm.BIN_FILE

        OpenFileDialog1.InitialDirectory = My.Settings.InitialDirectory

        If Me.OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            LoadPrmFile(OpenFileDialog1.FileName, 2)
            My.Settings.InitialDirectory = Path.GetDirectoryName(OpenFileDialog1.FileName) 'updates the initialDirecotry with the latest used
            OpenFileDialog1.FileName = OpenFileDialog1.SafeFileName
            SaveFileDialog1.FileName = OpenFileDialog1.SafeFileName
        End If
    End Sub
    ''' <summary>
    ''' Loads any supported file into the 857-slot image and then publishes it to ViewPrmUser,
    ''' ViewLinkUnit and ViewPrmSys. It returns False for a missing file, a cancelled driver choice
    ''' or a read error. A ".s3mt" file is handed to FrmMprm.
    ''' </summary>
    Public Function LoadPrmFile(ByVal FullPath As String, ByVal FileNumber As Integer) As Boolean
        Dim ReturnCode As Boolean
        ReturnCode = False

        Dim BufPrm(500 + 100 + 256) As Long

        Try
            If Not System.IO.File.Exists(FullPath) Then
                Return ReturnCode
            End If

            If Path.GetExtension(FullPath) = ".s3mt" Then
                FrmMprm.Show()
                FrmMprm.Activate()
                FrmMprm.WindowState = FormWindowState.Normal
                FrmMprm.LoadMotorPrmFile(FullPath, FileNumber)
                FileClose(FileNumber)
                Return True
            End If


            ' A ".prm" file starts from the default image for the chosen driver type. The old
            ' values are then laid over it, so slots the old file lacks keep their defaults.
            If Path.GetExtension(FullPath) = ".prm" Then
                Dim DriverType As Integer
                ' The driver type comes from the connected drive when StsSerial.FlgINF is 1;
                ' otherwise the user picks it, and Cancel stops the load.
                If StsSerial.FlgINF = 1 Then
                    DriverType = StsSerial.CodeDriver
                Else
                    Dim dlg As DriverTypeSelect
                    dlg = New DriverTypeSelect
                    If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                    DriverType = dlg.DriverType
                End If
                Dim extstr2 As String
                If DriverType = 1 Then
                    extstr2 = "\Si-05DT_default.s3pm"
                Else
                    extstr2 = "\Si-02DT_default.s3pm"
                End If
                FileOpen(FileNumber, My.Application.Info.DirectoryPath + extstr2, OpenMode.Binary, OpenAccess.Read)

                FileGet(FileNumber, BufPrm, 1)
                ' FileNumber is still open on the default file, so the .prm file is opened under
                ' FileNumber+1.
                ConvertSi2ParameterFile(BufPrm, FullPath, FileNumber + 1)

            Else
                '-si2パラメータ読込み
                FileOpen(FileNumber, FullPath, OpenMode.Binary, OpenAccess.Read)

                ' A file of exactly 3080 bytes is read with the older block layout; any other size
                ' is read directly as the image.
                If FileLen(FullPath) = PROTTYPE_PRMFILE_LENGTH Then
                    ReadProtTypeParameterFile(BufPrm, FileNumber)
                Else
                    FileGet(FileNumber, BufPrm, 1)
                End If

            End If

        Catch e1 As Exception
            ' A file that cannot be read loads nothing, so the views keep what they held.
            MessageBox.Show(e1.ToString, e1.Message)
            Return ReturnCode
        Finally
            FileClose(FileNumber)
        End Try

        '-------------------------
        'サーボパラメータ
        Try
            'フォームに割当
            Dim Rr, Cc As Integer
            ' Publishing happens only after the read succeeded, so the views change only when a
            ' full image was read.
            Rr = 0
            Do
                Cc = 0
                Do
                    'PRM (0-4)
                    ViewPrmUser(Rr, Cc) = BufPrm(Rr * 100 + Cc)
                    Cc = Cc + 1
                Loop Until Cc > 99
                Call RefreshPrmDisp(Rr)
                Rr = Rr + 1
            Loop Until Rr > 4

            'Linkユニットパラメータ
            Cc = 0
            Do
                ViewLinkUnit(Cc) = BufPrm(500 + Cc)
                Cc = Cc + 1
            Loop Until Cc > 99
            'SIシステムパラメータ
            Cc = 0
            Do
                ' System values are narrowed to 16 bits; a value that does not fit raises an
                ' error, which goes to the warning below.
                ViewPrmSys(Cc) = CType(BufPrm(600 + Cc), UInt16)
                Cc = Cc + 1
            Loop Until Cc > 255
            FrmSprm.UpdateGridViewSystem()

            ' Writing is allowed after a load because the views now hold a complete parameter set.
            Me.BtnWriteServo.Enabled = True
            PrmUserSys_Read_Already = True
            ReturnCode = True
        Catch ex As Exception
            MessageBox.Show(GetStr("PrmFile", 5 + Lang_Offset), _
                            GetStr("FileMsg", 1 + Lang_Offset), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return ReturnCode

    End Function
    ''' <summary>
    ''' Reads 110 Integers from an older parameter file and maps the first 80 into dest through
    ''' Convert23_tbl. It then reduces the ratio in slots 2 and 3, and scales the encoder resolution
    ''' slots to the motor the user picks.
    ''' </summary>
    Private Sub ConvertSi2ParameterFile(ByRef dest() As Long, ByVal FullPath As String, ByVal FileNumber As Integer)
        Dim src(109) As Integer
        Try
            FileOpen(FileNumber, FullPath, OpenMode.Binary, OpenAccess.Read)

            FileGet(FileNumber, src, 1)
            ' A read error goes on to LoadPrmFile, which shows it and loads nothing.
        Finally
            FileClose(FileNumber)
        End Try

        For i As Integer = 0 To 79
            Dim j As Integer = Convert23_tbl(i, 1)
            ' The mask keeps the 32-bit pattern unsigned, so -1 becomes 4294967295.
            Dim a As Long = src(i) And &HFFFFFFFFL
            Select Case Convert23_tbl(i, 0)
                Case ConvSi2.Asit
                    dest(j) = a
                    Select Case i
                        ' Some rules write extra slots. Row 3 is scaled by 10000. Row 4 also sets
                        ' slot 400 to 1. Rows 11 and 18 are also copied to slots 111 and 309. Row
                        ' 57 clears slot 417.
                        Case 3 'prm 4 変換
                            dest(j) = a * 10000
                        Case 4
                            dest(j - 1) = 1             ' ABSOLUTE DEFAULT VALUE
                        Case 11 'NTCK
                            dest(111) = a
                        Case 18 'NTCK
                            dest(309) = a
                        Case 57
                            dest(j - 1) = 0
                    End Select
                Case ConvSi2.Bit3
                    dest(j) = a And &HFF
                    dest(j + 1) = (a And &HFF00) >> 8
                    dest(j + 2) = (a And &HFF0000) >> 16
                Case ConvSi2.Bit4
                    ' Bit4 spreads the bytes low first: &H04030201 gives 1, 2, 3, 4 in slots
                    ' j..j+3. Bit3 above does the same with the lower three bytes.
                    dest(j) = a And &HFF
                    dest(j + 1) = (a And &HFF00) >> 8
                    dest(j + 2) = (a And &HFF0000) >> 16
                    dest(j + 3) = (a And &HFF000000) >> 24
                Case ConvSi2.Trq
                    ' Torque values are multiplied by 10 and capped at 2000, and 0 also becomes
                    ' 2000. For example 150 gives 1500 and 250 gives 2000.
                    If a = 0 Then
                        dest(j) = 2000
                    Else
                        dest(j) = a * 10
                        If dest(j) > 2000 Then dest(j) = 2000
                    End If
                Case ConvSi2.Non
            End Select
        Next

        ' Slots 2 and 3 are divided by their greatest common divisor. For example 10000 and 2500
        ' become 4 and 1.
        Dim maxdev As Integer = GetMaxDev(dest(2), dest(3))
        dest(2) = CInt(dest(2) / maxdev)
        dest(3) = CInt(dest(3) / maxdev)
        ' If the reduced dest(2) still does not fit 16 bits, both values are divided by the first
        ' ap for which dest(2) / ap is 65535 or less, and the user is warned. For example, 100000
        ' stops at ap=2 and gives 50000. CInt rounding means the ratio is then only approximate.
        If dest(2) > 65535 Then
            Dim ap As Integer = 1
            Dim temp As Long = dest(2)
            Do Until temp <= 65535
                ap = ap + 1
                temp = dest(2) / ap
            Loop

            dest(2) = CInt(dest(2) / ap)
            dest(3) = CInt(dest(3) / ap)

            Dim msg, title As String
            msg = GetStr("PrmStr", 100 + Lang_Offset)
            title = GetStr("PrmStr", 101 + Lang_Offset)

            MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

        Dim dlg As New MotorTypeSelect

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim MaxEnc As Integer
            ' The old resolution base is 800 when src(80) is 5 or 6 and 1600 otherwise. For
            ' example 1600 with a new resolution of 4000 and base 1600 becomes 4000.
            If src(80) = 5 Or src(80) = 6 Then
                MaxEnc = 800
            Else
                MaxEnc = 1600
            End If
            dest(0) = (dest(0) * dlg.EncReso) / MaxEnc          'Motor encoder resolution[pulse/rev]
            dest(404) = (dest(404) * dlg.EncReso) / MaxEnc      'Applied encoder resolution[pulse/rev] 
            dest(410) = (dest(410) * dlg.EncReso) / MaxEnc      'System output encoder resolution[pulse/rev] 
            dest(412) = (dest(412) * dlg.EncReso) / MaxEnc      'System input encoder resolution[pulse/rev] 
        Else
            ' Cancelling the motor dialog leaves the four resolution slots unscaled, and
            ' LoadPrmFile still publishes the image.
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Euclid's algorithm. The larger value comes first, and the result is the last nonzero
    ''' remainder: 10000 and 2500 give 2500. A zero divisor raises DivideByZeroException from Mod.
    ''' </summary>
    Private Function GetMaxDev(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then
            Dim c As Integer = a
            a = b
            b = c
        End If

        Dim J As Integer = a Mod b
        If J = 0 Then
            Return b
        Else
            Return GetMaxDev(b, J)
        End If
    End Function

    Private Sub ReadProtTypeParameterFile(ByRef dest() As Long, ByVal FileNumber As Integer)
        ' 385 Longs: the seven block sizes plus one spare slot, which matches
        ' PROTTYPE_PRMFILE_LENGTH.
        Dim src(PrmSizeTbl(0) + PrmSizeTbl(1) + PrmSizeTbl(2) + PrmSizeTbl(3) + PrmSizeTbl(4) + PrmSizeTbl(5) + PrmSizeTbl(6)) As Long

        FileGet(FileNumber, src, -1)

        Dim j As Integer = 0
        ' Block i is packed in the file but placed at slot i*100 in dest. For example the 40
        ' link-unit values fill slots 500..539 and the 224 system values fill slots 600..823.
        For i As Integer = 0 To 6
            For k As Integer = 0 To PrmSizeTbl(i) - 1
                dest(i * 100 + k) = src(j)
                j = j + 1
            Next
        Next
    End Sub

    Private Sub BtnSendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSendFile.Click
        Dim message, cmptStr As String


        message = GetStr("MesStr", 17 + Lang_Offset)
        cmptStr = GetStr("PrmStr", 0 + Lang_Offset)
        MessageBox.Show(message, cmptStr)

        ' The mail is sent only when the file was actually saved.
        If SavePrmFile() = Windows.Forms.DialogResult.OK Then
            Dim Subject As String
            Dim Body As String

            Subject = GetStr("PrmStr", 6 + Lang_Offset)
            Body = GetStr("PrmStr", 7 + Lang_Offset)

            Call SendMail(Subject, Body)

        End If
    End Sub
#End Region

#Region "---Si2->Si3ファイル変換関連-------------------------------------"


    ''' <summary>
    ''' Rules for Convert23_tbl column 0: Non drops the value, Asit copies it, Bit3 and Bit4 split
    ''' it into bytes, and Trq scales it as a torque limit.
    ''' </summary>
    Public Enum ConvSi2 As Short

        Non = 0
        Asit
        Bit3
        Bit4
        Trq
    End Enum

#End Region


End Class
