<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frm_rebaseMain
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_rebaseMain))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grdSlot0 = New System.Windows.Forms.DataGridView
        Me.clnSlot0 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cln0From = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cln0To = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cln0Len = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdSlot1 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdSlot60 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdSlot61 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pbReloc = New System.Windows.Forms.ProgressBar
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.timerMain = New System.Windows.Forms.Timer(Me.components)
        Me.btnMap = New System.Windows.Forms.Button
        Me.lblSlot0 = New System.Windows.Forms.Label
        CType(Me.grdSlot0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSlot1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSlot60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSlot61, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(430, 433)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grdSlot0
        '
        Me.grdSlot0.AllowUserToAddRows = False
        Me.grdSlot0.AllowUserToDeleteRows = False
        Me.grdSlot0.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSlot0.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnSlot0, Me.cln0From, Me.cln0To, Me.cln0Len})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSlot0.DefaultCellStyle = DataGridViewCellStyle1
        Me.grdSlot0.Enabled = False
        Me.grdSlot0.Location = New System.Drawing.Point(6, 306)
        Me.grdSlot0.MultiSelect = False
        Me.grdSlot0.Name = "grdSlot0"
        Me.grdSlot0.ReadOnly = True
        Me.grdSlot0.RowHeadersVisible = False
        Me.grdSlot0.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSlot0.RowTemplate.Height = 18
        Me.grdSlot0.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdSlot0.Size = New System.Drawing.Size(283, 92)
        Me.grdSlot0.TabIndex = 6
        '
        'clnSlot0
        '
        Me.clnSlot0.HeaderText = "Слот 0"
        Me.clnSlot0.Name = "clnSlot0"
        Me.clnSlot0.ReadOnly = True
        Me.clnSlot0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cln0From
        '
        Me.cln0From.HeaderText = "Начало"
        Me.cln0From.MaxInputLength = 8
        Me.cln0From.Name = "cln0From"
        Me.cln0From.ReadOnly = True
        Me.cln0From.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.cln0From.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cln0From.Width = 60
        '
        'cln0To
        '
        Me.cln0To.HeaderText = "Конец"
        Me.cln0To.MaxInputLength = 8
        Me.cln0To.Name = "cln0To"
        Me.cln0To.ReadOnly = True
        Me.cln0To.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.cln0To.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cln0To.Width = 60
        '
        'cln0Len
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        Me.cln0Len.DefaultCellStyle = DataGridViewCellStyle19
        Me.cln0Len.HeaderText = "Длина"
        Me.cln0Len.MaxInputLength = 8
        Me.cln0Len.Name = "cln0Len"
        Me.cln0Len.ReadOnly = True
        Me.cln0Len.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.cln0Len.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cln0Len.Width = 60
        '
        'grdSlot1
        '
        Me.grdSlot1.AllowUserToAddRows = False
        Me.grdSlot1.AllowUserToDeleteRows = False
        Me.grdSlot1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSlot1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSlot1.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdSlot1.Enabled = False
        Me.grdSlot1.Location = New System.Drawing.Point(6, 198)
        Me.grdSlot1.MultiSelect = False
        Me.grdSlot1.Name = "grdSlot1"
        Me.grdSlot1.ReadOnly = True
        Me.grdSlot1.RowHeadersVisible = False
        Me.grdSlot1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSlot1.RowTemplate.Height = 18
        Me.grdSlot1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdSlot1.Size = New System.Drawing.Size(283, 74)
        Me.grdSlot1.TabIndex = 7
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Слот 1"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Начало"
        Me.DataGridViewTextBoxColumn2.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Конец"
        Me.DataGridViewTextBoxColumn3.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridViewTextBoxColumn4.HeaderText = "Длина"
        Me.DataGridViewTextBoxColumn4.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'grdSlot60
        '
        Me.grdSlot60.AllowUserToAddRows = False
        Me.grdSlot60.AllowUserToDeleteRows = False
        Me.grdSlot60.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSlot60.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSlot60.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdSlot60.Enabled = False
        Me.grdSlot60.Location = New System.Drawing.Point(6, 103)
        Me.grdSlot60.MultiSelect = False
        Me.grdSlot60.Name = "grdSlot60"
        Me.grdSlot60.ReadOnly = True
        Me.grdSlot60.RowHeadersVisible = False
        Me.grdSlot60.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSlot60.RowTemplate.Height = 18
        Me.grdSlot60.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdSlot60.Size = New System.Drawing.Size(283, 56)
        Me.grdSlot60.TabIndex = 8
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Слот 60"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Начало"
        Me.DataGridViewTextBoxColumn6.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 60
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Конец"
        Me.DataGridViewTextBoxColumn7.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 60
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle32
        Me.DataGridViewTextBoxColumn8.HeaderText = "Длина"
        Me.DataGridViewTextBoxColumn8.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 60
        '
        'grdSlot61
        '
        Me.grdSlot61.AllowUserToAddRows = False
        Me.grdSlot61.AllowUserToDeleteRows = False
        Me.grdSlot61.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSlot61.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSlot61.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdSlot61.Enabled = False
        Me.grdSlot61.Location = New System.Drawing.Point(6, 12)
        Me.grdSlot61.MultiSelect = False
        Me.grdSlot61.Name = "grdSlot61"
        Me.grdSlot61.ReadOnly = True
        Me.grdSlot61.RowHeadersVisible = False
        Me.grdSlot61.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSlot61.RowTemplate.Height = 18
        Me.grdSlot61.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdSlot61.Size = New System.Drawing.Size(283, 56)
        Me.grdSlot61.TabIndex = 9
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Слот 61"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "Начало"
        Me.DataGridViewTextBoxColumn10.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 60
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "Конец"
        Me.DataGridViewTextBoxColumn11.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn11.Width = 60
        '
        'DataGridViewTextBoxColumn12
        '
        DataGridViewCellStyle51.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewTextBoxColumn12.DefaultCellStyle = DataGridViewCellStyle51
        Me.DataGridViewTextBoxColumn12.HeaderText = "Длина"
        Me.DataGridViewTextBoxColumn12.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn12.Width = 60
        '
        'pbReloc
        '
        Me.pbReloc.Location = New System.Drawing.Point(6, 404)
        Me.pbReloc.Name = "pbReloc"
        Me.pbReloc.Size = New System.Drawing.Size(844, 23)
        Me.pbReloc.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbReloc.TabIndex = 11
        '
        'txtLog
        '
        Me.txtLog.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLog.Location = New System.Drawing.Point(295, 12)
        Me.txtLog.MaxLength = 65535
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(555, 386)
        Me.txtLog.TabIndex = 12
        Me.txtLog.WordWrap = False
        '
        'timerMain
        '
        Me.timerMain.Interval = 1000
        '
        'btnMap
        '
        Me.btnMap.Enabled = False
        Me.btnMap.Location = New System.Drawing.Point(353, 433)
        Me.btnMap.Name = "btnMap"
        Me.btnMap.Size = New System.Drawing.Size(76, 23)
        Me.btnMap.TabIndex = 13
        Me.btnMap.Text = "Карта"
        Me.btnMap.UseVisualStyleBackColor = True
        '
        'lblSlot0
        '
        Me.lblSlot0.AutoSize = True
        Me.lblSlot0.Location = New System.Drawing.Point(3, 439)
        Me.lblSlot0.Name = "lblSlot0"
        Me.lblSlot0.Size = New System.Drawing.Size(109, 13)
        Me.lblSlot0.TabIndex = 14
        Me.lblSlot0.Text = "Свободно в слоте 0:"
        '
        'frm_rebaseMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 461)
        Me.Controls.Add(Me.lblSlot0)
        Me.Controls.Add(Me.btnMap)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.pbReloc)
        Me.Controls.Add(Me.grdSlot61)
        Me.Controls.Add(Me.grdSlot60)
        Me.Controls.Add(Me.grdSlot1)
        Me.Controls.Add(Me.grdSlot0)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_rebaseMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Переадресация модулей"
        CType(Me.grdSlot0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSlot1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSlot60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSlot61, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grdSlot0 As System.Windows.Forms.DataGridView
    Friend WithEvents grdSlot1 As System.Windows.Forms.DataGridView
    Friend WithEvents grdSlot60 As System.Windows.Forms.DataGridView
    Friend WithEvents grdSlot61 As System.Windows.Forms.DataGridView
    Friend WithEvents pbReloc As System.Windows.Forms.ProgressBar
    Friend WithEvents clnSlot0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cln0From As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cln0To As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cln0Len As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents timerMain As System.Windows.Forms.Timer
    Friend WithEvents btnMap As System.Windows.Forms.Button
    Friend WithEvents lblSlot0 As System.Windows.Forms.Label
End Class
