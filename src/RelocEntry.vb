''' <summary>
''' Holds one relocation record: the address taken from the relocation table, a source section index
''' and offset, the address value, a destination section index and a delta. Nothing is computed
''' here, since every field is set through its property. ToString renders all fields on one line
''' with section indices padded to three digits, so section 7 shows as S007.
''' </summary>
Class RelocEntry
    Private _addrFromTable As UInt32
    Private _sectionIndex As Integer
    Private _sectionOffset As UInt32
    Private _addressValue As UInt32
    Private _destSectionIndex As Integer
    Private _deltaAddr As UInt32
    Public Sub New()

    End Sub
    Public Sub New(ByVal addrFromRelocTable As UInt32)
        _addrFromTable = addrFromRelocTable
    End Sub
    Public Property AddrFromTable() As UInt32
        Get
            Return _addrFromTable
        End Get
        Set(ByVal value As UInt32)
            _addrFromTable = value
        End Set
    End Property
    Public Property SectionIndex() As Integer
        Get
            Return _sectionIndex
        End Get
        Set(ByVal value As Integer)
            _sectionIndex = value
        End Set
    End Property
    Public Property SectionOffset() As UInt32
        Get
            Return _sectionOffset
        End Get
        Set(ByVal value As UInt32)
            _sectionOffset = value
        End Set
    End Property
    Public Property AddressValue() As UInt32
        Get
            Return _addressValue
        End Get
        Set(ByVal value As UInt32)
            _addressValue = value
        End Set
    End Property
    Public Property DestSectionIndex() As Integer
        Get
            Return _destSectionIndex
        End Get
        Set(ByVal value As Integer)
            _destSectionIndex = value
        End Set
    End Property
    Public Property DeltaAddress() As UInt32
        Get
            Return _deltaAddr
        End Get
        Set(ByVal value As UInt32)
            _deltaAddr = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return HexSTR(AddrFromTable, 8, False) & "  S" & SectionIndex.ToString.PadLeft(3, "0"c) & "-" & HexSTR(SectionOffset, 8, False) & ": " & HexSTR(AddressValue, 8, False) & " --> S" & DestSectionIndex.ToString.PadLeft(3, "0"c) & "  Delta=" & HexSTR(DeltaAddress, 8, False)
    End Function
End Class
