' Implements the context menus of the two package trees and the log, porting and preview buttons
' of the OS builder form. A right-click on a node of PkgDefaultTreeView looks at the files in that
' package's folder, shows or hides the matching cntDefPkgTree items, and then opens the menu; any
' click also fills the description label with version lines. Each menu handler serves one item in
' each tree's menu. It works out the tree from the sender and reads the DevicePackage from that
' tree's SelectedNode.Tag, so the node must be selected before the menu is used. The module
' handlers find imageinfo.bin folders, can keep only relocatable modules, and then either run
' Recmod on each one or add the names to ConfigRecmodList.
Imports System.IO
Imports System.Threading.Thread
Imports Microsoft.Win32

Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any mouse button updates the description label, and only the right button builds and shows
    ''' the menu. HtcVer and DsmVer stay empty unless the Tag is a DevicePackage and the matching
    ''' setting is on, so other nodes end with an empty label.
    ''' </summary>
    Private Sub PkgDefaultTreeView_NodeMouseClick(ByVal sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles PkgDefaultTreeView.NodeMouseClick
        Dim HtcVer As String = ""
        Dim DsmVer As String = ""
        ' A right-click does not select a node by itself, and the shared menu handlers read
        ' selTree.SelectedNode, so the clicked node is selected here first.
        PkgDefaultTreeView.SelectedNode = e.Node
        If e.Node.Tag Is Nothing Then
            lblPkgDescription.Text = ""
        Else
            ' Tags of any other type, such as group nodes, skip all of the version and menu work
            ' below.
            If e.Node.Tag.GetType.Equals(GetType(DevicePackage)) Then
                Dim selPkg As DevicePackage = CType(e.Node.Tag, DevicePackage)

                If Settings.OsBuilder.NodesShowHtcVersion Then
                    ' The registry file read here is named after the package GUID, as <guid>.rgu
                    ' in the package folder, which is the same name the RegistryCreate handler
                    ' writes.
                    Dim fRgu As String = Path.Combine(selPkg.FullPath, selPkg.GuidPackage.ToString & ".rgu")
                    If File.Exists(fRgu) Then
                        Dim rF As New RegComplex
                        Dim rK As RegKey
                        ' Any failure to import or read the file is swallowed, and the HTC line
                        ' then stays empty.
                        Try
                            rF.Import(fRgu)
                            Dim kI As Integer = rF.IndexOfKey("HKEY_LOCAL_MACHINE\SOFTWARE\OEM\MASD")
                            If kI <> -1 Then
                                rK = rF.RegistryKey(kI)
                                ' Only the first parameter of the key is shown, and every double
                                ' quote is removed, so a parameter written as "Ver"="1.0" is
                                ' displayed as Ver=1.0.
                                If rK.ParametersCount > 0 Then
                                    HtcVer = "ВЕРСИЯ HTC: " & rK.Parameter(0).Name & "=" & rK.Parameter(0).Value
                                    HtcVer = HtcVer.Replace("""", "")
                                End If
                            End If
                            rK = Nothing
                            rF = Nothing
                        Catch ex As Exception
                            rK = Nothing
                            rF = Nothing
                        End Try
                    End If
                End If

                If Settings.OsBuilder.NodesShowDsmVersion Then
                    DsmVer = "ВЕРСИЯ DSM: "
                    ' A package with no Manifest gets the fixed message about an empty or damaged
                    ' dsm file in place of a version.
                    If selPkg.Manifest IsNot Nothing Then
                        DsmVer &= selPkg.Manifest.Version.ToString
                    Else
                        DsmVer &= "Файл dsm пуст или повреждён"
                    End If
                End If


                If e.Button = MouseButtons.Right Then '---------------------------- Выбрал МЫШЬЮ НА ДЕФОЛТ-ПАКЕТЕ 
                    ' recmodMods ends up true only when the package holds imageinfo.bin modules
                    ' and, unless NodesRecmodAll is set, at least one of them can be relocated.
                    Dim recmodMods As Boolean = False

                    'очистка лишних пунктов меню
                    cntDefPkgTree_Move.Visible = False
                    ' The optional items are hidden first so that state from the node clicked last
                    ' time does not carry over; each one is shown again below only when its
                    ' condition holds.
                    cntDefPkgTree_Separator1.Visible = False
                    cntDefPkgTree_Separator3.Visible = False
                    cntDefPkgTree_ModsToFiles.Visible = False

                    '---------------------------------------------------------
                    If PkgTreeView.Nodes.Count > 0 And PkgTreeView.SelectedNode IsNot Nothing Then
                        ' Move is offered only when the node selected in the other tree,
                        ' PkgTreeView, is a group and this package is not an XIP package; the
                        ' group's name is then put into the item text.
                        Dim isGroup As Boolean = PkgTreeView.SelectedNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) And Not selPkg.IsXipPackage
                        cntDefPkgTree_Move.Visible = isGroup
                        cntDefPkgTree_Separator1.Visible = isGroup
                        If isGroup Then
                            Dim selGroup As PackageGroupStructure = CType(PkgTreeView.SelectedNode.Tag, PackageGroupStructure)
                            cntDefPkgTree_Move.Text = "Переместить в группу """ & selGroup.GroupName & """"
                        End If
                    End If
                    '---------------------------------------------------------
                    Dim fExist As Boolean = IO.File.Exists(Path.Combine(selPkg.FullPath, "initflashfiles.txt"))
                    ' Exactly one of the two initflashfiles.txt items is visible: edit when the
                    ' file exists, create when it does not.
                    cntDefPkgTree_Initflashfiles.Visible = fExist
                    cntDefPkgTree_InitflashfilesCreate.Visible = Not fExist
                    '---------------------------------------------------------
                    cntDefPkgTree_Registry.DropDownItems.Clear()
                    ' Only .rgu files at the top level of the package folder are counted; with
                    ' none, the Registry item is hidden and RegistryCreate is shown.
                    Dim rgu() As String = IO.Directory.GetFiles(selPkg.FullPath, "*.rgu", SearchOption.TopDirectoryOnly)
                    fExist = rgu.Length > 0
                    cntDefPkgTree_Registry.Visible = fExist
                    cntDefPkgTree_RegistryCreate.Visible = Not fExist
                    ' The handler is removed before it may be added, so repeated right-clicks
                    ' never attach it more than once; with exactly one file the item itself opens
                    ' it and shows its name as the tooltip.
                    RemoveHandler cntDefPkgTree_Registry.Click, AddressOf cntDefPkgTree_Registry_Click
                    If rgu.Length = 1 Then
                        cntDefPkgTree_Registry.ToolTipText = Path.GetFileName(rgu(0))
                        AddHandler cntDefPkgTree_Registry.Click, AddressOf cntDefPkgTree_Registry_Click
                    Else
                        cntDefPkgTree_Registry.ToolTipText = ""
                    End If
                    ' With two or more files, for example a.rgu and b.rgu, the parent item gets no
                    ' click handler, and instead two submenu items named a.rgu and b.rgu each call
                    ' the same handler.
                    If rgu.Length > 1 Then
                        cntDefPkgTree_Registry.ToolTipText = ""
                        RemoveHandler cntDefPkgTree_Registry.Click, AddressOf cntDefPkgTree_Registry_Click
                        For i As Integer = 0 To rgu.Length - 1
                            ' dynamicMenuItem is a form-level field that is reused on each pass;
                            ' the items built here stay in the dropdown until the Clear at the
                            ' start of this block on the next right-click.
                            dynamicMenuItem = New ToolStripMenuItem(Path.GetFileName(rgu(i)))
                            AddHandler dynamicMenuItem.Click, AddressOf cntDefPkgTree_Registry_Click
                            cntDefPkgTree_Registry.DropDownItems.Add(dynamicMenuItem)
                        Next
                    End If

                    '---------------------------------------------------------
                    cntDefPkgTree_Provxml.DropDownItems.Clear()
                    ' Same single-or-submenu pattern as the registry item, but there is no create
                    ' item, so with zero provxml files the entry is simply hidden.
                    Dim xmls() As String = IO.Directory.GetFiles(selPkg.FullPath, "*.provxml", SearchOption.TopDirectoryOnly)
                    cntDefPkgTree_Provxml.Visible = xmls.Length > 0
                    RemoveHandler cntDefPkgTree_Provxml.Click, AddressOf cntDefPkgTree_Provxml_Click
                    If xmls.Length = 1 Then
                        cntDefPkgTree_Provxml.ToolTipText = Path.GetFileName(xmls(0))
                        AddHandler cntDefPkgTree_Provxml.Click, AddressOf cntDefPkgTree_Provxml_Click
                    Else
                        cntDefPkgTree_Provxml.ToolTipText = ""
                    End If
                    If xmls.Length > 1 Then
                        cntDefPkgTree_Provxml.ToolTipText = ""
                        RemoveHandler cntDefPkgTree_Provxml.Click, AddressOf cntDefPkgTree_Provxml_Click
                        For i As Integer = 0 To xmls.Length - 1
                            dynamicMenuItem = New ToolStripMenuItem(Path.GetFileName(xmls(i)))
                            AddHandler dynamicMenuItem.Click, AddressOf cntDefPkgTree_Provxml_Click
                            cntDefPkgTree_Provxml.DropDownItems.Add(dynamicMenuItem)
                        Next
                    End If
                    '---------------------------------------------------------

                    Dim dsm() As String
                    ' When NodesRecmodAll is set, every module is counted and the relocatability
                    ' check is skipped.
                    Dim recmodAll As Boolean = Settings.OsBuilder.NodesRecmodAll
                    '---------------------------------------------------------
                    dsm = IO.Directory.GetFiles(selPkg.FullPath, "imageinfo.bin", SearchOption.AllDirectories)
                    recmodMods = dsm.Length > 0
                    Dim recmodText As String = "RECMOD (модулей: "
                    ' With 5 modules of which 3 can be relocated, the text becomes "RECMOD
                    ' (модулей: 3/5)"; with NodesRecmodAll it is "(модулей: 5)". If none can be
                    ' relocated, recmodMods turns false and the item is hidden, even though its
                    ' text is still built.
                    If recmodMods Then
                        If Not recmodAll Then
                            Dim sl As New List(Of String)
                            For i As Integer = 0 To dsm.Length - 1
                                Dim mPath As String = Path.GetDirectoryName(dsm(i))
                                ' Every module is read again on each right-click, so the cost of
                                ' opening the menu grows with the number of modules.
                                Dim mEmod As PEmoduleImage = PEmoduleImage.Read(mPath)
                                If mEmod.CanBeRelocated Then sl.Add(mEmod.Name.ToLower)
                            Next
                            If sl.Count > 0 Then
                                recmodText &= sl.Count & "/"
                            Else
                                recmodMods = False
                            End If
                        End If
                        recmodText &= dsm.Length & ")"
                        cntDefPkgTree_ModsToFiles.Text = recmodText
                    End If
                    ' The RECMOD item and its separator stay hidden for XIP packages even when
                    ' they contain modules.
                    cntDefPkgTree_Separator3.Visible = recmodMods And Not selPkg.IsXipPackage
                    cntDefPkgTree_ModsToFiles.Visible = recmodMods And Not selPkg.IsXipPackage


                    ' The menu is shown at screen coordinates built from the form's Left and Top,
                    ' plus the splitter position and width and the click X, with the Y position
                    ' taken from the bottom of the clicked node's bounds.
                    cntDefPkgTree.Show(Me.Left + (splitMain.SplitterDistance + splitMain.SplitterWidth + e.X) + 5, Me.Top + PkgDefaultTreeView.SelectedNode.Bounds.Bottom + 65)
                End If
            End If

        End If
        ' The label is rebuilt from scratch: the HTC line first, then the DSM line on a new line;
        ' a DSM line alone stands by itself, and with neither line the label is empty.
        lblPkgDescription.Text = ""
        If HtcVer <> "" Then lblPkgDescription.Text = HtcVer
        If lblPkgDescription.Text = "" Then
            lblPkgDescription.Text = DsmVer
        Else
            If DsmVer <> "" Then lblPkgDescription.Text &= vbNewLine & DsmVer
        End If

    End Sub


    ''' <summary>
    ''' Any sender other than the PkgTreeView menu item means the default tree. The selected node's
    ''' Tag must be a DevicePackage, or the cast throws; the .dsm file is named after the package
    ''' GUID.
    ''' </summary>
    Private Sub cntPkgTree_Dsm_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_Dsm.Click, cntDefPkgTree_Dsm.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_Dsm) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        Dim f As String = Path.Combine(selPkg.FullPath, selPkg.GuidPackage.ToString & ".dsm")
        EditDsmFile(f, selTree.SelectedNode)
    End Sub

    Private Sub cntTree_InitflashfilesCreate_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_InitflashfilesCreate.Click, cntDefPkgTree_InitflashfilesCreate.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_InitflashfilesCreate) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        Dim f As String = Path.Combine(selPkg.FullPath, "initflashfiles.txt")
        ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter declines.
        Dim ms As String = "Создать initflashfiles.txt для пакета " & GetRelPath(selPkg.FullPath) & "?"
        If MessageBox.Show(ms, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        ' The seed line is ";" plus the folder name, padded with dashes to 60 characters; a folder
        ' named Foo gives ";Foo" followed by 56 dashes. It is written as UTF-16 and replaces any
        ' existing content.
        ms = (";" & Path.GetFileName(selPkg.FullPath)).PadRight(60, "-"c) & vbNewLine
        File.WriteAllText(f, ms, System.Text.Encoding.Unicode)
        EditInitflashFile(f)
    End Sub

    Private Sub cntTree_Initflashfiles_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_Initflashfiles.Click, cntDefPkgTree_Initflashfiles.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_Initflashfiles) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        Dim f As String = Path.Combine(selPkg.FullPath, "initflashfiles.txt")
        EditInitflashFile(f)
    End Sub

    Private Sub cntTree_RegistryCreate_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_RegistryCreate.Click, cntDefPkgTree_RegistryCreate.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_RegistryCreate) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        ' The new file is named <guid>.rgu, the same name the node click handler reads the version
        ' from; it starts with just the REGEDIT4 header and a blank line, in UTF-16.
        Dim fN As String = selPkg.GuidPackage.ToString & ".rgu"
        Dim ms As String = "Создать " & fN & " для пакета " & GetRelPath(selPkg.FullPath) & "?"
        If MessageBox.Show(ms, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        fN = Path.Combine(selPkg.FullPath, fN)
        ms = "REGEDIT4" & vbNewLine & vbNewLine
        File.WriteAllText(fN, ms, System.Text.Encoding.Unicode)
        EditRegFile(fN)
    End Sub

    Private Sub cntTree_OpenInExplorer_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_OpenInExplorer.Click, cntDefPkgTree_OpenInExplorer.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_OpenInExplorer) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        OpenInFileManager(selPkg.FullPath)
    End Sub

    Private Sub cntTree_OpenInCmd_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_OpenInCmd.Click, cntDefPkgTree_OpenInCmd.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_OpenInCmd) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        OpenInCMD(selPkg.FullPath)
    End Sub

    ''' <summary>
    ''' Finds the module folders, can narrow them to relocatable ones, asks for confirmation, and
    ''' then runs Recmod on each module in folder-name order, stopping at the first failure.
    ''' </summary>
    Private Sub cntTree_ModsToFiles_RecmodAll_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_ModsToFiles_RecmodAll.Click, cntDefPkgTree_ModsToFiles_RecmodAll.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_ModsToFiles_RecmodAll) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        ' Unlike the simpler handlers, a node that is not a package exits silently instead of
        ' failing on the cast.
        If Not selTree.SelectedNode.Tag.GetType.Equals(GetType(DevicePackage)) Then Exit Sub
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        Dim fpkg As String = selPkg.FullPath
        '---------------------------------------------------
        Dim ms As String = "Найдено модулей: "
        Dim imgConfigList As New List(Of String)
        Dim recmodAll As Boolean = Settings.OsBuilder.NodesRecmodAll
        '---------------------------------------------------
        Dim imgList() As String = IO.Directory.GetFiles(fpkg, "imageinfo.bin", SearchOption.AllDirectories)
        If imgList.Length = 0 Then
