' Rebuilds the ROM template in the temp folder and then hands its parts to the template dialog
' that builds the final ROM. RebuildTemplate copies the configured template and splits it into UL,
' XIP and IMGFS part files. It normalises and optionally patches the XIP, rebuilds IMGFS from its
' dump and reassembles a new ROM.tpl from those files. The fixed part paths it stores in the _path
' fields are what BuildROM later checks, so RebuildTemplate must run first. Progress is written to
' txtLog throughout, and the remaining helpers handle the confirmation dialogs and the attributes
' of dsm files.
#Region "Imports"

Imports System.IO
Imports System.ComponentModel

Imports OsBuilder.mdl_CommonFunctions
Imports OsBuilder.mdl_SysUtils
Imports OsBuilder.mdl_SettingsINI
Imports OsBuilder.mdl_ToolsIni

#End Region


Partial Public Class frm_osBuilder
    Inherits Form

#Region "Pseudo Enums"

    ''' <summary>
    ''' Groups 32-bit processor, OS and platform IDs with separate public and internal 16-bit
    ''' version parts (major, minor, QFE level, build).
    ''' </summary>
    Public Structure DefaultVersionsStructure
        Public ProcessorID As UInt32
        Public OSVersion As UInt32
        Public PlatformID As UInt32
        Public Major As UInt16
        Public Minor As UInt16
        Public QFELevel As UInt16
        Public BuildNumber As UInt16
        Public IntMajor As UInt16
        Public IntMinor As UInt16
        Public IntQFELevel As UInt16
        Public IntBuildNumber As UInt16
    End Structure

#End Region


#Region "Member declares"

    'ROM paths

#End Region


