' Stand-in for cecompr_nt.dll, the Windows CE compression library that ImgfsToDump, ImgfsFromDump,
' XIP2SRPX and SRPX2XIP load from their own folder. It holds the compression those stand-ins
' share: Deflate (System.IO.Compression) in place of Microsoft's XPR/LZX.
Imports System.IO.Compression

Public Module Compr
    Public Function Compress(ByVal data As Byte()) As Byte()
        Dim ms As New MemoryStream
        Using z As New DeflateStream(ms, CompressionMode.Compress, True)
            z.Write(data, 0, data.Length)
        End Using
        Return ms.ToArray
    End Function

    Public Function Decompress(ByVal data As Byte(), ByVal rawLength As Integer) As Byte()
        Dim raw(rawLength - 1) As Byte, n As Integer = 0, r As Integer
        Using z As New DeflateStream(New MemoryStream(data), CompressionMode.Decompress)
            Do While n < rawLength
                r = z.Read(raw, n, rawLength - n)
                If r = 0 Then Throw New InvalidDataException("Сжатые данные обрываются")
                n += r
            Loop
        End Using
        Return raw
    End Function
End Module
