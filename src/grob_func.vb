Module grob_func
    ''' <summary>
    ''' Parameter categories as the register areas of grob_status number them.
    ''' </summary>
    Friend Enum Categories As Short
        Function1 = DATA_KIHON
        Advance = DATA_OTHER
    End Enum

    ''' <summary>
    ''' The last <paramref name="digits"/> hex digits of value, zero padded. For example, "4" &amp; FormatHex(&amp;H4044, 3) is "4044".
    ''' </summary>
    Friend Function FormatHex(ByVal value As Long, ByVal digits As Integer) As String
        Return Right(New String("0"c, digits) & Hex(value), digits)
    End Function

    ''' <summary>
    ''' FormatHex of a value given as hex text.
    ''' </summary>
    Friend Function HexToFormatHex(ByVal hexText As String, ByVal digits As Integer) As String
        Return FormatHex(CLng("&H" & hexText), digits)
    End Function

    ''' <summary>
    ''' Hex text of a 32-bit two's complement value to its signed value: "FFFFFFFF" gives -1.
    ''' </summary>
    Friend Function ValINT32(ByVal hexText As String) As Integer
        Return Convert.ToInt32(hexText, 16)
    End Function

    ''' <summary>
    ''' Opens the user's mail program on a new mail with this subject and body.
    ''' </summary>
    Friend Sub SendMail(ByVal subject As String, ByVal body As String)
        Try
            Process.Start("mailto:?subject=" & Uri.EscapeDataString(subject) & "&body=" & Uri.EscapeDataString(body))
        Catch ex As Exception
            MessageBox.Show(ex.Message, subject, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Module
