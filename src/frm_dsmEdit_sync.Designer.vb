<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_dsmEdit_sync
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
        Me.chkSyncList = New System.Windows.Forms.CheckBox()
        Me.chkSyncSize = New System.Windows.Forms.CheckBox()
        Me.chkSyncFlags = New System.Windows.Forms.CheckBox()
        Me.gbSyncFlags = New System.Windows.Forms.GroupBox()
        Me.chkUpdateLInDsm = New System.Windows.Forms.CheckBox()
        Me.rbUpdateFiles = New System.Windows.Forms.RadioButton()
        Me.rbUpdateDSM = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbSyncFlags.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(141, 224)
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
        'chkSyncList
        '
        Me.chkSyncList.AutoSize = True
        Me.chkSyncList.Checked = True
        Me.chkSyncList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyncList.Location = New System.Drawing.Point(12, 12)
        Me.chkSyncList.Name = "chkSyncList"
        Me.chkSyncList.Size = New System.Drawing.Size(256, 17)
        Me.chkSyncList.TabIndex = 1
        Me.chkSyncList.Text = "Синхронизировать список модулей и файлов"
        Me.chkSyncList.UseVisualStyleBackColor = True
        '
        'chkSyncSize
        '
        Me.chkSyncSize.AutoSize = True
        Me.chkSyncSize.Location = New System.Drawing.Point(12, 35)
        Me.chkSyncSize.Name = "chkSyncSize"
        Me.chkSyncSize.Size = New System.Drawing.Size(266, 17)
        Me.chkSyncSize.TabIndex = 2
        Me.chkSyncSize.Text = "Синхронизировать размеры модулей и файлов"
        Me.chkSyncSize.UseVisualStyleBackColor = True
        '
        'chkSyncFlags
        '
        Me.chkSyncFlags.AutoSize = True
        Me.chkSyncFlags.Location = New System.Drawing.Point(12, 58)
        Me.chkSyncFlags.Name = "chkSyncFlags"
        Me.chkSyncFlags.Size = New System.Drawing.Size(185, 17)
        Me.chkSyncFlags.TabIndex = 3
        Me.chkSyncFlags.Text = "Синхронизировать флаги S и H"
        Me.chkSyncFlags.UseVisualStyleBackColor = True
        '
        'gbSyncFlags
        '
        Me.gbSyncFlags.Controls.Add(Me.chkUpdateLInDsm)
        Me.gbSyncFlags.Controls.Add(Me.rbUpdateFiles)
        Me.gbSyncFlags.Controls.Add(Me.rbUpdateDSM)
        Me.gbSyncFlags.Enabled = False
        Me.gbSyncFlags.Location = New System.Drawing.Point(12, 78)
        Me.gbSyncFlags.Name = "gbSyncFlags"
        Me.gbSyncFlags.Size = New System.Drawing.Size(274, 138)
        Me.gbSyncFlags.TabIndex = 4
        Me.gbSyncFlags.TabStop = False
        '
        'chkUpdateLInDsm
        '
        Me.chkUpdateLInDsm.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUpdateLInDsm.Location = New System.Drawing.Point(25, 48)
        Me.chkUpdateLInDsm.Name = "chkUpdateLInDsm"
        Me.chkUpdateLInDsm.Size = New System.Drawing.Size(241, 44)
        Me.chkUpdateLInDsm.TabIndex = 2
        Me.chkUpdateLInDsm.Text = "Устанавливать в DSM флаг L для модулей, e32_vbase которых находится в слоте 0"
        Me.chkUpdateLInDsm.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUpdateLInDsm.UseVisualStyleBackColor = True
        '
        'rbUpdateFiles
        '
        Me.rbUpdateFiles.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateFiles.Location = New System.Drawing.Point(8, 98)
        Me.rbUpdateFiles.Name = "rbUpdateFiles"
        Me.rbUpdateFiles.Size = New System.Drawing.Size(258, 34)
        Me.rbUpdateFiles.TabIndex = 1
        Me.rbUpdateFiles.TabStop = True
        Me.rbUpdateFiles.Text = "Установить S и H для модулей и файлов в папке пакета в соответствии с DSM"
        Me.rbUpdateFiles.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateFiles.UseVisualStyleBackColor = True
        '
        'rbUpdateDSM
        '
        Me.rbUpdateDSM.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateDSM.Location = New System.Drawing.Point(8, 13)
        Me.rbUpdateDSM.Name = "rbUpdateDSM"
        Me.rbUpdateDSM.Size = New System.Drawing.Size(258, 33)
        Me.rbUpdateDSM.TabIndex = 0
        Me.rbUpdateDSM.TabStop = True
        Me.rbUpdateDSM.Text = "Установить S и H в DSM в соответствии с флагами модулей и файлов в папке пакета"
        Me.rbUpdateDSM.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateDSM.UseVisualStyleBackColor = True
        '
        'frm_dsmEdit_sync
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(296, 256)
        Me.Controls.Add(Me.chkSyncFlags)
        Me.Controls.Add(Me.chkSyncSize)
        Me.Controls.Add(Me.chkSyncList)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gbSyncFlags)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_dsmEdit_sync"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Синхронизировать DSM"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbSyncFlags.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkSyncList As System.Windows.Forms.CheckBox
    Friend WithEvents chkSyncSize As System.Windows.Forms.CheckBox
    Friend WithEvents chkSyncFlags As System.Windows.Forms.CheckBox
    Friend WithEvents gbSyncFlags As System.Windows.Forms.GroupBox
    Friend WithEvents rbUpdateFiles As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpdateDSM As System.Windows.Forms.RadioButton
    Friend WithEvents chkUpdateLInDsm As System.Windows.Forms.CheckBox

End Class
