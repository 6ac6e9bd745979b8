Namespace OsBuilder.Tests
    ''' <summary>
    ''' Маленькая кухня, записанная писателями самой программы: OEM, SYS (с пакетом Metadata,
    ''' PhoneRedist и двумя языками BASE_LANG_), EXT, ROM\XIP с boot.rgu, ROM\xip.bin и шаблон ROM\ROM.tpl.
    ''' </summary>
    Public Class SampleKitchen
        ''' <summary>
        ''' This is the base of every address written in WriteXip. Each stored address is PhysFirst
        ''' plus a file offset, and the writer subtracts PhysFirst again before each seek.
        ''' </summary>
        Private Const PhysFirst As UInteger = &H80000000UI
        ' RAM - с первой границы 4 Кб за physLast, как её ставит frm_portXip
        Private Const RAMStart As UInteger = PhysFirst + &H5000UI

        ''' <summary>
        ''' Fixed GUIDs let tests find packages by a known value. The 0409 and 0419 tails match the
        ''' BASE_LANG_ folder names.
        ''' </summary>
        Public Shared ReadOnly GuidOemDrivers As New Guid("11111111-0000-0000-0000-000000000001")
        Public Shared ReadOnly GuidOemApps As New Guid("11111111-0000-0000-0000-000000000002")
        Public Shared ReadOnly GuidMetadata As New Guid("22222222-0000-0000-0000-000000000001")
        Public Shared ReadOnly GuidOS As New Guid("22222222-0000-0000-0000-000000000002")
        Public Shared ReadOnly GuidPhoneRedist As New Guid("22222222-0000-0000-0000-000000000003")
        Public Shared ReadOnly GuidLang0409 As New Guid("22222222-0000-0000-0000-000000000409")
        Public Shared ReadOnly GuidLang0419 As New Guid("22222222-0000-0000-0000-000000000419")
        Public Shared ReadOnly GuidExtTool As New Guid("33333333-0000-0000-0000-000000000001")

        ' Самоподписанный сертификат CN=OEM (DER) для OEM\OEM.cer: сборка добавляет его в манифесты
        Friend Const OemCer As String =
            "MIIBdDCCARmgAwIBAgIUekzIjMPkSljmhjece8KALPeAmiIwCgYIKoZIzj0EAwIwDjEMMAoGA1UEAwwDT0VNMCAXDTI2MTIxNDIx" &
            "NTMxNVoYDzIxMjYxMTIwMjE1MzE1WjAOMQwwCgYDVQQDDANPRU0wWTATBgcqhkjOPQIBBggqhkjOPQMBBwNCAASE9CdYkh0Nzt6u" &
            "8z2E13+ksnrfzn1xMHZKm9iLvKOWIq56uBmTx9zu4Bu9BDPVE4TCZOjGED3MKfxWmw4Fx1QRo1MwUTAdBgNVHQ4EFgQUR8LTyL56" &
            "dFcIuD9IFKr2Vt5uAGcwHwYDVR0jBBgwFoAUR8LTyL56dFcIuD9IFKr2Vt5uAGcwDwYDVR0TAQH/BAUwAwEB/zAKBggqhkjOPQQD" &
            "AgNJADBGAiEAkJFqme2NuResPW+QT8ny8IVNRrwxpfaI5zjS5JpUI9sCIQDr+h2igNmf5zk4FCJhUaE6wapgK5I5Ybrq5sj2ERbL" &
            "xw=="

        ''' <summary>
        ''' Creates a uniquely named folder under the temp path and returns it. Callers use it as a
        ''' kitchen root or as scratch space, and nothing here deletes it.
        ''' </summary>
        Public Shared Function NewFolder() As String
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Return dir
        End Function

        ''' <summary>
        ''' Модуль слота 0 по 01F00000 в папке dir\name: S000 с одной поправкой по смещению 10 на 01F01100,
        ''' S001 - секция релокаций с этой поправкой (rva 1010).
        ''' </summary>
        Public Shared Function NewModule(ByVal dir As String, Optional ByVal name As String = "test.dll") As String
            ' A module is a folder named after the file. It holds imageinfo.bin plus one raw file
            ' per section (S000, S001).
            dir = Path.Combine(dir, name)
            Directory.CreateDirectory(dir)
            ' imageinfo.bin is a flat little-endian record: a short header carrying 01F00000, the
            ' e32 part, nine directory pairs, then two o32 records of six UInt32 values each.
            Using bw As New BinaryWriter(File.Create(Path.Combine(dir, "imageinfo.bin")))
                bw.Write(CUShort(2)) : bw.Write(CUShort(&H2102))
                For Each v As UInteger In {&H1234UI, &H1F00000UI}
                    bw.Write(v)
                Next
                bw.Write(CUShort(5)) : bw.Write(CUShort(2))
                For Each v As UInteger In {&H10000UI, &H3000UI, &H300UI, &H40UI, &H4A000000UI}
                    bw.Write(v)
                Next
                ' These are nine directory pairs of address and size. Index 5, the PE
                ' base-relocation slot, points at rva 0x2000 with size 0xC, which is the second
                ' section. The other eight pairs get the distinct values 0x100+i and 0x10+i.
                For i As UInteger = 0 To 8
                    bw.Write(If(i = 5, &H2000UI, &H100UI + i)) : bw.Write(If(i = 5, &HCUI, &H10UI + i))
                Next
                bw.Write(CUShort(9)) : bw.Write(CUShort(0))
                ' Section 0 has vsize 0x1000 at rva 0x1000, with 0x200 bytes of data (the size of
                ' S000), and runs at 01F01000. Section 1 has vsize 0xC at rva 0x2000, with 0x10
                ' bytes (the size of S001), at 01F02000. The fourth value is the data pointer, 0
                ' until WriteXip sets it.
                For Each v As UInteger In {&H1000UI, &H1000UI, &H200UI, 0UI, &H1F01000UI, &H60000020UI,
                                           &HCUI, &H2000UI, &H10UI, 0UI, &H1F02000UI, &H42000040UI}
                    bw.Write(v)
                Next
            End Using
            Dim s0(&H1FF) As Byte
            ' The fixup value 01F01100 lies 0x100 into section 0 (01F01000), which is rva 0x1100
            ' from base 01F00000. A rebase therefore has to shift it by the same delta as the
            ' base.
            BitConverter.GetBytes(&H1F01100UI).CopyTo(s0, &H10)
            File.WriteAllBytes(Path.Combine(dir, "S000"), s0)
            ' These 16 bytes match psize 0x10 of section 1 in the o32 record above.
            File.WriteAllBytes(Path.Combine(dir, "S001"), New Byte() {0, 0, 3, 0, &H70, &H80, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0})
            Return dir
        End Function

        ''' <summary>
        ''' XIP в раскладке frm_portXip: заголовок раздела, ROMHDR, TOC модулей и файлов, e32/o32,
        ''' данные секций, запись копирования и имена. nk.exe - секция 0 (sec0, данные в RAM с
        ''' записью копирования) и BSS в RAM за physLast; ossvcs.dll - библиотека слота 1 (03FF0000),
        ''' pm.dll - слота 0 (01F40000); файл - манифест
        ''' с этими модулями. dllFirst и pExtensions - как их пишет frm_portXip.
        ''' </summary>
        Public Shared Function WriteXip(ByVal dir As String, ByVal sec0 As Byte()) As String
            ' Модуль nk.exe в папке, как его читает frm_portXip: imageinfo.bin (e32 и две o32), S000 и пустая S001 (BSS)
            Dim nkDir As String = Path.Combine(dir, "nk.exe")
            Directory.CreateDirectory(nkDir)
            ' nk.exe's header differs from NewModule's: where NewModule writes 01F00000 this
            ' writes 80100000, and the rest of the e32 part before the o32 records is zero-filled.
            Using iw As New BinaryWriter(File.Create(Path.Combine(nkDir, "imageinfo.bin")))
                iw.Write(CUShort(2)) : iw.Write(CUShort(0)) : iw.Write(0UI) : iw.Write(&H80100000UI)
                iw.Write(CUShort(5)) : iw.Write(CUShort(2))
                iw.Write(New Byte(111 - 16) {})
                ' Section 0 keeps sec0 in ROM at PhysFirst+0x2000 (0x80002000) but runs at
                ' RAMStart (0x80005000), so it needs a copy entry. Section 1 is BSS at 0x80006000
                ' with psize 0. RAMFree at 0x80007000 lies just past both sections.
                For Each v As UInteger In {&H200UI, &H1000UI, CUInt(sec0.Length), PhysFirst + &H2000UI, RAMStart, &HC0000040UI,
                                           &H1000UI, &H2000UI, 0UI, 0UI, RAMStart + &H1000UI, &HC0000080UI}
                    iw.Write(v)
                Next
            End Using
            File.WriteAllBytes(Path.Combine(nkDir, "S000"), sec0)
            File.WriteAllBytes(Path.Combine(nkDir, "S001"), New Byte() {})
            ' The module is read back through PEmoduleImage, so e32_rom, o32_rom, Section and
            ' CopyEntry below come from the program's own parser.
            Dim pkg = Global.OsBuilder.PEmoduleImage.Read(nkDir, True)
            ' Библиотека слота 1: модуль NewModule, переадресованный программой на 03FF0000
            Dim s1 = Global.OsBuilder.PEmoduleImage.Read(NewModule(dir, "ossvcs.dll"), True)
            s1.Rebase(&H3FF0000UI, &H3FF0000UI)
            ' Data pointers are set after Rebase and before Write. The two sections sit at XIP
            ' offsets 0x4000 and 0x4200, 0x200 apart because section 0 holds 0x200 bytes.
            s1.o32_rom(0).o32_dataptr = PhysFirst + &H4000UI : s1.o32_rom(1).o32_dataptr = PhysFirst + &H4200UI
            s1.Write()
            ' Библиотека слота 0 на 01F40000: над dllFirst Lo (01F00000) с зазором 40000, как у frm_portXip
            Dim s0 = Global.OsBuilder.PEmoduleImage.Read(NewModule(dir, "pm.dll"), True)
            s0.Rebase(&H1F40000UI, &H1F40000UI)
            ' pm.dll follows at offsets 0x4400 and 0x4600. Its 0x10-byte second section ends at
            ' 0x4610, inside the 0x5000-byte image.
            s0.o32_rom(0).o32_dataptr = PhysFirst + &H4400UI : s0.o32_rom(1).o32_dataptr = PhysFirst + &H4600UI
            s0.Write()

            ' This manifest becomes the only file in the XIP. XipTests expects its name Pkg in
            ' dsmData(0) and in ToText.
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.GuidPackage = Guid.NewGuid()
            m.Version = New Global.OsBuilder.VersionInfo(5, 2, 1, 21234)
            m.CPUIdentifier = Global.OsBuilder.ProcessorIdEnum.ARMV4I
            m.AddFile("a.txt", &H10000000UI, 0UI, 12UI)
            ' Modules are added after both libraries were written back, in the same order as the
            ' TOC entries written below.
            m.AddModule(nkDir) : m.AddModule(s1.mPath) : m.AddModule(s0.mPath)
            m.Write(dir)

            Dim phdr(4095) As Byte
            Text.Encoding.ASCII.GetBytes("ECEC").CopyTo(phdr, 64)
            ' адрес ROMHDR лежит и в 4 байтах под pExtensions
            BitConverter.GetBytes(PhysFirst + &H1000UI).CopyTo(phdr, &H1FC)
            File.WriteAllBytes(Path.Combine(dir, "parthdr.bin"), phdr)
            ' The partition header is parsed from the file and then pointed at ROMHDR, so the copy
            ' written at offset 0 names the same 0x1000 offset where hdr is written.
            Dim partHDR = Global.OsBuilder.PartHeaderClass.Read(Path.Combine(dir, "parthdr.bin"))
            partHDR.RomHdrOffset = &H1000UI
            partHDR.RomHdrAddr = PhysFirst + &H1000UI

            Dim hdr As New Global.OsBuilder.RomHeaderClass
            ' physLast minus physFirst is 0x5000, the size of the zero-filled buffer below, and
            ' RAM begins exactly at physLast.
            hdr.physFirst = PhysFirst : hdr.physLast = PhysFirst + &H5000UI
            hdr.RAMStart = RAMStart : hdr.RAMFree = RAMStart + &H2000UI : hdr.RAMEnd = &H82000000UI
            hdr.dllFirst = &H1F00200UI : hdr.dllLast = &H2000000UI
            ' pExtensions sits at offset 0x200, so the 4 bytes just below it, at 0x1FC, hold the
            ' ROMHDR address written into phdr.
            hdr.CPUType = Global.OsBuilder.ProcessorIdEnum.ARMV4I : hdr.pExtensions = PhysFirst + &H200UI
            ' These counts must match what is written: three module entries, one file entry, and
            ' one copy entry at offset 0x1200.
            hdr.modules = 3 : hdr.files = 1 : hdr.CopyEntries = 1 : hdr.CopyOffset = PhysFirst + &H1200UI

            Dim o32 = pkg.o32_rom(0)
            Dim mEntry As New Global.OsBuilder.ModuleEntryClass
            ' In the TOC layout each o32 block starts 0x70 after its e32 (0x1300/0x1370,
            ' 0x1500/0x1570, 0x1600/0x1670). Names sit at 0x1400, 0x1410, 0x1420 and 0x1440.
            mEntry.ModuleName = "nk.exe" : mEntry.E32Offset = PhysFirst + &H1300UI : mEntry.O32Offset = PhysFirst + &H1370UI
            ' Each LoadOffset is the data pointer of the module's section 0, for example
            ' PhysFirst+0x2000 for nk.exe.
            mEntry.NameOffset = PhysFirst + &H1400UI : mEntry.LoadOffset = o32.o32_dataptr
            ' The copy entry is taken from nk's section 0, whose data lies in ROM but runs in RAM.
            ' It is read back as CopyEntries(0) with module name nk.exe.
            Dim ce = o32.CopyEntry
            Dim s1Entry As New Global.OsBuilder.ModuleEntryClass
            s1Entry.ModuleName = "ossvcs.dll" : s1Entry.E32Offset = PhysFirst + &H1500UI : s1Entry.O32Offset = PhysFirst + &H1570UI
            s1Entry.NameOffset = PhysFirst + &H1420UI : s1Entry.LoadOffset = s1.o32_rom(0).o32_dataptr
            Dim s0Entry As New Global.OsBuilder.ModuleEntryClass
            s0Entry.ModuleName = "pm.dll" : s0Entry.E32Offset = PhysFirst + &H1600UI : s0Entry.O32Offset = PhysFirst + &H1670UI
            s0Entry.NameOffset = PhysFirst + &H1410UI : s0Entry.LoadOffset = s0.o32_rom(0).o32_dataptr

            ' The manifest written above is the only file entry. It is placed at 0x3000, after
            ' nk's section data at 0x2000.
            Dim fEntry As New Global.OsBuilder.FileEntryClass(New FileInfo(m.FileName))
            fEntry.LoadOffset = PhysFirst + &H3000UI : fEntry.FileNameOffset = PhysFirst + &H1440UI

            Dim xipFile As String = Path.Combine(dir, "xip_new.bin")
            Using bw As New BinaryWriter(File.Create(xipFile), Text.Encoding.Unicode)
                ' The whole 0x5000-byte image is zero-filled first. This keeps the gaps between
                ' structures at zero and makes the file length equal physLast minus physFirst,
                ' whatever order the seeks below take.
                bw.Write(New Byte(&H4FFF) {})
                bw.BaseStream.Position = 0 : partHDR.Write(bw)
                bw.BaseStream.Position = partHDR.RomHdrOffset : hdr.Write(bw)
                ' TOC entries follow ROMHDR directly, at the position where hdr.Write left the
                ' stream: modules first in TOC order, then the file entry.
                mEntry.Write(bw)
                s1Entry.Write(bw)
                s0Entry.Write(bw)
                fEntry.Write(bw)
                For Each e In {New With {.Entry = mEntry, .Image = pkg}, New With {.Entry = s1Entry, .Image = s1}, New With {.Entry = s0Entry, .Image = s0}}
                    ' Stored addresses are virtual, so each seek subtracts PhysFirst; E32Offset
                    ' 0x80001300 becomes file offset 0x1300. The o32 records are 24 bytes each,
                    ' six UInt32 values.
                    bw.BaseStream.Position = e.Entry.E32Offset - PhysFirst : e.Image.e32_rom.Write(bw)
                    For j As Integer = 0 To e.Image.e32_rom.e32_objcnt - 1
                        bw.BaseStream.Position = e.Entry.O32Offset - PhysFirst + j * 24 : e.Image.o32_rom(j).Write(bw)
                        ' Sections without data, such as nk's BSS, get their o32 record but no
                        ' bytes.
                        If e.Image.o32_rom(j).o32_psize > 0 Then
                            bw.BaseStream.Position = e.Image.o32_rom(j).o32_dataptr - PhysFirst : bw.Write(e.Image.Section(j))
                        End If
                    Next
                    bw.BaseStream.Position = e.Entry.NameOffset - PhysFirst : e.Entry.WriteName(bw)
                Next
                bw.BaseStream.Position = hdr.CopyOffset - PhysFirst : ce.Write(bw)
                ' The manifest file's bytes are copied unchanged to its LoadOffset, 0x3000.
                bw.BaseStream.Position = fEntry.LoadOffset - PhysFirst : bw.Write(File.ReadAllBytes(m.FileName))
                bw.BaseStream.Position = fEntry.FileNameOffset - PhysFirst : fEntry.WriteName(bw)
            End Using
            Return xipFile
        End Function

        ''' <summary>
        ''' Пакет: папка с файлами (имя - содержимое), модулями (копии модуля moduleDir под данными именами),
        ''' манифестом &lt;guid&gt;.dsm и, если дана группа, option.xml.
        ''' </summary>
        Private Shared Sub WritePackage(ByVal pkgDir As String, ByVal g As Guid, ByVal name As String, ByVal group As String,
                                        ByVal files As Dictionary(Of String, String), ByVal moduleDir As String, ParamArray modules As String())
            ' The manifest is written only after every AddFile and AddModule call, so it lists all
            ' of them.
            Directory.CreateDirectory(pkgDir)
            Dim m As New Global.OsBuilder.DeviceManifest(name)
            m.GuidPackage = g
            m.Version = New Global.OsBuilder.VersionInfo(5, 2, 1, 21234)
            m.CPUIdentifier = Global.OsBuilder.ProcessorIdEnum.ARMV4I
            For Each f In files
                ' .rgu пишутся в UTF-16, как их ждёт rgucomp
                File.WriteAllText(Path.Combine(pkgDir, f.Key), f.Value, If(f.Key.EndsWith(".rgu"), Text.Encoding.Unicode, Text.Encoding.Default))
                m.AddFile(Path.Combine(pkgDir, f.Key))
            Next
            For Each modName As String In modules
                ' Each module is read from the shared scratch folder and written under pkgDir, so
                ' AddModule refers to the package's own copy.
                Dim img = Global.OsBuilder.PEmoduleImage.Read(Path.Combine(moduleDir, modName), True)
                img.Write(pkgDir)
                m.AddModule(Path.Combine(pkgDir, modName))
            Next
            m.Write(pkgDir)
            ' Only OEM_Drivers, OEM_Apps and EXT_Tool pass a group. The SYS packages and Metadata
            ' get no option.xml.
            If group <> "" Then
                Dim opt As New Global.OsBuilder.DeviceManifestOption(g.ToString, name, group, True)
                opt.Write(Path.Combine(pkgDir, "option.xml"))
            End If
        End Sub

        Private Shared Function Rgu(ByVal key As String) As String
            ' The result is minimal REGEDIT4 text: one HKLM key with a DWORD named Value set to 1,
            ' ending with a blank line.
            Return "REGEDIT4" & vbCrLf & vbCrLf & "[HKEY_LOCAL_MACHINE\" & key & "]" & vbCrLf & """Value""=dword:00000001" & vbCrLf & vbCrLf
        End Function

        ''' <summary>
        ''' Пишет кухню в папку root и возвращает root.
        ''' </summary>
        Public Shared Function Write(ByVal root As String) As String
            Directory.CreateDirectory(root)
            ' Scratch modules and images go under root\Temp\sample. The whole Temp folder is
            ' removed at the end, leaving only OEM, SYS, EXT and ROM.
            Dim work As String = Path.Combine(root, "Temp", "sample")
            Directory.CreateDirectory(work)
            ' drv.dll is built here and later copied into OEM_Drivers by WritePackage.
            NewModule(work, "drv.dll")
            ' ril.dll (поправка, как у drv.dll) несёт строку версии CE, которую OpenRootFolder ищет в SYS\...\PhoneRedist\ril.dll\S000
            Dim ril As String = NewModule(work, "ril.dll")
            ' S000 is rebuilt at the full 0x200 bytes, so it still matches section 0's psize and
            ' keeps the fixup at 0x10. The version text goes at 0x40 in UTF-16 with a terminating
            ' null.
            Dim s0(&H1FF) As Byte
            BitConverter.GetBytes(&H1F01100UI).CopyTo(s0, &H10)
            Text.Encoding.Unicode.GetBytes("Windows CE: (0x5) (0x2) (21234) (2008-05-01 12:00:00)" & Chr(0)).CopyTo(s0, &H40)
            File.WriteAllBytes(Path.Combine(ril, "S000"), s0)

            Dim oem As String = Path.Combine(root, "OEM")
            Directory.CreateDirectory(oem)
            ' The certificate bytes come from decoding the Base64 constant OemCer.
            File.WriteAllBytes(Path.Combine(oem, "OEM.cer"), Convert.FromBase64String(OemCer))
            Dim sys As String = Path.Combine(root, "SYS")
            WritePackage(Path.Combine(oem, "OEM_Drivers"), GuidOemDrivers, "OEM_Drivers", "Drivers",
                         New Dictionary(Of String, String) From {
                            {GuidOemDrivers.ToString & ".rgu", Rgu("Drivers\Sample")},
                            {"initflashfiles.txt", "Directory(""\Windows\Start Menu""):-File(""Sample.lnk"",""\Windows\sample.lnk"")" & vbCrLf},
                            {"sample.lnk", "#22#\windows\sample.exe"}}, work, "drv.dll")
            WritePackage(Path.Combine(oem, "OEM_Apps"), GuidOemApps, "OEM_Apps", "Apps",
                         New Dictionary(Of String, String) From {{"app.txt", "app"}}, work)
            WritePackage(Path.Combine(sys, "OS"), GuidOS, "OS", "",
                         New Dictionary(Of String, String) From {
                            {GuidOS.ToString & ".rgu", Rgu("System\Sample")}, {"os.txt", "os"}}, work)
            ' PhoneRedist carries ril.dll, so the version string ends up under
            ' SYS\PhoneRedist\ril.dll.
            WritePackage(Path.Combine(sys, "PhoneRedist"), GuidPhoneRedist, "PhoneRedist", "", New Dictionary(Of String, String), work, "ril.dll")
            WritePackage(Path.Combine(sys, "BASE_LANG_0409"), GuidLang0409, "BASE_LANG_0409", "",
                         New Dictionary(Of String, String) From {{"lang0409.txt", "en"}}, work)
            WritePackage(Path.Combine(sys, "BASE_LANG_0419"), GuidLang0419, "BASE_LANG_0419", "",
                         New Dictionary(Of String, String) From {{"lang0419.txt", "ru"}}, work)
            WritePackage(Path.Combine(root, "EXT", "EXT_Tool"), GuidExtTool, "EXT_Tool", "Apps",
                         New Dictionary(Of String, String) From {{"tool.txt", "tool"}}, work)

            ' Metadata: packages.sof - GUID подряд, packages.cif - GUID и приоритет
            Dim meta As String = Path.Combine(sys, "Metadata")
            ' Metadata is first written as a normal package. packages.sof and packages.cif are
            ' then added to its folder after its manifest.
            WritePackage(meta, GuidMetadata, "Metadata", "", New Dictionary(Of String, String), work)
            ' The order is Metadata, then the other SYS packages, then OEM, then EXT.
            Dim order As Guid() = {GuidMetadata, GuidOS, GuidPhoneRedist, GuidLang0409, GuidLang0419, GuidOemDrivers, GuidOemApps, GuidExtTool}
            Using sof As FileStream = File.Create(Path.Combine(meta, "packages.sof")), cif As New BinaryWriter(File.Create(Path.Combine(meta, "packages.cif")))
                For Each g As Guid In order
                    ' Each package adds 16 bytes to packages.sof and 20 to packages.cif (the GUID
                    ' plus a UInt32 priority of 3). Eight packages therefore give 128 and 160
                    ' bytes.
                    sof.Write(g.ToByteArray, 0, 16)
                    cif.Write(g.ToByteArray) : cif.Write(3UI)
                Next
            End Using

            ' ROM: XIP с boot.rgu, xip.bin и шаблон с разделами XIP, IMGFS и FAT
            Dim rom As String = Path.Combine(root, "ROM")
            Directory.CreateDirectory(Path.Combine(rom, "XIP"))
            File.WriteAllText(Path.Combine(rom, "XIP", "boot.rgu"), Rgu("init"), Text.Encoding.Unicode)
            ' Секция 0 nk.exe устройства PXA270: заголовок nk (ROM, пользовательская область - всего 64 Мб),
            ' частота CPU 416 и её текст, пул страниц 16 Мб и дата сборки ядра
            Dim nk As New MemoryStream(New Byte(&HFF) {})
            Using w As New BinaryWriter(nk)
                ' At offset 8 come 2, 0x100000 and 0x3F00000; the last two add up to 0x4000000,
                ' which is 64 MB.
                w.Seek(8, SeekOrigin.Begin) : w.Write(2UI) : w.Write(&H100000UI) : w.Write(&H3F00000UI)
                w.Seek(&H40, SeekOrigin.Begin)
                ' The CPU speed signature is followed directly by an 8-byte value and then the
                ' text 416Mhz in UTF-16.
                w.Write(Global.OsBuilder.mdl_CommonFunctions.Sign_PxaCPUSpeed) : w.Write(&H13A00E2103800E21L) : w.Write(Text.Encoding.Unicode.GetBytes("416Mhz"))
                w.Write(Global.OsBuilder.mdl_CommonFunctions.Sign_PP64) : w.Write(&H1000000UI)
                w.Write(Global.OsBuilder.mdl_CommonFunctions.Sign_KernelBuiltOn) : w.Write(Text.Encoding.Unicode.GetBytes("2008/5/1"))
            End Using
            ' ToArray still works after the writer has closed the stream, and it returns all 256
            ' bytes.
            Dim xip As String = WriteXip(work, nk.ToArray)
            File.Copy(xip, Path.Combine(rom, "xip.bin"))
            Dim imgfs(&H1FFF) As Byte
            Global.OsBuilder.mdl_CommonFunctions.Sign_IMGFS.CopyTo(imgfs, 0)
            ' размер блока в заголовке IMGFS (смещение 36), по нему BuildImgfsFromDump выравнивает образ
            BitConverter.GetBytes(&H1000UI).CopyTo(imgfs, 36)
            File.WriteAllBytes(Path.Combine(work, "imgfs.bin"), imgfs)
            ' This template has three partitions, added as 35, 37 and 4. TemplateEditorTests
            ' expects a saved copy of it to read back with 3 partitions.
            Dim tpl As New Global.OsBuilder.RomClass(512, 64, 3)
            tpl.partAdd(35, xip)
            tpl.partAdd(37, Path.Combine(work, "imgfs.bin"))
            tpl.partAdd(4, "", 8)
            ' The template is written before Temp is deleted, because its partitions were added
            ' from files in it.
            tpl.WriteRomFile(Path.Combine(rom, "ROM.tpl"))

            Directory.Delete(Path.Combine(root, "Temp"), True)
            Return root
        End Function

        ''' <summary>
        ''' Для ручных запусков: OSB_SAMPLE_KITCHEN=папка dotnet test --filter WriteSampleKitchen
        ''' </summary>
        <Fact>
        Public Sub WriteSampleKitchen()
            Dim dir As String = Environment.GetEnvironmentVariable("OSB_SAMPLE_KITCHEN")
            ' Without OSB_SAMPLE_KITCHEN the test returns at once and passes, so ordinary runs
            ' write nothing.
            If String.IsNullOrEmpty(dir) Then Return
            Write(dir)
            Assert.True(File.Exists(Path.Combine(dir, "ROM", "ROM.tpl")))
        End Sub
    End Class
End Namespace
