<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_defcertsEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_defcertsEdit))
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.grdCerts = New System.Windows.Forms.DataGridView
        Me.mnu_Main = New System.Windows.Forms.MenuStrip
        Me.mnu_File = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_FileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_FileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_FileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_FileSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_FileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Cert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CertAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CertView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CertExport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CertDel = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.stsMain = New System.Windows.Forms.StatusStrip
        Me.lblStatus1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblStatus2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.clnCert = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.grdCerts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnu_Main.SuspendLayout()
        Me.stsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdCerts
        '
        Me.grdCerts.AllowUserToAddRows = False
        Me.grdCerts.AllowUserToDeleteRows = False
        Me.grdCerts.AllowUserToResizeRows = False
        Me.grdCerts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCerts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnCert})
        Me.grdCerts.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdCerts.Location = New System.Drawing.Point(0, 24)
        Me.grdCerts.MultiSelect = False
        Me.grdCerts.Name = "grdCerts"
        Me.grdCerts.RowHeadersVisible = False
        Me.grdCerts.RowTemplate.Height = 18
        Me.grdCerts.RowTemplate.ReadOnly = True
        Me.grdCerts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdCerts.Size = New System.Drawing.Size(552, 284)
        Me.grdCerts.TabIndex = 2
        '
        'mnu_Main
        '
        Me.mnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File, Me.mnu_Cert})
        Me.mnu_Main.Location = New System.Drawing.Point(0, 0)
        Me.mnu_Main.Name = "mnu_Main"
        Me.mnu_Main.Size = New System.Drawing.Size(552, 24)
        Me.mnu_Main.TabIndex = 4
        '
        'mnu_File
        '
        Me.mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_FileOpen, Me.mnu_FileSave, Me.mnu_FileSaveAs, Me.mnu_FileSeparator1, Me.mnu_FileExit})
        Me.mnu_File.Name = "mnu_File"
        Me.mnu_File.Size = New System.Drawing.Size(48, 20)
        Me.mnu_File.Text = "Файл"
        '
        'mnu_FileOpen
        '
        Me.mnu_FileOpen.Image = My.Resources.Resources.Open
        Me.mnu_FileOpen.Name = "mnu_FileOpen"
        Me.mnu_FileOpen.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileOpen.Text = "Открыть"
        '
        'mnu_FileSave
        '
        Me.mnu_FileSave.Image = My.Resources.Resources.SaveAs
        Me.mnu_FileSave.Name = "mnu_FileSave"
        Me.mnu_FileSave.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileSave.Text = "Сохранить"
        '
        'mnu_FileSaveAs
        '
        Me.mnu_FileSaveAs.Name = "mnu_FileSaveAs"
        Me.mnu_FileSaveAs.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileSaveAs.Text = "Сохранить как..."
        '
        'mnu_FileSeparator1
        '
        Me.mnu_FileSeparator1.Name = "mnu_FileSeparator1"
        Me.mnu_FileSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'mnu_FileExit
        '
        Me.mnu_FileExit.Name = "mnu_FileExit"
        Me.mnu_FileExit.Size = New System.Drawing.Size(162, 22)
        Me.mnu_FileExit.Text = "Выход"
        '
        'mnu_Cert
        '
        Me.mnu_Cert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_CertAdd, Me.mnu_CertView, Me.mnu_CertExport, Me.mnu_CertDel})
        Me.mnu_Cert.Name = "mnu_Cert"
        Me.mnu_Cert.Size = New System.Drawing.Size(85, 20)
        Me.mnu_Cert.Text = "Сертификат"
        '
        'mnu_CertAdd
        '
        Me.mnu_CertAdd.Name = "mnu_CertAdd"
        Me.mnu_CertAdd.Size = New System.Drawing.Size(160, 22)
        Me.mnu_CertAdd.Text = "Добавить"
        '
        'mnu_CertView
        '
        Me.mnu_CertView.Name = "mnu_CertView"
        Me.mnu_CertView.Size = New System.Drawing.Size(160, 22)
        Me.mnu_CertView.Text = "Просмотр"
        '
        'mnu_CertExport
        '
        Me.mnu_CertExport.Name = "mnu_CertExport"
        Me.mnu_CertExport.Size = New System.Drawing.Size(160, 22)
        Me.mnu_CertExport.Text = "Экспорт в файл"
        '
        'mnu_CertDel
        '
        Me.mnu_CertDel.Name = "mnu_CertDel"
        Me.mnu_CertDel.Size = New System.Drawing.Size(160, 22)
        Me.mnu_CertDel.Text = "Удалить"
        '
        'stsMain
        '
        Me.stsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus1, Me.lblStatus2})
        Me.stsMain.Location = New System.Drawing.Point(0, 311)
        Me.stsMain.Name = "stsMain"
        Me.stsMain.Size = New System.Drawing.Size(552, 22)
        Me.stsMain.SizingGrip = False
        Me.stsMain.TabIndex = 6
        '
        'lblStatus1
        '
        Me.lblStatus1.Name = "lblStatus1"
        Me.lblStatus1.Size = New System.Drawing.Size(537, 17)
        Me.lblStatus1.Spring = True
        Me.lblStatus1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus2
        '
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(0, 17)
        '
        'clnCert
        '
        Me.clnCert.HeaderText = "Сертификат (issuer)"
        Me.clnCert.Name = "clnCert"
        Me.clnCert.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clnCert.Width = 525
        '
        'frm_defcertsEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 333)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.grdCerts)
        Me.Controls.Add(Me.mnu_Main)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnu_Main
        Me.MinimumSize = New System.Drawing.Size(560, 360)
        Me.Name = "frm_defcertsEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Certificate File Builder"
        CType(Me.grdCerts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnu_Main.ResumeLayout(False)
        Me.mnu_Main.PerformLayout()
        Me.stsMain.ResumeLayout(False)
        Me.stsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grdCerts As System.Windows.Forms.DataGridView
    Friend WithEvents mnu_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_FileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnu_Cert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_CertAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_CertView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_CertExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_CertDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents mnu_FileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblStatus1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatus2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents clnCert As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
