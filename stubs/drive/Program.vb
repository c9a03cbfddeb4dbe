' Stand-in for the servo driver (a device), used only to run and test the program here.
' It is not the driver: it plays one on standard input/output, keeping its state in a text file.
' Protocol: ASCII lines ending in CR, fields joined by ";", numbers in hex without prefix.
' Each line gets exactly one answer line ending in CR; a bad line gets "ERR".
Module Program
    Const LastAddr As Integer = &H7FFF
    Const MaxCount As Integer = &H20

    Dim Regs(LastAddr) As UShort
    Dim CodeDriver As Integer = 0
    Dim CodeMotor As Integer = 0
    Dim SerialDriver As String = ""
    Dim NameDriver As String = ""
    Dim SerialMotor As String = ""
    Dim StatePath As String
    ' Bytes pass through unchanged as chars 0-255.
    ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: Drive.exe <statefile>")
            Environment.Exit(2)
        End If
        StatePath = args(0)
        LoadState()
        Dim input As Stream = Console.OpenStandardInput()
        Dim output As Stream = Console.OpenStandardOutput()
        Dim line As New StringBuilder()
        Do
            Dim b As Integer = input.ReadByte()
            If b = 13 OrElse b = 10 OrElse b = -1 Then
                If line.Length > 0 Then
                    Dim reply As Byte() = Latin1.GetBytes(Answer(line.ToString()) & vbCr)
                    output.Write(reply, 0, reply.Length)
                    output.Flush()
                    line.Clear()
                End If
                If b = -1 Then Exit Do
            Else
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    ' Parses 1 to 8 hex digits into v; false unless 0 <= v <= max.
    Function TryHex(s As String, max As Integer, ByRef v As Integer) As Boolean
        If s Is Nothing OrElse s.Length < 1 OrElse s.Length > 8 Then Return False
        If Not Integer.TryParse(s, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, v) Then Return False
        Return v >= 0 AndAlso v <= max
    End Function

    Function Answer(line As String) As String
        Dim f As String() = line.Split(";"c)
        Dim addr, n, v As Integer
        Select Case f(0)
            Case "RR"
                If f.Length <> 3 OrElse Not TryHex(f(1), LastAddr, addr) OrElse Not TryHex(f(2), MaxCount, n) _
                   OrElse n = 0 OrElse addr + n - 1 > LastAddr Then Return "ERR"
                Dim sb As New StringBuilder("RR;" & f(1) & ";" & f(2))
                For i As Integer = 0 To n - 1
                    sb.Append(";").Append(CInt(Regs(addr + i)).ToString("X"))
                Next
                Return sb.ToString()
            Case "RW"
                If f.Length < 3 OrElse Not TryHex(f(1), LastAddr, addr) OrElse Not TryHex(f(2), MaxCount, n) _
                   OrElse n = 0 OrElse addr + n - 1 > LastAddr OrElse f.Length <> 3 + n Then Return "ERR"
                Dim vals(n - 1) As UShort
                For i As Integer = 0 To n - 1
                    If Not TryHex(f(3 + i), &HFFFF, v) Then Return "ERR"
                    vals(i) = CUShort(v)
                Next
                Array.Copy(vals, 0, Regs, addr, n)
                Return "RW;" & f(1) & ";" & f(2)
            Case "DRINF"
                If f.Length <> 1 Then Return "ERR"
                Return String.Join(";", "DRINF", CodeDriver.ToString("X"), CodeMotor.ToString("X"),
                                   SerialDriver, NameDriver, SerialMotor)
            Case "DRSERWR"
                If f.Length <> 3 Then Return "ERR"
                SerialDriver = f(1)
                NameDriver = f(2)
                SaveState()
                Return "DRSERWR"
            Case "DRTYPWR"
                If f.Length <> 2 OrElse Not TryHex(f(1), 1, v) Then Return "ERR"
                CodeDriver = v
                SaveState()
                Return "DRTYPWR"
            Case "FLSCT"
                If f.Length <> 2 OrElse Not TryHex(f(1), &HFFFF, v) Then Return "ERR"
                SaveState()
                Return "FLSCT"
        End Select
        Return "ERR"
    End Function

    ' State file: one key=value a line. CodeDriver, CodeMotor (hex), SerialDriver, NameDriver,
    ' SerialMotor, and registers as aaaa=vvvv (hex address = hex value). Unknown lines are skipped.
    Sub LoadState()
        If Not File.Exists(StatePath) Then Return
        Dim addr, v As Integer
        For Each raw As String In File.ReadAllLines(StatePath, Latin1)
            Dim eq As Integer = raw.IndexOf("="c)
            If eq < 1 Then Continue For
            Dim key As String = raw.Substring(0, eq).Trim()
            Dim value As String = raw.Substring(eq + 1).TrimEnd(ChrW(13))
            Select Case key
                Case "CodeDriver" : If TryHex(value.Trim(), Integer.MaxValue, v) Then CodeDriver = v
                Case "CodeMotor" : If TryHex(value.Trim(), Integer.MaxValue, v) Then CodeMotor = v
                Case "SerialDriver" : SerialDriver = value
                Case "NameDriver" : NameDriver = value
                Case "SerialMotor" : SerialMotor = value
                Case Else
                    If TryHex(key, LastAddr, addr) AndAlso TryHex(value.Trim(), &HFFFF, v) Then Regs(addr) = CUShort(v)
            End Select
        Next
    End Sub

    Sub SaveState()
        Dim sb As New StringBuilder()
        sb.Append("CodeDriver=").Append(CodeDriver.ToString("X")).Append(vbLf)
        sb.Append("CodeMotor=").Append(CodeMotor.ToString("X")).Append(vbLf)
        sb.Append("SerialDriver=").Append(SerialDriver).Append(vbLf)
        sb.Append("NameDriver=").Append(NameDriver).Append(vbLf)
        sb.Append("SerialMotor=").Append(SerialMotor).Append(vbLf)
        For a As Integer = 0 To LastAddr
            If Regs(a) <> 0 Then sb.Append(a.ToString("X4")).Append("=").Append(CInt(Regs(a)).ToString("X4")).Append(vbLf)
        Next
        File.WriteAllText(StatePath, sb.ToString(), Latin1)
    End Sub
End Module
