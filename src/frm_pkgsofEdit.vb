''' <summary>
''' Edits an ordered list of package GUIDs kept in a binary file. A path ending in "sof" is read as
''' 16-byte GUIDs, and any other path as 20-byte items: a GUID followed by a 32-bit unsigned value.
''' The constructor loads the file into grdLeft, matches each GUID against the supplied packages to
''' show its path relative to the root, and lists every unused package in grdRight. Toolbar handlers
''' move rows between the grids or reorder grdLeft and set changesFlag, which SaveFile clears after
''' writing grdLeft back in row order. Handlers call CheckValues after each change to refresh button
''' and menu states and the count labels.
''' </summary>
Public Class frm_pkgsofEdit
  Private mVersion As String = "Sof & Cif Builder" & vbTab & "V1.0.10" & vbTab & "19.01.2010"

  ''' <summary>
  ''' Path of the file being edited, and the target of Save and of the save offered on closing.
  ''' </summary>
  Private psFilePath As String = ""
  ''' <summary>
  ''' Root folder stripped from package paths for display; also the starting folder for the save
  ''' dialogs.
  ''' </summary>
  Private rootPath As String = ""
  ''' <summary>
  ''' Toggled by btnPsofInsPosition; chooses whether rows taken from grdRight go above or below
  ''' grdLeft's current row.
  ''' </summary>
  Private insertUpper As Boolean = True
  ''' <summary>
  ''' True means 16-byte items and a hidden third column; false means 20-byte items whose last 4
  ''' bytes fill the third column.
  ''' </summary>
  Private sofFlag As Boolean = True
  ''' <summary>
  ''' Set by every edit, cleared only by a successful SaveFile, and checked in FormClosing.
  ''' </summary>
  Private changesFlag As Boolean = False

  Public Sub New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' The file is read before grdRight is filled, because lstInFile, collected while reading,
  ''' decides which packages count as unused.
  ''' </summary>
  Public Sub New(ByVal filePath As String, ByVal allPkg As Dictionary(Of String, DevicePackage), ByVal rPath As String)
    InitializeComponent()
    psFilePath = filePath

    'fill grdLeft
    Dim i, j As Integer
    Dim fileItemLength As Integer
    Dim buffer(15) As Byte
    Dim currentGuid As Guid
    Dim lstInFile As New List(Of Guid)
    If filePath.ToLower.EndsWith("sof") Then
      sofFlag = True
      fileItemLength = 16    'размер элемента в файле
      grdLeft.Columns(2).Visible = False
    Else
      sofFlag = False
      fileItemLength = 20    'размер элемента в файле
      grdLeft.Columns(2).Visible = True
    End If
    Dim fstream As System.IO.FileStream = System.IO.File.OpenRead(filePath)
    Dim binReader As System.IO.BinaryReader
    binReader = New System.IO.BinaryReader(fstream, System.Text.Encoding.Unicode)
    Try
    ' Integer division drops a partial trailing item, e.g. a 50-byte sof file gives 3 rows and its
    ' last 2 bytes are never read.
    j = fstream.Length \ fileItemLength    'количество элементов в файле
    ' Creates all rows at once so cells can be filled by index; an empty file leaves the grid
    ' empty.
    If j > 0 Then grdLeft.Rows.Add(j)
    For i = 0 To j - 1
      ' For non-sof files the ReadUInt32 below consumes the other 4 bytes, keeping the reader on
      ' 20-byte item boundaries.
      binReader.Read(buffer, 0, 16)
      ' The Guid byte-array constructor pairs with ToByteArray in SaveFile, so the bytes
      ' round-trip unchanged.
      currentGuid = New System.Guid(buffer)
      lstInFile.Add(currentGuid)
      grdLeft.Item(0, i).Value = currentGuid.ToString
      If Not sofFlag Then
        grdLeft.Item(2, i).Value = binReader.ReadUInt32
      End If
      ' Linear search over all packages for each item; the first match wins, and the GoTo skips
      ' the red "missing" marking.
      For Each obj As DevicePackage In allPkg.Values
        If obj.GuidPackage = currentGuid Then
          ' FullPath must start with rPath; the extra character removed is the separator, e.g.
          ' root "R" and "R\a\b.dsm" shows "a\b.dsm".
          grdLeft.Item(1, i).Value = obj.FullPath.Substring(rPath.Length + 1)
          GoTo SetMark
        End If
      Next
      'пакет в файле(sof, cif) указан, а сам dsm-файл отсутствует
      grdLeft.Item(1, i).Value = "Файл dsm отсутствует"
      ' Red text in column 0 is the marker that GetMissedDsm, btnPsofDelMissed and
      ' btnPsofDelPackage test to recognise packages with no file.
      grdLeft.Item(0, i).Style.ForeColor = Color.Red
      grdLeft.Item(1, i).Style.ForeColor = Color.Red
      grdLeft.Item(2, i).Style.ForeColor = Color.Red
SetMark:
    Next
    Finally
    ' Closing the reader also closes fstream, even when reading throws; such an exception still
    ' leaves the constructor.
    binReader.Close()
    End Try
    binReader = Nothing
    fstream = Nothing

    'fill grdRight (others)
    rootPath = rPath
    Dim lbr As Integer
    For Each obj As DevicePackage In allPkg.Values
      ' Only packages absent from the file go to grdRight, so each GUID appears in one grid at
      ' most.
      If lstInFile.Contains(obj.GuidPackage) Then Continue For
      grdRight.Rows.Add(1)
      lbr = grdRight.Rows.Count - 1
      grdRight.Item(0, lbr).Value = obj.GuidPackage.ToString
      grdRight.Item(1, lbr).Value = obj.FullPath.Substring(rPath.Length + 1)
    Next
    grdRight.Sort(grdRight.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
    btnMissedAddToPsof.ToolTipText = "Переместить в " & System.IO.Path.GetFileName(psFilePath)
    CheckValues()
  End Sub

  Public ReadOnly Property Version() As String
    Get
      Return mVersion
    End Get
  End Property

  ''' <summary>
  ''' Move up needs exactly one selected row that is not first, and move down one that is not last.
  ''' Save menus need at least one row, so an emptied list cannot be saved from the menu.
  ''' </summary>
  Friend Sub CheckValues()
    Dim grdHasItems As Boolean = grdLeft.Rows.Count > 0
    Dim grdHasSelected As Boolean = grdLeft.SelectedRows.Count > 0

    Dim grdOthersHasItems As Boolean = grdRight.Rows.Count > 0
    Dim grdOthersHasSelected As Boolean = grdRight.SelectedRows.Count > 0

    btnPsofFind.Enabled = grdHasItems
    btnPsofDelPackage.Enabled = grdHasItems And grdHasSelected
    btnPsofDelMissed.Enabled = grdHasItems
    btnPsofMoveUp.Enabled = grdHasItems AndAlso grdLeft.SelectedRows.Count = 1 AndAlso grdLeft.SelectedRows.Item(0).Index > 0
    btnPsofMoveDown.Enabled = grdHasItems AndAlso grdLeft.SelectedRows.Count = 1 AndAlso grdLeft.SelectedRows.Item(0).Index < grdLeft.Rows.Count - 1

    btnMissedAddToPsof.Enabled = grdOthersHasItems And grdOthersHasSelected

    mnu_file_Save.Enabled = grdHasItems
    mnu_file_SaveAs.Enabled = grdHasItems
    mnu_file_SaveList.Enabled = grdHasItems


    lblPkgsof.Text = System.IO.Path.GetFileName(psFilePath) & " (" & grdLeft.Rows.Count & ")"
    lblOtherPkg.Text = "Отсутствующие (" & grdRight.Rows.Count & ")"
  End Sub

  ''' <summary>
  ''' Counts rows whose column 0 is red, i.e. GUIDs with no package at load time; rows brought in
  ''' from grdRight are never red.
  ''' </summary>
  Private Function GetMissedDsm()
    Dim i As Integer
    Dim Result As Integer = 0
    If grdLeft.Rows.Count = 0 Then Return 0
    For i = 0 To grdLeft.Rows.Count - 1
      If grdLeft.Rows.Item(i).Cells(0).Style.ForeColor = Color.Red Then Result += 1
    Next
    Return Result
  End Function

  ''' <summary>
  ''' An existing target has its attributes saved and reset to Normal so that even a read-only file
  ''' can be deleted and recreated. Each row is written as its 16 GUID bytes, plus, for non-sof
  ''' files, column 2 as a UInt32. On failure the stream is closed and a new exception carrying only
  ''' the message is thrown, leaving changesFlag set.
  ''' </summary>
  Private Sub SaveFile(ByVal fPath As String)
    Dim saAttrs As System.IO.FileAttributes
    Dim proFlag As Boolean = False
    Dim fstream As System.IO.FileStream
    Dim binWriter As System.IO.BinaryWriter
    Try
      If System.IO.File.Exists(fPath) Then
        proFlag = True
        saAttrs = System.IO.File.GetAttributes(fPath)
        System.IO.File.SetAttributes(fPath, System.IO.FileAttributes.Normal)
        System.IO.File.Delete(fPath)
      End If
      fstream = System.IO.File.Open(fPath, IO.FileMode.Create, IO.FileAccess.ReadWrite)
      binWriter = New System.IO.BinaryWriter(fstream, System.Text.Encoding.Unicode)
      Dim i As Integer
      Dim currentGuid As Guid
      For i = 0 To grdLeft.Rows.Count - 1
        ' Column 0 holds GUID text written by the constructor or copied from grdRight, which is
        ' parsed back here.
        currentGuid = New Guid(grdLeft.Item(0, i).Value.ToString)
        binWriter.Write(currentGuid.ToByteArray, 0, 16)
        If Not sofFlag Then
          ' CUInt throws for negative or out-of-range values; the Catch below turns that into the
          ' rethrown message.
          binWriter.Write(CUInt(grdLeft.Item(2, i).Value))
        End If
      Next
      binWriter.Flush()
      binWriter.Close()
      binWriter = Nothing
      fstream = Nothing
      If proFlag Then
        ' Restores the attributes captured before deletion, e.g. a read-only file stays read-only
        ' after saving.
        System.IO.File.SetAttributes(fPath, saAttrs)
      End If
      changesFlag = False
    Catch ex As Exception
      If fstream IsNot Nothing Then fstream.Close()
      binWriter = Nothing
      fstream = Nothing
      Throw New Exception(ex.Message)
    End Try
  End Sub

  Private Sub frm_pkgsofEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    CheckValues()
  End Sub

  Private Sub frm_pkgsofEdit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' With changes but no rows, the form closes without asking, matching the disabled Save menu
    ' for an empty list.
    If changesFlag And grdLeft.Rows.Count = 0 Then Return
    If changesFlag Then
      ' Cancel keeps the form open; Yes saves and keeps the form open if saving fails; any other
      ' answer closes without saving.
      Select Case mdl_CommonFunctions.SaveChangesDialog(Me.Text)
        Case DialogResult.Cancel : e.Cancel = True : Return
        Case DialogResult.Yes
          Try
            SaveFile(psFilePath)
          Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True : Return
          End Try
      End Select
    End If
  End Sub

#Region "menu"
  Private Sub mnu_file_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_Save.Click
    Try
      SaveFile(psFilePath)
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try
  End Sub

  ''' <summary>
  ''' psFilePath is not changed, so later Save or closing saves still target the opened file,
  ''' although this save clears changesFlag.
  ''' </summary>
  Private Sub mnu_file_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_SaveAs.Click
    dlgFileSave.InitialDirectory = rootPath
    dlgFileSave.Title = mnu_file_SaveAs.Text
    If sofFlag Then
      dlgFileSave.Filter = "Файлы sof (*.sof)|*.sof|Все файлы (*.*)|*.*"
    Else
      dlgFileSave.Filter = "Файлы cif (*.cif)|*.cif|Все файлы (*.*)|*.*"
    End If
    dlgFileSave.FileName = psFilePath
    If dlgFileSave.ShowDialog = DialogResult.Cancel Then Return
    Try
      SaveFile(dlgFileSave.FileName)
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try
  End Sub

  ''' <summary>
  ''' Writes a Unicode text report: a header with title, current time and the grdLeft label, then
  ''' the root path, every grdLeft row as GUID, tab, path, and then grdRight's rows under its label
  ''' if it has any.
  ''' </summary>
  Private Sub mnu_file_SaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_SaveList.Click
    dlgFileSave.InitialDirectory = rootPath
    dlgFileSave.Title = mnu_file_SaveList.Text
    dlgFileSave.FileName = ""
    dlgFileSave.Filter = "Файлы txt (*.txt)|*.txt|Все файлы (*.*)|*.*"
    If dlgFileSave.ShowDialog = DialogResult.Cancel Then Return
    Dim sWriter As System.IO.StreamWriter
    Try
      sWriter = New System.IO.StreamWriter(dlgFileSave.FileName, False, System.Text.Encoding.Unicode)
      Dim outPut As String = Me.Text & " " & Now & " " & lblPkgsof.Text & vbNewLine
      outPut &= rootPath & vbNewLine & vbNewLine
      sWriter.Write(outPut)
      Dim i As Integer
      For i = 0 To grdLeft.Rows.Count - 1
        outPut = grdLeft.Item(0, i).Value & vbTab & grdLeft.Item(1, i).Value & vbNewLine
        sWriter.Write(outPut)
      Next

      If grdRight.Rows.Count > 0 Then
        outPut = vbNewLine & lblOtherPkg.Text & ":" & vbNewLine
        sWriter.Write(outPut)
        For i = 0 To grdRight.Rows.Count - 1
          outPut = grdRight.Item(0, i).Value & vbTab & grdRight.Item(1, i).Value & vbNewLine
          sWriter.Write(outPut)
        Next
      End If
      sWriter.Flush()
      sWriter.Close()
      sWriter = Nothing
    Catch ex As Exception
      ' Errors from closing the writer are swallowed so the original error message is the one
      ' shown.
      Try
        If sWriter IsNot Nothing Then sWriter.Close()
      Catch
      End Try
      sWriter = Nothing
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try
  End Sub

  Private Sub mnu_file_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_Exit.Click
    Me.Close()
  End Sub
