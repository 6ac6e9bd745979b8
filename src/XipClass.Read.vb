Imports System.IO
Imports System.Text
Imports System.Globalization

Partial Class XipClass

    ''' <summary>
    ''' Чтение несжатого XIP. Файл начинается с physFirst, поэтому адрес в образе переводится в
    ''' смещение в файле вычитанием physFirst. Образ без метки "ECEC" по смещению 64 заголовка
    ''' раздела не разбирается: возвращается экземпляр с IsInvalid = True (так читается и пустой UL).
    ''' </summary>
    Friend Shared Function Read(ByVal xipFileName As String) As XipClass
        Dim xip As New XipClass
        Dim fs As FileStream = File.OpenRead(xipFileName)
        Dim br As New BinaryReader(fs, Encoding.Unicode)
        Dim i, j As Integer
        Dim pos As Int64

        ' The lists are created before the tag check, so an instance returned as invalid still has
        ' empty collections instead of Nothing. The date-signature offset starts at -1, meaning
        ' not found.
        xip._xipFileNameOriginal = xipFileName
        xip._files = New List(Of FileEntryClass)
        xip._modules = New SortedList(Of String, ModuleInfoStructure)
        xip._copyEntries = New List(Of CopyEntryClass)
        xip._dsmFiles = New List(Of String)
        xip._dsmData = New List(Of DeviceManifest)
        xip._nkDateHROffset = -1

        '   Заголовок раздела: метка ECEC, адрес и смещение ROMHDR
        br.BaseStream.Position = 64
        ' The four bytes at file offset 64 are compared as ASCII text. Any other value returns at
        ' once with both streams closed and no header parsed.
        If Encoding.ASCII.GetString(br.ReadBytes(4)) <> "ECEC" Then
            xip._isInvalid = True
            br.Close()
            fs.Close()
            Return xip
        End If
        ' The partition header gives the ROMHDR position both as an image address and as a file
        ' offset. The ROMHDR itself is read from the file offset.
        xip._partHDR = PartHeaderClass.Read(br, 0)
        xip._hdrAddress = xip._partHDR.RomHdrAddr
        xip._hdrOffset = xip._partHDR.RomHdrOffset
        xip._romHDR = RomHeaderClass.Read(br, xip._hdrOffset)

        Dim physFirst As UInt32 = xip._romHDR.physFirst
        ' The module TOC follows the ROMHDR directly. Module entries are 32 bytes and file entries
        ' 28, so with 3 modules, file entry 0 starts 96 bytes after tocOffset.
        Dim tocOffset As Int64 = xip._hdrOffset + xip._romHDR.Size

        '   Модули: запись TOC, имя, e32 и o32
        For i = 0 To CInt(xip._romHDR.modules) - 1
            ' The position is set again on each pass because reading names, e32 and o32 moves the
            ' stream elsewhere.
            br.BaseStream.Position = tocOffset + i * 32
            Dim mInfo As ModuleInfoStructure
            mInfo.TOCEntry = ModuleEntryClass.Read(br)
            With mInfo.TOCEntry
                .Number = i
                ' physOffset holds the image address of this TOC entry, built from _hdrAddress;
                ' the file position above is built from _hdrOffset.
                .physOffset = CUInt(xip._hdrAddress + xip._romHDR.Size + i * 32)
                ' Example: with physFirst 0x80040000, a name at image address 0x80041234 is read
                ' at file offset 0x1234.
                .ModuleName = .ReadName(br, .NameOffset - physFirst)
            End With
            mInfo.modInfo = New PEmoduleImage
            With mInfo.modInfo
                .Name = mInfo.TOCEntry.ModuleName
                .FileAttributes = CType(mInfo.TOCEntry.FileAttributes, FileAttributes)
                .e32_rom = e32_RomClass.Read(br, mInfo.TOCEntry.E32Offset - physFirst, .Name)
                ' With e32_objcnt 0 this declares o32(-1), an empty array, so the loop is skipped.
                Dim o32(.e32_rom.e32_objcnt - 1) As o32_RomClass
                For j = 0 To .e32_rom.e32_objcnt - 1
                    o32(j) = o32_RomClass.Read(br, mInfo.TOCEntry.O32Offset - physFirst + j * 24, .Name)
                    o32(j).SectionNumber = j
                Next
                .o32_rom = o32
            End With
            ' The SortedList orders modules by name, not TOC order, and Number keeps the TOC
            ' index. A duplicate module name makes Add throw.
            xip._modules.Add(mInfo.TOCEntry.ModuleName, mInfo)
        Next

        '   Файлы: запись TOC (сразу за модулями) и имя; манифесты читаются из данных файла
        tocOffset += xip._romHDR.modules * 32
        For i = 0 To CInt(xip._romHDR.files) - 1
            br.BaseStream.Position = tocOffset + i * 28
            Dim fEntry As FileEntryClass = FileEntryClass.Read(br)
            fEntry.Number = i
            fEntry.physOffset = CUInt(xip._hdrAddress + xip._romHDR.Size + xip._romHDR.modules * 32 + i * 28)
            fEntry.FileName = fEntry.ReadName(br, fEntry.FileNameOffset - physFirst)
            xip._files.Add(fEntry)
            ' The extension test ignores case. Name and parsed manifest are appended together, so
            ' _dsmFiles(k) and _dsmData(k) always describe the same file. The manifest is read at
            ' LoadOffset for CompressFileSize bytes.
            If fEntry.FileName.ToLower.EndsWith(".dsm") Then
                xip._dsmFiles.Add(fEntry.FileName)
                xip._dsmData.Add(DeviceManifest.Read(br, fEntry.LoadOffset - physFirst, fEntry.CompressFileSize, Path.GetFileNameWithoutExtension(fEntry.FileName)))
            End If
        Next

        '   Записи копирования; модуль и секция - по секции с тем же источником и приёмником
        For i = 0 To CInt(xip._romHDR.CopyEntries) - 1
            ' Copy entries are 16 bytes each, and CopyOffset is an image address.
            br.BaseStream.Position = xip._romHDR.CopyOffset - physFirst + i * 16
            Dim ce As CopyEntryClass = CopyEntryClass.Read(br)
            ' There is no exit on a match, so when several sections match, the last in name order
            ' sets the fields. An entry with no match keeps its defaults.
            For Each mi As ModuleInfoStructure In xip._modules.Values
                For Each o32 As o32_RomClass In mi.modInfo.o32_rom
                    If o32.o32_dataptr = ce.Source And o32.o32_realaddr = ce.Dest Then
                        ce.ModuleName = mi.modInfo.Name
                        ce.SectionNumber = o32.SectionNumber
                    End If
                Next
            Next
            xip._copyEntries.Add(ce)
        Next

        '   cecompr.dll: поддержка LZX - строка "LZX" в данных его секций
        i = xip.indexOfModule(cecomprDll)
        If i >= 0 Then
            For Each o32 As o32_RomClass In xip._modules.Values(i).modInfo.o32_rom
                If o32.o32_psize > 0 AndAlso FindSignature(o32.o32_dataptr - physFirst, fs, StringToBytesASC("LZX"), o32.o32_dataptr - physFirst + o32.o32_psize) <> -1 Then
                    xip._supportsLZX = True
                End If
            Next
        End If

        '   nk.exe: заголовок в начале секции 0 и поиск по сигнатурам в пределах этой секции
        i = xip.indexOfModule(nkExe)
        If i >= 0 Then
            ' Only section 0 is used, and its file range bounds every search below, so signature
            ' matches elsewhere in the image are ignored.
            Dim sec0 As o32_RomClass = xip._modules.Values(i).modInfo.o32_rom(0)
            xip._nkSection0Start = sec0.o32_dataptr - physFirst
            xip._nkSection0End = xip._nkSection0Start + sec0.o32_psize
            br.BaseStream.Position = xip._nkSection0Start
            xip._nkHeader = br.ReadBytes(36)
            ' The clone keeps the 36 bytes as read, independent of later changes to _nkHeader.
            xip._nkHeaderOriginal = CType(xip._nkHeader.Clone, Byte())
            xip._NkRomFullSize = xip.nkRomSize + xip.nkRomUserSize + xip.nkRomExtSize
            Dim st As Int64 = xip._nkSection0Start
            Dim en As Int64 = xip._nkSection0End
            ' A fixed en-us culture makes month names such as "Mar" parse whatever the system
            ' culture is.
            Dim en_us As New CultureInfo("en-us", True)

            '   Поиск по сигнатурам; не найденное значение оставляет смещение -1
            '   PP: размер (dword) сразу за сигнатурой
            pos = FindSignature(st, fs, Sign_PP64, en)
            If pos <> -1 Then
                ' The stored offset points just past the signature, at the size dword.
                xip._pp064Offset = pos + Sign_PP64.Length
                br.BaseStream.Position = xip._pp064Offset
                xip._pp064Size = br.ReadUInt32
            End If

            pos = FindSignature(st, fs, Sign_PP128_1, en)
            If pos <> -1 Then
                xip._pp128Offset = pos + Sign_PP128_1.Length
            Else
                pos = FindSignature(st, fs, Sign_PP128_2, en)
                If pos <> -1 Then xip._pp128Offset = pos + Sign_PP128_2.Length
            End If
            If xip._pp128Offset <> -1 Then
                br.BaseStream.Position = xip._pp128Offset
                xip._pp128Size = br.ReadUInt32
            End If

            '   Intel PXA270: частота CPU - две команды (8 байт) за сигнатурой, и её текст "NNNMhz"
            pos = FindSignature(st, fs, Sign_PxaCPUSpeed, en)
            If pos <> -1 Then
                xip._isIntelPXA270 = True
                xip._nkCPUSpeedOffset = pos + Sign_PxaCPUSpeed.Length
                br.BaseStream.Position = xip._nkCPUSpeedOffset
                ' The 8 bytes of the two instructions are read as one Int64, from which
                ' nkRomCpuSpeed is derived. The speed text's length is recorded only when that
                ' text is also found in section 0.
                xip._nkCPUSpeed = br.ReadInt64
                If xip.nkRomCpuSpeed <> "" Then
                    Dim speedText As Byte() = StringToBytes(xip.nkRomCpuSpeed & "Mhz")
                    xip._nkCPUSpeedTextOffset = FindSignature(st, fs, speedText, en)
                    If xip._nkCPUSpeedTextOffset <> -1 Then xip._nkCPUSpeedTextLen = speedText.Length
                End If
            End If

            '   Дата в командах: год-2000 по +4, месяц по +8, день по +16 от сигнатуры
            pos = FindSignature(st, fs, Sign_BINDate, en)
            If pos <> -1 Then
                xip._nkDateHROffset = pos
                ' New Byte(16) holds 17 bytes, indexes 0 to 16, so b(16) is the last one read.
                ' With b(4)=9, b(8)=3 and b(16)=5, the date is 5 March 2009.
                Dim b As Byte() = New Byte(16) {}
                br.BaseStream.Position = pos
                br.Read(b, 0, b.Length)
                Try
                    ' An impossible month or day throws and is swallowed. The date then stays
                    ' unset, but _nkDateHROffset is still recorded.
                    xip._nkRomDate = New Date(2000 + b(4), b(8), b(16))
                    xip._nkRomDateText = xip._nkRomDate.ToShortDateString
                Catch ex As ArgumentOutOfRangeException
                End Try
            End If

            '   Дата сборки: строка wchar_t за "Kernel Built on "
            pos = FindSignature(st, fs, Sign_KernelBuiltOn, en)
            If pos <> -1 Then
                Dim tStart As Int64 = pos + Sign_KernelBuiltOn.Length
                ' SearchWordZero gives the position of the terminating zero word, so the
                ' difference is the string's byte length.
                Dim tLen As Int32 = CInt(SearchWordZero(br, tStart) - tStart)
                br.BaseStream.Position = tStart
                Dim tText As String = Encoding.Unicode.GetString(br.ReadBytes(tLen))
                Dim dt As Date
                ' Doubled spaces collapse to one, so "Mar  5 2009" matches "MMM d yyyy". A match
                ' overwrites the date taken from the instructions above.
                If Date.TryParseExact(tText.Replace("  ", " "), New String() {"yyyy/M/d", "yy/MM/dd", "MMM d yyyy"}, en_us, DateTimeStyles.None, dt) Then
                    xip._nkDateStart = tStart
                    xip._nkDateLen = tLen
                    xip._nkRomDate = dt
                    xip._nkRomDateText = tText
                End If
            End If

            '   Qualcomm HTC: таблица месяцев, за ней дата ASCII в виде "Mar  5 2009"
            pos = FindSignature(st, fs, Sign_MonthsHTC, en)
            If pos <> -1 Then
                xip._isQualcommHTC = True
                Dim dt As Date
                br.BaseStream.Position = pos + Sign_MonthsHTC.Length
                ' The date is a fixed 11 bytes. As the last date search, a parsed match here
                ' overrides both earlier dates.
                Dim tText As String = Encoding.ASCII.GetString(br.ReadBytes(11))
                If Date.TryParseExact(tText.Replace("  ", " "), "MMM d yyyy", en_us, DateTimeStyles.None, dt) Then
                    xip._nkDateStart = pos + Sign_MonthsHTC.Length
                    xip._nkDateLen = 11
                    xip._nkRomDate = dt
                    xip._nkRomDateText = tText
                End If
            End If

            '   Устройство: строка wchar_t с названием, с которым сравнивают вызывающие
            For Each devName As String In New String() {"ASUS ", "Dell Axim"}
                ' The first name found wins. The stored name runs from the match to the zero word,
                ' so it includes the matched text itself.
                pos = FindSignature(st, fs, StringToBytes(devName), en)
                If pos <> -1 Then
                    br.BaseStream.Position = pos
                    xip._deviceName = Encoding.Unicode.GetString(br.ReadBytes(CInt(SearchWordZero(br, pos) - pos)))
                    Exit For
                End If
            Next
        End If

        ' Streams are closed only on this path and the early invalid return.
        br.Close()
        fs.Close()
        br = Nothing
        fs = Nothing
        Return xip
    End Function

End Class
