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

        <Fact>
        Public Sub GroupNodeMenuHidesCreateItemsOfPreviousPackage()
            Dim f = KitchenTests.OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            Dim tree As TreeView = KitchenTests.Ctl(f, "PkgTreeView")
            Dim items = {KitchenTests.Ctl(f, "cntPkgTree_InitflashfilesCreate"), KitchenTests.Ctl(f, "cntPkgTree_RegistryCreate")}
            Dim rightClick = Sub(n As TreeNode) f.GetType().GetMethod("PkgTreeView_NodeMouseClick", Flags).Invoke(f, {tree, New TreeNodeMouseClickEventArgs(n, MouseButtons.Right, 1, 0, 0)})
            ' У OEM_Apps нет ни initflashfiles.txt, ни .rgu: меню пакета предлагает создать оба
            rightClick(tree.Nodes(0).Nodes(0))
            Assert.All(items, Sub(i) Assert.True(i.Available))
            rightClick(tree.Nodes(0))
            Assert.All(items, Sub(i) Assert.False(i.Available))
            f.Dispose()
        End Sub

        <Fact>
        Public Sub MovingUngroupedPackageIntoGroupIsAConfigurationChange()
            Dim f = KitchenTests.OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            Dim tree As TreeView = KitchenTests.Ctl(f, "PkgTreeView")
            Dim def As TreeView = KitchenTests.Ctl(f, "PkgDefaultTreeView")
            tree.SelectedNode = tree.Nodes(0)
            def.SelectedNode = def.Nodes.Cast(Of TreeNode).First(Function(x) x.Text.EndsWith("PhoneRedist"))
            ' Как после сохранения конфигурации (открытие из option.xml считается изменением)
            f.ConfigChanged = False
            f.GetType().GetMethod("cntDefPkgTree_Move_Click", Flags).Invoke(f, {Nothing, EventArgs.Empty})
            Assert.True(tree.Nodes(0).Nodes.Cast(Of TreeNode).Any(Function(x) x.Text.EndsWith("PhoneRedist")))
            Assert.True(f.ConfigChanged)
            f.Dispose()
        End Sub

        <Fact>
        Public Sub ChosenBuildStaysSelectedAfterReopening()
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            For Each b As String In {"21109", "21110"}
                My.Computer.FileSystem.CopyDirectory(Path.Combine(root, "SYS"), Path.Combine(root, "SYS_" & b))
            Next
            ' Расширенный режим (-adv) показывает список сборок
            Global.OsBuilder.mdl_SettingsINI.Settings.SetAdvMode(True)
            Try
                Dim f = KitchenTests.OpenKitchen(root)
                Dim box As ToolStripComboBox = KitchenTests.Ctl(f, "btnPkgTreeBuildNumber")
                box.SelectedIndex = box.Items.IndexOf("Build - 21109")
                Assert.Equal("21109", f.CurrentBuild)
                Assert.Equal(Path.Combine(root, "SYS_21109"), f.SysFolderPath)
                f.Dispose()
            Finally
                Global.OsBuilder.mdl_SettingsINI.Settings.SetAdvMode(False)
            End Try
        End Sub

        <Fact>
        Public Sub BuildStoppedByMissingTemplateWritesLogAndEnablesWindow()
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            File.Delete(Path.Combine(root, "ROM", "ROM.tpl"))
            Dim f = KitchenTests.OpenKitchen(root)
            Assert.NotEmpty(KitchenTests.Answering(DialogResult.OK, Sub() KitchenTests.Ctl(f, "btnPkgTreeBuild").PerformClick()))
            Assert.Contains("Не найден шаблон", File.ReadAllText(Path.Combine(root, "Temp", "BuildLog.txt")))
            Assert.True(CType(KitchenTests.Ctl(f, "PkgTreeView"), TreeView).Enabled)
            f.Dispose()
        End Sub

        ' Редактор OEM.cer: после добавления сертификата удаляется выделенный (добавленный), а не первый
        <Fact>
        Public Sub CertificateEditorDeletesTheAddedCertificate()
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            Dim added As String = Path.Combine(root, "added.cer")
            File.WriteAllBytes(added, Convert.FromBase64String(DeviceManifestTests.CertDer))
            Using f As New Global.OsBuilder.frm_defcertsEdit(Path.Combine(root, "OEM", "OEM.cer"), False, Nothing)
                f.Show()
                KitchenTests.Answering(DialogResult.OK, Sub() f.mnu_CertAdd.PerformClick(), fileName:=added)
                f.mnu_CertDel.PerformClick()
                Assert.Equal("CN=OEM", CStr(f.grdCerts.Rows.Cast(Of DataGridViewRow).Single().Cells(0).Value))
                ' Файл сертификата в base64 (PEM) добавляется
                File.WriteAllText(added, DeviceManifestTests.CertPem)
                Assert.Empty(KitchenTests.Answering(DialogResult.OK, Sub() f.mnu_CertAdd.PerformClick(), fileName:=added))
                Assert.Equal(2, f.grdCerts.Rows.Count)
            End Using
        End Sub
    End Class
End Namespace
