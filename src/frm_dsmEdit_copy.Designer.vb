<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_dsmEdit_copy
    Inherits System.Windows.Forms.Form

    'Форма (Form) переопределяет метод Dispose для очистки списка компонентов.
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

    'Примечание. Следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.gbDsmData = New System.Windows.Forms.GroupBox()
        Me.chkCopyPrevVersion = New System.Windows.Forms.CheckBox()
        Me.chkCopyIntVersion = New System.Windows.Forms.CheckBox()
        Me.chkCopyIntGuid = New System.Windows.Forms.CheckBox()
        Me.chkCopyPkgVersion = New System.Windows.Forms.CheckBox()
        Me.chkCopyCerts = New System.Windows.Forms.CheckBox()
        Me.chkCopyShadow = New System.Windows.Forms.CheckBox()
        Me.chkCopyDependent = New System.Windows.Forms.CheckBox()
        Me.lblPkgVersion = New System.Windows.Forms.Label()
        Me.lblIntGuid = New System.Windows.Forms.Label()
        Me.lblIntVersion = New System.Windows.Forms.Label()
        Me.lblPrevVersion = New System.Windows.Forms.Label()
        Me.lblDependent = New System.Windows.Forms.Label()
        Me.lblShadow = New System.Windows.Forms.Label()
        Me.lblCerts = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbDsmData.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(321, 201)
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
        'gbDsmData
        '
        Me.gbDsmData.Controls.Add(Me.lblCerts)
        Me.gbDsmData.Controls.Add(Me.lblShadow)
        Me.gbDsmData.Controls.Add(Me.lblDependent)
        Me.gbDsmData.Controls.Add(Me.lblPrevVersion)
        Me.gbDsmData.Controls.Add(Me.lblIntVersion)
        Me.gbDsmData.Controls.Add(Me.lblIntGuid)
        Me.gbDsmData.Controls.Add(Me.lblPkgVersion)
        Me.gbDsmData.Controls.Add(Me.chkCopyPrevVersion)
        Me.gbDsmData.Controls.Add(Me.chkCopyIntVersion)
        Me.gbDsmData.Controls.Add(Me.chkCopyIntGuid)
        Me.gbDsmData.Controls.Add(Me.chkCopyPkgVersion)
        Me.gbDsmData.Controls.Add(Me.chkCopyCerts)
        Me.gbDsmData.Controls.Add(Me.chkCopyShadow)
        Me.gbDsmData.Controls.Add(Me.chkCopyDependent)
        Me.gbDsmData.Location = New System.Drawing.Point(7, 12)
        Me.gbDsmData.Name = "gbDsmData"
        Me.gbDsmData.Size = New System.Drawing.Size(458, 183)
        Me.gbDsmData.TabIndex = 0
        Me.gbDsmData.TabStop = False
        Me.gbDsmData.Text = "Данные DSM"
        '
        'chkCopyPrevVersion
        '
        Me.chkCopyPrevVersion.Location = New System.Drawing.Point(6, 88)
        Me.chkCopyPrevVersion.Name = "chkCopyPrevVersion"
        Me.chkCopyPrevVersion.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyPrevVersion.TabIndex = 3
        Me.chkCopyPrevVersion.Text = "Копировать предыдущую версию:"
        Me.chkCopyPrevVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyPrevVersion.UseVisualStyleBackColor = True
        '
        'chkCopyIntVersion
        '
        Me.chkCopyIntVersion.Location = New System.Drawing.Point(6, 65)
        Me.chkCopyIntVersion.Name = "chkCopyIntVersion"
        Me.chkCopyIntVersion.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyIntVersion.TabIndex = 2
        Me.chkCopyIntVersion.Text = "Копировать версию интерфейса:"
        Me.chkCopyIntVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyIntVersion.UseVisualStyleBackColor = True
        '
        'chkCopyIntGuid
        '
        Me.chkCopyIntGuid.Location = New System.Drawing.Point(6, 42)
        Me.chkCopyIntGuid.Name = "chkCopyIntGuid"
        Me.chkCopyIntGuid.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyIntGuid.TabIndex = 1
        Me.chkCopyIntGuid.Text = "Копировать GUID интерфейса:"
        Me.chkCopyIntGuid.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyIntGuid.UseVisualStyleBackColor = True
        '
        'chkCopyPkgVersion
        '
        Me.chkCopyPkgVersion.Location = New System.Drawing.Point(6, 19)
        Me.chkCopyPkgVersion.Name = "chkCopyPkgVersion"
        Me.chkCopyPkgVersion.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyPkgVersion.TabIndex = 0
        Me.chkCopyPkgVersion.Text = "Копировать версию:"
        Me.chkCopyPkgVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyPkgVersion.UseVisualStyleBackColor = True
        '
        'chkCopyCerts
        '
        Me.chkCopyCerts.Checked = True
        Me.chkCopyCerts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyCerts.Location = New System.Drawing.Point(6, 157)
        Me.chkCopyCerts.Name = "chkCopyCerts"
        Me.chkCopyCerts.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyCerts.TabIndex = 6
        Me.chkCopyCerts.Text = "Копировать сертификаты:"
        Me.chkCopyCerts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyCerts.UseVisualStyleBackColor = True
        '
        'chkCopyShadow
        '
        Me.chkCopyShadow.Checked = True
        Me.chkCopyShadow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyShadow.Location = New System.Drawing.Point(6, 134)
        Me.chkCopyShadow.Name = "chkCopyShadow"
        Me.chkCopyShadow.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyShadow.TabIndex = 5
        Me.chkCopyShadow.Text = "Копировать Shadow:"
        Me.chkCopyShadow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyShadow.UseVisualStyleBackColor = True
        '
        'chkCopyDependent
        '
        Me.chkCopyDependent.Checked = True
        Me.chkCopyDependent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyDependent.Location = New System.Drawing.Point(6, 111)
        Me.chkCopyDependent.Name = "chkCopyDependent"
        Me.chkCopyDependent.Size = New System.Drawing.Size(200, 17)
        Me.chkCopyDependent.TabIndex = 4
        Me.chkCopyDependent.Text = "Копировать зависимости:"
        Me.chkCopyDependent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyDependent.UseVisualStyleBackColor = True
        '
        'lblPkgVersion
        '
        Me.lblPkgVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPkgVersion.Location = New System.Drawing.Point(207, 19)
        Me.lblPkgVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPkgVersion.Name = "lblPkgVersion"
        Me.lblPkgVersion.Size = New System.Drawing.Size(246, 17)
        Me.lblPkgVersion.TabIndex = 7
        Me.lblPkgVersion.Text = "Label1"
        Me.lblPkgVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIntGuid
        '
        Me.lblIntGuid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblIntGuid.Location = New System.Drawing.Point(207, 42)
        Me.lblIntGuid.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIntGuid.Name = "lblIntGuid"
        Me.lblIntGuid.Size = New System.Drawing.Size(246, 17)
        Me.lblIntGuid.TabIndex = 8
        Me.lblIntGuid.Text = "Label2"
        Me.lblIntGuid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIntVersion
        '
        Me.lblIntVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblIntVersion.Location = New System.Drawing.Point(207, 65)
        Me.lblIntVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIntVersion.Name = "lblIntVersion"
        Me.lblIntVersion.Size = New System.Drawing.Size(246, 17)
        Me.lblIntVersion.TabIndex = 9
        Me.lblIntVersion.Text = "Label3"
        Me.lblIntVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPrevVersion
        '
        Me.lblPrevVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPrevVersion.Location = New System.Drawing.Point(207, 88)
        Me.lblPrevVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPrevVersion.Name = "lblPrevVersion"
        Me.lblPrevVersion.Size = New System.Drawing.Size(246, 17)
        Me.lblPrevVersion.TabIndex = 10
        Me.lblPrevVersion.Text = "Label4"
        Me.lblPrevVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDependent
        '
        Me.lblDependent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDependent.Location = New System.Drawing.Point(207, 111)
        Me.lblDependent.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDependent.Name = "lblDependent"
        Me.lblDependent.Size = New System.Drawing.Size(246, 17)
        Me.lblDependent.TabIndex = 11
        Me.lblDependent.Text = "Label5"
        Me.lblDependent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblShadow
        '
        Me.lblShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblShadow.Location = New System.Drawing.Point(207, 134)
        Me.lblShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.lblShadow.Name = "lblShadow"
        Me.lblShadow.Size = New System.Drawing.Size(246, 17)
        Me.lblShadow.TabIndex = 12
        Me.lblShadow.Text = "Label6"
        Me.lblShadow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCerts
        '
        Me.lblCerts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCerts.Location = New System.Drawing.Point(207, 157)
        Me.lblCerts.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCerts.Name = "lblCerts"
        Me.lblCerts.Size = New System.Drawing.Size(246, 17)
        Me.lblCerts.TabIndex = 13
        Me.lblCerts.Text = "Label7"
        Me.lblCerts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frm_dsmEdit_copy
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(473, 232)
        Me.Controls.Add(Me.gbDsmData)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_dsmEdit_copy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Копировать данные DSM"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbDsmData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbDsmData As System.Windows.Forms.GroupBox
    Friend WithEvents chkCopyPrevVersion As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyIntVersion As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyIntGuid As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyPkgVersion As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyCerts As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyShadow As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyDependent As System.Windows.Forms.CheckBox
    Friend WithEvents lblPkgVersion As System.Windows.Forms.Label
    Friend WithEvents lblCerts As System.Windows.Forms.Label
    Friend WithEvents lblShadow As System.Windows.Forms.Label
    Friend WithEvents lblDependent As System.Windows.Forms.Label
    Friend WithEvents lblPrevVersion As System.Windows.Forms.Label
    Friend WithEvents lblIntVersion As System.Windows.Forms.Label
    Friend WithEvents lblIntGuid As System.Windows.Forms.Label

End Class
