Imports System.IO
Imports System.Text

''' <summary>
''' Most stream helpers move fStr.Position and leave it where they stopped, so callers must set it
''' again. The loops call DoEvents, so other UI events can run while a file is only partly written.
''' </summary>
Module mdl_CommonFunctions

#Region "Constants"

    'Константы с именами файлов
    Friend Const okString As String = "Ok" & vbCrLf
    Friend Const imgInfoBin As String = "imageinfo.bin"
    Friend Const imgInfoTxt As String = "imageinfo.txt"
    Friend Const imgInfoPeTxt As String = "imageinfo_pe.txt"
    Friend Const packagesSof As String = "packages.sof"
    Friend Const packagesCif As String = "packages.cif"
    Friend Const defaultHv As String = "default.hv"
    Friend Const userHv As String = "user.hv"
    Friend Const bootHv As String = "boot.hv"
    Friend Const bootRgu As String = "boot.rgu"
    Friend Const optionXml As String = "option.xml"
    Friend Const initflashfilesDat As String = "initflashfiles.dat"
    Friend Const initflashfilesTxt As String = "initflashfiles.txt"
    Friend Const nkExe As String = "nk.exe"
    Friend Const cecomprDll As String = "cecompr.dll"
    'Конец Константы с именами файлов

    'Константы с расширениями файлов
    Public Const filterAll As String = "Все файлы (*.*)|*.*"
    ''' <summary>
    ''' Each filter is a list of "description|pattern" pairs for file dialogs, and every one ends
    ''' with filterAll so all files can always be chosen.
    ''' </summary>
    Public Const filterBin As String = "Файлы bin (*.bin)|*.bin" & "|" & filterAll
    Public Const filterCer As String = "Файлы cer (*.cer)|*.cer" & "|" & filterAll
    Public Const filterCmd As String = "Файлы cmd (*.cmd)|*.cmd" & "|" & filterAll
    Public Const filterDat As String = "Файлы dat (*.dat)|*.dat" & "|" & filterAll
    Public Const filterDsm As String = "Файлы dsm (*.dsm)|*.dsm" & "|" & filterAll
    Public Const filterExe As String = "Файлы exe (*.exe)|*.exe" & "|" & filterAll
    Public Const filterNb0 As String = "Файлы nb0 (*.nb0)|*.nb0|Файлы payload (*.payload)|*.payload|" & filterAll
    Public Const filterReg As String = "Файлы rgu (*.rgu)|*.rgu|Файлы hv (*.hv)|*.hv|" & filterAll
    Public Const filterRgu As String = "Файлы rgu (*.rgu)|*.rgu" & "|" & filterAll
    Public Const filterRguXml As String = "Файлы rgu (*.rgu)|*.rgu|Файлы provxml (*.provxml)|*.provxml|" & filterAll
    Public Const filterCif As String = "Файлы cif (*.cif)|*.cif|" & filterAll
    Public Const filterSof As String = "Файлы sof (*.sof)|*.sof|" & filterAll
    Public Const filterTxt As String = "Файлы txt (*.txt)|*.txt" & "|" & filterAll
    Public Const filterTpl As String = "Файлы tpl (*.tpl)|*.tpl|Файлы payload (*.payload)|*.payload|Файлы nb0 (*.nb0)|*.nb0|" & filterAll
    Public Const filterXml As String = "Файлы xml (*.xml)|*.xml" & "|" & filterAll
    'Конец Константы с расширениями файлов

    'Константы с байтовыми сигнатурами
    Public Sign_MBR As Byte() = {&HE9, &HFD, &HFF, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}   '80 байт в начале MBR

    ''' <summary>
    ''' The signature arrays are fields, not constants. Changing an element affects every later
    ''' search that uses the array.
    ''' </summary>
    Public Sign_MSFlash As Byte() = {&H4D, &H53, &H46, &H4C, &H53, &H48, &H35, &H30}   'MSFLSH50 в начале Bootloader
    Public Sign_IMGFS As Byte() = {&HF8, &HAC, &H2C, &H9D, &HE3, &HD4, &H2B, &H4D, &HBD, &H30, &H91, &H6E, &HD8, &H4F, &H31, &HDC}    'Сигнатура Image File System

    Public Sign_PP64 As Byte() = {&HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &H9B, &H4F, &HFF, &HFF, &H64, &HB0, &H0, &H0}
    '128 PocketPC
    Public Sign_PP128_1 As Byte() = {&H31, &H32, &H38, &H20, &H62, &H79, &H20, &H47, &H72, &H65, &H61, &H74, &H65, &H56, &H4B, _
    &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
    &H0, &H0, &H0, &H0, &H10, &H85, &HE5, &H8, &H0, &H9F, &HE5, &H8, &H10, &H9F, _
    &HE5, &H0, &H10, &H80, &HE5, &HD9, &HFF, &HFF, &HEA, &H50, &H63, &HA3, &H88}

    Public Sign_PP128_2 As Byte() = {&H31, &H32, &H38, &H4D, &H20, &H73, &H75, &H70, &H70, &H6F, &H72, &H74, &H20, &H62, _
    &H79, &H20, &H47, &H72, &H65, &H61, &H74, &H65, &H56, &H4B, &H2C, &H70, &H6F, _
    &H72, &H74, &H65, &H64, &H20, &H74, &H6F, &H20, &H36, &H2E, &H31, &H20, &H62, _
    &H79, &H20, &H56, &H6F, &H76, &H61, &H6E, &H38, &H38, &H38}

    Public Sign_BINDate As Byte() = {&H19, &HA7, &HC5, &HE5}
    Public Sign_PxaCPUSpeed As Byte() = {&HE3, &H0, &H30, &H92, &HE5, &H2, &H4, &HA0, &H3}
    Public Sign_OEMSetRealTime As Byte() = {&H4F, &H0, &H45, &H0, &H4D, &H0, &H53, &H0, _
    &H65, &H0, &H74, &H0, &H52, &H0, &H65, &H0, &H61, &H0, &H6C, &H0, &H54, &H0, _
    &H69, &H0, &H6D, &H0, &H65, &H0}
    Friend Sign_MonthsHTC As Byte() = {&H44, &H65, &H63, &H0, &H4E, &H6F, &H76, &H0, &H4F, &H63, &H74, _
    &H0, &H53, &H65, &H70, &H0, &H41, &H75, &H67, &H0, &H4A, &H75, &H6C, &H0, &H4A, _
    &H75, &H6E, &H0, &H4D, &H61, &H79, &H0, &H41, &H70, &H72, &H0, &H4D, &H61, &H72, _
    &H0, &H46, &H65, &H62, &H0, &H4A, &H61, &H6E, &H0}
    Public Sign_KernelBuiltOn As Byte() = {&H4B, &H0, &H65, &H0, &H72, &H0, &H6E, &H0, &H65, &H0, &H6C, &H0, _
    &H20, &H0, &H42, &H0, &H75, &H0, &H69, &H0, &H6C, &H0, &H74, &H0, &H20, &H0, _
    &H6F, &H0, &H6E, &H0, &H20, &H0} 'Kernel Built on
    'Конец Константы с байтовыми сигнатурами

