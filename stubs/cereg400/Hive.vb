' Stand-in for cereg400.dll, the Windows CE registry library that rgucomp loads from its own
' folder. It holds the registry code of the rgucomp stand-in: reading .rgu text (REGEDIT4 with
' dword:, hex:, hex(n):, multi_sz:, [-key] and "name"=-), and a plain hive file of its own in
' place of Microsoft's: "CEHV", key count, then per key its path, value count and per value
' name, type and data (BinaryWriter layout).
Imports System.Text

Public Class Hive
    Public Class RegValue
        Public Name As String, Type As Integer, Data As Byte()
    End Class

    ' Keys in first-seen order; a later .rgu line replaces a value of the same name.
    Public ReadOnly Keys As New List(Of String)
    Public ReadOnly Values As New Dictionary(Of String, List(Of RegValue))(StringComparer.OrdinalIgnoreCase)

    Private Function KeyValues(ByVal key As String) As List(Of RegValue)
        If Not Values.ContainsKey(key) Then Keys.Add(key) : Values(key) = New List(Of RegValue)
        Return Values(key)
    End Function

    Private Sub SetValue(ByVal key As String, ByVal v As RegValue)
        Dim lst = KeyValues(key)
        lst.RemoveAll(Function(x) String.Equals(x.Name, v.Name, StringComparison.OrdinalIgnoreCase))
        If v.Data IsNot Nothing Then lst.Add(v)
    End Sub

    ' Adds the keys and values of one .rgu file (UTF-16 or UTF-8 with a byte-order mark).
    Public Sub AddRgu(ByVal rguPath As String)
        Dim key As String = Nothing, lineNo As Integer = 0
        Dim lines = File.ReadAllLines(rguPath, Encoding.Unicode)
        Dim i As Integer = 0
        Do While i < lines.Length
            Dim s As String = lines(i).Trim : i += 1 : lineNo = i
            ' hex data goes on over lines that end in a backslash
            Do While s.EndsWith("\") AndAlso Not s.EndsWith("""") AndAlso i < lines.Length AndAlso s.Contains("=hex")
                s = s.Substring(0, s.Length - 1) & lines(i).Trim : i += 1
            Loop
            If s = "" OrElse s.StartsWith(";") OrElse s.StartsWith("REGEDIT4") OrElse s.StartsWith("Windows Registry Editor") Then Continue Do
            If s.StartsWith("[") Then
                key = s.Substring(1, s.LastIndexOf("]") - 1).Trim
                If key.StartsWith("-") Then
                    Dim del As String = key.Substring(1)
                    For Each k In Keys.Where(Function(x) x.Equals(del, StringComparison.OrdinalIgnoreCase) OrElse x.StartsWith(del & "\", StringComparison.OrdinalIgnoreCase)).ToList
                        Keys.Remove(k) : Values.Remove(k)
                    Next
                    key = Nothing
                Else
                    KeyValues(key)
                End If
                Continue Do
            End If
            If key Is Nothing Then Throw New InvalidDataException(rguPath & "(" & lineNo & "): значение вне раздела")
            Dim p As Integer = 0
            Dim v As New RegValue
            If s.StartsWith("@") Then
                v.Name = "" : p = 1
            Else
                v.Name = ReadQuoted(s, p)
            End If
            Do While p < s.Length AndAlso s(p) = " "c : p += 1 : Loop
            If p >= s.Length OrElse s(p) <> "="c Then Throw New InvalidDataException(rguPath & "(" & lineNo & "): нет '=' в строке " & s)
            Dim d As String = s.Substring(p + 1).Trim
            If d.StartsWith("""") Then
                v.Type = 1 : v.Data = Encoding.Unicode.GetBytes(ReadQuoted(d, 0) & ChrW(0))
            ElseIf d = "-" Then
                v.Data = Nothing
            ElseIf d.StartsWith("multi_sz:", StringComparison.OrdinalIgnoreCase) Then
                Dim q As Integer = 9, sb As New StringBuilder
                Do While q < d.Length
                    If d(q) = """"c Then sb.Append(ReadQuoted(d, q)).Append(ChrW(0)) Else q += 1
                Loop
                v.Type = 7 : v.Data = Encoding.Unicode.GetBytes(sb.Append(ChrW(0)).ToString)
            ElseIf d.StartsWith("dword:", StringComparison.OrdinalIgnoreCase) Then
                v.Type = 4 : v.Data = BitConverter.GetBytes(Convert.ToUInt32(StripComment(d.Substring(6)), 16))
            ElseIf d.StartsWith("hex", StringComparison.OrdinalIgnoreCase) Then
                Dim c As Integer = d.IndexOf(":")
                v.Type = If(d(3) = "("c, Convert.ToInt32(d.Substring(4, d.IndexOf(")") - 4), 16), 3)
                v.Data = StripComment(d.Substring(c + 1)).Split(","c).Select(Function(h) h.Trim).Where(Function(h) h <> "").Select(Function(h) Convert.ToByte(h, 16)).ToArray
            Else
                Throw New InvalidDataException(rguPath & "(" & lineNo & "): неизвестный тип значения " & d)
            End If
            SetValue(key, v)
        Loop
    End Sub

    Private Shared Function StripComment(ByVal s As String) As String
        If s.Contains(";") Then s = s.Substring(0, s.IndexOf(";"))
        Return s.Trim
    End Function

    ' Reads "..." at s(p) with \\ and \" escapes; p ends after the closing quote.
    Private Shared Function ReadQuoted(ByVal s As String, ByRef p As Integer) As String
        Dim sb As New StringBuilder
        p += 1
        Do While p < s.Length AndAlso s(p) <> """"c
            If s(p) = "\"c AndAlso p + 1 < s.Length Then p += 1
            sb.Append(s(p)) : p += 1
        Loop
        If p >= s.Length Then Throw New InvalidDataException("Нет закрывающей кавычки: " & s)
        p += 1
        Return sb.ToString
    End Function

    Private Shared Function Quote(ByVal s As String) As String
        Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    ' The keys whose root is (or, with exclude, is not) the given one.
    Public Function Part(ByVal root As String, ByVal exclude As Boolean) As Hive
        Dim h As New Hive
        For Each k In Keys
            If (k.StartsWith(root, StringComparison.OrdinalIgnoreCase) <> exclude) Then h.Keys.Add(k) : h.Values(k) = Values(k)
        Next
        Return h
    End Function

    Public Sub Save(ByVal path As String)
        Using w As New BinaryWriter(File.Create(path), Encoding.UTF8)
            w.Write(Encoding.ASCII.GetBytes("CEHV"))
            w.Write(Keys.Count)
            For Each k In Keys
                w.Write(k) : w.Write(Values(k).Count)
                For Each v In Values(k)
                    w.Write(v.Name) : w.Write(v.Type) : w.Write(v.Data.Length) : w.Write(v.Data)
                Next
            Next
        End Using
    End Sub

    Public Shared Function Load(ByVal path As String) As Hive
        Dim h As New Hive
        Using r As New BinaryReader(File.OpenRead(path), Encoding.UTF8)
            If Encoding.ASCII.GetString(r.ReadBytes(4)) <> "CEHV" Then Throw New InvalidDataException(path & " не является файлом реестра")
            For i As Integer = 1 To r.ReadInt32
                Dim k As String = r.ReadString, lst = h.KeyValues(k)
                For j As Integer = 1 To r.ReadInt32
                    Dim v As New RegValue
                    v.Name = r.ReadString : v.Type = r.ReadInt32 : v.Data = r.ReadBytes(r.ReadInt32)
                    lst.Add(v)
                Next
            Next
        End Using
        Return h
    End Function

    ' The hive as .rgu text without the REGEDIT4 line.
    Public Function ToRgu() As String
        Dim sb As New StringBuilder
        For Each k In Keys
            sb.AppendLine("[" & k & "]")
            For Each v In Values(k)
                sb.Append(If(v.Name = "", "@", Quote(v.Name))).Append("=")
                Select Case v.Type
                    Case 1
                        sb.Append(Quote(Encoding.Unicode.GetString(v.Data).TrimEnd(ChrW(0))))
                    Case 4
                        sb.Append("dword:").Append(BitConverter.ToUInt32(v.Data, 0).ToString("x8"))
                    Case 7
                        sb.Append("multi_sz:").Append(String.Join(",", Encoding.Unicode.GetString(v.Data).TrimEnd(ChrW(0)).Split(ChrW(0)).Select(AddressOf Quote)))
                    Case Else
                        sb.Append(If(v.Type = 3, "hex:", "hex(" & v.Type.ToString("x") & "):")).Append(String.Join(",", v.Data.Select(Function(b) b.ToString("x2"))))
                End Select
                sb.AppendLine()
            Next
            sb.AppendLine()
        Next
        Return sb.ToString
    End Function
End Class
