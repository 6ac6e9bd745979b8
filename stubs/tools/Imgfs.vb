' Stand-ins for ImgfsToDump.exe and ImgfsFromDump.exe (V1 and V2 alike), with cecompr_nt.dll,
' which holds the compression. Their image is a plain format of their own in place of
' Microsoft's IMGFS: the 64-byte header of the original imgfs.bin as it was (signature, block
' size, compression, free-block count), then "FDMP", the file count and per file its path in the
' Dump folder, attributes, length, stored length and data, compressed where the header names XPR
' or LZX. What follows (the 0xFF padding the program adds) is not read.
'   ImgfsFromDump <imgfs.bin> <imgfs_new.bin>  packs the Dump folder beside them;
'   ImgfsToDump <imgfs.bin>                    writes the Dump folder beside it.
Module Imgfs
    Function FromDump(ByVal args As String()) As Integer
        Dim src As String = LocalPath(args(0))
        Dim dump As String = Path.Combine(Path.GetDirectoryName(src), "Dump")
        Dim hdr(63) As Byte
        Using f As FileStream = File.OpenRead(src)
            f.Read(hdr, 0, 64)
        End Using
        Dim compress As Boolean = Compressed(hdr)
        Dim files = Directory.GetFiles(dump, "*", SearchOption.AllDirectories).OrderBy(Function(x) x, StringComparer.Ordinal).ToList
        Using w As New BinaryWriter(File.Create(LocalPath(args(1))), Text.Encoding.UTF8)
            w.Write(hdr) : w.Write(Text.Encoding.ASCII.GetBytes("FDMP")) : w.Write(files.Count)
            For Each f In files
                Dim data As Byte() = File.ReadAllBytes(f)
                Dim stored As Byte() = If(compress, Compr.Compress(data), data)
                w.Write(f.Substring(dump.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c))
                w.Write(CInt(File.GetAttributes(f))) : w.Write(data.Length) : w.Write(stored.Length) : w.Write(stored)
            Next
        End Using
        Console.WriteLine(files.Count & " файлов из " & dump)
        Return 0
    End Function

    Function ToDump(ByVal args As String()) As Integer
        Dim src As String = LocalPath(args(0))
        Dim dump As String = Path.Combine(Path.GetDirectoryName(src), "Dump")
        Using r As New BinaryReader(File.OpenRead(src), Text.Encoding.UTF8)
            Dim hdr As Byte() = r.ReadBytes(64)
            If Text.Encoding.ASCII.GetString(r.ReadBytes(4)) <> "FDMP" Then Console.Error.WriteLine(src & ": образ не в формате ImgfsFromDump") : Return 1
            Dim n As Integer = r.ReadInt32
            For i As Integer = 1 To n
                Dim name As String = Path.Combine(dump, r.ReadString.Replace("/"c, Path.DirectorySeparatorChar))
                Dim attr As FileAttributes = CType(r.ReadInt32, FileAttributes), length As Integer = r.ReadInt32
                Dim stored As Byte() = r.ReadBytes(r.ReadInt32)
                Directory.CreateDirectory(Path.GetDirectoryName(name))
                If File.Exists(name) Then File.SetAttributes(name, FileAttributes.Normal)
                File.WriteAllBytes(name, If(Compressed(hdr), Compr.Decompress(stored, length), stored))
                File.SetAttributes(name, attr)
            Next
            Console.WriteLine(n & " файлов в " & dump)
        End Using
        Return 0
    End Function

    ' The compression tag at offset 44, as ImgfsClass reads it.
    Private Function Compressed(ByVal hdr As Byte()) As Boolean
        Dim tag As UInt32 = BitConverter.ToUInt32(hdr, 44)
        Return tag = &H525058UI OrElse tag = &H585A4CUI
    End Function
End Module
