Partial Class frm_osBuilder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_osBuilder))
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog()
        Me.dlgFolderOpen = New System.Windows.Forms.FolderBrowserDialog()
        Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnu_Settings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Main = New System.Windows.Forms.MenuStrip()
        Me.mnu_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_File_OpenRootFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_File_OpenNb0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_File_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_File_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Utils = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Donate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Mode = New System.Windows.Forms.ToolStripComboBox()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.splitLeft = New System.Windows.Forms.SplitContainer()
        Me.PkgTreeView = New System.Windows.Forms.TreeView()
        Me.imgPkgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.imgPkgTreeState = New System.Windows.Forms.ImageList(Me.components)
        Me.tsPkgTreeView = New System.Windows.Forms.ToolStrip()
        Me.btnPkgTreeConfig = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnPkgTreeConfigLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeConfigExclList = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigRecModList = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeConfigSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigSaveDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeConfigImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeConfigDelOptxml = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeRefresh = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeGroupCreateRoot = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeSort = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeShowAllPkg = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeExpand = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeAdvTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnPkgTreeAdvDefCerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvOemCer = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvInitFlashFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvPkgSof = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvPkgСif = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvBootRgu = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeAdvCreateTpl = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvTpl = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvTplExtractBrgu = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvTplExtractAllPkg = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvTplExtractAllPkgTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvXip = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvXipExtractBrgu = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvXipExtractAllPkg = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvXipExtractAllPkgTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvTimeBomb = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreePortXIP = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreePortSys = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeHtcVersions = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeDsmVersions = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeSysFilesDates = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeBuildOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeCheckIninflashfiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreePreviewRegistry = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeAdvCleanup = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeAdvDsmCorrect = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPkgTreeBuildNumber = New System.Windows.Forms.ToolStripComboBox()
        Me.btnPkgTreeLang = New System.Windows.Forms.ToolStripComboBox()
        Me.btnPkgTreeBuild = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeAllToOne = New System.Windows.Forms.ToolStripButton()
        Me.btnPkgTreeKernel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnPkgTreeKernel61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeKernel65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPkgTreeSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblPkgDescription = New System.Windows.Forms.Label()
        Me.splitRight = New System.Windows.Forms.SplitContainer()
        Me.splitPkgDefault = New System.Windows.Forms.SplitContainer()
        Me.PkgDefaultTreeView = New System.Windows.Forms.TreeView()
        Me.tsDefaultPkg = New System.Windows.Forms.ToolStrip()
        Me.lblDefPkgTreeVersion = New System.Windows.Forms.ToolStripLabel()
        Me.lblDefPkgTreeCEVersion = New System.Windows.Forms.ToolStripLabel()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.tsLog = New System.Windows.Forms.ToolStrip()
        Me.btnLogSave = New System.Windows.Forms.ToolStripButton()
        Me.btnLogClear = New System.Windows.Forms.ToolStripButton()
        Me.LogSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLogFont = New System.Windows.Forms.ToolStripButton()
        Me.LogSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLogDumpToPackages = New System.Windows.Forms.ToolStripButton()
        Me.lblLogInfo = New System.Windows.Forms.ToolStripLabel()
        Me.LogSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.imgRegistry = New System.Windows.Forms.ImageList(Me.components)
        Me.cntPkgTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cntPkgTree_CreateGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Change = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_MoveToRoot = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Remove = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntPkgTree_Dsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Initflashfiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_InitflashfilesCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Provxml = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Registry = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_RegistryCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_OpenInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_OpenInCmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntPkgTree_SaveOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntPkgTree_ModsToFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_ModsToFiles_RecmodAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntPkgTree_ModsToFiles_AddToList = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsStripMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatusStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusConfig = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cntDefPkgTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cntDefPkgTree_Move = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntDefPkgTree_Dsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Initflashfiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_InitflashfilesCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Provxml9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Registry = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_RegistryCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntDefPkgTree_OpenInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_OpenInCmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntDefPkgTree_ModsToFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_ModsToFiles_RecmodAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntDefPkgTree_ModsToFiles_AddToList = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgFontLog = New System.Windows.Forms.FontDialog()
        Me.mnu_Main.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.splitLeft.Panel1.SuspendLayout()
        Me.splitLeft.Panel2.SuspendLayout()
        Me.splitLeft.SuspendLayout()
        Me.tsPkgTreeView.SuspendLayout()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        Me.splitPkgDefault.Panel2.SuspendLayout()
        Me.splitPkgDefault.SuspendLayout()
        Me.tsDefaultPkg.SuspendLayout()
        Me.tsLog.SuspendLayout()
        Me.cntPkgTree.SuspendLayout()
        Me.stsStripMain.SuspendLayout()
        Me.cntDefPkgTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu_Settings
        '
        Me.mnu_Settings.Name = "mnu_Settings"
        Me.mnu_Settings.Size = New System.Drawing.Size(79, 23)
        Me.mnu_Settings.Text = "Настройки"
        '
        'mnu_Main
        '
        Me.mnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File, Me.mnu_Utils, Me.mnu_Settings, Me.mnu_About, Me.mnu_Donate, Me.mnu_Mode})
        Me.mnu_Main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_Main.Name = "mnu_Main"
        Me.mnu_Main.Size = New System.Drawing.Size(832, 27)
        Me.mnu_Main.TabIndex = 1
        Me.mnu_Main.Text = "MenuStrip1"
        '
        'mnu_File
        '
        Me.mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File_OpenRootFolder, Me.mnu_File_OpenNb0, Me.mnu_File_Separator1, Me.mnu_File_Exit})
        Me.mnu_File.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnu_File.Name = "mnu_File"
        Me.mnu_File.Size = New System.Drawing.Size(48, 23)
        Me.mnu_File.Text = "Файл"
        '
        'mnu_File_OpenRootFolder
        '
        Me.mnu_File_OpenRootFolder.Image = My.Resources.Resources.Open
        Me.mnu_File_OpenRootFolder.Name = "mnu_File_OpenRootFolder"
        Me.mnu_File_OpenRootFolder.Size = New System.Drawing.Size(156, 22)
        Me.mnu_File_OpenRootFolder.Text = "Открыть папку"
        '
        'mnu_File_OpenNb0
        '
        Me.mnu_File_OpenNb0.Image = My.Resources.Resources.SmCard
        Me.mnu_File_OpenNb0.Name = "mnu_File_OpenNb0"
        Me.mnu_File_OpenNb0.Size = New System.Drawing.Size(156, 22)
        Me.mnu_File_OpenNb0.Text = "Открыть файл"
        Me.mnu_File_OpenNb0.Visible = False
        '
        'mnu_File_Separator1
        '
        Me.mnu_File_Separator1.Name = "mnu_File_Separator1"
        Me.mnu_File_Separator1.Size = New System.Drawing.Size(153, 6)
        '
        'mnu_File_Exit
        '
        Me.mnu_File_Exit.Name = "mnu_File_Exit"
        Me.mnu_File_Exit.Size = New System.Drawing.Size(156, 22)
        Me.mnu_File_Exit.Text = "Выход"
        '
        'mnu_Utils
        '
        Me.mnu_Utils.Name = "mnu_Utils"
        Me.mnu_Utils.Size = New System.Drawing.Size(66, 23)
        Me.mnu_Utils.Text = "Утилиты"
        '
        'mnu_About
        '
        Me.mnu_About.Name = "mnu_About"
        Me.mnu_About.Size = New System.Drawing.Size(94, 23)
        Me.mnu_About.Text = "О программе"
        '
        'mnu_Donate
        '
        Me.mnu_Donate.Name = "mnu_Donate"
        Me.mnu_Donate.Size = New System.Drawing.Size(60, 23)
        Me.mnu_Donate.Text = "Donate!"
        Me.mnu_Donate.ToolTipText = "Понравилось? Жмите..."
        Me.mnu_Donate.Visible = False
        '
        'mnu_Mode
        '
        Me.mnu_Mode.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnu_Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnu_Mode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.mnu_Mode.Items.AddRange(New Object() {"Режим - OS Builder", "Режим - Dump Tool"})
        Me.mnu_Mode.Name = "mnu_Mode"
        Me.mnu_Mode.Size = New System.Drawing.Size(135, 23)
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.Location = New System.Drawing.Point(0, 27)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitLeft)
        Me.splitMain.Panel1MinSize = 512
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.splitRight)
        Me.splitMain.Size = New System.Drawing.Size(832, 504)
        Me.splitMain.SplitterDistance = 512
        Me.splitMain.SplitterWidth = 2
        Me.splitMain.TabIndex = 3
        '
        'splitLeft
        '
        Me.splitLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLeft.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitLeft.Location = New System.Drawing.Point(0, 0)
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitLeft.Panel1
        '
        Me.splitLeft.Panel1.Controls.Add(Me.PkgTreeView)
        Me.splitLeft.Panel1.Controls.Add(Me.tsPkgTreeView)
        '
        'splitLeft.Panel2
        '
        Me.splitLeft.Panel2.Controls.Add(Me.lblPkgDescription)
        Me.splitLeft.Panel2MinSize = 0
        Me.splitLeft.Size = New System.Drawing.Size(512, 504)
        Me.splitLeft.SplitterDistance = 416
        Me.splitLeft.SplitterWidth = 2
        Me.splitLeft.TabIndex = 0
        '
        'PkgTreeView
        '
        Me.PkgTreeView.AllowDrop = True
        Me.PkgTreeView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PkgTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PkgTreeView.HideSelection = False
        Me.PkgTreeView.ImageKey = "GroupClosed"
        Me.PkgTreeView.ImageList = Me.imgPkgTree
        Me.PkgTreeView.ItemHeight = 18
        Me.PkgTreeView.Location = New System.Drawing.Point(0, 25)
        Me.PkgTreeView.Name = "PkgTreeView"
        Me.PkgTreeView.SelectedImageKey = "GroupOpened"
        Me.PkgTreeView.ShowNodeToolTips = True
        Me.PkgTreeView.Size = New System.Drawing.Size(512, 391)
        Me.PkgTreeView.StateImageList = Me.imgPkgTreeState
        Me.PkgTreeView.TabIndex = 1
        '
        'imgPkgTree
        '
        Me.imgPkgTree.ImageStream = CType(resources.GetObject("imgPkgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgPkgTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imgPkgTree.Images.SetKeyName(0, "SelectedNone")
        Me.imgPkgTree.Images.SetKeyName(1, "SelectedSemi")
        Me.imgPkgTree.Images.SetKeyName(2, "SelectedAll")
        Me.imgPkgTree.Images.SetKeyName(3, "GroupClosed")
        Me.imgPkgTree.Images.SetKeyName(4, "GroupOpened")
        Me.imgPkgTree.Images.SetKeyName(5, "PackageOld")
        Me.imgPkgTree.Images.SetKeyName(6, "Package")
        Me.imgPkgTree.Images.SetKeyName(7, "PackageDamaged")
        Me.imgPkgTree.Images.SetKeyName(8, "PackageCertDamaged")
        '
        'imgPkgTreeState
        '
        Me.imgPkgTreeState.ImageStream = CType(resources.GetObject("imgPkgTreeState.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgPkgTreeState.TransparentColor = System.Drawing.Color.Transparent
        Me.imgPkgTreeState.Images.SetKeyName(0, "CheckedMinus")
        Me.imgPkgTreeState.Images.SetKeyName(1, "CheckedPlus")
        Me.imgPkgTreeState.Images.SetKeyName(2, "CheckedPart")
        '
        'tsPkgTreeView
        '
        Me.tsPkgTreeView.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPkgTreeView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeConfig, Me.btnPkgTreeSeparator1, Me.btnPkgTreeRefresh, Me.btnPkgTreeGroupCreateRoot, Me.btnPkgTreeSeparator2, Me.btnPkgTreeSort, Me.btnPkgTreeShowAllPkg, Me.btnPkgTreeExpand, Me.btnPkgTreeSeparator3, Me.btnPkgTreeAdvTools, Me.btnPkgTreeSeparator4, Me.btnPkgTreeBuildNumber, Me.btnPkgTreeLang, Me.btnPkgTreeBuild, Me.btnPkgTreeAllToOne, Me.btnPkgTreeKernel, Me.btnPkgTreeSeparator5})
        Me.tsPkgTreeView.Location = New System.Drawing.Point(0, 0)
        Me.tsPkgTreeView.Name = "tsPkgTreeView"
        Me.tsPkgTreeView.Size = New System.Drawing.Size(512, 25)
        Me.tsPkgTreeView.TabIndex = 0
        '
        'btnPkgTreeConfig
        '
        Me.btnPkgTreeConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeConfigLoad, Me.btnPkgTreeConfigSeparator1, Me.btnPkgTreeConfigExclList, Me.btnPkgTreeConfigRecModList, Me.btnPkgTreeConfigSeparator2, Me.btnPkgTreeConfigSave, Me.btnPkgTreeConfigSaveDefault, Me.btnPkgTreeConfigSeparator3, Me.btnPkgTreeConfigImport, Me.btnPkgTreeConfigDelOptxml})
        Me.btnPkgTreeConfig.Enabled = False
        Me.btnPkgTreeConfig.Image = My.Resources.Resources.OpenSpecial
        Me.btnPkgTreeConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeConfig.Name = "btnPkgTreeConfig"
        Me.btnPkgTreeConfig.Size = New System.Drawing.Size(29, 22)
        Me.btnPkgTreeConfig.ToolTipText = "Конфигурация пакетов"
        '
        'btnPkgTreeConfigLoad
        '
        Me.btnPkgTreeConfigLoad.Image = My.Resources.Resources.Open
        Me.btnPkgTreeConfigLoad.Name = "btnPkgTreeConfigLoad"
        Me.btnPkgTreeConfigLoad.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigLoad.Text = "Загрузить конфигурацию"
        '
        'btnPkgTreeConfigSeparator1
        '
        Me.btnPkgTreeConfigSeparator1.Name = "btnPkgTreeConfigSeparator1"
        Me.btnPkgTreeConfigSeparator1.Size = New System.Drawing.Size(323, 6)
        '
        'btnPkgTreeConfigExclList
        '
        Me.btnPkgTreeConfigExclList.Name = "btnPkgTreeConfigExclList"
        Me.btnPkgTreeConfigExclList.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigExclList.Text = "Исключения для текущей конфигурации"
        Me.btnPkgTreeConfigExclList.ToolTipText = "Список имён файлов-исключений для текущей конфигурации. Файлы или модули с именами" & _
            ", входящими в список, при сборке не будут записаны в Dump"
        '
        'btnPkgTreeConfigRecModList
        '
        Me.btnPkgTreeConfigRecModList.Name = "btnPkgTreeConfigRecModList"
        Me.btnPkgTreeConfigRecModList.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigRecModList.Text = "Модули в файлы (список)"
        '
        'btnPkgTreeConfigSeparator2
        '
        Me.btnPkgTreeConfigSeparator2.Name = "btnPkgTreeConfigSeparator2"
        Me.btnPkgTreeConfigSeparator2.Size = New System.Drawing.Size(323, 6)
        '
        'btnPkgTreeConfigSave
        '
        Me.btnPkgTreeConfigSave.Image = My.Resources.Resources.SaveAs
        Me.btnPkgTreeConfigSave.Name = "btnPkgTreeConfigSave"
        Me.btnPkgTreeConfigSave.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigSave.Text = "Сохранить конфигурацию"
        '
        'btnPkgTreeConfigSaveDefault
        '
        Me.btnPkgTreeConfigSaveDefault.Image = My.Resources.Resources.SaveAll
        Me.btnPkgTreeConfigSaveDefault.Name = "btnPkgTreeConfigSaveDefault"
        Me.btnPkgTreeConfigSaveDefault.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigSaveDefault.Text = "Сохранить как конфигурацию по умолчанию"
        '
        'btnPkgTreeConfigSeparator3
        '
        Me.btnPkgTreeConfigSeparator3.Name = "btnPkgTreeConfigSeparator3"
        Me.btnPkgTreeConfigSeparator3.Size = New System.Drawing.Size(323, 6)
        '
        'btnPkgTreeConfigImport
        '
        Me.btnPkgTreeConfigImport.Name = "btnPkgTreeConfigImport"
        Me.btnPkgTreeConfigImport.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigImport.Text = "Импортировать из Option.xml"
        '
        'btnPkgTreeConfigDelOptxml
        '
        Me.btnPkgTreeConfigDelOptxml.Name = "btnPkgTreeConfigDelOptxml"
        Me.btnPkgTreeConfigDelOptxml.Size = New System.Drawing.Size(326, 22)
        Me.btnPkgTreeConfigDelOptxml.Text = "Удалить старые версии Option.xml"
        '
        'btnPkgTreeSeparator1
        '
        Me.btnPkgTreeSeparator1.Name = "btnPkgTreeSeparator1"
        Me.btnPkgTreeSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnPkgTreeRefresh
        '
        Me.btnPkgTreeRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeRefresh.Enabled = False
        Me.btnPkgTreeRefresh.Image = My.Resources.Resources.Refresh
        Me.btnPkgTreeRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeRefresh.Name = "btnPkgTreeRefresh"
        Me.btnPkgTreeRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeRefresh.ToolTipText = "Обновить"
        '
        'btnPkgTreeGroupCreateRoot
        '
        Me.btnPkgTreeGroupCreateRoot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeGroupCreateRoot.Enabled = False
        Me.btnPkgTreeGroupCreateRoot.Image = My.Resources.Resources.NewFolder
        Me.btnPkgTreeGroupCreateRoot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeGroupCreateRoot.Name = "btnPkgTreeGroupCreateRoot"
        Me.btnPkgTreeGroupCreateRoot.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeGroupCreateRoot.ToolTipText = "Создать новую группу (в корне)"
        '
        'btnPkgTreeSeparator2
        '
        Me.btnPkgTreeSeparator2.Name = "btnPkgTreeSeparator2"
        Me.btnPkgTreeSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnPkgTreeSort
        '
        Me.btnPkgTreeSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeSort.Enabled = False
        Me.btnPkgTreeSort.Image = My.Resources.Resources.SortAZ
        Me.btnPkgTreeSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeSort.Name = "btnPkgTreeSort"
        Me.btnPkgTreeSort.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeSort.ToolTipText = "Отсортировать по алфавиту"
        '
        'btnPkgTreeShowAllPkg
        '
        Me.btnPkgTreeShowAllPkg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeShowAllPkg.Enabled = False
        Me.btnPkgTreeShowAllPkg.Image = CType(resources.GetObject("btnPkgTreeShowAllPkg.Image"), System.Drawing.Image)
        Me.btnPkgTreeShowAllPkg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeShowAllPkg.Name = "btnPkgTreeShowAllPkg"
        Me.btnPkgTreeShowAllPkg.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeShowAllPkg.ToolTipText = "Показать/Скрыть несгруппированные пакеты"
        '
        'btnPkgTreeExpand
        '
        Me.btnPkgTreeExpand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeExpand.Enabled = False
        Me.btnPkgTreeExpand.Image = My.Resources.Resources.Expand
        Me.btnPkgTreeExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeExpand.Name = "btnPkgTreeExpand"
        Me.btnPkgTreeExpand.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeExpand.ToolTipText = "Развернуть"
        '
        'btnPkgTreeSeparator3
        '
        Me.btnPkgTreeSeparator3.Name = "btnPkgTreeSeparator3"
        Me.btnPkgTreeSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnPkgTreeAdvTools
        '
        Me.btnPkgTreeAdvTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeAdvTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeAdvDefCerts, Me.btnPkgTreeAdvOemCer, Me.btnPkgTreeAdvInitFlashFiles, Me.btnPkgTreeAdvPkgSof, Me.btnPkgTreeAdvPkgСif, Me.btnPkgTreeAdvBootRgu, Me.btnPkgTreeAdvSeparator1, Me.btnPkgTreeAdvCreateTpl, Me.btnPkgTreeAdvTpl, Me.btnPkgTreeAdvXip, Me.btnPkgTreeAdvTimeBomb, Me.btnPkgTreeAdvSeparator2, Me.btnPkgTreePortXIP, Me.btnPkgTreePortSys, Me.btnPkgTreeAdvSeparator3, Me.btnPkgTreeHtcVersions, Me.btnPkgTreeDsmVersions, Me.btnPkgTreeSysFilesDates, Me.btnPkgTreeAdvSeparator4, Me.btnPkgTreeBuildOrder, Me.btnPkgTreeCheckIninflashfiles, Me.btnPkgTreePreviewRegistry, Me.btnPkgTreeAdvSeparator5, Me.btnPkgTreeAdvCleanup, Me.btnPkgTreeAdvDsmCorrect})
        Me.btnPkgTreeAdvTools.Enabled = False
        Me.btnPkgTreeAdvTools.Image = My.Resources.Resources.MyTools
        Me.btnPkgTreeAdvTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeAdvTools.Name = "btnPkgTreeAdvTools"
        Me.btnPkgTreeAdvTools.Size = New System.Drawing.Size(29, 22)
        Me.btnPkgTreeAdvTools.ToolTipText = "Дополнительные инструменты"
        '
        'btnPkgTreeAdvDefCerts
        '
        Me.btnPkgTreeAdvDefCerts.Image = My.Resources.Resources.Cert1
        Me.btnPkgTreeAdvDefCerts.Name = "btnPkgTreeAdvDefCerts"
        Me.btnPkgTreeAdvDefCerts.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvDefCerts.Text = "Редактировать DefaultCerts.dat"
        '
        'btnPkgTreeAdvOemCer
        '
        Me.btnPkgTreeAdvOemCer.Image = My.Resources.Resources.Cert4
        Me.btnPkgTreeAdvOemCer.Name = "btnPkgTreeAdvOemCer"
        Me.btnPkgTreeAdvOemCer.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvOemCer.Text = "Редактировать OEM.cer"
        '
        'btnPkgTreeAdvInitFlashFiles
        '
        Me.btnPkgTreeAdvInitFlashFiles.Image = My.Resources.Resources.TextDoc
        Me.btnPkgTreeAdvInitFlashFiles.Name = "btnPkgTreeAdvInitFlashFiles"
        Me.btnPkgTreeAdvInitFlashFiles.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvInitFlashFiles.Text = "Редактировать initflashfiles.dat"
        '
        'btnPkgTreeAdvPkgSof
        '
        Me.btnPkgTreeAdvPkgSof.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPkgTreeAdvPkgSof.Name = "btnPkgTreeAdvPkgSof"
        Me.btnPkgTreeAdvPkgSof.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvPkgSof.Text = "Редактировать packages.sof"
        '
        'btnPkgTreeAdvPkgСif
        '
        Me.btnPkgTreeAdvPkgСif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPkgTreeAdvPkgСif.Name = "btnPkgTreeAdvPkgСif"
        Me.btnPkgTreeAdvPkgСif.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvPkgСif.Text = "Редактировать packages.cif"
        '
        'btnPkgTreeAdvBootRgu
        '
        Me.btnPkgTreeAdvBootRgu.Image = My.Resources.Resources.Reg02
        Me.btnPkgTreeAdvBootRgu.Name = "btnPkgTreeAdvBootRgu"
        Me.btnPkgTreeAdvBootRgu.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvBootRgu.Text = "Редактировать boot.rgu"
        '
        'btnPkgTreeAdvSeparator1
        '
        Me.btnPkgTreeAdvSeparator1.Name = "btnPkgTreeAdvSeparator1"
        Me.btnPkgTreeAdvSeparator1.Size = New System.Drawing.Size(294, 6)
        '
        'btnPkgTreeAdvCreateTpl
        '
        Me.btnPkgTreeAdvCreateTpl.Name = "btnPkgTreeAdvCreateTpl"
        Me.btnPkgTreeAdvCreateTpl.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvCreateTpl.Text = "Создать шаблон"
        '
        'btnPkgTreeAdvTpl
        '
        Me.btnPkgTreeAdvTpl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeAdvTplExtractBrgu, Me.btnPkgTreeAdvTplExtractAllPkg, Me.btnPkgTreeAdvTplExtractAllPkgTo})
        Me.btnPkgTreeAdvTpl.Image = My.Resources.Resources.SmCard
        Me.btnPkgTreeAdvTpl.Name = "btnPkgTreeAdvTpl"
        Me.btnPkgTreeAdvTpl.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvTpl.Text = "Шаблон (rom.tpl или os.nb.payload)"
        '
        'btnPkgTreeAdvTplExtractBrgu
        '
        Me.btnPkgTreeAdvTplExtractBrgu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPkgTreeAdvTplExtractBrgu.Name = "btnPkgTreeAdvTplExtractBrgu"
        Me.btnPkgTreeAdvTplExtractBrgu.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvTplExtractBrgu.Text = "Извлечь boot.rgu в ROM\XIP"
        '
        'btnPkgTreeAdvTplExtractAllPkg
        '
        Me.btnPkgTreeAdvTplExtractAllPkg.Name = "btnPkgTreeAdvTplExtractAllPkg"
        Me.btnPkgTreeAdvTplExtractAllPkg.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvTplExtractAllPkg.Text = "Извлечь пакеты XIP в папку ROM\XIP"
        '
        'btnPkgTreeAdvTplExtractAllPkgTo
        '
        Me.btnPkgTreeAdvTplExtractAllPkgTo.Name = "btnPkgTreeAdvTplExtractAllPkgTo"
        Me.btnPkgTreeAdvTplExtractAllPkgTo.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvTplExtractAllPkgTo.Text = "Извлечь пакеты XIP в папку..."
        '
        'btnPkgTreeAdvXip
        '
        Me.btnPkgTreeAdvXip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeAdvXipExtractBrgu, Me.btnPkgTreeAdvXipExtractAllPkg, Me.btnPkgTreeAdvXipExtractAllPkgTo})
        Me.btnPkgTreeAdvXip.Name = "btnPkgTreeAdvXip"
        Me.btnPkgTreeAdvXip.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvXip.Text = "XIP (ROM\xip.bin)"
        '
        'btnPkgTreeAdvXipExtractBrgu
        '
        Me.btnPkgTreeAdvXipExtractBrgu.Name = "btnPkgTreeAdvXipExtractBrgu"
        Me.btnPkgTreeAdvXipExtractBrgu.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvXipExtractBrgu.Text = "Извлечь boot.rgu в папку ROM\XIP"
        '
        'btnPkgTreeAdvXipExtractAllPkg
        '
        Me.btnPkgTreeAdvXipExtractAllPkg.Name = "btnPkgTreeAdvXipExtractAllPkg"
        Me.btnPkgTreeAdvXipExtractAllPkg.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvXipExtractAllPkg.Text = "Извлечь пакеты XIP в папку ROM\XIP"
        '
        'btnPkgTreeAdvXipExtractAllPkgTo
        '
        Me.btnPkgTreeAdvXipExtractAllPkgTo.Name = "btnPkgTreeAdvXipExtractAllPkgTo"
        Me.btnPkgTreeAdvXipExtractAllPkgTo.Size = New System.Drawing.Size(278, 22)
        Me.btnPkgTreeAdvXipExtractAllPkgTo.Text = "Извлечь пакеты XIP в папку ..."
        '
        'btnPkgTreeAdvTimeBomb
        '
        Me.btnPkgTreeAdvTimeBomb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPkgTreeAdvTimeBomb.Name = "btnPkgTreeAdvTimeBomb"
        Me.btnPkgTreeAdvTimeBomb.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvTimeBomb.Text = "Проверка и удаление тайм-бомбы"
        '
        'btnPkgTreeAdvSeparator2
        '
        Me.btnPkgTreeAdvSeparator2.Name = "btnPkgTreeAdvSeparator2"
        Me.btnPkgTreeAdvSeparator2.Size = New System.Drawing.Size(294, 6)
        '
        'btnPkgTreePortXIP
        '
        Me.btnPkgTreePortXIP.Name = "btnPkgTreePortXIP"
        Me.btnPkgTreePortXIP.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreePortXIP.Text = "Портировать XIP"
        '
        'btnPkgTreePortSys
        '
        Me.btnPkgTreePortSys.Name = "btnPkgTreePortSys"
        Me.btnPkgTreePortSys.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreePortSys.Text = "Портировать SYS"
        '
        'btnPkgTreeAdvSeparator3
        '
        Me.btnPkgTreeAdvSeparator3.Name = "btnPkgTreeAdvSeparator3"
        Me.btnPkgTreeAdvSeparator3.Size = New System.Drawing.Size(294, 6)
        '
        'btnPkgTreeHtcVersions
        '
        Me.btnPkgTreeHtcVersions.Name = "btnPkgTreeHtcVersions"
        Me.btnPkgTreeHtcVersions.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeHtcVersions.Text = "Версии пакетов (HTC)"
        '
        'btnPkgTreeDsmVersions
        '
        Me.btnPkgTreeDsmVersions.Name = "btnPkgTreeDsmVersions"
        Me.btnPkgTreeDsmVersions.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeDsmVersions.Text = "Версии пакетов (DSM)"
        '
        'btnPkgTreeSysFilesDates
        '
        Me.btnPkgTreeSysFilesDates.Name = "btnPkgTreeSysFilesDates"
        Me.btnPkgTreeSysFilesDates.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeSysFilesDates.Text = "Даты модулей SYS"
        Me.btnPkgTreeSysFilesDates.Visible = False
        '
        'btnPkgTreeAdvSeparator4
        '
        Me.btnPkgTreeAdvSeparator4.Name = "btnPkgTreeAdvSeparator4"
        Me.btnPkgTreeAdvSeparator4.Size = New System.Drawing.Size(294, 6)
        '
        'btnPkgTreeBuildOrder
        '
        Me.btnPkgTreeBuildOrder.Name = "btnPkgTreeBuildOrder"
        Me.btnPkgTreeBuildOrder.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeBuildOrder.Text = "Порядок сборки реестра (просмотр)"
        '
        'btnPkgTreeCheckIninflashfiles
        '
        Me.btnPkgTreeCheckIninflashfiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPkgTreeCheckIninflashfiles.Image = My.Resources.Resources.FilePreview
        Me.btnPkgTreeCheckIninflashfiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeCheckIninflashfiles.Name = "btnPkgTreeCheckIninflashfiles"
        Me.btnPkgTreeCheckIninflashfiles.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeCheckIninflashfiles.Text = "Предварительный просмотр initflashfiles.dat"
        '
        'btnPkgTreePreviewRegistry
        '
        Me.btnPkgTreePreviewRegistry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPkgTreePreviewRegistry.Image = My.Resources.Resources.Reg01
        Me.btnPkgTreePreviewRegistry.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btnPkgTreePreviewRegistry.Name = "btnPkgTreePreviewRegistry"
        Me.btnPkgTreePreviewRegistry.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreePreviewRegistry.Text = "Предварительный просмотр реестра"
        '
        'btnPkgTreeAdvSeparator5
        '
        Me.btnPkgTreeAdvSeparator5.Name = "btnPkgTreeAdvSeparator5"
        Me.btnPkgTreeAdvSeparator5.Size = New System.Drawing.Size(294, 6)
        '
        'btnPkgTreeAdvCleanup
        '
        Me.btnPkgTreeAdvCleanup.Image = My.Resources.Resources.Cleanup
        Me.btnPkgTreeAdvCleanup.Name = "btnPkgTreeAdvCleanup"
        Me.btnPkgTreeAdvCleanup.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvCleanup.Text = "Очистить модули"
        Me.btnPkgTreeAdvCleanup.ToolTipText = "Очистить модули от исходных файлов и imageinfo.txt"
        '
        'btnPkgTreeAdvDsmCorrect
        '
        Me.btnPkgTreeAdvDsmCorrect.Image = My.Resources.Resources.Dsm
        Me.btnPkgTreeAdvDsmCorrect.Name = "btnPkgTreeAdvDsmCorrect"
        Me.btnPkgTreeAdvDsmCorrect.Size = New System.Drawing.Size(297, 22)
        Me.btnPkgTreeAdvDsmCorrect.Text = "Автокоррекция DSM"
        '
        'btnPkgTreeSeparator4
        '
        Me.btnPkgTreeSeparator4.Name = "btnPkgTreeSeparator4"
        Me.btnPkgTreeSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnPkgTreeBuildNumber
        '
        Me.btnPkgTreeBuildNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btnPkgTreeBuildNumber.DropDownWidth = 118
        Me.btnPkgTreeBuildNumber.Items.AddRange(New Object() {"Build - <Default>"})
        Me.btnPkgTreeBuildNumber.MaxDropDownItems = 20
        Me.btnPkgTreeBuildNumber.Name = "btnPkgTreeBuildNumber"
        Me.btnPkgTreeBuildNumber.Size = New System.Drawing.Size(118, 25)
        Me.btnPkgTreeBuildNumber.Sorted = True
        '
        'btnPkgTreeLang
        '
        Me.btnPkgTreeLang.AutoSize = False
        Me.btnPkgTreeLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btnPkgTreeLang.Items.AddRange(New Object() {"Lang 0419"})
        Me.btnPkgTreeLang.Name = "btnPkgTreeLang"
        Me.btnPkgTreeLang.Size = New System.Drawing.Size(80, 23)
        '
        'btnPkgTreeBuild
        '
        Me.btnPkgTreeBuild.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPkgTreeBuild.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeBuild.Enabled = False
        Me.btnPkgTreeBuild.Image = My.Resources.Resources.Start1
        Me.btnPkgTreeBuild.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeBuild.Name = "btnPkgTreeBuild"
        Me.btnPkgTreeBuild.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeBuild.ToolTipText = "Сборка"
        '
        'btnPkgTreeAllToOne
        '
        Me.btnPkgTreeAllToOne.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPkgTreeAllToOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPkgTreeAllToOne.Enabled = False
        Me.btnPkgTreeAllToOne.Image = My.Resources.Resources.ALLtoONE
        Me.btnPkgTreeAllToOne.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btnPkgTreeAllToOne.Name = "btnPkgTreeAllToOne"
        Me.btnPkgTreeAllToOne.Size = New System.Drawing.Size(23, 22)
        Me.btnPkgTreeAllToOne.ToolTipText = "При сборке объединять все пакеты в один"
        '
        'btnPkgTreeKernel
        '
        Me.btnPkgTreeKernel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPkgTreeKernel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPkgTreeKernel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPkgTreeKernel61, Me.btnPkgTreeKernel65})
        Me.btnPkgTreeKernel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPkgTreeKernel.Name = "btnPkgTreeKernel"
        Me.btnPkgTreeKernel.Size = New System.Drawing.Size(57, 19)
        Me.btnPkgTreeKernel.Text = "WM6.1"
        Me.btnPkgTreeKernel.ToolTipText = "Сборка для ядра WM6.1"
        '
        'btnPkgTreeKernel61
        '
        Me.btnPkgTreeKernel61.Name = "btnPkgTreeKernel61"
        Me.btnPkgTreeKernel61.Size = New System.Drawing.Size(205, 22)
        Me.btnPkgTreeKernel61.Text = "Сборка для ядра WM6.1"
        '
        'btnPkgTreeKernel65
        '
        Me.btnPkgTreeKernel65.Name = "btnPkgTreeKernel65"
        Me.btnPkgTreeKernel65.Size = New System.Drawing.Size(205, 22)
        Me.btnPkgTreeKernel65.Text = "Сборка для ядра WM6.5"
        '
        'btnPkgTreeSeparator5
        '
        Me.btnPkgTreeSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPkgTreeSeparator5.Name = "btnPkgTreeSeparator5"
        Me.btnPkgTreeSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'lblPkgDescription
        '
        Me.lblPkgDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblPkgDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPkgDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPkgDescription.Location = New System.Drawing.Point(0, 0)
        Me.lblPkgDescription.Name = "lblPkgDescription"
        Me.lblPkgDescription.Size = New System.Drawing.Size(512, 86)
        Me.lblPkgDescription.TabIndex = 0
        '
        'splitRight
        '
        Me.splitRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRight.Location = New System.Drawing.Point(0, 0)
        Me.splitRight.Name = "splitRight"
        '
        'splitRight.Panel1
        '
        Me.splitRight.Panel1.Controls.Add(Me.splitPkgDefault)
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.txtLog)
        Me.splitRight.Panel2.Controls.Add(Me.tsLog)
        Me.splitRight.Size = New System.Drawing.Size(318, 504)
        Me.splitRight.SplitterDistance = 103
        Me.splitRight.SplitterWidth = 2
        Me.splitRight.TabIndex = 0
        '
        'splitPkgDefault
        '
        Me.splitPkgDefault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitPkgDefault.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitPkgDefault.IsSplitterFixed = True
        Me.splitPkgDefault.Location = New System.Drawing.Point(0, 0)
        Me.splitPkgDefault.Name = "splitPkgDefault"
        Me.splitPkgDefault.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitPkgDefault.Panel1
        '
        Me.splitPkgDefault.Panel1Collapsed = True
        Me.splitPkgDefault.Panel1MinSize = 24
        '
        'splitPkgDefault.Panel2
        '
        Me.splitPkgDefault.Panel2.Controls.Add(Me.PkgDefaultTreeView)
        Me.splitPkgDefault.Panel2.Controls.Add(Me.tsDefaultPkg)
        Me.splitPkgDefault.Size = New System.Drawing.Size(103, 504)
        Me.splitPkgDefault.SplitterDistance = 24
        Me.splitPkgDefault.SplitterWidth = 1
        Me.splitPkgDefault.TabIndex = 1
        '
        'PkgDefaultTreeView
        '
        Me.PkgDefaultTreeView.AllowDrop = True
        Me.PkgDefaultTreeView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PkgDefaultTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PkgDefaultTreeView.HideSelection = False
        Me.PkgDefaultTreeView.ImageKey = "GroupClosed"
        Me.PkgDefaultTreeView.ImageList = Me.imgPkgTree
        Me.PkgDefaultTreeView.Indent = 19
        Me.PkgDefaultTreeView.ItemHeight = 18
        Me.PkgDefaultTreeView.Location = New System.Drawing.Point(0, 25)
        Me.PkgDefaultTreeView.Name = "PkgDefaultTreeView"
        Me.PkgDefaultTreeView.SelectedImageKey = "GroupOpened"
        Me.PkgDefaultTreeView.Size = New System.Drawing.Size(103, 479)
        Me.PkgDefaultTreeView.TabIndex = 2
        '
        'tsDefaultPkg
        '
        Me.tsDefaultPkg.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsDefaultPkg.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDefPkgTreeVersion, Me.lblDefPkgTreeCEVersion})
        Me.tsDefaultPkg.Location = New System.Drawing.Point(0, 0)
        Me.tsDefaultPkg.Name = "tsDefaultPkg"
        Me.tsDefaultPkg.Size = New System.Drawing.Size(103, 25)
        Me.tsDefaultPkg.TabIndex = 0
        '
        'lblDefPkgTreeVersion
        '
        Me.lblDefPkgTreeVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblDefPkgTreeVersion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblDefPkgTreeVersion.Name = "lblDefPkgTreeVersion"
        Me.lblDefPkgTreeVersion.Size = New System.Drawing.Size(10, 22)
        Me.lblDefPkgTreeVersion.Text = "."
        '
        'lblDefPkgTreeCEVersion
        '
        Me.lblDefPkgTreeCEVersion.Name = "lblDefPkgTreeCEVersion"
        Me.lblDefPkgTreeCEVersion.Size = New System.Drawing.Size(10, 22)
        Me.lblDefPkgTreeCEVersion.Text = "."
        '
        'txtLog
        '
        Me.txtLog.BackColor = System.Drawing.SystemColors.Window
        Me.txtLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLog.Location = New System.Drawing.Point(0, 25)
        Me.txtLog.MaxLength = 131080
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(213, 479)
        Me.txtLog.TabIndex = 3
        Me.txtLog.WordWrap = False
        '
        'tsLog
        '
        Me.tsLog.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLogSave, Me.btnLogClear, Me.LogSeparator3, Me.btnLogFont, Me.LogSeparator1, Me.btnLogDumpToPackages, Me.lblLogInfo, Me.LogSeparator2})
        Me.tsLog.Location = New System.Drawing.Point(0, 0)
        Me.tsLog.Name = "tsLog"
        Me.tsLog.Size = New System.Drawing.Size(213, 25)
        Me.tsLog.TabIndex = 2
        '
        'btnLogSave
        '
        Me.btnLogSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLogSave.Image = My.Resources.Resources.SaveAs
        Me.btnLogSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLogSave.Name = "btnLogSave"
        Me.btnLogSave.Size = New System.Drawing.Size(23, 22)
        Me.btnLogSave.ToolTipText = "Сохранить log"
        '
        'btnLogClear
        '
        Me.btnLogClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLogClear.Image = CType(resources.GetObject("btnLogClear.Image"), System.Drawing.Image)
        Me.btnLogClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLogClear.Name = "btnLogClear"
        Me.btnLogClear.Size = New System.Drawing.Size(23, 22)
        Me.btnLogClear.ToolTipText = "Очистить"
        '
        'LogSeparator3
        '
        Me.LogSeparator3.Name = "LogSeparator3"
        Me.LogSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnLogFont
        '
        Me.btnLogFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLogFont.Image = CType(resources.GetObject("btnLogFont.Image"), System.Drawing.Image)
        Me.btnLogFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLogFont.Name = "btnLogFont"
        Me.btnLogFont.Size = New System.Drawing.Size(23, 22)
        Me.btnLogFont.ToolTipText = "Шрифт"
        '
        'LogSeparator1
        '
        Me.LogSeparator1.Name = "LogSeparator1"
        Me.LogSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.LogSeparator1.Visible = False
        '
        'btnLogDumpToPackages
        '
        Me.btnLogDumpToPackages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLogDumpToPackages.Enabled = False
        Me.btnLogDumpToPackages.Image = My.Resources.Resources.DumpToPkg
        Me.btnLogDumpToPackages.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLogDumpToPackages.Name = "btnLogDumpToPackages"
        Me.btnLogDumpToPackages.Size = New System.Drawing.Size(23, 22)
        Me.btnLogDumpToPackages.ToolTipText = "Разложить дамп на пакеты"
        Me.btnLogDumpToPackages.Visible = False
        '
        'lblLogInfo
        '
        Me.lblLogInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblLogInfo.Name = "lblLogInfo"
        Me.lblLogInfo.Size = New System.Drawing.Size(10, 22)
        Me.lblLogInfo.Text = "."
        '
        'LogSeparator2
        '
        Me.LogSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.LogSeparator2.Name = "LogSeparator2"
        Me.LogSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'imgRegistry
        '
        Me.imgRegistry.ImageStream = CType(resources.GetObject("imgRegistry.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgRegistry.TransparentColor = System.Drawing.Color.Transparent
        Me.imgRegistry.Images.SetKeyName(0, "RegKeyClosed.ico")
        Me.imgRegistry.Images.SetKeyName(1, "RegKeyOpened.ico")
        Me.imgRegistry.Images.SetKeyName(2, "RegText.ico")
        Me.imgRegistry.Images.SetKeyName(3, "RegBin.ico")
        '
        'cntPkgTree
        '
        Me.cntPkgTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntPkgTree_CreateGroup, Me.cntPkgTree_Change, Me.cntPkgTree_MoveToRoot, Me.cntPkgTree_Remove, Me.cntPkgTree_Separator1, Me.cntPkgTree_Dsm, Me.cntPkgTree_Initflashfiles, Me.cntPkgTree_InitflashfilesCreate, Me.cntPkgTree_Provxml, Me.cntPkgTree_Registry, Me.cntPkgTree_RegistryCreate, Me.cntPkgTree_OpenInExplorer, Me.cntPkgTree_OpenInCmd, Me.cntPkgTree_Separator2, Me.cntPkgTree_SaveOption, Me.cntPkgTree_Separator3, Me.cntPkgTree_ModsToFiles})
        Me.cntPkgTree.Name = "cntPkgTreeView"
        Me.cntPkgTree.Size = New System.Drawing.Size(256, 330)
        '
        'cntPkgTree_CreateGroup
        '
        Me.cntPkgTree_CreateGroup.Name = "cntPkgTree_CreateGroup"
        Me.cntPkgTree_CreateGroup.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_CreateGroup.Text = "Новая подгруппа"
        '
        'cntPkgTree_Change
        '
        Me.cntPkgTree_Change.Name = "cntPkgTree_Change"
        Me.cntPkgTree_Change.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Change.Text = "Изменить"
        '
        'cntPkgTree_MoveToRoot
        '
        Me.cntPkgTree_MoveToRoot.Name = "cntPkgTree_MoveToRoot"
        Me.cntPkgTree_MoveToRoot.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_MoveToRoot.Text = "Переместить в корень"
        '
        'cntPkgTree_Remove
        '
        Me.cntPkgTree_Remove.Name = "cntPkgTree_Remove"
        Me.cntPkgTree_Remove.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Remove.Text = "Удалить (исключить)"
        '
        'cntPkgTree_Separator1
        '
        Me.cntPkgTree_Separator1.Name = "cntPkgTree_Separator1"
        Me.cntPkgTree_Separator1.Size = New System.Drawing.Size(252, 6)
        '
        'cntPkgTree_Dsm
        '
        Me.cntPkgTree_Dsm.Image = My.Resources.Resources.Dsm
        Me.cntPkgTree_Dsm.Name = "cntPkgTree_Dsm"
        Me.cntPkgTree_Dsm.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Dsm.Text = "DSM пакета"
        '
        'cntPkgTree_Initflashfiles
        '
        Me.cntPkgTree_Initflashfiles.Image = My.Resources.Resources.TextDoc
        Me.cntPkgTree_Initflashfiles.Name = "cntPkgTree_Initflashfiles"
        Me.cntPkgTree_Initflashfiles.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Initflashfiles.Text = "Initflashfiles.txt пакета"
        '
        'cntPkgTree_InitflashfilesCreate
        '
        Me.cntPkgTree_InitflashfilesCreate.Image = My.Resources.Resources.TextDoc
        Me.cntPkgTree_InitflashfilesCreate.Name = "cntPkgTree_InitflashfilesCreate"
        Me.cntPkgTree_InitflashfilesCreate.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_InitflashfilesCreate.Text = "Создать initflashfiles.txt"
        Me.cntPkgTree_InitflashfilesCreate.Visible = False
        '
        'cntPkgTree_Provxml
        '
        Me.cntPkgTree_Provxml.Image = My.Resources.Resources.XML
        Me.cntPkgTree_Provxml.Name = "cntPkgTree_Provxml"
        Me.cntPkgTree_Provxml.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Provxml.Text = "Provxml пакета"
        '
        'cntPkgTree_Registry
        '
        Me.cntPkgTree_Registry.Image = My.Resources.Resources.Reg02
        Me.cntPkgTree_Registry.Name = "cntPkgTree_Registry"
        Me.cntPkgTree_Registry.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_Registry.Text = "Реестр пакета"
        '
        'cntPkgTree_RegistryCreate
        '
        Me.cntPkgTree_RegistryCreate.Image = My.Resources.Resources.Reg02
        Me.cntPkgTree_RegistryCreate.Name = "cntPkgTree_RegistryCreate"
        Me.cntPkgTree_RegistryCreate.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_RegistryCreate.Text = "Создать файл реестра"
        Me.cntPkgTree_RegistryCreate.Visible = False
        '
        'cntPkgTree_OpenInExplorer
        '
        Me.cntPkgTree_OpenInExplorer.Image = My.Resources.Resources.Explorer1
        Me.cntPkgTree_OpenInExplorer.Name = "cntPkgTree_OpenInExplorer"
        Me.cntPkgTree_OpenInExplorer.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_OpenInExplorer.Text = "Просмотреть в проводнике"
        '
        'cntPkgTree_OpenInCmd
        '
        Me.cntPkgTree_OpenInCmd.Image = My.Resources.Resources.Cmd
        Me.cntPkgTree_OpenInCmd.Name = "cntPkgTree_OpenInCmd"
        Me.cntPkgTree_OpenInCmd.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_OpenInCmd.Text = "Командная строка"
        '
        'cntPkgTree_Separator2
        '
        Me.cntPkgTree_Separator2.Name = "cntPkgTree_Separator2"
        Me.cntPkgTree_Separator2.Size = New System.Drawing.Size(252, 6)
        '
        'cntPkgTree_SaveOption
        '
        Me.cntPkgTree_SaveOption.Name = "cntPkgTree_SaveOption"
        Me.cntPkgTree_SaveOption.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_SaveOption.Text = "Сохранить Option.xml для пакета"
        '
        'cntPkgTree_Separator3
        '
        Me.cntPkgTree_Separator3.Name = "cntPkgTree_Separator3"
        Me.cntPkgTree_Separator3.Size = New System.Drawing.Size(252, 6)
        '
        'cntPkgTree_ModsToFiles
        '
        Me.cntPkgTree_ModsToFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntPkgTree_ModsToFiles_RecmodAll, Me.cntPkgTree_ModsToFiles_AddToList})
        Me.cntPkgTree_ModsToFiles.Name = "cntPkgTree_ModsToFiles"
        Me.cntPkgTree_ModsToFiles.Size = New System.Drawing.Size(255, 22)
        Me.cntPkgTree_ModsToFiles.Text = "RECMOD"
        '
        'cntPkgTree_ModsToFiles_RecmodAll
        '
        Me.cntPkgTree_ModsToFiles_RecmodAll.Name = "cntPkgTree_ModsToFiles_RecmodAll"
        Me.cntPkgTree_ModsToFiles_RecmodAll.Size = New System.Drawing.Size(421, 22)
        Me.cntPkgTree_ModsToFiles_RecmodAll.Text = "Преобразовать модули в папке пакета в файлы"
        '
        'cntPkgTree_ModsToFiles_AddToList
        '
        Me.cntPkgTree_ModsToFiles_AddToList.Name = "cntPkgTree_ModsToFiles_AddToList"
        Me.cntPkgTree_ModsToFiles_AddToList.Size = New System.Drawing.Size(421, 22)
        Me.cntPkgTree_ModsToFiles_AddToList.Text = "Добавить модули в папке пакета в список для преобразования"
        '
        'stsStripMain
        '
        Me.stsStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatusStrip, Me.lblStatusConfig})
        Me.stsStripMain.Location = New System.Drawing.Point(0, 531)
        Me.stsStripMain.Name = "stsStripMain"
        Me.stsStripMain.Size = New System.Drawing.Size(832, 22)
        Me.stsStripMain.SizingGrip = False
        Me.stsStripMain.TabIndex = 4
        '
        'lblStatusStrip
        '
        Me.lblStatusStrip.Name = "lblStatusStrip"
        Me.lblStatusStrip.Size = New System.Drawing.Size(0, 17)
        '
        'lblStatusConfig
        '
        Me.lblStatusConfig.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStatusConfig.Name = "lblStatusConfig"
        Me.lblStatusConfig.Size = New System.Drawing.Size(786, 17)
        Me.lblStatusConfig.Spring = True
        Me.lblStatusConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cntDefPkgTree
        '
        Me.cntDefPkgTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntDefPkgTree_Move, Me.cntDefPkgTree_Separator1, Me.cntDefPkgTree_Dsm, Me.cntDefPkgTree_Initflashfiles, Me.cntDefPkgTree_InitflashfilesCreate, Me.cntDefPkgTree_Provxml, Me.cntDefPkgTree_Registry, Me.cntDefPkgTree_RegistryCreate, Me.cntDefPkgTree_Separator2, Me.cntDefPkgTree_OpenInExplorer, Me.cntDefPkgTree_OpenInCmd, Me.cntDefPkgTree_Separator3, Me.cntDefPkgTree_ModsToFiles})
        Me.cntDefPkgTree.Name = "cntDefPkgTree"
        Me.cntDefPkgTree.Size = New System.Drawing.Size(259, 242)
        '
        'cntDefPkgTree_Move
        '
        Me.cntDefPkgTree_Move.Image = My.Resources.Resources.MoveToFolder
        Me.cntDefPkgTree_Move.Name = "cntDefPkgTree_Move"
        Me.cntDefPkgTree_Move.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_Move.Text = "Переместить в сгруппированные"
        '
        'cntDefPkgTree_Separator1
        '
        Me.cntDefPkgTree_Separator1.Name = "cntDefPkgTree_Separator1"
        Me.cntDefPkgTree_Separator1.Size = New System.Drawing.Size(255, 6)
        '
        'cntDefPkgTree_Dsm
        '
        Me.cntDefPkgTree_Dsm.Image = My.Resources.Resources.Dsm
        Me.cntDefPkgTree_Dsm.Name = "cntDefPkgTree_Dsm"
        Me.cntDefPkgTree_Dsm.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_Dsm.Text = "DSM пакета"
        '
        'cntDefPkgTree_Initflashfiles
        '
        Me.cntDefPkgTree_Initflashfiles.Image = My.Resources.Resources.TextDoc
        Me.cntDefPkgTree_Initflashfiles.Name = "cntDefPkgTree_Initflashfiles"
        Me.cntDefPkgTree_Initflashfiles.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_Initflashfiles.Text = "Initflashfiles.txt пакета"
        '
        'cntDefPkgTree_InitflashfilesCreate
        '
        Me.cntDefPkgTree_InitflashfilesCreate.Image = My.Resources.Resources.TextDoc
        Me.cntDefPkgTree_InitflashfilesCreate.Name = "cntDefPkgTree_InitflashfilesCreate"
        Me.cntDefPkgTree_InitflashfilesCreate.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_InitflashfilesCreate.Text = "Создать initflashfiles.txt"
        Me.cntDefPkgTree_InitflashfilesCreate.Visible = False
        '
        'cntDefPkgTree_Provxml
        '
        Me.cntDefPkgTree_Provxml.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntDefPkgTree_Provxml0, Me.cntDefPkgTree_Provxml1, Me.cntDefPkgTree_Provxml2, Me.cntDefPkgTree_Provxml3, Me.cntDefPkgTree_Provxml4, Me.cntDefPkgTree_Provxml5, Me.cntDefPkgTree_Provxml6, Me.cntDefPkgTree_Provxml7, Me.cntDefPkgTree_Provxml8, Me.cntDefPkgTree_Provxml9})
        Me.cntDefPkgTree_Provxml.Image = My.Resources.Resources.XML
        Me.cntDefPkgTree_Provxml.Name = "cntDefPkgTree_Provxml"
        Me.cntDefPkgTree_Provxml.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_Provxml.Text = "Provxml пакета"
        '
        'cntDefPkgTree_Provxml0
        '
        Me.cntDefPkgTree_Provxml0.Name = "cntDefPkgTree_Provxml0"
        Me.cntDefPkgTree_Provxml0.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml0.Visible = False
        '
        'cntDefPkgTree_Provxml1
        '
        Me.cntDefPkgTree_Provxml1.Name = "cntDefPkgTree_Provxml1"
        Me.cntDefPkgTree_Provxml1.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml1.Visible = False
        '
        'cntDefPkgTree_Provxml2
        '
        Me.cntDefPkgTree_Provxml2.Name = "cntDefPkgTree_Provxml2"
        Me.cntDefPkgTree_Provxml2.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml2.Visible = False
        '
        'cntDefPkgTree_Provxml3
        '
        Me.cntDefPkgTree_Provxml3.Name = "cntDefPkgTree_Provxml3"
        Me.cntDefPkgTree_Provxml3.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml3.Visible = False
        '
        'cntDefPkgTree_Provxml4
        '
        Me.cntDefPkgTree_Provxml4.Name = "cntDefPkgTree_Provxml4"
        Me.cntDefPkgTree_Provxml4.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml4.Visible = False
        '
        'cntDefPkgTree_Provxml5
        '
        Me.cntDefPkgTree_Provxml5.Name = "cntDefPkgTree_Provxml5"
        Me.cntDefPkgTree_Provxml5.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml5.Visible = False
        '
        'cntDefPkgTree_Provxml6
        '
        Me.cntDefPkgTree_Provxml6.Name = "cntDefPkgTree_Provxml6"
        Me.cntDefPkgTree_Provxml6.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml6.Visible = False
        '
        'cntDefPkgTree_Provxml7
        '
        Me.cntDefPkgTree_Provxml7.Name = "cntDefPkgTree_Provxml7"
        Me.cntDefPkgTree_Provxml7.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml7.Visible = False
        '
        'cntDefPkgTree_Provxml8
        '
        Me.cntDefPkgTree_Provxml8.Name = "cntDefPkgTree_Provxml8"
        Me.cntDefPkgTree_Provxml8.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml8.Visible = False
        '
        'cntDefPkgTree_Provxml9
        '
        Me.cntDefPkgTree_Provxml9.Name = "cntDefPkgTree_Provxml9"
        Me.cntDefPkgTree_Provxml9.Size = New System.Drawing.Size(67, 22)
        Me.cntDefPkgTree_Provxml9.Visible = False
        '
        'cntDefPkgTree_Registry
        '
        Me.cntDefPkgTree_Registry.Image = My.Resources.Resources.Reg02
        Me.cntDefPkgTree_Registry.Name = "cntDefPkgTree_Registry"
        Me.cntDefPkgTree_Registry.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_Registry.Text = "Реестр пакета"
        '
        'cntDefPkgTree_RegistryCreate
        '
        Me.cntDefPkgTree_RegistryCreate.Image = My.Resources.Resources.Reg02
        Me.cntDefPkgTree_RegistryCreate.Name = "cntDefPkgTree_RegistryCreate"
        Me.cntDefPkgTree_RegistryCreate.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_RegistryCreate.Text = "Создать файл реестра"
        Me.cntDefPkgTree_RegistryCreate.Visible = False
        '
        'cntDefPkgTree_Separator2
        '
        Me.cntDefPkgTree_Separator2.Name = "cntDefPkgTree_Separator2"
        Me.cntDefPkgTree_Separator2.Size = New System.Drawing.Size(255, 6)
        '
        'cntDefPkgTree_OpenInExplorer
        '
        Me.cntDefPkgTree_OpenInExplorer.Image = My.Resources.Resources.Explorer1
        Me.cntDefPkgTree_OpenInExplorer.Name = "cntDefPkgTree_OpenInExplorer"
        Me.cntDefPkgTree_OpenInExplorer.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_OpenInExplorer.Text = "Просмотреть в проводнике"
        '
        'cntDefPkgTree_OpenInCmd
        '
        Me.cntDefPkgTree_OpenInCmd.Image = My.Resources.Resources.Cmd
        Me.cntDefPkgTree_OpenInCmd.Name = "cntDefPkgTree_OpenInCmd"
        Me.cntDefPkgTree_OpenInCmd.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_OpenInCmd.Text = "Командная строка"
        '
        'cntDefPkgTree_Separator3
        '
        Me.cntDefPkgTree_Separator3.Name = "cntDefPkgTree_Separator3"
        Me.cntDefPkgTree_Separator3.Size = New System.Drawing.Size(255, 6)
        '
        'cntDefPkgTree_ModsToFiles
        '
        Me.cntDefPkgTree_ModsToFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntDefPkgTree_ModsToFiles_RecmodAll, Me.cntDefPkgTree_ModsToFiles_AddToList})
        Me.cntDefPkgTree_ModsToFiles.Name = "cntDefPkgTree_ModsToFiles"
        Me.cntDefPkgTree_ModsToFiles.Size = New System.Drawing.Size(258, 22)
        Me.cntDefPkgTree_ModsToFiles.Text = "RECMOD"
        '
        'cntDefPkgTree_ModsToFiles_RecmodAll
        '
        Me.cntDefPkgTree_ModsToFiles_RecmodAll.Name = "cntDefPkgTree_ModsToFiles_RecmodAll"
        Me.cntDefPkgTree_ModsToFiles_RecmodAll.Size = New System.Drawing.Size(421, 22)
        Me.cntDefPkgTree_ModsToFiles_RecmodAll.Text = "Преобразовать модули в папке пакета в файлы"
        '
        'cntDefPkgTree_ModsToFiles_AddToList
        '
        Me.cntDefPkgTree_ModsToFiles_AddToList.Name = "cntDefPkgTree_ModsToFiles_AddToList"
        Me.cntDefPkgTree_ModsToFiles_AddToList.Size = New System.Drawing.Size(421, 22)
        Me.cntDefPkgTree_ModsToFiles_AddToList.Text = "Добавить модули в папке пакета в список для преобразования"
        '
        'dlgFontLog
        '
        Me.dlgFontLog.AllowScriptChange = False
        Me.dlgFontLog.FontMustExist = True
        Me.dlgFontLog.ScriptsOnly = True
        Me.dlgFontLog.ShowEffects = False
        '
        'frm_osBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 553)
        Me.Controls.Add(Me.stsStripMain)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.mnu_Main)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_Main
        Me.MinimumSize = New System.Drawing.Size(780, 580)
        Me.Name = "frm_osBuilder"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OS Builder"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnu_Main.ResumeLayout(False)
        Me.mnu_Main.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.ResumeLayout(False)
        Me.splitLeft.Panel1.ResumeLayout(False)
        Me.splitLeft.Panel1.PerformLayout()
        Me.splitLeft.Panel2.ResumeLayout(False)
        Me.splitLeft.ResumeLayout(False)
        Me.tsPkgTreeView.ResumeLayout(False)
        Me.tsPkgTreeView.PerformLayout()
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.Panel2.PerformLayout()
        Me.splitRight.ResumeLayout(False)
        Me.splitPkgDefault.Panel2.ResumeLayout(False)
        Me.splitPkgDefault.Panel2.PerformLayout()
        Me.splitPkgDefault.ResumeLayout(False)
        Me.tsDefaultPkg.ResumeLayout(False)
        Me.tsDefaultPkg.PerformLayout()
        Me.tsLog.ResumeLayout(False)
        Me.tsLog.PerformLayout()
        Me.cntPkgTree.ResumeLayout(False)
        Me.stsStripMain.ResumeLayout(False)
        Me.stsStripMain.PerformLayout()
        Me.cntDefPkgTree.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
