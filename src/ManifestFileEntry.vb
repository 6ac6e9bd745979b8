''' <summary>
''' Holds one file record of a manifest: its name, its flag bits and numeric fields (base, size,
''' name offset) that callers fill in through properties. The flag bits drive two outputs.
''' FlagsString renders the low twelve bits as letters. SetFileAttribSH maps bits &amp;H1 and
''' &amp;H2 onto the System and Hidden attributes of the matching file under a given folder. SetFlag
''' toggles single FileFlagsEnum bits after construction.
''' </summary>
Public Class ManifestFileEntry
    Private _exeBase, _fileSize, _flags, _nameLength, _nameOffset As UInt32
    Private _name As String

    Public Sub New(ByVal newName As String, ByVal newFlags As FileFlagsEnum)
        _name = newName
        ' The length is taken once from the name's character count; FileSize and NameOffset stay 0
        ' until assigned.
        _nameLength = _name.Length
        _flags = newFlags
        _exeBase = 0

    End Sub

    Public Property ExeBase() As UInt32
        Get
            Return (_exeBase)
        End Get
        Set(ByVal Value As UInt32)
            _exeBase = Value
        End Set
    End Property

    Public Property FileSize() As UInt32
        Get
            Return (_fileSize)
        End Get
        Set(ByVal Value As UInt32)
            _fileSize = Value
        End Set
    End Property

    Public Property Flags() As UInt32
        Get
            Return (_flags)
        End Get
        Set(ByVal Value As UInt32)
            _flags = Value
        End Set
    End Property

    Public ReadOnly Property FlagsString() As String
        Get
            ' Each set bit prepends its letter, so letters come out from highest bit to lowest,
            ' e.g. flags &H3 gives "S" then "HS"; bits above &H800 are ignored.
            Dim result As String = ""
            If ((_flags And &H1UL) <> 0) Then
                result = "S" & result
            End If
            If ((_flags And &H2UL) <> 0) Then
                result = "H" & result
            End If
            If ((_flags And &H4UL) <> 0) Then
                result = "D" & result
            End If
            If ((_flags And &H8UL) <> 0) Then
                result = "N" & result
            End If
            If ((_flags And &H10UL) <> 0) Then
                result = "P" & result
            End If
            If ((_flags And &H20UL) <> 0) Then
                result = "K" & result
            End If
            If ((_flags And &H40UL) <> 0) Then
                result = "X" & result
            End If
            If ((_flags And &H80UL) <> 0) Then
                result = "M" & result
            End If
            If ((_flags And &H100UL) <> 0) Then
                result = "L" & result
            End If
            If ((_flags And &H200UL) <> 0) Then
                result = "C" & result
            End If
            If ((_flags And &H400UL) <> 0) Then
                result = "U" & result
            End If
            If ((_flags And &H800UL) <> 0) Then
                result = "R" & result
            End If
            Return (result)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return (_name)
        End Get
    End Property

    Public Property NameOffset() As UInt32
        Get
            Return (_nameOffset)
        End Get
        Set(ByVal Value As UInt32)
            _nameOffset = Value
        End Set
    End Property

    Public Sub SetFlag(ByVal flagVar As FileFlagsEnum, ByVal setFl As Boolean)
        ' Setting ORs the bit in, clearing ANDs with its complement, so other bits are untouched
        ' and repeating either call changes nothing.
        If (setFl) Then
            _flags = _flags Or flagVar
        Else
            _flags = _flags And (Not flagVar)
        End If
    End Sub

    Public Sub Write(ByVal theStream As System.IO.StreamWriter)
    End Sub

    ''' <summary>
    ''' Геттеры не работают, если файл имеет атрибут H при включенной опции «скрывать расширение для зарегистрированных файлов»
    ''' для обхода SetFileAttribSH применяется
    ''' </summary>
    ''' <param name="pFolder">Собсно, папка, откуда будем читать атрибуты</param>
    ''' <remarks>Снятие и установка S аттрибута</remarks>
    Friend Sub SetFileAttribSH(ByVal pFolder As String)
        Dim FPath As String
        FPath = System.IO.Path.Combine(pFolder, _name)
        ' When bit &H20000000 is set, the name is treated as a folder and the attributes go onto
        ' imageinfo.bin inside it instead.
        If _flags And &H20000000UL Then
            FPath = System.IO.Path.Combine(FPath, "imageinfo.bin")
        End If
        ' A missing file is skipped silently, leaving its attributes unchanged.
        If System.IO.File.Exists(FPath) Then
            Dim NewAttr As System.IO.FileAttributes
            ' The current attributes are the starting point, so bits other than Hidden and System
            ' (ReadOnly, Archive and so on) are carried over, e.g. ReadOnly plus System with flags
            ' &H2 becomes ReadOnly plus Hidden.
            NewAttr = System.IO.File.GetAttributes(FPath)
            If _flags And &H2UL Then
                NewAttr = NewAttr Or System.IO.FileAttributes.Hidden
            Else
                NewAttr = NewAttr And Not System.IO.FileAttributes.Hidden
            End If
            If _flags And &H1UL Then
                NewAttr = NewAttr Or System.IO.FileAttributes.System
            Else
                NewAttr = NewAttr And Not System.IO.FileAttributes.System
            End If
            ' The file is first reset to Normal, pending UI messages are processed, and only then
            ' is the computed set applied.
            System.IO.File.SetAttributes(FPath, System.IO.FileAttributes.Normal)
            My.Application.DoEvents()
            System.IO.File.SetAttributes(FPath, NewAttr)

        End If
    End Sub
End Class
