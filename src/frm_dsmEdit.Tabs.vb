' Handles the context-menu, list-selection and field events for the tabs of the DSM editor form:
' dependencies, shadow entries, certificates, file flags and package header fields. Each handler
' reads or changes the shared DSMData manifest, then calls RefreshFormData (after shadow adds,
' RefreshShadow first) to rebuild the views, and often CheckValues to update menu and status
' state. Handlers that change DSMData set _changesFlag; handlers that only read, export or rebuild
' ShadowCollection leave it alone. Manifests picked by the user are parsed with
' DeviceManifest.Read, and a PkgException from it is shown in a message box and ends the handler
' with nothing changed.
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

#Region "Вкладка 'Зависимости': контекстное меню кнопки 'Обновить версии'. Обновление версий зависимостей из пакетов с соответствующими гуидами"
    ''' <summary>
    ''' Builds a report of reverse dependencies. It scans every loaded package whose name matches
    ''' the selected dependency row's fourth column, compared in upper case, and lists each entry in
    ''' that package that depends on this manifest's package GUID. Nothing is written, so neither
    ''' DSMData nor _changesFlag changes.
    ''' </summary>
    Private Sub cnt_Dependent_CheckBkDependence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_CheckBkDependence.Click
        Dim SelectedPackage As String = DepListView.SelectedItems(0).SubItems(3).Text
        Dim Msg As String = ""

        ' A package name that occurs more than once in AllPackagesCollection is checked once per
        ' occurrence, so its hits can appear twice in the report.
        For Each PkgManifest As DeviceManifest In AllPackagesCollection
            If PkgManifest.Name.ToUpper = SelectedPackage.ToUpper Then

                Dim DependentEntry As DependentEntry
                For Each DependentEntry In PkgManifest.getDependentEntries
                    If DependentEntry.guid = DSMData.GuidPackage Then
                        ' Each hit adds the package name on its own line, then the GUID followed
                        ' directly by "Версия: " with no separator, then the four version parts
                        ' joined by dots, for example 1.2.3.4.
                        Msg = Msg & PkgManifest.Name & vbNewLine & _
                            DependentEntry.guid.ToString & _
                            "Версия: " & DependentEntry.version.Major & "." & _
                            DependentEntry.version.Minor & "." & _
                            DependentEntry.version.BuildNumber & "." & _
                            DependentEntry.version.QFELevel & vbNewLine
                    End If
                Next
            End If
        Next

        ' Without any hit the report would be empty, so a fixed "not found" note replaces it
        ' before the message box is shown.
        If Msg = "" Then Msg = "Обратных зависимостей не найдено."

        MsgBox(Msg, MsgBoxStyle.Information, formTitleText)
    End Sub

    ''' <summary>
    ''' Copies versions into DSMData's dependency entries after the user answers Yes; No is the
    ''' default button. For each entry, the GUID's string form is matched first against the package
    ''' GUIDs in DependHCollection and then against the interface GUIDs in DependLCollection. Both
    ''' searches run for every entry, so when both match, the second assignment overwrites the
    ''' first. CheckValues and RefreshFormData run once, after all entries are done.
    ''' </summary>
    Private Sub cnt_Dependent_UpdateVersions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Dependent_UpdateVersions.Click
        Dim MsgText As String = "Скопировать версии зависимостей из связанных пакетов?"
        If MessageBox.Show(MsgText.ToString, formTitleText, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        Dim idx As Integer
        ' The entry index is kept because SetDependentVersion writes the new version back into
        ' DSMData by position, not by GUID.
        For idx = 0 To DSMData.getDependentEntries.Count - 1
            Dim depEntry As DependentEntry = DSMData.getDependentEntries(idx)
            '
            'проверяем гуиды пакетов
            '
            For Each depManifest As DeviceManifest In DependHCollection
                ' Exit For below stops at the first manifest with a matching package GUID; later
                ' matches in DependHCollection are ignored.
                If depEntry.guid.ToString = depManifest.GuidPackage.ToString Then

                    Dim newVer As OsBuilder.CVersionInfo
                    newVer.Major = depManifest.Version.Major
                    newVer.Minor = depManifest.Version.Minor
                    newVer.BuildNumber = depManifest.Version.BuildNumber
                    newVer.QFELevel = depManifest.Version.QFELevel

                    depEntry.version = newVer
                    ' SetDependentVersion stores the version at position idx in DSMData, and
                    ' _changesFlag is set only when a match is found.
                    DSMData.SetDependentVersion(idx, newVer)

                    _changesFlag = True
                    Exit For
                End If
            Next
            For Each depManifest As DeviceManifest In DependLCollection
                ' This search is the same as the one above, but each dependency GUID is compared
                ' with the manifest's interface GUID instead of its package GUID.
                If depEntry.guid.ToString = depManifest.GuidInterface.ToString Then

                    Dim newVer As OsBuilder.CVersionInfo
                    newVer.Major = depManifest.Version.Major
                    newVer.Minor = depManifest.Version.Minor
                    newVer.BuildNumber = depManifest.Version.BuildNumber
                    newVer.QFELevel = depManifest.Version.QFELevel

                    depEntry.version = newVer
                    DSMData.SetDependentVersion(idx, newVer)

                    _changesFlag = True
                    Exit For
                End If
            Next
        Next idx
        ' статусы
        CheckValues()
        ' обновляем форму
        RefreshFormData()
    End Sub
#End Region

#Region "Вкладка 'Соответствия': контекстное меню кнопки 'Соответствия'"
    ' Shadow: добавляет соответствие путем подбора файла
    Private Sub cnt_Shadow_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Shadow_Add.Click
        ' Takes only the package GUID of the chosen .dsm file as the new shadow entry. The
        ' manifest that was read is then dropped. RefreshShadow runs before RefreshFormData so the
        ' shadow list is redrawn along with the rest of the form.
        dlgFileOpen.Title = cnt_Shadow_Add.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        If Not dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Dim DevString As String = dlgFileOpen.FileName
            Dim DM_SHT As OsBuilder.DeviceManifest
            Try
                ' Only PkgException is caught; any other exception from Read leaves the handler
                ' unhandled.
                DM_SHT = DeviceManifest.Read(DevString)
            Catch ex As PkgException
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
                Exit Sub
            End Try
            DSMData.AddShadow(DM_SHT.GuidPackage)
            DM_SHT = Nothing
            RefreshShadow()
            RefreshFormData()
            _changesFlag = True
        End If
    End Sub

    'Shadow: копирует соответствия из выбранного файла
    Private Sub cnt_Shadow_CopyFromFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Shadow_CopyFromFile.Click
        ' Copies every shadow GUID from another manifest into DSMData, with one AddShadow call per
        ' entry. A file whose header shadow count is zero gets an information message and changes
        ' nothing.
        dlgFileOpen.Title = cnt_Shadow_CopyFromFile.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim DevString As String = dlgFileOpen.FileName
        Dim CopyFromManifest As OsBuilder.DeviceManifest
        Try
            CopyFromManifest = DeviceManifest.Read(DevString)
        Catch ex As PkgException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
            Exit Sub
        End Try
        ' проверяем наличие Shadow в файле
        If CopyFromManifest.Header.dwShadowCount = 0 Then
            MsgBox("Файл " & IO.Path.GetFileName(DevString) & " не содержит данных Shadow", MsgBoxStyle.Information, formTitleText)
            Exit Sub
        End If
        '
        Dim idx As Integer
        Dim guidValue As Guid
        ' Each shadow entry of the source manifest is cast to Guid and passed on in file order.
        For idx = 0 To CopyFromManifest.getShadowEntries.Count - 1
            guidValue = CType(CopyFromManifest.getShadowEntries(idx), Guid)
            DSMData.AddShadow(guidValue)
        Next
        CopyFromManifest = Nothing
        ' обновляем форму
        RefreshShadow()
        RefreshFormData()
        _changesFlag = True
    End Sub
    'Shadow: удаляет выбранные соответствия
    Private Sub cnt_Shadow_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Shadow_Del.Click
        Dim idx As Integer
        ' The list view is not refreshed until after the loop, so each selected row's Text stays
        ' readable while DeleteShadow removes entries by that text.
        For idx = 0 To ShadowListView.SelectedItems.Count - 1
            DSMData.DeleteShadow(ShadowListView.SelectedItems(idx).Text)
        Next
        ' обновляем форму
        RefreshFormData()
        _changesFlag = True
    End Sub

    'Shadow: удаляет все соответствия
    Private Sub cnt_Shadow_DelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Shadow_DelAll.Click
        ' All entries are removed with a single DeleteShadow call that passes an empty string.
        ' RefreshFormData then rebuilds the shadow list from DSMData.
        DSMData.DeleteShadow("")
        RefreshFormData()
        _changesFlag = True
    End Sub

    'Shadow: создание соответствий на основании списка загруженных пакетов
    Private Sub cnt_Shadow_Identify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Shadow_Identify.Click
        ' Rebuilds ShadowCollection from the loaded packages whose package GUID equals one of
        ' DSMData's shadow GUIDs. With no loaded packages the method returns at once and leaves
        ' the previous ShadowCollection as it was. Only this collection changes, not DSMData, so
        ' _changesFlag is not set.
        If AllPackagesCollection.Count = 0 Then Exit Sub
        ShadowCollection.Clear()
        Dim pkg As DeviceManifest
        Dim shadowGuid As Guid
        ' Every package is compared with every shadow GUID. For example, 3 packages and 2 shadow
        ' GUIDs make 6 comparisons, and a package is added once for each shadow entry it matches,
        ' so two equal shadow GUIDs add it twice.
        For Each pkg In AllPackagesCollection
            For Each shadowGuid In DSMData.getShadowEntries
                If pkg.GuidPackage = shadowGuid Then
                    ShadowCollection.Add(pkg)
                End If
            Next
        Next
        If ShadowCollection.Count = 0 Then MsgBox("Соответствий не найдено", MsgBoxStyle.Information, formTitleText)
        RefreshFormData()
    End Sub
#End Region

#Region "Вкладка 'Сертификаты': контекстное меню кнопки 'Сертификаты'"
    ' сертификаты: добавление сертификата путем подбора файла
    Private Sub cnt_Certs_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Certs_Add.Click
        dlgFileOpen.Title = cnt_Certs_Add.Text
        ' dlgFileOpen is shared with the .dsm handlers, and only this handler clears FileName, so
        ' the certificate dialog does not open with a previously chosen name.
        dlgFileOpen.FileName = ""
        dlgFileOpen.Filter = "Файлы cer (*.cer)|*.cer|Все файлы (*.*)|*.*"

        If dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' AddCertificateFromFile receives the path as picked, including from the "all files"
        ' filter; any failure it raises is not caught here.
        DSMData.AddCertificateFromFile(dlgFileOpen.FileName)
        ' обновляем форму
        RefreshFormData()
        _changesFlag = True

    End Sub
    ' сертификаты: добавление сертификата из папки
    Private Sub cnt_Certs_AddFromFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Certs_AddFromFolder.Click
        ' The selected folder path goes to AddCertificatesFromFolder, which decides which files
        ' there are loaded.
        dlgFolderOpen.Description = cnt_Certs_AddFromFolder.Text
        If dlgFolderOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        DSMData.AddCertificatesFromFolder(dlgFolderOpen.SelectedPath)
        ' обновляем форму
        RefreshFormData()
        _changesFlag = True
    End Sub
    ' сертификаты: копирование сертификатов из выбранного файла
    Private Sub cnt_Certs_CopyFromFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Certs_CopyFromFile.Click
        dlgFileOpen.Title = cnt_Certs_CopyFromFile.Text
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"

        ' Unlike the shadow copy, this handler wraps all its work in the If instead of exiting
        ' early on Cancel, but both follow the same order: read, check the count, copy, refresh.
        If Not dlgFileOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Dim DevString As String = dlgFileOpen.FileName
            Dim CopyFromManifest As OsBuilder.DeviceManifest
            Try
                CopyFromManifest = DeviceManifest.Read(DevString)
            Catch ex As PkgException
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
                Exit Sub
            End Try
            ' проверяем наличие сертификатов в файле
            If CopyFromManifest.Certificates.Count = 0 Then
                MsgBox("Файл " & IO.Path.GetFileName(DevString) & " не содержит сертификатов", MsgBoxStyle.Information, formTitleText)
                Exit Sub
            End If

            '
            Dim cer As X509Certificate
            ' Walks the source manifest's certificate collection with its typed enumerator and
            ' passes each certificate to DSMData.AddCertificate in collection order.
            Dim enuCer As System.Security.Cryptography.X509Certificates.X509CertificateCollection.X509CertificateEnumerator
            enuCer = CopyFromManifest.Certificates.GetEnumerator
            While (enuCer.MoveNext())
                cer = CType(enuCer.Current, X509Certificate)
                DSMData.AddCertificate(cer)
            End While

            CopyFromManifest = Nothing
            ' обновляем форму
            RefreshFormData()
            _changesFlag = True

        End If
    End Sub
    ' сертификаты: удаления выбранных
    Private Sub cnt_Certs_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Certs_Del.Click
        Dim idx As Integer
        ' Runs from the last selected row to the first. Selected items come in list order, and
        ' each delete shifts later certificates down in DSMData.Certificates while the list-view
        ' indices stay fixed until RefreshFormData. Removing the higher index first keeps the
        ' lower ones valid; for example, with rows 1 and 3 selected, 3 is removed first, so row 1
        ' still points at the right certificate.
        For idx = certListView.SelectedItems.Count - 1 To 0 Step -1
            DSMData.DeleteCertificate(DSMData.Certificates(certListView.SelectedItems(idx).Index))
        Next
        ' обновляем форму
        RefreshFormData()
        _changesFlag = True
    End Sub

    ' сертификаты: экспорт в файлы
    Private Sub cnt_Certs_Export_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_Certs_Export.Click
        ' Writes each certificate's raw bytes from GetRawCertData to a file named after its
        ' position (0.cer, 1.cer and so on) in the chosen folder. FileMode.Create replaces any
        ' existing file with that name. DSMData is only read, so _changesFlag stays as it was.
        dlgFolderOpen.Description = cnt_Certs_Export.Text
        If dlgFolderOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim fs As IO.FileStream
        Dim idx As Integer
        For idx = 0 To DSMData.Certificates.Count - 1
            fs = IO.File.Open(IO.Path.Combine(dlgFolderOpen.SelectedPath, idx & ".cer"), IO.FileMode.Create)
            ' Finally closes the stream even when Write throws, but the exception still ends the
            ' loop, so later certificates are not written.
            Try
                fs.Write(DSMData.Certificates(idx).GetRawCertData, 0, DSMData.Certificates(idx).GetRawCertData.Length)
                fs.Flush()
            Finally
                fs.Close()
            End Try
        Next
        fs = Nothing
    End Sub
#End Region


#Region "События для выделения пунктов меню и проверки введенных значений"
    ' сброс выделения при переходе на другую закладку
    Private Sub tabMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.Click
        ' Clearing a list's selection raises its SelectedIndexChanged handler, so filesListView
        ' runs its branch for several or no selected items with zero items. CheckValues then runs
        ' once more with every list empty.
        filesListView.SelectedItems.Clear()
        DepListView.SelectedItems.Clear()
        ShadowListView.SelectedItems.Clear()
        certListView.SelectedItems.Clear()
        CheckValues()
    End Sub

    ' изменение выбранного файла
    Private Sub filesListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles filesListView.SelectedIndexChanged
        ' With exactly one selected file, every flag item is shown and checked from that entry's
        ' bits. With zero or several selected files, only S and H are shown and checked from all
        ' selected entries.
        Dim NeedUpdate As Boolean = filesListView.SelectedItems.Count = 1
        If NeedUpdate Then
            Dim FileEntry As ManifestFileEntry
            ' SelectedIndices(0) is used directly as the index into DSMData.Files, which assumes
            ' the list rows are in the same order as the file entries.
            FileEntry = DSMData.Files.Item(filesListView.SelectedIndices.Item(0))
            Dim FlagsTool As ToolStripMenuItem
            ' All flag items are made visible first; the lines below hide P, K, X, M, L and R
            ' again unless the entry's bit tested by 536870912 is set. C and U stay visible in
            ' every case.
            For Each FlagsTool In cnt_FileEntry_Flags.DropDownItems
                FlagsTool.Visible = True
            Next

            ' Each item below mirrors one bit: 1 S, 2 H, 4 D, 8 N, 16 P, 32 K, 64 X, 128 M, 256 L,
            ' 512 C, 1024 U and 2048 R. For example, Flags = 5 checks S and D and unchecks the
            ' rest. Hidden items still get their check state set.
            Dim fileAttributes As UInt64 = FileEntry.Flags
            Dim PGKSHD As Boolean = Not ((FileEntry.Flags And 536870912UL) = 0)
            cnt_FileEntry_Flags.Visible = True
            cnt_FileEntry_Flags_P.Visible = PGKSHD
            cnt_FileEntry_Flags_K.Visible = PGKSHD
            cnt_FileEntry_Flags_X.Visible = PGKSHD
            cnt_FileEntry_Flags_M.Visible = PGKSHD
            cnt_FileEntry_Flags_L.Visible = PGKSHD
            cnt_FileEntry_Flags_R.Visible = PGKSHD

            ' отмечаем вкдюченные флаги
            If (fileAttributes And 1UL) <> 0 Then
                cnt_FileEntry_Flags_S.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_S.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 2UL) <> 0 Then
                cnt_FileEntry_Flags_H.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_H.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 4UL) <> 0 Then
                cnt_FileEntry_Flags_D.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_D.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 8UL) <> 0 Then
                cnt_FileEntry_Flags_N.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_N.CheckState = CheckState.Unchecked
            End If
            ' Домены ядра
            If (fileAttributes And 16UL) <> 0 Then
                cnt_FileEntry_Flags_P.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_P.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 32UL) <> 0 Then
                cnt_FileEntry_Flags_K.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_K.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 64UL) <> 0 Then
                cnt_FileEntry_Flags_X.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_X.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 128UL) <> 0 Then
                cnt_FileEntry_Flags_M.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_M.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 256UL) <> 0 Then
                cnt_FileEntry_Flags_L.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_L.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 512UL) <> 0 Then
                cnt_FileEntry_Flags_C.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_C.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 1024UL) <> 0 Then
                cnt_FileEntry_Flags_U.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_U.CheckState = CheckState.Unchecked
            End If
            If (fileAttributes And 2048UL) <> 0 Then
                cnt_FileEntry_Flags_R.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_R.CheckState = CheckState.Unchecked
            End If
        Else
            ' в общем случае оставляем только 2 флага релевантных для файла и директории
            Dim FlagsTool As ToolStripMenuItem
            ' Only S and H stay visible; they are the two items whose bits are combined across the
            ' selection below.
            For Each FlagsTool In cnt_FileEntry_Flags.DropDownItems
                If FlagsTool.Equals(cnt_FileEntry_Flags_S) Or FlagsTool.Equals(cnt_FileEntry_Flags_H) Then
                    FlagsTool.Visible = True
                Else
                    FlagsTool.Visible = False
                End If
            Next

            ' Both values start True and are ANDed with each selected entry's bit, so an item is
            ' checked only when every selected file has it: bit 1 for S and bit 2 for H. For
            ' example, entries with Flags 3 and 1 check S but not H. With nothing selected the
            ' loop is skipped and both items end up checked.
            Dim IsHidden As Boolean = True
            Dim IsXIP As Boolean = True
            Dim idx As Integer
            Dim FileEntry As ManifestFileEntry
            For idx = 0 To filesListView.SelectedIndices.Count - 1
                FileEntry = DSMData.Files.Item(filesListView.SelectedIndices.Item(idx))
                IsHidden = IsHidden And Not ((FileEntry.Flags And 1UL) = 0)
                IsXIP = IsXIP And Not ((FileEntry.Flags And 2UL) = 0)
            Next
            If IsHidden Then
                cnt_FileEntry_Flags_S.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_S.CheckState = CheckState.Unchecked
            End If
            If IsXIP Then
                cnt_FileEntry_Flags_H.CheckState = CheckState.Checked
            Else
                cnt_FileEntry_Flags_H.CheckState = CheckState.Unchecked
            End If
        End If
        ' проверяем значение полей
        CheckValues()

    End Sub

    ' изменение выбранной зависимости
    Private Sub DepListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DepListView.SelectedIndexChanged
        ' Selection changes in the dependency, shadow and certificate lists have no other effect
        ' than rerunning CheckValues.
        CheckValues()
    End Sub

    ' изменение списка Shadow
    Private Sub ShadowListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShadowListView.SelectedIndexChanged
        CheckValues()
    End Sub

    'изменение выбранного сертификата
    Private Sub certListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles certListView.SelectedIndexChanged
        CheckValues()
    End Sub

#End Region

#Region "Кнопки заполнения и очистки полей на вкладке 'Пакет'"
    ' стандартные значения полей заголовка
    Private Sub btnPastePkgDefData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPastePkgDefData.Click
        ' Replaces the platform, CPU and OS version with the Default values; RefreshFormData then
        ' shows them in the fields.
        DSMData.PlatformID = DefaultPlatfId
        DSMData.CPUIdentifier = DefaultCPUId
        DSMData.OSVersion = DefaultOSVer
        RefreshFormData()
        _changesFlag = True
    End Sub

    ' уникальный идентификатор пакета: сгенерировать
    Private Sub btnGeneratePkgGuid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGeneratePkgGuid.Click
        ' Assigning txtPkgGuid.Text raises its TextChanged handler, which sets _changesFlag.
        ' Guid.ToString gives lowercase hex with hyphens, so that handler's filter keeps the text
        ' as it is. DSMData is set here directly because the TextChanged handler does not parse
        ' the text.
        Dim guidValue As Guid = System.Guid.NewGuid
        txtPkgGuid.Text = guidValue.ToString
        DSMData.GuidPackage = guidValue
    End Sub
    ' уникальный идентификатор пакета: очистить
    Private Sub btnEmptyPkgGuid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmptyPkgGuid.Click
        ' Follows the same path as generating a GUID, but with Guid.Empty; _changesFlag is again
        ' set by the TextChanged handler, not here.
        Dim guidValue As Guid = Guid.Empty
        txtPkgGuid.Text = guidValue.ToString
        DSMData.GuidPackage = guidValue
    End Sub

    ' идентификатор интерфейса: сгенерировать
    Private Sub btnGenerateIntGuid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerateIntGuid.Click
        Dim guidValue As Guid = System.Guid.NewGuid
        txtIntGuid.Text = guidValue.ToString
        DSMData.GuidInterface = guidValue
    End Sub
    ' идентификатор интерфейса: очистить
    Private Sub btnEmptyIntGuid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmptyIntGuid.Click
        Dim guidValue As Guid = Guid.Empty
        txtIntGuid.Text = guidValue.ToString
        DSMData.GuidInterface = guidValue
    End Sub

    ' версия пакета: подставляем версию ОС
    Private Sub btnPastePkgVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPastePkgVersion.Click
        ' Writes DefaultPkgVersion both to the four text boxes and to DSMData.Version, so the form
        ' and the data match before RefreshFormData redraws.
        txtPkgVerMajor.Text = (DefaultPkgVersion.Major)
        txtPkgVerMinor.Text = (DefaultPkgVersion.Minor)
        txtPkgVerBuild.Text = (DefaultPkgVersion.BuildNumber)
        txtPkgVerQfe.Text = (DefaultPkgVersion.QFELevel)
        DSMData.Version.Major = DefaultPkgVersion.Major
        DSMData.Version.Minor = DefaultPkgVersion.Minor
        DSMData.Version.BuildNumber = DefaultPkgVersion.BuildNumber
        DSMData.Version.QFELevel = DefaultPkgVersion.QFELevel
        RefreshFormData()
        _changesFlag = True
    End Sub
    ' версия интерфейса: подставляем версию ОС
    Private Sub btnPasteIntVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPasteIntVersion.Click
        ' Does the same for the interface version, using DefaultIntVersion and
        ' DSMData.InterfaceVersion.
        txtIntMajor.Text = (DefaultIntVersion.Major)
        txtIntMinor.Text = (DefaultIntVersion.Minor)
        txtIntBuild.Text = (DefaultIntVersion.BuildNumber)
        txtIntQfe.Text = (DefaultIntVersion.QFELevel)
        DSMData.InterfaceVersion.Major = DefaultIntVersion.Major
        DSMData.InterfaceVersion.Minor = DefaultIntVersion.Minor
        DSMData.InterfaceVersion.BuildNumber = DefaultIntVersion.BuildNumber
        DSMData.InterfaceVersion.QFELevel = DefaultIntVersion.QFELevel
        RefreshFormData()
        _changesFlag = True
    End Sub
#End Region

#Region "События изменений полей"
    ' тип DSM
    Private Sub cmbFlags_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFlags.SelectedIndexChanged
        ' Returns early when the combo fires its event while DSMData is Nothing. Otherwise index 0
        ' maps to Flags 2 and every other index maps to 1. _changesFlag is not set here.
        If DSMData Is Nothing Then Exit Sub
        If cmbFlags.SelectedIndex = 0 Then
            DSMData.Flags = 2
        Else
            DSMData.Flags = 1
        End If
    End Sub

    ' сертификаты: просмотр
    Private Sub certListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles certListView.DoubleClick
        ' Opens the first selected row by its list index, which CertView receives as the
        ' certificate position.
        CertView(certListView.SelectedIndices(0))
    End Sub

    ' имя пакета изменено
    Private Sub txtPkgName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPkgName.TextChanged
        ' Any edit marks changes, but DSMData.Name is updated only in the Validated handler.
        _changesFlag = True
    End Sub
    ' проверка обязательного значения имени пакета
    Private Sub txtPkgName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPkgName.Validating
        ' Setting e.Cancel keeps focus in the box, so Validated, and with it the write to
        ' DSMData.Name, runs only once the text is non-empty. Text made only of spaces passes this
        ' check.
        If txtPkgName.Text = "" Then
            MessageBox.Show("Имя пакета не может быть пустыи", formTitleText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ' имя пакета проверено
    Private Sub txtPkgName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPkgName.Validated
        DSMData.Name = txtPkgName.Text

    End Sub

    ' уникальный идентификатор пакета
    Private Sub txtPkgGuid_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPkgGuid.TextChanged
        'проверяем правильность введеного значения
        Dim Chars() As Char = {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "a"c, "b"c, "c"c, "d"c, "e"c, "f"c, "-"c}
        ' Lowercasing first lets uppercase hex digits through the filter. Assigning Text a
        ' different value raises TextChanged again, so the handler re-enters with the lowered
        ' text.
        txtPkgGuid.Text = txtPkgGuid.Text.ToLower
        Dim ss As Integer = txtPkgGuid.SelectionStart
        Dim MS As String = txtPkgGuid.Text
        Dim ch As Char

        ' Each pass handles only the first invalid character: Replace removes every copy of it,
        ' the Text assignment re-raises this handler, and the next pass handles any other invalid
        ' character. For example, "1g23" with the caret at 2 becomes "123", and the caret moves
        ' back to 1, right after the "1".
        For Each ch In MS
            If Array.IndexOf(Chars, ch) < 0 Then
                MS = MS.Replace(ch, "")

                If ss > 0 AndAlso ss < MS.Length Then ss = ss - 1
                txtPkgGuid.Text = MS
                txtPkgGuid.SelectionStart = ss
                txtPkgGuid.SelectionLength = 0

                Exit For
            End If
        Next

        ' Marks changes on every text change, including those caused by the generate and clear
        ' buttons; the typed value is not written to DSMData here.
        _changesFlag = True
    End Sub
    ' идентификатор интерфейса
    Private Sub txtIntGuid_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntGuid.TextChanged
        'проверяем правильность введеного значения
        Dim Chars() As Char = {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "a"c, "b"c, "c"c, "d"c, "e"c, "f"c, "-"c}
        ' Applies the same re-entrant filter and caret adjustment as the package GUID box, this
        ' time to the interface GUID.
        txtIntGuid.Text = txtIntGuid.Text.ToLower
        Dim ss As Integer = txtIntGuid.SelectionStart
        Dim MS As String = txtIntGuid.Text
        Dim ch As Char

        For Each ch In MS
            If Array.IndexOf(Chars, ch) < 0 Then
                MS = MS.Replace(ch, "")

                If ss > 0 AndAlso ss < MS.Length Then ss = ss - 1
                txtIntGuid.Text = MS
                txtIntGuid.SelectionStart = ss
                txtIntGuid.SelectionLength = 0

                Exit For
            End If
        Next
        _changesFlag = True
    End Sub

#End Region

#Region "Проверка значений полей"
    ''' <summary>
    ''' Returns True when CUShort accepts the text, meaning it is in the range 0 to 65535. Any
    ''' conversion exception, for example from "65536", "-1", an empty string or letters, shows a
    ''' message and returns False. The converted value is not used.
    ''' </summary>
    Private Function CheckUInt16(ByVal StrData As String) As Boolean
        Try
            Dim val As UInt16
            val = CUShort(StrData)
        Catch ex As Exception
            MsgBox("Неверное значение поля", MsgBoxStyle.Exclamation, formTitleText)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Works the same way with CUInt: "4294967295" passes, while "4294967296", "-1" or non-numeric
    ''' text show the range message and return False.
    ''' </summary>
    Private Function CheckUInt32(ByVal StrData As String) As Boolean
        Try
            Dim val As UInt32
            val = CUInt(StrData)
        Catch ex As Exception
            MsgBox("Поле должно содержать числовое значение в пределах 0-4294967295, и не может быть пустым", MsgBoxStyle.Exclamation, formTitleText)
            Return False
        End Try
        Return True
    End Function
#End Region

End Class
