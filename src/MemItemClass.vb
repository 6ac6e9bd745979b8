''' <summary>
''' One object placed in a MemorySpaceClass, with the text it shows in the space's listing.
''' </summary>
Friend Class MemItemClass
    Private _addr As UInt32
    Private _size As UInt32
    Private _kind As MemObjectEnum
    Private _text As String

    Friend Sub New(ByVal addr As UInt32, ByVal size As UInt32, ByVal kind As MemObjectEnum, ByVal text As String)
        _addr = addr
        _size = size
        _kind = kind
        _text = text
    End Sub

    Public ReadOnly Property Size() As UInt32
        Get
            Return _size
        End Get
    End Property

    ''' <summary>
    ''' Start, end and length in hex, then the kind and the text, e.g.
    ''' "80201000-80203000 L00002000 O32RegionItem ...".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return HexSTR(_addr, 8, False) & "-" & HexSTR(_addr + _size, 8, False) & _
            " L" & HexSTR(_size, 8, False) & " " & _kind.ToString & " " & _text
    End Function
End Class
