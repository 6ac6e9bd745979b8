Imports System.Security.Cryptography.X509Certificates

Namespace OsBuilder.Tests
    ''' <summary>
    ''' Dump Tool: плоский дамп (пакеты образцовой кухни, сложенные в одну папку) раскладывается на пакеты SYS и OEM.
    ''' </summary>
    Public Class DumpToolTests
        ' Самоподписанный сертификат CN=Microsoft Test Root (DER): пакет с ним FlatDump относит к SYS
        Private Const MsCer As String =
            "MIIBkjCCATmgAwIBAgIUdfx1djFtDbz6GT8ztjVbyt3SokUwCgYIKoZIzj0EAwIwHjEcMBoGA1UEAwwTTWljcm9zb2Z0IFRlc3Qg" &
            "Um9vdDAgFw0yNjEyMTQyMjIzNTBaGA8yMTI2MTEyMDIyMjM1MFowHjEcMBoGA1UEAwwTTWljcm9zb2Z0IFRlc3QgUm9vdDBZMBMG" &
            "ByqGSM49AgEGCCqGSM49AwEHA0IABGdrZIjr/5LtfYlqunNj5Es7tnBR/VdiYb2CEj53vunQmbC72DzaFlybnENMmyfaeZpVpDPg" &
            "3ebYm0VFrsC5qLyjUzBRMB0GA1UdDgQWBBSqIN4LHkpC6DI7yNVUUsmb4Y6IrzAfBgNVHSMEGDAWgBSqIN4LHkpC6DI7yNVUUsmb" &
            "4Y6IrzAPBgNVHRMBAf8EBTADAQH/MAoGCCqGSM49BAMCA0cAMEQCIFRRv8z3hdPRwStL6SqlZHVFbVv/So5ih8j9+w1GMHWcAiBA" &
            "MlXT/d760T5JEDikOoo3M3bUNnPN+h/NW5QXqGgIOw=="

        ''' <summary>
        ''' Плоский дамп из пакетов кухни: файлы, папки модулей и манифесты рядом, packages.sof из Metadata;
        ''' пакеты из SYS подписаны сертификатом Microsoft, OEM_Drivers - сертификатом OEM\OEM.cer.
        ''' </summary>
        Friend Shared Function WriteFlatDump(ByVal kitchen As String) As String
            ' The dump folder is created inside the kitchen. No .dsm exists in it yet, so the
            ' GetFiles at the next line sees only the kitchen's packages.
            Dim dump As String = Path.Combine(kitchen, "dump")
            Directory.CreateDirectory(dump)
            ' For each package, its files and module folders are copied flat into the dump.
            ' File.Copy does not overwrite, so two packages sharing a file name would make this
            ' throw.
            For Each dsmFile As String In Directory.GetFiles(kitchen, "*.dsm", SearchOption.AllDirectories)
                Dim pkgDir As String = Path.GetDirectoryName(dsmFile)
                For Each f As String In Directory.GetFiles(pkgDir)
                    ' option.xml is left out, so the split must produce the option files itself.
                    ' The test checks for one under OEM_Drivers.
                    If Path.GetFileName(f) <> "option.xml" Then File.Copy(f, Path.Combine(dump, Path.GetFileName(f)))
                Next
                For Each d As String In Directory.GetDirectories(pkgDir)
                    My.Computer.FileSystem.CopyDirectory(d, Path.Combine(dump, Path.GetFileName(d)))
                Next
                ' The manifest is read from the kitchen and written to the dump with extra
                ' certificates. The kitchen's copy stays unchanged.
                Dim m = Global.OsBuilder.DeviceManifest.Read(dsmFile)
                ' Packages under SYS get the MsCer certificate, which FlatDump uses to class them
                ' as SYS.
                If pkgDir.StartsWith(Path.Combine(kitchen, "SYS")) Then m.AddCertificate(New X509Certificate(Convert.FromBase64String(MsCer)))
                ' OEM_Drivers is signed with the kitchen's OEM.cer, loaded from that file.
                If m.Name = "OEM_Drivers" Then m.AddCertificate(New X509Certificate(Path.Combine(kitchen, "OEM", "OEM.cer")))
                m.Write(dump)
            Next
            Return dump
        End Function

        <Fact>
        Public Sub DumpSplitIntoPackagesGivesSysAndOemFolders()
            Dim dump As String = WriteFlatDump(SampleKitchen.Write(SampleKitchen.NewFolder()))
            ' Неполная запись в конце packages.sof пропускается
            Using sof As FileStream = File.Open(Path.Combine(dump, "packages.sof"), FileMode.Append)
                ' The ten zero bytes form an incomplete record at the end of packages.sof.
                ' Warnings must still be empty after reading.
                sof.Write(New Byte(9) {}, 0, 10)
            End Using
            Dim fd As New Global.OsBuilder.FlatDump
            fd.ReadFlatDump(dump, True, True, "", False, True)
            Assert.Equal("", fd.Warnings)
            ' Only folders exactly two levels below the dump are kept, with paths normalised to
            ' "/". Module folders such as OEM/OEM_Drivers/drv.dll are three levels deep and drop
            ' out. The ordinal sort fixes the order checked below.
            Dim dirs = Directory.GetDirectories(dump, "*", SearchOption.AllDirectories).
                Select(Function(d) d.Substring(dump.Length + 1).Replace("\", "/")).Where(Function(d) d.Split("/"c).Length = 2).OrderBy(Function(d) d, StringComparer.Ordinal)
            Assert.Equal({"OEM/EXT_Tool", "OEM/OEM_Apps", "OEM/OEM_Drivers",
                          "SYS/BASE_LANG_0409", "SYS/BASE_LANG_0419", "SYS/Metadata", "SYS/OS", "SYS/PhoneRedist"}, dirs)
            Assert.True(File.Exists(Path.Combine(dump, "SYS", "OS", "os.txt")))
            Assert.True(File.Exists(Path.Combine(dump, "SYS", "Metadata", SampleKitchen.GuidMetadata.ToString & ".dsm")))
            ' The module folder drv.dll and its S000 section file must move with their package
            ' into OEM/OEM_Drivers.
            Assert.True(File.Exists(Path.Combine(dump, "OEM", "OEM_Drivers", "drv.dll", "S000")))
            Assert.True(File.Exists(Path.Combine(dump, "OEM", "OEM_Drivers", "option.xml")))
            ' OEM.cer is expected in the OEM folder even though the dump held no such file, only a
            ' manifest carrying that certificate.
            Assert.True(File.Exists(Path.Combine(dump, "OEM", "OEM.cer")))
        End Sub

        ' Открытие папки дампа в режиме Dump Tool: GUID, дважды записанный в packages.sof, даёт одну строку пакета
        <Fact>
        Public Sub OpeningDumpWithGuidListedTwiceListsPackageOnce()
            Dim kitchen As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            Dim dump As String = WriteFlatDump(kitchen)
            Dim sof As String = Path.Combine(dump, "packages.sof")
            ' Appending the file's first 16 bytes repeats its leading GUID. The window must still
            ' list the SYS\Metadata package once.
            File.WriteAllBytes(sof, File.ReadAllBytes(sof).Concat(File.ReadAllBytes(sof).Take(16)).ToArray())
            Dim f = KitchenTests.OpenKitchen(kitchen)
            ' OpenFlatDump is private and is invoked by reflection. The package list is then read
            ' from the log text.
            f.GetType().GetMethod("OpenFlatDump", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {dump})
            Dim log As String = KitchenTests.Ctl(f, "txtLog").Text
            f.Dispose()
            ' The log is split on CR LF, and exactly one line may end with SYS\Metadata.
            Assert.Single(Split(log, vbCrLf).Where(Function(l) l.EndsWith("SYS\Metadata")))
        End Sub
    End Class
End Namespace
