''' <summary>
''' Shows one dword registry value in a dialog. ParamName unescapes and displays the name, and
''' ParamType is only stored. ParamValue keeps the raw entry in one box and, in the other, shows the
''' hex digits after "dword:" padded with zeros to eight places, followed by their decimal value.
''' </summary>
Public Class frm_regViewDword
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
            _paramValue = value
            txtOrigValue.Text = ParamValue

            _paramValue = _paramValue.Trim
            ' The text is lowered here and raised again below, so the hex shown is always upper
            ' case.
            _paramValue = _paramValue.ToLower.Substring(_paramValue.IndexOf("dword:") + 6)

            ' If nothing follows the prefix, the value is shown empty and the conversion is
            ' skipped.
            If ParamValue <> "" Then
                ' Example: "dword:1a" becomes "0000001A (Dec: 26)"; eight hex digits always fit a
                ' UInt32, and leading zeros do not change the number.
                _paramValue = _paramValue.Trim.ToUpper.PadLeft(8, "0")
                _paramValue = _paramValue & " (Dec: " & Convert.ToUInt32(_paramValue, 16) & ")"
            End If

            txtParamValue.Text = _paramValue
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
