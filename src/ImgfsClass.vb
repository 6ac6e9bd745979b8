' Reads and edits the 64-byte header of an imgfs image, and turns a dumped imgfs directory back
' into an image file. Read copies the first 64 bytes of a file into a private buffer, which the
' properties decode and encode at fixed byte offsets through rdDwordArray and wrDwordArray; those
' setters change only that in-memory copy. BuildImgfsFromDump extracts an embedded tool and runs
' it to produce imgfs_new.bin. It then reopens that file through Read to learn its block size,
' pads and extends it with 0xFF bytes, and writes the count of trailing all-0xFF blocks back at
' offset 0x30. SetCompressionType patches the compression field of a file on disk directly.
Imports System.IO

Friend Class ImgfsClass
    Private _imgfsHeader(63) As Byte
    Private _imgfsFilePath As String
    Private _originalFileLength As Long

    Friend Sub New()
        ReDim _imgfsHeader(63)
        Array.Clear(_imgfsHeader, 0, 64)
    End Sub

#Region "Public methods"

    Public Property CompressionType() As String
        Get
            ' Compression field at byte 44. Only two values are recognised; anything else,
            ' including the zero that SetCompressionType writes for an unknown name, comes back as
            ' UNKNOWN.
            Dim v As UInt32 = rdDwordArray(44, _imgfsHeader)

            If v = &H525058 Then
                Return "XPR"
            ElseIf v = &H585A4C Then
                Return "LZX"
            Else
                Return "UNKNOWN"
            End If
        End Get
        Set(ByVal value As String)
            ' Case-insensitive. The decimal constants equal the hex values the getter tests
            ' (5394520 = &H525058, 5790284 = &H585A4C). Any other name, UNKNOWN included, stores
            ' the XPR value, and a Nothing value fails on ToUpper.
            Select Case value.ToUpper
                Case "XPR"
                    wrDwordArray(5394520, 44, _imgfsHeader)
                Case "LZX"
                    wrDwordArray(5790284, 44, _imgfsHeader)
                Case Else
                    wrDwordArray(5394520, 44, _imgfsHeader)
            End Select
        End Set
    End Property

    Public Property FirstHeaderBlockOffset() As UInt32
        Get
            Return rdDwordArray(36, _imgfsHeader)
        End Get
        Set(ByVal value As UInt32)
            wrDwordArray(value, 36, _imgfsHeader)
        End Set
    End Property

    Public Property FreeSectorsCount() As UInt32
        Get
            ' Same header slot, 0x30, that BuildImgfsFromDump overwrites in the file with its
            ' count of trailing free blocks.
            Return rdDwordArray(48, _imgfsHeader)
        End Get
        Set(ByVal value As UInt32)
            wrDwordArray(value, 48, _imgfsHeader)
        End Set
    End Property

    Public Property OriginalFileLength() As String
        Get
            ' Kept as a Long but exposed as text; the setter parses with CLng, so non-numeric text
            ' throws.
            Return CStr(_originalFileLength)
        End Get
        Set(ByVal value As String)
            _originalFileLength = CLng(value)
        End Set
    End Property

    Public Shared Function Read(ByVal imgfsPath As String) As ImgfsClass
        Dim r As New ImgfsClass
        Dim rs As FileStream

        Try
            rs = File.OpenRead(imgfsPath)
            ' One Read call fills at most 64 bytes; if the file is shorter, the rest of the header
            ' stays zero.
            rs.Read(r._imgfsHeader, 0, r._imgfsHeader.Length)
            r._imgfsFilePath = imgfsPath
            r._originalFileLength = rs.Length

            rs.Close()
            rs = Nothing

            Return r
        Catch e As Exception
            rs = Nothing
            r = Nothing

            ' Only the message is rethrown, as a plain Exception; the original type and stack are
            ' lost.
            Throw New Exception(e.Message)
        End Try
    End Function

    Public Shared Function BuildImgfsFromDump(ByVal imgfsDir As String,
                                              Optional ByVal ToolPath As String = "",
                                              Optional ByVal LogicalBlockSize As Integer = 0,
                                              Optional ByVal ExtraMbSize As Integer = 0,
                                              Optional ByVal UseVersion2 As Boolean = False) As Integer

        Dim tmpPath As String = CurDir()
        Dim sCommand As String

        If ToolPath = "" Then
            ToolPath = imgfsDir
        End If

        ' Both branches pass the same arguments and extract under the same name, so the flag only
        ' chooses which embedded build of the tool is written.
        If UseVersion2 Then
            sCommand = "imgfs.bin imgfs_new.bin"
            ExtractResource(My.Resources.ImgfsFromDumpV2, "ImgfsFromDump.exe", ToolPath)
        Else
            sCommand = "imgfs.bin imgfs_new.bin"
            ExtractResource(My.Resources.ImgfsFromDump, "ImgfsFromDump.exe", ToolPath)
        End If

        ExtractResource(My.Resources.cecompr_nt, "cecompr_nt.dll", ToolPath)

        My.Computer.FileSystem.CurrentDirectory = imgfsDir
        Dim sPath As String = Path.Combine(ToolPath, "ImgfsFromDump.exe")
        ' The tool runs with imgfsDir as working directory, so it reads imgfs.bin and writes
        ' imgfs_new.bin there. A nonzero result skips all post-processing and is returned
        ' unchanged.
        Dim retValue As Integer = Execute(sPath, sCommand, imgfsDir, True, "Imgfs.log")
        My.Computer.FileSystem.CurrentDirectory = tmpPath

        If retValue = 0 Then
            Dim imgfsPath As String = Path.Combine(imgfsDir, "imgfs_new.bin")
            Dim imgfs As ImgfsClass = Read(imgfsPath)

            ' Header offset 36 of the new image is used as the block size; if it is 0, the integer
            ' division that follows throws.
            Dim blockSize As UInt32 = imgfs.FirstHeaderBlockOffset
            Dim emptyBlock(0 To blockSize - 1) As Byte

            Dim n As Integer 'Used in "for" loops
            '****************************************************************************************
            ' 0. Определение количества блоков для расширения
            '****************************************************************************************
            Dim extraBlocks As Int32 = (ExtraMbSize * 1024 * 1024) \ blockSize
            '****************************************************************************************

            '****************************************************************************************
            ' 1. Открыть imgfs.bin и определить наличие незаполненного блока.
            '****************************************************************************************
            Dim imgfsFile As FileStream = File.Open(imgfsPath, FileMode.Open, FileAccess.ReadWrite)
            ' Extra megabytes become whole blocks, rounded down: 3 MB with 4096-byte blocks gives
            ' 3145728 \ 4096 = 768 blocks. Writing starts at the current end of the file.
            imgfsFile.Position = imgfsFile.Length

            '****************************************************************************************
            ' 2. Если есть, заполнить его байтами с порядковым номером 0xFF.
            '****************************************************************************************
            Dim unusedBytesCount As UInt32 = imgfsFile.Length Mod blockSize
            ' Pads the last partial block to a full one. For example, 10000 bytes with 4096-byte
            ' blocks leaves 10000 Mod 4096 = 1808, so 2288 bytes of 0xFF bring it to 12288, three
            ' whole blocks. This runs before step 3 so the appended blocks start on a block
            ' boundary.
            If unusedBytesCount <> 0 Then
                unusedBytesCount = blockSize - unusedBytesCount
                For n = 1 To unusedBytesCount
                    imgfsFile.WriteByte(&HFF)
                Next
                imgfsFile.Flush()
            End If

            '****************************************************************************************
            ' 3. В конец файла добавить требуемое число пустых блоков и заполнить их байтами 0xFF.
            '****************************************************************************************
            If ExtraMbSize > 0 Then
                For n = 0 To emptyBlock.Length - 1
                    emptyBlock(n) = &HFF
                Next

                For n = 1 To extraBlocks
                    imgfsFile.Position = imgfsFile.Length
                    imgfsFile.Write(emptyBlock, 0, emptyBlock.Length)
                    imgfsFile.Flush()
                    My.Application.DoEvents()
                Next
            End If

            '****************************************************************************************
            ' 4. Определить наличие незаполненного LBA-блока.
            '****************************************************************************************
            If LogicalBlockSize > 0 Then
                ' Aligns the total length to LogicalBlockSize, which is independent of the block
                ' size. For example, 12288 bytes with a logical size of 5000 leaves 2288, so 2712
                ' bytes of 0xFF make 15000.
                unusedBytesCount = imgfsFile.Length Mod LogicalBlockSize
                If unusedBytesCount <> 0 Then
                    unusedBytesCount = LogicalBlockSize - unusedBytesCount

                    '****************************************************************************************
                    ' 5. Если есть, то заполнить его байтами с порядковым номером 0xFF.
                    '****************************************************************************************
                    imgfsFile.Position = imgfsFile.Length
                    For n = 1 To unusedBytesCount
                        imgfsFile.WriteByte(&HFF)
                    Next
                    imgfsFile.Flush()
                End If
            End If

            Dim imgfsBinaryReader = New BinaryReader(imgfsFile, System.Text.Encoding.Unicode)
            ' If the last four bytes are not all 0xFF, a whole LogicalBlockSize run of 0xFF is
            ' appended. That keeps the alignment from step 5 and, for sizes of at least 4, leaves
            ' the file ending in 0xFF. With LogicalBlockSize 0 nothing is added. The file must be
            ' at least 4 bytes long here.
            imgfsBinaryReader.BaseStream.Position = imgfsFile.Length - 4
            unusedBytesCount = imgfsBinaryReader.ReadUInt32()
            If unusedBytesCount <> &HFFFFFFFFUI Then
                For n = 1 To LogicalBlockSize
                    imgfsFile.Position = imgfsFile.Length
                    imgfsFile.WriteByte(&HFF)
                    My.Application.DoEvents()
                Next
                imgfsFile.Flush()
            End If

            '****************************************************************************************
            ' 6. Подсчитать количество свободных блоков.
            '****************************************************************************************
            Dim freeblocks As UInt32 = 0
            Dim blocks As UInt32 = imgfsFile.Length / blockSize

            Dim emptyBlocks As Boolean = (blocks > 0)

            ' Walks blocks from the end backwards and stops at the first one holding any byte
            ' other than 0xFF, so only the trailing run is counted. For example, with 10 blocks
            ' where the last 3 are all 0xFF and the seventh holds data, freeblocks ends at 3.
            While ((blocks > 0) And emptyBlocks)
                blocks -= 1
                imgfsFile.Position = CLng(blocks * blockSize)
                imgfsFile.Read(emptyBlock, 0, blockSize)

                n = 0
                Do
                    emptyBlocks = (emptyBlocks And (emptyBlock(n) = 255))
                    n += 1
                Loop Until ((n = emptyBlock.Length) Or Not emptyBlocks)

                If emptyBlocks Then
                    freeblocks += 1
                End If
                My.Application.DoEvents()
            End While
            '****************************************************************************************
            ' 7. Записать в заголовок imgfs значение количества свободных блоков.
            '****************************************************************************************
            Dim writer As BinaryWriter = New BinaryWriter(imgfsFile)
            ' Byte 48, the FreeSectorsCount field; BinaryWriter stores the UInt32 little-endian.
            writer.BaseStream.Position = &H30
            writer.Write(freeblocks)

            writer.Close()
            imgfsBinaryReader.Close()
            imgfsFile.Close()
            imgfsBinaryReader = Nothing
            writer = Nothing
            imgfsFile = Nothing
        End If
        My.Computer.FileSystem.CurrentDirectory = tmpPath

        Return retValue
    End Function

    Public Shared Sub SetCompressionType(ByVal imgfsPath As String, ByVal ComprType As String)
        Dim rs As FileStream
        Dim w As BinaryWriter
        Dim b As UInt32

        Try
            rs = File.Open(imgfsPath, FileMode.Open, FileAccess.ReadWrite)
            w = New BinaryWriter(rs)
            w.BaseStream.Position = 44
            ' Any name other than XPR or LZX leaves b at its default 0, which the CompressionType
            ' getter reads back as UNKNOWN. Unlike that property's setter, there is no XPR
            ' fallback.
            Select Case ComprType.ToUpper
                Case "XPR"
                    b = 5394520
                Case "LZX"
                    b = 5790284
            End Select
            w.Write(b)
            w.Flush()
            w.Close()
            rs.Close()

            w = Nothing
            rs = Nothing
        Catch e As Exception
            w = Nothing
            rs = Nothing

            Throw New Exception(e.Message)
        End Try

    End Sub

#End Region
End Class
