' Edits a list of module names shown one per line in a text box, and sets the dialog result to OK
' or Cancel. The LowModules setter loads a list by sorting it and writing it into the text box.
' Two buttons open a selection dialog over one of two driver folders taken from frm_osBuilder and
' merge the chosen names into the text. On OK the text box is parsed back into the same list
' object, so until then edits live only in the text.
Imports System.IO

Public Class frm_osBuilder_Settings_LModules

    Private _modulesList As New ArrayList
    ''' <summary>
    ''' Both folder paths are read once, when the form is created. An empty path disables its button
    ''' in the constructor, and the click handlers check again that the folder exists.
    ''' </summary>
    Private oemDrvPath As String = frm_osBuilder.OEMDriversPath
    Private oemDrvHighpath As String = frm_osBuilder.OEMDriversHighPath

    Public Sub New()
        InitializeComponent()
        btnOemDrivers.Enabled = Not oemDrvPath = ""
        btnOemDriversHigh.Enabled = Not oemDrvHighpath = ""
    End Sub

    Public Property LowModules() As ArrayList
        Get
            Return _modulesList
        End Get
        Set(ByVal value As ArrayList)
            ' The caller's list is kept by reference and sorted in place, so the caller sees the
            ' sorted order. Later OK clicks refill this same object.
            _modulesList = value
            txtLModules.Clear()
            If _modulesList.Count > 0 Then
                _modulesList.Sort()
                Dim mStr As String
                For Each mStr In _modulesList
                    txtLModules.AppendText(mStr & vbNewLine)
                Next
            End If
        End Set
    End Property

    Private Sub btnOemDrivers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOemDrivers.Click
        If oemDrvPath = "" OrElse Not Directory.Exists(oemDrvPath) Then
            MessageBox.Show("Не найдена папка OEMDrivers", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim mFrm As New frm_osBuilder_Settings_LModules_Select
        mFrm.PackagePath = oemDrvPath
        mFrm.GetModulesList()

        If mFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim mModuleList As New ArrayList
            ' Splitting on CR and LF as separate characters leaves an empty entry between them,
            ' which RemoveEmptyEntries drops. For example, "a\r\nB \r\n" gives "a" and "B ", which
            ' are stored as "a" and "b".
            Dim mArr As String() = txtLModules.Text.Split(vbNewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            For t = 0 To mArr.Length - 1
                If Not Trim(mArr(t)) = "" Then mModuleList.Add(Trim(mArr(t).ToLower))
            Next

            For t = 0 To mFrm.ModulesList.Count - 1
                ' Contains uses exact string equality, so a selected name is skipped only when it
                ' equals one of the already lowercased, trimmed lines.
                If Not mModuleList.Contains(mFrm.ModulesList(t)) Then
                    mModuleList.Add(mFrm.ModulesList(t))
                End If
            Next

            mModuleList.Sort()
            ' Assigning through the property sorts the merged list again and rewrites the text box
            ' from it.
            LowModules = mModuleList
        End If
        mFrm.Dispose()
        mFrm = Nothing
    End Sub

    ''' <summary>
    ''' Same merge as the OEMDrivers button, but over the high driver folder.
    ''' </summary>
    Private Sub btnOemDriversHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOemDriversHigh.Click
        If oemDrvHighpath = "" OrElse Not Directory.Exists(oemDrvHighpath) Then
            MessageBox.Show("Не найдена папка OEMDriversHigh", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim mFrm As New frm_osBuilder_Settings_LModules_Select
        mFrm.PackagePath = oemDrvHighpath
        mFrm.GetModulesList()

        If mFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim mModuleList As New ArrayList
            Dim mArr As String() = txtLModules.Text.Split(vbNewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            For t = 0 To mArr.Length - 1
                If Not Trim(mArr(t)) = "" Then mModuleList.Add(Trim(mArr(t).ToLower))
            Next

            For t = 0 To mFrm.ModulesList.Count - 1
                If Not mModuleList.Contains(mFrm.ModulesList(t)) Then
                    mModuleList.Add(mFrm.ModulesList(t))
                End If
            Next

            mModuleList.Sort()
            LowModules = mModuleList
        End If
        mFrm.Dispose()
        mFrm = Nothing
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Clearing and refilling the existing list, instead of replacing it, updates the object
        ' the caller passed to LowModules.
        _modulesList.Clear()
        Dim mArr As String() = txtLModules.Text.Split(vbNewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        For t = 0 To mArr.Length - 1
            ' Lines are kept as typed, without trimming or lowercasing; only blank ones are
            ' skipped.
            If Not Trim(mArr(t)) = "" Then _modulesList.Add(mArr(t))
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
