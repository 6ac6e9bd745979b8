' Keeps the package tree's check marks, group membership and node names in step with the
' DevicePackage objects in node tags, opens a package's linked files in configured or default
' editors, and sets up the form on load. A user check change enters NodeCheckChanged, which
' applies the rule of the group holding the node (Normal, Container, Switch1, Switch2). Subgroups
' are handled by SetGroupCheck, and CheckParentNodes then recomputes every ancestor's Checked flag
' and state image (0 unchecked, 1 checked, 2 partial). Each package node's Options.Checked is
' written alongside its TreeNode.Checked. Load reads or creates OSBuilder.ini before any control
' is filled from settings.
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Collections.Generic
Partial Public Class frm_osBuilder
  Inherits System.Windows.Forms.Form

#Region "   PackageTree"
  ''' <summary>
  ''' Walks up exactly cNode.Level ancestors, so a node at level 2 refreshes its parent and its root
  ''' node. For each ancestor, s1 means every child is checked and s2 means none is. Mixed children
  ''' under a Normal group give Checked True with image 2, while Switch1 and Switch2 groups give
  ''' image 1. A Container with mixed children keeps its previous state. With no children, both s1
  ''' and s2 are true and the s2 branch wins, leaving the node unchecked.
  ''' </summary>
  Private Sub CheckParentNodes(ByVal cNode As TreeNode)
    Dim level As Integer
    Dim gnode As TreeNode
    Dim grp As PackageGroupStructure
    Dim i, j As Integer
    Dim s1, s2 As Boolean
    Dim sw As Boolean
    'подняться по дереву на level выше;
    'проверить все нижестоящие узлы: 
    'если все отмечены - node проверяется, нет - снимается проверка
    level = cNode.Level
    gnode = cNode
    For i = 0 To level - 1
      gnode = gnode.Parent
      s1 = True
      s2 = True
      ' Every ancestor's Tag must hold a PackageGroupStructure, because CType to that structure
      ' throws on any other type.
      grp = CType(gnode.Tag, PackageGroupStructure)

      For j = 0 To gnode.Nodes.Count - 1
        s1 = s1 And gnode.Nodes(j).Checked
        s2 = s2 And (Not gnode.Nodes(j).Checked)
      Next
      If s1 Then
        gnode.Checked = True
        gnode.StateImageIndex = 1
      End If
      If s2 Then
        gnode.Checked = False
        gnode.StateImageIndex = 0
      End If
      sw = Not (s1 Or s2)
      If sw And (grp.GroupType = PackageGroupTypeEnum.Normal) Then
        gnode.Checked = True
        gnode.StateImageIndex = 2
      End If
      If sw And ((grp.GroupType = PackageGroupTypeEnum.Switch1) Or _
                 (grp.GroupType = PackageGroupTypeEnum.Switch2)) Then
        gnode.Checked = True
        gnode.StateImageIndex = 1
      End If
    Next
  End Sub

  ''' <summary>
  ''' Pushes checkVal into a group node and its subtree according to the group's type. Nodes whose
  ''' tag is not a PackageGroupStructure are ignored. With LeavePartialCheck set, a Normal or
  ''' Container group skips the push and only recomputes its own state from its current children.
  ''' </summary>
  Private Sub SetGroupCheck(ByVal gNode As TreeNode, ByVal checkVal As Boolean, Optional ByVal LeavePartialCheck As Boolean = False)
    If Not gNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
      Exit Sub
    End If

    Dim grp As PackageGroupStructure = CType(gNode.Tag, PackageGroupStructure)

    Select Case grp.GroupType
      Case PackageGroupTypeEnum.Normal, PackageGroupTypeEnum.Container
        If Not LeavePartialCheck Then
          gNode.Checked = checkVal

          If checkVal Then
            gNode.StateImageIndex = 1
          Else
            gNode.StateImageIndex = 0
          End If

          ' Subgroups recurse with LeavePartialCheck False. Packages are set directly, their
          ' Options.Checked is synced, and their ancestors are refreshed one package at a time.
          For Each tn As TreeNode In gNode.Nodes

            If tn.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
              SetGroupCheck(tn, checkVal)
            Else
              tn.Checked = checkVal
              Dim pkg As DevicePackage = CType(tn.Tag, DevicePackage)
              pkg.Options.Checked = checkVal
              CheckParentNodes(tn)
            End If

          Next
        End If

        ' Recomputes this group from its direct children after the push, because a Switch child
        ' may refuse the value. Example: one checked and one unchecked child give s3, so the group
        ' is checked with image 2.
        Dim s1 As Boolean = True
        Dim s2 As Boolean = True
        Dim s3 As Boolean

        For Each tn As TreeNode In gNode.Nodes
          s1 = s1 And tn.Checked
          s2 = s2 And (Not tn.Checked)
        Next

        s3 = Not (s1 Or s2)

        If s1 Then
          gNode.Checked = True
          gNode.StateImageIndex = 1
        End If

        If s2 Then
          gNode.Checked = False
          gNode.StateImageIndex = 0
        End If

        If s3 Then
          gNode.Checked = True
          gNode.StateImageIndex = 2
        End If
      ' In a Switch1 group one child is selected at a time.
      Case PackageGroupTypeEnum.Switch1
        Dim anyChecked As Boolean = False

        gNode.Checked = checkVal

        For Each tn As TreeNode In gNode.Nodes
          anyChecked = anyChecked Or tn.Checked
        Next

        ' Checking a group that already has a checked child leaves its children alone, so the
        ' existing choice survives. Unchecking clears every child. Checking an empty choice
        ' selects only the first child: a subgroup is checked and the loop stops, or a package is
        ' checked and the method returns.
        If Not (anyChecked And checkVal) Then
          For Each tn As TreeNode In gNode.Nodes
            If tn.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
              SetGroupCheck(tn, checkVal)

              If checkVal Then
                Exit For
              End If
            Else
              Dim pkg As DevicePackage = CType(tn.Tag, DevicePackage)
              If Not checkVal Then
                tn.Checked = checkVal
                pkg.Options.Checked = tn.Checked
              Else
                If Not tn.Checked Then
                  tn.Checked = True
                  pkg.Options.Checked = tn.Checked
                  ' Exit Sub leaves the whole method, so packages after the first are never
                  ' touched.
                  Exit Sub
                Else
                  pkg.Options.Checked = tn.Checked
                  Exit Sub
                End If
              End If
            End If
          Next
        End If
      ' A Switch2 group stays checked whatever checkVal is, and its children are not changed.
      Case PackageGroupTypeEnum.Switch2
        gNode.Checked = True
    End Select
  End Sub

  ''' <summary>
  ''' Applies the rule of the group that contains tNode to tNode and its siblings, then refreshes
  ''' the ancestors. Root-level nodes are handled as members of a Normal group over
  ''' PkgTreeView.Nodes.
  ''' </summary>
  Private Sub NodeCheckChanged(ByVal tNode As TreeNode)
    Dim collection As TreeNodeCollection
    Dim grp As PackageGroupStructure

    If tNode.Level > 0 Then
      collection = tNode.Parent.Nodes
      grp = CType(tNode.Parent.Tag, PackageGroupStructure)
    Else
      collection = PkgTreeView.Nodes
      ' grp is a structure, so at the root it is a default value with only GroupType set.
      grp.GroupType = PackageGroupTypeEnum.Normal
    End If

    Select Case grp.GroupType
      Case PackageGroupTypeEnum.Normal
        If tNode.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
          SetGroupCheck(tNode, tNode.Checked)
        Else
          Dim pkg As DevicePackage = CType(tNode.Tag, DevicePackage)
          pkg.Options.Checked = tNode.Checked
        End If

      ' In a Container, every sibling follows tNode, so checking one member checks all of them.
      ' After the ancestors are refreshed, the call recurses on the parent, so the container's own
      ' change is judged by the rule of the group above it.
      Case PackageGroupTypeEnum.Container
        For Each tn As TreeNode In collection
          tn.Checked = tNode.Checked

          If tn.Tag.GetType.Equals(GetType(DevicePackage)) Then
            Dim pkg As DevicePackage = CType(tn.Tag, DevicePackage)
            pkg.Options.Checked = tn.Checked
          Else
            SetGroupCheck(tn, tNode.Checked)
          End If
        Next

        CheckParentNodes(tNode)
        NodeCheckChanged(tNode.Parent)
      ' Checking a Switch1 member unchecks and syncs every sibling, and their subgroups are
      ' cleared through SetGroupCheck. Unchecking it leaves the siblings alone, so the group can
      ' end with nothing chosen.
      Case PackageGroupTypeEnum.Switch1
        If tNode.Tag.GetType.Equals(GetType(DevicePackage)) Then
          Dim pkg As DevicePackage = CType(tNode.Tag, DevicePackage)
          pkg.Options.Checked = tNode.Checked
        Else
          SetGroupCheck(tNode, tNode.Checked)
        End If

        If tNode.Checked Then
          For Each tn As TreeNode In collection
            If tn.Equals(tNode) Then
              Continue For
            Else
              tn.Checked = False
            End If

            If tn.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
              SetGroupCheck(tn, tn.Checked)
            Else
              Dim pkg As DevicePackage = CType(tn.Tag, DevicePackage)
              pkg.Options.Checked = tn.Checked
            End If
          Next
        End If
      Case PackageGroupTypeEnum.Switch2
        ' A Switch2 member cannot be unchecked by clicking it: it is forced checked, and every
        ' other checked sibling is cleared.
        tNode.Checked = True

        For Each tn As TreeNode In collection
          If tn.Equals(tNode) Then
          Else
            If tn.Checked Then
              tn.Checked = False
            End If
          End If

          ' This sync runs for every sibling, tNode included, so each package's Options.Checked
          ' matches its node.
          If tn.Tag.GetType.Equals(GetType(PackageGroupStructure)) Then
            SetGroupCheck(tn, tn.Checked)
          Else
            Dim pkg As DevicePackage = CType(tn.Tag, DevicePackage)
            pkg.Options.Checked = tn.Checked
          End If
        Next
    End Select

    ' Runs after every case so that the ancestors' images reflect the final child states.
    CheckParentNodes(tNode)
  End Sub

  ''' <summary>
  ''' Walks the subtree of group node tNode. Each package child gets its Options group list rebuilt
  ''' from the chain of ancestor groups, and its node Name becomes the package's LogicalName. Each
  ''' subgroup child is named as the parent's Name, then PathSeparator, then the upper-cased
  ''' GroupName, so names form a path. Example: "ROOT" with group "Drivers" and a "\" separator
  ''' gives "ROOT\DRIVERS".
  ''' </summary>
  Private Sub PropagateGrpProperties(ByVal tNode As TreeNode)
    Dim pp As DevicePackage
    Dim grp As PackageGroupStructure = CType(tNode.Tag, PackageGroupStructure)
    Dim Lgrp As PackageGroupStructure
    Dim SLgrp As SortedList(Of Integer, PackageGroupStructure)

    For Each childNode As TreeNode In tNode.Nodes
      If childNode.Tag.GetType.Equals(GetType(DevicePackage)) Then
        pp = CType(childNode.Tag, DevicePackage)
        pp.Options.GroupsClear()
        SLgrp = New SortedList(Of Integer, PackageGroupStructure)
        'filling SortedList
        Dim n As TreeNode = tNode
        ' A package at level L has L group ancestors, stored under keys L-1 down to 0 starting at
        ' tNode. Example: at level 2, key 1 is tNode and key 0 is the root group. Sorting by key
        ' hands the groups to SubGroupAdd root first.
        For l As Integer = childNode.Level To 1 Step -1
          SLgrp.Add(l - 1, CType(n.Tag, PackageGroupStructure))
          If l > 0 Then
            n = n.Parent
          End If
        Next l

        'filling Subgroups
        For Each Lgrp In SLgrp.Values
          pp.Options.SubGroupAdd(Lgrp)
        Next Lgrp

        childNode.Name = pp.Options.LogicalName
      Else
        Lgrp = CType(childNode.Tag, PackageGroupStructure)
        childNode.Name = childNode.Parent.Name & PkgTreeView.PathSeparator & Lgrp.GroupName.ToUpper
        PropagateGrpProperties(childNode)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Detaches every package beneath tNode, at any depth, through RemovePackage. The tree nodes
  ''' themselves are not removed here.
  ''' </summary>
  Private Sub RemoveGroup(ByVal tNode As TreeNode)
    For Each p As TreeNode In tNode.Nodes
      If p.Tag.GetType.Equals(GetType(DevicePackage)) Then
        RemovePackage(p)
      Else
        RemoveGroup(p)
      End If
    Next p
  End Sub

  ''' <summary>
  ''' Drops the package's Options and resets its LogicalName to the relative path that GetRelPath
  ''' computes from FullPath.
  ''' </summary>
  Private Sub RemovePackage(ByVal tNode As TreeNode)
    Dim pp As DevicePackage

    pp = CType(tNode.Tag, DevicePackage)
    pp.Options = Nothing
    pp.LogicalName = GetRelPath(pp.FullPath)
  End Sub
