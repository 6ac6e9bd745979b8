' Settings-form event handlers that keep dependent controls in step with the checkboxes, radio
' buttons and combo boxes that govern them. They fill path text boxes from file and folder
' dialogs, and show yes/no warnings before risky options are accepted. They also normalise
' timebomb grid entries and maintain the user utility list through a modal editor form. Several
' handlers set other controls' Checked or SelectedIndex, which raises those controls' handlers in
' turn. Two helpers check that a string converts to an unsigned integer.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

#Region " Version Properties "
    ''' <summary>
    ''' The version, platform and CPU fields are editable only while the custom version option is
    ''' selected; otherwise they are disabled but keep their values.
    ''' </summary>
    Private Sub rbVersionCustom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbVersionCustom.CheckedChanged
        cmbCPU.Enabled = rbVersionCustom.Checked
        txtOSVer.Enabled = rbVersionCustom.Checked
        txtPlatformId.Enabled = rbVersionCustom.Checked
        txtPkgVerMajor.Enabled = rbVersionCustom.Checked
        txtPkgVerMinor.Enabled = rbVersionCustom.Checked
        txtPkgVerBuild.Enabled = rbVersionCustom.Checked
        txtPkgVerQfe.Enabled = rbVersionCustom.Checked
        txtIntVerMajor.Enabled = rbVersionCustom.Checked
        txtIntVerMinor.Enabled = rbVersionCustom.Checked
        txtIntVerBuild.Enabled = rbVersionCustom.Checked
        txtIntVerQfe.Enabled = rbVersionCustom.Checked
    End Sub
#End Region
#Region " Start Command File Settings "
    Private Sub chkStartCmdFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStartCmdFile.CheckedChanged
        txtStartCmdFile.Enabled = chkStartCmdFile.Checked
        btnStartCmdFile.Enabled = chkStartCmdFile.Checked
    End Sub
    Private Sub btnStartCmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartCmdFile.Click
        ' The dialog's directory is reset here because the same dlgOpenFile is shared with the
        ' timebomb browser, which points it at the root folder. Cancel leaves the text box
        ' unchanged. Otherwise the chosen path is stored wrapped in double quotes, so the text box
        ' holds a quoted string rather than a bare path.
        dlgOpenFile.InitialDirectory = ""
        dlgOpenFile.Filter = "Файлы cmd (*.cmd)|*.cmd|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim FilePath2Add As String = dlgOpenFile.FileName
        txtStartCmdFile.Text = """" & dlgOpenFile.FileName & """"
    End Sub
#End Region
#Region " AllToOne Packaging "
    Private Sub chkAllToOne_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllToOne.CheckedChanged
        gbAllToOne.Enabled = chkAllToOne.Checked
    End Sub
#End Region
#Region " Something Settings "
    Private Sub cmbBuildUseXipType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBuildUseXipType.SelectedIndexChanged
        ' SelectedIndex 2 forces chkVmRomCorrectFromXip on and locks it. Any other index unlocks
        ' it but leaves its current Checked state as it was.
        chkVmRomCorrectFromXip.Enabled = cmbBuildUseXipType.SelectedIndex <> 2
        If cmbBuildUseXipType.SelectedIndex = 2 Then
            chkVmRomCorrectFromXip.Checked = True
        End If
    End Sub
    Private Sub rbVmRomMakeFromXip_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbVmRomMakeFromXip.CheckedChanged
        ' Keeps the two VM ROM radio buttons opposite to each other by setting the partner
        ' explicitly from this one's state.
        rbVmRomMissedErr.Checked = Not rbVmRomMakeFromXip.Checked
    End Sub
    Private Sub chkRelocUseBuiltIn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRelocUseBuiltIn.CheckedChanged
        gbSlots.Enabled = chkRelocUseBuiltIn.Checked
    End Sub
#End Region
#Region " Use Mid Command File Settings "
    Private Sub chkMidCmdFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMidCmdFile.CheckedChanged
        txtMidCmdFilePath.Enabled = chkMidCmdFile.Checked
        btnMidCmdFile.Enabled = chkMidCmdFile.Checked
    End Sub
    Private Sub btnMidCmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMidCmdFile.Click
        dlgOpenFile.InitialDirectory = ""
        dlgOpenFile.Filter = "Файлы cmd (*.cmd)|*.cmd|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim FilePath2Add As String = dlgOpenFile.FileName
        txtMidCmdFilePath.Text = """" & dlgOpenFile.FileName & """"
    End Sub
