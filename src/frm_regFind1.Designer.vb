<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_regFind1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_regFind1))
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lblSearch = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbOptions = New System.Windows.Forms.GroupBox
        Me.chkValues = New System.Windows.Forms.CheckBox
        Me.chkParams = New System.Windows.Forms.CheckBox
        Me.chkKeys = New System.Windows.Forms.CheckBox
        Me.chkWholeString = New System.Windows.Forms.CheckBox
        Me.gbOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(53, 6)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(225, 20)
        Me.txtSearch.TabIndex = 0
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(3, 9)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(44, 13)
        Me.lblSearch.TabIndex = 1
        Me.lblSearch.Text = "Искать"
        '
        'btnSearch
        '
        Me.btnSearch.Enabled = False
        Me.btnSearch.Location = New System.Drawing.Point(286, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(87, 24)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "Искать далее"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(286, 34)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.chkValues)
        Me.gbOptions.Controls.Add(Me.chkParams)
        Me.gbOptions.Controls.Add(Me.chkKeys)
        Me.gbOptions.Location = New System.Drawing.Point(6, 30)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(272, 84)
        Me.gbOptions.TabIndex = 4
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "Поиск"
        '
        'chkValues
        '
        Me.chkValues.AutoSize = True
        Me.chkValues.Location = New System.Drawing.Point(12, 58)
        Me.chkValues.Name = "chkValues"
        Me.chkValues.Size = New System.Drawing.Size(74, 17)
        Me.chkValues.TabIndex = 2
        Me.chkValues.Text = "Значений"
        Me.chkValues.UseVisualStyleBackColor = True
        '
        'chkParams
        '
        Me.chkParams.AutoSize = True
        Me.chkParams.Location = New System.Drawing.Point(12, 39)
        Me.chkParams.Name = "chkParams"
        Me.chkParams.Size = New System.Drawing.Size(89, 17)
        Me.chkParams.TabIndex = 1
        Me.chkParams.Text = "Параметров"
        Me.chkParams.UseVisualStyleBackColor = True
        '
        'chkKeys
        '
        Me.chkKeys.AutoSize = True
        Me.chkKeys.Checked = True
        Me.chkKeys.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeys.Location = New System.Drawing.Point(12, 19)
        Me.chkKeys.Name = "chkKeys"
        Me.chkKeys.Size = New System.Drawing.Size(64, 17)
        Me.chkKeys.TabIndex = 0
        Me.chkKeys.Text = "Ключей"
        Me.chkKeys.UseVisualStyleBackColor = True
        '
        'chkWholeString
        '
        Me.chkWholeString.AutoSize = True
        Me.chkWholeString.Location = New System.Drawing.Point(6, 118)
        Me.chkWholeString.Name = "chkWholeString"
        Me.chkWholeString.Size = New System.Drawing.Size(178, 17)
        Me.chkWholeString.TabIndex = 5
        Me.chkWholeString.Text = "Искать только полную строку"
        Me.chkWholeString.UseVisualStyleBackColor = True
        Me.chkWholeString.Visible = False
        '
        'frm_regFind1
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(379, 137)
        Me.Controls.Add(Me.chkWholeString)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_regFind1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Поиск в реестре"
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkValues As System.Windows.Forms.CheckBox
    Friend WithEvents chkParams As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeys As System.Windows.Forms.CheckBox
    Friend WithEvents chkWholeString As System.Windows.Forms.CheckBox
End Class
