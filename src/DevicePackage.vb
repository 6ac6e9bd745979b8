' Describes one package folder found under a root: its path, manifest file name, GUID, logical
' name, manifest and optional option.xml settings. The shared Read function builds an instance
' from a manifest path. The Include members decide from the option's checked flag, and from tokens
' in the folder name, whether the package matches a given language, DPI or resolution value.
Imports System
Imports System.DateTime
Imports System.ComponentModel
Imports System.IO


Public Class DevicePackage

    Private _packageFullPath As String
    Private _packageDSMFile As String
    Private _packageLogicalName As String
    Private _packageGUID As Guid
    Private _packageNode As String
    Private _isXipPackage As Boolean = False
    Private _pkgDeviceManifest As DeviceManifest
    Private _pkgOptions As DeviceManifestOption
    Private _pkgOptionExists As Boolean = False
#Region "Class Property"
    Public Property IsXipPackage() As Boolean
        Get
            Return _isXipPackage
        End Get
        Set(ByVal value As Boolean)
            _isXipPackage = value
        End Set
    End Property
    Public Property Manifest() As DeviceManifest
        Get
            Return _pkgDeviceManifest
        End Get
        Set(ByVal value As DeviceManifest)
            _pkgDeviceManifest = value
        End Set
    End Property
    Public Property GuidPackage() As Guid
        Get
            Return _packageGUID
        End Get
        Set(ByVal value As Guid)
            _packageGUID = value
        End Set
    End Property
    ''' <summary>
    ''' Packages without options are included; otherwise the option's Checked flag decides.
    ''' </summary>
    Public ReadOnly Property Include() As Boolean
        Get
            If _pkgOptions Is Nothing Then
                Return True
            Else
                Return _pkgOptions.Checked
            End If
        End Get
    End Property
    ''' <summary>
    ''' Tests the upper-cased last segment of FullPath, the package folder when built by Read, and
    ''' LangId is compared as given, so letters in it must be upper case to match. Any occurrence of
    ''' LangId matches. Otherwise the four characters after _LANG_, or after a trailing _0 form, or
    ''' a four-character name starting with 0, must equal LangId; other names are included.
    ''' SHELL_0409 has _0 at 5 of length 10, gives 0409, and fails for 0419.
    ''' </summary>
    Public ReadOnly Property IncludeLang(ByVal LangId As String) As Boolean
        Get
            If LangId = "" Then
                Return True
            End If

            Dim fn As String = System.IO.Path.GetFileName(_packageFullPath).ToUpper
            If fn.Contains(LangId) Then
                Return True
            ElseIf fn.Contains("_LANG_") Then
                ' Fewer than four characters after _LANG_ make Substring throw
                ' ArgumentOutOfRangeException.
                Dim t As String = fn.Substring(fn.IndexOf("_LANG_") + 6, 4)
                If t = LangId Then
                    Return True
                Else
                    Return False
                End If
            ElseIf fn.Contains("_0") AndAlso fn.LastIndexOf("_0") = fn.Length - 5 Then

                Dim t As String = fn.Substring(fn.LastIndexOf("_0") + 1, 4)
                If t = LangId Then
                    Return True
                Else
                    Return False
                End If
            ElseIf fn.StartsWith("0") AndAlso fn.Length = 4 Then
                If fn = LangId Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Names without DPI match any value; otherwise DPI_ followed by Dpi must appear, so with 192
    ''' ICONS_DPI_192 matches and ICONS_DPI_96 does not. It is a substring test, so 96 also matches
    ''' DPI_960.
    ''' </summary>
    Public ReadOnly Property IncludeDpi(ByVal Dpi As String) As Boolean
        Get
            If Dpi = "" Then
                Return True
            End If

            Dim fn As String = System.IO.Path.GetFileName(_packageFullPath).ToUpper
            If Not fn.Contains("DPI") Then
                Return True
            ElseIf fn.Contains("DPI_" & Dpi) Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property
    ''' <summary>
    ''' Only names containing both RESH and RESV are checked, and then RESH_ with Resh and RESV_
    ''' with Resv must both appear; a name with just one of the tokens matches.
    ''' </summary>
    Public ReadOnly Property IncludeReshResv(ByVal Resh As String, ByVal Resv As String) As Boolean
        Get
            If Resh = "" Or Resv = "" Then
                Return True
            End If

            Dim fn As String = System.IO.Path.GetFileName(_packageFullPath).ToUpper
            If Not fn.Contains("RESH") And Not fn.Contains("RESV") Then
                Return True
            ElseIf fn.Contains("RESH") And fn.Contains("RESV") Then
                If fn.Contains("RESH_" & Resh) And fn.Contains("RESV_" & Resv) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If

        End Get
    End Property

    Public ReadOnly Property OptionExists() As Boolean
        Get
            Return Not (_pkgOptions Is Nothing)
        End Get
    End Property
    ''' <summary>
    ''' A non-null option also replaces LogicalName with the option's LogicalName; Nothing keeps the
    ''' previous logical name.
    ''' </summary>
    Public Property Options() As DeviceManifestOption
        Get
            Return _pkgOptions
        End Get
        Set(ByVal value As DeviceManifestOption)
            _pkgOptions = value
            If Not (value Is Nothing) Then
                _packageLogicalName = value.LogicalName
            End If
        End Set
    End Property
    Public Property DsmFileName() As String

        Get
            Return _packageDSMFile
        End Get
        Set(ByVal value As String)
            _packageDSMFile = value
        End Set
    End Property
    Public Property FullPath() As String

        Get
            Return _packageFullPath
        End Get
        Set(ByVal value As String)
            _packageFullPath = value
        End Set
    End Property
    Public Property LogicalName()
        Get
            Dim tmp As String = _packageLogicalName
            Return tmp
        End Get
        Set(ByVal value)
            _packageLogicalName = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Reads the package whose folder holds dsmFile. A damaged manifest leaves Manifest as Nothing.
    ''' </summary>
    Public Shared Function Read(ByVal dsmFile As String, ByVal rootPath As String, ByVal readOptions As Boolean) As DevicePackage
        Dim pkg As New DevicePackage
        pkg.FullPath = Path.GetDirectoryName(dsmFile)
        pkg.DsmFileName = Path.GetFileName(dsmFile)
        ' The manifest file name without extension must be a GUID, otherwise the Guid constructor
        ' throws FormatException and no package is returned.
        pkg.GuidPackage = New Guid(Path.GetFileNameWithoutExtension(dsmFile))
        Try
            ' Only PkgException is caught; other exceptions from DeviceManifest.Read propagate.
            pkg.Manifest = DeviceManifest.Read(dsmFile)
        Catch ex As PkgException
            pkg.Manifest = Nothing
        End Try
        'логическое имя - путь папки пакета относительно корня
        pkg.LogicalName = pkg.FullPath
        ' Drops rootPath and the separator after it: root C:\Pkgs and folder C:\Pkgs\Apps\Foo give
        ' Apps\Foo. The prefix test is case-sensitive, and a folder equal to rootPath makes
        ' Substring throw.
        If pkg.FullPath.StartsWith(rootPath) Then pkg.LogicalName = pkg.FullPath.Substring(rootPath.Length + 1)
        ' Runs after LogicalName is set, so an existing option.xml overrides the relative path
        ' through the Options setter; errors from its Read propagate.
        If readOptions AndAlso File.Exists(Path.Combine(pkg.FullPath, "option.xml")) Then pkg.Options = New DeviceManifestOption(Path.Combine(pkg.FullPath, "option.xml"))
        Return pkg
    End Function


End Class
