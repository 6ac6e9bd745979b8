Imports System.Text

Namespace OsBuilder.Tests
    Public Class RegComplexTests
        ' Файл .rgu пакета root\pkg в UTF-16, как его пишут кухни
        Private Shared Function WriteRgu(ByVal root As String, ByVal pkg As String, ByVal name As String, ByVal ParamArray lines As String()) As String
            Dim dir As String = Path.Combine(root, pkg)
            Directory.CreateDirectory(dir)
            Dim f As String = Path.Combine(dir, name)
            File.WriteAllText(f, "REGEDIT4" & vbCrLf & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf, Encoding.Unicode)
            Return f
        End Function

        ' Три пакета: A задаёт ключи, B переопределяет Name из A, C удаляет ключ Old из A
        Private Shared Function ImportThree(ByVal root As String) As Global.OsBuilder.RegComplex
            Dim a = WriteRgu(root, "PkgA", "a.rgu",
                "[HKEY_LOCAL_MACHINE\Software\Test]", """Name""=""Alpha""", """Count""=dword:00000001",
                "[HKEY_LOCAL_MACHINE\Software\Old\Sub]", """X""=dword:2",
                "[HKEY_LOCAL_MACHINE\Software\OldStuff]", """Keep""=dword:1",
                "[HKEY_CURRENT_USER\ControlPanel]", """Volume""=dword:5")
            Dim b = WriteRgu(root, "PkgB", "b.rgu", "[HKEY_LOCAL_MACHINE\Software\Test]", """Name""=""Beta""")
            Dim c = WriteRgu(root, "PkgC", "c.rgu", "[-HKEY_LOCAL_MACHINE\Software\Old]")
            Dim rc As New Global.OsBuilder.RegComplex
            rc.RootPath = root
            For Each f In {a, b, c}
                rc.Import(f)
            Next
            Return rc
        End Function

        <Fact>
        Public Sub ImportOfThreePackagesKeepsOverridesAndDeletions()
            Dim root As String = SampleKitchen.NewFolder()
            Dim rc = ImportThree(root)

            Dim test = rc("HKEY_LOCAL_MACHINE\SOFTWARE\TEST")
            Assert.Equal("""Beta""", test.Parameter("""Name""").Value)
            Assert.Equal(Global.OsBuilder.RegValueType.REG_DWORD, test.Parameter("""Count""").Type)
            Assert.True(test.ContainsUpdatedParameters)
            Dim history = test.Parameter("""Name""").Updates.Cast(Of Global.OsBuilder.RegParamUpdateEntry)().ToList()
            Assert.Equal({"""Alpha""", """Beta"""}, history.Select(Function(u) u.value).ToArray())
            Assert.Equal({"PkgA", "PkgB"}, history.Select(Function(u) u.package).ToArray())
            Assert.Equal({"a.rgu", "b.rgu"}, history.Select(Function(u) u.file).ToArray())
            Assert.Equal({"4", "4"}, history.Select(Function(u) u.linenumber).ToArray())
            Assert.False(rc("HKEY_CURRENT_USER\CONTROLPANEL").ContainsUpdatedParameters)

            ' Удалён ключ Old со всеми подключами; соседний OldStuff с тем же началом имени остаётся
            Assert.False(rc.KeyExists("HKEY_LOCAL_MACHINE\Software\Old"))
            Assert.False(rc.KeyExists("HKEY_LOCAL_MACHINE\Software\Old\Sub"))
            Assert.True(rc.KeyExists("HKEY_LOCAL_MACHINE\Software\OldStuff"))
            ' Предки добавлены пустыми ключами: HKCU, HKCU\ControlPanel, HKLM, Software, OldStuff, Test
            Assert.Equal(6, rc.KeysCount)
            ' Ключ Old, удалённый пакетом C, добавлен снова и снова удалён
            rc.Import(WriteRgu(root, "PkgD", "d.rgu", "[HKEY_LOCAL_MACHINE\Software\Old]", """Y""=dword:3", "[-HKEY_LOCAL_MACHINE\Software\Old]"))
            Assert.False(rc.KeyExists("HKEY_LOCAL_MACHINE\Software\Old"))
        End Sub

        ' provxml пакета в просмотре реестра: параметр после вложенного ключа остаётся в своём ключе
        <Fact>
        Public Sub ProvxmlParmAfterChildKeyStaysInItsKey()
            Dim root As String = SampleKitchen.NewFolder()
            Dim xml As String = Path.Combine(root, "a.provxml")
            File.WriteAllText(xml, "<wap-provisioningdoc><characteristic type=""Registry""><characteristic type=""HKLM\Software\Prov"">" &
                "<characteristic type=""Child""><parm name=""Inner"" value=""1"" datatype=""integer""/></characteristic>" &
                "<parm name=""Outer"" value=""x"" datatype=""string""/></characteristic></characteristic></wap-provisioningdoc>")
            Dim rc As New Global.OsBuilder.RegComplex
            Dim rgu As String = Path.Combine(root, "a.rgu")
            rc.ConvertProvxml(xml, rgu)
            rc.Import(rgu, xml)
            Assert.Equal("""x""", rc("HKEY_LOCAL_MACHINE\SOFTWARE\PROV").Parameter("""Outer""").Value)
            Assert.Equal(1, rc("HKEY_LOCAL_MACHINE\SOFTWARE\PROV\CHILD").ParametersCount)
        End Sub

        <Fact>
        Public Sub ExportRguWritesSortedKeysAndSplitsUserKeys()
            Dim root = SampleKitchen.NewFolder()
            Dim rc = ImportThree(root)
            Dim all = Path.Combine(root, "all.rgu")
            Dim def = Path.Combine(root, "default.rgu")
            Dim usr = Path.Combine(root, "user.rgu")
            rc.ExportRGU(all)
            rc.ExportRGU(def, Global.OsBuilder.RegExportOptions.ExportForDefaultHV)
            rc.ExportRGU(usr, Global.OsBuilder.RegExportOptions.ExportForUserHV)

            Dim hkcu = {"[HKEY_CURRENT_USER]", "[HKEY_CURRENT_USER\ControlPanel]", """Volume""=dword:5"}
            Dim hklm = {"[HKEY_LOCAL_MACHINE]", "[HKEY_LOCAL_MACHINE\Software]",
                "[HKEY_LOCAL_MACHINE\Software\OldStuff]", """Keep""=dword:1",
                "[HKEY_LOCAL_MACHINE\Software\Test]", """Count""=dword:00000001", """Name""=""Beta"""}
            Dim head = {"REGEDIT4", ""}
            Assert.Equal(head.Concat(hkcu).Concat(hklm).Concat({""}), File.ReadAllLines(all, Encoding.Unicode))
            Assert.Equal(head.Concat(hklm).Concat({""}), File.ReadAllLines(def, Encoding.Unicode))
            Assert.Equal(head.Concat(hkcu).Concat({""}), File.ReadAllLines(usr, Encoding.Unicode))
        End Sub

        ' "Экспорт" и "Экспорт (для удаления)" в просмотре реестра берут ключ и его подключи, но не соседний ключ с тем же началом имени
        <Fact>
        Public Sub PreviewExportTakesKeyAndSubkeysOnly()
            Dim root = SampleKitchen.NewFolder()
            Dim rc As New Global.OsBuilder.RegComplex
            rc.Import(WriteRgu(root, "Pkg", "a.rgu", "[HKEY_LOCAL_MACHINE\Drivers\Sub]", """A""=dword:1", "[HKEY_LOCAL_MACHINE\DriversExtra]", """B""=dword:2"))
            Using f As New Global.OsBuilder.frm_regView1(rc)
                f.regTree.SelectedNode = f.regTree.Nodes.Find("HKEY_LOCAL_MACHINE\DRIVERS", True)(0)
                For Each item As Windows.Forms.ToolStripMenuItem In {f.cnt_KeysExport, f.cnt_KeysExportDel}
                    f.dlgFileSave.FileName = Path.Combine(root, item.Name & ".rgu")
                    KitchenTests.Answering(Windows.Forms.DialogResult.OK, Sub() item.PerformClick())
                    Dim text As String = File.ReadAllText(f.dlgFileSave.FileName, Encoding.Unicode)
                    Assert.Contains("HKEY_LOCAL_MACHINE\Drivers\Sub]", text)
                    Assert.DoesNotContain("DriversExtra", text)
                Next
            End Using
        End Sub

        ' Поиск по именам и значениям: повторный поиск переходит к следующему совпадению значения
        <Fact>
        Public Sub FindInNamesAndValuesMovesToNextValue()
            Dim rc As New Global.OsBuilder.RegComplex
            rc.Import(WriteRgu(SampleKitchen.NewFolder(), "Pkg", "a.rgu", "[HKEY_LOCAL_MACHINE\Test]", """A""=""foo""", """B""=""foo"""))
            Using f As New Global.OsBuilder.frm_regView1(rc) With {.ShowAllRegKeys = True}
                f.Show()
                f.mnu_edit_find.PerformClick()
                Dim find = CType(f.OwnedForms.Single(), Global.OsBuilder.frm_regFind1)
                find.chkKeys.Checked = False : find.chkParams.Checked = True : find.chkValues.Checked = True
                find.txtSearch.Text = "foo"
                Dim found As New List(Of String)
                For i As Integer = 1 To 2
                    find.btnSearch.PerformClick()
                    found.Add(f.RegParamsView.SelectedItems(0).Text)
                Next
                Assert.Equal({"A", "B"}, found.ToArray())
            End Using
        End Sub
    End Class
End Namespace
