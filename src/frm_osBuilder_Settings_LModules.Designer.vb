<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_osBuilder_Settings_LModules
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
        Me.txtLModules = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOemDrivers = New System.Windows.Forms.Button()
        Me.btnOemDriversHigh = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(169, 301)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(96, 301)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Отмена"
        '
        'txtLModules
        '
        Me.txtLModules.AcceptsReturn = True
        Me.txtLModules.Location = New System.Drawing.Point(12, 20)
        Me.txtLModules.Multiline = True
        Me.txtLModules.Name = "txtLModules"
        Me.txtLModules.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLModules.Size = New System.Drawing.Size(320, 248)
        Me.txtLModules.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Список модулей, которые необходимо располагать в слоте 0"
        '
        'btnOemDrivers
        '
        Me.btnOemDrivers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOemDrivers.Enabled = False
        Me.btnOemDrivers.Location = New System.Drawing.Point(12, 274)
        Me.btnOemDrivers.Name = "btnOemDrivers"
        Me.btnOemDrivers.Size = New System.Drawing.Size(151, 23)
        Me.btnOemDrivers.TabIndex = 3
        Me.btnOemDrivers.Text = "Добавить из OEMDrivers"
        '
        'btnOemDriversHigh
        '
        Me.btnOemDriversHigh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOemDriversHigh.Enabled = False
        Me.btnOemDriversHigh.Location = New System.Drawing.Point(169, 274)
        Me.btnOemDriversHigh.Name = "btnOemDriversHigh"
        Me.btnOemDriversHigh.Size = New System.Drawing.Size(163, 23)
        Me.btnOemDriversHigh.TabIndex = 4
        Me.btnOemDriversHigh.Text = "Добавить из OEMDriversHigh"
        '
        'frm_osBuilder_Settings_LModules
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(345, 328)
        Me.Controls.Add(Me.btnOemDriversHigh)
        Me.Controls.Add(Me.btnOemDrivers)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txtLModules)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Settings_LModules"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Low Modules"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtLModules As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOemDrivers As System.Windows.Forms.Button
    Friend WithEvents btnOemDriversHigh As System.Windows.Forms.Button
End Class