#End Region

#Region "FileOps"

    'Копирование (извлечение) данных между файлами
    Friend Sub ExtractData(ByVal StOffset As ULong, ByRef fStr As FileStream, _
    ByVal bytesQty As ULong, ByVal bFileName As String)
        ' Copies bytesQty bytes from StOffset in fStr into a new file bFileName, replacing any
        ' existing file. Example: 2500 bytes are copied in passes of 1024, 1024 and 452. Errors
        ' are rethrown as a plain Exception carrying only the message.
        Dim bytesToRead As Long, bufferSize As UInteger, bNewStr As FileStream
        Dim fsOffset As ULong
        Dim readBuffer(1023) As Byte

        Try
            ' Clearing the attributes first lets a read-only destination be deleted.
            If File.Exists(bFileName) Then  'Удаляем файл назначения
                File.SetAttributes(bFileName, FileAttributes.Normal)
                File.Delete(bFileName)
            End If

            bNewStr = File.Open(bFileName, FileMode.Create, FileAccess.ReadWrite)

            bytesToRead = bytesQty 'Кол-во байт для чтения
            fsOffset = StOffset    'Смещение исходного файла
            While bytesToRead > 0
                bufferSize = CUInt(bytesToRead)             'Размер буфера для чтения
                If bytesToRead >= 1024 Then bufferSize = 1024

                ' The source position is set on every pass because the offset advances by a fixed
                ' 1024.
                fStr.Position = CLng(fsOffset)                      'Сдвигаем указатель в исходном файле

                '===========Чтение и запись блока===========
                fStr.Read(readBuffer, 0, CInt(bufferSize))  'Читаем блоком байты из исходного файла                
                My.Application.DoEvents()                      'Передача управления ОС
                bNewStr.Write(readBuffer, 0, CInt(bufferSize))      'Записываем прочитанные байты в файл назнания
                '===========================================

                fsOffset += 1024 'Сдвигаем указатель на для чтения
                bytesToRead -= bufferSize 'Уменьшаем счетчик байт

                My.Application.DoEvents()      'Передача управления ОС
            End While

            bNewStr.Flush()         'Закрываем файл
            bNewStr.Close()         'Закрываем файл
            bNewStr = Nothing       'Закрываем файл
        Catch ex As Exception
            If bNewStr IsNot Nothing Then bNewStr.Close()
            bNewStr = Nothing
            Throw New Exception(ex.Message)
        End Try
    End Sub

    'Поиск байтовой сигнатуры
    Friend Function FindSignature(ByVal srchOffset As Long, _
    ByRef fStr As FileStream, ByVal signArray As Byte(), _
    Optional ByVal toOffset As Long = -1) As Long
        ' Returns the absolute offset of the first occurrence of signArray at or after srchOffset,
        ' or -1. toOffset is an absolute end offset (-1 means the stream end) that limits only
        ' where a match may start, so the match itself may run past it. signArray must not be
        ' empty because its first byte is read. fStr.Position is left moved.
        Dim readBuffer(1023) As Byte, fileSearchSize As Long, bufferSize As UInteger
        Dim retValue As Long, signSize As Long
        Dim fOffset As ULong, k As ULong, j As ULong
        Dim compData() As Byte

        bufferSize = 0 'Размер данных для чтения за одну операцию
        retValue = -1L   'Смещение в файле сигнатуры
        fileSearchSize = fStr.Length 'Размер файла для поиска
        If toOffset <> -1 Then fileSearchSize = toOffset 'Конечное смещение поиска
        ' Example: srchOffset 100 with toOffset 3000 leaves 2900 bytes, scanned in blocks of 1024,
        ' 1024 and 852 starting at 100, 1124 and 2148.
        fileSearchSize = fileSearchSize - srchOffset     'Уточняем размер файла для поиска
        signSize = signArray.Length 'Размер данных сигнатуры

        ReDim compData(CInt(signSize - 1)) 'Переопределяем буфер проверки сигнатуры по месту

        fOffset = CULng(srchOffset)      'Установка смещения
        While fileSearchSize > 0L         'Пока размер файла для поиска больше нуля бит

            bufferSize = CUInt(fileSearchSize) 'Размер буфера для чтения байт за один проход                                                                                                 

            If fileSearchSize >= 1024 Then
                bufferSize = 1024 'Установка размера буфера для больших файлов
            End If

            ' Position has to be set again here because the candidate check below moves the stream
            ' pointer.
            fStr.Position = CLng(fOffset)                                                   'Перемещаем указатель на начало блока
            fStr.Read(readBuffer, 0, CInt(bufferSize))                                      'Читаем данные для обработки за один проход в буфер

            retValue = -1L 'Сбрасываем смещение найденной сигнатуры
            For k = 0L To bufferSize - 1L                                                          'Перебираем все байты буфера
                ' Each candidate is checked by reading signSize bytes straight from the stream, so
                ' a signature that straddles two 1024-byte blocks is still found.
                If readBuffer(CInt(k)) = signArray(0) Then                                       'Если байт совпадает с первым байтом сигнатуры
                    fStr.Position = CLng(fOffset + k)                                               'Перемещаем указатель в исходном файле на текущее смещение буфера
                    fStr.Read(compData, 0, CInt(signSize)) 'Читаем N байт сигнатуры

                    ' retValue stays set only if every byte matched. The first mismatch resets it
                    ' to -1 and stops the comparison.
                    For j = 0L To signSize - 1
                        If compData(CInt(j)) = signArray(CInt(j)) Then 'Сверяем соответсвующие байты
                            retValue = CLng(fOffset + k) 'Устанавливаем смещение сигнатуры
                        Else
                            retValue = -1L
                            Exit For 'Сигнатура проверена
                        End If
                    Next
                End If
                If retValue <> -1 Then Exit For 'Сигнатура обнаружена
            Next

            If retValue <> -1 Then Exit While 'Сигнатура обнаружена

            fOffset += 1024            'Сдвигаем указатель исходного файла на кол-во байт буфера
            fileSearchSize -= bufferSize 'Уменьшаем размер непроверенных данных на размер буфера
            My.Application.DoEvents()         'Передаем управление ОС
        End While

        FindSignature = retValue 'Возвращаем результат
    End Function

    ''' <summary>
    ''' Steps two bytes at a time from stOffset, forward or backward, until it reads a zero 16-bit
    ''' word, and returns that word's offset; stOffset itself is returned if it already holds zero.
    ''' stOffset must sit on a character boundary. There is no bound: reading past the end throws
    ''' EndOfStreamException, and stepping below 0 throws on the Position set.
    ''' </summary>
    Friend Function SearchWordZero(ByRef binReader As BinaryReader, ByVal stOffset As Long, Optional ByVal Searchforward As Boolean = True) As Long
        'Ищет конец строки в формате wchar_t, начиная с позиции stOffset
        Dim dwValue As UInteger, curOffset As Long, incrValue As Integer
        SearchWordZero = stOffset 'Смещение в файле
        incrValue = 2 'Смещение вперёд

        If Not Searchforward Then incrValue = -2

        curOffset = stOffset 'Искомое смещение
        binReader.BaseStream.Position = stOffset 'Встаём по заданному смещению
        dwValue = binReader.ReadUInt16 'Читаем байты по заданному смещению
        While dwValue <> 0 'Пока не нулевые байты
            curOffset += incrValue 'Передвигаем указатель либо вперёд, либо назад
            binReader.BaseStream.Position = curOffset 'Встаём по новому сдвинутому смещению
            dwValue = binReader.ReadUInt16 'Читаем байты
        End While

        SearchWordZero = curOffset 'Возвращаем смещение 0
        Return SearchWordZero
    End Function

    ''' <summary>
    ''' Mirror of SearchWordZero: returns the offset of the first non-zero word, with the same
    ''' alignment and bound rules.
    ''' </summary>
    Friend Function SearchWordNotZero(ByRef binReader As BinaryReader, ByVal stOffset As Long, Optional ByVal Searchforward As Boolean = True) As Long
        'Ищет первое ненулевое слово в формате wchar_t, начиная с позиции stOffset
        Dim dwValue As UInteger, curOffset As Long, incrValue As Integer
        SearchWordNotZero = stOffset 'Смещение в файле
        incrValue = 2 'Смещение вперёд

        If Not Searchforward Then incrValue = -2

        curOffset = stOffset 'Искомое смещение
        binReader.BaseStream.Position = stOffset 'Встаём по заданному смещению
        dwValue = binReader.ReadUInt16 'Читаем байты по заданному смещению
        While dwValue = 0 'Пока нулевые байты
            curOffset += incrValue 'Передвигаем указатель либо вперёд, либо назад
            binReader.BaseStream.Position = curOffset 'Встаём по новому сдвинутому смещению
            dwValue = binReader.ReadUInt16 'Читаем байты
        End While

        SearchWordNotZero = curOffset
        Return SearchWordNotZero
    End Function

    'Заполнение байтов
    Friend Sub FillBytes(ByRef fStr As FileStream, ByVal fOffset As ULong, ByVal BytesQty As ULong, Optional ByVal fillValue As Byte = &HFF)
        'Параметры: fstr - ссылка на файл; fOffset - смещение для записи; BytesQty - кол-во байт для записи;
        'fillValue - значение для заполнения
        Dim i As Integer, marker As Integer, fillBuffer(511) As Byte, j As ULong
        'i - счетчик циклов согласно выравниванию фрагментов файла; marker - кол-во байт смещения согласно выравниванию
        'fillBuffer - буфер для заполнения; j - общий счетчик
        marker = System.Convert.ToInt32(BytesQty Mod 512) 'Выравниваем смещение и размер записываемых данных
        ' When BytesQty is not a multiple of 512, a lead-in of 512 − (BytesQty mod 512) bytes is
        ' written at fOffset, and the BytesQty \ 512 full blocks start right after it. The default
        ' fill is &HFF, unlike FillFile's &H00.
        If marker <> 0 Then

            marker = 512 - marker

            fStr.Position = CLng(fOffset) 'Перемещаем указатель на начало

            For j = 1ul To CULng(marker) 'Перед первым проходом выравниваем смещение
                fStr.WriteByte(fillValue)
            Next

            fStr.Flush() 'Сбрасываем буфер в первый кластер (если в нем еще есть место)
        End If

        i = CInt(BytesQty \ 512) 'Расчитываем количество 512 байтовых записей

        ' With no full blocks, only the lead-in is written. BytesQty = 0 writes nothing at all.
        If i = 0 Then GoTo endFill 'Если значение нулевое выходим

        For j = 0UL To 511UL 'Fill the array
            fillBuffer(CInt(j)) = fillValue
        Next

        For j = 0UL To CULng(i - 1) 'Выполняем цикл записи, число итераций которого соответствует количеству кластеров
            fStr.Position = CLng(fOffset + marker + j * 512) 'Перещаем указатель с учетом выравнивания на (шаг*512)
            fStr.Write(fillBuffer, 0, 512) 'Записываем блок байтов
            My.Application.DoEvents() 'Отдаем управление ОС
        Next

        fStr.Flush() 'зачищаем буфер

