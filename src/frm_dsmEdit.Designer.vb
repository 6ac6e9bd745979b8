Partial Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_dsmEdit))
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgFolderOpen = New System.Windows.Forms.FolderBrowserDialog
        Me.cntSplitMain = New System.Windows.Forms.SplitContainer
        Me.lblPackage = New System.Windows.Forms.Label
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabHeader = New System.Windows.Forms.TabPage
        Me.gbHeader = New System.Windows.Forms.GroupBox
        Me.btnPastePkgDefData = New System.Windows.Forms.Button
        Me.lblFileNamesOffset = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblNameOffset = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblCertOffcet = New System.Windows.Forms.Label
        Me.lblShadowOffset = New System.Windows.Forms.Label
        Me.lblDependentOffset = New System.Windows.Forms.Label
        Me.lblFEntryOffset = New System.Windows.Forms.Label
        Me.txtCpuId = New System.Windows.Forms.Label
        Me.txtPlatformId = New System.Windows.Forms.Label
        Me.txtOsVer = New System.Windows.Forms.Label
        Me.txtCertCount = New System.Windows.Forms.Label
        Me.txtShadowCount = New System.Windows.Forms.Label
        Me.txtDependentCount = New System.Windows.Forms.Label
        Me.txtFileEntryCount = New System.Windows.Forms.Label
        Me.txtHdrSize = New System.Windows.Forms.Label
        Me.lblCertCount = New System.Windows.Forms.Label
        Me.lblShadowCount = New System.Windows.Forms.Label
        Me.lblDependentCount = New System.Windows.Forms.Label
        Me.lblFileEntryCount = New System.Windows.Forms.Label
        Me.lblPlatformId = New System.Windows.Forms.Label
        Me.lblOSVer = New System.Windows.Forms.Label
        Me.lblCPU = New System.Windows.Forms.Label
        Me.lblFlags = New System.Windows.Forms.Label
        Me.cmbFlags = New System.Windows.Forms.ComboBox
        Me.lblHdrSize = New System.Windows.Forms.Label
        Me.gbInterface = New System.Windows.Forms.GroupBox
        Me.btnPasteIntVersion = New System.Windows.Forms.Button
        Me.btnEmptyIntGuid = New System.Windows.Forms.Button
        Me.btnGenerateIntGuid = New System.Windows.Forms.Button
        Me.txtIntGuid = New System.Windows.Forms.TextBox
        Me.lblIntVer = New System.Windows.Forms.Label
        Me.lblIntBuild = New System.Windows.Forms.Label
        Me.txtIntBuild = New System.Windows.Forms.TextBox
        Me.lblIntQfe = New System.Windows.Forms.Label
        Me.txtIntQfe = New System.Windows.Forms.TextBox
        Me.lblIntMinor = New System.Windows.Forms.Label
        Me.txtIntMinor = New System.Windows.Forms.TextBox
        Me.lblIntMajor = New System.Windows.Forms.Label
        Me.txtIntMajor = New System.Windows.Forms.TextBox
        Me.gbPrevVersion = New System.Windows.Forms.GroupBox
        Me.lblPrevVer = New System.Windows.Forms.Label
        Me.lblPrevBuild = New System.Windows.Forms.Label
        Me.txtPrevBuild = New System.Windows.Forms.TextBox
        Me.lblPrevQfe = New System.Windows.Forms.Label
        Me.txtPrevQfe = New System.Windows.Forms.TextBox
        Me.lblPrevMinor = New System.Windows.Forms.Label
        Me.txtPrevMinor = New System.Windows.Forms.TextBox
        Me.lblPrevMajor = New System.Windows.Forms.Label
        Me.txtPrevMajor = New System.Windows.Forms.TextBox
        Me.gbPkg = New System.Windows.Forms.GroupBox
        Me.btnPastePkgVersion = New System.Windows.Forms.Button
        Me.btnEmptyPkgGuid = New System.Windows.Forms.Button
        Me.txtPkgGuid = New System.Windows.Forms.TextBox
        Me.btnGeneratePkgGuid = New System.Windows.Forms.Button
        Me.txtPkgName = New System.Windows.Forms.TextBox
        Me.lblPkgVer = New System.Windows.Forms.Label
        Me.lblPkgVerBuild = New System.Windows.Forms.Label
        Me.txtPkgVerBuild = New System.Windows.Forms.TextBox
        Me.lblPkgVerQfe = New System.Windows.Forms.Label
        Me.txtPkgVerQfe = New System.Windows.Forms.TextBox
        Me.lblPkgVerMinor = New System.Windows.Forms.Label
        Me.txtPkgVerMinor = New System.Windows.Forms.TextBox
        Me.lblPkgVerMajor = New System.Windows.Forms.Label
        Me.txtPkgVerMajor = New System.Windows.Forms.TextBox
        Me.tabFiles = New System.Windows.Forms.TabPage
        Me.filesListView = New System.Windows.Forms.ListView
        Me.clnFentryName = New System.Windows.Forms.ColumnHeader
        Me.clnFentrySize = New System.Windows.Forms.ColumnHeader
        Me.clnFentryType = New System.Windows.Forms.ColumnHeader
        Me.clnFentryFlags = New System.Windows.Forms.ColumnHeader
        Me.clnFentryExeBase = New System.Windows.Forms.ColumnHeader
        Me.cnt_FileEntry = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnt_FileEntry_AddFile = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_AddModule = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_FileEntry_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_FileEntry_CorrectSize = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_SyncFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_DelMissed = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_FileEntry_Flags = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_S = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_H = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_D = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_N = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_P = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_K = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_X = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_M = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_L = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_C = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_U = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Flags_R = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Separator4 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_FileEntry_Recmod = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Recmod_currModule = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Recmod_AddModule = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Recmod_AddAllModules = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_FileEntry_Separator5 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_FileEntry_ModuleInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.tabDependent = New System.Windows.Forms.TabPage
        Me.DepListView = New System.Windows.Forms.ListView
        Me.clnDepGuid = New System.Windows.Forms.ColumnHeader
        Me.clnDepSize = New System.Windows.Forms.ColumnHeader
        Me.clnDepVersion = New System.Windows.Forms.ColumnHeader
        Me.clnDepPkgName = New System.Windows.Forms.ColumnHeader
        Me.clnDepPkgVersion = New System.Windows.Forms.ColumnHeader
        Me.clnDepType = New System.Windows.Forms.ColumnHeader
        Me.cnt_Dependent = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnt_Dependent_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_CopyFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_DelAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_Dependent_Identify = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_CheckBkDependence = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Dependent_UpdateVersions = New System.Windows.Forms.ToolStripMenuItem
        Me.tabShadow = New System.Windows.Forms.TabPage
        Me.ShadowListView = New System.Windows.Forms.ListView
        Me.clnShadow = New System.Windows.Forms.ColumnHeader
        Me.clnShadowPkgName = New System.Windows.Forms.ColumnHeader
        Me.cnt_Shadow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnt_Shadow_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Shadow_CopyFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Shadow_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Shadow_DelAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Shadow_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_Shadow_Identify = New System.Windows.Forms.ToolStripMenuItem
        Me.tabCertificates = New System.Windows.Forms.TabPage
        Me.certListView = New System.Windows.Forms.ListView
        Me.clnCertCert = New System.Windows.Forms.ColumnHeader
        Me.cnt_Certs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnt_Certs_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Certs_AddFromFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Certs_CopyFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Certs_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_Certs_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cnt_Certs_Export = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnu_file = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_New = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_NewForPackage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_file_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_copydata = New System.Windows.Forms.ToolStripMenuItem
        Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatusStrip = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAbout = New System.Windows.Forms.ToolStripStatusLabel
        Me.cntSplitMain.Panel1.SuspendLayout()
        Me.cntSplitMain.Panel2.SuspendLayout()
        Me.cntSplitMain.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabHeader.SuspendLayout()
        Me.gbHeader.SuspendLayout()
        Me.gbInterface.SuspendLayout()
        Me.gbPrevVersion.SuspendLayout()
        Me.gbPkg.SuspendLayout()
        Me.tabFiles.SuspendLayout()
        Me.cnt_FileEntry.SuspendLayout()
        Me.tabDependent.SuspendLayout()
        Me.cnt_Dependent.SuspendLayout()
        Me.tabShadow.SuspendLayout()
        Me.cnt_Shadow.SuspendLayout()
        Me.tabCertificates.SuspendLayout()
        Me.cnt_Certs.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgFolderOpen
        '
        Me.dlgFolderOpen.ShowNewFolderButton = False
        '
        'cntSplitMain
        '
        Me.cntSplitMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.cntSplitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.cntSplitMain.IsSplitterFixed = True
        Me.cntSplitMain.Location = New System.Drawing.Point(0, 24)
        Me.cntSplitMain.Margin = New System.Windows.Forms.Padding(0)
        Me.cntSplitMain.Name = "cntSplitMain"
        Me.cntSplitMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'cntSplitMain.Panel1
        '
        Me.cntSplitMain.Panel1.Controls.Add(Me.lblPackage)
        Me.cntSplitMain.Panel1Collapsed = True
        Me.cntSplitMain.Panel1MinSize = 16
        '
        'cntSplitMain.Panel2
        '
        Me.cntSplitMain.Panel2.Controls.Add(Me.tabMain)
        Me.cntSplitMain.Size = New System.Drawing.Size(628, 375)
        Me.cntSplitMain.SplitterDistance = 32
        Me.cntSplitMain.SplitterWidth = 2
        Me.cntSplitMain.TabIndex = 1
        '
        'lblPackage
        '
        Me.lblPackage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPackage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPackage.Location = New System.Drawing.Point(0, 0)
        Me.lblPackage.Name = "lblPackage"
        Me.lblPackage.Size = New System.Drawing.Size(150, 32)
        Me.lblPackage.TabIndex = 0
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabHeader)
        Me.tabMain.Controls.Add(Me.tabFiles)
        Me.tabMain.Controls.Add(Me.tabDependent)
        Me.tabMain.Controls.Add(Me.tabShadow)
        Me.tabMain.Controls.Add(Me.tabCertificates)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(628, 375)
        Me.tabMain.TabIndex = 1
        '
        'tabHeader
        '
        Me.tabHeader.Controls.Add(Me.gbHeader)
        Me.tabHeader.Controls.Add(Me.gbInterface)
        Me.tabHeader.Controls.Add(Me.gbPrevVersion)
        Me.tabHeader.Controls.Add(Me.gbPkg)
        Me.tabHeader.Location = New System.Drawing.Point(4, 22)
        Me.tabHeader.Name = "tabHeader"
        Me.tabHeader.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHeader.Size = New System.Drawing.Size(620, 349)
        Me.tabHeader.TabIndex = 0
        Me.tabHeader.Text = "Заголовок"
        Me.tabHeader.UseVisualStyleBackColor = True
        '
        'gbHeader
        '
        Me.gbHeader.Controls.Add(Me.btnPastePkgDefData)
        Me.gbHeader.Controls.Add(Me.lblFileNamesOffset)
        Me.gbHeader.Controls.Add(Me.Label2)
        Me.gbHeader.Controls.Add(Me.lblNameOffset)
        Me.gbHeader.Controls.Add(Me.Label3)
        Me.gbHeader.Controls.Add(Me.lblCertOffcet)
        Me.gbHeader.Controls.Add(Me.lblShadowOffset)
        Me.gbHeader.Controls.Add(Me.lblDependentOffset)
        Me.gbHeader.Controls.Add(Me.lblFEntryOffset)
        Me.gbHeader.Controls.Add(Me.txtCpuId)
        Me.gbHeader.Controls.Add(Me.txtPlatformId)
        Me.gbHeader.Controls.Add(Me.txtOsVer)
        Me.gbHeader.Controls.Add(Me.txtCertCount)
        Me.gbHeader.Controls.Add(Me.txtShadowCount)
        Me.gbHeader.Controls.Add(Me.txtDependentCount)
        Me.gbHeader.Controls.Add(Me.txtFileEntryCount)
        Me.gbHeader.Controls.Add(Me.txtHdrSize)
        Me.gbHeader.Controls.Add(Me.lblCertCount)
        Me.gbHeader.Controls.Add(Me.lblShadowCount)
        Me.gbHeader.Controls.Add(Me.lblDependentCount)
        Me.gbHeader.Controls.Add(Me.lblFileEntryCount)
        Me.gbHeader.Controls.Add(Me.lblPlatformId)
        Me.gbHeader.Controls.Add(Me.lblOSVer)
        Me.gbHeader.Controls.Add(Me.lblCPU)
        Me.gbHeader.Controls.Add(Me.lblFlags)
        Me.gbHeader.Controls.Add(Me.cmbFlags)
        Me.gbHeader.Controls.Add(Me.lblHdrSize)
        Me.gbHeader.Location = New System.Drawing.Point(8, 6)
        Me.gbHeader.Name = "gbHeader"
        Me.gbHeader.Size = New System.Drawing.Size(214, 265)
        Me.gbHeader.TabIndex = 0
        Me.gbHeader.TabStop = False
        Me.gbHeader.Text = "Заголовок"
        '
        'btnPastePkgDefData
        '
        Me.btnPastePkgDefData.Image = My.Resources.Resources.Paste
        Me.btnPastePkgDefData.Location = New System.Drawing.Point(75, 97)
        Me.btnPastePkgDefData.Name = "btnPastePkgDefData"
        Me.btnPastePkgDefData.Size = New System.Drawing.Size(23, 23)
        Me.btnPastePkgDefData.TabIndex = 59
        Me.btnPastePkgDefData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnPastePkgDefData, "Вставить CPU, версию ОС и Platform ID по умолчанию")
        Me.btnPastePkgDefData.UseVisualStyleBackColor = True
        '
        'lblFileNamesOffset
        '
        Me.lblFileNamesOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblFileNamesOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileNamesOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileNamesOffset.Location = New System.Drawing.Point(124, 234)
        Me.lblFileNamesOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileNamesOffset.Name = "lblFileNamesOffset"
        Me.lblFileNamesOffset.Size = New System.Drawing.Size(70, 16)
        Me.lblFileNamesOffset.TabIndex = 58
        Me.lblFileNamesOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(6, 234)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 16)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Имена файлов"
        '
        'lblNameOffset
        '
        Me.lblNameOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblNameOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNameOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblNameOffset.Location = New System.Drawing.Point(124, 219)
        Me.lblNameOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblNameOffset.Name = "lblNameOffset"
        Me.lblNameOffset.Size = New System.Drawing.Size(70, 16)
        Me.lblNameOffset.TabIndex = 56
        Me.lblNameOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(6, 219)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 16)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "Имя пакета"
        '
        'lblCertOffcet
        '
        Me.lblCertOffcet.BackColor = System.Drawing.SystemColors.Window
        Me.lblCertOffcet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCertOffcet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCertOffcet.Location = New System.Drawing.Point(124, 204)
        Me.lblCertOffcet.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCertOffcet.Name = "lblCertOffcet"
        Me.lblCertOffcet.Size = New System.Drawing.Size(70, 16)
        Me.lblCertOffcet.TabIndex = 53
        Me.lblCertOffcet.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblShadowOffset
        '
        Me.lblShadowOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblShadowOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblShadowOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblShadowOffset.Location = New System.Drawing.Point(124, 189)
        Me.lblShadowOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblShadowOffset.Name = "lblShadowOffset"
        Me.lblShadowOffset.Size = New System.Drawing.Size(70, 16)
        Me.lblShadowOffset.TabIndex = 52
        Me.lblShadowOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDependentOffset
        '
        Me.lblDependentOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblDependentOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDependentOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDependentOffset.Location = New System.Drawing.Point(124, 174)
        Me.lblDependentOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDependentOffset.Name = "lblDependentOffset"
        Me.lblDependentOffset.Size = New System.Drawing.Size(70, 16)
        Me.lblDependentOffset.TabIndex = 51
        Me.lblDependentOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFEntryOffset
        '
        Me.lblFEntryOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblFEntryOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFEntryOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFEntryOffset.Location = New System.Drawing.Point(124, 159)
        Me.lblFEntryOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFEntryOffset.Name = "lblFEntryOffset"
        Me.lblFEntryOffset.Size = New System.Drawing.Size(70, 16)
        Me.lblFEntryOffset.TabIndex = 50
        Me.lblFEntryOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCpuId
        '
        Me.txtCpuId.BackColor = System.Drawing.SystemColors.Window
        Me.txtCpuId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCpuId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtCpuId.Location = New System.Drawing.Point(104, 73)
        Me.txtCpuId.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCpuId.Name = "txtCpuId"
        Me.txtCpuId.Size = New System.Drawing.Size(91, 20)
        Me.txtCpuId.TabIndex = 49
        '
        'txtPlatformId
        '
        Me.txtPlatformId.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlatformId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlatformId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPlatformId.Location = New System.Drawing.Point(104, 124)
        Me.txtPlatformId.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPlatformId.Name = "txtPlatformId"
        Me.txtPlatformId.Size = New System.Drawing.Size(91, 20)
        Me.txtPlatformId.TabIndex = 48
        '
        'txtOsVer
        '
        Me.txtOsVer.BackColor = System.Drawing.SystemColors.Window
        Me.txtOsVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOsVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtOsVer.Location = New System.Drawing.Point(104, 98)
        Me.txtOsVer.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOsVer.Name = "txtOsVer"
        Me.txtOsVer.Size = New System.Drawing.Size(91, 20)
        Me.txtOsVer.TabIndex = 47
        '
        'txtCertCount
        '
        Me.txtCertCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCertCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtCertCount.Location = New System.Drawing.Point(85, 204)
        Me.txtCertCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCertCount.Name = "txtCertCount"
        Me.txtCertCount.Size = New System.Drawing.Size(40, 16)
        Me.txtCertCount.TabIndex = 46
        Me.txtCertCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtShadowCount
        '
        Me.txtShadowCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtShadowCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtShadowCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtShadowCount.Location = New System.Drawing.Point(85, 189)
        Me.txtShadowCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtShadowCount.Name = "txtShadowCount"
        Me.txtShadowCount.Size = New System.Drawing.Size(40, 16)
        Me.txtShadowCount.TabIndex = 45
        Me.txtShadowCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDependentCount
        '
        Me.txtDependentCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtDependentCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDependentCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtDependentCount.Location = New System.Drawing.Point(85, 174)
        Me.txtDependentCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDependentCount.Name = "txtDependentCount"
        Me.txtDependentCount.Size = New System.Drawing.Size(40, 16)
        Me.txtDependentCount.TabIndex = 44
        Me.txtDependentCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFileEntryCount
        '
        Me.txtFileEntryCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileEntryCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileEntryCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFileEntryCount.Location = New System.Drawing.Point(85, 159)
        Me.txtFileEntryCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileEntryCount.Name = "txtFileEntryCount"
        Me.txtFileEntryCount.Size = New System.Drawing.Size(40, 16)
        Me.txtFileEntryCount.TabIndex = 43
        Me.txtFileEntryCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHdrSize
        '
        Me.txtHdrSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtHdrSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHdrSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtHdrSize.Location = New System.Drawing.Point(104, 18)
        Me.txtHdrSize.Margin = New System.Windows.Forms.Padding(0)
        Me.txtHdrSize.Name = "txtHdrSize"
        Me.txtHdrSize.Size = New System.Drawing.Size(91, 20)
        Me.txtHdrSize.TabIndex = 42
        '
        'lblCertCount
        '
        Me.lblCertCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCertCount.Location = New System.Drawing.Point(6, 204)
        Me.lblCertCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCertCount.Name = "lblCertCount"
        Me.lblCertCount.Size = New System.Drawing.Size(80, 16)
        Me.lblCertCount.TabIndex = 41
        Me.lblCertCount.Text = "Сертификаты"
        '
        'lblShadowCount
        '
        Me.lblShadowCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblShadowCount.Location = New System.Drawing.Point(6, 189)
        Me.lblShadowCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblShadowCount.Name = "lblShadowCount"
        Me.lblShadowCount.Size = New System.Drawing.Size(80, 16)
        Me.lblShadowCount.TabIndex = 39
        Me.lblShadowCount.Text = "Shadow"
        '
        'lblDependentCount
        '
        Me.lblDependentCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDependentCount.Location = New System.Drawing.Point(6, 174)
        Me.lblDependentCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDependentCount.Name = "lblDependentCount"
        Me.lblDependentCount.Size = New System.Drawing.Size(80, 16)
        Me.lblDependentCount.TabIndex = 37
        Me.lblDependentCount.Text = "Зависимости"
        '
        'lblFileEntryCount
        '
        Me.lblFileEntryCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileEntryCount.Location = New System.Drawing.Point(6, 159)
        Me.lblFileEntryCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileEntryCount.Name = "lblFileEntryCount"
        Me.lblFileEntryCount.Size = New System.Drawing.Size(80, 16)
        Me.lblFileEntryCount.TabIndex = 35
        Me.lblFileEntryCount.Text = "Файлы"
        '
        'lblPlatformId
        '
        Me.lblPlatformId.Location = New System.Drawing.Point(7, 125)
        Me.lblPlatformId.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPlatformId.Name = "lblPlatformId"
        Me.lblPlatformId.Size = New System.Drawing.Size(65, 15)
        Me.lblPlatformId.TabIndex = 33
        Me.lblPlatformId.Text = "Platform ID:"
        '
        'lblOSVer
        '
        Me.lblOSVer.Location = New System.Drawing.Point(6, 99)
        Me.lblOSVer.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOSVer.Name = "lblOSVer"
        Me.lblOSVer.Size = New System.Drawing.Size(66, 15)
        Me.lblOSVer.TabIndex = 31
        Me.lblOSVer.Text = "Версия ОС:"
        '
        'lblCPU
        '
        Me.lblCPU.Location = New System.Drawing.Point(7, 74)
        Me.lblCPU.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCPU.Name = "lblCPU"
        Me.lblCPU.Size = New System.Drawing.Size(47, 15)
        Me.lblCPU.TabIndex = 29
        Me.lblCPU.Text = "CPU:"
        '
        'lblFlags
        '
        Me.lblFlags.Location = New System.Drawing.Point(6, 46)
        Me.lblFlags.Name = "lblFlags"
        Me.lblFlags.Size = New System.Drawing.Size(80, 15)
        Me.lblFlags.TabIndex = 27
        Me.lblFlags.Text = "Флаг:"
        '
        'cmbFlags
        '
        Me.cmbFlags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFlags.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbFlags.FormattingEnabled = True
        Me.cmbFlags.Items.AddRange(New Object() {"Canonical", "Update"})
        Me.cmbFlags.Location = New System.Drawing.Point(104, 43)
        Me.cmbFlags.Name = "cmbFlags"
        Me.cmbFlags.Size = New System.Drawing.Size(91, 21)
        Me.cmbFlags.TabIndex = 26
        '
        'lblHdrSize
        '
        Me.lblHdrSize.Location = New System.Drawing.Point(6, 19)
        Me.lblHdrSize.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHdrSize.Name = "lblHdrSize"
        Me.lblHdrSize.Size = New System.Drawing.Size(80, 15)
        Me.lblHdrSize.TabIndex = 25
        Me.lblHdrSize.Text = "Размер:"
        '
        'gbInterface
        '
        Me.gbInterface.Controls.Add(Me.btnPasteIntVersion)
        Me.gbInterface.Controls.Add(Me.btnEmptyIntGuid)
        Me.gbInterface.Controls.Add(Me.btnGenerateIntGuid)
        Me.gbInterface.Controls.Add(Me.txtIntGuid)
        Me.gbInterface.Controls.Add(Me.lblIntVer)
        Me.gbInterface.Controls.Add(Me.lblIntBuild)
        Me.gbInterface.Controls.Add(Me.txtIntBuild)
        Me.gbInterface.Controls.Add(Me.lblIntQfe)
        Me.gbInterface.Controls.Add(Me.txtIntQfe)
        Me.gbInterface.Controls.Add(Me.lblIntMinor)
        Me.gbInterface.Controls.Add(Me.txtIntMinor)
        Me.gbInterface.Controls.Add(Me.lblIntMajor)
        Me.gbInterface.Controls.Add(Me.txtIntMajor)
        Me.gbInterface.Location = New System.Drawing.Point(228, 121)
        Me.gbInterface.Name = "gbInterface"
        Me.gbInterface.Size = New System.Drawing.Size(384, 83)
        Me.gbInterface.TabIndex = 2
        Me.gbInterface.TabStop = False
        Me.gbInterface.Text = "Интерфейс"
        '
        'btnPasteIntVersion
        '
        Me.btnPasteIntVersion.Image = My.Resources.Resources.Paste
        Me.btnPasteIntVersion.Location = New System.Drawing.Point(72, 55)
        Me.btnPasteIntVersion.Name = "btnPasteIntVersion"
        Me.btnPasteIntVersion.Size = New System.Drawing.Size(23, 23)
        Me.btnPasteIntVersion.TabIndex = 33
        Me.btnPasteIntVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnPasteIntVersion, "Вставить версию интерфейса по умолчанию")
        Me.btnPasteIntVersion.UseVisualStyleBackColor = True
        '
        'btnEmptyIntGuid
        '
        Me.btnEmptyIntGuid.Image = My.Resources.Resources.Delete
        Me.btnEmptyIntGuid.Location = New System.Drawing.Point(72, 18)
        Me.btnEmptyIntGuid.Name = "btnEmptyIntGuid"
        Me.btnEmptyIntGuid.Size = New System.Drawing.Size(23, 23)
        Me.btnEmptyIntGuid.TabIndex = 32
        Me.btnEmptyIntGuid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnEmptyIntGuid, "Пустой GUID")
        Me.btnEmptyIntGuid.UseVisualStyleBackColor = True
        '
        'btnGenerateIntGuid
        '
        Me.btnGenerateIntGuid.Location = New System.Drawing.Point(7, 18)
        Me.btnGenerateIntGuid.Name = "btnGenerateIntGuid"
        Me.btnGenerateIntGuid.Size = New System.Drawing.Size(42, 23)
        Me.btnGenerateIntGuid.TabIndex = 31
        Me.btnGenerateIntGuid.Text = "GUID"
        Me.btnGenerateIntGuid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnGenerateIntGuid, "Новый GUID")
        Me.btnGenerateIntGuid.UseVisualStyleBackColor = True
        '
        'txtIntGuid
        '
        Me.txtIntGuid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntGuid.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtIntGuid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntGuid.Location = New System.Drawing.Point(121, 19)
        Me.txtIntGuid.MaxLength = 36
        Me.txtIntGuid.Name = "txtIntGuid"
        Me.txtIntGuid.Size = New System.Drawing.Size(257, 20)
        Me.txtIntGuid.TabIndex = 25
        '
        'lblIntVer
        '
        Me.lblIntVer.Location = New System.Drawing.Point(8, 60)
        Me.lblIntVer.Name = "lblIntVer"
        Me.lblIntVer.Size = New System.Drawing.Size(44, 13)
        Me.lblIntVer.TabIndex = 24
        Me.lblIntVer.Text = "Версия:"
        '
        'lblIntBuild
        '
        Me.lblIntBuild.Location = New System.Drawing.Point(247, 42)
        Me.lblIntBuild.Name = "lblIntBuild"
        Me.lblIntBuild.Size = New System.Drawing.Size(68, 13)
        Me.lblIntBuild.TabIndex = 23
        Me.lblIntBuild.Text = "Build number"
        '
        'txtIntBuild
        '
        Me.txtIntBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntBuild.Location = New System.Drawing.Point(249, 58)
        Me.txtIntBuild.MaxLength = 5
        Me.txtIntBuild.Name = "txtIntBuild"
        Me.txtIntBuild.Size = New System.Drawing.Size(65, 20)
        Me.txtIntBuild.TabIndex = 22
        '
        'lblIntQfe
        '
        Me.lblIntQfe.Location = New System.Drawing.Point(312, 42)
        Me.lblIntQfe.Name = "lblIntQfe"
        Me.lblIntQfe.Size = New System.Drawing.Size(68, 13)
        Me.lblIntQfe.TabIndex = 21
        Me.lblIntQfe.Text = "QFE Level"
        '
        'txtIntQfe
        '
        Me.txtIntQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntQfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntQfe.Location = New System.Drawing.Point(313, 58)
        Me.txtIntQfe.MaxLength = 5
        Me.txtIntQfe.Name = "txtIntQfe"
        Me.txtIntQfe.Size = New System.Drawing.Size(65, 20)
        Me.txtIntQfe.TabIndex = 20
        '
        'lblIntMinor
        '
        Me.lblIntMinor.Location = New System.Drawing.Point(184, 42)
        Me.lblIntMinor.Name = "lblIntMinor"
        Me.lblIntMinor.Size = New System.Drawing.Size(68, 13)
        Me.lblIntMinor.TabIndex = 19
        Me.lblIntMinor.Text = "Minor"
        '
        'txtIntMinor
        '
        Me.txtIntMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntMinor.Location = New System.Drawing.Point(185, 58)
        Me.txtIntMinor.MaxLength = 5
        Me.txtIntMinor.Name = "txtIntMinor"
        Me.txtIntMinor.Size = New System.Drawing.Size(65, 20)
        Me.txtIntMinor.TabIndex = 18
        '
        'lblIntMajor
        '
        Me.lblIntMajor.Location = New System.Drawing.Point(120, 42)
        Me.lblIntMajor.Name = "lblIntMajor"
        Me.lblIntMajor.Size = New System.Drawing.Size(68, 13)
        Me.lblIntMajor.TabIndex = 17
        Me.lblIntMajor.Text = "Major"
        '
        'txtIntMajor
        '
        Me.txtIntMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntMajor.Location = New System.Drawing.Point(121, 58)
        Me.txtIntMajor.MaxLength = 5
        Me.txtIntMajor.Name = "txtIntMajor"
        Me.txtIntMajor.Size = New System.Drawing.Size(65, 20)
        Me.txtIntMajor.TabIndex = 16
        '
        'gbPrevVersion
        '
        Me.gbPrevVersion.Controls.Add(Me.lblPrevVer)
        Me.gbPrevVersion.Controls.Add(Me.lblPrevBuild)
        Me.gbPrevVersion.Controls.Add(Me.txtPrevBuild)
        Me.gbPrevVersion.Controls.Add(Me.lblPrevQfe)
        Me.gbPrevVersion.Controls.Add(Me.txtPrevQfe)
        Me.gbPrevVersion.Controls.Add(Me.lblPrevMinor)
        Me.gbPrevVersion.Controls.Add(Me.txtPrevMinor)
        Me.gbPrevVersion.Controls.Add(Me.lblPrevMajor)
        Me.gbPrevVersion.Controls.Add(Me.txtPrevMajor)
        Me.gbPrevVersion.Location = New System.Drawing.Point(228, 210)
        Me.gbPrevVersion.Name = "gbPrevVersion"
        Me.gbPrevVersion.Size = New System.Drawing.Size(384, 61)
        Me.gbPrevVersion.TabIndex = 1
        Me.gbPrevVersion.TabStop = False
        Me.gbPrevVersion.Text = "Предыдущая версия"
        '
        'lblPrevVer
        '
        Me.lblPrevVer.Location = New System.Drawing.Point(8, 37)
        Me.lblPrevVer.Name = "lblPrevVer"
        Me.lblPrevVer.Size = New System.Drawing.Size(44, 13)
        Me.lblPrevVer.TabIndex = 24
        Me.lblPrevVer.Text = "Версия:"
        '
        'lblPrevBuild
        '
        Me.lblPrevBuild.Location = New System.Drawing.Point(249, 19)
        Me.lblPrevBuild.Name = "lblPrevBuild"
        Me.lblPrevBuild.Size = New System.Drawing.Size(68, 13)
        Me.lblPrevBuild.TabIndex = 23
        Me.lblPrevBuild.Text = "Build number"
        '
        'txtPrevBuild
        '
        Me.txtPrevBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrevBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrevBuild.Location = New System.Drawing.Point(249, 35)
        Me.txtPrevBuild.MaxLength = 5
        Me.txtPrevBuild.Name = "txtPrevBuild"
        Me.txtPrevBuild.Size = New System.Drawing.Size(65, 20)
        Me.txtPrevBuild.TabIndex = 22
        '
        'lblPrevQfe
        '
        Me.lblPrevQfe.Location = New System.Drawing.Point(314, 19)
        Me.lblPrevQfe.Name = "lblPrevQfe"
        Me.lblPrevQfe.Size = New System.Drawing.Size(68, 13)
        Me.lblPrevQfe.TabIndex = 21
        Me.lblPrevQfe.Text = "QFE Level"
        '
        'txtPrevQfe
        '
        Me.txtPrevQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrevQfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrevQfe.Location = New System.Drawing.Point(313, 35)
        Me.txtPrevQfe.MaxLength = 5
        Me.txtPrevQfe.Name = "txtPrevQfe"
        Me.txtPrevQfe.Size = New System.Drawing.Size(65, 20)
        Me.txtPrevQfe.TabIndex = 20
        '
        'lblPrevMinor
        '
        Me.lblPrevMinor.Location = New System.Drawing.Point(186, 19)
        Me.lblPrevMinor.Name = "lblPrevMinor"
        Me.lblPrevMinor.Size = New System.Drawing.Size(68, 13)
        Me.lblPrevMinor.TabIndex = 19
        Me.lblPrevMinor.Text = "Minor"
        '
        'txtPrevMinor
        '
        Me.txtPrevMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrevMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrevMinor.Location = New System.Drawing.Point(185, 35)
        Me.txtPrevMinor.MaxLength = 5
        Me.txtPrevMinor.Name = "txtPrevMinor"
        Me.txtPrevMinor.Size = New System.Drawing.Size(65, 20)
        Me.txtPrevMinor.TabIndex = 18
        '
        'lblPrevMajor
        '
        Me.lblPrevMajor.Location = New System.Drawing.Point(122, 19)
        Me.lblPrevMajor.Name = "lblPrevMajor"
        Me.lblPrevMajor.Size = New System.Drawing.Size(68, 13)
        Me.lblPrevMajor.TabIndex = 17
        Me.lblPrevMajor.Text = "Major"
        '
        'txtPrevMajor
        '
        Me.txtPrevMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrevMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrevMajor.Location = New System.Drawing.Point(121, 35)
        Me.txtPrevMajor.MaxLength = 5
        Me.txtPrevMajor.Name = "txtPrevMajor"
        Me.txtPrevMajor.Size = New System.Drawing.Size(65, 20)
        Me.txtPrevMajor.TabIndex = 16
        '
        'gbPkg
        '
        Me.gbPkg.Controls.Add(Me.btnPastePkgVersion)
        Me.gbPkg.Controls.Add(Me.btnEmptyPkgGuid)
        Me.gbPkg.Controls.Add(Me.txtPkgGuid)
        Me.gbPkg.Controls.Add(Me.btnGeneratePkgGuid)
        Me.gbPkg.Controls.Add(Me.txtPkgName)
        Me.gbPkg.Controls.Add(Me.lblPkgVer)
        Me.gbPkg.Controls.Add(Me.lblPkgVerBuild)
        Me.gbPkg.Controls.Add(Me.txtPkgVerBuild)
        Me.gbPkg.Controls.Add(Me.lblPkgVerQfe)
        Me.gbPkg.Controls.Add(Me.txtPkgVerQfe)
        Me.gbPkg.Controls.Add(Me.lblPkgVerMinor)
        Me.gbPkg.Controls.Add(Me.txtPkgVerMinor)
        Me.gbPkg.Controls.Add(Me.lblPkgVerMajor)
        Me.gbPkg.Controls.Add(Me.txtPkgVerMajor)
        Me.gbPkg.Location = New System.Drawing.Point(228, 6)
        Me.gbPkg.Name = "gbPkg"
        Me.gbPkg.Size = New System.Drawing.Size(384, 109)
        Me.gbPkg.TabIndex = 0
        Me.gbPkg.TabStop = False
        Me.gbPkg.Text = "Пакет"
        '
        'btnPastePkgVersion
        '
        Me.btnPastePkgVersion.Image = My.Resources.Resources.Paste
        Me.btnPastePkgVersion.Location = New System.Drawing.Point(71, 78)
        Me.btnPastePkgVersion.Name = "btnPastePkgVersion"
        Me.btnPastePkgVersion.Size = New System.Drawing.Size(23, 23)
        Me.btnPastePkgVersion.TabIndex = 34
        Me.btnPastePkgVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnPastePkgVersion, "Вставить версию по умолчанию")
        Me.btnPastePkgVersion.UseVisualStyleBackColor = True
        '
        'btnEmptyPkgGuid
        '
        Me.btnEmptyPkgGuid.Image = My.Resources.Resources.Delete
        Me.btnEmptyPkgGuid.Location = New System.Drawing.Point(72, 40)
        Me.btnEmptyPkgGuid.Name = "btnEmptyPkgGuid"
        Me.btnEmptyPkgGuid.Size = New System.Drawing.Size(23, 23)
        Me.btnEmptyPkgGuid.TabIndex = 33
        Me.btnEmptyPkgGuid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnEmptyPkgGuid, "Пустой GUID")
        Me.btnEmptyPkgGuid.UseVisualStyleBackColor = True
        '
        'txtPkgGuid
        '
        Me.txtPkgGuid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgGuid.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtPkgGuid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgGuid.Location = New System.Drawing.Point(121, 41)
        Me.txtPkgGuid.MaxLength = 36
        Me.txtPkgGuid.Name = "txtPkgGuid"
        Me.txtPkgGuid.Size = New System.Drawing.Size(257, 20)
        Me.txtPkgGuid.TabIndex = 31
        '
        'btnGeneratePkgGuid
        '
        Me.btnGeneratePkgGuid.Location = New System.Drawing.Point(7, 40)
        Me.btnGeneratePkgGuid.Name = "btnGeneratePkgGuid"
        Me.btnGeneratePkgGuid.Size = New System.Drawing.Size(42, 23)
        Me.btnGeneratePkgGuid.TabIndex = 30
        Me.btnGeneratePkgGuid.Text = "GUID"
        Me.btnGeneratePkgGuid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tTip.SetToolTip(Me.btnGeneratePkgGuid, "Новый GUID")
        Me.btnGeneratePkgGuid.UseVisualStyleBackColor = True
        '
        'txtPkgName
        '
        Me.txtPkgName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgName.Location = New System.Drawing.Point(7, 16)
        Me.txtPkgName.Name = "txtPkgName"
        Me.txtPkgName.Size = New System.Drawing.Size(371, 20)
        Me.txtPkgName.TabIndex = 27
        '
        'lblPkgVer
        '
        Me.lblPkgVer.Location = New System.Drawing.Point(8, 83)
        Me.lblPkgVer.Name = "lblPkgVer"
        Me.lblPkgVer.Size = New System.Drawing.Size(44, 13)
        Me.lblPkgVer.TabIndex = 24
        Me.lblPkgVer.Text = "Версия:"
        '
        'lblPkgVerBuild
        '
        Me.lblPkgVerBuild.Location = New System.Drawing.Point(248, 65)
        Me.lblPkgVerBuild.Name = "lblPkgVerBuild"
        Me.lblPkgVerBuild.Size = New System.Drawing.Size(68, 13)
        Me.lblPkgVerBuild.TabIndex = 23
        Me.lblPkgVerBuild.Text = "Build number"
        '
        'txtPkgVerBuild
        '
        Me.txtPkgVerBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerBuild.Location = New System.Drawing.Point(249, 81)
        Me.txtPkgVerBuild.MaxLength = 5
        Me.txtPkgVerBuild.Name = "txtPkgVerBuild"
        Me.txtPkgVerBuild.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerBuild.TabIndex = 22
        '
        'lblPkgVerQfe
        '
        Me.lblPkgVerQfe.Location = New System.Drawing.Point(313, 65)
        Me.lblPkgVerQfe.Name = "lblPkgVerQfe"
        Me.lblPkgVerQfe.Size = New System.Drawing.Size(68, 13)
        Me.lblPkgVerQfe.TabIndex = 21
        Me.lblPkgVerQfe.Text = "QFE Level"
        '
        'txtPkgVerQfe
        '
        Me.txtPkgVerQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerQfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerQfe.Location = New System.Drawing.Point(313, 81)
        Me.txtPkgVerQfe.MaxLength = 5
        Me.txtPkgVerQfe.Name = "txtPkgVerQfe"
        Me.txtPkgVerQfe.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerQfe.TabIndex = 20
        '
        'lblPkgVerMinor
        '
        Me.lblPkgVerMinor.Location = New System.Drawing.Point(185, 65)
        Me.lblPkgVerMinor.Name = "lblPkgVerMinor"
        Me.lblPkgVerMinor.Size = New System.Drawing.Size(68, 13)
        Me.lblPkgVerMinor.TabIndex = 19
        Me.lblPkgVerMinor.Text = "Minor"
        '
        'txtPkgVerMinor
        '
        Me.txtPkgVerMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerMinor.Location = New System.Drawing.Point(185, 81)
        Me.txtPkgVerMinor.MaxLength = 5
        Me.txtPkgVerMinor.Name = "txtPkgVerMinor"
        Me.txtPkgVerMinor.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerMinor.TabIndex = 18
        '
        'lblPkgVerMajor
        '
        Me.lblPkgVerMajor.Location = New System.Drawing.Point(121, 65)
        Me.lblPkgVerMajor.Name = "lblPkgVerMajor"
        Me.lblPkgVerMajor.Size = New System.Drawing.Size(68, 13)
        Me.lblPkgVerMajor.TabIndex = 17
        Me.lblPkgVerMajor.Text = "Major"
        '
        'txtPkgVerMajor
        '
        Me.txtPkgVerMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerMajor.Location = New System.Drawing.Point(121, 81)
        Me.txtPkgVerMajor.MaxLength = 5
        Me.txtPkgVerMajor.Name = "txtPkgVerMajor"
        Me.txtPkgVerMajor.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerMajor.TabIndex = 16
        '
        'tabFiles
        '
        Me.tabFiles.Controls.Add(Me.filesListView)
        Me.tabFiles.Location = New System.Drawing.Point(4, 22)
        Me.tabFiles.Name = "tabFiles"
        Me.tabFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFiles.Size = New System.Drawing.Size(620, 349)
        Me.tabFiles.TabIndex = 1
        Me.tabFiles.Text = "Модули и файлы"
        Me.tabFiles.UseVisualStyleBackColor = True
        '
        'filesListView
        '
        Me.filesListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnFentryName, Me.clnFentrySize, Me.clnFentryType, Me.clnFentryFlags, Me.clnFentryExeBase})
        Me.filesListView.ContextMenuStrip = Me.cnt_FileEntry
        Me.filesListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filesListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.filesListView.FullRowSelect = True
        Me.filesListView.Location = New System.Drawing.Point(3, 3)
        Me.filesListView.Name = "filesListView"
        Me.filesListView.Size = New System.Drawing.Size(614, 343)
        Me.filesListView.SmallImageList = Me.ImgList
        Me.filesListView.TabIndex = 0
        Me.filesListView.UseCompatibleStateImageBehavior = False
        Me.filesListView.View = System.Windows.Forms.View.Details
        '
        'clnFentryName
        '
        Me.clnFentryName.Text = "Имя"
        Me.clnFentryName.Width = 310
        '
        'clnFentrySize
        '
        Me.clnFentrySize.Text = "Размер"
        Me.clnFentrySize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clnFentrySize.Width = 80
        '
        'clnFentryType
        '
        Me.clnFentryType.Text = "Тип"
        Me.clnFentryType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'clnFentryFlags
        '
        Me.clnFentryFlags.Text = "Флаги"
        Me.clnFentryFlags.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clnFentryFlags.Width = 70
        '
        'clnFentryExeBase
        '
        Me.clnFentryExeBase.Text = "ExeBase"
        Me.clnFentryExeBase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clnFentryExeBase.Width = 75
        '
        'cnt_FileEntry
        '
        Me.cnt_FileEntry.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_FileEntry_AddFile, Me.cnt_FileEntry_AddModule, Me.cnt_FileEntry_Del, Me.cnt_FileEntry_Separator1, Me.cnt_FileEntry_Refresh, Me.cnt_FileEntry_Separator2, Me.cnt_FileEntry_CorrectSize, Me.cnt_FileEntry_SyncFolder, Me.cnt_FileEntry_DelMissed, Me.cnt_FileEntry_Separator3, Me.cnt_FileEntry_Flags, Me.cnt_FileEntry_Separator4, Me.cnt_FileEntry_Recmod, Me.cnt_FileEntry_Separator5, Me.cnt_FileEntry_ModuleInfo})
        Me.cnt_FileEntry.Name = "cnt_FileEntry"
        Me.cnt_FileEntry.Size = New System.Drawing.Size(214, 276)
        '
        'cnt_FileEntry_AddFile
        '
        Me.cnt_FileEntry_AddFile.Name = "cnt_FileEntry_AddFile"
        Me.cnt_FileEntry_AddFile.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_AddFile.Text = "Добавить файл"
        '
        'cnt_FileEntry_AddModule
        '
        Me.cnt_FileEntry_AddModule.Name = "cnt_FileEntry_AddModule"
        Me.cnt_FileEntry_AddModule.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_AddModule.Text = "Добавить модуль"
        '
        'cnt_FileEntry_Del
        '
        Me.cnt_FileEntry_Del.Name = "cnt_FileEntry_Del"
        Me.cnt_FileEntry_Del.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_Del.Text = "Удалить"
        '
        'cnt_FileEntry_Separator1
        '
        Me.cnt_FileEntry_Separator1.Name = "cnt_FileEntry_Separator1"
        Me.cnt_FileEntry_Separator1.Size = New System.Drawing.Size(210, 6)
        '
        'cnt_FileEntry_Refresh
        '
        Me.cnt_FileEntry_Refresh.Name = "cnt_FileEntry_Refresh"
        Me.cnt_FileEntry_Refresh.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_Refresh.Text = "Обновить"
        '
        'cnt_FileEntry_Separator2
        '
        Me.cnt_FileEntry_Separator2.Name = "cnt_FileEntry_Separator2"
        Me.cnt_FileEntry_Separator2.Size = New System.Drawing.Size(210, 6)
        '
        'cnt_FileEntry_CorrectSize
        '
        Me.cnt_FileEntry_CorrectSize.Name = "cnt_FileEntry_CorrectSize"
        Me.cnt_FileEntry_CorrectSize.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_CorrectSize.Text = "Скорректировать размер"
        '
        'cnt_FileEntry_SyncFolder
        '
        Me.cnt_FileEntry_SyncFolder.Name = "cnt_FileEntry_SyncFolder"
        Me.cnt_FileEntry_SyncFolder.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_SyncFolder.Text = "Синхронизировать"
        '
        'cnt_FileEntry_DelMissed
        '
        Me.cnt_FileEntry_DelMissed.Name = "cnt_FileEntry_DelMissed"
        Me.cnt_FileEntry_DelMissed.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_DelMissed.Text = "Удалить отсутствующие"
        Me.cnt_FileEntry_DelMissed.ToolTipText = "Удалить модули и файлы, отсутствующие в папке пакета, и удалить файлы и модули по" & _
            " списку исключений"
        '
        'cnt_FileEntry_Separator3
        '
        Me.cnt_FileEntry_Separator3.Name = "cnt_FileEntry_Separator3"
        Me.cnt_FileEntry_Separator3.Size = New System.Drawing.Size(210, 6)
        '
        'cnt_FileEntry_Flags
        '
        Me.cnt_FileEntry_Flags.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_FileEntry_Flags_S, Me.cnt_FileEntry_Flags_H, Me.cnt_FileEntry_Flags_D, Me.cnt_FileEntry_Flags_N, Me.cnt_FileEntry_Flags_P, Me.cnt_FileEntry_Flags_K, Me.cnt_FileEntry_Flags_X, Me.cnt_FileEntry_Flags_M, Me.cnt_FileEntry_Flags_L, Me.cnt_FileEntry_Flags_C, Me.cnt_FileEntry_Flags_U, Me.cnt_FileEntry_Flags_R})
        Me.cnt_FileEntry_Flags.Name = "cnt_FileEntry_Flags"
        Me.cnt_FileEntry_Flags.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_Flags.Text = "Флаги"
        '
        'cnt_FileEntry_Flags_S
        '
        Me.cnt_FileEntry_Flags_S.CheckOnClick = True
        Me.cnt_FileEntry_Flags_S.Name = "cnt_FileEntry_Flags_S"
        Me.cnt_FileEntry_Flags_S.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_S.Text = "S"
        Me.cnt_FileEntry_Flags_S.ToolTipText = "System"
        '
        'cnt_FileEntry_Flags_H
        '
        Me.cnt_FileEntry_Flags_H.CheckOnClick = True
        Me.cnt_FileEntry_Flags_H.Name = "cnt_FileEntry_Flags_H"
        Me.cnt_FileEntry_Flags_H.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_H.Text = "H"
        Me.cnt_FileEntry_Flags_H.ToolTipText = "Hidden"
        '
        'cnt_FileEntry_Flags_D
        '
        Me.cnt_FileEntry_Flags_D.CheckOnClick = True
        Me.cnt_FileEntry_Flags_D.Name = "cnt_FileEntry_Flags_D"
        Me.cnt_FileEntry_Flags_D.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_D.Text = "D"
        '
        'cnt_FileEntry_Flags_N
        '
        Me.cnt_FileEntry_Flags_N.CheckOnClick = True
        Me.cnt_FileEntry_Flags_N.Name = "cnt_FileEntry_Flags_N"
        Me.cnt_FileEntry_Flags_N.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_N.Text = "N"
        '
        'cnt_FileEntry_Flags_P
        '
        Me.cnt_FileEntry_Flags_P.CheckOnClick = True
        Me.cnt_FileEntry_Flags_P.Name = "cnt_FileEntry_Flags_P"
        Me.cnt_FileEntry_Flags_P.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_P.Text = "P"
        '
        'cnt_FileEntry_Flags_K
        '
        Me.cnt_FileEntry_Flags_K.CheckOnClick = True
        Me.cnt_FileEntry_Flags_K.Name = "cnt_FileEntry_Flags_K"
        Me.cnt_FileEntry_Flags_K.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_K.Text = "K"
        '
        'cnt_FileEntry_Flags_X
        '
        Me.cnt_FileEntry_Flags_X.CheckOnClick = True
        Me.cnt_FileEntry_Flags_X.Name = "cnt_FileEntry_Flags_X"
        Me.cnt_FileEntry_Flags_X.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_X.Text = "X"
        '
        'cnt_FileEntry_Flags_M
        '
        Me.cnt_FileEntry_Flags_M.CheckOnClick = True
        Me.cnt_FileEntry_Flags_M.Name = "cnt_FileEntry_Flags_M"
        Me.cnt_FileEntry_Flags_M.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_M.Text = "M"
        '
        'cnt_FileEntry_Flags_L
        '
        Me.cnt_FileEntry_Flags_L.CheckOnClick = True
        Me.cnt_FileEntry_Flags_L.Name = "cnt_FileEntry_Flags_L"
        Me.cnt_FileEntry_Flags_L.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_L.Text = "L"
        '
        'cnt_FileEntry_Flags_C
        '
        Me.cnt_FileEntry_Flags_C.CheckOnClick = True
        Me.cnt_FileEntry_Flags_C.Name = "cnt_FileEntry_Flags_C"
        Me.cnt_FileEntry_Flags_C.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_C.Text = "C"
        '
        'cnt_FileEntry_Flags_U
        '
        Me.cnt_FileEntry_Flags_U.CheckOnClick = True
        Me.cnt_FileEntry_Flags_U.Name = "cnt_FileEntry_Flags_U"
        Me.cnt_FileEntry_Flags_U.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_U.Text = "U"
        Me.cnt_FileEntry_Flags_U.ToolTipText = "Модуль не сжат. Применяется только для модулей"
        '
        'cnt_FileEntry_Flags_R
        '
        Me.cnt_FileEntry_Flags_R.CheckOnClick = True
        Me.cnt_FileEntry_Flags_R.Name = "cnt_FileEntry_Flags_R"
        Me.cnt_FileEntry_Flags_R.Size = New System.Drawing.Size(152, 22)
        Me.cnt_FileEntry_Flags_R.Text = "R"
        Me.cnt_FileEntry_Flags_R.ToolTipText = "Это не Read-Only! Означает, что ресурсы сжаты. Применяется только для модулей"
        '
        'cnt_FileEntry_Separator4
        '
        Me.cnt_FileEntry_Separator4.Name = "cnt_FileEntry_Separator4"
        Me.cnt_FileEntry_Separator4.Size = New System.Drawing.Size(210, 6)
        '
        'cnt_FileEntry_Recmod
        '
        Me.cnt_FileEntry_Recmod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_FileEntry_Recmod_currModule, Me.cnt_FileEntry_Recmod_AddModule, Me.cnt_FileEntry_Recmod_AddAllModules})
        Me.cnt_FileEntry_Recmod.Name = "cnt_FileEntry_Recmod"
        Me.cnt_FileEntry_Recmod.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_Recmod.Text = "RECMOD"
        '
        'cnt_FileEntry_Recmod_currModule
        '
        Me.cnt_FileEntry_Recmod_currModule.Name = "cnt_FileEntry_Recmod_currModule"
        Me.cnt_FileEntry_Recmod_currModule.Size = New System.Drawing.Size(421, 22)
        Me.cnt_FileEntry_Recmod_currModule.Text = "Преобразовать в файл"
        '
        'cnt_FileEntry_Recmod_AddModule
        '
        Me.cnt_FileEntry_Recmod_AddModule.Name = "cnt_FileEntry_Recmod_AddModule"
        Me.cnt_FileEntry_Recmod_AddModule.Size = New System.Drawing.Size(421, 22)
        Me.cnt_FileEntry_Recmod_AddModule.Text = "Добавить в список для преобразования"
        '
        'cnt_FileEntry_Recmod_AddAllModules
        '
        Me.cnt_FileEntry_Recmod_AddAllModules.Name = "cnt_FileEntry_Recmod_AddAllModules"
        Me.cnt_FileEntry_Recmod_AddAllModules.Size = New System.Drawing.Size(421, 22)
        Me.cnt_FileEntry_Recmod_AddAllModules.Text = "Добавить модули в папке пакета в список для преобразования"
        '
        'cnt_FileEntry_Separator5
        '
        Me.cnt_FileEntry_Separator5.Name = "cnt_FileEntry_Separator5"
        Me.cnt_FileEntry_Separator5.Size = New System.Drawing.Size(210, 6)
        '
        'cnt_FileEntry_ModuleInfo
        '
        Me.cnt_FileEntry_ModuleInfo.Name = "cnt_FileEntry_ModuleInfo"
        Me.cnt_FileEntry_ModuleInfo.Size = New System.Drawing.Size(213, 22)
        Me.cnt_FileEntry_ModuleInfo.Text = "Информация о модуле"
        '
        'ImgList
        '
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList.Images.SetKeyName(0, "Info")
        Me.ImgList.Images.SetKeyName(1, "Warning")
        Me.ImgList.Images.SetKeyName(2, "Error")
        Me.ImgList.Images.SetKeyName(3, "FlagGreen")
        Me.ImgList.Images.SetKeyName(4, "FlagRed")
        Me.ImgList.Images.SetKeyName(5, "GoToNextHS.png")
        Me.ImgList.Images.SetKeyName(6, "GoToPrevious.png")
        '
        'tabDependent
        '
        Me.tabDependent.Controls.Add(Me.DepListView)
        Me.tabDependent.Location = New System.Drawing.Point(4, 22)
        Me.tabDependent.Name = "tabDependent"
        Me.tabDependent.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDependent.Size = New System.Drawing.Size(620, 349)
        Me.tabDependent.TabIndex = 2
        Me.tabDependent.Text = "Зависимости"
        Me.tabDependent.UseVisualStyleBackColor = True
        '
        'DepListView
        '
        Me.DepListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnDepGuid, Me.clnDepSize, Me.clnDepVersion, Me.clnDepPkgName, Me.clnDepPkgVersion, Me.clnDepType})
        Me.DepListView.ContextMenuStrip = Me.cnt_Dependent
        Me.DepListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DepListView.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.DepListView.FullRowSelect = True
        Me.DepListView.Location = New System.Drawing.Point(3, 3)
        Me.DepListView.Name = "DepListView"
        Me.DepListView.Size = New System.Drawing.Size(614, 343)
        Me.DepListView.SmallImageList = Me.ImgList
        Me.DepListView.TabIndex = 0
        Me.DepListView.UseCompatibleStateImageBehavior = False
        Me.DepListView.View = System.Windows.Forms.View.Details
        '
        'clnDepGuid
        '
        Me.clnDepGuid.Text = "Зависимость"
        Me.clnDepGuid.Width = 280
        '
        'clnDepSize
        '
        Me.clnDepSize.Text = "Размер"
        Me.clnDepSize.Width = 55
        '
        'clnDepVersion
        '
        Me.clnDepVersion.Text = "Версия"
        Me.clnDepVersion.Width = 130
        '
        'clnDepPkgName
        '
        Me.clnDepPkgName.Text = "Пакет"
        Me.clnDepPkgName.Width = 130
        '
        'clnDepPkgVersion
        '
        Me.clnDepPkgVersion.Text = "Версия"
        Me.clnDepPkgVersion.Width = 130
        '
        'clnDepType
        '
        Me.clnDepType.Text = "Тип"
        Me.clnDepType.Width = 130
        '
        'cnt_Dependent
        '
        Me.cnt_Dependent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_Dependent_Add, Me.cnt_Dependent_CopyFromFile, Me.cnt_Dependent_Del, Me.cnt_Dependent_DelAll, Me.cnt_Dependent_Separator2, Me.cnt_Dependent_Identify, Me.cnt_Dependent_CheckBkDependence, Me.cnt_Dependent_UpdateVersions})
        Me.cnt_Dependent.Name = "cnt_Dependent"
        Me.cnt_Dependent.Size = New System.Drawing.Size(266, 164)
        '
        'cnt_Dependent_Add
        '
        Me.cnt_Dependent_Add.Name = "cnt_Dependent_Add"
        Me.cnt_Dependent_Add.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_Add.Text = "Добавить зависимость от..."
        '
        'cnt_Dependent_CopyFromFile
        '
        Me.cnt_Dependent_CopyFromFile.Name = "cnt_Dependent_CopyFromFile"
        Me.cnt_Dependent_CopyFromFile.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_CopyFromFile.Text = "Скопировать зависимости из..."
        '
        'cnt_Dependent_Del
        '
        Me.cnt_Dependent_Del.Name = "cnt_Dependent_Del"
        Me.cnt_Dependent_Del.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_Del.Text = "Удалить"
        '
        'cnt_Dependent_DelAll
        '
        Me.cnt_Dependent_DelAll.Name = "cnt_Dependent_DelAll"
        Me.cnt_Dependent_DelAll.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_DelAll.Text = "Удалить все"
        '
        'cnt_Dependent_Separator2
        '
        Me.cnt_Dependent_Separator2.Name = "cnt_Dependent_Separator2"
        Me.cnt_Dependent_Separator2.Size = New System.Drawing.Size(262, 6)
        '
        'cnt_Dependent_Identify
        '
        Me.cnt_Dependent_Identify.Name = "cnt_Dependent_Identify"
        Me.cnt_Dependent_Identify.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_Identify.Text = "Найти соответствия"
        Me.cnt_Dependent_Identify.Visible = False
        '
        'cnt_Dependent_CheckBkDependence
        '
        Me.cnt_Dependent_CheckBkDependence.Name = "cnt_Dependent_CheckBkDependence"
        Me.cnt_Dependent_CheckBkDependence.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_CheckBkDependence.Text = "Проверить обратную зависимость"
        Me.cnt_Dependent_CheckBkDependence.Visible = False
        '
        'cnt_Dependent_UpdateVersions
        '
        Me.cnt_Dependent_UpdateVersions.Name = "cnt_Dependent_UpdateVersions"
        Me.cnt_Dependent_UpdateVersions.Size = New System.Drawing.Size(265, 22)
        Me.cnt_Dependent_UpdateVersions.Text = "Скопировать версии"
        '
        'tabShadow
        '
        Me.tabShadow.Controls.Add(Me.ShadowListView)
        Me.tabShadow.Location = New System.Drawing.Point(4, 22)
        Me.tabShadow.Name = "tabShadow"
        Me.tabShadow.Padding = New System.Windows.Forms.Padding(3)
        Me.tabShadow.Size = New System.Drawing.Size(620, 349)
        Me.tabShadow.TabIndex = 3
        Me.tabShadow.Text = "Shadow"
        Me.tabShadow.UseVisualStyleBackColor = True
        '
        'ShadowListView
        '
        Me.ShadowListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnShadow, Me.clnShadowPkgName})
        Me.ShadowListView.ContextMenuStrip = Me.cnt_Shadow
        Me.ShadowListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ShadowListView.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ShadowListView.FullRowSelect = True
        Me.ShadowListView.Location = New System.Drawing.Point(3, 3)
        Me.ShadowListView.Name = "ShadowListView"
        Me.ShadowListView.Size = New System.Drawing.Size(614, 343)
        Me.ShadowListView.SmallImageList = Me.ImgList
        Me.ShadowListView.TabIndex = 0
        Me.ShadowListView.UseCompatibleStateImageBehavior = False
        Me.ShadowListView.View = System.Windows.Forms.View.Details
        '
        'clnShadow
        '
        Me.clnShadow.Text = "Shadow"
        Me.clnShadow.Width = 350
        '
        'clnShadowPkgName
        '
        Me.clnShadowPkgName.Text = "Пакет"
        Me.clnShadowPkgName.Width = 240
        '
        'cnt_Shadow
        '
        Me.cnt_Shadow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_Shadow_Add, Me.cnt_Shadow_CopyFromFile, Me.cnt_Shadow_Del, Me.cnt_Shadow_DelAll, Me.cnt_Shadow_Separator1, Me.cnt_Shadow_Identify})
        Me.cnt_Shadow.Name = "cnt_Shadow"
        Me.cnt_Shadow.Size = New System.Drawing.Size(221, 120)
        '
        'cnt_Shadow_Add
        '
        Me.cnt_Shadow_Add.Name = "cnt_Shadow_Add"
        Me.cnt_Shadow_Add.Size = New System.Drawing.Size(220, 22)
        Me.cnt_Shadow_Add.Text = "Добавить Shadow для..."
        '
        'cnt_Shadow_CopyFromFile
        '
        Me.cnt_Shadow_CopyFromFile.Name = "cnt_Shadow_CopyFromFile"
        Me.cnt_Shadow_CopyFromFile.Size = New System.Drawing.Size(220, 22)
        Me.cnt_Shadow_CopyFromFile.Text = "Скопировать Shadows из..."
        '
        'cnt_Shadow_Del
        '
        Me.cnt_Shadow_Del.Name = "cnt_Shadow_Del"
        Me.cnt_Shadow_Del.Size = New System.Drawing.Size(220, 22)
        Me.cnt_Shadow_Del.Text = "Удалить"
        '
        'cnt_Shadow_DelAll
        '
        Me.cnt_Shadow_DelAll.Name = "cnt_Shadow_DelAll"
        Me.cnt_Shadow_DelAll.Size = New System.Drawing.Size(220, 22)
        Me.cnt_Shadow_DelAll.Text = "Удалить все"
        '
        'cnt_Shadow_Separator1
        '
        Me.cnt_Shadow_Separator1.Name = "cnt_Shadow_Separator1"
        Me.cnt_Shadow_Separator1.Size = New System.Drawing.Size(217, 6)
        Me.cnt_Shadow_Separator1.Visible = False
        '
        'cnt_Shadow_Identify
        '
        Me.cnt_Shadow_Identify.Name = "cnt_Shadow_Identify"
        Me.cnt_Shadow_Identify.Size = New System.Drawing.Size(220, 22)
        Me.cnt_Shadow_Identify.Text = "Найти соответствия"
        Me.cnt_Shadow_Identify.Visible = False
        '
        'tabCertificates
        '
        Me.tabCertificates.Controls.Add(Me.certListView)
        Me.tabCertificates.Location = New System.Drawing.Point(4, 22)
        Me.tabCertificates.Name = "tabCertificates"
        Me.tabCertificates.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCertificates.Size = New System.Drawing.Size(620, 349)
        Me.tabCertificates.TabIndex = 4
        Me.tabCertificates.Text = "Сертификаты"
        Me.tabCertificates.UseVisualStyleBackColor = True
        '
        'certListView
        '
        Me.certListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.certListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnCertCert})
        Me.certListView.ContextMenuStrip = Me.cnt_Certs
        Me.certListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.certListView.FullRowSelect = True
        Me.certListView.Location = New System.Drawing.Point(3, 3)
        Me.certListView.Name = "certListView"
        Me.certListView.Size = New System.Drawing.Size(614, 343)
        Me.certListView.TabIndex = 0
        Me.certListView.UseCompatibleStateImageBehavior = False
        Me.certListView.View = System.Windows.Forms.View.Details
        '
        'clnCertCert
        '
        Me.clnCertCert.Text = "Сертификат (Issuer)"
        Me.clnCertCert.Width = 500
        '
        'cnt_Certs
        '
        Me.cnt_Certs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_Certs_Add, Me.cnt_Certs_AddFromFolder, Me.cnt_Certs_CopyFromFile, Me.cnt_Certs_Del, Me.cnt_Certs_Separator1, Me.cnt_Certs_Export})
        Me.cnt_Certs.Name = "cnt_Certs"
        Me.cnt_Certs.Size = New System.Drawing.Size(267, 120)
        '
        'cnt_Certs_Add
        '
        Me.cnt_Certs_Add.Name = "cnt_Certs_Add"
        Me.cnt_Certs_Add.Size = New System.Drawing.Size(266, 22)
        Me.cnt_Certs_Add.Text = "Добавить из файла (cer)"
        '
        'cnt_Certs_AddFromFolder
        '
        Me.cnt_Certs_AddFromFolder.Name = "cnt_Certs_AddFromFolder"
        Me.cnt_Certs_AddFromFolder.Size = New System.Drawing.Size(266, 22)
        Me.cnt_Certs_AddFromFolder.Text = "Добавить из папки (файлы cer)"
        '
        'cnt_Certs_CopyFromFile
        '
        Me.cnt_Certs_CopyFromFile.Name = "cnt_Certs_CopyFromFile"
        Me.cnt_Certs_CopyFromFile.Size = New System.Drawing.Size(266, 22)
        Me.cnt_Certs_CopyFromFile.Text = "Скопировать сертификаты из .dsm"
        '
        'cnt_Certs_Del
        '
        Me.cnt_Certs_Del.Name = "cnt_Certs_Del"
        Me.cnt_Certs_Del.Size = New System.Drawing.Size(266, 22)
        Me.cnt_Certs_Del.Text = "Удалить"
        '
        'cnt_Certs_Separator1
        '
        Me.cnt_Certs_Separator1.Name = "cnt_Certs_Separator1"
        Me.cnt_Certs_Separator1.Size = New System.Drawing.Size(263, 6)
        '
        'cnt_Certs_Export
        '
        Me.cnt_Certs_Export.Name = "cnt_Certs_Export"
        Me.cnt_Certs_Export.Size = New System.Drawing.Size(266, 22)
        Me.cnt_Certs_Export.Text = "Экспортировать в папку"
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file, Me.mnu_copydata})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(628, 24)
        Me.mnuMain.TabIndex = 2
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnu_file
        '
        Me.mnu_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file_New, Me.mnu_file_NewForPackage, Me.mnu_file_Open, Me.mnu_file_Save, Me.mnu_file_SaveAs, Me.mnu_file_Separator1, Me.mnu_file_Exit})
        Me.mnu_file.Name = "mnu_file"
        Me.mnu_file.Size = New System.Drawing.Size(48, 20)
        Me.mnu_file.Text = "Файл"
        '
        'mnu_file_New
        '
        Me.mnu_file_New.Image = My.Resources.Resources.NewDocument
        Me.mnu_file_New.Name = "mnu_file_New"
        Me.mnu_file_New.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_New.Text = "Создать"
        '
        'mnu_file_NewForPackage
        '
        Me.mnu_file_NewForPackage.Name = "mnu_file_NewForPackage"
        Me.mnu_file_NewForPackage.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_NewForPackage.Text = "Создать для пакета"
        '
        'mnu_file_Open
        '
        Me.mnu_file_Open.Image = My.Resources.Resources.Open
        Me.mnu_file_Open.Name = "mnu_file_Open"
        Me.mnu_file_Open.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_Open.Text = "Открыть"
        '
        'mnu_file_Save
        '
        Me.mnu_file_Save.Image = My.Resources.Resources.SaveAs
        Me.mnu_file_Save.Name = "mnu_file_Save"
        Me.mnu_file_Save.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_Save.Text = "Сохранить"
        '
        'mnu_file_SaveAs
        '
        Me.mnu_file_SaveAs.Name = "mnu_file_SaveAs"
        Me.mnu_file_SaveAs.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_SaveAs.Text = "Сохранить как"
        '
        'mnu_file_Separator1
        '
        Me.mnu_file_Separator1.Name = "mnu_file_Separator1"
        Me.mnu_file_Separator1.Size = New System.Drawing.Size(175, 6)
        '
        'mnu_file_Exit
        '
        Me.mnu_file_Exit.Name = "mnu_file_Exit"
        Me.mnu_file_Exit.Size = New System.Drawing.Size(178, 22)
        Me.mnu_file_Exit.Text = "Выход"
        '
        'mnu_copydata
        '
        Me.mnu_copydata.Name = "mnu_copydata"
        Me.mnu_copydata.Size = New System.Drawing.Size(108, 20)
        Me.mnu_copydata.Text = "Копировать из..."
        Me.mnu_copydata.ToolTipText = "Копировать зависимости, shadow и сертификаты из файла DSM"
        '
        'tTip
        '
        Me.tTip.AutomaticDelay = 200
        Me.tTip.AutoPopDelay = 5000
        Me.tTip.InitialDelay = 200
        Me.tTip.ReshowDelay = 40
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatusStrip, Me.lblAbout})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 402)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(628, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatusStrip
        '
        Me.lblStatusStrip.Name = "lblStatusStrip"
        Me.lblStatusStrip.Size = New System.Drawing.Size(613, 17)
        Me.lblStatusStrip.Spring = True
        Me.lblStatusStrip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAbout
        '
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(0, 17)
        Me.lblAbout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frm_dsmEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 424)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cntSplitMain)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(570, 410)
        Me.Name = "frm_dsmEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DSM Rebuilder"
        Me.cntSplitMain.Panel1.ResumeLayout(False)
        Me.cntSplitMain.Panel2.ResumeLayout(False)
        Me.cntSplitMain.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabHeader.ResumeLayout(False)
        Me.gbHeader.ResumeLayout(False)
        Me.gbInterface.ResumeLayout(False)
        Me.gbInterface.PerformLayout()
        Me.gbPrevVersion.ResumeLayout(False)
        Me.gbPrevVersion.PerformLayout()
        Me.gbPkg.ResumeLayout(False)
        Me.gbPkg.PerformLayout()
        Me.tabFiles.ResumeLayout(False)
        Me.cnt_FileEntry.ResumeLayout(False)
        Me.tabDependent.ResumeLayout(False)
        Me.cnt_Dependent.ResumeLayout(False)
        Me.tabShadow.ResumeLayout(False)
        Me.cnt_Shadow.ResumeLayout(False)
        Me.tabCertificates.ResumeLayout(False)
        Me.cnt_Certs.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
