' Lets the user move package and group nodes within PkgTreeView by drag and drop, and move
' packages out of PkgDefaultTreeView into a selected group through a menu command. It also
' rebuilds both trees from AllPackages, strikes out packages excluded for the current language,
' sets package icons, and handles node clicks, which toggle checks and build the context menu. A
' drag runs in order: ItemDrag starts it with the node as data, DragEnter allows the Move effect,
' and DragDrop does the work. Every move inserts a clone of the node into the target group,
' removes the source afterwards, and sets ConfigChanged. When a package moves, its option record
' is rebuilt from the chain of groups between the root and the target node.
Imports System.IO
Imports System.ComponentModel
Imports OsBuilder.CabinetWizard

Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Accepts only drops that land on a group node. A package drop rebuilds the package's option
    ''' record from the target's group chain. A group drop re-parents the whole subtree and then
    ''' reapplies group processing on the target.
    ''' </summary>
    Private Sub PkgTreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PkgTreeView.DragDrop

        ' tNodeSource is the dragged node. tNodeClone is the copy placed at the target, which lets
        ' the source be removed once the copy is in place.
        Dim tNodeSource, tNodeClone As TreeNode

        ' Only data stored under the TreeNode format name is handled, which is the format ItemDrag
        ' supplies. Any other drag data falls through without effect.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then

            ' Retrieve the client coordinates of the drop location.
            Dim targetPoint As Point = New Point(e.X, e.Y)
            Dim targetTreeView As TreeView = CType(sender, TreeView)

            ' DragEventArgs carries screen coordinates, but GetNodeAt expects client coordinates.
            ' Without this conversion the hit test would pick the wrong node or none at all.
            targetPoint = targetTreeView.PointToClient(targetPoint)

            ' Retrieve the node at the drop location.
            Dim targetNode As TreeNode = CType(sender, TreeView).GetNodeAt(targetPoint)
            ' A drop onto empty space or onto a package has no group to take the node.
            If targetNode Is Nothing OrElse Not TypeOf targetNode.Tag Is PackageGroupStructure Then Exit Sub

            'Определение исходного узла и клонирование для вставки
            tNodeSource = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            ' Clone copies the node together with its child nodes, so a dropped group arrives with
            ' its entire subtree.
            tNodeClone = CType(tNodeSource.Clone, TreeNode)

            ' The package branch and the group branch at the later If test different Tag types, so
            ' at most one of them runs for a given drop.
            If tNodeClone.Tag.GetType.Equals(GetType(DevicePackage)) Then 'Если перетаскиваем пакет
                Dim mPackage As DevicePackage = CType(tNodeClone.Tag, DevicePackage)

                '--в дереве пакетов установлена настройка: проверять переключатели?--
                If tNodeSource.TreeView.Equals(PkgTreeView) And Settings.OsBuilder.NodesCheckSwitches Then

                    ' Определение группы-переключателя,если текущая группа является таковой 
                    Dim CurOptionGroupSrc As PackageGroupStructure = CType(tNodeSource.Parent.Tag, PackageGroupStructure)

                    'запрос о включении, если в текущей группе-переключателе останется  один узел
                    If (CurOptionGroupSrc.GroupType > 1) And tNodeSource.Parent.Nodes.Count <= 2 Then
                        Dim MessageTxt As String = "После перемещения пакета " & mPackage.Options.Name & _
                        " из группы-переключателя " & CurOptionGroupSrc.GroupName & " в ней останется меньше двух объектов. Продолжить?"
                        Dim result As MsgBoxResult = MsgBox(MessageTxt, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Text)
                        If result = MsgBoxResult.No Then Exit Sub ' Didnt want to continue
                    End If
                End If

                'Определение иерархии групп до корневого узла
                Dim ParentGroupTree As New SortedList(Of Integer, PackageGroupStructure)
                Dim hNode As TreeNode = targetNode
                Dim i, j As Integer
                ' The loop runs Level+1 times. hNode climbs only while i is not 0, so it stops at
                ' the root and never reaches a Nothing parent.
                For i = hNode.Level To 0 Step -1
                    Dim ParentGuid As PackageGroupStructure = CType(hNode.Tag, PackageGroupStructure)
                    ParentGroupTree.Add(hNode.Level, ParentGuid)
                    If i <> 0 Then hNode = hNode.Parent
                Next i

                'Определение новой записи в dsm
                Dim newOption As New DeviceManifestOption(mPackage.GuidPackage.ToString, _
                                                          tNodeSource.Text, _
                                                          ParentGroupTree(0).GroupName, _
                                                          False, _
                                                          "", "")
                newOption.MainGroup = ParentGroupTree(0)

                ' Groups from level 1 down to the target are added in that order, so the subgroup
                ' list follows the path from the root to the target. For a target at level 2, this
                ' loop adds key 1 and then key 2; for a root target it adds nothing.
                For j = 1 To ParentGroupTree.Count - 1
                    Dim cGroup As PackageGroupStructure = ParentGroupTree(j)
                    newOption.SubGroupAdd(cGroup.GroupName, cGroup.GroupType, cGroup.GroupTip, cGroup.GroupDescription)
                Next

                ' Replacing Options discards the package's previous group placement, so the record
                ' now matches where the node is about to appear.
                mPackage.Options = newOption

                ' A moved package always arrives unchecked, whatever its earlier state. State
                ' image 0 keeps the check icon in step with that.
                tNodeClone.Checked = False
                tNodeClone.StateImageIndex = 0 ' unchecked state

                ' The clone is added before the source is removed, so the node never disappears
                ' from the tree partway through the move.
                targetNode.Nodes.Add(tNodeClone)
                targetNode.Expand()

                tNodeSource.Remove()
                ConfigChanged = True

            End If

            ' This branch handles a dragged group, which brings its whole cloned subtree with it.
            If tNodeClone.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then 'если перетаскиваем группу
                Dim CloneGroup As PackageGroupStructure = CType(tNodeClone.Tag, PackageGroupStructure)
                Dim TargetGroup As PackageGroupStructure = CType(targetNode.Tag, PackageGroupStructure)
                ' A group dropped onto itself or onto one of its subgroups would be removed with its source.
                Dim pNode As TreeNode = targetNode
                Do Until pNode Is Nothing
                    If pNode Is tNodeSource Then Exit Sub
                    pNode = pNode.Parent
                Loop

                '--в дереве пакетов установлена настройка: проверять переключатели?--
                If tNodeSource.TreeView.Equals(PkgTreeView) And Settings.OsBuilder.NodesCheckSwitches And tNodeSource.Level > 0 Then

                    ' Определение группы-переключателя в родительской
                    Dim CurOptionGroupSrc As PackageGroupStructure = CType(tNodeSource.Parent.Tag, PackageGroupStructure)

                    'запрос о включении, если в текущей группе-переключателе останется  один узел
                    If (CurOptionGroupSrc.GroupType > 1) And tNodeSource.Parent.Nodes.Count <= 2 Then
                        Dim MessageTxt As String = "После перемещения группы " & CloneGroup.GroupName & _
                        " из группы-переключателя " & CurOptionGroupSrc.GroupName & " в ней останется меньше двух объектов. Продолжить?"
                        Dim result As MsgBoxResult = MsgBox(MessageTxt, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Text)
                        If result = MsgBoxResult.No Then Exit Sub ' Didnt want to continue
                    End If
                End If

                targetNode.Nodes.Add(tNodeClone)
                targetNode.Expand()
                ' Both calls run on the target after the clone has been inserted, so they reach
                ' the moved subtree among the target's children; SetGroupCheck receives the
                ' target's current Checked value.
                PropagateGrpProperties(targetNode)
                SetGroupCheck(targetNode, targetNode.Checked, False)
                tNodeSource.Remove()
                ConfigChanged = True


            End If
        End If
    End Sub

    ''' <summary>
    ''' The dragged node itself is the drag data. DragDrop reads it back under the TreeNode format
    ''' name.
    ''' </summary>
    Private Sub PkgTreeView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles PkgTreeView.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Allows only the Move effect, and only when a TreeNode is being dragged. Otherwise the effect
    ''' is None and the drop is refused.
    ''' </summary>
    Private Sub PkgTreeView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PkgTreeView.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while AllPackages is Nothing. Packages that report OptionExists go into
    ''' PkgTreeView and all others go into PkgDefaultTreeView. The main tree's sorting follows the
    ''' sort button, while the default tree is always sorted. CheckValues runs only after both trees
    ''' are filled.
    ''' </summary>
    Private Sub RefreshPkgTrees()
        If AllPackages Is Nothing Then Exit Sub

        PkgTreeView.Sorted = btnPkgTreeSort.Checked
        PkgDefaultTreeView.Sorted = True

        ' BeginUpdate and EndUpdate suppress redrawing while the trees are cleared and refilled,
        ' and they are paired for both views.
        PkgTreeView.BeginUpdate()
        PkgDefaultTreeView.BeginUpdate()

        PkgTreeView.Nodes.Clear()
        PkgDefaultTreeView.Nodes.Clear()


        For Each AddPackage As DevicePackage In AllPackages.Values
            If AddPackage.OptionExists Then
                AddPkgTreeNode(AddPackage)
            Else
                AddDefaultPkgTreeNode(AddPackage)
            End If
        Next

        PkgTreeView.EndUpdate()
        PkgDefaultTreeView.EndUpdate()

        CheckValues()
    End Sub

    ''' <summary>
    ''' Applies the language strike-out to both trees using the current LangString.
    ''' </summary>
    Private Sub RefreshPkgTreesLang()
        RefreshPkgTreeLang(PkgTreeView.Nodes, LangString)
        RefreshPkgTreeLang(PkgDefaultTreeView.Nodes, LangString)
    End Sub

    ''' <summary>
    ''' Strikes out every package that pkg.IncludeLang(languageId) reports as False, and recurses through groups
    ''' at every depth. Each package node gets its own Font.
    ''' </summary>
    Private Sub RefreshPkgTreeLang(ByVal tNodes As TreeNodeCollection, ByVal languageId As String)
        ' An empty collection ends the recursion at leaf nodes.
        If tNodes.Count = 0 Then Exit Sub
        For Each tNode As TreeNode In tNodes
            If (tNode.Tag IsNot Nothing) AndAlso (tNode.Tag.GetType.Equals(GetType(DevicePackage))) Then
                Dim pkg As DevicePackage = CType(tNode.Tag, DevicePackage)
                Dim fStile As FontStyle
                If (pkg.IncludeLang(languageId)) = False Then
                    fStile = FontStyle.Strikeout
                Else
                    fStile = FontStyle.Regular
                End If

                ' Each package node gets a new Font built from its tree's font name and size, so
                ' only the style differs from the tree's own font.
                Dim NodeFont As New Font(tNode.TreeView.Font.Name, tNode.TreeView.Font.Size, fStile)
                tNode.NodeFont = NodeFont

            End If

            ' Children are visited whether the node is a package or a group, so nested groups are
            ' reached at any depth.
            If tNode.Nodes.Count > 0 Then
                RefreshPkgTreeLang(tNode.Nodes, languageId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Package nodes get the "Package" image. When ShowDamaged is set, a package whose Manifest is
    ''' Nothing gets "PackageDamaged" instead. Every other node is treated as a container, and its
    ''' children are visited recursively with the same ShowDamaged value.
    ''' </summary>
    Private Sub RefreshPackageIcons(ByVal TreeNodes As Windows.Forms.TreeNodeCollection, Optional ByVal ShowDamaged As Boolean = False, Optional ByVal CheckDsm As Boolean = False)
        If TreeNodes Is Nothing Then Exit Sub
        For Each mTreeNode As TreeNode In TreeNodes
            ' The children of package nodes are not visited; only the children of non-package
            ' nodes are.
            If mTreeNode.Tag IsNot Nothing AndAlso mTreeNode.Tag.GetType.Equals(GetType(DevicePackage)) Then
                Dim mPackage As DevicePackage = CType(mTreeNode.Tag, DevicePackage)
                mTreeNode.ImageKey = "Package"
                mTreeNode.SelectedImageKey = "Package"

                If ShowDamaged And mPackage.Manifest Is Nothing Then
                    mTreeNode.ImageKey = "PackageDamaged"
                    mTreeNode.SelectedImageKey = "PackageDamaged"
                End If
            Else
                RefreshPackageIcons(mTreeNode.Nodes, ShowDamaged)
            End If

        Next
    End Sub

    Private Sub PkgTreeView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PkgTreeView.KeyPress
        If PkgTreeView.Nodes.Count = 0 Then Exit Sub
        If PkgTreeView.SelectedNode Is Nothing Then Exit Sub

        ' Space imitates a left click on the selected node's check area. X = Bounds.X - 25 gives
        ' curX = 25 in NodeMouseClick, and Y = Bounds.Y + 8 gives curY = 8. Both fall inside that
        ' method's 20..35 and 0..16 hit ranges, so the check toggles.
        If e.KeyChar = Chr(Keys.Space) Then
            Dim cNode As TreeNode = PkgTreeView.SelectedNode
            Dim newEvArgs As New TreeNodeMouseClickEventArgs(cNode, MouseButtons.Left, 1, cNode.Bounds.X - 25, cNode.Bounds.Y + 8)
            PkgTreeView_NodeMouseClick(sender, newEvArgs)
        End If
    End Sub

    ''' <summary>
    ''' Selects the clicked node and builds the description shown in lblPkgDescription. It toggles
    ''' the node's check when the click falls in the state-image area, and on a right click it
    ''' configures and shows the context menu. Any Tag that is not a DevicePackage is treated as a
    ''' PackageGroupStructure.
    ''' </summary>
    Private Sub PkgTreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles PkgTreeView.NodeMouseClick
        Dim curX As Integer = 0
        Dim curY As Integer = 0
        Dim curGroup As PackageGroupStructure
        Dim NodeDescription As String = ""
        PkgTreeView.SelectedNode = e.Node
        Dim curPackage As DevicePackage = Nothing

        If e.Node.Tag.GetType.Equals(GetType(DevicePackage)) Then

            curPackage = CType(e.Node.Tag, DevicePackage)

            cntPkgTree_CreateGroup.Enabled = False

            NodeDescription = curPackage.Options.Description
            ' Reads the package's <GUID>.rgu file. When the key is found and has parameters, the
            ' first parameter is shown as name=value with its quotes removed, on its own line
            ' after any description. Import errors are caught, and the description simply lacks
            ' that line.
            If Settings.OsBuilder.NodesShowHtcVersion = True Then
                Dim cooFile As String = Path.Combine(curPackage.FullPath, curPackage.GuidPackage.ToString & ".rgu")
                If File.Exists(cooFile) Then
                    Dim cooRCX As RegComplex = New RegComplex
                    Dim regKeyVID As RegKey
                    Try
                        cooRCX.Import(cooFile, "")
                        ' IndexOfKey returns -1 when the key is absent, which skips the version
                        ' line.
                        Dim ivid As Integer = cooRCX.IndexOfKey("HKEY_LOCAL_MACHINE\SOFTWARE\OEM\MASD")
                        If ivid <> -1 Then
                            'На случай если ключ почему-то лишён параметров
                            regKeyVID = cooRCX(ivid)
                            If regKeyVID.ParametersCount > 0 Then
                                Dim strVid As String = "ВЕРСИЯ HTC: " & regKeyVID.Parameter(0).Name & "=" & regKeyVID.Parameter(0).Value
                                strVid = strVid.Replace("""", "")
                                If NodeDescription = "" Then
                                    NodeDescription = strVid
                                Else : NodeDescription = NodeDescription & Environment.NewLine & strVid
                                End If
                            End If
                        End If
                        regKeyVID = Nothing
                        cooRCX = Nothing
                    Catch ex As Exception
                        regKeyVID = Nothing
                        cooRCX = Nothing
                    End Try
                End If

            End If

            ' Adds a DSM version line. When Manifest is Nothing, an error text takes the place of
            ' the version.
            If Settings.OsBuilder.NodesShowDsmVersion = True Then
                Dim strVid As String = "ВЕРСИЯ DSM: "
                If curPackage.Manifest IsNot Nothing Then
                    strVid &= curPackage.Manifest.Version.ToString
                Else
                    strVid &= "Файл dsm пуст или повреждён"
                End If
                If NodeDescription = "" Then
                    NodeDescription = strVid
                Else : NodeDescription = NodeDescription & Environment.NewLine & strVid
                End If
            End If


        Else
            curGroup = CType(e.Node.Tag, PackageGroupStructure)
            cntPkgTree_CreateGroup.Enabled = True
            NodeDescription = curGroup.GroupDescription

        End If

        ' curX measures how far the click lies to the left of the node's text bounds, which is
        ' where the state image is drawn. For example, Bounds.X = 60 and a click at X = 35 give
        ' curX = 25, which counts as a check-box hit. curY is measured from the top of the node.
        curX = e.Node.Bounds.X - e.X
        curY = e.Y - e.Node.Bounds.Y


        If (((curX >= 20) And (curX <= 35)) And ((curY >= 0) And (curY <= 16) And (e.Button = MouseButtons.Left))) Then
            ' A group showing state image 2 always becomes checked rather than flipping. Every
            ' other node simply inverts its check. NodeCheckChanged then runs with the new value.
            If e.Node.Tag.GetType.Equals(GetType(PackageGroupStructure)) And e.Node.StateImageIndex = 2 Then
                e.Node.Checked = True
            Else : e.Node.Checked = Not (e.Node.Checked)
            End If

            NodeCheckChanged(e.Node)
        End If


        If e.Button = Windows.Forms.MouseButtons.Right Then 'core contextmenu
            Dim blnPackage As Boolean = e.Node.Tag.GetType.Equals(GetType(DevicePackage))
            Dim boolRecmodsExist As Boolean = False
            Dim boolRecmodsExeptAll As Boolean = Settings.OsBuilder.NodesRecmodAll

            ' The file-specific items are hidden first, so a group node never shows items left
            ' over from the package clicked before it.
            cntPkgTree_Initflashfiles.Visible = False
            cntPkgTree_InitflashfilesCreate.Visible = False
            cntPkgTree_Provxml.Visible = False
            cntPkgTree_Registry.Visible = False
            cntPkgTree_RegistryCreate.Visible = False


            If blnPackage Then
                Dim blnInitflashExist As Boolean = File.Exists(Path.Combine(curPackage.FullPath, "initflashfiles.txt"))
                cntPkgTree_Initflashfiles.Visible = blnInitflashExist
                cntPkgTree_InitflashfilesCreate.Visible = Not blnInitflashExist

                ' With one .rgu file, the item itself opens that file and carries its name in
                ' ToolTipText. With several files, each one gets a submenu entry whose Text holds
                ' the file name. RemoveHandler runs before every AddHandler, so repeated
                ' right-clicks do not stack handlers on the item.
                cntPkgTree_Registry.DropDownItems.Clear()
                Dim CooFiles() As String = Directory.GetFiles(curPackage.FullPath, "*.rgu", SearchOption.TopDirectoryOnly)
                ' blnInitflashExist is reused here to mean that at least one .rgu file exists.
                blnInitflashExist = CooFiles.Length > 0
                cntPkgTree_Registry.Visible = blnInitflashExist
                cntPkgTree_RegistryCreate.Visible = Not blnInitflashExist

                RemoveHandler cntPkgTree_Registry.Click, AddressOf cntPkgTree_Registry_Click
                If CooFiles.Length = 1 Then
                    cntPkgTree_Registry.ToolTipText = Path.GetFileName(CooFiles(0))
                    AddHandler cntPkgTree_Registry.Click, AddressOf cntPkgTree_Registry_Click
                Else : cntPkgTree_Registry.ToolTipText = ""
                End If


                If CooFiles.Length > 1 Then
                    cntPkgTree_Registry.ToolTipText = ""
                    RemoveHandler cntPkgTree_Registry.Click, AddressOf cntPkgTree_Registry_Click
                    For iFile As Integer = 0 To CooFiles.Length - 1
                        dynamicMenuItem = New ToolStripMenuItem((Path.GetFileName(CooFiles(iFile))))
                        AddHandler dynamicMenuItem.Click, AddressOf cntPkgTree_Registry_Click
                        cntPkgTree_Registry.DropDownItems.Add(dynamicMenuItem)
                    Next
                End If


                ' Follows the same one-file or many-files pattern as the registry item, except
                ' that there is no "create" item when no .provxml file exists.
                cntPkgTree_Provxml.DropDownItems.Clear()
                Dim provxmlFiles() As String = Directory.GetFiles(curPackage.FullPath, "*.provxml", SearchOption.TopDirectoryOnly)
                cntPkgTree_Provxml.Visible = provxmlFiles.Length > 0

                RemoveHandler cntPkgTree_Provxml.Click, AddressOf cntPkgTree_Provxml_Click
                If provxmlFiles.Length = 1 Then
                    cntPkgTree_Provxml.ToolTipText = Path.GetFileName(provxmlFiles(0))
                    AddHandler cntPkgTree_Provxml.Click, AddressOf cntPkgTree_Provxml_Click
                Else : cntPkgTree_Provxml.ToolTipText = ""
                End If
                If provxmlFiles.Length > 1 Then
                    cntPkgTree_Provxml.ToolTipText = ""
                    RemoveHandler cntPkgTree_Provxml.Click, AddressOf cntPkgTree_Provxml_Click
                    For iFile As Integer = 0 To provxmlFiles.Length - 1
                        dynamicMenuItem = New ToolStripMenuItem((Path.GetFileName(provxmlFiles(iFile))))
                        AddHandler dynamicMenuItem.Click, AddressOf cntPkgTree_Provxml_Click
                        cntPkgTree_Provxml.DropDownItems.Add(dynamicMenuItem)
                    Next

                End If

                ' imageinfo.bin is searched in every subfolder, and each match's folder is read as
                ' one module.
                Dim RecmodFiles() As String = Directory.GetFiles(curPackage.FullPath, "imageinfo.bin", SearchOption.AllDirectories)
                boolRecmodsExist = RecmodFiles.Length > 0
                Dim cMenuTxt As String = "RECMOD (модулей: "
                If boolRecmodsExist Then
                    ' Unless NodesRecmodAll is set, only modules that CanBeRelocated are counted,
                    ' and the text shows flagged/total. For example, 2 of 5 gives "(модулей:
                    ' 2/5)". If none are flagged, the menu item stays hidden.
                    If Not boolRecmodsExeptAll Then
                        Dim RecmodShowImages As New List(Of String)
                        For i As Integer = 0 To RecmodFiles.Length - 1
                            Dim curPath As String = Path.GetDirectoryName(RecmodFiles(i))
                            Dim curMod As PEmoduleImage = PEmoduleImage.Read(curPath, False, False)
                            If curMod.CanBeRelocated = True Then RecmodShowImages.Add(curMod.Name.ToLower)
                        Next
                        If RecmodShowImages.Count > 0 Then
                            cMenuTxt &= RecmodShowImages.Count & "/"
                        Else : boolRecmodsExist = False
                        End If
                    End If
                    cMenuTxt &= RecmodFiles.Length & ")"
                    cntPkgTree_ModsToFiles.Text = cMenuTxt
                End If
            End If

            ' Group-only items are shown for groups and package-only items for packages.
            ' MoveToRoot appears only for groups that are not already at the root.
            cntPkgTree_CreateGroup.Visible = Not blnPackage

            cntPkgTree_Remove.Enabled = True
            cntPkgTree_MoveToRoot.Visible = (Not blnPackage) And e.Node.Level > 0

            cntPkgTree_OpenInExplorer.Visible = blnPackage
            cntPkgTree_OpenInCmd.Visible = blnPackage
            cntPkgTree_Dsm.Visible = blnPackage
            cntPkgTree_Separator1.Visible = blnPackage
            cntPkgTree_Separator2.Visible = blnPackage
            cntPkgTree_SaveOption.Visible = blnPackage
            cntPkgTree_Separator3.Visible = blnPackage And boolRecmodsExist
            cntPkgTree_ModsToFiles.Visible = blnPackage And boolRecmodsExist
            ' The menu position is derived from the form's Left and Top, the click X, and the
            ' bottom edge of the selected node.
            cntPkgTree.Show(Me.Left + e.X + 5, Me.Top + PkgTreeView.SelectedNode.Bounds.Bottom + 65)
        End If

        ' The description label is updated on every click, whichever button was used.
        lblPkgDescription.Text = NodeDescription
    End Sub

    ''' <summary>
    ''' Menu alternative to a drag. It moves the package selected in PkgDefaultTreeView under the
    ''' node selected in PkgTreeView, rebuilding the option record exactly as DragDrop does. A node
    ''' must be selected in both trees, and the selected PkgTreeView node's Tag is read as the
    ''' target group.
    ''' </summary>
    Private Sub cntDefPkgTree_Move_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntDefPkgTree_Move.Click

        Dim tNodeSource, tNodeClone As TreeNode
        Dim targetNode As TreeNode = PkgDefaultTreeView.SelectedNode

        'Определение исходного узла и клонирование для вставки
        tNodeSource = targetNode
        tNodeClone = CType(tNodeSource.Clone, TreeNode)

        ' Only package nodes are moved; if any other node is selected, nothing happens.
        If Not tNodeClone.Tag.GetType.Equals(GetType(DevicePackage)) Then Exit Sub 'Если перетаскиваем пакет
        Dim mPackage As DevicePackage = CType(tNodeClone.Tag, DevicePackage)
        Dim newGroupNode As TreeNode = PkgTreeView.SelectedNode

        'Определение иерархии групп до корневого узла
        Dim ParentGroupTree As New SortedList(Of Integer, PackageGroupStructure)
        Dim hNode As TreeNode = newGroupNode
        Dim i, j As Integer
        For i = hNode.Level To 0 Step -1
            Dim ParentGuid As PackageGroupStructure = CType(hNode.Tag, PackageGroupStructure)
            ParentGroupTree.Add(hNode.Level, ParentGuid)
            If i <> 0 Then hNode = hNode.Parent
        Next i

        'Определение новой записи в dsm
        Dim newOption As New DeviceManifestOption(mPackage.GuidPackage.ToString, _
                                                  tNodeSource.Text, _
                                                  ParentGroupTree(0).GroupName, _
                                                  False, _
                                                  "", "")
        newOption.MainGroup = ParentGroupTree(0)

        For j = 1 To ParentGroupTree.Count - 1
            Dim cGroup As PackageGroupStructure = ParentGroupTree(j)
            newOption.SubGroupAdd(cGroup.GroupName, cGroup.GroupType, cGroup.GroupTip, cGroup.GroupDescription)
        Next

        mPackage.Options = newOption

        ' As with a dragged package, the moved node arrives unchecked.
        tNodeClone.Checked = False
        tNodeClone.StateImageIndex = 0 ' unchecked state

        newGroupNode.Nodes.Add(tNodeClone)
        newGroupNode.Expand()

        tNodeSource.Remove()
        ConfigChanged = True
    End Sub

    Private Sub cntDefPkgTree_Registry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntDefPkgTree_Registry.Click
        Dim Pkg As DevicePackage = CType(PkgDefaultTreeView.SelectedNode.Tag, DevicePackage)

        ' sender is accessed late-bound. A single-file item keeps the file name in ToolTipText and
        ' a submenu entry keeps it in Text, so the empty tooltip decides which one is used.
        Dim regFile As String = sender.ToolTipText
        If regFile = "" Then regFile = sender.Text
        EditRegFile(Path.Combine(Pkg.FullPath, regFile))
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached with AddHandler. The file name
    ''' is resolved the same way as for the registry item.
    ''' </summary>
    Private Sub cntDefPkgTree_Provxml_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Pkg As DevicePackage = CType(PkgDefaultTreeView.SelectedNode.Tag, DevicePackage)

        Dim prvFile As String = sender.ToolTipText
        If prvFile = "" Then prvFile = sender.Text
        EditProvxmlFile(Path.Combine(Pkg.FullPath, prvFile))
    End Sub

    Private Sub pkgDefaultTreeView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles PkgDefaultTreeView.ItemDrag
        ' Only package nodes whose IsXipPackage is False can be dragged out of this tree. Groups
        ' and XIP packages never start a drag.
        If e.Item.tag IsNot Nothing AndAlso e.Item.tag.GetType.Equals(GetType(DevicePackage)) Then
            Dim mPackage As DevicePackage = CType(e.Item.tag, DevicePackage)
            If mPackage.IsXipPackage = False Then
                DoDragDrop(e.Item, DragDropEffects.Move)
            End If
        End If
    End Sub

    Private Sub pkgDefaultTreeView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PkgDefaultTreeView.DragEnter
        ' Always refuses drops, so nodes cannot be dragged into this tree or within it.
        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Refills only this tree, with packages whose Options is Nothing. When tNodeName is given, the
    ''' first node at any depth whose Name matches it is selected again, before EndUpdate redraws
    ''' the tree.
    ''' </summary>
    Private Sub RefreshDefaultTreeView(Optional ByVal tNodeName As String = "")
        PkgDefaultTreeView.BeginUpdate()
        PkgDefaultTreeView.Nodes.Clear()

        For Each AddPackage As DevicePackage In AllPackages.Values
            If AddPackage.Options Is Nothing Then
                AddDefaultPkgTreeNode(AddPackage)
            End If
        Next

        If tNodeName <> "" Then
            Dim findNodes() As TreeNode = PkgDefaultTreeView.Nodes.Find(tNodeName, True)
            If findNodes.Length > 0 Then PkgDefaultTreeView.SelectedNode = findNodes(0)
        End If

        PkgDefaultTreeView.EndUpdate()
    End Sub

End Class
