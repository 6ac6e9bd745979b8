' Stand-in for RecMod.exe, which rebuilds a module file from a ROM module folder. "RecMod <name>"
' in the working folder reads <name>\imageinfo.bin (the e32_rom record, 112 bytes, then one
' 24-byte o32_rom record per section) and the section files <name>\S000, S001, ... and writes the
' PE file <name>\<name>: DOS stub, PE and optional headers from e32_rom, a section table from
' o32_rom, and the sections at 512-byte file alignment.
Module RecMod
    Function Run(ByVal args As String()) As Integer
        Dim dir As String = Path.Combine(Directory.GetCurrentDirectory, args(0))
        Dim r As New BinaryReader(New MemoryStream(File.ReadAllBytes(Path.Combine(dir, "imageinfo.bin"))))
        Dim objcnt As UInt16 = r.ReadUInt16, imageflags As UInt16 = r.ReadUInt16
        Dim entryrva As UInt32 = r.ReadUInt32, vbase As UInt32 = r.ReadUInt32
        Dim subsysmajor As UInt16 = r.ReadUInt16, subsysminor As UInt16 = r.ReadUInt16
        Dim stackmax As UInt32 = r.ReadUInt32, vsize As UInt32 = r.ReadUInt32
        r.ReadBytes(8) ' sect14rva, sect14size
        Dim timestamp As UInt32 = r.ReadUInt32
        Dim units(8, 1) As UInt32
        For i As Integer = 0 To 8 : units(i, 0) = r.ReadUInt32 : units(i, 1) = r.ReadUInt32 : Next
        Dim subsys As UInt16 = r.ReadUInt16
        r.BaseStream.Position = 112
        Dim o32(objcnt - 1, 5) As UInt32 ' vsize, rva, psize, dataptr, realaddr, flags
        For i As Integer = 0 To objcnt - 1
            For j As Integer = 0 To 5 : o32(i, j) = r.ReadUInt32 : Next
        Next

        Const FileAlign As Integer = 512
        Dim hdrSize As Integer = Align(64 + 4 + 20 + 224 + 40 * objcnt, FileAlign)
        Dim w As New BinaryWriter(File.Create(Path.Combine(dir, args(0))))
        w.Write(&H5A4DUS) : w.Write(New Byte(57) {}) : w.Write(64) ' "MZ", e_lfanew
        w.Write(&H4550UI) ' "PE\0\0"
        w.Write(&H1C0US) : w.Write(objcnt) : w.Write(timestamp) : w.Write(0UI) : w.Write(0UI) : w.Write(224US) : w.Write(imageflags)
        w.Write(&H10BUS) : w.Write(0US) : w.Write(New Byte(11) {}) ' magic, linker version, code/data sizes
        w.Write(entryrva) : w.Write(0UI) : w.Write(0UI) : w.Write(vbase) : w.Write(&H1000UI) : w.Write(CUInt(FileAlign))
        w.Write(4US) : w.Write(0US) : w.Write(0US) : w.Write(0US) : w.Write(subsysmajor) : w.Write(subsysminor) : w.Write(0UI)
        w.Write(vsize) : w.Write(CUInt(hdrSize)) : w.Write(0UI) : w.Write(subsys) : w.Write(0US)
        w.Write(stackmax) : w.Write(&H1000UI) : w.Write(&H100000UI) : w.Write(&H1000UI) : w.Write(0UI) : w.Write(16UI)
        For i As Integer = 0 To 15 ' the nine e32 units are the first nine data directories
            w.Write(If(i < 9, units(i, 0), 0UI)) : w.Write(If(i < 9, units(i, 1), 0UI))
        Next
        Dim sections As New List(Of Byte())
        Dim ptr As Integer = hdrSize
        For i As Integer = 0 To objcnt - 1
            Dim data As Byte() = File.ReadAllBytes(Path.Combine(dir, "S" & i.ToString("000")))
            If data.Length < o32(i, 2) Then ReDim Preserve data(CInt(o32(i, 2)) - 1)
            sections.Add(data)
            Dim name As String = If(o32(i, 1) = units(2, 0), ".rsrc", If(o32(i, 1) = units(5, 0), ".reloc", If((o32(i, 5) And &H20UI) <> 0, ".text", If((o32(i, 5) And &H80UI) <> 0, ".bss", ".data"))))
            w.Write(Text.Encoding.ASCII.GetBytes(name.PadRight(8, ChrW(0))))
            w.Write(o32(i, 0)) : w.Write(o32(i, 1)) : w.Write(CUInt(Align(data.Length, FileAlign))) : w.Write(CUInt(If(data.Length = 0, 0, ptr)))
            w.Write(New Byte(11) {}) : w.Write(o32(i, 5) And Not &H2000UI) ' no relocations or line numbers; ROM-only "compressed" flag dropped
            ptr += Align(data.Length, FileAlign)
        Next
        For Each sec In sections
            w.BaseStream.Position = Align(CInt(w.BaseStream.Position), FileAlign)
            w.Write(sec)
        Next
        w.BaseStream.SetLength(Align(CInt(w.BaseStream.Position), FileAlign))
        w.Close()
        Return 0
    End Function

    Function Align(ByVal n As Integer, ByVal a As Integer) As Integer
        Return ((n + a - 1) \ a) * a
    End Function
End Module
