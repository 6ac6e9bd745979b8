' Stand-ins for the Windows tools that OsBuilder writes out of My.Resources and starts, and for its
' update server. One program: the main build embeds this stubs.exe under each tool's name
' (rgucomp.exe, cabarc.exe, RecMod.exe, ImgfsToDump.exe, ImgfsFromDump.exe, XIP2SRPX.exe,
' SRPX2XIP.exe), and it does the work of the tool whose name it is started under. Started as
' stubs.exe, its first argument names the tool (or "updateserver").
Module Program
    Function Main(ByVal args As String()) As Integer
        Dim name As String = Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly.Location).ToLower
        If name = "stubs" AndAlso args.Length > 0 Then name = args(0).ToLower : args = args.Skip(1).ToArray
        Try
            Select Case name
                Case "rgucomp" : Return Rgucomp.Run(args)
                Case "cabarc" : Return Cabarc.Run(args)
                Case "recmod" : Return RecMod.Run(args)
                Case "imgfstodump" : Return Imgfs.ToDump(args)
                Case "imgfsfromdump" : Return Imgfs.FromDump(args)
                Case "xip2srpx" : Return Srpx.FromXip(args)
                Case "srpx2xip" : Return Srpx.ToXip(args)
                Case "updateserver" : Return UpdateServer.Run(args)
            End Select
            Console.Error.WriteLine("Неизвестный инструмент: " & name)
        Catch ex As Exception
            Console.Error.WriteLine(name & ": " & ex.Message)
        End Try
        Return 1
    End Function

    ' A path as the Windows program gives it: backslashes become this system's separator, and a
    ' folder or file that exists under another letter case is taken as Windows would.
    Function LocalPath(ByVal p As String) As String
        p = Path.GetFullPath(p.Replace("\"c, Path.DirectorySeparatorChar))
        Dim parent As String = Path.GetDirectoryName(p)
        If parent Is Nothing OrElse File.Exists(p) OrElse Directory.Exists(p) Then Return p
        parent = LocalPath(parent)
        If Not Directory.Exists(parent) Then Return Path.Combine(parent, Path.GetFileName(p))
        Dim same = Directory.GetFileSystemEntries(parent).FirstOrDefault(Function(x) String.Equals(Path.GetFileName(x), Path.GetFileName(p), StringComparison.OrdinalIgnoreCase))
        Return If(same, Path.Combine(parent, Path.GetFileName(p)))
    End Function
End Module
