<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pkgsofEdit_search1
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_pkgsofEdit_search1))
    Me.btnSearchUp = New System.Windows.Forms.Button
    Me.btnSearchDown = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.txtSerarch = New System.Windows.Forms.TextBox
    Me.gbSearchType = New System.Windows.Forms.GroupBox
    Me.rbGuid = New System.Windows.Forms.RadioButton
    Me.rbName = New System.Windows.Forms.RadioButton
    Me.gbSearchType.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnSearchUp
    '
    Me.btnSearchUp.Location = New System.Drawing.Point(369, 12)
    Me.btnSearchUp.Name = "btnSearchUp"
    Me.btnSearchUp.Size = New System.Drawing.Size(85, 21)
    Me.btnSearchUp.TabIndex = 1
    Me.btnSearchUp.Text = "Вверх"
    Me.btnSearchUp.UseVisualStyleBackColor = True
    '
    'btnSearchDown
    '
    Me.btnSearchDown.Location = New System.Drawing.Point(369, 39)
    Me.btnSearchDown.Name = "btnSearchDown"
    Me.btnSearchDown.Size = New System.Drawing.Size(85, 21)
    Me.btnSearchDown.TabIndex = 2
    Me.btnSearchDown.Text = "Вниз"
    Me.btnSearchDown.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(369, 66)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(85, 21)
    Me.btnCancel.TabIndex = 3
    Me.btnCancel.Text = "Отмена"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'txtSerarch
    '
    Me.txtSerarch.Location = New System.Drawing.Point(12, 66)
    Me.txtSerarch.Name = "txtSerarch"
    Me.txtSerarch.Size = New System.Drawing.Size(345, 20)
    Me.txtSerarch.TabIndex = 0
    '
    'gbSearchType
    '
    Me.gbSearchType.Controls.Add(Me.rbGuid)
    Me.gbSearchType.Controls.Add(Me.rbName)
    Me.gbSearchType.Location = New System.Drawing.Point(12, 15)
    Me.gbSearchType.Name = "gbSearchType"
    Me.gbSearchType.Size = New System.Drawing.Size(345, 45)
    Me.gbSearchType.TabIndex = 4
    Me.gbSearchType.TabStop = False
    Me.gbSearchType.Text = "Поиск"
    '
    'rbGuid
    '
    Me.rbGuid.AutoSize = True
    Me.rbGuid.Location = New System.Drawing.Point(204, 17)
    Me.rbGuid.Name = "rbGuid"
    Me.rbGuid.Size = New System.Drawing.Size(67, 17)
    Me.rbGuid.TabIndex = 1
    Me.rbGuid.Text = "по GUID"
    Me.rbGuid.UseVisualStyleBackColor = True
    '
    'rbName
    '
    Me.rbName.AutoSize = True
    Me.rbName.Checked = True
    Me.rbName.Location = New System.Drawing.Point(13, 17)
    Me.rbName.Name = "rbName"
    Me.rbName.Size = New System.Drawing.Size(116, 17)
    Me.rbName.TabIndex = 0
    Me.rbName.TabStop = True
    Me.rbName.Text = "по наименованию"
    Me.rbName.UseVisualStyleBackColor = True
    '
    'frm_pkgsofEdit_search1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(466, 95)
    Me.Controls.Add(Me.gbSearchType)
    Me.Controls.Add(Me.txtSerarch)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnSearchDown)
    Me.Controls.Add(Me.btnSearchUp)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frm_pkgsofEdit_search1"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Поиск пакета"
    Me.gbSearchType.ResumeLayout(False)
    Me.gbSearchType.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnSearchUp As System.Windows.Forms.Button
  Friend WithEvents btnSearchDown As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents txtSerarch As System.Windows.Forms.TextBox
  Friend WithEvents gbSearchType As System.Windows.Forms.GroupBox
  Friend WithEvents rbGuid As System.Windows.Forms.RadioButton
  Friend WithEvents rbName As System.Windows.Forms.RadioButton
End Class
