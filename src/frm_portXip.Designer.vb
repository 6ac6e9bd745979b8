<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_portXip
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_portXip))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnMap = New System.Windows.Forms.Button
        Me.txtWin = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.gbRomHeader = New System.Windows.Forms.GroupBox
        Me.lblHdrAddress = New System.Windows.Forms.Label
        Me.lblTrackingLength = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.lblTrckingStart = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.lblPextensions = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.lblMiscFlags = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblCpuType = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.lblDrivGlobLength = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblDrivGlobStart = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.lblFsRamPercent = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.lblKernelFlags = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.lblFiles = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblProfileOffset = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.lblProfileLength = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblCopyOffset = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblCopyEntries = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblRamEnd = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblRamFree = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblRamStart = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblModules = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblPhysLast = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblPhysFirst = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblDllLast = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblDllFirst = New System.Windows.Forms.Label
        Me.timerMain = New System.Windows.Forms.Timer(Me.components)
        Me.gbRomHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(418, 520)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Отмена"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnMap
        '
        Me.btnMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMap.Enabled = False
        Me.btnMap.Location = New System.Drawing.Point(337, 520)
        Me.btnMap.Name = "btnMap"
        Me.btnMap.Size = New System.Drawing.Size(75, 23)
        Me.btnMap.TabIndex = 1
        Me.btnMap.Text = "Карта"
        Me.btnMap.UseVisualStyleBackColor = True
        '
        'txtWin
        '
        Me.txtWin.BackColor = System.Drawing.SystemColors.Window
        Me.txtWin.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtWin.Location = New System.Drawing.Point(202, 12)
        Me.txtWin.Multiline = True
        Me.txtWin.Name = "txtWin"
        Me.txtWin.ReadOnly = True
        Me.txtWin.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtWin.Size = New System.Drawing.Size(616, 502)
        Me.txtWin.TabIndex = 2
        Me.txtWin.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "DLL First"
        '
        'gbRomHeader
        '
        Me.gbRomHeader.Controls.Add(Me.lblHdrAddress)
        Me.gbRomHeader.Controls.Add(Me.lblTrackingLength)
        Me.gbRomHeader.Controls.Add(Me.Label43)
        Me.gbRomHeader.Controls.Add(Me.lblTrckingStart)
        Me.gbRomHeader.Controls.Add(Me.Label41)
        Me.gbRomHeader.Controls.Add(Me.lblPextensions)
        Me.gbRomHeader.Controls.Add(Me.Label39)
        Me.gbRomHeader.Controls.Add(Me.lblMiscFlags)
        Me.gbRomHeader.Controls.Add(Me.Label37)
        Me.gbRomHeader.Controls.Add(Me.lblCpuType)
        Me.gbRomHeader.Controls.Add(Me.Label35)
        Me.gbRomHeader.Controls.Add(Me.lblDrivGlobLength)
        Me.gbRomHeader.Controls.Add(Me.Label33)
        Me.gbRomHeader.Controls.Add(Me.lblDrivGlobStart)
        Me.gbRomHeader.Controls.Add(Me.Label31)
        Me.gbRomHeader.Controls.Add(Me.lblFsRamPercent)
        Me.gbRomHeader.Controls.Add(Me.Label29)
        Me.gbRomHeader.Controls.Add(Me.lblKernelFlags)
        Me.gbRomHeader.Controls.Add(Me.Label27)
        Me.gbRomHeader.Controls.Add(Me.lblFiles)
        Me.gbRomHeader.Controls.Add(Me.Label25)
        Me.gbRomHeader.Controls.Add(Me.lblProfileOffset)
        Me.gbRomHeader.Controls.Add(Me.Label23)
        Me.gbRomHeader.Controls.Add(Me.lblProfileLength)
        Me.gbRomHeader.Controls.Add(Me.Label21)
        Me.gbRomHeader.Controls.Add(Me.lblCopyOffset)
        Me.gbRomHeader.Controls.Add(Me.Label19)
        Me.gbRomHeader.Controls.Add(Me.lblCopyEntries)
        Me.gbRomHeader.Controls.Add(Me.Label17)
        Me.gbRomHeader.Controls.Add(Me.lblRamEnd)
        Me.gbRomHeader.Controls.Add(Me.Label15)
        Me.gbRomHeader.Controls.Add(Me.lblRamFree)
        Me.gbRomHeader.Controls.Add(Me.Label13)
        Me.gbRomHeader.Controls.Add(Me.lblRamStart)
        Me.gbRomHeader.Controls.Add(Me.Label11)
        Me.gbRomHeader.Controls.Add(Me.lblModules)
        Me.gbRomHeader.Controls.Add(Me.Label9)
        Me.gbRomHeader.Controls.Add(Me.lblPhysLast)
        Me.gbRomHeader.Controls.Add(Me.Label7)
        Me.gbRomHeader.Controls.Add(Me.lblPhysFirst)
        Me.gbRomHeader.Controls.Add(Me.Label5)
        Me.gbRomHeader.Controls.Add(Me.lblDllLast)
        Me.gbRomHeader.Controls.Add(Me.Label3)
        Me.gbRomHeader.Controls.Add(Me.lblDllFirst)
        Me.gbRomHeader.Controls.Add(Me.Label1)
        Me.gbRomHeader.Location = New System.Drawing.Point(12, 12)
        Me.gbRomHeader.Name = "gbRomHeader"
        Me.gbRomHeader.Size = New System.Drawing.Size(184, 366)
        Me.gbRomHeader.TabIndex = 4
        Me.gbRomHeader.TabStop = False
        Me.gbRomHeader.Text = "ROM Header"
        '
        'lblHdrAddress
        '
        Me.lblHdrAddress.BackColor = System.Drawing.SystemColors.Window
        Me.lblHdrAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHdrAddress.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblHdrAddress.Location = New System.Drawing.Point(90, 0)
        Me.lblHdrAddress.Name = "lblHdrAddress"
        Me.lblHdrAddress.Size = New System.Drawing.Size(80, 16)
        Me.lblHdrAddress.TabIndex = 5
        Me.lblHdrAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTrackingLength
        '
        Me.lblTrackingLength.BackColor = System.Drawing.SystemColors.Window
        Me.lblTrackingLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTrackingLength.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTrackingLength.Location = New System.Drawing.Point(90, 341)
        Me.lblTrackingLength.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTrackingLength.Name = "lblTrackingLength"
        Me.lblTrackingLength.Size = New System.Drawing.Size(80, 16)
        Me.lblTrackingLength.TabIndex = 46
        Me.lblTrackingLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(6, 342)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(82, 13)
        Me.Label43.TabIndex = 45
        Me.Label43.Text = "TrackingLength"
        '
        'lblTrckingStart
        '
        Me.lblTrckingStart.BackColor = System.Drawing.SystemColors.Window
        Me.lblTrckingStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTrckingStart.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTrckingStart.Location = New System.Drawing.Point(90, 326)
        Me.lblTrckingStart.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTrckingStart.Name = "lblTrckingStart"
        Me.lblTrckingStart.Size = New System.Drawing.Size(80, 16)
        Me.lblTrckingStart.TabIndex = 44
        Me.lblTrckingStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(6, 327)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(71, 13)
        Me.Label41.TabIndex = 43
        Me.Label41.Text = "TrackingStart"
        '
        'lblPextensions
        '
        Me.lblPextensions.BackColor = System.Drawing.SystemColors.Window
        Me.lblPextensions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPextensions.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPextensions.Location = New System.Drawing.Point(90, 311)
        Me.lblPextensions.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPextensions.Name = "lblPextensions"
        Me.lblPextensions.Size = New System.Drawing.Size(80, 16)
        Me.lblPextensions.TabIndex = 42
        Me.lblPextensions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 312)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(64, 13)
        Me.Label39.TabIndex = 41
        Me.Label39.Text = "pExtensions"
        '
        'lblMiscFlags
        '
        Me.lblMiscFlags.BackColor = System.Drawing.SystemColors.Window
        Me.lblMiscFlags.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMiscFlags.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblMiscFlags.Location = New System.Drawing.Point(90, 296)
        Me.lblMiscFlags.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMiscFlags.Name = "lblMiscFlags"
        Me.lblMiscFlags.Size = New System.Drawing.Size(80, 16)
        Me.lblMiscFlags.TabIndex = 40
        Me.lblMiscFlags.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 297)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(57, 13)
        Me.Label37.TabIndex = 39
        Me.Label37.Text = "Misc Flags"
        '
        'lblCpuType
        '
        Me.lblCpuType.BackColor = System.Drawing.SystemColors.Window
        Me.lblCpuType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCpuType.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCpuType.Location = New System.Drawing.Point(90, 281)
        Me.lblCpuType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCpuType.Name = "lblCpuType"
        Me.lblCpuType.Size = New System.Drawing.Size(80, 16)
        Me.lblCpuType.TabIndex = 38
        Me.lblCpuType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 282)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 13)
        Me.Label35.TabIndex = 37
        Me.Label35.Text = "CPU Type"
        '
        'lblDrivGlobLength
        '
        Me.lblDrivGlobLength.BackColor = System.Drawing.SystemColors.Window
        Me.lblDrivGlobLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDrivGlobLength.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDrivGlobLength.Location = New System.Drawing.Point(90, 266)
        Me.lblDrivGlobLength.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDrivGlobLength.Name = "lblDrivGlobLength"
        Me.lblDrivGlobLength.Size = New System.Drawing.Size(80, 16)
        Me.lblDrivGlobLength.TabIndex = 36
        Me.lblDrivGlobLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 267)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(79, 13)
        Me.Label33.TabIndex = 35
        Me.Label33.Text = "DrivglobLength"
        '
        'lblDrivGlobStart
        '
        Me.lblDrivGlobStart.BackColor = System.Drawing.SystemColors.Window
        Me.lblDrivGlobStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDrivGlobStart.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDrivGlobStart.Location = New System.Drawing.Point(90, 251)
        Me.lblDrivGlobStart.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDrivGlobStart.Name = "lblDrivGlobStart"
        Me.lblDrivGlobStart.Size = New System.Drawing.Size(80, 16)
        Me.lblDrivGlobStart.TabIndex = 34
        Me.lblDrivGlobStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 252)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 13)
        Me.Label31.TabIndex = 33
        Me.Label31.Text = "DrivglobStart"
        '
        'lblFsRamPercent
        '
        Me.lblFsRamPercent.BackColor = System.Drawing.SystemColors.Window
        Me.lblFsRamPercent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFsRamPercent.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFsRamPercent.Location = New System.Drawing.Point(90, 236)
        Me.lblFsRamPercent.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFsRamPercent.Name = "lblFsRamPercent"
        Me.lblFsRamPercent.Size = New System.Drawing.Size(80, 16)
        Me.lblFsRamPercent.TabIndex = 32
        Me.lblFsRamPercent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 237)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(79, 13)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "FSRamPercent"
        '
        'lblKernelFlags
        '
        Me.lblKernelFlags.BackColor = System.Drawing.SystemColors.Window
        Me.lblKernelFlags.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKernelFlags.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblKernelFlags.Location = New System.Drawing.Point(90, 221)
        Me.lblKernelFlags.Margin = New System.Windows.Forms.Padding(0)
        Me.lblKernelFlags.Name = "lblKernelFlags"
        Me.lblKernelFlags.Size = New System.Drawing.Size(80, 16)
        Me.lblKernelFlags.TabIndex = 30
        Me.lblKernelFlags.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 222)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(65, 13)
        Me.Label27.TabIndex = 29
        Me.Label27.Text = "Kernel Flags"
        '
        'lblFiles
        '
        Me.lblFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lblFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFiles.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFiles.Location = New System.Drawing.Point(90, 206)
        Me.lblFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(80, 16)
        Me.lblFiles.TabIndex = 28
        Me.lblFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 207)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(28, 13)
        Me.Label25.TabIndex = 27
        Me.Label25.Text = "Files"
        '
        'lblProfileOffset
        '
        Me.lblProfileOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblProfileOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProfileOffset.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblProfileOffset.Location = New System.Drawing.Point(90, 191)
        Me.lblProfileOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblProfileOffset.Name = "lblProfileOffset"
        Me.lblProfileOffset.Size = New System.Drawing.Size(80, 16)
        Me.lblProfileOffset.TabIndex = 26
        Me.lblProfileOffset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 192)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(67, 13)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Profile Offset"
        '
        'lblProfileLength
        '
        Me.lblProfileLength.BackColor = System.Drawing.SystemColors.Window
        Me.lblProfileLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProfileLength.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblProfileLength.Location = New System.Drawing.Point(90, 176)
        Me.lblProfileLength.Margin = New System.Windows.Forms.Padding(0)
        Me.lblProfileLength.Name = "lblProfileLength"
        Me.lblProfileLength.Size = New System.Drawing.Size(80, 16)
        Me.lblProfileLength.TabIndex = 24
        Me.lblProfileLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 177)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(72, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Profile Length"
        '
        'lblCopyOffset
        '
        Me.lblCopyOffset.BackColor = System.Drawing.SystemColors.Window
        Me.lblCopyOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyOffset.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCopyOffset.Location = New System.Drawing.Point(90, 161)
        Me.lblCopyOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCopyOffset.Name = "lblCopyOffset"
        Me.lblCopyOffset.Size = New System.Drawing.Size(80, 16)
        Me.lblCopyOffset.TabIndex = 22
        Me.lblCopyOffset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 162)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 13)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "Copy Offset"
        '
        'lblCopyEntries
        '
        Me.lblCopyEntries.BackColor = System.Drawing.SystemColors.Window
        Me.lblCopyEntries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyEntries.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCopyEntries.Location = New System.Drawing.Point(90, 146)
        Me.lblCopyEntries.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCopyEntries.Name = "lblCopyEntries"
        Me.lblCopyEntries.Size = New System.Drawing.Size(80, 16)
        Me.lblCopyEntries.TabIndex = 20
        Me.lblCopyEntries.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 147)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(66, 13)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Copy Entries"
        '
        'lblRamEnd
        '
        Me.lblRamEnd.BackColor = System.Drawing.SystemColors.Window
        Me.lblRamEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRamEnd.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRamEnd.Location = New System.Drawing.Point(90, 131)
        Me.lblRamEnd.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRamEnd.Name = "lblRamEnd"
        Me.lblRamEnd.Size = New System.Drawing.Size(80, 16)
        Me.lblRamEnd.TabIndex = 18
        Me.lblRamEnd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 132)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "RAM End"
        '
        'lblRamFree
        '
        Me.lblRamFree.BackColor = System.Drawing.SystemColors.Window
        Me.lblRamFree.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRamFree.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRamFree.Location = New System.Drawing.Point(90, 116)
        Me.lblRamFree.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRamFree.Name = "lblRamFree"
        Me.lblRamFree.Size = New System.Drawing.Size(80, 16)
        Me.lblRamFree.TabIndex = 16
        Me.lblRamFree.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "RAM Free"
        '
        'lblRamStart
        '
        Me.lblRamStart.BackColor = System.Drawing.SystemColors.Window
        Me.lblRamStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRamStart.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRamStart.Location = New System.Drawing.Point(90, 101)
        Me.lblRamStart.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRamStart.Name = "lblRamStart"
        Me.lblRamStart.Size = New System.Drawing.Size(80, 16)
        Me.lblRamStart.TabIndex = 14
        Me.lblRamStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "RAM Start"
        '
        'lblModules
        '
        Me.lblModules.BackColor = System.Drawing.SystemColors.Window
        Me.lblModules.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblModules.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblModules.Location = New System.Drawing.Point(90, 86)
        Me.lblModules.Margin = New System.Windows.Forms.Padding(0)
        Me.lblModules.Name = "lblModules"
        Me.lblModules.Size = New System.Drawing.Size(80, 16)
        Me.lblModules.TabIndex = 12
        Me.lblModules.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Modules"
        '
        'lblPhysLast
        '
        Me.lblPhysLast.BackColor = System.Drawing.SystemColors.Window
        Me.lblPhysLast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPhysLast.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPhysLast.Location = New System.Drawing.Point(90, 71)
        Me.lblPhysLast.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPhysLast.Name = "lblPhysLast"
        Me.lblPhysLast.Size = New System.Drawing.Size(80, 16)
        Me.lblPhysLast.TabIndex = 10
        Me.lblPhysLast.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Phys. Last"
        '
        'lblPhysFirst
        '
        Me.lblPhysFirst.BackColor = System.Drawing.SystemColors.Window
        Me.lblPhysFirst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPhysFirst.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPhysFirst.Location = New System.Drawing.Point(90, 56)
        Me.lblPhysFirst.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPhysFirst.Name = "lblPhysFirst"
        Me.lblPhysFirst.Size = New System.Drawing.Size(80, 16)
        Me.lblPhysFirst.TabIndex = 8
        Me.lblPhysFirst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Phys. First"
        '
        'lblDllLast
        '
        Me.lblDllLast.BackColor = System.Drawing.SystemColors.Window
        Me.lblDllLast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDllLast.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDllLast.Location = New System.Drawing.Point(90, 41)
        Me.lblDllLast.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDllLast.Name = "lblDllLast"
        Me.lblDllLast.Size = New System.Drawing.Size(80, 16)
        Me.lblDllLast.TabIndex = 6
        Me.lblDllLast.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "DLL Last"
        '
        'lblDllFirst
        '
        Me.lblDllFirst.BackColor = System.Drawing.SystemColors.Window
        Me.lblDllFirst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDllFirst.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDllFirst.Location = New System.Drawing.Point(90, 26)
        Me.lblDllFirst.Name = "lblDllFirst"
        Me.lblDllFirst.Size = New System.Drawing.Size(80, 16)
        Me.lblDllFirst.TabIndex = 4
        Me.lblDllFirst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerMain
        '
        Me.timerMain.Interval = 1000
        '
        'frm_portXip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(830, 555)
        Me.Controls.Add(Me.gbRomHeader)
        Me.Controls.Add(Me.txtWin)
        Me.Controls.Add(Me.btnMap)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_portXip"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XIP Rebuilder"
        Me.gbRomHeader.ResumeLayout(False)
        Me.gbRomHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnMap As System.Windows.Forms.Button
    Friend WithEvents txtWin As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbRomHeader As System.Windows.Forms.GroupBox
    Friend WithEvents lblDllFirst As System.Windows.Forms.Label
    Friend WithEvents lblRamStart As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblModules As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPhysLast As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblPhysFirst As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDllLast As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblKernelFlags As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblProfileOffset As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblProfileLength As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblCopyOffset As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblCopyEntries As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblRamEnd As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblRamFree As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblCpuType As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblDrivGlobLength As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblDrivGlobStart As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblFsRamPercent As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblTrackingLength As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents lblTrckingStart As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents lblPextensions As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents lblMiscFlags As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblHdrAddress As System.Windows.Forms.Label
    Friend WithEvents timerMain As System.Windows.Forms.Timer
End Class
