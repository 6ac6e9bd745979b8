Imports OsBuilder
Imports OsBuilder.mdl_CommonFunctions
Imports Res = OsBuilder.My.Resources.Resources

Namespace OsBuilder.Tests
    ' The round trips the program relies on through the tools it writes out of My.Resources.
    Public Class OutsideToolsTests
        <Fact>
        Public Sub HvToRguReadsTheHiveRgucompBuilt()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim rgu As String() = {"[HKEY_LOCAL_MACHINE\Init]", """Launch10""=""shell.exe""", """Depend10""=hex:14,00", """Flags""=dword:00000010", ""}
            File.WriteAllLines(Path.Combine(dir, "boot.rgu"), {"REGEDIT4", ""}.Concat(rgu), Text.Encoding.Unicode)
            ExtractResource(Res.rgucomp_u, "rgucomp.exe", dir)
            ExtractResource(Res.cereg400, "cereg400.dll", dir)
            Assert.Equal(0, Execute(Path.Combine(dir, "rgucomp.exe"), "-b", dir, True, "log.txt"))

            HvToRgu(Path.Combine(dir, "boot.hv"), Path.Combine(dir, "boot_back.rgu"))
            Assert.Equal({"REGEDIT4"}.Concat(rgu), File.ReadAllLines(Path.Combine(dir, "boot_back.rgu"), Text.Encoding.Unicode))
        End Sub

        <Fact>
        Public Sub ImgfsToDumpGivesBackTheFilesImgfsWasBuiltFrom()
            Dim dir As String = SampleKitchen.NewFolder(), tools As String = SampleKitchen.NewFolder()
            Dim hdr(63) As Byte
            Sign_IMGFS.CopyTo(hdr, 0)
            BitConverter.GetBytes(4096UI).CopyTo(hdr, 36)
            File.WriteAllBytes(Path.Combine(dir, "imgfs.bin"), hdr)
            ImgfsClass.SetCompressionType(Path.Combine(dir, "imgfs.bin"), "LZX")
            Directory.CreateDirectory(Path.Combine(dir, "Dump", "shell.exe"))
            File.WriteAllText(Path.Combine(dir, "Dump", "initflashfiles.dat"), "Directory(""\Windows"")")
            File.WriteAllBytes(Path.Combine(dir, "Dump", "shell.exe", "S000"), Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 7)).ToArray)

            Assert.Equal(0, ImgfsClass.BuildImgfsFromDump(dir, tools))
            Dim built As ImgfsClass = ImgfsClass.Read(Path.Combine(dir, "imgfs_new.bin"))
            Assert.Equal("LZX", built.CompressionType)
            Assert.Equal(0L, CLng(built.OriginalFileLength) Mod 4096)

            Directory.Move(Path.Combine(dir, "Dump"), Path.Combine(dir, "Dump.old"))
            File.Copy(Path.Combine(dir, "imgfs_new.bin"), Path.Combine(dir, "imgfs.bin"), True)
            ExtractResource(Res.ImgfsToDump, "ImgfsToDump.exe", tools)
            ExtractResource(Res.cecompr_nt, "cecompr_nt.dll", tools)
            Assert.Equal(0, Execute(Path.Combine(tools, "ImgfsToDump.exe"), "imgfs.bin", dir, True, "Imgfs.log"))
            For Each f In Directory.GetFiles(Path.Combine(dir, "Dump.old"), "*", SearchOption.AllDirectories)
                Assert.Equal(File.ReadAllBytes(f), File.ReadAllBytes(f.Replace("Dump.old", "Dump")))
            Next
        End Sub

        <Fact>
        Public Sub ExtractXipUndoesXipCompress()
            Dim dir As String = SampleKitchen.NewFolder(), tools As String = SampleKitchen.NewFolder()
            Dim xip As Byte() = Enumerable.Range(0, 20000).Select(Function(i) CByte((i * 31) Mod 251)).ToArray
            File.WriteAllBytes(Path.Combine(dir, "xip_new.bin"), xip)
            Dim srpxHdr As Byte() = Enumerable.Range(1, 48).Select(Function(i) CByte(i)).ToArray
            Assert.Equal(0, XipClass.Compress(Path.Combine(dir, "xip_new.bin"), "", srpxHdr, "xip_cmp.bin"))
            Dim imgfs(1023) As Byte
            Sign_IMGFS.CopyTo(imgfs, 0)
            File.WriteAllBytes(Path.Combine(dir, "imgfs.bin"), imgfs)

            Dim tpl As New RomClass(512, 8)
            tpl.partAdd(&H23, Path.Combine(dir, "xip_cmp.bin"))
            tpl.partAdd(&H25, Path.Combine(dir, "imgfs.bin"))
            tpl.WriteRomFile(Path.Combine(dir, "template.nb0"))

            Dim rom As RomClass = RomClass.Read(Path.Combine(dir, "template.nb0"))
            Assert.True(rom.XipIsCompressed)
            Assert.Equal(srpxHdr, rom.SRPXHeader)
            ' The main window's Load makes its tools folder; ExtractXip writes SRPX2XIP there.
            GetType(frm_osBuilder).GetField("toolPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Global.OsBuilder.My.MyProject.Forms.frm_osBuilder, tools)
            rom.ExtractXip(Path.Combine(dir, "xip.bin"))
            Assert.Equal(xip, File.ReadAllBytes(Path.Combine(dir, "xip.bin")))
        End Sub
    End Class
End Namespace
