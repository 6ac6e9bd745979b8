<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_DsmSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_osBuilder_DsmSync))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbPackages = New System.Windows.Forms.GroupBox()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbDamaged = New System.Windows.Forms.RadioButton()
        Me.chkExt = New System.Windows.Forms.CheckBox()
        Me.chkOem = New System.Windows.Forms.CheckBox()
        Me.chkSys = New System.Windows.Forms.CheckBox()
        Me.chkSyncList = New System.Windows.Forms.CheckBox()
        Me.gbSyncFlags = New System.Windows.Forms.GroupBox()
        Me.chkSetLFalseInDsm = New System.Windows.Forms.CheckBox()
        Me.chkSetLTrueInDsm = New System.Windows.Forms.CheckBox()
        Me.rbUpdateFiles = New System.Windows.Forms.RadioButton()
        Me.rbUpdateDSM = New System.Windows.Forms.RadioButton()
        Me.chkSetPkgName = New System.Windows.Forms.CheckBox()
        Me.chkSetPkgGuid = New System.Windows.Forms.CheckBox()
        Me.chkSyncFlags = New System.Windows.Forms.CheckBox()
        Me.pbMain = New System.Windows.Forms.ProgressBar()
        Me.lblPb = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbPackages.SuspendLayout()
        Me.gbSyncFlags.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(198, 314)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(76, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Отмена"
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(67, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Старт"
        '
        'gbPackages
        '
        Me.gbPackages.Controls.Add(Me.rbAll)
        Me.gbPackages.Controls.Add(Me.rbDamaged)
        Me.gbPackages.Location = New System.Drawing.Point(12, 12)
        Me.gbPackages.Name = "gbPackages"
        Me.gbPackages.Size = New System.Drawing.Size(321, 40)
        Me.gbPackages.TabIndex = 1
        Me.gbPackages.TabStop = False
        Me.gbPackages.Text = "Корректировать"
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Location = New System.Drawing.Point(240, 16)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(71, 17)
        Me.rbAll.TabIndex = 1
        Me.rbAll.Text = "Все DSM"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'rbDamaged
        '
        Me.rbDamaged.AutoSize = True
        Me.rbDamaged.Checked = True
        Me.rbDamaged.Location = New System.Drawing.Point(6, 16)
        Me.rbDamaged.Name = "rbDamaged"
        Me.rbDamaged.Size = New System.Drawing.Size(228, 17)
        Me.rbDamaged.TabIndex = 0
        Me.rbDamaged.TabStop = True
        Me.rbDamaged.Text = "Только пустые или повреждённые DSM"
        Me.rbDamaged.UseVisualStyleBackColor = True
        '
        'chkExt
        '
        Me.chkExt.AutoSize = True
        Me.chkExt.Checked = True
        Me.chkExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExt.Location = New System.Drawing.Point(342, 29)
        Me.chkExt.Name = "chkExt"
        Me.chkExt.Size = New System.Drawing.Size(57, 17)
        Me.chkExt.TabIndex = 2
        Me.chkExt.Text = "В EXT"
        Me.chkExt.UseVisualStyleBackColor = True
        '
        'chkOem
        '
        Me.chkOem.AutoSize = True
        Me.chkOem.Checked = True
        Me.chkOem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOem.Location = New System.Drawing.Point(405, 29)
        Me.chkOem.Name = "chkOem"
        Me.chkOem.Size = New System.Drawing.Size(60, 17)
        Me.chkOem.TabIndex = 3
        Me.chkOem.Text = "В OEM"
        Me.chkOem.UseVisualStyleBackColor = True
        '
        'chkSys
        '
        Me.chkSys.AutoSize = True
        Me.chkSys.Location = New System.Drawing.Point(471, 29)
        Me.chkSys.Name = "chkSys"
        Me.chkSys.Size = New System.Drawing.Size(57, 17)
        Me.chkSys.TabIndex = 4
        Me.chkSys.Text = "В SYS"
        Me.chkSys.UseVisualStyleBackColor = True
        '
        'chkSyncList
        '
        Me.chkSyncList.AutoSize = True
        Me.chkSyncList.Checked = True
        Me.chkSyncList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyncList.Location = New System.Drawing.Point(12, 104)
        Me.chkSyncList.Name = "chkSyncList"
        Me.chkSyncList.Size = New System.Drawing.Size(314, 17)
        Me.chkSyncList.TabIndex = 5
        Me.chkSyncList.Text = "Синхронизировать список и размеры модулей и файлов"
        Me.chkSyncList.UseVisualStyleBackColor = True
        '
        'gbSyncFlags
        '
        Me.gbSyncFlags.Controls.Add(Me.chkSetLFalseInDsm)
        Me.gbSyncFlags.Controls.Add(Me.chkSetLTrueInDsm)
        Me.gbSyncFlags.Controls.Add(Me.rbUpdateFiles)
        Me.gbSyncFlags.Controls.Add(Me.rbUpdateDSM)
        Me.gbSyncFlags.Enabled = False
        Me.gbSyncFlags.Location = New System.Drawing.Point(12, 133)
        Me.gbSyncFlags.Margin = New System.Windows.Forms.Padding(0)
        Me.gbSyncFlags.Name = "gbSyncFlags"
        Me.gbSyncFlags.Size = New System.Drawing.Size(518, 124)
        Me.gbSyncFlags.TabIndex = 8
        Me.gbSyncFlags.TabStop = False
        '
        'chkSetLFalseInDsm
        '
        Me.chkSetLFalseInDsm.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetLFalseInDsm.Location = New System.Drawing.Point(27, 71)
        Me.chkSetLFalseInDsm.Name = "chkSetLFalseInDsm"
        Me.chkSetLFalseInDsm.Size = New System.Drawing.Size(485, 20)
        Me.chkSetLFalseInDsm.TabIndex = 3
        Me.chkSetLFalseInDsm.Text = "Снимать в DSM флаг L для модулей, e32_vbase которых не находится в слоте 0"
        Me.chkSetLFalseInDsm.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetLFalseInDsm.UseVisualStyleBackColor = True
        '
        'chkSetLTrueInDsm
        '
        Me.chkSetLTrueInDsm.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetLTrueInDsm.Location = New System.Drawing.Point(27, 45)
        Me.chkSetLTrueInDsm.Name = "chkSetLTrueInDsm"
        Me.chkSetLTrueInDsm.Size = New System.Drawing.Size(485, 20)
        Me.chkSetLTrueInDsm.TabIndex = 2
        Me.chkSetLTrueInDsm.Text = "Устанавливать в DSM флаг L для модулей, e32_vbase которых находится в слоте 0"
        Me.chkSetLTrueInDsm.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSetLTrueInDsm.UseVisualStyleBackColor = True
        '
        'rbUpdateFiles
        '
        Me.rbUpdateFiles.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateFiles.Location = New System.Drawing.Point(10, 97)
        Me.rbUpdateFiles.Name = "rbUpdateFiles"
        Me.rbUpdateFiles.Size = New System.Drawing.Size(502, 23)
        Me.rbUpdateFiles.TabIndex = 1
        Me.rbUpdateFiles.Text = "Установить S и H для модулей и файлов в папке пакета в соответствии с флагами в D" & _
            "SM"
        Me.rbUpdateFiles.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateFiles.UseVisualStyleBackColor = True
        '
        'rbUpdateDSM
        '
        Me.rbUpdateDSM.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateDSM.Location = New System.Drawing.Point(10, 20)
        Me.rbUpdateDSM.Name = "rbUpdateDSM"
        Me.rbUpdateDSM.Size = New System.Drawing.Size(502, 19)
        Me.rbUpdateDSM.TabIndex = 0
        Me.rbUpdateDSM.Text = "Установить S и H в DSM в соответствии с флагами модулей и файлов в папке пакета"
        Me.rbUpdateDSM.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbUpdateDSM.UseVisualStyleBackColor = True
        '
        'chkSetPkgName
        '
        Me.chkSetPkgName.AutoSize = True
        Me.chkSetPkgName.Checked = True
        Me.chkSetPkgName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetPkgName.Location = New System.Drawing.Point(12, 58)
        Me.chkSetPkgName.Name = "chkSetPkgName"
        Me.chkSetPkgName.Size = New System.Drawing.Size(291, 17)
        Me.chkSetPkgName.TabIndex = 9
        Me.chkSetPkgName.Text = "Устанавливать имя папки в качестве имени пакета"
        Me.chkSetPkgName.UseVisualStyleBackColor = True
        '
        'chkSetPkgGuid
        '
        Me.chkSetPkgGuid.AutoSize = True
        Me.chkSetPkgGuid.Checked = True
        Me.chkSetPkgGuid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetPkgGuid.Location = New System.Drawing.Point(12, 81)
        Me.chkSetPkgGuid.Name = "chkSetPkgGuid"
        Me.chkSetPkgGuid.Size = New System.Drawing.Size(323, 17)
        Me.chkSetPkgGuid.TabIndex = 10
        Me.chkSetPkgGuid.Text = "Устанавливать имя файла DSM в качестве GUID'а пакета"
        Me.chkSetPkgGuid.UseVisualStyleBackColor = True
        '
        'chkSyncFlags
        '
        Me.chkSyncFlags.AutoSize = True
        Me.chkSyncFlags.Location = New System.Drawing.Point(22, 131)
        Me.chkSyncFlags.Name = "chkSyncFlags"
        Me.chkSyncFlags.Size = New System.Drawing.Size(185, 17)
        Me.chkSyncFlags.TabIndex = 11
        Me.chkSyncFlags.Text = "Синхронизировать флаги S и H"
        Me.chkSyncFlags.UseVisualStyleBackColor = True
        '
        'pbMain
        '
        Me.pbMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbMain.Location = New System.Drawing.Point(12, 282)
        Me.pbMain.Name = "pbMain"
        Me.pbMain.Size = New System.Drawing.Size(518, 22)
        Me.pbMain.TabIndex = 12
        '
        'lblPb
        '
        Me.lblPb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPb.AutoSize = True
        Me.lblPb.Location = New System.Drawing.Point(12, 264)
        Me.lblPb.Name = "lblPb"
        Me.lblPb.Size = New System.Drawing.Size(10, 13)
        Me.lblPb.TabIndex = 13
        Me.lblPb.Text = "."
        '
        'frm_osBuilder_DsmSync
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(542, 345)
        Me.Controls.Add(Me.lblPb)
        Me.Controls.Add(Me.pbMain)
        Me.Controls.Add(Me.chkSyncFlags)
        Me.Controls.Add(Me.chkSetPkgGuid)
        Me.Controls.Add(Me.chkSetPkgName)
        Me.Controls.Add(Me.chkSyncList)
        Me.Controls.Add(Me.chkSys)
        Me.Controls.Add(Me.chkOem)
        Me.Controls.Add(Me.chkExt)
        Me.Controls.Add(Me.gbPackages)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gbSyncFlags)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_DsmSync"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Автокоррекция DSM"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbPackages.ResumeLayout(False)
        Me.gbPackages.PerformLayout()
        Me.gbSyncFlags.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbPackages As System.Windows.Forms.GroupBox
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbDamaged As System.Windows.Forms.RadioButton
    Friend WithEvents chkExt As System.Windows.Forms.CheckBox
    Friend WithEvents chkOem As System.Windows.Forms.CheckBox
    Friend WithEvents chkSys As System.Windows.Forms.CheckBox
    Friend WithEvents chkSyncList As System.Windows.Forms.CheckBox
    Friend WithEvents gbSyncFlags As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetLTrueInDsm As System.Windows.Forms.CheckBox
    Friend WithEvents rbUpdateFiles As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpdateDSM As System.Windows.Forms.RadioButton
    Friend WithEvents chkSetPkgName As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetPkgGuid As System.Windows.Forms.CheckBox
    Friend WithEvents chkSyncFlags As System.Windows.Forms.CheckBox
    Friend WithEvents pbMain As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPb As System.Windows.Forms.Label
    Friend WithEvents chkSetLFalseInDsm As System.Windows.Forms.CheckBox
End Class
