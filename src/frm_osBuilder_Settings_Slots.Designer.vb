<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Settings_Slots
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtRelocSlot1 = New System.Windows.Forms.TextBox()
        Me.lblSlot1 = New System.Windows.Forms.Label()
        Me.txtRelocSlot0 = New System.Windows.Forms.TextBox()
        Me.lblSlot0 = New System.Windows.Forms.Label()
        Me.txtRelocSlot61 = New System.Windows.Forms.TextBox()
        Me.lblSlot61 = New System.Windows.Forms.Label()
        Me.txtRelocSlot60 = New System.Windows.Forms.TextBox()
        Me.lblSlot60 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSlotsBounds = New System.Windows.Forms.Button()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(30, 147)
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
        'txtRelocSlot1
        '
        Me.txtRelocSlot1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRelocSlot1.Location = New System.Drawing.Point(60, 38)
        Me.txtRelocSlot1.MaxLength = 8
        Me.txtRelocSlot1.Name = "txtRelocSlot1"
        Me.txtRelocSlot1.Size = New System.Drawing.Size(65, 20)
        Me.txtRelocSlot1.TabIndex = 17
        '
        'lblSlot1
        '
        Me.lblSlot1.AutoSize = True
        Me.lblSlot1.Location = New System.Drawing.Point(8, 41)
        Me.lblSlot1.Name = "lblSlot1"
        Me.lblSlot1.Size = New System.Drawing.Size(40, 13)
        Me.lblSlot1.TabIndex = 18
        Me.lblSlot1.Text = "Слот 1"
        '
        'txtRelocSlot0
        '
        Me.txtRelocSlot0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRelocSlot0.Location = New System.Drawing.Point(60, 12)
        Me.txtRelocSlot0.MaxLength = 8
        Me.txtRelocSlot0.Name = "txtRelocSlot0"
        Me.txtRelocSlot0.Size = New System.Drawing.Size(65, 20)
        Me.txtRelocSlot0.TabIndex = 15
        '
        'lblSlot0
        '
        Me.lblSlot0.AutoSize = True
        Me.lblSlot0.Location = New System.Drawing.Point(8, 15)
        Me.lblSlot0.Name = "lblSlot0"
        Me.lblSlot0.Size = New System.Drawing.Size(40, 13)
        Me.lblSlot0.TabIndex = 16
        Me.lblSlot0.Text = "Слот 0"
        '
        'txtRelocSlot61
        '
        Me.txtRelocSlot61.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRelocSlot61.Location = New System.Drawing.Point(60, 90)
        Me.txtRelocSlot61.MaxLength = 8
        Me.txtRelocSlot61.Name = "txtRelocSlot61"
        Me.txtRelocSlot61.Size = New System.Drawing.Size(65, 20)
        Me.txtRelocSlot61.TabIndex = 21
        '
        'lblSlot61
        '
        Me.lblSlot61.AutoSize = True
        Me.lblSlot61.Location = New System.Drawing.Point(8, 93)
        Me.lblSlot61.Name = "lblSlot61"
        Me.lblSlot61.Size = New System.Drawing.Size(46, 13)
        Me.lblSlot61.TabIndex = 22
        Me.lblSlot61.Text = "Слот 61"
        '
        'txtRelocSlot60
        '
        Me.txtRelocSlot60.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRelocSlot60.Location = New System.Drawing.Point(60, 64)
        Me.txtRelocSlot60.MaxLength = 8
        Me.txtRelocSlot60.Name = "txtRelocSlot60"
        Me.txtRelocSlot60.Size = New System.Drawing.Size(65, 20)
        Me.txtRelocSlot60.TabIndex = 19
        '
        'lblSlot60
        '
        Me.lblSlot60.AutoSize = True
        Me.lblSlot60.Location = New System.Drawing.Point(8, 67)
        Me.lblSlot60.Name = "lblSlot60"
        Me.lblSlot60.Size = New System.Drawing.Size(46, 13)
        Me.lblSlot60.TabIndex = 20
        Me.lblSlot60.Text = "Слот 60"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(131, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "-  02000000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(131, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "-  04000000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(131, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "-  7A000000"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(131, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "-  7С000000"
        '
        'btnSlotsBounds
        '
        Me.btnSlotsBounds.Location = New System.Drawing.Point(11, 116)
        Me.btnSlotsBounds.Name = "btnSlotsBounds"
        Me.btnSlotsBounds.Size = New System.Drawing.Size(181, 23)
        Me.btnSlotsBounds.TabIndex = 34
        Me.btnSlotsBounds.Text = "Значения по умолчанию"
        Me.btnSlotsBounds.UseVisualStyleBackColor = True
        '
        'frm_osBuilder_Settings_Slots
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(206, 184)
        Me.Controls.Add(Me.btnSlotsBounds)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRelocSlot61)
        Me.Controls.Add(Me.lblSlot61)
        Me.Controls.Add(Me.txtRelocSlot60)
        Me.Controls.Add(Me.lblSlot60)
        Me.Controls.Add(Me.txtRelocSlot1)
        Me.Controls.Add(Me.lblSlot1)
        Me.Controls.Add(Me.txtRelocSlot0)
        Me.Controls.Add(Me.lblSlot0)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_osBuilder_Settings_Slots"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Границы слотов"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtRelocSlot1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSlot1 As System.Windows.Forms.Label
    Friend WithEvents txtRelocSlot0 As System.Windows.Forms.TextBox
    Friend WithEvents lblSlot0 As System.Windows.Forms.Label
    Friend WithEvents txtRelocSlot61 As System.Windows.Forms.TextBox
    Friend WithEvents lblSlot61 As System.Windows.Forms.Label
    Friend WithEvents txtRelocSlot60 As System.Windows.Forms.TextBox
    Friend WithEvents lblSlot60 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSlotsBounds As System.Windows.Forms.Button
End Class
