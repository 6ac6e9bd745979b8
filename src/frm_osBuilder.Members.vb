' A partial form class that exposes its folder paths, version strings and current build selection
' as properties for other code to read. It also shows an unsaved-changes marker on the status
' label, launches external tools described by a menu item's tag, and turns toolbar buttons on or
' off according to what has been loaded. It reads two binary package files from metaPath.
' SelectedPkgList orders the included packages by packages.sof. PackagesCifList combines that
' selection with the per-package priorities in packages.cif, so both files must exist and
' AllPackages must be populated before it is called.
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Text

Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region


#Region "Object Properties"

    Public ReadOnly Property ApplicationPath() As String
        Get
            Return progPath
        End Get
    End Property

    Public ReadOnly Property RootFolderPath() As String
        Get
            Return RootPath
        End Get
    End Property

    Public ReadOnly Property ExtFolderPath() As String
        Get
            Return extPath
        End Get
    End Property

    Public ReadOnly Property OemFolderPath() As String
        Get
            Return oemPath
        End Get
    End Property

    Public ReadOnly Property EnableMultiBuild() As Boolean
        Get
            Return buildMulti
        End Get
    End Property
    ''' <summary>
    ''' Returns "" both when nothing is selected and when "&lt;Default&gt;" is selected. Otherwise
    ''' it strips the "Build - " prefix, so "Build - 21051" yields "21051". Replace removes every
    ''' occurrence of that text, not just the leading one.
    ''' </summary>
    Public ReadOnly Property CurrentBuild() As String
        Get
            If btnPkgTreeBuildNumber.SelectedIndex < 0 Then
                Return ""
            End If
            Dim tmpBuild As String = CType(btnPkgTreeBuildNumber.SelectedItem, String)
            tmpBuild = tmpBuild.Replace("Build - ", "")
            If tmpBuild = "<Default>" Then
                tmpBuild = ""
            End If
            Return tmpBuild
        End Get
    End Property
    ''' <summary>
    ''' The file name follows CurrentBuild: "" gives "xip.bin", while "21051" gives "xip_21051.bin".
    ''' </summary>
    Public ReadOnly Property mXipFileName() As String
        Get
            If CurrentBuild = "" Then
                Return "xip.bin"
            Else
                Return "xip_" & CurrentBuild & ".bin"
            End If
        End Get
    End Property

    Public ReadOnly Property SysFolderPath() As String
        Get
            Return sysPath
        End Get
    End Property
    Public ReadOnly Property ToolsFolderPath() As String
        Get
            Return toolPath
        End Get
    End Property

    Public Property RecmodList() As ArrayList
        Get
            Return ConfigRecmodList
        End Get
        Set(ByVal value As ArrayList)
            ConfigRecmodList = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the flag also updates lblStatusConfig. True shows red text with the SaveAs image,
    ''' and False restores the normal control text colour and removes the image.
    ''' </summary>
    Public Property ConfigChanged() As Boolean
        Get
            Return _changesFlag
        End Get
        Set(ByVal value As Boolean)
            _changesFlag = value
            If value Then
                lblStatusConfig.ForeColor = Drawing.Color.Red
                lblStatusConfig.Image = My.Resources.SaveAs
            Else
                lblStatusConfig.ForeColor = Drawing.Color.FromKnownColor(KnownColor.ControlText)
                lblStatusConfig.Image = Nothing
            End If
        End Set
    End Property

    Public ReadOnly Property VersionCommon() As String
        Get
            Return pVersion
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return mVersion
        End Get
    End Property

    Public ReadOnly Property VersionCH() As String
        Get
            Return mVersionCH
        End Get
    End Property

    Public ReadOnly Property VersionBE() As String
        Get
            Return mVersionBE
        End Get
    End Property
    Public ReadOnly Property VersionDT() As String
        Get
            Return mVersionDT
        End Get
    End Property
    ''' <summary>
    ''' Returns the FullPath of the first package whose manifest name matches "oemdrivers" ignoring
    ''' case. Packages without a manifest are skipped. It returns "" when AllPackages is Nothing or
    ''' nothing matches, and if several match, enumeration order of AllPackages.Values decides which
    ''' one wins.
    ''' </summary>
    Public ReadOnly Property OEMDriversPath() As String
        Get
            If AllPackages Is Nothing Then
                Return ""
            End If
            For Each p As DevicePackage In AllPackages.Values
                If p.Manifest Is Nothing Then Continue For
                If p.Manifest.Name.ToLower = "oemdrivers" Then
                    Return p.FullPath
                End If
            Next
            Return ""

        End Get
    End Property

    ''' <summary>
    ''' Same search as OEMDriversPath, but for the manifest name "oemdrivershigh".
    ''' </summary>
    Public ReadOnly Property OEMDriversHighPath() As String
        Get
            If AllPackages Is Nothing Then
                Return ""
            End If
            For Each p As DevicePackage In AllPackages.Values
                If p.Manifest Is Nothing Then Continue For
                If p.Manifest.Name.ToLower = "oemdrivershigh" Then
                    Return p.FullPath
                End If
            Next
            Return ""

        End Get
    End Property

    ''' <summary>
    ''' The sender's Tag must hold a command of the form "&lt;exe&gt;" args, with the executable in
    ''' double quotes followed by optional arguments. Tag is read late-bound from an Object. For
    ''' example, "./tools/a.exe" -x gives fName "./tools/a.exe" and fCommand "-x", and a leading "."
    ''' in fName is then replaced by RootPath, or by progPath when RootPath is empty.
    ''' </summary>
    Private Sub RunExternalUtility(ByVal sender As Object, ByVal e As EventArgs)
        Dim command As String = sender.tag
        Dim fName As String
        Dim fCommand As String
        fName = ""
        fCommand = ""
        command = command.Trim
        ' Both an opening quote at position 0 and a closing quote after it are required. Otherwise
        ' the warning is shown and nothing is executed.
        If command.StartsWith(Chr(34)) And command.IndexOf(Chr(34), 1) > 0 Then
            fName = command.Substring(1, command.IndexOf(Chr(34), 1) - 1)
            fCommand = Trim(command.Substring(command.IndexOf(Chr(34), 1) + 1, command.Length - command.IndexOf(Chr(34), 1) - 1))
            If fName.StartsWith(".") Then
                If RootPath <> "" Then
                    ' With start 1 and count 1, only the first "." is replaced, which is the
                    ' leading one checked above. So "./x.exe" becomes RootPath & "/x.exe" and the
                    ' dot before the extension stays intact.
                    fName = Replace(fName, ".", RootPath, 1, 1)
                Else
                    fName = Replace(fName, ".", progPath, 1, 1)
                End If
            End If
        Else
            MessageBox.Show("Синтаксическая ошибка в команде. Проверьте настройки.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ExecWnd(fName, fCommand, "")

    End Sub

    ''' <summary>
    ''' DefaultVersionXIP is tested after DefaultVersionOS, so when both are set the MSXIPKERNEL
    ''' package is searched. If DefaultVersionCustom is set, or neither flag is set, or no package
    ''' manifest name matches ignoring case, every field is filled from Settings.DsmBuild instead.
    ''' </summary>
    Public Function GetDefaultVersions() As DefaultVersionsStructure
        Dim selOS As String = ""

        If Settings.DsmBuild.DefaultVersionOS Then selOS = "OS"
        If Settings.DsmBuild.DefaultVersionXIP Then selOS = "MSXIPKERNEL"

        If Not Settings.DsmBuild.DefaultVersionCustom And Not selOS = "" Then
            'возможно версия ОС имеется в устройствах
            If Not AllPackages Is Nothing Then
                For Each p As DevicePackage In AllPackages.Values
                    If p.Manifest Is Nothing Then Continue For
                    If p.Manifest.Name.ToUpper = selOS Then
                        Dim vStruct As DefaultVersionsStructure
                        vStruct.OSVersion = p.Manifest.OSVersion
                        vStruct.ProcessorID = p.Manifest.CPUIdentifier
                        vStruct.PlatformID = p.Manifest.PlatformID
                        vStruct.Major = p.Manifest.Version.Major
                        vStruct.Minor = p.Manifest.Version.Minor
                        vStruct.BuildNumber = p.Manifest.Version.BuildNumber
                        vStruct.QFELevel = p.Manifest.Version.QFELevel
                        vStruct.IntMajor = p.Manifest.InterfaceVersion.Major
                        vStruct.IntMinor = p.Manifest.InterfaceVersion.Minor
                        vStruct.IntBuildNumber = p.Manifest.InterfaceVersion.BuildNumber
                        vStruct.IntQFELevel = p.Manifest.InterfaceVersion.QFELevel
                        Return vStruct
                    End If
                Next
            End If
        End If
        Dim vStructDef As DefaultVersionsStructure
        vStructDef.OSVersion = Settings.DsmBuild.OsVersion
        vStructDef.ProcessorID = Settings.DsmBuild.CpuId
        vStructDef.PlatformID = Settings.DsmBuild.PlatformID
        vStructDef.Major = Settings.DsmBuild.Major
        vStructDef.Minor = Settings.DsmBuild.Minor
        vStructDef.BuildNumber = Settings.DsmBuild.BuildNumber
        vStructDef.QFELevel = Settings.DsmBuild.QFELevel
        vStructDef.IntMajor = Settings.DsmBuild.IntMajor
        vStructDef.IntMinor = Settings.DsmBuild.IntMinor
        vStructDef.IntBuildNumber = Settings.DsmBuild.IntBuildNumber
        vStructDef.IntQFELevel = Settings.DsmBuild.IntQFELevel
        Return vStructDef
    End Function

