Imports System.IO

Friend Class MemoryMap
    Private _mapList As SortedList(Of MapEntry, String)
    Friend Sub New()
        Init()
    End Sub

    Public ReadOnly Property MapEntries() As SortedList(Of MapEntry, String)
        Get
            Return _mapList
        End Get
    End Property
    ''' <summary>
    ''' Replaces the list with a new empty one, dropping any existing entries.
    ''' </summary>
    Friend Sub Init()
        If _mapList IsNot Nothing Then
            _mapList = Nothing
        End If
        _mapList = New SortedList(Of MapEntry, String)
    End Sub
    ''' <summary>
    ''' SortedList.Add throws ArgumentException when an entry comparing equal is already present.
    ''' </summary>
    Friend Sub Add(ByVal mEntry As MapEntry)
        _mapList.Add(mEntry, mEntry.Name)
    End Sub
    Friend Sub Remove(ByVal mEntry As Object)
        _mapList.Remove(mEntry)
    End Sub
    Friend Sub CheckMap()
        Dim dEndStart As MapEntry
        Dim DestGapEntries As New List(Of MapEntry)
        ' Neighbours are compared in sorted order. For 0x1000 size 0x200 followed by 0x1100, an
        ' overlap entry !!!!! is placed at 0x1100 with size 0x100. If the second started at 0x1300
        ' instead, a gap entry NUL would be placed at 0x1200 with size 0x100.
        For i As Integer = 1 To _mapList.Count - 1
            Dim s0 As MapEntry = _mapList.Keys(i - 1)
            Dim s1 As MapEntry = _mapList.Keys(i)
            If (s0.Start + s0.Size) > s1.Start Then
                Dim delta As UInt32 = (s0.Start + s0.Size) - s1.Start
                Dim c As UInt32 = s1.Start
                dEndStart = New MapEntry(c, delta, "!!!!!", False)
                DestGapEntries.Add(dEndStart)
            End If
            If (s0.Start + s0.Size) < s1.Start Then
                Dim dx As UInt32 = s1.Start - (s0.Start + s0.Size)
                Dim x As UInt32 = s1.Start - dx
                dEndStart = New MapEntry(x, dx, "NUL", False)
                DestGapEntries.Add(dEndStart)
            End If
        Next
        ' Markers are added after the scan so insertions do not shift the indexes used above; the
        ' markers themselves are not checked.
        For Each item In DestGapEntries
            _mapList.Add(item, item.Name)
        Next
    End Sub
    Public Overrides Function ToString() As String
        Dim result As String = ""
        Dim e As MapEntry
        For Each e In _mapList.Keys
            result = result & e.ToString & vbNewLine
        Next
        Return result
    End Function

    Friend Sub Write(ByVal mapFile As String)
        Dim MapInfo As String = Me.ToString
        Dim TextStream As StreamWriter = Nothing
        Try
            ' Overwrites the file with UTF-16 text that ends with one extra blank line.
            TextStream = New StreamWriter(mapFile, False, System.Text.Encoding.Unicode)
            MapInfo = MapInfo & vbNewLine
            TextStream.Write(MapInfo)
            TextStream.Flush()
            TextStream.Close()
            TextStream = Nothing
        Catch ex As Exception
            If TextStream IsNot Nothing Then
                Try
                    TextStream.Dispose()
                Catch
                End Try
            End If
            TextStream = Nothing
            ' Rethrown as a plain Exception carrying only the message, so the original exception
            ' type and stack trace are lost.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
