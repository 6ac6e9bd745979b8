Imports OsBuilder

Namespace OsBuilder.Tests
    Public Class SettingsTests
        <Fact>
        Public Sub WriteThenReadGivesTheSameSettings()
            ' Every changed setting is written to a fresh folder and then read into a new
            ' instance. Each assert checks that one value survived the round trip.
            Dim dir As String = SampleKitchen.NewFolder()
            Dim s As New SettingsIniClass
            s.OsBuilder.UseXipType = 2
            ' The command keeps its own quotes and the space in the path, so reading the ini must
            ' not strip them.
            s.OsBuilder.CmdFile = """/opt/my tools/build.cmd"""
            s.OsBuilder.RunCmdFile = True
            ' After Read the list must equal exactly this one entry, semicolon included.
            s.OsBuilder.Utilities.Add("Calc;calc.exe -x")
            ' Only the size and style change; the font name is taken from the current LogFont.
            s.OsBuilder.LogFont = New Drawing.Font(s.OsBuilder.LogFont.Name, 12, Drawing.FontStyle.Bold)
            ' ExcludeFiles is cleared first, so the read-back list is exactly a.dll and b.exe in
            ' that order.
            s.DsmBuild.ExcludeFiles.Clear()
            s.DsmBuild.ExcludeFiles.Add("a.dll")
            s.DsmBuild.ExcludeFiles.Add("b.exe")
            s.RelocEngine.Slot1Min = &H2100000UI
            s.ComplexRgu.ImportProvxml = True
            s.Write(dir)

            Dim r As New SettingsIniClass
            r.Read(dir)
            Assert.Equal(2UI, r.OsBuilder.UseXipType)
            Assert.Equal("""/opt/my tools/build.cmd""", r.OsBuilder.CmdFile)
            Assert.True(r.OsBuilder.RunCmdFile)
            Assert.Equal(New Object() {"Calc;calc.exe -x"}, r.OsBuilder.Utilities.ToArray())
            Assert.True(r.OsBuilder.LogFont.Bold)
            Assert.Equal(12.0F, r.OsBuilder.LogFont.Size)
            Assert.Equal(New Object() {"a.dll", "b.exe"}, r.DsmBuild.ExcludeFiles.ToArray())
            Assert.Equal(&H2100000UI, r.RelocEngine.Slot1Min)
            Assert.True(r.ComplexRgu.ImportProvxml)
        End Sub

        <Fact>
        Public Sub MissingKeysTakeTheirDefaults()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim ini As String = Path.Combine(dir, "OSBuilder.ini")
            ' One value is in single quotes and one in double quotes, with different spacing
            ' around the equals sign. The asserts below show both kinds of quote are removed.
            File.WriteAllLines(ini, {"[OSBuilder]", "RomFileName = 'rom.nb0'", "AllToOneName=""All"""})
            ' A missing key returns its type's default as text: 0 for int, False for bool, and an
            ' empty string with no type. A missing section behaves the same way.
            Assert.Equal("0", ReadIni(ini, "OSBuilder", "Missing", "int"))
            Assert.Equal("False", ReadIni(ini, "OSBuilder", "Missing", "bool"))
            Assert.Equal("", ReadIni(ini, "Nowhere", "Missing"))
            ' Section and key names match regardless of case.
            Assert.Equal("rom.nb0", ReadIni(ini, "osbuilder", "romfilename"))

            Dim r As New SettingsIniClass
            r.Read(dir)
            Assert.Equal("All", r.OsBuilder.AllToOneName)
            ' Keys absent from the file take their defaults: 0, True, XPR and -1.
            Assert.Equal(0UI, r.OsBuilder.UseXipType)
            Assert.True(r.OsBuilder.VmRomMakeFromXip)
            Assert.Equal("XPR", r.OsBuilder.BuildImgfsCompression)
            Assert.Equal(-1, r.OsBuilder.DefaultPagePool)
        End Sub
    End Class
End Namespace
