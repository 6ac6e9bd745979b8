<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_moduleInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_moduleInfo))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.mnu_Main = New System.Windows.Forms.MenuStrip()
        Me.mnu_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_FileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_FileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_FileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.stStrip = New System.Windows.Forms.StatusStrip()
        Me.dlgFolderOpen = New System.Windows.Forms.FolderBrowserDialog()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.btnRelocTable = New System.Windows.Forms.ToolStripButton()
        Me.btnRelocModule = New System.Windows.Forms.ToolStripButton()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.grdE32Info = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl14 = New System.Windows.Forms.Label()
        Me.grdE32_units = New System.Windows.Forms.DataGridView()
        Me.clnE32_unit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnRva = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.splitRight = New System.Windows.Forms.SplitContainer()
        Me.grdO32 = New System.Windows.Forms.DataGridView()
        Me.clnO32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_vsize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_rva = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_psize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_dataptr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_realaddr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnO32_flags = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnFlagInfo = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnWriteRelocTxt = New System.Windows.Forms.ToolStripButton()
        Me.btnWriteImageinfoTxt = New System.Windows.Forms.ToolStripButton()
        Me.mnu_Main.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.grdE32Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdE32_units, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        CType(Me.grdO32, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnu_Main
        '
        Me.mnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File})
        Me.mnu_Main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_Main.Name = "mnu_Main"
        Me.mnu_Main.Size = New System.Drawing.Size(772, 24)
        Me.mnu_Main.TabIndex = 0
        Me.mnu_Main.Text = "MenuStrip1"
        '
        'mnu_File
        '
        Me.mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_FileOpen, Me.mnu_FileSeparator1, Me.mnu_FileExit})
        Me.mnu_File.Name = "mnu_File"
        Me.mnu_File.Size = New System.Drawing.Size(48, 20)
        Me.mnu_File.Text = "Файл"
        '
        'mnu_FileOpen
        '
        Me.mnu_FileOpen.Image = CType(resources.GetObject("mnu_FileOpen.Image"), System.Drawing.Image)
        Me.mnu_FileOpen.Name = "mnu_FileOpen"
        Me.mnu_FileOpen.Size = New System.Drawing.Size(121, 22)
        Me.mnu_FileOpen.Text = "Открыть"
        '
        'mnu_FileSeparator1
        '
        Me.mnu_FileSeparator1.Name = "mnu_FileSeparator1"
        Me.mnu_FileSeparator1.Size = New System.Drawing.Size(118, 6)
        '
        'mnu_FileExit
        '
        Me.mnu_FileExit.Name = "mnu_FileExit"
        Me.mnu_FileExit.Size = New System.Drawing.Size(121, 22)
        Me.mnu_FileExit.Text = "Выход"
        '
        'stStrip
        '
        Me.stStrip.Location = New System.Drawing.Point(0, 470)
        Me.stStrip.Name = "stStrip"
        Me.stStrip.Size = New System.Drawing.Size(772, 22)
        Me.stStrip.SizingGrip = False
        Me.stStrip.TabIndex = 1
        '
        'dlgFolderOpen
        '
        Me.dlgFolderOpen.ShowNewFolderButton = False
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRelocTable, Me.btnRelocModule, Me.btnWriteRelocTxt, Me.btnWriteImageinfoTxt})
        Me.tsMain.Location = New System.Drawing.Point(0, 24)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(772, 25)
        Me.tsMain.TabIndex = 3
        Me.tsMain.Text = "ToolStrip1"
        '
        'btnRelocTable
        '
        Me.btnRelocTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRelocTable.Enabled = False
        Me.btnRelocTable.Image = CType(resources.GetObject("btnRelocTable.Image"), System.Drawing.Image)
        Me.btnRelocTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRelocTable.Name = "btnRelocTable"
        Me.btnRelocTable.Size = New System.Drawing.Size(23, 22)
        Me.btnRelocTable.ToolTipText = "Таблица адресов для релокации"
        '
        'btnRelocModule
        '
        Me.btnRelocModule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRelocModule.Enabled = False
        Me.btnRelocModule.Image = My.Resources.Resources.EditTable
        Me.btnRelocModule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRelocModule.Name = "btnRelocModule"
        Me.btnRelocModule.Size = New System.Drawing.Size(23, 22)
        Me.btnRelocModule.ToolTipText = "Изменить Vbase, D "
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.Location = New System.Drawing.Point(0, 49)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.grdE32Info)
        Me.splitMain.Panel1.Controls.Add(Me.lbl14)
        Me.splitMain.Panel1.Controls.Add(Me.grdE32_units)
        Me.splitMain.Panel1MinSize = 210
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.splitRight)
        Me.splitMain.Size = New System.Drawing.Size(772, 421)
        Me.splitMain.SplitterDistance = 210
        Me.splitMain.TabIndex = 4
        '
        'grdE32Info
        '
        Me.grdE32Info.AllowUserToAddRows = False
        Me.grdE32Info.AllowUserToDeleteRows = False
        Me.grdE32Info.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdE32Info.ColumnHeadersVisible = False
        Me.grdE32Info.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.grdE32Info.Location = New System.Drawing.Point(7, 0)
        Me.grdE32Info.Name = "grdE32Info"
        Me.grdE32Info.ReadOnly = True
        Me.grdE32Info.RowHeadersVisible = False
        Me.grdE32Info.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdE32Info.RowTemplate.Height = 18
        Me.grdE32Info.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdE32Info.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdE32Info.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdE32Info.Size = New System.Drawing.Size(198, 219)
        Me.grdE32Info.TabIndex = 28
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 97
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 98
        '
        'lbl14
        '
        Me.lbl14.AutoSize = True
        Me.lbl14.Location = New System.Drawing.Point(4, 222)
        Me.lbl14.Name = "lbl14"
        Me.lbl14.Size = New System.Drawing.Size(53, 13)
        Me.lbl14.TabIndex = 27
        Me.lbl14.Text = "e32_units"
        '
        'grdE32_units
        '
        Me.grdE32_units.AllowUserToAddRows = False
        Me.grdE32_units.AllowUserToDeleteRows = False
        Me.grdE32_units.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdE32_units.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnE32_unit, Me.clnRva, Me.clnSize})
        Me.grdE32_units.Location = New System.Drawing.Point(7, 238)
        Me.grdE32_units.Name = "grdE32_units"
        Me.grdE32_units.ReadOnly = True
        Me.grdE32_units.RowHeadersVisible = False
        Me.grdE32_units.RowTemplate.Height = 18
        Me.grdE32_units.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdE32_units.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdE32_units.Size = New System.Drawing.Size(198, 182)
        Me.grdE32_units.TabIndex = 26
        '
        'clnE32_unit
        '
        Me.clnE32_unit.HeaderText = "e32_unit"
        Me.clnE32_unit.Name = "clnE32_unit"
        Me.clnE32_unit.ReadOnly = True
        Me.clnE32_unit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnE32_unit.Width = 55
        '
        'clnRva
        '
        Me.clnRva.HeaderText = "rva"
        Me.clnRva.Name = "clnRva"
        Me.clnRva.ReadOnly = True
        Me.clnRva.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnRva.Width = 70
        '
        'clnSize
        '
        Me.clnSize.HeaderText = "size"
        Me.clnSize.Name = "clnSize"
        Me.clnSize.ReadOnly = True
        Me.clnSize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnSize.Width = 70
        '
        'splitRight
        '
        Me.splitRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRight.Location = New System.Drawing.Point(0, 0)
        Me.splitRight.Name = "splitRight"
        Me.splitRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitRight.Panel1
        '
        Me.splitRight.Panel1.Controls.Add(Me.grdO32)
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.txtLog)
        Me.splitRight.Size = New System.Drawing.Size(558, 421)
        Me.splitRight.SplitterDistance = 161
        Me.splitRight.TabIndex = 0
        '
        'grdO32
        '
        Me.grdO32.AllowUserToAddRows = False
        Me.grdO32.AllowUserToDeleteRows = False
        Me.grdO32.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdO32.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnO32, Me.clnO32_vsize, Me.clnO32_rva, Me.clnO32_psize, Me.clnO32_dataptr, Me.clnO32_realaddr, Me.clnO32_flags, Me.clnFlagInfo})
        Me.grdO32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdO32.Location = New System.Drawing.Point(0, 0)
        Me.grdO32.Name = "grdO32"
        Me.grdO32.ReadOnly = True
        Me.grdO32.RowHeadersVisible = False
        Me.grdO32.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdO32.RowTemplate.Height = 18
        Me.grdO32.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdO32.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdO32.Size = New System.Drawing.Size(558, 161)
        Me.grdO32.TabIndex = 0
        '
        'clnO32
        '
        Me.clnO32.HeaderText = "o32"
        Me.clnO32.Name = "clnO32"
        Me.clnO32.ReadOnly = True
        Me.clnO32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32.Width = 35
        '
        'clnO32_vsize
        '
        Me.clnO32_vsize.HeaderText = "o32_vsize"
        Me.clnO32_vsize.Name = "clnO32_vsize"
        Me.clnO32_vsize.ReadOnly = True
        Me.clnO32_vsize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_vsize.Width = 70
        '
        'clnO32_rva
        '
        Me.clnO32_rva.HeaderText = "o32_rva"
        Me.clnO32_rva.Name = "clnO32_rva"
        Me.clnO32_rva.ReadOnly = True
        Me.clnO32_rva.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_rva.Width = 70
        '
        'clnO32_psize
        '
        Me.clnO32_psize.HeaderText = "o32_psize"
        Me.clnO32_psize.Name = "clnO32_psize"
        Me.clnO32_psize.ReadOnly = True
        Me.clnO32_psize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_psize.Width = 70
        '
        'clnO32_dataptr
        '
        Me.clnO32_dataptr.HeaderText = "o32_dataptr"
        Me.clnO32_dataptr.Name = "clnO32_dataptr"
        Me.clnO32_dataptr.ReadOnly = True
        Me.clnO32_dataptr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_dataptr.Width = 80
        '
        'clnO32_realaddr
        '
        Me.clnO32_realaddr.HeaderText = "o32_realaddr"
        Me.clnO32_realaddr.Name = "clnO32_realaddr"
        Me.clnO32_realaddr.ReadOnly = True
        Me.clnO32_realaddr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_realaddr.Width = 80
        '
        'clnO32_flags
        '
        Me.clnO32_flags.HeaderText = "o32_flags"
        Me.clnO32_flags.Name = "clnO32_flags"
        Me.clnO32_flags.ReadOnly = True
        Me.clnO32_flags.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnO32_flags.Width = 80
        '
        'clnFlagInfo
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ButtonFace
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.clnFlagInfo.DefaultCellStyle = DataGridViewCellStyle1
        Me.clnFlagInfo.HeaderText = "Info"
        Me.clnFlagInfo.Name = "clnFlagInfo"
        Me.clnFlagInfo.ReadOnly = True
        Me.clnFlagInfo.Text = "..."
        Me.clnFlagInfo.Width = 40
        '
        'txtLog
        '
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLog.Location = New System.Drawing.Point(0, 0)
        Me.txtLog.MaxLength = 65535
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(558, 256)
        Me.txtLog.TabIndex = 1
        Me.txtLog.WordWrap = False
        '
        'btnWriteRelocTxt
        '
        Me.btnWriteRelocTxt.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnWriteRelocTxt.Enabled = False
        Me.btnWriteRelocTxt.Image = My.Resources.Resources.SaveAs
        Me.btnWriteRelocTxt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWriteRelocTxt.Name = "btnWriteRelocTxt"
        Me.btnWriteRelocTxt.Size = New System.Drawing.Size(69, 22)
        Me.btnWriteRelocTxt.Text = "reloc.txt"
        Me.btnWriteRelocTxt.ToolTipText = "Записать reloc.txt"
        '
        'btnWriteImageinfoTxt
        '
        Me.btnWriteImageinfoTxt.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnWriteImageinfoTxt.Enabled = False
        Me.btnWriteImageinfoTxt.Image = My.Resources.Resources.SaveAs
        Me.btnWriteImageinfoTxt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWriteImageinfoTxt.Name = "btnWriteImageinfoTxt"
        Me.btnWriteImageinfoTxt.Size = New System.Drawing.Size(97, 22)
        Me.btnWriteImageinfoTxt.Text = "imageinfo.txt"
        Me.btnWriteImageinfoTxt.ToolTipText = "Записать imageinfo.txt"
        '
        'frm_moduleInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 492)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.stStrip)
        Me.Controls.Add(Me.mnu_Main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_Main
        Me.MaximizeBox = False
        Me.Name = "frm_moduleInfo"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Module Info"
        Me.mnu_Main.ResumeLayout(False)
        Me.mnu_Main.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel1.PerformLayout()
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.ResumeLayout(False)
        CType(Me.grdE32Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdE32_units, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.Panel2.PerformLayout()
        Me.splitRight.ResumeLayout(False)
        CType(Me.grdO32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents mnu_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents mnu_FileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dlgFolderOpen As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents splitRight As System.Windows.Forms.SplitContainer
    Friend WithEvents grdO32 As System.Windows.Forms.DataGridView
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents lbl14 As System.Windows.Forms.Label
    Friend WithEvents grdE32_units As System.Windows.Forms.DataGridView
    Friend WithEvents grdE32Info As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnE32_unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnRva As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tTip As System.Windows.Forms.ToolTip
    Friend WithEvents clnO32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_vsize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_rva As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_psize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_dataptr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_realaddr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnO32_flags As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnFlagInfo As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents btnRelocTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRelocModule As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWriteRelocTxt As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWriteImageinfoTxt As System.Windows.Forms.ToolStripButton
End Class
