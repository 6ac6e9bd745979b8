''' <summary>
''' Holds build options as get/set properties over private fields, with no checks and no links
''' between properties. The constructor runs init, which is the one place defaults are set. Calling
''' init again resets everything: it puts back the flag and version defaults and swaps in a new
''' exclusion list holding four file names. Keeping OsVersion, the Major/Minor/BuildNumber/QFELevel
''' group and the Int-prefixed group consistent is up to the caller.
''' </summary>
Friend Class DsmSettingsClass

    Private _AddOEMCert As Boolean
    Private _DefaultVersionCustom As Boolean
    Private _DefaultVersionOS As Boolean
    Private _DefaultVersionXIP As Boolean
    ''' <summary>
    ''' Created by init or replaced through the ExcludeFiles setter. The getter hands out this same
    ''' instance, so Add or Remove on the returned list changes these settings directly.
    ''' </summary>
    Private _ExcludeFiles As ArrayList
    Private _OsVersion As UInt32
    Private _PlatformID As UInt32
    Private _CpuId As UInt32
    ''' <summary>
    ''' This group and the Int-prefixed group below both default to 5.2 with zero build and QFE, but
    ''' each field is stored and set on its own.
    ''' </summary>
    Private _Major As UInt16
    Private _Minor As UInt16
    Private _BuildNumber As UInt16
    Private _QFELevel As UInt16
    Private _IntMajor As UInt16
    Private _IntMinor As UInt16
    Private _IntBuildNumber As UInt16
    Private _IntQFELevel As UInt16
    Private _SetFilesAttributes As Boolean

    Friend Sub New()
        ' Visual Basic names are case-insensitive, so this calls init below and a new object
        ' starts in the same state as one just reset.
        Init()
    End Sub

    Friend Sub init()
        ' A new list rather than Clear. A list obtained earlier from ExcludeFiles keeps its old
        ' contents and is no longer the one these settings hold.
        _ExcludeFiles = New ArrayList
        _AddOEMCert = True
        _DefaultVersionCustom = False
        _DefaultVersionOS = True
        _DefaultVersionXIP = False
        ' Names added after construction are dropped by a later init, because the list is rebuilt
        ' from just these four.
        _ExcludeFiles.Add("initflashfiles.txt")
        _ExcludeFiles.Add("option.xml")
        _ExcludeFiles.Add("thumb.db")
        _ExcludeFiles.Add("thumbs.db")
        _OsVersion = 502
        _PlatformID = 0
        _CpuId = 450
        _Major = 5
        _Minor = 2
        _QFELevel = 0
        _BuildNumber = 0
        _IntMajor = 5
        _IntMinor = 2
        _IntBuildNumber = 0
        _IntQFELevel = 0
        _SetFilesAttributes = True
    End Sub

    Public Property AddOEMCert() As Boolean
        Get
            Return _AddOEMCert
        End Get
        Set(ByVal value As Boolean)
            _AddOEMCert = value
        End Set
    End Property

    Public Property DefaultVersionCustom() As Boolean
        Get
            Return _DefaultVersionCustom
        End Get
        Set(ByVal value As Boolean)
            _DefaultVersionCustom = value
        End Set
    End Property

    Public Property DefaultVersionOS() As Boolean
        Get
            Return _DefaultVersionOS
        End Get
        Set(ByVal value As Boolean)
            _DefaultVersionOS = value
        End Set
    End Property

    Public Property DefaultVersionXIP() As Boolean
        Get
            Return _DefaultVersionXIP
        End Get
        Set(ByVal value As Boolean)
            _DefaultVersionXIP = value
        End Set
    End Property

    Public Property ExcludeFiles() As ArrayList
        Get
            Return _ExcludeFiles
        End Get
        Set(ByVal value As ArrayList)
            ' Stores the reference as given, with no copy and no null check. Passing Nothing makes
            ' ExcludeFiles return Nothing until init runs again.
            _ExcludeFiles = value
        End Set
    End Property

    Public Property OsVersion() As UInt32
        Get
            Return _OsVersion
        End Get
        Set(ByVal value As UInt32)
            _OsVersion = value
        End Set
    End Property

    Public Property PlatformID() As UInt32
        Get
            Return _PlatformID
        End Get
        Set(ByVal value As UInt32)
            _PlatformID = value
        End Set
    End Property

    Public Property CpuId() As UInt32
        Get
            Return _CpuId
        End Get
        Set(ByVal value As UInt32)
            _CpuId = value
        End Set
    End Property

    Public Property Major() As UInt16
        Get
            Return _Major
        End Get
        Set(ByVal value As UInt16)
            _Major = value
        End Set
    End Property

    Public Property Minor() As UInt16
        Get
            Return _Minor
        End Get
        Set(ByVal value As UInt16)
            _Minor = value
        End Set
    End Property

    Public Property BuildNumber() As UInt16
        Get
            Return _BuildNumber
        End Get
        Set(ByVal value As UInt16)
            _BuildNumber = value
        End Set
    End Property

    Public Property QFELevel() As UInt16
        Get
            Return _QFELevel
        End Get
        Set(ByVal value As UInt16)
            _QFELevel = value
        End Set
    End Property

    Public Property IntMajor() As UInt16
        Get
            Return _IntMajor
        End Get
        Set(ByVal value As UInt16)
            _IntMajor = value
        End Set
    End Property

    Public Property IntMinor() As UInt16
        Get
            Return _IntMinor
        End Get
        Set(ByVal value As UInt16)
            _IntMinor = value
        End Set
    End Property

    Public Property IntBuildNumber() As UInt16
        Get
            Return _IntBuildNumber
        End Get
        Set(ByVal value As UInt16)
            _IntBuildNumber = value
        End Set
    End Property

    Public Property IntQFELevel() As UInt16
        Get
            Return _IntQFELevel
        End Get
        Set(ByVal value As UInt16)
            _IntQFELevel = value
        End Set
    End Property

    Public Property SetFilesAttributes() As Boolean
        Get
            Return _SetFilesAttributes
        End Get
        Set(ByVal value As Boolean)
            _SetFilesAttributes = value
        End Set
    End Property
End Class
