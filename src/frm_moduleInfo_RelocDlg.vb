''' <summary>
''' Edit dialog for one relocation entry, holding two hexadecimal values, D and V, and a kernel flag
''' that is stored only in the lblD caption. The caller sets the properties, shows the form modally
''' and reads them back after DialogResult.OK. OK is granted only when both text boxes parse as
''' 32-bit hex, so the getters do not throw after an accepted close.
''' </summary>
Public Class frm_moduleInfo_RelocDlg
    ''' <summary>
    ''' Говорит, что это строка из таблицы перемещений в секции ядра
    ''' </summary>
    Public Property IsKernelModule() As Boolean
        Get
            ' The flag has no backing field: it is true exactly when the caption reads "R=".
            Return lblD.Text = "R="
        End Get
        Set(ByVal value As Boolean)
            If value Then
                lblD.Text = "R="
            Else
                lblD.Text = "D="
            End If
        End Set
    End Property

    Public Property D() As UInt32
        Get
            ' Parses the text as base 16 and throws on invalid text, so read it only after
            ' OK_Button_Click has accepted the form.
            Return Convert.ToUInt32(txtD.Text, 16)
        End Get
        Set(ByVal Value As UInt32)
            txtD.Text = HexSTR(Value, 8, False)
        End Set
    End Property

    Public Property V() As UInt32
        Get
            Return Convert.ToUInt32(txtV.Text, 16)
        End Get
        Set(ByVal Value As UInt32)
            txtV.Text = HexSTR(Value, 8, False)
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If CheckUint32(txtD.Text) = False Or CheckUint32(txtV.Text) = False Then
            MessageBox.Show("Неверное значение поля", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#Region "Валидация"
    Private Function CheckUint32(ByVal u32Value As String) As Boolean
        Try
            ' The text is read in base 16, so "1A" gives 26; non-hex text or a value above
            ' FFFFFFFF throws, and the handler turns that into False.
            Dim Value As UInt32 = Convert.ToUInt32(u32Value, 16)
            Return True
        Catch e As Exception
        End Try
        Return False
    End Function
#End Region
End Class
