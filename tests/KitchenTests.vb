Imports System.Windows.Forms

' Эти тесты меняют текущую папку процесса и показывают главное окно: формы других тестов не должны идти параллельно
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace OsBuilder.Tests
    ''' <summary>
    ''' Главное окно на образцовой кухне: при показе оно открывает текущую папку как корневую.
    ''' </summary>
    Public Class KitchenTests
        Friend Shared Function OpenKitchen(ByVal root As String) As Global.OsBuilder.frm_osBuilder
            ' The main window opens the current folder as its root when shown, so the folder is
            ' set first. Other tests rely on this process-wide state.
            Directory.SetCurrentDirectory(root)
            Dim f As New Global.OsBuilder.frm_osBuilder
            f.Show()
            ' DoEvents lets the window's load and show handlers run before the test reads its
            ' controls.
            Application.DoEvents()
            Return f
        End Function

        ' Элементы окна объявлены в дизайнере как Private WithEvents
        Friend Shared Function Ctl(ByVal f As Form, ByVal name As String) As Object
            ' Designer WithEvents members are reached as non-public properties. A name that does
            ' not match one makes GetProperty return Nothing and this line throw.
            Return f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        End Function

        ' Пока идёт действие, отвечает на модальные окна: MessageBox - ответом answer, выбор файла - своей кнопкой
        ' (имя файла задано заранее или fileName), другое окно - действием onForm. Возвращает заголовки окон MessageBox
        Friend Shared Function Answering(ByVal answer As DialogResult, ByVal action As Action, Optional ByVal onForm As Action(Of Form) = Nothing, Optional ByVal fileName As String = Nothing) As List(Of String)
            ' seen collects message box captions in order. done keeps each window from being
            ' handled again on later ticks.
            Dim seen As New List(Of String)
            Dim done As New List(Of Form)
            ' A Windows Forms Timer ticks through the message loop, and a modal window runs its
            ' own loop. So the ticks reach dialogs that action has opened.
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       ' ToList takes a snapshot, because answering a window
                                       ' closes it and changes Application.OpenForms during the
                                       ' loop.
                                       For Each o As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not done.Contains(x)).ToList()
                                           done.Add(o)
                                           Select Case o.GetType().Name
                                               Case "MessageBoxForm" : seen.Add(o.Text) : o.DialogResult = answer
                                               Case "DialogForm"
                                                   ' The file dialog's name box is taken to be its
                                                   ' first drop-down-style combo box. It gets fileName
                                                   ' only when one was given.
                                                   If fileName IsNot Nothing Then o.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                                   CType(o.AcceptButton, Button).PerformClick()
                                               Case Else : If onForm IsNot Nothing Then onForm(o)
                                           End Select
                                       Next
                                   End Sub
                ' action runs synchronously on this thread, so the timer stops only after every
                ' window it opened has closed.
                t.Start() : action() : t.Stop()
            End Using
            Return seen
        End Function

        Private Shared Function TreeText(ByVal nodes As TreeNodeCollection) As String
            Dim s As String = ""
            For Each n As TreeNode In nodes
                ' Each node gives its text, then "+" if checked or "-" if not, then its children
                ' in brackets, then ";". For example, a checked Apps with one checked child
                ' OEM_Apps gives "Apps+(OEM_Apps+;);".
                s &= n.Text & If(n.Checked, "+", "-") & If(n.Nodes.Count > 0, "(" & TreeText(n.Nodes) & ")", "") & ";"
            Next
            Return s
        End Function

        <Fact>
        Public Sub OpeningSampleKitchenGivesPackagesAndGroups()
            Dim f = OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            Assert.Equal("Apps+(OEM_Apps+;EXT_Tool+;);Drivers+(OEM_Drivers+;);", TreeText(Ctl(f, "PkgTreeView").Nodes))
            ' The language button is expected to offer two entries.
            Assert.Equal(2, Ctl(f, "btnPkgTreeLang").Items.Count)
            Assert.Contains("boot.rgu - ROM", Ctl(f, "txtLog").Text)
            f.Dispose()
        End Sub

        <Fact>
        Public Sub ConfigurationSavedAndLoadedGivesSameTree()
            Dim f = OpenKitchen(SampleKitchen.Write(SampleKitchen.NewFolder()))
            ' Пробел на выбранном пакете снимает отметку, как щелчок по ней
            Ctl(f, "PkgTreeView").SelectedNode = Ctl(f, "PkgTreeView").Nodes(0).Nodes(1)
            ' The private KeyPress handler is invoked directly with a space and Nothing as the
            ' sender.
            f.GetType().GetMethod("PkgTreeView_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, New KeyPressEventArgs(" "c)})
            Dim before As String = TreeText(Ctl(f, "PkgTreeView").Nodes)
            Assert.Contains("EXT_Tool-", before)
            ' Refresh must rebuild the tree with the same checks, including EXT_Tool left
            ' unchecked.
            Ctl(f, "btnPkgTreeRefresh").PerformClick()
            Assert.Equal(before, TreeText(Ctl(f, "PkgTreeView").Nodes))
            f.Dispose()
        End Sub

        <Fact>
        Public Sub BuildOfSampleKitchenGivesNb0WithHivesAndSofInDump()
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            ' packages.sof повторяет OEM_Apps и EXT_Tool, а в packages.cif нет EXT_Tool
            Dim meta As String = Path.Combine(root, "SYS", "Metadata")
            Dim sof As Byte() = File.ReadAllBytes(Path.Combine(meta, "packages.sof"))
            ' The last 32 bytes of packages.sof are appended, and the last 20 bytes of
            ' packages.cif are cut off.
            File.WriteAllBytes(Path.Combine(meta, "packages.sof"), sof.Concat(sof.Skip(sof.Length - 32)).ToArray())
            Dim cif As Byte() = File.ReadAllBytes(Path.Combine(meta, "packages.cif"))
            File.WriteAllBytes(Path.Combine(meta, "packages.cif"), cif.Take(cif.Length - 20).ToArray())
            Dim f = OpenKitchen(root)
            ' Встроенная сборка ROM; окна переадресации, объединения и ROM закрываются сами
            With Global.OsBuilder.mdl_SettingsINI.Settings.OsBuilder
                ' The settings are shared state. Init at the end restores the defaults so that
                ' later tests see the usual timers and builder.
                .RomBuilderUseBuiltin = True : .RomFat32Action = 1
                .TimerRebase = 0 : .TimerMergePkg = 0 : .TimerRomStart = 0 : .TimerRomEnd = 0
            End With
            ' An empty caption list means the build showed no message box.
            Assert.Empty(Answering(DialogResult.OK, Sub() Ctl(f, "btnPkgTreeBuild").PerformClick()))
            Dim log As String = Ctl(f, "txtLog").Text
            f.Dispose()
            Global.OsBuilder.mdl_SettingsINI.Settings.OsBuilder.Init()

            Dim temp As String = Path.Combine(root, "Temp")
            For Each name As String In {"default.hv", "user.hv", "packages.sof"}
                ' The log is added to each failure message, to show where the build stopped.
                Assert.True(File.Exists(Path.Combine(temp, "Dump", name)), name & vbNewLine & log)
            Next
            ' Single fails unless the build left exactly one .nb0 file in Temp.
            Dim nb0 As String = Directory.GetFiles(temp, "*.nb0").Single()
            Dim rom = Global.OsBuilder.RomClass.Read(nb0)
            Assert.Equal(3, rom.partCount)
            ' All three partitions, numbered from 1, must be valid.
            Assert.True(rom.partValid(1) And rom.partValid(2) And rom.partValid(3))
        End Sub
    End Class
End Namespace