#Region "TPL + ROM"

    ''' <summary>
    ''' Every part lives under a fixed name in tempPath. Later steps find files by these names:
    ''' Compress is given "xip_cmp.bin", and the IMGFS rename expects imgfs_new.bin.
    ''' </summary>
    Private Sub RebuildTemplate()

        Dim strSender As String = ""

        _pathTPL = Path.Combine(tempPath, "ROM.tpl")

        _pathUl = Path.Combine(tempPath, "UL.bin")

        _pathXipPorted = Path.Combine(tempPath, "xip_ported.bin")
        _pathXipCompr = Path.Combine(tempPath, "xip_cmp.bin")
        _pathXipUncompr = Path.Combine(tempPath, "xip_new.bin")

        _pathImgfs = Path.Combine(tempPath, "imgfs_new.bin")
        _pathImgfsOld = Path.Combine(tempPath, "imgfs.bin")


        With txtLog

            'Ensure main template is present
            If tplPath <> "" Then
                If File.Exists(tplPath) Then
                    .AppendText(vbCrLf & "----------- ПРОВЕРКА И КОРРЕКЦИЯ ШАБЛОНА -----------" & vbCrLf & vbCrLf)
                    ' File.Copy is called without overwrite, so a ROM.tpl left in tempPath from an
                    ' earlier run makes this throw.
                    File.Copy(tplPath, _pathTPL)
                    .AppendText(GetRelPath(tplPath).PadRight(32) & "--->" & GetRelPath(_pathTPL) & vbCrLf)
                Else
                    .AppendText("Не найден шаблон " & GetRelPath(tplPath) & vbCrLf & vbCrLf)
                End If
            End If


            ' With no ported XIP, an uncompressed ROM\xip.bin becomes xip_new.bin. Because that
            ' file now exists, it is used instead of the template's own XIP further down.
            If Not File.Exists(_pathXipPorted) Then
                If (Settings.OsBuilder.UseXipType = mdl_SettingsINI.OsBuilderEnum.XipType.Uncompressed) AndAlso File.Exists(Path.Combine(romPath, "xip.bin")) Then _
                    File.Copy(Path.Combine(romPath, "xip.bin"), _pathXipUncompr)
            End If


            ' Without a template, only the standalone xip_new.bin handling at lblSkipTPL runs.
            If Not (File.Exists(_pathTPL)) Then GoTo lblSkipTPL

            'Unpack the existing template
            Dim mRom As RomClass = RomClass.Read(_pathTPL)

            ' The old size is kept so that the growth of the rebuilt parts can later be taken out
            ' of the FATFS partition.
            Dim mRomOldSize As Int64 = mRom.GetRomFileSize

            'Extract parts

            Dim mUL As Integer = CInt(mRom.IndexUL)

            ' An index of zero or less means the template has no such part.
            If mUL > 0 Then 'Copy NK\UL boot part
                mRom.ExtractPart(CUInt(mUL), _pathUl, 0)
                .AppendText((GetRelPath(_pathTPL) & "\<раздел UL>").PadRight(32) & "--->" & GetRelPath(_pathUl) & vbCrLf)
            End If

            Dim mXip As Integer = CInt(mRom.IndexXip)

            If mXip > 0 Then
                ' The compressed XIP is extracted only to mark that recompression is needed. Its
                ' presence later triggers Compress and makes the new ROM pack a compressed XIP.
                If mRom.XipIsCompressed Then
                    mRom.ExtractPart(CUInt(mXip), _pathXipCompr, 0)
                    .AppendText((GetRelPath(_pathTPL) & "\<раздел XIP(SRPX)>").PadRight(32) & "--->" & GetRelPath(_pathXipCompr) & vbCrLf)
                End If

                ' Source priority for xip_new.bin: ported XIP first, then ROM\xip.bin, then the
                ' XIP extracted from the template.
                If File.Exists(_pathXipPorted) Then
                    My.Computer.FileSystem.RenameFile(_pathXipPorted, Path.GetFileName(_pathXipUncompr))
                    .AppendText("XIP (rebuilt)".PadRight(32) & "--->" & GetRelPath(_pathXipUncompr) & vbCrLf)
                ElseIf File.Exists(_pathXipUncompr) Then
                    .AppendText("ROM\xip.bin".PadRight(32) & "--->" & GetRelPath(_pathXipUncompr) & vbCrLf)
                Else
                    mRom.ExtractXip(_pathXipUncompr)
                    .AppendText((GetRelPath(_pathTPL) & "\<раздел XIP>").PadRight(32) & "--->" & GetRelPath(_pathXipUncompr) & vbCrLf)
                End If

            End If
            If File.Exists(_pathXipUncompr) Then
                'Fix XIP
                XipClass.NormalizeXIP(_pathXipUncompr, Settings.PortEngine.XIPPortXipFillToRAMStart)

                If Settings.OsBuilder.XIPRemoveDllGap Then
                    Dim mXip2 As XipClass = XipClass.Read(_pathXipUncompr)

                    ' When slot 0 reaches past the DLL low bound, dllFirst takes the upper bits of
                    ' Slot0Bound and keeps its own low 16 bits. Example: Slot0Bound &H02135000 and
                    ' dllFirst &H01F01234 give &H02131234.
                    If mXip2.Slot0Bound > mXip2.dllFirstLo Then
                        strSender = ("dllFirst: " & HexSTR(mXip2.HDR.dllFirst, 8, False)).PadRight(32) & "--->"

                        mXip2.HDR.dllFirst = CUInt((mXip2.Slot0Bound And &HFFFFFFFFFFFF0000UL) Or (mXip2.HDR.dllFirst And &HFFFFUL))
                        mXip2.WriteHeader()

                        strSender &= HexSTR(mXip2.HDR.dllFirst, 8, False)

                        .AppendText(vbCrLf & strSender & vbCrLf)
                    End If
                    mXip2 = Nothing
                End If
            End If


            ' Recompresses the patched xip_new.bin over xip_cmp.bin, reusing the template's SRPX
            ' header.
            If File.Exists(_pathXipCompr) Then
                XipClass.Compress(_pathXipUncompr, toolPath, mRom.SRPXHeader, "xip_cmp.bin")
            End If

            Dim mIMGFS As Integer = CInt(mRom.IndexIMGFS)

            If mIMGFS > 0 Then
                ' The rebuilt image is made with the block size of the flash region at
                ' FlashRegionIndex(1). It then replaces imgfs.bin, so the packing below reads the
                ' new data under the old name.
                mRom.ExtractImgfs(_pathImgfsOld, False)

                Dim RegIdx As Integer = mRom.FlashRegionIndex(1)

                ImgfsClass.BuildImgfsFromDump(tempPath, toolPath, CInt(mRom.FlashRegionBytesPerBlock(RegIdx)), 0, False)

                File.Delete(_pathImgfsOld)
                My.Computer.FileSystem.RenameFile(_pathImgfs, Path.GetFileName(_pathImgfsOld))

                If File.Exists(Path.Combine(tempPath, "Imgfs.log")) Then File.Delete(Path.Combine(tempPath, "Imgfs.log"))
            End If

            Dim mXipNew As XipClass


            ' TRIM on PXA270 copies the UL nk header into the XIP at nkSection0Start. In every
            ' case it then drops both UL and the compressed XIP, so the new ROM carries only an
            ' uncompressed XIP.
            If Settings.OsBuilder.RomULPartAction = mdl_SettingsINI.OsBuilderEnum.RomULPartActionEnum.TRIM Then
                If File.Exists(_pathUl) AndAlso File.Exists(_pathXipUncompr) Then
                    mXipNew = XipClass.Read(_pathXipUncompr)
                    Dim mXipULb As XipClass
                    If mXipNew.IsIntelPXA270 Then

                        mXipULb = XipClass.Read(_pathUl)
                        WriteBytesToFile(_pathXipUncompr, mXipULb.nkHeader, mXipNew.nkSection0Start)
                    End If
                    mXipNew = Nothing
                    mXipULb = Nothing
                    If File.Exists(_pathUl) Then File.Delete(_pathUl)
                    If File.Exists(_pathXipCompr) Then File.Delete(_pathXipCompr)
                End If
            End If


            ' EMPTY replaces UL with (SectorsPerBlock(0) - 2) sectors of &HFF. Example: 64 sectors
            ' of 512 bytes per block gives 62 writes, 31744 bytes, which matches the logged size.
            If (Settings.OsBuilder.RomULPartAction = mdl_SettingsINI.OsBuilderEnum.RomULPartActionEnum.EMPTY AndAlso File.Exists(_pathUl)) Then
                File.Delete(_pathUl)
                Dim mBuf As Byte() = New Byte(CInt(mRom.SectorSize - 1)) {}
                Dim c As Integer

                For c = 0 To mBuf.Length - 1
                    mBuf(c) = &HFF
                Next
                Dim F As FileStream = File.Open(_pathUl, FileMode.Create, FileAccess.ReadWrite)

                For i As Integer = 0 To CInt(mRom.FlashRegionSectorsPerBlock(0) - 3)
                    F.Write(mBuf, 0, mBuf.Length)
                Next
                F.Flush()
                F.Close()
                F = Nothing
                .AppendText(GetRelPath(_pathUl).PadRight(32) & "--->" & CStr(((mRom.FlashRegionSectorsPerBlock(0) - 2) * mRom.SectorSize)) & " байт (FF)" & vbCrLf)
            End If

            ' The new ROM copies the old geometry and reserved bytes. Parts are added in order UL,
            ' XIP, IMGFS, then the FATFS partition.
            Dim nR As RomClass = New RomClass(mRom.SectorSize, mRom.HDSPerCylinder, CInt(mRom.FlashRegionEntriesQty), 0UI, mRom.FlashReservedBytes)

            If File.Exists(_pathUl) Then nR.partAdd(32, _pathUl, 0)

            If File.Exists(_pathXipCompr) Then

                nR.partAdd(35, _pathXipCompr, 0)
                ' The SRPX header is carried over so that the written ROM describes the compressed
                ' XIP as the old one did.
                nR.XipIsCompressed = True
                nR.SRPXHeader = mRom.SRPXHeader
            Else
                nR.partAdd(35, _pathXipUncompr, 0)
            End If


            If File.Exists(_pathImgfsOld) Then
                nR.partAdd(37, _pathImgfsOld, 0)
                nR.FlashRegionCompactBlocks(1) = mRom.FlashRegionCompactBlocks(1)
            End If


            Dim mROMNewSize As Int64 = nR.GetRomFileSize
            Dim mIMGFSOffset As Integer = mRom.IndexFATFS

            If mIMGFSOffset > 0 Then

                Dim mIMGFSsectCount As Integer = CInt(mRom.partSectCount(mIMGFSOffset))
                ' Sectors gained by the new parts are subtracted from the old FATFS partition, and
                ' the result is converted to cylinders by integer division. Example: 100000
                ' sectors minus 2048 added leaves 97952, which at 64 per cylinder gives 1530. If
                ' the ROM shrank, the partition grows.
                Dim mIMGFSsectAdded As Int64 = CLng(((mROMNewSize - mRomOldSize) / mRom.SectorSize))
                mIMGFSsectCount = CInt(mIMGFSsectCount - mIMGFSsectAdded)
                nR.partAdd(4, "", CInt(mIMGFSsectCount \ nR.HDSPerCylinder))

                nR.FlashRegionCompactBlocks(2) = mRom.FlashRegionCompactBlocks(2)
            End If

            ' On PXA270 the nk header's ROM size must match the final image. It is set only after
            ' every part is added and is written into UL if present, otherwise into the XIP.
            ' IsIntel then changes how WriteRomFile writes.
            Dim IsIntel As Boolean = False
            mXipNew = XipClass.Read(_pathXipUncompr)
            If mXipNew.IsIntelPXA270 Then

                IsIntel = True

                Dim mXipUL As XipClass

                If File.Exists(_pathUl) Then
                    mXipUL = XipClass.Read(_pathUl)
                    mXipUL.nkRomSize = nR.GetRomFileSize
                    WriteBytesToFile(_pathUl, mXipUL.nkHeader, mXipUL.nkSection0Start)
                Else
                    mXipNew.nkRomSize = nR.GetRomFileSize
                    WriteBytesToFile(_pathXipUncompr, mXipNew.nkHeader, mXipNew.nkSection0Start)
                End If
            End If


            mXipNew = Nothing

            ' The old template is deleted before the rebuilt one is written under the same name.
            If File.Exists(_pathTPL) Then File.Delete(_pathTPL)

            nR.WriteRomFile(_pathTPL, IsIntel)

            .AppendText(vbCrLf & "-- ПРОВЕРКА И КОРРЕКЦИЯ ШАБЛОНА ЗАВЕРШЕНА УСПЕШНО --" & vbCrLf)

            mRom = Nothing
            nR = Nothing

            GoTo lblSkipXIP
