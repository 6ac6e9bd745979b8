''' <summary>
''' A dialog that shows a device manifest's version fields and its counts of dependent, shadow and
''' certificate entries, and lets the user tick which of these to copy. The manifest constructor
''' fills the labels. It enables and pre-checks each list checkbox only when that list has entries.
''' The caller reads the Copy properties once the dialog returns OK.
''' </summary>
Public Class frm_dsmEdit_copy

    Sub New()

        InitializeComponent()

    End Sub

    Sub New(ByVal dm As DeviceManifest)
        InitializeComponent()

        Me.lblPkgVersion.Text = dm.Version.ToString
        Me.lblIntGuid.Text = dm.GuidInterface.ToString
        Me.lblIntVersion.Text = dm.InterfaceVersion.ToString
        Me.lblPrevVersion.Text = dm.PreviousVersion.ToString
        Dim Val As Integer
        Dim IsVal As Boolean

        ' Example: a manifest with no dependent entries shows "0", and its checkbox is disabled
        ' and unchecked, so CopyDependent returns False.
        Val = dm.getDependentEntries.Count
        IsVal = Val > 0
        Me.lblDependent.Text = CStr(Val)
        Me.chkCopyDependent.Enabled = IsVal
        Me.chkCopyDependent.Checked = IsVal

        Val = dm.getShadowEntries.Count
        IsVal = Val > 0
        Me.lblShadow.Text = CStr(Val)
        Me.chkCopyShadow.Enabled = IsVal
        Me.chkCopyShadow.Checked = IsVal

        Val = dm.Certificates.Count
        IsVal = Val > 0
        Me.lblCerts.Text = CStr(Val)
        Me.chkCopyCerts.Enabled = IsVal
        Me.chkCopyCerts.Checked = IsVal

    End Sub

    ''' <summary>
    ''' The constructor never sets the four version checkboxes, so their starting state comes from
    ''' the form design.
    ''' </summary>
    Public ReadOnly Property CopyPkgVersion() As Boolean
        Get
            Return Me.chkCopyPkgVersion.Checked
        End Get
    End Property

    Public ReadOnly Property CopyIntGuid() As Boolean
        Get
            Return Me.chkCopyIntGuid.Checked
        End Get
    End Property

    Public ReadOnly Property CopyIntVersion() As Boolean
        Get
            Return Me.chkCopyIntVersion.Checked
        End Get
    End Property

    Public ReadOnly Property CopyPrevVersion() As Boolean
        Get
            Return Me.chkCopyPrevVersion.Checked
        End Get
    End Property

    Public ReadOnly Property CopyDependent() As Boolean
        Get
            Return Me.chkCopyDependent.Checked
        End Get
    End Property

    Public ReadOnly Property CopyShadow() As Boolean
        Get
            Return Me.chkCopyShadow.Checked
        End Get
    End Property

    Public ReadOnly Property CopyCerts() As Boolean
        Get
            Return Me.chkCopyCerts.Checked
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before closing makes ShowDialog return OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

End Class
