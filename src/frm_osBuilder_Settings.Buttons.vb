Partial Public Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

#Region "Обработчики событий кнопок"

    ''' <summary>
    ''' Проверка значений и перенос их из формы в настройки программы
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Because of AndAlso, the checks stop at the first field that fails, and the handler
        ' returns before any setting is written, so a rejected OK leaves Settings as it was. The
        ' CUInt and CUShort conversions further down rely on these ten checks having passed.
        If Not (CheckUInt32(txtOSVer.Text, "OS Version") AndAlso CheckUInt32(txtPlatformId.Text, "Platform ID") AndAlso _
            CheckUInt16(txtPkgVerMajor.Text, "Major") AndAlso CheckUInt16(txtPkgVerMinor.Text, "Minor") AndAlso _
            CheckUInt16(txtPkgVerBuild.Text, "Build") AndAlso CheckUInt16(txtPkgVerQfe.Text, "QFE") AndAlso _
            CheckUInt16(txtIntVerMajor.Text, "Major") AndAlso CheckUInt16(txtIntVerMinor.Text, "Minor") AndAlso _
            CheckUInt16(txtIntVerBuild.Text, "Build") AndAlso CheckUInt16(txtIntVerQfe.Text, "QFE")) Then Exit Sub

        ' Every value below goes straight into the shared Settings object. The form itself keeps
        ' only the module lists, slot bounds and FAT32 fields, and these reach Settings only here.
        With Settings
            .OsBuilder.SearchDefaultConfig = chkTreeSearchDefConfig.Checked
            .OsBuilder.NodesShowDamaged = chkTreeShowDamaged.Checked
            .OsBuilder.ShowAllPackages = chkTreeShowDefPkg.Checked
            .OsBuilder.ConfirmPkgRemove = chkTreeRemPkgWarning.Checked
            .OsBuilder.ConfirmGrpRemove = chkTreeRemGrpWarning.Checked
            .OsBuilder.NodesCheckSwitches = chkTreeNodesCheckSwitches.Checked
            .OsBuilder.NodesCheckSwitchesDisableSave = chkTreeNodesCheckSwitchesDisableSave.Checked
            .OsBuilder.NodesAutoSort = chkTreeAutosort.Checked
            .OsBuilder.NodesShowHtcVersion = chkTreeShowHtcVersion.Checked
            .OsBuilder.NodesShowDsmVersion = chkTreeShowDsmVersion.Checked
            ' Only the "all" radio is stored. On the next load, the libraries radio is shown as
            ' its opposite.
            .OsBuilder.NodesRecmodAll = rbRecmodAll.Checked

            ' Пустая строка - встроенное средство или программа по умолчанию
            .OsBuilder.EditPkg_FileMan = IIf(rbFileManOther.Checked, txtExplorer.Text, "")
            ' A path typed while the default radio is checked is dropped. On the next load, the
            ' stored value alone decides which radio is checked, so an empty string must mean the
            ' default tool.
            .OsBuilder.EditPkg_Dsm = IIf(rbDSMEditOther.Checked, txtDSMEdit.Text, "")
            .OsBuilder.EditPkg_Ininflashfiles = IIf(rbIniflashlEditOther.Checked, txtInitflashEdit.Text, "")
            .OsBuilder.EditPkg_Registry = IIf(rbRegistryOther.Checked, txtRegedit.Text, "")
            .OsBuilder.EditPkg_Provxml = IIf(rbProvxmlEditOther.Checked, txtProvxmlEdit.Text, "")

            ' The three version radios are stored as three separate flags, one for each radio.
            .DsmBuild.DefaultVersionOS = rbVersionOS.Checked
            .DsmBuild.DefaultVersionXIP = rbVersionMSXIPKernel.Checked
            .DsmBuild.DefaultVersionCustom = rbVersionCustom.Checked
            .DsmBuild.OsVersion = CUInt(txtOSVer.Text)
            .DsmBuild.PlatformID = CUInt(txtPlatformId.Text)
            ' With no CPU selected, CpuId keeps its previous value. The combo holds enum member
            ' names, filled by Load, so parsing the selected name gives back the enum value.
            If cmbCPU.SelectedIndex >= 0 Then .DsmBuild.CpuId = [Enum].Parse(GetType(ProcessorIdEnum), cmbCPU.SelectedItem)
            .DsmBuild.Major = CUShort(txtPkgVerMajor.Text)
            .DsmBuild.Minor = CUShort(txtPkgVerMinor.Text)
            .DsmBuild.BuildNumber = CUShort(txtPkgVerBuild.Text)
            .DsmBuild.QFELevel = CUShort(txtPkgVerQfe.Text)
            .DsmBuild.IntMajor = CUShort(txtIntVerMajor.Text)
            .DsmBuild.IntMinor = CUShort(txtIntVerMinor.Text)
            .DsmBuild.IntBuildNumber = CUShort(txtIntVerBuild.Text)
            .DsmBuild.IntQFELevel = CUShort(txtIntVerQfe.Text)
            ' The list is rebuilt from scratch from trimmed, non-blank lines. For example, " a.dll
            ' ", "" and "b.dll" give "a.dll" and "b.dll". The empty last line left by Load's
            ' trailing line break is skipped the same way.
            .DsmBuild.ExcludeFiles.Clear()
            For Each ExcludeFile As String In txtPkgFilesExclude.Lines
                If ExcludeFile.Trim <> "" Then .DsmBuild.ExcludeFiles.Add(ExcludeFile.Trim)
            Next
            .DsmBuild.AddOEMCert = chkAddOEMCert.Checked
            .DsmBuild.SetFilesAttributes = chkSetFilesAttributes.Checked

            .OsBuilder.StartCmdFile = chkStartCmdFile.Checked
            ' When the option is off, the previously stored path is kept rather than cleared. The
            ' same rule holds for the other optional command and DLL paths below.
            If chkStartCmdFile.Checked Then .OsBuilder.StartCmdFilePath = txtStartCmdFile.Text
            .OsBuilder.AllToOne = chkAllToOne.Checked
            .OsBuilder.AllToOneName = txtAlltoOneName.Text
            .OsBuilder.AllToOneCopyCerts = chkAllToOneCopyCerts.Checked
            .OsBuilder.AllToOneCreatePxmlDsm = chkAllToOneCreatePxmlDsm.Checked
            .OsBuilder.FilesReplaceAuto = rbBuildFilesReplaceAuto.Checked
            .OsBuilder.FilesReplaceAsk = rbBuildFilesReplaceAsk.Checked
            .OsBuilder.FilesReplaceError = rbBuildFilesReplaceError.Checked
            ' The combo position is stored as a plain integer, and -1 when nothing is selected.
            ' Load assigns it back to SelectedIndex as it is.
            .OsBuilder.UseXipType = cmbBuildUseXipType.SelectedIndex
            .OsBuilder.VmRomMakeFromXip = rbVmRomMakeFromXip.Checked
            .OsBuilder.VmRomMissedErr = rbVmRomMissedErr.Checked
            .OsBuilder.VmRomCorrectFromXip = chkVmRomCorrectFromXip.Checked
            .OsBuilder.XIPRemoveDllGap = chkXIPRemoveDllGap.Checked
            .OsBuilder.TimeBombAutoSearch = rbTimeBombAuto.Checked
            ' Each grid row becomes "first;second", the form that Load splits on ';' when it fills
            ' the grid again.
            .OsBuilder.TimeBomb.Clear()
            For Each row As DataGridViewRow In grdTimeBomb.Rows
                ' The grid's blank new-entry row is skipped, so it never becomes a stored entry.
                If row.IsNewRow Then Continue For
                .OsBuilder.TimeBomb.Add(CStr(row.Cells(0).Value) & ";" & CStr(row.Cells(1).Value))
            Next
            .OsBuilder.TimeBombFileRelPath = txtTimebombRelPath.Text

            .PortEngine.SYSPortUseOldPackagesSof = chkSYSPortUseOldPackagesSof.Checked
            .PortEngine.SYSPortUseOldPackagesCif = chkSYSPortUseOldPackagesCif.Checked
            .PortEngine.SYSPortCopyIniflashfiles = chkSYSPortCopyIniflashfiles.Checked
            .PortEngine.SYSPortSysBackup = chkSYSPortSysBackup.Checked
            .PortEngine.SysShowAllPackages = chkSYSPortShowAllPackages.Checked
            ' Each radio is tested separately. If none of the four is checked, XIPPortType keeps
            ' its old value.
            If rbXipUseXipBin.Checked Then .PortEngine.XIPPortType = PortXipType.XipBin
            If rbXipUseXipPackages.Checked Then .PortEngine.XIPPortType = PortXipType.OldPackages
            If rbXipUseRomXipFolder.Checked Then .PortEngine.XIPPortType = PortXipType.RomXipFolder
            If rbXipUseCurrent.Checked Then .PortEngine.XIPPortType = PortXipType.FromCurrent
            .PortEngine.XIPPortMSXIPKernel = chkXipMsXipKernel.Checked
            .PortEngine.XIPPortMSXIPKernelLTK = chkXipMsXipKernelLTK.Checked
            .PortEngine.XIPPortRebuildType = cmbXipRebuildType.SelectedIndex
            .PortEngine.XIPPortOEMXipType = cmbXipOEMXip.SelectedIndex
            .PortEngine.XIPPortDonorPath = txtDonorPath.Text
            .PortEngine.XIPPortBuildBootHV = chkXipBuildBootHV.Checked
            .PortEngine.XIPPortBuildBootHVChangeLang = chkXipBuildBootHVChangeLang.Checked
            .PortEngine.XIPPortBuildBootHVFromOEMXIPKernelBootRgu = chkXipBuildBootHVFromOEMXIPKernelBootRgu.Checked
            .PortEngine.XIPPortDelBmuinb0 = chkXipDelBmuinb0.Checked
            .PortEngine.XIPPortDelBootMsRgu = chkXipDelBootMsRgu.Checked
            .PortEngine.XIPPortDelBootOemRgu = chkXipDelBootOemRgu.Checked
            .PortEngine.XIPPortDelCachefiltdll = chkXipDelCachefilt.Checked
            .PortEngine.XIPPortDelDiskcachedll = chkXipDelDiskcache.Checked
            .PortEngine.XIPPortDelDSM = chkXipDelDsm.Checked
            .PortEngine.XIPPortDelHddll = chkXipDelHd.Checked
            .PortEngine.XIPPortDelInitvmmapexe = chkXipDelInitvmmap.Checked
            .PortEngine.XIPPortDelKddll = chkXipDelKd.Checked
            .PortEngine.XIPPortDelMencfiltdll = chkXipDelMencfilt.Checked
            .PortEngine.XIPPortDelOsaxst0dll = chkXipDelOsaxst0.Checked
            .PortEngine.XIPPortDelOsaxst1dll = chkXipDelOsaxst1.Checked
            .PortEngine.XIPPortDelZbmuinb0 = chkXipDelZbmuinb0.Checked
            .PortEngine.XIPPortDelRGU = chkXipDelRgu.Checked
            ' Both delete lists are rebuilt with the same trim-and-skip-blank rule as the exclude
            ' list above.
            .PortEngine.XIPPortDelOtherList.Clear()
            For Each item As String In txtXipDelOtherList.Lines
                If item.Trim <> "" Then .PortEngine.XIPPortDelOtherList.Add(item.Trim)
            Next
            .PortEngine.XIPPortDelPkgList.Clear()
            For Each pkg As String In txtXipDelPkgList.Lines
                If pkg.Trim <> "" Then .PortEngine.XIPPortDelPkgList.Add(pkg.Trim)
            Next
            .PortEngine.XIPPortNotMoveNkInRam = chkXipNotMoveNkRam.Checked
            .PortEngine.XIPPortRemoveDllGap = chkXipPortRemoveDllGap.Checked
            .PortEngine.XIPPortRemoveRelocSections = chkXipPortRemoveReloc.Checked
            .PortEngine.XIPPortCeComprDllReplace = chkXipCeComprDllReplace.Checked
            If chkXipCeComprDllReplace.Checked Then .PortEngine.XIPPortCeComprDllPath = txtXipCeComprDllPath.Text
            .PortEngine.XIPPortRunCmd = chkXipRunCmd.Checked
            If chkXipRunCmd.Checked Then .PortEngine.XIPPortRunCmdPath = txtXipCmdPath.Text

            .RelocEngine.RelocUseBuiltIn = chkRelocUseBuiltIn.Checked
            .RelocEngine.RunMidCmdFile = chkMidCmdFile.Checked
            If chkMidCmdFile.Checked Then .RelocEngine.MidCmdFilePath = txtMidCmdFilePath.Text
            ' s0b to s61b hold the values Load read, or the values accepted in the slot bounds
            ' dialog. Editing in that dialog reaches Settings only at this point.
            .RelocEngine.Slot0Min = s0b
            .RelocEngine.Slot1Min = s1b
            .RelocEngine.Slot60Min = s60b
            .RelocEngine.Slot61Min = s61b
            .RelocEngine.RelocType = cmbRelocType.SelectedIndex
            .RelocEngine.StripeRelocSection = chkReloсStripeRelocSection.Checked
            .RelocEngine.SplitLowModules = chkSplitLowModules.Checked
            ' Clones are stored, so Settings and the form do not share one list object after OK.
            .RelocEngine.LModules = CType(lModulesList.Clone, ArrayList)
            .RelocEngine.UModules = CType(uModulesList.Clone, ArrayList)

            .OsBuilder.BuildImgfsPart = chkBuildImgfs.Checked
            ' The spinner's value is assigned straight to the stored free size.
            .OsBuilder.BuildImgfsFreeMb = spnImgfsFree.Value
            ' Index 1 stores "LZX". Any other index, including -1, stores "XPR", the same value
            ' Load falls back to.
            .OsBuilder.BuildImgfsCompression = IIf(cmbImgfsCompression.SelectedIndex = 1, "LZX", "XPR")
            ' Index 0 stores True. Index 1 or no selection stores False.
            .OsBuilder.BuildImgfsUseTemplate = (cmbImgfsUseTemplate.SelectedIndex = 0)
            .OsBuilder.RomBuilderUseBuiltin = chkRomBuilderUseBuiltin.Checked
            .OsBuilder.RomULPartAction = cmbNB0UL.SelectedIndex
            .OsBuilder.RunCmdFile = chkRunCmdFile.Checked
            If chkRunCmdFile.Checked Then .OsBuilder.CmdFile = txtCmdFile.Text
            ' FAT32Action and FAT32FilePath are the form fields set by Load or by
            ' btnFat32Settings_Click. The path is stored only for CustomFile, and for other
            ' actions the stored path is left as it was.
            .OsBuilder.RomFat32Action = FAT32Action
            If FAT32Action = Fat32ActionType.CustomFile Then .OsBuilder.RomFat32FilePath = FAT32FilePath
            .OsBuilder.RomCopyToRoot = chkRomCopyToRoot.Checked

            .ComplexRgu.ShowCanonical = chkRguShowCanonical.Checked
            .ComplexRgu.ImportProvxml = chkRguImportProvxml.Checked
            .ComplexRgu.IgnoreProvxmlErrors = chkRguIgnoreProvxmlErrors.Checked

            .DumpTool.UsePackagesSof = rbUsePackagesSof.Checked
            .DumpTool.CreateCertFolder = chkCreateDsmCertFolder.Checked
            .DumpTool.CreateOptionXml = chkCreateOptionXml.Checked
            .DumpTool.OemCertAll = rbOemCertAll.Checked
            .DumpTool.OemCertOne = rbOemCertOne.Checked
            .DumpTool.DisplayGuid = chkShowPackageGuid.Checked
            .DumpTool.DisplayCertCount = chkShowPackageCertsQty.Checked

            ' Each list item is saved as "name;subitem". Load splits at the first ';', so a
            ' subitem such as "x;y" survives the round trip.
            .OsBuilder.Utilities.Clear()
            For Each util As ListViewItem In utilsListView.Items
                .OsBuilder.Utilities.Add(util.Text & ";" & util.SubItems(1).Text)
            Next
        End With

        ' The caller's ShowDialog returns OK, which tells it the settings were accepted.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Nothing is copied into Settings on Cancel. Settings still holds whatever Load wrote back
        ' when it quoted the paths.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Проверка значений настроек
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tabSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabSettings.Click
        ' Runs on each click of the tab control. It is separate from the checks OK_Button_Click
        ' makes before saving.
        CheckValues()
    End Sub

    ''' <summary>
    ''' Вызов диалога выбора модулей, исключаемых из образа
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHonorModules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHonorModules.Click
        ' The dialog gets a shallow copy of the list, so changes made in the dialog touch
        ' uModulesList only if the user confirms with OK.
        Dim dlg As New frm_osBuilder_Settings_UModules
        ' Передаем в диалог текущий список исключаемых из образа модулей
        dlg.UModules = CType(Me.uModulesList.Clone, ArrayList)
        Dim ts As String
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Обновляем список исключаемых из образа модулей
            uModulesList.Clear()
            For Each ts In dlg.UModules
                ' Names are lower-cased and duplicates dropped, as in Load. For example, "A.DLL"
                ' and "a.dll" give the single entry "a.dll".
                If Not uModulesList.Contains(ts.ToLower) Then uModulesList.Add(ts.ToLower)
            Next
            ' Сортируем список модулей
            If uModulesList.Count > 0 Then uModulesList.Sort()
        End If
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' Вызов диалога выбора модулей, требующих разделения образа
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExclSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExclSplit.Click
        ' Works the same way as btnHonorModules_Click, but for the low-module list, which
        ' OK_Button_Click saves as LModules.
        Dim dlg As New frm_osBuilder_Settings_LModules
        ' Передаем в подчиненный диалог содержимое текущего LowModules
        dlg.LowModules = CType(Me.lModulesList.Clone, ArrayList)
        Dim ts As String
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Обновляем список модулей, требующих разделения
            lModulesList.Clear()
            For Each ts In dlg.LowModules
                ' The result is the same as in Load: lower-cased, duplicates dropped, sorted.
                If Not lModulesList.Contains(ts.ToLower) Then lModulesList.Add(ts.ToLower)
            Next
            ' Сортируем список модулей
            If lModulesList.Count > 0 Then lModulesList.Sort()
        End If
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' Вызов диалога корректировки границ разделов, ограничивающих место под лицензию
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSlotsBounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlotsBounds.Click
        ' The dialog is filled from the form's slot fields, not from Settings, so bounds edited
        ' earlier in this session and not yet saved are shown again.
        Dim dlg As New frm_osBuilder_Settings_Slots
        dlg.S0Bound = s0b
        dlg.S1Bound = s1b
        dlg.S60Bound = s60b
        dlg.S61Bound = s61b

        ' Cancel keeps all four bounds as they were.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Сохраняем обновленные настройки
            s0b = dlg.S0Bound
            s1b = dlg.S1Bound
            s60b = dlg.S60Bound
            s61b = dlg.S61Bound
        End If
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' Изменение действий с файлом ROM или файлом раздела FAT32 при записи на Flash
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFat32Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFat32Settings.Click
        Dim dlg As New frm_osBuilder_Settings_FAT32
        ' The dialog starts with the form's current action, which may be a choice made earlier in
        ' this session and not yet saved.
        dlg.Fat32Action = FAT32Action
        ' The path is passed only for action 2 (copy from file). For other actions the dialog
        ' opens with an empty path field.
        If FAT32Action = 2 Then
            dlg.Fat32FilePath = FAT32FilePath
        End If
        ' Cancel leaves both the stored action and the stored path unchanged.
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Only the form fields change here. Settings receives them when OK_Button_Click runs.
        FAT32Action = dlg.Fat32Action
        ' Any action other than 2 clears the path, so a stale path never stays attached to another
        ' action.
        If FAT32Action = 2 Then
            FAT32FilePath = dlg.Fat32FilePath
        Else
            FAT32FilePath = ""
        End If
        dlg = Nothing
    End Sub

#End Region

End Class
