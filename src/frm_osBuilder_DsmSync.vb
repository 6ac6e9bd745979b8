' Finds .dsm manifests under the EXT, OEM and SYS folders that frm_osBuilder supplies, and brings
' each one in line with its package folder and the default version data. Load enables only the
' area checkboxes whose folders exist. The CheckedChanged handlers keep the option checkboxes
' consistent and call CheckValues to decide whether OK is allowed. btnOk_Click checks the OEM
' certificate file, scans the chosen areas to fill _fPkgList, then rereads, rebuilds or edits each
' listed manifest and writes back only those that changed. DefaultVersion must be set before OK is
' pressed, because both the scan and the processing phase read it.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates

Public Class frm_osBuilder_DsmSync

    ''' <summary>
    ''' Supplies the version, platform, processor and OS values stamped into every processed
    ''' manifest; the dialog only reads it.
    ''' </summary>
    Property DefaultVersion As frm_osBuilder.DefaultVersionsStructure
        Get
            Return _defVer
        End Get
        Set(value As frm_osBuilder.DefaultVersionsStructure)
            _defVer = value
        End Set
    End Property

    Private _defVer As frm_osBuilder.DefaultVersionsStructure
    ''' <summary>
    ''' Used only to shorten progress labels, so every listed manifest's folder is expected to lie
    ''' under this root.
    ''' </summary>
    Private _rPath As String
    Private _ePath As String
    Private _oPath As String
    Private _sPath As String
    ''' <summary>
    ''' Full paths chosen during the scan phase; cleared at the start of each OK run and consumed by
    ''' the processing loop.
    ''' </summary>
    Private ReadOnly _fPkgList As List(Of String) = New List(Of String)

    Private Sub CheckValues()

        ' OK needs at least one area and at least one action. Example: with chkOem checked and no
        ' action boxes ticked, OK stays disabled; ticking chkSyncList enables it.
        btnOk.Enabled = (chkExt.Checked Or chkOem.Checked Or chkSys.Checked) And _
                        (chkSetPkgGuid.Checked Or chkSetPkgName.Checked Or chkSyncList.Checked Or chkSyncFlags.Checked)

    End Sub

    Private Sub frm_osBuilder_DsmAuto_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' The paths are read once here and used for the rest of the dialog's life.
        _rPath = frm_osBuilder.RootFolderPath
        _ePath = frm_osBuilder.ExtFolderPath
        _oPath = frm_osBuilder.OemFolderPath
        _sPath = frm_osBuilder.SysFolderPath

        ' A missing folder both disables and unchecks its area, so neither CheckValues nor the
        ' scan can select it.
        If Directory.Exists(_ePath) Then
            chkExt.Enabled = True
        Else
            chkExt.Enabled = False
            chkExt.Checked = False
        End If

        If Directory.Exists(_oPath) Then
            chkOem.Enabled = True
        Else
            chkOem.Enabled = False
            chkOem.Checked = False
        End If

        If Directory.Exists(_sPath) Then
            chkSys.Enabled = True
        Else
            chkSys.Enabled = False
            chkSys.Checked = False
        End If

    End Sub

    Private Sub rbDamaged_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbDamaged.CheckedChanged

        ' Damaged-only mode forces every action on and locks it, so each listed manifest gets
        ' name, GUID, list and flag sync, with chkSetLTrueInDsm on and chkSetLFalseInDsm off.
        chkSetPkgName.Enabled = Not rbDamaged.Checked
        chkSetPkgGuid.Enabled = Not rbDamaged.Checked
        chkSyncList.Enabled = Not rbDamaged.Checked
        chkSyncFlags.Enabled = Not rbDamaged.Checked

        If rbDamaged.Checked Then
            chkSetPkgName.Checked = True
            chkSetPkgGuid.Checked = True
            chkSyncList.Checked = True
            chkSyncFlags.Checked = True
            ' Checking chkSyncFlags above fires its handler, which enables this group, so the
            ' group has to be disabled afterwards to stay locked.
            gbSyncFlags.Enabled = False
            rbUpdateDSM.Checked = True
            chkSetLTrueInDsm.Checked = True
            chkSetLFalseInDsm.Checked = False
        Else
            ' Leaving the mode clears only chkSyncFlags; the other action boxes stay checked but
            ' become editable again.
            chkSyncFlags.Checked = False
        End If

    End Sub

    Private Sub chkExt_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkExt.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkOem_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOem.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSys_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSys.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSetPkgName_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSetPkgName.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSetPkgGuid_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSetPkgGuid.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSyncList_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSyncList.CheckedChanged
        CheckValues()
    End Sub

    Private Sub chkSyncSize_CheckedChanged(sender As System.Object, e As System.EventArgs)
        CheckValues()
    End Sub

    Private Sub chkSyncFlags_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSyncFlags.CheckedChanged

        ' Flag options can be used only while flag sync is on. Turning it off clears every flag
        ' choice so none of them runs; turning it on defaults to updating the manifest.
        gbSyncFlags.Enabled = chkSyncFlags.Checked

        If Not chkSyncFlags.Checked Then
            rbUpdateDSM.Checked = False
            rbUpdateFiles.Checked = False
            chkSetLTrueInDsm.Checked = False
            chkSetLFalseInDsm.Checked = False
        Else
            rbUpdateDSM.Checked = True
        End If

        CheckValues()

    End Sub

    Private Sub rbUpdateDSM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbUpdateDSM.CheckedChanged
        ' The two manifest-flag checkboxes matter only when flags are written into the manifest.
        chkSetLFalseInDsm.Enabled = rbUpdateDSM.Checked
        chkSetLTrueInDsm.Enabled = rbUpdateDSM.Checked
    End Sub

    Private Sub btnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click

        Dim x509FilePath As String

        ' The certificate is expected as OEM.cer directly in the OEM folder, and only
        ' CreateForPackage receives its path.
        x509FilePath = Path.Combine(_oPath, "OEM.cer")

        Dim dsmInfo As CVersionInfo
        Dim errText As String = ""

        If Not File.Exists(x509FilePath) Then
            errText = "Не найден файл OEM.cer в папке OEM"
        Else
            Dim oemSertificate As X509Certificate
            Try
                ' Building the certificate serves only as a validity check; the object is dropped
                ' right after.
                oemSertificate = New X509Certificate(x509FilePath)
            Catch ex As Exception
                errText = "Файл OEM.cer в папке OEM повреждён или не может быть идентифицирован как сертификат X509?"
            End Try
            oemSertificate = Nothing
        End If
        ' If the certificate is missing or unreadable, the user may still continue, with No as the
        ' default button. In that case x509FilePath is blanked, so rebuilt manifests carry no
        ' certificate.
        If errText <> "" Then
            errText += ".  Пустые или повреждённые dsm будут собраны без сертификата. Продолжить?"
            If MessageBox.Show(errText, Me.Text, MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No _
            Then Return
            errText = ""
            x509FilePath = ""
        End If

        ' Both buttons stay disabled during the run, and the DoEvents calls keep the form
        ' repainting.
        btnOk.Enabled = False
        btnCancel.Enabled = False
        _fPkgList.Clear()

        Dim f As String = "Поиск и анализ dsm в "

        pbMain.Minimum = 0
        pbMain.Value = 0
        My.Application.DoEvents()

        ' Each area is scanned recursively. A readable manifest is listed only when rbAll is
        ' checked. A PkgException with AdditionalCode below 63 lists the file whatever the mode. A
        ' code of 63 or more shows its message and aborts the whole run before any manifest is
        ' processed.
        If chkExt.Checked Then

            lblPb.Text = f & "EXT..."
            Dim filelist As String() = Directory.GetFiles(_ePath, "*.dsm", SearchOption.AllDirectories)
            My.Application.DoEvents()
            pbMain.Maximum = filelist.Length
            For i As Integer = 0 To filelist.Length - 1
                Dim FDsmInfo As DeviceManifest
                Try
                    FDsmInfo = DeviceManifest.Read(filelist(i))
                    If rbAll.Checked Then
                        _fPkgList.Add(filelist(i))
                    End If
                Catch ex As PkgException
                    If ex.AdditionalCode >= 63 Then
                        FDsmInfo = Nothing
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        GoTo ExitProc
                    Else
                        _fPkgList.Add(filelist(i))
                    End If
                End Try
                pbMain.Value += 1
                FDsmInfo = Nothing
                My.Application.DoEvents()
            Next
        End If

        ' The bar is reset between areas; each area then sets Maximum to its own file count.
        pbMain.Minimum = 0
        pbMain.Value = 0
        pbMain.Maximum = 0
        My.Application.DoEvents()

        ' Same scan as EXT, over the OEM folder.
        If chkOem.Checked Then

            lblPb.Text = f & "OEM..."
            Dim filelist As String() = Directory.GetFiles(_oPath, "*.dsm", SearchOption.AllDirectories)
            My.Application.DoEvents()
            pbMain.Maximum = filelist.Length
            For i As Integer = 0 To filelist.Length - 1
                Dim FDsmInfo As DeviceManifest
                Try
                    FDsmInfo = DeviceManifest.Read(filelist(i))
                    If rbAll.Checked Then
                        _fPkgList.Add(filelist(i))
                    End If
                Catch ex As PkgException
                    If ex.AdditionalCode >= 63 Then
                        FDsmInfo = Nothing
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        GoTo ExitProc
                    Else
                        _fPkgList.Add(filelist(i))
                    End If
                End Try
                pbMain.Value += 1
                FDsmInfo = Nothing
                My.Application.DoEvents()
            Next
        End If

        pbMain.Minimum = 0
        pbMain.Value = 0
        pbMain.Maximum = 0
        My.Application.DoEvents()

        ' Same scan again, over the SYS folder.
        If chkSys.Checked Then

            lblPb.Text = f & "SYS..."
            Dim filelist As String() = Directory.GetFiles(_sPath, "*.dsm", SearchOption.AllDirectories)
            My.Application.DoEvents()
            pbMain.Maximum = filelist.Length
            For i As Integer = 0 To filelist.Length - 1
                Dim FDsmInfo As DeviceManifest
                Try
                    FDsmInfo = DeviceManifest.Read(filelist(i))
                    If rbAll.Checked Then
                        _fPkgList.Add(filelist(i))
                    End If
                Catch ex As PkgException
                    If ex.AdditionalCode >= 63 Then
                        FDsmInfo = Nothing
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        GoTo ExitProc
                    Else
                        _fPkgList.Add(filelist(i))
                    End If
                End Try
                pbMain.Value += 1
                FDsmInfo = Nothing
                My.Application.DoEvents()
            Next

        End If

        ' dsmInfo is filled only here and is used only when CreateForPackage rebuilds a manifest.
        dsmInfo.Major = _defVer.Major
        dsmInfo.Minor = _defVer.Minor
        dsmInfo.BuildNumber = _defVer.BuildNumber
        dsmInfo.QFELevel = _defVer.QFELevel

        Dim ExcludedFilesList As New ArrayList()

        ' Exclusion names are lower-cased and de-duplicated, so "Thumbs.db" and "THUMBS.DB" become
        ' a single "thumbs.db" entry.
        For Each v As String In mdl_SettingsINI.Settings.DsmBuild.ExcludeFiles
            If Not ExcludedFilesList.Contains(v.ToLower) Then
                ExcludedFilesList.Add(v.ToLower)
            End If
        Next

        pbMain.Minimum = 0
        pbMain.Value = 0
        pbMain.Maximum = _fPkgList.Count

        For i As Integer = 0 To _fPkgList.Count - 1
            ' The manifest's file name without its extension must be a GUID string; the Guid
            ' constructor throws on anything else, and this line sits outside the Try.
            Dim gPkg As Guid = New Guid(Path.GetFileNameWithoutExtension(_fPkgList(i)))
            Dim fdp As String = Path.GetDirectoryName(_fPkgList(i))
            Dim dImg As DeviceManifest
            Dim WasException As Boolean = False
            Dim dsmWasChanged As Boolean = False
            Try
                ' The label shows the folder relative to the root: root C:\B and folder
                ' C:\B\EXT\Pkg give "EXT\Pkg".
                lblPb.Text = fdp.Substring(_rPath.Length + 1)
                My.Application.DoEvents()
                dImg = DeviceManifest.Read(_fPkgList(i))
                ' The package name is the name of the containing folder. The comparison ignores
                ' case, so a case-only difference causes no rewrite.
                Dim n As String = Path.GetFileName(fdp)
                If chkSetPkgName.Checked Then
                    If dImg.Name.ToLower <> n.ToLower Then
                        dImg.Name = n
                        dsmWasChanged = True
                    End If
                End If
                If chkSetPkgGuid.Checked Then
                    If dImg.GuidPackage <> gPkg Then
                        dImg.GuidPackage = gPkg
                        dsmWasChanged = True
                    End If
                End If
            Catch ex As PkgException
                ' A low-code read failure rebuilds the manifest from the folder contents.
                ' WasException then skips the list sync below, and the new manifest is always
                ' written.
                If ex.AdditionalCode >= 63 Then
                    dImg = Nothing
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo ExitProc
                Else
                    dImg = Nothing
                    WasException = True
                    dImg = DeviceManifest.CreateForPackage(fdp, gPkg, _defVer.OSVersion,
                                                           _defVer.PlatformID, _defVer.ProcessorID, _
                                                           dsmInfo, ExcludedFilesList, x509FilePath)
                    dsmWasChanged = True
                End If
            End Try
            My.Application.DoEvents()
            ' CPU, OS and platform are aligned to the defaults whatever options are checked, and
            ' they count as a change only when they differ.
            With dImg
                If .CPUIdentifier <> _defVer.ProcessorID Then
                    dImg.CPUIdentifier = _defVer.ProcessorID
                    dsmWasChanged = True
                End If
                If .OSVersion <> _defVer.OSVersion Then
                    dImg.OSVersion = _defVer.OSVersion
                    dsmWasChanged = True
                End If
                If .PlatformID <> _defVer.PlatformID Then
                    dImg.PlatformID = _defVer.PlatformID
                    dsmWasChanged = True
                End If
            End With
            If chkSyncList.Checked Then
                ' List sync is skipped for manifests just created by CreateForPackage; otherwise
                ' it always marks the manifest as changed.
                If Not WasException Then
                    dImg.SyncFileEntryList(fdp, ExcludedFilesList)
                    dsmWasChanged = True
                End If
            End If
            My.Application.DoEvents()
            If chkSyncFlags.Checked Then
                ' SetFileAttribSH works on the folder and does not by itself mark the manifest as
                ' changed. SyncFlagsSHL writes into the manifest and receives both checkbox
                ' states.
                If rbUpdateFiles.Checked Then
                    dImg.SetFileAttribSH(fdp)
                End If
                My.Application.DoEvents()
                If rbUpdateDSM.Checked Then
                    dImg.SyncFlagsSHL(fdp, chkSetLTrueInDsm.Checked, chkSetLFalseInDsm.Checked)
                    dsmWasChanged = True
                End If
            End If
            ' Only changed manifests are written, back into their own folder under their original
            ' file name.
            If dsmWasChanged Then
                dImg.Write(fdp, Path.GetFileName(_fPkgList(i)))
            End If
            dImg = Nothing
            pbMain.Value += 1
            My.Application.DoEvents()
        Next

        ' Success closes the dialog with OK, and execution then falls through to ExitProc.
        MessageBox.Show("Операция завершена успешно", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

' Reached after success and after every abort GoTo. On abort the form stays open with Cancel
' enabled and OK still disabled.
ExitProc:
        btnCancel.Enabled = True

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        ' Cancel returns DialogResult.Cancel; the button is disabled while a run is in progress.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
