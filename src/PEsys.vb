' Loads a module image stored as a folder, lets callers inspect and rebase it, and writes it back.
' The folder holds a binary header file imageinfo.bin and one raw file per section named S000,
' S001 and so on. Read parses the e32 header and the 24-byte o32 section records, and can also
' load the section bytes. The layout properties (Slot, DllBase, DllSize, MapEntries) are derived
' from section flags and addresses. Rebase needs the sections loaded: it decodes the relocation
' section into RelocTable while the old addresses still hold, moves the sections, then patches
' every fixup dword in the section buffers before Write persists everything.
Imports System.io
Imports System.Text


''' <summary>
''' Instances order by base address, then size, then name, so a sorted list of modules follows the
''' address space.
''' </summary>
Class PEmoduleImage:Implements System.IComparable(Of PEmoduleImage)
    Private _name As String
    Private _path As String
    Private _sysmodule As Boolean = False
    Private _fileattributes As FileAttributes
    Private _filedatetime As Date

    ''' <summary>
    ''' Image header; almost every property dereferences it, so it must be set (by Read) before any
    ''' of them is used.
    ''' </summary>
    Private _e32rom As e32_RomClass
    ''' <summary>
    ''' One record per section, indexed by section number; the same index selects the section's
    ''' bytes in _sections.
    ''' </summary>
    Private _o32rom() As o32_RomClass
    ''' <summary>
    ''' Holds a Byte() per section in section order, filled only when Read is called with
    ''' ReadSections; it stays empty otherwise.
    ''' </summary>
    Private _sections As New ArrayList

    ''' <summary>
    ''' Set by ReadRelocInfo to the section index it decoded, or -1 when the image has no relocation
    ''' section.
    ''' </summary>
    Private _relocSectNumber As integer
    ''' <summary>
    ''' Fixups keyed by their address from the relocation table, so they are visited in ascending
    ''' address order; a repeated address makes Add throw.
    ''' </summary>
    Private _relocTable As New SortedList(Of UInteger,RelocEntry)

    Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = value
        End Set
    End Property

    Public Property mPath As Object
        Get
            Return _path
        End Get
        Set(ByVal Value As Object)
            _path = value
        End Set
    End Property

    Public Property FileAttributes As FileAttributes
        Get
            FileAttributes = _fileattributes
        End Get
        Set(ByVal Value As FileAttributes)
            _fileattributes = Value
        End Set
    End Property

    Public Property FileDateTime As Date
        Get
            Return _filedatetime
        End Get
        Set(ByVal Value As Date)
            _filedatetime = Value
        End Set
    End Property
    Public ReadOnly Property TsDateTime As Date
        Get

        End Get
    End Property

    Public Property e32_rom As e32_RomClass
        Get
            Return _e32rom
        End Get

        Set(ByVal Value As e32_RomClass)
            _e32rom = value
        End Set
    End Property

    Public Property o32_rom As o32_RomClass()
        Get
            Return _o32rom
        End Get

        Set(ByVal Value As o32_RomClass())
            _o32rom = value
        End Set
    End Property

    Public Property IsSysModule As Boolean
        Get
            Return _sysmodule
        End Get
        Set(ByVal Value As Boolean)
            _sysmodule = value
        End Set
    End Property

    ''' <summary>
    ''' A module is treated as kernel-side when its base is at or above &amp;H80000000, for example
    ''' &amp;H80010000; this changes how shared and rw- sections are handled below.
    ''' </summary>
    Public ReadOnly Property IsKernelModule As Boolean
        Get
            Dim KBase As UInt32 = &H80000000UI
            Return (_e32rom.e32_vbase >= KBase)

        End Get
    End Property

    ''' <summary>
    ''' A section counts when both the read and write bits are set and the shared bit
    ''' (&amp;H10000000) is clear.
    ''' </summary>
    Public ReadOnly Property HasRWSections As Boolean  'Возвращает TRUE если в модуле есть секции rw-
        Get
            Dim _varcnt As Integer = 0
            For Each _varsect As o32_RomClass In _o32rom
                If Not (_varsect.o32_flags And &H40000000UI) = 0 AndAlso
                    Not (_varsect.o32_flags And &H80000000UI) = 0 AndAlso
                    (_varsect.o32_flags And &H10000000UI) = 0 Then _varcnt += 1
            Next
            Return _varcnt > 0
        End Get
    End Property

    Public ReadOnly Property HasSharedSections As Boolean  'Возвращает TRUE если в модуле есть shared-сеции
        Get
            Dim _varcount As Integer = 0
            For Each _varsect As o32_RomClass In _o32rom
                If Not (_varsect.o32_flags And &H10000000UI) = 0 Then _varcount += 1
            Next
            Return _varcount > 0
        End Get
    End Property

    ''' <summary>
    ''' Returns the lowest real address among rw- sections whose &amp;H20000000 bit is clear,
    ''' skipping shared sections unless the module is kernel-side; 0 means no section qualified.
    ''' </summary>
    Public ReadOnly Property DllBase As UInt32 'DllBase мудуля - самый нижний не SHARED секции rw-
        Get
            Dim __DllBase As UInt32 = UInt32.MaxValue
            For Each _varsect In _o32rom
                If Not (_varsect.o32_flags And &H40000000UI) = 0 AndAlso _
                   Not (_varsect.o32_flags And &H80000000UI) = 0 Then
                    ' The shared test and the kernel test are combined with And, so a shared
                    ' section is only kept for kernel modules.
                    If Not ((_varsect.o32_flags And &H10000000UI) = 0) And Not Me.IsKernelModule Then Continue For
                    If (_varsect.o32_flags And &H20000000UI) = 0 AndAlso
                       _varsect.o32_realaddr < __DllBase Then

                        __DllBase = _varsect.o32_realaddr

                    End If
                End If
            Next

            ' UInt32.MaxValue is the "nothing found" marker, mapped to 0 for callers.
            If __DllBase = UInt32.MaxValue Then Return 0 Else Return __DllBase
        End Get
    End Property

    ''' <summary>
    ''' Lowest real address among rw- sections that carry the &amp;H80 flag, or 0 when there is
    ''' none.
    ''' </summary>
    Public ReadOnly Property UninitBase As UInt32 'BSS секции rw-
        Get
            Dim _uninitbase As UInt32 = UInt32.MaxValue
            For Each _varsect In _o32rom
                If Not (_varsect.o32_flags And &H40000000UI) = 0 AndAlso _
                   Not (_varsect.o32_flags And &H80000000UI) = 0 AndAlso _
                   Not (_varsect.o32_flags And &H80UI) = 0 Then
                    If _varsect.o32_realaddr < _uninitbase Then _uninitbase = _varsect.o32_realaddr
                End If
            Next

            If _uninitbase = UInt32.MaxValue Then Return 0 Else Return _uninitbase
        End Get
    End Property

    ''' <summary>
    ''' Sum of the rw- non-shared sections' virtual sizes, each passed through RoundAddr to a 4096
    ''' multiple, so the total matches the page-granular span used in MapEntries.
    ''' </summary>
    Public ReadOnly Property DllSize As UInt32 'Размер rw- секций модуля
        Get
            Dim _varsize As UInt32 = 0UI

            For Each _varsect In _o32rom
                If Not (_varsect.o32_flags And &H40000000UI) = 0 AndAlso _
                   Not (_varsect.o32_flags And &H80000000UI) = 0 AndAlso _
                   (_varsect.o32_flags And &H10000000UI) = 0 Then
                    _varsize += RoundAddr(_varsect.o32_vsize, 4096UI, True)
                End If
            Next

            Return _varsize
        End Get
    End Property

    Public ReadOnly Property IsLibrary As Boolean  'Возвращает TRUE если образ - библиотека
        Get
            ' Library status is bit &H2000 of the image flags.
            Return If((_e32rom.e32_imageflags And &H2000) = 0, False, True)
        End Get
    End Property

    ''' <summary>
    ''' Requires a nonzero rva in the sixth e32_unit entry (the one RelocSectionNumber matches
    ''' against), bit 1 of the image flags clear and more than one section; with LibOnly the image
    ''' must also be a library.
    ''' </summary>
    Public ReadOnly Property CanBeRelocated(Optional LibOnly As Boolean = True) As Boolean  'Возвращает TRUE если образ перемещаем
        Get
            Return If(LibOnly, Not (_e32rom.e32_imageflags And &H2000) = 0 And _
                               Not _e32rom.e32_unit(5).rva = 0 And _
                               (_e32rom.e32_imageflags And &H1) = 0 And _
                               _e32rom.e32_objcnt > 1, _
                               Not _e32rom.e32_unit(5).rva = 0 And _
                               (_e32rom.e32_imageflags And &H1) = 0 And _
                               _e32rom.e32_objcnt > 1)

        End Get
    End Property

    Public ReadOnly Property IsLow As Boolean 'Возвращает TRUE если образ - библиотека в слоте 0
        Get
            ' Slot is compared as text, so "0" is only produced by the first range in Slot.
            Return Me.Slot = "0" And Me.IsLibrary And _e32rom.e32_objcnt > 1
        End Get
    End Property

    ''' <summary>
    ''' Maps the image base to a slot label: &amp;H15000 up to but excluding &amp;H2000000 gives
    ''' "0", then "1", "60" and "61" for their ranges. A base of &amp;H01A00000 yields "0", while
    ''' &amp;H10000 falls below every range and yields "N/A".
    ''' </summary>
    Public ReadOnly Property Slot As String
        Get

            If _e32rom.e32_vbase >= &H15000 And _e32rom.e32_vbase < &H2000000 Then Return "0"
            If _e32rom.e32_vbase >= &H2000000 And _e32rom.e32_vbase < &H4000000 Then Return "1"
            If _e32rom.e32_vbase >= &H78000000 And _e32rom.e32_vbase < &H7A000000 Then Return "60"
            If _e32rom.e32_vbase >= &H7A000000 And _e32rom.e32_vbase < &H7C000000 Then Return "61"


            Return "N/A"

        End Get
    End Property

    ''' <summary>
    ''' Returns the raw buffer stored in _sections, so edits to the returned array change the
    ''' module's section data in place.
    ''' </summary>
    Public Property Section(ByVal index As Integer) As Byte()
        Get
            Return _sections.Item(index)
        End Get
        Set(ByVal Value As Byte())
            _sections.Item(index) = Value
        End Set
    End Property

    Public Property Sections As ArrayList
        Get
            Return _sections
        End Get
        Set(ByVal Value As ArrayList)
            _sections = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns indexes of rw- sections ordered by real address; shared ones are left out unless the
    ''' module is kernel-side.
    ''' </summary>
    Public ReadOnly Property SectionsRW As List(Of Integer)
        Get
            ' SortedList keyed by real address does the ordering; two qualifying sections with the
            ' same real address make Add throw.
            Dim _secs As New SortedList(Of UInt32, Integer)
            Dim _list As New List(Of Integer)
            Dim _sect As o32_RomClass

            For _cnt = 0 To _e32rom.e32_objcnt - 1
                _sect = _o32rom(_cnt)
                If (Not Me.IsKernelModule) And (Not (_sect.o32_flags And &H10000000UI) = 0) Then Continue For
                If Not ((_sect.o32_flags And &H40000000UI) = 0) And Not ((_sect.o32_flags And &H80000000UI) = 0) Then _
                    _secs.Add(_sect.o32_realaddr, _cnt)
                _sect = Nothing
            Next

            For Each _cnt In _secs.Values
                _list.Add(_cnt)
            Next
            Return _list
        End Get
    End Property

    ''' <summary>
    ''' Indexes of rw- sections carrying the &amp;H80 flag, ordered by real address; the same
    ''' duplicate-address rule as SectionsRW applies.
    ''' </summary>
    Public ReadOnly Property UninitDataSections As List(Of Integer)
        Get
            Dim _secs As New SortedList(Of UInt32, Integer)
            Dim _list As New List(Of Integer)
            Dim _sect As o32_RomClass

            For _cnt = 0 To _e32rom.e32_objcnt - 1
                _sect = _o32rom(_cnt)
                If Not ((_sect.o32_flags And &H40000000UI) = 0) And _
                   Not ((_sect.o32_flags And &H80000000UI) = 0) And _
                   Not ((_sect.o32_flags And &H80UI) = 0) Then _
                _secs.Add(_sect.o32_realaddr, _cnt)
                _sect = Nothing
            Next

            For Each _cnt In _secs.Values
                _list.Add(_cnt)
            Next
            Return _list
        End Get
    End Property

    ''' <summary>
    ''' Indexes of rw- sections carrying the &amp;H40 flag, ordered by real address.
    ''' </summary>
    Public ReadOnly Property InitDataSections As List(Of Integer)
        Get
            Dim _secs As New SortedList(Of UInt32, Integer)
            Dim _list As New List(Of Integer)
            Dim _sect As o32_RomClass

            For _cnt = 0 To _e32rom.e32_objcnt - 1
                _sect = _o32rom(_cnt)
                If Not ((_sect.o32_flags And &H40000000UI) = 0) And _
                   Not ((_sect.o32_flags And &H80000000UI) = 0) And _
                   Not ((_sect.o32_flags And &H40UI) = 0) Then _
                    _secs.Add(_sect.o32_realaddr, _cnt)
                _sect = Nothing
            Next

            For Each _cnt In _secs.Values
                _list.Add(_cnt)
            Next
            Return _list
        End Get
    End Property

    ''' <summary>
    ''' The relocation section must be the last loaded section, carry the &amp;H2000000 flag, start
    ''' at the rva of the sixth e32_unit entry and have a nonzero size there. The count comes from
    ''' Sections, so the result is -1 when section bytes were not loaded; with 5 sections only index
    ''' 4 can match.
    ''' </summary>
    Public ReadOnly Property RelocSectionNumber As Integer
        Get
            Dim _varsect As Integer = -1

            For _varectnum = 0 To Me.Sections.Count - 1
                If Not ((_o32rom(_varectnum).o32_flags And &H2000000UI)) = 0 And _
                   _e32rom.e32_unit(5).rva = _o32rom(_varectnum).o32_rva And _
                   Not _e32rom.e32_unit(5).size = 0 And _
                   _varectnum = Me.Sections.Count - 1 Then
                    _varsect = _varectnum
                    Exit For
                End If
            Next

            Return _varsect

        End Get
    End Property

    Public ReadOnly Property RelocSectionPsize As UInt32
        Get
            Dim _retval As UInt32 = 0

            If Not Me.RelocSectionNumber = -1 Then _retval = _o32rom(Me.RelocSectionNumber).o32_psize

            Return _retval

        End Get
    End Property

    Public Property RelocTable As SortedList(Of UInt32, RelocEntry)
        Get
            Return _relocTable
        End Get

        Set(ByVal Value As SortedList(Of UInt32, RelocEntry))
            _relocTable = Value
        End Set

    End Property

    ''' <summary>
    ''' Builds the address-map entries for this module, sorted before return.
    ''' </summary>
    Public ReadOnly Property MapEntries As List(Of MapEntry)
        Get
            Dim _varlist As New List(Of MapEntry)
            Dim _varitem As MapEntry

            If Me.IsLow Then

                With _e32rom
                    ' A low module is shown as one block from its base, with its size taken to a
                    ' &H10000 multiple through RoundAddr.
                    _varitem = New MapEntry(.e32_vbase, RoundAddr(.e32_vsize, &H10000UI, True), Me.Name & " (Low)", False)
                    _varlist.Add(_varitem)
                End With

            Else
                With _e32rom
                    'Данные будут первыми в списке
                    If Me.HasRWSections Then
                        Dim __varitem1 As MapEntry
                        ' The separately placed rw- data block is added first, using DllBase and
                        ' DllSize; the Sort call then orders both entries.
                        __varitem1 = New MapEntry(Me.DllBase, Me.DllSize, Me.Name, False)
                        _varlist.Add(__varitem1)
                    End If

                    ' Image block from the base, with its size taken to a &H1000 multiple through
                    ' RoundAddr.
                    _varitem = New MapEntry(.e32_vbase, RoundAddr(.e32_vsize, &H1000UI, True), Me.Name, False)
                    _varlist.Add(_varitem)
                End With
            End If

            _varlist.Sort()
            Return _varlist

        End Get
    End Property

    ''' <summary>
    ''' Compares base address, then virtual size, then name; when all three are equal no Return runs
    ''' and the function yields the default 0.
    ''' </summary>
    Public Function CompareTo(other As PEmoduleImage) As Integer Implements IComparable(Of PEmoduleImage).CompareTo
        With _e32rom
            If Not .e32_vbase = other._e32rom.e32_vbase Then Return .e32_vbase.CompareTo(other._e32rom.e32_vbase)
            If Not .e32_vsize = other._e32rom.e32_vsize Then Return .e32_vsize.CompareTo(other._e32rom.e32_vsize)
            If Not _name = other._name Then Return _name.CompareTo(other._name)
        End With
    End Function

    ''' <summary>
    ''' Size of the module on disk: the sum of the section physical sizes plus a 112-byte header, 24
    ''' bytes per section record and 4 more. Three sections with physical sizes totalling &amp;H3000
    ''' give &amp;H3000 + 112 + 72 + 4.
    ''' </summary>
    Friend Function getImageTotalSize() As UInt32
        Dim _varSize As UInt32 = 0
        For _cnt = 0 To _e32rom.e32_objcnt - 1
            _varsize += _o32rom(_cnt).o32_psize
        Next

        _varsize += (112UI + _e32rom.e32_objcnt * 24UI) + 4UI
        Return _varSize
    End Function

    ''' <summary>
    ''' Builds a module from a folder: the folder name becomes the module name, and imageinfo.bin
    ''' must hold at least the 112-byte header followed by one 24-byte record per section.
    ''' </summary>
    Friend Shared Function Read(ByVal mFolder As String, Optional ByVal ReadSections As Boolean = False, Optional ByVal ReadRelocInfo As Boolean = False) As PEmoduleImage
        Dim _imginfo As String = IO.Path.Combine(mFolder, "imageinfo.bin")

        If Not File.Exists(_imginfo) Then Throw New PEmoduleException("Файл не найден " & _imginfo, PEmoduleExceptionCodesEnum.FileNotFound)

        Dim _module As New PEmoduleImage
        Dim _reader As System.IO.BinaryReader
        Dim _fs As FileStream
        Dim _i As Integer

        Try
            With _module
                ' File attributes and the last write time are kept so Write can restore them on
                ' the new imageinfo.bin.
                ._fileattributes = IO.File.GetAttributes(_imginfo)
                ._filedatetime = IO.File.GetLastWriteTime(_imginfo)
            End With

            _fs = File.OpenRead(_imginfo)

            If _fs.Length = 0 Then
                _fs.Close()
                Throw New PEmoduleException("Размер файла равен нулю", PEmoduleExceptionCodesEnum.FileNotFound)
            End If

            If _fs.Length < (112) Then
                _fs.Close()
                Throw New PEmoduleException("Неизвестный формат файла", PEmoduleExceptionCodesEnum.HeaderIsInvalid)
            End If

            ' The Unicode encoding only matters for character or string reads made through this
            ' reader.
            _reader = New BinaryReader(_fs, Encoding.Unicode)
            With _reader
                _module._path = mFolder
                _module._name = System.IO.Path.GetFileName(mFolder)

                'Читаем E32ROM
                _module._e32rom = e32_RomClass.Read(_reader, 0, _module._name)

                ' Checked after the header is parsed, because the needed length depends on the
                ' section count; with 4 sections the file needs at least 112 + 96 bytes.
                If _fs.Length < (112 + _module._e32rom.e32_objcnt * 24) Then Throw New PEmoduleException("Информация о секциях отсутствут или повреждена", PEmoduleExceptionCodesEnum.HeaderSectionsDataIsInvalid)


                ' Section records start right where the header read stopped, each 24 bytes after
                ' the previous one.
                Dim _basepos As Long = .BaseStream.Position
                ReDim _module._o32rom(_module._e32rom.e32_objcnt - 1)

                For _i = 0 To _module._e32rom.e32_objcnt - 1

                    _module._o32rom(_i) = o32_RomClass.Read(_reader, _basepos + _i * 24, _module._name)
                    ' Records the section's own index so later renumbering (RemoveRelocSection)
                    ' can keep it in step.
                    _module._o32rom(_i).SectionNumber = _i
                Next

                .Close()

            End With

            _reader = Nothing
            _fs.Close()
            _fs = Nothing

            'Читаем секции образа
            If ReadSections Then
                For _i = 0 To _module._e32rom.e32_objcnt - 1

                    ' Section files are named S plus a three-digit index, for example S007 for
                    ' section 7.
                    _fs = File.OpenRead(Path.Combine(mFolder, "S" & _i.ToString.PadLeft(3, "0"c)))

                    _reader = New BinaryReader(_fs, Encoding.Unicode)
                    Dim _bytes As Byte()

                    ' A non-empty file no longer than the physical size is read into a buffer of
                    ' the full physical size, so a &H800-byte file for a &H1000 section yields
                    ' 4096 bytes with the tail zero-filled. Longer or empty files are taken as
                    ' they are.
                    If _fs.Length <= (_module._o32rom(_i).o32_psize) And _fs.Length > 0 Then
                        ReDim _bytes(_module._o32rom(_i).o32_psize - 1)
                        _fs.Read(_bytes, 0, CInt(_fs.Length))
                    Else
                        _bytes = _reader.ReadBytes(CInt(_fs.Length))
                    End If


                    ' Buffers are appended in section order, which keeps _sections index-aligned
                    ' with _o32rom.
                    _module._sections.Add(_bytes)
                    _reader.Close()
                    _fs.Close()
                    _reader = Nothing
                    _fs = Nothing
                Next
            End If

        Catch ex As IO.IOException
            ' IO errors drop the partial module and surface as a plain Exception carrying only the
            ' message.
            _module = Nothing
            _reader = Nothing
            _fs = Nothing
            Throw New System.Exception(ex.Message)
        End Try

        Return _module

    End Function

    ''' <summary>
    ''' Decodes the relocation section into _relocTable, then ties each fixup to the section holding
    ''' it and to the section its stored address points into. Sections must be loaded, because the
    ''' relocation section number depends on them.
    ''' </summary>
    Friend Sub ReadRelocInfo()
        Dim _offset, _delim, _value, _addrfromtable, _limit As UInt32
        Dim _i As Integer
        Dim _flag As Byte
        Dim _boolvar As Boolean
        Dim _shiftBy As Integer
        Dim _maxSec As Integer
        Dim _secstartaddr As UInt32

        _offset = 0UI
        _delim = 0
        _value = 0
        _addrfromtable = 0UI

        ' Cleared first so a repeated call rebuilds the table instead of adding duplicate keys,
        ' which would throw.
        _relocTable.Clear()

        'Определяем номер секции переадресации.
        _relocSectNumber = Me.RelocSectionNumber
        If _relocSectNumber = -1 Then Exit Sub

        'Стартовое смещение в секции = 2
        _offset = 2
        ' The stream is a series of blocks. Each block has a word-sized byte length read at offset
        ' 2, and its fixup addresses restart from 0.
        _delim = rdWordArray(_offset, Me.Section(_relocSectNumber))    'Читаем первый делитель
        _offset += 2

        'Предельное смещение в секции переадресации: текущее плюс делитель
        _limit = _offset + _delim
        _addrfromtable = 0

        Do
            While _offset < _limit

                ' Bit 7 of the lead byte picks the entry form: 0 is a single delta, 1 is a run of
                ' evenly spaced fixups.
                _flag = (Me.Section(_relocSectNumber)(_offset) >> 7) And &H1
                If _flag = 0 Then
                    'Проверка на "короткие" дельта-переадресации (<128)
                    If (Me.Section(_relocSectNumber)(_offset) And &H40) = 0 Then Exit Do

                    ' For a single delta, bit 6 must be set (otherwise decoding ends), bit 5 says
                    ' more bytes follow and bits 0-4 give the low five bits of the delta.
                    Dim _bc As Boolean = Not ((Me.Section(_relocSectNumber)(_offset) And &H20) = 0)
                    _value = Me.Section(_relocSectNumber)(_offset) And &H1F
                    _shiftBy = 5

                    _offset += 1

                    ' Each continuation byte adds its low 7 bits at the current shift, with bit 7
                    ' signalling another byte. Lead &H65 gives 5 with a continuation; next byte
                    ' &H03 adds 3 shifted by 5 = 96, so the delta is 101.
                    While _bc
                        Dim _k1 As Integer = Me.Section(_relocSectNumber)(_offset) And &H1  'придает старшее значение нулевому биту
                        Dim _k2 As Integer = (Me.Section(_relocSectNumber)(_offset) >> 1) And &H3F  'придает старшие значения следующим 6-ти битам
                        _value = _value Or (_k1 << _shiftBy)
                        _value = _value Or (_k2 << (_shiftBy + 1))

                        _bc = (Me.Section(_relocSectNumber)(_offset) And &H80) <> 0   'Проверяем старший бит байта
                        _shiftBy += 7
                        _offset += 1
                    End While

                    ' Deltas accumulate, so each fixup address is relative to the previous one in
                    ' the block.
                    _addrfromtable += _value

                    _relocTable.Add(_addrfromtable, New RelocEntry(_addrfromtable))
                Else
                    'Проверка на "длинные" дельта-переадресации (>128)
                    Dim _fx As Byte = (Me.Section(_relocSectNumber)(_offset) >> 5) And &H3

                    ' For a run, bits 5-6 choose the stride 4, 8, 12 or 16 and bits 0-4 plus 1 the
                    ' count. Lead &HA2 gives stride 8 and count 3.
                    _fx = 4 + _fx * 4

                    _maxSec = 1 + (Me.Section(_relocSectNumber)(_offset) And &H1F)

                    _offset += 1

                    ' The run's starting delta uses the same 7-bit continuation scheme, but starts
                    ' from a full byte's low 7 bits, so later bytes shift from 7.
                    _boolvar = (Me.Section(_relocSectNumber)(_offset) And &H80) <> 0
                    _value = Me.Section(_relocSectNumber)(_offset) And &H7F
                    _shiftBy = 7
                    _offset += 1

                    While _boolvar
                        Dim _k1 As Integer = (Me.Section(_relocSectNumber)(_offset) And &H1)
                        Dim _k2 As Integer = ((Me.Section(_relocSectNumber)(_offset) >> 1) And &H3F)
                        _value = _value Or (_k1 << _shiftBy)
                        _value = _value Or (_k2 << (_shiftBy + 1))

                        _boolvar = (Me.Section(_relocSectNumber)(_offset) And &H80) <> 0
                        _shiftBy += 7
                        _offset += 1
                    End While

                    _addrfromtable += _value

                    ' A run adds count + 1 fixups: stride 8, count 3 and start delta 16 yield
                    ' addresses 16, 24, 32 and 40.
                    For _i = 0 To _maxSec - 1
                        _relocTable.Add(_addrfromtable, New RelocEntry(_addrfromtable))
                        _addrfromtable += _fx
                    Next

                    'Последняя переадресация
                    _relocTable.Add(_addrfromtable, New RelocEntry(_addrfromtable))
                End If

            End While

            ' Stops when fewer than 4 bytes remain; otherwise a word is skipped and the next block
            ' length read, and a zero length ends decoding.
            If _offset + 4 > Me.Section(_relocSectNumber).Length Then Exit Do

            _offset += 2
            _delim = rdWordArray(_offset, Me.Section(_relocSectNumber))
            If _delim = 0 Then Exit Do
            _offset += 2
            _limit = _offset + _delim
            _addrfromtable = 0
        Loop

        For Each _je In _relocTable.Values

            ' Settings chooses how fixup addresses map to sections: by each section's recorded
            ' rva, or by a running start built from section 0's rva plus each earlier section's
            ' virtual size run through RoundAddr to a &H1000 multiple.
            If Settings.RelocEngine.CountByRVA Then
                For _i = 0 To _e32rom.e32_objcnt - 1
                    If (Not _i = Me.RelocSectionNumber) AndAlso _
                        ((_je.AddrFromTable >= _o32rom(_i).o32_rva) And _
                        (_je.AddrFromTable <= (_o32rom(_i).o32_rva + _o32rom(_i).o32_psize))) Then
                        _je.SectionIndex = _i
                        _je.SectionOffset = _je.AddrFromTable - _o32rom(_i).o32_rva
                        GoTo V1
                    End If
                Next
            Else
                For _i = 0 To _e32rom.e32_objcnt - 1
                    If Not _i = Me.RelocSectionNumber Then
                        'секции могут располагаться неравномерно...

                        If _i = 0 Then _secstartaddr = _o32rom(_i).o32_rva Else _secstartaddr += RoundAddr(_o32rom(_i - 1).o32_vsize, &H1000UI, True)
                        If (_je.AddrFromTable >= _secstartaddr) And (_je.AddrFromTable <= (_secstartaddr + _o32rom(_i).o32_psize)) Then
                            _je.SectionIndex = _i
                            _je.SectionOffset = _je.AddrFromTable - _secstartaddr
                            GoTo V1
                        End If
                    End If
                Next
            End If

            ' Fixups that fall in no section are marked and removed after the loop.
            _je.SectionIndex = -1
            Continue For

V1:
            ' Reads the stored dword and finds the section whose real-address range, end included,
            ' contains it. DeltaAddress keeps the value relative to that section, so Rebase can
            ' rebuild it after the section moves.
            _je.AddressValue = rdDwordArray(_je.SectionOffset, Me.Section(_je.SectionIndex))
            For _i = 0 To _e32rom.e32_objcnt - 1
                If (Not _i = Me.RelocSectionNumber) AndAlso _
                    ((_je.AddressValue >= _o32rom(_i).o32_realaddr) And _
                    (_je.AddressValue <= (_o32rom(_i).o32_realaddr + _o32rom(_i).o32_vsize))) Then
                    _je.DestSectionIndex = _i
                    _je.DeltaAddress = _je.AddressValue - _o32rom(_i).o32_realaddr
                    Exit For
                End If
            Next
        Next

        ' Removes unmatched entries in place; the index steps back after each removal so the entry
        ' that slides into the slot is checked too.
        For _i = 0 To _relocTable.Count - 1
            If Me.RelocTable.Values(_i).SectionIndex = -1 Then
                Me.RelocTable.RemoveAt(_i)
                _i -= 1
            End If
            If _i = _relocTable.Count - 1 Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Moves the image to base V and, outside slot 0, moves its rw- sections to D, then patches
    ''' every fixup. Images with bit 1 of the image flags set, or without a relocation section, are
    ''' left untouched.
    ''' </summary>
    Friend Sub Rebase(ByVal D As UInt32, ByVal V As UInt32, Optional ByVal StripeRelocSection As Boolean = False, Optional SplitLowModule As Boolean = False, Optional ByVal Slot0UpperBound As UInt32 = &H2000000UI)
        Dim _varsect, _sect As Integer
        Dim _secoffset, _deltadest, _destbase As UInt32

        If Not ((_e32rom.e32_imageflags And 1) = 0) Or RelocSectionNumber < 0 Then Exit Sub

        ' Fixups must be decoded before any address changes, since DeltaAddress is measured from
        ' the old section addresses.
        ReadRelocInfo()

        ' A target base below Slot0UpperBound moves every section with V, keeping each at base +
        ' rva; D is not used in this branch.
        If V < Slot0UpperBound Then 'e32_vbase в Slot0
            _e32rom.e32_vbase = V

            For _varsect = 0 To _e32rom.e32_objcnt - 1
                ' Sections with a real address of 0 keep 0.
                If Not _o32rom(_varsect).o32_realaddr = 0 Then
                    _o32rom(_varsect).o32_realaddr = _e32rom.e32_vbase + _o32rom(_varsect).o32_rva
                End If
            Next

            For Each _j In _relocTable.Values
                _sect = _j.SectionIndex
                _secoffset = _j.SectionOffset
                ' The new value is the destination section's new real address plus the fixup's
                ' offset into it, written back at the fixup's spot in its section buffer.
                _destbase = _o32rom(_j.DestSectionIndex).o32_realaddr
                _deltadest = _destbase + _j.DeltaAddress

                wrDwordArray(_deltadest, _secoffset, Me.Section(_sect))
            Next

        Else

            '0. Инициализация номеров rw- секций
            '############################################################

            Dim _delta As Long
            Dim _rwbase As UInt32
            _delta = 0

            Dim _rwsects As List(Of Integer) = Me.SectionsRW


            'Перебазируем rw- секции
            '############################################################

            If _rwsects.Count > 0 Then
                ' The rw- sections are ordered by address, so the first one defines the shift to
                ' D.
                _delta = CLng(D) - _o32rom(_rwsects(0)).o32_realaddr
                _rwbase = _o32rom(_rwsects(0)).o32_realaddr + _delta

                For Each _varsect In _rwsects
                    ' Kernel modules shift every rw- section by the same delta, keeping their
                    ' gaps; others are packed one after another from D, each taking its virtual
                    ' size run through RoundAddr to a &H1000 multiple.
                    If Me.IsKernelModule Then
                        _o32rom(_varsect).o32_realaddr += _delta
                    Else
                        _o32rom(_varsect).o32_realaddr = _rwbase
                        _rwbase += RoundAddr(_o32rom(_varsect).o32_vsize, &H1000UI, True)
                    End If
                Next
            End If


            '2. Перебазируем не rw- секции
            '############################################################

            _e32rom.e32_vbase = V

            For _varsect = 0 To _e32rom.e32_objcnt - 1

                ' rw- sections were already placed above, so only the rest follow the new base.
                If _rwsects.Contains(_varsect) Then Continue For

                If Not _o32rom(_varsect).o32_realaddr = 0 Then
                    _o32rom(_varsect).o32_realaddr = _e32rom.e32_vbase + _o32rom(_varsect).o32_rva
                    ' For kernel modules the data pointer is kept equal to the new real address.
                    If Me.IsKernelModule Then _o32rom(_varsect).o32_dataptr = _o32rom(_varsect).o32_realaddr
                End If

            Next

            'Применяем собранные ранее переадресации
            '##########################################################################

            For Each _je In _relocTable.Values
                _sect = _je.SectionIndex
                _secoffset = _je.SectionOffset
                _destbase = _o32rom(_je.DestSectionIndex).o32_realaddr
                _deltadest = _destbase + _je.DeltaAddress

                wrDwordArray(_deltadest, _secoffset, Me.Section(_sect))
            Next
        End If

        ' Stripping comes last, because the fixups above are decoded from the relocation section.
        If StripeRelocSection Then Me.RemoveRelocSection()

    End Sub

    ''' <summary>
    ''' Drops the relocation section from the records, the section buffers and the header, and
    ''' clears the sixth e32_unit entry that pointed to it.
    ''' </summary>
    Friend Sub RemoveRelocSection()
        'Удаление секции переадресации

        Dim _cnt, _i As Integer
        Dim _rsectnum = Me.RelocSectionNumber()

        If _rsectnum = -1 Then Exit Sub

        _i = _e32rom.e32_objcnt - 1

        ' Only the first objcnt - 1 records are copied; this drops the relocation section because
        ' RelocSectionNumber only accepts the last section.
        Dim _secs(_i - 1) As o32_RomClass

        _cnt = 0
        For _varsect As Integer = 0 To _i - 1
            If Not _varsect = _rsectnum Then
                _secs(_cnt) = _o32rom(_varsect)
                ' Survivors are renumbered so SectionNumber keeps matching the array index.
                _secs(_cnt).SectionNumber = _cnt
                _cnt += 1
            End If
        Next

        _o32rom = _secs.Clone
        _e32rom.e32_unit(5).rva = 0
        _e32rom.e32_unit(5).size = 0
        Me._sections.RemoveAt(_rsectnum)
        _e32rom.e32_objcnt = _i

    End Sub

    ''' <summary>
    ''' Saves the module to its own folder, or to modulePath plus the module name when a path is
    ''' given, creating the folders as needed.
    ''' </summary>
    Friend Sub Write(Optional ByVal modulePath As String = "", Optional ByVal writeImgTxt As Boolean = False)
        Dim _imgfi As String 'файл информации об образе
        Dim _destpath As String = _path
        Dim _varformattype As Boolean
        Dim _newimagerelocinfo_path As String
        Dim _i As Integer
        Dim _fs As FileStream
        Dim _bw As BinaryWriter

        'Проверка на заданный путь сохранения образа dll-файла
        If Not modulePath = "" Then
            If Not Directory.Exists(modulePath) Then Directory.CreateDirectory(modulePath)

            _destpath = IO.Path.Combine(modulePath, Me.Name)
            If Not Directory.Exists(_destpath) Then Directory.CreateDirectory(_destpath)
        End If

        _varformattype = False


        _newimagerelocinfo_path = IO.Path.Combine(_destpath, "imageinfo.txt")
        Try
            ' A module read without ReadSections has no section data; its files are left as they are.
            If _sections.Count < _e32rom.e32_objcnt Then Throw New PEmoduleException("Нет данных секций модуля " & Me.Name, PEmoduleExceptionCodesEnum.HeaderSectionsDataIsInvalid)
            ' An existing imageinfo.txt marks a folder that keeps a text copy, so it is
            ' regenerated below.
            _varformattype = File.Exists(_newimagerelocinfo_path)

            _imgfi = IO.Path.Combine(_destpath, "imageinfo.bin")
            If File.Exists(_imgfi) Then RemoveFile(_imgfi)

            Dim _varsectionfilespath() As String

            ' Old section files (names starting with S and no extension) are deleted first, so a
            ' module with fewer sections leaves no stale files behind.
            _varsectionfilespath = Directory.GetFiles(_destpath, "S*.", SearchOption.TopDirectoryOnly)

            For _cnt = 0 To _varsectionfilespath.Length - 1
                RemoveFile(_varsectionfilespath(_cnt))
            Next

            If _varformattype Then RemoveFile(_newimagerelocinfo_path)

            _fs = File.Open(_imgfi, FileMode.Create, FileAccess.ReadWrite)
            _bw = New BinaryWriter(_fs, Encoding.Unicode)

            ' Header and section records are written in the same layout Read parses.
            _e32rom.Write(_bw)
            For _i = 0 To _e32rom.e32_objcnt - 1
                _o32rom(_i).Write(_bw)
            Next
            _bw.Flush()
            _bw.Close()
            _fs.Close()
            _bw = Nothing
            _fs = Nothing

            ' The creation and last write times both take the time captured by Read, and the
            ' original attributes are restored.
            File.SetCreationTime(_imgfi, _filedatetime)
            File.SetLastWriteTime(_imgfi, _filedatetime)
            File.SetAttributes(_imgfi, _fileattributes)

            For _i = 0 To _e32rom.e32_objcnt - 1
                _imgfi = "S" & _i.ToString.PadLeft(3, "0"c)
                _imgfi = Path.Combine(_destpath, _imgfi)
                ' Section data for every section was checked above.
                File.WriteAllBytes(_imgfi, Me.Section(_i))
            Next

            ' The text copy is written when one already existed or the caller asks for it.
            If _varformattype Or writeImgTxt Then WriteImageInfoTxt(_destpath)

        Catch ex As Exception
            _bw = Nothing
            _fs = Nothing
            Throw New System.Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the header text followed by each section's text, one per line, as UTF-16
    ''' imageinfo.txt in the given folder.
    ''' </summary>
    Friend Sub WriteImageInfoTxt(ByVal folderPath As String)
        If Not Directory.Exists(folderPath) Then Throw New Exception("Папка не найдена " & folderPath & ". Запись imageinfo.txt невозможна")

        Dim _varstring As String
        Dim _i As Integer

        Try
            _varstring = Me._e32rom.ToText

            For _i = 0 To _e32rom.e32_objcnt - 1
                _varstring += vbCrLf

                _varstring += Me._o32rom(_i).ToText
            Next

            _varstring += vbCrLf
            File.WriteAllText(IO.Path.Combine(folderPath, "imageinfo.txt"), _varstring, Encoding.Unicode)
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Dumps RelocTable as a fixed-width table: fixup address, source section, offset, stored value
    ''' and destination section. Addresses use 8 hex digits and sections use the same S000 naming as
    ''' the section files.
    ''' </summary>
    Friend Sub WriteRelocTxt(folderPath As String)
        If Not Directory.Exists(folderPath) Then Throw New Exception("Папка не найдена " & folderPath & ". Запись reloc.txt невозможна")

        Dim _strcontent As String
        Dim _i As Integer

        _strcontent = "Module name: " & _name & vbCrLf & vbCrLf
        _strcontent += " Fixup     Section    Offset      Addr    Points to" & vbCrLf
        _strcontent += "---------+---------+----------+----------+----------" & vbCrLf

        For _i = 0 To Me.RelocTable.Count - 1
            ' DoEvents lets the UI keep responding while a long table is built.
            My.Application.DoEvents()
            _strcontent += HexSTR(Me.RelocTable.Values(_i).AddrFromTable, 8, False) & "    "
            _strcontent += "S" & Me.RelocTable.Values(_i).SectionIndex.ToString.PadLeft(3, "0") & "     "
            _strcontent += HexSTR(Me.RelocTable.Values(_i).SectionOffset, 8, False) & "   "
            _strcontent += HexSTR(Me.RelocTable.Values(_i).AddressValue, 8, False) & "   -->"
            _strcontent += "S" & Me.RelocTable.Values(_i).DestSectionIndex.ToString.PadLeft(3, "0")
            _strcontent += vbCrLf
        Next

        Try
            File.WriteAllText(IO.Path.Combine(folderPath, "reloc.txt"), _strcontent, Encoding.Unicode)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

End Class
