''' <summary>
''' Shows one binary registry value in a dialog. The caller sets ParamName, ParamType and
''' ParamValue, and each setter fills its text boxes at once, so no other load step is needed.
''' ParamValue uses the text before the first colon as the window caption. It turns the
''' comma-separated byte list after the colon into a dump of 16 bytes per row, and each row has an
''' offset column, the upper-cased byte tokens and a character column. Closing the form returns
''' DialogResult.OK.
''' </summary>
Public Class frm_regViewBin
    Private _paramName As String
    Private _paramType As String
    Private _paramValue As String

    Public Property ParamName() As String
        Get
            Return _paramName
        End Get
        Set(ByVal value As String)
            _paramName = value
            ' Escapes are undone in this order, quote and then backslash, and then one surrounding
            ' quote is stripped from each end; a bare "@" name is shown as "Default".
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
            Dim it_size, it_rem, i, j As Integer
            Dim bt_char As Byte
            Dim ch_tmp As Char

            _paramValue = value
            txtOrigValue.Text = _paramValue

            Me.Text = "REG_BINARY - " & _paramValue.Substring(0, _paramValue.ToLower.IndexOf(":")).Trim

            _paramValue = _paramValue.Substring(_paramValue.ToLower.IndexOf(":") + 1).Trim
            If _paramValue <> "" Then
                st_tmp = _paramValue.Split(New Char() {","}, StringSplitOptions.RemoveEmptyEntries)
                ' Example: 20 tokens give it_size 1 full row and it_rem 4 leftover bytes, and
                ' those 4 bytes form a final short row at offset 16.
                it_size = st_tmp.Length \ 16
                it_rem = st_tmp.Length Mod 16
                _paramValue = ""

                For i = 0 To it_size - 1
                    ' The offset column is padded to 7 characters so that the byte columns start
                    ' at the same place on every row.
                    _paramValue &= mdl_CommonFunctions.HexSTR(i * 16, 4, False).PadRight(7)
                    For j = 0 To 15
                        _paramValue &= st_tmp(i * 16 + j).ToUpper.Trim & " "
                    Next

                    _paramValue &= "   "
                    For j = 0 To 15
                        ' Each token is parsed as base 16, so a token that is not a hex byte makes
                        ' Convert.ToByte throw.
                        bt_char = Convert.ToByte(st_tmp(i * 16 + j).ToUpper.Trim, 16)
                        ' Control characters below 32 print as "." so they cannot break the row
                        ' layout in the text box.
                        If bt_char < 32 Then
                            ch_tmp = "."
                        Else
                            ch_tmp = Chr(bt_char)
                        End If
                        _paramValue = ParamValue & ch_tmp
                    Next

                    ' Line breaks go only between rows, so the full rows never end with an empty
                    ' line.
                    If i < (it_size - 1) Then
                        _paramValue = ParamValue & vbCrLf
                    End If
                Next

                If it_rem > 0 Then
                    If it_size > 0 Then _paramValue = ParamValue & vbCrLf

                    _paramValue &= mdl_CommonFunctions.HexSTR(it_size * 16, 4, False).PadRight(7)
                    For j = 0 To it_rem - 1
                        _paramValue &= st_tmp(it_size * 16 + j).ToUpper.Trim & " "
                    Next

                    ' A full row uses 48 characters for its bytes plus 3 spaces, so padding to 51
                    ' minus three per byte keeps the character column aligned; 4 leftover bytes
                    ' take 12 characters and get 39 spaces.
                    _paramValue &= " ".PadRight(51 - (it_rem * 3))
                    For j = 0 To it_rem - 1
                        bt_char = Convert.ToByte(st_tmp(it_size * 16 + j).ToUpper.Trim, 16)
                        If bt_char < 32 Then
                            ch_tmp = "."
                        Else
                            ch_tmp = Chr(bt_char)
                        End If
                        _paramValue = ParamValue & ch_tmp
                    Next
                End If
            Else
                ' An empty byte list still shows the first offset column, "0000".
                _paramValue = "0000".PadRight(7)
            End If
            txtParamValue.Text = _paramValue
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
