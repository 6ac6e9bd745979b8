<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_MergePackages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_osBuilder_MergePackages))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtWin = New System.Windows.Forms.TextBox()
        Me.lblDsmFile = New System.Windows.Forms.Label()
        Me.lblPkg = New System.Windows.Forms.Label()
        Me.lblDsmFileName = New System.Windows.Forms.Label()
        Me.lblDsmPkgName = New System.Windows.Forms.Label()
        Me.lblMCount = New System.Windows.Forms.Label()
        Me.lblMod = New System.Windows.Forms.Label()
        Me.lblCertCount = New System.Windows.Forms.Label()
        Me.lblCert = New System.Windows.Forms.Label()
        Me.pbMain = New System.Windows.Forms.ProgressBar()
        Me.timerMain = New System.Windows.Forms.Timer(Me.components)
        Me.lblFCount = New System.Windows.Forms.Label()
        Me.lblFil = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(316, 460)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtWin
        '
        Me.txtWin.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtWin.Location = New System.Drawing.Point(12, 44)
        Me.txtWin.MaxLength = 65536
        Me.txtWin.Multiline = True
        Me.txtWin.Name = "txtWin"
        Me.txtWin.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtWin.Size = New System.Drawing.Size(681, 378)
        Me.txtWin.TabIndex = 1
        Me.txtWin.WordWrap = False
        '
        'lblDsmFile
        '
        Me.lblDsmFile.AutoSize = True
        Me.lblDsmFile.Location = New System.Drawing.Point(12, 9)
        Me.lblDsmFile.Name = "lblDsmFile"
        Me.lblDsmFile.Size = New System.Drawing.Size(66, 13)
        Me.lblDsmFile.TabIndex = 2
        Me.lblDsmFile.Text = "Файл DSM:"
        '
        'lblPkg
        '
        Me.lblPkg.AutoSize = True
        Me.lblPkg.Location = New System.Drawing.Point(12, 28)
        Me.lblPkg.Name = "lblPkg"
        Me.lblPkg.Size = New System.Drawing.Size(41, 13)
        Me.lblPkg.TabIndex = 3
        Me.lblPkg.Text = "Пакет:"
        '
        'lblDsmFileName
        '
        Me.lblDsmFileName.Location = New System.Drawing.Point(84, 9)
        Me.lblDsmFileName.Name = "lblDsmFileName"
        Me.lblDsmFileName.Size = New System.Drawing.Size(307, 13)
        Me.lblDsmFileName.TabIndex = 4
        Me.lblDsmFileName.Text = "."
        '
        'lblDsmPkgName
        '
        Me.lblDsmPkgName.Location = New System.Drawing.Point(84, 28)
        Me.lblDsmPkgName.Name = "lblDsmPkgName"
        Me.lblDsmPkgName.Size = New System.Drawing.Size(307, 13)
        Me.lblDsmPkgName.TabIndex = 5
        Me.lblDsmPkgName.Text = "."
        '
        'lblMCount
        '
        Me.lblMCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMCount.Location = New System.Drawing.Point(62, 465)
        Me.lblMCount.Name = "lblMCount"
        Me.lblMCount.Size = New System.Drawing.Size(39, 13)
        Me.lblMCount.TabIndex = 7
        Me.lblMCount.Text = "."
        '
        'lblMod
        '
        Me.lblMod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMod.AutoSize = True
        Me.lblMod.Location = New System.Drawing.Point(12, 465)
        Me.lblMod.Name = "lblMod"
        Me.lblMod.Size = New System.Drawing.Size(48, 13)
        Me.lblMod.TabIndex = 6
        Me.lblMod.Text = "Модули:"
        '
        'lblCertCount
        '
        Me.lblCertCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCertCount.Location = New System.Drawing.Point(287, 465)
        Me.lblCertCount.Name = "lblCertCount"
        Me.lblCertCount.Size = New System.Drawing.Size(23, 13)
        Me.lblCertCount.TabIndex = 9
        Me.lblCertCount.Text = "."
        '
        'lblCert
        '
        Me.lblCert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCert.AutoSize = True
        Me.lblCert.Location = New System.Drawing.Point(208, 465)
        Me.lblCert.Name = "lblCert"
        Me.lblCert.Size = New System.Drawing.Size(79, 13)
        Me.lblCert.TabIndex = 8
        Me.lblCert.Text = "Сертификаты:"
        '
        'pbMain
        '
        Me.pbMain.Location = New System.Drawing.Point(12, 428)
        Me.pbMain.Name = "pbMain"
        Me.pbMain.Size = New System.Drawing.Size(681, 20)
        Me.pbMain.Step = 1
        Me.pbMain.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbMain.TabIndex = 10
        '
        'timerMain
        '
        Me.timerMain.Interval = 1000
        '
        'lblFCount
        '
        Me.lblFCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFCount.Location = New System.Drawing.Point(164, 465)
        Me.lblFCount.Name = "lblFCount"
        Me.lblFCount.Size = New System.Drawing.Size(39, 13)
        Me.lblFCount.TabIndex = 12
        Me.lblFCount.Text = "."
        '
        'lblFil
        '
        Me.lblFil.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFil.AutoSize = True
        Me.lblFil.Location = New System.Drawing.Point(110, 465)
        Me.lblFil.Name = "lblFil"
        Me.lblFil.Size = New System.Drawing.Size(47, 13)
        Me.lblFil.TabIndex = 11
        Me.lblFil.Text = "Файлы:"
        '
        'frm_osBuilder_MergePackages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 491)
        Me.Controls.Add(Me.lblMCount)
        Me.Controls.Add(Me.lblCertCount)
        Me.Controls.Add(Me.lblFCount)
        Me.Controls.Add(Me.lblFil)
        Me.Controls.Add(Me.pbMain)
        Me.Controls.Add(Me.lblCert)
        Me.Controls.Add(Me.lblMod)
        Me.Controls.Add(Me.lblDsmPkgName)
        Me.Controls.Add(Me.lblDsmFileName)
        Me.Controls.Add(Me.lblPkg)
        Me.Controls.Add(Me.lblDsmFile)
        Me.Controls.Add(Me.txtWin)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_osBuilder_MergePackages"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Объединение DSM"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtWin As System.Windows.Forms.TextBox
    Friend WithEvents lblDsmFile As System.Windows.Forms.Label
    Friend WithEvents lblPkg As System.Windows.Forms.Label
    Friend WithEvents lblDsmFileName As System.Windows.Forms.Label
    Friend WithEvents lblDsmPkgName As System.Windows.Forms.Label
    Friend WithEvents lblMCount As System.Windows.Forms.Label
    Friend WithEvents lblMod As System.Windows.Forms.Label
    Friend WithEvents lblCertCount As System.Windows.Forms.Label
    Friend WithEvents lblCert As System.Windows.Forms.Label
    Friend WithEvents pbMain As System.Windows.Forms.ProgressBar
    Friend WithEvents timerMain As System.Windows.Forms.Timer
    Friend WithEvents lblFCount As System.Windows.Forms.Label
    Friend WithEvents lblFil As System.Windows.Forms.Label
End Class
