''' <summary>
''' Describes one memory-map region by start, size and name, optionally as a comment line. CompareTo
''' orders by start, then size, then by name with line breaks removed. A START:/END: pair with the
''' same label puts START first, and names differing only by a Low or High suffix put Low first;
''' otherwise string comparison applies, giving 0 only for identical names. ToString prints the
''' start, the end wrapped to 32 bits (start &amp;HFFFFFFF0 with size &amp;H20 gives end &amp;H10)
''' and the size. A comment entry shows its start padded with dashes, and line breaks around the
''' name survive as blank lines.
''' </summary>
Class MapEntry
    Implements IComparable(Of MapEntry)
    Private _start As UInt32
    Private _size As UInt32
    Private _name As String
    Private _IsComment As Boolean
    Public Sub New(ByVal Start As UInt32, ByVal Size As UInt32, ByVal Name As String, Optional ByVal CommentEntry As Boolean = False)
        _start = Start
        _size = Size
        _name = Name
        _IsComment = CommentEntry
    End Sub
    Public Property Start() As UInt32
        Get
            Return _start
        End Get
        Set(ByVal value As UInt32)
            _start = value
        End Set
    End Property
    Public Property Size() As UInt32
        Get
            Return _size
        End Get
        Set(ByVal value As UInt32)
            _size = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    Public Property IsComment() As Boolean
        Get
            Return _IsComment
        End Get
        Set(ByVal value As Boolean)
            _IsComment = value
        End Set
    End Property
    Public Function CompareTo(ByVal other As MapEntry) As Integer Implements IComparable(Of MapEntry).CompareTo
        If _start <> other._start Then Return _start.CompareTo(other._start)
        If _size <> other._size Then Return _size.CompareTo(other._size)
        Dim s1 = _name.Replace(vbNewLine, "")
        Dim s2 = other._name.Replace(vbNewLine, "")
        If s1.StartsWith("START:") And s2.StartsWith("END:") Then
            Dim ss1 = Trim(s1.Replace("START:", ""))
            Dim ss2 = Trim(s2.Replace("END:", ""))
            If ss1 = ss2 Then Return -1
        End If
        If s1.StartsWith("END:") And s2.StartsWith("START:") Then
            Dim ss1 = Trim(s1.Replace("END:", ""))
            Dim ss2 = Trim(s2.Replace("START:", ""))
            If ss1 = ss2 Then Return 1
        End If
        If s1.EndsWith("Low") And s2.EndsWith("High") Then
            Dim ss1 = Trim(s1.Replace("Low", ""))
            Dim ss2 = Trim(s2.Replace("High", ""))
            If ss1 = ss2 Then Return -1
        End If
        If s1.EndsWith("High") And s2.EndsWith("Low") Then
            Dim ss1 = Trim(s1.Replace("High", ""))
            Dim ss2 = Trim(s2.Replace("Low", ""))
            If ss1 = ss2 Then Return 1
        End If
        If s1 <> s2 Then
            Return s1.CompareTo(s2)
        End If
        Return 0
    End Function

    Public Overrides Function ToString() As String
        Dim result As String = ""
        Dim s = _name
        s = s.Replace(vbNewLine, "")
        If _name.StartsWith(vbNewLine) Then result = vbNewLine
        If _IsComment Then
            result = result & (HexSTR(_start, 8, False) & " ").PadRight(27, "-"c) & " " & s
        Else
            result = result & HexSTR(_start, 8, False) & "-" & HexSTR(CUInt((CULng(_start) + _size) And &HFFFFFFFFUL), 8, False) & " L" & HexSTR(_size, 8, False) & " " & s
        End If
        If _name.EndsWith(vbNewLine) Then result = result & vbNewLine
        Return result
    End Function
End Class
