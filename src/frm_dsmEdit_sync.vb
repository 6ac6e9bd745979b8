''' <summary>
''' Collects the user's synchronization choices (list, size, flags) and, for flags, whether the DSM
''' or the files are updated, and exposes them as read-only properties for the caller to read after
''' the dialog closes with OK. OK stays disabled until at least one of the three sync boxes is
''' ticked, and the flag options group is enabled only while the flags box is ticked.
''' </summary>
Public Class frm_dsmEdit_sync

#Region "Public properties"

    Public ReadOnly Property SyncList() As Boolean
        Get
            Return chkSyncList.Checked
        End Get
    End Property

    Public ReadOnly Property SyncSize() As Boolean
        Get
            Return chkSyncSize.Checked
        End Get
    End Property

    Public ReadOnly Property SyncFlags() As Boolean
        Get
            Return chkSyncFlags.Checked
        End Get
    End Property

    Public ReadOnly Property SyncFlagsUpdateDSM() As Boolean
        Get
            Return rbUpdateDSM.Checked
        End Get
    End Property

    Public ReadOnly Property SyncFlagLUpdateDSM() As Boolean
        Get
            Return chkUpdateLInDsm.Checked
        End Get
    End Property

    Public ReadOnly Property SyncFlagUpdateFiles() As Boolean
        Get
            Return rbUpdateFiles.Checked
        End Get
    End Property

#End Region

#Region "Form support functions"

    Private Sub CheckValues()
        OK_Button.Enabled = chkSyncList.Checked Or chkSyncSize.Checked Or chkSyncFlags.Checked
    End Sub

#End Region

    Private Sub chkSyncList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSyncList.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSyncSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSyncSize.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSyncFlags_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSyncFlags.CheckedChanged
        gbSyncFlags.Enabled = chkSyncFlags.Checked
        ' Ticking flags selects updating the DSM by default. Unticking clears both radio buttons,
        ' so SyncFlagsUpdateDSM and SyncFlagUpdateFiles both read False.
        If gbSyncFlags.Enabled Then
            rbUpdateDSM.Checked = True
        Else
            rbUpdateDSM.Checked = False
            rbUpdateFiles.Checked = False
        End If
        CheckValues()
    End Sub

    Private Sub rbUpdateDSM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUpdateDSM.CheckedChanged
        ' Also runs when the handler above changes rbUpdateDSM. Checking Enabled keeps the L
        ' option disabled while the flags group itself is disabled.
        chkUpdateLInDsm.Enabled = rbUpdateDSM.Checked And rbUpdateDSM.Enabled
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The caller tells OK from Cancel by this result.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
