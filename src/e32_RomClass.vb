''' <summary>
''' The e32_rom record at the start of a module's imageinfo.bin: 112 bytes, read and written in
''' the Windows CE layout, followed in the file by e32_objcnt o32_rom records.
''' </summary>
Friend Class e32_RomClass

    Private _e32_objcnt As UInt16
    Public Property e32_objcnt() As UInt16
        Get
            Return _e32_objcnt
        End Get
        Set(ByVal value As UInt16)
            _e32_objcnt = value
        End Set
    End Property

    Private _e32_imageflags As UInt16
    Public Property e32_imageflags() As UInt16
        Get
            Return _e32_imageflags
        End Get
        Set(ByVal value As UInt16)
            _e32_imageflags = value
        End Set
    End Property

    Private _e32_entryrva As UInt32
    Public Property e32_entryrva() As UInt32
        Get
            Return _e32_entryrva
        End Get
        Set(ByVal value As UInt32)
            _e32_entryrva = value
        End Set
    End Property

    Private _e32_vbase As UInt32
    Public Property e32_vbase() As UInt32
        Get
            Return _e32_vbase
        End Get
        Set(ByVal value As UInt32)
            _e32_vbase = value
        End Set
    End Property

    Private _e32_subsysmajor As UInt16
    Public Property e32_subsysmajor() As UInt16
        Get
            Return _e32_subsysmajor
        End Get
        Set(ByVal value As UInt16)
            _e32_subsysmajor = value
        End Set
    End Property

    Private _e32_subsysminor As UInt16
    Public Property e32_subsysminor() As UInt16
        Get
            Return _e32_subsysminor
        End Get
        Set(ByVal value As UInt16)
            _e32_subsysminor = value
        End Set
    End Property

    Private _e32_stackmax As UInt32
    Public Property e32_stackmax() As UInt32
        Get
            Return _e32_stackmax
        End Get
        Set(ByVal value As UInt32)
            _e32_stackmax = value
        End Set
    End Property

    Private _e32_vsize As UInt32
    Public Property e32_vsize() As UInt32
        Get
            Return _e32_vsize
        End Get
        Set(ByVal value As UInt32)
            _e32_vsize = value
        End Set
    End Property

    Private _e32_sect14rva As UInt32
    Public Property e32_sect14rva() As UInt32
        Get
            Return _e32_sect14rva
        End Get
        Set(ByVal value As UInt32)
            _e32_sect14rva = value
        End Set
    End Property

    Private _e32_sect14size As UInt32
    Public Property e32_sect14size() As UInt32
        Get
            Return _e32_sect14size
        End Get
        Set(ByVal value As UInt32)
            _e32_sect14size = value
        End Set
    End Property

    Private _e32_timestamp As UInt32
    Public Property e32_timestamp() As UInt32
        Get
            Return _e32_timestamp
        End Get
        Set(ByVal value As UInt32)
            _e32_timestamp = value
        End Set
    End Property

    Private _e32_subsys As UInt16
    Public Property e32_subsys() As UInt16
        Get
            Return _e32_subsys
        End Get
        Set(ByVal value As UInt16)
            _e32_subsys = value
        End Set
    End Property

    ''' <summary>
    ''' Declares nine slots, indices 0 to 8, and each slot stays Nothing until Read creates it.
    ''' Write and ToText use every slot, so they need a record that came from Read.
    ''' </summary>
    Private _e32_unit(8) As e32_unitClass
    ''' <summary>
    ''' Nine rva and size pairs, 0 to 8. Unit 5 describes the relocation data.
    ''' </summary>
    Default Public ReadOnly Property e32_unit(ByVal index As Integer) As e32_unitClass
        Get
            ' Hands back the stored unit object itself, so setting rva or size on it changes this
            ' record. An index outside 0 to 8 throws IndexOutOfRangeException.
            Return _e32_unit(index)
        End Get
    End Property

    ''' <summary>
    ''' Only Read fills _name, and only ToText and ToString use it. Write leaves it out of the
    ''' binary record.
    ''' </summary>
    Private _name As String

    Public ReadOnly Property Size() As UInt32
        Get
            ' The fixed width is the 11 leading fields (2+2+4+4+2+2+4+4+4+4+4 = 36 bytes), plus
            ' nine unit pairs (9 × 8 = 72), plus e32_subsys (2) and 2 padding bytes: 36 + 72 + 2 +
            ' 2 = 112.
            Return 112
        End Get
    End Property

    ''' <summary>
    ''' Seeks to stOffset and reads the record, leaving the stream at stOffset + 112, where the
    ''' o32 table begins. moduleName is kept only for the text forms.
    ''' </summary>
    Friend Shared Function Read(ByVal binReader As IO.BinaryReader, ByVal stOffset As Long, ByVal moduleName As String) As e32_RomClass
        Dim e32 As New e32_RomClass
        ' Setting Position directly needs a seekable base stream. Every read below continues from
        ' here without another seek, so the order of the reads is the layout.
        binReader.BaseStream.Position = stOffset

        e32._name = moduleName
        ' BinaryReader reads little-endian, the same byte order BinaryWriter uses in Write.
        e32._e32_objcnt = binReader.ReadUInt16()
        e32._e32_imageflags = binReader.ReadUInt16()
        e32._e32_entryrva = binReader.ReadUInt32()
        e32._e32_vbase = binReader.ReadUInt32()
        e32._e32_subsysmajor = binReader.ReadUInt16()
        e32._e32_subsysminor = binReader.ReadUInt16()
        e32._e32_stackmax = binReader.ReadUInt32()
        e32._e32_vsize = binReader.ReadUInt32()
        e32._e32_sect14rva = binReader.ReadUInt32()
        e32._e32_sect14size = binReader.ReadUInt32()
        e32._e32_timestamp = binReader.ReadUInt32()
        For i As Integer = 0 To 8
            ' A new unit object is made for every slot on every Read, so two records read from the
            ' same stream never share units.
            e32._e32_unit(i) = New e32_unitClass
            e32._e32_unit(i).rva = binReader.ReadUInt32()
            e32._e32_unit(i).size = binReader.ReadUInt32()
        Next
        ' Fields are taken strictly in stream order, so e32_subsys is read only after the 72 bytes
        ' of unit pairs.
        e32._e32_subsys = binReader.ReadUInt16()
        ' Two bytes of padding make up the 112.
        binReader.ReadUInt16()

        Return e32
    End Function

    ''' <summary>
    ''' Writes at the writer's current position, in the order and widths of Read.
    ''' </summary>
    Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
        ' Nothing here seeks, so the caller must place the writer at the start of the record. The
        ' field order must stay the same as in Read, or a round trip would shift every later
        ' field.
        binWriter.Write(Me._e32_objcnt)
        binWriter.Write(Me._e32_imageflags)
        binWriter.Write(Me._e32_entryrva)
        binWriter.Write(Me._e32_vbase)
        binWriter.Write(Me._e32_subsysmajor)
        binWriter.Write(Me._e32_subsysminor)
        binWriter.Write(Me._e32_stackmax)
        binWriter.Write(Me._e32_vsize)
        binWriter.Write(Me._e32_sect14rva)
        binWriter.Write(Me._e32_sect14size)
        binWriter.Write(Me._e32_timestamp)
        For i As Integer = 0 To 8
            binWriter.Write(Me._e32_unit(i).rva)
            binWriter.Write(Me._e32_unit(i).size)
        Next
        binWriter.Write(Me._e32_subsys)
        ' The padding Read took in is discarded, so it is always written back as zero. The output
        ' is 112 bytes, matching Size.
        binWriter.Write(CUShort(0))
    End Sub

    ''' <summary>
    ''' The e32 part of imageinfo.txt: the module name, then one line per field.
    ''' </summary>
    Friend Function ToText() As String
        Dim s As String = "Module name: " & _name & vbCrLf & vbCrLf
        ' e32_objcnt is concatenated as a plain number, so it appears in decimal, while every
        ' other field goes through HexSTR.
        s &= "e32_objcnt:".PadRight(16) & vbTab & Me._e32_objcnt & vbCrLf
        s &= "e32_imageflags:".PadRight(16) & vbTab & HexSTR(Me._e32_imageflags, 8, False) & vbCrLf
        s &= "e32_entryrva:".PadRight(16) & vbTab & HexSTR(Me._e32_entryrva, 8, False) & vbCrLf
        s &= "e32_vbase:".PadRight(16) & vbTab & HexSTR(Me._e32_vbase, 8, False) & vbCrLf
        s &= "e32_subsysmajor:".PadRight(16) & vbTab & HexSTR(Me._e32_subsysmajor, 8, False) & vbCrLf
        s &= "e32_subsysminor:".PadRight(16) & vbTab & HexSTR(Me._e32_subsysminor, 8, False) & vbCrLf
        s &= "e32_stackmax:".PadRight(16) & vbTab & HexSTR(Me._e32_stackmax, 8, False) & vbCrLf
        s &= "e32_vsize:".PadRight(16) & vbTab & HexSTR(Me._e32_vsize, 8, False) & vbCrLf
        s &= "e32_sect14rva:".PadRight(16) & vbTab & HexSTR(Me._e32_sect14rva, 8, False) & vbCrLf
        s &= "e32_sect14size:".PadRight(16) & vbTab & HexSTR(Me._e32_sect14size, 8, False) & vbCrLf
        s &= "e32_timestamp:".PadRight(16) & vbTab & HexSTR(Me._e32_timestamp, 8, False) & vbCrLf
        For i As Integer = 0 To 8
            ' Each unit line prints rva, then size after " L". The label is padded to 16
            ' characters before the tab; for example, unit 5 uses "e32_unit(5):".
            s &= ("e32_unit(" & i & "):").PadRight(16) & vbTab & HexSTR(Me._e32_unit(i).rva, 8, False) & " L" & HexSTR(Me._e32_unit(i).size, 8, False) & vbCrLf
        Next
        ' The last line has no trailing vbCrLf, so a caller adding text after it has to supply the
        ' line break.
        s &= "e32_subsys:".PadRight(16) & vbTab & HexSTR(Me._e32_subsys, 8, False)
        Return s
    End Function

    ''' <summary>
    ''' One line for the memory maps.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Flags print as 4 hex digits and entry and base as 8, while the subsystem version and
        ' type stay decimal. For example, objcnt 3, major 4, minor 20 and subsys 9 give "e32
        ' struct 3 objs" at the start and "v4.20 tp9" before the module name.
        Return String.Format("e32 struct {0} objs, img={1:X4} entrypt={2:X8} base={3:X8} v{4}.{5} tp{6} {7}", _
                             Me._e32_objcnt, Me._e32_imageflags, Me._e32_entryrva, Me._e32_vbase, _
                             Me._e32_subsysmajor, Me._e32_subsysminor, Me._e32_subsys, Me._name)
    End Function

End Class
