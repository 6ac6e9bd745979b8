<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Config_Exclude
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblPkgFilesExclude = New System.Windows.Forms.Label()
        Me.txtPkgFilesExclude = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtConfigFilesExclude = New System.Windows.Forms.TextBox()
        Me.btnSort = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(261, 455)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblPkgFilesExclude
        '
        Me.lblPkgFilesExclude.AutoSize = True
        Me.lblPkgFilesExclude.Location = New System.Drawing.Point(12, 13)
        Me.lblPkgFilesExclude.Name = "lblPkgFilesExclude"
        Me.lblPkgFilesExclude.Size = New System.Drawing.Size(168, 13)
        Me.lblPkgFilesExclude.TabIndex = 16
        Me.lblPkgFilesExclude.Text = "Исключения (общие настройки)"
        '
        'txtPkgFilesExclude
        '
        Me.txtPkgFilesExclude.AcceptsReturn = True
        Me.txtPkgFilesExclude.Location = New System.Drawing.Point(12, 29)
        Me.txtPkgFilesExclude.MaxLength = 65535
        Me.txtPkgFilesExclude.Multiline = True
        Me.txtPkgFilesExclude.Name = "txtPkgFilesExclude"
        Me.txtPkgFilesExclude.ReadOnly = True
        Me.txtPkgFilesExclude.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPkgFilesExclude.Size = New System.Drawing.Size(300, 420)
        Me.txtPkgFilesExclude.TabIndex = 17
        Me.txtPkgFilesExclude.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(450, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Исключения (текущая конфигурация)"
        '
        'txtConfigFilesExclude
        '
        Me.txtConfigFilesExclude.AcceptsReturn = True
        Me.txtConfigFilesExclude.Location = New System.Drawing.Point(350, 29)
        Me.txtConfigFilesExclude.MaxLength = 65535
        Me.txtConfigFilesExclude.Multiline = True
        Me.txtConfigFilesExclude.Name = "txtConfigFilesExclude"
        Me.txtConfigFilesExclude.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtConfigFilesExclude.Size = New System.Drawing.Size(300, 420)
        Me.txtConfigFilesExclude.TabIndex = 19
        Me.txtConfigFilesExclude.WordWrap = False
        '
        'btnSort
        '
        Me.btnSort.AutoSize = True
        Me.btnSort.Image = Global.OsBuilder.My.Resources.Resources.SortAZ
        Me.btnSort.Location = New System.Drawing.Point(318, 29)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(26, 26)
        Me.btnSort.TabIndex = 20
        Me.btnSort.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_Config_Exclude
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(662, 484)
        Me.Controls.Add(Me.btnSort)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtConfigFilesExclude)
        Me.Controls.Add(Me.lblPkgFilesExclude)
        Me.Controls.Add(Me.txtPkgFilesExclude)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Config_Exclude"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Исключения для текущей конфигурации"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblPkgFilesExclude As System.Windows.Forms.Label
    Friend WithEvents txtPkgFilesExclude As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtConfigFilesExclude As System.Windows.Forms.TextBox
    Friend WithEvents btnSort As System.Windows.Forms.Button

End Class
