Namespace OsBuilder.Tests
    Public Class PEmoduleImageTests
        ' A slot 0 library at 01F00000: S000 holds a fixup at offset 10 pointing to 01F01100,
        ' S001 is the relocation section with that one fixup (rva 1010).
        Private Shared Function NewModule() As String
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"), "test.dll")
            Directory.CreateDirectory(dir)
            Using bw As New BinaryWriter(File.Create(Path.Combine(dir, "imageinfo.bin")))
                bw.Write(CUShort(2)) : bw.Write(CUShort(&H2102))
                For Each v As UInteger In {&H1234UI, &H1F00000UI}
                    bw.Write(v)
                Next
                bw.Write(CUShort(5)) : bw.Write(CUShort(2))
                For Each v As UInteger In {&H10000UI, &H3000UI, &H300UI, &H40UI, &H4A000000UI}
                    bw.Write(v)
                Next
                For i As UInteger = 0 To 8
                    bw.Write(If(i = 5, &H2000UI, &H100UI + i)) : bw.Write(If(i = 5, &HCUI, &H10UI + i))
                Next
                bw.Write(CUShort(9)) : bw.Write(CUShort(0))
                For Each v As UInteger In {&H1000UI, &H1000UI, &H200UI, 0UI, &H1F01000UI, &H60000020UI,
                                           &HCUI, &H2000UI, &H10UI, 0UI, &H1F02000UI, &H42000040UI}
                    bw.Write(v)
                Next
            End Using
            Dim s0(&H1FF) As Byte
            BitConverter.GetBytes(&H1F01100UI).CopyTo(s0, &H10)
            File.WriteAllBytes(Path.Combine(dir, "S000"), s0)
            File.WriteAllBytes(Path.Combine(dir, "S001"), New Byte() {0, 0, 3, 0, &H70, &H80, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0})
            Return dir
        End Function

        <Fact>
        Public Sub ImageInfoReadWriteRoundTrip()
            Dim dir As String = NewModule()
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
        End Sub

        <Fact>
        Public Sub RebaseMovesVbaseAndFixup()
            Dim dir As String = NewModule()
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
