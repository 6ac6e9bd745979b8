' Loads and saves imageinfo.bin inside a .ROM folder. The file holds two DLL base values, two more
' in the WM65 layout, then a count and that many low/high UInt32 pairs; Read and Write handle them
' in that same order. The pairs live in a two-column array that RomCount reallocates, so the count
' must be set before any RomLow or RomHi entry.
Imports System.IO

Friend Class _ROMClass
    Private _slot0DllBase As UInt32 = 0
    Private _slot1DllBase As UInt32 = 0
    Private _slot60DllBase As UInt32 = &H7A000000UI
    Private _slot61DllBase As UInt32 = &H7C000000UI
    Private _rCount As UInt32 = 0
    Private _pairs(,) As UInt32
    Private _isWM65ROM As Boolean = False

    Public Property Slot0DllBase() As UInt32
        Get
            Return _slot0DllBase
        End Get
        Set(ByVal value As UInt32)
            _slot0DllBase = value
        End Set
    End Property

    Public Property Slot1DllBase() As UInt32
        Get
            Return _slot1DllBase
        End Get
        Set(ByVal value As UInt32)
            _slot1DllBase = value
        End Set
    End Property

    Public Property Slot60DllBase() As UInt32
        Get
            Return _slot60DllBase
        End Get
        Set(ByVal value As UInt32)
            _slot60DllBase = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is an Object property; the setter converts with CUInt and
    ''' throws for values that do not convert.
    ''' </summary>
    Public Property Slot61DllBase()
        Get
            Return _slot61DllBase
        End Get
        Set(ByVal value)
            _slot61DllBase = CUInt(value)
        End Set
    End Property

    Public Property RomCount() As UInt32
        Get
            Return _rCount
        End Get
        Set(ByVal value As UInt32)
            _rCount = value
            ' ReDim without Preserve discards every existing pair, so setting RomCount again loses
            ' previously stored values.
            ReDim _pairs(0 To _rCount - 1, 0 To 1)
        End Set
    End Property

    ''' <summary>
    ''' Default property, so rom(i) reads the low value of pair i. Indices run from 0 to RomCount -
    ''' 1, and before RomCount is set the array does not exist.
    ''' </summary>
    Default Public Property RomLow(ByVal index As Integer) As UInt32
        Get
            Return _pairs(index, 0)
        End Get
        Set(ByVal value As UInt32)
            _pairs(index, 0) = value
        End Set
    End Property

    Public Property RomHi(ByVal index As Integer) As UInt32
        Get
            Return _pairs(index, 1)
        End Get
        Set(ByVal value As UInt32)
            _pairs(index, 1) = value
        End Set
    End Property

    Public Property IsWM65() As Boolean
        Get
            Return _isWM65ROM
        End Get
        Set(ByVal value As Boolean)
            _isWM65ROM = value
        End Set
    End Property

    Friend Shared Function Read(ByVal romFolderName) As _ROMClass

        Dim rom As New _ROMClass

        Dim len As UInt32
        Dim s As FileStream
        Dim r As BinaryReader

        Dim err As String

        Try
            s = File.OpenRead(Path.Combine(CStr(romFolderName), "imageinfo.bin"))
            len = s.Length
            ' Only two sizes pass. 28 bytes = two base values (8) + count (4) + 16 bytes, room for
            ' two pairs; 36 adds the two WM65 base values. The length alone decides IsWM65.
            If ((len <> 28) And (len <> 36)) Then
                err = "Файл imageinfo.bin в .ROM повреждён"
                ' Thrown without a message; the catch keeps err because it is already set.
                Throw New Exception
            End If

            rom._isWM65ROM = (s.Length = 36)

            r = New BinaryReader(s, System.Text.Encoding.Unicode)
            rom._slot0DllBase = r.ReadUInt32()
            rom._slot1DllBase = r.ReadUInt32()
            If rom._isWM65ROM Then
                rom._slot60DllBase = r.ReadUInt32()
                rom._slot61DllBase = r.ReadUInt32()
            End If
            ' The count comes from the file; if it asks for more pairs than the remaining bytes
            ' hold, ReadUInt32 throws at the end of the stream.
            rom.RomCount = r.ReadUInt32()

            Dim a As Int64
            For a = 0 To rom._rCount - 1
                rom.RomLow(a) = r.ReadUInt32()
                rom.RomHi(a) = r.ReadUInt32()
            Next

            r.Close()
            s.Close()

            r = Nothing
            s = Nothing

            Return rom
        Catch e As Exception
            rom = Nothing
            r = Nothing
            If s IsNot Nothing Then s.Close()
            s = Nothing

            ' The length-check message takes precedence over the exception's own, and the original
            ' exception is kept as the inner one.
            If String.IsNullOrEmpty(err) Then err = e.Message
            Throw New Exception(err, e)
        End Try
    End Function

    Friend Sub Write(ByVal romFolderName As String, Optional ByVal WM65 As Boolean = False)
        Dim fPath As String = Path.Combine(romFolderName, "imageinfo.bin")

        Dim s As FileStream
        Dim w As BinaryWriter

        Try
            ' A previous Write leaves the file ReadOnly, Hidden and System, and Delete fails on a
            ' read-only file, so attributes are reset first.
            If File.Exists(fPath) Then
                File.SetAttributes(fPath, FileAttributes.Normal)
                File.Delete(fPath)
            End If

            s = File.Open(fPath, FileMode.Create, FileAccess.ReadWrite)
            w = New BinaryWriter(s, System.Text.Encoding.Unicode)
            w.Write(_slot0DllBase)
            w.Write(_slot1DllBase)

            ' The layout follows the WM65 argument, not the IsWM65 property; a caller must pass
            ' IsWM65 to write back what Read loaded.
            If WM65 Then
                w.Write(_slot60DllBase)
                w.Write(_slot61DllBase)
            End If

            w.Write(_rCount)

            Dim n As Int64
            For n = 0 To _rCount - 1
                w.Write(RomLow(n))
                w.Write(RomHi(n))
            Next

            w.Flush()
            w.Close()
            s.Close()

            w = Nothing
            s = Nothing

            File.SetAttributes(fPath, FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.System)

        Catch e As Exception
            w = Nothing
            s = Nothing
            Throw New Exception(e.Message)
        End Try

    End Sub
End Class
