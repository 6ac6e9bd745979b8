''' <summary>
''' Ports device packages from an old SYS folder to a new one. The caller sets the two root paths
''' and the language, DPI and resolution filters before showing the form. When the form is shown, it
''' reads every *.dsm under both roots and pairs old and new packages by GUID in a grid. Columns 0–4
''' hold the copy flag and the new package's name, version, path and GUID; columns 5–8 hold the same
''' for the old package. The OK button then replaces each checked old package folder with the new
''' one, optionally keeping three of the old package's files.
''' </summary>
Public Class frm_portSys
    Public Property OldSysPath As String
    Public Property NewSysPath As String
    Public Property PortLang As String = ""
    Public Property PortDpi As String = ""
    Public Property PortResH As String = ""
    Public Property PortResV As String = ""

    ''' <summary>
    ''' Keyed by package file name, so lookups and the grid fill come out in sorted name order. Both
    ''' lists are filled and consumed only inside the Shown handler, which sets them to Nothing when
    ''' it finishes.
    ''' </summary>
    Dim OldPackages As New SortedList(Of String, DevicePackage)
    Dim NewPackages As New SortedList(Of String, DevicePackage)

    Private Sub frm_portSys_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Makes the grid show only whole rows above the options group, with a 4-pixel gap. For
        ' example, with gbOptions.Top = 300, a 23-pixel header and 22-pixel rows: (300 - 4 - 23) \
        ' 22 = 12 rows, so the height is 12 * 22 + 23 = 287.
        grdBuilds.Height = ((gbOptions.Top - 4 - grdBuilds.ColumnHeadersHeight) \ grdBuilds.RowTemplate.Height) * grdBuilds.RowTemplate.Height + grdBuilds.ColumnHeadersHeight
    End Sub

    Private Sub frm_portSys_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Same whole-row sizing as on load, recomputed because the options group moves when the
        ' form is resized.
        grdBuilds.Height = ((gbOptions.Top - 4 - grdBuilds.ColumnHeadersHeight) \ grdBuilds.RowTemplate.Height) * grdBuilds.RowTemplate.Height + grdBuilds.ColumnHeadersHeight
    End Sub

    ''' <summary>
    ''' Runs after the form is visible, so status text and DoEvents can show progress while packages
    ''' are read.
    ''' </summary>
    Private Sub frm_portSys_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.WaitCursor
        grdBuilds.Cursor = Cursors.WaitCursor
        gbOptions.Cursor = Cursors.WaitCursor

        ' Each copy option starts from the value saved in the port engine settings.
        chkPackagesSof.Checked = Settings.PortEngine.SYSPortUseOldPackagesSof
        chkPackagesCif.Checked = Settings.PortEngine.SYSPortUseOldPackagesCif
        chkCopyIniflashfiles.Checked = Settings.PortEngine.SYSPortCopyIniflashfiles
        chkSysBackup.Checked = Settings.PortEngine.SYSPortSysBackup

        Dim i As Integer, Ans As String

        ' _oldSysPath and the other underscore names are the backing fields of the auto-properties
        ' above, because VB names are case-insensitive.
        lblStatus.Text = "Поиск файлов dsm в " & _oldSysPath
        Me.Refresh()
        ' The search covers all subfolders, so packages nested at any depth are found.
        Dim files As String() = IO.Directory.GetFiles(_oldSysPath, "*.dsm", IO.SearchOption.AllDirectories)

        If files.Length = 0 Then
            MessageBox.Show("Не найдены файлы dsm (" & _oldSysPath & ")", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo lbl_Return
        Else
            Me.Refresh()
            lblStatus.Text = "Поиск файлов dsm в " & _newSysPath
            Me.Refresh()
            Dim files2 As String() = IO.Directory.GetFiles(_newSysPath, "*.dsm", IO.SearchOption.AllDirectories)
            If files2.Length = 0 Then
                MessageBox.Show("Не найдены файлы dsm (" & _newSysPath & ")", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo lbl_Return
            Else

                Me.Refresh()
                Dim Pack As DevicePackage

                'Добавляем старые пакеты
                For i = 0 To files.Length - 1
                    ' Strips the root path and one separator, so the status shows a path relative
                    ' to the root when the root has no trailing separator.
                    lblStatus.Text = "Чтение " & files(i).Substring(_oldSysPath.Length + 1)
                    My.Application.DoEvents()
                    Pack = DevicePackage.Read(files(i), _oldSysPath, False)
                    ' Two packages with the same file name in one tree would collide on the key,
                    ' so the form reports it and cancels.
                    If Not OldPackages.ContainsKey(IO.Path.GetFileName(Pack.FullPath)) Then
                        OldPackages.Add(IO.Path.GetFileName(Pack.FullPath), Pack)
                    Else
                        Ans = "В папке " & _oldSysPath & " обнаружено 2 или более пакетов " & IO.Path.GetFileName(Pack.FullPath)
                        MessageBox.Show(Ans, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If
                Next
                Me.Refresh()

                'Заполняем сетку старыми пакетами
                For i = 0 To OldPackages.Count - 1
                    ' Row i matches list index i because the grid is empty here and one row is
                    ' added per old package.
                    grdBuilds.Rows.Add()
                    grdBuilds.Item(5, i).Value = OldPackages.Keys(i)
                    ' A package whose manifest could not be read is still listed, but marked as
                    ' damaged instead of showing a version.
                    If OldPackages.Values(i).Manifest Is Nothing Then
                        grdBuilds.Item(6, i).Value = "dsm повреждён"
                    Else
                        grdBuilds.Item(6, i).Value = OldPackages.Values(i).Manifest.Version.ToString
                    End If
                    grdBuilds.Item(7, i).Value = OldPackages.Values(i).FullPath
                    grdBuilds.Item(8, i).Value = OldPackages.Values(i).GuidPackage.ToString
                Next

                'Изменяем ширину столбцов
                If grdBuilds.Rows.Count > 0 Then
                    grdBuilds.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    grdBuilds.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                End If

                'Добавляем новые пакеты
                For i = 0 To files2.Length - 1
                    lblStatus.Text = "Чтение " & files2(i).Substring(_newSysPath.Length + 1)
                    My.Application.DoEvents()
                    Pack = DevicePackage.Read(files2(i), _newSysPath, False)
                    If Not NewPackages.ContainsKey(IO.Path.GetFileName(Pack.FullPath)) Then
                        NewPackages.Add(IO.Path.GetFileName(Pack.FullPath), Pack)
                    Else
                        Ans = "В папке " & _newSysPath & " обнаружено 2 или более пакетов " & IO.Path.GetFileName(Pack.FullPath)
                        MessageBox.Show(Ans, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If
                Next
                Me.Refresh()

                Dim j As Integer

                'Заментяем одинаковые пакеты по GUID
                Dim Pack2 As DevicePackage
                For i = 0 To NewPackages.Count - 1
                    Pack2 = NewPackages.Values(i)
                    For j = 0 To grdBuilds.Rows.Count - 1
                        ' Compares the new package's GUID with the old GUID in column 8. The first
                        ' old row that matches is checked for copying and gets the new package's
                        ' details in columns 1–4.
                        If grdBuilds.Item(8, j).Value = Pack2.GuidPackage.ToString Then
                            grdBuilds.Item(0, j).Value = True
                            grdBuilds.Item(1, j).Value = NewPackages.Keys(i)
                            If Pack2.Manifest Is Nothing Then
                                grdBuilds.Item(2, j).Value = "dsm повреждён"
                            Else
                                grdBuilds.Item(2, j).Value = NewPackages.Values(i).Manifest.Version.ToString
                            End If
                            grdBuilds.Item(3, j).Value = NewPackages.Values(i).FullPath
                            grdBuilds.Item(4, j).Value = NewPackages.Values(i).GuidPackage.ToString
                            ' Removing the matched package shifts the next one into index i, so i
                            ' is stepped back to visit it on the next pass.
                            NewPackages.RemoveAt(i)
                            i -= 1
                            Exit For
                        End If
                    Next
                    ' The For bound was fixed from the starting count, so after removals the loop
                    ' would run past the shrunken list. This check ends it once the last remaining
                    ' package has been handled. For example, with 3 packages and a match at index
                    ' 2, Count becomes 2 and i becomes 1, so the loop exits.
                    If i = NewPackages.Count - 1 Then Exit For
                Next

                'Фоним старые пакеты, не подлежащие копированию
                For i = 0 To grdBuilds.Rows.Count - 1
                    ' An old row with nothing in column 1 has no new package with its GUID. Every
                    ' cell is made read-only and greyed so it cannot be selected.
                    If grdBuilds.Item(1, i).Value = "" Then
                        For j = 0 To 8
                            grdBuilds.Item(j, i).ReadOnly = True
                            grdBuilds.Item(j, i).Style.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                            grdBuilds.Item(j, i).Style.ForeColor = Color.FromKnownColor(KnownColor.ControlDark)
                        Next
                    End If
                Next

                ' index is the first row after the old packages. count grows only for rows
                ' actually added, so filtered-out packages leave no gaps.
                Dim count As Integer = 0
                Dim index As Integer = grdBuilds.Rows.Count

                ' Добавляем новые пакеты в грид
                For i = 0 To NewPackages.Count - 1
                    Pack2 = NewPackages.Values(i)

                    ' Unless all packages are to be shown, new packages without a counterpart are
                    ' listed only if they match the target language, DPI and both resolutions.
                    If Settings.PortEngine.SysShowAllPackages = False Then
                        If Not Pack2.IncludeLang(_portLang) Then
                            Continue For
                        End If
                        If Not Pack2.IncludeDpi(_portDpi) Then
                            Continue For
                        End If
                        If Not Pack2.IncludeReshResv(_portResh, _portResv) Then
                            Continue For
                        End If
                    End If
                    ' These rows fill only columns 1–4, stay unchecked, and are highlighted yellow
                    ' to mark packages that have no old counterpart.
                    grdBuilds.Rows.Add()
                    grdBuilds.Item(1, index + count).Value = NewPackages.Keys(i)
                    If Pack2.Manifest Is Nothing Then
                        grdBuilds.Item(2, index + count).Value = "dsm повреждён"
                    Else
                        grdBuilds.Item(2, index + count).Value = Pack2.Manifest.Version.ToString
                    End If
                    grdBuilds.Item(3, index + count).Value = Pack2.FullPath
                    grdBuilds.Item(4, index + count).Value = Pack2.GuidPackage.ToString
                    For j = 0 To 8
                        grdBuilds.Item(j, index + count).Style.BackColor = Color.Yellow
                    Next
                    count += 1
                Next

                'Изменяем ширину столбцов
                grdBuilds.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                grdBuilds.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                grdBuilds.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

            End If
        End If

' All paths end here, including the case where no dsm files were found. The grid, options and OK
' button are enabled only when at least one row exists.
lbl_Return:
        lblStatus.Text = ""
        OldPackages = Nothing
        NewPackages = Nothing

        Me.Cursor = Cursors.Default
        grdBuilds.Cursor = Cursors.Default
        gbOptions.Cursor = Cursors.Default
        grdBuilds.Enabled = grdBuilds.Rows.Count > 0
        gbOptions.Enabled = grdBuilds.Rows.Count > 0
        btnOk.Enabled = grdBuilds.Rows.Count > 0
        btnCancel.Enabled = True

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim i As Integer
        Dim flag As Boolean = False

        Dim count As Integer = 0
        For i = 0 To grdBuilds.Rows.Count - 1
            ' Column 0 is the copy checkbox. The loop ORs every row, so flag is True if any row is
            ' checked.
            flag = flag Or grdBuilds.Item(0, i).Value
        Next
        If Not flag Then
            MessageBox.Show("Не выбраны пакеты для копирования", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        For i = 0 To grdBuilds.Rows.Count - 1
            ' Hides unchecked rows while copying, so the grid shows only the work being done.
            grdBuilds.Rows(i).Visible = grdBuilds.Item(0, i).Value
        Next
        btnOk.Enabled = False
        btnCancel.Enabled = False

        ' Переводим все в режим ожидания
        Me.Cursor = Cursors.WaitCursor
        grdBuilds.Cursor = Cursors.WaitCursor
        ' Отключаем грид и чекбоксы
        grdBuilds.Enabled = False
        chkCopyIniflashfiles.Enabled = False
        chkPackagesCif.Enabled = False
        chkPackagesSof.Enabled = False
        chkSysBackup.Enabled = False

        Try
            Dim Ans As String
            ' Если создаем резервную копию, то создаем ее
            If chkSysBackup.Checked Then
                ' The backup is a sibling of the old SYS folder, with "_Backup" appended to its
                ' path.
                Dim sysBackupDir As String = _oldSysPath & "_Backup"
                If IO.Directory.Exists(sysBackupDir) Then
                    Ans = "Папка для резервного копирования SYS (" & IO.Path.GetFileName(sysBackupDir) & ") уже существует. Удалить?"
                    If MessageBox.Show(Ans, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        ' Declining the delete skips all copying and jumps to restoring the
                        ' controls.
                        GoTo lbl_Cancel
                    End If
                    lblStatus.Text = "Удаление SYS_Backup..."
                    Me.Refresh()
                    RemoveFolder(sysBackupDir)
                End If
                lblStatus.Text = "Резервное копирование SYS..."
                Me.Refresh()
                ' Copies the whole old SYS tree before any package folder is touched.
                My.Computer.FileSystem.CopyDirectory(_oldSysPath, sysBackupDir)
            End If

            For i = 0 To grdBuilds.Rows.Count - 1
                My.Application.DoEvents()
                ' Rows already copied were unchecked, so a later click after an error skips them.
                If Not grdBuilds.Item(0, i).Value Then Continue For
                grdBuilds.CurrentCell = grdBuilds.Item(0, i)
                grdBuilds.Refresh()
                ' f_host is the old package folder (column 7), which gets replaced. f_new is the
                ' new package folder (column 3), which is the copy source.
                Dim f_host As String = grdBuilds.Item(7, i).Value
                Dim f_new As String = grdBuilds.Item(3, i).Value

                ' Проверка на наличие initflashfiles.txt
                Dim initflashfiles = IO.Path.Combine(f_host, "initflashfiles.txt")
                ' The saved copies are kept at the old SYS root rather than inside f_host, because
                ' f_host is deleted before the new package is copied in.
                Dim initflashfilesTmp = IO.Path.Combine(_oldSysPath, "initflashfiles.tmp")
                ' The existence flags are taken before the folder is removed. Later, a file is
                ' restored only if the old package actually had it.
                Dim initflashfilesIsExist = IO.File.Exists(initflashfiles)

                ' Проверка на наличие packages.sof
                Dim packagesSof = IO.Path.Combine(f_host, "packages.sof")
                Dim packagesSofTmp = IO.Path.Combine(_oldSysPath, "packages.sof.tmp")
                Dim packagesSofIsExist = IO.File.Exists(packagesSof)

                ' Проверка на наличие packages.cif
                Dim packagesCif = IO.Path.Combine(f_host, "packages.cif")
                Dim packagesCifTmp = IO.Path.Combine(_oldSysPath, "packages.cif.tmp")
                Dim packagesCifIsExist = IO.File.Exists(packagesCif)

                ' Удаляем старую папку и копируем пакет
                If chkCopyIniflashfiles.Checked Then
                    If initflashfilesIsExist Then
                        IO.File.SetAttributes(initflashfiles, IO.FileAttributes.Normal)
                        If IO.File.Exists(initflashfilesTmp) Then
                            IO.File.SetAttributes(initflashfilesTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(initflashfilesTmp)
                        End If
                        IO.File.Copy(initflashfiles, initflashfilesTmp, True)
                    End If
                End If
                If chkPackagesSof.Checked Then
                    If packagesSofIsExist Then
                        If IO.File.Exists(packagesSofTmp) Then
                            IO.File.SetAttributes(packagesSofTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesSofTmp)
                        End If
                        IO.File.Copy(packagesSof, packagesSofTmp, True)
                    End If
                End If
                If chkPackagesCif.Checked Then
                    If packagesCifIsExist Then
                        If IO.File.Exists(packagesCifTmp) Then
                            IO.File.SetAttributes(packagesCifTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesCifTmp)
                        End If
                        IO.File.Copy(packagesCif, packagesCifTmp, True)
                    End If
                End If
                lblStatus.Text = "Копирование " & grdBuilds.Item(1, i).Value & "..."
                Me.Refresh()
                ' Deletes the old package folder completely, then copies the new package's folder
                ' into the same path.
                RemoveFolder(f_host)
                My.Application.DoEvents()
                My.Computer.FileSystem.CopyDirectory(f_new, f_host)
                ' Restores the saved file, replacing any version the new package brought, then
                ' deletes the temp copy. The .sof and .cif steps below follow the same pattern.
                If chkCopyIniflashfiles.Checked Then
                    If initflashfilesIsExist Then
                        If IO.File.Exists(initflashfiles) Then
                            IO.File.SetAttributes(initflashfiles, IO.FileAttributes.Normal)
                            IO.File.Delete(initflashfiles)
                        End If
                        If IO.File.Exists(initflashfilesTmp) Then
                            IO.File.Copy(initflashfilesTmp, initflashfiles, True)
                            IO.File.SetAttributes(initflashfilesTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(initflashfilesTmp)
                        End If
                    End If
                End If
                If chkPackagesSof.Checked Then
                    If packagesSofIsExist Then
                        If IO.File.Exists(packagesSof) Then
                            IO.File.SetAttributes(packagesSof, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesSof)
                        End If
                        If IO.File.Exists(packagesSofTmp) Then
                            IO.File.Copy(packagesSofTmp, packagesSof, True)
                            IO.File.SetAttributes(packagesSofTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesSofTmp)
                        End If
                    End If
                End If
                If chkPackagesCif.Checked Then
                    If packagesCifIsExist Then
                        If IO.File.Exists(packagesCif) Then
                            IO.File.SetAttributes(packagesCif, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesCif)
                        End If
                        If IO.File.Exists(packagesCifTmp) Then
                            IO.File.Copy(packagesCifTmp, packagesCif, True)
                            IO.File.SetAttributes(packagesCifTmp, IO.FileAttributes.Normal)
                            IO.File.Delete(packagesCifTmp)
                        End If
                    End If
                End If
                ' Unchecking marks the row as done, and count feeds the summary of overwritten
                ' packages.
                grdBuilds.Item(0, i).Value = False
                count += 1
            Next

            Ans = "Операция завершена успешно." & vbNewLine & "Перезаписанных пакетов: " & count
            MessageBox.Show(Ans, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting OK and closing reports success to the caller.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

' Reached after an error, after a declined backup delete, or after the success path. It undoes the
' disabling done when OK was clicked.
lbl_Cancel:
        ' Возвращаем фукнции кнопок
        btnOk.Enabled = True
        btnCancel.Enabled = True

        ' Возвращаем все в рабочий режим
        Me.Cursor = Cursors.Default
        grdBuilds.Cursor = Cursors.Default
        ' Включаем грид и чекбоксы
        grdBuilds.Enabled = True
        chkCopyIniflashfiles.Enabled = True
        chkPackagesCif.Enabled = True
        chkPackagesSof.Enabled = True
        chkSysBackup.Enabled = True

        ' Shows the rows that were hidden during the copy again.
        For i = 0 To grdBuilds.Rows.Count - 1
            grdBuilds.Rows(i).Visible = True
        Next
        lblStatus.Text = ""

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the form when it is shown as a dialog, and reports
        ' cancellation to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
