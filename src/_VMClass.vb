' Loads and saves imageinfo.bin inside a .VM folder as a fixed sequence of UInt32 values: two slot
' values, two more in the WM65 layout, then RamEnd and UnknownDW. Read infers the layout from the
' file length, while Write takes it from its WM65 argument, so both must agree for a round trip.
Imports System.IO

Friend Class _VMClass
    Private _slot0 As UInt32 = 0
    Private _slot1 As UInt32 = 0
    Private _slot60 As UInt32 = &H7A000000UI
    Private _slot61 As UInt32 = &H7C000000UI
    Private _ramEnd As UInt32 = 0
    Private _unknown As UInt32 = 0
    Private _isWM65VM As Boolean = False

    Public Property Slot0() As UInt32
        Get
            Return _slot0
        End Get
        Set(ByVal value As UInt32)
            _slot0 = value
        End Set
    End Property

    Public Property Slot1() As UInt32
        Get
            Return _slot1
        End Get
        Set(ByVal value As UInt32)
            _slot1 = value
        End Set
    End Property

    Public Property Slot60() As UInt32
        Get
            Return _slot60
        End Get
        Set(ByVal value As UInt32)
            _slot60 = value
        End Set
    End Property

    ''' <summary>
    ''' Untyped Object property; the setter converts with CUInt, so values that do not convert
    ''' throw.
    ''' </summary>
    Public Property Slot61()
        Get
            Return _slot61
        End Get
        Set(ByVal value)
            _slot61 = CUInt(value)
        End Set
    End Property

    Public Property RamEnd() As UInt32
        Get
            Return _ramEnd
        End Get
        Set(ByVal value As UInt32)
            _ramEnd = value
        End Set
    End Property

    Public Property UnknownDW() As UInt32
        Get
            Return _unknown
        End Get
        Set(ByVal value As UInt32)
            _unknown = value
        End Set
    End Property

    Public Property IsWM65() As Boolean
        Get
            Return _isWM65VM
        End Get
        Set(ByVal value As Boolean)
            _isWM65VM = value
        End Set
    End Property

    Friend Shared Function Read(ByVal vmFolderName) As _VMClass

        Dim vm As New _VMClass

        Dim len As UInt32
        Dim s As FileStream
        Dim r As BinaryReader

        Dim err As String

        Try
            s = File.OpenRead(Path.Combine(CStr(vmFolderName), "imageinfo.bin"))
            len = s.Length
            ' 16 bytes holds four values and 24 holds six. Any other length jumps straight to
            ' ReadFailed with a message that the file is damaged, bypassing the catch.
            If ((len <> 16) And (len <> 24)) Then
                err = "Файл imageinfo.bin в .VM повреждён"
                GoTo ReadFailed
            End If

            vm._isWM65VM = (s.Length = 24)

            r = New BinaryReader(s, System.Text.Encoding.Unicode)
            vm._slot0 = r.ReadUInt32()
            vm._slot1 = r.ReadUInt32()
            If vm._isWM65VM Then
                vm._slot60 = r.ReadUInt32()
                vm._slot61 = r.ReadUInt32()
            End If
            vm._ramEnd = r.ReadUInt32()
            vm._unknown = r.ReadUInt32()

            r.Close()
            s.Close()

            r = Nothing
            s = Nothing

            Return vm
        Catch e As Exception
            ' A read error also falls through to ReadFailed; only its message survives, with no
            ' inner exception.
            err = e.Message
        End Try

ReadFailed:
        vm = Nothing
        ' Closes the file if it was opened before the failure.
        If s IsNot Nothing Then s.Close()
        r = Nothing
        s = Nothing

        Throw New Exception(err)
    End Function

    Friend Sub Write(ByVal vmFolderName As String, Optional ByVal WM65 As Boolean = False)
        Dim fPath As String = Path.Combine(vmFolderName, "imageinfo.bin")

        Dim s As FileStream
        Dim w As BinaryWriter

        Try
            ' A previous Write left the file ReadOnly, Hidden and System, and Delete fails on a
            ' read-only file, so attributes are reset first.
            If File.Exists(fPath) Then
                File.SetAttributes(fPath, FileAttributes.Normal)
                File.Delete(fPath)
            End If

            s = File.Open(fPath, FileMode.Create, FileAccess.ReadWrite)
            w = New BinaryWriter(s, System.Text.Encoding.Unicode)
            w.Write(_slot0)
            w.Write(_slot1)

            If WM65 Then
                w.Write(_slot60)
                w.Write(_slot61)
            End If

            w.Write(_ramEnd)
            w.Write(_unknown)

            w.Flush()
            w.Close()
            s.Close()

            w = Nothing
            s = Nothing

            ' These attributes are why the next Write has to reset them before deleting.
            File.SetAttributes(fPath, FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.System)
        Catch e As Exception
            w = Nothing
            s = Nothing

            Throw New Exception(e.Message)
        End Try

    End Sub
End Class
