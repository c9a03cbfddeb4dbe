''' <summary>
''' Holds shared program state and the register map for a device whose data is split into fifteen
''' numbered categories, each with a start address, an end address and a size. Status words, cached
''' parameter arrays and read flags live here as module fields, so every routine that reads or
''' writes them sees the same values. The lookup functions turn a category number into its register
''' count, parameter count or start register. Others turn a decimal parameter number into an address
''' string, or a hex address into a display name looked up under the selected language prefix.
''' MaxMinDec and Roundup are small numeric helpers for clamping and ceiling division.
''' </summary>
Module grob_status
#Region "Status"
    Friend Servo_Status As UInt32
    Friend StatusBit1 As UInt32
    Friend TimeReply As Integer

#End Region
#Region "Prms"
    ''' <summary>
    ''' Row indices into the first dimension of ViewPrmUser, one per user parameter group; their
    ''' values 0 to 4 match its upper bound of 4.
    ''' </summary>
    Friend Const INDEX_PRM_KIHON As Int16 = 0
    Friend Const INDEX_PRM_SERVO As Int16 = 1
    Friend Const INDEX_PRM_TRQ As Int16 = 2
    Friend Const INDEX_PRM_DECJOG As Int16 = 3
    Friend Const INDEX_PRM_OTHER As Int16 = 4
    ''' <summary>
    ''' Visual Basic bounds are upper bounds, so this is 5 rows of 101 entries, one row per
    ''' INDEX_PRM_ constant.
    ''' </summary>
    Friend ViewPrmUser(4, 100) As UInt32
    Friend ViewPrmSys(256) As UInt16
    Friend ViewLinkUnit(100) As UInt16
    Friend ViewHoseiTbl(512) As UInt16
    ''' <summary>
    ''' The 21 by 129 entries are enough for NUM_MTBLS tables of SIZE_PRM_MTBL values, whether the
    ''' tables are indexed from 0 or from 1.
    ''' </summary>
    Friend ViewMotorPrm(20, 128) As UInt16
    Friend MinMaxPrmUser(500) As String
    Friend InputFuncName(255) As String
    Friend InputFuncToolTip(255) As String
    Friend OutputFuncName(255) As String
    Friend OutputFuncToolTip(255) As String
    Friend PrmUserSys_Read_Already As Boolean = False
    Friend PrmMotor_Read_Already As Boolean = False
    Friend PrmHosei_Read_Already As Boolean = False
    Friend TblWritAll_Read_Already As Boolean = False
#End Region
#Region "Memory"
    ''' <summary>
    ''' The blocks do not lie in the same order as the DATA_ numbering; OTHER at &amp;H4800, for
    ''' example, sits above LINKUNIT, HOSEI and HOSEITBL.
    ''' </summary>
    Friend Const STARTADD_MONSIN As UInt32 = &H0
    Friend Const STARTADD_MON As UInt32 = &H2000
    Friend Const STARTADD_HAKEI As UInt32 = &H2400
    Friend Const STARTADD_SIREIDEVICE As UInt32 = &H3000
    Friend Const STARTADD_KIHON As UInt32 = &H4000
    Friend Const STARTADD_SERVO As UInt32 = &H4040
    Friend Const STARTADD_TRQ As UInt32 = &H4100
    Friend Const STARTADD_DECJOG As UInt32 = &H4140
    Friend Const STARTADD_OTHER As UInt32 = &H4800
    Friend Const STARTADD_LINKUNIT As UInt32 = &H41C0
    Friend Const STARTADD_HOSEI As UInt32 = &H4200
    Friend Const STARTADD_HOSEITBL As UInt32 = &H4300
    Friend Const STARTADD_POINTTBL As UInt32 = &H5000
    Friend Const STARTADD_MOTORPRM As UInt32 = &H7000
    Friend Const STARTADD_SYSTEM As UInt32 = &H7A00

    ''' <summary>
    ''' Each end is inclusive, so END - START + 1 equals the count GetCountReg returns; MON ends at
    ''' &amp;H203D and spans &amp;H3E registers. These are Public Integer, while the starts are
    ''' Friend UInt32.
    ''' </summary>
    Public Const ENDADD_MONSIN As Integer = &H1FFF
    Public Const ENDADD_MON As Integer = STARTADD_MON + &H3D
    Public Const ENDADD_HAKEI As Integer = STARTADD_HAKEI + &H7FF
    Public Const ENDADD_SIREIDEVICE As Integer = STARTADD_SIREIDEVICE + &H25
    Public Const ENDADD_KIHON As Integer = STARTADD_KIHON + &H29
    Public Const ENDADD_SERVO As Integer = STARTADD_SERVO + &H37
    Public Const ENDADD_TRQ As Integer = STARTADD_TRQ + &H2B
    Public Const ENDADD_DECJOG As Integer = STARTADD_DECJOG + &H21
    Public Const ENDADD_OTHER As Integer = STARTADD_OTHER + &H51
    Public Const ENDADD_LINKUNIT As Integer = STARTADD_LINKUNIT + &H27
    Public Const ENDADD_HOSEI As Integer = STARTADD_HOSEI + &HD
    Public Const ENDADD_HOSEITBL As Integer = STARTADD_HOSEITBL + &HFF
    Public Const ENDADD_POINTTBL As Integer = STARTADD_POINTTBL + &HFFF
    Public Const ENDADD_MOTORPRM As Integer = STARTADD_MOTORPRM + &H9FF
    Public Const ENDADD_SYSTEM As Integer = STARTADD_SYSTEM + &HDF

    ''' <summary>
    ''' Category codes taken by the Get functions below; DATA_NOTHING matches no case there, so
    ''' those functions return 0 for it.
    ''' </summary>
    Friend Const DATA_NOTHING As Int16 = -1
    Friend Const DATA_MONSIN As Int16 = 0
    Friend Const DATA_MON As Int16 = 1
    Friend Const DATA_HAKEI As Int16 = 2
    Friend Const DATA_SIREIDEVICE As Int16 = 3
    Friend Const DATA_KIHON As Int16 = 4
    Friend Const DATA_SERVO As Int16 = 5
    Friend Const DATA_TRQ As Int16 = 6
    Friend Const DATA_DECJOG As Int16 = 7
    Friend Const DATA_OTHER As Int16 = 8
    Friend Const DATA_LINKUNIT As Int16 = 9
    Friend Const DATA_HOSEI As Int16 = 10
    Friend Const DATA_HOSEITBL As Int16 = 11
    Friend Const DATA_POINTTBL As Int16 = 12
    Friend Const DATA_MOTORPRM As Int16 = 13
    Friend Const DATA_SYSTEM As Int16 = 14

    ''' <summary>
    ''' Parameter counts returned by GetCountPrm. They differ from the register spans: KIHON has
    ''' &amp;H18 (24) parameters but &amp;H2A (42) registers.
    ''' </summary>
    Friend Const SIZE_PRM_MONSIN As UInt16 = &HD0
    Friend Const SIZE_PRM_MON As UInt16 = &H3B
    Friend Const SIZE_PRM_HAKEI As UInt16 = &H7
    Friend Const SIZE_PRM_SIREIDEVICE As UInt16 = &H17
    Friend Const SIZE_PRM_KIHON As UInt16 = &H18
    Friend Const SIZE_PRM_SERVO As UInt16 = 32
    Friend Const SIZE_PRM_TRQ As UInt16 = &H18
    Friend Const SIZE_PRM_DECJOG As UInt16 = &H18
    Friend Const SIZE_PRM_OTHER As UInt16 = &H30
    Friend Const SIZE_PRM_LINKUNIT As UInt16 = 40
    Friend Const SIZE_PRM_HOSEITBL As UInt16 = 266
    Friend Const SIZE_PRM_POINTTBL As UInt16 = 14
    Friend Const SIZE_PRM_MTBL As UInt16 = 128
    Friend Const SIZE_PRM_SYSTEM As UInt16 = 224
    ''' <summary>
    ''' Twenty tables of 128 registers give 2560, which is &amp;HA00, the register count of the
    ''' MOTORPRM block.
    ''' </summary>
    Friend Const NUM_MTBLS As UInt16 = 20

