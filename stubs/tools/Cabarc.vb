' Stand-in for cabarc.exe, Microsoft's cabinet maker. "n <cab> <files...>" creates the cabinet
' from the files (wildcards allowed), without their folders, and hands the work on to Debian's gcab.
Module Cabarc
    Function Run(ByVal args As String()) As Integer
        If args.Length < 3 OrElse args(0).ToLower <> "n" Then Console.Error.WriteLine("cabarc: поддерживается только n <cab> <файлы>") : Return 1
        Dim files As New List(Of String)
        For Each a In args.Skip(2)
            Dim p As String = LocalPath(a)
            files.AddRange(Directory.GetFiles(Path.GetDirectoryName(p), Path.GetFileName(p)).OrderBy(Function(f) f))
        Next
        If files.Count = 0 Then Console.Error.WriteLine("cabarc: нет файлов") : Return 1
        Dim psi As New ProcessStartInfo("gcab", "-c -n """ & LocalPath(args(1)) & """ " & String.Join(" ", files.Select(Function(f) """" & f & """")))
        psi.UseShellExecute = False
        Dim pr As Process = Process.Start(psi)
        pr.WaitForExit()
        Console.WriteLine(args(1) & ": " & files.Count & " файлов")
        Return pr.ExitCode
    End Function
End Module
