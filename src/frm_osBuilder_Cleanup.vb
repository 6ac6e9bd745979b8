' Scans the system and OEM module trees, plus an optional extra tree, for module folders marked by
' imageinfo.bin. It lets the user choose which module files and imageinfo text files to remove,
' then deletes or recycles them with a progress bar, a stop prompt and an optional log.
' SearchFiles fills four lists that every handler shares and writes the match counts into the
' checkbox captions, so Load must save the bare captions before the first scan. The checkbox
' handlers keep parent and child boxes consistent and end in CheckValues, which decides whether OK
' is enabled. OK_Button_Click performs the run and rescans when it ends.
Imports System.Windows.Forms
Imports Microsoft

Public Class frm_osBuilder_Cleanup
  Private mVersion As String = "Modules Cleanup" + ControlChars.Tab + "V1.0.05" + ControlChars.Tab + "16.04.2010"
#Region " Public Properties "
  Public ReadOnly Property Version() As String
    Get
      Return mVersion
    End Get
  End Property

  ''' <summary>
  ''' Base folder for all scanned trees. Deletion strips its length plus one separator from each
  ''' found path, so SysPath, OemPath and ExtPath must lie beneath it.
  ''' </summary>
  Private _rootPath As String = ""
  Public Property RootPath() As String
    Get
      Return _rootPath
    End Get
    Set(ByVal value As String)
      _rootPath = value
    End Set
  End Property

  Private _oemPath As String = ""
  Public Property OemPath() As String
    Get
      Return _oemPath
    End Get
    Set(ByVal value As String)
      _oemPath = value
    End Set
  End Property

  Private _sysPath As String = ""
  Public Property SysPath() As String
    Get
      Return _sysPath
    End Get
    Set(ByVal value As String)
      _sysPath = value
    End Set
  End Property

  ''' <summary>
  ''' Optional third tree. An empty value or a missing folder is skipped, and whatever is found
  ''' there is merged into the OEM lists.
  ''' </summary>
  Private _extPath As String = ""
  Public Property ExtPath() As String
    Get
      Return _extPath
    End Get
    Set(ByVal value As String)
      _extPath = value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' SearchFiles fills these lists and OK_Button_Click reads them, removing each entry once that
  ''' file has been deleted. Module files and imageinfo texts are kept apart for each tree.
  ''' </summary>
  Private sysFileArray As ArrayList
  Private sysImgArray As ArrayList
  Private oemFileArray As ArrayList
  Private oemImgArray As ArrayList

  ''' <summary>
  ''' Rebuilds all four lists from scratch, so calling it again after a run drops deleted entries.
  ''' Each imageinfo.bin marks a module folder: for SysPath\abc\imageinfo.bin it checks
  ''' SysPath\abc\imageinfo.txt, SysPath\abc\imageinfo_pe.txt and the file SysPath\abc\abc named
  ''' after its folder. Only files that exist are listed. Directory.GetFiles throws if SysPath or
  ''' OemPath does not exist.
  ''' </summary>
  Private Sub SearchFiles()
    sysFileArray = New ArrayList
    sysImgArray = New ArrayList
    oemFileArray = New ArrayList
    oemImgArray = New ArrayList
    Dim fileArray() As String
    Dim imgFile As String
    Dim moduleDir As String = ""
    Dim moduleFile As String = ""
    Dim sysFiles() As String = _
      IO.Directory.GetFiles(SysPath, "imageinfo.bin", IO.SearchOption.AllDirectories)
    Dim oemFiles() As String = _
      IO.Directory.GetFiles(OemPath, "imageinfo.bin", IO.SearchOption.AllDirectories)
    For i As Integer = 0 To sysFiles.Length - 1
      moduleDir = IO.Path.GetDirectoryName(sysFiles(i))
      imgFile = IO.Path.Combine(moduleDir, "imageinfo.txt")
      If IO.File.Exists(imgFile) Then sysImgArray.Add(imgFile)
      imgFile = IO.Path.Combine(moduleDir, "imageinfo_pe.txt")
      If IO.File.Exists(imgFile) Then sysImgArray.Add(imgFile)
      moduleFile = IO.Path.Combine(moduleDir, IO.Path.GetFileName(moduleDir))
      If IO.File.Exists(moduleFile) Then sysFileArray.Add(moduleFile)
    Next
    ' The caption is rebuilt from the bare text saved in Load, for example delFiles plus " (12)",
    ' so counts from earlier scans never pile up.
    chkSysDelFiles.Text = delFiles + " (" + CStr(sysFileArray.Count) + ")"
    chkSysDelImageInfo.Text = delImageinfo + " (" + CStr(sysImgArray.Count) + ")"
    For j As Integer = 0 To oemFiles.Length - 1
      moduleDir = IO.Path.GetDirectoryName(oemFiles(j))
      imgFile = IO.Path.Combine(moduleDir, "imageinfo.txt")
      If IO.File.Exists(imgFile) Then oemImgArray.Add(imgFile)
      imgFile = IO.Path.Combine(moduleDir, "imageinfo_pe.txt")
      If IO.File.Exists(imgFile) Then oemImgArray.Add(imgFile)
      moduleFile = IO.Path.Combine(moduleDir, IO.Path.GetFileName(moduleDir))
      If IO.File.Exists(moduleFile) Then oemFileArray.Add(moduleFile)
    Next
    If Not _extPath = "" AndAlso IO.Directory.Exists(_extPath) Then
      fileArray = _
        IO.Directory.GetFiles(ExtPath, "imageinfo.bin", IO.SearchOption.AllDirectories)
      If Not fileArray Is Nothing Then
        For k As Integer = 0 To fileArray.Length - 1
          moduleDir = IO.Path.GetDirectoryName(fileArray(k))
          imgFile = IO.Path.Combine(moduleDir, "imageinfo.txt")
          If IO.File.Exists(imgFile) Then oemImgArray.Add(imgFile)
          imgFile = IO.Path.Combine(moduleDir, "imageinfo_pe.txt")
          If IO.File.Exists(imgFile) Then oemImgArray.Add(imgFile)
          moduleFile = IO.Path.Combine(moduleDir, IO.Path.GetFileName(moduleDir))
          If IO.File.Exists(moduleFile) Then oemFileArray.Add(moduleFile)
        Next
      End If
    End If
    chkOemDelFiles.Text = delFiles + " (" + CStr(oemFileArray.Count) + ")"
    chkOemDelImageInfo.Text = delImageinfo + " (" + CStr(oemImgArray.Count) + ")"
    ' A box stays checked only if it was already checked and its list is not empty; on the first
    ' load, the designer state decides.
    chkSysDelFiles.Checked = chkSysDelFiles.Checked And sysFileArray.Count > 0
    chkSysDelImageInfo.Checked = chkSysDelImageInfo.Checked And sysImgArray.Count > 0
    chkOemDelFiles.Checked = chkOemDelFiles.Checked And oemFileArray.Count > 0
    chkOemDelImageInfo.Checked = chkOemDelImageInfo.Checked And oemImgArray.Count > 0
    ' A parent box is disabled when its tree has nothing to remove.
    chkSys.Enabled = sysFileArray.Count + sysImgArray.Count > 0
    chkOem.Enabled = oemFileArray.Count + oemImgArray.Count > 0
    CheckValues()
  End Sub

  ''' <summary>
  ''' Bare captions, saved before any count is appended to them.
  ''' </summary>
  Private formTitle As String = ""
  Private delFiles As String = ""
  Private delImageinfo As String = ""
  ''' <summary>
  ''' The order matters here: the captions must be read before SearchFiles writes counts into them.
  ''' </summary>
  Private Sub frm_osBuilder_Cleanup_Load(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles MyBase.Load
    formTitle = Text
    delFiles = chkSysDelFiles.Text
    delImageinfo = chkSysDelImageInfo.Text
    SearchFiles()
  End Sub

  Private Sub frm_osBuilder_Cleanup_Shown(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles Me.Shown
    ' Runs after the form is visible, so this notice appears over it when the scan in Load found
    ' nothing in any list.
    Dim fileCount As Integer = sysFileArray.Count + sysImgArray.Count + _
              oemFileArray.Count + oemImgArray.Count
    If fileCount = 0 Then
      MessageBox.Show("Файлы для удаления не найдены.", Me.formTitle, _
              MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End If
  End Sub

  ''' <summary>
  ''' Show-log is forced off and disabled unless create-log is on. OK and the delete-mode group are
  ''' enabled only while at least one of the four delete boxes is checked.
  ''' </summary>
  Private Sub CheckValues()
    chkShowLog.Checked = chkShowLog.Checked And chkCreateLog.Checked
    chkShowLog.Enabled = chkCreateLog.Checked
    OK_Button.Enabled = chkOemDelFiles.Checked Or chkOemDelImageInfo.Checked Or _
                        chkSysDelFiles.Checked Or chkSysDelImageInfo.Checked
    gbDelete.Enabled = OK_Button.Enabled
  End Sub

  ''' <summary>
  ''' Toggling the parent enables and checks both children, or disables and clears them. This in
  ''' turn fires the child handler.
  ''' </summary>
  Private Sub chkSys_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles chkSys.CheckedChanged
    chkSysDelFiles.Enabled = chkSys.Checked
    chkSysDelImageInfo.Enabled = chkSys.Checked
    chkSysDelFiles.Checked = chkSys.Checked
    chkSysDelImageInfo.Checked = chkSys.Checked
    CheckValues()
  End Sub

  ''' <summary>
  ''' When both children end up cleared, the parent is cleared as well, and chkSys_CheckedChanged
  ''' then disables them. Focus moves to chkSys before that happens.
  ''' </summary>
  Private Sub chkSysDelFiles_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles chkSysDelFiles.CheckedChanged, _
                chkSysDelImageInfo.CheckedChanged
    Dim result As Boolean = chkSysDelFiles.Checked Or chkSysDelImageInfo.Checked
    If result = False Then
      chkSys.Select()
      chkSys.Checked = result
    End If
    CheckValues()
  End Sub

  ''' <summary>
  ''' Does the same for the OEM group as chkSys_CheckedChanged does for the system group.
  ''' </summary>
  Private Sub chkOem_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles chkOem.CheckedChanged
    chkOemDelFiles.Enabled = chkOem.Checked
    chkOemDelImageInfo.Enabled = chkOem.Checked
    chkOemDelFiles.Checked = chkOem.Checked
    chkOemDelImageInfo.Checked = chkOem.Checked
    CheckValues()
  End Sub

  Private Sub chkOemDelFiles_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles chkOemDelFiles.CheckedChanged, _
                chkOemDelImageInfo.CheckedChanged
    Dim result As Boolean = chkOemDelFiles.Checked Or chkOemDelImageInfo.Checked
    If result = False Then
      chkOem.Select()
      chkOem.Checked = result
    End If
    CheckValues()
  End Sub

  Private Sub chkCreateLog_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles chkCreateLog.CheckedChanged
    CheckValues()
  End Sub

  ''' <summary>
  ''' True while a run is in progress. A second click during the run reaches this handler through
  ''' DoEvents and, finding the flag set, only clears it. The loop then sees the cleared flag and
  ''' asks whether to stop.
  ''' </summary>
  Private workFlag As Boolean = False
  Private Sub OK_Button_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles OK_Button.Click
    If workFlag Then
      workFlag = False
      Exit Sub
    End If
    Dim deletedCount As Integer = 0
    Dim fileCount As Integer = 0
    Dim logFile As String = IO.Path.Combine(RootPath, "ModulesCleanup.txt")
    Dim msg As String
    Dim logText As String = ""
    ' Keys are full paths and values are folder paths relative to RootPath, which are shown in the
    ' progress label. Files are handled in sorted path order.
    Dim moduleList As New SortedList(Of String, String)
    If chkSysDelFiles.Checked Then
      For Each moduleFile As String In sysFileArray
        Dim parentDir As String = IO.Path.GetDirectoryName(moduleFile)
        ' For example, RootPath C:\Root and the folder C:\Root\SYS\abc give SYS\abc.
        parentDir = parentDir.Substring(RootPath.Length + 1)
        moduleList.Add(moduleFile, parentDir)
      Next
    End If
    If chkSysDelImageInfo.Checked Then
      For Each imageinfoFile As String In sysImgArray
        Dim parentDir As String = IO.Path.GetDirectoryName(imageinfoFile)
        parentDir = parentDir.Substring(RootPath.Length + 1)
        moduleList.Add(imageinfoFile, parentDir)
      Next
    End If

    If chkOemDelFiles.Checked Then
      For Each moduleFile As String In oemFileArray
        Dim parentDir As String = IO.Path.GetDirectoryName(moduleFile)
        parentDir = parentDir.Substring(RootPath.Length + 1)
        moduleList.Add(moduleFile, parentDir)
      Next
    End If
    If chkOemDelImageInfo.Checked Then
      For Each imageinfoFile As String In oemImgArray
        Dim parentDir As String = IO.Path.GetDirectoryName(imageinfoFile)
        parentDir = parentDir.Substring(RootPath.Length + 1)
        moduleList.Add(imageinfoFile, parentDir)
      Next
    End If
    workFlag = True
    OK_Button.Text = "Стоп!"
    Cancel_Button.Enabled = False
    gbCleanup.Enabled = False
    ' One step per selected path, including paths that disappear before their turn.
    pbMain.Maximum = moduleList.Count
    Try
      deletedCount = 0
      ' These local counters start at the list sizes and drop with each deleted file, so the
      ' captions count down as the run proceeds.
      Dim sysFileCount As Integer = sysFileArray.Count()
      Dim sysImgCount As Integer = sysImgArray.Count()
      Dim oemFileCount As Integer = oemFileArray.Count()
      Dim oemImgCount As Integer = oemImgArray.Count()
      If chkCreateLog.Checked Then
        logText = Me.Text + " " + Now + vbCrLf + "[" + RootPath + "]" _
            + vbCrLf + vbCrLf
        If rbRecycle.Checked Then
          logText = logText + "ПЕРЕМЕЩЕНЫ В КОРЗИНУ:"
        Else
          logText = logText + "УДАЛЕНЫ:"
        End If
        logText = logText + vbCrLf
      End If
      For Each moduleFile As String In moduleList.Keys
        ' Answering No resumes the run with the flag set again. Yes restores the caption and
        ' leaves the loop, keeping everything deleted so far.
        If Not workFlag Then
          If MessageBox.Show("Остановить очистку модулей?", Me.formTitle, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button2) = DialogResult.No Then
            workFlag = True
          Else
            OK_Button.Text = "Очистить"
            Cancel_Button.Enabled = True
            Exit For
          End If
        End If
        ' Paths removed since the scan are skipped and are not counted as deleted.
        If IO.File.Exists(moduleFile) Then
          lblProgress.Text = "Очистка " + moduleList.Item(moduleFile)
          ' Lets the label repaint and lets a stop click be processed between files.
          My.Application.DoEvents()
          If rbRecycle.Checked Then
            ' Recycle mode uses the Visual Basic file system API, which shows only error dialogs.
            My.Computer.FileSystem.DeleteFile(moduleFile, _
                                 Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                                 Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
          Else
            RemoveFile(moduleFile)
          End If
          If chkCreateLog.Checked Then
            logText = logText + moduleFile.Substring(RootPath.Length + 1) + vbCrLf
          End If
          ' The path is checked against the lists in this order and removed from the first one
          ' that holds it, so the lists track what is left.
          If sysFileArray.Contains(moduleFile) Then
            sysFileCount = sysFileCount - 1
            chkSysDelFiles.Text = delFiles + " (" + CStr(sysFileCount) + ")"
            sysFileArray.Remove(moduleFile)
          ElseIf sysImgArray.Contains(moduleFile) Then
            sysImgCount = sysImgCount - 1
            chkSysDelImageInfo.Text = delImageinfo + " (" + _
                  CStr(sysImgCount) + ")"
            sysImgArray.Remove(moduleFile)
          ElseIf oemFileArray.Contains(moduleFile) Then
            oemFileCount = oemFileCount - 1
            chkOemDelFiles.Text = delFiles + " (" + CStr(oemFileCount) + ")"
            oemFileArray.Remove(moduleFile)
          ElseIf oemImgArray.Contains(moduleFile) Then
            oemImgCount = oemImgCount - 1
            chkOemDelImageInfo.Text = delImageinfo + " (" + _
                  CStr(oemImgCount) + ")"
            oemImgArray.Remove(moduleFile)
          End If
          deletedCount = deletedCount + 1
        End If
        pbMain.Value = pbMain.Value + 1
      Next
      ' A failure to write the log is reported separately, after all deletion has finished.
      Try
        If chkCreateLog.Checked Then
          ' Written as UTF-16 text, replacing any earlier log at the same path.
          IO.File.WriteAllText(logFile, logText, System.Text.Encoding.Unicode)
          If chkShowLog.Checked And IO.File.Exists(logFile) Then
            ExecWnd("notepad.exe", logFile, "")
          End If
        End If
      Catch ex As Exception
        MessageBox.Show(ex.Message, Me.formTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.formTitle, _
              MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    ' Restores the idle UI whether the run finished, was stopped or failed.
    workFlag = False
    OK_Button.Text = "Очистить"
    Cancel_Button.Enabled = True
    gbCleanup.Enabled = True
    pbMain.Value = 0
    lblProgress.ResetText()
    msg = "Удалено файлов: " + CStr(deletedCount)
    ' When fewer files were removed than were selected, for example 3 of 5 after a stop or because
    ' files had vanished, the total is appended.
    If deletedCount <> moduleList.Count Then msg = msg + " из " & CStr(moduleList.Count)
    MessageBox.Show(msg, Me.formTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    ' Rescans so the captions, checkbox states and OK button reflect the files still present.
    SearchFiles()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub
End Class
