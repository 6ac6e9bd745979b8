Namespace OsBuilder.Tests
    Public Class RomTests
        ' Шаблон из трёх регионов, как его собирает RebuildTemplate: UL, XIP (тег ECEC), IMGFS
        ' (сигнатура) и FAT. Регион FILESYS держит своё число блоков, как в шаблоне устройства.
        <Fact>
        Public Sub Nb0ReadsBackWithSamePartitionsAndRegions()
            ' Each run gets its own folder under the temp path, named with a fresh GUID, so
            ' repeated or parallel runs do not share files.
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim ul As String = Path.Combine(dir, "UL.bin")
            Dim xip As String = Path.Combine(dir, "xip.bin")
            Dim imgfs As String = Path.Combine(dir, "imgfs.bin")
            ' The UL image is 0x4000 bytes, which is 32 sectors of 512. XIP is 0xA000 bytes (80
            ' sectors) and IMGFS is 0x12000 bytes (144 sectors). These lengths fix the sector
            ' offsets checked below.
            File.WriteAllBytes(ul, New Byte(&H3FFF) {})
            Dim x(&H9FFF) As Byte
            Text.Encoding.ASCII.GetBytes("ECEC").CopyTo(x, 64)
            File.WriteAllBytes(xip, x)
            Dim im(&H11FFF) As Byte
            Global.OsBuilder.mdl_CommonFunctions.Sign_IMGFS.CopyTo(im, 0)
            File.WriteAllBytes(imgfs, im)

            Dim rom As New Global.OsBuilder.RomClass(512UI, 64UI, 3)
            ' Only region 2 gets an explicit block count. Regions 0 and 1 keep whatever the
            ' constructor and partAdd give them, which the final check expects to be 3.
            rom.FlashRegionLogBlocks(2) = 8UI
            rom.partAdd(Global.OsBuilder.RomPartTypes.KernelLoader, ul)
            rom.partAdd(Global.OsBuilder.RomPartTypes.XipCompressed, xip)
            rom.partAdd(Global.OsBuilder.RomPartTypes.ImgFs, imgfs)
            ' This fourth partition has no source file, yet the read-back still counts it, so
            ' partCount is 4.
            rom.partAdd(4, "", 8)
            Dim nb0 As String = Path.Combine(dir, "ROM.nb0")
            rom.WriteRomFile(nb0)

            Dim back = Global.OsBuilder.RomClass.Read(nb0)
            Assert.Equal(4, back.partCount)
            For i As Integer = 1 To 4
                Assert.Equal(rom(i), back(i))
                Assert.True(back.partValid(i))
            Next
            ' Partition starts round up to multiples of 64 sectors. UL starts at sector 2 and ends
            ' at 34, so XIP starts at 64. XIP ends at 144, so IMGFS starts at 192. IMGFS ends at
            ' 336, so the last partition starts at 384.
            Assert.Equal({2UI, 64UI, 192UI, 384UI}, {back.partSectBefore(1), back.partSectBefore(2), back.partSectBefore(3), back.partSectBefore(4)})
            Assert.Equal(3UI, back.FlashRegionEntriesQty)
            For r As Integer = 0 To 2
                Assert.Equal(rom.FlashRegionType(r), back.FlashRegionType(r))
                Assert.Equal(rom.FlashRegionLogBlocks(r), back.FlashRegionLogBlocks(r))
            Next
            Assert.Equal({3UI, 3UI, 8UI}, {back.FlashRegionLogBlocks(0), back.FlashRegionLogBlocks(1), back.FlashRegionLogBlocks(2)})
        End Sub
    End Class
End Namespace
