' Backs a form that edits one device manifest (DSMData) and keeps three lists of related manifests
' taken from the package pool in AllPackagesCollection: the manifests it depends on, found by
' package GUID or by interface GUID, and its shadow packages. The constructor wraps a manifest it
' is given, and OpenDsm reads one from disk. Both fill the three lists with the same GUID
' matching, and OpenDsm clears them first. CheckValues then enables or disables each group box and
' context-menu command from whether a manifest is loaded, how many items each list view holds and
' what is selected. It does this without changing _changesFlag.
Partial Public Class frm_dsmEdit
	Inherits System.Windows.Forms.Form

	#Region " Members "


	'************************************************************************************************************
	Private mVersion As String = "DSM Rebuilder" & ControlChars.Tab & "V1.0.23" & ControlChars.Tab & "14.04.2010"
	''' <summary>
	''' The full path, file name and folder are always set together, by the constructor, the
	''' FileName setter and OpenDsm. An empty DSMFolder disables the refresh command in CheckValues.
	''' </summary>
	Private DSMFullPath As String = ""
	Private DSMFname As String = ""
	Private DSMFolder As String = ""
	Private LastOpenedPath As String = ""

	Private RootPackagesFolder As String = ""   ' путь к корневой папке пакетов

	Private DefaultPkgVersion As New VersionInfo
	Private DefaultIntVersion As New VersionInfo

	''' <summary>
	''' An entry in DependHCollection is a pool manifest whose package GUID matches a dependent
	''' entry. An entry in DependLCollection is one whose interface GUID matches. A manifest that
	''' matches by both GUIDs lands in both lists, and it is added once for each entry it matches.
	''' </summary>
	Private DependHCollection As New ArrayList
	Private DependLCollection As New ArrayList

	''' <summary>
	''' Holds pool manifests whose package GUID appears among the loaded manifest's shadow entries.
	''' </summary>
	Private ShadowCollection As New ArrayList

	''' <summary>
	''' This is the pool searched by both matching passes. When it is empty, nothing matches and the
	''' check-back-dependence command stays disabled.
	''' </summary>
	Private AllPackagesCollection As New ArrayList
	'************************************************************************************************************

	Private formTitleText As Object = "DSM Rebuilder"
	''' <summary>
	''' Set to False when the form is built around a supplied manifest. It then locks the flags
	''' combo and the package GUID controls in CheckValues.
	''' </summary>
	Private EnableChangeMain As Boolean = True
	''' <summary>
	''' Set to True only when a new manifest is built for a package. CheckValues saves and restores
	''' it, so anything an event handler sets here while controls are toggled is discarded.
	''' </summary>
	Private _changesFlag As Boolean = False


	#End Region

	#Region " Controls "



	#End Region


	#Region " Constructors "


	'************************************************************************************************************
	Public Sub New()
		' With this constructor EnableChangeMain stays True and the New and Open menus stay
		' visible.
		Me.InitializeComponent()
	End Sub

	Public Sub New(ByVal dmData As DeviceManifest, Optional ByVal DsmFilePath As String = "", _
	   Optional ByVal AllPkg As ArrayList = Nothing, Optional ByVal CreateForPackage As Boolean = False)
		Me.InitializeComponent()

		Me.DSMData = dmData
		If Not AllPkg Is Nothing Then
			Me.AllPackagesCollection = AllPkg
		End If


		' GetDirectoryName is only called for a non-empty path. An empty DsmFilePath therefore
		' leaves DSMFolder empty.
		DSMFname = System.IO.Path.GetFileName(DsmFilePath)
		If DsmFilePath <> "" Then DSMFolder = System.IO.Path.GetDirectoryName(DsmFilePath)
		DSMFullPath = DsmFilePath
		Me.Text = formTitleText & " - " & DSMFname

		' The manifest is supplied by the caller, so the commands that would replace it are hidden
		' and the main fields are locked.
		EnableChangeMain = False
		mnu_file_New.Visible = False
		mnu_file_NewForPackage.Visible = False
		mnu_file_Open.Visible = False


		' This fills the new manifest from DSMFolder. For example, a subfolder X holding
		' imageinfo.bin at any depth becomes a module for X. Each top-level file becomes a file
		' entry, except option.xml, initflashfiles.txt and *.dsm. The names are compared in lower
		' case, so the checks ignore case.
		If CreateForPackage = True Then
			_changesFlag = CreateForPackage

			Me.Text = Me.Text & " (новый)"


			Dim fImageInfoFiles() As String = System.IO.Directory.GetFiles(DSMFolder, "imageinfo.bin", System.IO.SearchOption.AllDirectories)
			Dim fOtherFiles() As String = System.IO.Directory.GetFiles(DSMFolder, "*.*", System.IO.SearchOption.TopDirectoryOnly)
			For itX As Integer = 0 To fImageInfoFiles.Length - 1
				DSMData.AddModule(System.IO.Path.GetDirectoryName(fImageInfoFiles(itX)), CreateForPackage)

			Next
			For itX As Integer = 0 To fOtherFiles.Length - 1
				If (System.IO.Path.GetFileName(fOtherFiles(itX)).ToLower <> "option.xml") And _
				 (System.IO.Path.GetFileName(fOtherFiles(itX)).ToLower <> "initflashfiles.txt") And _
				 (System.IO.Path.GetExtension(fOtherFiles(itX)).ToLower <> ".dsm") Then
					DSMData.AddFile(fOtherFiles(itX), CreateForPackage)
				End If
			Next


		End If


	'*************************************************************************************************
		'**************************************************************
		' ****   Определение зависимых пакетов
		'**************************************************************
		Dim depEntry As DependentEntry
		' Every dependent entry is compared with every pool manifest. DoEvents runs on each
		' comparison so the window keeps responding on large pools.
		For Each depEntry In DSMData.getDependentEntries
			For Each mainDsm As DeviceManifest In AllPackagesCollection
				If mainDsm.GuidPackage = depEntry.guid Then
					DependHCollection.Add(mainDsm)
				End If
				If mainDsm.GuidInterface = depEntry.guid Then
					DependLCollection.Add(mainDsm)
				End If
				My.Application.DoEvents()
			Next
		Next

		Me.Refresh()
		'**************************************************************
		' ****   Определение Shadow
		'**************************************************************

		If AllPackagesCollection.Count > 0 Then
			' The loops are nested with packages outside and shadow GUIDs inside. A package listed
			' under several shadow entries is therefore added once per entry.
			Dim shadowGuid As Guid
			For Each mainDsm As DeviceManifest In AllPackagesCollection
				For Each shadowGuid In DSMData.getShadowEntries
					If mainDsm.GuidPackage = shadowGuid Then
						ShadowCollection.Add(mainDsm)
					End If
					My.Application.DoEvents()
				Next
			Next
		End If


	End Sub


	#End Region

	#Region " Properties "


	'************************************************************************************************************
	Public ReadOnly Property Version() As String
		Get
			Return mVersion
		End Get
	End Property
	''' <summary>
	''' The setter only updates the three path fields. It does not reload the manifest, which is
	''' what OpenDsm does.
	''' </summary>
	Public Property FileName() As String
		Get
			Return DSMFullPath
		End Get
		Set(ByVal Value As String)
			DSMFullPath = Value
			DSMFname = System.IO.Path.GetFileName(Value)
			DSMFolder = System.IO.Path.GetDirectoryName(Value)
		End Set
	End Property

	Public Property DefaultOsVersion() As UInt32
		Get
			Return DefaultOSVer
		End Get
		Set(ByVal Value As UInt32)
			DefaultOSVer = Value
		End Set
	End Property
	Public Property DefaultCPUId() As UInt32
		Get
			Return DefaultCPUType
		End Get
		Set(ByVal Value As UInt32)
			DefaultCPUType = Value
		End Set
	End Property
	Public Property DefaultPlatformId() As UInt32
		Get
			Return DefaultPlatfId
		End Get
		Set(ByVal Value As UInt32)
			DefaultPlatfId = Value
		End Set
	End Property

	Public Property DefaultPackageVersion() As Object
		Get
			Return DefaultPkgVersion
		End Get
		Set(ByVal Value As Object)
			DefaultPkgVersion = Value
		End Set
	End Property
	Public Property DefaultInterfaceVersion() As VersionInfo
		Get
			Return DefaultIntVersion
		End Get
		Set(ByVal Value As VersionInfo)
			DefaultIntVersion = Value
		End Set
	End Property

	''' <summary>
	''' This exposes DSMData directly. CheckValues treats Nothing as "no manifest loaded" and
	''' disables the editing groups.
	''' </summary>
	Public Property dmData() As DeviceManifest
		Get
			Return DSMData
		End Get
		Set(ByVal Value As DeviceManifest)
			DSMData = Value
		End Set
	End Property
	Public Property AllPackages() As ArrayList
		Get
			Return AllPackagesCollection
		End Get
		Set(ByVal Value As ArrayList)
			AllPackagesCollection = Value
		End Set
	End Property


	#End Region

	#Region " Methods "


	'************************************************************************************************************
	Public Sub CheckValues()
		' The flag is captured before any Enabled change so it can be restored at the end.
		Dim oldStateChanged As Boolean = _changesFlag

		Dim IsEnabled As Boolean = Not DSMData Is Nothing

		Dim dataList As Boolean = True
		Dim selList As Boolean = True

		gbHeader.Enabled = IsEnabled
		gbPkg.Enabled = IsEnabled
		gbPrevVersion.Enabled = IsEnabled
		gbInterface.Enabled = IsEnabled

		filesListView.Enabled = IsEnabled
		DepListView.Enabled = IsEnabled
		ShadowListView.Enabled = IsEnabled
		certListView.Enabled = IsEnabled

		' These controls need both a loaded manifest and permission to change the main fields.
		cmbFlags.Enabled = (IsEnabled And EnableChangeMain)
		btnGeneratePkgGuid.Enabled = (IsEnabled And EnableChangeMain)
		btnEmptyPkgGuid.Enabled = (IsEnabled And EnableChangeMain)
		txtPkgGuid.Enabled = (IsEnabled And EnableChangeMain)

		mnu_file_Save.Enabled = IsEnabled

		dataList = filesListView.Items.Count > 0
		selList = filesListView.SelectedItems.Count > 0

		cnt_FileEntry_Del.Enabled = dataList And selList

		cnt_FileEntry_DelMissed.Enabled = False
		cnt_FileEntry_Refresh.Enabled = IsEnabled And Not DSMFolder = ""
		cnt_FileEntry_CorrectSize.Enabled = False
		cnt_FileEntry_ModuleInfo.Enabled = False
		cnt_FileEntry_Recmod_currModule.Enabled = False
		' Any selection first enables AddModule. The single-selection and multi-selection checks
		' below can narrow this.
		cnt_FileEntry_Recmod_AddModule.Enabled = selList

		' With exactly one selected item, the code tests bit &H20000000 in that entry's Flags. It
		' also checks for DSMFolder\<item text>\imageinfo.bin. For example, if foo.dll has the bit
		' set and DSMFolder\foo.dll\imageinfo.bin exists, the module-info and both recmod commands
		' are enabled. CorrectSize follows only the item's Warning icon.
		If dataList And filesListView.SelectedItems.Count = 1 Then

			Dim isModule As Boolean = (DSMData.ManifestFileEntryForName(filesListView.SelectedItems(0).Text).Flags And &H20000000UL) <> 0
			Dim existsImageInfo As Boolean
			Dim fldDirect As String = System.IO.Path.Combine(DSMFolder, filesListView.SelectedItems(0).Text)
			If Not System.IO.Directory.Exists(fldDirect) OrElse _
			   Not System.IO.File.Exists(System.IO.Path.Combine(fldDirect, "imageinfo.bin")) Then
				existsImageInfo = False
			Else
				existsImageInfo = True
			End If

			cnt_FileEntry_CorrectSize.Enabled = filesListView.SelectedItems(0).ImageKey = "Warning"
			cnt_FileEntry_ModuleInfo.Enabled = dataList And isModule And existsImageInfo
			cnt_FileEntry_Recmod_currModule.Enabled = dataList And isModule And existsImageInfo
			cnt_FileEntry_Recmod_AddModule.Enabled = dataList And isModule And existsImageInfo


		End If
		' With several items selected, AddModule is turned off as soon as any item shows "Файл" in
		' its third column or has the Error icon.
		If dataList AndAlso filesListView.SelectedItems.Count > 1 Then
			For Each chLVItem As ListViewItem In filesListView.SelectedItems
				If chLVItem.SubItems(2).Text = "Файл" Or chLVItem.ImageKey = "Error" Then cnt_FileEntry_Recmod_AddModule.Enabled = False
			Next

		End If
		If dataList Then
			For Each chLVItem As ListViewItem In filesListView.Items
				' One Error item anywhere in the list is enough to offer deleting missing entries,
				' so the loop stops at the first one.
				If chLVItem.ImageKey = "Error" Then cnt_FileEntry_DelMissed.Enabled = True : Exit For
			Next
		End If

		cnt_FileEntry_Flags.Enabled = dataList And selList

		' dataList and selList are reused for each list view in turn, so each block reads only its
		' own list's counts.
		dataList = DepListView.Items.Count > 0
		selList = DepListView.SelectedItems.Count > 0

		cnt_Dependent_Del.Enabled = dataList And selList
		cnt_Dependent_DelAll.Enabled = dataList

		cnt_Dependent_Identify.Enabled = dataList
		' The back-dependence check also needs a non-empty package pool to search.
		cnt_Dependent_CheckBkDependence.Enabled = dataList And selList And _
		 AllPackagesCollection.Count > 0
		cnt_Dependent_UpdateVersions.Enabled = dataList

		dataList = ShadowListView.Items.Count > 0
		selList = ShadowListView.SelectedItems.Count > 0

		cnt_Shadow_Del.Enabled = dataList And selList
		cnt_Shadow_DelAll.Enabled = dataList

		cnt_Shadow_Identify.Enabled = dataList


		dataList = certListView.Items.Count > 0
		selList = certListView.SelectedItems.Count > 0

		cnt_Certs_Del.Enabled = dataList And selList
		cnt_Certs_Export.Enabled = dataList


		' Restoring the flag keeps CheckValues from marking the manifest as changed.
		_changesFlag = oldStateChanged
	End Sub

	'**************************************************************************************************************
	Public Function OpenDsm(ByVal fName As String) As Boolean

		' The previous manifest and all match lists are dropped first, so matches from an earlier
		' file do not pile up.
		If Not DSMData Is Nothing Then
			DSMData = Nothing
		End If
		DependHCollection.Clear()
		DependLCollection.Clear()
		ShadowCollection.Clear()
		Me.Refresh()

		Me.Cursor = Cursors.WaitCursor

		'**************************************************************
		' ****   Выполнение загрузки dsm
		'**************************************************************
		DSMFullPath = fName
		DSMFname = System.IO.Path.GetFileName(fName)
		DSMFolder = System.IO.Path.GetDirectoryName(fName)

		' The form is cleared before reading. If the read fails, it stays empty and DSMData
		' remains Nothing.
		ClearFormData()

		Try
			' If Read throws, the message is shown, the cursor is reset and Exit Function returns
			' the Boolean default False.
			DSMData = OsBuilder.DeviceManifest.Read(fName)
		Catch ex As Exception
			MsgBox(ex.Message)
			Me.Cursor = Cursors.Default
			Exit Function
		End Try

		'**************************************************************
		' ****   Определение зависимых пакетов
		'**************************************************************
		lblStatusStrip.Text = "Поиск зависимостей..."
		Me.Refresh()

		Dim depEntry As DependentEntry
		' This uses the same package/interface GUID matching as the constructor, now against the
		' freshly read manifest.
		For Each depEntry In DSMData.getDependentEntries
			For Each mainDsm As DeviceManifest In AllPackagesCollection
				If mainDsm.GuidPackage = depEntry.guid Then
					DependHCollection.Add(mainDsm)
				End If
				If mainDsm.GuidInterface = depEntry.guid Then
					DependLCollection.Add(mainDsm)
				End If
				My.Application.DoEvents()
			Next
		Next

		'**************************************************************
		' ****   Определение Shadow
		'**************************************************************
		lblStatusStrip.Text = "Поиск Shadow..."
		Me.Refresh()

		If AllPackagesCollection.Count > 0 Then
			Dim shadowGuid As Guid
			For Each mainDsm As DeviceManifest In AllPackagesCollection
				For Each shadowGuid In DSMData.getShadowEntries
					If mainDsm.GuidPackage = shadowGuid Then
						ShadowCollection.Add(mainDsm)
					End If
					My.Application.DoEvents()
				Next
			Next
		End If

		lblStatusStrip.Text = ""

		'************   Управляющие элементы   *********************
		RefreshFormData()

		Me.Refresh()

		Me.Cursor = Cursors.Default
		' True is returned only on this path, after a successful read and match.
		Return True
	End Function


	#End Region

End Class
