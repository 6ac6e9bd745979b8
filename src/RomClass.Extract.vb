' Copies partitions of the loaded ROM image out to separate files. ExtractPart turns an MBR
' entry's sector start and sector count into a byte offset and length, both measured from the
' MBR's position in the file. For an entry of type 0x25, it moves the start forward to the IMGFS
' signature found inside that range. ExtractXip and ExtractImgfs look up their partition by type
' and then call ExtractPart. A compressed XIP is first written to a temporary srpx.bin beside the
' target and then converted by an external tool that is unpacked into the tools folder.
Imports System.IO
Partial Class RomClass
    ''' <summary>
    ''' Извлечение раздела в файл
    ''' </summary>
    Friend Sub ExtractPart(ByVal PartitionNumber As UInt32, ByVal OutputFilePath As String, Optional ByVal BytesCount As UInteger = 0)
        Dim RetMsg As String = ""
        ' Sector offsets in the MBR count from the MBR itself, so the MBR's file position is
        ' added. For example, an MBR at 0x400, 2 sectors before and 512-byte sectors give 0x400 +
        ' 0x400 = 0x800.
        Dim PartOffset As ULong = Me._mbrStart + (Me.partSectBefore(PartitionNumber) * Me._sectSize)
        Dim PartSize As ULong = Me.partSectCount(PartitionNumber) * Me._sectSize
        Try
            Using fStr As FileStream = File.OpenRead(Me._romFileName)
            '  align by IMGFS
            If Me.partType(PartitionNumber) = &H25 Then
                ' The scan is bounded by the partition's declared end. A result of -1 leaves the
                ' declared offset and size unchanged, so the whole declared range is written.
                Dim fPosition As Int64 = FindSignature(PartOffset, fStr, Sign_IMGFS, PartOffset + PartSize)
                ' BytesCount takes effect only inside this branch. For a non-IMGFS entry or a
                ' missing signature, the full partition is written whatever count was passed.
                If fPosition <> -1 Then
                    ' Keeps the end point fixed while moving the start, so the size must be
                    ' computed before PartOffset is overwritten. For example, start 0x10000, size
                    ' 0x8000 and a signature at 0x10800 give size 0x7800 and start 0x10800.
                    PartSize = PartOffset + PartSize - fPosition
                    PartOffset = fPosition
                    '   Если  header only - пересчитываем размер
                    If BytesCount > 0 Then PartSize = BytesCount
                End If
            End If
            ' ExtractData reads through the already open stream, which the Using block closes
            ' afterwards.
            Call ExtractData(PartOffset, fStr, PartSize, OutputFilePath)
            End Using
        Catch ex As Exception
            RetMsg = ex.Message
            ' Rethrows the original exception unchanged, so callers still see its real type and
            ' stack.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Извлечение xip-раздела в файл
    ''' </summary>
    Friend Sub ExtractXip(ByVal xipFilePath As String)
        Dim RetMsg As String = ""
        Dim xipFullPath As String
        Dim folderPath As String = Path.GetDirectoryName(xipFilePath)
        ' IndexXip gives the first entry of type 0x23 as a number from 1 to 4, or 0 when none
        ' exists; 0 is the only case reported as not found.
        Dim partIdx As Integer = Me.IndexXip
        If partIdx = 0 Then
            RetMsg = "Раздел XIP не найден"
            GoTo RaiseException
        Else
            xipFullPath = xipFilePath
            ' When compressed, the raw partition goes to srpx.bin in the target's folder and the
            ' converter produces the requested file later. Otherwise the partition is written
            ' straight to the requested path.
            If _XipIsCompressed Then xipFullPath = Path.Combine(folderPath, "srpx.bin")

            Try
                Call ExtractPart(partIdx, xipFullPath, 0)
                If _XipIsCompressed Then
                    '   Извлекаем утилиту
                    Call ExtractResource(My.Resources.SRPX2XIP, "SRPX2XIP.exe", frm_osBuilder.ToolsFolderPath)
                    ' The converter executable and its accompanying DLL are written to the tools
                    ' folder before every conversion.
                    Call ExtractResource(My.Resources.cecompr_nt, "cecompr_nt.dll", frm_osBuilder.ToolsFolderPath)
                    '    Преобразовываем
                    Call Execute(frm_osBuilder.ToolsFolderPath & "\SRPX2XIP.exe", """" & folderPath & "\srpx.bin"" """ & folderPath & "\" & Path.GetFileName(xipFilePath) & """", folderPath, True, "log.txt")
                    '    Удаляем временный файл
                    If IO.File.Exists(Path.Combine(folderPath, "srpx.bin")) Then IO.File.Delete(Path.Combine(folderPath, "srpx.bin"))
                    ' The temporary input and the log named in the Execute call are removed after
                    ' conversion, so only the requested output remains in the folder.
                    If IO.File.Exists(Path.Combine(folderPath, "log.txt")) Then IO.File.Delete(Path.Combine(folderPath, "log.txt"))
                End If
            Catch ex As Exception
                ' Any failure, including one in the conversion step, leaves through the same path
                ' as the not-found case, so callers receive a plain Exception carrying only the
                ' message.
                RetMsg = ex.Message
                GoTo RaiseException
            End Try
        End If
        Exit Sub
RaiseException:
        ' Single error exit for both branches; each sets RetMsg before jumping here.
        Throw New Exception(RetMsg)
    End Sub
    ''' <summary>
    ''' Извлечение imgfs-раздела в файл
    ''' </summary>
    Friend Sub ExtractImgfs(ByVal ImgfsFilePath As String, Optional ByVal headerOnly As Boolean = False)
        Dim RetMsg As String = ""
        Dim partIdx As Integer = Me.IndexIMGFS
        Dim bytesCount As UInt32 = 0
        If partIdx = 0 Then
            RetMsg = "Раздел IMGFS не найден"
            GoTo RaiseException
        Else
            Try
                ' Header-only mode limits the output to one sector's worth of bytes starting at
                ' the IMGFS signature. If the signature is missing, ExtractPart ignores the count
                ' and writes the whole partition.
                If headerOnly Then bytesCount = Me.SectorSize
                Call ExtractPart(partIdx, ImgfsFilePath, bytesCount)
            Catch ex As Exception
                RetMsg = ex.Message
                GoTo RaiseException
            End Try
        End If
        Exit Sub
RaiseException:
        Throw New Exception(RetMsg)
    End Sub
End Class
