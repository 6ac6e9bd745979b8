<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_osBuilder_DlgPackage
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtPkgName = New System.Windows.Forms.TextBox()
        Me.txtPkgTip = New System.Windows.Forms.TextBox()
        Me.txtPkgDesc = New System.Windows.Forms.TextBox()
        Me.lblPkgName = New System.Windows.Forms.Label()
        Me.lblPkgTip = New System.Windows.Forms.Label()
        Me.lblPkgDesc = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(303, 250)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(376, 250)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Отмена"
        '
        'txtPkgName
        '
        Me.txtPkgName.Location = New System.Drawing.Point(101, 12)
        Me.txtPkgName.Name = "txtPkgName"
        Me.txtPkgName.Size = New System.Drawing.Size(342, 20)
        Me.txtPkgName.TabIndex = 1
        '
        'txtPkgTip
        '
        Me.txtPkgTip.Location = New System.Drawing.Point(101, 38)
        Me.txtPkgTip.Name = "txtPkgTip"
        Me.txtPkgTip.Size = New System.Drawing.Size(342, 20)
        Me.txtPkgTip.TabIndex = 2
        '
        'txtPkgDesc
        '
        Me.txtPkgDesc.AcceptsReturn = True
        Me.txtPkgDesc.Location = New System.Drawing.Point(101, 64)
        Me.txtPkgDesc.Multiline = True
        Me.txtPkgDesc.Name = "txtPkgDesc"
        Me.txtPkgDesc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPkgDesc.Size = New System.Drawing.Size(342, 179)
        Me.txtPkgDesc.TabIndex = 3
        '
        'lblPkgName
        '
        Me.lblPkgName.AutoSize = True
        Me.lblPkgName.Location = New System.Drawing.Point(12, 15)
        Me.lblPkgName.Name = "lblPkgName"
        Me.lblPkgName.Size = New System.Drawing.Size(83, 13)
        Me.lblPkgName.TabIndex = 4
        Me.lblPkgName.Text = "Наименование"
        '
        'lblPkgTip
        '
        Me.lblPkgTip.AutoSize = True
        Me.lblPkgTip.Location = New System.Drawing.Point(12, 41)
        Me.lblPkgTip.Name = "lblPkgTip"
        Me.lblPkgTip.Size = New System.Drawing.Size(63, 13)
        Me.lblPkgTip.TabIndex = 5
        Me.lblPkgTip.Text = "Подсказка"
        '
        'lblPkgDesc
        '
        Me.lblPkgDesc.AutoSize = True
        Me.lblPkgDesc.Location = New System.Drawing.Point(12, 67)
        Me.lblPkgDesc.Name = "lblPkgDesc"
        Me.lblPkgDesc.Size = New System.Drawing.Size(57, 13)
        Me.lblPkgDesc.TabIndex = 6
        Me.lblPkgDesc.Text = "Описание"
        '
        'frm_osBuilder_DlgPackage
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(450, 277)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lblPkgDesc)
        Me.Controls.Add(Me.lblPkgTip)
        Me.Controls.Add(Me.lblPkgName)
        Me.Controls.Add(Me.txtPkgDesc)
        Me.Controls.Add(Me.txtPkgTip)
        Me.Controls.Add(Me.txtPkgName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_DlgPackage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Свойства пакета"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtPkgName As System.Windows.Forms.TextBox
    Friend WithEvents txtPkgTip As System.Windows.Forms.TextBox
    Friend WithEvents txtPkgDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblPkgName As System.Windows.Forms.Label
    Friend WithEvents lblPkgTip As System.Windows.Forms.Label
    Friend WithEvents lblPkgDesc As System.Windows.Forms.Label

End Class
