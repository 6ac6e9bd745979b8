
Namespace OsBuilder.Tests
    Public Class RebaseTests
        ' Дамп: .VM и .ROM, библиотека test.dll в слоте 1 (03F00000, фиксап в S000 на 03F01100) и
        ' манифест без ISLOW. Слот 1 заполнен до Slot1Min, поэтому модуль уходит в слот 0.
        Private Shared Function WriteDump() As String
            Dim dump As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"), "Dump")
            Dim vmDir As String = Path.Combine(dump, ".VM")
            Dim romDir As String = Path.Combine(dump, ".ROM")
            Directory.CreateDirectory(vmDir) : Directory.CreateDirectory(romDir)

            Dim vm As New Global.OsBuilder._VMClass
            vm.Slot0 = &H1F00000UI : vm.Slot1 = &H2020000UI : vm.Slot60 = &H7A000000UI : vm.RamEnd = &H83000000UI
            vm.Write(vmDir)
            Dim rom As New Global.OsBuilder._ROMClass
            rom.Slot0DllBase = &H1F00000UI : rom.Slot1DllBase = &H2020000UI : rom.Slot60DllBase = &H7A000000UI
            rom.RomCount = 2
            rom(0) = &H1F00000UI : rom.RomHi(0) = &H1F00000UI
            rom(1) = &H1F00000UI : rom.RomHi(1) = &H2000000UI
            rom.Write(romDir)

            Dim img = Global.OsBuilder.PEmoduleImage.Read(SampleKitchen.NewModule(dump), True)
            img.Rebase(&H3F00000UI, &H3F00000UI)
            img.Write()

            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.GuidPackage = Guid.NewGuid()
            m.Version = New Global.OsBuilder.VersionInfo(5, 2, 1, 21234)
            m.AddFile("test.dll", Global.OsBuilder.CeModuleFlags.ROMMODULE_LIBRARY, &H3F00000UI, &H3000UI)
            m.Write(dump)
            Return dump
        End Function

        <Fact>
        Public Sub RelocationMovesModulePatchesRomAndManifestAndWritesMap()
            Dim dump As String = WriteDump()
            Using frm As New Global.OsBuilder.frm_rebaseMain(dump, True)
                frm.Relocate()
                Assert.Equal("", frm.ErrorResult)
            End Using

            Dim img = Global.OsBuilder.PEmoduleImage.Read(Path.Combine(dump, "test.dll"), True)
            Assert.Equal(&H1EF0000UI, img.e32_rom.e32_vbase)
            Assert.Equal(&H1EF1100UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(dump, "test.dll", "S000")), &H10))
            Assert.Equal(&H1EF0000UI, Global.OsBuilder._ROMClass.Read(Path.Combine(dump, ".ROM")).Slot0DllBase)
            Dim m = Global.OsBuilder.DeviceManifest.Read(Directory.GetFiles(dump, "*.dsm")(0))
            Assert.NotEqual(0UI, m.Files(0).Flags And Global.OsBuilder.CeModuleFlags.ROMMODULE_ISLOW)
            Assert.Contains("test.dll", File.ReadAllText(Path.Combine(Path.GetDirectoryName(dump), "DumpMap.txt")))
        End Sub
    End Class
End Namespace