#End Region
#Region " Packaging "
    Private Sub chkBuildImgfs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBuildImgfs.CheckedChanged
        ' All IMGFS options follow chkBuildImgfs. Unchecking it also clears the built-in ROM
        ' builder box, which raises that box's own handler.
        spnImgfsFree.Enabled = chkBuildImgfs.Checked
        cmbImgfsCompression.Enabled = chkBuildImgfs.Checked
        cmbImgfsUseTemplate.Enabled = chkBuildImgfs.Checked
        chkRomBuilderUseBuiltin.Enabled = chkBuildImgfs.Checked
        If chkBuildImgfs.Checked = False Then chkRomBuilderUseBuiltin.Checked = False
        ' This is recomputed here because re-checking IMGFS only re-enables
        ' chkRomBuilderUseBuiltin without changing its Checked value, so its handler would not
        ' run. Settings.OsBuilder.DisableCritical = True keeps the combo disabled in every case.
        cmbNB0UL.Enabled = chkRomBuilderUseBuiltin.Checked And chkRomBuilderUseBuiltin.Enabled And (Settings.OsBuilder.DisableCritical = False)
        lblUL.Enabled = cmbNB0UL.Enabled
    End Sub
    Private Sub chkSplitLowModules_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSplitLowModules.CheckedChanged
        Dim msgk As String = "Внимание! Выбор этой опции позволит получить больше свободного места в слоте 0, но может привести к неработоспособности ROM. Продолжить?"
        ' The warning appears only when the saved setting is still off and the box becomes
        ' checked. Answering No unchecks the box, which re-enters this handler with Checked False
        ' and does nothing.
        If Settings.RelocEngine.SplitLowModules = False And chkSplitLowModules.Checked = True Then
            If MessageBox.Show(msgk, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then chkSplitLowModules.Checked = False
        End If
    End Sub
    Private Sub cmbNB0UL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNB0UL.SelectedIndexChanged
        If prevUlAction <> cmbNB0UL.SelectedIndex And cmbNB0UL.SelectedIndex <> 0 Then
            Dim msgk As String = "Изменение этого параметра позволит освободить ~3Мб, но может привести к неработоспособности ROM. Продолжить?"
            If MessageBox.Show(msgk, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then cmbNB0UL.SelectedIndex = 0
        End If
        prevUlAction = cmbNB0UL.SelectedIndex
    End Sub
    Private Sub chkRomBuilderUseBuiltin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRomBuilderUseBuiltin.CheckedChanged
        cmbNB0UL.Enabled = chkRomBuilderUseBuiltin.Checked And chkRomBuilderUseBuiltin.Enabled And (Settings.OsBuilder.DisableCritical = False)
        lblUL.Enabled = cmbNB0UL.Enabled

        ' Turning the built-in builder off clears chkRomCopyToRoot. Turning it back on only
        ' re-enables that box and does not restore its old state.
        chkRomCopyToRoot.Enabled = chkRomBuilderUseBuiltin.Checked
        chkRomCopyToRoot.Checked = chkRomCopyToRoot.Checked And chkRomBuilderUseBuiltin.Checked

        btnFat32Settings.Enabled = chkRomBuilderUseBuiltin.Checked

    End Sub
    Private Sub chkRunCmdFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRunCmdFile.CheckedChanged
        txtCmdFile.Enabled = chkRunCmdFile.Checked
        btnCmdFile.Enabled = chkRunCmdFile.Checked
    End Sub
    Private Sub btnCmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCmdFile.Click
        dlgOpenFile.InitialDirectory = ""
        dlgOpenFile.Filter = "Файлы cmd (*.cmd)|*.cmd|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim FilePath2Add As String = dlgOpenFile.FileName
        txtCmdFile.Text = """" & dlgOpenFile.FileName & """"
    End Sub
#End Region
#Region " XIP rebuild current settings "
    ''' <summary>
    ''' This handler is shared by all four XIP source radios, so it runs for the button being
    ''' unchecked as well as the one being checked. Each run rebuilds the visibility from the
    ''' current state of all four buttons, so the last run leaves the correct result. The MS XIP
    ''' kernel and OEM XIP controls show only for the xip.bin and XIP-packages sources, and the
    ''' rebuild type applies only to the current XIP.
    ''' </summary>
    Private Sub XipRebuildCurrent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbXipUseCurrent.CheckedChanged, rbXipUseRomXipFolder.CheckedChanged, rbXipUseXipBin.CheckedChanged, rbXipUseXipPackages.CheckedChanged
        chkXipMsXipKernel.Visible = rbXipUseXipBin.Checked Or rbXipUseXipPackages.Checked
        chkXipMsXipKernelLTK.Visible = rbXipUseXipBin.Checked Or rbXipUseXipPackages.Checked
        lblXipOEMXip.Visible = rbXipUseXipBin.Checked Or rbXipUseXipPackages.Checked
        cmbXipOEMXip.Visible = rbXipUseXipBin.Checked Or rbXipUseXipPackages.Checked
        cmbXipRebuildType.Enabled = rbXipUseCurrent.Checked
    End Sub
    Private Sub btnDonorPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonorPath.Click
        ' Same quoted-path convention as the file pickers, using the folder dialog. Cancel keeps
        ' the previous donor path.
        Dim dlg As DialogResult = dlgOpenFolder.ShowDialog()
        If dlg = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim path As String = dlgOpenFolder.SelectedPath
        path = """" & path & """"
        txtDonorPath.Text = path
    End Sub
#End Region
#Region " XIP Build HV settings "
    Private Sub chkXipBuildBootHV_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXipBuildBootHV.CheckedChanged
        ' The two boot HV sub-options are usable only while chkXipBuildBootHV is on. Switching it
        ' off also clears them, and switching it back on leaves them cleared.
        chkXipBuildBootHVChangeLang.Enabled = chkXipBuildBootHV.Checked
        chkXipBuildBootHVChangeLang.Checked = chkXipBuildBootHVChangeLang.Checked And chkXipBuildBootHV.Checked
        chkXipBuildBootHVFromOEMXIPKernelBootRgu.Enabled = chkXipBuildBootHV.Checked
        chkXipBuildBootHVFromOEMXIPKernelBootRgu.Checked = chkXipBuildBootHVFromOEMXIPKernelBootRgu.Checked And chkXipBuildBootHV.Checked
    End Sub
    Private Sub chkXipNotMoveNkRam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXipNotMoveNkRam.CheckedChanged
        Dim msgk As String
        ' Only unchecking raises the SRPX warning. Answering No re-checks the box, which re-enters
        ' this handler and leaves at this line.
        If chkXipNotMoveNkRam.Checked Then Exit Sub
        msgk = "Внимание! При использовании сжатия SRPX изменение этого параметра может повлиять на работоспособность XIP'а. Продолжить?"
        If MessageBox.Show(msgk, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then chkXipNotMoveNkRam.Checked = True
    End Sub
    Private Sub chkXipCeComprDllReplace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXipCeComprDllReplace.CheckedChanged
        txtXipCeComprDllPath.Enabled = chkXipCeComprDllReplace.Checked
        btnXipCeComprDllPath.Enabled = chkXipCeComprDllReplace.Checked
    End Sub
    Private Sub btnXipCeComprDllPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXipCeComprDllPath.Click
        Dim dlg As DialogResult = dlgOpenFolder.ShowDialog()
        If dlg = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Same quoted-folder convention as btnDonorPath_Click.
        Dim path As String = dlgOpenFolder.SelectedPath
        path = """" & path & """"
        txtXipCeComprDllPath.Text = path
    End Sub
    Private Sub chkXipRunCmd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXipRunCmd.CheckedChanged
        txtXipCmdPath.Enabled = chkXipRunCmd.Checked
        btnXipCmdPath.Enabled = chkXipRunCmd.Checked
    End Sub
    Private Sub btnXipCmdPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXipCmdPath.Click
        ' Same quoted .cmd picker as the start command file button.
        dlgOpenFile.InitialDirectory = ""
        dlgOpenFile.Filter = "Файлы cmd (*.cmd)|*.cmd|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim FilePath2Add As String = dlgOpenFile.FileName
        txtXipCmdPath.Text = """" & dlgOpenFile.FileName & """"
    End Sub
#End Region
#Region " Timebomb "
    Private Sub rbTimeBombAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTimeBombAuto.CheckedChanged
        ' The grid of timebomb entries is editable only in the sign mode, which is forced to the
        ' opposite of the auto radio.
        rbTimeBombSign.Checked = Not rbTimeBombAuto.Checked
        grdTimeBomb.Enabled = rbTimeBombSign.Checked
    End Sub
    Private Sub btnTimebombRelPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimebombRelPath.Click
        ' The dialog opens in the root folder. If a relative path is already set, it is combined
        ' with the root so the current file is preselected.
        dlgOpenFile.InitialDirectory = frm_osBuilder.RootFolderPath
        dlgOpenFile.Filter = "Все файлы (*.*)|*.*"
        dlgOpenFile.FileName = ""
        If txtTimebombRelPath.Text <> "" Then dlgOpenFile.FileName = System.IO.Path.Combine(frm_osBuilder.RootFolderPath, txtTimebombRelPath.Text)

        Dim dlg As DialogResult = dlgOpenFile.ShowDialog()
        If dlg = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim path As String = dlgOpenFile.FileName
        ' Keeps the path relative to RootFolderPath by cutting the root and one separator, e.g.
        ' root "C:\Root" and "C:\Root\sys\a.dat" give "sys\a.dat". A file outside the root keeps
        ' its full path.
        Dim rootPath As String = frm_osBuilder.RootFolderPath.TrimEnd("\"c, "/"c)
        If path.StartsWith(rootPath & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then path = path.Substring(rootPath.Length + 1)
        txtTimebombRelPath.Text = path
    End Sub
    Private Sub grdTimeBomb_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdTimeBomb.CellValidating
        ' Non-empty cell input is stripped of spaces and upper-cased, for example "ab cd 12"
        ' becomes "ABCD12". The edit is never cancelled, and empty cells are left alone.
        Dim str As String = e.FormattedValue
        If str <> "" Then
            str = Replace(e.FormattedValue, " ", "").ToUpper
            grdTimeBomb.Item(e.ColumnIndex, e.RowIndex).Value = str
        End If
    End Sub
#End Region
#Region " RGU from Provisioning XML "
    Private Sub chkRguImportProvxml_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRguImportProvxml.CheckedChanged
        chkRguIgnoreProvxmlErrors.Enabled = chkRguImportProvxml.Checked
    End Sub
#End Region
#Region " Utils List "
    Private Sub utilsListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilsListView.Click
        ' CheckValues runs after every click, selection change, add, edit and delete in the
        ' utility list.
        CheckValues()
    End Sub
    Private Sub utilsListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilsListView.DoubleClick
        CheckValues()
        ' The editor opens only when an item is selected, because cntUtilsList_Change_Click reads
        ' SelectedItems(0) without checking.
        If utilsListView.SelectedItems.Count > 0 Then Me.cntUtilsList_Change_Click(sender, e)
    End Sub
    Private Sub utilsListView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles utilsListView.ItemSelectionChanged
        CheckValues()
    End Sub
    Private Sub cntUtilsList_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntUtilsList_Add.Click
        ' A modal editor returns the command name and executable. On Cancel it is disposed and the
        ' list is untouched. The new item uses the name as both Name and Text, with the executable
        ' as sub-item 1.
        Dim frm_settings_utils As New frm_osBuilder_Settings_Utility
        If frm_settings_utils.ShowDialog = Windows.Forms.DialogResult.Cancel Then frm_settings_utils.Dispose() : Exit Sub
        Dim lvi As New ListViewItem
        lvi.Name = frm_settings_utils.CommandName
        lvi.Text = frm_settings_utils.CommandName
        lvi.SubItems.Add(frm_settings_utils.CommandExecutable)
        utilsListView.Items.Add(lvi)
        frm_settings_utils.Dispose()
        frm_settings_utils = Nothing
        CheckValues()
    End Sub
    Private Sub cntUtilsList_Change_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntUtilsList_Change.Click
        Dim frm_settings_utils As New frm_osBuilder_Settings_Utility
        ' The editor is prefilled from the selected item's text and sub-item 1.
        frm_settings_utils.CommandName = utilsListView.SelectedItems(0).Text
        frm_settings_utils.CommandExecutable = utilsListView.SelectedItems(0).SubItems(1).Text
        If frm_settings_utils.ShowDialog = Windows.Forms.DialogResult.Cancel Then frm_settings_utils.Dispose() : Exit Sub
        ' On OK the old item is removed and a new one is appended, so an edited utility moves to
        ' the end of the list.
        utilsListView.SelectedItems(0).Remove()
        Dim lvi As New ListViewItem
        lvi.Name = frm_settings_utils.CommandName
        lvi.Text = frm_settings_utils.CommandName
        lvi.SubItems.Add(frm_settings_utils.CommandExecutable)
        utilsListView.Items.Add(lvi)
        frm_settings_utils.Dispose()
        frm_settings_utils = Nothing
        CheckValues()
    End Sub
    Private Sub cntUtilsList_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntUtilsList_Del.Click
        ' Deletion needs a Yes answer, and No is the default button.
        If MessageBox.Show("Удалить утилиту пользователя " & utilsListView.SelectedItems(0).Text & " ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        utilsListView.SelectedItems(0).Remove()
        CheckValues()
    End Sub
#End Region

    ''' <summary>
    ''' Returns whether the string converts with CUInt; the converted value itself is discarded.
    ''' Empty, non-numeric, negative or above-4294967295 input raises an exception, which shows a
    ''' message naming fieldName and returns False. A fractional string such as "2.7" is rounded and
    ''' accepted.
    ''' </summary>
    Private Function CheckUInt32(ByVal StrData As String, Optional ByVal fieldName As String = "") As Boolean
        Try
            Dim valData = CUInt(StrData)
        Catch ex As Exception
            MessageBox.Show("Поле " & fieldName & " должно содержать числовое значение и не может быть пустым", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Works the same way as CheckUInt32 but with CUShort, so "65535" passes and "65536" or "-1"
    ''' fail with the 0-65535 message.
    ''' </summary>
    Private Function CheckUInt16(ByVal StrData As String, Optional ByVal fieldName As String = "") As Boolean
        Try
            Dim valData = CUShort(StrData)
        Catch ex As Exception
            MessageBox.Show("Поле " & fieldName & " должно содержать числовое значение в пределах 0-65535, и не может быть пустым", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function
End Class
