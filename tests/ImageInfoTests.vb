Namespace OsBuilder.Tests
    ''' <summary>
    ''' These tests write and read imageinfo.bin in both layouts, telling them apart by file size.
    ''' </summary>
    Public Class ImageInfoTests
        <Fact>
        Public Sub RomImageInfoKeepsBothLayouts()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim rom As New Global.OsBuilder._ROMClass
            rom.Slot0DllBase = &H1000000UI
            rom.Slot1DllBase = &H2000000UI
            rom.Slot60DllBase = &H7A100000UI
            rom.RomCount = 2
            ' The default indexed property sets each ROM's low address, and RomHi sets its high
            ' address.
            rom(0) = &H80000000UI : rom.RomHi(0) = &H80100000UI
            rom(1) = &H81000000UI : rom.RomHi(1) = &H81200000UI

            rom.Write(dir)
            ' The default layout is 28 bytes. It reads back as not WM65, and Slot60DllBase
            ' 0x7A100000 comes back as 0x7A000000.
            Assert.Equal(28L, New FileInfo(Path.Combine(dir, "imageinfo.bin")).Length)
            Dim back = Global.OsBuilder._ROMClass.Read(dir)
            Assert.False(back.IsWM65)
            Assert.Equal(&H7A000000UI, back.Slot60DllBase)
            Assert.Equal(&H81200000UI, back.RomHi(1))

            ' The WM65 layout takes 36 bytes and keeps Slot60DllBase exactly as written.
            rom.Write(dir, True)
            Assert.Equal(36L, New FileInfo(Path.Combine(dir, "imageinfo.bin")).Length)
            back = Global.OsBuilder._ROMClass.Read(dir)
            Assert.True(back.IsWM65)
            Assert.Equal(&H7A100000UI, back.Slot60DllBase)
            Assert.Equal(&H81000000UI, back(1))
        End Sub

        <Fact>
        Public Sub VmImageInfoKeepsBothLayouts()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim vm As New Global.OsBuilder._VMClass
            vm.Slot0 = &H1000000UI : vm.Slot60 = &H7A200000UI : vm.RamEnd = &H83000000UI
            vm.Write(dir)
            ' The VM default layout is 16 bytes. Here Slot60 0x7A200000 reads back as 0x7A000000,
            ' while RamEnd is kept.
            Assert.Equal(16L, New FileInfo(Path.Combine(dir, "imageinfo.bin")).Length)
            Dim back = Global.OsBuilder._VMClass.Read(dir)
            Assert.Equal(&H7A000000UI, back.Slot60)
            Assert.Equal(&H83000000UI, back.RamEnd)
            ' In the WM65 layout, Slot60 survives unchanged.
            vm.Write(dir, True)
            back = Global.OsBuilder._VMClass.Read(dir)
            Assert.True(back.IsWM65)
            Assert.Equal(&H7A200000UI, back.Slot60)
            Assert.Equal(&H83000000UI, back.RamEnd)
        End Sub

        <Fact>
        Public Sub RomImageInfoOfAnotherSizeIsRefused()
            Dim dir As String = SampleKitchen.NewFolder()
            ' A 32-byte file matches neither 28 nor 36 bytes. Read must throw exactly
            ' System.Exception, since Assert.Throws does not accept subclasses.
            File.WriteAllBytes(Path.Combine(dir, "imageinfo.bin"), New Byte(31) {})
            Assert.Throws(Of Exception)(Function() Global.OsBuilder._ROMClass.Read(dir))
        End Sub
    End Class
End Namespace
