' Stand-in for rgucomp.exe, Microsoft's registry compiler (with cereg400.dll, which holds the
' hive code). In the working folder:
'   -o <hive> [-nologo]  prints the hive as .rgu text on standard output;
'   -b                   compiles boot.rgu into boot.hv;
'   (no arguments)       compiles Packages\*.rgu, in the order of the GUIDs in packages.sof, into
'                        default.hv (every root but HKEY_CURRENT_USER) and user.hv (HKEY_CURRENT_USER).
Module Rgucomp
    Function Run(ByVal args As String()) As Integer
        Dim dir As String = Directory.GetCurrentDirectory
        Dim h As New Hive
        If args.Contains("-o") Then
            Dim o As New StreamWriter(Console.OpenStandardOutput, New Text.UTF8Encoding(False))
            o.Write(Hive.Load(LocalPath(args(Array.IndexOf(args, "-o") + 1))).ToRgu)
            o.Flush()
        ElseIf args.Contains("-b") Then
            h.AddRgu(Path.Combine(dir, "boot.rgu"))
            h.Save(Path.Combine(dir, "boot.hv"))
        Else
            Dim sof As Byte() = File.ReadAllBytes(Path.Combine(dir, "packages.sof"))
            Dim order As New List(Of String)
            For i As Integer = 0 To sof.Length - 16 Step 16
                Dim g(15) As Byte
                Array.Copy(sof, i, g, 0, 16)
                order.Add(New Guid(g).ToString)
            Next
            ' .rgu files of packages missing from packages.sof come last
            Dim rgus = Directory.GetFiles(Path.Combine(dir, "Packages"), "*.rgu").
                OrderBy(Function(f) CUInt(order.IndexOf(Path.GetFileNameWithoutExtension(f).ToLower))).ToList
            For Each f In rgus
                h.AddRgu(f)
            Next
            h.Part("HKEY_CURRENT_USER", True).Save(Path.Combine(dir, "default.hv"))
            h.Part("HKEY_CURRENT_USER", False).Save(Path.Combine(dir, "user.hv"))
            Console.WriteLine("default.hv, user.hv: " & rgus.Count & " .rgu")
        End If
        Return 0
    End Function
End Module
