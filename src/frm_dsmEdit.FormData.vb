' Shows a device manifest (DSMData) in the form's text boxes and four list views, and saves it
' back to a .dsm file. RefreshFormData fills the controls, checking each file entry against the
' files on disk in DSMFolder. It also matches dependent and shadow GUIDs against
' DependHCollection, DependLCollection and ShadowCollection, so RefreshDependent and RefreshShadow
' must run first for those columns to fill. The _changesFlag field records unsaved edits: SaveDsm
' clears it, and the FormClosing handler asks whether to save while it is set. The menu handlers
' create, build or open a manifest and then call RefreshFormData.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports OsBuilder.OsImageBuilder
Imports OsBuilder.OsImageBuilder.ImageParsers

Partial Public Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

#Region "Переменные уровня формы"
#End Region
#Region "Процедуры"
    ''' <summary>
    ''' Обновление формы
    ''' </summary>
    Private Sub RefreshFormData()
        ' FChanged keeps the save-needed state from entry, so refilling the controls below leaves
        ' _changesFlag as it was when it is restored at the end.
        Dim dd As Boolean = False, Mask As Boolean = False, FChanged As Boolean = _changesFlag   ' Требуется сохранение 
        If Not IsNothing(DSMData) Then 'Need update form data
            ' Repainting of the four lists is suspended until the matching EndUpdate calls, so
            ' adding many rows does not redraw each time.
            filesListView.BeginUpdate()
            DepListView.BeginUpdate()
            ShadowListView.BeginUpdate()
            certListView.BeginUpdate()
            ClearFormData()
            'заголовки
            txtHdrSize.Text = DSMData.Header.dwStructSize
            ' Only a Flags value of exactly 2 selects the first combo entry; every other value,
            ' including 0, selects the second.
            If DSMData.Flags = &H2 Then
                cmbFlags.SelectedIndex = 0
            Else
                cmbFlags.SelectedIndex = 1
            End If
            txtCpuId.Text = [Enum].GetName(GetType(ProcessorIdEnum), DSMData.Header.dwProcessorID)
            ' Enum.GetName returns Nothing for a processor ID with no enum member, and VB compares
            ' Nothing equal to "", so such IDs show as UNKNOWN.
            If txtCpuId.Text = "" Then txtCpuId.Text = "UNKNOWN"
            txtOsVer.Text = CStr(DSMData.Header.dwOSVersion)
            txtPlatformId.Text = CStr(DSMData.Header.dwPlatformID)
            txtFileEntryCount.Text = CStr(DSMData.Files.Count)
            txtDependentCount.Text = CStr(DSMData.getDependentEntries.Count)
            txtShadowCount.Text = CStr(DSMData.getShadowEntries.Count)
            txtCertCount.Text = CStr(DSMData.Certificates.Count)
            ' Offsets are shown as eight hex digits; for example 0x1A0 becomes "0x000001A0".
            lblFEntryOffset.Text = "0x" & Hex(DSMData.Header.dwFileListOffset).PadLeft(8, "0"c)
            lblDependentOffset.Text = "0x" & Hex(DSMData.Header.dwDependentOffset).PadLeft(8, "0"c)
            lblShadowOffset.Text = "0x" & Hex(DSMData.Header.dwShadowOffset).PadLeft(8, "0"c)
            lblCertOffcet.Text = "0x" & Hex(DSMData.Header.dwCERTDataOffset).PadLeft(8, "0"c)
            lblNameOffset.Text = "0x" & Hex(DSMData.Header.dwNameOffset).PadLeft(8, "0"c)
            ' File names start right after the package name, whose length is counted in two-byte
            ' units: name offset 0x40 with length 10 gives 0x40 + 20 = "0x00000054".
            lblFileNamesOffset.Text = "0x" & Hex(DSMData.Header.dwNameOffset + DSMData.Header.dwNameLength * 2).PadLeft(8, "0"c)
            'название и guid пакета
            txtPkgName.Text = DSMData.Name
            txtPkgGuid.Text = DSMData.GuidPackage.ToString()
            ' версия пакета
            txtPkgVerMajor.Text = CStr(DSMData.Version.Major)
            txtPkgVerMinor.Text = CStr(DSMData.Version.Minor)
            txtPkgVerQfe.Text = CStr(DSMData.Version.QFELevel)
            txtPkgVerBuild.Text = CStr(DSMData.Version.BuildNumber)
            ' предыдущая версия пакета
            txtPrevMajor.Text = CStr(DSMData.PreviousVersion.Major)
            txtPrevMinor.Text = CStr(DSMData.PreviousVersion.Minor)
            txtPrevQfe.Text = CStr(DSMData.PreviousVersion.QFELevel)
            txtPrevBuild.Text = CStr(DSMData.PreviousVersion.BuildNumber)
            ' версия первого лиц от которого зависят компоненты
            txtIntGuid.Text = DSMData.GuidInterface.ToString
            txtIntMajor.Text = CStr(DSMData.InterfaceVersion.Major)
            txtIntMinor.Text = CStr(DSMData.InterfaceVersion.Minor)
            txtIntQfe.Text = CStr(DSMData.InterfaceVersion.QFELevel)
            txtIntBuild.Text = CStr(DSMData.InterfaceVersion.BuildNumber)
            DepListView.ShowItemToolTips = True
            ' One row per file entry, in DSMData.Files order. SetFileEntryFlag depends on this
            ' order. Columns are name, size, type, flags string and ExeBase, so the flags string
            ' is sub-item 3.
            For Each fe As ManifestFileEntry In DSMData.Files
                Dim lvi As New ListViewItem
                Dim t As String = ""
                lvi.Name = fe.Name
                lvi.Text = fe.Name
                lvi.SubItems.Add(CStr(fe.FileSize))
                ' Module entries are checked as folders (Directory.Exists) and plain files as
                ' files, so each kind reports missing differently.
                If (fe.Flags And FileFlagsEnum.TYPEFLAG_MODULE) Then
                    t = "Модуль"
                    If Not Directory.Exists(Path.Combine(DSMFolder, fe.Name)) Then
                        lvi.ImageKey = "Error"
                        lvi.ToolTipText = "Отсутствует в папке " & DSMFolder
                    Else
                        Dim ss As String = ""
                        Dim ReadModule As PEmoduleImage = PEmoduleImage.Read(Path.Combine(DSMFolder, fe.Name), False, False)
                        ' A size mismatch sets the Warning icon; the attribute and flag mismatches
                        ' below only add tooltip lines and set Info when no Warning is already
                        ' set.
                        If Not ReadModule.getImageTotalSize = fe.FileSize Then
                            ss &= "Размер модуля отличается от размера записанного в FileEntry"
                            lvi.ImageKey = "Warning"
                        End If
                        ' Compares whether the bit is clear on each side, so a mismatch is
                        ' reported only when one side has Hidden and the other does not.
                        If ((ReadModule.FileAttributes And FileAttributes.Hidden) = 0) <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_H) = 0) Then
                            If ss <> "" Then ss &= vbNewLine
                            ss &= "Атрибут H модуля отличается от записанного в FileEntry"
                        End If
                        If ((ReadModule.FileAttributes And FileAttributes.System) = 0) <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_S) = 0) Then
                            If ss <> "" Then ss &= vbNewLine
                            ss &= "Атрибут S модуля отличается от записанного в FileEntry"
                        End If
                        If ReadModule.IsLow <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_L) <> 0) Then
                            If ss <> "" Then ss &= vbNewLine
                            ss &= "Флаг L модуля отличается от записанного в FileEntry"
                        End If
                        ' The kernel flag check is skipped for nk.exe (compared
                        ' case-insensitively), so that module never reports a K mismatch.
                        If ReadModule.Name.ToLower <> "nk.exe" Then
                            If ReadModule.IsKernelModule <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_K) <> 0) Then
                                If ss <> "" Then ss &= vbNewLine
                                ss &= "Флаг K модуля отличается от записанного в FileEntry"
                            End If
                        End If
                        If ss <> "" And lvi.ImageKey <> "Warning" Then lvi.ImageKey = "Info"
                        If ss <> "" Then lvi.ToolTipText = ss
                    End If
                Else
                    t = "Файл"
                    If Not File.Exists(Path.Combine(DSMFolder, fe.Name)) Then
                        lvi.ImageKey = "Error"
                        lvi.ToolTipText = "Отсутствует в папке " & DSMFolder
                    Else
                        Dim _fileinfo As New FileInfo(Path.Combine(DSMFolder, fe.Name))
                        Dim ss As String = ""
                        If _fileinfo.Length <> fe.FileSize Then
                            ss &= "Размер файла отличается от размера записанного в FileEntry"
                            lvi.ImageKey = "Warning"
                        End If
                        If (((_fileinfo.Attributes) And FileAttributes.Hidden) = 0) <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_H) = 0) Then
                            If ss <> "" Then ss &= vbNewLine
                            ss &= "Атрибут H файла отличается от записанного в FileEntry"
                        End If
                        If (((_fileinfo.Attributes) And FileAttributes.System) = 0) <> ((fe.Flags And FileFlagsEnum.TYPEFLAG_S) = 0) Then
                            If ss <> "" Then ss &= vbNewLine
                            ss &= "Атрибут S файла отличается от записанного в FileEntry"
                        End If
                        If ss <> "" And lvi.ImageKey <> "Warning" Then lvi.ImageKey = "Info"
                        If ss <> "" Then lvi.ToolTipText = ss
                    End If
                End If
                ' An entry with neither type flag overrides any earlier icon and tooltip with
                ' Error and shows "????" as its type.
                If ((fe.Flags And FileFlagsEnum.TYPEFLAG_MODULE) = 0) And ((fe.Flags And FileFlagsEnum.TYPEFLAG_FILE) = 0) Then
                    lvi.ToolTipText = "Не установлен флаг типа FileEntry (TYPEFLAG_FILE или TYPEFLAG_MODULE)"
                    lvi.ImageKey = "Error"
                    t = "????"
                End If
                lvi.SubItems.Add(t)
                lvi.SubItems.Add(fe.FlagsString)
                lvi.SubItems.Add("0x" & Hex(fe.ExeBase).PadLeft(8, "0"c))
                filesListView.Items.Add(lvi)
            Next
            filesListView.ShowItemToolTips = True
            For Each de As DependentEntry In DSMData.getDependentEntries
                Dim lvi As New ListViewItem
                lvi.Name = de.guid.ToString()
                lvi.Text = de.guid.ToString()
                lvi.SubItems.Add(CStr(de.size))
                ' The version text is Major.Minor.BuildNumber.QFELevel; sub-item 2 is compared to
                ' the matched manifest's version text below.
                lvi.SubItems.Add(CStr(de.version.Major) & "." & CStr(de.version.Minor) & "." & _
                 CStr(de.version.BuildNumber) & "." & CStr(de.version.QFELevel))
                ' Only the first package in DependHCollection whose package GUID matches adds
                ' name, version and "GUID" columns; the icon is green when its version text equals
                ' sub-item 2.
                For Each DevMan As DeviceManifest In DependHCollection
                    If de.guid = DevMan.GuidPackage Then
                        lvi.SubItems.Add(DevMan.Name)
                        lvi.SubItems.Add(DevMan.Version.ToString)
                        lvi.SubItems.Add("GUID")
                        If lvi.SubItems(2).Text = DevMan.Version.ToString Then
                            lvi.ImageKey = "FlagGreen"
                        Else
                            lvi.ImageKey = "FlagRed"
                        End If
                        GoTo AfterAddHGuid
                    End If
                Next
AfterAddHGuid:
                ' This search runs even after a GUID match, so an entry matching both lists gets
                ' six extra columns, and the interface match decides the final icon.
                For Each DevMan As DeviceManifest In DependLCollection
                    If de.guid = DevMan.GuidInterface Then
                        lvi.SubItems.Add(DevMan.Name)
                        lvi.SubItems.Add(DevMan.InterfaceVersion.ToString)
                        lvi.SubItems.Add("INTERFACE")
                        If lvi.SubItems(2).Text = DevMan.InterfaceVersion.ToString Then
                            lvi.ImageKey = "FlagGreen"
                        Else
                            lvi.ImageKey = "FlagRed"
                        End If
                        GoTo AfterAddLGuid
                    End If
                Next
AfterAddLGuid:
                DepListView.Items.Add(lvi)
            Next
            For Each shguid As Guid In DSMData.getShadowEntries
                Dim lvi As New ListViewItem
                lvi.Name = shguid.ToString()
                lvi.Text = shguid.ToString()
                ' The first package in ShadowCollection with a matching GUID supplies the name
                ' column; unmatched shadow GUIDs show only the GUID.
                For Each DevMan As DeviceManifest In ShadowCollection
                    If DevMan.GuidPackage = shguid Then
                        lvi.SubItems.Add(DevMan.Name)
                        GoTo AfterAddShName
                    End If
                Next
AfterAddShName:
                ShadowListView.Items.Add(lvi)
            Next
            certListView.ShowItemToolTips = True
            ' Rows follow DSMData.Certificates order, and CertView takes its index into that list.
            For Each crt As X509Certificate In DSMData.Certificates
                Dim lvi As New ListViewItem
                lvi.Name = crt.Issuer
                lvi.Text = crt.Issuer
                lvi.ToolTipText = "Действителен: с " & crt.GetEffectiveDateString() & " по " & crt.GetExpirationDateString() & _
                 vbNewLine & "Subject: " & crt.Subject
                certListView.Items.Add(lvi)
            Next
            filesListView.EndUpdate()
            DepListView.EndUpdate()
            ShadowListView.EndUpdate()
            certListView.EndUpdate()
        End If ' Not IsNothing(DSMdata)
        _changesFlag = FChanged ' Требуется сохранение 
        ' CheckValues runs even when there is no manifest, after the flag is restored.
        CheckValues()
    End Sub
    ''' <summary>
    ''' Обновляет коллекцию DependHCollection и DependLCollection
    ''' </summary>
    Private Sub RefreshDependent()
        ' Both collections are rebuilt from AllPackagesCollection; a package whose package GUID
        ' and interface GUID both match dependent entries lands in both. DSMData must not be
        ' Nothing.
        DependHCollection.Clear()
        ' DoEvents inside the nested loops lets the window keep processing messages while every
        ' dependent entry is compared with every known package.
        My.Application.DoEvents()
        DependLCollection.Clear()
        For Each dpentry As DependentEntry In DSMData.getDependentEntries
            My.Application.DoEvents()
            For Each pck As DeviceManifest In AllPackagesCollection
                My.Application.DoEvents()
                If pck.GuidPackage = dpentry.guid Then
                    DependHCollection.Add(pck)
                End If
                If pck.GuidInterface = dpentry.guid Then
                    DependLCollection.Add(pck)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Обновляет коллекцию ShadowCollection
    ''' </summary>
    Private Sub RefreshShadow()
        ShadowCollection.Clear()
        ' The collection is cleared before this check, so an empty package list leaves no stale
        ' shadow matches.
        If AllPackagesCollection.Count <= 0 Then Exit Sub
        For Each pck As DeviceManifest In AllPackagesCollection
            My.Application.DoEvents()
            For Each shadowguid As Guid In DSMData.getShadowEntries
                My.Application.DoEvents()
                ' A package is added once for each shadow entry with its GUID, so repeated shadow
                ' GUIDs add it again.
                If pck.GuidPackage = shadowguid Then ShadowCollection.Add(pck)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Устанавливает или снимает флаги записанные в FileFlagsEnum у элементов файлового списка
    ''' </summary>
    Private Sub SetFileEntryFlag(ByVal fEntryFlag As FileFlagsEnum, ByVal SetType As Boolean)
        ' SelectedIndices and SelectedItems are both in ascending row order, so position Vi in
        ' each refers to the same row, and the row index is also the index into DSMData.Files.
        For Vi As Integer = 0 To filesListView.SelectedIndices.Count - 1
            Dim fe As ManifestFileEntry = DirectCast(DSMData.Files(filesListView.SelectedIndices(Vi)), ManifestFileEntry)
            Dim lvi As ListViewItem = filesListView.SelectedItems(Vi)
            fe.SetFlag(fEntryFlag, SetType)
            ' Only the flags column (sub-item 3) is refreshed; the icon and tooltip checks from
            ' RefreshFormData are not re-run.
            lvi.SubItems(3).Text = fe.FlagsString
        Next
    End Sub
    ''' <summary>
    ''' Очищает поля формы
    ''' </summary>
    Private Sub ClearFormData()
        'заголовки
        txtHdrSize.Text = ""
        ' The flags combo is reset only when there is no manifest; otherwise RefreshFormData sets
        ' it right after this call.
        If DSMData Is Nothing Then cmbFlags.SelectedIndex = 0
        txtCpuId.Text = ""
        txtOsVer.Text = ""
        txtPlatformId.Text = ""
        txtFileEntryCount.Text = ""
        txtDependentCount.Text = ""
        txtShadowCount.Text = ""
        txtCertCount.Text = ""
        'название и guid пакета
        txtPkgName.Text = ""
        txtPkgGuid.Text = ""
        ' версия пакета
        txtPkgVerMajor.Text = ""
        txtPkgVerMinor.Text = ""
        txtPkgVerQfe.Text = ""
        txtPkgVerBuild.Text = ""
        ' предыдущая версия пакета
        txtPrevMajor.Text = ""
        txtPrevMinor.Text = ""
        txtPrevQfe.Text = ""
        txtPrevBuild.Text = ""
        ' версия первого лиц от которого зависят компоненты
        txtIntGuid.Text = ""
        txtIntMajor.Text = ""
        txtIntMinor.Text = ""
        txtIntQfe.Text = ""
        txtIntBuild.Text = ""
        filesListView.Items.Clear()
        DepListView.Items.Clear()
        ShadowListView.Items.Clear()
        certListView.Items.Clear()
    End Sub
    Private Sub CertView(ByVal cIndex As Integer)
        Dim cname As String
        ' The certificate is written to a fixed temp file name, so each view replaces the previous
        ' file.
        Dim cert_file As String = Path.Combine(My.Application.GetEnvironmentVariable("Temp"), "tCert.cer")
        If File.Exists(cert_file) Then File.Delete(cert_file)
        Using s As FileStream = File.Open(cert_file, System.IO.FileMode.Create, FileAccess.ReadWrite)
            ' Writes the raw DER bytes of the selected certificate so the Windows certificate
            ' viewer can open the .cer file.
            s.Write(DSMData.Certificates(cIndex).GetRawCertData(), 0, DSMData.Certificates(cIndex).GetRawCertData().Length)
            s.Flush()
            s.Close()
        End Using
        cname = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "SYSTEM32")
        cname = Path.Combine(cname, "rundll32.exe")
        ' rundll32 runs the CryptExtOpenCER entry of cryptext.dll, which shows the Windows
        ' certificate dialog for the file.
        mdl_CommonFunctions.ExecWnd(cname, "cryptext.dll,CryptExtOpenCER " & cert_file, "")
    End Sub
    Private Sub SaveDsm(ByVal fName As String)
        Dim flExist As Boolean = False, flAttributes As System.IO.FileAttributes
        flExist = File.Exists(fName)
        ' An existing file's attributes, such as read-only, are saved and reset to Normal so Write
        ' can overwrite it, then put back after writing.
        If flExist Then
            flAttributes = File.GetAttributes(fName)
            File.SetAttributes(fName, FileAttributes.Normal)
        End If
        DSMData.Write(Path.GetDirectoryName(fName), Path.GetFileName(fName))
        If flExist Then File.SetAttributes(fName, flAttributes)
        ' When the build setting asks for it, SetFileAttribSH is run on the folder the manifest
        ' was written to.
        If Settings.DsmBuild.SetFilesAttributes Then DSMData.SetFileAttribSH(Path.GetDirectoryName(fName))
        _changesFlag = False ' Требуется сохранение 
    End Sub
#End Region
#Region "Обработка событий и системное"
    Private Sub frm_dsmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles MyBase.Load
        ' Controls are cleared and checked before the first fill, so a form opened without a
        ' manifest still shows empty, checked fields.
        ClearFormData()
        'загрузка закончена. проверяем значения
        CheckValues()
        If Not IsNothing(DSMData) Then
            RefreshFormData()
        End If
    End Sub
    Private Sub frm_dsmEdit_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles Me.Resize
        ' Fits the main split container between the menu and the status strip.
        cntSplitMain.Height = StatusStrip1.Top - mnuMain.Height
    End Sub
    Private Sub frm_dsmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Shown
        ' Clears the flag once the form is first shown, so changes raised while loading do not
        ' lead to a save prompt.
        _changesFlag = False ' Требуется сохранение 
    End Sub
    Private Sub frm_dsmEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
     Handles Me.FormClosing
        If _changesFlag Then ' Требуется сохранение 
            Select Case SaveChangesDialog(formTitleText)
                Case MsgBoxResult.Yes
                    If DSMFullPath <> "" Then
                        'построение dsm
                        If Not CheckFields() Then e.Cancel = True : Exit Sub
                        SaveDsm(DSMFullPath)
                    Else
                        ' Новый dsm сохраняется через "Сохранить как"; отказ оставляет форму открытой
                        mnu_file_Save_As_Click(sender, e) : e.Cancel = _changesFlag
                    End If
                    ' Если dsm уже был построен, по запросу пользователя пробуем сохранить
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    ' прерываем закрытие формы
                Case MsgBoxResult.No
                    ' пользователь отказался от сохранения
            End Select
        End If ' _changesFlag
    End Sub
    Private Sub mnu_file_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnu_file_New.Click
        ' The new manifest takes OS version, CPU ID and platform ID from the build settings. The
        ' dependency and shadow collections are cleared so old matches do not show.
        If Not IsNothing(DSMData) Then DSMData = Nothing
        DSMFname = ""
        DSMFolder = ""
        DSMData = New DeviceManifest
        DSMData.Name = "PACKAGE_NEW"
        DSMData.Canonical = True
        DSMData.OSVersion = Settings.DsmBuild.OsVersion
        DSMData.CPUIdentifier = Settings.DsmBuild.CpuId
        DSMData.PlatformID = Settings.DsmBuild.PlatformID
        DependHCollection.Clear()
        DependLCollection.Clear()
        ShadowCollection.Clear()
        RefreshFormData()
    End Sub
    Private Sub mnu_file_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnu_file_Open.Click
        Dim newfilename As String = ""
        dlgFileOpen.FileName = ""
        ' The dialog starts in the current manifest folder when one is known.
        If DSMFolder <> "" Then dlgFileOpen.InitialDirectory = DSMFolder
        dlgFileOpen.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"
        If dlgFileOpen.ShowDialog() = DialogResult.Cancel Then Exit Sub
        newfilename = dlgFileOpen.FileName
        lblPackage.Text = newfilename
        ' OpenDsm loads the chosen file; the label shows its path even before loading.
        OpenDsm(newfilename)
    End Sub
    Private Sub mnu_file_NewForPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnu_file_NewForPackage.Click
        Dim pi() As String, dif() As String
        dlgFolderOpen.Description = "Выбор папки, где находятся файлы и модули пакета"
        If dlgFolderOpen.ShowDialog() = DialogResult.Cancel Then Exit Sub
        DSMFolder = dlgFolderOpen.SelectedPath
        ' Every folder below the chosen one that holds an imageinfo.bin is taken as a module. Only
        ' top-level files are added as plain files.
        pi = Directory.GetFiles(DSMFolder, "imageinfo.bin", SearchOption.AllDirectories)
        dif = Directory.GetFiles(DSMFolder, "*.*", SearchOption.TopDirectoryOnly)
        If Not IsNothing(DSMData) Then DSMData = Nothing
        DependHCollection.Clear()
        DependLCollection.Clear()
        ShadowCollection.Clear()
        ' The package is named after the chosen folder and gets a freshly generated GUID.
        DSMData = New DeviceManifest(Path.GetFileName(DSMFolder))
        DSMData.PlatformID = Settings.DsmBuild.PlatformID
        DSMData.CPUIdentifier = Settings.DsmBuild.CpuId
        DSMData.OSVersion = Settings.DsmBuild.OsVersion
        DSMData.GuidPackage = Guid.NewGuid
        For i As Integer = 0 To pi.Length - 1
            DSMData.AddModule(Path.GetDirectoryName(pi(i)), True)
        Next i
        For i As Integer = 0 To dif.Length - 1
            ' option.xml, initflashfiles.txt and any .dsm file are skipped, matched
            ' case-insensitively, so they are not listed as package files.
            If Path.GetFileName(dif(i)).ToLower = "option.xml" Then GoTo nextFILE
            If Path.GetFileName(dif(i)).ToLower = "initflashfiles.txt" Then GoTo nextFILE
            If Path.GetExtension(dif(i)).ToLower = ".dsm" Then GoTo nextFILE
            DSMData.AddFile(dif(i), True)
nextFILE:
        Next i
        ' The dependency collections stay empty here, so the dependency columns fill only after
        ' RefreshDependent runs.
        RefreshFormData()
    End Sub
    Private Sub mnu_file_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnu_file_Save.Click
        ' Nothing is written unless the fields pass CheckFields. A new manifest without a file
        ' goes through Save As.
        If DSMFullPath = "" Then mnu_file_Save_As_Click(sender, e) : Exit Sub
        If Not CheckFields() Then Exit Sub
        SaveDsm(DSMFullPath)
    End Sub
    Private Sub mnu_file_Save_As_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles mnu_file_SaveAs.Click
        ' Fields are checked before the dialog opens, so invalid data never reaches the save
        ' dialog.
        If Not CheckFields() Then Exit Sub
        If DSMFolder <> "" Then dlgFileSave.InitialDirectory = DSMFolder
        dlgFileSave.Title = mnu_file_SaveAs.Text
        ' The dialog suggests the current manifest file name; it is empty for a new manifest.
        dlgFileSave.FileName = DSMFname
        dlgFileSave.Filter = "Файлы dsm (*.dsm)|*.dsm|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog() = DialogResult.Cancel Then Exit Sub
        ' SaveDsm clears _changesFlag only after a completed write, so cancelling leaves it set.
        ' FormClosing reads the flag to decide whether closing goes on.
        SaveDsm(dlgFileSave.FileName)
    End Sub
    Private Sub mnu_file_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles mnu_file_Exit.Click
        ' Close raises FormClosing, so unsaved changes still lead to the save prompt.
        Me.Close()
    End Sub
#End Region
End Class
