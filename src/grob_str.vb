Module grob_str
    ''' <summary>
    ''' Language of the texts (1: Japanese) and the index offset that selects it.
    ''' </summary>
    Friend LANG_SEL As Integer = 1
    Friend Lang_Offset As Integer = 10000

    Private StrTbl As Dictionary(Of String, String)

    ''' <summary>
    ''' The text stored under key and index in Strings.txt, or Nothing where it has none.
    ''' </summary>
    Friend Function GetStr(ByVal key As String, ByVal index As Integer) As String
        Return LookupStr(key & vbTab & index)
    End Function

    ''' <summary>
    ''' The text stored under an id with no index, or Nothing where it has none.
    ''' </summary>
    Friend Function GetStrID(ByVal id As String) As String
        Return LookupStr(id & vbTab)
    End Function

    Private Function LookupStr(ByVal fullKey As String) As String
        If StrTbl Is Nothing Then
            ' Strings.txt beside the exe: key<TAB>index<TAB>text, "\n" standing for a line break.
            StrTbl = New Dictionary(Of String, String)
            For Each line As String In File.ReadAllLines(Path.Combine(My.Application.Info.DirectoryPath, "Strings.txt"))
                Dim f() As String = line.Split(New Char() {vbTab(0)}, 3)
                If f.Length = 3 Then StrTbl(f(0) & vbTab & f(1)) = f(2).Replace("\n", vbCrLf)
            Next
        End If
        Dim s As String = Nothing
        StrTbl.TryGetValue(fullKey, s)
        Return s
    End Function

    ''' <summary>
    ''' Captions, parameter names and units of the user parameter screen, and its file filters.
    ''' </summary>
    Friend Sub InitStr_PrmUser()
        With grob_tbl.FrmUprm
            .Text = GetStr("PrmUserStr", 0 + Lang_Offset)
            .BtnReadServo.Text = GetStr("PrmUserStr", 1 + Lang_Offset)
            .BtnWriteServo.Text = GetStr("PrmUserStr", 2 + Lang_Offset)
            .BtnOpenFile.Text = GetStr("PrmUserStr", 3 + Lang_Offset)
            .BtnSaveFile.Text = GetStr("PrmUserStr", 4 + Lang_Offset)
            .BtnSendFile.Text = GetStr("PrmUserStr", 5 + Lang_Offset)
            .RB_Kihon.Text = GetStr("PrmUserStr", 6 + Lang_Offset)
            .RB_Servo.Text = GetStr("PrmUserStr", 7 + Lang_Offset)
            .RB_Trq.Text = GetStr("PrmUserStr", 8 + Lang_Offset)
            .RB_DecJog.Text = GetStr("PrmUserStr", 9 + Lang_Offset)
            .RB_Other.Text = GetStr("PrmUserStr", 10 + Lang_Offset)
            .BIN_FILE = GetStr("FileFilter", 0 + Lang_Offset)
            .BIN_FILE_SI2 = GetStr("FileFilter", 1 + Lang_Offset)
            .CSV_FILE = GetStr("FileFilter", 2 + Lang_Offset)
        End With
        For nCategory As Integer = 0 To 4
            For cntPrm As Integer = 0 To GetCountPrm(nCategory + Categories.Function1) - 1
                Dim nPrmN As Integer = 100 * nCategory + cntPrm
                Dim name As String = GetStr("PrmNameN", nPrmN + Lang_Offset)
                PrmInit.LblPrmName(nCategory, cntPrm).Text = If(name, GetStr("NameNonData", 0 + Lang_Offset))
                Dim unit As String = GetStr("PrmUnitN", nPrmN + Lang_Offset)
                If unit IsNot Nothing Then PrmInit.LblPrmUnit(nCategory, cntPrm).Text = unit
            Next
        Next
    End Sub
End Module
