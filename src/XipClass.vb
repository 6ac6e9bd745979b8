' Holds the state of one parsed ROM image and exposes its header fields, the slot boundaries
' derived from its modules, and the device-specific values found in the image. DumpFile and
' DumpXIP re-read the image named in _xipFileNameOriginal, seeking to each entry's ROM address
' minus the header's physFirst. WriteData and WriteHeader write the edited values back in place at
' the offsets stored in the fields, skipping any offset left at -1. NormalizeXIP and Compress are
' shared helpers that resize an image file and run the bundled tool on it. WriteMap turns the same
' module, file and copy-entry data into a text memory map.
Imports System.IO
Imports System.Text
Imports System.Globalization

Partial Class XipClass

    ''' <summary>
    ''' Path of the image that the dump methods reopen for reading; WriteHeader does nothing while
    ''' it is empty.
    ''' </summary>
    Private _xipFileNameOriginal As String = ""

    ''' <summary>
    ''' File position where WriteHeader writes the ROM header; _hdrAddress is the header's address,
    ''' used only in the map.
    ''' </summary>
    Private _hdrOffset As UInt32 = 0
    Private _hdrAddress As UInt32 = 0
    Private _partHDR As PartHeaderClass
    Private _romHDR As RomHeaderClass

    Private _files As List(Of FileEntryClass)
    ''' <summary>
    ''' Sorted by module name, so the slot scans, DumpXIP and indexOfModule all walk modules in key
    ''' order.
    ''' </summary>
    Private _modules As SortedList(Of String, ModuleInfoStructure)
    Private _copyEntries As List(Of CopyEntryClass)
    Private _dsmFiles As List(Of String)
    Private _dsmData As List(Of DeviceManifest)


    ''' <summary>
    ''' Total size that nkRomSize and nkRomExtSize split; the user size is always recomputed as the
    ''' remainder.
    ''' </summary>
    Private _NkRomFullSize As UInt32
    ''' <summary>
    ''' 36-byte header block whose dwords are read and written at offsets 8, 12, 16, 20 and 32 by
    ''' the nk properties below.
    ''' </summary>
    Private _nkHeader(35) As Byte
    Private _nkHeaderOriginal(35) As Byte

    ''' <summary>
    ''' An offset of -1 means the value was not located; pp064present, pp128Present, ToText and
    ''' WriteData all test for it.
    ''' </summary>
    Private _pp064Offset As Int64 = -1
    Private _pp064Size As UInt32
    Private _pp128Offset As Int64 = -1
    Private _pp128Size As UInt32

    Private _deviceName As String = ""
    Private _cpuName As String = ""

    Private _isIntelPXA270 As Boolean = False
    Private _isQualcommHTC As Boolean = False
    Private _isInvalid As Boolean = False
    Private _supportsLZX As Boolean = False

    Private _nkSection0Start As UInt32
    Private _nkSection0End As UInt32

    ''' <summary>
    ''' Start offsets use -1 for "not found"; the lengths count bytes of the text region, which
    ''' WriteData zeroes before rewriting.
    ''' </summary>
    Private _nkVerStart As Int64 = -1
    Private _nkVerLen As Int32 = 0
    Private _nkVerText As String = ""
    Private _nkDateStart As Int64 = -1
    Private _nkDateLen As Int32 = 0
    ''' <summary>
    ''' WriteData writes single bytes for year minus 2000, month and day at this offset plus 4, 8
    ''' and 16.
    ''' </summary>
    Private _nkDateHROffset As Int64
    Private _nkRomDate As Date
    Private _nkRomDateText As String
    ''' <summary>
    ''' Holds one of the three 64-bit patterns handled by nkRomCpuSpeed; WriteData writes it back as
    ''' eight bytes.
    ''' </summary>
    Private _nkCPUSpeed As Long = 0
    Private _nkCPUSpeedOffset As Int64 = -1
    Private _nkCPUSpeedTextOffset As Int64 = -1
    Private _nkCPUSpeedTextLen As Int32 = 0


    Public Property HDR() As RomHeaderClass
        Get
            Return _romHDR
        End Get
        Set(ByVal value As RomHeaderClass)
            _romHDR = value
        End Set
    End Property

    Public ReadOnly Property HDROffset() As UInt32
        Get
            Return _hdrOffset
        End Get
    End Property


    ''' <summary>
    ''' Keeps the high 16 bits of dllFirst in place; for dllFirst = &amp;H03E10200 this gives
    ''' &amp;H03E10000.
    ''' </summary>
    Public ReadOnly Property dllFirstLo As UInt32
        Get
            Return HDR.dllFirst And &HFFFF0000UI
        End Get
    End Property

    ''' <summary>
    ''' Moves the low 16 bits of dllFirst into the high half; for dllFirst = &amp;H03E10200 this
    ''' gives &amp;H02000000.
    ''' </summary>
    Public ReadOnly Property dllFirstHi As UInt32
        Get
            Return (HDR.dllFirst And &HFFFFUI) << 16
        End Get
    End Property


    ''' <summary>
    ''' Same scan as Slot0Bound, but returns the key of the module that set the lowest address, or
    ''' "" when nothing is below RAMEnd.
    ''' </summary>
    Public ReadOnly Property Slot0BoundModuleName() As String
        Get
            Dim boundAddr As UInt32 = _romHDR.RAMEnd
            Dim boundModuleName As String = ""

            For Each key As String In _modules.Keys
                'For Each dll loadable in Slot 0
                If key.ToLower.EndsWith(".dll") Then
                    Dim modinfo As ModuleInfoStructure = _modules.Item(key)

                    ' A strict less-than means that, on equal addresses, the module met first in
                    ' sorted key order keeps the name.
                    If modinfo.modInfo.e32_rom.e32_vbase < boundAddr Then
                        boundAddr = modinfo.modInfo.e32_rom.e32_vbase
                        boundModuleName = key
                    End If


                    For Each seg As o32_RomClass In modinfo.modInfo.o32_rom
                        ' Only segments flagged both load-mapped and no-data-copy lower the bound,
                        ' using their real address rather than their data pointer.
                        If ((seg.o32_flags And PEsectionFlags.EXT_SEG_FLAG_LOADMAPPED) <> 0 _
                        AndAlso (seg.o32_flags And PEsectionFlags.EXT_SEGFLAGS_NODATACOPY) <> 0 _
                        AndAlso seg.o32_realaddr < boundAddr) Then
                            boundAddr = seg.o32_realaddr
                            boundModuleName = key
                        End If
                    Next
                End If
            Next
            Return boundModuleName
        End Get
    End Property

    ''' <summary>
    ''' Lowest address taken by any module whose name ends in ".dll" (case-insensitive), starting
    ''' from RAMEnd, so an image without such modules returns RAMEnd.
    ''' </summary>
    Public ReadOnly Property Slot0Bound() As UInt32
        Get
            Dim boundAddr As UInt32 = _romHDR.RAMEnd

            For Each key As String In _modules.Keys
                'For Each dll loadable in Slot 0
                If key.ToLower.EndsWith(".dll") Then
                    Dim modinfo As ModuleInfoStructure = _modules.Item(key)

                    If modinfo.modInfo.e32_rom.e32_vbase < boundAddr Then
                        boundAddr = modinfo.modInfo.e32_rom.e32_vbase
                    End If


                    For Each seg As o32_RomClass In modinfo.modInfo.o32_rom
                        If ((seg.o32_flags And PEsectionFlags.EXT_SEG_FLAG_LOADMAPPED) <> 0 _
                        AndAlso (seg.o32_flags And PEsectionFlags.EXT_SEGFLAGS_NODATACOPY) <> 0 _
                        AndAlso seg.o32_realaddr < boundAddr) Then
                            boundAddr = seg.o32_realaddr
                        End If
                    Next
                End If
            Next
            Return boundAddr
        End Get
    End Property

    ''' <summary>
    ''' Lowest e32_vbase among modules whose Slot is "1", or RAMEnd when there are none.
    ''' </summary>
    Public ReadOnly Property Slot1Bound() As UInt32
        Get
            Dim boundAddr As UInt32 = _romHDR.RAMEnd

            For Each key As String In _modules.Keys
                Dim modinfo As ModuleInfoStructure = _modules.Item(key)

                ' Slot is compared as a string, so only the exact value "1" counts.
                If modinfo.modInfo.Slot = "1" Then
                    If modinfo.modInfo.e32_rom.e32_vbase < boundAddr Then
                        boundAddr = modinfo.modInfo.e32_rom.e32_vbase
                    End If
                End If
            Next
            Return boundAddr
        End Get
    End Property

    ''' <summary>
    ''' Companion to Slot1Bound that returns the winning module's key, or "" when no slot 1 module
    ''' lies below RAMEnd.
    ''' </summary>
    Public ReadOnly Property Slot1BoundModuleName() As String
        Get
            Dim boundAddr As UInt32 = _romHDR.RAMEnd
            Dim boundModuleName As String = ""

            For Each key As String In _modules.Keys
                Dim modinfo As ModuleInfoStructure = _modules.Item(key)

                If modinfo.modInfo.Slot = "1" Then
                    If modinfo.modInfo.e32_rom.e32_vbase < boundAddr Then
                        boundAddr = modinfo.modInfo.e32_rom.e32_vbase
                        boundModuleName = key
                    End If
                End If
            Next
            Return boundModuleName
        End Get
    End Property

    Public Property Files() As List(Of FileEntryClass)
        Get
            Return _files
        End Get
        Set(ByVal value As List(Of FileEntryClass))
            _files = value
        End Set
    End Property

    Public ReadOnly Property dsmFiles As List(Of String)
        Get
            Return _dsmFiles
        End Get
    End Property

    Public ReadOnly Property dsmData As List(Of DeviceManifest)
        Get
            Return _dsmData
        End Get
    End Property

    ''' <summary>
    ''' Default property, so an instance indexed by a file name gives the position of the first
    ''' case-insensitive match in Files, or -1.
    ''' </summary>
    Default Public ReadOnly Property indexOfFile(ByVal fileName As String) As Integer
        Get
            For i As Integer = 0 To _files.Count - 1
                If _files(i).FileName.ToLower = fileName.ToLower Then
                    Return i
                End If
            Next

            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Returns the position in the sorted module list, not insertion order, of the first key equal
    ''' to moduleName ignoring case, or -1.
    ''' </summary>
    Public ReadOnly Property indexOfModule(ByVal moduleName As String) As Integer
        Get
            For Each key As String In _modules.Keys
                If key.ToLower = moduleName.ToLower Then
                    Return _modules.IndexOfKey(key)
                End If
            Next

            Return -1
        End Get
    End Property

    Public Property CopyEntries() As List(Of CopyEntryClass)
        Get
            Return _copyEntries
        End Get
        Set(ByVal value As List(Of CopyEntryClass))
            _copyEntries = value
        End Set
    End Property

    Public ReadOnly Property SupportsLZX() As Boolean
        Get
            Return _supportsLZX
        End Get
    End Property

    Public ReadOnly Property nkSection0Start() As UInt32
        Get
            Return _nkSection0Start
        End Get
    End Property

    Public ReadOnly Property nkSection0End() As UInt32
        Get
            Return _nkSection0End
        End Get
    End Property

    Public ReadOnly Property nkDeviceName() As String
        Get
            Return _deviceName
        End Get
    End Property

    Public ReadOnly Property IsIntelPXA270() As Boolean
        Get
            Return _isIntelPXA270
        End Get
    End Property

    Public ReadOnly Property IsQualcommHTC() As Boolean
        Get
            Return _isQualcommHTC
        End Get
    End Property

    Public ReadOnly Property IsInvalid() As Boolean
        Get
            Return _isInvalid
        End Get
    End Property

    Public Property nkHeaderOriginal() As Byte()
        Get
            Return _nkHeaderOriginal
        End Get
        Set(ByVal value As Byte())
            _nkHeaderOriginal = value
        End Set
    End Property

    Public Property nkHeader() As Byte()
        Get
            Return _nkHeader
        End Get
        Set(ByVal value As Byte())
            _nkHeader = value
        End Set
    End Property

    ''' <summary>
    ''' nkRomExtSize sets this to 3 when an extension size is present and to 2 when it is zero.
    ''' </summary>
    Public Property nkFlag2() As UInt32
        Get
            Dim ret As UInt32 = rdDwordArray(8, _nkHeader)
            Return ret
        End Get
        Set(ByVal value As UInt32)
            Dim ret As UInt32 = wrDwordArray(value, 8, _nkHeader)
        End Set
    End Property

    ''' <summary>
    ''' Setting the ROM size also rewrites the user size from the current extension size.
    ''' </summary>
    Public Property nkRomSize() As UInt32
        Get
            Dim ret As UInt32 = rdDwordArray(12, _nkHeader)
            Return ret
        End Get
        Set(ByVal value As UInt32)
            Dim ret As UInt32 = wrDwordArray(value, 12, _nkHeader)
            ' With a full size of &H4000000, an extension size of &H800000 and a new ROM size of
            ' &H2000000, the user size becomes &H1800000.
            nkRomUserSize = _NkRomFullSize - nkRomExtSize - value
        End Set
    End Property

    Public Property nkRomUserSize() As UInt32
        Get
            Dim ret As UInt32 = rdDwordArray(16, _nkHeader)
            Return ret
        End Get
        Set(ByVal value As UInt32)
            Dim ret As UInt32 = wrDwordArray(value, 16, _nkHeader)
        End Set
    End Property

    Public Property nkRomExtSize() As UInt32
        Get
            Dim ret As UInt32 = rdDwordArray(20, _nkHeader)
            Return ret
        End Get
        Set(ByVal value As UInt32)
            ' The flag is updated before the size, so a zero extension size always leaves flag 2
            ' in the header.
            If value = 0 Then
                nkFlag2 = 2
            Else
                nkFlag2 = 3
            End If
            Dim ret As UInt32 = wrDwordArray(value, 20, _nkHeader)
            ' Reads the ROM size already in the header, so the three sizes always add up to
            ' _NkRomFullSize after this setter runs.
            nkRomUserSize = _NkRomFullSize - nkRomSize - value
        End Set
    End Property

    Public Property nkLangId() As UInt32
        Get
            Dim ret As UInt32 = rdDwordArray(32, _nkHeader)
            Return ret
        End Get
        Set(ByVal value As UInt32)
            Dim ret As UInt32 = wrDwordArray(value, 32, _nkHeader)
        End Set
    End Property

    ''' <summary>
    ''' A size with all bits set marks the value as disabled; ToText then prints it in hex instead
    ''' of megabytes.
    ''' </summary>
    Public ReadOnly Property pp064IsDisabled() As Boolean
        Get
            Return _pp064Size = UInt32.MaxValue
        End Get
    End Property

    Public ReadOnly Property pp064present() As Boolean
        Get
            Return _pp064Offset <> -1
        End Get
    End Property

    Public Property pp064Size() As UInt32
        Get
            Return _pp064Size
        End Get
        Set(ByVal value As UInt32)
            _pp064Size = value
        End Set
    End Property

    Public ReadOnly Property pp128Present() As Boolean
        Get
            Return _pp128Offset <> -1
        End Get
    End Property

    Public Property pp128Size() As UInt32
        Get
            Return _pp128Size
        End Get
        Set(ByVal value As UInt32)
            _pp128Size = value
        End Set
    End Property

    Public Property nkRomDate() As Date
        Get
            Return _nkRomDate
        End Get
        Set(ByVal value As Date)
            _nkRomDate = value
        End Set
    End Property

    Public ReadOnly Property nkRomDateText() As String
        Get
            Return _nkRomDateText
        End Get
    End Property

    Public Property nkRomVersion() As String
        Get
            Return _nkVerText
        End Get
        Set(ByVal value As String)
            _nkVerText = value
        End Set
    End Property

    ''' <summary>
    ''' Half the byte length, that is, the number of two-byte characters the version region can
    ''' hold.
    ''' </summary>
    Public ReadOnly Property nkRomVerLen() As Int32
        Get
            Return _nkVerLen \ 2
        End Get
    End Property

    ''' <summary>
    ''' Maps the stored 64-bit pattern to its speed text and returns "" for any pattern not listed.
    ''' </summary>
    Public Property nkRomCpuSpeed() As String
        Get
            Select Case _nkCPUSpeed
                Case &H13A00E2103800E21L '416
                    Return "416"
                Case &H13A00E2903800E29L '520
                    Return "520"
                Case &H13A00E3103800E31L '624
                    Return "624"
                Case Else
                    Return ""
            End Select
        End Get
        Set(ByVal value As String)
            ' Any text other than the three listed speeds leaves the stored pattern unchanged.
            Select Case value
                Case "416"
                    _nkCPUSpeed = &H13A00E2103800E21L '416
                Case "520"
                    _nkCPUSpeed = &H13A00E2903800E29L '520
                Case "624"
                    _nkCPUSpeed = &H13A00E3103800E31L '624
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Copies the stored bytes of the first file whose name matches ignoring case into
    ''' OutputFilePath under its own name; an unknown name writes nothing.
    ''' </summary>
    Friend Sub DumpFile(ByVal name As String, ByVal OutputFilePath As String)
        Dim ext As String = ""
        Dim f As FileEntryClass

        For i As Integer = 0 To _files.Count - 1
            If _files(i).FileName.ToUpper = name.ToUpper Then
                f = _files(i)
                ext = _files(i).FileName
                Exit For
            End If
        Next

        If ext = "" Then
            Return
        End If

        ' A name that would resolve outside the output folder, such as one containing "..", is
        ' skipped.
        If Not IsPathInsideFolder(OutputFilePath, Path.Combine(OutputFilePath, ext)) Then
            Return
        End If

        Dim inStream As FileStream = File.OpenRead(_xipFileNameOriginal)
        Try
        Dim br As New BinaryReader(inStream)

        Dim outStream As FileStream = File.Create(Path.Combine(OutputFilePath, ext))

        ' The image file starts at physFirst, so with physFirst &H80000000 and LoadOffset
        ' &H80012000 the read starts at byte &H12000.
        br.BaseStream.Position = f.LoadOffset - _romHDR.physFirst
        Dim data() As Byte = br.ReadBytes(f.CompressFileSize)

        outStream.Write(data, 0, data.Length)
        ' The input is set to Nothing after closing so the Finally block does not close it a
        ' second time.
        inStream.Close()
        inStream = Nothing
        outStream.Flush()
        outStream.Close()
        outStream = Nothing
        Finally
            If inStream IsNot Nothing Then inStream.Close()
        End Try

        ' The mask keeps bits 1, 2 and 4, which have the same meaning (read-only, hidden, system)
        ' in the .NET FileAttributes values.
        File.SetAttributes(Path.Combine(OutputFilePath, ext), f.FileAttributes And &H7UL)
    End Sub

    ''' <summary>
    ''' Extracts the image into destFolder (or its OUT subfolder): with FullDump, every module and
    ''' file plus the two header blocks; otherwise only .dsm and .rgu files. With CreatePackages it
    ''' then groups the output into package folders.
    ''' </summary>
    Friend Sub DumpXIP(ByVal destFolder As String, Optional ByVal CreatePackages As Boolean = True,
                       Optional ByVal FullDump As Boolean = False, Optional ByVal CreateOutFolder As Boolean = False)

        Dim inStream As FileStream = File.OpenRead(_xipFileNameOriginal)
        Dim br As New BinaryReader(inStream)
        Dim OutPath As String = destFolder

        If CreateOutFolder = True Then
            OutPath = Path.Combine(OutPath, "OUT")
        End If

        Dim i As Int32

        ' Each module is rebuilt from its e32 and o32 records and the raw bytes of its sections,
        ' then written to its own folder.
        If FullDump = True Then

            For Each moduleInfo As ModuleInfoStructure In _modules.Values
                Dim pemodule As New PEmoduleImage

                pemodule.e32_rom = moduleInfo.modInfo.e32_rom
                pemodule.o32_rom = moduleInfo.modInfo.o32_rom
                pemodule.Name = moduleInfo.modInfo.Name
                pemodule.FileAttributes = moduleInfo.modInfo.FileAttributes
                pemodule.FileDateTime = DateTime.FromFileTime(moduleInfo.TOCEntry.FileTime)

                Dim cereg As New List(Of CopyEntryClass)
                ' The reader is repositioned only for sections with stored bytes; a zero-size
                ' section reads nothing, so the position does not matter.
                For i = 0 To pemodule.e32_rom.e32_objcnt - 1
                    If pemodule.o32_rom(i).o32_psize > 0 Then
                        br.BaseStream.Position = pemodule.o32_rom(i).o32_dataptr - _romHDR.physFirst
                    End If
                    Dim data As Byte() = br.ReadBytes(pemodule.o32_rom(i).o32_psize)
                    pemodule.Sections.Add(data)
                    If pemodule.o32_rom(i).o32_psize <> 0 Then
                        For Each ce As CopyEntryClass In _copyEntries
                            If (ce.Source >= pemodule.o32_rom(i).o32_dataptr) And (ce.Source < pemodule.o32_rom(i).o32_dataptr + pemodule.o32_rom(i).o32_psize) Then
                                cereg.Add(ce)
                            End If
                        Next
                    End If
                Next

                ' Module names escaping the output folder are skipped; an existing folder of the
                ' same name is removed so no stale section files remain.
                pemodule.mPath = Path.Combine(OutPath, pemodule.Name)

                If Not IsPathInsideFolder(OutPath, pemodule.mPath) Then
                    Continue For
                End If

                If Directory.Exists(pemodule.mPath) Then
                    RemoveFolder(pemodule.mPath)
                End If

                Directory.CreateDirectory(pemodule.mPath)

                pemodule.Write("", True)

                pemodule = Nothing
                cereg = Nothing
            Next

            ' The header blocks go to destFolder itself, not to the OUT subfolder.
            _romHDR.Write(Path.Combine(destFolder, "romhdr.bin"))
            _partHDR.Write(Path.Combine(destFolder, "parthdr.bin"))
        End If

        For Each fileEntry As FileEntryClass In _files
            ' Without FullDump, only package manifests (.dsm) and registry files (.rgu) are
            ' extracted.
            If Not FullDump And Not fileEntry.FileName.ToLower.EndsWith(".dsm") And Not fileEntry.FileName.ToLower.EndsWith(".rgu") Then
                Continue For
            End If

            If Not IsPathInsideFolder(OutPath, Path.Combine(OutPath, fileEntry.FileName)) Then
                Continue For
            End If

            ' Same address-to-offset translation as in DumpFile: the ROM address minus physFirst.
            br.BaseStream.Position = fileEntry.LoadOffset - _romHDR.physFirst
            Dim data() As Byte = br.ReadBytes(fileEntry.CompressFileSize)

            If File.Exists(Path.Combine(OutPath, fileEntry.FileName)) Then
                RemoveFile(Path.Combine(OutPath, fileEntry.FileName))
            End If

            File.WriteAllBytes(Path.Combine(OutPath, fileEntry.FileName), data)

            Dim fsDate As Date

            ' If the entry's date cannot be read, the current time is used so that the timestamps
            ' can still be set.
            Try
                fsDate = fileEntry.FileDateTime
            Catch ex As Exception
                fsDate = Now
            End Try


            File.SetCreationTime(Path.Combine(OutPath, fileEntry.FileName), fsDate)
            File.SetLastWriteTime(Path.Combine(OutPath, fileEntry.FileName), fsDate)

            ' Only read-only, hidden and system are mapped; attributes are set only when at least
            ' one of them is present.
            Dim attr As FileAttributes = 0

            If (fileEntry.FileAttributes And &H2UL) <> 0 Then attr = attr Or FileAttributes.Hidden
            If (fileEntry.FileAttributes And &H4UL) <> 0 Then attr = attr Or FileAttributes.System
            If (fileEntry.FileAttributes And &H1UL) <> 0 Then attr = attr Or FileAttributes.ReadOnly

            If Not attr = 0 Then
                File.SetAttributes(Path.Combine(OutPath, fileEntry.FileName), attr)
            End If
        Next

        ' The image reader is closed before packaging, which only moves files that were already
        ' written.
        br.Close()
        inStream.Close()
        br = Nothing
        inStream = Nothing


        ' Every .dsm under the output folder, including subfolders, becomes a folder named after
        ' its manifest Name holding the files it lists.
        If CreatePackages Then
            Dim __dsmFiles() As String = Directory.GetFiles(OutPath, "*.dsm", SearchOption.AllDirectories)

            For i = 0 To __dsmFiles.Length - 1

                Dim dvm As DeviceManifest = DeviceManifest.Read(__dsmFiles(i))
                ' A manifest whose Name would point outside the output folder is skipped, and its
                ' listed files stay where they are.
                Dim TempFolder As String = Path.Combine(OutPath, dvm.Name)

                If Not IsPathInsideFolder(OutPath, TempFolder) Then
                    dvm = Nothing
                    Continue For
                End If

                Directory.CreateDirectory(TempFolder)

                For Each f As ManifestFileEntry In dvm.Files
                    If Not IsPathInsideFolder(OutPath, Path.Combine(OutPath, f.Name)) OrElse
                       Not IsPathInsideFolder(TempFolder, Path.Combine(TempFolder, f.Name)) Then
                        Continue For
                    End If
                    ' Entries with this flag bit are moved as directories and the rest as files;
                    ' entries missing from disk are ignored.
                    If (f.Flags And &H20000000UI) <> 0 Then
                        If Directory.Exists(Path.Combine(OutPath, f.Name)) Then
                            My.Computer.FileSystem.MoveDirectory(Path.Combine(OutPath, f.Name), Path.Combine(TempFolder, f.Name))
                        End If
                    Else
                        If File.Exists(Path.Combine(OutPath, f.Name)) Then
                            File.Move(Path.Combine(OutPath, f.Name), Path.Combine(TempFolder, f.Name))
                        End If
                    End If
                Next

                dvm = Nothing

                ' The manifest itself is moved last, after its file list has been fully read and
                ' used.
                File.Move(__dsmFiles(i), Path.Combine(TempFolder, Path.GetFileName(__dsmFiles(i))))

            Next

        End If

    End Sub

    ''' <summary>
    ''' True when target, once made absolute, lies under baseFolder; an empty baseFolder means the
    ''' current directory.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(ByVal baseFolder As String, ByVal target As String) As Boolean
        Dim root As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        ' The trailing separator keeps a sibling such as "C:\out2" from matching the root
        ' "C:\out"; the comparison ignores case.
        If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            root &= Path.DirectorySeparatorChar
        End If
        Dim full As String = Path.GetFullPath(target)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Builds a multi-line report: the device values that were found, then every ROM header field,
    ''' slot boundaries, LZX support and the package list.
    ''' </summary>
    Friend Function ToText() As String
        Dim ret As String = ""
        Dim i As Integer

        If _deviceName <> "" Then
            ret &= "  DEVICE          : " & _deviceName & vbCrLf
        End If

        If _nkRomDateText <> "" Then
            ret &= "  ROM Date        : " & Format(_nkRomDate, "Long Date") & vbCrLf
        End If

        If _nkVerText <> "" Then
            ret &= "  ROM Version     : " & _nkVerText & vbCrLf
        End If

        ' Each device line appears only when its offset was found; a disabled size is shown in hex
        ' rather than megabytes.
        If _pp064Offset <> -1 Then
            If pp064IsDisabled Then
                ret &= "  PP              : " & HexSTR(_pp064Size, 8, True)
            Else
                ' Integer division by 2^20, so &H1000000 shows as 16 and a size below one megabyte
                ' shows as 0.
                ret &= "  PP(Mb)          : " & (_pp064Size \ (1 << 20)).ToString
            End If
            ret &= " (offset: " & HexSTR(_pp064Offset, 8, True) & ")" & vbCrLf
        End If

        If _pp128Offset <> -1 Then
            ret &= "  PP128(Mb)       : " & (_pp128Size \ (1 << 20)).ToString & vbCrLf
        End If

        If _nkCPUSpeedOffset <> -1 Then
            ret &= "  CPU Speed       : " & nkRomCpuSpeed & " Mhz" & vbCrLf
        End If

        If ret <> "" Then
            ret &= vbCrLf
        End If

        ret &= "  dllFirst        : " & HexSTR(HDR.dllFirst, 8, True).PadRight(11) & "(Lo=" & HexSTR(dllFirstLo, 8, True) & "; Hi=" & HexSTR(dllFirstHi, 8, True) & ")" & vbCrLf
        ret &= "  dllLast         : " & HexSTR(HDR.dllLast, 8, True) & vbCrLf
        ret &= "  physFirst       : " & HexSTR(HDR.physFirst, 8, True) & vbCrLf
        ret &= "  physLast        : " & HexSTR(HDR.physLast, 8, True) & vbCrLf
        ret &= "  modules         : " & HDR.modules & vbCrLf
        ret &= "  RAMStart        : " & HexSTR(HDR.RAMStart, 8, True) & vbCrLf
        ret &= "  RAMFree         : " & HexSTR(HDR.RAMFree, 8, True) & vbCrLf
        ret &= "  RAMEnd          : " & HexSTR(HDR.RAMEnd, 8, True) & vbCrLf
        ret &= "  CopyEntries     : " & HDR.CopyEntries & vbCrLf
        ret &= "  CopyOffset      : " & HexSTR(HDR.CopyOffset, 8, True) & vbCrLf
        ret &= "  ProfileLength   : " & HexSTR(HDR.ProfileLength, 8, True) & vbCrLf
        ret &= "  ProfileOffset   : " & HexSTR(HDR.ProfileOffset, 8, True) & vbCrLf
        ret &= "  files           : " & HDR.files & vbCrLf
        ret &= "  KernelFlags     : " & HexSTR(HDR.KernelFlags, 8, True) & vbCrLf
        ret &= "  FSRamPercent    : " & HexSTR(HDR.FSRamPercent, 8, True) & vbCrLf
        ret &= "  DrivglobStart   : " & HexSTR(HDR.DrivglobStart, 8, True) & vbCrLf
        ret &= "  DrivglobLength  : " & HexSTR(HDR.DrivglobLength, 8, True) & vbCrLf
        ret &= "  CPUType         : " & HexSTR(HDR.CPUType, 4, True).PadRight(11) & "(" & [Enum].GetName(GetType(ProcessorIdEnum), HDR.CPUType) & ")" & vbCrLf
        ret &= "  MiscFlags       : " & HexSTR(HDR.MiscFlags, 4, True) & vbCrLf
        ret &= "  pExtensions     : " & HexSTR(HDR.pExtensions, 8, True) & vbCrLf
        ret &= "  TrackingStart   : " & HexSTR(HDR.TrackingStart, 8, True) & vbCrLf
        ret &= "  TrackingLength  : " & HexSTR(HDR.TrackingLength, 8, True) & vbCrLf

        ret &= vbCrLf & "XIP (границы слотов):" & vbCrLf

        Dim s As String = "  SLOT 0 : " & HexSTR(dllFirstLo, 8, True) & "   (dllFirst)"

        ' The arrow appears only when the slot 0 bound, rounded down to 64 KB, lies above
        ' dllFirstLo; for dllFirstLo &H03E10000 and a bound of &H03F2A000 it shows &H03F20000.
        If dllFirstLo < (Slot0Bound And &HFFFF0000UI) Then
            s = s & "        -->" & HexSTR(Slot0Bound And &HFFFF0000UI, 8, True) & " (" & Slot0BoundModuleName & " " & HexSTR(Slot0Bound, 8, True) & ")"
        End If
        ret &= s & vbCrLf
        ret &= "  SLOT 1 : " & HexSTR(Slot1Bound, 8, True) & "   (" & Slot1BoundModuleName & ")" & vbCrLf

        ret &= vbCrLf & "XIP (cecompr.dll): LZX "

        If SupportsLZX = True Then
            ret &= "поддерживается"
        Else
            ret &= "не поддерживается"
        End If
        ret &= vbCrLf

        ret &= vbCrLf & "XIP (пакеты):"

        If Me.dsmData.Count = 0 Then
            ret &= " отсутствуют файлы dsm" & vbCrLf
        Else
            ret &= vbCrLf
            For i = 0 To _dsmData.Count - 1
                ret &= dsmData(i).FileName & ".dsm  "
                ret &= _dsmData(i).Name.PadRight(18)
                ret &= _dsmData(i).Version.ToString
                ret &= vbCrLf
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Patches the edited device values into fileName in place, each only where its offset was
    ''' found. Text regions are zeroed over their full recorded length first, so a shorter new value
    ''' leaves no old characters behind.
    ''' </summary>
    Friend Sub WriteData(ByVal fileName As String)
        Dim fs As FileStream = File.Open(fileName, FileMode.Open, FileAccess.ReadWrite)
        Dim bw As New BinaryWriter(fs, New UnicodeEncoding())
        Try
        Dim i As Integer
        Dim M As Integer

        ' The size is written as a four-byte unsigned value at its recorded offset.
        If _pp064Offset <> -1 Then
            bw.BaseStream.Position = _pp064Offset
            bw.Write(_pp064Size)
        End If

        ' Writes the size, CPU speed, version and date fields that were located for this CPU kind.
        If IsIntelPXA270 = True Then
            If _pp128Offset <> -1 Then
                bw.BaseStream.Position = _pp128Offset
                bw.Write(_pp128Size)
            End If

            If _nkCPUSpeedOffset <> -1 Then
                bw.BaseStream.Position = _nkCPUSpeedOffset
                bw.Write(_nkCPUSpeed)
            End If

            ' After zeroing, the speed text is rewritten as the selected speed followed by "Mhz",
            ' for example "520Mhz".
            If _nkCPUSpeedTextOffset <> -1 Then
                For i = 0 To _nkCPUSpeedTextLen - 1
                    fs.Position = (_nkCPUSpeedTextOffset + i)
                    fs.WriteByte(0)
                Next
                bw.BaseStream.Position = _nkCPUSpeedTextOffset
                bw.Write(StringToBytes(nkRomCpuSpeed & "Mhz"))
            End If


            If _nkVerStart <> -1 Then
                For i = 0 To _nkVerLen - 1
                    fs.Position = _nkVerStart + i
                    fs.WriteByte(0)
                Next
                bw.BaseStream.Position = _nkVerStart
                bw.Write(StringToBytes(_nkVerText))
            End If


            If _nkDateHROffset <> -1 Then
                ' Year, month and day go into single bytes at +4, +8 and +16; the year is stored
                ' as its offset from 2000.
                bw.BaseStream.Position = _nkDateHROffset + 4
                bw.Write(CByte(_nkRomDate.Year - 2000))
                bw.BaseStream.Position = _nkDateHROffset + 8
                bw.Write(CByte(_nkRomDate.Month))
                bw.BaseStream.Position = _nkDateHROffset + 16
                bw.Write(CByte(_nkRomDate.Day))
            End If


            If _nkDateStart <> -1 Then
                For i = 0 To _nkDateLen - 1
                    fs.Position = _nkDateStart + i
                    fs.WriteByte(0)
                Next

                Dim dd As Integer = _nkRomDate.Day
                Dim mm As Integer = _nkRomDate.Month
                Dim yy As Integer = _nkRomDate.Year

                Dim sDay As String = Trim(Str(dd))
                Dim sMonth As String = Trim(Str(mm))
                Dim SYear As String = Trim(Str(yy))

                Dim sDate As String = SYear & "/" & sMonth & "/" & sDay

                ' The long form yyyy/m/d is kept when it fits in the region's characters;
                ' otherwise yy/mm/dd is used. With _nkDateLen 16 (8 characters), 2008/12/25 is too
                ' long and becomes 08/12/25.
                If Len(sDate) > (_nkDateLen \ 2) Then
                    yy = yy - 2000
                    SYear = Trim(Str(yy)).PadLeft(2, "0"c)
                    sMonth = sMonth.PadLeft(2, "0"c)
                    sDay = sDay.PadLeft(2, "0"c)
                    sDate = SYear & "/" & sMonth & "/" & sDay
                End If

                bw.BaseStream.Position = _nkDateStart
                bw.Write(StringToBytes(sDate))

            End If

        End If

        ' For this CPU kind, the date is written as single-byte text in a fixed layout and is not
        ' zeroed first.
        If IsQualcommHTC = True Then
            If _nkVerStart <> -1 Then
                fs.Position = _nkVerStart
                For M = 1 To _nkVerLen
                    fs.WriteByte(0)
                Next

                bw.BaseStream.Position = _nkVerStart
                bw.Write(StringToBytes(_nkVerText))
            End If


            If _nkDateStart <> -1 Then
                Dim cp As CultureInfo = New CultureInfo("en-us", True)

                ' "MMM d yyyy" with a space-padded day always gives 11 characters for four-digit
                ' years: Jan 5 2008 becomes "Jan  5 2008".
                Dim strDate As String = _nkRomDate.ToString("MMM d yyyy", cp)
                Dim a() As String = Split(strDate)
                a(1) = a(1).PadLeft(2, " "c)
                strDate = a(0) & " " & a(1) & " " & a(2)
                bw.BaseStream.Position = _nkDateStart
                bw.Write(StringToBytesASC(strDate))
                cp = Nothing
            End If
        End If

        ' These two device names reuse the yyyy/m/d or yy/mm/dd text date written for the first
        ' CPU kind.
        If _deviceName = "ASUS P526" Or _deviceName = "ASUS P527" Then
            If Not _nkDateStart = -1 Then
                For i = 0 To _nkDateLen - 1
                    fs.Position = _nkDateStart + i
                    fs.WriteByte(0)
                Next

                Dim dd As Integer = _nkRomDate.Day
                Dim mm As Integer = _nkRomDate.Month
                Dim yy As Integer = _nkRomDate.Year

                Dim sDay As String = Trim(Str(dd))
                Dim sMonth As String = Trim(Str(mm))
                Dim SYear As String = Trim(Str(yy))

                Dim sDate As String = SYear & "/" & sMonth & "/" & sDay


                If Len(sDate) > (_nkDateLen \ 2) Then
                    yy = yy - 2000
                    SYear = Trim(Str(yy)).PadLeft(2, "0"c)
                    sMonth = sMonth.PadLeft(2, "0"c)
                    sDay = sDay.PadLeft(2, "0"c)
                    sDate = SYear & "/" & sMonth & "/" & sDay
                End If

                bw.BaseStream.Position = _nkDateStart
                bw.Write(StringToBytes(sDate))
            End If
        End If

        ' For device names starting with this prefix, the date is binary: a little-endian UInt16
        ' year at +0, the month at +2 and the day at +6; bytes 3 to 5 are not changed.
        If _deviceName.ToLower.StartsWith("dell axim") Then
            If Not _nkVerStart = -1 Then
                For i = 0 To _nkVerLen - 1
                    fs.Position = _nkVerStart + i
                    fs.WriteByte(0)
                Next
                bw.BaseStream.Position = _nkVerStart
                bw.Write(StringToBytes(_nkVerText))
            End If


            If Not _nkDateStart = -1 Then
                ' The stored date is one day before the chosen date, so 1 March 2008 is written as
                ' 2008, 2, 29.
                Dim dt As DateTime = _nkRomDate.AddDays(-1)

                Dim dd As Byte = dt.Day
                Dim mm As Byte = dt.Month
                Dim yy As UInt16 = dt.Year

                bw.BaseStream.Position = _nkDateStart
                bw.Write(yy)
                bw.Write(mm)
                bw.BaseStream.Position = _nkDateStart + 6
                bw.Write(dd)
            End If

        End If

        Finally
        bw.Close()
        fs.Close()
        End Try
        bw = Nothing
        fs = Nothing
    End Sub

    ''' <summary>
    ''' Writes the ROM header back into the original image at the offset where it was found.
    ''' </summary>
    Friend Sub WriteHeader()
        If _xipFileNameOriginal <> "" Then
            Dim fs As FileStream = File.Open(_xipFileNameOriginal, FileMode.Open, FileAccess.ReadWrite)
            Dim bw As New BinaryWriter(fs)
            bw.BaseStream.Position = _hdrOffset
            _romHDR.Write(bw)
            bw.Close()
            fs.Close()
            bw = Nothing
            fs = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Resizes an image file in place: it is cut to physLast - physFirst bytes and then zero-padded
    ''' up to RAMStart - physFirst, or left at the cut length when ToRamStart is False.
    ''' </summary>
    Friend Shared Sub NormalizeXIP(ByVal fileName As String, Optional ByVal ToRamStart As Boolean = True)
        Dim fInfo As New FileInfo(fileName)
        Dim fsize As Int64 = fInfo.Length
        Dim FileName2 As String = Path.Combine(Path.GetDirectoryName(fileName), "xip.tmp")
        Dim cutLength As UInt32
        Dim padLength As UInt32

        Dim xInfo As XipClass = Read(fileName)
        ' Example: physFirst &H80000000, physLast &H80600000 and RAMStart &H80800000 give a cut of
        ' &H600000 bytes and a target of &H800000.
        cutLength = xInfo.HDR.physLast - xInfo.HDR.physFirst
        padLength = cutLength

        If ToRamStart Then
            padLength = xInfo.HDR.RAMStart - xInfo.HDR.physFirst
        End If

        xInfo = Nothing

        ' A long enough file is copied up to the cut length into xip.tmp beside it, which then
        ' replaces the original.
        If fsize >= cutLength Then
            Dim fs As FileStream = File.OpenRead(fileName)
            ExtractData(0, fs, cutLength, FileName2)
            fs.Close()
            fs = Nothing
            RemoveFile(fileName)
            My.Computer.FileSystem.RenameFile(FileName2, Path.GetFileName(fileName))
            ' fsize now holds the number of zero bytes to append; with the example values,
            ' &H200000.
            fsize = padLength - cutLength
        Else
            fsize = padLength - fsize
        End If

        'append some bytes
        Dim outstream As FileStream = File.Open(fileName, FileMode.Open, FileAccess.ReadWrite)
        ' Zeros are added at the end; a zero or negative count appends nothing.
        outstream.Position = outstream.Length
        For idx As Int64 = 1 To fsize
            outstream.WriteByte(0)
        Next
        outstream.Flush()
        outstream.Close()
        outstream = Nothing
    End Sub

    ''' <summary>
    ''' Runs the bundled tool on fileName inside its own folder and returns the tool's exit code. On
    ''' success the result is renamed to CompressedFileName and can have SrpxHdr written over its
    ''' start.
    ''' </summary>
    Friend Shared Function Compress(ByVal fileName As String, Optional ByVal ToolPath As String = "", Optional ByVal SrpxHdr() As Byte = Nothing, _
                       Optional ByVal CompressedFileName As String = "xip_cmp.bin") As Int32
        Dim xipto As String
        Dim res As Int32
        Dim savedDir As String = CurDir()
        Dim dir As String
        Dim mcTPath As String = ToolPath

        dir = Path.GetDirectoryName(fileName)

        If mcTPath = "" Then mcTPath = dir

        xipto = CompressedFileName
        ExtractResource(My.Resources.XIP2SRPX, "XIP2SRPX.exe", dir)
        ExtractResource(My.Resources.cecompr_nt, "cecompr_nt.dll", dir)

        My.Computer.FileSystem.CurrentDirectory = dir
        ' The bundled tool reads the file named in its argument from that folder and writes
        ' <name>.xiporg next to it. The current directory is switched because the tool works
        ' relative to it, and it is restored on every path.
        res = Execute(Path.Combine(dir, "XIP2SRPX.exe"), Path.GetFileName(fileName), dir, False, "log.txt")
        ' The extracted tool files are deleted only on success; after a failure they stay in the
        ' folder next to the image.
        If res = 0 Then
            My.Computer.FileSystem.CurrentDirectory = savedDir
            If File.Exists(Path.Combine(dir, xipto)) Then
                File.Delete(Path.Combine(dir, xipto))
            End If
            ' A file already named CompressedFileName was deleted just before, so the rename
            ' cannot collide with it.
            My.Computer.FileSystem.RenameFile(Path.Combine(dir, Path.GetFileName(fileName) & ".xiporg"), xipto)

            ' The header bytes are written at offset 0 of the compressed file.
            If SrpxHdr IsNot Nothing Then
                WriteBytesToFile(Path.Combine(dir, xipto), SrpxHdr, 0)
            End If

            If File.Exists(Path.Combine(dir, "XIP2SRPX.exe")) Then
                File.Delete(Path.Combine(dir, "XIP2SRPX.exe"))
            End If
            If File.Exists(Path.Combine(dir, "cecompr_nt.dll")) Then
                File.Delete(Path.Combine(dir, "cecompr_nt.dll"))
            End If
        End If

        My.Computer.FileSystem.CurrentDirectory = savedDir
        Return res
    End Function

    ''' <summary>
    ''' Collects every known region of the image as address, size and label entries, plus zero-size
    ''' boundary markers, then writes the checked map as UTF-16 text to folderName.
    ''' </summary>
    Friend Sub WriteMap(ByVal folderName As String, Optional ByVal mFileName As String = "")
        Dim fileName As String = "Map.txt"

        If mFileName <> "" Then fileName = mFileName

        Dim mm As New MemoryMap

        mm.Add(New MapEntry(_romHDR.physFirst, _partHDR.Size, _partHDR.ToString, False))
        mm.Add(New MapEntry(_hdrAddress, _romHDR.Size, _romHDR.ToString, False))
        For Each mi As ModuleInfoStructure In _modules.Values
            With mi.modInfo
                ' The virtual size is rounded to 4096; slot 0 modules are rounded to 65536 unless
                ' the setting to show slot 0 holes is on.
                Dim size As UInt32 = RoundAddr(.e32_rom.e32_vsize, 4096, True)
                If .Slot = "0" And Not Settings.RelocEngine.ShowS0Holes Then
                    size = RoundAddr(size, 65536, True)
                End If
                ' A virtual range is listed only when its base is not a physical ROM address and
                ' is not &H10000.
                If Not _romHDR.isPhysical(.e32_rom.e32_vbase) And Not .e32_rom.e32_vbase = 65536 Then
                    mm.Add(New MapEntry(.e32_rom.e32_vbase, size, String.Format("Virtual base address of {0}", .Name), False))
                End If

                For i As Int32 = 0 To .e32_rom.e32_objcnt - 1
                    If Not .o32_rom(i).o32_psize = 0 And Not .o32_rom(i).o32_dataptr = 0 And _romHDR.isPhysical(.o32_rom(i).o32_dataptr) Then
                        mm.Add(New MapEntry(.o32_rom(i).o32_dataptr, .o32_rom(i).o32_psize, .o32_rom(i).ToText(False), False))
                    End If
                    ' Real addresses of sections are listed only for modules that are not IsLow,
                    ' and only when they fall in the DLL or RAM range.
                    If Not .IsLow Then
                        If _romHDR.isDll(.o32_rom(i).o32_realaddr) Or _romHDR.isRam(.o32_rom(i).o32_realaddr) Then
                            mm.Add(New MapEntry(.o32_rom(i).o32_realaddr, RoundAddr(.o32_rom(i).o32_vsize, 4096, True), .o32_rom(i).ToText(True), False))
                        End If
                    End If
                Next

                mm.Add(New MapEntry(mi.TOCEntry.E32Offset, .e32_rom.Size, .e32_rom.ToString, False))
                ' The o32 table takes 24 bytes per section, so a module with 5 sections covers 120
                ' bytes.
                mm.Add(New MapEntry(mi.TOCEntry.O32Offset, CUInt(.e32_rom.e32_objcnt * 24), "o32 struct " & .Name, False))
                mm.Add(New MapEntry(mi.TOCEntry.physOffset, mi.TOCEntry.Size, mi.TOCEntry.ToText(mi.TOCEntry.Number), False))
                mm.Add(New MapEntry(mi.TOCEntry.NameOffset, RoundAddr(.Name.Length + 1, 4, True), "modname " & .Name, False))
            End With
        Next
        For Each fi As FileEntryClass In _files
            mm.Add(New MapEntry(fi.LoadOffset, RoundAddr(fi.CompressFileSize, 4, True), "filedata " & fi.FileName, False))
            mm.Add(New MapEntry(fi.physOffset, fi.Size, fi.ToText(fi.Number), False))
            mm.Add(New MapEntry(fi.FileNameOffset, RoundAddr(fi.FileName.Length + 1, 4, True), "filename " & fi.FileName, False))

        Next
        For i As Int32 = 0 To _copyEntries.Count - 1
            ' Copy entries are laid out back to back from CopyOffset, so entry i starts at
            ' CopyOffset + Size * i.
            mm.Add(New MapEntry(_romHDR.CopyOffset + _copyEntries(i).Size * i, _copyEntries(i).Size, _copyEntries(i).ToString, False))
        Next

        ' Zero-size entries with the last argument True act as labels for boundary addresses in
        ' the map.
        mm.Add(New MapEntry(dllFirstLo, 0, vbCrLf & "DLL First Low", True))
        mm.Add(New MapEntry(dllFirstHi, 0, "DLL First High", True))
        mm.Add(New MapEntry(_romHDR.dllLast, 0, "DLL Last" & vbCrLf, True))
        mm.Add(New MapEntry(_romHDR.physFirst, 0, vbCrLf & "START: First physical address", True))
        mm.Add(New MapEntry(_romHDR.physLast, 0, "END: Last physical address" & vbCrLf, True))
        mm.Add(New MapEntry(_romHDR.RAMStart, 0, vbCrLf & "START: RAM", True))
        mm.Add(New MapEntry(_romHDR.RAMFree, 0, "RAM Free", True))
        mm.Add(New MapEntry(_romHDR.RAMEnd, 0, "END:   RAM" & vbCrLf, True))
        ' CheckMap runs once, after all entries are added and before the text is built.
        mm.CheckMap()

        File.WriteAllText(Path.Combine(folderName, fileName), mm.ToString, New UnicodeEncoding())
        mm = Nothing
    End Sub
End Class
