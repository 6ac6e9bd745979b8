' Builds, edits, reads and writes a binary device manifest. The manifest is laid out as a header
' of counts, offsets, flags, platform values, three versions and two GUIDs, followed by file
' entries, dependent entries, shadow GUIDs, concatenated certificate bytes, the package name and a
' table of file names. Entries live in ArrayLists and an X509CertificateCollection, and the add
' and delete methods for files, dependents and shadows refresh the matching header count. Write
' recomputes every count and offset, lays the sections out in that order and patches the
' certificate offset afterwards. Read parses the same layout after checking that each section lies
' inside the given length, while CreateForPackage and the Sync methods fill the file list from a
' folder, treating a directory holding imageinfo.bin as a module and top-level files as plain
' files.
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Security

''' <summary>
'''	DeviceManifest.
''' </summary>
Partial Public Class DeviceManifest
    ''' <summary>
    ''' Init must run first because every list, the certificate collection and the header's size,
    ''' file-list offset and default flags are created there. A manifest made this way has no name,
    ''' and Write reads _name.Length, so Name must be set before Write.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub
    ''' <summary>
    ''' Init runs before the name is set, so the default state is kept and only the package name is
    ''' filled in; CreateForPackage uses this overload with the folder's last path segment.
    ''' </summary>
    Public Sub New(ByVal manifestName As String)
        Init()
        _name = manifestName
    End Sub

    ' Members
    Private _certBytes As Byte()
    Private _certPaths As CertPaths = Nothing
    ''' <summary>
    ''' Holds DependentEntry values; _shadowEntries holds Guid values, and their counts are mirrored
    ''' in dwDependentCount and dwShadowCount of _theHeader.
    ''' </summary>
    Private _dependentEntries As ArrayList
    ''' <summary>
    ''' Ordered list of ManifestFileEntry; Write emits entries and their names in this order, and
    ''' Read keeps the order found in the file.
    ''' </summary>
    Private _fileEntries As ArrayList
    ''' <summary>
    ''' Full path last read from or written to; it is set only by Read and Write.
    ''' </summary>
    Private _fileName As String
    ''' <summary>
    ''' The three VersionInfo fields are copied into the header's PackageVersion, PrevPkgVersion and
    ''' InterfaceVersion only at the start of Write, and are rebuilt from the header at the end of
    ''' Read.
    ''' </summary>
    Private _interfaceVersionInfo As New VersionInfo
    Private _name As String
    Private _packageVersionInfo As New VersionInfo
    Private _shadowEntries As ArrayList
    Private _targetPackageVersionInfo As New VersionInfo
    ''' <summary>
    ''' Header image whose counts and offsets are refreshed by the entry methods and fully
    ''' recomputed by Write; the flag, processor, platform, OS version and GUID properties read and
    ''' write its fields directly.
    ''' </summary>
    Private _theHeader As DeviceManifestHeader
    ''' <summary>
    ''' Certificates in the order they were added; _certBytes is rebuilt from this collection by
    ''' concatenating each certificate's raw data.
    ''' </summary>
    Private _certCollection As X509CertificateCollection

    ''' <summary>
    ''' Exposes bit value 2 of dwPackageFlags. Init sets the flags to 2, so a new manifest starts
    ''' with Canonical True, and the setter changes only that bit.
    ''' </summary>
    Public Property Canonical() As Boolean
        Get
            Return CBool(_theHeader.dwPackageFlags And 2UI)
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                _theHeader.dwPackageFlags = _theHeader.dwPackageFlags Or 2UI
            Else
                _theHeader.dwPackageFlags = _theHeader.dwPackageFlags And (Not 2UI)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a copy and the setter stores a copy, so callers cannot change the stored
    ''' array in place, and the setter ignores Nothing. Write rebuilds these bytes from the
    ''' certificate collection through InitCertBytes, which replaces anything set here, or clears it
    ''' when the collection is empty.
    ''' </summary>
    Public Property CertBytes() As Byte()
        Get
            Dim returnVal() As Byte = Nothing
            If _certBytes Is Nothing Then Return returnVal

            Return CType(Me._certBytes.Clone(), Byte())
        End Get
        Set(ByVal newValue() As Byte)
            If newValue IsNot Nothing Then Me._certBytes = CType(newValue.Clone(), Byte())
        End Set
    End Property
    Public Property CertPaths() As CertPaths
        Get
            Return Me._certPaths
        End Get
        Set(ByVal Value As CertPaths)
            Me._certPaths = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by Read when the certificate block cannot be fully parsed; the raw bytes stay in
    ''' _certBytes, and the certificates parsed before the failure stay in the collection.
    ''' </summary>
    Private _certDamaged As Boolean
    Public Property CertDamaged() As Boolean
        Get
            Return _certDamaged
        End Get
        Set(ByVal value As Boolean)
            _certDamaged = value
        End Set
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return _fileName
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so entries added or removed through it skip the dwFileCount update
    ''' done by AddFile and DeleteFileEntry; Write recounts before saving.
    ''' </summary>
    Public Property Files() As ArrayList
        Get
            Return _fileEntries
        End Get
        Set(ByVal fValue As ArrayList)
            Me._fileEntries = fValue
        End Set
    End Property

    ''' <summary>
    ''' Whole dwPackageFlags word, including the bit that Canonical manages.
    ''' </summary>
    Public Property Flags() As UInteger
        Get
            Return _theHeader.dwPackageFlags
        End Get
        Set(ByVal Value As UInteger)
            _theHeader.dwPackageFlags = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list itself; Write recounts dependents from it, so direct changes are saved
    ''' even though dwDependentCount is not updated here.
    ''' </summary>
    Public Property getDependentEntries() As ArrayList
        Get
            Dim arl As ArrayList = _dependentEntries
            Return arl
        End Get
        Set(ByVal depEntries As ArrayList)
            Me._dependentEntries = depEntries
        End Set
    End Property
    ''' <summary>
    ''' Same live-list behaviour as getDependentEntries, for the shadow GUID list.
    ''' </summary>
    Public Property getShadowEntries() As ArrayList
        Get
            Return _shadowEntries
        End Get
        Set(ByVal shEntries As ArrayList)
            Me._shadowEntries = shEntries
        End Set
    End Property
    ''' <summary>
    ''' GuidPackage and GuidInterface are the two values Equals compares, and GuidPackage also forms
    ''' the default file name in Write.
    ''' </summary>
    Public Property GuidInterface() As Guid
        Get
            Return _theHeader.InterfaceGuid
        End Get
        Set(ByVal iValue As Guid)
            _theHeader.InterfaceGuid = iValue
        End Set
    End Property
    Public Property GuidPackage() As Guid
        Get
            Return _theHeader.PackageGuid
        End Get
        Set(ByVal iValue As Guid)
            _theHeader.PackageGuid = iValue
        End Set
    End Property
    Public Property InterfaceVersion() As VersionInfo
        Get
            Return _interfaceVersionInfo
        End Get
        Set(ByVal iValue As VersionInfo)
            _interfaceVersionInfo = iValue
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal nValue As String)
            Me._name = nValue
        End Set
    End Property
    ''' <summary>
    ''' Backed by _targetPackageVersionInfo, which Write stores as the header's PrevPkgVersion.
    ''' </summary>
    Public Property PreviousVersion() As VersionInfo
        Get
            Return _targetPackageVersionInfo
        End Get
        Set(ByVal nValue As VersionInfo)
            Me._targetPackageVersionInfo = nValue
        End Set
    End Property
    Public Property Version() As VersionInfo
        Get
            Dim VI As VersionInfo = _packageVersionInfo
            Return VI
        End Get
        Set(ByVal vValue As VersionInfo)
            Me._packageVersionInfo = vValue
        End Set
    End Property
    ''' <summary>
    ''' Stored straight into dwProcessorID; CPUIdentifierToString turns the known values into names.
    ''' </summary>
    Public Property CPUIdentifier() As UInteger
        Get
            Return _theHeader.dwProcessorID
        End Get
        Set(ByVal pValue As UInteger)
            _theHeader.dwProcessorID = pValue
        End Set
    End Property
    Public Property PlatformID() As UInteger
        Get
            Return _theHeader.dwPlatformID
        End Get
        Set(ByVal pValue As UInteger)
            _theHeader.dwPlatformID = pValue
        End Set
    End Property
    ''' <summary>
    ''' Assigning a header replaces its counts and offsets too. Write overwrites the counts, every
    ''' section offset and the three versions, so only fields such as dwStructSize, the flags,
    ''' processor, OS version, platform and GUIDs of an assigned header reach the file.
    ''' </summary>
    Public Property Header() As DeviceManifestHeader
        Get
            Dim H As DeviceManifestHeader = _theHeader
            Return H
        End Get
        Set(ByVal hValue As DeviceManifestHeader)
            _theHeader = hValue
        End Set
    End Property
    ''' <summary>
    ''' Returns the live collection; adding to it directly leaves _certBytes unchanged until Write
    ''' calls InitCertBytes.
    ''' </summary>
    Public ReadOnly Property Certificates() As X509CertificateCollection
        Get
            Return Me._certCollection
        End Get
    End Property

    Private _isSysPackage As Boolean
    Public Property IsSysPackage() As Boolean
        Get
            Return Me._isSysPackage
        End Get
        Set(ByVal sValue As Boolean)
            Me._isSysPackage = sValue
        End Set
    End Property
    Public Property OSVersion() As UInteger
        Get
            Return _theHeader.dwOSVersion
        End Get
        Set(ByVal iValue As UInteger)
            _theHeader.dwOSVersion = iValue
        End Set
    End Property

    ' File Operations
    Public Sub AddFile(ByVal mFileEntry As ManifestFileEntry, Optional ByVal SortFileList As Boolean = True)
        ' A fresh entry is built from the name, flags, ExeBase and FileSize only, so the caller's
        ' object is never stored and its NameOffset is not carried over; Write assigns name
        ' offsets anyway.
        Dim newMFE As New ManifestFileEntry(mFileEntry.Name, mFileEntry.Flags)
        newMFE.ExeBase = mFileEntry.ExeBase
        newMFE.FileSize = mFileEntry.FileSize

        ' Removes the first existing entry with the same name, compared case-insensitively, so
        ' adding a name that is already present replaces it instead of duplicating it.
        DeleteFileEntry(mFileEntry.Name)

        ' With sorting on, the list is rebuilt in SortedList order keyed by upper-case name; for
        ' example b.dll, A.EXE and c.txt end up as A.EXE, b.dll, c.txt. SortedList.Add throws on a
        ' repeated key, so two other entries whose names differ only by case make this throw.
        If SortFileList Then
            Dim MFC As New SortedList(Of String, ManifestFileEntry)
            For Each mFE As ManifestFileEntry In Me._fileEntries
                ' The name test skips any further entry with the new name, so only the new copy is
                ' keyed under it.
                If mFE.Name.ToUpper <> mFileEntry.Name.ToUpper Then MFC.Add(mFE.Name.ToUpper, mFE)
            Next
            MFC.Add(newMFE.Name.ToUpper, newMFE)
            Me._fileEntries.Clear()
            For Each s As String In MFC.Keys
                newMFE = MFC.Item(s)
                Me._fileEntries.Add(newMFE)
            Next
        Else
            ' Without sorting, the new entry goes to the end and the current order of the list is
            ' kept.
            _fileEntries.Add(newMFE)
        End If
        ' dwFileCount is kept equal to the list size after every change.
        _theHeader.dwFileCount = CType(_fileEntries.Count, UInteger)
    End Sub
    ''' <summary>
    ''' Builds an entry from raw values and passes it to the entry overload, which copies it again.
    ''' </summary>
    Public Sub AddFile(ByVal name As String, ByVal flags As UInteger, ByVal exeBase As UInt32, ByVal fileSize As UInt32, Optional ByVal SortFileList As Boolean = True)
        Dim mEntry As New ManifestFileEntry(name, flags)
        mEntry.ExeBase = exeBase
        mEntry.FileSize = fileSize
        AddFile(mEntry, SortFileList)
    End Sub
    ''' <summary>
    ''' Only the file-name part of the path is stored, and the entry is measured on disk:
    ''' TYPEFLAG_FILE, plus TYPEFLAG_S and TYPEFLAG_H when the file carries the System or Hidden
    ''' attribute.
    ''' </summary>
    Public Sub AddFile(ByVal FilePath As String, Optional ByVal SortFileList As Boolean = True)
        If Not File.Exists(FilePath) Then Throw New PkgException("Файл не найден - " & FilePath, PkgExceptionCodesEnum.FileNotFound)
        'проверка файла

        Dim fiflags As FileFlagsEnum = FileFlagsEnum.TYPEFLAG_FILE

        Dim fi As New FileInfo(FilePath)
        If (fi.Attributes And IO.FileAttributes.System) > 0 Then fiflags = fiflags Or FileFlagsEnum.TYPEFLAG_S
        If (fi.Attributes And IO.FileAttributes.Hidden) > 0 Then fiflags = fiflags Or FileFlagsEnum.TYPEFLAG_H

        Dim newFile As ManifestFileEntry
        newFile = New ManifestFileEntry(Path.GetFileName(FilePath), fiflags)
        ' The Long length is converted to UInteger, the width of the size field that Write emits.
        newFile.FileSize = CType(fi.Length, UInteger)
        ' Plain files get ExeBase 0; only AddModule sets a load base.
        newFile.ExeBase = 0
        AddFile(newFile, SortFileList)

    End Sub
    ''' <summary>
    ''' FolderPath is a module directory. Its entry is named after the directory, and its size and
    ''' flags come from the module image returned by PEmoduleImage.Read.
    ''' </summary>
    Public Sub AddModule(ByVal FolderPath As String, Optional ByVal SortFileList As Boolean = True)
        Dim imageinfoPath As String = Path.Combine(FolderPath, "imageinfo.bin")

        Dim flags As FileFlagsEnum = FileFlagsEnum.TYPEFLAG_MODULE

        Try
            '1. Open the module's imageinfo file
            Dim mod1 As PEmoduleImage = PEmoduleImage.Read(FolderPath, False, False)

            '2. Set the "S" and "H" attributes based on the matching directory entry's attributes
            If (mod1.FileAttributes And IO.FileAttributes.System) > 0 Then flags = flags Or FileFlagsEnum.TYPEFLAG_S
            If (mod1.FileAttributes And IO.FileAttributes.Hidden) > 0 Then flags = flags Or FileFlagsEnum.TYPEFLAG_H

            '3. Set the low flag on this module if its low flag is set
            If mod1.IsLow Then flags = flags Or FileFlagsEnum.TYPEFLAG_L


            Dim newModule As New ManifestFileEntry(Path.GetFileName(FolderPath), flags)
            ' The size is the module image's total size, not the size of the directory or of
            ' imageinfo.bin.
            newModule.FileSize = mod1.getImageTotalSize()
            If (mod1.IsLibrary) Then
                newModule.ExeBase = &H10000000UI
            Else
                newModule.ExeBase = &H10000UI
            End If
            AddFile(newModule, SortFileList)

        Catch ex As PEmoduleException
            ' Only PEmoduleException becomes a PkgException with code CannotAddModule; other
            ' exceptions from reading the module pass through unchanged.
            Throw New PkgException(ex.Message, PkgExceptionCodesEnum.CannotAddModule)
        End Try

    End Sub

    ''' <summary>
    ''' Exiting right after Remove is needed because a For Each over an ArrayList throws if it
    ''' continues after the list changes; only the first case-insensitive match is removed.
    ''' </summary>
    Public Sub DeleteFileEntry(ByVal FileName As String)
        For Each file As ManifestFileEntry In Me._fileEntries
            If file.Name.ToUpper = FileName.ToUpper Then
                _fileEntries.Remove(file)
                Exit For
            End If
        Next
        ' The count is refreshed even when nothing matched.
        _theHeader.dwFileCount = CType(_fileEntries.Count, UInteger)
    End Sub
    Public Sub DeleteAllFileEntries()
        _fileEntries.Clear()
        _theHeader.dwFileCount = CType(_fileEntries.Count, UInteger)
    End Sub

    ' Add a dependent to the dependent list
    Public Sub AddDependent(ByVal obj As Guid, ByVal version As VersionInfo)
        ' For a GUID already present, the first matching entry is replaced only when
        ' VersionInfo.CompareVersions(version, existing) returns -1; any other result leaves the
        ' list unchanged and returns without adding.
        Dim dep As DependentEntry
        Dim result As Integer

        For result = 0 To _dependentEntries.Count - 1
            dep = CType(_dependentEntries.Item(result), DependentEntry)

            If dep.guid.Equals(obj) Then
                ' The stored version is copied into a VersionInfo so that CompareVersions can
                ' compare it with the new one.
                Dim tempVersion As New VersionInfo(dep.version.Major, dep.version.Minor, dep.version.QFELevel, dep.version.BuildNumber)
                If VersionInfo.CompareVersions(version, tempVersion) = -1 Then
                    'update version to the later one
                    _dependentEntries.RemoveAt(result)
                    _theHeader.dwDependentCount = CType(_dependentEntries.Count, UInteger)
                    Exit For
                Else
                    Exit Sub 'ignore this addition
                End If
            End If
        Next

        Dim newDep As New DependentEntry
        newDep.guid = obj
        ' size records the marshalled size of the entry; Write emits it with each dependent and
        ' uses the same measure to space the dependent section.
        newDep.size = CType(Marshal.SizeOf(newDep), UInteger)
        newDep.version.Major = version.Major
        newDep.version.Minor = version.Minor
        newDep.version.QFELevel = version.QFELevel
        newDep.version.BuildNumber = version.BuildNumber
        ' New and replacing entries are appended, so a replaced dependent moves to the end of the
        ' list.
        result = _dependentEntries.Add(newDep)
        _theHeader.dwDependentCount = CType(_dependentEntries.Count, UInteger)
    End Sub

    ''' <summary>
    ''' depGuid is matched case-insensitively against Guid.ToString, which yields the hyphenated
    ''' 32-digit form, and only the first match is removed. An empty string clears every dependent,
    ''' the same as DeleteAllDependent.
    ''' </summary>
    Public Sub DeleteDependent(Optional ByVal depGuid As String = "")
        Dim dep As DependentEntry
        If depGuid <> "" Then
            For Each dep In _dependentEntries
                If dep.guid.ToString.ToLower = depGuid.ToLower Then
                    ' ArrayList.Remove takes out the first element equal to the matched value, and
                    ' Exit For stops the enumeration before it meets the changed list.
                    _dependentEntries.Remove(dep)
                    Exit For
                End If
            Next
        Else
            _dependentEntries.Clear()
        End If
        _theHeader.dwDependentCount = CType(_dependentEntries.Count, UInteger)
    End Sub
    Public Sub DeleteAllDependent()
        _dependentEntries.Clear()
        _theHeader.dwDependentCount = CType(_dependentEntries.Count, UInteger)
    End Sub

    ' Add a guid to the shadow list
    Public Sub AddShadow(ByVal obj As Guid)
        Dim result As Integer
        ' Contains compares GUID values, so a GUID already in the list is not added twice.
        If Not _shadowEntries.Contains(obj) Then
            result = _shadowEntries.Add(obj)
            _theHeader.dwShadowCount = CType(_shadowEntries.Count, UInteger)
        End If
        _theHeader.dwShadowCount = CType(_shadowEntries.Count, UInteger)
    End Sub

    ''' <summary>
    ''' Same matching rules as DeleteDependent: hyphenated GUID text, compared case-insensitively,
    ''' first match only, and an empty string clears all.
    ''' </summary>
    Public Sub DeleteShadow(Optional ByVal shGuid As String = "")
        Dim shGuidEntry As Guid
        If shGuid <> "" Then
            For Each shGuidEntry In _shadowEntries
                If shGuidEntry.ToString.ToLower = shGuid.ToLower Then
                    _shadowEntries.Remove(shGuidEntry)
                    Exit For
                End If
            Next
        Else
            _shadowEntries.Clear()
        End If
        _theHeader.dwShadowCount = CType(_shadowEntries.Count, UInteger)
    End Sub
    Public Sub DeleteAllShadows()
        _shadowEntries.Clear()
        _theHeader.dwShadowCount = CType(_shadowEntries.Count, UInteger)
    End Sub


    ' Adds cert to certbytes
    Public Sub AddCertificate(ByVal x509Cert As X509Certificate)

        ' The collection's Contains decides duplicates; a certificate already held leaves
        ' everything unchanged. cbCERTData is not touched here; Write sets it.
        If _certCollection.Contains(x509Cert) Then Exit Sub

        _certCollection.Add(x509Cert)

        Dim totalBytes As UInt32 = 0
        Dim cert As X509Certificate

        ' Every certificate's raw data is concatenated in collection order; for example, raw
        ' lengths 800 and 650 give a 1450-byte array with the second certificate starting at index
        ' 800.
        For Each cert In _certCollection
            totalBytes = totalBytes + CType(cert.GetRawCertData().Length, Integer)
        Next

        ReDim Me._certBytes(CType(totalBytes - 1, Integer))
        totalBytes = 0

        For Each cert In _certCollection
            Array.Copy(cert.GetRawCertData(), 0, Me._certBytes, totalBytes, cert.GetRawCertData().Length)
            totalBytes = totalBytes + CType(cert.GetRawCertData().Length, UInteger)
        Next
    End Sub

    ''' <summary>
    ''' Reads the whole file and splits it into certificates. Each pass builds an X509Certificate
    ''' from the remaining bytes and then moves on as described below. The certificates found go to
    ''' AddCertificate one by one, so duplicates of ones already held are skipped.
    ''' </summary>
    Public Sub AddCertificateFromFile(ByVal CertFileName As String)
        If Not IO.File.Exists(CertFileName) Then Throw New PkgException("Не найден файл сертификата - " & CertFileName)
        Dim fileBytes As Byte()
        Dim CertCollection As New X509Certificates.X509CertificateCollection
        Dim x509Cert As New X509Certificate
        Dim certFS As FileStream
        Dim certData() As Byte
        Dim i As UInt32
        Dim certItem As X509Certificate
        Try
            certFS = File.OpenRead(CertFileName)
            ' The stream length is converted to Integer for the array size, so the file must fit
            ' in a single byte array.
            ReDim fileBytes(CType(certFS.Length - 1, Integer))
            certFS.Read(fileBytes, 0, fileBytes.Length)
            certFS.Close()

            i = 0
            While i < fileBytes.Length
                ' certData is always the tail of the file from i to the end, and the constructor
                ' is given that tail.
                ReDim certData(fileBytes.Length - i - 1)
                Array.Copy(fileBytes, i, certData, 0, fileBytes.Length - i)
                ' Import(Byte()) не работает в Mono, конструктор читает те же данные
                certItem = New X509Certificate(certData)
                CertCollection.Add(certItem)
                ' Advancing by the imported certificate's raw length moves i to where the next
                ' certificate begins. A base64 file (not DER, which starts with &H30) is read whole.
                i = i + CType(If(certData(0) = &H30, certItem.GetRawCertData.Length, certData.Length), UInt32)
                certItem = Nothing
            End While

            For Each certItem In CertCollection
                Me.AddCertificate(certItem)
            Next
        Catch ex As Exception
            ' Any failure, including a certificate that cannot be parsed, is rethrown as a plain
            ' Exception carrying only the message, so callers catching PkgException do not see it.
            x509Cert = Nothing
            CertCollection = Nothing
            certFS = Nothing
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only *.cer files directly in the folder are read, in the order Directory.GetFiles returns
    ''' them; CertFolderPath has no declared type and is converted with CStr.
    ''' </summary>
    Public Sub AddCertificatesFromFolder(ByVal CertFolderPath)
        Dim certList() As String
        certList = Directory.GetFiles(CStr(CertFolderPath), "*.cer")
        If certList.Length = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To certList.Length - 1
            Me.AddCertificateFromFile(certList(i))
        Next
    End Sub

    ''' <summary>
    ''' Removes the certificate if present, then rebuilds _certBytes from what remains in the same
    ''' way as AddCertificate; when none remain, the bytes become Nothing.
    ''' </summary>
    Public Sub DeleteCertificate(ByVal x509Cert As X509Certificate)
        If _certCollection.Contains(x509Cert) Then _certCollection.Remove(x509Cert)
        If _certCollection.Count = 0 Then Me._certBytes = Nothing : Exit Sub

        Dim totalBytes As UInt32 = 0
        Dim cert As X509Certificate

        For Each cert In _certCollection
            totalBytes = totalBytes + CType(cert.GetRawCertData().Length, Integer)
        Next

        ReDim Me._certBytes(CType(totalBytes - 1, Integer))
        totalBytes = 0

        For Each cert In _certCollection
            Array.Copy(cert.GetRawCertData(), 0, Me._certBytes, totalBytes, cert.GetRawCertData().Length)
            totalBytes = totalBytes + CType(cert.GetRawCertData().Length, UInteger)
        Next
    End Sub

    ''' <summary>
    ''' Also zeroes cbCERTData, so the header shows no certificate data until Write runs again.
    ''' </summary>
    Public Sub DeleteAllCertificates()
        _certCollection.Clear()
        Me._certBytes = Nothing
        _theHeader.cbCERTData = 0
    End Sub

    ' Convert the internal enums to pretty strings for UI and other output
    Public Function CPUIdentifierToString(ByVal CPUId As UInteger) As String
        ' Identifiers not listed give UNKNOWN.
        Select Case CPUId
            Case 450 : Return "ARMV4I"
            Case 448 : Return "ARMV4"
            Case 332 : Return "X86"
            Case 422 : Return "SH4"
            Case 258 : Return "MIPSII"
            Case 870 : Return "MIPSIV"
            Case Else : Return "UNKNOWN"
        End Select
    End Function

    ' Testing if one Manifest is equal to another.
    ' Equivalence is determined by package and interface guid only
    '
    Function Equals(ByVal theOtherManifest As DeviceManifest) As Boolean
        ' Only the two GUIDs are compared, so names, versions, files and certificates may differ.
        ' Passing Nothing throws NullReferenceException when its header is read.
        Dim theOtherHeader As DeviceManifestHeader = theOtherManifest._theHeader

        If theOtherHeader.PackageGuid = _theHeader.PackageGuid AndAlso theOtherHeader.InterfaceGuid = _theHeader.InterfaceGuid Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Init()
        Dim sizeOfCVersionInfo As Integer = Marshal.SizeOf(New CVersionInfo)

        _theHeader = New DeviceManifestHeader()

        ' dwStructSize is the marshalled header size, and the file list starts right after the
        ' header; Read and Write both use this value as the first data offset.
        _theHeader.dwStructSize = CType(Marshal.SizeOf(_theHeader), UInteger)
        _theHeader.dwFileListOffset = _theHeader.dwStructSize

        _theHeader.PackageGuid = Guid.Empty
        ' These lines read the properties, which return the new header's own fields, so processor
        ' and OS version keep the new header's initial values.
        _theHeader.dwProcessorID = CPUIdentifier
        _theHeader.dwOSVersion = OSVersion
        ' Value 2 is the Canonical bit, so new manifests start as canonical.
        _theHeader.dwPackageFlags = 2
        _theHeader.cbCERTData = 0
        _theHeader.dwCERTDataOffset = 0
        _theHeader.dwShadowCount = 0
        _theHeader.dwShadowOffset = 0
        _theHeader.dwDependentCount = 0
        _theHeader.dwDependentOffset = 0
        _theHeader.InterfaceGuid = Guid.Empty

        ' All collections are created here; the entry methods use them without checking for
        ' Nothing.
        _fileEntries = New ArrayList
        _dependentEntries = New ArrayList
        _shadowEntries = New ArrayList
        _certCollection = New X509CertificateCollection

        _isSysPackage = False
        _certDamaged = False
    End Sub

    ''' <summary>
    ''' Returns False and clears _certBytes when there are no certificates. Otherwise it
    ''' concatenates every certificate's raw data in collection order and returns True. Write uses
    ''' the result to decide whether a certificate section exists.
    ''' </summary>
    Protected Function InitCertBytes(Optional ByVal FlatReleaseDir As String = "") As Boolean
        If _certCollection.Count = 0 Then Me._certBytes = Nothing : Return False

        Dim totalBytes As UInt32 = 0
        Dim cert As X509Certificate

        For Each cert In _certCollection
            totalBytes = totalBytes + CType(cert.GetRawCertData.Length, UInteger)
        Next

        ReDim Me._certBytes(CType(totalBytes - 1, Integer))
        totalBytes = 0

        For Each cert In _certCollection
            Array.Copy(cert.GetRawCertData, 0, Me._certBytes, totalBytes, cert.GetRawCertData.Length)
            totalBytes = totalBytes + CType(cert.GetRawCertData.Length, UInteger)
        Next
        Return True
    End Function

    ' Find and return the entry for a file by name. Match is case-insensitive 
    Public Function ManifestFileEntryForName(ByVal name As String) As ManifestFileEntry
        ' Case-insensitive lookup that returns the first match or Nothing; SyncFileEntryList uses
        ' it to find folder members that are not yet listed.
        For Each mFileEntry As ManifestFileEntry In Me._fileEntries
            If mFileEntry.Name.ToLower.Equals(name.ToLower) Then
                Return mFileEntry
            End If
        Next
        Return Nothing
    End Function

    Public Sub SetBaseForFile(ByVal name As String, ByVal baseValue As UInteger)
        For Each mFileEntry As ManifestFileEntry In Me._fileEntries
            ' Unlike the other per-file setters, this match is case-sensitive, so the name must be
            ' given with the stored casing.
            If mFileEntry.Name.Equals(name) Then
                mFileEntry.ExeBase = baseValue
                Exit For
            End If
        Next
    End Sub

    Public Sub SetLengthForFile(ByVal name As String, ByVal length As Long)
        For Each mfileEntry As ManifestFileEntry In Me._fileEntries
            If mfileEntry.Name.ToLower.Equals(name.ToLower) Then
                ' length is converted to UInteger, the width of the size field.
                mfileEntry.FileSize = CType(length, UInteger)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the whole flag word of the first entry whose name matches case-insensitively; names
    ''' with no match are ignored.
    ''' </summary>
    Friend Sub SetFlagsForFile(ByVal name As String, ByVal mFlags As UInteger)
        For Each mFileEntry As ManifestFileEntry In Me._fileEntries
            If mFileEntry.Name.ToLower.Equals(name.ToLower) Then
                mFileEntry.Flags = mFlags
                Exit For
            End If
        Next
    End Sub

    Public Sub SetDependentVersion(ByVal index As Integer, ByVal NewVersion As CVersionInfo)
        ' The entry is read out, changed and stored back at the same index, so the new version
        ' reaches the list even when the element is held as a copy. An index outside the list
        ' throws ArgumentOutOfRangeException.
        Dim dependentEntry As DependentEntry = CType(_dependentEntries(index), DependentEntry)
        dependentEntry.version = NewVersion
        _dependentEntries(index) = dependentEntry
    End Sub

    ''' <summary>
    ''' The name is the folder's last path segment, so pkg\Core gives Core. Header values and the
    ''' version come from the arguments, and the optional certificate file is loaded before any
    ''' entries are added.
    ''' </summary>
    Public Shared Function CreateForPackage(ByVal folderPath As String, ByVal PackageGuid As Guid, ByVal OSVersion As UInteger, ByVal PlatformID As UInteger, ByVal ProcessorID As UInteger, ByVal PackageVersion As CVersionInfo, Optional ByVal ExcludeList As ArrayList = Nothing, Optional ByVal CertFile As String = "") As DeviceManifest
        Dim mName As String = Path.GetFileName(folderPath)
        Dim pg As Guid = PackageGuid

        Dim m As New DeviceManifest(mName)
        m.GuidPackage = pg
        m.OSVersion = OSVersion
        m.CPUIdentifier = ProcessorID
        m.PlatformID = PlatformID
        m.Version.Major = PackageVersion.Major
        m.Version.Minor = PackageVersion.Minor
        m.Version.BuildNumber = PackageVersion.BuildNumber
        m.Version.QFELevel = PackageVersion.QFELevel

        If CertFile <> "" Then m.AddCertificateFromFile(CertFile)
        ' Every directory at any depth that holds imageinfo.bin becomes a module entry named after
        ' that directory, while only top-level files become file entries.
        Dim dirs() As String = Directory.GetFiles(folderPath, "imageinfo.bin", SearchOption.AllDirectories)
        Dim files() As String = Directory.GetFiles(folderPath, "*.*", SearchOption.TopDirectoryOnly)
        Dim i As Integer
        Dim modName As String
        For i = 0 To dirs.Length - 1
            modName = Path.GetFileName(Path.GetDirectoryName(dirs(i)))
            ' Names ending in .dsm and names found in ExcludeList are skipped. The test uses the
            ' lower-cased name, so ExcludeList must hold lower-case names to match.
            If modName.ToLower.EndsWith(".dsm") Or (ExcludeList IsNot Nothing AndAlso ExcludeList.Contains(modName.ToLower)) Then
                Continue For
            End If
            m.AddModule(Path.GetDirectoryName(dirs(i)), True)
        Next
        Dim file As String
        For i = 0 To files.Length - 1
            file = Path.GetFileName(files(i))
            If file.ToLower.EndsWith(".dsm") Or (ExcludeList IsNot Nothing AndAlso ExcludeList.Contains(file.ToLower)) Then
                Continue For
            End If
            ' AddFile sorts on every call, as AddModule does above, so the list is ordered by
            ' upper-case name when the loops end.
            m.AddFile(files(i))
        Next
        Return m
    End Function

    Public Shared Function Read(ByVal dsmFile As String) As DeviceManifest
        Dim dsmBr As BinaryReader
        Dim DSM As DeviceManifest
        Dim dsmfs As FileStream
        Try
            dsmfs = File.OpenRead(dsmFile)
            ' An empty file is rejected before parsing with code ZeroLengthFile.
            If dsmfs.Length = 0 Then dsmfs.Close() : dsmfs = Nothing : Throw New PkgException("Размер файла " & Path.GetFileName(dsmFile) & " равен нулю", PkgExceptionCodesEnum.ZeroLengthFile)
            ' The reader decodes text as UTF-16, like the stored names, and the whole file is
            ' parsed as one manifest starting at offset 0.
            dsmBr = New BinaryReader(dsmfs, Encoding.Unicode)
            DSM = DeviceManifest.Read(dsmBr, 0, CType(dsmfs.Length, Long), dsmFile)
            dsmBr.Close()
            dsmfs.Close()
        Catch ex As PkgException
            If dsmfs IsNot Nothing Then dsmfs.Close()
            dsmBr = Nothing : dsmfs = Nothing : DSM = Nothing
            ' A PkgException is rethrown with its message and code after the stream is closed, and
            ' IO errors become PkgException with code IOError.
            Throw New PkgException(ex.Message, ex.AdditionalCode)
        Catch iOExc As IOException
            dsmBr = Nothing : dsmfs = Nothing : DSM = Nothing
            Throw New PkgException(iOExc.Message, PkgExceptionCodesEnum.IOError)
        End Try
        dsmBr = Nothing : dsmfs = Nothing
        Return DSM
    End Function

    ''' <summary>
    ''' Parses a manifest that starts at offset in the reader's stream and spans length bytes, so a
    ''' manifest embedded in a larger file can be read; every section offset in the header is
    ''' relative to that start. The header is read and checked first, each section is then read by
    ''' seeking to it, and the header and versions are set on the result only after everything
    ''' succeeded.
    ''' </summary>
    Public Shared Function Read(ByVal reader As BinaryReader, ByVal offset As Long, ByVal length As Long, ByVal fileName As String) As DeviceManifest
        Dim DSM As New DeviceManifest
        Dim hdr As New DeviceManifestHeader
        Dim fName As String = Path.GetFileName(fileName)
        ' hdrSize, mfeSize and depSize are the marshalled sizes used to bound-check the header,
        ' the file list and the dependent list.
        Dim hdrSize As Integer = Marshal.SizeOf(hdr)
        Dim mfeSize As Integer = Marshal.SizeOf(New ManifestFileFileEntry)
        Dim depSize As Integer = Marshal.SizeOf(New DependentEntry)
        Dim i As Integer

        ' Все смещения в DSM отсчитываются от его начала (offset), раздел должен лежать в пределах length после заголовка
        Dim outOfData = Function(sOffset As UInteger, sSize As Long) sOffset < hdr.dwStructSize OrElse sOffset + sSize > length

        ' A length smaller than the marshalled header cannot hold a header, so it is rejected
        ' before anything is read.
        If length < hdrSize Then Throw New PkgException("Размер файла " & fName & " меньше заголовка DSM", PkgExceptionCodesEnum.FileLengthIsLow)
        Try
            'A. Заголовок
            reader.BaseStream.Seek(offset, SeekOrigin.Begin)
            ' The fields are read in the order Write emits them: 15 four-byte words, 12 two-byte
            ' version parts and two 16-byte GUIDs, 116 bytes in all.
            hdr.dwStructSize = reader.ReadUInt32()
            hdr.dwPackageFlags = reader.ReadUInt32()
            hdr.dwProcessorID = reader.ReadUInt32()
            hdr.dwOSVersion = reader.ReadUInt32()
            hdr.dwPlatformID = reader.ReadUInt32()
            hdr.dwNameLength = reader.ReadUInt32()
            hdr.dwNameOffset = reader.ReadUInt32()
            hdr.dwDependentCount = reader.ReadUInt32()
            hdr.dwDependentOffset = reader.ReadUInt32()
            hdr.dwShadowCount = reader.ReadUInt32()
            hdr.dwShadowOffset = reader.ReadUInt32()
            hdr.dwFileCount = reader.ReadUInt32()
            hdr.dwFileListOffset = reader.ReadUInt32()
            hdr.cbCERTData = reader.ReadUInt32()
            hdr.dwCERTDataOffset = reader.ReadUInt32()
            hdr.PackageVersion.Major = reader.ReadUInt16()
            hdr.PackageVersion.Minor = reader.ReadUInt16()
            hdr.PackageVersion.QFELevel = reader.ReadUInt16()
            hdr.PackageVersion.BuildNumber = reader.ReadUInt16()
            hdr.PrevPkgVersion.Major = reader.ReadUInt16()
            hdr.PrevPkgVersion.Minor = reader.ReadUInt16()
            hdr.PrevPkgVersion.QFELevel = reader.ReadUInt16()
            hdr.PrevPkgVersion.BuildNumber = reader.ReadUInt16()
            hdr.InterfaceVersion.Major = reader.ReadUInt16()
            hdr.InterfaceVersion.Minor = reader.ReadUInt16()
            hdr.InterfaceVersion.QFELevel = reader.ReadUInt16()
            hdr.InterfaceVersion.BuildNumber = reader.ReadUInt16()
            hdr.PackageGuid = New Guid(reader.ReadBytes(16))
            hdr.InterfaceGuid = New Guid(reader.ReadBytes(16))

            'B. Проверка заголовка и разделов
            If hdr.dwStructSize < hdrSize OrElse hdr.dwStructSize > length Then Throw New PkgException("Неверный заголовок DSM в файле " & fName, PkgExceptionCodesEnum.HeaderIsInvalid)
            ' outOfData reads hdr when it runs, so it sees the header just read: a section must
            ' start at or after dwStructSize and end within length. For example, with dwStructSize
            ' 100 and length 500, a list of three 20-byte entries at offset 100 ends at 160 and
            ' passes, while offset 90 fails. Empty sections are not checked.
            If hdr.dwFileCount > 0 AndAlso outOfData(hdr.dwFileListOffset, CLng(hdr.dwFileCount) * mfeSize) Then Throw New PkgException("Неверное смещение списка файлов в " & fName, PkgExceptionCodesEnum.FileEntryOffsetIsInvalid)
            If hdr.dwDependentCount > 0 AndAlso outOfData(hdr.dwDependentOffset, CLng(hdr.dwDependentCount) * depSize) Then Throw New PkgException("Неверное смещение списка зависимостей в " & fName, PkgExceptionCodesEnum.DependentOffsetIsInvalid)
            If hdr.dwShadowCount > 0 AndAlso outOfData(hdr.dwShadowOffset, CLng(hdr.dwShadowCount) * 16) Then Throw New PkgException("Неверное смещение списка Shadow в " & fName, PkgExceptionCodesEnum.ShadowOffsetIsInvalid)
            If hdr.cbCERTData > 0 AndAlso outOfData(hdr.dwCERTDataOffset, hdr.cbCERTData) Then Throw New PkgException("Неверное смещение данных сертификатов в " & fName, PkgExceptionCodesEnum.CertDataOffsetIsInvalid)
            ' The name is checked even when dwNameLength is 0, so its offset must still be at
            ' least dwStructSize; lengths count UTF-16 characters, hence the factor 2.
            If outOfData(hdr.dwNameOffset, CLng(hdr.dwNameLength) * 2) Then Throw New PkgException("Неверные данные имени пакета в " & fName, PkgExceptionCodesEnum.NameDataIsInvalid)

            'C. Записи файлов (имена читаются в шаге H)
            Dim mfe(CInt(hdr.dwFileCount) - 1) As ManifestFileFileEntry
            ' A file count of 0 gives an empty array, so this loop and the name reads in step H do
            ' nothing.
            reader.BaseStream.Seek(offset + hdr.dwFileListOffset, SeekOrigin.Begin)
            For i = 0 To mfe.Length - 1
                mfe(i).nameLength = reader.ReadUInt32()
                mfe(i).flags = reader.ReadUInt32()
                mfe(i).nameOffset = reader.ReadUInt32()
                mfe(i).exebase = reader.ReadUInt32()
                mfe(i).fileSize = reader.ReadUInt32()
                ' Each file name is bounds-checked as its entry is read, before any name is
                ' decoded.
                If outOfData(mfe(i).nameOffset, CLng(mfe(i).nameLength) * 2) Then Throw New PkgException("Неверные данные имени файла в " & fName, PkgExceptionCodesEnum.NameDataIsInvalid)
            Next

            'D. Зависимости
            reader.BaseStream.Seek(offset + hdr.dwDependentOffset, SeekOrigin.Begin)
            ' Dependents are read one after another from their offset, each as a size, four
            ' version parts and a GUID, the order Write uses.
            For i = 1 To CInt(hdr.dwDependentCount)
                Dim dep As New DependentEntry
                dep.size = reader.ReadUInt32()
                dep.version.Major = reader.ReadUInt16()
                dep.version.Minor = reader.ReadUInt16()
                dep.version.QFELevel = reader.ReadUInt16()
                dep.version.BuildNumber = reader.ReadUInt16()
                dep.guid = New Guid(reader.ReadBytes(16))
                DSM._dependentEntries.Add(dep)
            Next

            'E. Shadows
            reader.BaseStream.Seek(offset + hdr.dwShadowOffset, SeekOrigin.Begin)
            ' Each shadow is a 16-byte GUID, matching the 16 used in the bounds check.
            For i = 1 To CInt(hdr.dwShadowCount)
                DSM._shadowEntries.Add(New Guid(reader.ReadBytes(16)))
            Next

            'F. Сертификаты, записанные подряд; нечитаемые данные помечают DSM флагом CertDamaged
            If hdr.cbCERTData > 0 Then
                reader.BaseStream.Seek(offset + hdr.dwCERTDataOffset, SeekOrigin.Begin)
                ' The raw certificate block is kept as read, even if parsing below fails.
                DSM._certBytes = reader.ReadBytes(CInt(hdr.cbCERTData))
                Dim pos As Integer = 0
                Try
                    While pos < DSM._certBytes.Length
                        Dim certData(DSM._certBytes.Length - pos - 1) As Byte
                        Array.Copy(DSM._certBytes, pos, certData, 0, certData.Length)
                        ' Import(Byte()) не работает в Mono, конструктор читает те же данные
                        Dim cert As New X509Certificate(certData)
                        DSM._certCollection.Add(cert)
                        ' Each step moves past the certificate just built by its raw data length.
                        ' Any exception stops parsing, keeps the certificates found so far and
                        ' sets _certDamaged, so Read does not fail.
                        pos = pos + cert.GetRawCertData.Length
                    End While
                Catch ex As Exception
                    DSM._certDamaged = True
                End Try
            End If

            'G. Имя пакета
            reader.BaseStream.Seek(offset + hdr.dwNameOffset, SeekOrigin.Begin)
            ' dwNameLength counts characters, so a 4-character name takes 8 bytes.
            DSM._name = Encoding.Unicode.GetString(reader.ReadBytes(CInt(hdr.dwNameLength) * 2))

            'H. Имена файлов; порядок записей сохраняется как в файле
            For i = 0 To mfe.Length - 1
                reader.BaseStream.Seek(offset + mfe(i).nameOffset, SeekOrigin.Begin)
                ' The NameOffset read from the file is kept on the entry; Write recomputes it.
                Dim fe As New ManifestFileEntry(Encoding.Unicode.GetString(reader.ReadBytes(CInt(mfe(i).nameLength) * 2)), mfe(i).flags)
                fe.NameOffset = mfe(i).nameOffset
                fe.ExeBase = mfe(i).exebase
                fe.FileSize = mfe(i).fileSize
                DSM._fileEntries.Add(fe)
            Next
        Catch eosEx As EndOfStreamException
            ' EndOfStreamException - это IOException, которую Read(String) выдал бы как IOError (64)
            Throw New PkgException("Неожиданный конец файла " & fName, PkgExceptionCodesEnum.FileLengthIsLow)
        End Try

        ' The header, including its counts and offsets as read, becomes the manifest's header, and
        ' the three VersionInfo objects are rebuilt from it.
        DSM._theHeader = hdr
        DSM._packageVersionInfo = New VersionInfo(hdr.PackageVersion.Major, hdr.PackageVersion.Minor, hdr.PackageVersion.QFELevel, hdr.PackageVersion.BuildNumber)
        DSM._targetPackageVersionInfo = New VersionInfo(hdr.PrevPkgVersion.Major, hdr.PrevPkgVersion.Minor, hdr.PrevPkgVersion.QFELevel, hdr.PrevPkgVersion.BuildNumber)
        DSM._interfaceVersionInfo = New VersionInfo(hdr.InterfaceVersion.Major, hdr.InterfaceVersion.Minor, hdr.InterfaceVersion.QFELevel, hdr.InterfaceVersion.BuildNumber)
        DSM._fileName = fileName
        Return DSM
    End Function

    ''' <summary>
    ''' Two passes bring the list in line with folderPath. The first drops entries whose file, or
    ''' imageinfo.bin for a module, is missing or that are excluded, and refreshes the size and type
    ''' bits of the rest. The second adds modules and top-level files that exist but are not listed
    ''' yet.
    ''' </summary>
    Public Sub SyncFileEntryList(ByVal folderPath As String, Optional ByVal ExcludeList As ArrayList = Nothing)
        'исключает из списка файлов, отсутствующие в каталоге, 
        'а потом проверяет соответствие имеющихся.
        Dim i As Integer
        Dim mfe As ManifestFileEntry
        Dim fsObjPath As String
        For i = 0 To _fileEntries.Count - 1
            mfe = CType(_fileEntries(i), ManifestFileEntry)
            ' Entries with flag bit 536870912 are treated as modules, so their existence is
            ' checked through the imageinfo.bin inside the directory.
            fsObjPath = System.IO.Path.Combine(folderPath, mfe.Name)
            'добирает до пути имя бинари в случае модуля
            If mfe.Flags And 536870912UL Then fsObjPath = Path.Combine(fsObjPath, "imageinfo.bin")

            If Not System.IO.File.Exists(fsObjPath) Or (ExcludeList IsNot Nothing AndAlso ExcludeList.Contains(mfe.Name.ToLower)) Then
                'имеется в списке, но физически отсутствует, или присутствует в списке исключений
                _fileEntries.RemoveAt(i)
                ' After RemoveAt the index steps back, so the next pass looks at the entry that
                ' moved into this slot.
                i -= 1
            Else
                'проверяет правильность размера файла
                If mfe.Flags And 536870912UL Then
                    ' Module sizes are reread from the image, and the two type bits are made
                    ' exclusive: modules get 536870912 set and 268435456 cleared, and plain files
                    ' the reverse.
                    Dim tmpMod As PEmoduleImage = PEmoduleImage.Read(Path.GetDirectoryName(fsObjPath), False, False)
                    mfe.FileSize = tmpMod.getImageTotalSize
                    mfe.Flags = CType(mfe.Flags Or 536870912UL, UInteger)
                    mfe.Flags = CType(mfe.Flags And (Not 268435456UL), UInteger)
                    tmpMod = Nothing
                Else
                    'файл
                    Dim tmpFI As New IO.FileInfo(fsObjPath)
                    mfe.FileSize = CType(tmpFI.Length, UInteger)
                    mfe.Flags = CType(mfe.Flags Or 268435456UL, UInteger)
                    mfe.Flags = CType(mfe.Flags And (Not 536870912UL), UInteger)
                    tmpFI = Nothing
                End If
            End If
            ' The For limit was fixed when the loop began, so this check ends the pass at the last
            ' index of the shrunken list. Example: with a, b, c and b missing, b is removed at i 1
            ' and i drops to 0; c is then processed at i 1, which equals the new last index, and
            ' the loop exits.
            If i = Files.Count - 1 Then Exit For
        Next

        'Дополняет список
        Dim existFiles() As String = Directory.GetFiles(folderPath, "*.*", SearchOption.TopDirectoryOnly)
        Dim existMods() As String = Directory.GetFiles(folderPath, "imageinfo.bin", SearchOption.AllDirectories)
        ' Keys are lower-case names. SortedList.Add throws on a repeated key, so a module
        ' directory and a top-level file with the same name, or two module directories with the
        ' same name, make this method throw.
        Dim allMembers As New SortedList(Of String, String)

        Dim ii As Integer
        Dim modName As String
        For ii = 0 To existMods.Length - 1
            modName = Path.GetFileName(Path.GetDirectoryName(existMods(ii)))
            If modName.ToLower.EndsWith(".dsm") Or (ExcludeList IsNot Nothing AndAlso ExcludeList.Contains(modName.ToLower)) Then
                Continue For
            End If
            allMembers.Add(modName.ToLower, existMods(ii))
        Next

        Dim jj As Integer
        Dim fName As String
        For jj = 0 To existFiles.Length - 1
            fName = Path.GetFileName(existFiles(jj))
            If fName.ToLower.EndsWith(".dsm") Or (ExcludeList IsNot Nothing AndAlso ExcludeList.Contains(fName.ToLower)) Then
                Continue For
            End If
            allMembers.Add(fName.ToLower, existFiles(jj))
        Next

        ' Members already listed are matched case-insensitively. Others are added through
        ' AddModule for an imageinfo.bin path or through AddFile otherwise, and each call sorts
        ' the list.
        For Each K As String In allMembers.Keys
            If Me.ManifestFileEntryForName(K) Is Nothing Then
                fName = allMembers.Item(K)
                'Проверяет, является ли fName файлом или модулем
                If fName.EndsWith("imageinfo.bin") Then
                    'модуль - убирает directory из fName
                    AddModule(Path.GetDirectoryName(fName), True)
                Else
                    'файл 
                    AddFile(fName, True)
                End If
            End If
        Next
        ' Recount after the removals done directly on the list in the first pass.
        Me._theHeader.dwFileCount = CType(_fileEntries.Count, UInteger)

    End Sub 'SyncFileEntryList

    ''' <summary>
    ''' Same size and type-bit refresh as the first pass of SyncFileEntryList, except that missing
    ''' entries are kept and nothing is added or excluded.
    ''' </summary>
    Public Sub SyncFileSizeOnly(ByVal folderPath As String)
        'проверяет правильность размера файлов в списке
        Dim i As Integer
        Dim mfe As ManifestFileEntry
        Dim fsObjPath As String

        For i = 0 To _fileEntries.Count - 1
            mfe = CType(_fileEntries(i), ManifestFileEntry)
            fsObjPath = System.IO.Path.Combine(folderPath, mfe.Name)
            'добирает до пути имя бинари в случае модуля
            If mfe.Flags And 536870912UL Then fsObjPath = Path.Combine(fsObjPath, "imageinfo.bin")

            If System.IO.File.Exists(fsObjPath) Then
                If mfe.Flags And 536870912UL Then
                    Dim tmpMod As PEmoduleImage = PEmoduleImage.Read(Path.GetDirectoryName(fsObjPath), False, False)
                    mfe.FileSize = tmpMod.getImageTotalSize
                    mfe.Flags = CType(mfe.Flags Or 536870912UL, UInteger)
                    mfe.Flags = CType(mfe.Flags And (Not 268435456UL), UInteger)
                    tmpMod = Nothing
                Else
                    Dim tmpFI As New IO.FileInfo(fsObjPath)
                    mfe.FileSize = CType(tmpFI.Length, UInteger)
                    mfe.Flags = CType(mfe.Flags Or 268435456UL, UInteger)
                    mfe.Flags = CType(mfe.Flags And (Not 536870912UL), UInteger)
                    tmpFI = Nothing
                End If
            End If
        Next

    End Sub 'SyncFileSizeOnly

    ''' <summary>
    ''' Mirrors each existing member's Hidden and System attributes into flag bits 2 and 1; for a
    ''' module these come from its imageinfo.bin file. With SetFlagLTrue, bit 256 is set on modules
    ''' whose image IsLow; with SetFlagLFalse, it is cleared on modules whose image is not. With
    ''' neither, bit 256 is left as it is and no image is read.
    ''' </summary>
    Friend Sub SyncFlagsSHL(ByVal folderPath As String, Optional ByVal SetFlagLTrue As Boolean = False, Optional ByVal SetFlagLFalse As Boolean = False)
        'проверяет правильность флагов приведения файлов в списке
        Dim i As Integer
        Dim mfe As ManifestFileEntry
        Dim fsObjPath As String

        For i = 0 To _fileEntries.Count - 1
            mfe = CType(_fileEntries(i), ManifestFileEntry)
            fsObjPath = System.IO.Path.Combine(folderPath, mfe.Name)
            'добирает до пути имя бинари в случае модуля
            If mfe.Flags And 536870912UL Then fsObjPath = Path.Combine(fsObjPath, "imageinfo.bin")

            If System.IO.File.Exists(fsObjPath) Then
                'проверяет атрибуты
                Dim tmpFI As New IO.FileInfo(fsObjPath)
                If (tmpFI.Attributes And IO.FileAttributes.Hidden) Then
                    mfe.Flags = CType(mfe.Flags Or 2UL, UInteger)
                Else
                    mfe.Flags = CType(mfe.Flags And (Not 2UL), UInteger)
                End If
                If (tmpFI.Attributes And IO.FileAttributes.System) Then
                    mfe.Flags = CType(mfe.Flags Or 1UL, UInteger)
                Else
                    mfe.Flags = CType(mfe.Flags And (Not 1UL), UInteger)
                End If
                tmpFI = Nothing
                'Проверяет модули на Low Attribute
                If mfe.Flags And 536870912UL AndAlso (SetFlagLTrue Or SetFlagLFalse) Then
                    Dim tmpMod As PEmoduleImage = PEmoduleImage.Read(Path.GetDirectoryName(fsObjPath), False, False)
                    If SetFlagLTrue Then
                        If tmpMod.IsLow Then mfe.Flags = CType(mfe.Flags Or 256UL, UInteger)
                    End If
                    If SetFlagLFalse Then
                        If Not tmpMod.IsLow Then mfe.Flags = CType(mfe.Flags And (Not 256UL), UInteger)
                    End If
                    tmpMod = Nothing
                End If
            End If
        Next

    End Sub 'SyncFlagsSHL

    ''' <summary>
    ''' Reorders the list by upper-case name as AddFile does and refreshes the count; names that
    ''' differ only by case make SortedList.Add throw.
    ''' </summary>
    Friend Sub SortMFE()
        Dim MFC As New SortedList(Of String, ManifestFileEntry)
        For Each mFE As ManifestFileEntry In Me._fileEntries
            MFC.Add(mFE.Name.ToUpper, mFE)
        Next
        Me._fileEntries.Clear()
        Dim newMFE As ManifestFileEntry
        For Each s As String In MFC.Keys
            newMFE = MFC.Item(s)
            Me._fileEntries.Add(newMFE)
        Next
        Me._theHeader.dwFileCount = CType(Me._fileEntries.Count, UInteger)
    End Sub

    ''' <summary>
    ''' Writes to mPath, or to the directory in the _FLATRELEASEDIR environment variable when mPath
    ''' is Nothing, under mFileName or, when that is empty, the package GUID followed by .dsm.
    ''' Counts and offsets are recomputed from the lists before writing, so the file matches the
    ''' current entries whatever the header held.
    ''' </summary>
    Public Sub Write(ByVal mPath As String, Optional ByVal mFileName As String = "")
        Dim DSM As BinaryWriter
        Dim dsmFs As FileStream
        Dim acl As FileAttributes = FileAttributes.Normal 'сохраняем атрибуты файла если он существует, чтобы вернуть их в конце метода

        ' Fix up the offsets and counts
        Dim offset As UInteger
        Dim mfeSize As Integer
        Dim certSpaceRequired As Boolean
        Dim [nameSpace] As Boolean
        Dim DSMnameFormat As String

        If mFileName <> "" Then
            DSMnameFormat = mFileName
        Else
            DSMnameFormat = GuidPackage.ToString & ".dsm"
        End If

        If mPath IsNot Nothing Then
            Me._fileName = Path.Combine(mPath, DSMnameFormat)
        Else
            Me._fileName = Path.Combine(Environment.GetEnvironmentVariable("_FLATRELEASEDIR"), DSMnameFormat)
        End If

        If _fileName = "" Then
            Throw New PkgException("Не задано имя файла DeviceManifest", PkgExceptionCodesEnum.ManifestFileNameEmpty)
        Else
            Try
                ' An existing target's attributes are saved and reset to Normal before it is
                ' recreated, because a hidden or read-only file cannot be opened with
                ' FileMode.Create; they are restored at the end, and a new file ends with Normal.
                If IO.File.Exists(_fileName) Then acl = IO.File.GetAttributes(_fileName) : IO.File.SetAttributes(_fileName, FileAttributes.Normal)
                dsmFs = New FileStream(_fileName, FileMode.Create)
                DSM = New BinaryWriter(dsmFs, Encoding.Unicode)

            Catch securityEx As System.Security.SecurityException
                Throw New PkgException(securityEx.Message, PkgExceptionCodesEnum.ManifestFileSecurityError)
            Catch iOExc As IOException
                Throw New PkgException(iOExc.Message, PkgExceptionCodesEnum.IOError)
            End Try
        End If

        'A. Copy the doubleword versions into the long versions
        _theHeader.PrevPkgVersion.Major = _targetPackageVersionInfo.Major
        _theHeader.PrevPkgVersion.Minor = _targetPackageVersionInfo.Minor
        _theHeader.PrevPkgVersion.QFELevel = _targetPackageVersionInfo.QFELevel
        _theHeader.PrevPkgVersion.BuildNumber = _targetPackageVersionInfo.BuildNumber

        _theHeader.PackageVersion.Major = _packageVersionInfo.Major
        _theHeader.PackageVersion.Minor = _packageVersionInfo.Minor
        _theHeader.PackageVersion.QFELevel = _packageVersionInfo.QFELevel
        _theHeader.PackageVersion.BuildNumber = _packageVersionInfo.BuildNumber

        _theHeader.InterfaceVersion.Major = _interfaceVersionInfo.Major
        _theHeader.InterfaceVersion.Minor = _interfaceVersionInfo.Minor
        _theHeader.InterfaceVersion.QFELevel = _interfaceVersionInfo.QFELevel
        _theHeader.InterfaceVersion.BuildNumber = _interfaceVersionInfo.BuildNumber

        'B. Update counters
        _theHeader.dwFileCount = CType(_fileEntries.Count, UInteger)
        _theHeader.dwDependentCount = CType(_dependentEntries.Count, UInteger)
        _theHeader.dwShadowCount = CType(_shadowEntries.Count, UInteger)

        'C. Get size of each entry type
        Dim mfe As New ManifestFileFileEntry
        Dim dependent As New DependentEntry
        Dim file As ManifestFileEntry
        Dim fileEntry As ManifestFileEntry
        Dim dep As DependentEntry
        Dim shadow As New Guid

        ' Dependent spacing uses the marshalled DependentEntry size, the same value AddDependent
        ' stores in each entry's size field.
        dependent.size = CType(Marshal.SizeOf(dependent), UInteger)

        Dim shadBytes() As Byte
        ' An empty GUID is used only to learn the byte size of a shadow entry, which is 16.
        shadBytes = shadow.ToByteArray()
        Dim shadowBytesCount As Integer = shadBytes.Length

        'D. Calculate the first offset (data offsets)
        'File List goes right after the header...
        offset = _theHeader.dwStructSize
        _theHeader.dwFileListOffset = offset

        ' ...then comes the File list..

        mfeSize = Marshal.SizeOf(mfe)
        ' Worked layout: with dwStructSize 100, two 20-byte file entries and one 28-byte
        ' dependent, the files occupy 100 to 139, the dependent starts at 140 and the next section
        ' at 168.
        offset = CType(offset + (_fileEntries.Count * mfeSize), UInteger)

        ' ...then dependents...
        If _theHeader.dwDependentCount > 0 Then
            _theHeader.dwDependentOffset = offset
            offset = CType(offset + (_theHeader.dwDependentCount * (dependent.size)), UInteger)
        Else
            ' Empty sections get offset 0.
            _theHeader.dwDependentOffset = 0
        End If

        ' ..then shadows...
        If _theHeader.dwShadowCount > 0 Then
            _theHeader.dwShadowOffset = offset
            offset = CType(offset + (_theHeader.dwShadowCount * shadowBytesCount), UInteger)
        Else
            _theHeader.dwShadowOffset = 0
        End If

        ' ...then CERTS...
        certSpaceRequired = Me.InitCertBytes()
        If certSpaceRequired Then
            _theHeader.cbCERTData = CType(_certBytes.Length, UInteger)
            offset = CType(offset + _certBytes.Length, UInteger)
        Else
            _theHeader.dwCERTDataOffset = 0
            _theHeader.cbCERTData = 0
        End If

        ' ...then comes the name.

        [nameSpace] = False

        ' Example: an offset of 141 after the certificates becomes 142, and step J writes one zero
        ' byte so the UTF-16 name starts at an even offset.
        If ((offset Mod 2) = 1) Then 'if we end on an odd boundary, we need to "pad" so that the name starts with an address ending in a 0
            [nameSpace] = True
            offset = CType(offset + 1, UInteger)
        End If
        Dim nameOffset As UInteger = offset

        'Add enough space here to hold the name..
        _theHeader.dwNameOffset = nameOffset
        ' dwNameLength is the name length in characters, while the offset advances by the UTF-16
        ' byte count, two per character.
        _theHeader.dwNameLength = CType(_name.Length, UInteger)
        nameOffset = CType(nameOffset + Encoding.Unicode.GetByteCount(_name), UInteger)

        ' ... then comes the string table with all the file names.
        For Each file In _fileEntries
            ' File names follow the package name back to back in list order, and each entry
            ' records where its name starts. With the name Core at 142, a.dll starts at 150 and
            ' the next name at 160.
            file.NameOffset = nameOffset
            nameOffset = CType(nameOffset + Encoding.Unicode.GetByteCount(file.Name), UInteger)
        Next

        'E. Write the header fields
        DSM.Write(_theHeader.dwStructSize)
        DSM.Write(_theHeader.dwPackageFlags)
        DSM.Write(_theHeader.dwProcessorID)
        DSM.Write(_theHeader.dwOSVersion)
        DSM.Write(_theHeader.dwPlatformID)
        DSM.Write(_theHeader.dwNameLength)
        DSM.Write(_theHeader.dwNameOffset)
        DSM.Write(_theHeader.dwDependentCount)
        DSM.Write(_theHeader.dwDependentOffset)
        DSM.Write(_theHeader.dwShadowCount)
        DSM.Write(_theHeader.dwShadowOffset)
        DSM.Write(_theHeader.dwFileCount)
        DSM.Write(_theHeader.dwFileListOffset)
        DSM.Write(_theHeader.cbCERTData)

        'f. Write the certificate offset
        Dim certOffsetPosition As Long
        ' The position of dwCERTDataOffset is remembered, so step M can write the real offset over
        ' it once the certificate block's position is known.
        certOffsetPosition = DSM.BaseStream.Position
        DSM.Write(_theHeader.dwCERTDataOffset)
        DSM.Write(_theHeader.PackageVersion.Major)
        DSM.Write(_theHeader.PackageVersion.Minor)
        DSM.Write(_theHeader.PackageVersion.QFELevel)
        DSM.Write(_theHeader.PackageVersion.BuildNumber)
        DSM.Write(_theHeader.PrevPkgVersion.Major)
        DSM.Write(_theHeader.PrevPkgVersion.Minor)
        DSM.Write(_theHeader.PrevPkgVersion.QFELevel)
        DSM.Write(_theHeader.PrevPkgVersion.BuildNumber)
        DSM.Write(_theHeader.InterfaceVersion.Major)
        DSM.Write(_theHeader.InterfaceVersion.Minor)
        DSM.Write(_theHeader.InterfaceVersion.QFELevel)
        DSM.Write(_theHeader.InterfaceVersion.BuildNumber)
        DSM.Write(_theHeader.PackageGuid.ToByteArray)
        DSM.Write(_theHeader.InterfaceGuid.ToByteArray)

        'F. Write the file entries
        For Each file In _fileEntries
            fileEntry = file
            ' Name.Length is written as a 4-byte Integer counting characters, matching the
            ' nameLength word that Read multiplies by 2.
            DSM.Write(fileEntry.Name.Length)
            DSM.Write(fileEntry.Flags)
            DSM.Write(fileEntry.NameOffset)
            DSM.Write(fileEntry.ExeBase)
            DSM.Write(fileEntry.FileSize)
        Next

        'G. Write the dependents
        For Each dep In _dependentEntries
            ' Each dependent is written as its size, four version parts and its GUID bytes, the
            ' order Read expects.
            shadBytes = dep.guid.ToByteArray()
            DSM.Write(dep.size)
            DSM.Write(dep.version.Major)
            DSM.Write(dep.version.Minor)
            DSM.Write(dep.version.QFELevel)
            DSM.Write(dep.version.BuildNumber)
            DSM.Write(shadBytes)
        Next

        'H. Write shadows
        For Each shadow In _shadowEntries
            shadBytes = shadow.ToByteArray()
            DSM.Write(shadBytes)
        Next

        'I. Write the certificate array
        If certSpaceRequired Then
            ' The block's offset is the stream position, which is the sum of all sizes written so
            ' far.
            _theHeader.dwCERTDataOffset = CType(DSM.BaseStream.Position, UInteger)
            DSM.Write(_certBytes, 0, _certBytes.Length)
        End If

        'J. Write the extra byte needed to align on an even boundary if the name would have started on an odd offset
        If [nameSpace] = True Then DSM.Write(CType(0, Byte))

        'K. Write the namestring for the manifest
        Dim mNameArray(_name.Length - 1) As Char
        ' A Char array written through a writer built with Encoding.Unicode takes two bytes per
        ' character, matching the GetByteCount values used for the offsets.
        _name.CopyTo(0, mNameArray, 0, _name.Length)
        DSM.Write(mNameArray)

        'L. Write all the file names
        Dim chArr() As Char
        For Each file In _fileEntries
            fileEntry = file
            ReDim chArr(fileEntry.Name.Length - 1)
            fileEntry.Name.CopyTo(0, chArr, 0, fileEntry.Name.Length)
            DSM.Write(chArr)
        Next

        'M. Reset certificate offset with a real value, if we needed cert space
        If _theHeader.dwCERTDataOffset > 0 Then
            ' After the patch, the stream is left at that position, which is harmless because
            ' nothing else is written.
            DSM.BaseStream.Seek(certOffsetPosition, SeekOrigin.Begin)
            DSM.Write(_theHeader.dwCERTDataOffset)
        End If

        DSM.Flush()
        DSM.Close()
        dsmFs.Close()
        DSM = Nothing
        dsmFs = Nothing
        ' Restores the saved attributes, or Normal for a newly created file.
        IO.File.SetAttributes(_fileName, acl)
    End Sub

    ''' <summary>
    ''' Applies the manifest's flag bits to files in pkgFolder: bit 2 sets or clears Hidden and bit
    ''' 1 sets or clears System, while other attributes are kept, and modules use their
    ''' imageinfo.bin file. Members missing on disk are skipped, and any failure becomes
    ''' PkgException with code CannotSetAttributes.
    ''' </summary>
    Public Sub SetFileAttribSH(ByVal pkgFolder As String)
        Try
            For Each F As ManifestFileEntry In Me._fileEntries
                ' DoEvents processes pending window messages, so a calling UI stays responsive
                ' through long lists.
                My.Application.DoEvents()
                Dim tmpFSObjPath As String = Path.Combine(pkgFolder, F.Name)
                'добирает до пути имя бинари в случае модуля
                If F.Flags And 536870912UL Then tmpFSObjPath = Path.Combine(tmpFSObjPath, "imageinfo.bin")
                If IO.File.Exists(tmpFSObjPath) Then
                    Dim tmpFiAttrib As FileAttributes = IO.File.GetAttributes(tmpFSObjPath)
                    If F.Flags And 2UL Then
                        tmpFiAttrib = tmpFiAttrib Or FileAttributes.Hidden
                    Else
                        tmpFiAttrib = tmpFiAttrib And (Not FileAttributes.Hidden)
                    End If
                    If F.Flags And 1UL Then
                        tmpFiAttrib = tmpFiAttrib Or FileAttributes.System
                    Else
                        tmpFiAttrib = tmpFiAttrib And (Not FileAttributes.System)
                    End If

                    IO.File.SetAttributes(tmpFSObjPath, FileAttributes.Normal)
                    My.Application.DoEvents()
                    IO.File.SetAttributes(tmpFSObjPath, tmpFiAttrib)
                End If
            Next
        Catch ex As Exception
            Throw New PkgException(ex.Message, PkgExceptionCodesEnum.CannotSetAttributes)
        End Try
    End Sub

End Class
