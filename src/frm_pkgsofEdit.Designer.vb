<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pkgsofEdit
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
        Dim stStrip As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_pkgsofEdit))
        Me.mnu_main = New System.Windows.Forms.MenuStrip()
        Me.mnu_file = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_file_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_file_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_file_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_file_SaveList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_file_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_file_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cnt_pkgsof = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.grdLeft = New System.Windows.Forms.DataGridView()
        Me.clnPsofPkgGuid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnPsofPkgName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnPsofPkgDw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsLeft = New System.Windows.Forms.ToolStrip()
        Me.lblPkgsof = New System.Windows.Forms.ToolStripLabel()
        Me.btnPsofDelMissed = New System.Windows.Forms.ToolStripButton()
        Me.btnPsofDelPackage = New System.Windows.Forms.ToolStripButton()
        Me.btnPsofFind = New System.Windows.Forms.ToolStripButton()
        Me.tsLeftSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPsofMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.btnPsofMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.tsLeftSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPsofInsPosition = New System.Windows.Forms.ToolStripButton()
        Me.tsLeftSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.grdRight = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsRight = New System.Windows.Forms.ToolStrip()
        Me.lblOtherPkg = New System.Windows.Forms.ToolStripLabel()
        Me.btnMissedAddToPsof = New System.Windows.Forms.ToolStripButton()
        Me.tsRightSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog()
        Me.mnu_main.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.grdLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsLeft.SuspendLayout()
        CType(Me.grdRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'stStrip
        '
        stStrip.Location = New System.Drawing.Point(0, 521)
        stStrip.Name = "stStrip"
        stStrip.Size = New System.Drawing.Size(772, 22)
        stStrip.TabIndex = 0
        stStrip.Text = "StatusStrip1"
        '
        'mnu_main
        '
        Me.mnu_main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file})
        Me.mnu_main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_main.Name = "mnu_main"
        Me.mnu_main.Size = New System.Drawing.Size(772, 24)
        Me.mnu_main.TabIndex = 1
        Me.mnu_main.Text = "MenuStrip1"
        '
        'mnu_file
        '
        Me.mnu_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_file_Save, Me.mnu_file_SaveAs, Me.mnu_file_Separator1, Me.mnu_file_SaveList, Me.mnu_file_Separator2, Me.mnu_file_Exit})
        Me.mnu_file.Name = "mnu_file"
        Me.mnu_file.Size = New System.Drawing.Size(45, 20)
        Me.mnu_file.Text = "Файл"
        '
        'mnu_file_Save
        '
        Me.mnu_file_Save.Image = Global.OsBuilder.My.Resources.Resources.SaveAs
        Me.mnu_file_Save.Name = "mnu_file_Save"
        Me.mnu_file_Save.Size = New System.Drawing.Size(222, 22)
        Me.mnu_file_Save.Text = "Сохранить"
        '
        'mnu_file_SaveAs
        '
        Me.mnu_file_SaveAs.Name = "mnu_file_SaveAs"
        Me.mnu_file_SaveAs.Size = New System.Drawing.Size(222, 22)
        Me.mnu_file_SaveAs.Text = "Сохранить как..."
        '
        'mnu_file_Separator1
        '
        Me.mnu_file_Separator1.Name = "mnu_file_Separator1"
        Me.mnu_file_Separator1.Size = New System.Drawing.Size(219, 6)
        '
        'mnu_file_SaveList
        '
        Me.mnu_file_SaveList.Image = Global.OsBuilder.My.Resources.Resources.TextDoc
        Me.mnu_file_SaveList.Name = "mnu_file_SaveList"
        Me.mnu_file_SaveList.Size = New System.Drawing.Size(222, 22)
        Me.mnu_file_SaveList.Text = "Сохранить список пакетов"
        '
        'mnu_file_Separator2
        '
        Me.mnu_file_Separator2.Name = "mnu_file_Separator2"
        Me.mnu_file_Separator2.Size = New System.Drawing.Size(219, 6)
        '
        'mnu_file_Exit
        '
        Me.mnu_file_Exit.Name = "mnu_file_Exit"
        Me.mnu_file_Exit.Size = New System.Drawing.Size(222, 22)
        Me.mnu_file_Exit.Text = "Выход"
        '
        'cnt_pkgsof
        '
        Me.cnt_pkgsof.Name = "cnt_pkgsof"
        Me.cnt_pkgsof.Size = New System.Drawing.Size(61, 4)
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Location = New System.Drawing.Point(0, 24)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.grdLeft)
        Me.splitMain.Panel1.Controls.Add(Me.tsLeft)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.grdRight)
        Me.splitMain.Panel2.Controls.Add(Me.tsRight)
        Me.splitMain.Size = New System.Drawing.Size(772, 497)
        Me.splitMain.SplitterDistance = 386
        Me.splitMain.TabIndex = 3
        '
        'grdLeft
        '
        Me.grdLeft.AllowDrop = True
        Me.grdLeft.AllowUserToAddRows = False
        Me.grdLeft.AllowUserToDeleteRows = False
        Me.grdLeft.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdLeft.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdLeft.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdLeft.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnPsofPkgGuid, Me.clnPsofPkgName, Me.clnPsofPkgDw})
        Me.grdLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdLeft.Location = New System.Drawing.Point(0, 25)
        Me.grdLeft.Name = "grdLeft"
        Me.grdLeft.RowHeadersVisible = False
        Me.grdLeft.RowHeadersWidth = 18
        Me.grdLeft.RowTemplate.Height = 18
        Me.grdLeft.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdLeft.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdLeft.Size = New System.Drawing.Size(386, 472)
        Me.grdLeft.TabIndex = 1
        '
        'clnPsofPkgGuid
        '
        Me.clnPsofPkgGuid.HeaderText = "GUID"
        Me.clnPsofPkgGuid.Name = "clnPsofPkgGuid"
        Me.clnPsofPkgGuid.ReadOnly = True
        Me.clnPsofPkgGuid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPsofPkgGuid.Width = 220
        '
        'clnPsofPkgName
        '
        Me.clnPsofPkgName.HeaderText = "Пакет (папка)"
        Me.clnPsofPkgName.Name = "clnPsofPkgName"
        Me.clnPsofPkgName.ReadOnly = True
        Me.clnPsofPkgName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPsofPkgName.Width = 220
        '
        'clnPsofPkgDw
        '
        Me.clnPsofPkgDw.HeaderText = "DW"
        Me.clnPsofPkgDw.Name = "clnPsofPkgDw"
        Me.clnPsofPkgDw.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnPsofPkgDw.Width = 40
        '
        'tsLeft
        '
        Me.tsLeft.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsLeft.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPkgsof, Me.btnPsofDelMissed, Me.btnPsofDelPackage, Me.btnPsofFind, Me.tsLeftSeparator1, Me.btnPsofMoveUp, Me.btnPsofMoveDown, Me.tsLeftSeparator2, Me.btnPsofInsPosition, Me.tsLeftSeparator3})
        Me.tsLeft.Location = New System.Drawing.Point(0, 0)
        Me.tsLeft.Name = "tsLeft"
        Me.tsLeft.Size = New System.Drawing.Size(386, 25)
        Me.tsLeft.TabIndex = 0
        Me.tsLeft.Text = "ToolStrip1"
        '
        'lblPkgsof
        '
        Me.lblPkgsof.Name = "lblPkgsof"
        Me.lblPkgsof.Size = New System.Drawing.Size(11, 22)
        Me.lblPkgsof.Text = "."
        '
        'btnPsofDelMissed
        '
        Me.btnPsofDelMissed.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofDelMissed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofDelMissed.Image = Global.OsBuilder.My.Resources.Resources.DeleteFolder
        Me.btnPsofDelMissed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofDelMissed.Name = "btnPsofDelMissed"
        Me.btnPsofDelMissed.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofDelMissed.ToolTipText = "Удалить отсутствующие"
        '
        'btnPsofDelPackage
        '
        Me.btnPsofDelPackage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofDelPackage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofDelPackage.Image = Global.OsBuilder.My.Resources.Resources.Delete
        Me.btnPsofDelPackage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofDelPackage.Name = "btnPsofDelPackage"
        Me.btnPsofDelPackage.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofDelPackage.ToolTipText = "Удалить"
        '
        'btnPsofFind
        '
        Me.btnPsofFind.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofFind.Image = Global.OsBuilder.My.Resources.Resources.Find
        Me.btnPsofFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofFind.Name = "btnPsofFind"
        Me.btnPsofFind.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofFind.ToolTipText = "Поиск"
        '
        'tsLeftSeparator1
        '
        Me.tsLeftSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLeftSeparator1.Name = "tsLeftSeparator1"
        Me.tsLeftSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnPsofMoveUp
        '
        Me.btnPsofMoveUp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofMoveUp.Image = Global.OsBuilder.My.Resources.Resources.MoveUp
        Me.btnPsofMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofMoveUp.Name = "btnPsofMoveUp"
        Me.btnPsofMoveUp.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofMoveUp.ToolTipText = "Переместить выше"
        '
        'btnPsofMoveDown
        '
        Me.btnPsofMoveDown.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofMoveDown.Image = Global.OsBuilder.My.Resources.Resources.MoveDown
        Me.btnPsofMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofMoveDown.Name = "btnPsofMoveDown"
        Me.btnPsofMoveDown.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofMoveDown.ToolTipText = "Переместить ниже"
        '
        'tsLeftSeparator2
        '
        Me.tsLeftSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLeftSeparator2.Name = "tsLeftSeparator2"
        Me.tsLeftSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnPsofInsPosition
        '
        Me.btnPsofInsPosition.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPsofInsPosition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPsofInsPosition.Image = Global.OsBuilder.My.Resources.Resources.InsertUpper
        Me.btnPsofInsPosition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPsofInsPosition.Name = "btnPsofInsPosition"
        Me.btnPsofInsPosition.Size = New System.Drawing.Size(23, 22)
        Me.btnPsofInsPosition.ToolTipText = "Вставка выше выбранного пакета"
        '
        'tsLeftSeparator3
        '
        Me.tsLeftSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLeftSeparator3.Name = "tsLeftSeparator3"
        Me.tsLeftSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'grdRight
        '
        Me.grdRight.AllowDrop = True
        Me.grdRight.AllowUserToAddRows = False
        Me.grdRight.AllowUserToDeleteRows = False
        Me.grdRight.AllowUserToResizeRows = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdRight.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdRight.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdRight.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.grdRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRight.Location = New System.Drawing.Point(0, 25)
        Me.grdRight.Name = "grdRight"
        Me.grdRight.ReadOnly = True
        Me.grdRight.RowHeadersVisible = False
        Me.grdRight.RowTemplate.Height = 18
        Me.grdRight.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRight.Size = New System.Drawing.Size(382, 472)
        Me.grdRight.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "GUID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 220
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Пакет (папка)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 220
        '
        'tsRight
        '
        Me.tsRight.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblOtherPkg, Me.btnMissedAddToPsof, Me.tsRightSeparator1})
        Me.tsRight.Location = New System.Drawing.Point(0, 0)
        Me.tsRight.Name = "tsRight"
        Me.tsRight.Size = New System.Drawing.Size(382, 25)
        Me.tsRight.TabIndex = 0
        Me.tsRight.Text = "ToolStrip2"
        '
        'lblOtherPkg
        '
        Me.lblOtherPkg.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblOtherPkg.Name = "lblOtherPkg"
        Me.lblOtherPkg.Size = New System.Drawing.Size(91, 22)
        Me.lblOtherPkg.Text = "Отсутствующие"
        '
        'btnMissedAddToPsof
        '
        Me.btnMissedAddToPsof.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMissedAddToPsof.Image = Global.OsBuilder.My.Resources.Resources.MoveLeft
        Me.btnMissedAddToPsof.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMissedAddToPsof.Name = "btnMissedAddToPsof"
        Me.btnMissedAddToPsof.Size = New System.Drawing.Size(23, 22)
        '
        'tsRightSeparator1
        '
        Me.tsRightSeparator1.Name = "tsRightSeparator1"
        Me.tsRightSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'frm_pkgsofEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 543)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(stStrip)
        Me.Controls.Add(Me.mnu_main)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_main
        Me.Name = "frm_pkgsofEdit"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sof & Cif Builder"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnu_main.ResumeLayout(False)
        Me.mnu_main.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel1.PerformLayout()
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.Panel2.PerformLayout()
        Me.splitMain.ResumeLayout(False)
        CType(Me.grdLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsLeft.ResumeLayout(False)
        Me.tsLeft.PerformLayout()
        CType(Me.grdRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsRight.ResumeLayout(False)
        Me.tsRight.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
  Friend WithEvents mnu_main As System.Windows.Forms.MenuStrip
  Friend WithEvents mnu_file As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnu_file_Save As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnu_file_SaveAs As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnu_file_Separator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents mnu_file_SaveList As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnu_file_Separator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents mnu_file_Exit As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents cnt_pkgsof As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
  Friend WithEvents tsLeft As System.Windows.Forms.ToolStrip
  Friend WithEvents tsRight As System.Windows.Forms.ToolStrip
  Friend WithEvents grdLeft As System.Windows.Forms.DataGridView
  Friend WithEvents lblPkgsof As System.Windows.Forms.ToolStripLabel
  Friend WithEvents lblOtherPkg As System.Windows.Forms.ToolStripLabel
  Friend WithEvents dlgFileSave As System.Windows.Forms.SaveFileDialog
  Friend WithEvents grdRight As System.Windows.Forms.DataGridView
  Friend WithEvents btnPsofDelMissed As System.Windows.Forms.ToolStripButton
  Friend WithEvents btnPsofDelPackage As System.Windows.Forms.ToolStripButton
  Friend WithEvents btnPsofFind As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsLeftSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents btnPsofMoveUp As System.Windows.Forms.ToolStripButton
  Friend WithEvents btnPsofMoveDown As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsLeftSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents btnMissedAddToPsof As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsRightSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents btnPsofInsPosition As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsLeftSeparator3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents clnPsofPkgGuid As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents clnPsofPkgName As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents clnPsofPkgDw As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
