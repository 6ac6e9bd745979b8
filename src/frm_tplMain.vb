' A dialog that assembles a ROM image from a partition template, an uncompressed XIP, an IMGFS
' image and an optional UL file, then writes the result next to the template. The caller sets the
' path properties and calls Read, which loads the three images, fills the controls and grids
' through RefreshFormData, and enables the build button. btnOK_Click pushes the user's choices
' back into the XIP header, writes and optionally compresses the XIP, and streams the MBR and
' every partition into one file. It can also add a checksum, append a FAT32 area and copy the
' result to the root folder. Two timers can start the build on their own after a countdown and
' close the form after it.
Imports System.IO

Public Class frm_tplMain

#Region "Variables"
    ''' <summary>
    ''' Version text made of tab-separated fields, exposed read-only through Version.
    ''' </summary>
    Private mVersion As String = "ROM Builder" & vbTab & "V1.0.21" & vbTab & "23.04.2010"
    Private ROM1 As RomClass
    Private UL1 As XipClass
    Private XIP1 As XipClass
    Private IMGFS1 As ImgfsClass
    ''' <summary>
    ''' Paths the caller must set through the properties below before calling Read, because Read and
    ''' the build use them directly.
    ''' </summary>
    Private _pathRoot As String
    Private _pathBuild As String
    Private _pathTpl As String
    Private _pathUl As String
    Private _pathXipCompr As String
    Private _pathXipUncompr As String
    Private _pathImgfs As String
    ''' <summary>
    ''' Seconds left before timerStart triggers the build; any control change stops this countdown.
    ''' </summary>
    Private startCount As Integer = 0
    ''' <summary>
    ''' Seconds left before timerMain closes the form after a successful build.
    ''' </summary>
    Private timerCount As Integer = 0
#End Region

#Region "Properties"
    Public ReadOnly Property Version() As String
        Get
            Return mVersion
        End Get
    End Property

    Public Property pathRoot() As String
        Get
            Return _pathRoot
        End Get
        Set(ByVal value As String)
            _pathRoot = value
        End Set
    End Property

    Public Property pathBuild() As String
        Get
            Return _pathBuild
        End Get
        Set(ByVal value As String)
            _pathBuild = value
        End Set
    End Property

    Public Property pathTpl() As String
        Get
            Return _pathTpl
        End Get
        Set(ByVal value As String)
            _pathTpl = value
        End Set
    End Property

    Public Property pathUL() As String
        Get
            Return _pathUl
        End Get
        Set(ByVal value As String)
            _pathUl = value
        End Set
    End Property

    Public Property pathXipCompr As String
        Get
            Return _pathXipCompr
        End Get
        Set(ByVal value As String)
            _pathXipCompr = value
        End Set
    End Property

    Public Property pathXipUncompr() As String
        Get
            Return _pathXipUncompr
        End Get
        Set(ByVal value As String)
            _pathXipUncompr = value
        End Set
    End Property

    Public Property pathImgfs() As String
        Get
            Return _pathImgfs
        End Get
        Set(ByVal value As String)
            _pathImgfs = value
        End Set
    End Property

#End Region

#Region "Routines"
    Private Sub CheckValues()
        ' A build is possible only once Read has loaded a template.
        btnOK.Enabled = (ROM1 IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the partition, flash region and IMGFS grids and the ROM size label from the loaded
    ''' objects. Every grid is cleared first, so it is safe to call repeatedly.
    ''' </summary>
    Private Sub RefreshFormData()

        Dim color1 As Color = Color.FromKnownColor(KnownColor.Window)
        Dim i, j As Integer
        With grdPTable
            .Rows.Clear()
            ' The partition grid always has four rows, and partition i of the template goes to row
            ' i - 1.
            .Rows.Add(4)
        End With

        If ROM1 Is Nothing Then
            ' Without a template, the partition and flash-region tables are skipped, but the IMGFS
            ' grid and ROM size label are still refreshed below.
            GoTo ExitSub
        End If

        With ROM1
            For i = 1 To .partCount
                If .partType(i) <> RomPartTypes.None Then
                    ' The XIP partition row is painted yellow when the template holds it
                    ' compressed; other rows are reset to the window colour so no colour is left
                    ' over from an earlier refresh.
                    If i = .IndexXip And .XipIsCompressed Then
                        color1 = Color.Yellow
                    Else
                        color1 = Color.FromKnownColor(KnownColor.Window)
                    End If

                    For j = 0 To 11
                        grdPTable(j, i - 1).Style.BackColor = color1
                    Next

                    ' An invalid partition entry turns columns 5 through 11 (the start/end
                    ' geometry values and the entry text) red, on top of the row colour.
                    If Not .partValid(i) Then
                        For j = 5 To 11
                            grdPTable(j, i - 1).Style.BackColor = Color.Red
                        Next
                    End If

                    grdPTable(0, i - 1).Value = .partTypeText(i)
                    ' Absolute start address in the image, shown as 8 hex digits; for example,
                    ' MbrStart 0, 2048 sectors before and 512-byte sectors give offset 1048576,
                    ' shown as 00100000.
                    grdPTable(1, i - 1).Value = HexSTR(CUInt(.MbrStart + .partSectBefore(i) * .SectorSize), 8, True)
                    grdPTable(2, i - 1).Value = (.partSectCount(i) * .SectorSize)
                    grdPTable(3, i - 1).Value = .partSectBefore(i)
                    grdPTable(4, i - 1).Value = .partSectCount(i)
                    grdPTable(5, i - 1).Value = .partStCylUnpacked(i)
                    grdPTable(6, i - 1).Value = .partStHead(i)
                    grdPTable(7, i - 1).Value = .partStSectUnpacked(i)
                    grdPTable(8, i - 1).Value = .partEnCylUnpacked(i)
                    grdPTable(9, i - 1).Value = .partEnHead(i)
                    grdPTable(10, i - 1).Value = .partEnSectUnpacked(i)
                    grdPTable(11, i - 1).Value = .partEntryText(i)
                End If
            Next

            grdFlashReg.Rows.Clear()
            grdFlashReg.Rows.Add(CInt(.FlashRegionEntriesQty))
            For i = 0 To .FlashRegionEntriesQty - 1
                grdFlashReg(0, i).Value = .FlashRegionTypeText(i)

                ' A logical block count of UInt32.MaxValue is shown as MAX, both here and in the
                ' total-size column, instead of a number.
                If .FlashRegionLogBlocks(i) = UInt32.MaxValue Then
                    grdFlashReg(1, i).Value = "MAX"
                Else
                    grdFlashReg(1, i).Value = .FlashRegionLogBlocks(i)
                End If

                grdFlashReg(2, i).Value = .FlashRegionBytesPerBlock(i)
                grdFlashReg(3, i).Value = .FlashRegionSectorsPerBlock(i)
                If .FlashRegionLogBlocks(i) = UInt32.MaxValue Then
                    grdFlashReg(4, i).Value = "MAX"
                Else
                    grdFlashReg(4, i).Value = .FlashRegionBytesPerBlock(i) * .FlashRegionLogBlocks(i)
                End If

            Next

        End With

ExitSub:

        With grdImgfs
            .Rows.Clear()
            .Rows.Add(4)
            .Item(0, 0).Value = "Boot-сектор"
            .Item(0, 1).Value = "Сжатие"
            .Item(0, 2).Value = "Пустых секторов"
            .Item(0, 3).Value = "Свободно (Кб)"
            If Not (IMGFS1 Is Nothing) Then
                .Item(1, 0).Value = HexSTR(IMGFS1.FirstHeaderBlockOffset, 4, True)
                .Item(1, 1).Value = IMGFS1.CompressionType
                .Item(1, 2).Value = IMGFS1.FreeSectorsCount
                .Item(1, 3).Value = (IMGFS1.FreeSectorsCount * IMGFS1.FirstHeaderBlockOffset) \ 1024
            End If

        End With

        ' GetRomFileSize is tested as a Boolean, so a size of zero leaves the label empty; any
        ' other size is shown.
        If ROM1 IsNot Nothing AndAlso ROM1.GetRomFileSize() Then
            lblRomFile.Text = ROM1.GetRomFileSize()
        Else
            lblRomFile.Text = ""
        End If

        Me.Refresh()

    End Sub
#End Region

#Region "Form events"

    ''' <summary>
    ''' The copy-to-root checkbox starts from the stored setting, and the grids are drawn even
    ''' before Read has run.
    ''' </summary>
    Private Sub frm_tplMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkCopyToRoot.Checked = Settings.OsBuilder.RomCopyToRoot
        RefreshFormData()
        grdPTable.Focus()
    End Sub

    Private Sub frm_tplMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' A negative start timer disables the auto-build; zero is raised to 1, so the build fires
        ' on the first tick.
        If Settings.OsBuilder.TimerRomStart >= 0 Then
            startCount = Settings.OsBuilder.TimerRomStart
            If Settings.OsBuilder.TimerRomStart = 0 Then
                startCount = 1
            End If
            timerStart.Enabled = True
        Else
            Exit Sub
        End If
    End Sub

    Private Sub frm_tplMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub mnu_fileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

    ''' <summary>
    ''' Loads the template, XIP and IMGFS from the path fields and adds the IMGFS file as a
    ''' partition. It then sets every option control from the XIP header and settings, picks the
    ''' output file name, and refreshes the grids. Later code assumes the three objects are loaded
    ''' without error, because XIP1 and ROM1 are used with no null check.
    ''' </summary>
    Friend Sub Read()
        Dim tmp As String

        ROM1 = Nothing
        ROM1 = RomClass.Read(_pathTpl)
        XIP1 = XipClass.Read(_pathXipUncompr)
        IMGFS1 = ImgfsClass.Read(_pathImgfs)

        ROM1.partAdd(RomPartTypes.ImgFs, _pathImgfs, 0)

        'Проверяем наличие файла UL
        If _pathUl <> "" Then
            ' The UL header replaces the XIP header only when the extended ROM size equals the ROM
            ' size on an Intel PXA270 XIP and the UL file is valid.
            UL1 = XipClass.Read(_pathUl)
            If XIP1.nkRomExtSize = XIP1.nkRomSize And XIP1.IsIntelPXA270 And Not UL1.IsInvalid Then
                XIP1.nkHeader = UL1.nkHeader
            End If
        End If

        ' Page pool controls are disabled when the XIP has no page pool. Otherwise the pool counts
        ' as disabled if the setting is UInt32.MaxValue, the XIP already marks it disabled, or the
        ' disable setting is on. Failing those, a non-negative setting is used, else the XIP's own
        ' size in MB, both capped at 64.
        If XIP1.pp064present = False Then
            udPagePoolStd.Enabled = False
            chkDisablePP.Enabled = False
        Else
            If Settings.OsBuilder.DefaultPagePool = UInt32.MaxValue Or XIP1.pp064IsDisabled = True Then
                ' Checking the box runs chkDisablePP_CheckedChanged, which also zeroes and
                ' disables the page pool spinners.
                chkDisablePP.Checked = True
            ElseIf Settings.OsBuilder.DisablePagePool Then
                chkDisablePP.Checked = True
            Else
                If Settings.OsBuilder.DefaultPagePool >= 0 Then
                    If Settings.OsBuilder.DefaultPagePool > 64 Then
                        udPagePoolStd.Value = 64
                    Else
                        udPagePoolStd.Value = Settings.OsBuilder.DefaultPagePool
                    End If
                Else
                    If (XIP1.pp064Size \ (1024 * 1024)) > 64 Then
                        udPagePoolStd.Value = 64
                    Else
                        ' Integer division turns bytes into whole MB; for example, a page pool of
                        ' 33554432 bytes gives 32.
                        udPagePoolStd.Value = XIP1.pp064Size \ (1024 * 1024)
                    End If
                End If
            End If
        End If

        ' The date picker is usable only when the XIP carries a date. It starts at today, while
        ' the date found in the header is shown next to it.
        dtPicker.Enabled = (XIP1.nkRomDateText <> "")
        If XIP1.nkRomDateText <> "" Then
            dtPicker.Value = DateTime.Today
            txtDateNk.Text = XIP1.nkRomDate.ToShortDateString
        End If

        If XIP1.nkDeviceName <> "" Then
            Me.Text += " " & "(" & XIP1.nkDeviceName & ")"
        End If

        txtVersion.Enabled = (XIP1.nkRomVersion <> "")
        ' The version text box is limited to the length of the version field in the header.
        txtVersion.MaxLength = XIP1.nkRomVerLen
        If (XIP1.nkRomVersion <> "") Then
            txtVersion.Text = XIP1.nkRomVersion
        End If

        ' The extended ROM size and CPU speed controls appear only for Intel PXA270 images.
        udExtrom.Visible = XIP1.IsIntelPXA270
        lblExtrom.Visible = XIP1.IsIntelPXA270
        lblExtromMb.Visible = XIP1.IsIntelPXA270
        lblCPU.Visible = XIP1.IsIntelPXA270
        cmbCPU.Visible = XIP1.IsIntelPXA270
        lblCPUMhz.Visible = XIP1.IsIntelPXA270
        lblRomFree.Text = ""

        ' The output file name starts at a default and is replaced by device-specific names, and
        ' at the end by the name in settings, which takes precedence over all of them.
        cmbFile.SelectedItem = "ROM.nb0"

        If XIP1.IsIntelPXA270 = True Then
            Select Case XIP1.nkDeviceName.ToUpper
                Case "ASUS P750"
                    cmbFile.SelectedItem = "PegasusP.nb0"
                Case "ASUS P525"
                    cmbFile.SelectedItem = "ROMGalaxy.nb0"
                Case "ASUS P535", "ASUS GALAXY II"
                    cmbFile.SelectedItem = "GalaxyII.nb0"
            End Select

            lblPP128.Visible = XIP1.pp128Present
            udPagePool128.Visible = XIP1.pp128Present

            If XIP1.pp128Present = True Then
                udPagePool128.Value = XIP1.pp128Size \ (1024 * 1024)
            End If

            udExtrom.Value = (XIP1.nkRomExtSize \ (1024 * 1024))
            ' The ROM size in the XIP header is set from the template's ROM file size.
            XIP1.nkRomSize = ROM1.GetRomFileSize()

            'Выбираем CPU speed
            cmbCPU.Enabled = (cmbCPU.Items.Contains(XIP1.nkRomCpuSpeed))

            If cmbCPU.Enabled = True Then
                cmbCPU.SelectedItem = XIP1.nkRomCpuSpeed
            End If
            If Not (XIP1.nkRomUserSize = 0) Then
                lblRomFree.Text = XIP1.nkRomUserSize
            End If
        End If


        If XIP1.IsQualcommHTC = True Then
            ' For this image type, the free-space label shows the FAT partition size in bytes
            ' (sector count times sector size).
            lblRomFree.Text = ROM1.partSectCount(ROM1.IndexFATFS) * ROM1.SectorSize
            cmbFile.SelectedItem = "os-new.nb.payload"
        End If

        If XIP1.nkDeviceName = "ASUS P526" Then
            cmbFile.SelectedItem = "ROMGalaxy.nb0"
        End If

        If Settings.OsBuilder.RomFileName <> "" Then
            ' The settings name is matched against the list ignoring case; if none matches, it is
            ' added to the list and selected.
            For Each tmp In cmbFile.Items
                If tmp.ToUpper = Settings.OsBuilder.RomFileName.ToUpper Then
                    cmbFile.SelectedItem = tmp
                    GoTo END_OF_RomFileName
                End If
            Next
            cmbFile.Items.Add(Settings.OsBuilder.RomFileName)
            cmbFile.SelectedItem = Settings.OsBuilder.RomFileName
        End If
END_OF_RomFileName:

        RefreshFormData()
        CheckValues()

    End Sub


#Region "Events"
    ''' <summary>
    ''' Every option change below stops the auto-build countdown and resets the button caption, so a
    ''' build started by the timer never uses half-edited values.
    ''' </summary>
    Private Sub txtVersion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersion.TextChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub dtPicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtPicker.ValueChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub udPagePoolStd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udPagePoolStd.ValueChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub udPagePool128_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udPagePool128.ValueChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub chkDisablePP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisablePP.CheckedChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
        ' Disabling the page pool zeroes and locks both spinners; the build then writes
        ' UInt32.MaxValue as the pool size.
        udPagePoolStd.Enabled = Not chkDisablePP.Checked
        udPagePool128.Enabled = Not chkDisablePP.Checked
        If chkDisablePP.Checked = True Then
            udPagePoolStd.Value = 0
            udPagePool128.Value = 0
        End If
    End Sub

    Private Sub udExtrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udExtrom.ValueChanged
        If XIP1 IsNot Nothing Then
            If XIP1.IsIntelPXA270 AndAlso XIP1.nkRomUserSize > 0 Then

                ' The header is updated only when the MB value really differs; for example, 16
                ' becomes 16 * 1048576 = 16777216 bytes, and the label then shows the recomputed
                ' user size.
                If (XIP1.nkRomExtSize \ (1024 * 1024)) <> udExtrom.Value Then
                    XIP1.nkRomExtSize = CType(udExtrom.Value * (1024 * 1024), UInt32)
                    lblRomFree.Text = XIP1.nkRomUserSize
                End If
            End If
        End If
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub cmbCPU_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCPU.SelectedIndexChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        timerStart.Enabled = False
        btnOK.Text = "Сборка"
    End Sub

    ''' <summary>
    ''' Runs the build, or closes the form when the caption starts with OK after a finished build.
    ''' It applies the options to the XIP header, writes the XIP, creates the output file, and
    ''' writes the MBR and each partition at its sector offset. It then adds the PXA270 checksum,
    ''' handles FAT32 and copies to root. On an exception it shows the message and closes the
    ''' stream; only Cancel is re-enabled.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim RomFile As FileStream
        Dim i As Integer
        Dim bwr As BinaryWriter
        Dim FullName As String
        Dim crc As UInt32
        Dim FreeBytes As UInt32
        Dim Fat32Path As String
        Dim FilePath As String
        Dim MainQuestion As String
        Dim ex1 As Exception

        timerStart.Enabled = False
        startCount = 0

        ' After a successful build the caption is OK or OK (n), so the same button closes the
        ' dialog with an OK result.
        If btnOK.Text.StartsWith("OK") Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If

        If dtPicker.Enabled Then
            XIP1.nkRomDate = dtPicker.Value
        End If

        If txtVersion.Enabled Then
            XIP1.nkRomVersion = txtVersion.Text
        End If

        ' Without a page pool, the page pool size is left unchanged; when disabled it becomes
        ' UInt32.MaxValue, otherwise MB times 1048576 (for example, 32 gives 33554432).
        If XIP1.pp064present = False Then GoTo WITHOUT_PP4
        If chkDisablePP.Checked Then
            XIP1.pp064Size = UInt32.MaxValue
        Else
            If udPagePoolStd.Enabled Then
                XIP1.pp064Size = udPagePoolStd.Value * (1024 * 1024)
            End If
        End If

WITHOUT_PP4:

        'Block FORM
        btnCancel.Enabled = False
        ' Both buttons stay locked while writing; only success or the error path unlocks one of
        ' them.
        btnOK.Enabled = False

        'Clear TXTLOG
        txtlog.Clear()
        txtlog.Visible = True

        If XIP1.IsIntelPXA270 = True Then
            If XIP1.pp128Present = True Then
                If chkDisablePP.Checked Then
                    XIP1.pp128Size = UInt32.MaxValue
                Else
                    XIP1.pp128Size = udPagePool128.Value * (1024 * 1024)
                End If
            End If
            ' The CPU speed is taken from the combo even when it is disabled.
            XIP1.nkRomCpuSpeed = cmbCPU.SelectedItem
        End If

        Try

            'Update  compressed/uncompressed XIP Section Header
            XIP1.WriteData(_pathXipUncompr)

            ' A compressed template needs the XIP recompressed and registered as a partition. For
            ' PXA270 with a valid UL, the updated header is copied into the UL file at its section
            ' 0 start; an uncompressed PXA270 XIP gets the header written into itself.
            If ROM1.XipIsCompressed Then
                XipClass.Compress(_pathXipUncompr, "", ROM1.SRPXHeader, "xip_cmp.bin")

                ROM1.partAdd(RomPartTypes.XipCompressed, _pathXipCompr, 0)

                If XIP1.IsIntelPXA270 AndAlso UL1 IsNot Nothing AndAlso Not UL1.IsInvalid Then
                    XIP1.nkRomSize = ROM1.GetRomFileSize
                    WriteBytesToFile(_pathUl, XIP1.nkHeader, UL1.nkSection0Start)
                End If
            Else
                If XIP1.IsIntelPXA270 Then
                    WriteBytesToFile(_pathXipUncompr, XIP1.nkHeader, XIP1.nkSection0Start)
                End If
            End If

            'UL/XIP.BIN/IMAGEFS.BIN
            For i = 1 To ROM1.partCount
                ' Partition file names are remapped to the current paths; the XipCompressed type
                ' receives the uncompressed XIP path when the template is not compressed.
                Select Case ROM1.partType(i)
                    Case RomPartTypes.KernelLoader
                        ROM1.partFileName(i) = _pathUl
                    Case RomPartTypes.XipCompressed
                        If ROM1.XipIsCompressed Then
                            ROM1.partFileName(i) = _pathXipCompr
                        Else
                            ROM1.partFileName(i) = _pathXipUncompr
                        End If
                    Case RomPartTypes.ImgFs
                        ROM1.partFileName(i) = _pathImgfs
                    Case Else
                        'pass
                End Select
            Next

            'Name the ROM file
            FullName = IO.Path.Combine(IO.Path.GetDirectoryName(_pathTpl), cmbFile.SelectedItem)

            ' Any existing output file is deleted before it is created anew.
            If IO.File.Exists(FullName) Then
                IO.File.Delete(FullName)
            End If

            'Open the file for read/write access
            RomFile = File.Open(FullName, FileMode.Create, FileAccess.ReadWrite)

            'Write MBR and partition table
            ROM1.WriteMBR(RomFile, 0)

            'Write other partitions (UL/XIP/IMAGEFS)
            For i = 1 To ROM1.partCount
                ' Only partitions with a type and a file name are written. Each partition's whole
                ' area is first filled with 0xFF so unused space is blank, then the file is copied
                ' at sector offset times sector size.
                If (ROM1.partType(i) = RomPartTypes.None Or ROM1.partFileName(i) = "") = False Then

                    txtlog.AppendText("Запись раздела " + ROM1.partTypeText(i) + "...")
                    Me.Refresh()

                    'Fill part with 0xFF
                    FillBytes(RomFile, ROM1.partSectBefore(i) * ROM1.SectorSize, ROM1.partSectCount(i) * ROM1.SectorSize, CType(&HFF, Byte))

                    'Copy file to part
                    CopyFile(ROM1.partFileName(i), RomFile, ROM1.partSectBefore(i) * ROM1.SectorSize)

                    txtlog.AppendText("Ok." + vbCrLf)
                    Me.Refresh()
                End If
            Next

            Me.Refresh()

            If XIP1.IsIntelPXA270 Then
                txtlog.AppendText("Коррекция контрольной суммы...")
                ' The last 4 bytes are cleared and the CRC32 of the file is written back there.
                ' This happens before any FAT32 area is appended, so that area is outside the
                ' checksum.
                ClearCRC(RomFile, RomFile.Length - 4, 0)
                RomFile.Flush()
                crc = CalcCRC32(RomFile, 0, 0)
                bwr = New BinaryWriter(RomFile)
                bwr.BaseStream.Position = RomFile.Length - 4
                bwr.Write(crc)
                bwr.Flush()

                txtlog.AppendText("Ok." & vbCrLf)
            End If

            'Write empty FAT32 partition or copy FAT32 partition
            If ROM1.IndexFATFS > 0 Then
                ' FAT32 actions are 0 or 3 to do nothing, 1 to append an empty 0xFF area the size
                ' of the FAT partition, and 2 to append a file from settings.
                Select Case Settings.OsBuilder.RomFat32Action
                    Case 0, 3
                        'no actions
                    Case 1
                        'empty partition
                        FreeBytes = ROM1.partSectCount(ROM1.IndexFATFS) * ROM1.SectorSize
                        txtlog.AppendText("Запись пустого раздела FAT32 (" & FreeBytes & " байт)...")
                        FillFile(RomFile, RomFile.Length, FreeBytes, CType(&HFF, Byte))
                        txtlog.AppendText("Ok" & vbCrLf)
                    Case 2
                        'copy partition
                        Fat32Path = Settings.OsBuilder.RomFat32FilePath
                        ' Quotes are removed from the settings path, and a leading dot is replaced
                        ' by the root path; for example, .\fat.bin becomes the root path followed
                        ' by \fat.bin.
                        Fat32Path = Trim(Fat32Path.Replace("""", ""))
                        txtlog.AppendText("Копирование раздела FAT32 из " & Fat32Path & "...")
                        If Fat32Path.StartsWith(".") Then
                            Fat32Path = _pathRoot & Fat32Path.Substring(1)
                        End If
                        CopyFile(Fat32Path, RomFile, RomFile.Length)
                        txtlog.AppendText("Ok" & vbCrLf)
                End Select
            End If

            bwr = Nothing
            RomFile.Close()
            RomFile = Nothing

            'Done. Write log, clear image
            txtlog.AppendText("Сборка файла " & cmbFile.SelectedItem & " завершена успешно." & vbCrLf)
            Me.Refresh()

            ' The loaded images are released after a build, so a new build needs Read again; the
            ' button then only closes the form.
            ROM1 = Nothing
            XIP1 = Nothing
            UL1 = Nothing
            IMGFS1 = Nothing

            If chkCopyToRoot.Checked Then
                FilePath = IO.Path.Combine(_pathRoot, cmbFile.SelectedItem)
                If IO.File.Exists(FilePath) = True Then
                    MainQuestion = "Перезаписать файл " & cmbFile.SelectedItem & " в корневой папке?"

                    ' If the user declines to overwrite, the copy is skipped. If they accept, the
                    ' file's attributes are reset to Normal so the copy can overwrite it.
                    If MessageBox.Show(MainQuestion, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        IO.File.SetAttributes(FilePath, FileAttributes.Normal)
                    Else
                        GoTo MAIN_FINAL
                    End If
                End If
                txtlog.AppendText("Копирование файла " & cmbFile.SelectedItem & " в корневую папку...")
                Me.Refresh()
                IO.File.Copy(FullName, FilePath, True)
                txtlog.AppendText("Ok." & vbCrLf)
            End If

            'Final
MAIN_FINAL:
            btnOK.Text = "OK"
            ' A negative end timer leaves the form open with an OK button. Zero closes it at once,
            ' and a positive value starts the close countdown.
            If Settings.OsBuilder.TimerRomEnd >= 0 Then
                If Settings.OsBuilder.TimerRomEnd = 0 Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                    Exit Sub
                End If
                timerCount = Settings.OsBuilder.TimerRomEnd
                btnOK.Text = "OK" & " (" & timerCount & ")"
                timerMain.Enabled = True
            End If
            btnOK.Enabled = True

        Catch ex1
            ' On failure the build button stays disabled, and only Cancel is re-enabled after the
            ' stream is closed.
            MessageBox.Show(ex1.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo UNSUCC1
        End Try

        Exit Sub
UNSUCC1:

        bwr = Nothing
        If RomFile IsNot Nothing Then RomFile.Close()
        RomFile = Nothing
        btnCancel.Enabled = True

    End Sub

    ''' <summary>
    ''' Stops both countdowns and releases the loaded images before closing with a Cancel result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        timerStart.Enabled = False
        timerMain.Enabled = False
        startCount = 0
        timerCount = 0
        ROM1 = Nothing
        XIP1 = Nothing
        UL1 = Nothing
        IMGFS1 = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Shows the remaining count, then decrements it and triggers the build at zero. For example, a
    ''' start of 3 shows (3), (2) and (1) on three ticks, and the third tick starts the build.
    ''' </summary>
    Private Sub timerStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStart.Tick
        If timerStart.Enabled = False Then
            btnOK.Text = "Сборка"
            startCount = 0
            Exit Sub
        End If

        btnOK.Text = "Сборка" & " (" & startCount & ")"

        startCount -= 1

        If startCount <= 0 Then
            btnOK.Text = "Сборка"
            timerStart.Enabled = False
            btnOK_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form with an OK result when the count reaches zero after it is decremented. For
    ''' example, a count of 2 shows OK (2) and then OK (1), and the second tick closes the form.
    ''' </summary>
    Private Sub timerMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerMain.Tick
        If timerMain.Enabled = False Then
            Exit Sub
        End If

        btnOK.Text = "OK" & " (" & timerCount & ")"

        timerCount -= 1

        If timerCount = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
