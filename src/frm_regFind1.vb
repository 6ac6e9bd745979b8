''' <summary>
''' Implements a find-next dialog over the registry keys held by the viewer form it was given. Each
''' click of the search button resumes from the key and parameter position stored in the fields. It
''' checks key names, parameter names and parameter values against the search text,
''' case-insensitively, in that order, for each enabled check box. The first hit is selected in the
''' viewer's tree and parameter list. The remembered key name, parameter name and match-kind flag
''' keep a repeated click from returning the same hit. When nothing more matches, a message is
''' shown, the position is reset and the dialog closes.
''' </summary>
Public Class frm_regFind1
  Private CurrentSearchText As String
  Private CurrentKeyName As String = ""
  Private CurrentKeyIndex As Integer = 0
  Private CurrentParameterName As String = ""
  Private CurrentParameterIndex As Integer = 0
  Private NodesArray() As TreeNode
  Private parForm As frm_regView1
  ''' <summary>
  ''' True when the last hit was in a parameter value; the next click then skips the parameter-name
  ''' scan for that same key.
  ''' </summary>
  Private CurrentMatchIsValue As Boolean = False

  ''' <summary>
  ''' Without a parent, searches run against a newly created viewer form, not an existing one.
  ''' </summary>
  Sub New()

    ' Этот вызов является обязательным для конструктора форм Windows Form.
    InitializeComponent()

    ' Добавьте все инициализирующие действия после вызова InitializeComponent().
    parForm = New frm_regView1

  End Sub

  Sub New(ByVal parentForm As frm_regView1)

    ' Этот вызов является обязательным для конструктора форм Windows Form.
    InitializeComponent()

    ' Добавьте все инициализирующие действия после вызова InitializeComponent().
    parForm = parentForm

  End Sub

  Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged

    btnSearch.Enabled = txtSearch.TextLength > 0

  End Sub

  Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

    Dim i, j, m As Integer
    Dim curKey As RegKey

    With parForm
      With .regTree.Nodes
        ' Scanning restarts at the key of the last hit, so that key is checked again; the name
        ' comparisons below skip what was already shown.
        For i = CurrentKeyIndex To parForm.RegKeys.KeysCount - 1
          curKey = parForm.RegKeys(i)

          ' The match is tested on LastNodeName, but the tree lookup and the remembered name use
          ' SimpleName; the key named in CurrentKeyName is skipped so a repeated click moves on.
          If chkKeys.Checked AndAlso (curKey.LastNodeName.ToUpper.Contains(txtSearch.Text.ToUpper) And CurrentKeyName.ToUpper <> curKey.SimpleName.ToUpper) Then
            NodesArray = .Find(curKey.SimpleName.ToUpper, True)
            ' Length is used as a Boolean here: any nonzero count passes.
            If NodesArray.Length Then
              parForm.regTree.SelectedNode = NodesArray(0) : CurrentKeyIndex = i : CurrentKeyName = curKey.SimpleName : CurrentMatchIsValue = False
              Exit Sub
            End If
          End If

          If chkParams.Checked AndAlso Not (CurrentMatchIsValue AndAlso CurrentKeyName.ToUpper = curKey.SimpleName.ToUpper) Then
            ' Moving to a different key restarts the parameter scan at index 0.
            If CurrentKeyName.ToUpper <> curKey.SimpleName.ToUpper Then
              CurrentParameterIndex = 0 : CurrentParameterName = ""
            End If
            For j = CurrentParameterIndex To curKey.ParametersCount - 1
              ' The scan starts at the last hit's index, so that parameter is excluded only by
              ' this name comparison.
              If curKey.Parameter(j).Name.ToUpper.Contains(txtSearch.Text.ToUpper) And curKey.Parameter(j).Name.ToUpper <> CurrentParameterName.ToUpper Then
                NodesArray = .Find(curKey.SimpleName.ToUpper, True)
                ' If the key has no tree node, the rest of the name scan is skipped and the value
                ' scan runs next.
                If NodesArray.Length = 0 Then GoTo Find_Params_Exit
                If Not parForm.ShowAllRegKeys And curKey.Parameter(j).UpdatesCount < 2 Then Continue For
                parForm.regTree.SelectedNode = NodesArray(0)
                m = 0
                ' This looks for the list row whose fourth column holds the parameter index; VB
                ' compares the text with the integer, e.g. "5" = 5. If no row matches, the next
                ' parameter is tried.
                For m = 0 To parForm.RegParamsView.Items.Count - 1
                  If parForm.RegParamsView.Items(m).SubItems(3).Text = j Then
                    GoTo Find_Exit
                  End If
                Next
                Continue For
Find_Exit:
                ' m still points at the matched row, because GoTo leaves the loop before it
                ' advances.
                CurrentKeyIndex = i : CurrentKeyName = curKey.SimpleName : CurrentParameterIndex = j : CurrentParameterName = curKey.Parameter(j).Name
                CurrentMatchIsValue = False
                parForm.RegParamsView.Focus()
                parForm.RegParamsView.Items(m).Focused = True
                parForm.RegParamsView.Items(m).Selected = True
                Exit Sub
              End If
            Next
            ' After a key is exhausted, the position is cleared so the next key starts from its
            ' first parameter.
            CurrentParameterIndex = 0 : CurrentParameterName = ""
          End If
Find_Params_Exit:

          If chkValues.Checked Then
            If CurrentKeyName.ToUpper <> curKey.SimpleName.ToUpper Then
              CurrentParameterIndex = 0 : CurrentParameterName = ""
            End If
            For j = CurrentParameterIndex To curKey.ParametersCount - 1
              ' The skip test still compares names, so a value hit is passed over if its parameter
              ' has the same name as the last hit.
              If curKey.Parameter(j).Value.ToUpper.Contains(txtSearch.Text.ToUpper) And curKey.Parameter(j).Name.ToUpper <> CurrentParameterName.ToUpper Then
                NodesArray = .Find(curKey.SimpleName.ToUpper, True)
                If NodesArray.Length = 0 Then GoTo Find_Values_Exit
                If Not parForm.ShowAllRegKeys And curKey.Parameter(j).UpdatesCount < 2 Then Continue For
                parForm.regTree.SelectedNode = NodesArray(0)
                m = 0
                For m = 0 To parForm.RegParamsView.Items.Count - 1
                  If parForm.RegParamsView.Items(m).SubItems(3).Text = j Then
                    GoTo Find_Value_Exit
                  End If
                Next
                Continue For
Find_Value_Exit:
                CurrentKeyIndex = i : CurrentKeyName = curKey.SimpleName : CurrentParameterIndex = j : CurrentParameterName = curKey.Parameter(j).Name
                CurrentMatchIsValue = True
                parForm.RegParamsView.Focus()
                parForm.RegParamsView.Items(m).Focused = True
                parForm.RegParamsView.Items(m).Selected = True
                Exit Sub
              End If
            Next
            CurrentParameterIndex = 0 : CurrentParameterName = ""
          End If
Find_Values_Exit:
        Next
      End With
    End With

    MessageBox.Show("Записей не найдено", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    ' Clearing the search text also disables the search button through TextChanged.
    CurrentKeyIndex = 0 : CurrentKeyName = "" : txtSearch.Text = "" : Me.Close()

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    CurrentKeyIndex = 0 : CurrentKeyName = "" : txtSearch.Text = "" : Me.Close()

  End Sub

  Private Sub frm_regFind1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Runs on every close, whether from Cancel, the not-found path or the window's close box.
    parForm.mnu_edit_find.Enabled = True
  End Sub

End Class
