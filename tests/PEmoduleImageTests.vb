Namespace OsBuilder.Tests
    Public Class PEmoduleImageTests
        <Fact>
        Public Sub ImageInfoReadWriteRoundTrip()
            Dim dir As String = SampleKitchen.NewModule(SampleKitchen.NewFolder())
            Dim before As Byte() = File.ReadAllBytes(Path.Combine(dir, "imageinfo.bin"))
            Dim img = Global.OsBuilder.PEmoduleImage.Read(dir, True)
            Assert.Equal(&H1F00000UI, img.e32_rom.e32_vbase)
            Assert.Equal(9US, img.e32_rom.e32_subsys)
            Assert.Equal(&H2000UI, img.e32_rom(5).rva)
            Assert.Equal(&H42000040UI, img.o32_rom(1).o32_flags)
            Assert.Equal(1, img.RelocSectionNumber)

            img.Write()
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(dir, "imageinfo.bin")))
            Assert.Equal(&H200L, New FileInfo(Path.Combine(dir, "S000")).Length)
            ' Модуль, прочитанный без секций, не записывается, и его файлы остаются
            Assert.ThrowsAny(Of Exception)(Sub() Global.OsBuilder.PEmoduleImage.Read(dir).Write())
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(dir, "imageinfo.bin")))
            Assert.Equal(&H200L, New FileInfo(Path.Combine(dir, "S000")).Length)
        End Sub

        <Fact>
        Public Sub RebaseMovesVbaseAndFixup()
            Dim dir As String = SampleKitchen.NewModule(SampleKitchen.NewFolder())
            Dim img = Global.OsBuilder.PEmoduleImage.Read(dir, True)
            img.Rebase(0UI, &H1E00000UI)
            img.Write()

            img = Global.OsBuilder.PEmoduleImage.Read(dir, True)
            Assert.Equal(&H1E00000UI, img.e32_rom.e32_vbase)
            Assert.Equal(&H1E01000UI, img.o32_rom(0).o32_realaddr)
            Assert.Equal(&H1E01100UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(dir, "S000")), &H10))
        End Sub
    End Class
End Namespace