#End Region

#Region "   LinkedFiles"
  ''' <summary>
  ''' When EditPkg_Dsm is configured, the DSM file is handed to that external command without being
  ''' read. Otherwise the manifest is read, and repaired first if needed, then shown in a non-modal
  ''' frm_dsmEdit. The editor receives the list of all loaded manifests and the default versions.
  ''' </summary>
  Private Sub EditDsmFile(ByVal dsmFilePath As String, Optional ByVal tNode As TreeNode = Nothing)
    Dim errMsg As String
    Dim luaClean As Boolean
    Dim pkgList As ArrayList
    Dim pkg As DevicePackage
    Dim dsm As DeviceManifest
    Dim pkgDsmEdit As frm_dsmEdit
    Dim defVersions As DefaultVersionsStructure
    Dim s As String

    If Not File.Exists(dsmFilePath) Then
      MessageBox.Show("Файл не найден " & dsmFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Exit Sub
    End If

    If Not settings.OsBuilder.EditPkg_Dsm = "" Then
      Dim extCmd As String = settings.OsBuilder.EditPkg_Dsm
      Dim ExtFile As String = ""
      Dim ExtParams As String = ""
      Dim result As Boolean

      result = SplitExtCommand(extCmd, dsmFilePath, ExtFile, ExtParams)
      If Not result Then
        Exit Sub
      End If

      If ExtFile.StartsWith(".") Then
        ExtFile = Replace(ExtFile, ".", RootPath, 1, 1)
      End If

      ExecWnd(ExtFile, ExtParams, "")
      Exit Sub
    End If

    defVersions = GetDefaultVersions()

    errMsg = ""
    ' Collects the manifest of every loaded package that has one, for the editor.
    pkgList = New ArrayList
    For Each pkg In AllPackages.Values
      If Not pkg.Manifest Is Nothing Then pkgList.Add(pkg.Manifest)
    Next

    ' After a new DSM is written or damaged certificates are removed, the loop reads the file
    ' again. It leaves only once a read succeeds with an intact certificate, or by Exit Sub.
    Do While True
      luaClean = False
      Try
        dsm = DeviceManifest.Read(dsmFilePath)
      Catch ex As PkgException
        errMsg = ex.Message
        ' Only exceptions with AdditionalCode below 63 offer to create a new DSM. Any other code
        ' is shown as an error and ends the method.
        If ex.AdditionalCode < 63 Then
          errMsg = errMsg & vbNewLine & "Создать новый DSM для пакета?"

          If MessageBox.Show(errMsg, Me.Text, MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            Exit Sub
          End If

          Dim gpkg As Guid
          Dim pkgName As String = ""

          Try
            ' The DSM file name without its extension must parse as a Guid and becomes the package
            ' GUID, and the containing folder's name becomes the package name. Example:
            ' ...\MyPkg\<guid>.dsm gives Name "MyPkg".
            gpkg = New Guid(Path.GetFileNameWithoutExtension(dsmFilePath))
            pkgName = Path.GetFileName(Path.GetDirectoryName(dsmFilePath))
          Catch ex2 As Exception
            MessageBox.Show(ex2.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            dsm = Nothing
            pkgDsmEdit = Nothing
            Exit Sub
          End Try

          dsm = New DeviceManifest
          dsm.GuidPackage = gpkg
          dsm.Name = pkgName
          luaClean = True
          dsm.OSVersion = defVersions.OSVersion
          dsm.CPUIdentifier = defVersions.ProcessorID
          dsm.PlatformID = defVersions.PlatformID
          dsm.Version.Major = defVersions.Major
          dsm.Version.Minor = defVersions.Minor
          dsm.Version.BuildNumber = defVersions.BuildNumber
          dsm.Version.QFELevel = defVersions.QFELevel

          Dim ExcFiles As New ArrayList

          ' File entries are synced from the DSM's folder, skipping the names in ExcludeFiles,
          ' which are lower-cased first.
          For Each f As String In settings.DsmBuild.ExcludeFiles
            ExcFiles.Add(f.ToLower)
          Next f

          dsm.SyncFileEntryList(Path.GetDirectoryName(dsmFilePath), ExcFiles)

          If settings.DsmBuild.AddOEMCert Then
            Dim ccPath As String = Path.Combine(oemPath, "OEM.cer")

            Try
              dsm.AddCertificateFromFile(ccPath)
            Catch ex1 As Exception
              MessageBox.Show(ex1.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
              dsm = Nothing
              Exit Sub
            End Try
          End If

          ' The new manifest is written over the missing or unreadable file. The node switches to
          ' the "Package" image, and Continue Do re-reads the file.
          dsm.Write(Path.GetDirectoryName(dsmFilePath), Path.GetFileName(dsmFilePath))
          dsm = Nothing
          tNode.ImageKey = "Package"
          tNode.SelectedImageKey = "Package"
          Continue Do
        Else
          dsm = Nothing
          pkgDsmEdit = Nothing
          MessageBox.Show(errMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
      End Try
      If dsm.CertDamaged Then
        s = "Сертификат в " & Path.GetFileName(dsmFilePath) & " повреждён или не соответствует типу X509. Сертификат будет удалён, продолжить?"

        ' The default button is No, so confirming deletes every certificate, saves the file and
        ' loops to read it again.
        If MessageBox.Show(s, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
          dsm = Nothing
          Exit Sub
        Else
          dsm.DeleteAllCertificates()
          dsm.Write(Path.GetDirectoryName(dsmFilePath), Path.GetFileName(dsmFilePath))
          dsm = Nothing
          tNode.ImageKey = "Package"
          tNode.SelectedImageKey = "Package"
        End If
      Else
        Exit Do
      End If
    Loop


    ' Show is non-modal, so this method returns while the editor is still open.
    pkgDsmEdit = New frm_dsmEdit(dsm, dsmFilePath, pkgList, luaClean)

    pkgDsmEdit.DefaultCPUId = defVersions.ProcessorID
    pkgDsmEdit.DefaultOsVersion = defVersions.OSVersion
    pkgDsmEdit.DefaultPlatformId = defVersions.PlatformID
    pkgDsmEdit.DefaultPackageVersion.Major = defVersions.Major
    pkgDsmEdit.DefaultPackageVersion.Minor = defVersions.Minor
    pkgDsmEdit.DefaultPackageVersion.BuildNumber = defVersions.BuildNumber
    pkgDsmEdit.DefaultPackageVersion.QFELevel = defVersions.QFELevel

    pkgDsmEdit.DefaultInterfaceVersion.Major = defVersions.IntMajor
    pkgDsmEdit.DefaultInterfaceVersion.Minor = defVersions.IntMinor
    pkgDsmEdit.DefaultInterfaceVersion.BuildNumber = defVersions.IntBuildNumber
    pkgDsmEdit.DefaultInterfaceVersion.QFELevel = defVersions.IntQFELevel

    pkgDsmEdit.Show()

  End Sub

  ''' <summary>
  ''' Opens the file in the configured editor, or in Notepad when none is set. If the configured
  ''' executable does not exist, the setting is cleared and saved to progPath, and the loop retries,
  ''' which falls back to Notepad. If SplitExtCommand fails, nothing is opened.
  ''' </summary>
  Friend Sub EditInitflashFile(ByVal initflashFilePath As String)
    If Not File.Exists(initflashFilePath) Then
      MessageBox.Show("Файл не найден " & initflashFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      Do While True
        If settings.OsBuilder.EditPkg_Ininflashfiles = "" Then
          ExecWnd("notepad.exe", initflashFilePath, "")
          Exit Do
        Else
          '///// extCmd = "PathToFile.exe arguments"
          Dim extCmd As String = settings.OsBuilder.EditPkg_Ininflashfiles
          Dim ExtFile As String = ""
          Dim ExtParams As String = ""
          Dim result As Boolean

          result = SplitExtCommand(extCmd, initflashFilePath, ExtFile, ExtParams)
          If Not result Then
            Exit Sub
          End If

          ' Only the first "." is replaced by RootPath, so ".\tools\ed.exe" becomes RootPath
          ' followed by "\tools\ed.exe".
          If ExtFile.StartsWith(".") Then
            ExtFile = Replace(ExtFile, ".", RootPath, 1, 1)
          End If

          '///// Open ExtFile with new argument: ExtParams
          If File.Exists(ExtFile) Then
            ExecWnd(ExtFile, ExtParams, "")
            Exit Do
          Else
            settings.OsBuilder.EditPkg_Ininflashfiles = ""
            settings.Write(progPath)
          End If
        End If
      Loop
    End If
  End Sub

  ''' <summary>
  ''' Uses the same flow as EditInitflashFile, with EditPkg_Registry as the setting.
  ''' </summary>
  Private Sub EditRegFile(ByVal regFilePath As String)
    If Not File.Exists(regFilePath) Then
      MessageBox.Show("Файл не найден " & regFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      Do While True
        If settings.OsBuilder.EditPkg_Registry = "" Then
          ExecWnd("notepad.exe", regFilePath, "")
          Exit Do
        Else
          '///// extCmd = "PathToFile.exe arguments"
          Dim extCmd As String = settings.OsBuilder.EditPkg_Registry
          Dim ExtFile As String = ""
          Dim ExtParams As String = ""
          Dim result As Boolean

          result = SplitExtCommand(extCmd, regFilePath, ExtFile, ExtParams)
          If Not result Then
            Exit Sub
          End If

          If ExtFile.StartsWith(".") Then
            ExtFile = Replace(ExtFile, ".", RootPath, 1, 1)
          End If

          '///// Open ExtFile with new argument: ExtParams
          If File.Exists(ExtFile) Then
            ExecWnd(ExtFile, ExtParams, "")
            Exit Do
          Else
            settings.OsBuilder.EditPkg_Registry = ""
            settings.Write(progPath)
          End If
        End If
      Loop
    End If
  End Sub

  ''' <summary>
  ''' Uses the same flow as EditInitflashFile, with EditPkg_Provxml as the setting.
  ''' </summary>
  Private Sub EditProvxmlFile(ByVal xmlFilePath As String)
    If Not File.Exists(xmlFilePath) Then
      MessageBox.Show("Файл не найден " & xmlFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      Do While True
        If settings.OsBuilder.EditPkg_Provxml = "" Then
          ExecWnd("notepad.exe", xmlFilePath, "")
          Exit Do
        Else
          '///// extCmd = "PathToFile.exe arguments"
          Dim extCmd As String = settings.OsBuilder.EditPkg_Provxml
          Dim ExtFile As String = ""
          Dim ExtParams As String = ""
          Dim result As Boolean

          result = SplitExtCommand(extCmd, xmlFilePath, ExtFile, ExtParams)
          If Not result Then
            Exit Sub
          End If

          If ExtFile.StartsWith(".") Then
            ExtFile = Replace(ExtFile, ".", RootPath, 1, 1)
          End If

          '///// Open ExtFile with new argument: ExtParams
          If File.Exists(ExtFile) Then
            ExecWnd(ExtFile, ExtParams, "")
            Exit Do
          Else
            settings.OsBuilder.EditPkg_Provxml = ""
            settings.Write(progPath)
          End If
        End If
      Loop
    End If
  End Sub

#End Region

#Region "   ContextMenuStrip"
  ''' <summary>
  ''' Uses the same fallback loop with explorer.exe as the default. A leading "." is not resolved to
  ''' RootPath here, so a relative command is checked against the current directory.
  ''' </summary>
  Private Sub OpenInFileManager(ByVal folderPath As String)
    If Not Directory.Exists(folderPath) Then
      MessageBox.Show("Папка " & folderPath & " не найдена.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      Do While True
        If settings.OsBuilder.EditPkg_FileMan = "" Then
          ExecWnd("explorer.exe", folderPath, "")
          Exit Do
        Else
          '///// extCmd = "PathToFile.exe arguments"
          Dim extCmd As String = settings.OsBuilder.EditPkg_FileMan
          Dim ExtFile As String = ""
          Dim ExtParams As String = ""
          Dim result As Boolean

          result = SplitExtCommand(extCmd, folderPath, ExtFile, ExtParams)
          If Not result Then
            Exit Sub
          End If

          '///// Open ExtFile with new argument: ExtParams
          If File.Exists(ExtFile) Then
            ExecWnd(ExtFile, ExtParams, "")
            Exit Do
          Else
            settings.OsBuilder.EditPkg_FileMan = ""
            settings.Write(progPath)
          End If
        End If
      Loop
    End If
  End Sub

  Private Sub OpenInCMD(ByVal folderPath As String)
    If Not Directory.Exists(folderPath) Then
      MessageBox.Show("Папка " & folderPath & " не найдена.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      ' The process's current directory is switched to folderPath around the launch of the ComSpec
      ' command interpreter and then restored.
      Dim current As String = My.Computer.FileSystem.CurrentDirectory
      My.Computer.FileSystem.CurrentDirectory = folderPath
      ExecWnd(Environ("ComSpec"), folderPath, "")
      My.Computer.FileSystem.CurrentDirectory = current
    End If
  End Sub
#End Region

#Region "Form Actions"
  Private Sub frm_osBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' A mode switch is honoured only when it is the sole argument. "-adv" and "-simple" are
    ' matched case-insensitively.
    If My.Application.CommandLineArgs.Count = 1 Then
      For Each arg As String In My.Application.CommandLineArgs
        If arg.ToLower = "-adv" Then settings.SetAdvMode(True) : Exit For
        If arg.ToLower = "-simple" Then settings.SetAdvMode(False) : Exit For
      Next
    End If
    ' Settings live in the working directory, not the executable's folder. A missing OSBuilder.ini
    ' is created from the current settings.
    progPath = Directory.GetCurrentDirectory

    If File.Exists(Path.Combine(progPath, "OSBuilder.ini")) Then
      settings.Read(progPath)
    Else
      settings.Write(progPath)
    End If

    'Create unique Tempfolder
    toolPath = Path.Combine(My.Application.GetEnvironmentVariable("Temp"), "{" & Guid.NewGuid.ToString & "}")
    ' The folder name carries a new GUID in braces under %Temp%. Any folder already at that path
    ' is removed before it is created.
    If Directory.Exists(toolPath) Then
      RemoveFolder(toolPath)
    End If
    Directory.CreateDirectory(toolPath)

    mnu_Mode.SelectedIndex = 0
    ' programMode is fixed at 0 here, so the form always starts as OS Builder.
    programMode = 0

    Select Case programMode
      Case 0
        Me.Text = "OS Builder"
        Me.Icon = My.Resources.OSBuilder
      Case 1
        Me.Text = "Dump Tool"
        Me.Icon = My.Resources.DumpTool
    End Select

    lblDefPkgTreeVersion.Text = ""
    lblLogInfo.Text = ""
    txtLog.Font = settings.OsBuilder.LogFont

    btnPkgTreeShowAllPkg.Checked = settings.OsBuilder.ShowAllPackages
    btnPkgTreeSort.Checked = settings.OsBuilder.NodesAutoSort
    btnPkgTreeAllToOne.Checked = settings.OsBuilder.AllToOne
    ShowDefaultPackages(settings.OsBuilder.ShowAllPackages)
    mnu_Utils.Enabled = Not (settings.OsBuilder.Utilities Is Nothing)

    If mnu_Utils.Enabled Then
      mnu_Utils.DropDownItems.Clear()
      Dim extFile As String
      ' Each Utilities entry has the form "caption;command". Text before the first ";" becomes the
      ' menu caption, and the rest is stored in Tag for RunExternalUtility. Example:
      ' "Hex;C:\he.exe" gives caption "Hex" and Tag "C:\he.exe". An entry without ";" makes
      ' IndexOf return -1, and Substring then throws.
      For Each s As String In settings.OsBuilder.Utilities
        dynamicMenuItem = New System.Windows.Forms.ToolStripMenuItem(s.Substring(0, s.IndexOf(";")))
        extFile = s.Substring(s.IndexOf(";") + 1, s.Length - s.IndexOf(";") - 1)
        If Not extFile.StartsWith("""") Then
          extFile = """" & extFile
        End If
        If Not extFile.EndsWith("""") Then
          extFile = extFile & """"
        End If
        dynamicMenuItem.Tag = s.Substring(s.IndexOf(";") + 1, s.Length - s.IndexOf(";") - 1)
        AddHandler dynamicMenuItem.Click, AddressOf RunExternalUtility
        mnu_Utils.DropDownItems.Add(dynamicMenuItem)
      Next
    End If

    buildMulti = settings.AdvMode

    btnPkgTreeBuildNumber.Visible = buildMulti

    ' In simple mode the hidden build-number selector's width is taken off the panel minimum, and
    ' the splitter is moved to that new minimum.
    If Not buildMulti Then
      Me.splitMain.Panel1MinSize = Me.splitMain.Panel1MinSize - Me.btnPkgTreeBuildNumber.Width
      Me.splitMain.SplitterDistance = Me.splitMain.Panel1MinSize
    End If

    Me.btnPkgTreeBuildNumber.SelectedIndex = 0
  End Sub
#End Region


End Class
