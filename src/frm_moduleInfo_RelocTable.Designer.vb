<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_moduleInfo_RelocTable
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grdRelocTable = New System.Windows.Forms.DataGridView()
        Me.clnMemOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnSect = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnDSection = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdRelocTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdRelocTable
        '
        Me.grdRelocTable.AllowUserToAddRows = False
        Me.grdRelocTable.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdRelocTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdRelocTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdRelocTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnMemOffset, Me.clnSect, Me.clnOffset, Me.clnAddress, Me.clnDSection})
        Me.grdRelocTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRelocTable.Location = New System.Drawing.Point(0, 0)
        Me.grdRelocTable.MultiSelect = False
        Me.grdRelocTable.Name = "grdRelocTable"
        Me.grdRelocTable.ReadOnly = True
        Me.grdRelocTable.RowHeadersVisible = False
        Me.grdRelocTable.RowTemplate.Height = 18
        Me.grdRelocTable.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdRelocTable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRelocTable.Size = New System.Drawing.Size(399, 416)
        Me.grdRelocTable.TabIndex = 0
        '
        'clnMemOffset
        '
        Me.clnMemOffset.HeaderText = "Смещение"
        Me.clnMemOffset.Name = "clnMemOffset"
        Me.clnMemOffset.ReadOnly = True
        Me.clnMemOffset.Width = 70
        '
        'clnSect
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.clnSect.DefaultCellStyle = DataGridViewCellStyle2
        Me.clnSect.HeaderText = "Секция"
        Me.clnSect.Name = "clnSect"
        Me.clnSect.ReadOnly = True
        Me.clnSect.Width = 50
        '
        'clnOffset
        '
        Me.clnOffset.HeaderText = "Смещение (в секции)"
        Me.clnOffset.Name = "clnOffset"
        Me.clnOffset.ReadOnly = True
        Me.clnOffset.Width = 130
        '
        'clnAddress
        '
        Me.clnAddress.HeaderText = "Адрес"
        Me.clnAddress.Name = "clnAddress"
        Me.clnAddress.ReadOnly = True
        Me.clnAddress.Width = 70
        '
        'clnDSection
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.clnDSection.DefaultCellStyle = DataGridViewCellStyle3
        Me.clnDSection.HeaderText = "->Секция"
        Me.clnDSection.Name = "clnDSection"
        Me.clnDSection.ReadOnly = True
        Me.clnDSection.Width = 60
        '
        'frm_moduleInfo_RelocTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 416)
        Me.Controls.Add(Me.grdRelocTable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_moduleInfo_RelocTable"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ".Reloc"
        CType(Me.grdRelocTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdRelocTable As System.Windows.Forms.DataGridView
    Friend WithEvents clnMemOffset As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnSect As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnOffset As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clnDSection As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
