Imports System.Windows.Forms

' Эти тесты меняют текущую папку процесса и показывают главное окно: формы других тестов не должны идти параллельно
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace OsBuilder.Tests
    ''' <summary>
    ''' Главное окно на образцовой кухне: при показе оно открывает текущую папку как корневую.
    ''' </summary>
    Public Class KitchenTests
        Private Shared Function OpenKitchen(ByVal root As String) As Global.OsBuilder.frm_osBuilder
            Directory.SetCurrentDirectory(root)
            Dim f As New Global.OsBuilder.frm_osBuilder
            f.Show()
            Application.DoEvents()
            Return f
        End Function

        ' Элементы окна объявлены в дизайнере как Private WithEvents
        Private Shared Function Ctl(ByVal f As Form, ByVal name As String) As Object
            Return f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        End Function

        Private Shared Function TreeText(ByVal nodes As TreeNodeCollection) As String
            Dim s As String = ""
            For Each n As TreeNode In nodes
                s &= n.Text & If(n.Checked, "+", "-") & If(n.Nodes.Count > 0, "(" & TreeText(n.Nodes) & ")", "") & ";"
            Next
            Return s
        End Function

        <Fact>
        Public Sub OpeningSampleKitchenGivesPackagesAndGroups()
            Dim f = OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            Assert.Equal("Apps+(OEM_Apps+;EXT_Tool+;);Drivers+(OEM_Drivers+;);", TreeText(Ctl(f, "PkgTreeView").Nodes))
            Assert.Equal(2, Ctl(f, "btnPkgTreeLang").Items.Count)
            Assert.Contains("boot.rgu - ROM", Ctl(f, "txtLog").Text)
            f.Dispose()
        End Sub

        <Fact>
        Public Sub ConfigurationSavedAndLoadedGivesSameTree()
            Dim f = OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            ' Пробел на выбранном пакете снимает отметку, как щелчок по ней
            Ctl(f, "PkgTreeView").SelectedNode = Ctl(f, "PkgTreeView").Nodes(0).Nodes(1)
            f.GetType().GetMethod("PkgTreeView_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, New KeyPressEventArgs(" "c)})
            Dim before As String = TreeText(Ctl(f, "PkgTreeView").Nodes)
            Assert.Contains("EXT_Tool-", before)
            Ctl(f, "btnPkgTreeRefresh").PerformClick()
            Assert.Equal(before, TreeText(Ctl(f, "PkgTreeView").Nodes))
            f.Dispose()
        End Sub
    End Class
End Namespace