' Without a template, only the standalone XIP is logged and given the same dllFirst correction.
lblSkipTPL:
            If File.Exists(_pathXipUncompr) Then
                .AppendText("ROM\xip.bin".PadRight(32) & "--->" & GetRelPath(_pathXipUncompr) & vbCrLf)

                If Settings.OsBuilder.XIPRemoveDllGap Then
                    Dim mXip2 As XipClass = XipClass.Read(_pathXipUncompr)

                    If mXip2.Slot0Bound > mXip2.dllFirstLo Then
                        strSender = ("dllFirst: " & HexSTR(mXip2.HDR.dllFirst, 8, False)).PadRight(32) & "--->"

                        mXip2.HDR.dllFirst = CUInt((mXip2.Slot0Bound And &HFFFFFFFFFFFF0000UL) Or (mXip2.HDR.dllFirst And &HFFFFUL))
                        mXip2.WriteHeader()

                        strSender &= HexSTR(mXip2.HDR.dllFirst, 8, False)

                        .AppendText(vbCrLf & strSender & vbCrLf)
                    End If
                    mXip2 = Nothing
                End If
            End If

lblSkipXIP:
            ' imgfs.bin is no longer needed in either branch; with a template it has already been
            ' packed into ROM.tpl.
            If File.Exists(_pathImgfsOld) Then File.Delete(_pathImgfsOld)

            mRom = Nothing

        End With

        ' Whatever XIP ended up in xip_new.bin is dumped into tempPath\XIP. A map is written
        ' there, and a second copy goes to XipMap.txt in tempPath.
        If File.Exists(_pathXipUncompr) Then

            Dim mXipDump As XipClass = Nothing
            mXipDump = XipClass.Read(_pathXipUncompr)
            mXipDump.DumpXIP(Path.Combine(tempPath, "XIP"), False, True, True)
            mXipDump.WriteMap(Path.Combine(tempPath, "XIP"), "")
            mXipDump.WriteMap(tempPath, "XipMap.txt")
            mXipDump = Nothing
        End If


    End Sub