#End Region

#Region "toolbar"
  Private Sub btnPsofInsPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofInsPosition.Click
    insertUpper = Not (insertUpper)
    If insertUpper Then
      btnPsofInsPosition.Image = My.Resources.InsertUpper
      btnPsofInsPosition.ToolTipText = "Вставка выше выбранного пакета"
    Else
      btnPsofInsPosition.Image = My.Resources.InsertLower
      btnPsofInsPosition.ToolTipText = "Вставка ниже выбранного пакета"
    End If
  End Sub

  ''' <summary>
  ''' A clone of the row, with its three cell values copied in, is inserted at idx - 1 after the
  ''' original is removed and then selected, e.g. row 3 becomes row 2.
  ''' </summary>
  Private Sub btnPsofMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofMoveUp.Click
    If grdLeft.Rows.Count = 0 Then GoTo chk
    If grdLeft.SelectedRows.Count = 0 Or grdLeft.SelectedRows.Count > 1 Then GoTo chk
    If grdLeft.SelectedRows(0).Index = 0 Then GoTo chk
    Dim strRow, newRow As DataGridViewRow
    Dim idx As Integer = grdLeft.SelectedRows(0).Index
    strRow = grdLeft.SelectedRows(0)
    newRow = (grdLeft.SelectedRows(0).Clone)
    newRow.Cells(0).Value = strRow.Cells(0).Value
    newRow.Cells(1).Value = strRow.Cells(1).Value
    newRow.Cells(2).Value = strRow.Cells(2).Value
    grdLeft.Rows.RemoveAt(idx)
    grdLeft.Rows.Insert(idx - 1, newRow)
    grdLeft.ClearSelection()
    grdLeft.Rows.Item(idx - 1).Selected = True
    changesFlag = True
