' Handles the main window's events: form start, resize and close, the File, Settings and mode
' menus, the package-tree context menu and the configuration buttons. The handlers share form
' state: the ConfigChanged flag, the paths RootPath, sysPath, oemPath and extPath, the AllPackages
' table, both tree views and the Settings object. Any handler that would discard the current tree
' first calls SaveConfigDialog. On Yes it runs btnPkgTreeConfigSave_Click and then checks
' ConfigChanged again, because that flag is cleared only after a file is actually written.
' Handlers that edit the tree set ConfigChanged and usually call CheckValues afterwards.
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography.SHA1
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class frm_osBuilder
    Inherits Form


#Region "Events"

    'Форма показана
    Private Sub frm_osBuilder_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Если программа запускается в папке rootfs, то открыть папку
        If Settings.OsBuilder.SearchDefaultConfig Then
            ' When the setting is on, the working directory is opened as the package root at
            ' startup; the two empty strings fill OpenRootFolder's remaining arguments.
            OpenRootFolder(My.Computer.FileSystem.CurrentDirectory, "", "")
        End If
    End Sub

    'Размер окна изменён
    Private Sub frm_osBuilder_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Sizes the split container to reach exactly the top of the status strip, so the two never
        ' overlap after a resize.
        splitMain.Height = stsStripMain.Top - splitMain.Top
    End Sub

    'Форма закрывается
    Private Sub frm_osBuilder_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Если пользователь хочет закрыть программу (sender - это не элементы меню), есть несохраненные данные конфигурации и...
        If ConfigChanged Then
            ' Cancel keeps the window open; No closes without saving; Yes runs the normal save
            ' handler first.
            Dim Answer As DialogResult = SaveConfigDialog()
            If Answer = DialogResult.Cancel Then
                e.Cancel = True
                Return
            ElseIf Answer = DialogResult.Yes Then
                ' ... если пользователь выбрал сохранить конфигурацию, сохраняем и, 
                ' ... если отмена при сохранении конфигурации, то отменяет закрытие
                btnPkgTreeConfigSave_Click(sender, e)
                ' The save handler leaves ConfigChanged set if the user closed its file dialog or
                ' saving was refused because of empty switch groups. In that case closing is
                ' cancelled too, so unsaved work is not lost.
                If ConfigChanged Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If

        ' toolPath is where the Nb0 handler unpacks the dumper executable and its DLL; the folder
        ' is deleted on exit.
        If Directory.Exists(toolPath) Then RemoveFolder(toolPath)

        'Обновление деревьев и настроек
        PkgTreeView.BeginUpdate()
        ' Both trees are cleared inside BeginUpdate/EndUpdate so they do not repaint once per
        ' removed node.
        PkgDefaultTreeView.BeginUpdate()
        PkgTreeView.Nodes.Clear()
        PkgDefaultTreeView.Nodes.Clear()
        PkgTreeView.EndUpdate()
        PkgDefaultTreeView.EndUpdate()
        'Запись настроек программы
        Settings.Write(progPath)
    End Sub

    'Меню Файл-Открыть корневую папку
    Private Sub mnu_File_OpenRootFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_OpenRootFolder.Click
        dlgFolderOpen.Description = "Выбор папки c пакетами"
        ' The same menu item opens a package root in OsBuilder mode and a flat dump folder in the
        ' other mode; programMode decides which.
        If dlgFolderOpen.ShowDialog <> DialogResult.Cancel Then
            If programMode = ProgramModeEnum.OsBuilder Then
                OpenRootFolder(dlgFolderOpen.SelectedPath, "", "")
            Else
                OpenFlatDump(dlgFolderOpen.SelectedPath)
                txtLog.Focus()
            End If
        End If
    End Sub

    'Меню Файл-Открыть файл nb0
    Private Sub mnu_File_OpenNb0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_OpenNb0.Click
        Dim NB0Dir As String = ""
        Dim NB0File As String = ""
        Dim dumpStatus As Integer
        Dim newNb0 As RomClass
        Dim currDirdumpTool As String

        dlgFileOpen.Title = mnu_File_OpenNb0.Text
        dlgFileOpen.Filter = "Файлы nb0 (*.nb0)|*.nb0|Файлы payload (*.payload)|*.payload|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog() = DialogResult.Cancel Then Exit Sub

        ' The pipeline writes xip.bin and imgfs.bin into the folder of the chosen file and dumps
        ' imgfs.bin there with an external tool. It then loads the resulting Dump subfolder and
        ' fills packages from it.
        NB0File = dlgFileOpen.FileName   'Выбранный пакет
        NB0Dir = System.IO.Path.GetDirectoryName(NB0File)  'Папка

        'Чтение файла Rom
        newNb0 = RomClass.Read(NB0File)

        'Вывод инфо в журнал
        txtLog.AppendText(NB0File)
        txtLog.AppendText(newNb0.ToText & vbCrLf)

        'Извлечение XIP
        txtLog.AppendText("Извлечение раздела XIP...")
        ' The XIP section is written to xip.bin beside the source file.
        newNb0.ExtractXip(Path.Combine(NB0Dir, "xip.bin"))
        txtLog.AppendText("Ok" & vbCrLf)

        'Извлечение IMGFS
        txtLog.AppendText("Извлечение раздела IMGFS...")
        newNb0.ExtractImgfs(Path.Combine(NB0Dir, "imgfs.bin"), False)
        txtLog.AppendText("Ok" & vbCrLf)

        'Извлечение файлов образа
        txtLog.AppendText("Дамп IMGFS...")
        ' The working directory is saved because the dumper runs with NB0Dir as the current
        ' directory, and the old one is restored right after the call.
        currDirdumpTool = CurDir()
        ' The dumper and the DLL it loads are written from embedded resources into toolPath.
        ' FormClosing removes that folder again.
        ExtractResource(My.Resources.ImgfsToDump, "ImgfsToDump.exe", toolPath)
        ExtractResource(My.Resources.cecompr_nt, "cecompr_nt.dll", toolPath)

        My.Computer.FileSystem.CurrentDirectory = NB0Dir
        ' imgfs.bin is passed as a relative name, so it resolves inside NB0Dir. A non-zero return
        ' code is logged and ends the handler before the dump is opened or packages are filled.
        dumpStatus = mdl_CommonFunctions.Execute(Path.Combine(toolPath, "ImgfsToDump.exe"), "imgfs.bin", NB0Dir, True, "Imgfs.log")
        MsgBox(dumpStatus)
        My.Computer.FileSystem.CurrentDirectory = currDirdumpTool
        If dumpStatus <> 0 Then
            txtLog.AppendText("Ошибка " & dumpStatus & vbCrLf)
            Exit Sub
        End If

        ' Reaching here means the tool returned 0; the Dump folder it produced under NB0Dir is
        ' opened next.
        txtLog.AppendText("Ok" & vbCrLf)

        'Вывод листинга образа в программу
        OpenFlatDump(Path.Combine(NB0Dir, "Dump"))

        'Заполнение пакетов
        btnLogDumpToPackages_Click(sender, e)

        MsgBox("Ok" & vbCrLf)
        Exit Sub
    End Sub

    'Меню Файл-Выйти
    Private Sub mnu_File_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_Exit.Click
        ' Close raises FormClosing, so the unsaved-configuration prompt and tool-folder cleanup
        ' also run for this menu item.
        Me.Close()
    End Sub

    'Меню настроек-Изменение настроек
    Private Sub mnu_Settings_Click(sender As Object, e As System.EventArgs) Handles mnu_Settings.Click
        'Запоминание настроек.
        Dim btnPkgTreeSortChecked As Boolean = btnPkgTreeSort.Checked
        ' Toolbar states and the old setting values are captured before the dialog. Afterwards,
        ' only settings that actually changed trigger the matching tree refresh.
        Dim btnPkgTreeShowAllPkgChecked As Boolean = btnPkgTreeShowAllPkg.Checked
        Dim Settings_NodesShowDamaged As Boolean = Settings.OsBuilder.NodesShowDamaged
        Dim Settings_AllToOne As Boolean = Settings.OsBuilder.AllToOne

        'Вызов формы настроек
        Dim SettingsForm As New frm_osBuilder_Settings

        'Если отмена
        If SettingsForm.ShowDialog = DialogResult.Cancel Then
            ' On Cancel nothing is applied and the settings are not written.
            SettingsForm = Nothing
            Exit Sub
        End If

        'Если включена опция сортировки, применение её к деревьям
        If btnPkgTreeSortChecked <> Settings.OsBuilder.NodesAutoSort Then
            ' The sort button is synced to the new setting and the trees are rebuilt only when the
            ' value differs from the button's previous state.
            btnPkgTreeSort.Checked = Settings.OsBuilder.NodesAutoSort
            RefreshPkgTrees()
        End If

        'Отображение всех пакетов на форме с заданной директории
        If btnPkgTreeShowAllPkgChecked <> Settings.OsBuilder.ShowAllPackages Then
            ' ShowDefaultPackages gets the new state, so the default-package view is shown or
            ' hidden to match.
            btnPkgTreeShowAllPkg.Checked = Settings.OsBuilder.ShowAllPackages
            ShowDefaultPackages(btnPkgTreeShowAllPkg.Checked)
        End If

        'Обновление иконок деревьев
        If Settings_NodesShowDamaged <> Settings.OsBuilder.NodesShowDamaged Then
            ' Icons in both trees are recomputed with the new show-damaged flag, inside
            ' BeginUpdate/EndUpdate to avoid a repaint per node.
            PkgTreeView.BeginUpdate()
            PkgDefaultTreeView.BeginUpdate()
            RefreshPackageIcons(PkgTreeView.Nodes, Settings.OsBuilder.NodesShowDamaged, False)
            RefreshPackageIcons(PkgDefaultTreeView.Nodes, Settings.OsBuilder.NodesShowDamaged, False)
            PkgTreeView.EndUpdate()
            PkgDefaultTreeView.EndUpdate()
        End If

        'Если изменилось "Объединять пакеты" обновляем кнопку на тулбаре
        If Settings_AllToOne <> Settings.OsBuilder.AllToOne Then btnPkgTreeAllToOne.Checked = Settings.OsBuilder.AllToOne

        ' The Utilities menu is enabled only when the list exists. When enabled, it is rebuilt
        ' from scratch each time so stale items from earlier edits disappear.
        mnu_Utils.Enabled = (Settings.OsBuilder.Utilities IsNot Nothing)
        If mnu_Utils.Enabled Then
            mnu_Utils.DropDownItems.Clear()
            Dim menuitemText As String
            For Each settingsUtil As String In Settings.OsBuilder.Utilities
                ' Each entry must have the form caption;command. Text before the first semicolon
                ' becomes the menu caption; the rest goes into Tag for RunExternalUtility.
                menuitemText = settingsUtil.Substring(0, settingsUtil.IndexOf(";"))
                dynamicMenuItem = New ToolStripMenuItem(menuitemText)
                ' The length Length - index - 1 takes everything after the first semicolon.
                ' Example: "Editor;ed.exe a;b" has index 6 and length 17, so the Tag is the 10
                ' characters "ed.exe a;b", keeping later semicolons.
                dynamicMenuItem.Tag = settingsUtil.Substring(settingsUtil.IndexOf(";") + 1, settingsUtil.Length - settingsUtil.IndexOf(";") - 1)
                AddHandler dynamicMenuItem.Click, New System.EventHandler(AddressOf RunExternalUtility)
                mnu_Utils.DropDownItems.Add(dynamicMenuItem)
            Next
        End If

        'Запись настроек программы
        Settings.Write(progPath)

        SettingsForm = Nothing
    End Sub

    'Меню "О программе"
    Private Sub mnu_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_About.Click
        ' Opens the default instance of the About form modally.
        frm_osBuilder_About.ShowDialog()
    End Sub

    'Меню "Пожертвовать"
    Private Sub mnu_Donate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Donate.Click
        frm_osBuilder_Donate.ShowDialog()
    End Sub

    'Изменение режима программы
    Private Sub mnu_Mode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Mode.SelectedIndexChanged
        ' Choosing the mode that is already active does nothing. This also stops the handler when
        ' it sets SelectedIndex back to programMode after a cancel, since that assignment raises
        ' this event again.
        If programMode = mnu_Mode.SelectedIndex Then Return

        'Если есть несохраненные данные конфигурации и...
        If ConfigChanged Then
            ' Same save prompt as on close: Cancel, or a save that did not complete, puts the menu
            ' selection back and keeps the old mode.
            Dim Answer As DialogResult = SaveConfigDialog()
            If Answer = DialogResult.Cancel Then
                mnu_Mode.SelectedIndex = CInt(programMode)
                Return
            ElseIf Answer = DialogResult.Yes Then
                ' ... если пользователь выбрал сохранить конфигурацию, сохраняем и, 
                ' ... если отмена при сохранении конфигурации, то отменяет смену режима
                btnPkgTreeConfigSave_Click(sender, e)
                If ConfigChanged Then
                    mnu_Mode.SelectedIndex = CInt(programMode)
                    Return
                End If
            End If
        End If

        ' The selected index is stored directly as the mode, so the order of the menu items must
        ' match the ProgramModeEnum values.
        programMode = mnu_Mode.SelectedIndex
        Select Case programMode
            Case ProgramModeEnum.OsBuilder
                Me.Text = "OS Builder"
                Me.Icon = My.Resources.OSBuilder

            Case ProgramModeEnum.DumpTool
                Me.Text = "Dump Tool"
                Me.Icon = My.Resources.DumpTool
        End Select

        'Обновление деревьев и настроек
        txtLog.Clear()
        PkgTreeView.BeginUpdate()
        PkgDefaultTreeView.BeginUpdate()
        PkgTreeView.Nodes.Clear()
        PkgDefaultTreeView.Nodes.Clear()
        PkgTreeView.EndUpdate()
        PkgDefaultTreeView.EndUpdate()

        ' checkStatus is True in OsBuilder mode. There the package tree panel is shown and the
        ' dump log separator and dump-to-packages button are hidden. The default-package panel
        ' appears only when the show-all toggle is also on.
        Dim checkStatus As Boolean = (mnu_Mode.SelectedIndex = ProgramModeEnum.OsBuilder)
        LogSeparator1.Visible = Not checkStatus
        btnLogDumpToPackages.Visible = Not checkStatus
        splitMain.Panel1Collapsed = Not checkStatus
        splitRight.Panel1Collapsed = Not (checkStatus And btnPkgTreeShowAllPkg.Checked)

        'Остальное
        RootPath = ""
        ' All paths and loaded data are cleared, so the new mode starts with nothing open. The
        ' form is re-enabled and the default cursor is set.
        sysPath = ""
        oemPath = ""
        metaPath = ""
        fDumpPath = ""
        AllPackages = Nothing
        fDump = Nothing
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        ' Everything was just discarded, so there is nothing unsaved left to prompt about.
        ConfigChanged = False

        CheckValues()
    End Sub

