Imports System.IO

''' <summary>
''' The program's settings and the OSBuilder.ini access they are read and written through.
''' </summary>
Module mdl_SettingsINI
    Friend Settings As New SettingsIniClass

    ''' <summary>
    ''' Names for the stored values of the OSBuilder section.
    ''' </summary>
    Friend Class OsBuilderEnum
        Friend Enum XipType
            Template = 0
            Uncompressed = 1
            Ported = 2
        End Enum

        Friend Enum RomULPartActionEnum
            KEEP = 0
            TRIM = 1
            EMPTY = 2
        End Enum
    End Class

    Friend Enum Fat32ActionType
        CustomFile = 2
    End Enum

    Friend Enum PortXipType
        XipBin = 0
        OldPackages = 1
        RomXipFolder = 2
        FromCurrent = 3
    End Enum

    Friend Enum ProgramModeEnum
        OsBuilder = 0
        DumpTool = 1
    End Enum

    ''' <summary>
    ''' Reads key from section of an ini file, as the Windows profile functions do: names are
    ''' compared without case, the value is trimmed and the quotes around it are stripped. A
    ''' missing key gives default, or "0" for type "int" and "False" for type "bool" when no
    ''' default is given.
    ''' </summary>
    Friend Function ReadIni(ByVal file As String, ByVal section As String, ByVal key As String, Optional ByVal type As String = "", Optional ByVal [default] As Object = "") As String
        Dim value As String = Nothing
        If IO.File.Exists(file) Then
            Dim inSection As Boolean = False
            For Each line As String In IO.File.ReadAllLines(file, Text.Encoding.GetEncoding(0))
                Dim l As String = line.Trim
                If l.StartsWith("[") AndAlso l.EndsWith("]") Then
                    inSection = String.Equals(l.Substring(1, l.Length - 2).Trim, section, StringComparison.OrdinalIgnoreCase)
                ElseIf inSection AndAlso l.Contains("=") AndAlso _
                    String.Equals(l.Substring(0, l.IndexOf("=")).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                    value = l.Substring(l.IndexOf("=") + 1).Trim
                    If value.Length >= 2 AndAlso (value(0) = """"c OrElse value(0) = "'"c) AndAlso value(value.Length - 1) = value(0) Then
                        value = value.Substring(1, value.Length - 2)
                    End If
                    Exit For
                End If
            Next
        End If
        If value IsNot Nothing Then Return value
        Dim def As String = CStr([default])
        If def = "" Then
            If type = "int" Then Return "0"
            If type = "bool" Then Return "False"
        End If
        Return def
    End Function

    ''' <summary>
    ''' Sets key in section of an ini file, creating the file and the section when they are missing.
    ''' </summary>
    Friend Sub WriteIni(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file, Text.Encoding.GetEncoding(0)))
        Dim secLine As Integer = -1, insertAt As Integer = -1
        For n As Integer = 0 To lines.Count - 1
            Dim l As String = lines(n).Trim
            If l.StartsWith("[") AndAlso l.EndsWith("]") Then
                If secLine >= 0 Then Exit For
                If String.Equals(l.Substring(1, l.Length - 2).Trim, section, StringComparison.OrdinalIgnoreCase) Then secLine = n : insertAt = n + 1
            ElseIf secLine >= 0 AndAlso l <> "" Then
                If l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("=")).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                    lines(n) = key & "=" & value
                    IO.File.WriteAllLines(file, lines.ToArray, Text.Encoding.GetEncoding(0))
                    Exit Sub
                End If
                insertAt = n + 1
            End If
        Next
        If secLine < 0 Then
            lines.Add("[" & section & "]")
            insertAt = lines.Count
        End If
        lines.Insert(insertAt, key & "=" & value)
        IO.File.WriteAllLines(file, lines.ToArray, Text.Encoding.GetEncoding(0))
    End Sub
End Module