chk:
    CheckValues()
  End Sub

  ''' <summary>
  ''' Mirror of btnPsofMoveUp_Click: the row is reinserted at idx + 1, e.g. row 2 becomes row 3, and
  ''' stays selected.
  ''' </summary>
  Private Sub btnPsofMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofMoveDown.Click
    If grdLeft.Rows.Count = 0 Then GoTo chk
    If grdLeft.SelectedRows.Count = 0 Or grdLeft.SelectedRows.Count > 1 Then GoTo chk
    If grdLeft.SelectedRows(0).Index = grdLeft.Rows.Count - 1 Then GoTo chk

    Dim strRow, newRow As DataGridViewRow
    Dim idx As Integer = grdLeft.SelectedRows(0).Index
    strRow = grdLeft.SelectedRows(0)
    newRow = (grdLeft.SelectedRows(0).Clone)
    newRow.Cells(0).Value = strRow.Cells(0).Value
    newRow.Cells(1).Value = strRow.Cells(1).Value
    newRow.Cells(2).Value = strRow.Cells(2).Value
    grdLeft.Rows.RemoveAt(idx)
    grdLeft.Rows.Insert(idx + 1, newRow)
    grdLeft.ClearSelection()
    grdLeft.Rows.Item(idx + 1).Selected = True
    changesFlag = True
