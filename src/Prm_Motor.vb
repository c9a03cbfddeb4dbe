Public Class Prm_Motor
    ''' <summary>
    ''' File filter of the motor parameter files (.s3mt).
    ''' </summary>
    Friend BIN_FILE As String = GetStr("FileFilter", 3 + Lang_Offset)

    Public Sub New()
        InitializeComponent()
        ' One column a motor table, one row a register of it.
        For t As Integer = 0 To NUM_MTBLS - 1
            GridViewMotor.Columns.Add("Tbl" & t, CStr(t))
        Next
        GridViewMotor.Rows.Add(SIZE_PRM_MTBL)
    End Sub

    ''' <summary>
    ''' Opens a motor parameter file on FileNumber and reads its NUM_MTBLS tables of SIZE_PRM_MTBL
    ''' registers (16-bit words, read as Short since FileGet takes no unsigned type), in register
    ''' order, into ViewMotorPrm. The caller closes the file.
    ''' </summary>
    Friend Sub LoadMotorPrmFile(ByVal FullPath As String, ByVal FileNumber As Integer)
        Dim BufPrm(NUM_MTBLS * SIZE_PRM_MTBL - 1) As Short
        FileOpen(FileNumber, FullPath, OpenMode.Binary, OpenAccess.Read)
        FileGet(FileNumber, BufPrm, 1)
        For t As Integer = 0 To NUM_MTBLS - 1
            For i As Integer = 0 To SIZE_PRM_MTBL - 1
                ViewMotorPrm(t, i) = BufPrm(t * SIZE_PRM_MTBL + i) And &HFFFF
                GridViewMotor.Rows(i).Cells(t).Value = Hex(ViewMotorPrm(t, i))
            Next
        Next
        PrmMotor_Read_Already = True
    End Sub

    ''' <summary>
    ''' Motor model string dump: packs the text two ASCII characters to a 16-bit word, the first
    ''' in the high byte, as the driver holds the model text of motor code 200, and shows the
    ''' words in hex. Nothing is sent.
    ''' </summary>
    Friend Function EncodeMotorModelString(ByVal text As String) As String
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(text)
        Dim words As New List(Of String)
        For i As Integer = 0 To bytes.Length - 1 Step 2
            Dim lo As Integer = If(i + 1 < bytes.Length, bytes(i + 1), 0)
            words.Add(FormatHex(bytes(i) * 256 + lo, 4))
        Next
        Dim dump As String = String.Join(" ", words)
        MessageBox.Show(dump, text)
        Return dump
    End Function
End Class
