Namespace OsBuilder.Tests
    Public Class XipTests
        Private Const PhysFirst As UInteger = &H80000000UI

        Private Shared Function NewFolder() As String
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Return dir
        End Function

        ' XIP в раскладке frm_portXip: заголовок раздела, ROMHDR, TOC модулей и файлов, e32/o32,
        ' данные секций, запись копирования и имена; nk.exe с одной секцией (sec0), файл - манифест.
        Private Shared Function WriteXip(ByVal dir As String, ByVal sec0 As Byte()) As String
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.GuidPackage = Guid.NewGuid()
            m.Version = New Global.OsBuilder.VersionInfo(5, 2, 1, 21234)
            m.AddFile("a.txt", &H10000000UI, 0UI, 12UI)
            m.Write(dir)

            Dim phdr(4095) As Byte
            Text.Encoding.ASCII.GetBytes("ECEC").CopyTo(phdr, 64)
            File.WriteAllBytes(Path.Combine(dir, "parthdr.bin"), phdr)
            Dim partHDR = Global.OsBuilder.PartHeaderClass.Read(Path.Combine(dir, "parthdr.bin"))
            partHDR.RomHdrOffset = &H1000UI
            partHDR.RomHdrAddr = PhysFirst + &H1000UI

            Dim hdr As New Global.OsBuilder.RomHeaderClass
            hdr.physFirst = PhysFirst : hdr.physLast = PhysFirst + &H4000UI
            hdr.RAMStart = &H81000000UI : hdr.RAMEnd = &H82000000UI
            hdr.modules = 1 : hdr.files = 1 : hdr.CopyEntries = 1 : hdr.CopyOffset = PhysFirst + &H1200UI

            ' Модуль nk.exe в папке, как его читает frm_portXip: imageinfo.bin (e32 и одна o32) и S000
            Dim nkDir As String = Path.Combine(dir, "nk.exe")
            Directory.CreateDirectory(nkDir)
            Using iw As New BinaryWriter(File.Create(Path.Combine(nkDir, "imageinfo.bin")))
                iw.Write(CUShort(1)) : iw.Write(CUShort(0)) : iw.Write(0UI) : iw.Write(&H80100000UI)
                iw.Write(CUShort(5)) : iw.Write(CUShort(2))
                iw.Write(New Byte(111 - 16) {})
                For Each v As UInteger In {&H200UI, &H1000UI, CUInt(sec0.Length), PhysFirst + &H2000UI, &H81000000UI, &HC0000040UI}
                    iw.Write(v)
                Next
            End Using
            File.WriteAllBytes(Path.Combine(nkDir, "S000"), sec0)
            Dim pkg = Global.OsBuilder.PEmoduleImage.Read(nkDir, True)
            Dim o32 = pkg.o32_rom(0)
            Dim mEntry As New Global.OsBuilder.ModuleEntryClass
            mEntry.ModuleName = "nk.exe" : mEntry.E32Offset = PhysFirst + &H1300UI : mEntry.O32Offset = PhysFirst + &H1370UI
            mEntry.NameOffset = PhysFirst + &H1400UI : mEntry.LoadOffset = o32.o32_dataptr
            Dim ce = o32.CopyEntry

            Dim fEntry As New Global.OsBuilder.FileEntryClass(New FileInfo(m.FileName))
            fEntry.LoadOffset = PhysFirst + &H3000UI : fEntry.FileNameOffset = PhysFirst + &H1410UI

            Dim xipFile As String = Path.Combine(dir, "xip_new.bin")
            Using bw As New BinaryWriter(File.Create(xipFile), Text.Encoding.Unicode)
                bw.Write(New Byte(&H3FFF) {})
                bw.BaseStream.Position = 0 : partHDR.Write(bw)
                bw.BaseStream.Position = partHDR.RomHdrOffset : hdr.Write(bw)
                mEntry.Write(bw)
                fEntry.Write(bw)
                bw.BaseStream.Position = mEntry.E32Offset - PhysFirst : pkg.e32_rom.Write(bw)
                bw.BaseStream.Position = mEntry.O32Offset - PhysFirst : o32.Write(bw)
                bw.BaseStream.Position = o32.o32_dataptr - PhysFirst : bw.Write(pkg.Section(0))
                bw.BaseStream.Position = mEntry.NameOffset - PhysFirst : mEntry.WriteName(bw)
                bw.BaseStream.Position = hdr.CopyOffset - PhysFirst : ce.Write(bw)
                bw.BaseStream.Position = fEntry.LoadOffset - PhysFirst : bw.Write(File.ReadAllBytes(m.FileName))
                bw.BaseStream.Position = fEntry.FileNameOffset - PhysFirst : fEntry.WriteName(bw)
            End Using
            Return xipFile
        End Function

        <Fact>
        Public Sub XipReadsBackModulesFilesAndManifests()
            Dim dir As String = NewFolder()
            Dim xip = Global.OsBuilder.XipClass.Read(WriteXip(dir, New Byte(&HFF) {}))

            Assert.False(xip.IsInvalid)
            Assert.Equal(0, xip.indexOfModule("NK.EXE"))
            Dim dsmName As String = xip.Files(0).FileName
            Assert.EndsWith(".dsm", dsmName)
            Assert.Equal(0, xip(dsmName))
            Assert.Equal("Pkg", xip.dsmData(0).Name)
            Assert.Equal(1, xip.dsmFiles.Count)
            Assert.Equal("nk.exe", xip.CopyEntries(0).ModuleName)
            Assert.Equal(&H2000UI, xip.nkSection0Start)
            Assert.Contains(Path.GetFileNameWithoutExtension(dsmName) & ".dsm  Pkg", xip.ToText)
        End Sub

        <Fact>
        Public Sub XipWithoutTagIsInvalid()
            Dim dir As String = NewFolder()
            Dim xipFile As String = WriteXip(dir, New Byte(&HFF) {})
            Dim bytes = File.ReadAllBytes(xipFile)
            bytes(64) = &HFF
            File.WriteAllBytes(xipFile, bytes)
            Assert.True(Global.OsBuilder.XipClass.Read(xipFile).IsInvalid)
        End Sub

        ' PXA270: частота CPU найдена, дата в командах нет - WriteData пишет частоту и не трогает начало файла
        <Fact>
        Public Sub PxaCpuSpeedIsWrittenBackWithoutDateInCode()
            Dim dir As String = NewFolder()
            Dim sec0(&HFF) As Byte
            Global.OsBuilder.mdl_CommonFunctions.Sign_PxaCPUSpeed.CopyTo(sec0, &H40)
            BitConverter.GetBytes(&H13A00E2103800E21L).CopyTo(sec0, &H40 + 9)
            Dim xipFile As String = WriteXip(dir, sec0)
            Dim head = File.ReadAllBytes(xipFile).Take(&H40).ToArray()

            Dim xip = Global.OsBuilder.XipClass.Read(xipFile)
            Assert.True(xip.IsIntelPXA270)
            Assert.Equal("416", xip.nkRomCpuSpeed)
            xip.nkRomCpuSpeed = "624"
            xip.WriteData(xipFile)

            Assert.Equal("624", Global.OsBuilder.XipClass.Read(xipFile).nkRomCpuSpeed)
            Assert.Equal(head, File.ReadAllBytes(xipFile).Take(&H40).ToArray())
        End Sub
    End Class
End Namespace
