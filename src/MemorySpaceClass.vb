''' <summary>
''' An address range [AddrFirst, AddrLast) in which objects are placed. A bottom-up space (physical
''' image, RAM) is filled upward from AddrMin, gaps first. A top-down space (slots, DLL data) is
''' filled downward like a stack: a search never goes above the lowest object (BoundLo) nor above
''' AddrMin, so each new address is below every earlier one.
''' GetSpace only finds a place; AddObject records it, and accepts any range, overlaps included.
''' </summary>
Friend Class MemorySpaceClass

    Private Structure SpaceObject
        Dim Addr As UInt32
        Dim Size As UInt32
        Dim Item As MemItemClass
    End Structure

    Private _addrFirst As UInt32
    Private _addrLast As UInt32
    Private _addrMin As UInt32
    Private _topDown As Boolean
    ' Kept sorted by address.
    Private _objects As New List(Of SpaceObject)

    ''' <summary>
    ''' hi is the exclusive end. AddrMin starts at lo in a bottom-up space and at hi in a top-down
    ''' one.
    ''' </summary>
    Friend Sub New(ByVal lo As UInt32, ByVal hi As UInt32, ByVal topDown As Boolean)
        _addrFirst = lo
        _addrLast = hi
        _topDown = topDown
        If topDown Then _addrMin = hi Else _addrMin = lo
    End Sub

    Public ReadOnly Property AddrFirst() As UInt32
        Get
            Return _addrFirst
        End Get
    End Property
    Public ReadOnly Property AddrLast() As UInt32
        Get
            Return _addrLast
        End Get
    End Property
    ''' <summary>
    ''' Where searches without an address start: the lowest address they may return in a bottom-up
    ''' space, the end they stay below in a top-down space.
    ''' </summary>
    Public Property AddrMin() As UInt32
        Get
            Return _addrMin
        End Get
        Set(ByVal value As UInt32)
            _addrMin = value
        End Set
    End Property
    ''' <summary>
    ''' The lowest address taken by an object, or AddrLast while the space is empty.
    ''' </summary>
    Public ReadOnly Property BoundLo() As UInt32
        Get
            If _objects.Count = 0 Then Return _addrLast
            Return _objects(0).Addr
        End Get
    End Property

    ''' <summary>
    ''' Returns an address for size bytes, or 0 if there is none. Nothing is reserved.
    ''' With addr, that address is returned when [addr, addr+size) lies in the space and touches
    ''' no object; align is then not used. Without addr, the lowest align-aligned fit at or above
    ''' AddrMin is returned in a bottom-up space, and the highest one below BoundLo and AddrMin in
    ''' a top-down space.
    ''' </summary>
    Friend Function GetSpace(ByVal size As UInt32, Optional ByVal align As UInt32 = &H1000UI, Optional ByVal addr As UInt32 = 0) As UInt32
        If addr <> 0 Then
            Dim addrEnd As Long = CLng(addr) + size
            If addr < _addrFirst Or addrEnd > _addrLast Then Return 0
            For Each obj As SpaceObject In _objects
                If obj.Addr < addrEnd And CLng(obj.Addr) + obj.Size > addr Then Return 0
            Next
            Return addr
        End If

        Dim found As Long
        If _topDown Then
            found = CLng(Math.Min(BoundLo, _addrMin)) - size
            found -= found Mod align
            If found < _addrFirst Then Return 0
        Else
            found = AlignUp(Math.Max(_addrMin, _addrFirst), align)
            For Each obj As SpaceObject In _objects
                If found + size <= obj.Addr Then Exit For
                If CLng(obj.Addr) + obj.Size > found Then found = AlignUp(CLng(obj.Addr) + obj.Size, align)
            Next
            If found + size > _addrLast Then Return 0
        End If
        Return CUInt(found)
    End Function

    Private Shared Function AlignUp(ByVal value As Long, ByVal align As UInt32) As Long
        Return ((value + align - 1) \ align) * align
    End Function

    Friend Sub AddObject(ByVal addr As UInt32, ByVal size As UInt32, ByVal item As MemItemClass)
        Dim obj As SpaceObject
        obj.Addr = addr
        obj.Size = size
        obj.Item = item
        Dim i As Integer = 0
        While i < _objects.Count AndAlso _objects(i).Addr <= addr
            i += 1
        End While
        _objects.Insert(i, obj)
    End Sub

    ''' <summary>
    ''' Moves the end of the space up to newLast, so a failed search can be tried again.
    ''' </summary>
    Friend Sub ExpandUp(ByVal newLast As UInt32)
        _addrLast = newLast
    End Sub

    ''' <summary>
    ''' Pulls AddrLast down to the highest object end and returns it.
    ''' </summary>
    Friend Function ShrinkHi() As UInt32
        Dim hi As Long = _addrFirst
        For Each obj As SpaceObject In _objects
            hi = Math.Max(hi, CLng(obj.Addr) + obj.Size)
        Next
        _addrLast = CUInt(hi)
        Return _addrLast
    End Function

    ''' <summary>
    ''' Pulls AddrFirst up to the lowest object start and returns it.
    ''' </summary>
    Friend Function ShrinkLo() As UInt32
        _addrFirst = BoundLo
        Return _addrFirst
    End Function

    ''' <summary>
    ''' The space's range, then one line per object in address order.
    ''' </summary>
    Friend Function ToText() As String
        Dim result As String = HexSTR(_addrFirst, 8, False) & "-" & HexSTR(_addrLast, 8, False) & vbNewLine
        For Each obj As SpaceObject In _objects
            result &= obj.Item.ToString & vbNewLine
        Next
        Return result
    End Function

End Class
