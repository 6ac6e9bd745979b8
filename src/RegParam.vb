''' <summary>
''' Holds one registry value as its raw text and derives a RegValueType from that text's prefix. It
''' also keeps an ArrayList of RegParamUpdateEntry records, one per assignment, each with the file,
''' package and line it came from. The constructor seeds that list with the first assignment, and
''' RegKey.AddParameter appends later ones after setting Value.
''' </summary>
Public Class RegParam
    Private _initname As String
    Private _initvalue As String

    Private _ParamName As String
    Private _ParamType As RegValueType
    Private _ParamValue As Object
    Private _ParamUpdates As ArrayList

    Public Sub New(ByVal RegParamName As String, ByVal RegParamValue As String, Optional ByVal RegFile As String = "", Optional ByVal PackageName As String = "", Optional ByVal LineNumber As String = "")

        _initname = Trim(RegParamName)
        _initvalue = RegParamValue

        _ParamName = _initname
        _ParamType = RegValueType.REG_SZ

        ' The prefixes exclude each other, so at most one check overrides the REG_SZ default. For
        ' example, "dword:00000001" gives REG_DWORD, both "hex:01" and "hex(2):41,00" give
        ' REG_BINARY, and a quoted string stays REG_SZ.
        If _initvalue.StartsWith("multi_sz:") Then _ParamType = RegValueType.REG_MULTI_SZ
        If _initvalue.StartsWith("dword:") Then _ParamType = RegValueType.REG_DWORD
        If _initvalue.StartsWith("hex:") Or _initvalue.StartsWith("hex(") Then _ParamType = RegValueType.REG_BINARY

        _ParamUpdates = New ArrayList()
        Dim entry As RegParamUpdateEntry
        entry.value = RegParamValue
        entry.file = RegFile
        entry.package = PackageName
        entry.linenumber = LineNumber

        _ParamUpdates.Add(entry)

    End Sub

    ReadOnly Property InitialName() As String
        Get
            Return _initname
        End Get
    End Property

    Property Name() As String
        Get
            Return _ParamName
        End Get
        Set(ByVal value As String)
            ' Renaming also overwrites InitialName, which then no longer holds the name given to
            ' the constructor.
            _initname = Trim(value)
            _ParamName = _initname
        End Set
    End Property

    ReadOnly Property Type() As RegValueType
        Get
            Return _ParamType
        End Get
    End Property

    ReadOnly Property TypeName() As String
        Get
            Return _ParamType.ToString
        End Get
    End Property

    Property [Value]() As Object
        Get
            ' Returns the raw string with its prefix, not a parsed number or byte array.
            Return _initvalue
        End Get
        Set(ByVal value As Object)
            _initvalue = CStr(value)
            ' The type is reset and then derived again with the constructor's rules. Setting Value
            ' adds no history entry; the caller does that.
            _ParamType = RegValueType.REG_SZ

            If _initvalue.StartsWith("multi_sz:") Then _ParamType = RegValueType.REG_MULTI_SZ
            If _initvalue.StartsWith("dword:") Then _ParamType = RegValueType.REG_DWORD
            If _initvalue.StartsWith("hex:") Or _initvalue.StartsWith("hex(") Then _ParamType = RegValueType.REG_BINARY

        End Set
    End Property


    Property Updates() As ArrayList
        Get
            Return _ParamUpdates
        End Get

        Set(ByVal value As ArrayList)
            ' Replacing the list changes UpdatesCount and therefore
            ' RegKey.ContainsUpdatedParameters.
            _ParamUpdates = value
        End Set
    End Property

    ReadOnly Property UpdatesCount() As Integer
        Get
            Return _ParamUpdates.Count
        End Get
    End Property

End Class
