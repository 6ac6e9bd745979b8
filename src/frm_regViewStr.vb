''' <summary>
''' Dialog that shows a registry value's name and data. It unescapes backslash sequences and strips
''' surrounding quotes before filling its text boxes. The caller sets the properties, shows the
''' dialog, and gets OK back when it is closed.
''' </summary>
Public Class frm_regViewStr

    Private _paramName As String
    Private _paramType As String
    Private _paramValue As String

    Property ParamName() As String
        Get
            Return _paramName
        End Get

        Set(ByVal value As String)
            _paramName = value

            ' Unescaping runs before the quotes are stripped, so a quoted "C:\\x" becomes C:\x.
            _paramName = _paramName.Replace("\""", """")
            _paramName = _paramName.Replace("\\", "\")
            If _paramName.StartsWith("""") Then _paramName = _paramName.Substring(1)

            If _paramName.EndsWith("""") Then
                _paramName = _paramName.Substring(0, _paramName.Length - 1)
            End If

            ' "@", the marker for a key's default value, is displayed as Default.
            If _paramName = "@" Then _paramName = "Default"
            txtParamName.Text = _paramName

        End Set
    End Property

    Property ParamType() As String
        Get
            Return _paramType
        End Get

        Set(ByVal value As String)
            ' The type is only stored; nothing on the form displays it.
            _paramType = value

        End Set
    End Property

    Property ParamValue() As String
        Get
            Return _paramValue
        End Get

        Set(ByVal value As String)
            _paramValue = value
            ' The text box shows the original text, untrimmed and still escaped.
            txtOrigValue.Text = ParamValue
            _paramValue = _paramValue.Trim

            ' Value strips the quotes first and then unescapes, the reverse of ParamName's order.
            If _paramValue.StartsWith("""") Then _paramValue = _paramValue.Substring(1, _paramValue.Length - 1)

            If _paramValue.EndsWith("""") Then
                _paramValue = _paramValue.Substring(0, _paramValue.Length - 1)
            End If

            _paramValue = _paramValue.Replace("\""", """")
            _paramValue = _paramValue.Replace("\\", "\")

            txtParamValue.Text = _paramValue
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
