''' <summary>
''' Models one registry key parsed from a bracketed header line and splits its path into nodes. It
''' holds the key's values in a SortedList keyed by trimmed upper-case name, so lookups ignore case
''' and enumeration follows key order. AddParameter creates, overwrites or deletes RegParam entries
''' and appends each assignment to that parameter's update history, which ContainsUpdatedParameters
''' then inspects.
''' </summary>
Public Class RegKey
    Private _initname As String
    Private _fullname As String
    Private _simpname As String
    Private _nodename As String
    Private _nodesArray() As String
    Private _Parameters As New SortedList

    Public Sub New(ByVal KeyFullName As String)
        ' [HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Svchost] << key, [* ]
        _initname = KeyFullName
        ' Takes everything from the first "[" through the first "]", so the line must contain both
        ' or Substring throws. Text after "]", such as a trailing comment, is dropped.
        _fullname = Trim(_initname.Substring(_initname.IndexOf("["), _initname.IndexOf("]") - _initname.IndexOf("[") + 1))
        ' A leading "-" is kept in front of FullName. Since only the brackets are stripped below,
        ' it also stays on the first node.
        If _initname.StartsWith("-") Then _fullname = "-" & _fullname
        ' HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Svchost
        Dim fn As String = _fullname
        fn = Replace(fn, "[", "")
        fn = Replace(fn, "]", "")
        ' RegKey Array
        _nodesArray = fn.Split(New String() {"\"}, StringSplitOptions.RemoveEmptyEntries)

        ' Fullname tree
        fn = ""
        ' Rejoins the nodes trimmed of spaces, with empty segments already dropped by
        ' RemoveEmptyEntries. For example, "[HKLM\ SOFTWARE \\X]" gives SimpleName
        ' "HKLM\SOFTWARE\X", last node "X" and LastNodeLevel 2.
        For i = 0 To _nodesArray.Length - 1
            fn &= Trim(_nodesArray(i))
            If i < _nodesArray.Length - 1 Then fn &= "\"
        Next

        _simpname = fn ' Simpname set

        ' Splits again so the node array holds the trimmed names that SimpleName was built from.
        _nodesArray = fn.Split(New String() {"\"}, StringSplitOptions.None)
        _nodename = _nodesArray(_nodesArray.Length - 1)

    End Sub

    ReadOnly Property FullName() As String
        Get
            Return _fullname
        End Get
    End Property

    ReadOnly Property SimpleName() As String
        Get
            Return _simpname
        End Get
    End Property

    ''' <summary>
    ''' Setting a node changes only the array; SimpleName and LastNodeName are not rebuilt.
    ''' </summary>
    Default Property NodeName(ByVal index As Integer) As String
        Get
            Return _nodesArray(index)
        End Get
        Set(ByVal value As String)
            _nodesArray(index) = value
        End Set
    End Property

    ReadOnly Property LastNodeLevel() As Integer
        Get
            Return _nodesArray.Length - 1
        End Get
    End Property

    Property LastNodeName() As String
        Get
            Return _nodename
        End Get
        Set(ByVal value As String)
            _nodename = value
        End Set
    End Property

    ReadOnly Property ContainsUpdatedParameters() As Boolean
        Get
            For Each ParamEntry As RegParam In _Parameters.Values

                ' Each RegParam starts with one history entry from its constructor, so a count
                ' above one means a later AddParameter assigned the same name again.
                If ParamEntry.UpdatesCount > 1 Then Return True

            Next
            Return False
        End Get
    End Property

    Public Sub AddParameter( _
   ByVal ParameterName As String, _
   ByVal ParameterValue As String, _
   Optional ByVal RegFile As String = "", _
   Optional ByVal PackageName As String = "", _
   Optional ByVal LineNumber As String = "" _
                )
        ' Names are matched trimmed and upper-cased, so "Foo " and "FOO" reach the same entry.
        If _Parameters.ContainsKey(Trim(ParameterName).ToUpper) Then
            Dim param As RegParam = _Parameters.Item(Trim(ParameterName).ToUpper)
            param.Value = ParameterValue

            Dim entry As RegParamUpdateEntry
            entry.value = ParameterValue
            entry.file = RegFile
            entry.package = PackageName
            entry.linenumber = LineNumber

            ' A value of "-" deletes an existing parameter, and the history entry built above is
            ' discarded with it.
            If Trim(ParameterValue) = "-" Then
                _Parameters.Remove(param.Name.ToUpper)
            Else
                param.Updates.Add(entry)
            End If

        Else
            ' Deleting a name that was never added does nothing.
            If Trim(ParameterValue) = "-" Then
                Exit Sub
            End If
            Dim param As New RegParam(ParameterName, ParameterValue, _
                                      RegFile, _
                                      PackageName, _
                                      LineNumber)

            _Parameters.Add(param.Name.ToUpper, param)
        End If
    End Sub

    ReadOnly Property ParametersCount() As Integer
        Get
            Return _Parameters.Count
        End Get
    End Property

    Public ReadOnly Property Parameter(ByVal index As Integer) As RegParam
        Get
            ' The index follows sorted upper-case key order, not insertion order.
            Return _Parameters.GetByIndex(index)
        End Get
    End Property

    Public ReadOnly Property Parameter(ByVal name As String) As RegParam
        Get
            ' The name must already exist, because IndexOfKey returns -1 otherwise and GetByIndex
            ' throws. Unlike AddParameter, this lookup does not trim the name.
            Return _Parameters.GetByIndex(_Parameters.IndexOfKey(name.ToUpper))
        End Get
    End Property

    Public Sub RemoveParameter(ByVal ParameterName As String)
        _Parameters.Remove(ParameterName.ToUpper)

    End Sub


End Class