#End Region
#Region "Errors"
    Friend Const ERR_0 As Byte = 0
    Friend Const ERR_1 As Byte = 1
    Friend Const ERR_2 As Byte = 2
    Friend Const ERR_3 As Byte = 3
    Friend Const ERR_4 As Byte = 4
    Friend Const ERR_5 As Byte = 5
    Friend Const ERR_6 As Byte = 6
    Friend Const ERR_7 As Byte = 7
    Friend Const ERR_8 As Byte = 8
    Friend Const ERR_9 As Byte = 9
    Friend Const ERR_A As Byte = 10
    Friend Const ERR_B As Byte = 11
    Friend Const ERR_C As Byte = 12
    Friend ErrBit As Byte
    Friend ProgClose_timer As Integer

#End Region
#Region "System Function"
    ''' <summary>
    ''' Returns how many registers a category spans from its start to its end address inclusive, and
    ''' 0 for any unmatched value. The counts are literals, so they must be kept in step with the
    ''' ENDADD_ constants by hand.
    ''' </summary>
    Friend Function GetCountReg(ByVal DataCategory As Integer) As UInt16
        Dim count As UInt16 = 0
        Select Case DataCategory
            Case DATA_MONSIN
                count = &H2000
            Case DATA_MON
                count = &H3E
            Case DATA_HAKEI
                count = &H800
            Case DATA_SIREIDEVICE
                count = &H26
            Case DATA_KIHON
                count = &H2A
            Case DATA_SERVO
                count = &H38
            Case DATA_TRQ
                count = &H2C
            Case DATA_DECJOG
                count = &H22
            Case DATA_OTHER
                count = &H52
            Case DATA_LINKUNIT
                count = &H28
            Case DATA_HOSEI
                count = &HE
            Case DATA_HOSEITBL
                count = &H100
            Case DATA_POINTTBL
                count = &H1000
            Case DATA_MOTORPRM
                count = &HA00
            Case DATA_SYSTEM
                count = &HE0
        End Select
        Return count
    End Function

    ''' <summary>
    ''' Returns the SIZE_PRM_ constant for a category. DATA_HOSEI has no case here, so it returns 0,
    ''' as DATA_NOTHING and unknown values do. DATA_MOTORPRM gives the size of one motor table, not
    ''' of all NUM_MTBLS tables.
    ''' </summary>
    Friend Function GetCountPrm(ByVal DataCategory As Integer) As UInt16
        Dim count As UInt16 = 0
        Select Case DataCategory
            Case DATA_MONSIN
                count = SIZE_PRM_MONSIN
            Case DATA_MON
                count = SIZE_PRM_MON
            Case DATA_HAKEI
                count = SIZE_PRM_HAKEI
            Case DATA_SIREIDEVICE
                count = SIZE_PRM_SIREIDEVICE
            Case DATA_KIHON
                count = SIZE_PRM_KIHON
            Case DATA_SERVO
                count = SIZE_PRM_SERVO
            Case DATA_TRQ
                count = SIZE_PRM_TRQ
            Case DATA_DECJOG
                count = SIZE_PRM_DECJOG
            Case DATA_OTHER
                count = SIZE_PRM_OTHER
            Case DATA_LINKUNIT
                count = SIZE_PRM_LINKUNIT
            Case DATA_HOSEITBL
                count = SIZE_PRM_HOSEITBL
            Case DATA_POINTTBL
                count = SIZE_PRM_POINTTBL
            Case DATA_MOTORPRM
                count = SIZE_PRM_MTBL
            Case DATA_SYSTEM
                count = SIZE_PRM_SYSTEM
        End Select
        Return count
    End Function

    ''' <summary>
    ''' Every STARTADD_ value is below &amp;H10000, so narrowing to UInt16 cannot overflow. Unknown
    ''' categories give 0, which is also STARTADD_MONSIN, so a 0 result does not by itself show that
    ''' the category was unknown.
    ''' </summary>
    Friend Function GetStartReg(ByVal DataCategory As Integer) As UInt16
        Dim addr As UInt16 = 0
        Select Case DataCategory
            Case DATA_MONSIN
                addr = STARTADD_MONSIN
            Case DATA_MON
                addr = STARTADD_MON
            Case DATA_HAKEI
                addr = STARTADD_HAKEI
            Case DATA_SIREIDEVICE
                addr = STARTADD_SIREIDEVICE
            Case DATA_KIHON
                addr = STARTADD_KIHON
            Case DATA_SERVO
                addr = STARTADD_SERVO
            Case DATA_TRQ
                addr = STARTADD_TRQ
            Case DATA_DECJOG
                addr = STARTADD_DECJOG
            Case DATA_OTHER
                addr = STARTADD_OTHER
            Case DATA_LINKUNIT
                addr = STARTADD_LINKUNIT
            Case DATA_HOSEI
                addr = STARTADD_HOSEI
            Case DATA_HOSEITBL
                addr = STARTADD_HOSEITBL
            Case DATA_POINTTBL
                addr = STARTADD_POINTTBL
            Case DATA_MOTORPRM
                addr = STARTADD_MOTORPRM
            Case DATA_SYSTEM
                addr = STARTADD_SYSTEM
        End Select
        Return addr
    End Function
    ''' <summary>
    ''' Builds a hex address string from a decimal parameter number's group and index. Groups 7, 8
    ''' and 9, and any group above 10, give "0000".
    ''' </summary>
    Friend Function GetAddFromPrmN(ByVal NumPrmDec As Integer) As String
        Dim ReturnStr As String
        Dim tsu As UInt16
        Dim gen As UInt16
        ' The four-digit decimal form splits into a group (first two digits) and an index (last
        ' two). For example, 102 becomes "0102", so group 1 and index 2 give STARTADD_SERVO + 4 = &H4044.
        tsu = CUShort(Left(NumPrmDec.ToString("D4"), 2))
        gen = CUShort(Right(NumPrmDec.ToString("D4"), 2))
        Select Case tsu
            Case 0 'kihon
                ' In groups 0 to 4 and 6 each index steps two registers, so index 5 is offset 10
                ' (&HA); group 0 adds only this offset after the leading "4".
                ReturnStr = "4" & FormatHex(gen * 2, 3)
            Case 1 'servo
                ReturnStr = "4" & FormatHex(STARTADD_SERVO + gen * 2, 3)
            Case 2 'trqlmt
                ReturnStr = "4" & FormatHex(STARTADD_TRQ + gen * 2, 3)
            Case 3 'decjog
                ReturnStr = "4" & FormatHex(STARTADD_DECJOG + gen * 2, 3)
            Case 4 'other
                ReturnStr = "4" & FormatHex(STARTADD_OTHER + gen * 2, 3)
            Case 5 'linkunit
                ' Groups 5 and 10 step one register per index rather than two, so index 7 here is
                ' STARTADD_LINKUNIT + 7.
                ReturnStr = "4" & FormatHex(STARTADD_LINKUNIT + gen, 3)
            Case 6
                ReturnStr = "4" & FormatHex(STARTADD_HOSEI + gen * 2, 3)
            Case 10 'hoseitbl
                ReturnStr = "4" & FormatHex(STARTADD_HOSEITBL + gen, 3)
            Case Else
                ReturnStr = "0000"
        End Select
        Return ReturnStr
    End Function
    ''' <summary>
    ''' Ranges are checked in order. AddressHEX must parse as hex, or CUInt throws.
    ''' </summary>
    Friend Function GetDataNameAdd(ByVal AddressHEX As String) As String
        Dim ReturnStr As String
        Dim AddressDec As UInt32 = CUInt("&H" & AddressHEX)
        ' Only the MONSIN block matches here; MON addresses from &H2000 fall through to the final
        ' Else and get a full four-digit key.
        If AddressDec <= ENDADD_MONSIN Then
            ReturnStr = GetStrID("NameData" & LANG_SEL & "00" + HexToFormatHex(AddressHEX, 2)) ' if mon+ sin
        ElseIf STARTADD_HAKEI <= AddressDec And AddressDec <= ENDADD_HAKEI Then
            Dim addrmod8 As UInt32
            ' Every 8 registers of HAKEI share names: &H2409 is offset 9, which is 1 mod 8, so it
            ' gets the same name as &H2401.
            addrmod8 = AddressDec - STARTADD_HAKEI
            addrmod8 = addrmod8 Mod 8
            ReturnStr = GetStrID("NameData" & LANG_SEL & "240" & FormatHex(addrmod8, 1))    ' if hakei
        ElseIf STARTADD_HOSEITBL <= AddressDec And AddressDec <= ENDADD_HOSEITBL Then
            ' The name is followed by the decimal offset, so &H4310 yields the name plus "16"; the
            ' offset is appended even when the lookup is empty.
            ReturnStr = GetStrID("NameData" & LANG_SEL & "4300") & (AddressDec - STARTADD_HOSEITBL).ToString   ' if hoseitable
        ElseIf STARTADD_POINTTBL <= AddressDec And AddressDec <= ENDADD_POINTTBL Then
            ' The second and third characters of the hex string are read as the point number, so
            ' "5120" gives "12", shown as POINT18; this relies on a four-digit string.
            Dim tblno As String = Mid(AddressHEX, 2, 2)
            ' Unlike the final Else, a missing name here returns "" rather than the NameNonData
            ' text; the motor branch below does the same.
            If GetStrID("NameData" & LANG_SEL & "500" & HexToFormatHex(AddressHEX, 1)) <> "" Then
                ReturnStr = GetStrID("NameData" & LANG_SEL & "500" & HexToFormatHex(AddressHEX, 1)) & " (POINT" & CInt("&H" & tblno) & ")"
            Else
                ReturnStr = ""
            End If
        ElseIf STARTADD_MOTORPRM <= AddressDec And AddressDec <= ENDADD_MOTORPRM Then
            Dim addrmod128 As UInt32
            ' All motor tables fold onto one 128-register pattern: &H7085 is offset 133, which is
            ' 5 mod 128.
            addrmod128 = AddressDec - STARTADD_MOTORPRM
            addrmod128 = addrmod128 Mod SIZE_PRM_MTBL
            If GetStrID("NameData" & LANG_SEL & "70" & FormatHex(addrmod128, 2)) <> "" Then
                ReturnStr = GetStrID("NameData" & LANG_SEL & "70" & FormatHex(addrmod128, 2))
            Else
                ReturnStr = ""
            End If
        Else
            ' Each address not caught above, including MON, SIREIDEVICE and the parameter blocks,
            ' uses its own four-digit key and falls back to NameNonData.
            ReturnStr = GetStrID("NameData" & LANG_SEL & HexToFormatHex(AddressHEX, 4))
            If ReturnStr = "" Then
                ReturnStr = GetStr("NameNonData", 0 + Lang_Offset)
            End If
        End If
        Return ReturnStr
    End Function
    ''' <summary>
    ''' Clamps a numeric string to a "min/max" range string. Both arguments are ByRef, so a
    ''' non-numeric SrcDec is rewritten to "0", and an empty mm to "0/0", in the caller's variables.
    ''' </summary>
    Friend Function MaxMinDec(ByRef SrcDec As String, ByRef mm As String) As Long
        Dim MinDec As Long
        Dim MaxDec As Long
        Dim srcValue As Long
        Try
            ' This only tests that SrcDec converts to Long; the Hex result is discarded.
            Hex(CLng(SrcDec))
        Catch ex As Exception
            SrcDec = "0"
        End Try

        If mm = "" Then mm = "0/0"

        ' Val reads the text before and after the first "/": with "-10/100", an input of 250
        ' returns 100 and -20 returns -10.
        MinDec = Val(Left(mm, InStr(mm, "/") - 1))
        MaxDec = Val(Right(mm, Len(mm) - InStr(mm, "/")))
        srcValue = CLng(SrcDec)
        MaxMinDec = srcValue
        If srcValue > MaxDec Then
            MaxMinDec = MaxDec
        End If
        ' The minimum is tested last, so a value below min returns min even when min exceeds max;
        ' with "5/3", 4 returns 5.
        If srcValue < MinDec Then
            MaxMinDec = MinDec
        End If
        Return MaxMinDec
    End Function
    ''' <summary>
    ''' Integer ceiling division for positive a and b: 10 and 4 give 10 \ 4 = 2 with remainder 2, so
    ''' 3, while 8 and 4 give exactly 2. A b of 0 throws DivideByZeroException.
    ''' </summary>
    Friend Function Roundup(ByVal a As Integer, ByVal b As Integer) As Integer
        Dim ret As Integer = a \ b
        If a Mod b <> 0 Then
            ret = ret + 1
        End If
        Return ret
    End Function
#End Region
End Module
