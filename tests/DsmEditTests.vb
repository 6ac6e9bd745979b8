Namespace OsBuilder.Tests
    Public Class DsmEditTests
        ' Манифест с флагами 1 открывается в редакторе с теми же флагами
        <Fact>
        Public Sub OpeningKeepsPackageFlags()
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.Flags = 1UI
            m.Write(dir)
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.OpenDsm(m.FileName)
                Assert.Equal(1UI, f.dmData.Flags)
            End Using
        End Sub

        ' Манифест образцовой кухни проходит проверку полей перед сохранением: тип процессора известен
        <Fact>
        Public Sub SampleKitchenManifestPassesSaveCheck()
            Dim pkg As String = Path.Combine(SampleKitchen.Write(SampleKitchen.NewFolder()), "OEM", "OEM_Apps")
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.OpenDsm(Directory.GetFiles(pkg, "*.dsm")(0))
                Dim ok As Boolean
                Assert.Empty(KitchenTests.Answering(Windows.Forms.DialogResult.OK, Sub() ok = f.GetType().GetMethod("CheckFields", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)))
                Assert.True(ok)
            End Using
        End Sub
    End Class
End Namespace