#End Region

#Region "Check Enabled Properties"

    ''' <summary>
    ''' Recomputes the Enabled state of the log and BuildImage toolbar items from current state.
    ''' Most items depend on whether AllPackages holds any packages, and the save, exclude-list and
    ''' sort items depend on PkgTreeView having nodes.
    ''' </summary>
    Private Sub CheckValues()

        btnLogDumpToPackages.Enabled = Not fDump Is Nothing And Not fDumpPath = ""

        'BuildImage tab

        Dim pkgTreeIsPopulated As Boolean = PkgTreeView.Nodes.Count > 0
        Dim devicePackagesLoaded As Boolean
        If AllPackages Is Nothing Then
            devicePackagesLoaded = False
        Else
            devicePackagesLoaded = AllPackages.Count > 0
        End If

        btnPkgTreeRefresh.Enabled = devicePackagesLoaded
        btnPkgTreeGroupCreateRoot.Enabled = devicePackagesLoaded

        btnPkgTreeConfig.Enabled = devicePackagesLoaded
        btnPkgTreeConfigExclList.Enabled = pkgTreeIsPopulated
        btnPkgTreeConfigSave.Enabled = pkgTreeIsPopulated
        btnPkgTreeConfigSaveDefault.Enabled = pkgTreeIsPopulated
        btnPkgTreeConfigImport.Enabled = devicePackagesLoaded
        btnPkgTreeConfigDelOptxml.Enabled = devicePackagesLoaded

        btnPkgTreeSort.Enabled = pkgTreeIsPopulated
        btnPkgTreeShowAllPkg.Enabled = devicePackagesLoaded
        btnPkgTreeExpand.Enabled = devicePackagesLoaded

        btnPkgTreeLang.Enabled = devicePackagesLoaded
        ' A build selector with one item or fewer offers no choice, so it stays disabled even when
        ' packages are loaded.
        btnPkgTreeBuildNumber.Enabled = devicePackagesLoaded And btnPkgTreeBuildNumber.Items.Count > 1
        btnPkgTreeCheckIninflashfiles.Enabled = devicePackagesLoaded
        btnPkgTreePreviewRegistry.Enabled = devicePackagesLoaded

        btnPkgTreePortXIP.Enabled = devicePackagesLoaded
        btnPkgTreeAdvTools.Enabled = devicePackagesLoaded
        ' The template and XIP menus, along with every item in their drop-downs, are enabled only
        ' while their file path is non-empty and the file exists on disk.
        btnPkgTreeAdvTpl.Enabled = Not tplPath = "" AndAlso IO.File.Exists(tplPath)
        For Each menuItem In btnPkgTreeAdvTpl.DropDownItems
            menuItem.Enabled = btnPkgTreeAdvTpl.Enabled
        Next

        btnPkgTreeAdvXip.Enabled = Not xipBinPath = "" AndAlso IO.File.Exists(xipBinPath)

        For Each menuItem In btnPkgTreeAdvXip.DropDownItems
            menuItem.Enabled = btnPkgTreeAdvXip.Enabled
        Next

        ' The kernel tool is additionally blocked whenever Settings.OsBuilder.DisableCritical is
        ' set.
        btnPkgTreeKernel.Enabled = devicePackagesLoaded And Not Settings.OsBuilder.DisableCritical
        btnPkgTreeAllToOne.Enabled = devicePackagesLoaded
        btnPkgTreeBuild.Enabled = devicePackagesLoaded

        ' This assignment determines the button's final state: it requires a dump holding at least
        ' one manifest. AndAlso keeps ManifestCount from being read when fDump is Nothing.
        btnLogDumpToPackages.Enabled = Not fDump Is Nothing AndAlso fDump.ManifestCount > 0
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Strips RootPath plus one separator from the front of the path, using a case-sensitive
    ''' comparison. With RootPath "C:\k", the path "C:\k\SYS\a" becomes "SYS\a". Paths outside
    ''' RootPath, or RootPath itself without a trailing separator, are returned unchanged.
    ''' </summary>
    Private Function GetRelPath(ByVal fullPath As String) As String
        Dim relPath As String = fullPath
        If relPath.StartsWith(RootPath & IO.Path.DirectorySeparatorChar) Then
            relPath = relPath.Substring(RootPath.Length + 1)
        End If

        Return relPath
    End Function

    ''' <summary>
    ''' Entries are lower-cased and de-duplicated. Settings.DsmBuild.ExcludeFiles comes first, and
    ''' ConfigExcludeList entries are appended after it only when OnlyGlobalExcludeList is False.
    ''' </summary>
    Private Function GetExcludeList(Optional ByVal OnlyGlobalExcludeList As Boolean = False) As ArrayList

        '1) create new ArrayList
        ' add inifile ExcludeFiles
        Dim excludeList As ArrayList = New ArrayList
        For Each sOptItem As String In Settings.DsmBuild.ExcludeFiles
            If Not excludeList.Contains(sOptItem.ToLower) Then
                excludeList.Add(sOptItem.ToLower)
            End If
        Next

        If OnlyGlobalExcludeList Then Return excludeList

        '2) add to ArrayList ConfigExcludeList
        If Not ConfigExcludeList Is Nothing AndAlso ConfigExcludeList.Count > 0 Then
            For Each sOptItem As String In ConfigExcludeList
                If Not excludeList.Contains(sOptItem.ToLower) Then
                    excludeList.Add(sOptItem.ToLower)
                End If
            Next
        End If

        '3) return arraylist
        Return excludeList

    End Function

    ''' <summary>
    ''' Treats the file as consecutive 16-byte GUID records. The Double loop bound keeps only whole
    ''' records: a 40-byte file gives 40/16-1 = 1.5, so i runs 0 and 1, and the trailing 8 bytes are
    ''' ignored. An empty file yields an empty list.
    ''' </summary>
    Private Function PackagesSofRead(ByVal pSofFileName As String) As List(Of Guid)

        '1.0 инициализация
        Dim pkgListPriority As New List(Of Guid)
        Dim pkgGuidByte(15) As Byte
        Dim brPkgXml As IO.FileStream

        '2.0 обработка результатов
        Try
            '2.1 чтение файла в поток
            brPkgXml = IO.File.OpenRead(pSofFileName)
            Dim bInFileLength As Integer = brPkgXml.Length

            '2.2 построение листа в памяти
            For i As Double = 0 To bInFileLength / 16 - 1

                '2.2.1 перевод позиции на следующий блок
                brPkgXml.Position = i * 16

                '2.2.2 чтение данных
                brPkgXml.Read(pkgGuidByte, 0, 16)
                ' The Guid constructor copies the 16 bytes, so reusing pkgGuidByte for the next
                ' record does not alter GUIDs already added.
                pkgListPriority.Add(New Guid(pkgGuidByte))
            Next

            '2.3 закрытие потока
            brPkgXml.Close()
            brPkgXml = Nothing

        Catch ex As Exception
            brPkgXml = Nothing
            ' Any failure, such as a missing file, is rethrown as a plain Exception carrying only
            ' the message. The original exception type is lost for callers.
            Throw New Exception(ex.Message)
        End Try

        '3.0 вывод результата
        Return pkgListPriority

    End Function

    ''' <summary>
    ''' Each 20-byte record holds a 16-byte GUID followed by a little-endian UInt32 priority, so a
    ''' 60-byte file yields three entries. A GUID repeated in the file makes Dictionary.Add throw,
    ''' and that surfaces as a plain Exception with the message.
    ''' </summary>
    Private Function PackagesCifRead(ByVal pCifFileName As String) As Dictionary(Of Guid, UInt32)

        '1.0 инициализация
        Dim pkgListPriority As New Dictionary(Of Guid, UInt32)
        Dim pkgPriority As UInt32
        Dim pkgGuidByte(15) As Byte
        Dim brPkgXml As IO.BinaryReader
        Dim fs As IO.FileStream

        '2.0 обработка результатов
        Try
            '2.1 чтение файла в поток
            fs = IO.File.OpenRead(pCifFileName)
            brPkgXml = New IO.BinaryReader(fs, System.Text.Encoding.Unicode)
            Dim bInFileLength As Integer = fs.Length

            '2.2 построение листа в памяти
            For i As Double = 0 To bInFileLength / 20 - 1

                '2.2.1 перевод позиции на следующий блок
                brPkgXml.BaseStream.Position = i * 20

                '2.2.2 чтение guid 
                pkgGuidByte = brPkgXml.ReadBytes(16)

                '2.2.3 чтение номера приоритета
                brPkgXml.BaseStream.Position = i * 20 + 16
                ' Seeking to offset i*20+16 places this read on the priority field regardless of
                ' how many bytes ReadBytes returned.
                pkgPriority = brPkgXml.ReadUInt32

                '2.2.4 добавление в словарь
                pkgListPriority.Add(New Guid(pkgGuidByte), pkgPriority)
            Next

            '2.3 закрытие потока
            brPkgXml.Close()
            fs.Close()
            brPkgXml = Nothing
            fs = Nothing

        Catch ex As Exception
            If fs IsNot Nothing Then fs.Close()
            brPkgXml = Nothing
            fs = Nothing
            Throw New Exception(ex.Message)
        End Try

        '3.0 вывод результата
        Return pkgListPriority


    End Function

    ''' <summary>
    ''' The result starts with the included packages for LangString in packages.sof order, one entry
    ''' per occurrence of the GUID there. Included packages not listed in packages.sof follow, in
    ''' ascending order of their GUID string. A missing or unreadable packages.sof propagates as an
    ''' exception.
    ''' </summary>
    Private Function SelectedPkgList() As List(Of Guid)
        Dim pkgListSelected As New List(Of Guid)
        Dim pkgListUnSorted As New SortedList(Of String, Guid)
        Dim pkgListPriority As List(Of Guid)
        Try
            pkgListPriority = PackagesSofRead(IO.Path.Combine(metaPath, "packages.sof"))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        For Each EachGuid In pkgListPriority
            For Each EachPkg In AllPackages.Values
                If EachPkg.GuidPackage = EachGuid And EachPkg.Include And EachPkg.IncludeLang(LangString) Then
                    pkgListSelected.Add(EachPkg.GuidPackage)
                End If
            Next
        Next
        For Each EachPkg In AllPackages.Values
            ' A package is skipped unless it is both included and included for the current
            ' language, so the two loops in this method select the same set.
            If Not EachPkg.Include() Or Not EachPkg.IncludeLang(LangString) Then Continue For
            If Not pkgListSelected.Contains(EachPkg.GuidPackage) Then
                pkgListUnSorted.Add(EachPkg.GuidPackage.ToString(), EachPkg.GuidPackage)
            End If
        Next
        For Each EachItem As String In pkgListUnSorted.Keys
            pkgListSelected.Add(New Guid(EachItem))
        Next
        Return pkgListSelected
    End Function


    ''' <summary>
    ''' Builds the priority map for the selected packages. The Guid.Empty record in packages.cif
    ''' supplies the default priority, which is 3 if that record is absent. Example: a cif holding
    ''' {A:1, B:2, Empty:5} with selection [A, C] gives A:1 and C:5, then Empty:5. B is dropped
    ''' because it is not selected.
    ''' </summary>
    Private Function PackagesCifList() As Dictionary(Of Guid, UInt32)
        Dim pkgPriorityUnused As New List(Of Guid)
        Dim pkgPriorityDef As UInt32 = 3
        Dim pkgListSelected As List(Of Guid)
        Try
            pkgListSelected = SelectedPkgList()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Dim pkgListPriority As Dictionary(Of Guid, UInt32)
        Try
            pkgListPriority = PackagesCifRead(IO.Path.Combine(metaPath, "packages.cif"))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        For Each pkgGuid As Guid In pkgListPriority.Keys
            ' Comparing string forms detects the all-zero GUID record that carries the default
            ' priority rather than a package.
            If pkgGuid.ToString = Guid.Empty.ToString Then
                pkgPriorityDef = pkgListPriority(pkgGuid)
            Else
                pkgPriorityUnused.Add(pkgGuid)
            End If
        Next
        ' The empty-GUID entry is removed here so that the final Add below does not throw a
        ' duplicate-key error.
        If pkgListPriority.ContainsKey(Guid.Empty) Then
            pkgListPriority.Remove(Guid.Empty)
        End If
        For Each EachPkg In pkgPriorityUnused
            If Not pkgListSelected.Contains(EachPkg) Then
                pkgListPriority.Remove(EachPkg)
            Else
                ' RemoveAll drops every copy of a GUID that already has a cif priority. That keeps
                ' it from being given the default priority again, which would also make Add throw
                ' on the existing key.
                pkgListSelected.RemoveAll(Function(g As Guid) g.Equals(EachPkg))
            End If
        Next
        Dim pkgListUnSorted As New SortedList(Of String, Guid)
        For Each EachPkg As Guid In pkgListSelected
            ' Assigning through the indexer collapses duplicate GUIDs in the selection to one
            ' entry and orders them by GUID string before they receive the default priority.
            pkgListUnSorted(EachPkg.ToString()) = EachPkg
        Next
        For Each EachItem As Guid In pkgListUnSorted.Values
            pkgListPriority.Add(EachItem, pkgPriorityDef)
        Next
        pkgListPriority.Add(Guid.Empty, pkgPriorityDef)
        Return pkgListPriority
    End Function

#End Region

End Class
