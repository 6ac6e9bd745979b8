Imports System.IO


Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form


#Region "Main menu - Tools"
    Private Sub btnPkgTreeConfigDelOptxml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeConfigDelOptxml.Click
        Dim PathSys As String = sysPath
        Dim PathOem As String = oemPath
        Dim PathExt As String = extPath

        ' Unlike the EXT folder, the OEM and SYS folders are not checked first. GetFiles throws if
        ' either path is empty or missing.
        Dim optxmlOem() As String = Directory.GetFiles(PathOem, "option.xml", IO.SearchOption.AllDirectories)
        Dim optxmlSys() As String = Directory.GetFiles(PathSys, "option.xml", IO.SearchOption.AllDirectories)
        Dim optxmlExt() As String
        Dim optxmlExtCount As Integer = 0
        If PathExt <> "" Then
            If Directory.Exists(PathExt) Then
                optxmlExt = Directory.GetFiles(PathExt, "option.xml", IO.SearchOption.AllDirectories)
                optxmlExtCount = optxmlExt.Length
            End If
        End If
        ' When no file is found in any folder, only a notice is shown and nothing else happens.
        Dim optxmlCount As Integer = optxmlOem.Length + optxmlSys.Length + optxmlExtCount
        If optxmlCount = 0 Then
            MessageBox.Show("Файлы option.xml не найдены", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim msg As String = "Найдено файлов option.xml - " & optxmlCount & ". Удалить?"
        ' The default button is No, so pressing Enter does not delete the files.
        If MessageBox.Show(msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Try
            If PathExt <> "" Then
                If Directory.Exists(PathExt) Then
                    optxmlExt = Directory.GetFiles(PathExt, "option.xml", IO.SearchOption.AllDirectories)
                    ' The bound is the count found before the prompt, so no more files are deleted
                    ' than the number the user confirmed, even though the folder is listed again.
                    For i As Integer = 0 To optxmlExtCount - 1
                        If File.Exists(optxmlExt(i)) Then RemoveFile(optxmlExt(i))
                    Next
                End If
            End If
            For i As Integer = 0 To optxmlOem.Length - 1
                If File.Exists(optxmlOem(i)) Then RemoveFile(optxmlOem(i))
            Next
            For i As Integer = 0 To optxmlSys.Length - 1
                If File.Exists(optxmlSys(i)) Then RemoveFile(optxmlSys(i))
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnPkgTreeRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeRefresh.Click
        ' The current configuration is saved to a temporary file and reloaded with the root
        ' folder, so the tree keeps its state through the refresh. The file is deleted afterwards.
        Dim cfgFile As String = Path.Combine(My.Application.GetEnvironmentVariable("TEMP"), "osBuilderConfig.tmp")
        WriteConfig(cfgFile, "")
        OpenRootFolder(RootPath, cfgFile, buildString)
        If File.Exists(cfgFile) Then
            RemoveFile(cfgFile)
        End If
    End Sub

#End Region


#Region "Tree root menu - Tools"

    ' Group - Create on root
    Private Sub btnPkgTreeGroupCreateRoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeGroupCreateRoot.Click
        Dim dlgGroup As New frm_osBuilder_DlgGroup
        With dlgGroup
            .GroupType = PackageGroupTypeEnum.Normal
            If (.ShowDialog() = DialogResult.Cancel) Then Exit Sub

            Dim group As New PackageGroupStructure
            group.GroupName = .GroupName
            group.GroupType = .GroupType
            group.GroupTip = .GroupTip
            group.GroupDescription = .GroupDescription
            Dim node As New TreeNode()
            node.Tag = group
            ' Name holds the group name in upper case as the node key, and Text keeps the original
            ' casing for display.
            node.Name = group.GroupName.ToUpper
            node.Text = group.GroupName
            node.Checked = False
            node.StateImageIndex = 0
            If group.GroupTip <> "" Then node.ToolTipText = group.GroupTip
            PkgTreeView.Nodes.Add(node)
            ConfigChanged = True
            CheckValues()
        End With
    End Sub

    Private Sub btnPkgTreeShowAllPkg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeShowAllPkg.Click
        btnPkgTreeShowAllPkg.Checked = Not btnPkgTreeShowAllPkg.Checked
        ShowDefaultPackages(btnPkgTreeShowAllPkg.Checked)
    End Sub

    Private Sub btnPkgTreeExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeExpand.Click
        ' The tooltip text also serves as the expand or collapse state, so both strings here and
        ' below must stay identical or the toggle stops working.
        If btnPkgTreeExpand.ToolTipText = "Развернуть" Then
            btnPkgTreeExpand.ToolTipText = "Свернуть"
            btnPkgTreeExpand.Image = My.Resources.Collapse
            PkgTreeView.ExpandAll()
        Else
            btnPkgTreeExpand.ToolTipText = "Развернуть"
            btnPkgTreeExpand.Image = My.Resources.Expand
            PkgTreeView.CollapseAll()
        End If
    End Sub

    Private Sub btnPkgTreeSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeSort.Click
        btnPkgTreeSort.Checked = Not btnPkgTreeSort.Checked
        PkgTreeView.Sorted = btnPkgTreeSort.Checked
        RefreshPkgTrees()
    End Sub

#End Region


#Region "Configured tree"

    Private Sub btnPkgTreeBuildNumber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeBuildNumber.SelectedIndexChanged
        ' Selection changes raised while a configuration is being opened are ignored.
        If openingFlag Then Exit Sub
        If btnPkgTreeBuildNumber.SelectedIndex < 0 Then Exit Sub
        If buildIndex = btnPkgTreeBuildNumber.SelectedIndex Then Exit Sub

        ' Check SYS folder
        Dim opBuild As String = Me.CurrentBuild
        ' For example, build "21234" gives RootPath\SYS_21234, and an empty build gives
        ' RootPath\SYS.
        Dim PathSys As String = "SYS"
        If opBuild <> "" Then PathSys &= "_" & opBuild
        PathSys = Path.Combine(RootPath, PathSys)
        If Not Directory.Exists(PathSys) Then
            MessageBox.Show("Не найдена папка " & GetRelPath(PathSys), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Setting SelectedIndex back raises this handler again, and the equality check above
            ' makes that second call return at once.
            btnPkgTreeBuildNumber.SelectedIndex = buildIndex
            Exit Sub
        End If

        ' The index and string are stored before the refresh because the refresh reopens the root
        ' folder with buildString.
        buildIndex = btnPkgTreeBuildNumber.SelectedIndex
        buildString = opBuild
        btnPkgTreeRefresh_Click(sender, e)
        ConfigChanged = True
    End Sub

    Private Sub btnPkgTreeLang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeLang.SelectedIndexChanged
        Dim opLang As String = CStr(btnPkgTreeLang.SelectedItem)
        ' Drops the first five characters of the item text. An item shorter than five characters
        ' makes Substring throw.
        opLang = opLang.Substring(5)

        Dim PrevTplPath As String = tplPath
        tplPath = GetTemplate(opLang)
        ' Exits only when neither the language nor the template path has changed.
        If opLang = LangString And PrevTplPath = tplPath Then Exit Sub
        Me.LangString = opLang
        If btnPkgTreeLang.Items.Count = 0 Then Exit Sub

        ' Menu - Template
        ' Обновление заголовка
        If tplPath = "" Then
            btnPkgTreeAdvTpl.Text = "Шаблон не найден"
        Else
            btnPkgTreeAdvTpl.Text = "Шаблон (" & GetRelPath(tplPath) & ")"
        End If

        ' log - Template information
        If PrevTplPath <> tplPath Then
            txtLog.Clear()
            Dim rom As RomClass
            If tplPath = "" Then
                txtLog.AppendText("Шаблон не найден" & vbNewLine)
            Else
                txtLog.AppendText("Шаблон - " & GetRelPath(tplPath) & ":" & vbNewLine)

                ' The temporary folder is deleted before extraction so that an out.bin from an
                ' earlier template is not read.
                tplTempPath = Path.Combine(romPath, "tmpROM")
                If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
                rom = RomClass.Read(tplPath)
                With rom
                    txtLog.AppendText(.ToText)
                    Directory.CreateDirectory(tplTempPath)
                    ' The XIP is taken from the template only when the settings do not select
                    ' ROM\xip.bin.
                    If Settings.OsBuilder.UseXipType <> OsBuilderEnum.XipType.Uncompressed Then .ExtractXip(Path.Combine(tplTempPath, "out.bin"))
                End With
            End If

            ' log - XIP.bin From rom file or tpl\out.bin
            Dim txt As String = vbNewLine & "XIP "
            Dim pathXip As String
            If Settings.OsBuilder.UseXipType = OsBuilderEnum.XipType.Uncompressed Then
                pathXip = Path.Combine(romPath, "xip.bin")
                txt &= "(ROM\xip.bin)"
            Else
                txt &= "(Шаблон\<XIP>)"
                pathXip = Path.Combine(tplTempPath, "out.bin")
            End If
            If Not File.Exists(pathXip) Then
                txt &= " - не найден" & vbNewLine
                txtLog.AppendText(txt)
            Else
                txtLog.AppendText(txt & ":" & vbNewLine)
                Dim xip As XipClass = XipClass.Read(pathXip)
                txtLog.AppendText(xip.ToText)
                xip = Nothing

                ' Command <Template - Advanced - Clear rom   
                rom = Nothing
                ' This cleanup runs only when the XIP file was found.
                If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
                txtLog.AppendText(vbNewLine)
            End If

            If brguPath <> "" Then
                txtLog.AppendText("boot.rgu - " & GetRelPath(brguPath) & vbNewLine)
            Else
                txtLog.AppendText("Не найден файл boot.rgu" & vbNewLine)
            End If

            If ceVersion <> "" Then
                txtLog.AppendText(vbNewLine & ceVersion & vbNewLine)
            End If
        End If

        RefreshPkgTreesLang()
    End Sub


    ' Variant 1 - menu - Tools - Kernel
    Private Sub SelectKernel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeKernel61.Click, btnPkgTreeKernel65.Click
        If sender.Equals(btnPkgTreeKernel61) Then
            ' ConfigChanged is set only when the kernel really changes. The button text is the
            ' stored kernel value.
            If btnPkgTreeKernel.Text = "WM6.1" Then Exit Sub
            btnPkgTreeKernel.Text = "WM6.1"
            btnPkgTreeKernel.ToolTipText = btnPkgTreeKernel61.Text
            ConfigChanged = True
        ElseIf sender.Equals(btnPkgTreeKernel65) Then
            If btnPkgTreeKernel.Text = "WM6.5" Then Exit Sub
            btnPkgTreeKernel.Text = "WM6.5"
            btnPkgTreeKernel.ToolTipText = btnPkgTreeKernel65.Text
            ConfigChanged = True
        End If
    End Sub

    ' Move all trees to the Package tree
    Private Sub btnPkgTreeAllToOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAllToOne.Click
        btnPkgTreeAllToOne.Checked = Not btnPkgTreeAllToOne.Checked
    End Sub

#End Region


#Region "Menu - Advanced"

    Private Sub btnPkgTreeAdvTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvTools.Click
        CheckValues()
    End Sub

    ' defaultcerts.dat
    Private Sub btnPkgTreeAdvDefCerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvDefCerts.Click
        Dim certPath As String = Path.Combine(metaPath, "defaultcerts.dat")
        Dim frm As New frm_defcertsEdit(certPath, False, Nothing)
        frm.Show()
    End Sub

    ' OEM.cer
    Private Sub btnPkgTreeAdvOemCer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvOemCer.Click
        Dim cerFile As String
' After the certificate is written from the package, control jumps back here. The file now exists,
' so the editor opens for it.
cer_1:  cerFile = Path.Combine(oemPath, "OEM.cer")
        If Not File.Exists(cerFile) Then
            Dim mbxMsg As String = "Файл " & GetRelPath(cerFile) & " не найден." & vbNewLine & _
                "Скопировать сертификат из DSM пакета OEMDrivers?"
            If MessageBox.Show(mbxMsg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            For Each devPkg As DevicePackage In AllPackages.Values
                If Not devPkg.Manifest Is Nothing Then
                    ' The package name is compared in lower case, and the first matching package
                    ' supplies the certificate.
                    If devPkg.Manifest.Name.ToLower = "oemdrivers" Then
                        ' File.Create overwrites an existing file. The stream is closed before the
                        ' jump so the editor can open the file.
                        Dim fs As FileStream = File.Create(cerFile)
                        fs.Write(devPkg.Manifest.CertBytes, 0, devPkg.Manifest.CertBytes.Length)
                        fs.Flush()
                        fs.Close()
                        fs = Nothing
                        GoTo cer_1
                    End If
                End If
            Next
            MessageBox.Show("Не найден пакет OEMDrivers", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Skips the editor when no package supplied a certificate.
            GoTo cer_3
        End If

        Dim frm As New frm_defcertsEdit(cerFile, False, Nothing)
        frm.Show()
cer_3:
    End Sub

    ' initflashfiles.dat
    Private Sub btnPkgTreeAdvInitFlashFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvInitFlashFiles.Click
        Dim files As New ArrayList
        Dim msg As String = ""
        Dim items() As String
        For Each pkg As DevicePackage In AllPackages.Values
            If pkg.Include Then
                ' Only included packages for which pkg.IncludeLang(LangString) is True are searched.
                If pkg.IncludeLang(LangString) Then
                    ' Only the top folder of each package is searched, so copies in subfolders are
                    ' not found.
                    items = Directory.GetFiles(pkg.FullPath, "initflashfiles.dat", IO.SearchOption.TopDirectoryOnly)
                    If items.Length <> 0 Then
                        For i As Integer = 0 To items.Length - 1
                            files.Add(items(i))
                            msg &= items(i) & ControlChars.NewLine
                        Next
                    End If
                End If
            End If
        Next

        If files.Count = 0 Then
            msg = "Файл initflashfiles.dat не найден"
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Nothing is edited when several copies exist. The list is shown so the user can decide
        ' which copy to keep.
        If files.Count > 1 Then
            msg = "Для выбранного языка " & LangString & " обнаружено несколько экземпляров initflashfiles.dat:" & vbNewLine & msg
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        EditInitflashFile(CStr(files(0)))
    End Sub

    ' Меню Advanced - Order of build
    Private Sub btnPkgTreeBuildOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeBuildOrder.Click
        Dim xPackagesSof As List(Of Guid) = PackagesSofRead(Path.Combine(metaPath, "packages.sof"))
        Dim xSelectedPkg As List(Of Guid) = SelectedPkgList()

        Dim msg As String = ""
        txtLog.Clear()
        lblLogInfo.Text = "Порядок сборки"
        ' The output follows the order of SelectedPkgList. Packages missing from packages.sof are
        ' marked as added.
        For Each pkgGUID As Guid In xSelectedPkg
            For Each pkg As DevicePackage In AllPackages.Values
                If Not pkg.Include Then Continue For
                If pkg.GuidPackage <> pkgGUID Then Continue For
                msg &= pkg.GuidPackage.ToString & " "
                If xPackagesSof.Contains(pkg.GuidPackage) Then
                    msg &= "packages.sof "
                Else
                    msg &= "--добавлен-- "
                End If
                msg &= GetRelPath(pkg.FullPath) & vbNewLine
            Next
        Next
        txtLog.Text = msg
        ' Moves the caret to the start so the list is shown from the top.
        txtLog.SelectionStart = 0
        txtLog.SelectionLength = 0
        txtLog.Focus()
    End Sub

    ''' <summary>
    ''' Lists the selected packages in build order with the version each report takes: the
    ''' manifest version, or the first value of the MASD key in the package's own .rgu.
    ''' </summary>
    Private Sub PkgVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeDsmVersions.Click, btnPkgTreeHtcVersions.Click
        Dim msg As String = ""
        txtLog.Clear()
        lblLogInfo.Text = CType(sender, ToolStripMenuItem).Text
        For Each pkgGUID As Guid In SelectedPkgList()
            For Each pkg As DevicePackage In AllPackages.Values
                If pkg.GuidPackage <> pkgGUID Then Continue For
                Dim ver As String = ""
                If sender.Equals(btnPkgTreeDsmVersions) Then
                    If pkg.Manifest IsNot Nothing Then ver = pkg.Manifest.Version.ToString Else ver = "Файл dsm пуст или повреждён"
                Else
                    Dim fRgu As String = Path.Combine(pkg.FullPath, pkg.GuidPackage.ToString & ".rgu")
                    If File.Exists(fRgu) Then
                        Dim rF As New RegComplex
                        Try
                            rF.Import(fRgu)
                            Dim kI As Integer = rF.IndexOfKey("HKEY_LOCAL_MACHINE\SOFTWARE\OEM\MASD")
                            If kI <> -1 AndAlso rF(kI).ParametersCount > 0 Then
                                ver = (rF(kI).Parameter(0).Name & "=" & rF(kI).Parameter(0).Value).Replace("""", "")
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                msg &= pkg.GuidPackage.ToString & " " & ver.PadRight(20) & " " & GetRelPath(pkg.FullPath) & vbNewLine
            Next
        Next
        txtLog.Text = msg
        txtLog.SelectionStart = 0
        txtLog.SelectionLength = 0
        txtLog.Focus()
    End Sub

    ''' <summary>
    ''' Merges initflashfiles.dat and initflashfiles.txt of the selected packages as the build does,
    ''' and opens the result.
    ''' </summary>
    Private Sub btnPkgTreeCheckIninflashfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeCheckIninflashfiles.Click
        Dim strFileInitflash As String = Path.Combine(toolPath, "initflashfiles.dat")
        File.WriteAllBytes(strFileInitflash, StringToBytes(MergeInitflashfiles(SelectedPkgList(), AllPackages.Values)))
        EditInitflashFile(strFileInitflash)
    End Sub

    Friend Shared Function MergeInitflashfiles(ByVal lstPkg As List(Of Guid), ByVal packages As IEnumerable(Of DevicePackage)) As String
        Dim NewInitList As String = vbNewLine
        For Each pkgGUID As Guid In lstPkg
            For Each pkg As DevicePackage In packages
                If pkg.GuidPackage <> pkgGUID Then Continue For
                Dim strInit As String = Path.Combine(pkg.FullPath, "initflashfiles.dat")
                If File.Exists(strInit) Then NewInitList = File.ReadAllText(strInit, System.Text.Encoding.Unicode) & vbNewLine & NewInitList
                Dim strTxtf As String = Path.Combine(pkg.FullPath, "initflashfiles.txt")
                If File.Exists(strTxtf) Then NewInitList &= File.ReadAllText(strTxtf, System.Text.Encoding.Unicode) & vbNewLine
            Next
        Next
        Return NewInitList
    End Function

    Private Sub btnPkgTreeAdvCleanup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvCleanup.Click
        Dim frm As New frm_osBuilder_Cleanup
        frm.RootPath = RootPath
        frm.OemPath = oemPath
        frm.SysPath = sysPath
        frm.ExtPath = extPath
        frm.ShowDialog()
    End Sub

    ' Тайм-бомба
    Private Sub btnPkgTreeAdvTimeBomb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvTimeBomb.Click
        Dim fileName As String = Path.Combine(RootPath, Settings.OsBuilder.TimeBombFileRelPath)
        txtLog.Clear()
        lblLogInfo.Text = btnPkgTreeAdvTimeBomb.Text
        If Not File.Exists(fileName) Then
            txtLog.AppendText("Не найден файл " & GetRelPath(fileName) & vbNewLine)
            Exit Sub
        End If
        txtLog.AppendText(GetRelPath(fileName) & vbNewLine & RemoveTimeBomb(fileName))
    End Sub

    ''' <summary>
    ''' Replaces every occurrence of each "find;replace" hex pair in fileName and returns the log
    ''' lines. Auto search looks for the year constant of the check: BL followed by
    ''' MOV Rd, #2000 (bytes EB 7D dE A0 E3), and puts 2992 (BB) in place of 2000, as the default
    ''' pattern EB7D3EA0E309;EBBB3EA0E309 does for R3.
    ''' </summary>
    Friend Shared Function RemoveTimeBomb(ByVal fileName As String) As String
        Dim msg As String = ""
        Dim patterns As New ArrayList
        If Settings.OsBuilder.TimeBombAutoSearch Then
            For r As Integer = 0 To 12 'R0-R12
                patterns.Add("EB7D" & Hex(r) & "EA0E3;EBBB" & Hex(r) & "EA0E3")
            Next
        Else
            patterns = Settings.OsBuilder.TimeBomb
        End If
        For Each pattern As String In patterns
            Dim sign() As String = pattern.Split(";"c)
            Dim pos As Long = -1
            Do
                ' The file is closed before WriteBytesToFile opens it for writing.
                Dim fStr As FileStream = File.OpenRead(fileName)
                pos = FindSignature(pos + 1, fStr, stringToSign(sign(0)))
                fStr.Close()
                If pos = -1 Then Exit Do
                WriteBytesToFile(fileName, stringToSign(sign(1)), pos)
                msg &= "Найдено " & sign(0) & " по смещению " & HexSTR(pos) & ", заменено на " & sign(1) & vbNewLine
            Loop
        Next
        If msg = "" Then msg = "Тайм-бомба не найдена" & vbNewLine
        Return msg
    End Function

    ' packages.sof
    Private Sub btnPkgTreeAdvPkgSof_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvPkgSof.Click
        Dim PkgSofPath As String = Path.Combine(metaPath, "packages.sof")
        Dim frm As New frm_pkgsofEdit(PkgSofPath, AllPackages, RootPath)
        frm.Show()
    End Sub

    ' packages.cif
    Private Sub btnPkgTreeAdvPkgСif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvPkgСif.Click
        Dim PkgCifPath As String = Path.Combine(metaPath, "packages.cif")
        ' The packages.sof editor form is also used for packages.cif.
        Dim frm As New frm_pkgsofEdit(PkgCifPath, AllPackages, RootPath)
        frm.Show()
    End Sub

    ' boot.rgu
    Private Sub btnPkgTreeAdvBootRgu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvBootRgu.Click
        If brguPath = "" Then
            MessageBox.Show("Не найден файл boot.rgu", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            EditRegFile(brguPath)
        End If
    End Sub

    ' Create custom template size
    Private Sub btnPkgTreeAdvCreateTpl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvCreateTpl.Click
        Dim frm As New frm_tplCustom
        frm.pathRoot = RootPath
        frm.ShowDialog()
    End Sub

    ' Extract boot.rgu from  <Template or Advanced - Build - Clear xip 
    Private Sub ExtractBrgu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvTplExtractBrgu.Click, btnPkgTreeAdvXipExtractBrgu.Click
        Dim optFileName As String
        Dim msg As String = "Извлечение boot.rgu из "
        Dim rom As RomClass
        Dim xip As XipClass
        Dim xipPathName As String

        If sender.Equals(btnPkgTreeAdvTplExtractBrgu) Then
            If tplPath = "" Or romPath = "" Then
tpl_extr_brgu_err:
                MessageBox.Show("Не найден шаблон", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Not File.Exists(tplPath) Then
                ' Clearing tplPath makes later template commands treat the template as absent.
                tplPath = ""
                GoTo tpl_extr_brgu_err
            End If

            ' Template - Advanced - Extract boot.rgu
            rom = RomClass.Read(tplPath)

            ' tplTempPath is assigned only in the language handler, so a template must have been
            ' loaded there before this runs.
            If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
            Directory.CreateDirectory(tplTempPath)
            ' Определяем путь к файлу XIP.bin
            xipPathName = Path.Combine(tplTempPath, "out.bin")
            rom.ExtractXip(xipPathName)
            msg = msg & "шаблона"
        Else
            ' Menu <Advanced - Build - Clear xip
            If xipBinPath = "" OrElse Not File.Exists(xipBinPath) Then
                MessageBox.Show("Не найден файл ROM\xip.bin", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            xipPathName = xipBinPath
            msg = msg & "файла ROM\xip.bin"
        End If
        ' xipPath/boot.rgu
        If xipPath = "" Then xipPath = Path.Combine(romPath, "XIP")
        If Not Directory.Exists(xipPath) Then Directory.CreateDirectory(xipPath)
        optFileName = Path.Combine(xipPath, "boot.rgu")
        ' The default button is No, so pressing Enter keeps the existing file.
        If File.Exists(optFileName) Then
            Dim msg1 As String = "Перезаписать существующий файл boot.rgu в " & GetRelPath(xipPath) & "?"
            If MessageBox.Show(msg1, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        End If

        ' xipPath/boot.rgu
        xip = XipClass.Read(xipPathName)
        ' The index is negative when the named file is not in the XIP. That case is also used for
        ' boot.hv below.
        If xip("boot.rgu") >= 0 Then
            If File.Exists(optFileName) Then
                ' File.Delete throws on a read-only file, so its attributes are reset to Normal
                ' before it is removed.
                File.SetAttributes(optFileName, FileAttributes.Normal)
                File.Delete(optFileName)
            End If
            txtLog.AppendText(vbNewLine & msg & " в папку ROM\XIP...")
            xip.DumpFile("boot.rgu", xipPath)
            ' brguPath is updated so the boot.rgu editor and the template log use the extracted
            ' file.
            brguPath = optFileName
            txtLog.AppendText("Ok." & vbNewLine)

        Else
            txtLog.AppendText(vbNewLine & "Файл boot.rgu в XIP'е не найден" & vbNewLine)
            ' When boot.rgu is not present, boot.hv is dumped into the temporary folder and
            ' converted to boot.rgu in the XIP folder.
            Dim hvIndex As Integer = xip("boot.hv")
            If hvIndex < 0 Then
                txtLog.AppendText("Файл boot.hv в XIP'е не найден, какой-то у Вас XIP с приветом :)" & vbNewLine)
            Else
                txtLog.AppendText("Извлечение boot.hv...")
                Directory.CreateDirectory(tplTempPath)
                xip.DumpFile("boot.hv", tplTempPath)
                txtLog.AppendText("Ok" & vbNewLine & "Конвертирование boot.hv в boot.rgu...")

                If File.Exists(optFileName) Then
                    File.SetAttributes(optFileName, FileAttributes.Normal)
                    File.Delete(optFileName)
                End If
                ' Создание boot.rgu
                HvToRgu(Path.Combine(tplTempPath, "boot.hv"), optFileName)
                txtLog.AppendText("Ok" & vbNewLine)
                brguPath = optFileName
            End If
        End If

        ' Clear
        xip = Nothing
        ' The template source and the boot.hv conversion use the temporary folder; it is removed after either.
        If Not sender.Equals(btnPkgTreeAdvXipExtractBrgu) Then
            ' Template - Advanced - Clear rom
            rom = Nothing
        End If
        If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
    End Sub

    ' Extract all XIP packages
    Private Sub ExtractAllXIPPkg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeAdvTplExtractAllPkg.Click, _
        btnPkgTreeAdvXipExtractAllPkg.Click, btnPkgTreeAdvXipExtractAllPkgTo.Click, btnPkgTreeAdvTplExtractAllPkgTo.Click
        Dim msg As String = "Извлечение пакетов XIP из "
        Dim msg1 As String = " в папку "


        Dim rom As RomClass
        Dim xipPathName As String
        If sender.Equals(btnPkgTreeAdvTplExtractAllPkg) Or sender.Equals(btnPkgTreeAdvTplExtractAllPkgTo) Then
            If tplPath = "" Or romPath = "" Then
                MessageBox.Show("Не найден шаблон", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            rom = RomClass.Read(tplPath)
            If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
            Directory.CreateDirectory(tplTempPath)
            ' Определяем путь к файлу XIP.bin
            xipPathName = Path.Combine(tplTempPath, "out.bin")
            rom.ExtractXip(xipPathName)
            msg &= "шаблона"
        Else
            If xipBinPath = "" OrElse Not File.Exists(xipBinPath) Then
                MessageBox.Show("Не найден файл ROM\xip.bin", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            xipPathName = xipBinPath
            msg &= "файла ROM\xip.bin"
        End If

        Dim pathexport As String
        If sender.Equals(btnPkgTreeAdvTplExtractAllPkgTo) Or _
            sender.Equals(btnPkgTreeAdvXipExtractAllPkgTo) Then
SelectFolder:
            dlgFolderOpen.Description = btnPkgTreeAdvTplExtractAllPkgTo.Text
            If dlgFolderOpen.ShowDialog() <> DialogResult.OK Then Exit Sub
            pathexport = dlgFolderOpen.SelectedPath
            ' The drive root is refused because the steps below delete every top-level folder and
            ' file in the target, and GetPathRoot returns the path unchanged only for a root such
            ' as "C:\". Choosing a root reopens the folder dialog.
            If Path.GetPathRoot(pathexport) = pathexport Then
                Dim s As String = "А вот хрен! Не буду я извлекать пакеты в корень " & pathexport & "!"
                MessageBox.Show(s, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GoTo SelectFolder
            End If
            msg1 &= pathexport & ":"
        Else
            pathexport = Path.Combine(romPath, "XIP")
            ' xipPath is set to the default only when it is empty.
            If xipPath = "" Then xipPath = pathexport
            If Not Directory.Exists(xipPath) Then Directory.CreateDirectory(xipPath)
            msg1 &= "ROM\XIP:"
        End If

        ' Проверим дерево папок и удалим при наличии
        Dim dirs() As String
        Dim files() As String

        dirs = Directory.GetDirectories(pathexport, "*.*", IO.SearchOption.TopDirectoryOnly)
        files = Directory.GetFiles(pathexport, "*.*", IO.SearchOption.TopDirectoryOnly)
        If dirs.Length + files.Length > 0 Then
            Dim msg2 As String = "Удалить существующие папки и файлы в " & pathexport & "?"
            If MessageBox.Show(msg2, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            For i As Integer = 0 To dirs.Length - 1
                RemoveFolder(dirs(i))
            Next
            ' Files are listed again after the folders are removed, so only files still present
            ' are deleted.
            files = Directory.GetFiles(pathexport, "*.*", IO.SearchOption.TopDirectoryOnly)
            If files.Length > 0 Then
                For i As Integer = 0 To files.Length - 1
                    RemoveFile(files(i))
                Next
            End If
        End If

        Dim xip As XipClass = XipClass.Read(xipPathName)

        If xip.dsmFiles.Count = 0 Then
            txtLog.AppendText(vbNewLine & "Файлы dsm в XIP'е не найдены" & vbNewLine)
        Else
            txtLog.AppendText(vbNewLine & msg & msg1 & vbNewLine)
            xip.DumpXIP(pathexport, True, True, False)
            xip.WriteMap(pathexport, "")

            ' The written manifests are read back for the log. A manifest that fails to read logs
            ' its error and does not stop the loop.
            Dim dsmFiles() As String = Directory.GetFiles(pathexport, "*.dsm", IO.SearchOption.AllDirectories)
            For i As Integer = 0 To dsmFiles.Length - 1
                Dim pkgManifest As DeviceManifest
                Try
                    txtLog.AppendText(Path.GetFileName(dsmFiles(i)))
                    pkgManifest = DeviceManifest.Read(dsmFiles(i))
                    ' The name and version are padded to 18 and 24 characters so the log lines up
                    ' in columns.
                    txtLog.AppendText("  " & pkgManifest.Name.PadRight(18) & pkgManifest.Version.ToString.PadRight(24))
                    txtLog.AppendText("Ok" & vbNewLine)
                    pkgManifest = Nothing
                Catch ex As Exception
                    txtLog.AppendText("  " & ex.Message & vbNewLine)
                    pkgManifest = Nothing
                End Try
            Next
        End If

        ' Clear
        xip = Nothing
        ' Template - Advanced - Clear rom
        rom = Nothing
        ' Directory.Exists returns False for an empty path, so this does nothing when no template
        ' folder was set.
        If Directory.Exists(tplTempPath) Then RemoveFolder(tplTempPath)
    End Sub

#End Region

End Class
