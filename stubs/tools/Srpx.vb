' Stand-ins for XIP2SRPX.exe and SRPX2XIP.exe, with cecompr_nt.dll, which holds the compression.
' Their compressed XIP is a plain format of their own in place of Microsoft's SRPX: 48 bytes
' left for the template's SRPX header (the program writes it there), 16 zero bytes, "SRPX" at
' offset 64 (where RomClass.Read looks for it), the XIP length, the stored length, then the
' compressed XIP. What follows (the rest of the partition) is not read.
'   XIP2SRPX <xip>          writes <xip>.xiporg in the working folder;
'   SRPX2XIP <srpx> <xip>   writes the XIP back.
Module Srpx
    Function FromXip(ByVal args As String()) As Integer
        Dim xip As Byte() = File.ReadAllBytes(LocalPath(args(0)))
        Dim packed As Byte() = Compr.Compress(xip)
        Using w As New BinaryWriter(File.Create(LocalPath(args(0)) & ".xiporg"))
            w.Write(New Byte(63) {}) : w.Write(Text.Encoding.ASCII.GetBytes("SRPX"))
            w.Write(xip.Length) : w.Write(packed.Length) : w.Write(packed)
        End Using
        Console.WriteLine(args(0) & ": " & xip.Length & " -> " & (packed.Length + 76))
        Return 0
    End Function

    Function ToXip(ByVal args As String()) As Integer
        Using r As New BinaryReader(File.OpenRead(LocalPath(args(0))))
            r.BaseStream.Position = 64
            If Text.Encoding.ASCII.GetString(r.ReadBytes(4)) <> "SRPX" Then Console.Error.WriteLine(args(0) & ": нет сигнатуры SRPX") : Return 1
            Dim length As Integer = r.ReadInt32
            File.WriteAllBytes(LocalPath(args(1)), Compr.Decompress(r.ReadBytes(r.ReadInt32), length))
        End Using
        Return 0
    End Function
End Module
