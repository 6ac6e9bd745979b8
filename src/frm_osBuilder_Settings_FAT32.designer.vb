<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Settings_FAT32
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
        Me.gbFat32 = New System.Windows.Forms.GroupBox()
        Me.txtFat32FilePath = New System.Windows.Forms.TextBox()
        Me.btnFat32FilePath = New System.Windows.Forms.Button()
        Me.rbFAT32CreateInitialized = New System.Windows.Forms.RadioButton()
        Me.rbFAT32CopyFromFile = New System.Windows.Forms.RadioButton()
        Me.rbFAT32AddEmpty = New System.Windows.Forms.RadioButton()
        Me.rbFAT32DoNothing = New System.Windows.Forms.RadioButton()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbFat32.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(252, 169)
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
        'gbFat32
        '
        Me.gbFat32.Controls.Add(Me.txtFat32FilePath)
        Me.gbFat32.Controls.Add(Me.btnFat32FilePath)
        Me.gbFat32.Controls.Add(Me.rbFAT32CreateInitialized)
        Me.gbFat32.Controls.Add(Me.rbFAT32CopyFromFile)
        Me.gbFat32.Controls.Add(Me.rbFAT32AddEmpty)
        Me.gbFat32.Controls.Add(Me.rbFAT32DoNothing)
        Me.gbFat32.Location = New System.Drawing.Point(12, 12)
        Me.gbFat32.Name = "gbFat32"
        Me.gbFat32.Size = New System.Drawing.Size(388, 139)
        Me.gbFat32.TabIndex = 1
        Me.gbFat32.TabStop = False
        Me.gbFat32.Text = "При наличии раздела FAT32 в Partition Table"
        '
        'txtFat32FilePath
        '
        Me.txtFat32FilePath.Enabled = False
        Me.txtFat32FilePath.Location = New System.Drawing.Point(24, 86)
        Me.txtFat32FilePath.Name = "txtFat32FilePath"
        Me.txtFat32FilePath.Size = New System.Drawing.Size(328, 20)
        Me.txtFat32FilePath.TabIndex = 19
        '
        'btnFat32FilePath
        '
        Me.btnFat32FilePath.AutoSize = True
        Me.btnFat32FilePath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFat32FilePath.Enabled = False
        Me.btnFat32FilePath.Image = My.Resources.Resources.Explorer1
        Me.btnFat32FilePath.Location = New System.Drawing.Point(358, 86)
        Me.btnFat32FilePath.Name = "btnFat32FilePath"
        Me.btnFat32FilePath.Size = New System.Drawing.Size(22, 22)
        Me.btnFat32FilePath.TabIndex = 18
        Me.btnFat32FilePath.UseVisualStyleBackColor = True
        '
        'rbFAT32CreateInitialized
        '
        Me.rbFAT32CreateInitialized.AutoSize = True
        Me.rbFAT32CreateInitialized.Enabled = False
        Me.rbFAT32CreateInitialized.Location = New System.Drawing.Point(6, 112)
        Me.rbFAT32CreateInitialized.Name = "rbFAT32CreateInitialized"
        Me.rbFAT32CreateInitialized.Size = New System.Drawing.Size(254, 17)
        Me.rbFAT32CreateInitialized.TabIndex = 3
        Me.rbFAT32CreateInitialized.Text = "Создать инициализированный раздел FAT32"
        Me.rbFAT32CreateInitialized.UseVisualStyleBackColor = True
        '
        'rbFAT32CopyFromFile
        '
        Me.rbFAT32CopyFromFile.AutoSize = True
        Me.rbFAT32CopyFromFile.Location = New System.Drawing.Point(6, 65)
        Me.rbFAT32CopyFromFile.Name = "rbFAT32CopyFromFile"
        Me.rbFAT32CopyFromFile.Size = New System.Drawing.Size(164, 17)
        Me.rbFAT32CopyFromFile.TabIndex = 2
        Me.rbFAT32CopyFromFile.Text = "Дописать раздел из файла"
        Me.rbFAT32CopyFromFile.UseVisualStyleBackColor = True
        '
        'rbFAT32AddEmpty
        '
        Me.rbFAT32AddEmpty.AutoSize = True
        Me.rbFAT32AddEmpty.Location = New System.Drawing.Point(6, 42)
        Me.rbFAT32AddEmpty.Name = "rbFAT32AddEmpty"
        Me.rbFAT32AddEmpty.Size = New System.Drawing.Size(367, 17)
        Me.rbFAT32AddEmpty.TabIndex = 1
        Me.rbFAT32AddEmpty.Text = "Дописать пустрой раздел с размером, указанным в  Partition Table"
        Me.rbFAT32AddEmpty.UseVisualStyleBackColor = True
        '
        'rbFAT32DoNothing
        '
        Me.rbFAT32DoNothing.AutoSize = True
        Me.rbFAT32DoNothing.Location = New System.Drawing.Point(6, 19)
        Me.rbFAT32DoNothing.Name = "rbFAT32DoNothing"
        Me.rbFAT32DoNothing.Size = New System.Drawing.Size(169, 17)
        Me.rbFAT32DoNothing.TabIndex = 0
        Me.rbFAT32DoNothing.Text = "Не дописывать в файл ROM"
        Me.rbFAT32DoNothing.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_Settings_FAT32
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(410, 210)
        Me.Controls.Add(Me.gbFat32)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Settings_FAT32"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Настройки раздела FAT32"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbFat32.ResumeLayout(False)
        Me.gbFat32.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbFat32 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFAT32CreateInitialized As System.Windows.Forms.RadioButton
    Friend WithEvents rbFAT32CopyFromFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbFAT32AddEmpty As System.Windows.Forms.RadioButton
    Friend WithEvents rbFAT32DoNothing As System.Windows.Forms.RadioButton
    Friend WithEvents txtFat32FilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnFat32FilePath As System.Windows.Forms.Button
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog

End Class