endFill:
    End Sub

    'Заполнение байтов (для 512-кратного блока)
    Friend Sub FillFile(ByRef fStr As FileStream, ByVal fOffset As ULong, ByVal BytesQty As ULong, Optional ByVal fillValue As Byte = &H0)
        'Параметры: fstr - ссылка на файл; fOffset - смещение для записи; BytesQty - кол-во байт для записи;
        'fillValue - значение для заполнения
        Dim i As Integer, marker As Integer, fillBuffer(511) As Byte, j As ULong
        ' Writes exactly BytesQty bytes of fillValue from fOffset: full 512-byte blocks first,
        ' then the remainder. Example: 1300 bytes give blocks at fOffset and fOffset + 512, then
        ' 276 bytes at fOffset + 1024.
        Dim fileTail As Byte()
        'i - счетчик циклов согласно выравниванию фрагментов файла; marker - остаток от деления
        'fillBuffer - буфер для заполнения; j - общий счетчик; fileTail - файл, размер которого не кратен 512 байтам

        i = CInt(BytesQty \ 512) 'Расчитываем количество 512 байтовых записей

        If i <> 0 Then

            For j = 0UL To 511UL 'Fill the array
                fillBuffer(CInt(j)) = fillValue
            Next

            For j = 0UL To CULng(i - 1) 'Выполняем цикл записи, число итераций которого соответствует количеству кластеров
                fStr.Position = CLng(fOffset + j * 512) 'Перещаем указатель с учетом выравнивания на (шаг*512)
                fStr.Write(fillBuffer, 0, 512) 'Записываем блок байтов
                My.Application.DoEvents() 'Отдаем управление ОС
            Next

            fStr.Flush() 'зачищаем буфер
        End If

        marker = System.Convert.ToInt32(BytesQty Mod 512) 'Вычисляем байты, не попадающие в 512 блок

        If marker <> 0 Then
            ReDim fileTail(marker - 1)

            For j = 0UL To CULng(marker - 1) 'Заполняем буфер значением для заполнения
                fileTail(CInt(j)) = fillValue
            Next

            fStr.Position = CLng(fOffset + i * 512) 'Перещаем указатель на (i*512) байт
            fStr.Write(fileTail, 0, fileTail.Length) 'Записываем оставшиеся байты
            fStr.Flush() 'зачищаем буфер
        End If

    End Sub

    'Запись байтов в файл
    Friend Sub WriteBytesToFile(ByVal fileName As String, ByVal bytesArray As Byte(), ByVal Offset As Long)
        ' FileMode.Open requires the file to exist. bytesArray.Length bytes at Offset are
        ' overwritten in place, and the rest of the file is untouched.
        Dim wrFile As FileStream
        wrFile = File.Open(fileName, FileMode.Open, FileAccess.ReadWrite)
        wrFile.Position = Offset
        wrFile.Write(bytesArray, 0, bytesArray.Length)
        wrFile.Flush()
        wrFile.Close()
        wrFile = Nothing
    End Sub

    'Вставка файла
    Friend Sub CopyFile(ByVal fNameStr As String, ByRef fStr As FileStream, ByVal fOffset As ULong)
        'Переменные: fNameStr - имя файла для вставки; fstr - ссылка на файл; fOffset - смещение в ссылаемом файле
        'lngBytesQty - кол-во байт для копирования; lngCurOfst - смещение в файле для вставки
        'bufferSize - размер буфера для записи

        Dim lngBytesQty As ULong, lngCurOfst As ULong, srcOffset As ULong, bufferSize As ULong
        ' Overwrites fStr from fOffset with the whole of fNameStr and extends fStr if the data
        ' runs past its end. fStr.Position is left after the last block.
        Dim readBuffer(1023) As Byte, binReader As FileStream

        binReader = File.OpenRead(fNameStr) 'Открываем файл для вставки
        Try
        lngBytesQty = CULng(binReader.Length) 'Определяем размер вставляемого файла
        lngCurOfst = fOffset 'Смещение для последующей записи
        srcOffset = 0UL

        binReader.Position = CLng(srcOffset)

        While lngBytesQty > 0 'While there is data to copy
            bufferSize = lngBytesQty 'How many bytes left until buffer fills?
            If lngBytesQty >= 1024 Then bufferSize = 1024 'More than this and only fill the buffer
            binReader.Position = CLng(srcOffset) 'Set the file pointer to where we can read more data from

            '===========Чтение и запись блока===========
            binReader.Read(readBuffer, 0, CInt(bufferSize)) 'Read as many bytes desired by the buffer size, into the array
            My.Application.DoEvents() 'Give a chance for the OS to do something else
            fStr.Position = CLng(lngCurOfst) 'Set the output file pointer to the proper place
            fStr.Write(readBuffer, 0, CInt(bufferSize)) 'Write the array to the output file
            '===========================================

            srcOffset += 1024 'Move the file pointers along
            lngCurOfst += 1024
            lngBytesQty -= bufferSize 'Decrement the byte count by the full buffer
            My.Application.DoEvents() 'Give a chance for the OS to do something else
        End While
        fStr.Flush()
        Finally
        binReader.Close() 'Close the files
        binReader.Dispose()
        End Try
    End Sub

    'Очищаем биты контрольной суммы образа
    Friend Sub ClearCRC(ByRef fStr As FileStream, ByVal crcOffset As ULong, Optional ByVal clrByte As Byte = &H0)
        ' Overwrites the four bytes at crcOffset with clrByte without flushing. The stream
        ' position ends at crcOffset + 4.
        Dim i As Integer
        fStr.Position = CLng(crcOffset) 'positioning the stream on the required offset

        For i = 0 To 3 'reseting the initial address values
            fStr.WriteByte(clrByte)
        Next

    End Sub

    'Подсчет контрольной суммы файла
    Friend Function CalcCRC32(ByRef fStr As FileStream, ByVal StartOffset As Long, Optional ByVal EndOffset As Long = 0L) As UInteger
        ' Sums the bytes from StartOffset up to EndOffset (exclusive; 0 means the stream end) with
        ' the Adler-32 modulus 65521 and layout, but s1 starts at 0 instead of 1, so the result is
        ' not a standard Adler-32. The last four bytes of the range count as zero, so a stored
        ' checksum there does not change the sum.
        Dim s1 As UInteger, s2 As UInteger, readBuffer() As Byte, bufferSize As UInteger, fSize As Long, dStart As ULong
        Dim j As ULong

        s1 = 0UL
        s2 = 0UL
        ReDim readBuffer(1023)
        bufferSize = 0UL

        If EndOffset = 0L Then
            fSize = fStr.Length
        Else
            fSize = EndOffset
        End If

        fSize = fSize - StartOffset 'Размер файла для проверки
        dStart = CULng(StartOffset)  'Начальное смещение данных        

        While fSize > 0L 'Cycle while there is data to process

            bufferSize = CUInt(fSize)      'Size of read buffer for 1 pass

            If fSize >= 1024 Then bufferSize = 1024 'Resize to max length 1024

            fStr.Position = CLng(dStart)             'Move fStr position to the start of processed data
            fStr.Read(readBuffer, 0, CInt(bufferSize))      'Read data to process to the buffer

            If fSize <= 1024 Then 'Если на прочтение данных остался блок 1024 байта (последняя итерация)
                ' Zeroing happens in the buffer only and the file keeps its stored bytes. The
                ' indexes count back from fSize, the number of unread bytes, which on the last
                ' pass equals the buffer fill.
                For j = 1ul To 4ul 'Очищаем CRC в 4 (сдвиг) байтах с конца
                    readBuffer(CInt(fSize - j)) = 0 'Кол-во очищаемых байт = длинна криптоключа
                Next
            End If

            For j = 0UL To bufferSize - 1 'Processing loop
                s1 = s1 + readBuffer(CInt(j))
                ' Reducing after every byte keeps s1 below 65521 and s2 below 2 × 65521, so the
                ' UInteger sums never overflow.
                If s1 >= 65521 Then s1 = s1 Mod 65521 'Modulo division

                s2 = s2 + s1
                If s2 >= 65521 Then s2 = s2 Mod 65521 'Modulo division
            Next

            dStart += 1024 'Move file postion along
            fSize = fSize - bufferSize 'Decrement the byte count by the full buffer
            My.Application.DoEvents() 'Give a chance for the OS to do something else
        End While

        ' s2 stays below 65521, so shifting it 16 bits still fits in 32 bits. Example: bytes 01 02
        ' followed by four checksum bytes give s1 = 3 and s2 = 1+3+3+3+3+3 = 16, so the result is
        ' &H00100003.
        CalcCRC32 = CUInt((s2 << 16) + s1) 'Формирование четырёхбайтового значения
    End Function

    'Получение основной версии из заголовка образа
    Public Function GetMainVersion(ByVal fPath As String) As String
        ' Finds the first UTF-16 "Windows CE:" text in the file and rebuilds it from the four
        ' bracketed fields after it: major, minor, build and date-time. Returns "" when the text
        ' is missing or any field fails to parse.
        Dim signWinCE As String = "Windows CE:", winCEVersion As String = ""
        Dim FileStr As FileStream, binStr As BinaryReader, marker As Long
        Dim winCEsgn As Byte(), tmp As Char, tmp2(0 To 3) As String, i As Integer, strBuf As String

        winCEsgn = StringToBytes(signWinCE)

        Try
            FileStr = File.OpenRead(fPath)
            marker = FindSignature(0, FileStr, winCEsgn) 'Смещение сигнатуры ядра

            If marker = -1 Then
                FileStr.Close()
                FileStr = Nothing
                Return ""
            End If

            marker += winCEsgn.Length 'Смещение сигнатуры ядра + длинна сигнатуры

            binStr = New BinaryReader(FileStr, System.Text.Encoding.Unicode) 'Извлекаем версию
            binStr.BaseStream.Position = marker

            ' The first character after the colon is read and dropped. The loop then appends every
            ' following character, including the terminating NUL, which the parsing below ignores
            ' because it only reads between brackets.
            tmp = binStr.ReadChar

            While tmp <> Chr(0)
                tmp = binStr.ReadChar
                winCEVersion = winCEVersion & tmp
            End While

            binStr.Close()
            FileStr.Close()
            binStr = Nothing
            FileStr = Nothing

            For i = 0 To 3
                ' Each pass takes the text between the first "(" and the first ")". A missing
                ' bracket makes Substring throw, and the whole result becomes "".
                tmp2(i) = winCEVersion.Substring(winCEVersion.IndexOf("(") + 1, winCEVersion.IndexOf(")") - winCEVersion.IndexOf("(") - 1)

                If tmp2(i).StartsWith("0x") Then
                    ' Hex fields must fit in Int16; for example "(0x5)" becomes "5".
                    tmp2(i) = CStr(Convert.ToInt16(tmp2(i), 16))
                End If

                If i < 3 Then
                    ' Cutting past the ")" exposes the next field. After the fourth field nothing
                    ' more is needed.
                    winCEVersion = winCEVersion.Substring(winCEVersion.IndexOf(")") + 1).TrimStart()
                End If
            Next

            ' DateValue and TimeValue parse the fourth field with the current culture, so its
            ' format decides whether this line succeeds.
            strBuf = signWinCE & " " & tmp2(0) & "." & tmp2(1) & " Build " & tmp2(2) &
                    " (" & DateValue(tmp2(3)).ToLongDateString & " " & TimeValue(tmp2(3)).ToLongTimeString & ")"

            winCEVersion = strBuf

        Catch ex As Exception
            If binStr IsNot Nothing Then binStr.Close()
            If FileStr IsNot Nothing Then FileStr.Close()
            winCEVersion = ""
        End Try

        binStr = Nothing
        FileStr = Nothing

        Return winCEVersion
    End Function

