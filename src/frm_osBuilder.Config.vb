' Turns package data into a readable report and a package-selection setup for the OS builder form.
' OpenFlatDump reads a flat dump and writes a text summary of its packages, certificates and
' missing entries into the log box. ReadConfig and WriteConfig read and write an XML configuration
' that attaches grouping options to the packages already held in AllPackages, along with the
' shared ConfigExcludeList and ConfigRecmodList. ReadConfig resets each package's Options and
' LogicalName before applying the file, so the package collection must be filled first.
' AddPkgTreeNode places packages by their Options path, AddDefaultPkgTreeNode places them by
' LogicalName, and CheckEmptyGroups validates the resulting group tree.
Imports System.Xml
Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Replaces any previous dump with a fresh FlatDump and parses it. On success it builds the
    ''' whole report in one string and appends it to txtLog once. On a parse error it shows the
    ''' message, clears the dump state and jumps to ge_exit, so the form is re-enabled and
    ''' CheckValues runs in both cases.
    ''' </summary>
    Private Sub OpenFlatDump(ByVal fdPath As String)
        Dim csvData As String = ""
        Dim pkgManifest As DeviceManifest
        Dim i As Integer

        fDump = Nothing
        fDump = New FlatDump
        fDumpPath = fdPath
        txtLog.Clear()
        lblLogInfo.Text = ""

        ' The form stays disabled with a wait cursor during the read, and ge_exit restores it.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        txtLog.Cursor = Cursors.WaitCursor


        Try
            ' Only the packages.sof setting varies here. All other arguments are passed as fixed
            ' values.
            fDump.ReadFlatDump(fdPath, Settings.DumpTool.UsePackagesSof, False, "", False, False, False, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fDump = Nothing
            fDumpPath = ""
            txtLog.Clear()
            lblLogInfo.Text = ""
            GoTo ge_exit
        End Try

        ' The header is the dump path in brackets, then one tab-separated line per main parameter,
        ' for example "DPI:<tab>192".
        csvData = "[" & fdPath & "]" & ControlChars.CrLf & ControlChars.CrLf
        csvData = csvData & "OS:" & ControlChars.Tab & fDump.mainParams.OsVersion & ControlChars.CrLf & _
          "NetCF:" & ControlChars.Tab & fDump.mainParams.NetCfVersion & ControlChars.CrLf & _
          "DPI:" & ControlChars.Tab & fDump.mainParams.DPI & ControlChars.CrLf & _
          "RESH:" & ControlChars.Tab & fDump.mainParams.ResH & ControlChars.CrLf & _
          "RESV:" & ControlChars.Tab & fDump.mainParams.ResV & ControlChars.CrLf & _
          "LANG:" & ControlChars.Tab & fDump.mainParams.LangId & ControlChars.CrLf
        csvData = csvData & ControlChars.CrLf


        ' Two passes over the manifests are needed: the first finds the widest left column (tMax),
        ' and the second pads every entry to that width so the package names line up.
        Dim sList As New SortedList(Of String, String)
        Dim tMax As Integer = 0
        Dim tmpStr As String = ""
        For i = 0 To fDump.ManifestCount - 1
            pkgManifest = fDump.Manifest(i)
            tmpStr = pkgManifest.Version.ToString
            ' Each prefix is put in front of the text, so with both settings on the column reads
            ' "GUID  Серт: N  version". The first loop must build the text the same way as the
            ' second, or tMax will not match the padded text.
            If Settings.DumpTool.DisplayCertCount Then tmpStr = "Серт: " & pkgManifest.Certificates.Count & "  " & tmpStr
            If Settings.DumpTool.DisplayGuid Then tmpStr = pkgManifest.GuidPackage.ToString & "  " & tmpStr
            If tmpStr.Length > tMax Then tMax = tmpStr.Length
        Next

        For i = 0 To fDump.ManifestCount - 1
            pkgManifest = fDump.Manifest(i)
            tmpStr = pkgManifest.Version.ToString
            If Settings.DumpTool.DisplayCertCount Then tmpStr = "Серт: " & pkgManifest.Certificates.Count & "  " & tmpStr
            If Settings.DumpTool.DisplayGuid Then tmpStr = pkgManifest.GuidPackage.ToString & "  " & tmpStr
            ' Padding to tMax + 1 works like this: if the widest column is 20 characters, every
            ' column becomes 21 characters before the two-space separator.
            tmpStr = tmpStr.PadRight(tMax + 1)
            ' The SYS\ and OEM\ prefixes keep system and OEM packages apart in the sorted list,
            ' and OEM entries sort first. Two manifests of the same kind with the same name, as from a
            ' GUID listed twice in packages.sof, give one row.
            If pkgManifest.IsSysPackage Then
                sList("SYS\" & pkgManifest.Name) = tmpStr
            Else
                sList("OEM\" & pkgManifest.Name) = tmpStr
            End If
        Next

        ' Each report row prints the padded column first and the sorted key second, so the SYS\ or
        ' OEM\ prefix shows in front of each package name.
        For i = 0 To sList.Count - 1
            csvData = csvData & sList.Values(i) & "  " & sList.Keys(i) & ControlChars.CrLf
        Next

        csvData = csvData & ControlChars.CrLf & "Сертификаты:" & ControlChars.CrLf
        ' System certificates are listed by Issuer, while OEM and DefaultCerts.dat certificates
        ' are listed by Subject. The DefaultCerts.dat section and its heading appear only when
        ' that list has entries.
        If fDump.dsmSysCerts.Count > 0 Then
            For i = 0 To fDump.dsmSysCerts.Count - 1
                csvData = csvData & fDump.dsmSysCerts(i).Issuer & ControlChars.CrLf
            Next
        End If
        If fDump.dsmOemCerts.Count > 0 Then
            For i = 0 To fDump.dsmOemCerts.Count - 1
                csvData = csvData & fDump.dsmOemCerts(i).Subject & ControlChars.CrLf
            Next
        End If
        If fDump.dsmDefCerts.Count > 0 Then
            csvData = csvData & ControlChars.CrLf & "Сертификаты в DefaultCerts.dat:" & ControlChars.CrLf
            For i = 0 To fDump.dsmDefCerts.Count - 1
                csvData = csvData & fDump.dsmDefCerts(i).Subject & ControlChars.CrLf
            Next
        End If
        csvData = csvData & ControlChars.CrLf
        ' Missing entries are read through the dump's default indexer, from 0 to MissedCount - 1,
        ' one per line.
        If fDump.MissedCount > 0 Then
            csvData = csvData & ControlChars.CrLf & "Отсутствуют:" & ControlChars.CrLf
            For i = 0 To fDump.MissedCount - 1
                csvData = csvData & fDump(i) & ControlChars.CrLf
            Next
        End If
        txtLog.AppendText(csvData)
ge_exit:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        txtLog.Cursor = Cursors.Default
        CheckValues()
    End Sub


    ''' <summary>
    ''' Returns the text of the first Build element, with the name matched in any case, and stops
    ''' reading there. It returns "" if the text is "Default" in any case, or if the file has no
    ''' Build element. This mirrors WriteConfig, which writes "Default" for an empty CurrentBuild,
    ''' so an empty build survives a save and reload.
    ''' </summary>
    Private Function ReadConfigBuild(ByVal configFileName As String) As String
        Dim ConfigReader As XmlTextReader 'создаём считывание xml
        Dim sName As String = ""
        Dim sBuild As String = ""

        ConfigReader = New XmlTextReader(configFileName)
        ' With no resolver, the reader does not fetch any external resources that the document
        ' refers to.
        ConfigReader.XmlResolver = Nothing
        While ConfigReader.Read()
            If ConfigReader.NodeType = XmlNodeType.Element Then
                If ConfigReader.Name.ToUpper = "BUILD" Then
                    sBuild = ConfigReader.ReadElementContentAsString
                    If sBuild.ToUpper <> "DEFAULT" Then
                        Exit While
                    Else
                        sBuild = ""
                        Exit While
                    End If
                End If
            End If
        End While
        If ConfigReader.ReadState <> ReadState.Closed Then ConfigReader.Close()
        ConfigReader = Nothing
        Return sBuild
    End Function

    ''' <summary>
    ''' Reads the file as a stream of events. An Item start element resets the main group and reads
    ''' its required attributes. The child Guid, Tip, Desc and Group elements fill pending values.
    ''' The Item end element turns those values into a DeviceManifestOption on the package with the
    ''' same GUID. A missing required value stores a message, jumps to configread_exit, closes the
    ''' reader and throws it. Packages handled before the error keep their new options.
    ''' </summary>
    Private Sub ReadConfig(ByVal configFileName As String)
        Dim ConfigReader As XmlTextReader 'создаём считывание xml
        Dim sGuid, sPath, sTip, sDesc As String
        Dim bChecked As Boolean
        Dim nGroup As PackageGroupStructure
        Dim hGroup As PackageGroupStructure
        Dim oGroup As New SortedList
        Dim strError As String
        strError = ""
        sGuid = ""
        sPath = ""
        bChecked = False
        sTip = ""
        sDesc = ""

        hGroup.GroupName = ""
        hGroup.GroupDescription = ""
        hGroup.GroupTip = ""
        hGroup.GroupType = PackageGroupTypeEnum.Normal

        ' Every package loses its options first, so a package with no Item in the file ends up
        ' with Options = Nothing. Its LogicalName is also recalculated from FullPath here.
        For Each sPkg As DevicePackage In AllPackages.Values
            sPkg.Options = Nothing
            sPkg.LogicalName = GetRelPath(sPkg.FullPath)
        Next
        ' Both lists are replaced, not merged, so they hold only what this file declares.
        ConfigExcludeList = Nothing
        ConfigExcludeList = New ArrayList
        ConfigRecmodList = New ArrayList

        ConfigReader = New XmlTextReader(configFileName)
        ConfigReader.XmlResolver = Nothing
        While ConfigReader.Read()
            If ConfigReader.NodeType = XmlNodeType.Element Then
                Select Case ConfigReader.Name.ToUpper
                    ' The name, group and checked attributes are required. The checked value must
                    ' be text that CBool accepts, such as the "True" or "False" that WriteConfig
                    ' writes.
                    Case "ITEM"
                        hGroup.GroupName = ""
                        hGroup.GroupType = PackageGroupTypeEnum.Normal
                        hGroup.GroupTip = ""
                        hGroup.GroupDescription = ""

                        If IsNothing(ConfigReader.GetAttribute("name")) Then
                            strError = "Не указан, или указан неправильно атрибут 'name' пакета"
                            GoTo configread_exit
                        Else
                            sPath = ConfigReader.GetAttribute("name")
                        End If
                        If IsNothing(ConfigReader.GetAttribute("group")) Then
                            strError = "Не указан, или указан неправильно атрибут 'group' пакета"
                            GoTo configread_exit
                        Else
                            hGroup.GroupName = ConfigReader.GetAttribute("group")
                        End If
                        If IsNothing(ConfigReader.GetAttribute("checked")) Then
                            strError = "Не указан, или указан неправильно атрибут 'checked' пакета"
                            GoTo configread_exit
                        Else
                            bChecked = CBool(ConfigReader.GetAttribute("checked"))
                        End If
                        If Not (IsNothing(ConfigReader.GetAttribute("grouptype"))) Then
                            ' When grouptype is absent, the group type stays Normal. When present,
                            ' the number is converted and stored as the enum value.
                            hGroup.GroupType = CInt(ConfigReader.GetAttribute("grouptype"))
                        End If
                        If Not (IsNothing(ConfigReader.GetAttribute("grouptip"))) Then
                            hGroup.GroupTip = ConfigReader.GetAttribute("grouptip")
                        End If
                        If Not (IsNothing(ConfigReader.GetAttribute("groupdesc"))) Then
                            hGroup.GroupDescription = ConfigReader.GetAttribute("groupdesc")
                        End If
                        ' The main group is stored under key 0 of the sorted list. Group levels
                        ' must be 1 or higher, so key 0 never collides with them. SortedList.Add
                        ' throws on a duplicate key, so two Group elements with the same level in
                        ' one Item raise an exception.
                        oGroup.Add(0, hGroup)

                    Case "GUID"
                        ' The type attribute must be present, but its value is not checked.
                        If IsNothing(ConfigReader.GetAttribute("type")) Then
                            strError = "Не указан, или указан неправильно атрибут 'type' для параметра <Guid> пакета"
                            GoTo configread_exit
                        End If
                        ' An empty Guid stops the whole read with an error.
                        sGuid = ConfigReader.ReadElementContentAsString
                        If sGuid = "" Then
                            strError = "Не указан, или указан неправильно параметр <Guid> пакета"
                            GoTo configread_exit
                        End If

                    Case "TIP"
                        sTip = ConfigReader.ReadElementContentAsString

                    Case "DESC"
                        sDesc = ConfigReader.ReadElementContentAsString

                    Case "GROUP"
                        ' A Group element needs a level of at least 1 and a non-empty name.
                        ' Because the list is sorted by level, subgroups end up in level order
                        ' whatever their order in the file, for example level 2 written before
                        ' level 1 still becomes index 1 = level 1.
                        Dim nGLevel As Integer = 0
                        nGroup.GroupName = ""
                        nGroup.GroupType = PackageGroupTypeEnum.Normal
                        nGroup.GroupTip = ""
                        nGroup.GroupDescription = ""
                        If Not (IsNothing(ConfigReader.GetAttribute("name"))) Then nGroup.GroupName = ConfigReader.GetAttribute("name")
                        If Not (IsNothing(ConfigReader.GetAttribute("level"))) Then nGLevel = CInt(ConfigReader.GetAttribute("level"))
                        If Not (IsNothing(ConfigReader.GetAttribute("type"))) Then nGroup.GroupType = CInt(ConfigReader.GetAttribute("type"))
                        If Not (IsNothing(ConfigReader.GetAttribute("tip"))) Then nGroup.GroupTip = ConfigReader.GetAttribute("tip")
                        If Not (IsNothing(ConfigReader.GetAttribute("desc"))) Then nGroup.GroupDescription = ConfigReader.GetAttribute("desc")

                        If nGLevel <= 0 Then
                            strError = "Не указан, или указан неправильно атрибут 'Level' для подгруппы " & nGroup.GroupName
                            GoTo configread_exit
                        End If
                        If nGroup.GroupName = "" Then
                            strError = "Не указано, или указано неправильно наименование одной из подгрупп"
                            GoTo configread_exit
                        End If
                        oGroup.Add(nGLevel, nGroup)

                    ' Exclude and Recmod names are lower-cased and added only once. An element
                    ' with no name attribute is ignored without an error.
                    Case "EXCLUDE"
                        If Not (IsNothing(ConfigReader.GetAttribute("name"))) Then
                            Dim sName As String = ConfigReader.GetAttribute("name")
                            If Not ConfigExcludeList.Contains(sName.ToLower) Then
                                ConfigExcludeList.Add(sName.ToLower)
                            End If
                        End If

                    Case "RECMOD"
                        If Not (IsNothing(ConfigReader.GetAttribute("name"))) Then
                            Dim rName As String = ConfigReader.GetAttribute("name")
                            If Not ConfigRecmodList.Contains(rName.ToLower) Then
                                ConfigRecmodList.Add(rName.ToLower)
                            End If
                        End If

                    ' Selects the first language entry whose text contains the id. If nothing
                    ' matches, the current selection is kept.
                    Case "DEFAULTLANG"
                        If Not (IsNothing(ConfigReader.GetAttribute("id"))) Then
                            Dim dLangId As String = ConfigReader.GetAttribute("id")
                            If dLangId <> "" Then
                                For i As Integer = 0 To Me.btnPkgTreeLang.Items.Count - 1
                                    If Me.btnPkgTreeLang.Items(i).Contains(dLangId) Then
                                        Me.btnPkgTreeLang.SelectedIndex = i
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    Case "KERNEL"
                        Dim xKernelStr As String = ConfigReader.ReadElementContentAsString
                        ' Only the exact, case-sensitive strings "WM6.1" and "WM6.5" are accepted.
                        ' Any other value falls back to WM6.1. The tooltip is copied from the
                        ' matching menu item's text.
                        Select Case xKernelStr
                            Case "WM6.1"
                                Me.btnPkgTreeKernel.Text = xKernelStr
                                Me.btnPkgTreeKernel.ToolTipText = Me.btnPkgTreeKernel61.Text
                            Case "WM6.5"
                                Me.btnPkgTreeKernel.Text = xKernelStr
                                Me.btnPkgTreeKernel.ToolTipText = Me.btnPkgTreeKernel65.Text
                            Case Else
                                Me.btnPkgTreeKernel.Text = "WM6.1"
                                Me.btnPkgTreeKernel.ToolTipText = Me.btnPkgTreeKernel61.Text
                        End Select
                End Select
            End If

            ' The end of an Item element is where the pending values are applied. This relies on
            ' the reader reporting a separate end element, which WriteConfig ensures by writing a
            ' full closing tag.
            If ConfigReader.NodeType = XmlNodeType.EndElement And ConfigReader.Name.ToUpper = "ITEM" Then
                Dim xGroup As PackageGroupStructure
                Dim newOption As New DeviceManifestOption(sGuid, sPath, hGroup.GroupName, bChecked, sTip, sDesc)
                ' Index 0 of the sorted list is the key-0 main group. The remaining entries, in
                ' ascending level order, become subgroups 1, 2 and so on.
                newOption.SubGroup(0) = CType(oGroup.GetByIndex(0), PackageGroupStructure)
                For i As Integer = 1 To oGroup.Count - 1
                    xGroup = CType(oGroup.GetByIndex(i), PackageGroupStructure)
                    newOption.SubGroupAdd(xGroup.GroupName, xGroup.GroupType, xGroup.GroupTip, xGroup.GroupDescription)
                Next
                For Each sPkg As DevicePackage In AllPackages.Values
                    ' Only the config side of the comparison is lower-cased, so letter case in the
                    ' file does not matter, but the GUID's layout must match the package GUID's
                    ' string form exactly. Only the first match takes the option. An Item that
                    ' matches no package is dropped without notice.
                    If sPkg.GuidPackage.ToString = newOption.GuidStr.ToLower Then
                        sPkg.Options = newOption
                        Exit For
                    End If
                Next
                ' The pending values are cleared so that the next Item does not inherit a Guid,
                ' Tip, Desc or subgroups from this one.
                sGuid = ""
                sPath = ""
                bChecked = False
                sTip = ""
                sDesc = ""
                oGroup.Clear()
            End If
        End While
configread_exit:
        If ConfigReader.ReadState <> ReadState.Closed Then ConfigReader.Close()
        ConfigReader = Nothing
        ' The exception is thrown only after the reader is closed, so the file is not left open.
        If strError <> "" Then Throw New Exception(strError)
    End Sub

    ''' <summary>
    ''' Writes UTF-16 XML with four-space indents. The root element Items holds Kernel, Build, an
    ''' optional DefaultLang, one Item per package that has Options, and then the Exclude and Recmod
    ''' entries. This is the layout that ReadConfig and ReadConfigBuild read back.
    ''' </summary>
    Private Sub WriteConfig(ByVal ConfigFileName As String, Optional ByVal bNumber As String = "")
        Dim xmlSettings As New XmlWriterSettings()
        xmlSettings.Encoding = System.Text.Encoding.Unicode
        xmlSettings.Indent = True
        xmlSettings.IndentChars = ("    ")
        Dim ConfigWriter As XmlWriter = XmlWriter.Create(ConfigFileName, xmlSettings)
        Dim buildTmp As String
        Dim kerneTmp As String

        ConfigWriter.WriteStartDocument(True)
        ConfigWriter.WriteStartElement("Items")
        ConfigWriter.WriteStartElement("Kernel")
        kerneTmp = btnPkgTreeKernel.Text
        ConfigWriter.WriteString(kerneTmp)
        ConfigWriter.WriteEndElement()

        ConfigWriter.WriteStartElement("Build")
        ' Which build text is written works like this: a non-empty bNumber always wins; otherwise
        ' CurrentBuild is used, and "Default" replaces it when it is empty. For example,
        ' CurrentBuild "" with bNumber "" gives "Default".
        buildTmp = CurrentBuild
        If buildTmp = "" Then buildTmp = "Default"
        If bNumber <> "" Then buildTmp = bNumber
        ConfigWriter.WriteString(buildTmp)
        ConfigWriter.WriteEndElement()

        ' DefaultLang is written only when LangString is set. ReadConfig later matches it by
        ' substring against the language entries.
        If LangString <> "" Then
            ConfigWriter.WriteStartElement("DefaultLang")
            ConfigWriter.WriteAttributeString("id", LangString)
            ConfigWriter.WriteEndElement()
        End If


        For Each sPkg As DevicePackage In AllPackages.Values
            If Not sPkg.Options Is Nothing Then
                ConfigWriter.WriteStartElement("Item")
                ConfigWriter.WriteAttributeString("name", sPkg.Options.Name)
                ConfigWriter.WriteAttributeString("group", sPkg.Options.MainGroup.GroupName)
                ' CStr of a Boolean gives "True" or "False", which CBool in ReadConfig reads back.
                ConfigWriter.WriteAttributeString("checked", CStr(sPkg.Options.Checked))

                ' The optional main-group attributes are left out when they hold default values.
                ' ReadConfig falls back to the same defaults, so leaving them out loses nothing on
                ' reload.
                If sPkg.Options.MainGroup.GroupType <> PackageGroupTypeEnum.Normal Then
                    ConfigWriter.WriteAttributeString("grouptype", CStr(CInt(sPkg.Options.MainGroup.GroupType)))
                End If
                If sPkg.Options.MainGroup.GroupTip <> "" Then
                    ConfigWriter.WriteAttributeString("grouptip", sPkg.Options.MainGroup.GroupTip)
                End If
                If sPkg.Options.MainGroup.GroupDescription <> "" Then
                    ConfigWriter.WriteAttributeString("groupdesc", sPkg.Options.MainGroup.GroupDescription)
                End If

                ConfigWriter.WriteStartElement("Guid")
                ConfigWriter.WriteAttributeString("type", "p")
                ConfigWriter.WriteString(sPkg.Options.GuidStr)
                ConfigWriter.WriteEndElement()

                If sPkg.Options.Tip <> "" Then ConfigWriter.WriteElementString("Tip", sPkg.Options.Tip)
                If sPkg.Options.Description <> "" Then ConfigWriter.WriteElementString("Desc", sPkg.Options.Description)

                ' Subgroups are written with levels 1 to SubGroupsCount in their stored order.
                ' This keeps levels unique and at least 1, as ReadConfig requires. Unlike the main
                ' group, the type attribute is always written for subgroups.
                If sPkg.Options.SubGroupsCount > 0 Then
                    For i As Integer = 1 To sPkg.Options.SubGroupsCount
                        ConfigWriter.WriteStartElement("Group")
                        ConfigWriter.WriteAttributeString("name", sPkg.Options.SubGroup(i).GroupName)
                        ConfigWriter.WriteAttributeString("level", CStr(i))
                        ConfigWriter.WriteAttributeString("type", CStr(CInt(sPkg.Options.SubGroup(i).GroupType)))
                        If sPkg.Options.SubGroup(i).GroupTip <> "" Then
                            ConfigWriter.WriteAttributeString("tip", sPkg.Options.SubGroup(i).GroupTip)
                        End If
                        If sPkg.Options.SubGroup(i).GroupDescription <> "" Then
                            ConfigWriter.WriteAttributeString("desc", sPkg.Options.SubGroup(i).GroupDescription)
                        End If
                        ConfigWriter.WriteEndElement()
                    Next
                End If
                ' A full closing tag is forced so that the reader sees an Item end element, which
                ' ReadConfig needs in order to apply the entry.
                ConfigWriter.WriteFullEndElement()
            End If
        Next

        ' Both lists are skipped when they are Nothing or empty. Their entries are lower-cased
        ' again as they are written.
        If Not ConfigExcludeList Is Nothing AndAlso ConfigExcludeList.Count > 0 Then
            For Each sEx As String In ConfigExcludeList
                ConfigWriter.WriteStartElement("Exclude")
                ConfigWriter.WriteAttributeString("name", sEx.ToLower)
                ConfigWriter.WriteEndElement()
            Next
        End If

        If Not ConfigRecmodList Is Nothing AndAlso ConfigRecmodList.Count > 0 Then
            For Each sEx As String In ConfigRecmodList
                ConfigWriter.WriteStartElement("Recmod")
                ConfigWriter.WriteAttributeString("name", sEx.ToLower)
                ConfigWriter.WriteEndElement()
            Next
        End If

        ConfigWriter.WriteEndElement()

        ConfigWriter.WriteEndDocument()
        ' Flushing and closing complete the file on disk before the writer is released.
        ConfigWriter.Flush()
        ConfigWriter.Close()
        ConfigWriter = Nothing
    End Sub


    ''' <summary>
    ''' Searches the tree depth first through group nodes only, meaning nodes whose Tag is a
    ''' PackageGroupStructure, and returns the first problem message, or "" if none. A group fails
    ''' if it has no children, or if its type value is above 1 and it has exactly one child. For
    ''' example, a type 2 group holding a single package fails, while the same group under Normal
    ''' type passes and its children are searched.
    ''' </summary>
    Private Function CheckEmptyGroups(ByVal tNodes As TreeNodeCollection) As String
        Dim tGroup As PackageGroupStructure
        Dim strError As String
        strError = ""

        For Each treeN As TreeNode In tNodes
            If treeN.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
                tGroup = treeN.Tag
                If treeN.Nodes.Count = 0 Then
                    strError = "Группа " & tGroup.GroupName & " не содержит ни одного объекта"
                    Return strError
                ElseIf treeN.Nodes.Count = 1 And tGroup.GroupType > 1 Then
                    strError = "Группа-переключатель " & tGroup.GroupName & " содержит только один объект"
                    Return strError
                Else
                    strError = CheckEmptyGroups(treeN.Nodes)
                    If strError <> "" Then Return strError
                End If
            End If
        Next
        Return ""
    End Function

    Private Sub ShowDefaultPackages(ByVal advView As Boolean)
        splitRight.Panel1Collapsed = Not advView
    End Sub

    ''' <summary>
    ''' Builds the node path for a package from Options.NodeName levels 0 to LastNodeLevel. Each
    ''' node's key joins the upper-cased names with "\", for example "SYSTEM", then "SYSTEM\FONTS",
    ''' then "SYSTEM\FONTS\ARIAL". The search covers only the current level's nodes. Because names
    ''' are upper-cased, paths differing only in case share nodes. An existing node at any level is
    ''' reused unchanged, so a second package with the same full path gets no node of its own.
    ''' </summary>
    Private Sub AddPkgTreeNode(ByVal pkg As DevicePackage)
        Dim tNode As TreeNode
        Dim fNode() As TreeNode
        Dim tColl As TreeNodeCollection = PkgTreeView.Nodes
        Dim tKey As String = ""
        For i As Integer = 0 To pkg.Options.LastNodeLevel
            tKey = tKey & pkg.Options.NodeName(i).ToUpper
            fNode = tColl.Find(tKey, False)
            If fNode.Length = 0 Then
                tNode = New TreeNode
                tNode.Name = tKey
                tNode.Text = pkg.Options.NodeName(i)
                ' A leaf node gets the Package icon by default. It gets PackageDamaged when that
                ' setting is on and the package has no manifest. PackageCertDamaged overrides both
                ' when the manifest reports damaged certificates. The state image mirrors the
                ' checked flag, 1 for checked and 0 for unchecked.
                If i = pkg.Options.LastNodeLevel Then
                    tNode.ImageKey = "Package"
                    tNode.SelectedImageKey = "Package"
                    If Settings.OsBuilder.NodesShowDamaged And pkg.Manifest Is Nothing Then
                        tNode.ImageKey = "PackageDamaged"
                        tNode.SelectedImageKey = "PackageDamaged"
                    End If
                    If Not (pkg.Manifest Is Nothing) AndAlso pkg.Manifest.CertDamaged Then
                        tNode.ImageKey = "PackageCertDamaged"
                        tNode.SelectedImageKey = "PackageCertDamaged"
                    End If
                    tNode.Checked = pkg.Options.Checked
                    If tNode.Checked Then
                        tNode.StateImageIndex = 1
                    Else
                        tNode.StateImageIndex = 0
                    End If
                    tNode.Tag = pkg
                    tNode.ToolTipText = pkg.Options.Tip
                Else
                    ' A group node is tagged with its subgroup structure, which CheckEmptyGroups
                    ' uses to tell group nodes from package nodes.
                    tNode.StateImageIndex = 0
                    tNode.Tag = pkg.Options.SubGroup(i)
                    tNode.ToolTipText = pkg.Options.SubGroup(i).GroupTip
                End If
                tColl.Add(tNode)
                CheckParentNodes(tNode)
                ' The new node is looked up again so that fNode(0) points at it, because the next
                ' step descends into fNode(0).
                fNode = tColl.Find(tKey, False)
            End If
            tColl = fNode(0).Nodes
            If i < pkg.Options.LastNodeLevel Then
                tKey = tKey & "\"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same keying and descent as AddPkgTreeNode, but the path comes from LogicalName
    ''' split on "\". Only the leaf gets a Tag and an icon. This tree has no check state, and XIP
    ''' packages are shown in red.
    ''' </summary>
    Private Sub AddDefaultPkgTreeNode(ByVal pkg As DevicePackage)
        Dim tNode As TreeNode
        Dim fNode() As TreeNode
        Dim tColl As TreeNodeCollection = PkgDefaultTreeView.Nodes
        Dim tKey As String = ""
        Dim lNames() As String
        lNames = Split(CStr(pkg.LogicalName), "\")
        For i As Integer = 0 To lNames.Length - 1
            tKey = tKey & lNames(i).ToUpper
            fNode = tColl.Find(tKey, False)
            If fNode.Length = 0 Then
                tNode = New TreeNode
                tNode.Name = tKey
                tNode.Text = lNames(i)
                If i = lNames.Length - 1 Then
                    tNode.ImageKey = "Package"
                    tNode.SelectedImageKey = "Package"
                    If Settings.OsBuilder.NodesShowDamaged And pkg.Manifest Is Nothing Then
                        tNode.ImageKey = "PackageDamaged"
                        tNode.SelectedImageKey = "PackageDamaged"
                    End If
                    If Not (pkg.Manifest Is Nothing) AndAlso pkg.Manifest.CertDamaged Then
                        tNode.ImageKey = "PackageCertDamaged"
                        tNode.SelectedImageKey = "PackageCertDamaged"
                    End If
                    If pkg.IsXipPackage Then
                        tNode.ForeColor = Color.Red
                    End If
                    tNode.Tag = pkg
                End If
                tColl.Add(tNode)
                fNode = tColl.Find(tKey, False)
            End If
            tColl = fNode(0).Nodes
            If i < lNames.Length - 1 Then
                tKey = tKey & "\"
            End If
        Next
    End Sub

#End Region

End Class
