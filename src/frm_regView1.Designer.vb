<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_regView1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_regView1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.mnu_Main = New System.Windows.Forms.MenuStrip
        Me.mnu_file = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_import = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_openfolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_file_save = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_saveas = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_savedefault_hv = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_saveuser_hv = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_file_close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_file_exit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_edit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_edit_find = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_view = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_viewAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_viewChanged = New System.Windows.Forms.ToolStripMenuItem
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.splitMain = New System.Windows.Forms.SplitContainer
        Me.regTree = New System.Windows.Forms.TreeView
        Me.splitRight = New System.Windows.Forms.SplitContainer
        Me.RegParamsView = New System.Windows.Forms.ListView
        Me.paramName = New System.Windows.Forms.ColumnHeader
        Me.paramType = New System.Windows.Forms.ColumnHeader
        Me.paramValue = New System.Windows.Forms.ColumnHeader
        Me.paramIndex = New System.Windows.Forms.ColumnHeader
        Me.grdParamView = New System.Windows.Forms.DataGridView
        Me.clnRegValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clnPackage = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clnRegFile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clnLineNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgFolderOpen = New System.Windows.Forms.FolderBrowserDialog
        Me.StatStrip = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog
        Me.cnt_Keys = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cnt_KeysExport = New System.Windows.Forms.ToolStripMenuItem
        Me.cnt_KeysExportDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Main.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        CType(Me.grdParamView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatStrip.SuspendLayout()
        Me.cnt_Keys.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu_Main
        '
        Me.mnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file, Me.mnu_edit, Me.mnu_view})
        Me.mnu_Main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_Main.Name = "mnu_Main"
        Me.mnu_Main.Size = New System.Drawing.Size(772, 24)
        Me.mnu_Main.TabIndex = 1
        Me.mnu_Main.Text = "MenuStrip1"
        '
        'mnu_file
        '
        Me.mnu_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file_import, Me.mnu_file_openfolder, Me.mnu_file_Separator1, Me.mnu_file_save, Me.mnu_file_saveas, Me.mnu_file_savedefault_hv, Me.mnu_file_saveuser_hv, Me.mnu_file_Separator2, Me.mnu_file_close, Me.mnu_file_exit})
        Me.mnu_file.Name = "mnu_file"
        Me.mnu_file.Size = New System.Drawing.Size(45, 20)
        Me.mnu_file.Text = "Файл"
        '
        'mnu_file_import
        '
        Me.mnu_file_import.Image = My.Resources.Resources.OpenSpecial
        Me.mnu_file_import.Name = "mnu_file_import"
        Me.mnu_file_import.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_import.Text = "Импорт"
        Me.mnu_file_import.Visible = False
        '
        'mnu_file_openfolder
        '
        Me.mnu_file_openfolder.Image = My.Resources.Resources.Open
        Me.mnu_file_openfolder.Name = "mnu_file_openfolder"
        Me.mnu_file_openfolder.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_openfolder.Text = "Открыть папку"
        Me.mnu_file_openfolder.ToolTipText = "Открыть папку с кухней (ТОЛЬКО ДЛЯ ВНУТРЕННЕГО ТЕСТИРОВАНИЯ)"
        Me.mnu_file_openfolder.Visible = False
        '
        'mnu_file_Separator1
        '
        Me.mnu_file_Separator1.Name = "mnu_file_Separator1"
        Me.mnu_file_Separator1.Size = New System.Drawing.Size(249, 6)
        Me.mnu_file_Separator1.Visible = False
        '
        'mnu_file_save
        '
        Me.mnu_file_save.Image = My.Resources.Resources.SaveAs
        Me.mnu_file_save.Name = "mnu_file_save"
        Me.mnu_file_save.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_save.Text = "Сохранить"
        Me.mnu_file_save.Visible = False
        '
        'mnu_file_saveas
        '
        Me.mnu_file_saveas.Image = My.Resources.Resources.SaveAs
        Me.mnu_file_saveas.Name = "mnu_file_saveas"
        Me.mnu_file_saveas.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_saveas.Text = "Сохранить как"
        '
        'mnu_file_savedefault_hv
        '
        Me.mnu_file_savedefault_hv.Name = "mnu_file_savedefault_hv"
        Me.mnu_file_savedefault_hv.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_savedefault_hv.Text = "Сохранить ключи для Default.hv"
        '
        'mnu_file_saveuser_hv
        '
        Me.mnu_file_saveuser_hv.Name = "mnu_file_saveuser_hv"
        Me.mnu_file_saveuser_hv.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_saveuser_hv.Text = "Сохранить ключи для User.hv"
        '
        'mnu_file_Separator2
        '
        Me.mnu_file_Separator2.Name = "mnu_file_Separator2"
        Me.mnu_file_Separator2.Size = New System.Drawing.Size(249, 6)
        '
        'mnu_file_close
        '
        Me.mnu_file_close.Name = "mnu_file_close"
        Me.mnu_file_close.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_close.Text = "Закрыть"
        Me.mnu_file_close.Visible = False
        '
        'mnu_file_exit
        '
        Me.mnu_file_exit.Name = "mnu_file_exit"
        Me.mnu_file_exit.Size = New System.Drawing.Size(252, 22)
        Me.mnu_file_exit.Text = "Выход"
        '
        'mnu_edit
        '
        Me.mnu_edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_edit_find})
        Me.mnu_edit.Name = "mnu_edit"
        Me.mnu_edit.Size = New System.Drawing.Size(56, 20)
        Me.mnu_edit.Text = "Правка"
        '
        'mnu_edit_find
        '
        Me.mnu_edit_find.Image = CType(resources.GetObject("mnu_edit_find.Image"), System.Drawing.Image)
        Me.mnu_edit_find.Name = "mnu_edit_find"
        Me.mnu_edit_find.ShortcutKeyDisplayString = ""
        Me.mnu_edit_find.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnu_edit_find.Size = New System.Drawing.Size(153, 22)
        Me.mnu_edit_find.Text = "Поиск"
        '
        'mnu_view
        '
        Me.mnu_view.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_viewAll, Me.mnu_viewChanged})
        Me.mnu_view.Name = "mnu_view"
        Me.mnu_view.Size = New System.Drawing.Size(38, 20)
        Me.mnu_view.Text = "Вид"
        '
        'mnu_viewAll
        '
        Me.mnu_viewAll.Checked = True
        Me.mnu_viewAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_viewAll.Name = "mnu_viewAll"
        Me.mnu_viewAll.Size = New System.Drawing.Size(251, 22)
        Me.mnu_viewAll.Text = "Все параметры"
        '
        'mnu_viewChanged
        '
        Me.mnu_viewChanged.Name = "mnu_viewChanged"
        Me.mnu_viewChanged.Size = New System.Drawing.Size(251, 22)
        Me.mnu_viewChanged.Text = "Только обновлённые параметры"
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "RegKeyClosed.ico")
        Me.imgList.Images.SetKeyName(1, "RegKeyOpened.ico")
        Me.imgList.Images.SetKeyName(2, "RegText.ico")
        Me.imgList.Images.SetKeyName(3, "RegBin.ico")
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitMain.Location = New System.Drawing.Point(0, 24)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.regTree)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.splitRight)
        Me.splitMain.Size = New System.Drawing.Size(772, 490)
        Me.splitMain.SplitterDistance = 233
        Me.splitMain.TabIndex = 2
        '
        'regTree
        '
        Me.regTree.ContextMenuStrip = Me.cnt_Keys
        Me.regTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.regTree.HideSelection = False
        Me.regTree.ImageIndex = 0
        Me.regTree.ImageList = Me.imgList
        Me.regTree.Location = New System.Drawing.Point(0, 0)
        Me.regTree.Name = "regTree"
        Me.regTree.SelectedImageIndex = 1
        Me.regTree.Size = New System.Drawing.Size(233, 490)
        Me.regTree.TabIndex = 1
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
        Me.splitRight.Panel1.Controls.Add(Me.RegParamsView)
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.grdParamView)
        Me.splitRight.Size = New System.Drawing.Size(535, 490)
        Me.splitRight.SplitterDistance = 356
        Me.splitRight.TabIndex = 0
        '
        'RegParamsView
        '
        Me.RegParamsView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RegParamsView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.paramName, Me.paramType, Me.paramValue, Me.paramIndex})
        Me.RegParamsView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RegParamsView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.RegParamsView.HideSelection = False
        Me.RegParamsView.Location = New System.Drawing.Point(0, 0)
        Me.RegParamsView.MultiSelect = False
        Me.RegParamsView.Name = "RegParamsView"
        Me.RegParamsView.Size = New System.Drawing.Size(535, 356)
        Me.RegParamsView.SmallImageList = Me.imgList
        Me.RegParamsView.TabIndex = 1
        Me.RegParamsView.UseCompatibleStateImageBehavior = False
        Me.RegParamsView.View = System.Windows.Forms.View.Details
        '
        'paramName
        '
        Me.paramName.Text = "Параметр"
        Me.paramName.Width = 140
        '
        'paramType
        '
        Me.paramType.Text = "Тип"
        Me.paramType.Width = 90
        '
        'paramValue
        '
        Me.paramValue.Text = "Значение"
        Me.paramValue.Width = 300
        '
        'paramIndex
        '
        Me.paramIndex.Text = "Индекс параметра"
        Me.paramIndex.Width = 0
        '
        'grdParamView
        '
        Me.grdParamView.AllowUserToAddRows = False
        Me.grdParamView.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdParamView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdParamView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdParamView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnRegValue, Me.clnPackage, Me.clnRegFile, Me.clnLineNumber})
        Me.grdParamView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdParamView.Location = New System.Drawing.Point(0, 0)
        Me.grdParamView.MultiSelect = False
        Me.grdParamView.Name = "grdParamView"
        Me.grdParamView.ReadOnly = True
        Me.grdParamView.RowHeadersVisible = False
        Me.grdParamView.RowTemplate.Height = 18
        Me.grdParamView.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdParamView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdParamView.Size = New System.Drawing.Size(535, 130)
        Me.grdParamView.TabIndex = 0
        '
        'clnRegValue
        '
        Me.clnRegValue.HeaderText = "Значение"
        Me.clnRegValue.Name = "clnRegValue"
        Me.clnRegValue.ReadOnly = True
        Me.clnRegValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnRegValue.Width = 300
        '
        'clnPackage
        '
        Me.clnPackage.HeaderText = "Папка"
        Me.clnPackage.Name = "clnPackage"
        Me.clnPackage.ReadOnly = True
        Me.clnPackage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPackage.Width = 150
        '
        'clnRegFile
        '
        Me.clnRegFile.HeaderText = "Файл реестра"
        Me.clnRegFile.Name = "clnRegFile"
        Me.clnRegFile.ReadOnly = True
        Me.clnRegFile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnRegFile.Width = 200
        '
        'clnLineNumber
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clnLineNumber.DefaultCellStyle = DataGridViewCellStyle2
        Me.clnLineNumber.HeaderText = "Строка"
        Me.clnLineNumber.Name = "clnLineNumber"
        Me.clnLineNumber.ReadOnly = True
        Me.clnLineNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnLineNumber.Width = 50
        '
        'dlgFileOpen
        '
        '
        'dlgFolderOpen
        '
        Me.dlgFolderOpen.ShowNewFolderButton = False
        '
        'StatStrip
        '
        Me.StatStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatStrip.Location = New System.Drawing.Point(0, 521)
        Me.StatStrip.Name = "StatStrip"
        Me.StatStrip.Size = New System.Drawing.Size(772, 22)
        Me.StatStrip.SizingGrip = False
        Me.StatStrip.TabIndex = 3
        Me.StatStrip.Text = "StatStrip"
        '
        'lblStatus
        '
        Me.lblStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(757, 19)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cnt_Keys
        '
        Me.cnt_Keys.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cnt_KeysExport, Me.cnt_KeysExportDel})
        Me.cnt_Keys.Name = "cnt_Keys"
        Me.cnt_Keys.Size = New System.Drawing.Size(210, 70)
        '
        'cnt_KeysExport
        '
        Me.cnt_KeysExport.Name = "cnt_KeysExport"
        Me.cnt_KeysExport.Size = New System.Drawing.Size(209, 22)
        Me.cnt_KeysExport.Text = "Экспорт"
        '
        'cnt_KeysExportDel
        '
        Me.cnt_KeysExportDel.Name = "cnt_KeysExportDel"
        Me.cnt_KeysExportDel.Size = New System.Drawing.Size(209, 22)
        Me.cnt_KeysExportDel.Text = "Экспорт (для удаления)"
        '
        'frm_regView1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 543)
        Me.Controls.Add(Me.StatStrip)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.mnu_Main)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_Main
        Me.Name = "frm_regView1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Complex RGU"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnu_Main.ResumeLayout(False)
        Me.mnu_Main.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.ResumeLayout(False)
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.ResumeLayout(False)
        CType(Me.grdParamView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatStrip.ResumeLayout(False)
        Me.StatStrip.PerformLayout()
        Me.cnt_Keys.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents mnu_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents regTree As System.Windows.Forms.TreeView
    Friend WithEvents mnu_file As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_import As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_file_exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgFolderOpen As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents StatStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnu_edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_saveas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFileSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnu_edit_find As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_view As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_openfolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_savedefault_hv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_file_saveuser_hv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_file_save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitRight As System.Windows.Forms.SplitContainer
    Friend WithEvents RegParamsView As System.Windows.Forms.ListView
    Friend WithEvents paramName As System.Windows.Forms.ColumnHeader
    Friend WithEvents paramType As System.Windows.Forms.ColumnHeader
    Friend WithEvents paramValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents grdParamView As System.Windows.Forms.DataGridView
    Friend WithEvents mnu_viewAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_viewChanged As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents paramIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnRegValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnPackage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnRegFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnLineNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cnt_Keys As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cnt_KeysExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cnt_KeysExportDel As System.Windows.Forms.ToolStripMenuItem
End Class
