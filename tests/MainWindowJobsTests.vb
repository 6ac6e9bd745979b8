Imports System.Windows.Forms

Namespace OsBuilder.Tests
    ''' <summary>
    ''' Работа главного окна на образцовой кухне: язык, повторное открытие папки, чтение конфигурации.
    ''' </summary>
    Public Class MainWindowJobsTests
        Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

        Private Shared Function Struck(ByVal f As Form, ByVal pkg As String) As Boolean
            Dim n As TreeNode = CType(KitchenTests.Ctl(f, "PkgDefaultTreeView"), TreeView).Nodes.Cast(Of TreeNode).First(Function(x) x.Text.EndsWith(pkg))
            Return n.NodeFont IsNot Nothing AndAlso n.NodeFont.Strikeout
        End Function

        <Fact>
        Public Sub LanguageChangeStrikesOutTheOtherLanguage()
            Dim f = KitchenTests.OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            Assert.True(Struck(f, "BASE_LANG_0419"))
            KitchenTests.Ctl(f, "btnPkgTreeLang").SelectedIndex = 1
            Assert.True(Struck(f, "BASE_LANG_0409"))
            Assert.False(Struck(f, "BASE_LANG_0419"))
            f.Dispose()
        End Sub

        <Fact>
        Public Sub OpeningFolderOrConfigurationDropsPreviousValues()
            Dim f = KitchenTests.OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            ' Конфигурация без списка RECMOD, прочитанная после добавления модуля в список, очищает его
            Dim cfg As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
            f.GetType().GetMethod("WriteConfig", Flags).Invoke(f, {cfg, ""})
            Dim recmod As ArrayList = f.GetType().GetField("ConfigRecmodList", Flags).GetValue(f)
            recmod.Add("drv.dll")
            f.GetType().GetMethod("ReadConfig", Flags).Invoke(f, {cfg})
            Assert.Empty(f.GetType().GetField("ConfigRecmodList", Flags).GetValue(f))
            ' Вторая кухня без boot.rgu и без ril.dll: путь boot.rgu и версия CE первой не переходят к ней
            Dim other As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            File.Delete(Path.Combine(other, "ROM", "XIP", "boot.rgu"))
            Directory.Delete(Path.Combine(other, "SYS", "PhoneRedist", "ril.dll"), True)
            f.GetType().GetMethod("OpenRootFolder", Flags).Invoke(f, {other, "", ""})
            Assert.Contains("Не найден файл boot.rgu", KitchenTests.Ctl(f, "txtLog").Text)
            Assert.Equal("", KitchenTests.Ctl(f, "lblDefPkgTreeCEVersion").Text)
            f.Dispose()
        End Sub
    End Class
End Namespace
