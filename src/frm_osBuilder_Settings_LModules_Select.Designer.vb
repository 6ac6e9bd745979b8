<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Settings_LModules_Select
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
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lvDrivers = New System.Windows.Forms.ListView
        Me.clnModule = New System.Windows.Forms.ColumnHeader
        Me.clnLDSM = New System.Windows.Forms.ColumnHeader
        Me.clnVbase = New System.Windows.Forms.ColumnHeader
        Me.clnD = New System.Windows.Forms.ColumnHeader
        Me.btnInfo = New System.Windows.Forms.Button
        Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(155, 321)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(3, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lvDrivers
        '
        Me.lvDrivers.CheckBoxes = True
        Me.lvDrivers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clnModule, Me.clnLDSM, Me.clnVbase, Me.clnD})
        Me.lvDrivers.FullRowSelect = True
        Me.lvDrivers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvDrivers.Location = New System.Drawing.Point(2, 3)
        Me.lvDrivers.MultiSelect = False
        Me.lvDrivers.Name = "lvDrivers"
        Me.lvDrivers.Size = New System.Drawing.Size(451, 312)
        Me.lvDrivers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvDrivers.TabIndex = 1
        Me.lvDrivers.UseCompatibleStateImageBehavior = False
        Me.lvDrivers.View = System.Windows.Forms.View.Details
        '
        'clnModule
        '
        Me.clnModule.Text = "Модуль"
        Me.clnModule.Width = 215
        '
        'clnLDSM
        '
        Me.clnLDSM.Text = "L в DSM"
        '
        'clnVbase
        '
        Me.clnVbase.Text = "V"
        Me.clnVbase.Width = 88
        '
        'clnD
        '
        Me.clnD.Text = "D"
        Me.clnD.Width = 65
        '
        'btnInfo
        '
        Me.btnInfo.AutoSize = True
        Me.btnInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnInfo.Enabled = False
        Me.btnInfo.Image = My.Resources.Resources.Info
        Me.btnInfo.Location = New System.Drawing.Point(2, 325)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(22, 22)
        Me.btnInfo.TabIndex = 2
        Me.tTip.SetToolTip(Me.btnInfo, "Информация о выбранном модуле")
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_Settings_LModules_Select
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(456, 352)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.lvDrivers)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Settings_LModules_Select"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Выбор модулей из"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lvDrivers As System.Windows.Forms.ListView
    Friend WithEvents clnModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnVbase As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnD As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnLDSM As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents tTip As System.Windows.Forms.ToolTip
End Class