chk:
    CheckValues()
  End Sub

  Private Sub btnPsofFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofFind.Click
    ' The search form receives this form and is shown modeless, owned by it, after RefreshData.
    Dim findForm As frm_pkgsofEdit_search1 = New frm_pkgsofEdit_search1(Me)
    findForm.RefreshData()
    findForm.Owner = Me
    findForm.Show()
    findForm = Nothing
  End Sub

  ''' <summary>
  ''' Confirmation is asked only when more than one row is selected. Each pass takes the last
  ''' selected row: a non-red row is copied to grdRight so it becomes available again, and a red row
  ''' is only dropped. The loop count is fixed at the start while each pass removes one selected
  ''' row.
  ''' </summary>
  Private Sub btnPsofDelPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofDelPackage.Click
    If grdLeft.Rows.Count = 0 Then Exit Sub
    Dim Msg As String = "Удалить пакеты (" & grdLeft.SelectedRows.Count & ") из " & System.IO.Path.GetFileName(psFilePath) & "?"
    If grdLeft.SelectedRows.Count > 1 Then
      If MessageBox.Show(Msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
    End If
    Dim strRow, newRow As DataGridViewRow
    Dim i As Integer
    For i = 0 To grdLeft.SelectedRows.Count - 1
      If Not grdLeft.SelectedRows(grdLeft.SelectedRows.Count - 1).Cells(0).Style.ForeColor = Color.Red Then
        strRow = grdLeft.SelectedRows(grdLeft.SelectedRows.Count - 1)
        newRow = (grdLeft.SelectedRows(grdLeft.SelectedRows.Count - 1).Clone)
        ' grdRight rows carry two cells; btnMissedAddToPsof_Click adds the third back when moving
        ' rows to grdLeft.
        newRow.Cells.RemoveAt(2)
        newRow.Cells(0).Value = strRow.Cells(0).Value
        newRow.Cells(1).Value = strRow.Cells(1).Value
        grdRight.Rows.Add(newRow)
      End If
      grdLeft.Rows.Remove(grdLeft.SelectedRows(grdLeft.SelectedRows.Count - 1))
    Next
    grdRight.Sort(grdRight.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

    changesFlag = True
    CheckValues()
  End Sub

  Private Sub btnPsofDelMissed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPsofDelMissed.Click
    If grdLeft.Rows.Count = 0 Then Exit Sub
    Dim Msg As String = "Удалить отсутствующие пакеты (" & GetMissedDsm() & ") из " & System.IO.Path.GetFileName(psFilePath) & "?"
    If MessageBox.Show(Msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
    Dim i As Integer
    ' After RemoveAt, i -= 1 rechecks the row that shifted into the same index, and Exit For stops
    ' at the current last row because the For bound was taken from the starting count. E.g. [red,
    ' red]: both are removed and the loop exits at i = -1.
    For i = 0 To grdLeft.Rows.Count - 1
      If grdLeft.Rows.Item(i).Cells(0).Style.ForeColor = Color.Red Then
        grdLeft.Rows.RemoveAt(i) : i -= 1
      End If
      If i = grdLeft.Rows.Count - 1 Then Exit For
    Next
    changesFlag = True
    CheckValues()
  End Sub
#End Region

#Region "grdPkgSof"
  ''' <summary>
  ''' Clears the row error mark set by CellValidating once an edit has been accepted.
  ''' </summary>
  Private Sub grdPkgSof_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLeft.CellEndEdit
    grdLeft.Rows(e.RowIndex).ErrorText = String.Empty
  End Sub

  ''' <summary>
  ''' Only the clnPsofPkgDw column is checked: empty or non-numeric text is rejected, as are
  ''' negative values. e.Cancel keeps the cell in edit mode until the value is corrected.
  ''' </summary>
  Private Sub grdPkgSof_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdLeft.CellValidating
    Select Case grdLeft.Columns(e.ColumnIndex).Name
      Case "clnPsofPkgDw"
        If String.IsNullOrEmpty(e.FormattedValue.ToString) Or Not IsNumeric(e.FormattedValue.ToString) Then
          grdLeft.Rows(e.RowIndex).ErrorText = "Неверное значение"
          MessageBox.Show("Введено неверное значение", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          e.Cancel = True
        End If
        If Val(e.FormattedValue.ToString) < 0 Then
          MessageBox.Show("Значение поля не может быть меньше нуля.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          e.Cancel = True
        End If
    End Select
  End Sub

#End Region


  Private Sub grdLeft_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLeft.SelectionChanged
    CheckValues()
  End Sub

  ''' <summary>
  ''' Copies the selected grdRight rows into grdLeft in path order at grdLeft's current row (index 0
  ''' if empty), then removes them from grdRight.
  ''' </summary>
  Private Sub btnMissedAddToPsof_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMissedAddToPsof.Click
    If grdRight.Rows.Count = 0 Then GoTo chk
    If grdRight.SelectedRows.Count = 0 Then GoTo chk
    Dim i, insertPoint, pprev, j As Integer
    Dim newRow As DataGridViewRow
    Dim sortList As SortedList(Of String, DataGridViewRow) = New SortedList(Of String, DataGridViewRow)

    insertPoint = 0
    If grdLeft.Rows.Count = 0 Then
      insertPoint = 0
    Else
      insertPoint = grdLeft.CurrentRow.Index
    End If
    grdLeft.ClearSelection()
    For i = 0 To grdRight.SelectedRows.Count - 1
      Dim strrow As DataGridViewRow
      strrow = grdRight.SelectedRows(i)

      newRow = strrow.Clone
      newRow.Cells(0).Value = strrow.Cells(0).Value
      newRow.Cells(1).Value = strrow.Cells(1).Value
      newRow.Cells.Add(strrow.Cells(1).Clone)
      ' New rows start with 3 in the third cell, which SaveFile writes as the UInt32 for non-sof
      ' files.
      newRow.Cells(2).Value = 3
      ' Keying by path sorts the inserted rows; SortedList.Add rejects a duplicate key, so two
      ' selected rows with the same path text raise an exception.
      sortList.Add(newRow.Cells(1).Value, newRow)
    Next

    pprev = insertPoint
    ' Above: current index 2 with rows A and B gives A at 2, B at 3, the old current row at 4.
    ' Below: A goes to 3 and B to 4. An empty grid uses Add instead.
    For j = 0 To sortList.Count - 1
      If insertUpper Then
        grdLeft.Rows.Insert(insertPoint, sortList.Values(j))
        insertPoint += 1
      Else
        If insertPoint >= grdLeft.Rows.Count Then
          grdLeft.Rows.Add(sortList.Values(j))
          insertPoint += 1
        Else
          grdLeft.Rows.Insert(insertPoint + 1, sortList.Values(j))
          insertPoint += 1
        End If
      End If
    Next
    ' In the "above" mode insertPoint then marks the previously current row, and in an empty grid
    ' it is clamped to the last added row. The "below" mode reselects pprev.
    If insertPoint >= grdLeft.Rows.Count Then insertPoint = grdLeft.Rows.Count - 1
    If insertUpper Then
      grdLeft.CurrentCell = grdLeft.Item(0, insertPoint)
      grdLeft.Rows.Item(insertPoint).Selected = True
    Else
      grdLeft.CurrentCell = grdLeft.Item(0, pprev)
      grdLeft.Rows.Item(pprev).Selected = True
    End If
    For i = 0 To grdRight.SelectedRows.Count - 1
      ' Each pass removes the last selected row, so the fixed loop count matches the number of
      ' rows moved.
      grdRight.Rows.Remove(grdRight.SelectedRows(grdRight.SelectedRows.Count - 1))
    Next
    changesFlag = True
chk:
    CheckValues()
  End Sub
End Class
