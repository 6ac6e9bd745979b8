<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Cleanup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_osBuilder_Cleanup))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.gbCleanup = New System.Windows.Forms.GroupBox
        Me.chkOemDelImageInfo = New System.Windows.Forms.CheckBox
        Me.chkOemDelFiles = New System.Windows.Forms.CheckBox
        Me.chkOem = New System.Windows.Forms.CheckBox
        Me.chkSysDelImageInfo = New System.Windows.Forms.CheckBox
        Me.chkSysDelFiles = New System.Windows.Forms.CheckBox
        Me.chkSys = New System.Windows.Forms.CheckBox
        Me.pbMain = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.gbDelete = New System.Windows.Forms.GroupBox
        Me.chkShowLog = New System.Windows.Forms.CheckBox
        Me.chkCreateLog = New System.Windows.Forms.CheckBox
        Me.rbRecycle = New System.Windows.Forms.RadioButton
        Me.rbRemove = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbCleanup.SuspendLayout()
        Me.gbDelete.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(145, 230)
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
        Me.OK_Button.Text = "Очистить"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Выход"
        '
        'gbCleanup
        '
        Me.gbCleanup.Controls.Add(Me.chkOemDelImageInfo)
        Me.gbCleanup.Controls.Add(Me.chkOemDelFiles)
        Me.gbCleanup.Controls.Add(Me.chkOem)
        Me.gbCleanup.Controls.Add(Me.chkSysDelImageInfo)
        Me.gbCleanup.Controls.Add(Me.chkSysDelFiles)
        Me.gbCleanup.Controls.Add(Me.chkSys)
        Me.gbCleanup.Location = New System.Drawing.Point(11, 9)
        Me.gbCleanup.Name = "gbCleanup"
        Me.gbCleanup.Size = New System.Drawing.Size(413, 88)
        Me.gbCleanup.TabIndex = 7
        Me.gbCleanup.TabStop = False
        Me.gbCleanup.Text = "Очистка модулей от файлов"
        '
        'chkOemDelImageInfo
        '
        Me.chkOemDelImageInfo.AutoSize = True
        Me.chkOemDelImageInfo.Checked = True
        Me.chkOemDelImageInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOemDelImageInfo.Location = New System.Drawing.Point(238, 65)
        Me.chkOemDelImageInfo.Name = "chkOemDelImageInfo"
        Me.chkOemDelImageInfo.Size = New System.Drawing.Size(155, 17)
        Me.chkOemDelImageInfo.TabIndex = 12
        Me.chkOemDelImageInfo.Text = "Удалить imageinfo(_pe).txt"
        Me.chkOemDelImageInfo.UseVisualStyleBackColor = True
        '
        'chkOemDelFiles
        '
        Me.chkOemDelFiles.AutoSize = True
        Me.chkOemDelFiles.Checked = True
        Me.chkOemDelFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOemDelFiles.Location = New System.Drawing.Point(238, 42)
        Me.chkOemDelFiles.Name = "chkOemDelFiles"
        Me.chkOemDelFiles.Size = New System.Drawing.Size(106, 17)
        Me.chkOemDelFiles.TabIndex = 11
        Me.chkOemDelFiles.Text = "Удалить файлы"
        Me.chkOemDelFiles.UseVisualStyleBackColor = True
        '
        'chkOem
        '
        Me.chkOem.AutoSize = True
        Me.chkOem.Checked = True
        Me.chkOem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkOem.Location = New System.Drawing.Point(214, 19)
        Me.chkOem.Name = "chkOem"
        Me.chkOem.Size = New System.Drawing.Size(151, 17)
        Me.chkOem.TabIndex = 10
        Me.chkOem.Text = "Очистить OEM и EXT"
        Me.chkOem.UseVisualStyleBackColor = True
        '
        'chkSysDelImageInfo
        '
        Me.chkSysDelImageInfo.AutoSize = True
        Me.chkSysDelImageInfo.Checked = True
        Me.chkSysDelImageInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSysDelImageInfo.Location = New System.Drawing.Point(39, 65)
        Me.chkSysDelImageInfo.Name = "chkSysDelImageInfo"
        Me.chkSysDelImageInfo.Size = New System.Drawing.Size(155, 17)
        Me.chkSysDelImageInfo.TabIndex = 9
        Me.chkSysDelImageInfo.Text = "Удалить imageinfo(_pe).txt"
        Me.chkSysDelImageInfo.UseVisualStyleBackColor = True
        '
        'chkSysDelFiles
        '
        Me.chkSysDelFiles.AutoSize = True
        Me.chkSysDelFiles.Checked = True
        Me.chkSysDelFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSysDelFiles.Location = New System.Drawing.Point(39, 42)
        Me.chkSysDelFiles.Name = "chkSysDelFiles"
        Me.chkSysDelFiles.Size = New System.Drawing.Size(106, 17)
        Me.chkSysDelFiles.TabIndex = 8
        Me.chkSysDelFiles.Text = "Удалить файлы"
        Me.chkSysDelFiles.UseVisualStyleBackColor = True
        '
        'chkSys
        '
        Me.chkSys.AutoSize = True
        Me.chkSys.Checked = True
        Me.chkSys.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkSys.Location = New System.Drawing.Point(15, 19)
        Me.chkSys.Name = "chkSys"
        Me.chkSys.Size = New System.Drawing.Size(109, 17)
        Me.chkSys.TabIndex = 7
        Me.chkSys.Text = "Очистить SYS"
        Me.chkSys.UseVisualStyleBackColor = True
        '
        'pbMain
        '
        Me.pbMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbMain.Location = New System.Drawing.Point(11, 204)
        Me.pbMain.Name = "pbMain"
        Me.pbMain.Size = New System.Drawing.Size(413, 20)
        Me.pbMain.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbMain.TabIndex = 8
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.Location = New System.Drawing.Point(12, 183)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(412, 18)
        Me.lblProgress.TabIndex = 9
        '
        'gbDelete
        '
        Me.gbDelete.Controls.Add(Me.chkShowLog)
        Me.gbDelete.Controls.Add(Me.chkCreateLog)
        Me.gbDelete.Controls.Add(Me.rbRecycle)
        Me.gbDelete.Controls.Add(Me.rbRemove)
        Me.gbDelete.Location = New System.Drawing.Point(11, 103)
        Me.gbDelete.Name = "gbDelete"
        Me.gbDelete.Size = New System.Drawing.Size(412, 73)
        Me.gbDelete.TabIndex = 10
        Me.gbDelete.TabStop = False
        Me.gbDelete.Text = "Удаление файлов"
        '
        'chkShowLog
        '
        Me.chkShowLog.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowLog.Enabled = False
        Me.chkShowLog.Location = New System.Drawing.Point(214, 40)
        Me.chkShowLog.Name = "chkShowLog"
        Me.chkShowLog.Size = New System.Drawing.Size(196, 31)
        Me.chkShowLog.TabIndex = 18
        Me.chkShowLog.Text = "Открыть log-файл по окончании очистки модулей"
        Me.chkShowLog.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowLog.UseVisualStyleBackColor = True
        '
        'chkCreateLog
        '
        Me.chkCreateLog.AutoSize = True
        Me.chkCreateLog.Location = New System.Drawing.Point(214, 17)
        Me.chkCreateLog.Name = "chkCreateLog"
        Me.chkCreateLog.Size = New System.Drawing.Size(126, 17)
        Me.chkCreateLog.TabIndex = 17
        Me.chkCreateLog.Text = "Создавать log-файл"
        Me.chkCreateLog.UseVisualStyleBackColor = True
        '
        'rbRecycle
        '
        Me.rbRecycle.AutoSize = True
        Me.rbRecycle.Location = New System.Drawing.Point(14, 39)
        Me.rbRecycle.Name = "rbRecycle"
        Me.rbRecycle.Size = New System.Drawing.Size(146, 17)
        Me.rbRecycle.TabIndex = 16
        Me.rbRecycle.Text = "Переместить в корзину"
        Me.rbRecycle.UseVisualStyleBackColor = True
        '
        'rbRemove
        '
        Me.rbRemove.AutoSize = True
        Me.rbRemove.Checked = True
        Me.rbRemove.Location = New System.Drawing.Point(14, 16)
        Me.rbRemove.Name = "rbRemove"
        Me.rbRemove.Size = New System.Drawing.Size(110, 17)
        Me.rbRemove.TabIndex = 15
        Me.rbRemove.TabStop = True
        Me.rbRemove.Text = "Удалить с диска"
        Me.rbRemove.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_Cleanup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 261)
        Me.Controls.Add(Me.gbDelete)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.pbMain)
        Me.Controls.Add(Me.gbCleanup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Cleanup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modules Cleanup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbCleanup.ResumeLayout(False)
        Me.gbCleanup.PerformLayout()
        Me.gbDelete.ResumeLayout(False)
        Me.gbDelete.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbCleanup As System.Windows.Forms.GroupBox
    Friend WithEvents chkOemDelImageInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkOemDelFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkOem As System.Windows.Forms.CheckBox
    Friend WithEvents chkSysDelImageInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkSysDelFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkSys As System.Windows.Forms.CheckBox
    Friend WithEvents pbMain As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents gbDelete As System.Windows.Forms.GroupBox
    Friend WithEvents rbRecycle As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemove As System.Windows.Forms.RadioButton
    Friend WithEvents chkCreateLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowLog As System.Windows.Forms.CheckBox

End Class