#End Region

#Region "TextFunctions"

    'Перевод текстовой строки в Unicode
    Public Function StringToBytes(ByVal textString As String) As Byte()
        ' UTF-16 little-endian with two bytes per character, the form used to search for wide
        ' strings such as "Windows CE:".
        StringToBytes = System.Text.Encoding.Unicode.GetBytes(textString)
    End Function

    'Перевод текстовой строки в ASCII
    Public Function StringToBytesASC(ByVal textString As String) As Byte()
        ' Characters outside ASCII are encoded as "?".
        StringToBytesASC = System.Text.Encoding.ASCII.GetBytes(textString)
    End Function

    'Получение значения сигнатуры из строки
    Public Function stringToSign(ByVal signString As String) As Byte()
        'Принимает строку вида 0AABCFDB, возвращает байтовый массив
        Dim hexToInt As Byte, result As Byte(), i As Integer, sgnStrUp As String, hexStrArr As String

        ' Needs an even count of hex digits in either case: "0aab" gives {&H0A, &HAB}, and ""
        ' gives an empty array.
        ReDim result(CInt(signString.Length / 2 - 1))
        sgnStrUp = signString.ToUpper

        For i = 0 To result.Length - 1
            hexStrArr = sgnStrUp.Substring(i * 2, 2)

            hexToInt = System.Convert.ToByte(hexStrArr, 16)

            result(i) = hexToInt
        Next

        stringToSign = result
    End Function

    'Преобразует массив байтов сигнатуры сразу в строку вида 0AABCFDB
    Public Function SignToString(ByVal signBytes As Byte()) As String
        ' Two upper-case hex digits per byte with no prefix, so stringToSign reverses the result.
        Dim retString As String = ""
        For i As Integer = 0 To signBytes.Length - 1
            retString = retString & HexSTR(signBytes(i), 2, False)
        Next

        Return retString
    End Function

    'Получение hex строки из числового значения
    Friend Function HexSTR(ByVal dwValue As UInteger, _
    Optional ByVal padQty As Integer = 8, _
    Optional ByVal addPrefix As Boolean = True) As String
        'Параметры: dwValue - значение в десятичном виде; padQty - количество hex символов; addPrefix - добавлять префикс 0x
        HexSTR = Hex(dwValue).PadLeft(padQty, "0"c)
        ' PadLeft never truncates: HexSTR(255) gives "0x000000FF" and HexSTR(&H1234, 2) gives
        ' "0x1234". Hex returns upper-case digits.
        If addPrefix Then HexSTR = "0x" & HexSTR 'Добавление префикса hex строки
    End Function

    'Чтение word из массива
    Friend Function rdWordArray(ByVal wOffset As Long, ByRef wArray As Byte()) As UInteger
        'Параметры: wOffset - смещение читаемого word; wArray - ссылка на массив байт
        Dim intBuf As UInt16
        ' Little-endian: bytes 34 12 give &H1234. wOffset + 1 must lie inside the array.
        intBuf = wArray(CInt(wOffset + 1L))
        intBuf <<= 8
        intBuf += wArray(CInt(wOffset))
        rdWordArray = intBuf
    End Function

    'Чтение dword массива
    Friend Function rdDwordArray(ByVal dwOffset As Long, ByRef dwArray As Byte()) As UInteger
        'Параметры: dwOffset - смещение читаемого dword; dwArray - ссылка на массив байт
        Dim i As Integer, intBuf As UInteger
        ' Little-endian: bytes 78 56 34 12 give &H12345678. dwOffset..dwOffset+3 must lie inside
        ' the array.
        intBuf = 0UL
        For i = 3 To 0 Step -1
            intBuf += dwArray(CInt(i + dwOffset))
            If i <> 0 Then
                intBuf <<= 8
            End If
        Next
        rdDwordArray = intBuf
    End Function

    'Запись dword в массив
    Friend Function wrDwordArray(ByVal dwValue As UInteger, _
    ByVal dwOffset As Long, _
    ByRef dwArray As Byte()) As UInteger
        'Принимает в себя значение dword, смещение в массиве и ссылку на массив, возвращается выходное значение
        'Используется для присвоения конечного адреса загрузки
        Dim i As Integer

        ' Stores dwValue little-endian at dwOffset..dwOffset+3. The return value is dwValue
        ' shifted right 24 bits, not the original: &H12345678 is stored as 78 56 34 12 and &H12 is
        ' returned.
        For i = 0 To 3
            dwArray(CInt(i + dwOffset)) = CByte(dwValue And &HFFUL)
            If i <> 3 Then
                dwValue >>= 8
            End If
        Next

        wrDwordArray = dwValue
    End Function

    ''' <summary>
    ''' Rounds to a multiple of roundValue, up by default or down when roundUp is False: &amp;H1001
    ''' with &amp;H1000 gives &amp;H2000 up and &amp;H1000 down. Exact multiples are unchanged. A
    ''' roundValue of 0 throws DivideByZeroException.
    ''' </summary>
    Friend Function RoundAddr(ByVal addrValue As UInteger, ByVal roundValue As UInteger, Optional ByVal roundUp As Boolean = True) As UInteger
        'выравнивание адреса по границе
        Dim quotient As UInteger, remainder As UInteger
        quotient = addrValue \ roundValue
        remainder = addrValue Mod roundValue

        If (remainder <> 0UL) And (roundUp) Then
            quotient += 1
        End If

        RoundAddr = CUInt(quotient * roundValue)
    End Function

#End Region

#Region "ServiceFunctions"
    'Удаление папки со всеми подпапками
    Friend Sub RemoveFolder(ByVal folderPath As String)
        ' A missing folder is a no-op. Each file's attributes are reset first so read-only files
        ' do not stop the delete. Any failure is rethrown as a plain Exception with only the
        ' message.
        Dim errStr As String = ""
        If Not Directory.Exists(folderPath) Then Exit Sub

        Try
            Dim allfiles() As String, index As Integer
            My.Application.DoEvents()
            allfiles = Directory.GetFiles(folderPath, "*.*", SearchOption.AllDirectories)
            For index = 0 To allfiles.Length - 1
                My.Application.DoEvents()
                File.SetAttributes(allfiles(index), FileAttributes.Normal)
                My.Application.DoEvents()
                File.Delete(allfiles(index))
            Next
            My.Computer.FileSystem.DeleteDirectory(folderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception
            errStr = ex.Message
        End Try

        If errStr <> "" Then Throw New Exception(errStr)
    End Sub

    'Удаление файла
    Friend Sub RemoveFile(ByVal filePath As String)
        ' Same rules as RemoveFolder, for a single file.
        Dim errStr As String = ""
        If Not File.Exists(filePath) Then Exit Sub

        Try
            File.SetAttributes(filePath, FileAttributes.Normal)
            File.Delete(filePath)
        Catch ex As Exception
            errStr = ex.Message
        End Try

        If errStr <> "" Then Throw New Exception(errStr)
    End Sub

    'Запрос сохранения изменений
    Friend Function SaveChangesDialog(ByVal msgBoxTitle As String) As DialogResult
        'Выводим запрос на сохранение
        SaveChangesDialog = CType(MsgBox("Сохранить изменения?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3, msgBoxTitle), DialogResult)
    End Function

    'Удаление всех расширений файла
    Friend Function RemoveAllFileExtensions(ByVal input As String) As String
        ' Removes every extension and the directory part: "dir\a.tar.gz" gives "a".
        input = Path.GetFileNameWithoutExtension(input)
        Do Until (input.LastIndexOf(".") = -1)
            input = Path.GetFileNameWithoutExtension(input)
        Loop
        RemoveAllFileExtensions = input
    End Function

    'Извлечение ресурса
    Friend Function ExtractResource(ByRef ResourceBytes As Byte(), _
                                    ByVal ResourceFileName As String, _
                                    Optional ByVal ResourceDirectory As String = "") As Integer

        ' Writes to %Temp% when no directory is given and overwrites any file with the same name.
        ' Nothing assigns the result, so it is always 0, and failures surface as exceptions from
        ' WriteAllBytes.
        If ResourceDirectory = "" Then ResourceDirectory = _
               My.Application.GetEnvironmentVariable("Temp")
        File.WriteAllBytes(Path.Combine(ResourceDirectory, ResourceFileName), ResourceBytes)

    End Function

    'Получение имени исполняемого файла и аргументов из строки
    Friend Function SplitExtCommand(ByVal CmdString As String, _
                                    ByVal refPath As String, _
                                    ByRef exFile As String, _
                                    ByRef exArgs As String) As Boolean
        ' The command must start with a quoted program path and contain %1. Example: "tool.exe" -o
        ' %1 with refPath a.bin gives exFile tool.exe and exArgs -o a.bin. Every %1 is replaced.
        ' On failure a message box is shown and exFile and exArgs keep their values.
        If CmdString.StartsWith(ControlChars.Quote) _
        And CmdString.IndexOf(ControlChars.Quote, 1) > 0 _
        And CmdString.Contains("%1") Then
            exFile = CmdString.Substring(1, CmdString.IndexOf(ControlChars.Quote, 1) - 1)
            exArgs = Trim(CmdString.Substring(CmdString.IndexOf(ControlChars.Quote, 1) + 1, CmdString.Length - CmdString.IndexOf(ControlChars.Quote, 1) - 1))
            exArgs = exArgs.Replace("%1", refPath)
            Return True
        Else
            MessageBox.Show("Синтаксическая ошибка в команде. Проверьте настройки.", "Настройки", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
    End Function

    'Выполнение программы с выводом окна
    Friend Function ExecWnd(ByVal ExeFile As String, ByVal Arguments As String, _
                            Optional ByVal workDir As String = "") As String

        ' Starts the program through the shell and returns at once without waiting. Start errors
        ' are shown in a message box, not thrown, and the result is always "".
        Dim ProcessWrapper As New Process
        Try
            ProcessWrapper.StartInfo.UseShellExecute = True
            ProcessWrapper.StartInfo.FileName = ExeFile
            ProcessWrapper.StartInfo.Arguments = Arguments
            ProcessWrapper.StartInfo.UseShellExecute = True

            If workDir <> "" Then ProcessWrapper.StartInfo.WorkingDirectory = workDir
            ProcessWrapper.Start()
        Catch ex As Exception
            Dim errstring As String = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical, "System Notification")
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Выполняет консольную программу и возвращаем код возврата
    ''' </summary>
    ''' <param name="CmdFile">Полный путь и имя программы для запуска</param>
    ''' <param name="Arguments">Аргументы запуска</param>
    ''' <param name="workDir">Рабочий каталог программы</param>
    ''' <returns>Код возврата программы</returns>
    Friend Function ExecCmd(ByVal CmdFile As String, _
                            ByVal Arguments As String, _
                            Optional ByVal workDir As String = "", _
                            Optional ByVal shellExec As Boolean = True) As Integer

        ' Blocks the calling thread until the program exits. A start failure is shown in a message
        ' box and returned as 255, the same code Recmod uses for failure. With shellExec False the
        ' program runs without a window.
        Dim ProcessWrapper As New Process

        Try
            ProcessWrapper.StartInfo.UseShellExecute = shellExec
            ProcessWrapper.StartInfo.CreateNoWindow = Not shellExec
            ProcessWrapper.StartInfo.FileName = CmdFile
            ProcessWrapper.StartInfo.Arguments = Arguments
            If workDir <> "" Then ProcessWrapper.StartInfo.WorkingDirectory = workDir
            ProcessWrapper.Start()
            ProcessWrapper.WaitForExit()
            Return ProcessWrapper.ExitCode
        Catch ex As Exception
            Dim errstring As String = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical, "System Notification")
            Return 255
        End Try

    End Function

    ''' <summary>
    ''' Runs fileName with _FLATRELEASEDIR set to FlatReleaseDir, or to "." when that is empty; an
    ''' empty value also leaves the working directory as the current one. Standard output is
    ''' appended to LogFileName inside FlatReleaseDir, and standard error is not captured.
    ''' </summary>
    Friend Function Execute(ByVal fileName As String,
                            ByVal arguments As String,
                            Optional ByVal FlatReleaseDir As String = "",
                            Optional ByVal AppendToLog As Boolean = True,
                            Optional ByVal LogFileName As String = "log.txt") As Integer

        Dim stParams As StreamWriter = Nothing
        Dim startInfo As ProcessStartInfo = Nothing
        Dim ProcessWrapper As Process = Nothing
        Dim line As String = Nothing

        If AppendToLog Then stParams = New StreamWriter(Path.Combine(FlatReleaseDir, LogFileName), True)

        startInfo = New ProcessStartInfo
        startInfo.CreateNoWindow = True
        If FlatReleaseDir = "" Then
            startInfo.EnvironmentVariables.Add("_FLATRELEASEDIR", ".")
        Else
            startInfo.EnvironmentVariables.Add("_FLATRELEASEDIR", FlatReleaseDir)
        End If

        startInfo.WorkingDirectory = FlatReleaseDir
        startInfo.RedirectStandardOutput = True
        startInfo.UseShellExecute = False
        startInfo.FileName = fileName
        startInfo.Arguments = arguments

        ProcessWrapper = New Process
        ProcessWrapper.StartInfo = startInfo
        Try
            ProcessWrapper.Start()
        Catch
            If AppendToLog Then stParams.Close()
            Throw
        End Try

        ' Output is drained before WaitForExit. Waiting first could block forever once the child
        ' fills the redirected pipe.
        Do
            My.Application.DoEvents()
            line = ProcessWrapper.StandardOutput.ReadLine
            If (line Is Nothing) Then Exit Do
            If AppendToLog Then stParams.WriteLine(line)
        Loop

        ProcessWrapper.WaitForExit()
        If AppendToLog Then stParams.Close()

        Return ProcessWrapper.ExitCode
    End Function

    'Распаковка hv-файла в rgu-файл через временную папку
    Friend Function HvToRgu(ByVal HvFile As String, ByVal RguFile As String) As Integer
        ' Decodes a .hv hive into a UTF-16 .rgu text file: a REGEDIT4 header line followed by the
        ' rgucomp output. The work is done in a new GUID-named folder under %Temp%, so concurrent
        ' calls do not share files. Nothing assigns the result, so it is always 0, and failures
        ' are thrown.
        Dim errString As String = ""
        'Переменные
        ' HvFile - Имя файла в формате .hv для распаковки
        ' RguFile - Имя файла в формате .rgu для создания
        ' errString - строка для процедуры распаковки, куда помещается текст ошибки
        ' regCompFI (System.IO.FileInfo) - здесь хранится .hv файл 
        ' stParams (System.IO.StreamWriter) - файловый объект, куда выводится конечный rgu файл

        Dim regCompFI As System.IO.FileInfo
        Dim stParams As System.IO.StreamWriter = Nothing
        Dim MyStartInfo As ProcessStartInfo = Nothing
        Dim FolderGuid As String = My.Application.GetEnvironmentVariable("Temp") & "\{" & System.Guid.NewGuid.ToString & "}"
        Dim MyProcess As Process = Nothing
        Dim MyRegUnpack As String
        Dim rguComp As Integer

        Try
            System.IO.Directory.CreateDirectory(FolderGuid) 'Создаём временную папку 
            ' The hive is copied under the fixed name used in the tool arguments, and its
            ' attributes are cleared so the copy can be deleted with the folder.
            System.IO.File.Copy(HvFile, FolderGuid & "\RegHV.hv", True)
            System.IO.File.SetAttributes(FolderGuid & "\RegHV.hv", FileAttributes.Normal)
            regCompFI = New System.IO.FileInfo(FolderGuid & "\RegHV.hv")

            'Извлечение служебных файлов из ресурсов
            ExtractResource(My.Resources.rgucomp_u, "rgucomp.exe", FolderGuid)
            ExtractResource(My.Resources.cereg400, "cereg400.dll", FolderGuid)

            MyStartInfo = New ProcessStartInfo
            MyStartInfo.CreateNoWindow = True
            MyStartInfo.EnvironmentVariables.Add("_FLATRELEASEDIR", FolderGuid)
            MyStartInfo.WorkingDirectory = FolderGuid
            MyStartInfo.RedirectStandardOutput = True
            MyStartInfo.UseShellExecute = False
            MyStartInfo.FileName = FolderGuid & "\rgucomp.exe"
            MyStartInfo.Arguments = "-o RegHV.hv -nologo"
            MyProcess = New Process
            MyProcess.StartInfo = MyStartInfo

            MyProcess.Start()
            ' All output is read before WaitForExit, so the child cannot block on a full pipe.
            MyRegUnpack = MyProcess.StandardOutput.ReadToEnd() 'Читаем всё поток вывода
            MyProcess.WaitForExit()
            rguComp = MyProcess.ExitCode

            MyProcess.Close()

            stParams = Nothing
            stParams = New StreamWriter(RguFile, False, System.Text.Encoding.Unicode)
            stParams.WriteLine("REGEDIT4") 'Пишем требуемый Header
            stParams.Write(MyRegUnpack) 'пишем в файл конфигурации считанный поток вывода
            stParams.Flush() 'Сброс буфера
            stParams.Close()

            ' This is reached only when nothing above threw. After an exception the temp folder
            ' stays in place.
            If Directory.Exists(FolderGuid) Then RemoveFolder(FolderGuid)
        Catch ex As Exception
            errString = ex.Message
        End Try

        ' The exit code is checked only after the .rgu file has been written, so a failed decode
        ' still leaves that file with whatever output the tool produced.
        If errString = "" And rguComp <> 0 Then
            errString = "Ошибка при распаковке файла .hv Возможно файл не явлется файлом реестра." 'Устанавливаем текст ошибки для выброса исключения
        End If

        If errString <> "" Then
            Throw New Exception(errString) 'Исключение при распаковке .hv файла
        End If

    End Function

    'Установка Lang ID в соответствующей секции boot.rgu
    Friend Sub SetBootRguLang(ByVal lngId As String, ByVal inputFile As String, ByVal outputFile As String)
        ' Copies inputFile to outputFile, both UTF-16. On every line that contains "syslang" or
        ' "curlang" in any case, the text after the first ":" is replaced. Only one leading zero
        ' is dropped from lngId: "0409" is written as "409" and "00409" as "0409".
        Dim hexVal As String = lngId, rParams As StreamReader, wParams As StreamWriter,
            strBuf As String = "", lngIdStr As String

        lngIdStr = hexVal

        If lngIdStr.StartsWith("0") Then lngIdStr = lngIdStr.Substring(1)

        Try
            rParams = New StreamReader(inputFile, System.Text.Encoding.Unicode)
            ' outputFile is deleted while inputFile is already open, so the two must be different
            ' files.
            If File.Exists(outputFile) Then RemoveFile(outputFile)
            wParams = New StreamWriter(outputFile, False, System.Text.Encoding.Unicode)

            strBuf = rParams.ReadLine 'Читаем первую строку

            Do
                If strBuf.ToLower.Contains("syslang") Or strBuf.ToLower.Contains("curlang") Then
                    strBuf = strBuf.Substring(0, strBuf.IndexOf(":") + 1) & lngIdStr
                    wParams.WriteLine(strBuf)
                Else
                    wParams.WriteLine(strBuf)
                End If
                strBuf = rParams.ReadLine
                If strBuf Is Nothing Then Exit Do
            Loop

            wParams.Flush()
            wParams.Close()
            rParams.Close()
            wParams = Nothing
            rParams = Nothing

        Catch ex As Exception
            If wParams IsNot Nothing Then wParams.Close()
            If rParams IsNot Nothing Then rParams.Close()
            wParams = Nothing
            rParams = Nothing
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs RecMod.exe on a copy of the module folder inside toolPath, then copies its output file,
    ''' named after the folder, into filePath. Returns 0 on success and 255 when the tool fails or
    ''' produces no output. The output takes the attributes of the module's imageinfo.bin, which
    ''' must exist.
    ''' </summary>
    Friend Function Recmod(ByVal modulePath As String, ByVal filePath As String, ByVal toolPath As String) As Integer
        'Переменные
        'modulePath - путь к папке с модулем
        'filePath - путь к выходной папке
        'toolPath - путь к рабочей папке

        Dim toolName As String = Path.Combine(toolPath, "RecMod.exe")
        Dim ExitCode As Integer
        Dim dstFileName As String
        Dim dstPath As String
        Dim srcFileName As String
        Dim dstFile As String
        Dim lastAttr As FileAttributes

        ' The tool is extracted only when absent, so a RecMod.exe already in toolPath is used as
        ' it is.
        If Not File.Exists(toolName) Then
            ExtractResource(My.Resources.RecMod, "RecMod.exe", toolPath)
        End If
        '------------------------------------------------
        lastAttr = File.GetAttributes(Path.Combine(modulePath, imgInfoBin))
        ' modulePath must not end in a separator. Otherwise GetFileName returns "" and every
        ' derived path points at toolPath itself.
        dstFileName = Path.GetFileName(modulePath)
        dstPath = Path.Combine(toolPath, dstFileName) 'Папка в рабочем пространстве для подписи
        srcFileName = Path.Combine(dstPath, dstFileName) 'iba-файл подписи
        dstFile = Path.Combine(filePath, dstFileName)

        If Directory.Exists(dstPath) Then RemoveFolder(dstPath)
        My.Computer.FileSystem.CopyDirectory(modulePath, dstPath) 'Копируем папку с модулем в рабочее пространство

        ' Output left over from an earlier run is deleted, so the existence check below reflects
        ' only this run.
        If File.Exists(srcFileName) Then RemoveFile(srcFileName)
        ExitCode = ExecCmd(toolName, ControlChars.Quote & dstFileName & ControlChars.Quote, toolPath, False)

        ' On failure the working copy stays in toolPath. It is removed only on success.
        If (ExitCode <> 0) Or (Not File.Exists(srcFileName)) Then
            Return 255
        Else
            If File.Exists(dstFile) Then RemoveFile(dstFile)
            ' filePath may already hold a folder with this name, which File.Copy cannot replace,
            ' so both a file and a folder are cleared.
            If Directory.Exists(dstFile) Then RemoveFolder(dstFile)
            File.Copy(srcFileName, dstFile, True) 'копируем закомпилированную папку в выходную папку
            File.SetAttributes(dstFile, lastAttr)
            RemoveFolder(dstPath)
            Return 0
        End If
    End Function

#End Region

End Module
