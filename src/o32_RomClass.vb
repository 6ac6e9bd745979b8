''' <summary>
''' One o32_rom record of imageinfo.bin: 24 bytes describing a section. SectionNumber (the
''' index of the record, hence of its S### file) and HasCopyEntry are kept only in memory.
''' </summary>
Friend Class o32_RomClass

    Private _o32_vsize As UInt32
    Public Property o32_vsize() As UInt32
        Get
            Return _o32_vsize
        End Get
        Set(ByVal value As UInt32)
            _o32_vsize = value
        End Set
    End Property

    Private _o32_rva As UInt32
    Public Property o32_rva() As UInt32
        Get
            Return _o32_rva
        End Get
        Set(ByVal value As UInt32)
            _o32_rva = value
        End Set
    End Property

    Private _o32_psize As UInt32
    Public Property o32_psize() As UInt32
        Get
            Return _o32_psize
        End Get
        Set(ByVal value As UInt32)
            _o32_psize = value
        End Set
    End Property

    Private _o32_dataptr As UInt32
    Public Property o32_dataptr() As UInt32
        Get
            Return _o32_dataptr
        End Get
        Set(ByVal value As UInt32)
            _o32_dataptr = value
        End Set
    End Property

    Private _o32_realaddr As UInt32
    Public Property o32_realaddr() As UInt32
        Get
            Return _o32_realaddr
        End Get
        Set(ByVal value As UInt32)
            _o32_realaddr = value
        End Set
    End Property

    Private _o32_flags As UInt32
    Public Property o32_flags() As UInt32
        Get
            Return _o32_flags
        End Get
        Set(ByVal value As UInt32)
            _o32_flags = value
        End Set
    End Property

    Private _sectionNumber As Integer
    Public Property SectionNumber() As Integer
        Get
            Return _sectionNumber
        End Get
        Set(ByVal value As Integer)
            _sectionNumber = value
        End Set
    End Property

    Private _hasCopyEntry As Boolean
    Public Property HasCopyEntry() As Boolean
        Get
            Return _hasCopyEntry
        End Get
        Set(ByVal value As Boolean)
            _hasCopyEntry = value
        End Set
    End Property

    Private _name As String

    ''' <summary>
    ''' A new copy entry from the current values: the section's data at o32_dataptr, o32_psize
    ''' bytes long, goes to o32_realaddr, o32_vsize bytes long. Its SectionNumber is left unset.
    ''' </summary>
    Public ReadOnly Property CopyEntry() As CopyEntryClass
        Get
            Dim ce As New CopyEntryClass
            ce.Source = Me._o32_dataptr
            ce.Dest = Me._o32_realaddr
            ce.CopyLen = Me._o32_psize
            ce.DestLen = Me._o32_vsize
            ce.ModuleName = Me._name
            Return ce
        End Get
    End Property

    ''' <summary>
    ''' Seeks to stOffset and reads one record, leaving the stream 24 bytes further on.
    ''' </summary>
    Friend Shared Function Read(ByVal binReader As IO.BinaryReader, ByVal stOffset As Long, ByVal moduleName As String) As o32_RomClass
        Dim o32 As New o32_RomClass
        binReader.BaseStream.Position = stOffset

        o32._name = moduleName
        o32._o32_vsize = binReader.ReadUInt32()
        o32._o32_rva = binReader.ReadUInt32()
        o32._o32_psize = binReader.ReadUInt32()
        o32._o32_dataptr = binReader.ReadUInt32()
        o32._o32_realaddr = binReader.ReadUInt32()
        o32._o32_flags = binReader.ReadUInt32()

        Return o32
    End Function

    ''' <summary>
    ''' Writes at the writer's current position, in the order of Read.
    ''' </summary>
    Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
        binWriter.Write(Me._o32_vsize)
        binWriter.Write(Me._o32_rva)
        binWriter.Write(Me._o32_psize)
        binWriter.Write(Me._o32_dataptr)
        binWriter.Write(Me._o32_realaddr)
        binWriter.Write(Me._o32_flags)
    End Sub

    ''' <summary>
    ''' One line: with realAddr the section's place in RAM (o32_realaddr and o32_vsize), otherwise
    ''' the whole record, as imageinfo.txt and the maps of section data list it.
    ''' </summary>
    Friend Function ToText(Optional ByVal realAddr As Boolean = False) As String
        If realAddr Then
            Return String.Format("o32_realaddr {0:X8} L{1:X8} for region_{2} {3}", _
                                 Me._o32_realaddr, Me._o32_vsize, Me._sectionNumber, Me._name)
        End If
        Return String.Format("o32 region_{0} rva={1:X8} vsize={2:X8} real={3:X8} psize={4:X8} dataptr={5:X8} f={6:X8} for {7}", _
                             Me._sectionNumber, Me._o32_rva, Me._o32_vsize, Me._o32_realaddr, Me._o32_psize, _
                             Me._o32_dataptr, Me._o32_flags, Me._name)
    End Function

End Class