#End Region

#Region "Functions"

    ''' <summary>
    ''' Only part files that exist are passed to frm_tplMain, and Read loads them before the dialog
    ''' shows. Cancel returns False; any other result counts as a finished build.
    ''' </summary>
    Private Function BuildROM() As Boolean

        Dim f As New frm_tplMain
        f.pathRoot = RootPath

        If File.Exists(_pathTPL) Then
            f.pathTpl = _pathTPL
        End If
        If File.Exists(_pathUl) Then
            f.pathUL = _pathUl
        End If
        If File.Exists(_pathXipCompr) Then
            f.pathXipCompr = _pathXipCompr
        End If
        If File.Exists(_pathXipUncompr) Then
            f.pathXipUncompr = _pathXipUncompr

        End If

        If File.Exists(_pathImgfs) Then
            f.pathImgfs = _pathImgfs
        End If

        f.Read()

        If f.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            txtLog.AppendText(vbCrLf & "СБОРКА ФАЙЛА ROM ОТМЕНЕНА" & vbCrLf)
            BuildROM = False
        Else
            txtLog.AppendText(vbCrLf & "СБОРКА ФАЙЛА ROM ЗАВЕРШЕНА" & vbCrLf)
            BuildROM = True
        End If


        f = Nothing

    End Function

    ''' <summary>
    ''' Attributes are reset to Normal first so that the result is exactly ReadOnly, Hidden and
    ''' System. Only top-level *.dsm files are changed, and DoEvents keeps the form responsive
    ''' during the loop.
    ''' </summary>
    Private Sub SetAttributesForDSM(ByVal dmpPath As String)

        txtLog.AppendText(vbCrLf & "Установка атрибутов S, H и R для файлов dsm...")

        Dim files = Directory.GetFiles(dmpPath, "*.dsm", SearchOption.TopDirectoryOnly)

        For i As Integer = 0 To files.Length - 1
            My.Application.DoEvents()
            File.SetAttributes(files(i), IO.FileAttributes.Normal)
            File.SetAttributes(files(i), IO.FileAttributes.ReadOnly Or (IO.FileAttributes.Hidden Or IO.FileAttributes.System))
        Next

        txtLog.AppendText("Ок." & vbCrLf)
    End Sub

    ''' <summary>
    ''' No is the default button. The raw Yes/No/Cancel result is returned, and the caller decides
    ''' what to do with it.
    ''' </summary>
    Private Function SaveConfigDialog() As DialogResult
        Dim msg As String = "В конфигурацию были внесены изменения. Сохранить?"
        Dim res As DialogResult

        res = MessageBox.Show(msg, Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        Return res
    End Function

    ''' <summary>
    ''' Answering No while BuildFlag is False sets the flag and restores the stop image, so the
    ''' build goes on. Yes only logs the stop, and the caller must act on the returned result.
    ''' </summary>
    Private Function StopDialog() As DialogResult
        Dim msg As String = "Остановить процесс сборки?"
        Dim res As DialogResult
        res = MessageBox.Show(msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If res = Windows.Forms.DialogResult.No And Not BuildFlag Then
            BuildFlag = True
            btnPkgTreeBuild.Image = My.Resources.Stop1
        End If
        If res = Windows.Forms.DialogResult.Yes Then
            txtLog.AppendText(vbCrLf & vbCrLf & "ПРОЦЕСС СБОРКИ ОСТАНОВЛЕН" & vbCrLf)
        End If
        Return res
    End Function
#End Region

End Class
