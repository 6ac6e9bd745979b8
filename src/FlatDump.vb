' Reads a folder of device manifest (.dsm) files into DeviceManifest objects, sorts them into
' system and OEM groups by certificate issuer, and can then move each package's files into SYS or
' OEM subfolders. ReadFlatDump resets all shared state first, so the missed list, the manifests,
' the certificate collections, mainParams and Warnings reflect only the latest call. The indexers,
' SearchPackage and MainOemCertificate read the _manifests list that ReadFlatDump fills, so they
' give useful results only after it has run. Most problems that do not stop reading are collected
' in the missed list or the Warnings text rather than thrown.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates

Public Class FlatDump
    ''' <summary>
    ''' Platform values taken from package names and versions. An empty string means the matching
    ''' package was not found. DsmMissedFlag is only ever reset to False here.
    ''' </summary>
    Structure DumpParamsType
        Dim OsVersion As String
        Dim NetCfVersion As String
        Dim DPI As String
        Dim LangId As String
        Dim ResH As String
        Dim ResV As String
        Dim DsmMissedFlag As Boolean
    End Structure

    ''' <summary>
    ''' Per-package text about rejected package names and missing modules or files. It is appended
    ''' to during the export step of ReadFlatDump.
    ''' </summary>
    Private _warnings As String = ""
    ''' <summary>
    ''' Names of .dsm files that are listed but absent, .dsm files that failed to parse (with the
    ''' error message), and DefaultCerts.dat when it is absent.
    ''' </summary>
    Private _dsmmissed As New List(Of String)
    Private _manifests As New List(Of DeviceManifest)

    ''' <summary>
    ''' Certificates read from DefaultCerts.dat. The collection is emptied completely if any
    ''' certificate in that file fails to parse.
    ''' </summary>
    Public dsmDefCerts As New X509CertificateCollection
    ''' <summary>
    ''' dsmSysCerts and dsmOemCerts hold distinct certificates, checked by IndexOf, from
    ''' system-classified and OEM-classified packages respectively.
    ''' </summary>
    Public dsmSysCerts As New X509CertificateCollection
    Public dsmOemCerts As New X509CertificateCollection

    Private vParams As DumpParamsType

    ReadOnly Property mainParams() As DumpParamsType
        Get
            Return vParams
        End Get
    End Property

    ''' <summary>
    ''' Default indexer, so an instance can be indexed directly to get an entry of the missed list.
    ''' The index must be between 0 and MissedCount - 1.
    ''' </summary>
    Default ReadOnly Property Missed(ByVal index As Integer) As String
        Get
            Return _dsmmissed.Item(index)
        End Get
    End Property

    ReadOnly Property MissedCount() As Integer
        Get
            Return _dsmmissed.Count
        End Get
    End Property

    ReadOnly Property Manifest(ByVal index As Integer) As DeviceManifest
        Get
            Return _manifests.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' Linear search that compares the ToString text of each GuidPackage with GuidStr by
    ''' case-sensitive equality, so the caller must pass the same text format. Returns the first
    ''' match, or Nothing when none matches.
    ''' </summary>
    ReadOnly Property Manifest(ByVal GuidStr As String) As DeviceManifest
        Get
            Dim dsm As DeviceManifest
            For Each dsm In _manifests
                If dsm.GuidPackage.ToString = GuidStr Then
                    Return dsm
                End If
            Next
            Return Nothing
        End Get
    End Property

    ReadOnly Property ManifestCount() As Integer
        Get
            Return _manifests.Count
        End Get
    End Property

    ''' <summary>
    ''' Picks the OEM certificate contained in the most manifests, system packages included, with
    ''' ties going to the earlier certificate. Counts 2, 3, 3 select index 1. If no manifest
    ''' contains any of them, index 0 is returned. Needs at least one OEM certificate.
    ''' </summary>
    ReadOnly Property MainOemCertificate() As X509Certificate
        Get
            Dim j, y, SelectedCertIndex, SelectedCertCount As Integer
            SelectedCertCount = 0
            SelectedCertIndex = 0
            j = 0
            For y = 0 To dsmOemCerts.Count - 1
                j = 0
                For Each dsm As DeviceManifest In _manifests
                    If dsm.Certificates.Contains(dsmOemCerts.Item(y)) Then
                        j += 1
                    End If
                Next
                If j > SelectedCertCount Then
                    SelectedCertCount = j
                    SelectedCertIndex = y
                End If
            Next
            Return dsmOemCerts.Item(SelectedCertIndex)
        End Get
    End Property

    ReadOnly Property Warnings() As String
        Get
            Return _warnings
        End Get
    End Property

    ''' <summary>
    ''' Runs in order: reset state, build the list of .dsm paths, parse each one, load default
    ''' certificates, derive mainParams and classify packages. When MakePackages is True it then
    ''' moves files into SYS and OEM folders and writes OEM.cer. It raises its own exception only
    ''' when packages.sof is required but missing or empty.
    ''' </summary>
    Sub ReadFlatDump(ByVal DumpPath As String, Optional ByVal UsePackagesSof As Boolean = True, Optional ByVal MakePackages As Boolean = False, Optional ByVal PackagesPath As String = "", Optional ByVal CreateCertsFolder As Boolean = False, Optional ByVal CreateOptionXml As Boolean = False, Optional ByVal NewMethod As Boolean = False, Optional ByVal OemCertAll As Boolean = False)
        Dim TestString As String = ""
        Dim buf(15) As Byte
        Dim pkgFile As String = Path.Combine(DumpPath, "packages.sof")
        Dim dsmList As New List(Of String)
        Dim i, j, k As Integer
        Dim dsmPath As String
        Dim sdpi As String
        Dim dsmPkgSize As UInt32

        ' Clearing here keeps a second call from mixing its results with the previous dump.
        _warnings = ""
        _dsmmissed.Clear()
        _manifests.Clear()
        dsmDefCerts.Clear()
        dsmSysCerts.Clear()
        dsmOemCerts.Clear()

        ' packages.sof is read as consecutive 16-byte GUIDs, each naming a <guid>.dsm file in
        ' DumpPath.
        If UsePackagesSof Then
            ' Читаем список файлов dsm из Packages.sof
            If Not File.Exists(pkgFile) Then
                ' Jumps to cstart at the end of the method, which throws with this message, so
                ' nothing below runs.
                TestString = "Не найден файл packages.sof"
                GoTo cstart
            End If

            Dim fs As FileStream = File.OpenRead(pkgFile)
            dsmPkgSize = fs.Length
            If dsmPkgSize = 0 Then
                fs.Close()
                TestString = "Размер packages.sof = 0 байт"
                GoTo cstart
            End If
            Dim binRead As BinaryReader = New BinaryReader(fs)
            Dim dsmFile As String

            ' Integer division drops a trailing partial record: a 40-byte file yields two GUIDs
            ' and its last 8 bytes are ignored.
            For i = 0 To (dsmPkgSize \ 16) - 1
                buf = binRead.ReadBytes(16)
                ' Guid.ToString gives lowercase hyphenated text, so the file is looked up under
                ' that text plus .dsm.
                Dim guidPackageStr = New Guid(buf).ToString
                dsmFile = guidPackageStr & ".dsm"
                If File.Exists(Path.Combine(DumpPath, dsmFile)) Then
                    dsmList.Add(Path.Combine(DumpPath, dsmFile))
                Else
                    _dsmmissed.Add(dsmFile)
                End If
            Next
            binRead.Close()
        Else
            ' Собираем список файлов dsm из Папки
            Dim dsmfiles As String()
            ' Without packages.sof, every .dsm directly in DumpPath is taken, in the order
            ' GetFiles returns them.
            dsmfiles = Directory.GetFiles(DumpPath, "*.dsm", SearchOption.TopDirectoryOnly)
            For i = 0 To dsmfiles.Length - 1
                dsmList.Add(dsmfiles(i))
            Next
        End If
        ' Читаем файлы DSM 
        For i = 0 To dsmList.Count - 1
            ' DoEvents lets the host application process pending window messages during the long
            ' read.
            My.Application.DoEvents()
            Dim dsm As New DeviceManifest
            Try
                ' Only PkgException is caught; that file is recorded as missed with its message
                ' and skipped. Other exceptions propagate out of ReadFlatDump.
                dsm = DeviceManifest.Read(dsmList.Item(i))
            Catch y As PkgException
                _dsmmissed.Add(Path.GetFileName(dsmList(i)) & " - " & y.Message)
                Continue For
            End Try
            _manifests.Add(dsm)
        Next

        ' Читаем файл DefaultCerts.dat 
        dsmPath = Path.Combine(DumpPath, "DefaultCerts.dat")
        ' Certificates are read back to back: each pass hands the rest of the file from
        ' pkgPosition to X509Certificate, then advances by the length of that certificate's raw
        ' data.
        If File.Exists(dsmPath) Then
            Dim fs As FileStream = File.OpenRead(dsmPath)
            Dim pkgPosition As UInt32 = 0
            Dim c As X509Certificate
            Dim cb() As Byte
            i = 0
            Do While pkgPosition < fs.Length
                ReDim cb(fs.Length - pkgPosition - 1)
                fs.Position = pkgPosition
                fs.Read(cb, 0, cb.Length)
                Try
                    c = New X509Certificate(cb)
                    dsmDefCerts.Add(c)
                    pkgPosition = pkgPosition + c.GetRawCertData.Length
                Catch x As Exception
                    c = Nothing
                    dsmDefCerts.Clear()
                    Exit Do
                End Try
                c = Nothing
                i += 1
            Loop
            fs.Close()
        Else
            ' A missing DefaultCerts.dat is reported through the missed list, not as an exception.
            _dsmmissed.Add(Path.GetFileName(dsmPath))
        End If

        ' Извлекаем параметры явно или не явно включенных пакетах
        vParams.OsVersion = ""
        vParams.NetCfVersion = ""
        vParams.DPI = ""
        vParams.ResH = ""
        vParams.ResV = ""
        vParams.LangId = ""
        vParams.DsmMissedFlag = False
        Dim sMicrosoftStr As String

        ' The OS package must be named exactly OS, ignoring case. The later lookups match by
        ' substring and take the first hit in list order.
        i = SearchPackage("OS")
        If i <> -1 Then
            vParams.OsVersion = Manifest(i).Version.ToString
            sMicrosoftStr = Manifest(i).Certificates.Item(0).Issuer
        End If

        i = SearchPackage("NetCF", True)
        If i <> -1 Then
            vParams.NetCfVersion = Manifest(i).Version.ToString
        End If

        i = SearchPackage("BASE_LANG_", True)
        If i <> -1 Then
            ' Assumes the name starts with BASE_LANG_ (10 characters), so Mid from 11 takes the
            ' next four: BASE_LANG_1234X gives 1234.
            vParams.LangId = Mid(Manifest(i).Name, 11, 4)
        End If

        i = SearchPackage("BASE_DPI_", True)
        If i <> -1 Then
            ' Takes the text after BASE_DPI_ (9 characters) up to the first underscore:
            ' BASE_DPI_192_RESH_480_RESV_640 gives 192, and BASE_DPI_96 gives 96.
            sdpi = Mid(Manifest(i).Name, 10, Len(Manifest(i).Name))
            If InStr(sdpi, "_") > 0 Then
                vParams.DPI = Mid(sdpi, 1, InStr(sdpi, "_") - 1)
            Else
                vParams.DPI = sdpi
            End If
        End If

        ' Relies on the DPI found in the previous step; if none was found, the pattern becomes
        ' BASE_DPI__RESH_.
        i = SearchPackage("BASE_DPI_" & mainParams.DPI & "_RESH_", True)
        If i <> -1 Then
            ' For BASE_DPI_192_RESH_480_RESV_640, sdpi becomes RESH_480_RESV_640, with j = 5 and k
            ' = 9, so ResH is 480. The slice RESV_640 then gives a ResV of 640.
            sdpi = Mid(Manifest(i).Name, InStr(UCase(Manifest(i).Name), "RESH"), Len(Manifest(i).Name))
            j = InStr(sdpi, "_")
            k = InStr(j + 1, sdpi, "_")
            vParams.ResH = Mid(sdpi, j + 1, k - j - 1)
            sdpi = Mid(sdpi, InStr(UCase(sdpi), "RESV"), Len(Manifest(i).Name))
            k = InStr(sdpi, "_")
            vParams.ResV = Mid(sdpi, (k + 1), Len(sdpi))
        End If

        ' A package counts as system when any of its certificates has an issuer containing
        ' "microsoft" but not "oem", ignoring case, and all its certificates then go to
        ' dsmSysCerts. Otherwise they go to dsmOemCerts. CertDamaged packages are non-system and
        ' contribute no certificates.
        For i = 0 To _manifests.Count - 1
            With Manifest(i)
                If .CertDamaged Then
                    _manifests.Item(i).IsSysPackage = False
                Else
                    If .Certificates.Count > 0 Then
                        For j = 0 To .Certificates.Count - 1
                            If .Certificates.Item(j).Issuer.ToLower.Contains("microsoft") And Not .Certificates.Item(j).Issuer.ToLower.Contains("oem") Then
                                ' The labels let the found and not-found cases share the marking
                                ' code. The loop falls through to MicrosoftSignatoryNone when no
                                ' issuer matches.
                                GoTo MicrosoftSignatoryFound
                            End If
                        Next
                        GoTo MicrosoftSignatoryNone
MicrosoftSignatoryFound:
                        _manifests.Item(i).IsSysPackage = True
                        For j = 0 To _manifests.Item(i).Certificates.Count - 1
                            If dsmSysCerts.IndexOf(_manifests.Item(i).Certificates.Item(j)) = -1 Then
                                dsmSysCerts.Add(_manifests.Item(i).Certificates.Item(j))
                            End If
                        Next
                    Else
MicrosoftSignatoryNone:
                        _manifests.Item(i).IsSysPackage = False
                        For j = 0 To _manifests.Item(i).Certificates.Count - 1
                            If dsmOemCerts.IndexOf(_manifests.Item(i).Certificates.Item(j)) = -1 Then
                                dsmOemCerts.Add(_manifests.Item(i).Certificates.Item(j))
                            End If
                        Next
                    End If
                End If
            End With
            ' A package named exactly Metadata (a case-sensitive comparison) is treated as system
            ' whatever its certificates say.
            If Manifest(i).Name = "Metadata" Then
                _manifests.Item(i).IsSysPackage = True
            End If

        Next

        ' Everything below runs only in export mode and moves files out of DumpPath, so the dump
        ' folder is changed by the call.
        If Not MakePackages Then
            Exit Sub
        End If

        Dim ExportPath As String
        ExportPath = DumpPath
        If PackagesPath <> "" Then ExportPath = PackagesPath
        Dim SysDir = Path.Combine(ExportPath, "SYS")
        Dim OemDir = Path.Combine(ExportPath, "OEM")
        If Not Directory.Exists(SysDir) Then Directory.CreateDirectory(SysDir)
        If Not Directory.Exists(OemDir) Then Directory.CreateDirectory(OemDir)
        ' The .ROM and .VM folders, if present, are moved whole under SYS.
        If Directory.Exists(DumpPath & "\.ROM") Then Directory.Move(DumpPath & "\.ROM", SysDir & "\.ROM")
        If Directory.Exists(DumpPath & "\.VM") Then Directory.Move(DumpPath & "\.VM", SysDir & "\.VM")
        Dim PkgPath, CertsPath As String
        Dim fsType As String
        Dim CopyFileResult As String
        For Each Dsm In _manifests
            My.Application.DoEvents()
            CopyFileResult = ""
            If Dsm.IsSysPackage Then
                fsType = "SYS"
            Else
                fsType = "OEM"
            End If
            PkgPath = ExportPath & "\" & fsType & "\" & Dsm.Name
            ' Rejects a package name that would resolve outside the SYS or OEM folder, such as one
            ' containing ..\. The package is skipped with a warning and its files stay in place.
            If Not IsInsideFolder(ExportPath & "\" & fsType, PkgPath) Then
                _warnings = _warnings & Dsm.GuidPackage.ToString & "(" & Dsm.Name & "):" & vbNewLine & "    Недопустимое имя пакета " & Dsm.Name & vbNewLine
                Continue For
            End If
            CertsPath = PkgPath & "\_Certificates"
            If Not Directory.Exists(PkgPath) Then Directory.CreateDirectory(PkgPath)
            For Each Entry As ManifestFileEntry In Dsm.Files
                ' With this flag bit set, the entry is moved as a directory; with the next tested
                ' bit, as a file. Each move needs source and target inside their folders and an
                ' existing source, otherwise a not-found line is added under a header written once
                ' per package.
                If Entry.Flags And 536870912 Then
                    If IsInsideFolder(DumpPath, DumpPath & "\" & Entry.Name) AndAlso IsInsideFolder(PkgPath, PkgPath & "\" & Entry.Name) AndAlso Directory.Exists(DumpPath & "\" & Entry.Name) Then
                        Directory.Move(DumpPath & "\" & Entry.Name, PkgPath & "\" & Entry.Name)
                    Else
                        If CopyFileResult = "" Then
                            CopyFileResult = Dsm.GuidPackage.ToString & "(" & Dsm.Name & "):" & vbNewLine
                        End If
                        CopyFileResult = CopyFileResult & "    Не найден модуль " & Entry.Name & vbNewLine
                    End If
                End If
                My.Application.DoEvents()
                If Entry.Flags And 268435456 Then
                    If IsInsideFolder(DumpPath, DumpPath & "\" & Entry.Name) AndAlso IsInsideFolder(PkgPath, PkgPath & "\" & Entry.Name) AndAlso File.Exists(DumpPath & "\" & Entry.Name) Then
                        File.Move(DumpPath & "\" & Entry.Name, PkgPath & "\" & Entry.Name)
                    Else
                        If CopyFileResult = "" Then
                            CopyFileResult = Dsm.GuidPackage.ToString & "(" & Dsm.Name & "):" & vbNewLine
                        End If
                        CopyFileResult = CopyFileResult & "    Не найден   файл " & Entry.Name & vbNewLine
                    End If
                End If
                My.Application.DoEvents()
            Next
            ' The .dsm itself is moved last into the package folder. File.Move throws if a file of
            ' that name already exists there.
            File.Move(Dsm.FileName, Path.Combine(PkgPath, Path.GetFileName(Dsm.FileName)))
            If CreateCertsFolder Then
                Directory.CreateDirectory(CertsPath)
                For i = 0 To Dsm.Certificates.Count - 1
                    ' Certificates are saved as raw bytes named by position: 0.cer, 1.cer, and so
                    ' on.
                    Dim csFile As FileStream = File.Open(CertsPath & "\" & i & ".cer", FileMode.Create)
                    csFile.Write(Dsm.Certificates(i).GetRawCertData, 0, Dsm.Certificates(i).GetRawCertData.Length)
                    csFile.Flush()
                    csFile.Close()
                Next
            End If
            My.Application.DoEvents()

            If CreateOptionXml Then
                Dim fsTypeName = "OEM"
                If Dsm.IsSysPackage Then fsTypeName = "SYS"
                ' option.xml is built from the package GUID text, its name and its SYS or OEM
                ' group.
                Dim [option] As New DeviceManifestOption(Dsm.GuidPackage.ToString, Dsm.Name, fsTypeName, True, "", "")

                [option].Write(Path.Combine(PkgPath, "option.xml"))
                [option] = Nothing
            End If
            ' A package's lines are added to Warnings only when at least one of its entries was
            ' not found.
            If CopyFileResult <> "" Then
                _warnings = _warnings & CopyFileResult
            End If
        Next
        If dsmOemCerts.Count = 0 Then
            Exit Sub
        End If

        Dim CertPath = Path.Combine(OemDir, "OEM.cer")
        ' OemCertAll writes every OEM certificate's raw bytes, concatenated, into one OEM.cer.
        If OemCertAll Then
            Dim csFile As FileStream = File.Open(CertPath, FileMode.Create)
            For i = 0 To dsmOemCerts.Count - 1
                csFile.Write(dsmOemCerts.Item(i).GetRawCertData, 0, dsmOemCerts.Item(i).GetRawCertData.Length)
            Next
            csFile.Flush()
            csFile.Close()
            csFile = Nothing
        Else
            ' Counts cover non-system packages only, and every occurrence in a certificate list
            ' counts. The highest count wins and ties keep the earlier certificate: counts 0, 2, 2
            ' pick index 1.
            Dim dsmOemCertsIndex As New List(Of Integer)
            For Each c As X509Certificate In dsmOemCerts
                dsmOemCertsIndex.Add(0)
            Next
            For i = 0 To dsmOemCerts.Count - 1
                For Each Dsm In _manifests
                    If Not Dsm.IsSysPackage Then
                        For j = 0 To Dsm.Certificates.Count - 1
                            If Dsm.Certificates.Item(j).Equals(dsmOemCerts.Item(i)) Then
                                dsmOemCertsIndex(i) += 1
                            End If
                        Next
                    End If
                Next
            Next
            Dim MaxCount As Integer = 0
            Dim NewIndex As Integer = -1
            For i = 0 To dsmOemCertsIndex.Count - 1
                If dsmOemCertsIndex.Item(i) > MaxCount Then
                    MaxCount = dsmOemCertsIndex.Item(i)
                    NewIndex = i
                End If
            Next
            ' No OEM certificate appears in any non-system package, so no OEM.cer is written.
            If NewIndex < 0 Then Exit Sub

            Dim csFile As FileStream = File.Open(CertPath, FileMode.Create)
            csFile.Write(dsmOemCerts.Item(NewIndex).GetRawCertData, 0, dsmOemCerts.Item(NewIndex).GetRawCertData.Length)
            csFile.Flush()
            csFile.Close()
            csFile = Nothing
        End If
        Exit Sub
' Reached only through the GoTo statements for packages.sof problems; the normal path leaves at
' the Exit Sub above.
cstart:
        Throw New Exception(TestString)
    End Sub

    ''' <summary>
    ''' True only when target resolves to a full path strictly below baseDir, ignoring case. Base
    ''' C:\out\SYS becomes the prefix C:\out\SYS\, so C:\out\SYS\A passes while C:\out\SYS and
    ''' C:\out\SYSX fail. An empty baseDir means the current directory.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseDir As String, ByVal target As String) As Boolean
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseDir), ".", baseDir.Replace("\"c, Path.DirectorySeparatorChar))).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(target.Replace("\"c, Path.DirectorySeparatorChar))
        Return fullPath.Length > basePath.Length AndAlso fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the index of the first manifest whose name equals pName, or contains it when
    ''' SearchPart is set, ignoring case either way. Returns -1 when nothing matches or the list is
    ''' empty. The index suits the Manifest(Integer) property.
    ''' </summary>
    Function SearchPackage(ByVal pName As String, Optional ByVal SearchPart As Boolean = False) As Integer
        Dim i As Integer = -1

        If _manifests.Count <> 0 Then
            For i = 0 To _manifests.Count - 1
                If Not SearchPart Then ' Точное совпадение
                    If pName.ToUpper <> UCase(Me.Manifest(i).Name) Then
                        GoTo cont0
                    End If
                Else ' Поиск подстроки
                    If InStr(UCase(Me.Manifest(i).Name), pName.ToUpper) <= 0 Then
                        GoTo cont0
                    End If
                End If
                GoTo cok
cont0:
            Next
        End If
        Return -1
cok:
        Return i
    End Function

End Class
