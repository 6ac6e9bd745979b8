''' <summary>
''' Dialog for editing a package group. Each property reads and writes its control directly, so
''' values set before the dialog is shown appear in the fields, and edits are read back once it
''' closes. The OK and Cancel buttons set the result the caller checks.
''' </summary>
Public Class frm_osBuilder_DlgGroup

    Public Property GroupName() As String
        Get
            Return txtGroupName.Text
        End Get
        Set(ByVal Value As String)
            txtGroupName.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' The type is stored as the combo box's selected index, so the enum values must match the
    ''' order of the combo items. An empty selection reads back as -1, and setting an index outside
    ''' the item range throws.
    ''' </summary>
    Public Property GroupType() As PackageGroupTypeEnum
        Get
            Return Me.cmbGroupType.SelectedIndex
        End Get
        Set(ByVal Value As PackageGroupTypeEnum)
            Me.cmbGroupType.SelectedIndex = Value
        End Set
    End Property
    Public Property GroupTip() As String
        Get
            Return txtGroupTip.Text
        End Get
        Set(ByVal Value As String)
            txtGroupTip.Text = Value
        End Set
    End Property
    Public Property GroupDescription() As String
        Get
            Return txtGroupDesc.Text
        End Get
        Set(ByVal Value As String)
            txtGroupDesc.Text = Value
        End Set
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Edits stay in the fields after Cancel, so callers should read the properties only when
        ' the result is OK.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
