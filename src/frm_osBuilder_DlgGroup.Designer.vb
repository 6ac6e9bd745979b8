<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_osBuilder_DlgGroup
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
        Me.lblPkgDesc = New System.Windows.Forms.Label()
        Me.lblPkgTip = New System.Windows.Forms.Label()
        Me.lblPkgName = New System.Windows.Forms.Label()
        Me.txtGroupDesc = New System.Windows.Forms.TextBox()
        Me.txtGroupTip = New System.Windows.Forms.TextBox()
        Me.txtGroupName = New System.Windows.Forms.TextBox()
        Me.cmbGroupType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(298, 276)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(371, 276)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Отмена"
        '
        'lblPkgDesc
        '
        Me.lblPkgDesc.AutoSize = True
        Me.lblPkgDesc.Location = New System.Drawing.Point(7, 94)
        Me.lblPkgDesc.Name = "lblPkgDesc"
        Me.lblPkgDesc.Size = New System.Drawing.Size(57, 13)
        Me.lblPkgDesc.TabIndex = 12
        Me.lblPkgDesc.Text = "Описание"
        '
        'lblPkgTip
        '
        Me.lblPkgTip.AutoSize = True
        Me.lblPkgTip.Location = New System.Drawing.Point(7, 68)
        Me.lblPkgTip.Name = "lblPkgTip"
        Me.lblPkgTip.Size = New System.Drawing.Size(63, 13)
        Me.lblPkgTip.TabIndex = 11
        Me.lblPkgTip.Text = "Подсказка"
        '
        'lblPkgName
        '
        Me.lblPkgName.AutoSize = True
        Me.lblPkgName.Location = New System.Drawing.Point(7, 15)
        Me.lblPkgName.Name = "lblPkgName"
        Me.lblPkgName.Size = New System.Drawing.Size(83, 13)
        Me.lblPkgName.TabIndex = 10
        Me.lblPkgName.Text = "Наименование"
        '
        'txtGroupDesc
        '
        Me.txtGroupDesc.AcceptsReturn = True
        Me.txtGroupDesc.Location = New System.Drawing.Point(96, 91)
        Me.txtGroupDesc.Multiline = True
        Me.txtGroupDesc.Name = "txtGroupDesc"
        Me.txtGroupDesc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGroupDesc.Size = New System.Drawing.Size(342, 179)
        Me.txtGroupDesc.TabIndex = 9
        '
        'txtGroupTip
        '
        Me.txtGroupTip.Location = New System.Drawing.Point(96, 65)
        Me.txtGroupTip.Name = "txtGroupTip"
        Me.txtGroupTip.Size = New System.Drawing.Size(342, 20)
        Me.txtGroupTip.TabIndex = 8
        '
        'txtGroupName
        '
        Me.txtGroupName.Location = New System.Drawing.Point(96, 12)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(342, 20)
        Me.txtGroupName.TabIndex = 7
        '
        'cmbGroupType
        '
        Me.cmbGroupType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroupType.FormattingEnabled = True
        Me.cmbGroupType.Items.AddRange(New Object() {"Обычная группа", "Группа-контейнер", "Переключатель с необязательным выбором", "Переключатель с обязательным выбором"})
        Me.cmbGroupType.Location = New System.Drawing.Point(96, 38)
        Me.cmbGroupType.Name = "cmbGroupType"
        Me.cmbGroupType.Size = New System.Drawing.Size(342, 21)
        Me.cmbGroupType.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Тип группы"
        '
        'frm_osBuilder_DlgGroup
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(445, 305)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbGroupType)
        Me.Controls.Add(Me.lblPkgDesc)
        Me.Controls.Add(Me.lblPkgTip)
        Me.Controls.Add(Me.lblPkgName)
        Me.Controls.Add(Me.txtGroupDesc)
        Me.Controls.Add(Me.txtGroupTip)
        Me.Controls.Add(Me.txtGroupName)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_DlgGroup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Свойства группы"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblPkgDesc As System.Windows.Forms.Label
    Friend WithEvents lblPkgTip As System.Windows.Forms.Label
    Friend WithEvents lblPkgName As System.Windows.Forms.Label
    Friend WithEvents txtGroupDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtGroupTip As System.Windows.Forms.TextBox
    Friend WithEvents txtGroupName As System.Windows.Forms.TextBox
    Friend WithEvents cmbGroupType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
