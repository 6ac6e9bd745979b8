Imports System.Security.Cryptography.X509Certificates

Namespace OsBuilder.Tests
    ''' <summary>
    ''' These tests check a DeviceManifest's round trip through its .dsm file. WriteSample builds
    ''' and writes one full manifest, and each test then reads, damages or rewrites that file.
    ''' CertDer and CertPem are also used by DsmEditTests.
    ''' </summary>
    Public Class DeviceManifestTests
        ' Самоподписанный сертификат "CN=Test OEM" в DER, 387 байт (нечётная длина сдвигает имена на байт выравнивания)
        Friend Shared ReadOnly Property CertPem As String = "-----BEGIN CERTIFICATE-----" & vbLf & CertDer & vbLf & "-----END CERTIFICATE-----" & vbLf
        Friend Const CertDer As String = "MIIBfzCCASmgAwIBAgIUC0pe5R/TQPdCQ5yzHKDHFCxNK8MwDQYJKoZIhvcNAQELBQAwEzERMA8GA1UEAwwIVGVzdCBPRU0wIBcNMjYxMjE0MjEzNDEzWhgPMjEyNjExMjAyMTM0MTNaMBMxETAPBgNVBAMMCFRlc3QgT0VNMFwwDQYJKoZIhvcNAQEBBQADSwAwSAJBAM/tFaE/UAu01SUleE4VawnAstCL05nugmF8p3Ou8RD36CoRk5VhfFurCoTzI1d9ZRNf6I/WOcqLuDy/8PNhy8ECAwEAAaNTMFEwHQYDVR0OBBYEFMFud+dZF71dMMC/vSOfbFg7T5MlMB8GA1UdIwQYMBaAFMFud+dZF71dMMC/vSOfbFg7T5MlMA8GA1UdEwEB/wQFMAMBAf8wDQYJKoZIhvcNAQELBQADQQCxfuMxNdEvEyOipIt7FiObqb02uzlO68cAAsn9drlWFmFZ4JO3ipMTw2rzuh1aYSgdERUobgyhtL3IGh931pML"

        ' Манифест с файлами, зависимостью, shadow и сертификатом, записанный в dir
        Private Shared Function WriteSample(ByVal dir As String) As Global.OsBuilder.DeviceManifest
            ' The files are added out of name order, b.dll before a.txt, so that
            ' WriteThenReadGivesSameManifest can check that reading returns them sorted. The tests
            ' use m.FileName and m.Header after this function returns.
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.GuidPackage = Guid.NewGuid()
            m.GuidInterface = Guid.NewGuid()
            m.CPUIdentifier = &H1C2UI : m.OSVersion = 5UI : m.PlatformID = 7UI
            ' The VersionInfo arguments do not appear in order in the text. This value reads back
            ' as "5.2.21234.1", so the fourth argument prints third and the third argument prints
            ' last.
            m.Version = New Global.OsBuilder.VersionInfo(5, 2, 1, 21234)
            m.PreviousVersion = New Global.OsBuilder.VersionInfo(5, 2, 0, 20000)
            m.InterfaceVersion = New Global.OsBuilder.VersionInfo(1, 0, 0, 3)
            ' The flags, exe base and size given here are checked field by field against the
            ' second file entry read back, b.dll.
            m.AddFile("b.dll", &H20000003UI, &H10000000UI, 4096UI)
            m.AddFile("a.txt", &H10000000UI, 0UI, 12UI)
            m.AddDependent(New Guid("11111111-2222-3333-4444-555555555555"), New Global.OsBuilder.VersionInfo(5, 2, 0, 19000))
            m.AddShadow(New Guid("66666666-7777-8888-9999-000000000000"))
            m.AddCertificate(New X509Certificate(Convert.FromBase64String(CertDer)))
            m.Write(dir)
            Return m
        End Function

        <Fact>
        Public Sub WriteThenReadGivesSameManifest()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim m = WriteSample(dir)
            ' Read takes only the path, so every field below has to come from the bytes that Write
            ' put in the file.
            Dim back = Global.OsBuilder.DeviceManifest.Read(m.FileName)

            Assert.Equal("Pkg", back.Name)
            Assert.Equal(m.GuidPackage, back.GuidPackage)
            Assert.Equal(m.GuidInterface, back.GuidInterface)
            Assert.Equal(&H1C2UI, back.CPUIdentifier)
            Assert.Equal(7UI, back.PlatformID)
            Assert.Equal("5.2.21234.1", back.Version.ToString)
            Assert.Equal("5.2.20000.0", back.PreviousVersion.ToString)
            Assert.Equal("1.0.3.0", back.InterfaceVersion.ToString)
            ' Files comes back ordered by name, so index 1 at the next line is b.dll even though
            ' b.dll was added first.
            Assert.Equal({"a.txt", "b.dll"}, back.Files.Cast(Of Global.OsBuilder.ManifestFileEntry).Select(Function(f) f.Name).ToArray())
            Dim dll As Global.OsBuilder.ManifestFileEntry = back.Files(1)
            Assert.Equal(&H20000003UI, dll.Flags)
            Assert.Equal(&H10000000UI, dll.ExeBase)
            Assert.Equal(4096UI, dll.FileSize)
            Dim dep As Global.OsBuilder.DependentEntry = back.getDependentEntries(0)
            Assert.Equal(New Guid("11111111-2222-3333-4444-555555555555"), dep.guid)
            ' AddDependent is given only a GUID and a version, yet each dependent entry is
            ' expected to read back with a size of 28.
            Assert.Equal(28UI, dep.size)
            ' The build number 19000 is the fourth VersionInfo argument passed to AddDependent.
            Assert.Equal(19000US, dep.version.BuildNumber)
            Assert.Equal(New Guid("66666666-7777-8888-9999-000000000000"), back.getShadowEntries(0))
            Assert.False(back.CertDamaged)
            Assert.Equal("CN=Test OEM", back.Certificates(0).Subject)
        End Sub

        <Fact>
        Public Sub TruncatedManifestIsDamaged()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim m = WriteSample(dir)
            Dim bytes = File.ReadAllBytes(m.FileName)
            ' Cutting the last 10 bytes must make Read throw PkgException with NameDataIsInvalid.
            ' It must not return a shorter manifest.
            File.WriteAllBytes(m.FileName, bytes.Take(bytes.Length - 10).ToArray())
            Dim ex = Assert.Throws(Of Global.OsBuilder.PkgException)(Function() Global.OsBuilder.DeviceManifest.Read(m.FileName))
            Assert.Equal(Global.OsBuilder.PkgExceptionCodesEnum.NameDataIsInvalid, ex.AdditionalCode)
            m.Write(dir) ' пересоздание повреждённого файла
        End Sub

        <Fact>
        Public Sub UnreadableCertificateMarksCertDamaged()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim m = WriteSample(dir)
            Dim bytes = File.ReadAllBytes(m.FileName)
            ' Zeroing 16 bytes at the certificate block's offset must not make Read fail. The
            ' manifest still loads with both file entries, and only CertDamaged is set.
            Array.Clear(bytes, CInt(m.Header.dwCERTDataOffset), 16)
            File.WriteAllBytes(m.FileName, bytes)
            Dim back = Global.OsBuilder.DeviceManifest.Read(m.FileName)
            Assert.True(back.CertDamaged)
            Assert.Equal(2, back.Files.Count)
        End Sub

        <Fact>
        Public Sub ManifestWithLastCertificateDeletedReadsBack()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim m = WriteSample(dir)
            ' After the only certificate is deleted and the file rewritten, the empty certificate
            ' block must read back as zero certificates, not as damage.
            m.DeleteCertificate(m.Certificates(0))
            m.Write(dir)
            Assert.Equal(0, Global.OsBuilder.DeviceManifest.Read(m.FileName).Certificates.Count)
        End Sub

        <Fact>
        Public Sub CertificateAddedFromCerFile()
            Dim cer As String = Path.Combine(SampleKitchen.NewFolder(), "oem.cer")
            File.WriteAllBytes(cer, Convert.FromBase64String(CertDer))
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            ' The .cer file here holds raw DER bytes. Later the same path is overwritten with PEM
            ' text.
            m.AddCertificateFromFile(cer)
            Assert.Equal("CN=Test OEM", m.Certificates(0).Subject)
            ' Тот же сертификат в base64 (PEM) добавляется целиком
            File.WriteAllText(cer, CertPem)
            Dim pem As New Global.OsBuilder.DeviceManifest("Pkg")
            pem.AddCertificateFromFile(cer)
            ' Single fails unless exactly one certificate is present. So the whole PEM block must
            ' be parsed as one certificate.
            Assert.Equal("CN=Test OEM", pem.Certificates.Cast(Of X509Certificate).Single().Subject)
        End Sub

        <Fact>
        Public Sub PackageFolderWithOptionXml()
            Dim root As String = SampleKitchen.NewFolder()
            Dim pkgDir As String = Path.Combine(root, "SYS", "Pkg")
            Directory.CreateDirectory(pkgDir)
            Dim m = WriteSample(pkgDir)
            ' The arguments are the package GUID as text, the name, the group "Apps" and True. The
            ' True comes back as Options.Checked in the second Read, and the group and name make
            ' up the LogicalName "APPS\PKG".
            Dim opt As New Global.OsBuilder.DeviceManifestOption(m.GuidPackage.ToString, "Pkg", "Apps", True)
            opt.Tip = "tip"
            opt.Write(Path.Combine(pkgDir, "option.xml"))
            ' Элементы без пробелов между ними читаются так же
            Dim xml As String = File.ReadAllText(Path.Combine(pkgDir, "option.xml"))
            ' The file is rewritten in UTF-16 with all whitespace between tags removed, to show
            ' that the option reader does not depend on it.
            File.WriteAllText(Path.Combine(pkgDir, "option.xml"), Text.RegularExpressions.Regex.Replace(xml, ">\s+<", "><"), Text.Encoding.Unicode)

            ' With False as the third argument, option.xml is not applied. OptionExists stays
            ' False, and LogicalName is the folder path relative to root, "SYS\Pkg".
            Dim p = Global.OsBuilder.DevicePackage.Read(m.FileName, root, False)
            Assert.Equal(pkgDir, p.FullPath)
            Assert.Equal(m.GuidPackage, p.GuidPackage)
            Assert.Equal("Pkg", p.Manifest.Name)
            Assert.False(p.OptionExists)
            Assert.Equal(Path.Combine("SYS", "Pkg"), p.LogicalName)

            ' With True, the option file is read and LogicalName switches to the upper-cased group
            ' and name.
            p = Global.OsBuilder.DevicePackage.Read(m.FileName, root, True)
            Assert.True(p.Options.Checked)
            Assert.Equal("tip", p.Options.Tip)
            Assert.Equal("APPS\PKG", p.LogicalName)

            ' Ten zero bytes are not a valid manifest. DevicePackage.Read must still return a
            ' package, with Manifest set to Nothing, instead of throwing.
            File.WriteAllBytes(m.FileName, New Byte(9) {})
            Assert.Null(Global.OsBuilder.DevicePackage.Read(m.FileName, root, False).Manifest)
        End Sub
    End Class
End Namespace
