<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_portSys
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_portSys))
        Me.grdBuilds = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbOptions = New System.Windows.Forms.GroupBox()
        Me.chkPackagesCif = New System.Windows.Forms.CheckBox()
        Me.chkPackagesSof = New System.Windows.Forms.CheckBox()
        Me.stStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkCopyIniflashfiles = New System.Windows.Forms.CheckBox()
        Me.clnTransfer = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clnNewName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnNewVer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnNewPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnGuidNew = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnOldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnOldVer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnOldPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnGuidOld = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkSysBackup = New System.Windows.Forms.CheckBox()
        CType(Me.grdBuilds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOptions.SuspendLayout()
        Me.stStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdBuilds
        '
        Me.grdBuilds.AllowUserToAddRows = False
        Me.grdBuilds.AllowUserToDeleteRows = False
        Me.grdBuilds.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBuilds.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdBuilds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBuilds.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnTransfer, Me.clnNewName, Me.clnNewVer, Me.clnNewPath, Me.clnGuidNew, Me.clnOldName, Me.clnOldVer, Me.clnOldPath, Me.clnGuidOld})
        Me.grdBuilds.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdBuilds.Enabled = False
        Me.grdBuilds.Location = New System.Drawing.Point(0, 0)
        Me.grdBuilds.Name = "grdBuilds"
        Me.grdBuilds.RowHeadersVisible = False
        Me.grdBuilds.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.grdBuilds.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdBuilds.Size = New System.Drawing.Size(772, 486)
        Me.grdBuilds.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(308, 533)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(389, 533)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 11
        Me.btnOk.Text = "Старт"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'gbOptions
        '
        Me.gbOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbOptions.Controls.Add(Me.chkCopyIniflashfiles)
        Me.gbOptions.Controls.Add(Me.chkPackagesCif)
        Me.gbOptions.Controls.Add(Me.chkPackagesSof)
        Me.gbOptions.Enabled = False
        Me.gbOptions.Location = New System.Drawing.Point(0, 492)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(772, 37)
        Me.gbOptions.TabIndex = 12
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "Копирование"
        '
        'chkPackagesCif
        '
        Me.chkPackagesCif.AutoSize = True
        Me.chkPackagesCif.Location = New System.Drawing.Point(251, 16)
        Me.chkPackagesCif.Name = "chkPackagesCif"
        Me.chkPackagesCif.Size = New System.Drawing.Size(236, 17)
        Me.chkPackagesCif.TabIndex = 12
        Me.chkPackagesCif.Text = "Оставить packages.cif из старых пакетов"
        Me.chkPackagesCif.UseVisualStyleBackColor = True
        '
        'chkPackagesSof
        '
        Me.chkPackagesSof.AutoSize = True
        Me.chkPackagesSof.Location = New System.Drawing.Point(6, 16)
        Me.chkPackagesSof.Name = "chkPackagesSof"
        Me.chkPackagesSof.Size = New System.Drawing.Size(239, 17)
        Me.chkPackagesSof.TabIndex = 11
        Me.chkPackagesSof.Text = "Оставить packages.sof из старых пакетов"
        Me.chkPackagesSof.UseVisualStyleBackColor = True
        '
        'stStrip
        '
        Me.stStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.stStrip.Location = New System.Drawing.Point(0, 560)
        Me.stStrip.Name = "stStrip"
        Me.stStrip.Size = New System.Drawing.Size(772, 22)
        Me.stStrip.SizingGrip = False
        Me.stStrip.TabIndex = 13
        Me.stStrip.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(11, 17)
        Me.lblStatus.Text = "."
        '
        'chkCopyIniflashfiles
        '
        Me.chkCopyIniflashfiles.AutoSize = True
        Me.chkCopyIniflashfiles.Checked = True
        Me.chkCopyIniflashfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyIniflashfiles.Location = New System.Drawing.Point(505, 16)
        Me.chkCopyIniflashfiles.Name = "chkCopyIniflashfiles"
        Me.chkCopyIniflashfiles.Size = New System.Drawing.Size(255, 17)
        Me.chkCopyIniflashfiles.TabIndex = 13
        Me.chkCopyIniflashfiles.Text = "Переносить initflashfiles.txt из старых пакетов"
        Me.chkCopyIniflashfiles.UseVisualStyleBackColor = True
        '
        'clnTransfer
        '
        Me.clnTransfer.HeaderText = "+"
        Me.clnTransfer.Name = "clnTransfer"
        Me.clnTransfer.Width = 30
        '
        'clnNewName
        '
        Me.clnNewName.HeaderText = "Пакет"
        Me.clnNewName.Name = "clnNewName"
        Me.clnNewName.ReadOnly = True
        Me.clnNewName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnNewName.Width = 200
        '
        'clnNewVer
        '
        Me.clnNewVer.HeaderText = "Версия DSM"
        Me.clnNewVer.Name = "clnNewVer"
        Me.clnNewVer.ReadOnly = True
        Me.clnNewVer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clnNewPath
        '
        Me.clnNewPath.HeaderText = "Путь к новому пакету"
        Me.clnNewPath.Name = "clnNewPath"
        Me.clnNewPath.ReadOnly = True
        Me.clnNewPath.Visible = False
        '
        'clnGuidNew
        '
        Me.clnGuidNew.HeaderText = "GUID нового пакета"
        Me.clnGuidNew.Name = "clnGuidNew"
        Me.clnGuidNew.ReadOnly = True
        Me.clnGuidNew.Visible = False
        '
        'clnOldName
        '
        Me.clnOldName.HeaderText = "Заместить пакет"
        Me.clnOldName.Name = "clnOldName"
        Me.clnOldName.ReadOnly = True
        Me.clnOldName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnOldName.Width = 200
        '
        'clnOldVer
        '
        Me.clnOldVer.HeaderText = "Версия DSM"
        Me.clnOldVer.Name = "clnOldVer"
        Me.clnOldVer.ReadOnly = True
        Me.clnOldVer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clnOldPath
        '
        Me.clnOldPath.HeaderText = "Путь к старому пакету"
        Me.clnOldPath.Name = "clnOldPath"
        Me.clnOldPath.ReadOnly = True
        Me.clnOldPath.Visible = False
        '
        'clnGuidOld
        '
        Me.clnGuidOld.HeaderText = "GUID старого пакета"
        Me.clnGuidOld.Name = "clnGuidOld"
        Me.clnGuidOld.ReadOnly = True
        Me.clnGuidOld.Visible = False
        '
        'chkSysBackup
        '
        Me.chkSysBackup.AutoSize = True
        Me.chkSysBackup.Checked = True
        Me.chkSysBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSysBackup.Location = New System.Drawing.Point(6, 535)
        Me.chkSysBackup.Name = "chkSysBackup"
        Me.chkSysBackup.Size = New System.Drawing.Size(197, 17)
        Me.chkSysBackup.TabIndex = 14
        Me.chkSysBackup.Text = "Создавать резервную копию SYS"
        Me.chkSysBackup.UseVisualStyleBackColor = True
        '
        'frm_portSys
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(772, 582)
        Me.Controls.Add(Me.chkSysBackup)
        Me.Controls.Add(Me.stStrip)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grdBuilds)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_portSys"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SYS Port"
        CType(Me.grdBuilds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        Me.stStrip.ResumeLayout(False)
        Me.stStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdBuilds As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkPackagesCif As System.Windows.Forms.CheckBox
    Friend WithEvents chkPackagesSof As System.Windows.Forms.CheckBox
    Friend WithEvents stStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkCopyIniflashfiles As System.Windows.Forms.CheckBox
    Friend WithEvents clnTransfer As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clnNewName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnNewVer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnNewPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnGuidNew As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnOldName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnOldVer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnOldPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnGuidOld As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkSysBackup As System.Windows.Forms.CheckBox
End Class
