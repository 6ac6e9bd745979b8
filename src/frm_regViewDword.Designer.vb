<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_regViewDword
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
    'Для ее изменения используйте конструктор форм Windows.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtParamValue = New System.Windows.Forms.TextBox
        Me.txtParamName = New System.Windows.Forms.TextBox
        Me.lblParamName = New System.Windows.Forms.Label
        Me.txtOrigValue = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(342, 89)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(67, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Закрыть"
        '
        'txtParamValue
        '
        Me.txtParamValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtParamValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtParamValue.Location = New System.Drawing.Point(4, 63)
        Me.txtParamValue.Name = "txtParamValue"
        Me.txtParamValue.ReadOnly = True
        Me.txtParamValue.Size = New System.Drawing.Size(403, 20)
        Me.txtParamValue.TabIndex = 1
        Me.txtParamValue.WordWrap = False
        '
        'txtParamName
        '
        Me.txtParamName.BackColor = System.Drawing.SystemColors.Window
        Me.txtParamName.Location = New System.Drawing.Point(65, 9)
        Me.txtParamName.Name = "txtParamName"
        Me.txtParamName.ReadOnly = True
        Me.txtParamName.Size = New System.Drawing.Size(342, 20)
        Me.txtParamName.TabIndex = 2
        '
        'lblParamName
        '
        Me.lblParamName.AutoSize = True
        Me.lblParamName.Location = New System.Drawing.Point(1, 12)
        Me.lblParamName.Name = "lblParamName"
        Me.lblParamName.Size = New System.Drawing.Size(58, 13)
        Me.lblParamName.TabIndex = 3
        Me.lblParamName.Text = "Параметр"
        '
        'txtOrigValue
        '
        Me.txtOrigValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtOrigValue.Location = New System.Drawing.Point(4, 35)
        Me.txtOrigValue.Name = "txtOrigValue"
        Me.txtOrigValue.ReadOnly = True
        Me.txtOrigValue.Size = New System.Drawing.Size(403, 20)
        Me.txtOrigValue.TabIndex = 4
        '
        'frm_regViewDword
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(413, 115)
        Me.Controls.Add(Me.txtOrigValue)
        Me.Controls.Add(Me.lblParamName)
        Me.Controls.Add(Me.txtParamName)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtParamValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_regViewDword"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "REG_DWORD"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtParamValue As System.Windows.Forms.TextBox
    Friend WithEvents txtParamName As System.Windows.Forms.TextBox
    Friend WithEvents lblParamName As System.Windows.Forms.Label
    Friend WithEvents txtOrigValue As System.Windows.Forms.TextBox
End Class
