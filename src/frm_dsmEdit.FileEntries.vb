' Event handlers for the manifest editor form that change the in-memory manifest DSMData: copying
' data from another .dsm file, adding, removing, resizing and syncing file entries, setting their
' flags, queuing modules for reconstruction, and editing dependencies. File paths are resolved
' against DSMFolder. An entry whose Flags include TYPEFLAG_MODULE is a folder named after the
' entry, and that folder counts as present only when it holds imageinfo.bin. Handlers that change
' data call RefreshFormData, and often RefreshDependent or RefreshShadow, so the lists are
' redrawn, and most also set _changesFlag. The reconstruction handlers write into frm_osBuilder's
' RecmodList and ConfigChanged instead of DSMData.
Imports System.IO

Partial Public Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

#Region "Form Menu"

    ''' <summary>
    ''' Merges chosen parts of another manifest into DSMData. The file is read first, and only a
    ''' PkgException is caught; it leaves DSMData unchanged. The frm_dsmEdit_copy dialog then
    ''' returns one Copy* flag per section. CheckValues and RefreshFormData run at the end even when
    ''' that dialog is cancelled.
    ''' </summary>
    Private Sub mnu_copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_copydata.Click
        Dim m As DeviceManifest

        dlgFileOpen.Title = mnu_copydata.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        ' Unlike the add-file handler, FileName and InitialDirectory are not reset here, so the
        ' dialog reopens at whatever the previous use left.
        If dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim dsmPath As String = dlgFileOpen.FileName

        Try
            m = DeviceManifest.Read(dsmPath)
        Catch ex As PkgException
            MessageBox.Show(ex.Message, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            m = Nothing
            Exit Sub
        End Try
        Dim frm As New frm_dsmEdit_copy(m)

        If frm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

            If frm.CopyPkgVersion Then
                ' The four parts are assigned one by one into DSMData's own Version object instead
                ' of replacing the object.
                DSMData.Version.Major = m.Version.Major
                DSMData.Version.Minor = m.Version.Minor
                DSMData.Version.BuildNumber = m.Version.BuildNumber
                DSMData.Version.QFELevel = m.Version.QFELevel
            End If

            If frm.CopyIntGuid Then
                DSMData.GuidInterface = m.GuidInterface
            End If

            If frm.CopyIntVersion Then
                DSMData.InterfaceVersion.Major = m.InterfaceVersion.Major
                DSMData.InterfaceVersion.Minor = m.InterfaceVersion.Minor
                DSMData.InterfaceVersion.BuildNumber = m.InterfaceVersion.BuildNumber
                DSMData.InterfaceVersion.QFELevel = m.InterfaceVersion.QFELevel
            End If

            If frm.CopyPrevVersion Then
                DSMData.PreviousVersion.Major = m.PreviousVersion.Major
                DSMData.PreviousVersion.Minor = m.PreviousVersion.Minor
                DSMData.PreviousVersion.BuildNumber = m.PreviousVersion.BuildNumber
                DSMData.PreviousVersion.QFELevel = m.PreviousVersion.QFELevel
            End If

            If frm.CopyDependent Then
                ' VersionInfo takes its arguments in the order Major, Minor, QFELevel,
                ' BuildNumber, so QFELevel comes before BuildNumber here. This handler does no
                ' duplicate check of its own; what AddDependent does with a guid that is already
                ' present decides that.
                For Each d As DependentEntry In m.getDependentEntries
                    Dim v As New VersionInfo(d.version.Major, d.version.Minor, d.version.QFELevel, d.version.BuildNumber)
                    DSMData.AddDependent(d.guid, v)
                Next
                RefreshDependent()
            End If

            If frm.CopyShadow Then
                For Each g As Guid In m.getShadowEntries
                    ' Shadow guids are added only when absent, so running the copy twice does not
                    ' duplicate them.
                    If Not DSMData.getShadowEntries.Contains(g) Then
                        DSMData.AddShadow(g)
                    End If
                Next

                RefreshShadow()
            End If

            If frm.CopyCerts Then
                For Each c As Security.Cryptography.X509Certificates.X509Certificate In m.Certificates
                    ' Contains decides duplicates through the certificate type's equality, so a
                    ' certificate that is already present is skipped.
                    If Not DSMData.Certificates.Contains(c) Then
                        DSMData.AddCertificate(c)
                    End If
                Next
            End If

            ' Set only when the copy dialog was accepted, even if every Copy* flag was off.
            _changesFlag = True
        End If
        m = Nothing : frm = Nothing


        CheckValues()
        RefreshFormData()
    End Sub

#End Region

#Region "Formlets menu"

#Region "Files Context menu"

    '<---- Add files
    Private Sub cnt_FileEntry_AddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_AddFile.Click
        ' FileName is cleared so no earlier choice is preselected, and the dialog starts in the
        ' package folder only when DSMFolder is set.
        dlgFileOpen.Filter = "Все файлы (*.*)|*.*"
        dlgFileOpen.Title = cnt_FileEntry_AddFile.Text
        dlgFileOpen.FileName = ""
        If DSMFolder <> "" Then dlgFileOpen.InitialDirectory = DSMFolder

        If dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The full path chosen is passed to AddFile. What name the entry gets from that path is
        ' decided inside AddFile.
        DSMData.AddFile(dlgFileOpen.FileName, True)
        RefreshFormData()
        _changesFlag = True
    End Sub


    '<---- Add module
    Private Sub cnt_FileEntry_AddModule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_AddModule.Click
        If DSMFolder <> "" Then dlgFolderOpen.SelectedPath = DSMFolder

        dlgFolderOpen.Description = cnt_FileEntry_AddModule.Text
        If dlgFolderOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The folder picked is added as one module entry, not as separate files.
        DSMData.AddModule(dlgFolderOpen.SelectedPath, True)
        RefreshFormData()
        _changesFlag = True
    End Sub

    '<---- Delete Files
    Private Sub cnt_FileEntry_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Del.Click
        Dim i As Integer
        ' Entries are deleted by the text of each selected row. DSMData changes while the ListView
        ' stays as it was until RefreshFormData, so the selected items stay valid for the whole
        ' loop.
        For i = 0 To filesListView.SelectedItems.Count - 1

            DSMData.DeleteFileEntry(filesListView.SelectedItems(i).Text)
        Next

        RefreshFormData()
        _changesFlag = True
    End Sub


    '<--- Refresh
    Private Sub cnt_FileEntry_Refresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Refresh.Click
        RefreshFormData()
    End Sub

    '<---- Correct Size
    Private Sub cnt_FileEntry_CorrectSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_CorrectSize.Click
        ' Row index is used as an index into DSMData.Files, so the ListView rows must be in the
        ' same order as Files. At least one row must be selected, or SelectedIndices(0) throws.
        Dim fle As ManifestFileEntry = DSMData.Files.Item(filesListView.SelectedIndices(0))
        Dim fl As String = System.IO.Path.Combine(DSMFolder, fle.Name)

        ' For a module, existence is checked on imageinfo.bin, but the size comes from the whole
        ' module folder read by PEmoduleImage. For a plain file it is the file length.
        If (fle.Flags And FileFlagsEnum.TYPEFLAG_MODULE) > 0 Then
            fl = Path.Combine(fl, "imageinfo.bin")
            If Not File.Exists(fl) Then
                ' A missing file only shows a message and refreshes; the entry and _changesFlag
                ' stay unchanged.
                MsgBox("Не найден модуль " & fle.Name, MsgBoxStyle.Exclamation, formTitleText)
                RefreshFormData()
                Exit Sub
            End If
            Dim pe As PEmoduleImage = PEmoduleImage.Read(System.IO.Path.Combine(DSMFolder, fle.Name), False, False)
            fle.FileSize = pe.getImageTotalSize()
            pe = Nothing

        Else
            If Not File.Exists(fl) Then
                MsgBox("Не найден файл " & fle.Name, MsgBoxStyle.Exclamation, formTitleText)
                RefreshFormData()
                Exit Sub
            End If
            Dim fi As New System.IO.FileInfo(fl)
            fle.FileSize = fi.Length
            fi = Nothing

        End If
        _changesFlag = True

        RefreshFormData()
    End Sub

    '<---- Sync with DSM root folder
    Private Sub cnt_FileEntry_SyncFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_SyncFolder.Click
        ' The sync dialog's options each switch on one stage of the code below: list, size, flags.
        ' The stages run in that order, so size and flag syncing see entries that list syncing
        ' just added.
        Dim frm As New frm_dsmEdit_sync
        If frm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            frm = Nothing
            Exit Sub
        End If

        '<--- First of all collect actual files
        Dim files() As String = Directory.GetFiles(DSMFolder, "*.*", SearchOption.TopDirectoryOnly)
        Dim flagHidden As IO.FileAttributes


        '<--- Get list of modules folders
        Dim mdls() As String = Directory.GetFiles(DSMFolder, "imageinfo.bin", SearchOption.AllDirectories)

        ' Maps a lowercase name to the full path found on disk. For a module the key is the folder
        ' name: DSMFolder\foo.dll\imageinfo.bin gives key "foo.dll" with that imageinfo.bin path.
        ' SortedList.Add throws ArgumentException when a name repeats, for example a module folder
        ' and a top-level file with the same name, or two module folders of one name in different
        ' subfolders.
        Dim fL As New SortedList(Of String, String) ' <-- here is all existing packages will be stored
        Dim pos As Integer
        Dim fle As String
        Dim fld As String

        Dim al As New ArrayList
        ' Exclusion names are lowercased once so every later comparison is case-insensitive.
        For Each le As String In mdl_SettingsINI.Settings.DsmBuild.ExcludeFiles
            al.Add(le.ToLower)
        Next

        For pos = 0 To mdls.Length - 1
            fle = Path.GetFileName(Path.GetDirectoryName(mdls(pos)))
            ' .dsm files and excluded names never enter the list, so syncing never adds the
            ' manifest itself as a file entry.
            If fle.ToLower.EndsWith(".dsm") Or al.Contains(fle.ToLower) Then Continue For
            fL.Add(fle.ToLower, mdls(pos))
        Next

        For pos = 0 To files.Length - 1
            fle = Path.GetFileName(files(pos))
            If fle.ToLower.EndsWith(".dsm") Or al.Contains(fle.ToLower) Then Continue For
            fL.Add(fle.ToLower, files(pos))
        Next

        If frm.SyncList Then
            ' Entries whose files are missing or excluded are removed first, so the add loop below
            ' only adds names that are not yet in the manifest.
            cnt_FileEntry_DelMissed_Click(sender, e)
            For Each fle In fL.Keys
                If al.Contains(Path.GetFileName(fle).ToLower) Then Continue For
                If DSMData.ManifestFileEntryForName(fle) Is Nothing Then ' <-- Relative files only -- case inconsensitive
                    fld = fL.Item(fle)
                    ' The stored path tells the two kinds apart: a path ending in imageinfo.bin is
                    ' added as a module from its folder, any other path as a file.
                    If fld.EndsWith("imageinfo.bin") Then
                        DSMData.AddModule(Path.GetDirectoryName(fld), True)

                    Else
                        DSMData.AddFile(fld, True)
                    End If
                End If
            Next
        End If

        If frm.SyncSize Then
            ' Missing files and modules are skipped. Every other entry gets a new size, and its
            ' TYPEFLAG_FILE and TYPEFLAG_MODULE bits are forced to agree with its current module
            ' bit, so exactly one of them stays set.
            For Each entry As ManifestFileEntry In DSMData.Files
                fld = System.IO.Path.Combine(DSMFolder, entry.Name)
                ' The masked value is converted to Boolean here, so any nonzero result counts as a
                ' module.
                If (entry.Flags And FileFlagsEnum.TYPEFLAG_MODULE) Then
                    If Not File.Exists(Path.Combine(fld, "imageinfo.bin")) Then Continue For
                    Dim pe As PEmoduleImage = PEmoduleImage.Read(fld, False, False)
                    entry.FileSize = pe.getImageTotalSize()
                    entry.Flags = entry.Flags Or FileFlagsEnum.TYPEFLAG_MODULE
                    entry.Flags = entry.Flags And Not FileFlagsEnum.TYPEFLAG_FILE
                    pe = Nothing
                Else
                    If Not File.Exists(fld) Then Continue For
                    Dim fi As New System.IO.FileInfo(fld)
                    entry.FileSize = fi.Length
                    entry.Flags = entry.Flags Or FileFlagsEnum.TYPEFLAG_FILE
                    entry.Flags = entry.Flags And Not FileFlagsEnum.TYPEFLAG_MODULE
                    fi = Nothing
                End If
            Next
        End If

        If frm.SyncFlags Then
            If frm.SyncFlagsUpdateDSM Then
                For Each entry As ManifestFileEntry In DSMData.Files
                    fld = System.IO.Path.Combine(DSMFolder, entry.Name)
                    If (entry.Flags And FileFlagsEnum.TYPEFLAG_MODULE) Then
                        If Not File.Exists(Path.Combine(fld, "imageinfo.bin")) Then Continue For
                        ' flagHidden holds the full attribute set. For a module it is read from
                        ' imageinfo.bin, not from the folder, and it feeds both the H and the S
                        ' tests below.
                        flagHidden = IO.File.GetAttributes(Path.Combine(fld, "imageinfo.bin"))
                        Dim pe As PEmoduleImage = PEmoduleImage.Read(fld, False, False)
                        ' The L flag follows the image's IsLow only for modules, and only when
                        ' that sub-option is on. Plain files keep their L bit as it is.
                        If frm.SyncFlagLUpdateDSM Then
                            If pe.IsLow Then
                                entry.Flags = entry.Flags Or FileFlagsEnum.TYPEFLAG_L
                            Else
                                entry.Flags = entry.Flags And Not FileFlagsEnum.TYPEFLAG_L
                            End If
                        End If
                        pe = Nothing
                    Else
                        If Not File.Exists(fld) Then Continue For
                        flagHidden = IO.File.GetAttributes(fld)
                    End If
                    ' H and S mirror the Hidden and System attributes both ways: a bit is cleared
                    ' when the attribute is absent, not only set when it is present.
                    If flagHidden And System.IO.FileAttributes.Hidden Then
                        entry.Flags = entry.Flags Or FileFlagsEnum.TYPEFLAG_H
                    Else
                        entry.Flags = entry.Flags And Not FileFlagsEnum.TYPEFLAG_H
                    End If

                    If flagHidden And System.IO.FileAttributes.System Then
                        entry.Flags = entry.Flags Or FileFlagsEnum.TYPEFLAG_S
                    Else
                        entry.Flags = entry.Flags And Not FileFlagsEnum.TYPEFLAG_S
                    End If

                Next
            End If
            Try
                If frm.SyncFlagUpdateFiles Then
                    ' Works the other way round, pushing the manifest's S and H flags out to the
                    ' files. It is passed the parent directory of DSMFolder, not DSMFolder itself.
                    ' A PkgException is shown with the form's caption, and the refresh still runs.
                    DSMData.SetFileAttribSH(Path.GetDirectoryName(DSMFolder))
                End If
            Catch ex As PkgException
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        RefreshFormData()
    End Sub



    '<---- Delete all missed files
    Private Sub cnt_FileEntry_DelMissed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_DelMissed.Click
        ' Removes every entry whose file is missing, or whose module folder lacks imageinfo.bin,
        ' and every entry whose name matches an exclusion. The sync handler also calls this
        ' directly.
        Dim al As New ArrayList
        For Each le As String In mdl_SettingsINI.Settings.DsmBuild.ExcludeFiles
            al.Add(le.ToLower)
        Next

        Dim pos As Integer
        Dim fle As ManifestFileEntry
        Dim fld As String

        ' The For bound is fixed at the starting count, so removals are handled by stepping pos
        ' back and leaving the loop early. With three entries where the first is missing: it is
        ' removed, pos goes to -1 and then 0, entries 0 and 1 are kept, and the loop exits at pos
        ' = 1 = Count - 1 instead of reading index 2.
        For pos = 0 To DSMData.Files.Count - 1
            fle = DSMData.Files.Item(pos)
            fld = System.IO.Path.Combine(DSMFolder, fle.Name)
            If (fle.Flags And FileFlagsEnum.TYPEFLAG_MODULE) > 0 Then fld = System.IO.Path.Combine(fld, "imageinfo.bin")
            ' Exclusion is compared against the whole entry name in lowercase, so a name that
            ' includes a subfolder will not match a bare file name in the list.
            If Not System.IO.File.Exists(fld) Or al.Contains(fle.Name.ToLower) Then
                DSMData.Files.RemoveAt(pos)
                pos = pos - 1
            End If
            ' Also ends the loop when the list becomes empty: the last removal leaves pos = -1,
            ' which equals Count - 1.
            If pos = DSMData.Files.Count - 1 Then Exit For
        Next

        RefreshFormData()
        _changesFlag = True
    End Sub

    '<---- Flags
    Private Sub cnt_FileEntry_Flags_S_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_S.Click
        ' Each flag item passes its own bit and its current check state to SetFileEntryFlag, which
        ' applies the change to the entries. The handlers below differ only in the bit they pass.
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_S, cnt_FileEntry_Flags_S.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_H_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_H.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_H, cnt_FileEntry_Flags_H.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_D.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_D, cnt_FileEntry_Flags_D.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub
    Private Sub cnt_FileEntry_Flags_N_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_N.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_N, cnt_FileEntry_Flags_N.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_P_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_P.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_P, cnt_FileEntry_Flags_P.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_K_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_K.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_K, cnt_FileEntry_Flags_K.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_X.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_X, cnt_FileEntry_Flags_X.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_M_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_M.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_M, cnt_FileEntry_Flags_M.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub
    Private Sub cnt_FileEntry_Flags_L_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_L.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_L, cnt_FileEntry_Flags_L.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub
    Private Sub cnt_FileEntry_Flags_C_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_C.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_C, cnt_FileEntry_Flags_C.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    Private Sub cnt_FileEntry_Flags_U_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_U.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_U, cnt_FileEntry_Flags_U.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub
    Private Sub cnt_FileEntry_Flags_R_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Flags_R.Click
        SetFileEntryFlag(FileFlagsEnum.TYPEFLAG_R, cnt_FileEntry_Flags_R.CheckState = Windows.Forms.CheckState.Checked)
        _changesFlag = True
    End Sub

    '=====>>>>> Flags section

    '<---- Rercmod current module
    Private Sub cnt_FileEntry_Recmod_currModule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Recmod_currModule.Click
        ' Uses the first selected row as an index into DSMData.Files, so the row order must match
        ' Files and a selection is required.
        Dim fle As ManifestFileEntry = DSMData.Files.Item(filesListView.SelectedIndices(0))
        Dim filename As String = fle.Name

        Dim fl As String = System.IO.Path.Combine(DSMFolder, filename)

        ' Recmod gets the module path, the package folder and the tools folder from frm_osBuilder.
        ' Any nonzero result is a failure, and on failure the entry is left untouched.
        Dim result As Integer = mdl_CommonFunctions.Recmod(fl, DSMFolder, My.Forms.frm_osBuilder.ToolsFolderPath)
        If result <> 0 Then
            Dim msg As String = "Ошибка при реконструкции файла из модуля " & filename
            MessageBox.Show(msg, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' On success the module entry is replaced. It is deleted, then added again through
        ' AddFile, not AddModule, from the same path under DSMFolder.
        DSMData.DeleteFileEntry(filename)
        DSMData.AddFile(System.IO.Path.Combine(DSMFolder, filename), True)
        RefreshFormData()
        _changesFlag = True
    End Sub


    '<--- Add selected files to recmod list
    Private Sub cnt_FileEntry_Recmod_AddModule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Recmod_AddModule.Click
        Dim msg As String
        Dim i As Integer

        ' Names are stored in lowercase and only when absent. The list is re-sorted after each
        ' addition so RecmodList stays ordered.
        For i = 0 To filesListView.SelectedItems.Count - 1
            If Not My.Forms.frm_osBuilder.RecmodList.Contains(filesListView.SelectedItems(i).Text.ToLower) Then
                My.Forms.frm_osBuilder.RecmodList.Add(filesListView.SelectedItems(i).Text.ToLower)
                My.Forms.frm_osBuilder.ConfigChanged = True
                My.Forms.frm_osBuilder.RecmodList.Sort()
            End If
        Next
        ' The count shown is the number of selected rows, including names that were already
        ' listed. With three rows selected and one already queued, it reports 3 while the list
        ' grows by 2.
        msg = "Добавлено в список: " & filesListView.SelectedItems.Count
        MessageBox.Show(msg, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '<---- Add all new files to Reconstruction
    Private Sub cnt_FileEntry_Recmod_AddAllModules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_Recmod_AddAllModules.Click
        Dim buildFileList() As String
        Dim msg As String = "Найдено модулей: " ' <-- Here is the messagebox text


        ' When this setting is on, every module folder found is queued. When it is off, only
        ' folders whose image passes CanBeRelocated(True) are queued.
        Dim addOnlyNew As Boolean = mdl_SettingsINI.Settings.OsBuilder.NodesRecmodAll

        '<--- Get list of modules folders in folder
        buildFileList = Directory.GetFiles(DSMFolder, "imageinfo.bin", SearchOption.AllDirectories)

        ' <-- If no modules found to reconstruct throw messagebox and exit
        If buildFileList.Length = 0 Then
            msg = "В папке " & DSMFolder & " модулей для реконструкции не найдено."
            MessageBox.Show(msg, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim addList As New List(Of String)
        Dim pos As Integer
        Dim mdlFld As String

        If Not addOnlyNew Then
            For pos = 0 To buildFileList.Length - 1
                mdlFld = Path.GetDirectoryName(buildFileList(pos))
                ' Each module folder is opened to test relocation. addList gathers the image Names
                ' in lowercase, and later each folder name is checked against these.
                Dim msi As PEmoduleImage = PEmoduleImage.Read(mdlFld, False, False)
                ' Only images that CanBeRelocated with LibOnly True are kept for the list.
                If msi.CanBeRelocated(True) Then addList.Add(msi.Name.ToLower)
            Next
            If addList.Count <= 0 Then
                msg = "В папке " & DSMFolder & " модулей для реконструкции не найдено."
                MessageBox.Show(msg, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The message then reads found/total, for example 4 relocatable out of 10
            ' imageinfo.bin files gives "4/10". When all modules are queued, only the total is
            ' shown.
            msg = msg & addList.Count & "/"
            addList.Sort()
        End If

        msg = msg & buildFileList.Length & ". Добавить в список для преобразования?"
        ' No is the default button, so pressing Enter by accident adds nothing.
        If MessageBox.Show(msg, formTitleText, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        For pos = 0 To buildFileList.Length - 1
            mdlFld = Path.GetDirectoryName(buildFileList(pos))
            mdlFld = Path.GetFileName(mdlFld).ToLower
            ' In filtered mode a folder is skipped unless its lowercase name matches an image Name
            ' collected above.
            If Not addOnlyNew AndAlso Not addList.Contains(mdlFld) Then Continue For
            If Not My.Forms.frm_osBuilder.RecmodList.Contains(mdlFld) Then
                My.Forms.frm_osBuilder.RecmodList.Add(mdlFld)
                My.Forms.frm_osBuilder.ConfigChanged = True
                My.Forms.frm_osBuilder.RecmodList.Sort()
            End If
        Next

        msg = "Добавлено в список: "
        ' The summary repeats the counts found earlier, not the number of names actually added, so
        ' names already in RecmodList are counted too.
        If Not addOnlyNew Then msg = msg & addList.Count & " из "
        msg = msg & buildFileList.Length
        MessageBox.Show(msg, formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub cnt_FileEntry_ModuleInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_FileEntry_ModuleInfo.Click
        ' The first selected row's text is joined to DSMFolder, so an item must be selected. The
        ' module info dialog is opened on that path.
        Dim fld As String = System.IO.Path.Combine(DSMFolder, filesListView.SelectedItems(0).Text)
        Dim frm As New frm_moduleInfo(fld)
        frm.ShowDialog()
        frm = Nothing

    End Sub

#End Region


#Region "Dependency Context Menu"
    '<--- Add Dependency from File
    Private Sub cnt_Dependent_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_Add.Click
        ' Adds the chosen package itself as a dependency of this manifest, using its GuidPackage
        ' and its Version.
        Dim m As DeviceManifest

        dlgFileOpen.Title = cnt_Dependent_Add.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim dsmPath As String = dlgFileOpen.FileName
        Try
            m = DeviceManifest.Read(dsmPath)
        Catch ex As PkgException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
            Exit Sub
        End Try

        ' The form is disabled and the wait cursor shown, then Refresh and DoEvents let the screen
        ' repaint before the work starts. Disabling keeps clicks from starting another edit in the
        ' meantime.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DepListView.Cursor = Cursors.WaitCursor
        Me.Refresh()

        My.Application.DoEvents()
        Dim v As New VersionInfo(m.Version.Major, m.Version.Minor, m.Version.QFELevel, m.Version.BuildNumber)
        DSMData.AddDependent(m.GuidPackage, v)
        m = Nothing
        RefreshDependent()
        DepListView.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        RefreshFormData()
        _changesFlag = True
    End Sub

    '<--- Copy dependencies from package
    Private Sub cnt_Dependent_CopyFromFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_CopyFromFile.Click
        Dim m As DeviceManifest

        dlgFileOpen.Title = cnt_Dependent_CopyFromFile.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim dsmPath As String = dlgFileOpen.FileName
        Try
            m = DeviceManifest.Read(dsmPath)
        Catch ex As PkgException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
            Exit Sub
        End Try
        ' The header's dependency count is checked first, so a package with none only shows an
        ' information message and the form is never disabled.
        If m.Header.dwDependentCount = 0 Then
            MsgBox("Файл " & Path.GetFileName(dsmPath) & " не содержит зависимостей", MsgBoxStyle.Information, formTitleText)
            Exit Sub
        End If

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DepListView.Cursor = Cursors.WaitCursor
        Me.Refresh()

        My.Application.DoEvents()

        Dim c As Integer

        For c = 0 To m.getDependentEntries.Count - 1
            ' DoEvents in each pass keeps the window painting during long copies, while the
            ' disabled form ignores input.
            My.Application.DoEvents()
            Dim d As DependentEntry = m.getDependentEntries.Item(c)
            Dim v As New VersionInfo(d.version.Major, d.version.Minor, d.version.QFELevel, d.version.BuildNumber)
            DSMData.AddDependent(d.guid, v)
        Next

        m = Nothing
        RefreshDependent()
        DepListView.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        RefreshFormData()
        _changesFlag = True
    End Sub

    '<--- Delete Dependent
    Private Sub cnt_Dependent_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_Del.Click
        Dim i As Integer
        For i = 0 To DepListView.SelectedItems.Count - 1
            ' Deletion is keyed by the row text of each selected dependency, and the ListView is
            ' only rebuilt after the loop.
            DSMData.DeleteDependent(DepListView.SelectedItems(i).Text)
        Next

        RefreshFormData()
        _changesFlag = True
    End Sub

    '<--- Delete All dependent
    Private Sub cnt_Dependent_DelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_DelAll.Click
        DSMData.DeleteDependent("")
        RefreshFormData()
        _changesFlag = True
    End Sub

#End Region

#Region "Dependency list control menu"

    ''' <summary>
    ''' Rebuilds DependHCollection and DependLCollection by matching each dependency guid against
    ''' every known package. A GuidPackage match goes to the first collection and a GuidInterface
    ''' match to the second. One package can land in both, or several times. With no packages
    ''' loaded, the earlier results are kept as they are.
    ''' </summary>
    Private Sub cnt_Dependent_Identify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_Identify.Click
        If AllPackagesCollection.Count = 0 Then Exit Sub

        DependHCollection.Clear()
        DependLCollection.Clear()

        For Each d As DependentEntry In DSMData.getDependentEntries
            For Each m As DeviceManifest In AllPackagesCollection
                ' The cost is dependencies times packages: 3 dependencies against 200 packages
                ' makes 600 comparisons of each kind.
                If m.GuidPackage = d.guid Then DependHCollection.Add(m)
                If m.GuidInterface = d.guid Then DependLCollection.Add(m)
            Next
        Next

        RefreshFormData()
    End Sub

#End Region

#End Region
End Class
