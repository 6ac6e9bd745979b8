' Holds a ROM image's MBR sector and the following MSFLASH sector as one byte array and exposes
' the fields in it as properties that read or write that array directly, so edits stay in memory
' until the array is written out. Partition properties take numbers 1 to 4 and address the
' standard 16-byte MBR table entries from offset 446. Flash-region properties take numbers from 0
' and address 28-byte records starting at _frStart. Setting a partition's sector start or count
' also rewrites its CHS fields from _hdPerCylinder, so that value must be set first.
Partial Friend Class RomClass
    ''' <summary>
    ''' Path of the source image; the extraction methods reopen it, so it must be set, as Read does,
    ''' before extracting.
    ''' </summary>
    Private _romFileName As String = ""
    ''' <summary>
    ''' File position of the MBR, added to every sector-derived offset when reading from the source
    ''' file.
    ''' </summary>
    Private _mbrStart As ULong = 0
    Private _sectSize As UInteger = 0
    ''' <summary>
    ''' Divisor for the CHS head and cylinder values. Read takes it from region 0's sectors per
    ''' block, and the parameterised constructor takes it as an argument.
    ''' </summary>
    Private _hdPerCylinder As UInteger = 0
    ''' <summary>
    ''' Two sectors in a row: the MBR, then the MSFLASH sector.
    ''' </summary>
    Private MbrArray() As Byte
    ''' <summary>
    ''' Offset of the MSFLASH header inside MbrArray, equal to one sector.
    ''' </summary>
    Private _flStart As ULong = 0
    ''' <summary>
    ''' Offset of region record 0 inside MbrArray, placed after the 16-byte MSFLASH header and any
    ''' reserved bytes.
    ''' </summary>
    Private _frStart As ULong = 0
    ''' <summary>
    ''' Source file paths for partitions 1 to 4, stored at the partition number minus 1.
    ''' </summary>
    Private _pFileArray(3) As String
    Private _ulPresent As Boolean = False
    Private _ulRemove As Boolean = False
    ''' <summary>
    ''' Read compares these two dwords with the XIP partition's dword at offset 64.
    ''' </summary>
    Private _xipSRPX As UInteger = &H58505253
    Private _xipECEC As UInteger = &H43454345
    ''' <summary>
    ''' State found on load, which the class itself never changes afterwards.
    ''' </summary>
    Private _XipWasCompressed As Boolean = False
    Private _XipIsCompressed As Boolean = False
    Private _SRPXHeader() As Byte
    ''' <summary>
    ''' Конструктор по умолчнию
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Создание объекта с параметрами по умолчанию
    ''' </summary>
    Friend Sub New(ByVal SectorSize As UInteger, _
                               ByVal HeadsPerCylinder As UInteger, _
                               Optional ByVal flRegCount As Integer = 2, _
                               Optional ByVal RomFullSize As UInteger = 0, _
                               Optional ByVal flReservedBytes() As Byte = Nothing)
        ' Builds a blank layout instead of reading a file: the MBR sits at offset 0, the first
        ' sector is zeroed and the second is filled with 0xFF before the signatures are placed.
        Me.MbrStart = 0
        _sectSize = SectorSize
        _hdPerCylinder = HeadsPerCylinder

        '  Entries array
        _flStart = _sectSize
        ' Without reserved bytes, region records start right after the 16-byte MSFLASH header; for
        ' example, 512-byte sectors put them at 528.
        _frStart = _flStart + 16
        ' Two sectors, such as 1024 bytes for 512-byte sectors. The fixed indexes 510 and 511
        ' below require a sector of at least 512 bytes.
        ReDim MbrArray((2 * SectorSize) - 1)
        Dim i As Integer
        For i = 0 To MbrArray.Length - 1
            If i < SectorSize Then MbrArray(i) = 0 Else MbrArray(i) = &HFF
        Next
        ' The MBR signature bytes go at the very start of the array.
        For i = 0 To Sign_MBR.Length - 1 : MbrArray(i) = Sign_MBR(i) : Next
        ' The MBR boot signature occupies the last two bytes of the first 512.
        MbrArray(510) = &H55
        MbrArray(511) = &HAA
        For i = 0 To Sign_MSFlash.Length - 1 : MbrArray(SectorSize + i) = Sign_MSFlash(i) : Next
        ' Header bytes 8 to 15 hold the reserved-byte count and the region byte count, which are
        ' set below.
        For i = 0 To 7 : MbrArray(SectorSize + 8 + i) = 0 : Next
        If flReservedBytes IsNot Nothing Then
            ' Reserved bytes push the region table forward by their length. Their count is stored
            ' at header +8, so that Read recomputes the same _frStart.
            _frStart += flReservedBytes.Length
            Me.FlashReservedEntries = flReservedBytes.Length
            For i = 0 To flReservedBytes.Length - 1 : MbrArray(SectorSize + 16 + i) = flReservedBytes(i) : Next
        End If
        ' Flash region ( reserv OS, ETEL, SSD)
        For i = 0 To 28 * flRegCount - 1 : MbrArray(i + _frStart) = 0 : Next
        ' FlashRegionEntriesQty divides this value by 28, so it sets the region count to
        ' flRegCount.
        FlashEntriesBytes = flRegCount * 28

        For i = 0 To flRegCount - 1
            ' Regions are typed by their position, 0, 1, 2 and so on, and each block is
            ' HeadsPerCylinder sectors. Only region 2 gets an all-ones logical block count.
            FlashRegionType(i) = i
            FlashRegionSectorsPerBlock(i) = HeadsPerCylinder
            FlashRegionBytesPerBlock(i) = HeadsPerCylinder * SectorSize
            If i = 2 Then FlashRegionLogBlocks(i) = &HFFFFFFFFUI
        Next
        ' A zeroed 48-byte header matches the length Read keeps from a compressed XIP.
        ReDim _SRPXHeader(47)
        For i = 0 To 47 : _SRPXHeader(i) = 0 : Next
    End Sub

    ''' <summary>
    ''' Смещение области MBR в файле
    ''' </summary>
    Public Property MbrStart() As ULong
        Get
            Return _mbrStart
        End Get
        Set(ByVal value As ULong)
            _mbrStart = value
        End Set
    End Property
    ''' <summary>
    ''' Размер сектора
    ''' </summary>
    Public ReadOnly Property SectorSize() As UInteger
        Get
            Dim i As UInteger = _sectSize
            Return i
        End Get
    End Property
    ''' <summary>
    ''' return quantity of heads
    ''' </summary>
    Public ReadOnly Property HDSPerCylinder() As UInteger
        Get
            Return _hdPerCylinder
        End Get
    End Property

    ''' <summary>
    ''' Counts the entries among 1 to 4 whose type byte is nonzero; an empty entry between used ones
    ''' is not counted.
    ''' </summary>
    Public ReadOnly Property partCount() As Integer
        Get
            Dim i As Integer = 0
            Dim NP As Integer = 0
            For i = 1 To 4
                If Me.partType(i) <> &H0 Then NP += 1
            Next
            Return NP
        End Get
    End Property
    ''' <summary>
    ''' Default property: entry n's 16 raw bytes as two-digit hex values separated by spaces.
    ''' </summary>
    Default ReadOnly Property partEntryText(ByVal PartitionNumber As Integer) As String
        Get
            Dim ret As String = ""
            Dim i As Integer
            For i = 0 To 15
                ret &= HexSTR(MbrArray(446 + 16 * (PartitionNumber - 1) + i), 2, False)
                If i < 15 Then ret &= " "
            Next
            Return ret
        End Get
    End Property
    Public Property partActive(ByVal PartitionNumber As Integer) As Byte
        Get
            ' Entry n starts at 446 + 16*(n-1), so entry 2 is at 462; the per-field offsets below
            ' follow the standard MBR entry layout.
            Dim i As Byte = MbrArray(446 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(446 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    Public Property partStHead(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(447 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(447 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    Public Property partStSect(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(448 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(448 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    ReadOnly Property partStSectUnpacked(ByVal PartitionNumber As Integer) As UInteger
        Get
            ' The low six bits of the sector byte hold the sector number.
            Dim i As UInteger = partStSect(PartitionNumber) And &H3F
            Return i
        End Get
    End Property
    Public Property partStCyl(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(449 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(449 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    ReadOnly Property partStCylUnpacked(ByVal PartitionNumber As Integer) As UInteger
        Get
            ' The cylinder has 10 bits, with the top two bits of the sector byte becoming bits 8
            ' and 9. For example, cylinder byte 0x10 and sector byte 0x41 give 0x110.
            Dim i As UInteger = partStCyl(PartitionNumber) + ((partStSect(PartitionNumber) And &HC0) << 2)
            Return i
        End Get
    End Property
    Public Property partType(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(450 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(450 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    ReadOnly Property partTypeText(ByVal PartitionNumber As Integer) As String
        Get
            Dim ret As String = "N/A"
            ' Codes not listed give N/A; several FAT codes, including 4, all map to FATFS.
            Select Case MbrArray(450 + 16 * (PartitionNumber - 1))
                Case 1, 4, 6, 11, 12, 14, 15
                    ret = "FATFS"
                Case 7
                    ret = "NTFS"
                Case &H18
                    ret = "HIDDEN"
                Case &H20
                    ret = "BOOT-UL"
                Case &H21
                    ret = "BINFS"
                Case &H22
                    ret = "ROMIMG"
                Case &H23
                    ret = "XIP"
                Case &H25
                    ret = "IMGFS"
                Case &H26
                    ret = "RAWBIN"
            End Select
            Return ret
        End Get
    End Property
    Public Property partEnHead(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(451 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(451 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    Public Property partEnSect(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(452 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(452 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    ReadOnly Property partEnSectUnpacked(ByVal PartitionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = partEnSect(PartitionNumber) And &H3F
            Return i
        End Get
    End Property
    Public Property partEnCyl(ByVal PartitionNumber As Integer) As Byte
        Get
            Dim i As Byte = MbrArray(453 + 16 * (PartitionNumber - 1))
            Return i
        End Get
        Set(ByVal value As Byte)
            MbrArray(453 + 16 * (PartitionNumber - 1)) = value
        End Set
    End Property
    ReadOnly Property partEnCylUnpacked(ByVal PartitionNumber As Integer) As UInteger
        Get
            ' Same 10-bit rebuild as the start cylinder, using the end bytes.
            Dim i As UInteger = partEnCyl(PartitionNumber) + ((partEnSect(PartitionNumber) And &HC0) << 2)
            Return i
        End Get
    End Property
    ''' <summary>
    ''' Смещение раздела от начала ROM-файла в секторах
    ''' </summary>
    Public Property partSectBefore(ByVal PartitionNumber As Integer) As UInteger
        Get
            ' Dword at entry offset 8: the first sector, counted from the MBR.
            Dim i As UInteger = rdDwordArray(454 + 16 * (PartitionNumber - 1), MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            ' After storing the start, derives the CHS start. The head is value mod heads, the
            ' cylinder's low 8 bits go to the cylinder byte, its bits 8 and 9 go to the top of the
            ' sector byte, and the sector field is always 1. For example, 20800 with 64 heads
            ' gives cylinder 0x145: head 0, cylinder byte 0x45, sector byte 0x41.
            Dim rdCount = wrDwordArray(value, 454 + 16 * (PartitionNumber - 1), MbrArray)
            Dim BeginHead As Byte = value Mod Me._hdPerCylinder
            Dim BeginCyl As Byte = (value \ Me._hdPerCylinder) And &HFF
            Dim BeginSect As Byte = ((value \ Me._hdPerCylinder) And &H300) >> 2 Or &H1
            partStHead(PartitionNumber) = BeginHead
            partStCyl(PartitionNumber) = BeginCyl
            partStSect(PartitionNumber) = BeginSect
        End Set
    End Property
    Public Property partSectCount(ByVal PartitionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(458 + 16 * (PartitionNumber - 1), MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            ' The end CHS is computed from the last sector, start + count - 1. partSectBefore must
            ' therefore be set first, and changing it later does not update the end fields.
            Dim rdCount = wrDwordArray(value, 458 + 16 * (PartitionNumber - 1), MbrArray)
            Dim TempValue As ULong = Me.partSectBefore(PartitionNumber) + value - 1
            Dim EndHead As Byte = TempValue Mod Me._hdPerCylinder
            Dim EndCyl As Byte = (TempValue \ Me._hdPerCylinder) And &HFF
            Dim EndSect As Byte = ((TempValue \ Me._hdPerCylinder) And &H300) >> 2 Or &H1
            partEnHead(PartitionNumber) = EndHead
            partEnCyl(PartitionNumber) = EndCyl
            partEnSect(PartitionNumber) = EndSect
        End Set
    End Property
    Public ReadOnly Property partValid(ByVal PartitionNumber As Integer) As Boolean
        Get
            ' Recomputes both CHS triples exactly as the setters do and compares them with the
            ' stored bytes; any single mismatch returns False.
            Dim TempValue As ULong = Me.partSectBefore(PartitionNumber)
            Dim BeginHead As Byte = TempValue Mod Me._hdPerCylinder
            Dim BeginCyl As Byte = (TempValue \ Me._hdPerCylinder) And &HFF
            Dim BeginSect As Byte = ((TempValue \ Me._hdPerCylinder) And &H300) >> 2 Or &H1
            If (partStHead(PartitionNumber) <> BeginHead) Or (partStCyl(PartitionNumber) <> BeginCyl) Or (partStSect(PartitionNumber) <> BeginSect) Then Return False
            TempValue = Me.partSectBefore(PartitionNumber) + Me.partSectCount(PartitionNumber) - 1
            BeginHead = TempValue Mod Me._hdPerCylinder
            BeginCyl = (TempValue \ Me._hdPerCylinder) And &HFF
            BeginSect = ((TempValue \ Me._hdPerCylinder) And &H300) >> 2 Or &H1
            If (partEnHead(PartitionNumber) <> BeginHead) Or (partEnCyl(PartitionNumber) <> BeginCyl) Or (partEnSect(PartitionNumber) <> BeginSect) Then Return False
            Return True
        End Get
    End Property
    Public ReadOnly Property IndexUL() As UInteger
        Get
            ' Each Index property returns the first entry number with its type, or 0 when there is
            ' none.
            Dim Index As Integer = 1
            For Index = 1 To 4
                If partType(Index) = &H20 Then Return Index
            Next
            Return 0
        End Get
    End Property

    Public ReadOnly Property IndexXip() As UInteger
        Get
            Dim Index As Integer = 1
            For Index = 1 To 4
                If partType(Index) = &H23 Then Return Index
            Next
            Return 0
        End Get
    End Property
    Public ReadOnly Property IndexIMGFS() As UInteger
        Get
            Dim Index As Integer = 1
            For Index = 1 To 4
                If partType(Index) = &H25 Then Return Index
            Next
            Return 0
        End Get
    End Property
    Public ReadOnly Property IndexFATFS() As Integer
        Get
            Dim Index As Integer = 1
            For Index = 1 To 4
                ' The FAT lookup matches type 4.
                If partType(Index) = &H4 Then Return Index
            Next
            Return 0
        End Get
    End Property
    Public Property partFileName(ByVal PartitionNumber As Integer) As String
        Get
            ' Kept outside MbrArray, so it is never part of the written MBR; WriteRomFile copies
            ' each named file into its partition.
            Dim i As String = Me._pFileArray(PartitionNumber - 1)
            Return i
        End Get
        Set(ByVal value As String)
            Me._pFileArray(PartitionNumber - 1) = value
        End Set
    End Property
    ReadOnly Property partExists(ByVal partitionType As Byte) As Boolean
        Get
            For Index As Integer = 1 To 4
                If partType(Index) = partitionType Then Return True
            Next
            Return False
        End Get
    End Property
    ReadOnly Property partIndex(ByVal partitionType As Byte) As Integer
        Get
            For Index As Integer = 1 To 4
                If partType(Index) = partitionType Then Return Index
            Next
            ' Same scan as partExists, but returns the entry number, or 0 when the type is absent.
            Return 0
        End Get
    End Property
    Public Property FlashReservedEntries() As UInteger
        Get
            ' Dword at MSFLASH header offset 8: the number of reserved bytes between the 16-byte
            ' header and the region records.
            Dim i As uint32 = rdDwordArray(_flStart + 8, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _flStart + 8, MbrArray)
        End Set
    End Property
    Public ReadOnly Property FlashReservedBytes() As Byte()
        Get
            Dim i As Int64 = 0
            ' Returns Nothing when there are no reserved bytes.
            If Me.FlashReservedEntries = 0 Then Exit Property

            Dim Result(Me.FlashReservedEntries - 1) As Byte
            For i = 0 To Me.FlashReservedEntries - 1
                Result(i) = MbrArray(_flStart + 16 + i)
            Next
            Return Result
        End Get
    End Property
    Public Property FlashEntriesBytes() As UInteger
        Get
            ' Dword at header offset 12: the total bytes of region records, 28 per region.
            Dim i As UInteger = rdDwordArray(_flStart + 12, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _flStart + 12, MbrArray)
        End Set
    End Property
    ReadOnly Property FlashRegionEntriesQty() As UInteger
        Get
            ' The / operator yields a Double that is then rounded to a whole number; for example,
            ' 56 gives 2.
            Dim i As UInteger = FlashEntriesBytes / 28
            Return i
        End Get
    End Property
    ReadOnly Property FlashRegionIndex(ByVal fRegionType As uint32) As Integer
        Get
            ' Returns the number of the first region with the given type, or -1 when no region has
            ' it.
            For j As Long = 0 To Me.FlashRegionEntriesQty - 1
                If Me.FlashRegionType(j) = fRegionType Then Return j
            Next
            Return -1
        End Get
    End Property
    Public Property FlashRegionType(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            ' Each 28-byte region record holds the type at +0, then dwords at +4 to +24 for the
            ' start physical block, physical blocks, logical blocks, sectors per block, bytes per
            ' block and compact blocks.
            Dim i As UInteger = rdDwordArray(_frStart + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    ReadOnly Property FlashRegionTypeText(ByVal FlashRegionNumber As Integer) As String
        Get
            Dim ret As String = ""

            ' Types other than 0, 1 and 2 give an empty string.
            Select Case FlashRegionType(FlashRegionNumber)
                Case 0 : ret = "XIP"
                Case 1 : ret = "RDONLY"
                Case 2 : ret = "FILESYS"
            End Select
            Return ret
        End Get
    End Property
    Public Property FlashRegionStPhysBlock(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 4 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 4 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property FlashRegionPhysBlocks(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 8 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 8 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property FlashRegionLogBlocks(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 12 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 12 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property FlashRegionSectorsPerBlock(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 16 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 16 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property FlashRegionBytesPerBlock(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 20 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 20 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property FlashRegionCompactBlocks(ByVal FlashRegionNumber As Integer) As UInteger
        Get
            Dim i As UInteger = rdDwordArray(_frStart + 24 + FlashRegionNumber * 28, MbrArray)
            Return i
        End Get
        Set(ByVal value As UInteger)
            Dim rdCount = wrDwordArray(value, _frStart + 24 + FlashRegionNumber * 28, MbrArray)
        End Set
    End Property
    Public Property XipIsCompressed() As Boolean
        Get
            ' Current compression setting; ExtractXip and ToText follow this value rather than the
            ' one found on load.
            Return _XipIsCompressed
        End Get
        Set(ByVal value As Boolean)
            _XipIsCompressed = value
        End Set
    End Property
    ReadOnly Property XipWasCompessed() As Boolean
        Get
            Return _XipWasCompressed
        End Get
    End Property
    Public Property SRPXHeader() As Byte()
        Get
            ' Holds the 48 bytes Read keeps from a compressed XIP, or the zeroed default from the
            ' parameterised constructor. It stays Nothing after the parameterless constructor
            ' until Read or this setter fills it.
            Return _SRPXHeader
        End Get
        Set(ByVal value As Byte())
            _SRPXHeader = value
        End Set
    End Property
End Class
