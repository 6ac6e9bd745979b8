''' <summary>
''' Dialog for editing a list of module names as plain text, one per line. Assigning UModules sorts
''' the given list and fills the text box with it. OK then rebuilds that same list from the edited
''' lines and closes with OK, while Cancel closes without touching the list.
''' </summary>
Public Class frm_osBuilder_Settings_UModules

    Private _modulesList As ArrayList

    Public Sub New()
        InitializeComponent()
        _modulesList = New ArrayList
    End Sub


    Public Property UModules() As ArrayList
        Get
            Return _modulesList
        End Get
        Set(ByVal value As ArrayList)
            ' The caller's ArrayList is kept by reference, so the Sort below reorders the caller's
            ' own list, and OK later clears and refills it.
            _modulesList = value
            txtLModules.Clear()

            If _modulesList.Count > 0 Then
                _modulesList.Sort()

                Dim sModule As String
                For Each sModule In _modulesList
                    txtLModules.AppendText(sModule & vbCrLf)
                Next
            End If

        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        _modulesList.Clear()
        ' Splitting on both the CR and LF characters with empty entries removed makes each CRLF
        ' pair act as one break, so "a", CRLF, "b", CRLF yields just a and b.
        Dim sUModules() As String = txtLModules.Text.Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

        Dim i As Integer
        For i = 0 To sUModules.Length - 1
            ' Lines made only of whitespace are dropped, but kept lines are added untrimmed.
            If Trim(sUModules(i)) <> "" Then _modulesList.Add(sUModules(i))
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
