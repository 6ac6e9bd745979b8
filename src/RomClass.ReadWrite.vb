' Loads a ROM image's partition and flash-region layout from disk, reports the image size, and
' writes a new image from per-partition source files. Read finds the MBR and the following MSFLASH
' sector by signature and takes the gap between them as the sector size. It keeps those two
' sectors as MbrArray, and it classifies the XIP partition by a marker dword. The file name it
' stores is what the extraction methods reopen later. WriteRomFile writes MbrArray, pre-fills each
' partition range with 0xFF, copies each source file in, and can store a CRC in the last four
' bytes.
Imports System.IO
Partial Class RomClass
    ''' <summary>
    ''' Загрузка образа
    ''' </summary>
    Friend Shared Function Read(ByVal romFilePath As String) As RomClass
        Dim newInstance As RomClass = New RomClass
        Dim RetMsg As String = ""
        Dim fStr As FileStream = File.OpenRead(romFilePath)
        ' The Unicode encoding affects only text reads; everything read here is raw UInt16, UInt32
        ' or byte arrays.
        Dim BRead As BinaryReader = New BinaryReader(fStr, System.Text.Encoding.Unicode)
        '    Проверяем сигнатуру MBR
        Dim pos As Int64 = FindSignature(0, fStr, Sign_MBR, -1)

        ' A negative position means the MBR signature was not found.
        If pos < 0 Then
' The 0xAA55 check below also jumps to this label, so a wrong boot signature gets the same
' missing-MBR message.
RaiseException:
            RetMsg = "Не найдена сигнатура MBR"
            GoTo RaiseException2
        End If
        newInstance._mbrStart = pos
        '   Должны совпадать значения сигнатуры 55 АА
        BRead.BaseStream.Position = newInstance._mbrStart + 510
        ' Bytes 510 and 511 of an MBR sector hold 0x55 then 0xAA, which a little-endian UInt16
        ' read returns as 0xAA55.
        If BRead.ReadUInt16 <> &HAA55 Then GoTo RaiseException
        ' The MSFLASH search starts from the MBR position, and the first match found fixes where
        ' the second sector begins.
        pos = FindSignature(pos, fStr, Sign_MSFlash, -1)
        If pos < 0 Then
            RetMsg = "Не найдена сигнатура MSFLASH"
            GoTo RaiseException2
        End If

        '   Размер сектора равен сигнатуре сектора минус начало MBR
        newInstance._sectSize = pos - newInstance._mbrStart
        BRead.BaseStream.Position = newInstance._mbrStart
        ' MbrArray holds the MBR sector and the MSFLASH sector together, and every partition and
        ' flash-region property indexes into it. For example, an MBR at 0x800 and MSFLASH at 0xA00
        ' give a sector size of 0x200 and a 0x400-byte array.
        newInstance.MbrArray = BRead.ReadBytes(CInt(newInstance._sectSize) * 2)
        ' _flStart is an offset inside MbrArray, not in the file: the MSFLASH header begins one
        ' sector into the array.
        newInstance._flStart = newInstance._sectSize
        ' Region records follow the 16-byte MSFLASH header and the reserved bytes, whose count
        ' comes from the header just loaded. For example, 512-byte sectors and 8 reserved bytes
        ' put region 0 at 536.
        newInstance._frStart = newInstance._flStart + 16 + newInstance.FlashReservedEntries
        If newInstance.FlashRegionEntriesQty = 0 Then RetMsg = "Количество регионов FLASH = 0. Возможно файл повреждён." : GoTo RaiseException2
        If newInstance.FlashRegionSectorsPerBlock(0) = 0 Then RetMsg = "Количество секторов в блоке региона FLASH0 = 0. Возможно файл повреждён." : GoTo RaiseException2
        ' Region 0's sectors per block becomes the heads value used for CHS encoding and for
        ' cylinder rounding when partitions are added.
        newInstance._hdPerCylinder = newInstance.FlashRegionSectorsPerBlock(0)

        newInstance._ulPresent = newInstance.IndexUL > 0
        If newInstance.IndexXip = 0 Then
            RetMsg = "Не найден раздел XIP"
            GoTo RaiseException2
        End If

        '   Ищем сигнатуру IMGFS в первом разделе
        pos = FindSignature(newInstance._mbrStart, fStr, Sign_IMGFS, -1)
        ' This search only confirms that an IMGFS signature exists anywhere from the MBR onward;
        ' its position is not kept.
        If pos < 0 Then
            RetMsg = "Не найдена сигнатура IMGFS"
            GoTo RaiseException2
        End If
        ' Byte position of the XIP partition; its dword at +64 decides between the two known XIP
        ' forms.
        Dim pos1 As ULong = newInstance._mbrStart + newInstance.partSectBefore(newInstance.IndexXip) * newInstance._sectSize
        '  Проверяем на компрессию srpx/xip
        BRead.BaseStream.Position = pos1 + 64
        Dim compressID As uint32 = BRead.ReadUInt32
        ' Any marker other than the two known values rejects the image.
        Select Case compressID
            Case newInstance._xipSRPX
                ' WasCompressed records the state found on load. IsCompressed is the current
                ' setting, which ExtractXip and ToText consult and which the XipIsCompressed
                ' property can change.
                newInstance._XipIsCompressed = True : newInstance._XipWasCompressed = True
            Case newInstance._xipECEC
                newInstance._XipWasCompressed = False : newInstance._XipIsCompressed = False
            Case Else
                RetMsg = "Неизвестный метод компрессии XIP"
                GoTo RaiseException2
        End Select
        '   если XIP сжат
        If newInstance._XipWasCompressed Then
            BRead.BaseStream.Position = pos1
            ' The first 48 bytes of a compressed XIP partition are kept and exposed through
            ' SRPXHeader.
            newInstance._SRPXHeader = BRead.ReadBytes(48)
        End If


        '    Запоминаем имя файла
        newInstance._romFileName = romFilePath
        ' The instance is returned only after every check has passed and the file name is stored.
        BRead.Close() : fStr.Close() : BRead = Nothing : fStr = Nothing
        Return newInstance
RaiseException2:
        BRead.Close() : fStr.Close()
        BRead = Nothing : fStr = Nothing : newInstance = Nothing
        Throw New Exception(RetMsg)
    End Function
    ''' <summary>
    ''' Получение размера ROM-файла
    ''' </summary>
    Friend Function GetRomFileSize() As UInteger
        Dim remSize As uint32 = 0
        ' Walks the counted entries from the last one down and returns the byte end of the first
        ' entry whose type is not 4, measured from the MBR. For example, start 2, count 0x3FE and
        ' 512-byte sectors give 0x80000.
        For i As Integer = Me.partCount To 1 Step -1
            If Me.partType(i) <> 4 Then
                remSize = Me.partSectBefore(i) + Me.partSectCount(i)
                Return remSize * Me._sectSize
            End If
        Next
    End Function
    ''' <summary>
    ''' Write Mbr array data
    ''' </summary>
    ''' <param name="fStr">File stream</param>
    ''' <param name="mOffset">Position to write</param>
    Friend Sub WriteMBR(ByRef fStr As FileStream, Optional ByVal mOffset As Long = 0)
        ' An offset of zero means the current stream position is kept rather than seeking to the
        ' file start.
        If mOffset <> 0 Then fStr.Position = mOffset
        fStr.Write(Me.MbrArray, 0, Me.MbrArray.Length)
    End Sub
    ''' <summary>
    ''' Запись ROM-файла
    ''' </summary>
    Friend Sub WriteRomFile(ByVal fileName As String, Optional ByVal WriteCRC As Boolean = False)
        ' FileMode.Create truncates an existing file. Read access is needed because the CRC pass
        ' reads back what was written.
        Dim fStr As FileStream = IO.File.Open(fileName, FileMode.Create, FileAccess.ReadWrite)
        Try
        ' The MBR is written at offset 0, so the MBR-relative sector offsets below become file
        ' offsets directly.
        Call WriteMBR(fStr)
        For i As Integer = 1 To Me.partCount
            ' Entries without a type or without a source file are skipped.
            If (Me.partType(i) = 0) Or (Me.partFileName(i) = "") Then Continue For
            '    Заполняем единицами
            With Me
                ' Pre-filling the whole range with 0xFF means a source file shorter than its
                ' partition leaves the tail as 0xFF.
                FillBytes(fStr, .partSectBefore(i) * ._sectSize, .partSectCount(i) * ._sectSize, 255)
            End With
            ' The source file is written at the partition's byte offset, over the fill.
            Call CopyFile(Me.partFileName(i), fStr, Me.partSectBefore(i) * Me._sectSize)
        Next
        If WriteCRC Then
            ' The last four bytes are cleared and flushed before the checksum pass. The stored CRC
            ' therefore covers zeros in its own slot, and the result then overwrites that slot.
            Call ClearCRC(fStr, fStr.Length - 4, 0)
            fStr.Flush()
            Dim CRC As uint32 = CalcCRC32(fStr, 0, 0)
            Dim binWR As BinaryWriter = New BinaryWriter(fStr)
            binWR.BaseStream.Position = fStr.Length - 4
            binWR.Write(CRC)
            binWR.Flush()
            ' Closing the BinaryWriter also closes fStr, before the Finally block's own Close
            ' runs.
            binWR.Close()
            binWR = Nothing
        End If
        Finally
            fStr.Close()
        End Try
        fStr = Nothing
    End Sub

End Class
