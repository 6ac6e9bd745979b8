<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_tplMain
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_tplMain))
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
        Me.lblRomFreeLabel = New System.Windows.Forms.Label()
        Me.lblRomFree = New System.Windows.Forms.Label()
        Me.lblRomFile = New System.Windows.Forms.Label()
        Me.lblRomFileLabel = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtlog = New System.Windows.Forms.TextBox()
        Me.timerMain = New System.Windows.Forms.Timer(Me.components)
        Me.cmbFile = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkCopyToRoot = New System.Windows.Forms.CheckBox()
        Me.txtDateNk = New System.Windows.Forms.TextBox()
        Me.lblDateNk = New System.Windows.Forms.Label()
        Me.timerStart = New System.Windows.Forms.Timer(Me.components)
        Me.chkDisablePP = New System.Windows.Forms.CheckBox()
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdFlashReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdImgfs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udExtrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPagePoolStd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPagePool128, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dlgFileOpen
        '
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
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPTable.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdPTable.Enabled = False
        Me.grdPTable.Location = New System.Drawing.Point(186, 4)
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
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnOffset.DefaultCellStyle = DataGridViewCellStyle3
        Me.clnOffset.HeaderText = "Смещение"
        Me.clnOffset.Name = "clnOffset"
        Me.clnOffset.ReadOnly = True
        Me.clnOffset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnOffset.Width = 70
        '
        'clnBytes
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnBytes.DefaultCellStyle = DataGridViewCellStyle4
        Me.clnBytes.HeaderText = "Размер в байтах"
        Me.clnBytes.Name = "clnBytes"
        Me.clnBytes.ReadOnly = True
        Me.clnBytes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnBytes.Width = 63
        '
        'cnlSectBefore
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.cnlSectBefore.DefaultCellStyle = DataGridViewCellStyle5
        Me.cnlSectBefore.HeaderText = "Секторов до начала"
        Me.cnlSectBefore.Name = "cnlSectBefore"
        Me.cnlSectBefore.ReadOnly = True
        Me.cnlSectBefore.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cnlSectBefore.Width = 63
        '
        'clnSectors
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSectors.DefaultCellStyle = DataGridViewCellStyle6
        Me.clnSectors.HeaderText = "Всего секторов"
        Me.clnSectors.Name = "clnSectors"
        Me.clnSectors.ReadOnly = True
        Me.clnSectors.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSectors.Width = 56
        '
        'clnCB
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnCB.DefaultCellStyle = DataGridViewCellStyle7
        Me.clnCB.HeaderText = "С (Н)"
        Me.clnCB.Name = "clnCB"
        Me.clnCB.ReadOnly = True
        Me.clnCB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnCB.Width = 35
        '
        'clnHB
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnHB.DefaultCellStyle = DataGridViewCellStyle8
        Me.clnHB.HeaderText = "H (Н)"
        Me.clnHB.Name = "clnHB"
        Me.clnHB.ReadOnly = True
        Me.clnHB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnHB.Width = 28
        '
        'clnSB
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSB.DefaultCellStyle = DataGridViewCellStyle9
        Me.clnSB.HeaderText = "S (Н)"
        Me.clnSB.Name = "clnSB"
        Me.clnSB.ReadOnly = True
        Me.clnSB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSB.Width = 28
        '
        'clnCE
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnCE.DefaultCellStyle = DataGridViewCellStyle10
        Me.clnCE.HeaderText = "C (К)"
        Me.clnCE.Name = "clnCE"
        Me.clnCE.ReadOnly = True
        Me.clnCE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnCE.Width = 35
        '
        'clnHE
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnHE.DefaultCellStyle = DataGridViewCellStyle11
        Me.clnHE.HeaderText = "H (К)"
        Me.clnHE.Name = "clnHE"
        Me.clnHE.ReadOnly = True
        Me.clnHE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnHE.Width = 35
        '
        'clnSE
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnSE.DefaultCellStyle = DataGridViewCellStyle12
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
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFlashReg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grdFlashReg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFlashReg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.clnFSectPerBlock, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFlashReg.DefaultCellStyle = DataGridViewCellStyle14
        Me.grdFlashReg.Enabled = False
        Me.grdFlashReg.Location = New System.Drawing.Point(186, 119)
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
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn2.HeaderText = "Размер в блоках"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 70
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewTextBoxColumn3.HeaderText = "Байт в блоке"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 63
        '
        'clnFSectPerBlock
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnFSectPerBlock.DefaultCellStyle = DataGridViewCellStyle17
        Me.clnFSectPerBlock.HeaderText = "Секторов в блоке"
        Me.clnFSectPerBlock.Name = "clnFSectPerBlock"
        Me.clnFSectPerBlock.ReadOnly = True
        Me.clnFSectPerBlock.Width = 63
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn4.HeaderText = "Размер в байтах"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 63
        '
        'lblExtrom
        '
        Me.lblExtrom.Location = New System.Drawing.Point(4, 139)
        Me.lblExtrom.Name = "lblExtrom"
        Me.lblExtrom.Size = New System.Drawing.Size(43, 13)
        Me.lblExtrom.TabIndex = 125
        Me.lblExtrom.Text = "Extrom"
        Me.lblExtrom.Visible = False
        '
        'lblExtromMb
        '
        Me.lblExtromMb.Location = New System.Drawing.Point(103, 139)
        Me.lblExtromMb.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtromMb.Name = "lblExtromMb"
        Me.lblExtromMb.Size = New System.Drawing.Size(22, 13)
        Me.lblExtromMb.TabIndex = 123
        Me.lblExtromMb.Text = "Mb"
        Me.lblExtromMb.Visible = False
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(57, 4)
        Me.txtVersion.MaxLength = 15
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(124, 20)
        Me.txtVersion.TabIndex = 115
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Версия"
        '
        'dtPicker
        '
        Me.dtPicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtPicker.Location = New System.Drawing.Point(57, 31)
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
        Me.cmbCPU.Location = New System.Drawing.Point(56, 163)
        Me.cmbCPU.Name = "cmbCPU"
        Me.cmbCPU.Size = New System.Drawing.Size(48, 21)
        Me.cmbCPU.TabIndex = 121
        Me.cmbCPU.Visible = False
        '
        'lblDateTextBox
        '
        Me.lblDateTextBox.AutoSize = True
        Me.lblDateTextBox.Location = New System.Drawing.Point(3, 35)
        Me.lblDateTextBox.Name = "lblDateTextBox"
        Me.lblDateTextBox.Size = New System.Drawing.Size(33, 13)
        Me.lblDateTextBox.TabIndex = 117
        Me.lblDateTextBox.Text = "Дата"
        '
        'lblCPU
        '
        Me.lblCPU.Location = New System.Drawing.Point(4, 167)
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
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdImgfs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.grdImgfs.ColumnHeadersHeight = 31
        Me.grdImgfs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdImgfs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdImgfs.DefaultCellStyle = DataGridViewCellStyle20
        Me.grdImgfs.Enabled = False
        Me.grdImgfs.Location = New System.Drawing.Point(511, 119)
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
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 60
        '
        'udExtrom
        '
        Me.udExtrom.Location = New System.Drawing.Point(56, 135)
        Me.udExtrom.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.udExtrom.Name = "udExtrom"
        Me.udExtrom.Size = New System.Drawing.Size(48, 20)
        Me.udExtrom.TabIndex = 130
        Me.udExtrom.Visible = False
        '
        'udPagePoolStd
        '
        Me.udPagePoolStd.Location = New System.Drawing.Point(56, 87)
        Me.udPagePoolStd.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.udPagePoolStd.Name = "udPagePoolStd"
        Me.udPagePoolStd.Size = New System.Drawing.Size(48, 20)
        Me.udPagePoolStd.TabIndex = 133
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "PP (Mb)"
        '
        'lblPP128
        '
        Me.lblPP128.Location = New System.Drawing.Point(105, 91)
        Me.lblPP128.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPP128.Name = "lblPP128"
        Me.lblPP128.Size = New System.Drawing.Size(25, 13)
        Me.lblPP128.TabIndex = 131
        Me.lblPP128.Text = "128"
        Me.lblPP128.Visible = False
        '
        'udPagePool128
        '
        Me.udPagePool128.Location = New System.Drawing.Point(132, 87)
        Me.udPagePool128.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.udPagePool128.Name = "udPagePool128"
        Me.udPagePool128.Size = New System.Drawing.Size(48, 20)
        Me.udPagePool128.TabIndex = 135
        Me.udPagePool128.Visible = False
        '
        'lblCPUMhz
        '
        Me.lblCPUMhz.Location = New System.Drawing.Point(103, 170)
        Me.lblCPUMhz.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCPUMhz.Name = "lblCPUMhz"
        Me.lblCPUMhz.Size = New System.Drawing.Size(35, 13)
        Me.lblCPUMhz.TabIndex = 136
        Me.lblCPUMhz.Text = "Mhz"
        Me.lblCPUMhz.Visible = False
        '
        'lblRomFreeLabel
        '
        Me.lblRomFreeLabel.AutoSize = True
        Me.lblRomFreeLabel.Location = New System.Drawing.Point(1, 210)
        Me.lblRomFreeLabel.Name = "lblRomFreeLabel"
        Me.lblRomFreeLabel.Size = New System.Drawing.Size(93, 13)
        Me.lblRomFreeLabel.TabIndex = 137
        Me.lblRomFreeLabel.Text = "Свободно в ROM"
        '
        'lblRomFree
        '
        Me.lblRomFree.BackColor = System.Drawing.SystemColors.Window
        Me.lblRomFree.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRomFree.Location = New System.Drawing.Point(97, 208)
        Me.lblRomFree.Name = "lblRomFree"
        Me.lblRomFree.Size = New System.Drawing.Size(84, 16)
        Me.lblRomFree.TabIndex = 138
        Me.lblRomFree.Text = "0"
        Me.lblRomFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRomFile
        '
        Me.lblRomFile.BackColor = System.Drawing.SystemColors.Window
        Me.lblRomFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRomFile.Location = New System.Drawing.Point(97, 193)
        Me.lblRomFile.Name = "lblRomFile"
        Me.lblRomFile.Size = New System.Drawing.Size(84, 16)
        Me.lblRomFile.TabIndex = 140
        Me.lblRomFile.Text = "0"
        Me.lblRomFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRomFileLabel
        '
        Me.lblRomFileLabel.AutoSize = True
        Me.lblRomFileLabel.Location = New System.Drawing.Point(1, 195)
        Me.lblRomFileLabel.Name = "lblRomFileLabel"
        Me.lblRomFileLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblRomFileLabel.TabIndex = 139
        Me.lblRomFileLabel.Text = "Файл ROM"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(432, 237)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 23)
        Me.btnCancel.TabIndex = 142
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(509, 237)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(76, 23)
        Me.btnOK.TabIndex = 141
        Me.btnOK.Text = "Сборка"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtlog
        '
        Me.txtlog.BackColor = System.Drawing.SystemColors.Window
        Me.txtlog.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtlog.Location = New System.Drawing.Point(186, 4)
        Me.txtlog.Multiline = True
        Me.txtlog.Name = "txtlog"
        Me.txtlog.ReadOnly = True
        Me.txtlog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtlog.Size = New System.Drawing.Size(508, 220)
        Me.txtlog.TabIndex = 143
        Me.txtlog.Visible = False
        '
        'timerMain
        '
        Me.timerMain.Interval = 1000
        '
        'cmbFile
        '
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.FormattingEnabled = True
        Me.cmbFile.Items.AddRange(New Object() {"ROM.nb0", "os-new.nb.payload", "ROMGalaxy.nb0", "GalaxyII.nb0", "PegasusP.nb0"})
        Me.cmbFile.Location = New System.Drawing.Point(60, 236)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(121, 21)
        Me.cmbFile.TabIndex = 144
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 239)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "Файл"
        '
        'chkCopyToRoot
        '
        Me.chkCopyToRoot.AutoSize = True
        Me.chkCopyToRoot.Checked = True
        Me.chkCopyToRoot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyToRoot.Location = New System.Drawing.Point(186, 239)
        Me.chkCopyToRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.chkCopyToRoot.Name = "chkCopyToRoot"
        Me.chkCopyToRoot.Size = New System.Drawing.Size(182, 17)
        Me.chkCopyToRoot.TabIndex = 146
        Me.chkCopyToRoot.Text = "Копировать  в корневую папку"
        Me.chkCopyToRoot.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCopyToRoot.UseVisualStyleBackColor = True
        '
        'txtDateNk
        '
        Me.txtDateNk.Location = New System.Drawing.Point(56, 59)
        Me.txtDateNk.MaxLength = 15
        Me.txtDateNk.Name = "txtDateNk"
        Me.txtDateNk.ReadOnly = True
        Me.txtDateNk.Size = New System.Drawing.Size(124, 20)
        Me.txtDateNk.TabIndex = 147
        Me.txtDateNk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDateNk
        '
        Me.lblDateNk.AutoSize = True
        Me.lblDateNk.Location = New System.Drawing.Point(2, 62)
        Me.lblDateNk.Name = "lblDateNk"
        Me.lblDateNk.Size = New System.Drawing.Size(54, 13)
        Me.lblDateNk.TabIndex = 148
        Me.lblDateNk.Text = "Дата (nk)"
        '
        'timerStart
        '
        Me.timerStart.Interval = 1000
        '
        'chkDisablePP
        '
        Me.chkDisablePP.AutoSize = True
        Me.chkDisablePP.Location = New System.Drawing.Point(7, 113)
        Me.chkDisablePP.Name = "chkDisablePP"
        Me.chkDisablePP.Size = New System.Drawing.Size(174, 17)
        Me.chkDisablePP.TabIndex = 149
        Me.chkDisablePP.Text = "Установить PP = 0xFFFFFFFF"
        Me.chkDisablePP.UseVisualStyleBackColor = True
        '
        'frm_tplMain
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(698, 266)
        Me.Controls.Add(Me.chkDisablePP)
        Me.Controls.Add(Me.txtDateNk)
        Me.Controls.Add(Me.lblDateNk)
        Me.Controls.Add(Me.txtlog)
        Me.Controls.Add(Me.chkCopyToRoot)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblRomFile)
        Me.Controls.Add(Me.lblRomFileLabel)
        Me.Controls.Add(Me.lblRomFree)
        Me.Controls.Add(Me.lblRomFreeLabel)
        Me.Controls.Add(Me.lblCPUMhz)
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
        Me.Controls.Add(Me.grdPTable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_tplMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ROM Builder"
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdFlashReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdImgfs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udExtrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPagePoolStd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPagePool128, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents lblRomFreeLabel As System.Windows.Forms.Label
    Friend WithEvents lblRomFree As System.Windows.Forms.Label
    Friend WithEvents lblRomFile As System.Windows.Forms.Label
    Friend WithEvents lblRomFileLabel As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtlog As System.Windows.Forms.TextBox
    Friend WithEvents timerMain As System.Windows.Forms.Timer
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkCopyToRoot As System.Windows.Forms.CheckBox
    Friend WithEvents txtDateNk As System.Windows.Forms.TextBox
    Friend WithEvents lblDateNk As System.Windows.Forms.Label
    Friend WithEvents timerStart As System.Windows.Forms.Timer
    Friend WithEvents chkDisablePP As System.Windows.Forms.CheckBox
End Class
