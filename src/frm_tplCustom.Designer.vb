<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_tplCustom
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_tplCustom))
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog()
        Me.grdPTable = New System.Windows.Forms.DataGridView()
        Me.clnPart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnBytes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cnlSectBefore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnSectors = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnCB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnHB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnSB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnHE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnSE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnPTable = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grdFlashReg = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnFSectPerBlock = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblExtrom = New System.Windows.Forms.Label()
        Me.lblExtromMb = New System.Windows.Forms.Label()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtPicker = New System.Windows.Forms.DateTimePicker()
        Me.cmbCPU = New System.Windows.Forms.ComboBox()
        Me.lblDateTextBox = New System.Windows.Forms.Label()
        Me.lblCPU = New System.Windows.Forms.Label()
        Me.grdImgfs = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.udExtrom = New System.Windows.Forms.NumericUpDown()
        Me.udPagePoolStd = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPP128 = New System.Windows.Forms.Label()
        Me.udPagePool128 = New System.Windows.Forms.NumericUpDown()
        Me.lblCPUMhz = New System.Windows.Forms.Label()
        Me.txtDateNk = New System.Windows.Forms.TextBox()
        Me.lblDateNk = New System.Windows.Forms.Label()
        Me.chkDisablePP = New System.Windows.Forms.CheckBox()
        Me.mnu_Main = New System.Windows.Forms.MenuStrip()
        Me.mnu_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_FileOpenRom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_FileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_FileSepearator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_FileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Part = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblUL = New System.Windows.Forms.Label()
        Me.cmbNB0UL = New System.Windows.Forms.ComboBox()
        Me.cmbImgfsCompression = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtXipFilePath = New System.Windows.Forms.TextBox()
        Me.btnXipFilePath = New System.Windows.Forms.Button()
        Me.chkXipFile = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRomFilePath = New System.Windows.Forms.TextBox()
        Me.stMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog()
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdFlashReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdImgfs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udExtrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPagePoolStd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPagePool128, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnu_Main.SuspendLayout()
        Me.stMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdPTable
        '
        Me.grdPTable.AllowUserToAddRows = False
        Me.grdPTable.AllowUserToDeleteRows = False
        Me.grdPTable.AllowUserToResizeRows = False
        Me.grdPTable.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdPTable.ColumnHeadersHeight = 35
        Me.grdPTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdPTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnPart, Me.clnOffset, Me.clnBytes, Me.cnlSectBefore, Me.clnSectors, Me.clnCB, Me.clnHB, Me.clnSB, Me.clnCE, Me.clnHE, Me.clnSE, Me.clnPTable})
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPTable.DefaultCellStyle = DataGridViewCellStyle19
        Me.grdPTable.Enabled = False
        Me.grdPTable.Location = New System.Drawing.Point(186, 82)
        Me.grdPTable.MultiSelect = False
        Me.grdPTable.Name = "grdPTable"
        Me.grdPTable.ReadOnly = True
        Me.grdPTable.RowHeadersVisible = False
        Me.grdPTable.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdPTable.RowTemplate.Height = 18
        Me.grdPTable.ShowEditingIcon = False
        Me.grdPTable.Size = New System.Drawing.Size(508, 109)
        Me.grdPTable.TabIndex = 3
        '
        'clnPart
        '
        Me.clnPart.HeaderText = "Раздел"
        Me.clnPart.Name = "clnPart"
        Me.clnPart.ReadOnly = True
        Me.clnPart.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPart.Width = 57
        '
        'clnOffset
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnOffset.DefaultCellStyle = DataGridViewCellStyle20
        Me.clnOffset.HeaderText = "Смещение"
        Me.clnOffset.Name = "clnOffset"
        Me.clnOffset.ReadOnly = True
        Me.clnOffset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnOffset.Width = 70
        '
        'clnBytes
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnBytes.DefaultCellStyle = DataGridViewCellStyle21
        Me.clnBytes.HeaderText = "Размер в байтах"
        Me.clnBytes.Name = "clnBytes"
        Me.clnBytes.ReadOnly = True
        Me.clnBytes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnBytes.Width = 63
        '
        'cnlSectBefore
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.cnlSectBefore.DefaultCellStyle = DataGridViewCellStyle22
        Me.cnlSectBefore.HeaderText = "Секторов до начала"
        Me.cnlSectBefore.Name = "cnlSectBefore"
        Me.cnlSectBefore.ReadOnly = True
        Me.cnlSectBefore.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cnlSectBefore.Width = 63
        '
        'clnSectors
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSectors.DefaultCellStyle = DataGridViewCellStyle23
        Me.clnSectors.HeaderText = "Всего секторов"
        Me.clnSectors.Name = "clnSectors"
        Me.clnSectors.ReadOnly = True
        Me.clnSectors.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSectors.Width = 56
        '
        'clnCB
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnCB.DefaultCellStyle = DataGridViewCellStyle24
        Me.clnCB.HeaderText = "С (Н)"
        Me.clnCB.Name = "clnCB"
        Me.clnCB.ReadOnly = True
        Me.clnCB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnCB.Width = 35
        '
        'clnHB
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnHB.DefaultCellStyle = DataGridViewCellStyle25
        Me.clnHB.HeaderText = "H (Н)"
        Me.clnHB.Name = "clnHB"
        Me.clnHB.ReadOnly = True
        Me.clnHB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnHB.Width = 28
        '
        'clnSB
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSB.DefaultCellStyle = DataGridViewCellStyle26
        Me.clnSB.HeaderText = "S (Н)"
        Me.clnSB.Name = "clnSB"
        Me.clnSB.ReadOnly = True
        Me.clnSB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSB.Width = 28
        '
        'clnCE
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnCE.DefaultCellStyle = DataGridViewCellStyle27
        Me.clnCE.HeaderText = "C (К)"
        Me.clnCE.Name = "clnCE"
        Me.clnCE.ReadOnly = True
        Me.clnCE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnCE.Width = 35
        '
        'clnHE
        '
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnHE.DefaultCellStyle = DataGridViewCellStyle37
        Me.clnHE.HeaderText = "H (К)"
        Me.clnHE.Name = "clnHE"
        Me.clnHE.ReadOnly = True
        Me.clnHE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnHE.Width = 35
        '
        'clnSE
        '
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSE.DefaultCellStyle = DataGridViewCellStyle38
        Me.clnSE.HeaderText = "S (К)"
        Me.clnSE.Name = "clnSE"
        Me.clnSE.ReadOnly = True
        Me.clnSE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSE.Width = 35
        '
        'clnPTable
        '
        Me.clnPTable.HeaderText = "Partition Table Entry"
        Me.clnPTable.Name = "clnPTable"
        Me.clnPTable.ReadOnly = True
        Me.clnPTable.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPTable.Visible = False
        Me.clnPTable.Width = 264
        '
        'grdFlashReg
        '
        Me.grdFlashReg.AllowUserToAddRows = False
        Me.grdFlashReg.AllowUserToDeleteRows = False
        Me.grdFlashReg.AllowUserToResizeRows = False
        Me.grdFlashReg.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFlashReg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.grdFlashReg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFlashReg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.clnFSectPerBlock, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFlashReg.DefaultCellStyle = DataGridViewCellStyle29
        Me.grdFlashReg.Enabled = False
        Me.grdFlashReg.Location = New System.Drawing.Point(186, 197)
        Me.grdFlashReg.MultiSelect = False
        Me.grdFlashReg.Name = "grdFlashReg"
        Me.grdFlashReg.ReadOnly = True
        Me.grdFlashReg.RowHeadersVisible = False
        Me.grdFlashReg.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdFlashReg.RowTemplate.Height = 18
        Me.grdFlashReg.ShowEditingIcon = False
        Me.grdFlashReg.Size = New System.Drawing.Size(319, 105)
        Me.grdFlashReg.TabIndex = 4
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "FLASH регион"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 57
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridViewTextBoxColumn2.HeaderText = "Размер в блоках"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 70
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridViewTextBoxColumn3.HeaderText = "Байт в блоке"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 63
        '
        'clnFSectPerBlock
        '
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnFSectPerBlock.DefaultCellStyle = DataGridViewCellStyle32
        Me.clnFSectPerBlock.HeaderText = "Секторов в блоке"
        Me.clnFSectPerBlock.Name = "clnFSectPerBlock"
        Me.clnFSectPerBlock.ReadOnly = True
        Me.clnFSectPerBlock.Width = 63
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle33
        Me.DataGridViewTextBoxColumn4.HeaderText = "Размер в байтах"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 63
        '
        'lblExtrom
        '
        Me.lblExtrom.Location = New System.Drawing.Point(4, 217)
        Me.lblExtrom.Name = "lblExtrom"
        Me.lblExtrom.Size = New System.Drawing.Size(43, 13)
        Me.lblExtrom.TabIndex = 125
        Me.lblExtrom.Text = "Extrom"
        Me.lblExtrom.Visible = False
        '
        'lblExtromMb
        '
        Me.lblExtromMb.Location = New System.Drawing.Point(103, 217)
        Me.lblExtromMb.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtromMb.Name = "lblExtromMb"
        Me.lblExtromMb.Size = New System.Drawing.Size(22, 13)
        Me.lblExtromMb.TabIndex = 123
        Me.lblExtromMb.Text = "Mb"
        Me.lblExtromMb.Visible = False
        '
        'txtVersion
        '
        Me.txtVersion.Enabled = False
        Me.txtVersion.Location = New System.Drawing.Point(57, 82)
        Me.txtVersion.MaxLength = 15
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(124, 20)
        Me.txtVersion.TabIndex = 115
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Версия"
        '
        'dtPicker
        '
        Me.dtPicker.Enabled = False
        Me.dtPicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtPicker.Location = New System.Drawing.Point(57, 109)
        Me.dtPicker.Name = "dtPicker"
        Me.dtPicker.Size = New System.Drawing.Size(124, 20)
        Me.dtPicker.TabIndex = 116
        Me.dtPicker.Value = New Date(2010, 1, 20, 0, 0, 0, 0)
        '
        'cmbCPU
        '
        Me.cmbCPU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCPU.FormattingEnabled = True
        Me.cmbCPU.Items.AddRange(New Object() {"416", "520", "624"})
        Me.cmbCPU.Location = New System.Drawing.Point(56, 241)
        Me.cmbCPU.Name = "cmbCPU"
        Me.cmbCPU.Size = New System.Drawing.Size(48, 21)
        Me.cmbCPU.TabIndex = 121
        Me.cmbCPU.Visible = False
        '
        'lblDateTextBox
        '
        Me.lblDateTextBox.AutoSize = True
        Me.lblDateTextBox.Location = New System.Drawing.Point(3, 113)
        Me.lblDateTextBox.Name = "lblDateTextBox"
        Me.lblDateTextBox.Size = New System.Drawing.Size(33, 13)
        Me.lblDateTextBox.TabIndex = 117
        Me.lblDateTextBox.Text = "Дата"
        '
        'lblCPU
        '
        Me.lblCPU.Location = New System.Drawing.Point(4, 245)
        Me.lblCPU.Name = "lblCPU"
        Me.lblCPU.Size = New System.Drawing.Size(35, 13)
        Me.lblCPU.TabIndex = 119
        Me.lblCPU.Text = "CPU"
        Me.lblCPU.Visible = False
        '
        'grdImgfs
        '
        Me.grdImgfs.AllowUserToAddRows = False
        Me.grdImgfs.AllowUserToDeleteRows = False
        Me.grdImgfs.AllowUserToResizeRows = False
        Me.grdImgfs.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdImgfs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle34
        Me.grdImgfs.ColumnHeadersHeight = 31
        Me.grdImgfs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdImgfs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdImgfs.DefaultCellStyle = DataGridViewCellStyle35
        Me.grdImgfs.Enabled = False
        Me.grdImgfs.Location = New System.Drawing.Point(511, 197)
        Me.grdImgfs.MultiSelect = False
        Me.grdImgfs.Name = "grdImgfs"
        Me.grdImgfs.ReadOnly = True
        Me.grdImgfs.RowHeadersVisible = False
        Me.grdImgfs.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdImgfs.RowTemplate.Height = 18
        Me.grdImgfs.ShowEditingIcon = False
        Me.grdImgfs.Size = New System.Drawing.Size(183, 105)
        Me.grdImgfs.TabIndex = 129
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Параметры IMGFS"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 120
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle36
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 60
        '
        'udExtrom
        '
        Me.udExtrom.Location = New System.Drawing.Point(56, 213)
        Me.udExtrom.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.udExtrom.Name = "udExtrom"
        Me.udExtrom.Size = New System.Drawing.Size(48, 20)
        Me.udExtrom.TabIndex = 130
        Me.udExtrom.Visible = False
        '
        'udPagePoolStd
        '
        Me.udPagePoolStd.Enabled = False
        Me.udPagePoolStd.Location = New System.Drawing.Point(56, 165)
        Me.udPagePoolStd.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.udPagePoolStd.Name = "udPagePoolStd"
        Me.udPagePoolStd.Size = New System.Drawing.Size(48, 20)
        Me.udPagePoolStd.TabIndex = 133
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 169)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "PP (Mb)"
        '
        'lblPP128
        '
        Me.lblPP128.Location = New System.Drawing.Point(105, 169)
        Me.lblPP128.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPP128.Name = "lblPP128"
        Me.lblPP128.Size = New System.Drawing.Size(25, 13)
        Me.lblPP128.TabIndex = 131
        Me.lblPP128.Text = "128"
        Me.lblPP128.Visible = False
        '
        'udPagePool128
        '
        Me.udPagePool128.Location = New System.Drawing.Point(132, 165)
        Me.udPagePool128.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.udPagePool128.Name = "udPagePool128"
        Me.udPagePool128.Size = New System.Drawing.Size(48, 20)
        Me.udPagePool128.TabIndex = 135
        Me.udPagePool128.Visible = False
        '
        'lblCPUMhz
        '
        Me.lblCPUMhz.Location = New System.Drawing.Point(103, 248)
        Me.lblCPUMhz.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCPUMhz.Name = "lblCPUMhz"
        Me.lblCPUMhz.Size = New System.Drawing.Size(35, 13)
        Me.lblCPUMhz.TabIndex = 136
        Me.lblCPUMhz.Text = "Mhz"
        Me.lblCPUMhz.Visible = False
        '
        'txtDateNk
        '
        Me.txtDateNk.Location = New System.Drawing.Point(56, 137)
        Me.txtDateNk.MaxLength = 15
        Me.txtDateNk.Name = "txtDateNk"
        Me.txtDateNk.ReadOnly = True
        Me.txtDateNk.Size = New System.Drawing.Size(124, 20)
        Me.txtDateNk.TabIndex = 147
        '
        'lblDateNk
        '
        Me.lblDateNk.AutoSize = True
        Me.lblDateNk.Location = New System.Drawing.Point(2, 140)
        Me.lblDateNk.Name = "lblDateNk"
        Me.lblDateNk.Size = New System.Drawing.Size(54, 13)
        Me.lblDateNk.TabIndex = 148
        Me.lblDateNk.Text = "Дата (nk)"
        '
        'chkDisablePP
        '
        Me.chkDisablePP.AutoSize = True
        Me.chkDisablePP.Enabled = False
        Me.chkDisablePP.Location = New System.Drawing.Point(7, 191)
        Me.chkDisablePP.Name = "chkDisablePP"
        Me.chkDisablePP.Size = New System.Drawing.Size(174, 17)
        Me.chkDisablePP.TabIndex = 149
        Me.chkDisablePP.Text = "Установить PP = 0xFFFFFFFF"
        Me.chkDisablePP.UseVisualStyleBackColor = True
        '
        'mnu_Main
        '
        Me.mnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File, Me.mnu_Part})
        Me.mnu_Main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_Main.Name = "mnu_Main"
        Me.mnu_Main.Size = New System.Drawing.Size(698, 24)
        Me.mnu_Main.TabIndex = 150
        Me.mnu_Main.Text = "MenuStrip1"
        '
        'mnu_File
        '
        Me.mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_FileOpenRom, Me.mnu_FileSaveAs, Me.mnu_FileSepearator1, Me.mnu_FileExit})
        Me.mnu_File.Name = "mnu_File"
        Me.mnu_File.Size = New System.Drawing.Size(48, 20)
        Me.mnu_File.Text = "Файл"
        '
        'mnu_FileOpenRom
        '
        Me.mnu_FileOpenRom.Image = My.Resources.Resources.Open
        Me.mnu_FileOpenRom.Name = "mnu_FileOpenRom"
        Me.mnu_FileOpenRom.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileOpenRom.Text = "Открыть"
        '
        'mnu_FileSaveAs
        '
        Me.mnu_FileSaveAs.Enabled = False
        Me.mnu_FileSaveAs.Image = My.Resources.Resources.SaveAs
        Me.mnu_FileSaveAs.Name = "mnu_FileSaveAs"
        Me.mnu_FileSaveAs.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileSaveAs.Text = "Сохранить как..."
        '
        'mnu_FileSepearator1
        '
        Me.mnu_FileSepearator1.Name = "mnu_FileSepearator1"
        Me.mnu_FileSepearator1.Size = New System.Drawing.Size(159, 6)
        '
        'mnu_FileExit
        '
        Me.mnu_FileExit.Name = "mnu_FileExit"
        Me.mnu_FileExit.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileExit.Text = "Выход"
        '
        'mnu_Part
        '
        Me.mnu_Part.Enabled = False
        Me.mnu_Part.Name = "mnu_Part"
        Me.mnu_Part.Size = New System.Drawing.Size(65, 20)
        Me.mnu_Part.Text = "Разделы"
        Me.mnu_Part.Visible = False
        '
        'lblUL
        '
        Me.lblUL.AutoSize = True
        Me.lblUL.Location = New System.Drawing.Point(2, 59)
        Me.lblUL.Name = "lblUL"
        Me.lblUL.Size = New System.Drawing.Size(61, 13)
        Me.lblUL.TabIndex = 154
        Me.lblUL.Text = "Раздел UL"
        '
        'cmbNB0UL
        '
        Me.cmbNB0UL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNB0UL.Enabled = False
        Me.cmbNB0UL.FormattingEnabled = True
        Me.cmbNB0UL.Items.AddRange(New Object() {"Оставить", "Удалить", "Фиктивный"})
        Me.cmbNB0UL.Location = New System.Drawing.Point(70, 56)
        Me.cmbNB0UL.Name = "cmbNB0UL"
        Me.cmbNB0UL.Size = New System.Drawing.Size(110, 21)
        Me.cmbNB0UL.TabIndex = 153
        '
        'cmbImgfsCompression
        '
        Me.cmbImgfsCompression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImgfsCompression.Enabled = False
        Me.cmbImgfsCompression.FormattingEnabled = True
        Me.cmbImgfsCompression.ItemHeight = 13
        Me.cmbImgfsCompression.Items.AddRange(New Object() {"XPR", "LZX"})
        Me.cmbImgfsCompression.Location = New System.Drawing.Point(629, 56)
        Me.cmbImgfsCompression.Name = "cmbImgfsCompression"
        Me.cmbImgfsCompression.Size = New System.Drawing.Size(65, 21)
        Me.cmbImgfsCompression.TabIndex = 152
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(542, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 151
        Me.Label7.Text = "Сжатие IMGFS"
        '
        'txtXipFilePath
        '
        Me.txtXipFilePath.Enabled = False
        Me.txtXipFilePath.Location = New System.Drawing.Point(262, 56)
        Me.txtXipFilePath.Name = "txtXipFilePath"
        Me.txtXipFilePath.Size = New System.Drawing.Size(246, 20)
        Me.txtXipFilePath.TabIndex = 157
        '
        'btnXipFilePath
        '
        Me.btnXipFilePath.AutoSize = True
        Me.btnXipFilePath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnXipFilePath.Enabled = False
        Me.btnXipFilePath.Image = My.Resources.Resources.Explorer1
        Me.btnXipFilePath.Location = New System.Drawing.Point(511, 54)
        Me.btnXipFilePath.Name = "btnXipFilePath"
        Me.btnXipFilePath.Size = New System.Drawing.Size(22, 22)
        Me.btnXipFilePath.TabIndex = 156
        Me.btnXipFilePath.UseVisualStyleBackColor = True
        '
        'chkXipFile
        '
        Me.chkXipFile.AutoSize = True
        Me.chkXipFile.Enabled = False
        Me.chkXipFile.Location = New System.Drawing.Point(186, 58)
        Me.chkXipFile.Name = "chkXipFile"
        Me.chkXipFile.Size = New System.Drawing.Size(75, 17)
        Me.chkXipFile.TabIndex = 155
        Me.chkXipFile.Text = "Файл XIP"
        Me.chkXipFile.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 158
        Me.Label3.Text = "Файл ROM"
        '
        'txtRomFilePath
        '
        Me.txtRomFilePath.Enabled = False
        Me.txtRomFilePath.Location = New System.Drawing.Point(70, 31)
        Me.txtRomFilePath.Name = "txtRomFilePath"
        Me.txtRomFilePath.Size = New System.Drawing.Size(624, 20)
        Me.txtRomFilePath.TabIndex = 159
        '
        'stMain
        '
        Me.stMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.stMain.Location = New System.Drawing.Point(0, 308)
        Me.stMain.Name = "stMain"
        Me.stMain.Size = New System.Drawing.Size(698, 22)
        Me.stMain.SizingGrip = False
        Me.stMain.TabIndex = 160
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(10, 17)
        Me.lblStatus.Text = "."
        '
        'frm_tplCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 330)
        Me.Controls.Add(Me.stMain)
        Me.Controls.Add(Me.txtRomFilePath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtXipFilePath)
        Me.Controls.Add(Me.btnXipFilePath)
        Me.Controls.Add(Me.lblUL)
        Me.Controls.Add(Me.cmbNB0UL)
        Me.Controls.Add(Me.cmbImgfsCompression)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.chkDisablePP)
        Me.Controls.Add(Me.txtDateNk)
        Me.Controls.Add(Me.lblDateNk)
        Me.Controls.Add(Me.udPagePool128)
        Me.Controls.Add(Me.udPagePoolStd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPP128)
        Me.Controls.Add(Me.udExtrom)
        Me.Controls.Add(Me.grdImgfs)
        Me.Controls.Add(Me.lblExtrom)
        Me.Controls.Add(Me.lblExtromMb)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtPicker)
        Me.Controls.Add(Me.cmbCPU)
        Me.Controls.Add(Me.lblDateTextBox)
        Me.Controls.Add(Me.lblCPU)
        Me.Controls.Add(Me.grdFlashReg)
        Me.Controls.Add(Me.mnu_Main)
        Me.Controls.Add(Me.lblCPUMhz)
        Me.Controls.Add(Me.grdPTable)
        Me.Controls.Add(Me.chkXipFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_Main
        Me.MaximizeBox = False
        Me.Name = "frm_tplCustom"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TPL Builder"
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdFlashReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdImgfs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udExtrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPagePoolStd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPagePool128, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnu_Main.ResumeLayout(False)
        Me.mnu_Main.PerformLayout()
        Me.stMain.ResumeLayout(False)
        Me.stMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgFileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grdPTable As System.Windows.Forms.DataGridView
    Friend WithEvents grdFlashReg As System.Windows.Forms.DataGridView
    Friend WithEvents lblExtrom As System.Windows.Forms.Label
    Friend WithEvents lblExtromMb As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbCPU As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateTextBox As System.Windows.Forms.Label
    Friend WithEvents lblCPU As System.Windows.Forms.Label
    Friend WithEvents grdImgfs As System.Windows.Forms.DataGridView
    Friend WithEvents clnPart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnOffset As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnBytes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cnlSectBefore As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnSectors As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnCB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnHB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnSB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnCE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnHE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnSE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnPTable As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents udExtrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents udPagePoolStd As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPP128 As System.Windows.Forms.Label
    Friend WithEvents udPagePool128 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCPUMhz As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnFSectPerBlock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtDateNk As System.Windows.Forms.TextBox
    Friend WithEvents lblDateNk As System.Windows.Forms.Label
    Friend WithEvents chkDisablePP As System.Windows.Forms.CheckBox
    Friend WithEvents mnu_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Part As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileOpenRom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileSepearator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUL As System.Windows.Forms.Label
    Friend WithEvents cmbNB0UL As System.Windows.Forms.ComboBox
    Friend WithEvents cmbImgfsCompression As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtXipFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnXipFilePath As System.Windows.Forms.Button
    Friend WithEvents chkXipFile As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRomFilePath As System.Windows.Forms.TextBox
    Friend WithEvents mnu_FileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dlgFileSave As System.Windows.Forms.SaveFileDialog
End Class
