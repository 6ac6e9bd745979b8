''' <summary>
''' Dialog for editing a package's name, tip and description, held only in its text boxes. OK or
''' Cancel sets the result the caller checks before reading the properties back.
''' </summary>
Public Class frm_osBuilder_DlgPackage
    Public Property PackageName() As String
        Get
            Return txtPkgName.Text
        End Get
        Set(ByVal Value As String)
            txtPkgName.Text = Value
        End Set
    End Property
    Public Property PackageTip() As String
        Get
            Return txtPkgTip.Text
        End Get
        Set(ByVal Value As String)
            txtPkgTip.Text = Value
        End Set
    End Property
    Public Property PackageDescription() As String
        Get
            Return txtPkgDesc.Text
        End Get
        Set(ByVal Value As String)
            txtPkgDesc.Text = Value
        End Set
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The form closes with OK, and the caller then reads the three properties from the text
        ' boxes.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Edits stay in the text boxes after Cancel, so a Cancel result means the properties
        ' should be ignored.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
