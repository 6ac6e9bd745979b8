' Copies the options held in the shared Settings object into this dialog's controls when the form
' loads. Those options cover tree display, external editors, package versions, porting,
' relocation, ROM build, registry and dump settings, and the load also enables or disables
' dependent controls to match. Several stored paths are wrapped in double quotes while loading,
' and the quoted form is written back into Settings, so loading the dialog itself changes those
' settings. The editor radio handlers keep each browse button and path box enabled only while a
' custom editor is selected. One shared click handler writes the chosen executable, quoted and
' followed by %1, into the text box that belongs to the clicked button.
Partial Public Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

#Region "Form Load"

    ''' <summary>
    ''' Fills controls in a fixed order and, after the With block, applies the DisableCritical
    ''' restrictions last, so those restrictions override any Enabled state set earlier in the load.
    ''' </summary>
    Private Sub frm_osBuilder_Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Settings
            'изменения в древе-------------------------------------------------

            chkTreeSearchDefConfig.Checked = .OsBuilder.SearchDefaultConfig
            chkTreeShowDamaged.Checked = .OsBuilder.NodesShowDamaged
            chkTreeShowDefPkg.Checked = .OsBuilder.ShowAllPackages
            chkTreeRemPkgWarning.Checked = .OsBuilder.ConfirmPkgRemove
            chkTreeRemGrpWarning.Checked = .OsBuilder.ConfirmGrpRemove
            chkTreeNodesCheckSwitches.Checked = .OsBuilder.NodesCheckSwitches
            chkTreeNodesCheckSwitchesDisableSave.Checked = .OsBuilder.NodesCheckSwitchesDisableSave
            chkTreeAutosort.Checked = .OsBuilder.NodesAutoSort
            chkTreeShowHtcVersion.Checked = .OsBuilder.NodesShowHtcVersion
            chkTreeShowDsmVersion.Checked = .OsBuilder.NodesShowDsmVersion

            ' Both buttons of the pair are assigned explicitly, so the result reflects
            ' NodesRecmodAll whichever way it is set: False selects the libraries option, True
            ' selects the all option.
            If Not .OsBuilder.NodesRecmodAll Then
                rbRecmodLibs.Checked = True
                rbRecmodAll.Checked = False
            Else
                rbRecmodAll.Checked = True
                rbRecmodLibs.Checked = False
            End If

            ' An empty command string means the default choice, here Explorer; any non-empty
            ' string selects the other option. Setting Checked can raise the CheckedChanged
            ' handler below, and the Enabled lines that follow set the same states, so the browse
            ' button and text box match the choice either way.
            rbFileManExplorer.Checked = (.OsBuilder.EditPkg_FileMan = "")
            rbFileManOther.Checked = Not rbFileManExplorer.Checked
            btnSelectFileMan.Enabled = rbFileManOther.Checked
            txtExplorer.Enabled = rbFileManOther.Checked
            txtExplorer.Text = .OsBuilder.EditPkg_FileMan

            ' Same empty-means-default pattern as above; the text box receives the stored string
            ' even when it is empty and disabled.
            rbDSMEditBuiltIn.Checked = (.OsBuilder.EditPkg_Dsm = "")
            rbDSMEditOther.Checked = Not rbDSMEditBuiltIn.Checked
            btnSelectDSMEdit.Enabled = rbDSMEditOther.Checked
            txtDSMEdit.Enabled = rbDSMEditOther.Checked
            txtDSMEdit.Text = .OsBuilder.EditPkg_Dsm

            rbIniflashlEditNotepad.Checked = (.OsBuilder.EditPkg_Ininflashfiles = "")
            rbIniflashlEditOther.Checked = Not rbIniflashlEditNotepad.Checked
            btnSelectInitflashEdit.Enabled = rbIniflashlEditOther.Checked
            txtInitflashEdit.Enabled = rbIniflashlEditOther.Checked
            txtInitflashEdit.Text = .OsBuilder.EditPkg_Ininflashfiles

            rbRegistryBuiltIn.Checked = (.OsBuilder.EditPkg_Registry = "")
            rbRegistryOther.Checked = Not rbRegistryBuiltIn.Checked
            btnSelectRegedit.Enabled = rbRegistryOther.Checked
            txtRegedit.Enabled = rbRegistryOther.Checked
            txtRegedit.Text = .OsBuilder.EditPkg_Registry

            rbProvxmlEditNotepad.Checked = (.OsBuilder.EditPkg_Provxml = "")
            rbProvxmlEditOther.Checked = Not rbProvxmlEditNotepad.Checked
            btnSelectProvxmlEdit.Enabled = rbProvxmlEditOther.Checked
            txtProvxmlEdit.Enabled = rbProvxmlEditOther.Checked
            txtProvxmlEdit.Text = .OsBuilder.EditPkg_Provxml

            ' Each of the three version radio buttons is set from its own flag rather than derived
            ' from one value.
            rbVersionOS.Checked = Settings.DsmBuild.DefaultVersionOS
            rbVersionMSXIPKernel.Checked = Settings.DsmBuild.DefaultVersionXIP
            rbVersionCustom.Checked = Settings.DsmBuild.DefaultVersionCustom
            ' The custom-version handler is called directly because CheckedChanged does not fire
            ' when Checked is assigned the value it already has, and its dependent controls still
            ' need updating.
            rbVersionCustom_CheckedChanged(sender, e)
            txtOSVer.Text = Settings.DsmBuild.OsVersion
            txtPlatformId.Text = Settings.DsmBuild.PlatformID

            Dim sTemp As String = ""

            ' Empties the combo before it is filled, so the enum names appear only once.
            While cmbCPU.Items.Count > 0
                cmbCPU.Items.RemoveAt(0)
            End While

            ' Sorting is switched on before items are added, so list positions are alphabetical
            ' and not enum order; the selection below therefore looks up the name with IndexOf
            ' instead of using the enum value.
            cmbCPU.Sorted = True

            For Each item In [Enum].GetValues(GetType(ProcessorIdEnum))
                ' The enum member whose value is 0 is never offered in the list.
                If item = 0 Then Continue For
                cmbCPU.Items.Add([Enum].GetName(GetType(ProcessorIdEnum), item))
            Next
            ' If CpuId is 0 or its name is not in the list, IndexOf returns -1 and the combo is
            ' left with no selection.
            cmbCPU.SelectedIndex = cmbCPU.Items.IndexOf([Enum].GetName(GetType(ProcessorIdEnum), Settings.DsmBuild.CpuId))
            txtPkgVerMajor.Text = Settings.DsmBuild.Major
            txtPkgVerMinor.Text = Settings.DsmBuild.Minor
            txtPkgVerBuild.Text = Settings.DsmBuild.BuildNumber
            txtPkgVerQfe.Text = Settings.DsmBuild.QFELevel
            txtIntVerMajor.Text = Settings.DsmBuild.IntMajor
            txtIntVerMinor.Text = Settings.DsmBuild.IntMinor
            txtIntVerBuild.Text = Settings.DsmBuild.IntBuildNumber
            txtIntVerQfe.Text = Settings.DsmBuild.IntQFELevel
            ' Each excluded file name becomes one line, and every line, including the last, ends
            ' with CRLF.
            For Each ExcludeFile As String In .DsmBuild.ExcludeFiles
                txtPkgFilesExclude.AppendText(ExcludeFile & vbCrLf)
            Next
            chkAddOEMCert.Checked = .DsmBuild.AddOEMCert
            chkSetFilesAttributes.Checked = .DsmBuild.SetFilesAttributes

            'nCmdile reading
            chkStartCmdFile.Checked = .OsBuilder.StartCmdFile
            ' The path is read and normalised only while the option is on. It is wrapped in quotes
            ' unless it is empty or already quoted at that end: C:\a b\x.cmd becomes "C:\a
            ' b\x.cmd", while "C:\x.cmd" and an empty string stay as they are.
            If chkStartCmdFile.Checked Then
                txtStartCmdFile.Text = .OsBuilder.StartCmdFilePath
                If Not txtStartCmdFile.Text.StartsWith("""") And Not txtStartCmdFile.Text = "" Then
                    txtStartCmdFile.Text = """" & txtStartCmdFile.Text
                End If
                If Not txtStartCmdFile.Text.EndsWith("""") And Not txtStartCmdFile.Text = "" Then
                    txtStartCmdFile.Text = txtStartCmdFile.Text & """"
                End If
                ' The normalised text is written back, so Settings holds the quoted path from load
                ' time onward.
                .OsBuilder.StartCmdFilePath = txtStartCmdFile.Text
            End If


            chkAllToOne.Checked = .OsBuilder.AllToOne
            txtAlltoOneName.Text = .OsBuilder.AllToOneName
            ' The all-to-one group box is usable only while its checkbox is ticked.
            gbAllToOne.Enabled = chkAllToOne.Checked
            chkAllToOneCopyCerts.Checked = .OsBuilder.AllToOneCopyCerts
            chkAllToOneCreatePxmlDsm.Checked = .OsBuilder.AllToOneCreatePxmlDsm

            rbBuildFilesReplaceAuto.Checked = .OsBuilder.FilesReplaceAuto
            rbBuildFilesReplaceAsk.Checked = .OsBuilder.FilesReplaceAsk
            rbBuildFilesReplaceError.Checked = .OsBuilder.FilesReplaceError
            ' UseXipType is used directly as a list position, so it must be within the combo's
            ' item range; an out-of-range index makes the assignment throw.
            cmbBuildUseXipType.SelectedIndex = .OsBuilder.UseXipType
            rbVmRomMakeFromXip.Checked = .OsBuilder.VmRomMakeFromXip
            rbVmRomMissedErr.Checked = .OsBuilder.VmRomMissedErr
            chkVmRomCorrectFromXip.Checked = .OsBuilder.VmRomCorrectFromXip
            chkXIPRemoveDllGap.Checked = .OsBuilder.XIPRemoveDllGap
            rbTimeBombAuto.Checked = .OsBuilder.TimeBombAutoSearch
            ' The two time-bomb options are exclusive, so the second is set to the negation of the
            ' first.
            rbTimeBombSign.Checked = Not .OsBuilder.TimeBombAutoSearch
            Dim sString As String = ""
            grdTimeBomb.Rows.Clear()
            ' Each stored entry has the form first;second and is split on ';' into grid columns 0
            ' and 1; for example, a;b gives a row showing a and b. Every entry must contain a ';',
            ' because the second part is read unconditionally. Row idx lines up with the entry
            ' index because the grid was cleared just above.
            If .OsBuilder.TimeBomb IsNot Nothing Then
                For idx As Integer = 0 To .OsBuilder.TimeBomb.Count - 1
                    sString = .OsBuilder.TimeBomb(idx)
                    Dim sbtime() As String = sString.Split(";")
                    grdTimeBomb.Rows.Add()
                    grdTimeBomb.Item(0, idx).Value = sbtime(0)
                    grdTimeBomb.Item(1, idx).Value = sbtime(1)
                Next
            End If
            ' Browsing for the relative path is possible only once the main builder form has a
            ' non-empty RootFolderPath.
            btnTimebombRelPath.Enabled = (frm_osBuilder.RootFolderPath <> "")
            txtTimebombRelPath.Text = .OsBuilder.TimeBombFileRelPath
            chkSYSPortUseOldPackagesSof.Checked = .PortEngine.SYSPortUseOldPackagesSof
            chkSYSPortUseOldPackagesCif.Checked = .PortEngine.SYSPortUseOldPackagesCif
            chkSYSPortCopyIniflashfiles.Checked = .PortEngine.SYSPortCopyIniflashfiles
            chkSYSPortSysBackup.Checked = .PortEngine.SYSPortSysBackup
            chkSYSPortShowAllPackages.Checked = .PortEngine.SysShowAllPackages
            ' Maps the stored port type to its radio button; any value outside the four listed
            ' falls back to the xip.bin option.
            Select Case .PortEngine.XIPPortType
                Case PortXipType.XipBin
                    rbXipUseXipBin.Checked = True
                Case PortXipType.OldPackages
                    rbXipUseXipPackages.Checked = True
                Case PortXipType.RomXipFolder
                    rbXipUseRomXipFolder.Checked = True
                Case PortXipType.FromCurrent
                    rbXipUseCurrent.Checked = True
                Case Else
                    rbXipUseXipBin.Checked = True
            End Select
            chkXipMsXipKernel.Checked = .PortEngine.XIPPortMSXIPKernel
            chkXipMsXipKernelLTK.Checked = .PortEngine.XIPPortMSXIPKernelLTK
            ' Both stored values are used as combo positions, so each must be within its combo's
            ' item range.
            cmbXipRebuildType.SelectedIndex = .PortEngine.XIPPortRebuildType
            cmbXipOEMXip.SelectedIndex = .PortEngine.XIPPortOEMXipType
            txtDonorPath.Text = .PortEngine.XIPPortDonorPath
            ' Unlike the other paths, the donor path is quoted whether or not any related option
            ' is on, and the quoted value is written back to Settings.
            If Not txtDonorPath.Text.StartsWith("""") And Not txtDonorPath.Text = "" Then
                txtDonorPath.Text = """" & txtDonorPath.Text
            End If
            If Not txtDonorPath.Text.EndsWith("""") And Not txtDonorPath.Text = "" Then
                txtDonorPath.Text = txtDonorPath.Text & """"
            End If
            .PortEngine.XIPPortDonorPath = txtDonorPath.Text

            chkXipBuildBootHV.Checked = .PortEngine.XIPPortBuildBootHV
            chkXipBuildBootHVChangeLang.Checked = .PortEngine.XIPPortBuildBootHVChangeLang
            chkXipBuildBootHVFromOEMXIPKernelBootRgu.Checked = .PortEngine.XIPPortBuildBootHVFromOEMXIPKernelBootRgu
            chkXipDelBmuinb0.Checked = .PortEngine.XIPPortDelBmuinb0
            chkXipDelBootMsRgu.Checked = .PortEngine.XIPPortDelBootMsRgu
            chkXipDelBootOemRgu.Checked = .PortEngine.XIPPortDelBootOemRgu
            chkXipDelCachefilt.Checked = .PortEngine.XIPPortDelCachefiltdll
            chkXipDelDiskcache.Checked = .PortEngine.XIPPortDelDiskcachedll
            chkXipDelDsm.Checked = .PortEngine.XIPPortDelDSM
            chkXipDelHd.Checked = .PortEngine.XIPPortDelHddll
            chkXipDelInitvmmap.Checked = .PortEngine.XIPPortDelInitvmmapexe
            chkXipDelKd.Checked = .PortEngine.XIPPortDelKddll
            chkXipDelMencfilt.Checked = .PortEngine.XIPPortDelMencfiltdll
            chkXipDelOsaxst0.Checked = .PortEngine.XIPPortDelOsaxst0dll
            chkXipDelOsaxst1.Checked = .PortEngine.XIPPortDelOsaxst1dll
            chkXipDelZbmuinb0.Checked = .PortEngine.XIPPortDelZbmuinb0
            chkXipDelRgu.Checked = .PortEngine.XIPPortDelRGU

            ' The box is cleared first, so each list appears once, with one entry per line.
            txtXipDelOtherList.Clear()
            For Each item As String In .PortEngine.XIPPortDelOtherList
                txtXipDelOtherList.AppendText(item & vbCrLf)
            Next

            txtXipDelPkgList.Clear()
            For Each pkg As String In .PortEngine.XIPPortDelPkgList
                txtXipDelPkgList.AppendText(pkg & vbCrLf)
            Next

            chkXipNotMoveNkRam.Checked = .PortEngine.XIPPortNotMoveNkInRam
            chkXipPortRemoveDllGap.Checked = .PortEngine.XIPPortRemoveDllGap
            chkXipPortRemoveReloc.Checked = .PortEngine.XIPPortRemoveRelocSections
            chkXipCeComprDllReplace.Checked = .PortEngine.XIPPortCeComprDllReplace
            ' The path box is blanked first, so it stays empty while replacement is off; in that
            ' case the stored path is left untouched and unquoted.
            txtXipCeComprDllPath.Text = ""

            'cecompr.dll reading
            If chkXipCeComprDllReplace.Checked Then
                txtXipCeComprDllPath.Text = .PortEngine.XIPPortCeComprDllPath
                If Not txtXipCeComprDllPath.Text.StartsWith("""") And Not txtXipCeComprDllPath.Text = "" Then
                    txtXipCeComprDllPath.Text = """" & txtXipCeComprDllPath.Text
                End If
                If Not txtXipCeComprDllPath.Text.EndsWith("""") And Not txtXipCeComprDllPath.Text = "" Then
                    txtXipCeComprDllPath.Text = txtXipCeComprDllPath.Text & """"
                End If
                .PortEngine.XIPPortCeComprDllPath = txtXipCeComprDllPath.Text
            End If


            chkXipRunCmd.Checked = .PortEngine.XIPPortRunCmd
            ' Same pattern: the box is blank unless running the command is enabled, and only then
            ' is the stored path quoted and written back.
            txtXipCmdPath.Text = ""
            If chkXipRunCmd.Checked Then
                txtXipCmdPath.Text = .PortEngine.XIPPortRunCmdPath
                If Not txtXipCmdPath.Text.StartsWith("""") And Not txtXipCmdPath.Text = "" Then
                    txtXipCmdPath.Text = """" & txtXipCmdPath.Text
                End If
                If Not txtXipCmdPath.Text.EndsWith("""") And Not txtXipCmdPath.Text = "" Then
                    txtXipCmdPath.Text = txtXipCmdPath.Text & """"
                End If
                .PortEngine.XIPPortRunCmdPath = txtXipCmdPath.Text
            End If
            chkRelocUseBuiltIn.Checked = .RelocEngine.RelocUseBuiltIn
            chkMidCmdFile.Checked = .RelocEngine.RunMidCmdFile
            ' Same pattern for the mid-stage command file, which is gated by its own checkbox.
            txtMidCmdFilePath.Text = ""

            'midcmdfile.cmd reading
            If chkMidCmdFile.Checked Then
                txtMidCmdFilePath.Text = .RelocEngine.MidCmdFilePath
                If Not txtMidCmdFilePath.Text.StartsWith("""") And Not txtMidCmdFilePath.Text = "" Then
                    txtMidCmdFilePath.Text = """" & txtMidCmdFilePath.Text
                End If
                If Not txtMidCmdFilePath.Text.EndsWith("""") And Not txtMidCmdFilePath.Text = "" Then
                    txtMidCmdFilePath.Text = txtMidCmdFilePath.Text & """"
                End If
                .RelocEngine.MidCmdFilePath = txtMidCmdFilePath.Text
            End If

            ' The slot bounds group is usable only when built-in relocation is selected.
            gbSlots.Enabled = chkRelocUseBuiltIn.Checked
            ' Slot minimums are copied into form-level fields instead of controls.
            s0b = .RelocEngine.Slot0Min
            s1b = .RelocEngine.Slot1Min
            s60b = .RelocEngine.Slot60Min
            s61b = .RelocEngine.Slot61Min
            cmbRelocType.SelectedIndex = .RelocEngine.RelocType
            chkReloсStripeRelocSection.Checked = .RelocEngine.StripeRelocSection
            chkSplitLowModules.Checked = .RelocEngine.SplitLowModules
            lModulesList.Clear()
            ' Module names are lowercased and deduplicated before sorting; for example, Foo.dll
            ' and foo.DLL both end up as a single foo.dll.
            For Each lModule As String In .RelocEngine.LModules
                If Not lModulesList.Contains(lModule.ToLower) Then lModulesList.Add(lModule.ToLower)
            Next
            If lModulesList.Count > 0 Then lModulesList.Sort()
            ' The honor-modules button is shown only in advanced mode.
            btnHonorModules.Visible = .AdvMode
            uModulesList.Clear()
            For Each uModule As String In .RelocEngine.UModules
                If Not uModulesList.Contains(uModule.ToLower) Then uModulesList.Add(uModule.ToLower)
            Next
            If uModulesList.Count > 0 Then uModulesList.Sort()

            chkBuildImgfs.Checked = .OsBuilder.BuildImgfsPart
            spnImgfsFree.Value = .OsBuilder.BuildImgfsFreeMb
            spnImgfsFree.Enabled = chkBuildImgfs.Checked
            ' The compression name is compared after ToUpper, so lzx selects position 1. XPR and
            ' any unrecognised or empty name select position 0.
            Select Case .OsBuilder.BuildImgfsCompression.ToUpper
                Case "XPR" : cmbImgfsCompression.SelectedIndex = 0
                Case "LZX" : cmbImgfsCompression.SelectedIndex = 1
                Case Else : cmbImgfsCompression.SelectedIndex = 0
            End Select
            ' The template flag is inverted into a position: True selects item 0 and False selects
            ' item 1.
            If .OsBuilder.BuildImgfsUseTemplate Then cmbImgfsUseTemplate.SelectedIndex = 0 Else cmbImgfsUseTemplate.SelectedIndex = 1
            chkRomBuilderUseBuiltin.Checked = .OsBuilder.RomBuilderUseBuiltin
            ' The loaded UL part action is kept in a form field before the combo is set, so the
            ' field holds the value as it stood at load.
            prevUlAction = Settings.OsBuilder.RomULPartAction
            cmbNB0UL.SelectedIndex = .OsBuilder.RomULPartAction
            chkRunCmdFile.Checked = .OsBuilder.RunCmdFile

            'cmdile reading
            If chkRunCmdFile.Checked Then
                txtCmdFile.Text = .OsBuilder.CmdFile
                If Not txtCmdFile.Text.StartsWith("""") And Not txtCmdFile.Text = "" Then
                    txtCmdFile.Text = """" & txtCmdFile.Text
                End If
                If Not txtCmdFile.Text.EndsWith("""") And Not txtCmdFile.Text = "" Then
                    txtCmdFile.Text = txtCmdFile.Text & """"
                End If
                .OsBuilder.CmdFile = txtCmdFile.Text
            End If
            ' The FAT32 action is kept in a form field. The file path is read, quoted and written
            ' back to Settings only for the custom-file action, and for other actions
            ' FAT32FilePath keeps whatever value it had.
            FAT32Action = .OsBuilder.RomFat32Action

            'fat32.boot reading
            If FAT32Action = Fat32ActionType.CustomFile Then
                FAT32FilePath = .OsBuilder.RomFat32FilePath
                If Not FAT32FilePath.StartsWith("""") And Not FAT32FilePath = "" Then
                    FAT32FilePath = """" & FAT32FilePath
                End If
                If Not FAT32FilePath.EndsWith("""") And Not FAT32FilePath = "" Then
                    FAT32FilePath = FAT32FilePath & """"
                End If
                .OsBuilder.RomFat32FilePath = FAT32FilePath
            End If

            chkRomCopyToRoot.Checked = .OsBuilder.RomCopyToRoot
            chkRguShowCanonical.Checked = .ComplexRgu.ShowCanonical
            chkRguImportProvxml.Checked = .ComplexRgu.ImportProvxml
            chkRguIgnoreProvxmlErrors.Checked = .ComplexRgu.IgnoreProvxmlErrors
            ' Ignoring provxml errors can be changed only while provxml import is on.
            chkRguIgnoreProvxmlErrors.Enabled = .ComplexRgu.ImportProvxml

            ' Exactly one of the two source options is checked, chosen by UsePackagesSof.
            If .DumpTool.UsePackagesSof Then rbUsePackagesSof.Checked = True Else rbUseDsmFiles.Checked = True
            chkCreateDsmCertFolder.Checked = .DumpTool.CreateCertFolder
            chkCreateOptionXml.Checked = .DumpTool.CreateOptionXml
            rbOemCertAll.Checked = .DumpTool.OemCertAll
            rbOemCertOne.Checked = .DumpTool.OemCertOne
            chkShowPackageGuid.Checked = .DumpTool.DisplayGuid
            chkShowPackageCertsQty.Checked = .DumpTool.DisplayCertCount

            ' Each entry has the form name;command. The text before the first ';' becomes the
            ' item's Name and Text, and everything after it becomes the subitem, so
            ' Tool;C:\t.exe;x gives the name Tool and the subitem C:\t.exe;x. Each entry must
            ' contain a ';', and items are appended to the list without clearing it first.
            If .OsBuilder.Utilities IsNot Nothing Then
                For Each utilstr As String In .OsBuilder.Utilities
                    Dim util As New ListViewItem
                    util.Name = utilstr.Substring(0, utilstr.IndexOf(";"))
                    util.Text = util.Name
                    util.SubItems.Add(utilstr.Substring(utilstr.IndexOf(";") + 1, utilstr.Length - utilstr.IndexOf(";") - 1))
                    utilsListView.Items.Add(util)
                Next
            End If


        End With

        ' Outside the With block, the DisableCritical flag disables the XIP, relocation and UL
        ' controls together, whatever state the loading above left them in.
        gbXipType.Enabled = Not Settings.OsBuilder.DisableCritical
        gbXipRemoveFiles.Enabled = Not Settings.OsBuilder.DisableCritical
        chkXipNotMoveNkRam.Enabled = Not Settings.OsBuilder.DisableCritical
        chkXipPortRemoveDllGap.Enabled = Not Settings.OsBuilder.DisableCritical
        chkXipPortRemoveReloc.Enabled = Not Settings.OsBuilder.DisableCritical

        ' This one keeps its current Enabled value and adds the DisableCritical restriction, so it
        ' stays disabled if it was already disabled.
        chkVmRomCorrectFromXip.Enabled = Not Settings.OsBuilder.DisableCritical And chkVmRomCorrectFromXip.Enabled
        chkXIPRemoveDllGap.Enabled = Not Settings.OsBuilder.DisableCritical
        cmbRelocType.Enabled = Not Settings.OsBuilder.DisableCritical
        btnExclSplit.Enabled = Not Settings.OsBuilder.DisableCritical
        btnSlotsBounds.Enabled = Not Settings.OsBuilder.DisableCritical
        chkSplitLowModules.Enabled = Not Settings.OsBuilder.DisableCritical
        cmbNB0UL.Enabled = Not Settings.OsBuilder.DisableCritical



    End Sub

#End Region
#Region "Edit pkg"

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so this single handler keeps the
    ''' browse button and path box in step for the whole radio pair.
    ''' </summary>
    Private Sub rbFileManExplorer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFileManExplorer.CheckedChanged
        btnSelectFileMan.Enabled = Not rbFileManExplorer.Checked
        txtExplorer.Enabled = Not rbFileManExplorer.Checked
    End Sub

    Private Sub rbDSMEditBuiltIn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDSMEditBuiltIn.CheckedChanged
        btnSelectDSMEdit.Enabled = Not rbDSMEditBuiltIn.Checked
        txtDSMEdit.Enabled = Not rbDSMEditBuiltIn.Checked

    End Sub

    Private Sub rbIniflashlEditNotepad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbIniflashlEditNotepad.CheckedChanged
        btnSelectInitflashEdit.Enabled = Not rbIniflashlEditNotepad.Checked
        txtInitflashEdit.Enabled = Not rbIniflashlEditNotepad.Checked
    End Sub

    Private Sub rbRegistryBuiltIn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRegistryBuiltIn.CheckedChanged
        btnSelectRegedit.Enabled = Not rbRegistryBuiltIn.Checked
        txtRegedit.Enabled = Not rbRegistryBuiltIn.Checked
    End Sub

    Private Sub rbProvxmlEditNotepad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbProvxmlEditNotepad.CheckedChanged
        btnSelectProvxmlEdit.Enabled = Not rbProvxmlEditNotepad.Checked
        txtProvxmlEdit.Enabled = Not rbProvxmlEditNotepad.Checked
    End Sub

    ''' <summary>
    ''' Shared by the five browse buttons; sender decides which text box receives the result.
    ''' </summary>
    Private Sub SelectExternalEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectDSMEdit.Click, btnSelectFileMan.Click, btnSelectInitflashEdit.Click, btnSelectProvxmlEdit.Click, btnSelectRegedit.Click
        ' The start folder is reset on each use before the dialog opens.
        dlgOpenFile.InitialDirectory = ""
        ' The filter offers exe files first and all files second.
        dlgOpenFile.Filter = "Файлы exe (*.exe)|*.exe|Все файлы (*.*)|*.*"
        ' Cancelling leaves every path box unchanged.
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            Dim path As String
            path = dlgOpenFile.FileName
            ' The chosen path is quoted so it can contain spaces, and %1 is appended after it; for
            ' example, C:\Tools\ed.exe becomes "C:\Tools\ed.exe" %1.
            Dim FilePath As String = """" + dlgOpenFile.FileName + """" + " %1"
            ' Each check compares sender with one button, so only the text box that belongs to the
            ' clicked button is updated.
            If sender.Equals(btnSelectFileMan) Then
                txtExplorer.Text = FilePath
            End If
            If sender.Equals(btnSelectDSMEdit) Then
                txtDSMEdit.Text = FilePath
            End If
            If sender.Equals(btnSelectInitflashEdit) Then
                txtInitflashEdit.Text = FilePath
            End If
            If sender.Equals(btnSelectRegedit) Then
                txtRegedit.Text = FilePath
            End If
            If sender.Equals(btnSelectProvxmlEdit) Then
                txtProvxmlEdit.Text = FilePath
            End If
        End If
    End Sub

#End Region

End Class