#End Region


#Region "Контекстное меню дерева пакетов, редактирование дерева пакетов"


    'Контекстное меню дерева пакетов - Создать группу
    Private Sub cntPkgTree_CreateGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntPkgTree_CreateGroup.Click
        ' New groups start as Normal in the dialog; the user may change the type there.
        Dim DlgGroup As New frm_osBuilder_DlgGroup
        DlgGroup.GroupType = PackageGroupTypeEnum.Normal

        'Вызов диалога создания группы
        If DlgGroup.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim TreeNodeTemp As TreeNode
        Dim groupTemp As New PackageGroupStructure
        With groupTemp
            .GroupName = DlgGroup.GroupName
            .GroupType = DlgGroup.GroupType
            .GroupTip = DlgGroup.GroupTip
            .GroupDescription = DlgGroup.GroupDescription
        End With

        'Создание узла-группы
        TreeNodeTemp = New TreeNode
        TreeNodeTemp.Tag = groupTemp
        ' A node's Name is its upper-case path: the parent's Name, the separator, then the group
        ' name. Example: parent "APPS" with separator "\" and group "Games" gives "APPS\GAMES". A
        ' node must be selected; the group is always added as its child.
        TreeNodeTemp.Name = PkgTreeView.SelectedNode.Name.ToUpper & PkgTreeView.PathSeparator & groupTemp.GroupName.ToUpper
        TreeNodeTemp.Text = groupTemp.GroupName
        TreeNodeTemp.Checked = False

        ' State image 0 is set for the new unchecked group, and a tooltip is set only when a tip
        ' was entered.
        TreeNodeTemp.StateImageIndex = 0
        If groupTemp.GroupTip <> "" Then TreeNodeTemp.ToolTipText = groupTemp.GroupTip

        'Добавление узла -группы
        PkgTreeView.SelectedNode.Nodes.Add(TreeNodeTemp)

        ConfigChanged = True
        CheckValues()
    End Sub

    'Контекстное меню дерева пакетов - Настройки
    Private Sub cntPkgTree_Change_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntPkgTree_Change.Click
        'Элемент - группа
        If PkgTreeView.SelectedNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
            Dim DlgGroup As New frm_osBuilder_DlgGroup
            'Вызов диалога изменения группы
            Dim groupTemp As PackageGroupStructure = DirectCast(PkgTreeView.SelectedNode.Tag, PackageGroupStructure)
            ' The old type is kept so the code below can detect a change from a plain group to a
            ' switch type.
            Dim groupTypeTemp As PackageGroupTypeEnum = groupTemp.GroupType

            DlgGroup.GroupName = groupTemp.GroupName
            DlgGroup.GroupType = groupTemp.GroupType
            DlgGroup.GroupTip = groupTemp.GroupTip
            DlgGroup.GroupDescription = groupTemp.GroupDescription

            If DlgGroup.ShowDialog = DialogResult.Cancel Then Exit Sub

            groupTemp.GroupName = DlgGroup.GroupName
            groupTemp.GroupType = DlgGroup.GroupType
            groupTemp.GroupTip = DlgGroup.GroupTip
            groupTemp.GroupDescription = DlgGroup.GroupDescription

            PkgTreeView.SelectedNode.Tag = groupTemp
            PkgTreeView.SelectedNode.Text = groupTemp.GroupName
            PkgTreeView.SelectedNode.ToolTipText = groupTemp.GroupTip
            PkgTreeView.SelectedNode.Name = groupTemp.GroupName.ToUpper
            ' A root group's Name is just its upper-case name; a nested group's Name is prefixed
            ' with its parent's Name, as when the group was created.
            If PkgTreeView.SelectedNode.Level > 0 Then PkgTreeView.SelectedNode.Name = PkgTreeView.SelectedNode.Parent.Name & PkgTreeView.PathSeparator & groupTemp.GroupName.ToUpper

            PropagateGrpProperties(PkgTreeView.SelectedNode)

            ' When a group becomes a switch (type above Normal) after being Normal or lower, it is
            ' checked and only its first child is checked. Example: children A, B, C become A
            ' checked, B and C unchecked. A first child that is a group goes through
            ' NodeCheckChanged so its own children follow.
            If groupTemp.GroupType > PackageGroupTypeEnum.Normal And groupTypeTemp <= PackageGroupTypeEnum.Normal Then
                PkgTreeView.SelectedNode.Checked = True
                For Each SubNode As TreeNode In PkgTreeView.SelectedNode.Nodes
                    If SubNode.Index = 0 Then
                        SubNode.Checked = True
                        If SubNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then NodeCheckChanged(SubNode)
                    Else
                        SubNode.Checked = False
                    End If
                Next
            End If

            'Элемент - пакет
        Else
            ' For a package only the name, tip and description are editable. The node text follows
            ' the new name, while the node Name is reset to the package's logical name.
            Dim pkg As DevicePackage = DirectCast(PkgTreeView.SelectedNode.Tag, DevicePackage)

            Dim DlgPackage As New frm_osBuilder_DlgPackage
            DlgPackage.PackageName = pkg.Options.Name
            DlgPackage.PackageTip = pkg.Options.Tip
            DlgPackage.PackageDescription = pkg.Options.Description

            'Вызов диалога изменения элемента
            If DlgPackage.ShowDialog = DialogResult.Cancel Then Exit Sub


            pkg.Options.Name = DlgPackage.PackageName
            pkg.Options.Tip = DlgPackage.PackageTip
            pkg.Options.Description = DlgPackage.PackageDescription

            PkgTreeView.SelectedNode.Text = pkg.Options.Name
            PkgTreeView.SelectedNode.Name = CType(pkg.LogicalName, String)
            DlgPackage = Nothing
        End If
        ConfigChanged = True
        CheckValues()
    End Sub

    'Контекстное меню дерева пакетов - Переместить в корень
    Private Sub cntPkgTree_MoveToRoot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntPkgTree_MoveToRoot.Click
        Dim MovingNode As TreeNode = PkgTreeView.SelectedNode
        ' The node is cloned (TreeNode.Clone copies the whole subtree), removed from its parent,
        ' then the copy is added as a root. PropagateGrpProperties runs on the copy before it is
        ' attached.
        Dim MovedNode As TreeNode = CType(MovingNode.Clone, TreeNode)
        MovingNode.Remove()
        PropagateGrpProperties(MovedNode)
        PkgTreeView.Nodes.Add(MovedNode)
        ConfigChanged = True
    End Sub

    'Контекстное меню дерева пакетов - Удалить
    Private Sub cntPkgTree_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntPkgTree_Remove.Click
        'Проверка удаления пакета
        If PkgTreeView.SelectedNode.Tag.GetType.Equals(GetType(DevicePackage)) Then
            Dim Pkg As DevicePackage = DirectCast(PkgTreeView.SelectedNode.Tag, DevicePackage)

            'Если включено создание элемента только если группа содержит 2 пакета или более
            If Settings.OsBuilder.NodesCheckSwitches Then
                ' A package node is assumed to sit under a group. Count includes the node being
                ' removed, so a count of 2 means one item would remain. Example: a switch holding
                ' two packages warns before the removal.
                Dim curGrp As PackageGroupStructure = DirectCast(PkgTreeView.SelectedNode.Parent.Tag, PackageGroupStructure)
                If (curGrp.GroupType > PackageGroupTypeEnum.Normal) And (PkgTreeView.SelectedNode.Parent.Nodes.Count <= 2) Then
                    Dim ExQText As String = "После удаления пакета " & Pkg.Options.Name & " из группы-переключателя " & curGrp.GroupName & " в ней останется меньше двух объектов. Продолжить?"
                    If MessageBox.Show(ExQText, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
                End If
            End If

            'Запрос во основному пакету, если всё делать вручную
            If Settings.OsBuilder.ConfirmPkgRemove Then
                ' A second, separate confirmation: once removed from its group, the package is
                ' built in without a choice.
                Dim grp As PackageGroupStructure = DirectCast(PkgTreeView.SelectedNode.Parent.Tag, PackageGroupStructure)
                Dim ExQText As String = "После удаления пакета из группы пакет будет включен в сборку без возможности выбора." & vbCrLf & "Удалить пакет " & Pkg.Options.Name & " из группы " & grp.GroupName & "?"
                If MessageBox.Show(ExQText, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' RemovePackage gets the node while it is still attached, and only then is the node
            ' taken out of the tree. The default tree is refreshed for just this package's logical
            ' name.
            RemovePackage(PkgTreeView.SelectedNode)
            PkgTreeView.SelectedNode.Remove()
            RefreshDefaultTreeView(CType(Pkg.LogicalName, String))
            'Проверка удаления группы
        Else
            Dim Grp As PackageGroupStructure = DirectCast(PkgTreeView.SelectedNode.Tag, PackageGroupStructure)
            Dim GrpPar As PackageGroupStructure

            'Если включено создание элемента только если группа содержит 2 пакета или более
            If Settings.OsBuilder.NodesCheckSwitches And (PkgTreeView.SelectedNode.Level > 0) Then
                GrpPar = DirectCast(PkgTreeView.SelectedNode.Parent.Tag, PackageGroupStructure)
                If (GrpPar.GroupType > PackageGroupTypeEnum.Normal) And (PkgTreeView.SelectedNode.Parent.Nodes.Count <= 2) Then
                    Dim ExQText As String = "После удаления группы " & Grp.GroupName & " из группы-переключателя " & GrpPar.GroupName & " в ней останется меньше двух объектов. Продолжить?"
                    If MessageBox.Show(ExQText, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
                End If
            End If

            If Settings.OsBuilder.ConfirmGrpRemove Then
                Dim ExQText As String = "При удалении группы все её подгруппы также будут удалены." & vbCrLf & "Все пакеты, входящие в эту группу и её подгруппы будут перемещены к несгруппированным пакетам." & vbCrLf & "Удалить группу " & Grp.GroupName & "?"
                If MessageBox.Show(ExQText, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' The group is processed by RemoveGroup before it leaves the tree. The default tree is
            ' refreshed with an empty name rather than a single package.
            RemoveGroup(PkgTreeView.SelectedNode)
            PkgTreeView.SelectedNode.Remove()
            RefreshDefaultTreeView("")
        End If
        ConfigChanged = True
        CheckValues()
    End Sub

    'Контекстное меню дерева пакетов - Редактировать реестр
    Private Sub cntPkgTree_Registry_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' These handlers have no Handles clause and are attached to menu items elsewhere. The file
        ' name comes from the item's ToolTipText, or from its Text when the tooltip is empty, and
        ' is resolved inside the package folder.
        Dim RegFileName As String
        Dim Pkg As DevicePackage = DirectCast(PkgTreeView.SelectedNode.Tag, DevicePackage)
        RegFileName = CType(sender.ToolTipText, String)
        If RegFileName = "" Then RegFileName = CType(sender.Text, String)

        'Вызов редактирования файла реестра
        EditRegFile(Path.Combine(Pkg.FullPath, RegFileName))
    End Sub

    'Контекстное меню дерева пакетов - Редактировать provxml
    Private Sub cntPkgTree_Provxml_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same lookup as the registry handler: ToolTipText first, Text as fallback, joined to the
        ' package's folder.
        Dim ProvxmlFileName As String
        Dim Pkg As DevicePackage = DirectCast(PkgTreeView.SelectedNode.Tag, DevicePackage)
        ProvxmlFileName = CType(sender.ToolTipText, String)
        If ProvxmlFileName = "" Then ProvxmlFileName = CType(sender.Text, String)

        'Вызов редактирования файла provxml
        EditProvxmlFile(Path.Combine(Pkg.FullPath, ProvxmlFileName))
    End Sub

    'Контекстное меню дерева пакетов - Сохранить параметры
    Private Sub cntPkgTree_SaveOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntPkgTree_SaveOption.Click
        ' Only packages carry options; for a group the command does nothing. A package writes
        ' option.xml into its own folder.
        If PkgTreeView.SelectedNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then Exit Sub
        Dim Pkg As DevicePackage = DirectCast(PkgTreeView.SelectedNode.Tag, DevicePackage)
        Pkg.Options.Write(Path.Combine(Pkg.FullPath, "option.xml"))
    End Sub

#End Region


#Region "Рабочие кнопки на форме"
    'Форма пакетов - Кнопка-меню "Конфигурация" - Загрузить
    'составление списка пакетов на основе конфигурации.
    '
    'Проверка изменений в конфигурации до загрузки новой, обработка отмены
    Private Sub btnPkgTreeConfigLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigLoad.Click
        Dim ct As String
        ' Same save prompt as on close, so loading another configuration cannot silently drop
        ' unsaved edits.
        If ConfigChanged Then
            Dim Answer As DialogResult = SaveConfigDialog()
            If Answer = DialogResult.Cancel Then
                Exit Sub
            ElseIf Answer = DialogResult.Yes Then
                ' ... если пользователь выбрал сохранить конфигурацию, сохраняем и, 
                ' ... если отмена при сохранении конфигурации, то отменяет загрузку конфигурации
                btnPkgTreeConfigSave_Click(sender, e)
                If ConfigChanged Then Exit Sub
            End If
        End If

        dlgFileOpen.Title = btnPkgTreeConfigLoad.Text
        ' The dialog starts in RootPath\Configurations when that folder exists, otherwise in
        ' RootPath itself.
        ct = Path.Combine(RootPath, "Configurations")
        If Directory.Exists(ct) Then
            dlgFileOpen.InitialDirectory = ct
        Else
            dlgFileOpen.InitialDirectory = RootPath
        End If
        dlgFileOpen.Filter = "Файлы xml (*.xml)|*.xml|Все файлы (*.*)|*.*"
        If dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The current file and status label are updated before ReadConfig parses the chosen file.
        ConfigCurrentFile = dlgFileOpen.FileName
        lblStatusConfig.Text = "Конфигурация: " & GetRelPath(ConfigCurrentFile)

        'Чтение файла конфигурации и обновление информации на форме
        ReadConfig(dlgFileOpen.FileName)
        ' After reading, the trees are rebuilt and the state counts as unchanged, since it matches
        ' the file.
        RefreshPkgTrees()
        ConfigChanged = False
    End Sub

    'Форма пакетов - Кнопка-меню "Конфигурация" - Список исключаемых пакетов
    'изменение списка пакетов.
    '
    'На выходе - список исключаемых пакетов
    Private Sub btnPkgTreeConfigExclList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigExclList.Click
        'Вызов диалога редактирования Списка исключаемых пакетов
        Dim ExclFrm As New frm_osBuilder_Config_Exclude(GetExcludeList(True), ConfigExcludeList)

        'Если нажали Отмена выйти
        If ExclFrm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            ' On Cancel the existing exclusion list stays untouched.
            ExclFrm = Nothing
            Exit Sub
        End If

        'Регистрация изменения настроек в переменной
        ConfigExcludeList.Clear()
        ' The list is rebuilt from the dialog's result, and every entry is stored in lower case
        ' whatever case was typed.
        For Each pkg As String In ExclFrm.ConfigExcludeList
            ConfigExcludeList.Add(pkg.ToLower)
        Next

        'Освобождаем ресурс
        ExclFrm = Nothing

        ConfigChanged = True
    End Sub


    'Форма пакетов - Кнопка-меню "Конфигурация" - Список пакетов автоматической установки
    'изменение списка пакетов.
    '
    'На выходе - список пакетов автоматической установки
    Private Sub btnPkgTreeConfigRecModList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigRecModList.Click
        Dim RecmodFrm As New frm_osBuilder_Config_RecmodList
        ' The dialog gets a shallow copy, so edits made before a Cancel never reach
        ' ConfigRecmodList.
        RecmodFrm.RecmodList = CType(ConfigRecmodList.Clone, ArrayList)

        'Если нажали Отмена выйти
        If RecmodFrm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            RecmodFrm = Nothing
            Exit Sub
        End If

        'Регистрация изменения настроек в переменной
        ConfigRecmodList.Clear()
        ' As with the exclusion list, entries are stored lower-cased.
        For Each pkg As String In RecmodFrm.RecmodList
            ConfigRecmodList.Add(pkg.ToLower)
        Next

        'Освобождаем ресурс
        RecmodFrm = Nothing
        ConfigChanged = True
    End Sub

    'Форма пакетов - Кнопка-меню "Конфигурация" - Сохранить
    'запись файла конфигурации.
    Private Sub btnPkgTreeConfigSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigSave.Click
        Dim ct As String
        Dim emtyGroupMsg As String
        ' CheckEmptyGroups returns warning text, or an empty string when all groups are fine. With
        ' DisableSave set, saving is refused; with only switch checking on, the user is asked;
        ' otherwise the warning is ignored.
        emtyGroupMsg = CheckEmptyGroups(PkgTreeView.Nodes)

        If emtyGroupMsg <> "" Then
            If Settings.OsBuilder.NodesCheckSwitchesDisableSave Then
                emtyGroupMsg &= vbCrLf & "Сохранение конфигурации запрещено."
                MessageBox.Show(emtyGroupMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf Settings.OsBuilder.NodesCheckSwitches Then
                emtyGroupMsg &= vbCrLf & "Сохранить конфигурацию?"
                If MessageBox.Show(emtyGroupMsg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If
        End If

        dlgFileSave.Title = btnPkgTreeConfigSave.Text
        ' The file name is cleared so the dialog does not propose the previously chosen file.
        dlgFileSave.FileName = ""
        ct = Path.Combine(RootPath, "Configurations")
        If Directory.Exists(ct) Then
            dlgFileSave.InitialDirectory = ct
        Else
            dlgFileSave.InitialDirectory = RootPath
        End If

        dlgFileSave.Filter = "Файлы xml (*.xml)|*.xml|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        'Запись файла конфигурации
        WriteConfig(dlgFileSave.FileName, "")
        ' ConfigChanged is cleared only here, after writing. Closing, mode switching and loading
        ' use this to tell a finished save from a cancelled one.
        ConfigCurrentFile = dlgFileSave.FileName
        lblStatusConfig.Text = "Конфигурация: " & GetRelPath(ConfigCurrentFile)
        ConfigChanged = False
    End Sub

    ''' <summary>
    ''' Saves to the fixed file Configurations\_Default.xml without a file dialog. Except when
    ''' DisableSave refuses to save, every branch first asks the user to confirm.
    ''' </summary>
    Private Sub btnPkgTreeConfigSaveDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigSaveDefault.Click
        Dim ct As String
        Dim emtyGroupMsg As String
        emtyGroupMsg = CheckEmptyGroups(PkgTreeView.Nodes)

        If emtyGroupMsg <> "" Then
            If Settings.OsBuilder.NodesCheckSwitchesDisableSave Then
                emtyGroupMsg &= vbCrLf & "Сохранение конфигурации запрещено."
                MessageBox.Show(emtyGroupMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf Settings.OsBuilder.NodesCheckSwitches Then
                emtyGroupMsg &= vbCrLf & "Сохранить текущую конфигурацию как конфигурацию по умолчанию??"
                If MessageBox.Show(emtyGroupMsg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            Else
                If MessageBox.Show("Сохранить текущую конфигурацию как конфигурацию по умолчанию?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If
        Else
            If MessageBox.Show("Сохранить текущую конфигурацию как конфигурацию по умолчанию?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        ct = Path.Combine(RootPath, "Configurations")
        ' The Configurations folder is created when missing, so the fixed default path can always
        ' be written.
        If Not Directory.Exists(ct) Then Directory.CreateDirectory(ct)

        'Запись файла конфигурации
        WriteConfig(Path.Combine(ct, "_Default.xml"), "")
        ConfigCurrentFile = Path.Combine(ct, "_Default.xml")
        lblStatusConfig.Text = "Конфигурация: " & GetRelPath(ConfigCurrentFile)
        ConfigChanged = False
    End Sub

    Private Sub btnPkgTreeConfigImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigImport.Click
        Dim OptionFilesCount As Integer = 0
        Dim sysOptionFiles() As String
        Dim oemOptionFiles() As String
        Dim extOptionFiles() As String

        ' option.xml files are counted under the OEM and system folders, and under extPath only
        ' when it is set and exists.
        oemOptionFiles = Directory.GetFiles(oemPath, "option.xml", SearchOption.AllDirectories)
        sysOptionFiles = Directory.GetFiles(sysPath, "option.xml", SearchOption.AllDirectories)
        OptionFilesCount = sysOptionFiles.Length + oemOptionFiles.Length

        If extPath <> "" AndAlso Directory.Exists(extPath) Then
            extOptionFiles = Directory.GetFiles(extPath, "option.xml", SearchOption.AllDirectories)
            OptionFilesCount += extOptionFiles.Length
        End If

        If OptionFilesCount = 0 Then
            ' The "not found" message appears only when the import button itself raised the event.
            ' A call with another sender or Nothing exits silently.
            If (sender IsNot Nothing) AndAlso (sender.Equals(btnPkgTreeConfigImport)) Then
                MessageBox.Show("Файлы option.xml не найдены", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If


        ' AllPackages must already be filled. Each package's options are reset and its logical
        ' name is recomputed as its relative path. option.xml is loaded only where one exists in
        ' the package folder, so packages without it keep Options as Nothing.
        For Each Pkg As DevicePackage In AllPackages.Values
            Pkg.Options = Nothing
            Pkg.LogicalName = GetRelPath(Pkg.FullPath)
            If File.Exists(Path.Combine(Pkg.FullPath, "option.xml")) Then Pkg.Options = New DeviceManifestOption(Path.Combine(Pkg.FullPath, "option.xml"))
        Next
        RefreshPkgTrees()
        lblStatusConfig.Text = "Конфигурация: загружена из файлов option.xml"
        ' The imported state has not been written to any configuration file, so it is marked as
        ' unsaved.
        ConfigChanged = True
    End Sub

#End Region
End Class
