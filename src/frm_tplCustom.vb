' A Windows Forms dialog that opens a ROM image, unpacks its UL, XIP and IMGFS partitions into a
' TEMP\TPL work folder, lets the user edit XIP header values and partition choices, and writes a
' new image. ROM1, UL1, XIP1 and IMGFS1 describe the opened file, while ROM2 and IMGFS2 describe
' the layout that is saved. RebuildRom derives ROM2 from ROM1 and the current control choices, and
' RefreshFormData shows ROM2 and IMGFS2 in the grids. pathRoot must be set before a file is
' opened, because every work path comes from it. Opening runs extract, read, rebuild and refresh
' in that order, and saving patches XIP1 from the controls before writing each partition file at
' its sector offset.
Imports System.IO

Public Class frm_tplCustom

    Private _pathTemp As String
    Private _pathTempTpl As String
    Private _pathRoot As String
    Private _pathTpl As String
    Private _pathUl As String
    Private _pathUlEmpty As String
    Private _pathXipCompr As String
    Private _pathXipUncompr As String
    Private _pathXipComprExt As String
    Private _pathXipUncomprExt As String
    Private _pathImgfsOld As String
    Private _pathImgfsNew As String

    ''' <summary>
    ''' ROM1 and the objects read beside it hold the opened image; ROM2 and IMGFS2 are rebuilt from
    ''' them and the controls, and only they decide what Save writes.
    ''' </summary>
    Private ROM1 As RomClass 'исходное
    Private UL1 As XipClass
    Private XIP1 As XipClass
    Private IMGFS1 As ImgfsClass
    Private ROM2 As RomClass ' модифицированное
    Private IMGFS2 As ImgfsClass

    ''' <summary>
    ''' The caption captured in Load, so the device-name suffix is always added to the bare title
    ''' and does not stack when another image is opened.
    ''' </summary>
    Private fTitle As String
    ''' <summary>
    ''' Set while an image is being opened so SelectedIndexChanged handlers fired by code-side
    ''' selections skip RebuildRom; the open routine rebuilds once at the end instead.
    ''' </summary>
    Private isOpening As Boolean = False

    ''' <summary>
    ''' Setting the root recomputes every work path, so all temporary files live under
    ''' &lt;root&gt;\TEMP\TPL; changing it after opening points later reads and writes at a
    ''' different folder.
    ''' </summary>
    Public Property pathRoot() As String
        Get
            Return _pathRoot
        End Get
        Set(ByVal value As String)
            _pathRoot = value
            _pathTemp = IO.Path.Combine(_pathRoot, "TEMP")
            _pathTempTpl = IO.Path.Combine(_pathTemp, "TPL")
            _pathUl = IO.Path.Combine(_pathTempTpl, "UL.bin")
            _pathUlEmpty = IO.Path.Combine(_pathTempTpl, "UL_empty.bin")
            _pathXipCompr = IO.Path.Combine(_pathTempTpl, "xip_cmp.bin") 'сжатый
            _pathXipUncompr = IO.Path.Combine(_pathTempTpl, "xip_new.bin") 'не сжатый
            _pathXipComprExt = IO.Path.Combine(_pathTempTpl, "xip_cmp_ext.bin") 'сжатый
            _pathXipUncomprExt = IO.Path.Combine(_pathTempTpl, "xip_new_ext.bin") 'не сжатый
            _pathImgfsOld = IO.Path.Combine(_pathTempTpl, "imgfs.bin")
            _pathImgfsNew = IO.Path.Combine(_pathTempTpl, "imgfs_new.bin")
        End Set
    End Property

    ''' <summary>
    ''' Enables controls from what is loaded: the UL choice only when ROM1 has a UL partition
    ''' (IndexUL above 0), the compression choice only when IMGFS1 was read, and Save only once ROM1
    ''' exists.
    ''' </summary>
    Private Sub CheckValues()
        cmbNB0UL.Enabled = If(ROM1 IsNot Nothing AndAlso ROM1.IndexUL > 0, True, False)
        chkXipFile.Enabled = ROM1 IsNot Nothing
        cmbImgfsCompression.Enabled = If(IMGFS1 IsNot Nothing, True, False)
        mnu_FileSaveAs.Enabled = ROM1 IsNot Nothing
    End Sub

    ''' <summary>
    ''' Fills the partition, flash-region and IMGFS grids from ROM2 and IMGFS2, so it must run after
    ''' RebuildRom to show the current layout.
    ''' </summary>
    Private Sub RefreshFormData()

        Dim clr As Color = Color.FromKnownColor(KnownColor.Window)
        Dim r, c As Integer
        grdPTable.Rows.Clear()
        ' The partition grid always gets four rows, and partition r goes to row r - 1; partitions
        ' of type 0 leave their row blank.
        grdPTable.Rows.Add(4)

        If ROM2 IsNot Nothing Then
            With ROM2
                For r = 1 To .partCount
                    If .partType(r) = 0 Then Continue For
                    ' A compressed XIP partition is painted yellow across all twelve columns, and
                    ' an invalid entry then has its CHS and entry columns 5 to 11 overpainted red.
                    If r = .IndexXip And .XipIsCompressed Then
                        clr = Color.Yellow
                    Else
                        clr = Color.FromKnownColor(KnownColor.Window)
                    End If
                    For c = 0 To 11
                        grdPTable.Item(c, r - 1).Style.BackColor = clr
                    Next

                    If Not .partValid(r) Then
                        For c = 5 To 11
                            grdPTable.Item(c, r - 1).Style.BackColor = Color.Red
                        Next
                    End If

                    grdPTable.Item(0, r - 1).Value = .partTypeText(r)
                    ' Absolute start offset: MbrStart plus sectors-before times sector size, e.g.
                    ' 2 sectors before with 512-byte sectors gives MbrStart + 1024, shown as 8 hex
                    ' digits.
                    grdPTable.Item(1, r - 1).Value = mdl_CommonFunctions.HexSTR(CUInt(.MbrStart + .partSectBefore(r) * .SectorSize), 8, True)
                    grdPTable.Item(2, r - 1).Value = .partSectCount(r) * .SectorSize
                    grdPTable.Item(3, r - 1).Value = .partSectBefore(r)
                    grdPTable.Item(4, r - 1).Value = .partSectCount(r)
                    grdPTable.Item(5, r - 1).Value = .partStCylUnpacked(r)
                    grdPTable.Item(6, r - 1).Value = .partStHead(r)
                    grdPTable.Item(7, r - 1).Value = .partStSectUnpacked(r)
                    grdPTable.Item(8, r - 1).Value = .partEnCylUnpacked(r)
                    grdPTable.Item(9, r - 1).Value = .partEnHead(r)
                    grdPTable.Item(10, r - 1).Value = .partEnSectUnpacked(r)
                    grdPTable.Item(11, r - 1).Value = .partEntryText(r)
                Next

                grdFlashReg.Rows.Clear()
                grdFlashReg.Rows.Add(CInt(.FlashRegionEntriesQty))
                For r = 0 To .FlashRegionEntriesQty - 1
                    grdFlashReg.Item(0, r).Value = .FlashRegionTypeText(r)
                    ' UInt32.MaxValue logical blocks is shown as MAX in both the block column and
                    ' the size column, so no block-times-size product is formed for it.
                    If .FlashRegionLogBlocks(r) = UInt32.MaxValue Then
                        grdFlashReg.Item(1, r).Value = "MAX"
                    Else
                        grdFlashReg.Item(1, r).Value = .FlashRegionLogBlocks(r)
                    End If
                    grdFlashReg.Item(2, r).Value = .FlashRegionBytesPerBlock(r)
                    grdFlashReg.Item(3, r).Value = .FlashRegionSectorsPerBlock(r)
                    If .FlashRegionLogBlocks(r) = UInt32.MaxValue Then
                        grdFlashReg.Item(4, r).Value = "MAX"
                    Else
                        grdFlashReg.Item(4, r).Value = .FlashRegionBytesPerBlock(r) * .FlashRegionLogBlocks(r)
                    End If
                Next
            End With
        End If

        'IMGFS
        grdImgfs.Rows.Clear()
        grdImgfs.Rows.Add(4)
        grdImgfs.Item(0, 0).Value = "Boot-сектор"
        grdImgfs.Item(0, 1).Value = "Сжатие"
        grdImgfs.Item(0, 2).Value = "Пустых секторов"
        grdImgfs.Item(0, 3).Value = "Свободно (Кб)"

        If IMGFS2 IsNot Nothing Then
            grdImgfs.Item(1, 0).Value = HexSTR(IMGFS2.FirstHeaderBlockOffset, 4, True)
            grdImgfs.Item(1, 1).Value = IMGFS2.CompressionType
            grdImgfs.Item(1, 2).Value = IMGFS2.FreeSectorsCount
            ' Free KB is free sectors times FirstHeaderBlockOffset divided by 1024, e.g. 100
            ' sectors times 4096 gives 409600, shown as 400.
            grdImgfs.Item(1, 3).Value = (IMGFS2.FreeSectorsCount * IMGFS2.FirstHeaderBlockOffset) \ 1024
        End If

        Refresh()
    End Sub

    ''' <summary>
    ''' Reads the XIP file into XIP1 and loads its header values into the page-pool, date, version,
    ''' extended-ROM and CPU controls; it is used after opening and whenever the XIP source changes.
    ''' </summary>
    Private Sub GetXipInfo(ByVal xipFileName As String)

        'xip
        XIP1 = Nothing

        Try
            XIP1 = XipClass.Read(xipFileName)
        Catch ex As Exception
            ' Only the message is kept, which callers show in a message box.
            Throw New Exception(ex.Message)
        End Try
        ' When the extended ROM size equals the ROM size on a PXA270 XIP and a valid UL was read,
        ' the UL's header replaces the XIP's own, so later edits and saves work on the UL copy.
        If XIP1.nkRomExtSize = XIP1.nkRomSize And XIP1.IsIntelPXA270 And UL1 IsNot Nothing AndAlso Not UL1.IsInvalid Then XIP1.nkHeader = UL1.nkHeader


        'pp
        udPagePoolStd.Enabled = True
        If Not XIP1.pp064present Then
            udPagePoolStd.Enabled = False
            chkDisablePP.Enabled = False
        Else
            chkDisablePP.Enabled = True
            If XIP1.pp064IsDisabled Then
                chkDisablePP.Checked = True
            Else
                chkDisablePP.Checked = False
                ' The page pool is shown in whole MB and capped at 64, e.g. 83886080 bytes gives
                ' 80, so the control shows 64.
                If (XIP1.pp064Size \ 1024 \ 1024) > 64 Then
                    udPagePoolStd.Value = 64
                Else
                    udPagePoolStd.Value = (XIP1.pp064Size \ 1024 \ 1024)
                End If
            End If
        End If
        'дата
        dtPicker.Enabled = XIP1.nkRomDateText <> ""
        If XIP1.nkRomDateText <> "" Then
            dtPicker.Value = XIP1.nkRomDate
            txtDateNk.Text = XIP1.nkRomDate.ToShortDateString
        End If
        If XIP1.nkDeviceName <> "" Then
            Me.Text = fTitle & " (" & XIP1.nkDeviceName & ")"
        End If
        'версия
        txtVersion.Enabled = XIP1.nkRomVersion <> ""
        txtVersion.MaxLength = XIP1.nkRomVerLen
        If XIP1.nkRomVersion <> "" Then
            txtVersion.Text = XIP1.nkRomVersion
        End If

        udExtrom.Visible = XIP1.IsIntelPXA270
        lblExtrom.Visible = XIP1.IsIntelPXA270
        lblExtromMb.Visible = XIP1.IsIntelPXA270
        lblCPU.Visible = XIP1.IsIntelPXA270
        cmbCPU.Visible = XIP1.IsIntelPXA270
        lblCPUMhz.Visible = XIP1.IsIntelPXA270

        If XIP1.IsIntelPXA270 Then
            lblPP128.Visible = XIP1.pp128Present
            udPagePool128.Visible = XIP1.pp128Present
            If XIP1.pp128Present Then udPagePool128.Value = XIP1.pp128Size \ 1024 \ 1024
            udExtrom.Value = XIP1.nkRomExtSize \ 1024 \ 1024
            ' The header's ROM size is reset to the opened file's size so it matches the image
            ' before any edit.
            XIP1.nkRomSize = ROM1.GetRomFileSize
            cmbCPU.Enabled = cmbCPU.Items.Contains(XIP1.nkRomCpuSpeed)
            If cmbCPU.Enabled Then cmbCPU.SelectedItem = XIP1.nkRomCpuSpeed
        End If
    End Sub

    ''' <summary>
    ''' Builds ROM2 with ROM1's geometry and flash-region layout, then adds UL, XIP and IMGFS
    ''' partitions from work files and finally a FAT partition sized from what is left.
    ''' </summary>
    Private Sub RebuildRom()

        ROM2 = Nothing
        ROM2 = New RomClass(ROM1.SectorSize, ROM1.HDSPerCylinder, CInt(ROM1.FlashRegionEntriesQty), 0, ROM1.FlashReservedBytes)

        'UL
        Select Case cmbNB0UL.SelectedIndex
            Case 0 'оставить
                ROM2.partAdd(&H20, _pathUl, 0)
            Case 1 'не нужен
            Case 2 'фиктивный
                ROM2.partAdd(&H20, _pathUlEmpty, 0)
        End Select

        'xip
        Dim pathXip As String
        If chkXipFile.Checked Then
            ' The compressed XIP and ROM1's SRPX header are kept only when the source XIP was
            ' compressed and the UL is kept; any other choice writes the uncompressed XIP.
            If ROM1.XipIsCompressed And cmbNB0UL.SelectedIndex = 0 Then
                pathXip = _pathXipComprExt
                ROM2.XipIsCompressed = True
                ROM2.SRPXHeader = ROM1.SRPXHeader
            Else
                pathXip = _pathXipUncomprExt
            End If
        Else
            If ROM1.XipIsCompressed And cmbNB0UL.SelectedIndex = 0 Then
                pathXip = _pathXipCompr
                ROM2.XipIsCompressed = True
                ROM2.SRPXHeader = ROM1.SRPXHeader
            Else
                pathXip = _pathXipUncompr
            End If
        End If
        ROM2.partAdd(&H23, pathXip, 0)

        'imgfs
        ROM2.partAdd(&H25, _pathImgfsNew, 0)
        ROM2.FlashRegionCompactBlocks(1) = ROM1.FlashRegionCompactBlocks(1)

        'fatfs
        Dim fatsects As Integer
        Dim sz1, sz2 As Long
        sz1 = ROM1.GetRomFileSize
        sz2 = ROM2.GetRomFileSize
        fatsects = ROM1.IndexFATFS
        If fatsects > 0 Then
            Dim minusSectors As Long
            fatsects = ROM1.partSectCount(fatsects)
            ' The FAT partition shrinks by the growth of the image in sectors, e.g. 10000 sectors
            ' and 1048576 extra bytes at 512 per sector give 7952, then divided by HDSPerCylinder
            ' for partAdd.
            minusSectors = (sz2 - sz1) / ROM1.SectorSize
            fatsects = fatsects - minusSectors
            ROM2.partAdd(&H4, "", fatsects \ ROM2.HDSPerCylinder)
            ROM2.FlashRegionCompactBlocks(2) = ROM1.FlashRegionCompactBlocks(2)
        End If
    End Sub

    ''' <summary>
    ''' Captures the designer caption before any device name is appended and clears the status text.
    ''' </summary>
    Private Sub frm_tplMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fTitle = Me.Text
        dtPicker.Value = DateTime.Today
        lblStatus.Text = ""
    End Sub

    Private Sub frm_tplMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    ''' <summary>
    ''' Cancelling the Yes/No prompt, whose default is No, keeps the form open; otherwise the loaded
    ''' objects are released and the TPL work folder is removed.
    ''' </summary>
    Private Sub frm_tplMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim msg As String = "Отвалить на...?"
        If MessageBox.Show(msg, fTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Return
        End If
        ROM1 = Nothing
        XIP1 = Nothing
        UL1 = Nothing
        IMGFS1 = Nothing
        ROM2 = Nothing
        IMGFS2 = Nothing

        RemoveFolder(_pathTempTpl)
    End Sub

#Region "File"

    ''' <summary>
    ''' Opens an nb0 or payload image, extracts UL, XIP and IMGFS into a fresh TPL folder, rebuilds
    ''' IMGFS from a dump, then builds ROM2 and refreshes the form; any failure jumps to label 1.
    ''' </summary>
    Private Sub mnu_FileOpenRom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileOpenRom.Click
        dlgFileOpen.InitialDirectory = ""
        dlgFileOpen.Filter = "Файлы nb0 (*.nb0)|*.nb0|Файлы payload (*.payload)|*.payload|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return

        isOpening = True
        Dim i As Integer
        Dim sect As Byte()
        Dim fs As FileStream
        Dim fname As String = dlgFileOpen.FileName
        Dim msg As String = ""
        Me.Cursor = Cursors.WaitCursor

        ROM1 = Nothing
        XIP1 = Nothing
        UL1 = Nothing
        IMGFS1 = Nothing
        ROM2 = Nothing
        IMGFS2 = Nothing
        ' The XIP file chosen for the previous image is deleted with TEMP\TPL below.
        chkXipFile.Checked = False
        txtXipFilePath.Text = ""

        Try
            ROM1 = RomClass.Read(fname)
        Catch ex As Exception
            msg = ex.Message
            GoTo 1
        End Try

        If Not Directory.Exists(_pathTemp) Then Directory.CreateDirectory(_pathTemp)
        ' The TPL folder is recreated empty each time so files of the previous image cannot be
        ' picked up.
        If Directory.Exists(_pathTempTpl) Then RemoveFolder(_pathTempTpl)
        Directory.CreateDirectory(_pathTempTpl)
        Directory.CreateDirectory(Path.Combine(_pathTempTpl, "Dump"))

        'UL
        'ищем, если есть
        If ROM1.IndexUL > 0 Then
            ROM1.ExtractPart(ROM1.IndexUL, _pathUl, 0)
            UL1 = XipClass.Read(_pathUl)
            'ок, а теперь делаем фиктивный раздел
            ReDim sect(ROM1.SectorSize - 1)
            For i = 0 To sect.Length - 1
                sect(i) = &HFF
            Next
            fs = File.Open(_pathUlEmpty, FileMode.Create, FileAccess.ReadWrite)
            ' The dummy UL is filled with 0xFF sectors, two fewer than the first flash region's
            ' sectors per block, e.g. 64 gives 62 sectors, 31744 bytes at 512 per sector.
            For i = 0 To ROM1.FlashRegionSectorsPerBlock(0) - 3
                fs.Write(sect, 0, sect.Length)
            Next
            fs.Flush()
            fs.Close()
            fs = Nothing
            ' Selecting here raises SelectedIndexChanged, which returns at once because isOpening
            ' is set.
            cmbNB0UL.SelectedIndex = 0
        Else
            cmbNB0UL.SelectedIndex = 1
        End If

        'xip
        i = ROM1.IndexXip

        If i > 0 Then
            ' The compressed partition is kept as is for a later save, while ExtractXip always
            ' writes the uncompressed form that GetXipInfo reads.
            If ROM1.XipIsCompressed Then ROM1.ExtractPart(ROM1.IndexXip, _pathXipCompr, 0)

            Try
                ROM1.ExtractXip(_pathXipUncompr)
                GetXipInfo(_pathXipUncompr)
            Catch ex As Exception
                msg = ex.Message
                GoTo 1
            End Try
        Else
            msg = "Не найден раздел XIP"
            GoTo 1
        End If

        'imgfs
        If ROM1.IndexIMGFS = 0 Then
            msg = "Не найден раздел IMGFS"
            GoTo 1
        End If

        Try
            ' IMGFS is extracted with a dump into the Dump folder and rebuilt into imgfs_new.bin
            ' using the block size of the region found by FlashRegionIndex(1); IMGFS1 reads the
            ' extracted file, IMGFS2 the rebuilt one.
            ROM1.ExtractImgfs(_pathImgfsOld, True)
            IMGFS1 = ImgfsClass.Read(_pathImgfsOld)
            cmbImgfsCompression.SelectedIndex = cmbImgfsCompression.Items.IndexOf(IMGFS1.CompressionType)
            i = ROM1.FlashRegionIndex(1)
            ImgfsClass.BuildImgfsFromDump(_pathTempTpl, My.Forms.frm_osBuilder.ToolsFolderPath, CInt(ROM1.FlashRegionBytesPerBlock(i)), 0, False)
            System.IO.File.Delete(_pathImgfsOld)
            ' Directory.Delete without recursion throws if Dump is not empty, which lands in the
            ' Catch and aborts the open.
            System.IO.Directory.Delete(System.IO.Path.Combine(_pathTempTpl, "Dump"))
            If System.IO.File.Exists(System.IO.Path.Combine(_pathTempTpl, "Imgfs.log")) Then System.IO.File.Delete(System.IO.Path.Combine(_pathTempTpl, "Imgfs.log"))
            IMGFS2 = ImgfsClass.Read(_pathImgfsNew)
        Catch ex As Exception
            msg = ex.Message
            GoTo 1
        End Try
        txtRomFilePath.Text = fname

        ' Order matters: ROM2 must exist before the grids are filled and before CheckValues reads
        ' the loaded objects.
        RebuildRom()
        RefreshFormData()
        CheckValues()
        isOpening = False
        Me.Cursor = Cursors.Default
        Return

1:
        ' Shared failure path: shows the message and clears every loaded object so the form
        ' returns to its empty state.
        isOpening = False
        Me.Cursor = Cursors.Default
        System.Windows.Forms.MessageBox.Show(msg, fTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ROM1 = Nothing
        XIP1 = Nothing
        UL1 = Nothing
        IMGFS1 = Nothing
        ROM2 = Nothing
        IMGFS2 = Nothing
        RefreshFormData()
        CheckValues()
    End Sub

    ''' <summary>
    ''' Writes XIP1 with the edited header values, compresses it when ROM2 expects a compressed XIP,
    ''' then writes the MBR and each partition file into the chosen output file.
    ''' </summary>
    Private Sub mnu_FileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileSaveAs.Click

        dlgFileSave.Title = mnu_FileSaveAs.Text
        dlgFileSave.Filter = "Файлы tpl (*.tpl)|*.tpl|Файлы payload (*.payload)|*.payload|Файлы nb0 (*.nb0)|*.nb0|Все файлы (*.*)|*.*"

        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return

        Me.Cursor = Cursors.WaitCursor
        Dim fs As FileStream
        Dim r As Integer
        'patch xip
        Dim xipFileName1 As String = dlgFileSave.FileName
        ' Only enabled controls are copied, so fields the XIP lacks stay untouched.
        If dtPicker.Enabled Then XIP1.nkRomDate = dtPicker.Value
        If txtVersion.Enabled Then XIP1.nkRomVersion = txtVersion.Text
        If XIP1.pp064present Then
            If chkDisablePP.Checked Then
                ' UInt32.MaxValue is the disabled page-pool value; otherwise the MB value from the
                ' control is converted to bytes, e.g. 32 gives 33554432.
                XIP1.pp064Size = UInt32.MaxValue
            Else
                If udPagePoolStd.Enabled Then XIP1.pp064Size = udPagePoolStd.Value * 1024 * 1024
            End If
        End If
        If XIP1.IsIntelPXA270 Then
            If XIP1.pp128Present Then
                If chkDisablePP.Checked Then
                    XIP1.pp128Size = UInt32.MaxValue
                Else
                    XIP1.pp128Size = udPagePool128.Value * 1024 * 1024
                End If
            End If
            XIP1.nkRomCpuSpeed = CStr(cmbCPU.SelectedItem)
        End If


        Dim xipFileNameCompr As String
        Dim xipFileNameUncompr As String
        If chkXipFile.Checked Then
            xipFileNameCompr = _pathXipComprExt
            xipFileNameUncompr = _pathXipUncomprExt
        Else
            xipFileNameCompr = _pathXipCompr
            xipFileNameUncompr = _pathXipUncompr
        End If

        Dim bw As BinaryWriter
        Dim crc As UInt32
        Try
            'запишем xip
            XIP1.WriteData(xipFileNameUncompr)
            ' When compressed, a PXA270 header is written into the UL file at the UL's section-0
            ' offset after nkRomSize is set to the new image size; otherwise it goes into the
            ' uncompressed XIP itself.
            If ROM2.XipIsCompressed Then
                'сжимаем xip
                XipClass.Compress(xipFileNameUncompr, "", ROM2.SRPXHeader, IO.Path.GetFileName(xipFileNameCompr))
                ROM2.partAdd(&H23, xipFileNameCompr, 0)
                If XIP1.IsIntelPXA270 And Not UL1.IsInvalid Then
                    XIP1.nkRomSize = ROM2.GetRomFileSize
                    mdl_CommonFunctions.WriteBytesToFile(_pathUl, XIP1.nkHeader, UL1.nkSection0Start)
                End If
            Else
                If XIP1.IsIntelPXA270 Then WriteBytesToFile(xipFileNameUncompr, XIP1.nkHeader, XIP1.nkSection0Start)
            End If


            ' Partition file names are reassigned by type so the XIP entry points at whichever
            ' compressed or uncompressed file was just written; type &H4 keeps its empty name.
            For r = 1 To ROM2.partCount
                If ROM2.partType(r) = &H4 Then
                    'fatfs
                Else
                    Select Case ROM2.partType(r)
                        Case &H20
                            ROM2.partFileName(r) = _pathUl
                        Case &H23
                            If ROM2.XipIsCompressed Then
                                ROM2.partFileName(r) = xipFileNameCompr
                            Else
                                ROM2.partFileName(r) = xipFileNameUncompr
                            End If
                        Case &H25
                            ROM2.partFileName(r) = _pathImgfsNew
                    End Select
                End If
            Next


            If IO.File.Exists(xipFileName1) Then IO.File.Delete(xipFileName1)
            fs = IO.File.Open(xipFileName1, FileMode.Create, FileAccess.ReadWrite)
            ROM2.WriteMBR(fs, 0)
            For r = 1 To ROM2.partCount
                ' Entries with an empty file name, such as the FAT partition, get only their MBR
                ' entry and no data.
                If ROM2.partType(r) = 0 Or ROM2.partFileName(r) = "" Then
                    Continue For
                End If
                Me.Refresh()
                ' Each partition's area is first filled with 0xFF, so bytes past the end of its
                ' file read 0xFF.
                FillBytes(fs, ROM2.partSectBefore(r) * ROM2.SectorSize, ROM2.partSectCount(r) * ROM2.SectorSize, 255)
                CopyFile(ROM2.partFileName(r), fs, ROM2.partSectBefore(r) * ROM2.SectorSize)
                Me.Refresh()
            Next
            Me.Refresh()

            If XIP1.IsIntelPXA270 Then
                ' On PXA270 the last four bytes are cleared before the CRC32 over the stream is
                ' computed and then written into those same four bytes.
                ClearCRC(fs, fs.Length - 4, 0)
                fs.Flush()

                crc = CalcCRC32(fs, 0, 0)
                bw = New BinaryWriter(fs)
                bw.BaseStream.Position = fs.Length - 4
                bw.Write(crc)
                bw.Flush()
                ' Closing the BinaryWriter also closes fs, so the later fs.Close has nothing left
                ' to do.
                bw.Close()
            End If
            bw = Nothing

            fs.Close()
            fs = Nothing
            Me.Cursor = Cursors.Default
            MessageBox.Show("Файл " & xipFileName1 & " сохранён.", fTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Refresh()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo err1
        End Try
        Exit Sub
' Reached only from the Catch; the output file may be left partly written.
err1:
        Me.Cursor = Cursors.Default
        bw = Nothing
        fs = Nothing
    End Sub

    Private Sub mnu_FileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileExit.Click
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Reloads the objects from fixed work paths and the settings file rather than a dialog,
    ''' applying the default page-pool setting before filling the controls.
    ''' </summary>
    Friend Sub Read()

        ROM1 = Nothing
        ROM1 = RomClass.Read(_pathTpl)

        XIP1 = XipClass.Read(_pathXipUncompr)
        IMGFS1 = ImgfsClass.Read(_pathImgfsNew)
        IMGFS2 = ImgfsClass.Read(_pathImgfsNew)
        ' The rebuilt IMGFS file is added to ROM1 as a type &H25 partition.
        ROM1.partAdd(&H25, _pathImgfsNew, 0)

        If _pathUl <> "" Then
            UL1 = XipClass.Read(_pathUl)
            If XIP1.nkRomExtSize = XIP1.nkRomSize And XIP1.IsIntelPXA270 And Not UL1.IsInvalid Then XIP1.nkHeader = UL1.nkHeader
        End If

        'pp
        If Not XIP1.pp064present Then
            udPagePoolStd.Enabled = False
            chkDisablePP.Enabled = False
        Else
            ' A default page pool of UInt32.MaxValue, or a disabled pool in the XIP, checks
            ' Disable; else a configured default capped at 64 is used, or the XIP's own size in
            ' MB, also capped at 64.
            If mdl_SettingsINI.Settings.OsBuilder.DefaultPagePool = UInt32.MaxValue Or XIP1.pp064IsDisabled Then
                chkDisablePP.Checked = True
            Else
                If Not mdl_SettingsINI.Settings.OsBuilder.DisablePagePool Then
                    If mdl_SettingsINI.Settings.OsBuilder.DefaultPagePool >= 0 Then
                        If mdl_SettingsINI.Settings.OsBuilder.DefaultPagePool > 64 Then
                            udPagePoolStd.Value = 64
                        Else
                            udPagePoolStd.Value = mdl_SettingsINI.Settings.OsBuilder.DefaultPagePool
                        End If
                    Else
                        If (XIP1.pp064Size \ 1024 \ 1024) > 64 Then
                            udPagePoolStd.Value = 64
                        Else
                            udPagePoolStd.Value = (XIP1.pp064Size \ 1024 \ 1024)
                        End If
                    End If
                Else
                    chkDisablePP.Checked = True
                End If
            End If
        End If

        'дата
        dtPicker.Enabled = XIP1.nkRomDateText <> ""
        If XIP1.nkRomDateText <> "" Then
            ' Unlike GetXipInfo, the picker starts at today, while the text box still shows the
            ' XIP's date.
            dtPicker.Value = Date.Today
            txtDateNk.Text = XIP1.nkRomDate.ToShortDateString
        End If

        If XIP1.nkDeviceName <> "" Then
            Me.Text = fTitle & " (" & XIP1.nkDeviceName & ")"
        End If

        'версия
        txtVersion.Enabled = XIP1.nkRomVersion <> ""
        txtVersion.MaxLength = XIP1.nkRomVerLen
        If XIP1.nkRomVersion <> "" Then txtVersion.Text = XIP1.nkRomVersion

        udExtrom.Visible = XIP1.IsIntelPXA270
        lblExtrom.Visible = XIP1.IsIntelPXA270
        lblExtromMb.Visible = XIP1.IsIntelPXA270
        lblCPU.Visible = XIP1.IsIntelPXA270
        cmbCPU.Visible = XIP1.IsIntelPXA270
        lblCPUMhz.Visible = XIP1.IsIntelPXA270

        If XIP1.IsIntelPXA270 Then
            lblPP128.Visible = XIP1.pp128Present
            udPagePool128.Visible = XIP1.pp128Present
            If XIP1.pp128Present Then udPagePool128.Value = XIP1.pp128Size \ 1024 \ 1024
            udExtrom.Value = XIP1.nkRomExtSize \ 1024 \ 1024
            XIP1.nkRomSize = ROM1.GetRomFileSize
            cmbCPU.Enabled = cmbCPU.Items.Contains(XIP1.nkRomCpuSpeed)
            If cmbCPU.Enabled Then cmbCPU.SelectedItem = XIP1.nkRomCpuSpeed
        End If

        RefreshFormData()
        CheckValues()
    End Sub

#Region "Controls"
    ''' <summary>
    ''' A new UL choice can change whether the XIP stays compressed and how large the FAT partition
    ''' is, so ROM2 is rebuilt.
    ''' </summary>
    Private Sub cmbNB0UL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNB0UL.SelectedIndexChanged
        If isOpening Then Return
        RebuildRom()
        RefreshFormData()
    End Sub

    Private Sub chkXipFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkXipFile.CheckedChanged
        btnXipFilePath.Enabled = chkXipFile.Checked
        ' Unchecking goes back to the XIP extracted from the image; checking only enables the
        ' browse button, and the external file is read once one is chosen.
        If Not chkXipFile.Checked Then
            If ROM1 Is Nothing Then Return
            GetXipInfo(_pathXipUncompr)
            RefreshFormData()
            CheckValues()
        End If
    End Sub

    ''' <summary>
    ''' Loads an external XIP; a device name differing from the current one needs a Yes, and the
    ''' file is copied into the work folder, normalized and compressed when the source XIP was
    ''' compressed.
    ''' </summary>
    Private Sub btnXipFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXipFilePath.Click
        dlgFileOpen.InitialDirectory = ""
        dlgFileOpen.Filter = "Файлы bin (*.bin)|*.bin|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return

        Dim XIP2 As XipClass
        Dim fname As String = dlgFileOpen.FileName
        Try
            XIP2 = XipClass.Read(fname)
            If XIP2.nkDeviceName <> XIP1.nkDeviceName Then
                Dim msg As String = "Наименование устройства в " & System.IO.Path.GetFileName(fname) & ": "
                If XIP2.nkDeviceName <> "" Then
                    msg &= XIP2.nkDeviceName
                Else
                    msg &= "неизвестно"
                End If
                msg &= ". Продолжить?"
                If MessageBox.Show(msg, fTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    XIP2 = Nothing
                    Return
                End If
            End If
            txtXipFilePath.Text = fname
            File.Copy(fname, _pathXipUncomprExt, True)
            ' Normalization runs on the copy, so the chosen source file is left unchanged.
            XipClass.NormalizeXIP(_pathXipUncomprExt, mdl_SettingsINI.Settings.PortEngine.XIPPortXipFillToRAMStart)
            If ROM1.XipIsCompressed Then XipClass.Compress(_pathXipUncomprExt, My.Forms.frm_osBuilder.ToolsFolderPath, ROM1.SRPXHeader, IO.Path.GetFileName(_pathXipComprExt))

            GetXipInfo(_pathXipUncomprExt)
            RefreshFormData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, fTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            XIP2 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' IMGFS2 and the rebuilt IMGFS file both get the new compression type, and the grid shows it
    ''' at once.
    ''' </summary>
    Private Sub cmbImgfsCompression_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImgfsCompression.SelectedIndexChanged
        If isOpening Then Return
        IMGFS2.CompressionType = CStr(cmbImgfsCompression.Items(cmbImgfsCompression.SelectedIndex))
        ' The file saved as the IMGFS partition carries the choice, as in the build.
        ImgfsClass.SetCompressionType(_pathImgfsNew, IMGFS2.CompressionType)
        RefreshFormData()
    End Sub

    ''' <summary>
    ''' Both page-pool controls are disabled and zeroed while Disable is checked; Save then writes
    ''' UInt32.MaxValue instead of their values.
    ''' </summary>
    Private Sub chkDisablePP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisablePP.CheckedChanged
        udPagePoolStd.Enabled = Not chkDisablePP.Checked
        udPagePool128.Enabled = Not chkDisablePP.Checked
        If chkDisablePP.Checked Then
            udPagePoolStd.Value = 0
            udPagePool128.Value = 0
        End If
    End Sub

    Private Sub udExtrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udExtrom.ValueChanged
        If XIP1 Is Nothing OrElse Not XIP1.IsIntelPXA270 OrElse XIP1.nkRomUserSize = 0 Then Return
        ' The header size is kept when the control shows its MB value, e.g. 33 MB plus 100 KB
        ' divides down to 33, so a 33 in the control does not round the header down.
        If XIP1.nkRomExtSize \ 1024 \ 1024 = udExtrom.Value Then Return
        XIP1.nkRomExtSize = udExtrom.Value * 1024 * 1024
    End Sub

#End Region
End Class
