Friend Class RomPartitionClass

    Private _fileName As String
    Private _size As Long
    Private _partType As Byte
    Private _isUsed As Boolean

    Friend Sub New()

    End Sub

    Friend Sub New(ByVal FileName As String, ByVal PartitionType As Byte, _
                    Optional ByVal PartitionSize As Long = 0)

        _FileName = FileName
        _partType = PartitionType

        ' An empty or Nothing file name marks a placeholder that takes its size from
        ' PartitionSize. Otherwise the real file length is used, and FileInfo.Length throws if the
        ' file is missing.
        If _FileName <> "" Then
            Dim f As New IO.FileInfo(_FileName)
            _Size = f.Length
        Else
            _Size = PartitionSize
        End If

    End Sub


    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property


    Public Property Size() As Long
        Get
            Return _Size
        End Get
        Set(ByVal value As Long)
            _Size = value
        End Set
    End Property


    Public Property PartType() As Byte
        Get
            Return _partType
        End Get
        Set(ByVal value As Byte)
            _partType = value
        End Set
    End Property


    Public Property IsUsed() As Boolean
        Get
            Return _isUsed
        End Get
        Set(ByVal value As Boolean)
            _isUsed = value
        End Set
    End Property


    Public ReadOnly Property IsFiction() As Boolean
        Get
            ' Nothing compares equal to "" in VB, so a partition with no file name counts as
            ' fictional.
            Return _FileName = ""
        End Get
    End Property

    Public ReadOnly Property FlashRegionType() As UInt32
        Get
            Select Case Me.PartType
                Case 4 : Return 2            'eboot.nb0
                Case &H20 : Return 0        'XIP region
                Case &H23 : Return 0        'XIP region
                Case &H25 : Return 1        'Second NK.bin
                ' Unlisted types share region 0 with the XIP types.
                Case Else : Return 0        'Whatever
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Placeholder sizes stay unchanged.
    ''' </summary>
    Friend Sub Refresh()
        If _FileName <> "" Then
            Dim f As New IO.FileInfo(_FileName)
            _Size = f.Length
        End If
    End Sub


End Class
