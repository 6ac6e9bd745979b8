<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_About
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_osBuilder_About))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.lstVersions = New System.Windows.Forms.ListView
        Me.clnComponentName = New System.Windows.Forms.ColumnHeader
        Me.clnComponentVersion = New System.Windows.Forms.ColumnHeader
        Me.clnComponentDate = New System.Windows.Forms.ColumnHeader
        Me.imgVersions = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblAbout = New System.Windows.Forms.Label
        Me.lbl1 = New System.Windows.Forms.Label
        Me.btnUpdates = New System.Windows.Forms.Button
        Me.tTipMain = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(140, 298)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'lstVersions
        '
        Me.lstVersions.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lstVersions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstVersions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnComponentName, Me.clnComponentVersion, Me.clnComponentDate})
        Me.lstVersions.FullRowSelect = True
        Me.lstVersions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstVersions.Location = New System.Drawing.Point(12, 80)
        Me.lstVersions.MultiSelect = False
        Me.lstVersions.Name = "lstVersions"
        Me.lstVersions.Size = New System.Drawing.Size(321, 212)
        Me.lstVersions.SmallImageList = Me.imgVersions
        Me.lstVersions.TabIndex = 1
        Me.lstVersions.UseCompatibleStateImageBehavior = False
        Me.lstVersions.View = System.Windows.Forms.View.Details
        '
        'clnComponentName
        '
        Me.clnComponentName.Text = "Компонент"
        Me.clnComponentName.Width = 160
        '
        'clnComponentVersion
        '
        Me.clnComponentVersion.Text = "Версия"
        Me.clnComponentVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clnComponentVersion.Width = 69
        '
        'clnComponentDate
        '
        Me.clnComponentDate.Text = "Дата"
        Me.clnComponentDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clnComponentDate.Width = 91
        '
        'imgVersions
        '
        Me.imgVersions.ImageStream = CType(resources.GetObject("imgVersions.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgVersions.TransparentColor = System.Drawing.Color.Transparent
        Me.imgVersions.Images.SetKeyName(0, "OSBuilder")
        Me.imgVersions.Images.SetKeyName(1, "CheckEngine")
        Me.imgVersions.Images.SetKeyName(2, "BuildEngine")
        Me.imgVersions.Images.SetKeyName(3, "RelocEngine")
        Me.imgVersions.Images.SetKeyName(4, "DsmRebuilder")
        Me.imgVersions.Images.SetKeyName(5, "SofCifBuilder")
        Me.imgVersions.Images.SetKeyName(6, "CertBuilder")
        Me.imgVersions.Images.SetKeyName(7, "ComplexRGU")
        Me.imgVersions.Images.SetKeyName(8, "ModulesCleanup")
        Me.imgVersions.Images.SetKeyName(9, "DumpTool")
        Me.imgVersions.Images.SetKeyName(10, "RomBuilder")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Service2
        Me.PictureBox1.Location = New System.Drawing.Point(17, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lblAbout
        '
        Me.lblAbout.Location = New System.Drawing.Point(71, 24)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(201, 13)
        Me.lblAbout.TabIndex = 3
        Me.lblAbout.Text = "OS Builder"
        Me.lblAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(71, 45)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(201, 13)
        Me.lbl1.TabIndex = 4
        Me.lbl1.Text = "Developer for portal.example"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnUpdates
        '
        Me.btnUpdates.AutoSize = True
        Me.btnUpdates.Image = CType(resources.GetObject("btnUpdates.Image"), System.Drawing.Image)
        Me.btnUpdates.Location = New System.Drawing.Point(278, 13)
        Me.btnUpdates.Name = "btnUpdates"
        Me.btnUpdates.Size = New System.Drawing.Size(55, 54)
        Me.btnUpdates.TabIndex = 5
        Me.tTipMain.SetToolTip(Me.btnUpdates, "Проверить наличие новой версии")
        Me.btnUpdates.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_About
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 324)
        Me.Controls.Add(Me.btnUpdates)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lstVersions)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_About"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "О программе"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lstVersions As System.Windows.Forms.ListView
    Friend WithEvents clnComponentName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnComponentVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnComponentDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgVersions As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAbout As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents btnUpdates As System.Windows.Forms.Button
    Friend WithEvents tTipMain As System.Windows.Forms.ToolTip

End Class
