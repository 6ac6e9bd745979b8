Partial Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''Обязательный метод для поддержки конструктора - не изменяйте
    '''содержимое данного метода при помощи редактора кода.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle47 = New System.Windows.Forms.DataGridViewCellStyle
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.tabSettings = New System.Windows.Forms.TabControl
        Me.tabGroup = New System.Windows.Forms.TabPage
        Me.gbRecmod = New System.Windows.Forms.GroupBox
        Me.rbRecmodAll = New System.Windows.Forms.RadioButton
        Me.rbRecmodLibs = New System.Windows.Forms.RadioButton
        Me.gbConfugurations = New System.Windows.Forms.GroupBox
        Me.chkTreeSearchDefConfig = New System.Windows.Forms.CheckBox
        Me.chkTreeNodesCheckSwitchesDisableSave = New System.Windows.Forms.CheckBox
        Me.gbTree = New System.Windows.Forms.GroupBox
        Me.chkTreeShowDsmVersion = New System.Windows.Forms.CheckBox
        Me.chkTreeShowHtcVersion = New System.Windows.Forms.CheckBox
        Me.chkTreeShowDamaged = New System.Windows.Forms.CheckBox
        Me.chkTreeNodesCheckSwitches = New System.Windows.Forms.CheckBox
        Me.chkTreeShowDefPkg = New System.Windows.Forms.CheckBox
        Me.chkTreeAutosort = New System.Windows.Forms.CheckBox
        Me.chkTreeRemGrpWarning = New System.Windows.Forms.CheckBox
        Me.chkTreeRemPkgWarning = New System.Windows.Forms.CheckBox
        Me.tabDSM = New System.Windows.Forms.TabPage
        Me.gbVersion = New System.Windows.Forms.GroupBox
        Me.chkSetFilesAttributes = New System.Windows.Forms.CheckBox
        Me.chkAddOEMCert = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIntVerBuild = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIntVerQfe = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtIntVerMinor = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtIntVerMajor = New System.Windows.Forms.TextBox
        Me.lblPkgFilesExclude = New System.Windows.Forms.Label
        Me.txtPkgFilesExclude = New System.Windows.Forms.TextBox
        Me.lblPlatformId = New System.Windows.Forms.Label
        Me.txtPlatformId = New System.Windows.Forms.TextBox
        Me.lblOSVer = New System.Windows.Forms.Label
        Me.txtOSVer = New System.Windows.Forms.TextBox
        Me.lblCPU = New System.Windows.Forms.Label
        Me.cmbCPU = New System.Windows.Forms.ComboBox
        Me.rbVersionCustom = New System.Windows.Forms.RadioButton
        Me.lblPkgVerBuild = New System.Windows.Forms.Label
        Me.txtPkgVerBuild = New System.Windows.Forms.TextBox
        Me.lblPkgVerQfe = New System.Windows.Forms.Label
        Me.txtPkgVerQfe = New System.Windows.Forms.TextBox
        Me.lblPkgVerMinor = New System.Windows.Forms.Label
        Me.txtPkgVerMinor = New System.Windows.Forms.TextBox
        Me.lblPkgVerMajor = New System.Windows.Forms.Label
        Me.txtPkgVerMajor = New System.Windows.Forms.TextBox
        Me.rbVersionMSXIPKernel = New System.Windows.Forms.RadioButton
        Me.rbVersionOS = New System.Windows.Forms.RadioButton
        Me.tabTimeBomb = New System.Windows.Forms.TabPage
        Me.lblTimeBomb = New System.Windows.Forms.Label
        Me.rbTimeBombSign = New System.Windows.Forms.RadioButton
        Me.rbTimeBombAuto = New System.Windows.Forms.RadioButton
        Me.lblTimeBombRelPath = New System.Windows.Forms.Label
        Me.btnTimebombRelPath = New System.Windows.Forms.Button
        Me.txtTimebombRelPath = New System.Windows.Forms.TextBox
        Me.grdTimeBomb = New System.Windows.Forms.DataGridView
        Me.clnData = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clnChange = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tabRegistry = New System.Windows.Forms.TabPage
        Me.chkRguIgnoreProvxmlErrors = New System.Windows.Forms.CheckBox
        Me.chkRguImportProvxml = New System.Windows.Forms.CheckBox
        Me.chkRguShowCanonical = New System.Windows.Forms.CheckBox
        Me.tabSYS = New System.Windows.Forms.TabPage
        Me.chkSYSPortShowAllPackages = New System.Windows.Forms.CheckBox
        Me.chkSYSPortSysBackup = New System.Windows.Forms.CheckBox
        Me.chkSYSPortCopyIniflashfiles = New System.Windows.Forms.CheckBox
        Me.chkSYSPortUseOldPackagesCif = New System.Windows.Forms.CheckBox
        Me.chkSYSPortUseOldPackagesSof = New System.Windows.Forms.CheckBox
        Me.tabXIP = New System.Windows.Forms.TabPage
        Me.chkXipCheckCertsOff = New System.Windows.Forms.CheckBox
        Me.chkXipRunCmd = New System.Windows.Forms.CheckBox
        Me.btnXipCmdPath = New System.Windows.Forms.Button
        Me.txtXipCmdPath = New System.Windows.Forms.TextBox
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu = New System.Windows.Forms.CheckBox
        Me.chkXipCeComprDllReplace = New System.Windows.Forms.CheckBox
        Me.btnXipCeComprDllPath = New System.Windows.Forms.Button
        Me.txtXipCeComprDllPath = New System.Windows.Forms.TextBox
        Me.chkXipBuildBootHVChangeLang = New System.Windows.Forms.CheckBox
        Me.chkXipBuildBootHV = New System.Windows.Forms.CheckBox
        Me.chkXipNotMoveNkRam = New System.Windows.Forms.CheckBox
        Me.chkXipPortRemoveReloc = New System.Windows.Forms.CheckBox
        Me.chkXipPortRemoveDllGap = New System.Windows.Forms.CheckBox
        Me.gbXipRemoveFiles = New System.Windows.Forms.GroupBox
        Me.txtXipDelOtherList = New System.Windows.Forms.TextBox
        Me.chkXipDelBootOemRgu = New System.Windows.Forms.CheckBox
        Me.chkXipDelBootMsRgu = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtXipDelPkgList = New System.Windows.Forms.TextBox
        Me.chkXipDelZbmuinb0 = New System.Windows.Forms.CheckBox
        Me.chkXipDelDsm = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkXipDelRgu = New System.Windows.Forms.CheckBox
        Me.chkXipDelOsaxst1 = New System.Windows.Forms.CheckBox
        Me.chkXipDelOsaxst0 = New System.Windows.Forms.CheckBox
        Me.chkXipDelMencfilt = New System.Windows.Forms.CheckBox
        Me.chkXipDelKd = New System.Windows.Forms.CheckBox
        Me.chkXipDelInitvmmap = New System.Windows.Forms.CheckBox
        Me.chkXipDelHd = New System.Windows.Forms.CheckBox
        Me.chkXipDelDiskcache = New System.Windows.Forms.CheckBox
        Me.chkXipDelCachefilt = New System.Windows.Forms.CheckBox
        Me.chkXipDelBmuinb0 = New System.Windows.Forms.CheckBox
        Me.gbXipType = New System.Windows.Forms.GroupBox
        Me.lblXipOEMXip = New System.Windows.Forms.Label
        Me.cmbXipOEMXip = New System.Windows.Forms.ComboBox
        Me.cmbXipRebuildType = New System.Windows.Forms.ComboBox
        Me.rbXipUseCurrent = New System.Windows.Forms.RadioButton
        Me.rbXipUseRomXipFolder = New System.Windows.Forms.RadioButton
        Me.chkXipMsXipKernelLTK = New System.Windows.Forms.CheckBox
        Me.chkXipMsXipKernel = New System.Windows.Forms.CheckBox
        Me.rbXipUseXipPackages = New System.Windows.Forms.RadioButton
        Me.rbXipUseXipBin = New System.Windows.Forms.RadioButton
        Me.lblDonor = New System.Windows.Forms.Label
        Me.btnDonorPath = New System.Windows.Forms.Button
        Me.txtDonorPath = New System.Windows.Forms.TextBox
        Me.tabBuild = New System.Windows.Forms.TabPage
        Me.txtStartCmdFile = New System.Windows.Forms.TextBox
        Me.btnStartCmdFile = New System.Windows.Forms.Button
        Me.chkStartCmdFile = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbBuildUseXipType = New System.Windows.Forms.ComboBox
        Me.chkAllToOne = New System.Windows.Forms.CheckBox
        Me.chkXIPRemoveDllGap = New System.Windows.Forms.CheckBox
        Me.txtCmdFile = New System.Windows.Forms.TextBox
        Me.btnCmdFile = New System.Windows.Forms.Button
        Me.chkRunCmdFile = New System.Windows.Forms.CheckBox
        Me.chkRelocUseBuiltIn = New System.Windows.Forms.CheckBox
        Me.chkVmRomCorrectFromXip = New System.Windows.Forms.CheckBox
        Me.gbDouble = New System.Windows.Forms.GroupBox
        Me.rbBuildFilesReplaceError = New System.Windows.Forms.RadioButton
        Me.rbBuildFilesReplaceAuto = New System.Windows.Forms.RadioButton
        Me.rbBuildFilesReplaceAsk = New System.Windows.Forms.RadioButton
        Me.gbAllToOne = New System.Windows.Forms.GroupBox
        Me.chkAllToOneCreatePxmlDsm = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtAlltoOneName = New System.Windows.Forms.TextBox
        Me.chkAllToOneCopyCerts = New System.Windows.Forms.CheckBox
        Me.gbVMROMMissed = New System.Windows.Forms.GroupBox
        Me.rbVmRomMissedErr = New System.Windows.Forms.RadioButton
        Me.rbVmRomMakeFromXip = New System.Windows.Forms.RadioButton
        Me.gbSlots = New System.Windows.Forms.GroupBox
        Me.spnImgfsFree = New System.Windows.Forms.NumericUpDown
        Me.txtMidCmdFilePath = New System.Windows.Forms.TextBox
        Me.cmbImgfsUseTemplate = New System.Windows.Forms.ComboBox
        Me.btnFat32Settings = New System.Windows.Forms.Button
        Me.btnMidCmdFile = New System.Windows.Forms.Button
        Me.chkMidCmdFile = New System.Windows.Forms.CheckBox
        Me.btnHonorModules = New System.Windows.Forms.Button
        Me.chkRomCopyToRoot = New System.Windows.Forms.CheckBox
        Me.btnSlotsBounds = New System.Windows.Forms.Button
        Me.btnExclSplit = New System.Windows.Forms.Button
        Me.chkSplitLowModules = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbRelocType = New System.Windows.Forms.ComboBox
        Me.lblUL = New System.Windows.Forms.Label
        Me.cmbNB0UL = New System.Windows.Forms.ComboBox
        Me.chkRomBuilderUseBuiltin = New System.Windows.Forms.CheckBox
        Me.cmbImgfsCompression = New System.Windows.Forms.ComboBox
        Me.chkBuildImgfs = New System.Windows.Forms.CheckBox
        Me.chkReloсStripeRelocSection = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tabPackaging = New System.Windows.Forms.TabPage
        Me.gbOemCert = New System.Windows.Forms.GroupBox
        Me.rbOemCertAll = New System.Windows.Forms.RadioButton
        Me.rbOemCertOne = New System.Windows.Forms.RadioButton
        Me.gbLogFile = New System.Windows.Forms.GroupBox
        Me.chkShowPackageCertsQty = New System.Windows.Forms.CheckBox
        Me.chkShowPackageGuid = New System.Windows.Forms.CheckBox
        Me.gbPackaging = New System.Windows.Forms.GroupBox
        Me.chkCreateOptionXml = New System.Windows.Forms.CheckBox
        Me.chkCreateDsmCertFolder = New System.Windows.Forms.CheckBox
        Me.rbUseDsmFiles = New System.Windows.Forms.RadioButton
        Me.rbUsePackagesSof = New System.Windows.Forms.RadioButton
        Me.tabPkgUtilities = New System.Windows.Forms.TabPage
        Me.gbInitFlash = New System.Windows.Forms.GroupBox
        Me.btnSelectInitflashEdit = New System.Windows.Forms.Button
        Me.txtInitflashEdit = New System.Windows.Forms.TextBox
        Me.rbIniflashlEditOther = New System.Windows.Forms.RadioButton
        Me.rbIniflashlEditNotepad = New System.Windows.Forms.RadioButton
        Me.gbProvxml = New System.Windows.Forms.GroupBox
        Me.btnSelectProvxmlEdit = New System.Windows.Forms.Button
        Me.txtProvxmlEdit = New System.Windows.Forms.TextBox
        Me.rbProvxmlEditOther = New System.Windows.Forms.RadioButton
        Me.rbProvxmlEditNotepad = New System.Windows.Forms.RadioButton
        Me.gbDSM = New System.Windows.Forms.GroupBox
        Me.btnSelectDSMEdit = New System.Windows.Forms.Button
        Me.txtDSMEdit = New System.Windows.Forms.TextBox
        Me.rbDSMEditOther = New System.Windows.Forms.RadioButton
        Me.rbDSMEditBuiltIn = New System.Windows.Forms.RadioButton
        Me.gbRegistry = New System.Windows.Forms.GroupBox
        Me.btnSelectRegedit = New System.Windows.Forms.Button
        Me.txtRegedit = New System.Windows.Forms.TextBox
        Me.rbRegistryOther = New System.Windows.Forms.RadioButton
        Me.rbRegistryBuiltIn = New System.Windows.Forms.RadioButton
        Me.gbExplorer = New System.Windows.Forms.GroupBox
        Me.btnSelectFileMan = New System.Windows.Forms.Button
        Me.txtExplorer = New System.Windows.Forms.TextBox
        Me.rbFileManOther = New System.Windows.Forms.RadioButton
        Me.rbFileManExplorer = New System.Windows.Forms.RadioButton
        Me.tabUserUtilities = New System.Windows.Forms.TabPage
        Me.utilsListView = New System.Windows.Forms.ListView
        Me.clnUtilName = New System.Windows.Forms.ColumnHeader
        Me.clnUtilCmd = New System.Windows.Forms.ColumnHeader
        Me.cntUtilsList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cntUtilsList_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.cntUtilsList_Change = New System.Windows.Forms.ToolStripMenuItem
        Me.cntUtilsList_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgOpenFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tabGroup.SuspendLayout()
        Me.gbRecmod.SuspendLayout()
        Me.gbConfugurations.SuspendLayout()
        Me.gbTree.SuspendLayout()
        Me.tabDSM.SuspendLayout()
        Me.gbVersion.SuspendLayout()
        Me.tabTimeBomb.SuspendLayout()
        CType(Me.grdTimeBomb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRegistry.SuspendLayout()
        Me.tabSYS.SuspendLayout()
        Me.tabXIP.SuspendLayout()
        Me.gbXipRemoveFiles.SuspendLayout()
        Me.gbXipType.SuspendLayout()
        Me.tabBuild.SuspendLayout()
        Me.gbDouble.SuspendLayout()
        Me.gbAllToOne.SuspendLayout()
        Me.gbVMROMMissed.SuspendLayout()
        Me.gbSlots.SuspendLayout()
        CType(Me.spnImgfsFree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPackaging.SuspendLayout()
        Me.gbOemCert.SuspendLayout()
        Me.gbLogFile.SuspendLayout()
        Me.gbPackaging.SuspendLayout()
        Me.tabPkgUtilities.SuspendLayout()
        Me.gbInitFlash.SuspendLayout()
        Me.gbProvxml.SuspendLayout()
        Me.gbDSM.SuspendLayout()
        Me.gbRegistry.SuspendLayout()
        Me.gbExplorer.SuspendLayout()
        Me.tabUserUtilities.SuspendLayout()
        Me.cntUtilsList.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(417, 435)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Отмена"
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.tabGroup)
        Me.tabSettings.Controls.Add(Me.tabDSM)
        Me.tabSettings.Controls.Add(Me.tabTimeBomb)
        Me.tabSettings.Controls.Add(Me.tabRegistry)
        Me.tabSettings.Controls.Add(Me.tabSYS)
        Me.tabSettings.Controls.Add(Me.tabXIP)
        Me.tabSettings.Controls.Add(Me.tabBuild)
        Me.tabSettings.Controls.Add(Me.tabPackaging)
        Me.tabSettings.Controls.Add(Me.tabPkgUtilities)
        Me.tabSettings.Controls.Add(Me.tabUserUtilities)
        Me.tabSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabSettings.Location = New System.Drawing.Point(0, 0)
        Me.tabSettings.Multiline = True
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(563, 432)
        Me.tabSettings.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabSettings.TabIndex = 1
        '
        'tabGroup
        '
        Me.tabGroup.Controls.Add(Me.gbRecmod)
        Me.tabGroup.Controls.Add(Me.gbConfugurations)
        Me.tabGroup.Controls.Add(Me.gbTree)
        Me.tabGroup.Location = New System.Drawing.Point(4, 40)
        Me.tabGroup.Name = "tabGroup"
        Me.tabGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGroup.Size = New System.Drawing.Size(555, 388)
        Me.tabGroup.TabIndex = 0
        Me.tabGroup.Text = "Пакеты и конфигурации"
        Me.tabGroup.UseVisualStyleBackColor = True
        '
        'gbRecmod
        '
        Me.gbRecmod.Controls.Add(Me.rbRecmodAll)
        Me.gbRecmod.Controls.Add(Me.rbRecmodLibs)
        Me.gbRecmod.Location = New System.Drawing.Point(6, 271)
        Me.gbRecmod.Name = "gbRecmod"
        Me.gbRecmod.Size = New System.Drawing.Size(365, 61)
        Me.gbRecmod.TabIndex = 3
        Me.gbRecmod.TabStop = False
        Me.gbRecmod.Text = "RECMOD ( контекстное меню пакета )"
        '
        'rbRecmodAll
        '
        Me.rbRecmodAll.AutoSize = True
        Me.rbRecmodAll.Location = New System.Drawing.Point(8, 37)
        Me.rbRecmodAll.Name = "rbRecmodAll"
        Me.rbRecmodAll.Size = New System.Drawing.Size(343, 17)
        Me.rbRecmodAll.TabIndex = 1
        Me.rbRecmodAll.TabStop = True
        Me.rbRecmodAll.Text = "Реконструировать или добавлять в список все модули пакета"
        Me.rbRecmodAll.UseVisualStyleBackColor = True
        '
        'rbRecmodLibs
        '
        Me.rbRecmodLibs.AutoSize = True
        Me.rbRecmodLibs.Location = New System.Drawing.Point(8, 18)
        Me.rbRecmodLibs.Name = "rbRecmodLibs"
        Me.rbRecmodLibs.Size = New System.Drawing.Size(344, 17)
        Me.rbRecmodLibs.TabIndex = 0
        Me.rbRecmodLibs.TabStop = True
        Me.rbRecmodLibs.Text = "Реконструировать или добавлять в список только библиотеки"
        Me.rbRecmodLibs.UseVisualStyleBackColor = True
        '
        'gbConfugurations
        '
        Me.gbConfugurations.Controls.Add(Me.chkTreeSearchDefConfig)
        Me.gbConfugurations.Controls.Add(Me.chkTreeNodesCheckSwitchesDisableSave)
        Me.gbConfugurations.Location = New System.Drawing.Point(6, 3)
        Me.gbConfugurations.Name = "gbConfugurations"
        Me.gbConfugurations.Size = New System.Drawing.Size(543, 70)
        Me.gbConfugurations.TabIndex = 2
        Me.gbConfugurations.TabStop = False
        Me.gbConfugurations.Text = "Конфигурации"
        '
        'chkTreeSearchDefConfig
        '
        Me.chkTreeSearchDefConfig.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeSearchDefConfig.Location = New System.Drawing.Point(8, 15)
        Me.chkTreeSearchDefConfig.Name = "chkTreeSearchDefConfig"
        Me.chkTreeSearchDefConfig.Size = New System.Drawing.Size(522, 20)
        Me.chkTreeSearchDefConfig.TabIndex = 0
        Me.chkTreeSearchDefConfig.Text = "При старте искать и загружать конфигурацию пакетов по умолчанию"
        Me.chkTreeSearchDefConfig.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeSearchDefConfig.UseVisualStyleBackColor = True
        '
        'chkTreeNodesCheckSwitchesDisableSave
        '
        Me.chkTreeNodesCheckSwitchesDisableSave.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeNodesCheckSwitchesDisableSave.Location = New System.Drawing.Point(8, 36)
        Me.chkTreeNodesCheckSwitchesDisableSave.Name = "chkTreeNodesCheckSwitchesDisableSave"
        Me.chkTreeNodesCheckSwitchesDisableSave.Size = New System.Drawing.Size(498, 30)
        Me.chkTreeNodesCheckSwitchesDisableSave.TabIndex = 6
        Me.chkTreeNodesCheckSwitchesDisableSave.Text = "Запрещать сохранение конфигурации, если обнаружены пустые группы или группы-перек" & _
        "лючатели, содержащие только один объект" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkTreeNodesCheckSwitchesDisableSave.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeNodesCheckSwitchesDisableSave.UseVisualStyleBackColor = True
        '
        'gbTree
        '
        Me.gbTree.Controls.Add(Me.chkTreeShowDsmVersion)
        Me.gbTree.Controls.Add(Me.chkTreeShowHtcVersion)
        Me.gbTree.Controls.Add(Me.chkTreeShowDamaged)
        Me.gbTree.Controls.Add(Me.chkTreeNodesCheckSwitches)
        Me.gbTree.Controls.Add(Me.chkTreeShowDefPkg)
        Me.gbTree.Controls.Add(Me.chkTreeAutosort)
        Me.gbTree.Controls.Add(Me.chkTreeRemGrpWarning)
        Me.gbTree.Controls.Add(Me.chkTreeRemPkgWarning)
        Me.gbTree.Location = New System.Drawing.Point(6, 74)
        Me.gbTree.Name = "gbTree"
        Me.gbTree.Size = New System.Drawing.Size(543, 191)
        Me.gbTree.TabIndex = 1
        Me.gbTree.TabStop = False
        Me.gbTree.Text = "Пакеты"
        '
        'chkTreeShowDsmVersion
        '
        Me.chkTreeShowDsmVersion.AutoSize = True
        Me.chkTreeShowDsmVersion.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowDsmVersion.Location = New System.Drawing.Point(8, 166)
        Me.chkTreeShowDsmVersion.Name = "chkTreeShowDsmVersion"
        Me.chkTreeShowDsmVersion.Size = New System.Drawing.Size(282, 17)
        Me.chkTreeShowDsmVersion.TabIndex = 9
        Me.chkTreeShowDsmVersion.Text = "Показывать версию DSM пакета в окне описания"
        Me.chkTreeShowDsmVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowDsmVersion.UseVisualStyleBackColor = True
        '
        'chkTreeShowHtcVersion
        '
        Me.chkTreeShowHtcVersion.AutoSize = True
        Me.chkTreeShowHtcVersion.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowHtcVersion.Location = New System.Drawing.Point(8, 146)
        Me.chkTreeShowHtcVersion.Name = "chkTreeShowHtcVersion"
        Me.chkTreeShowHtcVersion.Size = New System.Drawing.Size(286, 17)
        Me.chkTreeShowHtcVersion.TabIndex = 8
        Me.chkTreeShowHtcVersion.Text = "Показывать версию пакетов HTC в окне описания"
        Me.chkTreeShowHtcVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowHtcVersion.UseVisualStyleBackColor = True
        '
        'chkTreeShowDamaged
        '
        Me.chkTreeShowDamaged.AutoSize = True
        Me.chkTreeShowDamaged.Location = New System.Drawing.Point(8, 15)
        Me.chkTreeShowDamaged.Name = "chkTreeShowDamaged"
        Me.chkTreeShowDamaged.Size = New System.Drawing.Size(454, 17)
        Me.chkTreeShowDamaged.TabIndex = 1
        Me.chkTreeShowDamaged.Text = "Обозначать восклицательным знаком пакеты с повреждёнными или пустыми DSM"
        Me.chkTreeShowDamaged.UseVisualStyleBackColor = True
        '
        'chkTreeNodesCheckSwitches
        '
        Me.chkTreeNodesCheckSwitches.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeNodesCheckSwitches.Location = New System.Drawing.Point(8, 95)
        Me.chkTreeNodesCheckSwitches.Name = "chkTreeNodesCheckSwitches"
        Me.chkTreeNodesCheckSwitches.Size = New System.Drawing.Size(492, 33)
        Me.chkTreeNodesCheckSwitches.TabIndex = 5
        Me.chkTreeNodesCheckSwitches.Text = "Проверять количество объектов в группах-переключателях при удалении объектов и п" & _
        "ри сохранении конфигурации"
        Me.chkTreeNodesCheckSwitches.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeNodesCheckSwitches.UseVisualStyleBackColor = True
        '
        'chkTreeShowDefPkg
        '
        Me.chkTreeShowDefPkg.AutoSize = True
        Me.chkTreeShowDefPkg.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowDefPkg.Location = New System.Drawing.Point(8, 34)
        Me.chkTreeShowDefPkg.Name = "chkTreeShowDefPkg"
        Me.chkTreeShowDefPkg.Size = New System.Drawing.Size(234, 17)
        Me.chkTreeShowDefPkg.TabIndex = 2
        Me.chkTreeShowDefPkg.Text = "Показывать несгруппированные пакеты"
        Me.chkTreeShowDefPkg.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeShowDefPkg.UseVisualStyleBackColor = True
        '
        'chkTreeAutosort
        '
        Me.chkTreeAutosort.AutoSize = True
        Me.chkTreeAutosort.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeAutosort.Location = New System.Drawing.Point(8, 126)
        Me.chkTreeAutosort.Name = "chkTreeAutosort"
        Me.chkTreeAutosort.Size = New System.Drawing.Size(325, 17)
        Me.chkTreeAutosort.TabIndex = 7
        Me.chkTreeAutosort.Text = "Автоматически сортировать группы и пакеты по алфавиту"
        Me.chkTreeAutosort.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeAutosort.UseVisualStyleBackColor = True
        '
        'chkTreeRemGrpWarning
        '
        Me.chkTreeRemGrpWarning.AutoSize = True
        Me.chkTreeRemGrpWarning.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeRemGrpWarning.Location = New System.Drawing.Point(8, 74)
        Me.chkTreeRemGrpWarning.Name = "chkTreeRemGrpWarning"
        Me.chkTreeRemGrpWarning.Size = New System.Drawing.Size(280, 17)
        Me.chkTreeRemGrpWarning.TabIndex = 4
        Me.chkTreeRemGrpWarning.Text = "Запрашивать подтвеждение при удалении группы"
        Me.chkTreeRemGrpWarning.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeRemGrpWarning.UseVisualStyleBackColor = True
        '
        'chkTreeRemPkgWarning
        '
        Me.chkTreeRemPkgWarning.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeRemPkgWarning.Location = New System.Drawing.Point(8, 54)
        Me.chkTreeRemPkgWarning.Name = "chkTreeRemPkgWarning"
        Me.chkTreeRemPkgWarning.Size = New System.Drawing.Size(473, 19)
        Me.chkTreeRemPkgWarning.TabIndex = 3
        Me.chkTreeRemPkgWarning.Text = "Запрашивать подтвеждение при исключении пакета из сгруппированных"
        Me.chkTreeRemPkgWarning.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTreeRemPkgWarning.UseVisualStyleBackColor = True
        '
        'tabDSM
        '
        Me.tabDSM.Controls.Add(Me.gbVersion)
        Me.tabDSM.Location = New System.Drawing.Point(4, 40)
        Me.tabDSM.Name = "tabDSM"
        Me.tabDSM.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDSM.Size = New System.Drawing.Size(555, 388)
        Me.tabDSM.TabIndex = 1
        Me.tabDSM.Text = "DSM"
        Me.tabDSM.UseVisualStyleBackColor = True
        '
        'gbVersion
        '
        Me.gbVersion.Controls.Add(Me.chkSetFilesAttributes)
        Me.gbVersion.Controls.Add(Me.chkAddOEMCert)
        Me.gbVersion.Controls.Add(Me.Label6)
        Me.gbVersion.Controls.Add(Me.Label5)
        Me.gbVersion.Controls.Add(Me.Label1)
        Me.gbVersion.Controls.Add(Me.txtIntVerBuild)
        Me.gbVersion.Controls.Add(Me.Label2)
        Me.gbVersion.Controls.Add(Me.txtIntVerQfe)
        Me.gbVersion.Controls.Add(Me.Label3)
        Me.gbVersion.Controls.Add(Me.txtIntVerMinor)
        Me.gbVersion.Controls.Add(Me.Label4)
        Me.gbVersion.Controls.Add(Me.txtIntVerMajor)
        Me.gbVersion.Controls.Add(Me.lblPkgFilesExclude)
        Me.gbVersion.Controls.Add(Me.txtPkgFilesExclude)
        Me.gbVersion.Controls.Add(Me.lblPlatformId)
        Me.gbVersion.Controls.Add(Me.txtPlatformId)
        Me.gbVersion.Controls.Add(Me.lblOSVer)
        Me.gbVersion.Controls.Add(Me.txtOSVer)
        Me.gbVersion.Controls.Add(Me.lblCPU)
        Me.gbVersion.Controls.Add(Me.cmbCPU)
        Me.gbVersion.Controls.Add(Me.rbVersionCustom)
        Me.gbVersion.Controls.Add(Me.lblPkgVerBuild)
        Me.gbVersion.Controls.Add(Me.txtPkgVerBuild)
        Me.gbVersion.Controls.Add(Me.lblPkgVerQfe)
        Me.gbVersion.Controls.Add(Me.txtPkgVerQfe)
        Me.gbVersion.Controls.Add(Me.lblPkgVerMinor)
        Me.gbVersion.Controls.Add(Me.txtPkgVerMinor)
        Me.gbVersion.Controls.Add(Me.lblPkgVerMajor)
        Me.gbVersion.Controls.Add(Me.txtPkgVerMajor)
        Me.gbVersion.Controls.Add(Me.rbVersionMSXIPKernel)
        Me.gbVersion.Controls.Add(Me.rbVersionOS)
        Me.gbVersion.Location = New System.Drawing.Point(6, 6)
        Me.gbVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.gbVersion.Name = "gbVersion"
        Me.gbVersion.Size = New System.Drawing.Size(543, 347)
        Me.gbVersion.TabIndex = 0
        Me.gbVersion.TabStop = False
        Me.gbVersion.Text = "Данные для автопостроения пакета"
        '
        'chkSetFilesAttributes
        '
        Me.chkSetFilesAttributes.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetFilesAttributes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkSetFilesAttributes.Location = New System.Drawing.Point(271, 174)
        Me.chkSetFilesAttributes.Name = "chkSetFilesAttributes"
        Me.chkSetFilesAttributes.Size = New System.Drawing.Size(266, 44)
        Me.chkSetFilesAttributes.TabIndex = 17
        Me.chkSetFilesAttributes.Text = "Автоматически устанавливать атрибуты S и H для модулей и файлов в соответствии с " & _
        "записями в DSM"
        Me.chkSetFilesAttributes.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetFilesAttributes.UseVisualStyleBackColor = True
        '
        'chkAddOEMCert
        '
        Me.chkAddOEMCert.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAddOEMCert.Location = New System.Drawing.Point(271, 143)
        Me.chkAddOEMCert.Name = "chkAddOEMCert"
        Me.chkAddOEMCert.Size = New System.Drawing.Size(266, 31)
        Me.chkAddOEMCert.TabIndex = 16
        Me.chkAddOEMCert.Text = "При сборке пустых или поврежденных DSM автоматически добавлять сертификат OEM"
        Me.chkAddOEMCert.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAddOEMCert.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(6, 165)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(257, 16)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Версия интерфейса"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(6, 109)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(257, 16)
        Me.Label5.TabIndex = 60
        Me.Label5.Text = "Версия"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(134, 180)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 16)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Build number"
        '
        'txtIntVerBuild
        '
        Me.txtIntVerBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntVerBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntVerBuild.Location = New System.Drawing.Point(134, 195)
        Me.txtIntVerBuild.MaxLength = 5
        Me.txtIntVerBuild.Name = "txtIntVerBuild"
        Me.txtIntVerBuild.Size = New System.Drawing.Size(65, 20)
        Me.txtIntVerBuild.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(198, 180)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "QFE Level"
        '
        'txtIntVerQfe
        '
        Me.txtIntVerQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntVerQfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntVerQfe.Location = New System.Drawing.Point(198, 195)
        Me.txtIntVerQfe.MaxLength = 5
        Me.txtIntVerQfe.Name = "txtIntVerQfe"
        Me.txtIntVerQfe.Size = New System.Drawing.Size(65, 20)
        Me.txtIntVerQfe.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(70, 180)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Minor"
        '
        'txtIntVerMinor
        '
        Me.txtIntVerMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntVerMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntVerMinor.Location = New System.Drawing.Point(70, 195)
        Me.txtIntVerMinor.MaxLength = 5
        Me.txtIntVerMinor.Name = "txtIntVerMinor"
        Me.txtIntVerMinor.Size = New System.Drawing.Size(65, 20)
        Me.txtIntVerMinor.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(6, 180)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Major"
        '
        'txtIntVerMajor
        '
        Me.txtIntVerMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIntVerMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtIntVerMajor.Location = New System.Drawing.Point(6, 195)
        Me.txtIntVerMajor.MaxLength = 5
        Me.txtIntVerMajor.Name = "txtIntVerMajor"
        Me.txtIntVerMajor.Size = New System.Drawing.Size(65, 20)
        Me.txtIntVerMajor.TabIndex = 10
        '
        'lblPkgFilesExclude
        '
        Me.lblPkgFilesExclude.AutoSize = True
        Me.lblPkgFilesExclude.Location = New System.Drawing.Point(276, 19)
        Me.lblPkgFilesExclude.Name = "lblPkgFilesExclude"
        Me.lblPkgFilesExclude.Size = New System.Drawing.Size(150, 13)
        Me.lblPkgFilesExclude.TabIndex = 14
        Me.lblPkgFilesExclude.Text = "Не включать в пакет файлы"
        '
        'txtPkgFilesExclude
        '
        Me.txtPkgFilesExclude.AcceptsReturn = True
        Me.txtPkgFilesExclude.Location = New System.Drawing.Point(271, 35)
        Me.txtPkgFilesExclude.Multiline = True
        Me.txtPkgFilesExclude.Name = "txtPkgFilesExclude"
        Me.txtPkgFilesExclude.Size = New System.Drawing.Size(266, 105)
        Me.txtPkgFilesExclude.TabIndex = 15
        '
        'lblPlatformId
        '
        Me.lblPlatformId.AutoSize = True
        Me.lblPlatformId.Location = New System.Drawing.Point(131, 84)
        Me.lblPlatformId.Name = "lblPlatformId"
        Me.lblPlatformId.Size = New System.Drawing.Size(62, 13)
        Me.lblPlatformId.TabIndex = 48
        Me.lblPlatformId.Text = "Platform ID:"
        '
        'txtPlatformId
        '
        Me.txtPlatformId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlatformId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPlatformId.Location = New System.Drawing.Point(196, 82)
        Me.txtPlatformId.Name = "txtPlatformId"
        Me.txtPlatformId.Size = New System.Drawing.Size(69, 20)
        Me.txtPlatformId.TabIndex = 5
        '
        'lblOSVer
        '
        Me.lblOSVer.AutoSize = True
        Me.lblOSVer.Location = New System.Drawing.Point(3, 84)
        Me.lblOSVer.Name = "lblOSVer"
        Me.lblOSVer.Size = New System.Drawing.Size(65, 13)
        Me.lblOSVer.TabIndex = 46
        Me.lblOSVer.Text = "Версия ОС:"
        '
        'txtOSVer
        '
        Me.txtOSVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOSVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtOSVer.Location = New System.Drawing.Point(68, 82)
        Me.txtOSVer.Name = "txtOSVer"
        Me.txtOSVer.Size = New System.Drawing.Size(62, 20)
        Me.txtOSVer.TabIndex = 4
        '
        'lblCPU
        '
        Me.lblCPU.AutoSize = True
        Me.lblCPU.Location = New System.Drawing.Point(131, 58)
        Me.lblCPU.Name = "lblCPU"
        Me.lblCPU.Size = New System.Drawing.Size(32, 13)
        Me.lblCPU.TabIndex = 44
        Me.lblCPU.Text = "CPU:"
        '
        'cmbCPU
        '
        Me.cmbCPU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCPU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbCPU.FormattingEnabled = True
        Me.cmbCPU.Location = New System.Drawing.Point(196, 55)
        Me.cmbCPU.Name = "cmbCPU"
        Me.cmbCPU.Size = New System.Drawing.Size(69, 21)
        Me.cmbCPU.TabIndex = 3
        '
        'rbVersionCustom
        '
        Me.rbVersionCustom.AutoSize = True
        Me.rbVersionCustom.Location = New System.Drawing.Point(11, 56)
        Me.rbVersionCustom.Name = "rbVersionCustom"
        Me.rbVersionCustom.Size = New System.Drawing.Size(101, 17)
        Me.rbVersionCustom.TabIndex = 2
        Me.rbVersionCustom.Text = "Использовать:"
        Me.rbVersionCustom.UseVisualStyleBackColor = True
        '
        'lblPkgVerBuild
        '
        Me.lblPkgVerBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPkgVerBuild.Location = New System.Drawing.Point(134, 124)
        Me.lblPkgVerBuild.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblPkgVerBuild.Name = "lblPkgVerBuild"
        Me.lblPkgVerBuild.Size = New System.Drawing.Size(65, 16)
        Me.lblPkgVerBuild.TabIndex = 31
        Me.lblPkgVerBuild.Text = "Build number"
        '
        'txtPkgVerBuild
        '
        Me.txtPkgVerBuild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerBuild.Location = New System.Drawing.Point(134, 139)
        Me.txtPkgVerBuild.MaxLength = 5
        Me.txtPkgVerBuild.Name = "txtPkgVerBuild"
        Me.txtPkgVerBuild.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerBuild.TabIndex = 8
        '
        'lblPkgVerQfe
        '
        Me.lblPkgVerQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPkgVerQfe.Location = New System.Drawing.Point(198, 124)
        Me.lblPkgVerQfe.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblPkgVerQfe.Name = "lblPkgVerQfe"
        Me.lblPkgVerQfe.Size = New System.Drawing.Size(65, 16)
        Me.lblPkgVerQfe.TabIndex = 29
        Me.lblPkgVerQfe.Text = "QFE Level"
        '
        'txtPkgVerQfe
        '
        Me.txtPkgVerQfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerQfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerQfe.Location = New System.Drawing.Point(198, 139)
        Me.txtPkgVerQfe.MaxLength = 5
        Me.txtPkgVerQfe.Name = "txtPkgVerQfe"
        Me.txtPkgVerQfe.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerQfe.TabIndex = 9
        '
        'lblPkgVerMinor
        '
        Me.lblPkgVerMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPkgVerMinor.Location = New System.Drawing.Point(70, 124)
        Me.lblPkgVerMinor.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblPkgVerMinor.Name = "lblPkgVerMinor"
        Me.lblPkgVerMinor.Size = New System.Drawing.Size(65, 16)
        Me.lblPkgVerMinor.TabIndex = 27
        Me.lblPkgVerMinor.Text = "Minor"
        '
        'txtPkgVerMinor
        '
        Me.txtPkgVerMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerMinor.Location = New System.Drawing.Point(70, 139)
        Me.txtPkgVerMinor.MaxLength = 5
        Me.txtPkgVerMinor.Name = "txtPkgVerMinor"
        Me.txtPkgVerMinor.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerMinor.TabIndex = 7
        '
        'lblPkgVerMajor
        '
        Me.lblPkgVerMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPkgVerMajor.Location = New System.Drawing.Point(6, 124)
        Me.lblPkgVerMajor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPkgVerMajor.Name = "lblPkgVerMajor"
        Me.lblPkgVerMajor.Size = New System.Drawing.Size(65, 16)
        Me.lblPkgVerMajor.TabIndex = 25
        Me.lblPkgVerMajor.Text = "Major"
        '
        'txtPkgVerMajor
        '
        Me.txtPkgVerMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPkgVerMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPkgVerMajor.Location = New System.Drawing.Point(6, 139)
        Me.txtPkgVerMajor.MaxLength = 5
        Me.txtPkgVerMajor.Name = "txtPkgVerMajor"
        Me.txtPkgVerMajor.Size = New System.Drawing.Size(65, 20)
        Me.txtPkgVerMajor.TabIndex = 6
        '
        'rbVersionMSXIPKernel
        '
        Me.rbVersionMSXIPKernel.AutoSize = True
        Me.rbVersionMSXIPKernel.Location = New System.Drawing.Point(11, 36)
        Me.rbVersionMSXIPKernel.Name = "rbVersionMSXIPKernel"
        Me.rbVersionMSXIPKernel.Size = New System.Drawing.Size(198, 17)
        Me.rbVersionMSXIPKernel.TabIndex = 1
        Me.rbVersionMSXIPKernel.Text = "Загружать из пакета MSXIPKernel"
        Me.rbVersionMSXIPKernel.UseVisualStyleBackColor = True
        '
        'rbVersionOS
        '
        Me.rbVersionOS.AutoSize = True
        Me.rbVersionOS.Checked = True
        Me.rbVersionOS.Location = New System.Drawing.Point(11, 17)
        Me.rbVersionOS.Name = "rbVersionOS"
        Me.rbVersionOS.Size = New System.Drawing.Size(150, 17)
        Me.rbVersionOS.TabIndex = 0
        Me.rbVersionOS.TabStop = True
        Me.rbVersionOS.Text = "Загружать из пакета OS"
        Me.rbVersionOS.UseVisualStyleBackColor = True
        '
        'tabTimeBomb
        '
        Me.tabTimeBomb.Controls.Add(Me.lblTimeBomb)
        Me.tabTimeBomb.Controls.Add(Me.rbTimeBombSign)
        Me.tabTimeBomb.Controls.Add(Me.rbTimeBombAuto)
        Me.tabTimeBomb.Controls.Add(Me.lblTimeBombRelPath)
        Me.tabTimeBomb.Controls.Add(Me.btnTimebombRelPath)
        Me.tabTimeBomb.Controls.Add(Me.txtTimebombRelPath)
        Me.tabTimeBomb.Controls.Add(Me.grdTimeBomb)
        Me.tabTimeBomb.Location = New System.Drawing.Point(4, 40)
        Me.tabTimeBomb.Name = "tabTimeBomb"
        Me.tabTimeBomb.Size = New System.Drawing.Size(555, 388)
        Me.tabTimeBomb.TabIndex = 6
        Me.tabTimeBomb.Text = "Тайм-бомба"
        Me.tabTimeBomb.UseVisualStyleBackColor = True
        '
        'lblTimeBomb
        '
        Me.lblTimeBomb.AutoSize = True
        Me.lblTimeBomb.Location = New System.Drawing.Point(8, 11)
        Me.lblTimeBomb.Name = "lblTimeBomb"
        Me.lblTimeBomb.Size = New System.Drawing.Size(206, 13)
        Me.lblTimeBomb.TabIndex = 9
        Me.lblTimeBomb.Text = "Для поиска тайм-бомбы использовать"
        '
        'rbTimeBombSign
        '
        Me.rbTimeBombSign.AutoSize = True
        Me.rbTimeBombSign.Location = New System.Drawing.Point(11, 55)
        Me.rbTimeBombSign.Name = "rbTimeBombSign"
        Me.rbTimeBombSign.Size = New System.Drawing.Size(175, 17)
        Me.rbTimeBombSign.TabIndex = 8
        Me.rbTimeBombSign.TabStop = True
        Me.rbTimeBombSign.Text = "Поиск по точным сигнатурам"
        Me.rbTimeBombSign.UseVisualStyleBackColor = True
        '
        'rbTimeBombAuto
        '
        Me.rbTimeBombAuto.AutoSize = True
        Me.rbTimeBombAuto.Location = New System.Drawing.Point(11, 32)
        Me.rbTimeBombAuto.Name = "rbTimeBombAuto"
        Me.rbTimeBombAuto.Size = New System.Drawing.Size(79, 17)
        Me.rbTimeBombAuto.TabIndex = 7
        Me.rbTimeBombAuto.TabStop = True
        Me.rbTimeBombAuto.Text = "Автопоиск"
        Me.rbTimeBombAuto.UseVisualStyleBackColor = True
        '
        'lblTimeBombRelPath
        '
        Me.lblTimeBombRelPath.AutoSize = True
        Me.lblTimeBombRelPath.Location = New System.Drawing.Point(8, 335)
        Me.lblTimeBombRelPath.Name = "lblTimeBombRelPath"
        Me.lblTimeBombRelPath.Size = New System.Drawing.Size(112, 13)
        Me.lblTimeBombRelPath.TabIndex = 6
        Me.lblTimeBombRelPath.Text = "Относительный путь"
        '
        'btnTimebombRelPath
        '
        Me.btnTimebombRelPath.AutoSize = True
        Me.btnTimebombRelPath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnTimebombRelPath.Enabled = False
        Me.btnTimebombRelPath.Image = My.Resources.Resources.Explorer1
        Me.btnTimebombRelPath.Location = New System.Drawing.Point(487, 330)
        Me.btnTimebombRelPath.Name = "btnTimebombRelPath"
        Me.btnTimebombRelPath.Size = New System.Drawing.Size(22, 22)
        Me.btnTimebombRelPath.TabIndex = 5
        Me.btnTimebombRelPath.UseVisualStyleBackColor = True
        '
        'txtTimebombRelPath
        '
        Me.txtTimebombRelPath.Enabled = False
        Me.txtTimebombRelPath.Location = New System.Drawing.Point(124, 332)
        Me.txtTimebombRelPath.Name = "txtTimebombRelPath"
        Me.txtTimebombRelPath.Size = New System.Drawing.Size(357, 20)
        Me.txtTimebombRelPath.TabIndex = 4
        '
        'grdTimeBomb
        '
        Me.grdTimeBomb.AllowUserToResizeRows = False
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeBomb.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle33
        Me.grdTimeBomb.ColumnHeadersHeight = 22
        Me.grdTimeBomb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdTimeBomb.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnData, Me.clnChange})
        Me.grdTimeBomb.Location = New System.Drawing.Point(0, 78)
        Me.grdTimeBomb.Name = "grdTimeBomb"
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeBomb.RowHeadersDefaultCellStyle = DataGridViewCellStyle40
        Me.grdTimeBomb.RowHeadersWidth = 22
        Me.grdTimeBomb.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeBomb.RowsDefaultCellStyle = DataGridViewCellStyle39
        Me.grdTimeBomb.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeBomb.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeBomb.Size = New System.Drawing.Size(555, 247)
        Me.grdTimeBomb.TabIndex = 2
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.clnData.DefaultCellStyle = DataGridViewCellStyle1
        Me.clnData.HeaderText = "Искать сигнатуры"
        Me.clnData.Name = "clnData"
        Me.clnData.Width = 250
        DataGridViewCellStyle47.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.clnChange.DefaultCellStyle = DataGridViewCellStyle47
        Me.clnChange.HeaderText = "Предлагать замену на"
        Me.clnChange.Name = "clnChange"
        Me.clnChange.Width = 250
        '
        'tabRegistry
        '
        Me.tabRegistry.Controls.Add(Me.chkRguIgnoreProvxmlErrors)
        Me.tabRegistry.Controls.Add(Me.chkRguImportProvxml)
        Me.tabRegistry.Controls.Add(Me.chkRguShowCanonical)
        Me.tabRegistry.Location = New System.Drawing.Point(4, 40)
        Me.tabRegistry.Name = "tabRegistry"
        Me.tabRegistry.Size = New System.Drawing.Size(555, 388)
        Me.tabRegistry.TabIndex = 7
        Me.tabRegistry.Text = "Предв.  просмотр реестра"
        Me.tabRegistry.UseVisualStyleBackColor = True
        '
        'chkRguIgnoreProvxmlErrors
        '
        Me.chkRguIgnoreProvxmlErrors.AutoSize = True
        Me.chkRguIgnoreProvxmlErrors.Location = New System.Drawing.Point(29, 60)
        Me.chkRguIgnoreProvxmlErrors.Name = "chkRguIgnoreProvxmlErrors"
        Me.chkRguIgnoreProvxmlErrors.Size = New System.Drawing.Size(224, 17)
        Me.chkRguIgnoreProvxmlErrors.TabIndex = 2
        Me.chkRguIgnoreProvxmlErrors.Text = "Игнорировать ошибки импорта provxml"
        Me.chkRguIgnoreProvxmlErrors.UseVisualStyleBackColor = True
        '
        'chkRguImportProvxml
        '
        Me.chkRguImportProvxml.AutoSize = True
        Me.chkRguImportProvxml.Location = New System.Drawing.Point(8, 37)
        Me.chkRguImportProvxml.Name = "chkRguImportProvxml"
        Me.chkRguImportProvxml.Size = New System.Drawing.Size(399, 17)
        Me.chkRguImportProvxml.TabIndex = 1
        Me.chkRguImportProvxml.Text = "Импортировать файлы provxml при предварительном просмотре реестра"
        Me.chkRguImportProvxml.UseVisualStyleBackColor = True
        '
        'chkRguShowCanonical
        '
        Me.chkRguShowCanonical.AutoSize = True
        Me.chkRguShowCanonical.Location = New System.Drawing.Point(8, 14)
        Me.chkRguShowCanonical.Name = "chkRguShowCanonical"
        Me.chkRguShowCanonical.Size = New System.Drawing.Size(261, 17)
        Me.chkRguShowCanonical.TabIndex = 0
        Me.chkRguShowCanonical.Text = "Показывать параметры в каноническом виде"
        Me.chkRguShowCanonical.UseVisualStyleBackColor = True
        '
        'tabSYS
        '
        Me.tabSYS.Controls.Add(Me.chkSYSPortShowAllPackages)
        Me.tabSYS.Controls.Add(Me.chkSYSPortSysBackup)
        Me.tabSYS.Controls.Add(Me.chkSYSPortCopyIniflashfiles)
        Me.tabSYS.Controls.Add(Me.chkSYSPortUseOldPackagesCif)
        Me.tabSYS.Controls.Add(Me.chkSYSPortUseOldPackagesSof)
        Me.tabSYS.Location = New System.Drawing.Point(4, 40)
        Me.tabSYS.Name = "tabSYS"
        Me.tabSYS.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSYS.Size = New System.Drawing.Size(555, 388)
        Me.tabSYS.TabIndex = 9
        Me.tabSYS.Text = "Портирование SYS"
        Me.tabSYS.UseVisualStyleBackColor = True
        '
        'chkSYSPortShowAllPackages
        '
        Me.chkSYSPortShowAllPackages.AutoSize = True
        Me.chkSYSPortShowAllPackages.Location = New System.Drawing.Point(8, 14)
        Me.chkSYSPortShowAllPackages.Name = "chkSYSPortShowAllPackages"
        Me.chkSYSPortShowAllPackages.Size = New System.Drawing.Size(379, 17)
        Me.chkSYSPortShowAllPackages.TabIndex = 16
        Me.chkSYSPortShowAllPackages.Text = "Показывать пакеты с несоответствующими LANG, DPI, RESH, RESV"
        Me.chkSYSPortShowAllPackages.UseVisualStyleBackColor = True
        '
        'chkSYSPortSysBackup
        '
        Me.chkSYSPortSysBackup.AutoSize = True
        Me.chkSYSPortSysBackup.Checked = True
        Me.chkSYSPortSysBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSYSPortSysBackup.Location = New System.Drawing.Point(8, 106)
        Me.chkSYSPortSysBackup.Name = "chkSYSPortSysBackup"
        Me.chkSYSPortSysBackup.Size = New System.Drawing.Size(197, 17)
        Me.chkSYSPortSysBackup.TabIndex = 15
        Me.chkSYSPortSysBackup.Text = "Создавать резервную копию SYS"
        Me.chkSYSPortSysBackup.UseVisualStyleBackColor = True
        '
        'chkSYSPortCopyIniflashfiles
        '
        Me.chkSYSPortCopyIniflashfiles.AutoSize = True
        Me.chkSYSPortCopyIniflashfiles.Checked = True
        Me.chkSYSPortCopyIniflashfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSYSPortCopyIniflashfiles.Location = New System.Drawing.Point(8, 83)
        Me.chkSYSPortCopyIniflashfiles.Name = "chkSYSPortCopyIniflashfiles"
        Me.chkSYSPortCopyIniflashfiles.Size = New System.Drawing.Size(255, 17)
        Me.chkSYSPortCopyIniflashfiles.TabIndex = 14
        Me.chkSYSPortCopyIniflashfiles.Text = "Переносить initflashfiles.txt из старых пакетов"
        Me.chkSYSPortCopyIniflashfiles.UseVisualStyleBackColor = True
        '
        'chkSYSPortUseOldPackagesCif
        '
        Me.chkSYSPortUseOldPackagesCif.AutoSize = True
        Me.chkSYSPortUseOldPackagesCif.Location = New System.Drawing.Point(8, 60)
        Me.chkSYSPortUseOldPackagesCif.Name = "chkSYSPortUseOldPackagesCif"
        Me.chkSYSPortUseOldPackagesCif.Size = New System.Drawing.Size(242, 17)
        Me.chkSYSPortUseOldPackagesCif.TabIndex = 13
        Me.chkSYSPortUseOldPackagesCif.Text = "Оставлять packages.cif из старых пакетов"
        Me.chkSYSPortUseOldPackagesCif.UseVisualStyleBackColor = True
        '
        'chkSYSPortUseOldPackagesSof
        '
        Me.chkSYSPortUseOldPackagesSof.AutoSize = True
        Me.chkSYSPortUseOldPackagesSof.Location = New System.Drawing.Point(8, 37)
        Me.chkSYSPortUseOldPackagesSof.Name = "chkSYSPortUseOldPackagesSof"
        Me.chkSYSPortUseOldPackagesSof.Size = New System.Drawing.Size(245, 17)
        Me.chkSYSPortUseOldPackagesSof.TabIndex = 12
        Me.chkSYSPortUseOldPackagesSof.Text = "Оставлять packages.sof из старых пакетов"
        Me.chkSYSPortUseOldPackagesSof.UseVisualStyleBackColor = True
        '
        'tabXIP
        '
        Me.tabXIP.Controls.Add(Me.chkXipCheckCertsOff)
        Me.tabXIP.Controls.Add(Me.chkXipRunCmd)
        Me.tabXIP.Controls.Add(Me.btnXipCmdPath)
        Me.tabXIP.Controls.Add(Me.txtXipCmdPath)
        Me.tabXIP.Controls.Add(Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu)
        Me.tabXIP.Controls.Add(Me.chkXipCeComprDllReplace)
        Me.tabXIP.Controls.Add(Me.btnXipCeComprDllPath)
        Me.tabXIP.Controls.Add(Me.txtXipCeComprDllPath)
        Me.tabXIP.Controls.Add(Me.chkXipBuildBootHVChangeLang)
        Me.tabXIP.Controls.Add(Me.chkXipBuildBootHV)
        Me.tabXIP.Controls.Add(Me.chkXipNotMoveNkRam)
        Me.tabXIP.Controls.Add(Me.chkXipPortRemoveReloc)
        Me.tabXIP.Controls.Add(Me.chkXipPortRemoveDllGap)
        Me.tabXIP.Controls.Add(Me.gbXipRemoveFiles)
        Me.tabXIP.Controls.Add(Me.gbXipType)
        Me.tabXIP.Location = New System.Drawing.Point(4, 40)
        Me.tabXIP.Name = "tabXIP"
        Me.tabXIP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXIP.Size = New System.Drawing.Size(555, 388)
        Me.tabXIP.TabIndex = 8
        Me.tabXIP.Text = "Сборка XIP"
        Me.tabXIP.UseVisualStyleBackColor = True
        '
        'chkXipCheckCertsOff
        '
        Me.chkXipCheckCertsOff.AutoSize = True
        Me.chkXipCheckCertsOff.Enabled = False
        Me.chkXipCheckCertsOff.Location = New System.Drawing.Point(12, 322)
        Me.chkXipCheckCertsOff.Name = "chkXipCheckCertsOff"
        Me.chkXipCheckCertsOff.Size = New System.Drawing.Size(206, 17)
        Me.chkXipCheckCertsOff.TabIndex = 14
        Me.chkXipCheckCertsOff.Text = "Отключить проверку сертификатов"
        Me.chkXipCheckCertsOff.UseVisualStyleBackColor = True
        Me.chkXipCheckCertsOff.Visible = False
        '
        'chkXipRunCmd
        '
        Me.chkXipRunCmd.AutoSize = True
        Me.chkXipRunCmd.Location = New System.Drawing.Point(12, 366)
        Me.chkXipRunCmd.Name = "chkXipRunCmd"
        Me.chkXipRunCmd.Size = New System.Drawing.Size(154, 17)
        Me.chkXipRunCmd.TabIndex = 13
        Me.chkXipRunCmd.Text = "По окончании выполнить"
        Me.chkXipRunCmd.UseVisualStyleBackColor = True
        '
        'btnXipCmdPath
        '
        Me.btnXipCmdPath.AutoSize = True
        Me.btnXipCmdPath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnXipCmdPath.Enabled = False
        Me.btnXipCmdPath.Image = My.Resources.Resources.Explorer1
        Me.btnXipCmdPath.Location = New System.Drawing.Point(527, 363)
        Me.btnXipCmdPath.Name = "btnXipCmdPath"
        Me.btnXipCmdPath.Size = New System.Drawing.Size(22, 22)
        Me.btnXipCmdPath.TabIndex = 12
        Me.btnXipCmdPath.UseVisualStyleBackColor = True
        '
        'txtXipCmdPath
        '
        Me.txtXipCmdPath.Enabled = False
        Me.txtXipCmdPath.Location = New System.Drawing.Point(166, 364)
        Me.txtXipCmdPath.Name = "txtXipCmdPath"
        Me.txtXipCmdPath.Size = New System.Drawing.Size(355, 20)
        Me.txtXipCmdPath.TabIndex = 11
        '
        'chkXipBuildBootHVFromOEMXIPKernelBootRgu
        '
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.AutoSize = True
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.Enabled = False
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.Location = New System.Drawing.Point(166, 286)
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.Name = "chkXipBuildBootHVFromOEMXIPKernelBootRgu"
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.Size = New System.Drawing.Size(369, 17)
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.TabIndex = 10
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.Text = "Для сборки boot.hv использовать ROM\XIP\OEMXIPKernel\boot.rgu"
        Me.chkXipBuildBootHVFromOEMXIPKernelBootRgu.UseVisualStyleBackColor = True
        '
        'chkXipCeComprDllReplace
        '
        Me.chkXipCeComprDllReplace.AutoSize = True
        Me.chkXipCeComprDllReplace.Location = New System.Drawing.Point(12, 344)
        Me.chkXipCeComprDllReplace.Name = "chkXipCeComprDllReplace"
        Me.chkXipCeComprDllReplace.Size = New System.Drawing.Size(148, 17)
        Me.chkXipCeComprDllReplace.TabIndex = 9
        Me.chkXipCeComprDllReplace.Text = "Заменить cecompr.dll на"
        Me.chkXipCeComprDllReplace.UseVisualStyleBackColor = True
        '
        'btnXipCeComprDllPath
        '
        Me.btnXipCeComprDllPath.AutoSize = True
        Me.btnXipCeComprDllPath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnXipCeComprDllPath.Enabled = False
        Me.btnXipCeComprDllPath.Image = My.Resources.Resources.Explorer1
        Me.btnXipCeComprDllPath.Location = New System.Drawing.Point(527, 340)
        Me.btnXipCeComprDllPath.Name = "btnXipCeComprDllPath"
        Me.btnXipCeComprDllPath.Size = New System.Drawing.Size(22, 22)
        Me.btnXipCeComprDllPath.TabIndex = 8
        Me.btnXipCeComprDllPath.UseVisualStyleBackColor = True
        '
        'txtXipCeComprDllPath
        '
        Me.txtXipCeComprDllPath.Enabled = False
        Me.txtXipCeComprDllPath.Location = New System.Drawing.Point(166, 342)
        Me.txtXipCeComprDllPath.Name = "txtXipCeComprDllPath"
        Me.txtXipCeComprDllPath.Size = New System.Drawing.Size(355, 20)
        Me.txtXipCeComprDllPath.TabIndex = 7
        '
        'chkXipBuildBootHVChangeLang
        '
        Me.chkXipBuildBootHVChangeLang.AutoSize = True
        Me.chkXipBuildBootHVChangeLang.Enabled = False
        Me.chkXipBuildBootHVChangeLang.Location = New System.Drawing.Point(32, 304)
        Me.chkXipBuildBootHVChangeLang.Name = "chkXipBuildBootHVChangeLang"
        Me.chkXipBuildBootHVChangeLang.Size = New System.Drawing.Size(364, 17)
        Me.chkXipBuildBootHVChangeLang.TabIndex = 6
        Me.chkXipBuildBootHVChangeLang.Text = "Заменять SysLang и CurLang на язык, выбранный в конфигурации"
        Me.chkXipBuildBootHVChangeLang.UseVisualStyleBackColor = True
        '
        'chkXipBuildBootHV
        '
        Me.chkXipBuildBootHV.AutoSize = True
        Me.chkXipBuildBootHV.Location = New System.Drawing.Point(12, 286)
        Me.chkXipBuildBootHV.Name = "chkXipBuildBootHV"
        Me.chkXipBuildBootHV.Size = New System.Drawing.Size(145, 17)
        Me.chkXipBuildBootHV.TabIndex = 5
        Me.chkXipBuildBootHV.Text = "Компилировать boot.hv"
        Me.tTip.SetToolTip(Me.chkXipBuildBootHV, "Внимание! Наличие ROM\XIP\OEMXIPKernel\boot.rgu обязательно")
        Me.chkXipBuildBootHV.UseVisualStyleBackColor = True
        '
        'chkXipNotMoveNkRam
        '
        Me.chkXipNotMoveNkRam.AutoSize = True
        Me.chkXipNotMoveNkRam.Enabled = False
        Me.chkXipNotMoveNkRam.Location = New System.Drawing.Point(12, 266)
        Me.chkXipNotMoveNkRam.Name = "chkXipNotMoveNkRam"
        Me.chkXipNotMoveNkRam.Size = New System.Drawing.Size(229, 17)
        Me.chkXipNotMoveNkRam.TabIndex = 4
        Me.chkXipNotMoveNkRam.Text = "Не двигать RamStart и секции nk в RAM"
        Me.chkXipNotMoveNkRam.UseVisualStyleBackColor = True
        '
        'chkXipPortRemoveReloc
        '
        Me.chkXipPortRemoveReloc.AutoSize = True
        Me.chkXipPortRemoveReloc.Location = New System.Drawing.Point(246, 266)
        Me.chkXipPortRemoveReloc.Name = "chkXipPortRemoveReloc"
        Me.chkXipPortRemoveReloc.Size = New System.Drawing.Size(142, 17)
        Me.chkXipPortRemoveReloc.TabIndex = 3
        Me.chkXipPortRemoveReloc.Text = "Удалять секции .Reloc"
        Me.chkXipPortRemoveReloc.UseVisualStyleBackColor = True
        '
        'chkXipPortRemoveDllGap
        '
        Me.chkXipPortRemoveDllGap.AutoSize = True
        Me.chkXipPortRemoveDllGap.Location = New System.Drawing.Point(394, 266)
        Me.chkXipPortRemoveDllGap.Name = "chkXipPortRemoveDllGap"
        Me.chkXipPortRemoveDllGap.Size = New System.Drawing.Size(157, 17)
        Me.chkXipPortRemoveDllGap.TabIndex = 2
        Me.chkXipPortRemoveDllGap.Text = "Удалять ""дыру"" в слоте 0"
        Me.chkXipPortRemoveDllGap.UseVisualStyleBackColor = True
        '
        'gbXipRemoveFiles
        '
        Me.gbXipRemoveFiles.Controls.Add(Me.txtXipDelOtherList)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelBootOemRgu)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelBootMsRgu)
        Me.gbXipRemoveFiles.Controls.Add(Me.Label9)
        Me.gbXipRemoveFiles.Controls.Add(Me.txtXipDelPkgList)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelZbmuinb0)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelDsm)
        Me.gbXipRemoveFiles.Controls.Add(Me.Label10)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelRgu)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelOsaxst1)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelOsaxst0)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelMencfilt)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelKd)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelInitvmmap)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelHd)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelDiskcache)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelCachefilt)
        Me.gbXipRemoveFiles.Controls.Add(Me.chkXipDelBmuinb0)
        Me.gbXipRemoveFiles.Location = New System.Drawing.Point(6, 122)
        Me.gbXipRemoveFiles.Name = "gbXipRemoveFiles"
        Me.gbXipRemoveFiles.Size = New System.Drawing.Size(541, 141)
        Me.gbXipRemoveFiles.TabIndex = 1
        Me.gbXipRemoveFiles.TabStop = False
        Me.gbXipRemoveFiles.Text = "При портировании/сборке удалять файлы и модули"
        '
        'txtXipDelOtherList
        '
        Me.txtXipDelOtherList.AcceptsReturn = True
        Me.txtXipDelOtherList.Location = New System.Drawing.Point(223, 35)
        Me.txtXipDelOtherList.Multiline = True
        Me.txtXipDelOtherList.Name = "txtXipDelOtherList"
        Me.txtXipDelOtherList.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtXipDelOtherList.Size = New System.Drawing.Size(152, 100)
        Me.txtXipDelOtherList.TabIndex = 10
        '
        'chkXipDelBootOemRgu
        '
        Me.chkXipDelBootOemRgu.AutoSize = True
        Me.chkXipDelBootOemRgu.ForeColor = System.Drawing.Color.Red
        Me.chkXipDelBootOemRgu.Location = New System.Drawing.Point(6, 52)
        Me.chkXipDelBootOemRgu.Name = "chkXipDelBootOemRgu"
        Me.chkXipDelBootOemRgu.Size = New System.Drawing.Size(94, 17)
        Me.chkXipDelBootOemRgu.TabIndex = 17
        Me.chkXipDelBootOemRgu.Text = "boot_oem .rgu"
        Me.chkXipDelBootOemRgu.UseVisualStyleBackColor = True
        '
        'chkXipDelBootMsRgu
        '
        Me.chkXipDelBootMsRgu.AutoSize = True
        Me.chkXipDelBootMsRgu.ForeColor = System.Drawing.Color.Red
        Me.chkXipDelBootMsRgu.Location = New System.Drawing.Point(6, 35)
        Me.chkXipDelBootMsRgu.Name = "chkXipDelBootMsRgu"
        Me.chkXipDelBootMsRgu.Size = New System.Drawing.Size(87, 17)
        Me.chkXipDelBootMsRgu.TabIndex = 16
        Me.chkXipDelBootMsRgu.Text = "boot_ms .rgu"
        Me.chkXipDelBootMsRgu.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(380, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Удалять пакеты:"
        '
        'txtXipDelPkgList
        '
        Me.txtXipDelPkgList.AcceptsReturn = True
        Me.txtXipDelPkgList.Location = New System.Drawing.Point(383, 35)
        Me.txtXipDelPkgList.Multiline = True
        Me.txtXipDelPkgList.Name = "txtXipDelPkgList"
        Me.txtXipDelPkgList.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtXipDelPkgList.Size = New System.Drawing.Size(152, 100)
        Me.txtXipDelPkgList.TabIndex = 14
        '
        'chkXipDelZbmuinb0
        '
        Me.chkXipDelZbmuinb0.AutoSize = True
        Me.chkXipDelZbmuinb0.Location = New System.Drawing.Point(104, 103)
        Me.chkXipDelZbmuinb0.Name = "chkXipDelZbmuinb0"
        Me.chkXipDelZbmuinb0.Size = New System.Drawing.Size(76, 17)
        Me.chkXipDelZbmuinb0.TabIndex = 13
        Me.chkXipDelZbmuinb0.Text = "Zbmui.nb0"
        Me.chkXipDelZbmuinb0.UseVisualStyleBackColor = True
        '
        'chkXipDelDsm
        '
        Me.chkXipDelDsm.AutoSize = True
        Me.chkXipDelDsm.ForeColor = System.Drawing.Color.MediumBlue
        Me.chkXipDelDsm.Location = New System.Drawing.Point(6, 120)
        Me.chkXipDelDsm.Name = "chkXipDelDsm"
        Me.chkXipDelDsm.Size = New System.Drawing.Size(88, 17)
        Me.chkXipDelDsm.TabIndex = 12
        Me.chkXipDelDsm.Text = "Файлы .dsm"
        Me.chkXipDelDsm.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(220, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Также удалять:"
        '
        'chkXipDelRgu
        '
        Me.chkXipDelRgu.AutoSize = True
        Me.chkXipDelRgu.ForeColor = System.Drawing.Color.MediumBlue
        Me.chkXipDelRgu.Location = New System.Drawing.Point(104, 120)
        Me.chkXipDelRgu.Name = "chkXipDelRgu"
        Me.chkXipDelRgu.Size = New System.Drawing.Size(121, 17)
        Me.chkXipDelRgu.TabIndex = 9
        Me.chkXipDelRgu.Text = "Прочие файлы .rgu"
        Me.chkXipDelRgu.UseVisualStyleBackColor = True
        '
        'chkXipDelOsaxst1
        '
        Me.chkXipDelOsaxst1.AutoSize = True
        Me.chkXipDelOsaxst1.Location = New System.Drawing.Point(104, 86)
        Me.chkXipDelOsaxst1.Name = "chkXipDelOsaxst1"
        Me.chkXipDelOsaxst1.Size = New System.Drawing.Size(77, 17)
        Me.chkXipDelOsaxst1.TabIndex = 8
        Me.chkXipDelOsaxst1.Text = "Osaxst1.dll"
        Me.chkXipDelOsaxst1.UseVisualStyleBackColor = True
        '
        'chkXipDelOsaxst0
        '
        Me.chkXipDelOsaxst0.AutoSize = True
        Me.chkXipDelOsaxst0.Location = New System.Drawing.Point(104, 69)
        Me.chkXipDelOsaxst0.Name = "chkXipDelOsaxst0"
        Me.chkXipDelOsaxst0.Size = New System.Drawing.Size(77, 17)
        Me.chkXipDelOsaxst0.TabIndex = 7
        Me.chkXipDelOsaxst0.Text = "Osaxst0.dll"
        Me.chkXipDelOsaxst0.UseVisualStyleBackColor = True
        '
        'chkXipDelMencfilt
        '
        Me.chkXipDelMencfilt.AutoSize = True
        Me.chkXipDelMencfilt.Location = New System.Drawing.Point(104, 52)
        Me.chkXipDelMencfilt.Name = "chkXipDelMencfilt"
        Me.chkXipDelMencfilt.Size = New System.Drawing.Size(76, 17)
        Me.chkXipDelMencfilt.TabIndex = 6
        Me.chkXipDelMencfilt.Text = "Mencfilt.dll"
        Me.chkXipDelMencfilt.UseVisualStyleBackColor = True
        '
        'chkXipDelKd
        '
        Me.chkXipDelKd.AutoSize = True
        Me.chkXipDelKd.Location = New System.Drawing.Point(104, 35)
        Me.chkXipDelKd.Name = "chkXipDelKd"
        Me.chkXipDelKd.Size = New System.Drawing.Size(52, 17)
        Me.chkXipDelKd.TabIndex = 5
        Me.chkXipDelKd.Text = "Kd.dll"
        Me.chkXipDelKd.UseVisualStyleBackColor = True
        '
        'chkXipDelInitvmmap
        '
        Me.chkXipDelInitvmmap.AutoSize = True
        Me.chkXipDelInitvmmap.Location = New System.Drawing.Point(104, 18)
        Me.chkXipDelInitvmmap.Name = "chkXipDelInitvmmap"
        Me.chkXipDelInitvmmap.Size = New System.Drawing.Size(94, 17)
        Me.chkXipDelInitvmmap.TabIndex = 4
        Me.chkXipDelInitvmmap.Text = "Initvmmap.exe"
        Me.chkXipDelInitvmmap.UseVisualStyleBackColor = True
        '
        'chkXipDelHd
        '
        Me.chkXipDelHd.AutoSize = True
        Me.chkXipDelHd.Location = New System.Drawing.Point(6, 103)
        Me.chkXipDelHd.Name = "chkXipDelHd"
        Me.chkXipDelHd.Size = New System.Drawing.Size(53, 17)
        Me.chkXipDelHd.TabIndex = 3
        Me.chkXipDelHd.Text = "Hd.dll"
        Me.chkXipDelHd.UseVisualStyleBackColor = True
        '
        'chkXipDelDiskcache
        '
        Me.chkXipDelDiskcache.AutoSize = True
        Me.chkXipDelDiskcache.Location = New System.Drawing.Point(6, 86)
        Me.chkXipDelDiskcache.Name = "chkXipDelDiskcache"
        Me.chkXipDelDiskcache.Size = New System.Drawing.Size(90, 17)
        Me.chkXipDelDiskcache.TabIndex = 2
        Me.chkXipDelDiskcache.Text = "Diskcache.dll"
        Me.chkXipDelDiskcache.UseVisualStyleBackColor = True
        '
        'chkXipDelCachefilt
        '
        Me.chkXipDelCachefilt.AutoSize = True
        Me.chkXipDelCachefilt.Location = New System.Drawing.Point(6, 69)
        Me.chkXipDelCachefilt.Name = "chkXipDelCachefilt"
        Me.chkXipDelCachefilt.Size = New System.Drawing.Size(80, 17)
        Me.chkXipDelCachefilt.TabIndex = 1
        Me.chkXipDelCachefilt.Text = "Cachefilt.dll"
        Me.chkXipDelCachefilt.UseVisualStyleBackColor = True
        '
        'chkXipDelBmuinb0
        '
        Me.chkXipDelBmuinb0.AutoSize = True
        Me.chkXipDelBmuinb0.Location = New System.Drawing.Point(6, 18)
        Me.chkXipDelBmuinb0.Name = "chkXipDelBmuinb0"
        Me.chkXipDelBmuinb0.Size = New System.Drawing.Size(70, 17)
        Me.chkXipDelBmuinb0.TabIndex = 0
        Me.chkXipDelBmuinb0.Text = "Bmui.nb0"
        Me.chkXipDelBmuinb0.UseVisualStyleBackColor = True
        '
        'gbXipType
        '
        Me.gbXipType.Controls.Add(Me.lblXipOEMXip)
        Me.gbXipType.Controls.Add(Me.cmbXipOEMXip)
        Me.gbXipType.Controls.Add(Me.cmbXipRebuildType)
        Me.gbXipType.Controls.Add(Me.rbXipUseCurrent)
        Me.gbXipType.Controls.Add(Me.rbXipUseRomXipFolder)
        Me.gbXipType.Controls.Add(Me.chkXipMsXipKernelLTK)
        Me.gbXipType.Controls.Add(Me.chkXipMsXipKernel)
        Me.gbXipType.Controls.Add(Me.rbXipUseXipPackages)
        Me.gbXipType.Controls.Add(Me.rbXipUseXipBin)
        Me.gbXipType.Controls.Add(Me.lblDonor)
        Me.gbXipType.Controls.Add(Me.btnDonorPath)
        Me.gbXipType.Controls.Add(Me.txtDonorPath)
        Me.gbXipType.Location = New System.Drawing.Point(6, 3)
        Me.gbXipType.Name = "gbXipType"
        Me.gbXipType.Size = New System.Drawing.Size(541, 120)
        Me.gbXipType.TabIndex = 0
        Me.gbXipType.TabStop = False
        Me.gbXipType.Text = "Для портирования/сборки использовать"
        '
        'lblXipOEMXip
        '
        Me.lblXipOEMXip.AutoSize = True
        Me.lblXipOEMXip.Location = New System.Drawing.Point(300, 75)
        Me.lblXipOEMXip.Name = "lblXipOEMXip"
        Me.lblXipOEMXip.Size = New System.Drawing.Size(51, 13)
        Me.lblXipOEMXip.TabIndex = 14
        Me.lblXipOEMXip.Text = "OEM XIP"
        '
        'cmbXipOEMXip
        '
        Me.cmbXipOEMXip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXipOEMXip.FormattingEnabled = True
        Me.cmbXipOEMXip.Items.AddRange(New Object() {"XIP из шаблона", "Файл XIP.bin в папке ROM"})
        Me.cmbXipOEMXip.Location = New System.Drawing.Point(357, 72)
        Me.cmbXipOEMXip.Name = "cmbXipOEMXip"
        Me.cmbXipOEMXip.Size = New System.Drawing.Size(174, 21)
        Me.cmbXipOEMXip.TabIndex = 13
        '
        'cmbXipRebuildType
        '
        Me.cmbXipRebuildType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXipRebuildType.FormattingEnabled = True
        Me.cmbXipRebuildType.Items.AddRange(New Object() {"XIP из шаблона", "Файл XIP.bin в папке ROM"})
        Me.cmbXipRebuildType.Location = New System.Drawing.Point(130, 72)
        Me.cmbXipRebuildType.Name = "cmbXipRebuildType"
        Me.cmbXipRebuildType.Size = New System.Drawing.Size(164, 21)
        Me.cmbXipRebuildType.TabIndex = 12
        '
        'rbXipUseCurrent
        '
        Me.rbXipUseCurrent.AutoSize = True
        Me.rbXipUseCurrent.Location = New System.Drawing.Point(6, 73)
        Me.rbXipUseCurrent.Name = "rbXipUseCurrent"
        Me.rbXipUseCurrent.Size = New System.Drawing.Size(92, 17)
        Me.rbXipUseCurrent.TabIndex = 5
        Me.rbXipUseCurrent.Text = "Пересобрать"
        Me.rbXipUseCurrent.UseVisualStyleBackColor = True
        '
        'rbXipUseRomXipFolder
        '
        Me.rbXipUseRomXipFolder.AutoSize = True
        Me.rbXipUseRomXipFolder.Location = New System.Drawing.Point(6, 54)
        Me.rbXipUseRomXipFolder.Name = "rbXipUseRomXipFolder"
        Me.rbXipUseRomXipFolder.Size = New System.Drawing.Size(156, 17)
        Me.rbXipUseRomXipFolder.TabIndex = 4
        Me.rbXipUseRomXipFolder.Text = "Пакеты в папке ROM\XIP"
        Me.rbXipUseRomXipFolder.UseVisualStyleBackColor = True
        '
        'chkXipMsXipKernelLTK
        '
        Me.chkXipMsXipKernelLTK.AutoSize = True
        Me.chkXipMsXipKernelLTK.Location = New System.Drawing.Point(357, 37)
        Me.chkXipMsXipKernelLTK.Name = "chkXipMsXipKernelLTK"
        Me.chkXipMsXipKernelLTK.Size = New System.Drawing.Size(178, 17)
        Me.chkXipMsXipKernelLTK.TabIndex = 3
        Me.chkXipMsXipKernelLTK.Text = "Портировать MSXIPKernelLTK"
        Me.chkXipMsXipKernelLTK.UseVisualStyleBackColor = True
        '
        'chkXipMsXipKernel
        '
        Me.chkXipMsXipKernel.AutoSize = True
        Me.chkXipMsXipKernel.Location = New System.Drawing.Point(357, 17)
        Me.chkXipMsXipKernel.Name = "chkXipMsXipKernel"
        Me.chkXipMsXipKernel.Size = New System.Drawing.Size(158, 17)
        Me.chkXipMsXipKernel.TabIndex = 2
        Me.chkXipMsXipKernel.Text = "Портировать MSXIPKernel"
        Me.chkXipMsXipKernel.UseVisualStyleBackColor = True
        '
        'rbXipUseXipPackages
        '
        Me.rbXipUseXipPackages.AutoSize = True
        Me.rbXipUseXipPackages.Location = New System.Drawing.Point(6, 35)
        Me.rbXipUseXipPackages.Name = "rbXipUseXipPackages"
        Me.rbXipUseXipPackages.Size = New System.Drawing.Size(336, 17)
        Me.rbXipUseXipPackages.TabIndex = 1
        Me.rbXipUseXipPackages.Text = "Файлы и модули в папке DONOR (наличие dsm обязательно)"
        Me.rbXipUseXipPackages.UseVisualStyleBackColor = True
        '
        'rbXipUseXipBin
        '
        Me.rbXipUseXipBin.AutoSize = True
        Me.rbXipUseXipBin.Checked = True
        Me.rbXipUseXipBin.Location = New System.Drawing.Point(6, 17)
        Me.rbXipUseXipBin.Name = "rbXipUseXipBin"
        Me.rbXipUseXipBin.Size = New System.Drawing.Size(176, 17)
        Me.rbXipUseXipBin.TabIndex = 0
        Me.rbXipUseXipBin.TabStop = True
        Me.rbXipUseXipBin.Text = "Файл XIP.bin в папке DONOR"
        Me.rbXipUseXipBin.UseVisualStyleBackColor = True
        '
        'lblDonor
        '
        Me.lblDonor.AutoSize = True
        Me.lblDonor.Location = New System.Drawing.Point(6, 99)
        Me.lblDonor.Name = "lblDonor"
        Me.lblDonor.Size = New System.Drawing.Size(116, 13)
        Me.lblDonor.TabIndex = 11
        Me.lblDonor.Text = "Путь к папке DONOR"
        '
        'btnDonorPath
        '
        Me.btnDonorPath.AutoSize = True
        Me.btnDonorPath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnDonorPath.Image = My.Resources.Resources.Explorer1
        Me.btnDonorPath.Location = New System.Drawing.Point(511, 94)
        Me.btnDonorPath.Name = "btnDonorPath"
        Me.btnDonorPath.Size = New System.Drawing.Size(22, 22)
        Me.btnDonorPath.TabIndex = 10
        Me.btnDonorPath.UseVisualStyleBackColor = True
        '
        'txtDonorPath
        '
        Me.txtDonorPath.Location = New System.Drawing.Point(130, 96)
        Me.txtDonorPath.Name = "txtDonorPath"
        Me.txtDonorPath.Size = New System.Drawing.Size(375, 20)
        Me.txtDonorPath.TabIndex = 9
        Me.txtDonorPath.Text = """.\DONOR"""
        '
        'tabBuild
        '
        Me.tabBuild.Controls.Add(Me.txtStartCmdFile)
        Me.tabBuild.Controls.Add(Me.btnStartCmdFile)
        Me.tabBuild.Controls.Add(Me.chkStartCmdFile)
        Me.tabBuild.Controls.Add(Me.Label12)
        Me.tabBuild.Controls.Add(Me.cmbBuildUseXipType)
        Me.tabBuild.Controls.Add(Me.chkAllToOne)
        Me.tabBuild.Controls.Add(Me.chkXIPRemoveDllGap)
        Me.tabBuild.Controls.Add(Me.txtCmdFile)
        Me.tabBuild.Controls.Add(Me.btnCmdFile)
        Me.tabBuild.Controls.Add(Me.chkRunCmdFile)
        Me.tabBuild.Controls.Add(Me.chkRelocUseBuiltIn)
        Me.tabBuild.Controls.Add(Me.chkVmRomCorrectFromXip)
        Me.tabBuild.Controls.Add(Me.gbDouble)
        Me.tabBuild.Controls.Add(Me.gbAllToOne)
        Me.tabBuild.Controls.Add(Me.gbVMROMMissed)
        Me.tabBuild.Controls.Add(Me.gbSlots)
        Me.tabBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tabBuild.Location = New System.Drawing.Point(4, 40)
        Me.tabBuild.Name = "tabBuild"
        Me.tabBuild.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBuild.Size = New System.Drawing.Size(555, 388)
        Me.tabBuild.TabIndex = 5
        Me.tabBuild.Text = "Сборка Дампа и ROM"
        Me.tabBuild.UseVisualStyleBackColor = True
        '
        'txtStartCmdFile
        '
        Me.txtStartCmdFile.Enabled = False
        Me.txtStartCmdFile.Location = New System.Drawing.Point(191, 4)
        Me.txtStartCmdFile.Name = "txtStartCmdFile"
        Me.txtStartCmdFile.Size = New System.Drawing.Size(333, 20)
        Me.txtStartCmdFile.TabIndex = 23
        '
        'btnStartCmdFile
        '
        Me.btnStartCmdFile.AutoSize = True
        Me.btnStartCmdFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnStartCmdFile.Enabled = False
        Me.btnStartCmdFile.Image = My.Resources.Resources.Explorer1
        Me.btnStartCmdFile.Location = New System.Drawing.Point(530, 3)
        Me.btnStartCmdFile.Name = "btnStartCmdFile"
        Me.btnStartCmdFile.Size = New System.Drawing.Size(22, 22)
        Me.btnStartCmdFile.TabIndex = 22
        Me.btnStartCmdFile.UseVisualStyleBackColor = True
        '
        'chkStartCmdFile
        '
        Me.chkStartCmdFile.AutoSize = True
        Me.chkStartCmdFile.Location = New System.Drawing.Point(7, 6)
        Me.chkStartCmdFile.Name = "chkStartCmdFile"
        Me.chkStartCmdFile.Size = New System.Drawing.Size(161, 17)
        Me.chkStartCmdFile.TabIndex = 21
        Me.chkStartCmdFile.Text = "Перед стартом выполнить"
        Me.chkStartCmdFile.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 117)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(141, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Для сборки использовать"
        '
        'cmbBuildUseXipType
        '
        Me.cmbBuildUseXipType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBuildUseXipType.FormattingEnabled = True
        Me.cmbBuildUseXipType.Items.AddRange(New Object() {"XIP из шаблона", "Файл XIP.bin в папке ROM", "Портированный/пересобранный XIP"})
        Me.cmbBuildUseXipType.Location = New System.Drawing.Point(179, 114)
        Me.cmbBuildUseXipType.Name = "cmbBuildUseXipType"
        Me.cmbBuildUseXipType.Size = New System.Drawing.Size(372, 21)
        Me.cmbBuildUseXipType.TabIndex = 19
        '
        'chkAllToOne
        '
        Me.chkAllToOne.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAllToOne.Location = New System.Drawing.Point(270, 25)
        Me.chkAllToOne.Name = "chkAllToOne"
        Me.chkAllToOne.Size = New System.Drawing.Size(185, 17)
        Me.chkAllToOne.TabIndex = 6
        Me.chkAllToOne.Text = "Объединять все пакеты в один"
        Me.chkAllToOne.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAllToOne.UseVisualStyleBackColor = True
        '
        'chkXIPRemoveDllGap
        '
        Me.chkXIPRemoveDllGap.AutoSize = True
        Me.chkXIPRemoveDllGap.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkXIPRemoveDllGap.Location = New System.Drawing.Point(7, 170)
        Me.chkXIPRemoveDllGap.Name = "chkXIPRemoveDllGap"
        Me.chkXIPRemoveDllGap.Size = New System.Drawing.Size(361, 17)
        Me.chkXIPRemoveDllGap.TabIndex = 18
        Me.chkXIPRemoveDllGap.Text = "По возможности  удалять ""дыру"" в слоте 0 (XIP: dllFirstLo-dllFirstHi)"
        Me.chkXIPRemoveDllGap.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkXIPRemoveDllGap.UseVisualStyleBackColor = True
        '
        'txtCmdFile
        '
        Me.txtCmdFile.Enabled = False
        Me.txtCmdFile.Location = New System.Drawing.Point(191, 365)
        Me.txtCmdFile.Name = "txtCmdFile"
        Me.txtCmdFile.Size = New System.Drawing.Size(333, 20)
        Me.txtCmdFile.TabIndex = 17
        '
        'btnCmdFile
        '
        Me.btnCmdFile.AutoSize = True
        Me.btnCmdFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCmdFile.Enabled = False
        Me.btnCmdFile.Image = My.Resources.Resources.Explorer1
        Me.btnCmdFile.Location = New System.Drawing.Point(530, 363)
        Me.btnCmdFile.Name = "btnCmdFile"
        Me.btnCmdFile.Size = New System.Drawing.Size(22, 22)
        Me.btnCmdFile.TabIndex = 16
        Me.btnCmdFile.UseVisualStyleBackColor = True
        '
        'chkRunCmdFile
        '
        Me.chkRunCmdFile.AutoSize = True
        Me.chkRunCmdFile.Location = New System.Drawing.Point(7, 367)
        Me.chkRunCmdFile.Name = "chkRunCmdFile"
        Me.chkRunCmdFile.Size = New System.Drawing.Size(154, 17)
        Me.chkRunCmdFile.TabIndex = 15
        Me.chkRunCmdFile.Text = "По окончании выполнить"
        Me.chkRunCmdFile.UseVisualStyleBackColor = True
        '
        'chkRelocUseBuiltIn
        '
        Me.chkRelocUseBuiltIn.AutoSize = True
        Me.chkRelocUseBuiltIn.Location = New System.Drawing.Point(7, 210)
        Me.chkRelocUseBuiltIn.Name = "chkRelocUseBuiltIn"
        Me.chkRelocUseBuiltIn.Size = New System.Drawing.Size(480, 17)
        Me.chkRelocUseBuiltIn.TabIndex = 10
        Me.chkRelocUseBuiltIn.Text = "Использовать встроенный механизм переадресации модулей (Reloc) и сборки разделов"
        Me.chkRelocUseBuiltIn.UseVisualStyleBackColor = True
        '
        'chkVmRomCorrectFromXip
        '
        Me.chkVmRomCorrectFromXip.AutoSize = True
        Me.chkVmRomCorrectFromXip.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVmRomCorrectFromXip.Location = New System.Drawing.Point(7, 189)
        Me.chkVmRomCorrectFromXip.Name = "chkVmRomCorrectFromXip"
        Me.chkVmRomCorrectFromXip.Size = New System.Drawing.Size(329, 17)
        Me.chkVmRomCorrectFromXip.TabIndex = 9
        Me.chkVmRomCorrectFromXip.Text = "Автоматически корректировать .VM и .ROM по данным XIP"
        Me.chkVmRomCorrectFromXip.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVmRomCorrectFromXip.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.chkVmRomCorrectFromXip.UseVisualStyleBackColor = True
        '
        'gbDouble
        '
        Me.gbDouble.Controls.Add(Me.rbBuildFilesReplaceError)
        Me.gbDouble.Controls.Add(Me.rbBuildFilesReplaceAuto)
        Me.gbDouble.Controls.Add(Me.rbBuildFilesReplaceAsk)
        Me.gbDouble.Location = New System.Drawing.Point(1, 28)
        Me.gbDouble.Name = "gbDouble"
        Me.gbDouble.Size = New System.Drawing.Size(255, 85)
        Me.gbDouble.TabIndex = 5
        Me.gbDouble.TabStop = False
        Me.gbDouble.Text = "В случае дублирования файлов при сборке"
        '
        'rbBuildFilesReplaceError
        '
        Me.rbBuildFilesReplaceError.AutoSize = True
        Me.rbBuildFilesReplaceError.Location = New System.Drawing.Point(6, 65)
        Me.rbBuildFilesReplaceError.Name = "rbBuildFilesReplaceError"
        Me.rbBuildFilesReplaceError.Size = New System.Drawing.Size(179, 17)
        Me.rbBuildFilesReplaceError.TabIndex = 2
        Me.rbBuildFilesReplaceError.Text = "Выдать сообщение об ошибке"
        Me.rbBuildFilesReplaceError.UseVisualStyleBackColor = True
        '
        'rbBuildFilesReplaceAuto
        '
        Me.rbBuildFilesReplaceAuto.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbBuildFilesReplaceAuto.Checked = True
        Me.rbBuildFilesReplaceAuto.Location = New System.Drawing.Point(6, 15)
        Me.rbBuildFilesReplaceAuto.Margin = New System.Windows.Forms.Padding(0)
        Me.rbBuildFilesReplaceAuto.Name = "rbBuildFilesReplaceAuto"
        Me.rbBuildFilesReplaceAuto.Size = New System.Drawing.Size(241, 30)
        Me.rbBuildFilesReplaceAuto.TabIndex = 0
        Me.rbBuildFilesReplaceAuto.TabStop = True
        Me.rbBuildFilesReplaceAuto.Text = "Перезаписывать автоматически и вносить изменения в DSM"
        Me.rbBuildFilesReplaceAuto.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbBuildFilesReplaceAuto.UseVisualStyleBackColor = True
        '
        'rbBuildFilesReplaceAsk
        '
        Me.rbBuildFilesReplaceAsk.AutoSize = True
        Me.rbBuildFilesReplaceAsk.Location = New System.Drawing.Point(6, 45)
        Me.rbBuildFilesReplaceAsk.Name = "rbBuildFilesReplaceAsk"
        Me.rbBuildFilesReplaceAsk.Size = New System.Drawing.Size(175, 17)
        Me.rbBuildFilesReplaceAsk.TabIndex = 1
        Me.rbBuildFilesReplaceAsk.Text = "Запрашивать подтверждение"
        Me.rbBuildFilesReplaceAsk.UseVisualStyleBackColor = True
        '
        'gbAllToOne
        '
        Me.gbAllToOne.Controls.Add(Me.chkAllToOneCreatePxmlDsm)
        Me.gbAllToOne.Controls.Add(Me.Label11)
        Me.gbAllToOne.Controls.Add(Me.txtAlltoOneName)
        Me.gbAllToOne.Controls.Add(Me.chkAllToOneCopyCerts)
        Me.gbAllToOne.Location = New System.Drawing.Point(262, 28)
        Me.gbAllToOne.Name = "gbAllToOne"
        Me.gbAllToOne.Size = New System.Drawing.Size(289, 85)
        Me.gbAllToOne.TabIndex = 7
        Me.gbAllToOne.TabStop = False
        '
        'chkAllToOneCreatePxmlDsm
        '
        Me.chkAllToOneCreatePxmlDsm.AutoSize = True
        Me.chkAllToOneCreatePxmlDsm.Location = New System.Drawing.Point(8, 62)
        Me.chkAllToOneCreatePxmlDsm.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllToOneCreatePxmlDsm.Name = "chkAllToOneCreatePxmlDsm"
        Me.chkAllToOneCreatePxmlDsm.Size = New System.Drawing.Size(211, 17)
        Me.chkAllToOneCreatePxmlDsm.TabIndex = 20
        Me.chkAllToOneCreatePxmlDsm.Text = "Создавать DSM для файлов .provxml"
        Me.chkAllToOneCreatePxmlDsm.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAllToOneCreatePxmlDsm.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Пакет"
        '
        'txtAlltoOneName
        '
        Me.txtAlltoOneName.Location = New System.Drawing.Point(44, 18)
        Me.txtAlltoOneName.Name = "txtAlltoOneName"
        Me.txtAlltoOneName.Size = New System.Drawing.Size(241, 20)
        Me.txtAlltoOneName.TabIndex = 2
        '
        'chkAllToOneCopyCerts
        '
        Me.chkAllToOneCopyCerts.AutoSize = True
        Me.chkAllToOneCopyCerts.Location = New System.Drawing.Point(8, 41)
        Me.chkAllToOneCopyCerts.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllToOneCopyCerts.Name = "chkAllToOneCopyCerts"
        Me.chkAllToOneCopyCerts.Size = New System.Drawing.Size(231, 17)
        Me.chkAllToOneCopyCerts.TabIndex = 1
        Me.chkAllToOneCopyCerts.Text = "Скопировать сертификаты из всех DSM"
        Me.chkAllToOneCopyCerts.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAllToOneCopyCerts.UseVisualStyleBackColor = True
        '
        'gbVMROMMissed
        '
        Me.gbVMROMMissed.Controls.Add(Me.rbVmRomMissedErr)
        Me.gbVMROMMissed.Controls.Add(Me.rbVmRomMakeFromXip)
        Me.gbVMROMMissed.Location = New System.Drawing.Point(1, 132)
        Me.gbVMROMMissed.Name = "gbVMROMMissed"
        Me.gbVMROMMissed.Size = New System.Drawing.Size(550, 35)
        Me.gbVMROMMissed.TabIndex = 0
        Me.gbVMROMMissed.TabStop = False
        Me.gbVMROMMissed.Text = "При отсутствии .VM или .ROM"
        '
        'rbVmRomMissedErr
        '
        Me.rbVmRomMissedErr.AutoSize = True
        Me.rbVmRomMissedErr.Location = New System.Drawing.Point(269, 13)
        Me.rbVmRomMissedErr.Name = "rbVmRomMissedErr"
        Me.rbVmRomMissedErr.Size = New System.Drawing.Size(179, 17)
        Me.rbVmRomMissedErr.TabIndex = 1
        Me.rbVmRomMissedErr.TabStop = True
        Me.rbVmRomMissedErr.Text = "Выдать сообщение об ошибке"
        Me.rbVmRomMissedErr.UseVisualStyleBackColor = True
        '
        'rbVmRomMakeFromXip
        '
        Me.rbVmRomMakeFromXip.AutoSize = True
        Me.rbVmRomMakeFromXip.Location = New System.Drawing.Point(6, 13)
        Me.rbVmRomMakeFromXip.Name = "rbVmRomMakeFromXip"
        Me.rbVmRomMakeFromXip.Size = New System.Drawing.Size(179, 17)
        Me.rbVmRomMakeFromXip.TabIndex = 0
        Me.rbVmRomMakeFromXip.TabStop = True
        Me.rbVmRomMakeFromXip.Text = "Сформировать по данным XIP"
        Me.rbVmRomMakeFromXip.UseVisualStyleBackColor = True
        '
        'gbSlots
        '
        Me.gbSlots.Controls.Add(Me.spnImgfsFree)
        Me.gbSlots.Controls.Add(Me.txtMidCmdFilePath)
        Me.gbSlots.Controls.Add(Me.cmbImgfsUseTemplate)
        Me.gbSlots.Controls.Add(Me.btnFat32Settings)
        Me.gbSlots.Controls.Add(Me.btnMidCmdFile)
        Me.gbSlots.Controls.Add(Me.chkMidCmdFile)
        Me.gbSlots.Controls.Add(Me.btnHonorModules)
        Me.gbSlots.Controls.Add(Me.chkRomCopyToRoot)
        Me.gbSlots.Controls.Add(Me.btnSlotsBounds)
        Me.gbSlots.Controls.Add(Me.btnExclSplit)
        Me.gbSlots.Controls.Add(Me.chkSplitLowModules)
        Me.gbSlots.Controls.Add(Me.Label8)
        Me.gbSlots.Controls.Add(Me.cmbRelocType)
        Me.gbSlots.Controls.Add(Me.lblUL)
        Me.gbSlots.Controls.Add(Me.cmbNB0UL)
        Me.gbSlots.Controls.Add(Me.chkRomBuilderUseBuiltin)
        Me.gbSlots.Controls.Add(Me.cmbImgfsCompression)
        Me.gbSlots.Controls.Add(Me.chkBuildImgfs)
        Me.gbSlots.Controls.Add(Me.chkReloсStripeRelocSection)
        Me.gbSlots.Controls.Add(Me.Label7)
        Me.gbSlots.Location = New System.Drawing.Point(1, 213)
        Me.gbSlots.Margin = New System.Windows.Forms.Padding(0)
        Me.gbSlots.Name = "gbSlots"
        Me.gbSlots.Padding = New System.Windows.Forms.Padding(0)
        Me.gbSlots.Size = New System.Drawing.Size(550, 149)
        Me.gbSlots.TabIndex = 13
        Me.gbSlots.TabStop = False
        '
        'spnImgfsFree
        '
        Me.spnImgfsFree.Location = New System.Drawing.Point(164, 81)
        Me.spnImgfsFree.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.spnImgfsFree.Name = "spnImgfsFree"
        Me.spnImgfsFree.Size = New System.Drawing.Size(42, 20)
        Me.spnImgfsFree.TabIndex = 22
        '
        'txtMidCmdFilePath
        '
        Me.txtMidCmdFilePath.Enabled = False
        Me.txtMidCmdFilePath.Location = New System.Drawing.Point(185, 14)
        Me.txtMidCmdFilePath.Name = "txtMidCmdFilePath"
        Me.txtMidCmdFilePath.Size = New System.Drawing.Size(338, 20)
        Me.txtMidCmdFilePath.TabIndex = 40
        '
        'cmbImgfsUseTemplate
        '
        Me.cmbImgfsUseTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImgfsUseTemplate.FormattingEnabled = True
        Me.cmbImgfsUseTemplate.ItemHeight = 13
        Me.cmbImgfsUseTemplate.Items.AddRange(New Object() {"по шаблону", "по ROM\imgfs.bin"})
        Me.cmbImgfsUseTemplate.Location = New System.Drawing.Point(435, 80)
        Me.cmbImgfsUseTemplate.Name = "cmbImgfsUseTemplate"
        Me.cmbImgfsUseTemplate.Size = New System.Drawing.Size(113, 21)
        Me.cmbImgfsUseTemplate.TabIndex = 42
        '
        'btnFat32Settings
        '
        Me.btnFat32Settings.Location = New System.Drawing.Point(5, 124)
        Me.btnFat32Settings.Name = "btnFat32Settings"
        Me.btnFat32Settings.Size = New System.Drawing.Size(210, 23)
        Me.btnFat32Settings.TabIndex = 41
        Me.btnFat32Settings.Text = "Настройки раздела FAT32"
        Me.btnFat32Settings.UseVisualStyleBackColor = True
        '
        'btnMidCmdFile
        '
        Me.btnMidCmdFile.AutoSize = True
        Me.btnMidCmdFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnMidCmdFile.Enabled = False
        Me.btnMidCmdFile.Image = My.Resources.Resources.Explorer1
        Me.btnMidCmdFile.Location = New System.Drawing.Point(526, 12)
        Me.btnMidCmdFile.Name = "btnMidCmdFile"
        Me.btnMidCmdFile.Size = New System.Drawing.Size(22, 22)
        Me.btnMidCmdFile.TabIndex = 39
        Me.btnMidCmdFile.UseVisualStyleBackColor = True
        '
        'chkMidCmdFile
        '
        Me.chkMidCmdFile.AutoSize = True
        Me.chkMidCmdFile.Location = New System.Drawing.Point(6, 16)
        Me.chkMidCmdFile.Name = "chkMidCmdFile"
        Me.chkMidCmdFile.Size = New System.Drawing.Size(179, 17)
        Me.chkMidCmdFile.TabIndex = 38
        Me.chkMidCmdFile.Text = "Перед релокацией выполнить"
        Me.chkMidCmdFile.UseVisualStyleBackColor = True
        '
        'btnHonorModules
        '
        Me.btnHonorModules.Location = New System.Drawing.Point(6, 58)
        Me.btnHonorModules.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHonorModules.Name = "btnHonorModules"
        Me.btnHonorModules.Size = New System.Drawing.Size(209, 21)
        Me.btnHonorModules.TabIndex = 37
        Me.btnHonorModules.Text = "Не перемещать модули (список)"
        Me.btnHonorModules.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tTip.SetToolTip(Me.btnHonorModules, "Для модулей, указанных в этом списке не будет изменяться e32_vbase модуля и o32_r" & _
                "ealaddr секций")
        Me.btnHonorModules.UseVisualStyleBackColor = True
        '
        'chkRomCopyToRoot
        '
        Me.chkRomCopyToRoot.AutoSize = True
        Me.chkRomCopyToRoot.Location = New System.Drawing.Point(242, 128)
        Me.chkRomCopyToRoot.Name = "chkRomCopyToRoot"
        Me.chkRomCopyToRoot.Size = New System.Drawing.Size(236, 17)
        Me.chkRomCopyToRoot.TabIndex = 36
        Me.chkRomCopyToRoot.Text = "Копировать файл ROM в корневую папку"
        Me.chkRomCopyToRoot.UseVisualStyleBackColor = True
        '
        'btnSlotsBounds
        '
        Me.btnSlotsBounds.Location = New System.Drawing.Point(384, 37)
        Me.btnSlotsBounds.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlotsBounds.Name = "btnSlotsBounds"
        Me.btnSlotsBounds.Size = New System.Drawing.Size(164, 21)
        Me.btnSlotsBounds.TabIndex = 35
        Me.btnSlotsBounds.Text = "Мин. границы слотов"
        Me.btnSlotsBounds.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tTip.SetToolTip(Me.btnSlotsBounds, "Модули, указанные в исключениях будут расположены в слоте 0, даже если выбрана оп" & _
                "ция ""Разбивать модули L""")
        Me.btnSlotsBounds.UseVisualStyleBackColor = True
        '
        'btnExclSplit
        '
        Me.btnExclSplit.Location = New System.Drawing.Point(384, 58)
        Me.btnExclSplit.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExclSplit.Name = "btnExclSplit"
        Me.btnExclSplit.Size = New System.Drawing.Size(164, 21)
        Me.btnExclSplit.TabIndex = 34
        Me.btnExclSplit.Text = "Список исключений"
        Me.btnExclSplit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tTip.SetToolTip(Me.btnExclSplit, "Модули, указанные в исключениях будут расположены в слоте 0, даже если выбрана оп" & _
                "ция ""Разбивать модули L""")
        Me.btnExclSplit.UseVisualStyleBackColor = True
        '
        'chkSplitLowModules
        '
        Me.chkSplitLowModules.AutoSize = True
        Me.chkSplitLowModules.Location = New System.Drawing.Point(242, 61)
        Me.chkSplitLowModules.Name = "chkSplitLowModules"
        Me.chkSplitLowModules.Size = New System.Drawing.Size(129, 17)
        Me.chkSplitLowModules.TabIndex = 30
        Me.chkSplitLowModules.Text = "Разбивать модули L"
        Me.chkSplitLowModules.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSplitLowModules.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 13)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Распределять по"
        '
        'cmbRelocType
        '
        Me.cmbRelocType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelocType.FormattingEnabled = True
        Me.cmbRelocType.Items.AddRange(New Object() {"факт. e32_vbase", "packages.cif"})
        Me.cmbRelocType.Location = New System.Drawing.Point(100, 36)
        Me.cmbRelocType.Name = "cmbRelocType"
        Me.cmbRelocType.Size = New System.Drawing.Size(115, 21)
        Me.cmbRelocType.TabIndex = 28
        '
        'lblUL
        '
        Me.lblUL.AutoSize = True
        Me.lblUL.Location = New System.Drawing.Point(381, 107)
        Me.lblUL.Name = "lblUL"
        Me.lblUL.Size = New System.Drawing.Size(61, 13)
        Me.lblUL.TabIndex = 27
        Me.lblUL.Text = "Раздел UL"
        '
        'cmbNB0UL
        '
        Me.cmbNB0UL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNB0UL.FormattingEnabled = True
        Me.cmbNB0UL.Items.AddRange(New Object() {"Оставить", "Удалить", "Фиктивный"})
        Me.cmbNB0UL.Location = New System.Drawing.Point(442, 104)
        Me.cmbNB0UL.Name = "cmbNB0UL"
        Me.cmbNB0UL.Size = New System.Drawing.Size(106, 21)
        Me.cmbNB0UL.TabIndex = 26
        '
        'chkRomBuilderUseBuiltin
        '
        Me.chkRomBuilderUseBuiltin.AutoSize = True
        Me.chkRomBuilderUseBuiltin.Location = New System.Drawing.Point(6, 106)
        Me.chkRomBuilderUseBuiltin.Name = "chkRomBuilderUseBuiltin"
        Me.chkRomBuilderUseBuiltin.Size = New System.Drawing.Size(323, 17)
        Me.chkRomBuilderUseBuiltin.TabIndex = 25
        Me.chkRomBuilderUseBuiltin.Text = "Использовать встроенный механизм сборки nb0 (payload)"
        Me.chkRomBuilderUseBuiltin.UseVisualStyleBackColor = True
        '
        'cmbImgfsCompression
        '
        Me.cmbImgfsCompression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImgfsCompression.FormattingEnabled = True
        Me.cmbImgfsCompression.ItemHeight = 13
        Me.cmbImgfsCompression.Items.AddRange(New Object() {"XPR", "LZX"})
        Me.cmbImgfsCompression.Location = New System.Drawing.Point(384, 80)
        Me.cmbImgfsCompression.Name = "cmbImgfsCompression"
        Me.cmbImgfsCompression.Size = New System.Drawing.Size(48, 21)
        Me.cmbImgfsCompression.TabIndex = 24
        '
        'chkBuildImgfs
        '
        Me.chkBuildImgfs.AutoSize = True
        Me.chkBuildImgfs.Location = New System.Drawing.Point(6, 82)
        Me.chkBuildImgfs.Name = "chkBuildImgfs"
        Me.chkBuildImgfs.Size = New System.Drawing.Size(161, 17)
        Me.chkBuildImgfs.TabIndex = 21
        Me.chkBuildImgfs.Text = "Собирать раздел  IMGFS с"
        Me.chkBuildImgfs.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkBuildImgfs.UseVisualStyleBackColor = True
        '
        'chkReloсStripeRelocSection
        '
        Me.chkReloсStripeRelocSection.AutoSize = True
        Me.chkReloсStripeRelocSection.Location = New System.Drawing.Point(242, 40)
        Me.chkReloсStripeRelocSection.Name = "chkReloсStripeRelocSection"
        Me.chkReloсStripeRelocSection.Size = New System.Drawing.Size(142, 17)
        Me.chkReloсStripeRelocSection.TabIndex = 20
        Me.chkReloсStripeRelocSection.Text = "Удалять секции .Reloc"
        Me.chkReloсStripeRelocSection.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkReloсStripeRelocSection.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(205, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(180, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "MB  пустых  секторов  и  сжатием"
        '
        'tabPackaging
        '
        Me.tabPackaging.Controls.Add(Me.gbOemCert)
        Me.tabPackaging.Controls.Add(Me.gbLogFile)
        Me.tabPackaging.Controls.Add(Me.gbPackaging)
        Me.tabPackaging.Location = New System.Drawing.Point(4, 40)
        Me.tabPackaging.Name = "tabPackaging"
        Me.tabPackaging.Size = New System.Drawing.Size(555, 388)
        Me.tabPackaging.TabIndex = 4
        Me.tabPackaging.Text = "Разборка дампа"
        Me.tabPackaging.UseVisualStyleBackColor = True
        '
        'gbOemCert
        '
        Me.gbOemCert.Controls.Add(Me.rbOemCertAll)
        Me.gbOemCert.Controls.Add(Me.rbOemCertOne)
        Me.gbOemCert.Location = New System.Drawing.Point(8, 129)
        Me.gbOemCert.Name = "gbOemCert"
        Me.gbOemCert.Size = New System.Drawing.Size(331, 98)
        Me.gbOemCert.TabIndex = 4
        Me.gbOemCert.TabStop = False
        Me.gbOemCert.Text = "Сертификат OEM"
        '
        'rbOemCertAll
        '
        Me.rbOemCertAll.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbOemCertAll.Location = New System.Drawing.Point(10, 57)
        Me.rbOemCertAll.Name = "rbOemCertAll"
        Me.rbOemCertAll.Size = New System.Drawing.Size(308, 34)
        Me.rbOemCertAll.TabIndex = 1
        Me.rbOemCertAll.TabStop = True
        Me.rbOemCertAll.Text = "Включить в сертификат OEM все сертификаты из пакетов OEM"
        Me.rbOemCertAll.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbOemCertAll.UseVisualStyleBackColor = True
        '
        'rbOemCertOne
        '
        Me.rbOemCertOne.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbOemCertOne.Checked = True
        Me.rbOemCertOne.Location = New System.Drawing.Point(10, 19)
        Me.rbOemCertOne.Name = "rbOemCertOne"
        Me.rbOemCertOne.Size = New System.Drawing.Size(308, 32)
        Me.rbOemCertOne.TabIndex = 0
        Me.rbOemCertOne.TabStop = True
        Me.rbOemCertOne.Text = "Включить в сертификат OEM наиболее часто встречающийся сертификат из пакетов OEM"
        Me.rbOemCertOne.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbOemCertOne.UseVisualStyleBackColor = True
        '
        'gbLogFile
        '
        Me.gbLogFile.Controls.Add(Me.chkShowPackageCertsQty)
        Me.gbLogFile.Controls.Add(Me.chkShowPackageGuid)
        Me.gbLogFile.Location = New System.Drawing.Point(8, 239)
        Me.gbLogFile.Name = "gbLogFile"
        Me.gbLogFile.Size = New System.Drawing.Size(331, 71)
        Me.gbLogFile.TabIndex = 3
        Me.gbLogFile.TabStop = False
        Me.gbLogFile.Text = "Log"
        '
        'chkShowPackageCertsQty
        '
        Me.chkShowPackageCertsQty.AutoSize = True
        Me.chkShowPackageCertsQty.Location = New System.Drawing.Point(9, 42)
        Me.chkShowPackageCertsQty.Name = "chkShowPackageCertsQty"
        Me.chkShowPackageCertsQty.Size = New System.Drawing.Size(309, 17)
        Me.chkShowPackageCertsQty.TabIndex = 2
        Me.chkShowPackageCertsQty.Text = "Показывать кол-во сертификатов в DSM-файле пакета"
        Me.chkShowPackageCertsQty.UseVisualStyleBackColor = True
        '
        'chkShowPackageGuid
        '
        Me.chkShowPackageGuid.AutoSize = True
        Me.chkShowPackageGuid.Location = New System.Drawing.Point(9, 19)
        Me.chkShowPackageGuid.Name = "chkShowPackageGuid"
        Me.chkShowPackageGuid.Size = New System.Drawing.Size(157, 17)
        Me.chkShowPackageGuid.TabIndex = 1
        Me.chkShowPackageGuid.Text = "Показывать GUID пакета"
        Me.chkShowPackageGuid.UseVisualStyleBackColor = True
        '
        'gbPackaging
        '
        Me.gbPackaging.Controls.Add(Me.chkCreateOptionXml)
        Me.gbPackaging.Controls.Add(Me.chkCreateDsmCertFolder)
        Me.gbPackaging.Controls.Add(Me.rbUseDsmFiles)
        Me.gbPackaging.Controls.Add(Me.rbUsePackagesSof)
        Me.gbPackaging.Location = New System.Drawing.Point(8, 3)
        Me.gbPackaging.Name = "gbPackaging"
        Me.gbPackaging.Size = New System.Drawing.Size(331, 114)
        Me.gbPackaging.TabIndex = 2
        Me.gbPackaging.TabStop = False
        Me.gbPackaging.Text = "Создание пакетов"
        '
        'chkCreateOptionXml
        '
        Me.chkCreateOptionXml.AutoSize = True
        Me.chkCreateOptionXml.Location = New System.Drawing.Point(9, 90)
        Me.chkCreateOptionXml.Name = "chkCreateOptionXml"
        Me.chkCreateOptionXml.Size = New System.Drawing.Size(203, 17)
        Me.chkCreateOptionXml.TabIndex = 3
        Me.chkCreateOptionXml.Text = "Создавать типовой файл option.xml"
        Me.chkCreateOptionXml.UseVisualStyleBackColor = True
        '
        'chkCreateDsmCertFolder
        '
        Me.chkCreateDsmCertFolder.AutoSize = True
        Me.chkCreateDsmCertFolder.Location = New System.Drawing.Point(9, 67)
        Me.chkCreateDsmCertFolder.Name = "chkCreateDsmCertFolder"
        Me.chkCreateDsmCertFolder.Size = New System.Drawing.Size(242, 17)
        Me.chkCreateDsmCertFolder.TabIndex = 2
        Me.chkCreateDsmCertFolder.Text = "Создавать папку с сертификатами пакета"
        Me.chkCreateDsmCertFolder.UseVisualStyleBackColor = True
        '
        'rbUseDsmFiles
        '
        Me.rbUseDsmFiles.AutoSize = True
        Me.rbUseDsmFiles.Location = New System.Drawing.Point(10, 44)
        Me.rbUseDsmFiles.Name = "rbUseDsmFiles"
        Me.rbUseDsmFiles.Size = New System.Drawing.Size(178, 17)
        Me.rbUseDsmFiles.TabIndex = 1
        Me.rbUseDsmFiles.TabStop = True
        Me.rbUseDsmFiles.Text = "Использовать все файлы dsm"
        Me.rbUseDsmFiles.UseVisualStyleBackColor = True
        '
        'rbUsePackagesSof
        '
        Me.rbUsePackagesSof.AutoSize = True
        Me.rbUsePackagesSof.Checked = True
        Me.rbUsePackagesSof.Location = New System.Drawing.Point(10, 21)
        Me.rbUsePackagesSof.Name = "rbUsePackagesSof"
        Me.rbUsePackagesSof.Size = New System.Drawing.Size(165, 17)
        Me.rbUsePackagesSof.TabIndex = 0
        Me.rbUsePackagesSof.TabStop = True
        Me.rbUsePackagesSof.Text = "Использовать packages.sof"
        Me.rbUsePackagesSof.UseVisualStyleBackColor = True
        '
        'tabPkgUtilities
        '
        Me.tabPkgUtilities.Controls.Add(Me.gbInitFlash)
        Me.tabPkgUtilities.Controls.Add(Me.gbProvxml)
        Me.tabPkgUtilities.Controls.Add(Me.gbDSM)
        Me.tabPkgUtilities.Controls.Add(Me.gbRegistry)
        Me.tabPkgUtilities.Controls.Add(Me.gbExplorer)
        Me.tabPkgUtilities.Location = New System.Drawing.Point(4, 40)
        Me.tabPkgUtilities.Name = "tabPkgUtilities"
        Me.tabPkgUtilities.Size = New System.Drawing.Size(555, 388)
        Me.tabPkgUtilities.TabIndex = 2
        Me.tabPkgUtilities.Text = "Редакторы"
        Me.tabPkgUtilities.UseVisualStyleBackColor = True
        '
        'gbInitFlash
        '
        Me.gbInitFlash.Controls.Add(Me.btnSelectInitflashEdit)
        Me.gbInitFlash.Controls.Add(Me.txtInitflashEdit)
        Me.gbInitFlash.Controls.Add(Me.rbIniflashlEditOther)
        Me.gbInitFlash.Controls.Add(Me.rbIniflashlEditNotepad)
        Me.gbInitFlash.Location = New System.Drawing.Point(3, 126)
        Me.gbInitFlash.Name = "gbInitFlash"
        Me.gbInitFlash.Size = New System.Drawing.Size(544, 60)
        Me.gbInitFlash.TabIndex = 2
        Me.gbInitFlash.TabStop = False
        Me.gbInitFlash.Text = "Для редактирования INITFLASHFILES использовать"
        '
        'btnSelectInitflashEdit
        '
        Me.btnSelectInitflashEdit.AutoSize = True
        Me.btnSelectInitflashEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelectInitflashEdit.Enabled = False
        Me.btnSelectInitflashEdit.Image = My.Resources.Resources.Explorer1
        Me.btnSelectInitflashEdit.Location = New System.Drawing.Point(516, 32)
        Me.btnSelectInitflashEdit.Name = "btnSelectInitflashEdit"
        Me.btnSelectInitflashEdit.Size = New System.Drawing.Size(22, 22)
        Me.btnSelectInitflashEdit.TabIndex = 3
        Me.btnSelectInitflashEdit.UseVisualStyleBackColor = True
        '
        'txtInitflashEdit
        '
        Me.txtInitflashEdit.Enabled = False
        Me.txtInitflashEdit.Location = New System.Drawing.Point(93, 34)
        Me.txtInitflashEdit.Name = "txtInitflashEdit"
        Me.txtInitflashEdit.Size = New System.Drawing.Size(417, 20)
        Me.txtInitflashEdit.TabIndex = 2
        '
        'rbIniflashlEditOther
        '
        Me.rbIniflashlEditOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbIniflashlEditOther.Location = New System.Drawing.Point(10, 35)
        Me.rbIniflashlEditOther.Margin = New System.Windows.Forms.Padding(0)
        Me.rbIniflashlEditOther.Name = "rbIniflashlEditOther"
        Me.rbIniflashlEditOther.Size = New System.Drawing.Size(80, 17)
        Me.rbIniflashlEditOther.TabIndex = 1
        Me.rbIniflashlEditOther.Text = "Другое"
        Me.rbIniflashlEditOther.UseVisualStyleBackColor = True
        '
        'rbIniflashlEditNotepad
        '
        Me.rbIniflashlEditNotepad.Checked = True
        Me.rbIniflashlEditNotepad.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbIniflashlEditNotepad.Location = New System.Drawing.Point(10, 15)
        Me.rbIniflashlEditNotepad.Margin = New System.Windows.Forms.Padding(0)
        Me.rbIniflashlEditNotepad.Name = "rbIniflashlEditNotepad"
        Me.rbIniflashlEditNotepad.Size = New System.Drawing.Size(140, 17)
        Me.rbIniflashlEditNotepad.TabIndex = 0
        Me.rbIniflashlEditNotepad.TabStop = True
        Me.rbIniflashlEditNotepad.Text = "Блокнот"
        Me.rbIniflashlEditNotepad.UseVisualStyleBackColor = True
        '
        'gbProvxml
        '
        Me.gbProvxml.Controls.Add(Me.btnSelectProvxmlEdit)
        Me.gbProvxml.Controls.Add(Me.txtProvxmlEdit)
        Me.gbProvxml.Controls.Add(Me.rbProvxmlEditOther)
        Me.gbProvxml.Controls.Add(Me.rbProvxmlEditNotepad)
        Me.gbProvxml.Location = New System.Drawing.Point(3, 248)
        Me.gbProvxml.Name = "gbProvxml"
        Me.gbProvxml.Size = New System.Drawing.Size(544, 60)
        Me.gbProvxml.TabIndex = 4
        Me.gbProvxml.TabStop = False
        Me.gbProvxml.Text = "Для редактирования PROVXML использовать"
        '
        'btnSelectProvxmlEdit
        '
        Me.btnSelectProvxmlEdit.AutoSize = True
        Me.btnSelectProvxmlEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelectProvxmlEdit.Enabled = False
        Me.btnSelectProvxmlEdit.Image = My.Resources.Resources.Explorer1
        Me.btnSelectProvxmlEdit.Location = New System.Drawing.Point(516, 32)
        Me.btnSelectProvxmlEdit.Name = "btnSelectProvxmlEdit"
        Me.btnSelectProvxmlEdit.Size = New System.Drawing.Size(22, 22)
        Me.btnSelectProvxmlEdit.TabIndex = 3
        Me.btnSelectProvxmlEdit.UseVisualStyleBackColor = True
        '
        'txtProvxmlEdit
        '
        Me.txtProvxmlEdit.Enabled = False
        Me.txtProvxmlEdit.Location = New System.Drawing.Point(93, 34)
        Me.txtProvxmlEdit.Name = "txtProvxmlEdit"
        Me.txtProvxmlEdit.Size = New System.Drawing.Size(417, 20)
        Me.txtProvxmlEdit.TabIndex = 2
        '
        'rbProvxmlEditOther
        '
        Me.rbProvxmlEditOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbProvxmlEditOther.Location = New System.Drawing.Point(10, 35)
        Me.rbProvxmlEditOther.Margin = New System.Windows.Forms.Padding(0)
        Me.rbProvxmlEditOther.Name = "rbProvxmlEditOther"
        Me.rbProvxmlEditOther.Size = New System.Drawing.Size(80, 17)
        Me.rbProvxmlEditOther.TabIndex = 1
        Me.rbProvxmlEditOther.Text = "Другое"
        Me.rbProvxmlEditOther.UseVisualStyleBackColor = True
        '
        'rbProvxmlEditNotepad
        '
        Me.rbProvxmlEditNotepad.Checked = True
        Me.rbProvxmlEditNotepad.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbProvxmlEditNotepad.Location = New System.Drawing.Point(10, 15)
        Me.rbProvxmlEditNotepad.Margin = New System.Windows.Forms.Padding(0)
        Me.rbProvxmlEditNotepad.Name = "rbProvxmlEditNotepad"
        Me.rbProvxmlEditNotepad.Size = New System.Drawing.Size(140, 17)
        Me.rbProvxmlEditNotepad.TabIndex = 0
        Me.rbProvxmlEditNotepad.TabStop = True
        Me.rbProvxmlEditNotepad.Text = "Блокнот"
        Me.rbProvxmlEditNotepad.UseVisualStyleBackColor = True
        '
        'gbDSM
        '
        Me.gbDSM.Controls.Add(Me.btnSelectDSMEdit)
        Me.gbDSM.Controls.Add(Me.txtDSMEdit)
        Me.gbDSM.Controls.Add(Me.rbDSMEditOther)
        Me.gbDSM.Controls.Add(Me.rbDSMEditBuiltIn)
        Me.gbDSM.Location = New System.Drawing.Point(3, 65)
        Me.gbDSM.Name = "gbDSM"
        Me.gbDSM.Size = New System.Drawing.Size(544, 60)
        Me.gbDSM.TabIndex = 1
        Me.gbDSM.TabStop = False
        Me.gbDSM.Text = "Для редактирования DSM использовать"
        '
        'btnSelectDSMEdit
        '
        Me.btnSelectDSMEdit.AutoSize = True
        Me.btnSelectDSMEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelectDSMEdit.Enabled = False
        Me.btnSelectDSMEdit.Image = My.Resources.Resources.Explorer1
        Me.btnSelectDSMEdit.Location = New System.Drawing.Point(516, 32)
        Me.btnSelectDSMEdit.Name = "btnSelectDSMEdit"
        Me.btnSelectDSMEdit.Size = New System.Drawing.Size(22, 22)
        Me.btnSelectDSMEdit.TabIndex = 3
        Me.btnSelectDSMEdit.UseVisualStyleBackColor = True
        '
        'txtDSMEdit
        '
        Me.txtDSMEdit.Enabled = False
        Me.txtDSMEdit.Location = New System.Drawing.Point(93, 34)
        Me.txtDSMEdit.Name = "txtDSMEdit"
        Me.txtDSMEdit.Size = New System.Drawing.Size(417, 20)
        Me.txtDSMEdit.TabIndex = 2
        '
        'rbDSMEditOther
        '
        Me.rbDSMEditOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbDSMEditOther.Location = New System.Drawing.Point(10, 35)
        Me.rbDSMEditOther.Margin = New System.Windows.Forms.Padding(0)
        Me.rbDSMEditOther.Name = "rbDSMEditOther"
        Me.rbDSMEditOther.Size = New System.Drawing.Size(80, 17)
        Me.rbDSMEditOther.TabIndex = 1
        Me.rbDSMEditOther.Text = "Другое"
        Me.rbDSMEditOther.UseVisualStyleBackColor = True
        '
        'rbDSMEditBuiltIn
        '
        Me.rbDSMEditBuiltIn.Checked = True
        Me.rbDSMEditBuiltIn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbDSMEditBuiltIn.Location = New System.Drawing.Point(10, 15)
        Me.rbDSMEditBuiltIn.Margin = New System.Windows.Forms.Padding(0)
        Me.rbDSMEditBuiltIn.Name = "rbDSMEditBuiltIn"
        Me.rbDSMEditBuiltIn.Size = New System.Drawing.Size(140, 17)
        Me.rbDSMEditBuiltIn.TabIndex = 0
        Me.rbDSMEditBuiltIn.TabStop = True
        Me.rbDSMEditBuiltIn.Text = "Встроеный редактор"
        Me.rbDSMEditBuiltIn.UseVisualStyleBackColor = True
        '
        'gbRegistry
        '
        Me.gbRegistry.Controls.Add(Me.btnSelectRegedit)
        Me.gbRegistry.Controls.Add(Me.txtRegedit)
        Me.gbRegistry.Controls.Add(Me.rbRegistryOther)
        Me.gbRegistry.Controls.Add(Me.rbRegistryBuiltIn)
        Me.gbRegistry.Location = New System.Drawing.Point(3, 187)
        Me.gbRegistry.Name = "gbRegistry"
        Me.gbRegistry.Size = New System.Drawing.Size(544, 60)
        Me.gbRegistry.TabIndex = 3
        Me.gbRegistry.TabStop = False
        Me.gbRegistry.Text = "Для редактирования RGU использовать"
        '
        'btnSelectRegedit
        '
        Me.btnSelectRegedit.AutoSize = True
        Me.btnSelectRegedit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelectRegedit.Enabled = False
        Me.btnSelectRegedit.Image = My.Resources.Resources.Explorer1
        Me.btnSelectRegedit.Location = New System.Drawing.Point(516, 32)
        Me.btnSelectRegedit.Name = "btnSelectRegedit"
        Me.btnSelectRegedit.Size = New System.Drawing.Size(22, 22)
        Me.btnSelectRegedit.TabIndex = 3
        Me.btnSelectRegedit.UseVisualStyleBackColor = True
        '
        'txtRegedit
        '
        Me.txtRegedit.Enabled = False
        Me.txtRegedit.Location = New System.Drawing.Point(93, 34)
        Me.txtRegedit.Name = "txtRegedit"
        Me.txtRegedit.Size = New System.Drawing.Size(417, 20)
        Me.txtRegedit.TabIndex = 2
        '
        'rbRegistryOther
        '
        Me.rbRegistryOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbRegistryOther.Location = New System.Drawing.Point(10, 35)
        Me.rbRegistryOther.Margin = New System.Windows.Forms.Padding(0)
        Me.rbRegistryOther.Name = "rbRegistryOther"
        Me.rbRegistryOther.Size = New System.Drawing.Size(80, 17)
        Me.rbRegistryOther.TabIndex = 1
        Me.rbRegistryOther.Text = "Другое"
        Me.rbRegistryOther.UseVisualStyleBackColor = True
        '
        'rbRegistryBuiltIn
        '
        Me.rbRegistryBuiltIn.Checked = True
        Me.rbRegistryBuiltIn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbRegistryBuiltIn.Location = New System.Drawing.Point(10, 15)
        Me.rbRegistryBuiltIn.Margin = New System.Windows.Forms.Padding(0)
        Me.rbRegistryBuiltIn.Name = "rbRegistryBuiltIn"
        Me.rbRegistryBuiltIn.Size = New System.Drawing.Size(80, 17)
        Me.rbRegistryBuiltIn.TabIndex = 0
        Me.rbRegistryBuiltIn.TabStop = True
        Me.rbRegistryBuiltIn.Text = "Блокнот"
        Me.rbRegistryBuiltIn.UseVisualStyleBackColor = True
        '
        'gbExplorer
        '
        Me.gbExplorer.Controls.Add(Me.btnSelectFileMan)
        Me.gbExplorer.Controls.Add(Me.txtExplorer)
        Me.gbExplorer.Controls.Add(Me.rbFileManOther)
        Me.gbExplorer.Controls.Add(Me.rbFileManExplorer)
        Me.gbExplorer.Location = New System.Drawing.Point(3, 3)
        Me.gbExplorer.Name = "gbExplorer"
        Me.gbExplorer.Size = New System.Drawing.Size(544, 60)
        Me.gbExplorer.TabIndex = 0
        Me.gbExplorer.TabStop = False
        Me.gbExplorer.Text = "Для просмотра папки пакета использовать"
        '
        'btnSelectFileMan
        '
        Me.btnSelectFileMan.AutoSize = True
        Me.btnSelectFileMan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSelectFileMan.Enabled = False
        Me.btnSelectFileMan.Image = My.Resources.Resources.Explorer1
        Me.btnSelectFileMan.Location = New System.Drawing.Point(516, 32)
        Me.btnSelectFileMan.Name = "btnSelectFileMan"
        Me.btnSelectFileMan.Size = New System.Drawing.Size(22, 22)
        Me.btnSelectFileMan.TabIndex = 3
        Me.btnSelectFileMan.UseVisualStyleBackColor = True
        '
        'txtExplorer
        '
        Me.txtExplorer.Enabled = False
        Me.txtExplorer.Location = New System.Drawing.Point(93, 34)
        Me.txtExplorer.Name = "txtExplorer"
        Me.txtExplorer.Size = New System.Drawing.Size(417, 20)
        Me.txtExplorer.TabIndex = 2
        '
        'rbFileManOther
        '
        Me.rbFileManOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbFileManOther.Location = New System.Drawing.Point(10, 35)
        Me.rbFileManOther.Margin = New System.Windows.Forms.Padding(0)
        Me.rbFileManOther.Name = "rbFileManOther"
        Me.rbFileManOther.Size = New System.Drawing.Size(80, 17)
        Me.rbFileManOther.TabIndex = 1
        Me.rbFileManOther.Text = "Другое"
        Me.rbFileManOther.UseVisualStyleBackColor = True
        '
        'rbFileManExplorer
        '
        Me.rbFileManExplorer.Checked = True
        Me.rbFileManExplorer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbFileManExplorer.Location = New System.Drawing.Point(10, 15)
        Me.rbFileManExplorer.Margin = New System.Windows.Forms.Padding(0)
        Me.rbFileManExplorer.Name = "rbFileManExplorer"
        Me.rbFileManExplorer.Size = New System.Drawing.Size(85, 17)
        Me.rbFileManExplorer.TabIndex = 0
        Me.rbFileManExplorer.TabStop = True
        Me.rbFileManExplorer.Text = "Проводник"
        Me.rbFileManExplorer.UseVisualStyleBackColor = True
        '
        'tabUserUtilities
        '
        Me.tabUserUtilities.Controls.Add(Me.utilsListView)
        Me.tabUserUtilities.Location = New System.Drawing.Point(4, 40)
        Me.tabUserUtilities.Name = "tabUserUtilities"
        Me.tabUserUtilities.Size = New System.Drawing.Size(555, 388)
        Me.tabUserUtilities.TabIndex = 3
        Me.tabUserUtilities.Text = "Утилиты пользователя"
        Me.tabUserUtilities.UseVisualStyleBackColor = True
        '
        'utilsListView
        '
        Me.utilsListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.utilsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnUtilName, Me.clnUtilCmd})
        Me.utilsListView.ContextMenuStrip = Me.cntUtilsList
        Me.utilsListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.utilsListView.FullRowSelect = True
        Me.utilsListView.Location = New System.Drawing.Point(0, 0)
        Me.utilsListView.MultiSelect = False
        Me.utilsListView.Name = "utilsListView"
        Me.utilsListView.Size = New System.Drawing.Size(555, 388)
        Me.utilsListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.utilsListView.TabIndex = 0
        Me.utilsListView.UseCompatibleStateImageBehavior = False
        Me.utilsListView.View = System.Windows.Forms.View.Details
        '
        'clnUtilName
        '
        Me.clnUtilName.Text = "Наименование"
        Me.clnUtilName.Width = 200
        '
        'clnUtilCmd
        '
        Me.clnUtilCmd.Text = "Команда"
        Me.clnUtilCmd.Width = 335
        '
        'cntUtilsList
        '
        Me.cntUtilsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntUtilsList_Add, Me.cntUtilsList_Change, Me.cntUtilsList_Del})
        Me.cntUtilsList.Name = "cntUtilsList"
        Me.cntUtilsList.Size = New System.Drawing.Size(129, 70)
        '
        'cntUtilsList_Add
        '
        Me.cntUtilsList_Add.Name = "cntUtilsList_Add"
        Me.cntUtilsList_Add.Size = New System.Drawing.Size(128, 22)
        Me.cntUtilsList_Add.Text = "Добавить"
        '
        'cntUtilsList_Change
        '
        Me.cntUtilsList_Change.Name = "cntUtilsList_Change"
        Me.cntUtilsList_Change.Size = New System.Drawing.Size(128, 22)
        Me.cntUtilsList_Change.Text = "Изменить"
        '
        'cntUtilsList_Del
        '
        Me.cntUtilsList_Del.Name = "cntUtilsList_Del"
        Me.cntUtilsList_Del.Size = New System.Drawing.Size(128, 22)
        Me.cntUtilsList_Del.Text = "Удалить"
        '
        'frm_osBuilder_Settings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(563, 465)
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Настройки"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tabGroup.ResumeLayout(False)
        Me.gbRecmod.ResumeLayout(False)
        Me.gbRecmod.PerformLayout()
        Me.gbConfugurations.ResumeLayout(False)
        Me.gbTree.ResumeLayout(False)
        Me.gbTree.PerformLayout()
        Me.tabDSM.ResumeLayout(False)
        Me.gbVersion.ResumeLayout(False)
        Me.gbVersion.PerformLayout()
        Me.tabTimeBomb.ResumeLayout(False)
        Me.tabTimeBomb.PerformLayout()
        CType(Me.grdTimeBomb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRegistry.ResumeLayout(False)
        Me.tabRegistry.PerformLayout()
        Me.tabSYS.ResumeLayout(False)
        Me.tabSYS.PerformLayout()
        Me.tabXIP.ResumeLayout(False)
        Me.tabXIP.PerformLayout()
        Me.gbXipRemoveFiles.ResumeLayout(False)
        Me.gbXipRemoveFiles.PerformLayout()
        Me.gbXipType.ResumeLayout(False)
        Me.gbXipType.PerformLayout()
        Me.tabBuild.ResumeLayout(False)
        Me.tabBuild.PerformLayout()
        Me.gbDouble.ResumeLayout(False)
        Me.gbDouble.PerformLayout()
        Me.gbAllToOne.ResumeLayout(False)
        Me.gbAllToOne.PerformLayout()
        Me.gbVMROMMissed.ResumeLayout(False)
        Me.gbVMROMMissed.PerformLayout()
        Me.gbSlots.ResumeLayout(False)
        Me.gbSlots.PerformLayout()
        CType(Me.spnImgfsFree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPackaging.ResumeLayout(False)
        Me.gbOemCert.ResumeLayout(False)
        Me.gbLogFile.ResumeLayout(False)
        Me.gbLogFile.PerformLayout()
        Me.gbPackaging.ResumeLayout(False)
        Me.gbPackaging.PerformLayout()
        Me.tabPkgUtilities.ResumeLayout(False)
        Me.gbInitFlash.ResumeLayout(False)
        Me.gbInitFlash.PerformLayout()
        Me.gbProvxml.ResumeLayout(False)
        Me.gbProvxml.PerformLayout()
        Me.gbDSM.ResumeLayout(False)
        Me.gbDSM.PerformLayout()
        Me.gbRegistry.ResumeLayout(False)
        Me.gbRegistry.PerformLayout()
        Me.gbExplorer.ResumeLayout(False)
        Me.gbExplorer.PerformLayout()
        Me.tabUserUtilities.ResumeLayout(False)
        Me.cntUtilsList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