' This label is reached both when no imageinfo.bin exists and through the GoTo below when none of
' the modules can be relocated.
NoModulesFound:
            ms = "В папке " & GetRelPath(fpkg) & " модулей для реконструкции не найдено."
            MessageBox.Show(ms, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        '---------------------------------------------------
        If Not recmodAll Then
            For i As Integer = 0 To imgList.Length - 1
                Dim iFp As String = IO.Path.GetDirectoryName(imgList(i))
                Dim iEModule As PEmoduleImage = PEmoduleImage.Read(iFp)
                If iEModule.CanBeRelocated Then imgConfigList.Add(iEModule.Name.ToLower)
            Next
            ' All modules were found but none can be relocated, so the same "nothing found"
            ' warning is shown.
            If imgConfigList.Count <= 0 Then GoTo NoModulesFound
            ' The confirmation text counts relocatable over total modules, for example "Найдено
            ' модулей: 3/5".
            ms &= imgConfigList.Count & "/"
            imgConfigList.Sort()
        End If
        ms &= imgList.Length & ". Продолжить?"
        If MessageBox.Show(ms, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        txtLog.AppendText("Реконструкция файлов из модулей в " & GetRelPath(fpkg) & ":" & vbNewLine & vbNewLine)
        ' LOffset becomes the longest module folder name plus 2 and pads names into one aligned
        ' column in the log; with names "a" and "abc" the column is 5 characters wide.
        Dim LOffset As Integer = 0
        ' Keys are module folder names, so modules run in sorted name order; two imageinfo.bin
        ' files in folders with the same name under different paths would make Add throw on the
        ' duplicate key.
        Dim imgList_sort As New SortedList(Of String, String)
        '---------------------------------------------------
        For i As Integer = 0 To imgList.Length - 1
            Dim fp As String = IO.Path.GetFileName(IO.Path.GetDirectoryName(imgList(i)))
            If fp.Length > LOffset Then LOffset = fp.Length
            imgList_sort.Add(fp, imgList(i))
        Next
        LOffset += 2
        '---------------------------------------------------
        For i As Integer = 0 To imgList_sort.Count - 1
            Dim emodPath As String = IO.Path.GetDirectoryName(imgList_sort.Values(i))
            Dim modName As String = IO.Path.GetFileName(emodPath)
            '---------------------------------------------------
            txtLog.AppendText((i + 1).ToString.PadLeft(3) & " " & modName.PadRight(LOffset))
            '---------------------------------------------------
            If Not recmodAll And Not imgConfigList.Contains(modName.ToLower) Then
                txtLog.AppendText("пропущен" & vbNewLine)
            Else
                ' Recmod returns 0 on success. Any other value stops the loop after resetting the
                ' cursor, and modules already handled stay reconstructed.
                Dim elev As Integer = Recmod(emodPath, fpkg, toolPath)
                If elev <> 0 Then
                    Dim msg As String = "Ошибка при реконструкции файла из модуля " & modName
                    txtLog.AppendText(msg & vbNewLine)
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    txtLog.AppendText("Ok" & vbNewLine)
                End If
            End If
        Next
        txtLog.AppendText(vbNewLine)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Uses the same discovery and filtering as the RECMOD handler, but records the lowercased
    ''' module names in ConfigRecmodList instead of running Recmod.
    ''' </summary>
    Private Sub cntTree_ModsToFiles_AddToList_Click(ByVal sender As Object, e As System.EventArgs) Handles cntPkgTree_ModsToFiles_AddToList.Click, cntDefPkgTree_ModsToFiles_AddToList.Click
        Dim selTree As TreeView
        If sender.Equals(cntPkgTree_ModsToFiles_AddToList) Then selTree = PkgTreeView Else selTree = PkgDefaultTreeView
        If Not selTree.SelectedNode.Tag.GetType.Equals(GetType(DevicePackage)) Then Exit Sub
        Dim selPkg As DevicePackage = CType(selTree.SelectedNode.Tag, DevicePackage)
        Dim fpkg As String = selPkg.FullPath
        '---------------------------------------------------
        Dim ms As String = "Найдено модулей: "
        Dim imgConfigList As New List(Of String)
        Dim recmodAll As Boolean = Settings.OsBuilder.NodesRecmodAll
        '---------------------------------------------------
        Dim imgList() As String = IO.Directory.GetFiles(fpkg, "imageinfo.bin", SearchOption.AllDirectories)
        If imgList.Length = 0 Then
NoModulesFound:
            ms = "В папке " & GetRelPath(fpkg) & " модулей для реконструкции не найдено."
            MessageBox.Show(ms, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        '---------------------------------------------------
        If Not recmodAll Then
            For i As Integer = 0 To imgList.Length - 1
                Dim iFp As String = IO.Path.GetDirectoryName(imgList(i))
                Dim iEModule As PEmoduleImage = PEmoduleImage.Read(iFp)
                If iEModule.CanBeRelocated Then imgConfigList.Add(iEModule.Name.ToLower)
            Next
            If imgConfigList.Count <= 0 Then GoTo NoModulesFound
            ms &= imgConfigList.Count & "/"
            imgConfigList.Sort()
        End If
        ms &= imgList.Length & ". Добавить в список для преобразования?"
        If MessageBox.Show(ms, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        '---------------------------------------------------
        Dim LOffset As Integer = 0
        Dim imgList_sort As New SortedList(Of String, String)
        '---------------------------------------------------
        For i As Integer = 0 To imgList.Length - 1
            Dim fp As String = IO.Path.GetFileName(IO.Path.GetDirectoryName(imgList(i)))
            If fp.Length > LOffset Then LOffset = fp.Length
            imgList_sort.Add(fp, imgList(i))
        Next
        LOffset += 2
        '---------------------------------------------------
        txtLog.AppendText("Модули из " & GetRelPath(fpkg) & " в список для преобразования:" & vbNewLine & vbNewLine)
        For i As Integer = 0 To imgList_sort.Count - 1
            Dim emodPath As String = IO.Path.GetDirectoryName(imgList_sort.Values(i))
            Dim modName As String = IO.Path.GetFileName(emodPath)
            '---------------------------------------------------
            txtLog.AppendText((i + 1).ToString.PadLeft(3) & " " & modName.PadRight(LOffset))
            '---------------------------------------------------
            If Not recmodAll And Not imgConfigList.Contains(modName.ToLower) Then
                txtLog.AppendText("пропущен" & vbNewLine)
            Else
                ' Names already in the list are skipped. The list is sorted again after each
                ' addition, and ConfigChanged is set only when something new was added; "Ok" is
                ' logged in both cases.
                If Not ConfigRecmodList.Contains(modName.ToLower) Then
                    ConfigRecmodList.Add(modName.ToLower)
                    ConfigChanged = True
                    ConfigRecmodList.Sort()
                End If
                txtLog.AppendText("Ok" & vbNewLine)
            End If
        Next
        txtLog.AppendText(vbNewLine)
    End Sub

    ''' <summary>
    ''' The chosen font is stored in the settings and written to progPath at once, so it persists
    ''' without any other save step.
    ''' </summary>
    Private Sub btnLogFont_Click(sender As Object, e As EventArgs) Handles btnLogFont.Click
        dlgFontLog.Font = txtLog.Font
        If dlgFontLog.ShowDialog = DialogResult.Cancel Then Exit Sub
        txtLog.Font = dlgFontLog.Font
        Settings.OsBuilder.LogFont = dlgFontLog.Font
        Settings.Write(progPath)
    End Sub

    Private Sub btnLogSave_Click(ByVal sender As Object, e As EventArgs) Handles btnLogSave.Click
        If txtLog.Text = "" Then Exit Sub
        ' When the sender is anything other than btnLogSave, no dialog appears and the log goes to
        ' BuildLog.txt in tempPath.
        Dim fN As String = IO.Path.Combine(tempPath, "BuildLog.txt")
        If sender.Equals(btnLogSave) Then
            dlgFileSave.Filter = "Файлы txt (*.txt)|*.txt|Все файлы (*.*)|*.*"
            dlgFileSave.Title = btnLogSave.ToolTipText
            dlgFileSave.InitialDirectory = RootPath
            dlgFileSave.FileName = Path.Combine(RootPath, "log.txt")
            If dlgFileSave.ShowDialog = DialogResult.Cancel Then Exit Sub
            fN = dlgFileSave.FileName
        End If
        ' Any existing file is removed before the log is written as UTF-16, and a missing folder
        ' (Temp of a kitchen not yet built) is made.
        If File.Exists(fN) Then RemoveFile(fN)
        Directory.CreateDirectory(Path.GetDirectoryName(fN))
        File.WriteAllText(fN, txtLog.Text, System.Text.Encoding.Unicode)
    End Sub

    Private Sub btnLogClear_Click(ByVal sender As Object, e As EventArgs) Handles btnLogClear.Click
        txtLog.Clear()
        lblLogInfo.Text = ""
    End Sub

    ''' <summary>
    ''' An empty fDumpPath means there is no pending dump. The form is disabled while ReadFlatDump
    ''' runs, and afterwards fDump and fDumpPath are cleared whether it succeeded or threw, so each
    ''' dump is written only once.
    ''' </summary>
    Private Sub btnLogDumpToPackages_Click(ByVal sender As Object, e As EventArgs) Handles btnLogDumpToPackages.Click
        If fDumpPath = "" Then Exit Sub
        Enabled = False
        Cursor = Cursors.WaitCursor
        txtLog.Cursor = Cursors.WaitCursor
        Try
            With Settings
                ' Each DumpTool setting is converted with CBool and passed to ReadFlatDump; any
                ' warnings it collects are added to the log.
                fDump.ReadFlatDump(fDumpPath, CBool(.DumpTool.UsePackagesSof), True, "", CBool(.DumpTool.CreateCertFolder), CBool(.DumpTool.CreateOptionXml), False, CBool(.DumpTool.OemCertAll))
                If fDump.Warnings <> "" Then txtLog.AppendText(vbNewLine & "ПРЕДУПРЕЖДЕНИЯ:" & vbNewLine & fDump.Warnings)
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        fDump = Nothing
        fDumpPath = ""
        Enabled = True
        Cursor = Cursors.Default
        txtLog.Cursor = Cursors.Default
        txtLog.Focus()
        CheckValues()
    End Sub

    ''' <summary>
    ''' Fills frm_portXip according to XIPPortType. Types 0, 1 and 3 first produce xip_old.bin in
    ''' tempPath, and type 2 points the form at the separate XIP packages folder; any other value
    ''' leaves those fields unset.
    ''' </summary>
    Private Sub btnPkgTreePortXIP_Click(ByVal sender As Object, e As EventArgs) Handles btnPkgTreePortXIP.Click
        Dim xForm As New frm_portXip
        If Not IO.Directory.Exists(tempPath) Then IO.Directory.CreateDirectory(tempPath)
        txtLog.AppendText("Портирование/сборка XIP...")
        xForm.tmpPath = tempPath
        '---------------------------------------------------------------------
        Dim xipOldName As String = Path.Combine(tempPath, "xip_old.bin")
        '---------------------------------------------------------------------
        Dim DonorPath As String = Settings.PortEngine.XIPPortDonorPath
        ' Quotes are removed and a leading "." is replaced by RootPath, so ".\Donor" becomes
        ' RootPath & "\Donor".
        DonorPath = DonorPath.Replace("""", "")
        If DonorPath.StartsWith(".") Then DonorPath = RootPath & DonorPath.Substring(1)
        Select Case Settings.PortEngine.XIPPortType
            Case 0 'Собрать ROM_XIP.bin + OEM_XIP.bin
                xForm.xipBuildRomXip = False
                ' The value 1 copies xip.bin from romPath; any other value extracts the XIP from
                ' the template ROM read from tplPath. Type 3 makes the same choice but uses
                ' XIPPortRebuildType.
                If Settings.PortEngine.XIPPortOEMXipType = 1 Then ' .\ROM\xip.bin
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    IO.File.Copy(Path.Combine(romPath, "xip.bin"), xipOldName, True)
                Else 'Из TPL
                    Dim tplRom As RomClass = RomClass.Read(tplPath)
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    tplRom.ExtractXip(xipOldName)
                    tplRom = Nothing
                End If
                xForm.xipOldPath = xipOldName
                xForm.xipDonorPath = Path.Combine(DonorPath, "xip.bin")
                ' xipDonorBin True means the donor is a single xip.bin file; types 1 to 3 set it
                ' False, and types 1 and 2 give a donor folder instead.
                xForm.xipDonorBin = True
            Case 1 'ROM_XIP + OEM_XIP (из папки)
                xForm.xipBuildRomXip = False
                If Settings.PortEngine.XIPPortOEMXipType = 1 Then ' .\ROM\xip.bin
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    IO.File.Copy(Path.Combine(romPath, "xip.bin"), xipOldName, True)
                Else 'Из TPL
                    Dim tplRom As RomClass = RomClass.Read(tplPath)
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    tplRom.ExtractXip(xipOldName)
                    tplRom = Nothing
                End If
                xForm.xipOldPath = xipOldName
                xForm.xipDonorPath = DonorPath 'Папки!
                xForm.xipDonorBin = False
            Case 2 'Отдельные пакеты XIP
                xForm.xipDonorPath = Me.xipPath
                xForm.xipDonorBin = False
                xForm.xipBuildRomXip = True
            Case 3 'ROM_XIP + OEM_XIP (из папки) Переименновать!
                xForm.xipBuildRomXip = False
                If Settings.PortEngine.XIPPortRebuildType = 1 Then ' .\ROM\xip.bin
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    IO.File.Copy(Path.Combine(romPath, "xip.bin"), xipOldName, True)
                Else 'Из TPL
                    Dim tplRom As RomClass = RomClass.Read(tplPath)
                    If File.Exists(xipOldName) Then RemoveFile(xipOldName)
                    tplRom.ExtractXip(xipOldName)
                    tplRom = Nothing
                End If
                xForm.xipOldPath = xipOldName
                ' Type 3 rebuilds from the old XIP with no donor at all.
                xForm.xipDonorPath = ""
                xForm.xipDonorBin = False
        End Select
        xForm.xipBootRguLang = LangString
        xForm.xipRomXipOEMXIPKernelBootRguPath = brguPath
        ' xipAutoPort is set only when the sender is btnPkgTreeBuild.
        If sender.Equals(btnPkgTreeBuild) Then xForm.xipAutoPort = True
        '---------------------------------------------------------------------
        Select Case xForm.ShowDialog()
            Case DialogResult.OK
                txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
            Case DialogResult.Abort
                txtLog.AppendText(xForm.errorResult & vbNewLine)
                BuildFlag = False
            Case DialogResult.Cancel
                txtLog.AppendText(xForm.errorResult & vbNewLine)
                BuildFlag = False
        End Select
        xForm = Nothing
    End Sub

    ''' <summary>
    ''' The chosen folder becomes the new system path, and the current sysPath is the old one; the
    ''' tree is refreshed only when the port form returns OK.
    ''' </summary>
    Private Sub btnPkgTreePortSys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPkgTreePortSys.Click
        dlgFolderOpen.Description = btnPkgTreePortSys.Text
        If dlgFolderOpen.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim frm As New frm_portSys
        frm.OldSysPath = sysPath
        frm.NewSysPath = dlgFolderOpen.SelectedPath
        frm.PortLang = LangString
        frm.PortDpi = DpiString
        frm.PortResH = ReshString
        frm.PortResV = ResvString
        If frm.ShowDialog() = DialogResult.OK Then btnPkgTreeRefresh_Click(sender, e)
    End Sub

    Private Sub btnPkgTreeAdvDsmCorrect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPkgTreeAdvDsmCorrect.Click
        Dim frm As New frm_osBuilder_DsmSync
        frm.DefaultVersion = GetDefaultVersions()
        frm.ShowDialog()
        ' The tree is refreshed whatever the dialog returned.
        btnPkgTreeRefresh_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Builds the registry of boot.rgu and the selected packages, in build order, and shows it.
    ''' </summary>
    Private Sub btnPkgTreePreviewRegistry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPkgTreePreviewRegistry.Click
        Dim rc As New RegComplex
        rc.RootPath = RootPath
        Dim tmpRgu As String = Path.Combine(toolPath, "preview.rgu")
        Try
            ' When a language is set, boot.rgu is rewritten to tmpRgu with that language and
            ' imported from there, with brguPath passed alongside; otherwise boot.rgu is imported
            ' directly.
            If LangString <> "" Then
                SetBootRguLang(LangString, brguPath, tmpRgu)
                rc.Import(tmpRgu, brguPath)
            Else
                rc.Import(brguPath)
            End If
            ' The outer loop keeps the order of SelectedPkgList, and each GUID scans all packages,
            ' so every package with that GUID adds its top-level .rgu files.
            For Each pkgGUID As Guid In SelectedPkgList()
                For Each pkg As DevicePackage In AllPackages.Values
                    If pkg.GuidPackage <> pkgGUID Then Continue For
                    For Each rguFile As String In Directory.GetFiles(pkg.FullPath, "*.rgu")
                        rc.Import(rguFile)
                    Next
                    ' Provxml files are included only when ImportProvxml is set. Each one is
                    ' converted into the same tmpRgu, which replaces the previous conversion, and
                    ' then imported.
                    If Not Settings.ComplexRgu.ImportProvxml Then Continue For
                    For Each xmlFile As String In Directory.GetFiles(pkg.FullPath, "*.provxml")
                        Try
                            rc.ConvertProvxml(xmlFile, tmpRgu)
                            rc.Import(tmpRgu, xmlFile)
                        Catch ex As Exception
                            ' Unless IgnoreProvxmlErrors is set, a failure is rethrown, reaches
                            ' the outer Catch and cancels the whole preview with no window shown.
                            If Not Settings.ComplexRgu.IgnoreProvxmlErrors Then Throw
                        End Try
                    Next
                Next
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The window opens modeless and is given the finished RegComplex.
        Dim frm As New frm_regView1(rc)
        frm.Show()
    End Sub

End Class
