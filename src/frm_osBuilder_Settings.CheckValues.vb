' Enables the utility list's change and delete controls only while the list holds items and
' something is selected.
Partial Public Class frm_osBuilder_Settings
    Inherits Form

    Private Sub CheckValues()
        Dim hasItems As Boolean = utilsListView.Items.Count > 0
        cntUtilsList_Change.Enabled = hasItems And utilsListView.SelectedItems.Count > 0
        cntUtilsList_Del.Enabled = hasItems And utilsListView.SelectedItems.Count > 0
    End Sub
End Class
