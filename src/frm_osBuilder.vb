' Holds the state of a Windows Forms window: version labels, a dictionary of DevicePackage
' objects, two configuration lists and the file they belong to, a FlatDump with its path, a block
' of folder paths, build and mode settings, and WithEvents fields for the menus, tree views,
' toolbars, dialogs and log controls. The constructor only calls InitializeComponent, which in the
' Windows Forms designer pattern creates and lays out the controls; until it has run, each control
' field is Nothing. Because the controls are declared WithEvents, handlers in this partial class
' can attach to them through Handles clauses. All fields are instance state shared by every member
' of the class, so any method may read or change the paths, flags and package dictionary.
Imports System.Resources
Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_osBuilder
	Inherits Form

	''' <summary>
	''' A single label with no tab characters, unlike the m-prefixed fields below, so it reads as
	''' one piece of text wherever it is shown.
	''' </summary>
	Private pVersion As String = "OS Builder V1.0.78 RC4"
    ''' <summary>
    ''' Each of these four strings packs three fields separated by vbTab: a component name, a
    ''' version and a third value. Code that splits them must split on the tab character, and a new
    ''' component line should keep the same three-part layout so its columns line up with the
    ''' others.
    ''' </summary>
    Private mVersion As String = "OS Builder (core)" & vbTab & "V1.0.78" & vbTab & "23.04.2010"
    Private mVersionCH As String = "Check Engine" & vbTab & "V1.0.92" & vbTab & "23.04.2010"
    Private mVersionBE As String = "Builder Engine" & vbTab & "V1.0.92" & vbTab & "23.04.2010"
    Private mVersionDT As String = "Dump Tool" & vbTab & "V1.0.07" & vbTab & "09.02.2010"

    ''' <summary>
    ''' Inside a class, Dim means Private. No instance is created here, so the field stays Nothing
    ''' until assigned, and a lookup before that throws a NullReferenceException. A Dictionary(Of
    ''' String, ...) built without a comparer treats keys case-sensitively, so two keys that differ
    ''' only in case become separate entries.
    ''' </summary>
    Dim AllPackages As Dictionary(Of String, DevicePackage)

    ''' <summary>
    ''' Untyped ArrayList fields that are also Nothing until assigned. Items come back as Object and
    ''' need a cast when read.
    ''' </summary>
    Private ConfigExcludeList As ArrayList
    Private ConfigRecmodList As ArrayList
    ''' <summary>
    ''' Unlike the path fields below, this has no initializer, so it is Nothing rather than a String
    ''' value until it is set.
    ''' </summary>
    Private ConfigCurrentFile As String

    ''' <summary>
    ''' fDump starts as Nothing while fDumpPath starts initialized, so checking fDumpPath alone does
    ''' not show whether a FlatDump object exists.
    ''' </summary>
    Private fDump As FlatDump
    Private fDumpPath As String = ""

    ''' <summary>
    ''' Every path field from here to _pathImgfsOld has an initializer, so string methods and
    ''' concatenation on them do not hit Nothing before they are first assigned. The
    ''' underscore-prefixed names are ordinary private fields, no different in access from the rest.
    ''' </summary>
    Private progPath As String = ""
    Private RootPath As String = ""
    Private sysPath As String = ""
    Private sysPathDefault As String = ""
    Private romPath As String = ""
    Private xipPath As String = ""
    Private xipBinPath As String = ""
    Private oemPath As String = ""
    Private extPath As String = ""
    Private metaPath As String = ""
    Private tempPath As String = ""
    Private brguPath As String = ""
    Private tplPath As String = ""
    Private tplTempPath As String = ""
    Private toolPath As String = ""
    Private _pathTPL As String = ""
    Private _pathUl As String = ""
    Private _pathXipCompr As String = ""
    Private _pathXipUncompr As String = ""
    Private _pathXipPorted As String = ""
    Private _pathImgfs As String = ""
    Private _pathImgfsOld As String = ""

    ''' <summary>
    ''' ceVersion and osVersion are initialized the same way as the paths, so they can be
    ''' concatenated or compared before they receive real values.
    ''' </summary>
    Private ceVersion As String = ""
    Private osVersion As String = ""
    ''' <summary>
    ''' The build settings begin as False, 0 and an initialized string. buildIndex is an Integer, so
    ''' any value stored in it must fit Int32.
    ''' </summary>
    Private buildMulti As Boolean = False
    Private buildIndex As Integer = 0
    Private buildString As String = ""
    ''' <summary>
    ''' One Dim statement declares four separate String fields. Each has its own As clause and
    ''' initializer, so each is a String and none is left as Nothing.
    ''' </summary>
    Private LangString As String = "", DpiString As String = "", ReshString As String = "", ResvString As String = ""
    ''' <summary>
    ''' These three flags and programMode start at False and 0. They are plain fields with no
    ''' locking, which is enough only while the methods that touch them run on the form's UI thread.
    ''' </summary>
    Private openingFlag As Boolean = False
    Private BuildFlag As Boolean = False
    Private _changesFlag As Boolean = False
    Private programMode As Integer = 0

    ''' <summary>
    ''' WithEvents lets a Handles clause bind to this field. The binding follows the field rather
    ''' than the object, so handlers fire only for whichever menu item is currently assigned, and
    ''' assigning a new item detaches them from the previous one.
    ''' </summary>
    Private WithEvents dynamicMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' InitializeComponent has to run before anything else touches a control, because the control
    ''' fields are Nothing until it creates them. Any extra setup that uses controls belongs after
    ''' this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Controls "

    ''' <summary>
    ''' Each control field is WithEvents so methods can subscribe with Handles clauses. Replacing an
    ''' object in one of these fields moves those subscriptions to the new object.
    ''' </summary>
    Private WithEvents dlgFileOpen As OpenFileDialog
    Private WithEvents dlgFileSave As SaveFileDialog
    Private WithEvents dlgFolderOpen As FolderBrowserDialog
    Private WithEvents tTip As ToolTip
    Private WithEvents mnu_File As ToolStripMenuItem
    Private WithEvents mnu_File_OpenRootFolder As ToolStripMenuItem
    Private WithEvents mnu_File_Separator1 As ToolStripSeparator
    Private WithEvents mnu_File_Exit As ToolStripMenuItem
    Private WithEvents mnu_Settings As ToolStripMenuItem
    Private WithEvents mnu_Main As MenuStrip
    Private WithEvents splitMain As SplitContainer
    Private WithEvents splitLeft As SplitContainer
    Private WithEvents lblPkgDescription As Label
    Private WithEvents PkgTreeView As TreeView
    Private WithEvents imgRegistry As ImageList
    Private WithEvents imgPkgTree As ImageList
    Private WithEvents imgPkgTreeState As ImageList
    Private WithEvents cntPkgTree As ContextMenuStrip
    Private WithEvents cntPkgTree_Change As ToolStripMenuItem
    Private WithEvents cntPkgTree_Remove As ToolStripMenuItem
    Private WithEvents cntPkgTree_OpenInExplorer As ToolStripMenuItem
    Private WithEvents cntPkgTree_SaveOption As ToolStripMenuItem
    Private WithEvents cntPkgTree_Separator1 As ToolStripSeparator
    Private WithEvents cntPkgTree_Registry As ToolStripMenuItem
    Private WithEvents cntPkgTree_Dsm As ToolStripMenuItem
    Private WithEvents cntPkgTree_CreateGroup As ToolStripMenuItem
    Private WithEvents cntPkgTree_Separator2 As ToolStripSeparator
    Private WithEvents splitRight As SplitContainer
    Private WithEvents splitPkgDefault As SplitContainer
    Private WithEvents txtLog As TextBox
    Private WithEvents tsLog As ToolStrip
    Private WithEvents btnLogSave As ToolStripButton
    Private WithEvents btnLogClear As ToolStripButton
    Private WithEvents stsStripMain As StatusStrip
    Private WithEvents PkgDefaultTreeView As TreeView
    Private WithEvents tsDefaultPkg As ToolStrip
    Private WithEvents cntPkgTree_Provxml As ToolStripMenuItem
    Private WithEvents cntPkgTree_OpenInCmd As ToolStripMenuItem
    Private WithEvents cntPkgTree_Initflashfiles As ToolStripMenuItem
    Private WithEvents cntDefPkgTree As ContextMenuStrip
    Private WithEvents cntDefPkgTree_Dsm As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Initflashfiles As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml As ToolStripMenuItem
    ''' <summary>
    ''' Ten items numbered 0 to 9 under one prefix. Each is a separate field, so each needs its own
    ''' handler or must be listed in a shared Handles clause.
    ''' </summary>
    Private WithEvents cntDefPkgTree_Provxml0 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml1 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml2 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml3 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml4 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml5 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml6 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml7 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml8 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Provxml9 As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Registry As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_OpenInExplorer As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_OpenInCmd As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Separator1 As ToolStripSeparator
    Private WithEvents cntDefPkgTree_Move As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Separator2 As ToolStripSeparator
    Private WithEvents LogSeparator1 As ToolStripSeparator
    Private WithEvents btnLogDumpToPackages As ToolStripButton
    Private WithEvents mnu_Utils As ToolStripMenuItem
    Private WithEvents mnu_About As ToolStripMenuItem
    ''' <summary>
    ''' mnu_Mode, btnPkgTreeLang and btnPkgTreeBuildNumber are ToolStripComboBox items. Their choice
    ''' is read through SelectedIndex, SelectedItem or Text, not through a Checked state.
    ''' </summary>
    Private WithEvents mnu_Mode As ToolStripComboBox
    Private WithEvents tsPkgTreeView As ToolStrip
    Private WithEvents btnPkgTreeConfig As ToolStripDropDownButton
    Private WithEvents btnPkgTreeConfigLoad As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigSeparator1 As ToolStripSeparator
    Private WithEvents btnPkgTreeConfigSave As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigSaveDefault As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigSeparator2 As ToolStripSeparator
    Private WithEvents btnPkgTreeConfigImport As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigDelOptxml As ToolStripMenuItem
    Private WithEvents btnPkgTreeSeparator1 As ToolStripSeparator
    Private WithEvents btnPkgTreeRefresh As ToolStripButton
    Private WithEvents btnPkgTreeGroupCreateRoot As ToolStripButton
    Private WithEvents btnPkgTreeSeparator2 As ToolStripSeparator
    Private WithEvents btnPkgTreeSort As ToolStripButton
    Private WithEvents btnPkgTreeShowAllPkg As ToolStripButton
    Private WithEvents btnPkgTreeSeparator3 As ToolStripSeparator
    Private WithEvents btnPkgTreeAdvTools As ToolStripDropDownButton
    Private WithEvents btnPkgTreeAdvDefCerts As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvInitFlashFiles As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvPkgSof As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvPkgСif As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvSeparator1 As ToolStripSeparator
    Private WithEvents btnPkgTreeAdvCleanup As ToolStripMenuItem
    Private WithEvents btnPkgTreeBuild As ToolStripButton
    Private WithEvents btnPkgTreeAllToOne As ToolStripButton
    Private WithEvents btnPkgTreeSeparator5 As ToolStripSeparator
    Private WithEvents btnPkgTreeAdvSeparator2 As ToolStripSeparator
    Private WithEvents btnPkgTreeCheckIninflashfiles As ToolStripMenuItem
    Private WithEvents btnPkgTreePreviewRegistry As ToolStripMenuItem
    Private WithEvents btnPkgTreeLang As ToolStripComboBox
    Private WithEvents btnPkgTreeSeparator4 As ToolStripSeparator
    Private WithEvents lblStatusStrip As ToolStripStatusLabel
    Private WithEvents btnPkgTreeAdvSeparator3 As ToolStripSeparator
    Private WithEvents lblDefPkgTreeVersion As ToolStripLabel
    Private WithEvents lblLogInfo As ToolStripLabel
    Private WithEvents LogSeparator2 As ToolStripSeparator
    Private WithEvents btnPkgTreeBuildOrder As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvOemCer As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvBootRgu As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvTpl As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvTplExtractBrgu As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvTimeBomb As ToolStripMenuItem
    Private WithEvents lblDefPkgTreeCEVersion As ToolStripLabel
    Private WithEvents LogSeparator3 As ToolStripSeparator
    Private WithEvents btnLogFont As ToolStripButton
    Private WithEvents dlgFontLog As FontDialog
    Private WithEvents btnPkgTreeConfigExclList As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigSeparator3 As ToolStripSeparator
    Private WithEvents btnPkgTreeKernel As ToolStripDropDownButton
    ''' <summary>
    ''' These are separate ToolStripMenuItem objects under one drop-down button. Their Checked
    ''' states are independent, so keeping only one checked at a time depends on handler code.
    ''' </summary>
    Private WithEvents btnPkgTreeKernel61 As ToolStripMenuItem
    Private WithEvents btnPkgTreeKernel65 As ToolStripMenuItem
    Private WithEvents cntPkgTree_MoveToRoot As ToolStripMenuItem
    Private WithEvents mnu_Donate As ToolStripMenuItem
    Private WithEvents btnPkgTreeHtcVersions As ToolStripMenuItem
    Private WithEvents btnPkgTreePortSys As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvSeparator4 As ToolStripSeparator
    Private WithEvents btnPkgTreePortXIP As ToolStripMenuItem
    Private WithEvents btnPkgTreeDsmVersions As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvSeparator5 As ToolStripSeparator
    Private WithEvents btnPkgTreeExpand As ToolStripButton
    Private WithEvents btnPkgTreeAdvTplExtractAllPkg As ToolStripMenuItem
    Private WithEvents mnu_File_OpenNb0 As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvDsmCorrect As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvXip As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvXipExtractBrgu As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvXipExtractAllPkg As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvXipExtractAllPkgTo As ToolStripMenuItem
    Private WithEvents btnPkgTreeAdvTplExtractAllPkgTo As ToolStripMenuItem
    Private WithEvents btnPkgTreeConfigRecModList As ToolStripMenuItem
    Private WithEvents btnPkgTreeBuildNumber As ToolStripComboBox
    Private WithEvents btnPkgTreeAdvCreateTpl As ToolStripMenuItem
    Private WithEvents cntPkgTree_Separator3 As ToolStripSeparator
    Private WithEvents cntPkgTree_ModsToFiles As ToolStripMenuItem
    Private WithEvents cntPkgTree_ModsToFiles_RecmodAll As ToolStripMenuItem
    Private WithEvents cntPkgTree_ModsToFiles_AddToList As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_Separator3 As ToolStripSeparator
    Private WithEvents cntDefPkgTree_ModsToFiles As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_ModsToFiles_RecmodAll As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_ModsToFiles_AddToList As ToolStripMenuItem
    ''' <summary>
    ''' Declared as an IContainer and not WithEvents, so no Handles clause can attach to it. In the
    ''' designer pattern it groups components created with the form so they can be disposed
    ''' together.
    ''' </summary>
    Private components As IContainer
    Private WithEvents lblStatusConfig As ToolStripStatusLabel
    Private WithEvents btnPkgTreeSysFilesDates As ToolStripMenuItem
    Private WithEvents cntPkgTree_InitflashfilesCreate As ToolStripMenuItem
    Private WithEvents cntPkgTree_RegistryCreate As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_InitflashfilesCreate As ToolStripMenuItem
    Private WithEvents cntDefPkgTree_RegistryCreate As ToolStripMenuItem

#End Region

End Class
