Namespace OsBuilder.Tests
    Public Class XipTests
        <Fact>
        Public Sub XipReadsBackModulesFilesAndManifests()
            Dim dir As String = SampleKitchen.NewFolder()
            ' Section 0 is 256 zero bytes, so only the structures laid out by WriteXip are in
            ' play.
            Dim xip = Global.OsBuilder.XipClass.Read(SampleKitchen.WriteXip(dir, New Byte(&HFF) {}))

            Assert.False(xip.IsInvalid)
            ' Module lookup ignores case: NK.EXE finds nk.exe at index 0.
            Assert.Equal(0, xip.indexOfModule("NK.EXE"))
            Dim dsmName As String = xip.Files(0).FileName
            Assert.EndsWith(".dsm", dsmName)
            ' The default property maps a file name to its index. The manifest is the only file,
            ' so the index is 0.
            Assert.Equal(0, xip(dsmName))
            Assert.Equal("Pkg", xip.dsmData(0).Name)
            Assert.Equal(1, xip.dsmFiles.Count)
            Assert.Equal("nk.exe", xip.CopyEntries(0).ModuleName)
            ' 0x2000 is nk's section 0 data pointer, PhysFirst+0x2000, minus PhysFirst.
            Assert.Equal(&H2000UI, xip.nkSection0Start)
            ' The slot bounds read back as the addresses the two libraries were rebased to in
            ' WriteXip.
            Assert.Equal(&H3FF0000UI, xip.Slot1Bound)
            Assert.Equal(&H1F40000UI, xip.Slot0Bound)
            Assert.Contains(Path.GetFileNameWithoutExtension(dsmName) & ".dsm  Pkg", xip.ToText)
        End Sub

        <Fact>
        Public Sub XipWithoutTagIsInvalid()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim xipFile As String = SampleKitchen.WriteXip(dir, New Byte(&HFF) {})
            Dim bytes = File.ReadAllBytes(xipFile)
            ' Offset 64 is the first byte of the ECEC tag written by WriteXip. Overwriting it
            ' alone is enough for Read to mark the image invalid.
            bytes(64) = &HFF
            File.WriteAllBytes(xipFile, bytes)
            Assert.True(Global.OsBuilder.XipClass.Read(xipFile).IsInvalid)
        End Sub

        ' PXA270: частота CPU найдена, дата в командах нет - WriteData пишет частоту и не трогает начало файла
        <Fact>
        Public Sub PxaCpuSpeedIsWrittenBackWithoutDateInCode()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim sec0(&HFF) As Byte
            ' Section 0 carries the speed signature and the 8-byte value after it, but no speed
            ' text and no kernel-date signature.
            Global.OsBuilder.mdl_CommonFunctions.Sign_PxaCPUSpeed.CopyTo(sec0, &H40)
            BitConverter.GetBytes(&H13A00E2103800E21L).CopyTo(sec0, &H40 + 9)
            Dim xipFile As String = SampleKitchen.WriteXip(dir, sec0)
            ' The first 0x40 bytes are kept to show that WriteData leaves the start of the file
            ' untouched.
            Dim head = File.ReadAllBytes(xipFile).Take(&H40).ToArray()

            Dim xip = Global.OsBuilder.XipClass.Read(xipFile)
            Assert.True(xip.IsIntelPXA270)
            ' This section has no 416Mhz text, so the 416 can only come from the signature and the
            ' value after it.
            Assert.Equal("416", xip.nkRomCpuSpeed)
            xip.nkRomCpuSpeed = "624"
            xip.WriteData(xipFile)

            Assert.Equal("624", Global.OsBuilder.XipClass.Read(xipFile).nkRomCpuSpeed)
            Assert.Equal(head, File.ReadAllBytes(xipFile).Take(&H40).ToArray())
        End Sub
    End Class
End Namespace
