Imports OsBuilder

Namespace OsBuilder.Tests
    Public Class MainWindowTests
        Private Shared Function NewPackage(dir As String, ParamArray files() As String) As DevicePackage
            Dim pkg As New DevicePackage With {.GuidPackage = Guid.NewGuid(), .FullPath = Path.Combine(dir, Guid.NewGuid().ToString("N"))}
            Directory.CreateDirectory(pkg.FullPath)
            For Each f As String In files
                File.WriteAllText(Path.Combine(pkg.FullPath, f), f & " of " & pkg.GuidPackage.ToString, Text.Encoding.Unicode)
            Next
            Return pkg
        End Function

        <Fact>
        Public Sub InitflashfilesPreviewPutsTheDatFirstAndTheTxtsInListOrder()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim a As DevicePackage = NewPackage(dir, "initflashfiles.txt")
            Dim b As DevicePackage = NewPackage(dir, "initflashfiles.dat", "initflashfiles.txt")
            Dim notSelected As DevicePackage = NewPackage(dir, "initflashfiles.txt")
            Dim merged As String = frm_osBuilder.MergeInitflashfiles(New List(Of Guid) From {a.GuidPackage, b.GuidPackage}, {notSelected, b, a})
            Assert.Equal("initflashfiles.dat of " & b.GuidPackage.ToString & vbNewLine & vbNewLine &
                         "initflashfiles.txt of " & a.GuidPackage.ToString & vbNewLine &
                         "initflashfiles.txt of " & b.GuidPackage.ToString & vbNewLine, merged)
        End Sub

        <Fact>
        Public Sub TimeBombAutoSearchReplacesTheYearAndThenFindsNone()
            ' BL, then MOV R5, #2000 across the border of FindSignature's 1024-byte blocks.
            Dim s000 As String = Path.Combine(SampleKitchen.NewFolder(), "S000")
            Dim data(2047) As Byte
            Array.Copy(New Byte() {&HEB, &H7D, &H5E, &HA0, &HE3}, 0, data, 1021, 5)
            File.WriteAllBytes(s000, data)
            Settings.OsBuilder.TimeBombAutoSearch = True

            Assert.Equal("Найдено EB7D5EA0E3 по смещению 0x000003FD, заменено на EBBB5EA0E3" & vbNewLine, frm_osBuilder.RemoveTimeBomb(s000))
            Assert.Equal(New Byte() {&HEB, &HBB, &H5E, &HA0, &HE3}, File.ReadAllBytes(s000).Skip(1021).Take(5).ToArray())
            Assert.Equal("Тайм-бомба не найдена" & vbNewLine, frm_osBuilder.RemoveTimeBomb(s000))
        End Sub

        <Fact>
        Public Sub TimeBombSignatureModeReplacesEachFindOfTheSettingsPairs()
            Dim s000 As String = Path.Combine(SampleKitchen.NewFolder(), "S000")
            File.WriteAllBytes(s000, New Byte() {1, 2, 0, 1, 2})
            Settings.OsBuilder.TimeBombAutoSearch = False
            Settings.OsBuilder.TimeBomb = New ArrayList From {"0102;0A0B"}

            frm_osBuilder.RemoveTimeBomb(s000)
            Settings.OsBuilder.Init()

            Assert.Equal(New Byte() {&HA, &HB, 0, &HA, &HB}, File.ReadAllBytes(s000))
        End Sub
    End Class
End Namespace
