''' <summary>
''' Shows one multi-string registry value in a dialog, with one string per line. ParamName unescapes
''' the name and maps "@" to "Default", and ParamType is only stored. ParamValue keeps the raw entry
''' in one box. In the other box it lists each quoted string that follows "multi_sz:", with its
''' quotes and escapes removed.
''' </summary>
Public Class frm_regViewMulti
    Private _paramName As String
    Private _paramType As String
    Private _paramValue As String

    Public Property ParamName() As String
        Get
            Return _paramName
        End Get
        Set(ByVal value As String)
            _paramName = value
            _paramName = _paramName.Replace("\""", """")
            _paramName = _paramName.Replace("\\", "\")

            If _paramName.StartsWith("""") Then _paramName = _paramName.Substring(1)
            If _paramName.EndsWith("""") Then _paramName = _paramName.Substring(0, (_paramName.Length - 1))

            If _paramName = "@" Then
                _paramName = "Default"
            End If

            txtParamName.Text = _paramName
        End Set
    End Property

    Public Property ParamType() As String
        Get
            Return _paramType
        End Get
        Set(ByVal value As String)
            _paramType = value
        End Set
    End Property

    Public Property ParamValue() As String
        Get
            Return _paramValue
        End Get
        Set(ByVal value As String)
            Dim st_tmp() As String
            Dim i As Integer
            _paramValue = value
            txtOrigValue.Text = ParamValue

            _paramValue = _paramValue.Substring(_paramValue.ToLower.IndexOf("multi_sz:") + 9).Trim
            ' Breaking at every quote-comma-quote puts each string on its own line, so a single
            ' split on CR and LF handles both these breaks and entries that already span several
            ' lines.
            _paramValue = _paramValue.Replace("""" & "," & """", """" & vbCrLf & """")
            ' Blank pieces left between a CR and its LF are dropped, not kept as strings.
            st_tmp = _paramValue.Split(New Char() {Chr(13), Chr(10)}, StringSplitOptions.RemoveEmptyEntries)
            _paramValue = ""

            For i = 0 To st_tmp.Length - 1
                st_tmp(i) = st_tmp(i).Trim
                ' Example: the line "b\\c" loses its outer quotes and then its doubled backslash,
                ' and shows as b\c.
                If st_tmp(i).StartsWith("""") Then st_tmp(i) = st_tmp(i).Substring(1, st_tmp(i).Length - 1)
                If st_tmp(i).EndsWith("""") Then st_tmp(i) = st_tmp(i).Substring(0, st_tmp(i).Length - 1)
                st_tmp(i) = st_tmp(i).Replace("\""", """")
                st_tmp(i) = st_tmp(i).Replace("\\", "\")

                _paramValue &= st_tmp(i)
                ' CRLF goes only between lines, so the result has no trailing empty line.
                If i < (st_tmp.Length - 1) Then
                    _paramValue &= vbCrLf
                End If
            Next

            txtParamValue.Text = _paramValue
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
