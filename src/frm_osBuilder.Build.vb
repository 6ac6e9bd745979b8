' Runs the whole image build behind one toolbar button, which also acts as the stop switch while a
' build is running. The handler first checks the inputs that the current settings require and
' empties Temp. It then writes packages.sof, packages.cif and a merged initflashfiles.dat, and
' copies each selected package into Temp\Dump with corrected manifests, handling same-name files
' between packages. Next it rebuilds listed modules as files, compiles the registry hives, and
' writes the .VM and .ROM data. Rebase, DSM merge, IMGFS and ROM builds and user command files
' follow when enabled. The normal end and every GoTo exit pass through the shared BuildError
' block, which saves the log, clears BuildFlag and restores the controls.
Imports System.IO

Partial Public Class frm_osBuilder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as a toggle. A click while BuildFlag is set only clears the flag and returns. The
    ''' running build keeps pumping messages through Application.DoEvents, so that second click is
    ''' handled inside it. The many "Not BuildFlag AndAlso StopDialog()" checks then see the cleared
    ''' flag and ask whether to stop.
    ''' </summary>
    Private Sub btnPkgTreeBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPkgTreeBuild.Click

        Dim res As Integer 'Результирующий код возврата из вызываемых процедур и функций
        ' Stays Guid.Empty until a package whose name is "metadata" (any case) is processed. That
        ' package's manifest is read again near the end to add the hives, packages.sof and
        ' packages.cif.
        Dim Metadata As Guid 'Метапакет

        ' Filled after the initflash merge. Its OS, platform and processor values overwrite those
        ' of every package manifest and of every registry manifest, and the whole structure is
        ' handed to the merge dialog.
        Dim DefVersions As DefaultVersionsStructure
        Dim strFILReplaceOption As String
        ' Logged when not empty, and passed both when a manifest is synced with its package folder
        ' and when a manifest has to be created from the folder.
        Dim Exclist As ArrayList

        ' Packages only gathers .rgu files and their per-package manifests for the registry tools.
        ' It is deleted once the hives are built. Dump gathers the final file set. Both folders
        ' are created again after Temp is emptied.
        Dim strRguPath As String = Path.Combine(tempPath, "Packages")
        Dim strDumpPath As String = Path.Combine(tempPath, "Dump")

        ' Reused for every error or notice text shown in a message box and the log before jumping
        ' to BuildError.
        Dim strPkgFirstNang As String
        Dim strPkgFileFirstNang As String
        ' Set to the length of the longest relative package path during the initflash merge. Each
        ' package log line is padded to that length plus 2, so the status words line up.
        Dim intPathLen As Integer
        ' Holds the GUID of the single package that carries initflashfiles.dat. Only that
        ' package's manifest gets the merged file from Dump added.
        Dim FirstPkg As Guid
        Dim i As Integer
        ' Holds two things in turn. First it holds the OEM certificate path, or an empty string,
        ' handed to CreateForPackage. Later it holds the path of the .rgu file that receives the
        ' version block.
        Dim strPackagesCIF As String
        Dim strBootHiveName As String
        Dim strFileInitflash As String
        Dim romTpl As RomClass

        ' Guid.Empty serves as "not found yet" for both FirstPkg and Metadata. Tests later compare
        ' against it.
        FirstPkg = Guid.Empty
        Metadata = Guid.Empty
        intPathLen = 0

        ' This branch only runs when the handler is entered again during a build. It resets the
        ' image, clears the flag and leaves, while the outer invocation continues until its next
        ' stop check.
        If BuildFlag Then 'Остановка сборки
            btnPkgTreeBuild.Image = My.Resources.Start1
            BuildFlag = False
            Exit Sub
        Else '-------------------- Начало сборки ----------------------------------------------
            btnPkgTreeBuild.Image = My.Resources.Stop1
            BuildFlag = True
        End If

        ' Every item on the package toolbar except the build button is toggled. The build button
        ' must stay clickable so that it can request a stop.
        For Each cntr As Object In tsPkgTreeView.Items
            If Not cntr.Equals(btnPkgTreeBuild) Then
                cntr.Enabled = Not BuildFlag
            End If
        Next

        mnu_Main.Enabled = Not BuildFlag
        PkgTreeView.Enabled = Not BuildFlag
        tsDefaultPkg.Enabled = Not BuildFlag
        PkgDefaultTreeView.Enabled = Not BuildFlag
        tsLog.Enabled = Not BuildFlag

        ' The log is cleared first, so the log saved in the cleanup block holds only this build.
        txtLog.Clear()
        txtLog.Refresh()
        lblLogInfo.Text = "Сборка"

        'Этот код должен быть раньше, чем запрет на чекбоксы
        If btnPkgTreeShowAllPkg.Checked Then
            btnPkgTreeShowAllPkg.Checked = False
            ShowDefaultPackages(btnPkgTreeShowAllPkg.Checked) 'Обновление пакетов по умолчанию
        End If

        ' Refresh and DoEvents paint the wait cursors and disabled controls before the long
        ' synchronous work begins.
        PkgTreeView.Cursor = Cursors.WaitCursor
        PkgDefaultTreeView.Cursor = Cursors.WaitCursor
        lblPkgDescription.Cursor = Cursors.WaitCursor
        txtLog.Cursor = Cursors.WaitCursor
        Me.Refresh()
        Application.DoEvents()

        'Проверка наличия исходных файлов
        If brguPath = "" OrElse Not File.Exists(brguPath) Then
            strPkgFirstNang = "Не найден файл boot.rgu"
            txtLog.AppendText(strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        ' The certificate is only required when AddOEMCert is on. It is checked again before the
        ' manifests are processed, where its path is passed on.
        If Settings.DsmBuild.AddOEMCert Then
            strPkgFileFirstNang = Path.Combine(oemPath, "OEM.cer")
            If Not File.Exists(strPkgFileFirstNang) Then
                strPkgFirstNang = "Не найден файл сертификата " & GetRelPath(strPkgFileFirstNang)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If
        End If

        ' With UseXipType 1 the build needs ROM\xip.bin up front. With 2 the port handler runs
        ' after the start command. With 0, the template tests below apply to the VM/ROM options.
        If Settings.OsBuilder.UseXipType = 1 AndAlso Not File.Exists(Path.Combine(romPath, "xip.bin")) Then
            strPkgFirstNang = "Не найден файл ROM\xip.bin"
            txtLog.AppendText(strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        ' Without a template path the build stops only in the three setting combinations below. In
        ' every other case it goes on without a template.
        If tplPath = "" Then
            strPkgFirstNang = "Не найден шаблон"

            If Settings.RelocEngine.RelocUseBuiltIn And _
               Settings.OsBuilder.BuildImgfsPart And _
               Settings.OsBuilder.BuildImgfsUseTemplate Then
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                GoTo BuildError
            End If

            If Settings.RelocEngine.RelocUseBuiltIn And Settings.OsBuilder.RomBuilderUseBuiltin Then
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                GoTo BuildError
            End If

            If (Settings.OsBuilder.VmRomCorrectFromXip Or _
                Settings.OsBuilder.VmRomMakeFromXip) And _
                Settings.OsBuilder.UseXipType = 0 Then
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                GoTo BuildError
            End If
        End If

        ' Building IMGFS without the template takes the old partition from ROM\imgfs.bin, so the
        ' file is required before any work starts. The IMGFS stage checks it once more.
        If Settings.RelocEngine.RelocUseBuiltIn And _
           Settings.OsBuilder.BuildImgfsPart And _
           Not Settings.OsBuilder.BuildImgfsUseTemplate Then
            If romPath = "" OrElse Not File.Exists(Path.Combine(romPath, "imgfs.bin")) Then
                strPkgFirstNang = "Не найден файл ROM\imgfs.bin"
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                GoTo BuildError
            End If
        End If

        ' Relative command-file paths are resolved against this directory by Path.GetFullPath, and
        ' the cleanup block sets it again.
        My.Computer.FileSystem.CurrentDirectory = RootPath

        If Directory.Exists(tempPath) Then
            Try 'Очистка Temp -----------------------------------------------------------------
                txtLog.AppendText("Очистка папки Temp...")
                Dim FileList() As String = Directory.GetFiles(tempPath, "*.*", SearchOption.AllDirectories)
                For i = 0 To FileList.Length - 1
                    ' A stop confirmed here leaves Temp partly emptied. The next build empties it
                    ' again.
                    If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
                    ' Attributes are reset first because earlier builds leave files in Dump
                    ' read-only, hidden and system, and File.Delete fails on read-only files.
                    File.SetAttributes(FileList(i), FileAttributes.Normal)
                    File.Delete(FileList(i))
                    Application.DoEvents()
                Next
                RemoveFolder(tempPath)

            Catch ex As Exception
                ' Any failure while emptying Temp ends the build. The cleanup block resets the
                ' flag and the image again, so these two lines only take effect earlier.
                BuildFlag = False
                btnPkgTreeBuild.Image = My.Resources.Start1
                txtLog.AppendText(ex.Message & vbNewLine)
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End Try
            txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
        End If

        ' Temp was just removed, so all three folders start empty. CreateDirectory also builds any
        ' missing parent folders.
        Directory.CreateDirectory(tempPath)
        Directory.CreateDirectory(strDumpPath)
        Directory.CreateDirectory(strRguPath)

        If Settings.OsBuilder.StartCmdFile Then
            Dim StartCmd As String = Settings.OsBuilder.StartCmdFilePath

            ' The setting must be quoted: it has to start with a double quote and contain another
            ' one after the first character, as in "cmd\start.cmd". A value without quotes, or
            ' with only an opening quote, stops the build.
            If Not (StartCmd.StartsWith(Chr(34)) And StartCmd.IndexOf(Chr(34), 1) > 0) Then
                MessageBox.Show("Синтаксическая ошибка в пути к файлу cmd. Проверьте настройки.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If

            txtLog.AppendText("Выполнение командного файла...")
            Dim StrCurDir As String
            ' The current directory is saved and set to RootPath so that GetFullPath and the
            ' command run from there. It is restored after the command finishes.
            StrCurDir = CurDir()
            My.Computer.FileSystem.CurrentDirectory = RootPath

            StartCmd = Path.GetFullPath(StartCmd.Replace(Chr(34), ""))

            ' A nonzero exit code only asks whether to continue, with No as the default button.
            ' Zero counts as success.
            Dim intResCmd As Integer = ExecCmd(StartCmd, "", RootPath, True)
            My.Computer.FileSystem.CurrentDirectory = StrCurDir

            If intResCmd <> 0 Then
                txtLog.AppendText("exit code = " & intResCmd & ". ")

                If MessageBox.Show("Командный файл возвратил код = " & intResCmd & ". Продолжить сборку?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    txtLog.AppendText("Сборка продолжена." & vbNewLine & vbNewLine)
                Else
                    txtLog.AppendText("Сборка остановлена." & vbNewLine)
                    GoTo BuildError
                End If
            Else
                txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
            End If
        End If

        If Settings.OsBuilder.UseXipType = 2 Then btnPkgTreePortXIP_Click(sender, e)

        ' If the flag was cleared during the port step, for instance by a stop click handled
        ' inside it, the build ends here without a confirmation dialog.
        If Not BuildFlag Then GoTo BuildError

        RebuildTemplate()
        ' The renamed file is what the later XIP checks expect: their messages for _pathXipUncompr
        ' name TEMP\xip_new.bin.
        If File.Exists(Path.Combine(tempPath, "xip_ported.bin")) Then My.Computer.FileSystem.RenameFile(Path.Combine(tempPath, "xip_ported.bin"), "xip_new.bin")

        txtLog.AppendText(vbNewLine & "------------------- СБОРКА ДАМПА -------------------" & vbNewLine & vbNewLine)

        ' The order of this list decides the content of packages.sof, the order of initflash
        ' texts, the package processing order and numbering, and the list given to the merge
        ' dialog.
        Dim lstPkg As List(Of Guid) = SelectedPkgList()

        'Создаём packages.sof
        txtLog.AppendText("packages.sof...")
        ' The file is just the 16-byte GUIDs back to back, with no header or count, so 3 packages
        ' give 48 bytes. It stays in Temp until the registry is built, and meanwhile its length
        ' goes into the metadata manifest.
        Dim strmSOF As FileStream = File.Create(Path.Combine(tempPath, "packages.sof"))
        For Each GuidPkg As Guid In lstPkg
            strmSOF.Write(GuidPkg.ToByteArray, 0, GuidPkg.ToByteArray.Length)
        Next
        strmSOF.Flush()
        strmSOF.Close()
        strmSOF = Nothing
        txtLog.AppendText("пакетов " & lstPkg.Count & " Ok" & vbNewLine & vbNewLine)

        'Создаём packages.cif
        txtLog.AppendText("packages.cif...")
        ' Each record is a 16-byte GUID followed by the UInteger value, which BinaryWriter writes
        ' as 4 little-endian bytes. That makes 20 bytes per record, so 10 entries give 200 bytes.
        ' The Unicode encoding only affects string writes, and none occur here.
        Dim CifList As Dictionary(Of Guid, UInteger) = PackagesCifList()
        Dim strmCIF As FileStream = File.Create(Path.Combine(tempPath, "packages.cif"))
        Dim brCIF As BinaryWriter = New BinaryWriter(strmCIF, System.Text.Encoding.Unicode)
        For Each GuidPkg As Guid In CifList.Keys
            brCIF.Write(GuidPkg.ToByteArray, 0, 16)
            brCIF.Write(CifList(GuidPkg))
        Next
        brCIF.Flush()
        brCIF.Close()
        strmCIF.Close()
        brCIF = Nothing
        strmCIF = Nothing
        txtLog.AppendText("записей " & CifList.Count & " Ok" & vbNewLine & vbNewLine)

        'Собираем file initflashfiles.dat
        Dim NewInitList As String = vbNewLine    'Объединяем списки 
        Dim CurInitList As String = ""           'initflashfiles.dat из всех пакетов
        txtLog.AppendText("Сборка initflashfiles.dat...")
        ' The outer loop runs over the selected GUIDs and the inner loop over all packages. A
        ' package is used only if it is included and its GUID matches, so the output follows
        ' lstPkg order rather than the order of AllPackages.
        For Each GuidPackage As Guid In lstPkg
            For Each pkg As DevicePackage In AllPackages.Values
                If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
                If Not pkg.Include Then Continue For
                If pkg.GuidPackage <> GuidPackage Then Continue For

                ' Measured here, before any package line is written, so the padding in the package
                ' loop already knows the widest path.
                If GetRelPath(pkg.FullPath).Length > intPathLen Then intPathLen = GetRelPath(pkg.FullPath).Length

                Dim strInit As String = Path.Combine(pkg.FullPath, "initflashfiles.dat")
                If File.Exists(strInit) Then
                    ' The first .dat goes in front of everything gathered so far. For packages A
                    ' (.txt), B (.dat) and C (.txt), the result is B, then the starting newline,
                    ' then A, then C, each followed by a newline.
                    If FirstPkg = Guid.Empty Then
                        FirstPkg = pkg.GuidPackage
                        CurInitList = File.ReadAllText(strInit, System.Text.Encoding.Unicode) & vbNewLine
                        NewInitList = CurInitList & NewInitList
                    Else
                        ' A second initflashfiles.dat in any selected package stops the build,
                        ' because only one package may own the merged file.
                        strPkgFirstNang = "Обнаружен второй экземпляр файла initflashfiles.dat:" & _
                                          vbNewLine & GetRelPath(strInit)
                        txtLog.AppendText(strPkgFirstNang & vbNewLine)
                        MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        GoTo BuildError
                    End If
                End If

                ' Any number of packages may add .txt parts. Each is appended in list order with a
                ' trailing newline. The .dat test runs first, so a package having both puts its
                ' .dat in front and its .txt at the end.
                Dim strTxtf As String = Path.Combine(pkg.FullPath, "initflashfiles.txt")
                If File.Exists(strTxtf) Then
                    CurInitList = File.ReadAllText(strTxtf, System.Text.Encoding.Unicode)
                    NewInitList &= CurInitList & vbNewLine
                End If
            Next
        Next

        ' The file is written even when no package had a .dat. FirstPkg then stays Guid.Empty, so
        ' the FirstPkg test in the package loop matches no package with a real GUID, and no
        ' manifest gets the file.
        strFileInitflash = Path.Combine(strDumpPath, "initflashfiles.dat")
        File.WriteAllBytes(strFileInitflash, StringToBytes(NewInitList))
        ' These attributes, like those of the hives and package lists moved into Dump later, are
        ' why the next build resets attributes before deleting Temp.
        File.SetAttributes(strFileInitflash, FileAttributes.Hidden Or _
                                             FileAttributes.System Or _
                                             FileAttributes.ReadOnly)
        txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
        'Конец чрезвычайно длинного кода -----------------------------------
        'Работа со списком исключения

        DefVersions = GetDefaultVersions()

        ' The four version numbers are taken from the defaults and used only when a package
        ' manifest has to be created from its folder.
        Dim CurDefVersion As CVersionInfo
        CurDefVersion.Major = DefVersions.Major
        CurDefVersion.Minor = DefVersions.Minor
        CurDefVersion.BuildNumber = DefVersions.BuildNumber
        CurDefVersion.QFELevel = DefVersions.QFELevel

        Exclist = GetExcludeList(False)
        If Exclist.Count > 0 Then
            txtLog.AppendText("Список исключений:" & vbNewLine)
            For Each Exs As String In Exclist
                txtLog.AppendText(Exs & vbNewLine)
            Next
        End If

        txtLog.AppendText(vbNewLine)

        'Проверяем наличие необходимых файлов для сборки
        strPackagesCIF = ""
        ' The certificate check is repeated here, right before the manifests that may embed its
        ' path. strPackagesCIF stays an empty string when AddOEMCert is off.
        If Settings.DsmBuild.AddOEMCert Then
            strPackagesCIF = Path.Combine(oemPath, "OEM.cer")
            If Not File.Exists(strPackagesCIF) Then
                strPkgFirstNang = "Не найден файл сертификата " & GetRelPath(strPackagesCIF)
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If
        End If
        ' Maps a lower-case file or module name to the manifest of the package that last put it
        ' into Dump. The map keeps that manifest object alive after the package's own NewDsm is
        ' released, so its entry can later be removed and its .dsm rewritten.
        Dim StringReplaceRebaseFiles As Dictionary(Of String, DeviceManifest) = New Dictionary(Of String, DeviceManifest)

        'Собираем пакеты ---------------------------------------
        Dim numi As Integer = 1
        For Each package As Guid In lstPkg
            For Each pkg As DevicePackage In AllPackages.Values
                If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
                Dim strPackageMessage As String = ""
                Application.DoEvents()

                If Not pkg.Include Then Continue For
                If pkg.GuidPackage <> package Then Continue For

                ' For package 12 with intPathLen 20, the line starts with "12" padded to 5
                ' characters and the path padded to 22, and the status text follows.
                txtLog.AppendText(numi.ToString.PadRight(5) & GetRelPath(pkg.FullPath).PadRight(intPathLen + 2))
                numi += 1

                'Обработка файлов в DevicePackage
                Dim NewDsm As DeviceManifest
                Try 'Обработка файлов в DevicePackage
                    ' The .dsm is named after the package's own GUID. If the GUID or name stored
                    ' inside differs from the package GUID or the folder name, it is corrected and
                    ' the change logged. The name comparison ignores case.
                    NewDsm = DeviceManifest.Read(Path.Combine(pkg.FullPath, pkg.GuidPackage.ToString & ".dsm"))
                    If NewDsm.GuidPackage <> pkg.GuidPackage Then
                        strPackageMessage = vbNewLine & "     Скорректирован GUID пакета " & NewDsm.GuidPackage.ToString & _
                                                        " --> " & pkg.GuidPackage.ToString
                        txtLog.AppendText(strPackageMessage)
                        NewDsm.GuidPackage = pkg.GuidPackage
                    End If

                    If NewDsm.Name.ToLower <> Path.GetFileName(pkg.FullPath).ToLower Then
                        strPackageMessage = vbNewLine & "     Скорректировано имя пакета " & NewDsm.Name & _
                                                       " --> " & Path.GetFileName(pkg.FullPath)
                        txtLog.AppendText(strPackageMessage)
                        NewDsm.Name = Path.GetFileName(pkg.FullPath)
                    End If

                Catch pkgEx As PkgException
                    ' PkgException codes from &H3F up stop the build. Lower codes lead to a new
                    ' manifest built from the folder, the defaults, the exclusion list and the
                    ' certificate path, if one is set.
                    If pkgEx.AdditionalCode >= &H3F Then
                        NewDsm = Nothing
                        MessageBox.Show(pkgEx.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        GoTo BuildError
                    Else
                        NewDsm = Nothing
                        NewDsm = DeviceManifest.CreateForPackage(pkg.FullPath, pkg.GuidPackage, _
                                              DefVersions.OSVersion, DefVersions.PlatformID, DefVersions.ProcessorID, _
                                              CurDefVersion, Exclist, strPackagesCIF)
                    End If
                End Try

                ' Every manifest, read or created, takes the processor, OS and platform values of
                ' the defaults.
                NewDsm.CPUIdentifier = DefVersions.ProcessorID
                NewDsm.OSVersion = DefVersions.OSVersion
                NewDsm.PlatformID = DefVersions.PlatformID


                ' Runs for read and created manifests alike, before the initflash and metadata
                ' changes, so those changes are applied after the sync.
                NewDsm.SyncFileEntryList(pkg.FullPath, Exclist)

                If NewDsm.GuidPackage = FirstPkg Then
                    ' The file is added from Dump, where the merged version was written, and not
                    ' from the package folder. The file loop below skips it for the same reason.
                    NewDsm.AddFile(strFileInitflash, True)
                End If

                'Добавляем файлы-сборки metadata
                If NewDsm.Name.ToLower = "metadata" Then
                    ' If several packages are named metadata, the last one processed sets this
                    ' GUID.
                    Metadata = NewDsm.GuidPackage
                    Dim pkfilInfo As ManifestFileEntry
                    pkfilInfo = NewDsm.ManifestFileEntryForName("packages.sof")
                    If Not pkfilInfo Is Nothing Then
                        Dim tmpsofInfo As FileInfo = New FileInfo(Path.Combine(tempPath, "packages.sof"))
                        ' Only runs when the manifest already lists the file. The size is taken
                        ' from the file just written in Temp, and the flags gain the bits 1 and 2
                        ' while keeping their others. The cif entry below is handled the same way.
                        NewDsm.SetLengthForFile("packages.sof", tmpsofInfo.Length)
                        NewDsm.SetFlagsForFile("packages.sof", _
                                            pkfilInfo.Flags Or _
                                            1UL Or _
                                            2UL)
                        tmpsofInfo = Nothing
                    End If

                    Dim pckfilInfo As ManifestFileEntry
                    pckfilInfo = NewDsm.ManifestFileEntryForName("packages.cif")
                    If Not pckfilInfo Is Nothing Then
                        Dim tmpcifInfo As FileInfo = New FileInfo(Path.Combine(tempPath, "packages.cif"))
                        NewDsm.SetLengthForFile("packages.cif", tmpcifInfo.Length)
                        NewDsm.SetFlagsForFile("packages.cif", _
                                            pckfilInfo.Flags Or _
                                            1UL Or _
                                            2UL)
                        tmpcifInfo = Nothing
                    End If
                End If

                Dim strFileDSM As String = pkg.GuidPackage.ToString & ".dsm"
                ' XIP packages get no .dsm in Dump, and their files are not copied. Only their
                ' .rgu files are collected below.
                If Not pkg.IsXipPackage Then NewDsm.Write(strDumpPath, strFileDSM)

                ' This manifest copies the identity and version fields but starts with no files.
                ' Only .rgu entries are added to it, and it is written into Packages under the
                ' same GUID file name.
                Dim RguDsm As New DeviceManifest(NewDsm.Name)
                RguDsm.Canonical = NewDsm.Canonical
                RguDsm.Flags = NewDsm.Flags
                RguDsm.CPUIdentifier = DefVersions.ProcessorID
                RguDsm.OSVersion = DefVersions.OSVersion
                RguDsm.PlatformID = DefVersions.PlatformID

                RguDsm.GuidInterface = NewDsm.GuidInterface
                RguDsm.GuidPackage = NewDsm.GuidPackage
                RguDsm.InterfaceVersion = NewDsm.InterfaceVersion
                RguDsm.Name = NewDsm.Name
                RguDsm.PreviousVersion = NewDsm.PreviousVersion
                RguDsm.Version = NewDsm.Version

                ' The "-" marks that no same-name case was met in this package. Any collision
                ' overwrites it with a message, which later moves the final "Ok" onto its own
                ' line.
                strFILReplaceOption = "-" 'Обработка FILES_REPLACEBY_FILE и FILES_REPLACEBY_MODULE в пакетах
                For Each fil As ManifestFileEntry In NewDsm.Files
                    If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
                    Application.DoEvents()
                    If Not pkg.IsXipPackage Then
                        ' These five names are never copied from packages. initflashfiles.dat is
                        ' already in Dump, and the other four are moved into Dump after the
                        ' registry build by File.Move, which would fail if a copy were already
                        ' there.
                        If fil.Name.ToLower = "initflashfiles.dat" Then Continue For
                        If fil.Name.ToLower = "packages.sof" Or _
                           fil.Name.ToLower = "packages.cif" Or _
                           fil.Name.ToLower = "default.hv" Or _
                           fil.Name.ToLower = "user.hv" Then Continue For

                        ' Not binds looser than "=", so this reads Not (CBool(...) = False) and
                        ' the branch runs when bit &H20000000 is set. That branch copies a
                        ' directory.
                        If Not CBool(fil.Flags And &H20000000UL) = False Then
                            ' A name already owned by an earlier package is a collision. With
                            ' FilesReplaceError the build stops, with FilesReplaceAsk the user is
                            ' asked (default No), and otherwise the replacement goes ahead without
                            ' asking.
                            If StringReplaceRebaseFiles.ContainsKey(fil.Name.ToLower) Then
                                strFILReplaceOption = "Попытка замещения файла или модуля " & fil.Name & _
                                                      " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                      " одноимённым модулем из пакета " & NewDsm.Name

                                If Settings.OsBuilder.FilesReplaceError Then
                                    MessageBox.Show(strFILReplaceOption & vbNewLine & _
                                                    "Процесс сборки остановлен", _
                                                    Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    strFILReplaceOption = vbNewLine & "     " & strFILReplaceOption & _
                                                          vbNewLine & "     Процесс сборки остановлен" & vbNewLine
                                    txtLog.AppendText(strFILReplaceOption)

                                    GoTo BuildError
                                ElseIf Settings.OsBuilder.FilesReplaceAsk Then
                                    If MessageBox.Show(strFILReplaceOption & vbNewLine & _
                                                       "Продолжить?", _
                                                        Text, MessageBoxButtons.YesNo, _
                                                        MessageBoxIcon.Question, _
                                                        MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                        strFILReplaceOption = vbNewLine & "     " & strFILReplaceOption & _
                                                              vbNewLine & "     Процесс сборки остановлен" & vbNewLine
                                        txtLog.AppendText(strFILReplaceOption)

                                        GoTo BuildError
                                    End If
                                End If
                                ' Whatever the earlier package left in Dump under this name, a
                                ' file or a directory, is deleted, and the log message names both
                                ' packages.
                                Dim blnFILReplace As Boolean = False

                                If File.Exists(Path.Combine(strDumpPath, fil.Name)) Then
                                    blnFILReplace = True

                                    strFILReplaceOption = vbNewLine & "     Файл " & fil.Name & _
                                                          " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                          " замещён одноимённым модулем из пакета " & NewDsm.Name
                                    RemoveFile(Path.Combine(strDumpPath, fil.Name))
                                End If

                                If Directory.Exists(Path.Combine(strDumpPath, fil.Name)) Then
                                    blnFILReplace = True

                                    strFILReplaceOption = vbNewLine & "     Модуль " & fil.Name & _
                                                          " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                          " замещён одноимённым модулем из пакета " & NewDsm.Name
                                    RemoveFolder(Path.Combine(strDumpPath, fil.Name))
                                End If

                                If blnFILReplace Then
                                    ' The earlier owner loses the entry, and its .dsm in Dump is
                                    ' rewritten so that it no longer lists the removed item. The
                                    ' name is then freed for the new owner.
                                    StringReplaceRebaseFiles(fil.Name.ToLower).DeleteFileEntry(fil.Name)
                                    StringReplaceRebaseFiles(fil.Name.ToLower).Write(strDumpPath, StringReplaceRebaseFiles(fil.Name.ToLower).GuidPackage.ToString & ".dsm")
                                    StringReplaceRebaseFiles.Remove(fil.Name.ToLower)
                                    txtLog.AppendText(strFILReplaceOption)
                                End If
                            End If

                            ' Only a directory with this name in the package folder is copied, and
                            ' the package is then recorded as the name's owner. The attributes are
                            ' set in Dump when SetFilesAttributes is on.
                            If Directory.Exists(Path.Combine(pkg.FullPath, fil.Name)) Then
                                My.Computer.FileSystem.CopyDirectory(Path.Combine(pkg.FullPath, fil.Name), _
                                                                     Path.Combine(strDumpPath, fil.Name))
                                StringReplaceRebaseFiles.Add(fil.Name.ToLower, NewDsm)

                                If Settings.DsmBuild.SetFilesAttributes Then fil.SetFileAttribSH(strDumpPath)
                            End If
                        End If

                        ' Same shape as the directory branch, taken when bit &H10000000 is set,
                        ' but for single files. File.Copy below does not overwrite, so an earlier
                        ' copy must be removed first.
                        If Not CBool(fil.Flags And &H10000000UL) = False Then
                            If StringReplaceRebaseFiles.ContainsKey(fil.Name.ToLower) Then
                                strFILReplaceOption = "Попытка замещения файла или модуля " & fil.Name & _
                                                      " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                      " одноимённым файлом из пакета " & NewDsm.Name

                                If Settings.OsBuilder.FilesReplaceError Then
                                    MessageBox.Show(strFILReplaceOption & vbNewLine & "Процесс сборки остановлен", _
                                                    Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    strFILReplaceOption = vbNewLine & "     " & strFILReplaceOption & _
                                                          vbNewLine & "     Процесс сборки остановлен" & vbNewLine
                                    txtLog.AppendText(strFILReplaceOption)

                                    GoTo BuildError
                                ElseIf Settings.OsBuilder.FilesReplaceAsk Then
                                    If MessageBox.Show(strFILReplaceOption & vbNewLine & "Продолжить?", Text, _
                                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                       MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                        strFILReplaceOption = vbNewLine & "     " & strFILReplaceOption & _
                                                              vbNewLine & "     Процесс сборки остановлен" & vbNewLine
                                        txtLog.AppendText(strFILReplaceOption)

                                        GoTo BuildError
                                    End If
                                End If
                                Dim blnFILReplace As Boolean = False

                                If File.Exists(Path.Combine(strDumpPath, fil.Name)) Then
                                    blnFILReplace = True
                                    strFILReplaceOption = vbNewLine & "     Файл " & fil.Name & _
                                                          " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                          " замещён одноимённым файлом из пакета " & NewDsm.Name
                                    RemoveFile(Path.Combine(strDumpPath, fil.Name))
                                End If

                                If Directory.Exists(Path.Combine(strDumpPath, fil.Name)) Then
                                    blnFILReplace = True
                                    strFILReplaceOption = vbNewLine & "     Модуль " & fil.Name & _
                                                          " из пакета " & StringReplaceRebaseFiles(fil.Name.ToLower).Name & _
                                                          " замещён одноимённым файлом из пакета " & NewDsm.Name
                                    RemoveFolder(Path.Combine(strDumpPath, fil.Name))
                                End If

                                If blnFILReplace Then
                                    StringReplaceRebaseFiles(fil.Name.ToLower).DeleteFileEntry(fil.Name)
                                    StringReplaceRebaseFiles(fil.Name.ToLower).Write(strDumpPath, StringReplaceRebaseFiles(fil.Name.ToLower).GuidPackage.ToString & ".dsm")
                                    StringReplaceRebaseFiles.Remove(fil.Name.ToLower)
                                    txtLog.AppendText(strFILReplaceOption)
                                End If
                            End If

                            If File.Exists(Path.Combine(pkg.FullPath, fil.Name)) Then
                                File.Copy(Path.Combine(pkg.FullPath, fil.Name), Path.Combine(strDumpPath, fil.Name))
                                StringReplaceRebaseFiles.Add(fil.Name.ToLower, NewDsm)

                                If Settings.DsmBuild.SetFilesAttributes Then fil.SetFileAttribSH(strDumpPath)
                            End If
                        End If
                    End If
                    'Формируем и сохраняем DSM-файл для RGU, добавляем rgu в папку RGU
                    If fil.Name.ToLower.EndsWith(".rgu") Then
                        RguDsm.AddFile(fil, True)
                        File.Copy(Path.Combine(pkg.FullPath, fil.Name), Path.Combine(strRguPath, fil.Name))
                        ' Resets any read-only, hidden or system attribute that File.Copy carried
                        ' over from the package file.
                        File.SetAttributes(Path.Combine(strRguPath, fil.Name), FileAttributes.Normal)
                    End If

                Next fil

                'DSM-файл для RGU
                RguDsm.Write(strRguPath, strFileDSM)
                RguDsm = Nothing
                File.SetAttributes(Path.Combine(strRguPath, strFileDSM), FileAttributes.Normal)

                ' The "Ok" stays on the package line when nothing was reported. Otherwise it goes
                ' on a new line, right-aligned to intPathLen + 10 characters.
                If strFILReplaceOption = "-" And strPackageMessage = "" Then
                    txtLog.AppendText("Ok" & vbNewLine)
                Else
                    txtLog.AppendText(vbNewLine & "Ok.".PadLeft(intPathLen + 10) & vbNewLine)
                End If
                NewDsm = Nothing
            Next pkg
        Next package 'Собираем пакеты --------------------------------------

        txtLog.AppendText(vbNewLine) 'Разделяем пакеты от файлов нулевого пакета

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        'Реконструируем файлы из модулей по списку ConfigRecmodList
        If ConfigRecmodList.Count > 0 Then
            txtLog.AppendText("Реконструкция файлов из модулей:" & vbNewLine)
            Dim intNameLen As Integer = 0
            For Each fn As String In ConfigRecmodList
                ' The widest name plus 2 sets the padding, so the "Ok" after each name lines up.
                If fn.Length > intNameLen Then intNameLen = fn.Length
            Next
            intNameLen += 2
            ' Only top-level manifests in Dump are scanned, which are the package manifests
            ' written above, including those rewritten after collisions.
            Dim DsmFileList() As String = Directory.GetFiles(strDumpPath, "*.dsm", SearchOption.TopDirectoryOnly)

            For i = 0 To DsmFileList.Length - 1
                Application.DoEvents()
                Dim blnSave As Boolean = False
                Dim OldManifestInfo As DeviceManifest
                OldManifestInfo = DeviceManifest.Read(DsmFileList(i))

                For Each CurFile As ManifestFileEntry In OldManifestInfo.Files
                    Dim strFileMessage As String = ""
                    Application.DoEvents()
                    ' Contains compares against the lower-cased entry name, so list entries only
                    ' match if they are lower case. The same &H20000000 bit that chose the
                    ' directory copy is required here.
                    If ConfigRecmodList.Contains(CurFile.Name.ToLower) And _
                       CBool(CurFile.Flags And &H20000000UL) = True Then

                        txtLog.AppendText(CurFile.Name.PadRight(intNameLen))

                        'Выполняем реконструкцию модулей
                        Dim FilePath As String = Path.Combine(strDumpPath, CurFile.Name)
                        ' A listed module that was never copied into Dump as a directory stops the
                        ' build.
                        If Not Directory.Exists(FilePath) Then
                            strFileMessage = "TEMP\Dump - не найден модуль " & CurFile.Name
                            txtLog.AppendText(strFileMessage & vbNewLine)
                            MessageBox.Show(strFileMessage, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            OldManifestInfo = Nothing
                            GoTo BuildError
                        End If

                        ' A nonzero result from Recmod stops the build. After success the same
                        ' path is treated as a file.
                        res = Recmod(FilePath, strDumpPath, toolPath)
                        If res <> 0 Then
                            strFileMessage = "Ошибка при реконструкции файла из модуля"
                            txtLog.AppendText(strFileMessage & vbNewLine)
                            MessageBox.Show(strFileMessage, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            OldManifestInfo = Nothing
                            GoTo BuildError
                        End If

                        ' The new flags are TYPEFLAG_FILE plus only the low two bits of the old
                        ' flags. For example, old flags &H20000003 keep 3, and every other bit is
                        ' dropped.
                        Dim ChFlags As FileFlagsEnum = FileFlagsEnum.TYPEFLAG_FILE
                        ChFlags = ChFlags Or (CurFile.Flags And 3)

                        ' The size is read from the rebuilt file, and ExeBase is set to 0 before
                        ' the entry's attributes are applied in Dump.
                        Dim fnew As FileInfo = New FileInfo(FilePath)
                        CurFile.FileSize = fnew.Length
                        CurFile.ExeBase = 0
                        CurFile.Flags = ChFlags
                        CurFile.SetFileAttribSH(strDumpPath)
                        blnSave = True

                        txtLog.AppendText("Ok" & vbNewLine)
                    End If
                Next

                ' A manifest is only written back when at least one of its entries changed.
                If blnSave Then OldManifestInfo.Write(strDumpPath, Path.GetFileName(DsmFileList(i)))
                OldManifestInfo = Nothing
            Next
            txtLog.AppendText(vbNewLine)
        End If

        ' Checked again right before boot.rgu is needed, even though the build already tested it
        ' at the start.
        If brguPath = "" Or Not File.Exists(brguPath) Then
            strPkgFirstNang = "Не найден файл boot.rgu. Сборка реестра невозможна."
            txtLog.AppendText(vbNewLine & strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        'Сборка реестра
        If LangString <> "" Then
            SetBootRguLang(LangString, brguPath, Path.Combine(tempPath, "boot.rgu"))
        Else
            File.Copy(brguPath, Path.Combine(tempPath, "boot.rgu"))
        End If

        txtLog.AppendText("Сборка файлов реестра...")

        ' The three tools are written into toolPath from embedded resources on every build, before
        ' their first use below.
        ExtractResource(My.Resources.rgucomp_u, "rgucomp.exe", toolPath)
        ExtractResource(My.Resources.cereg400, "cereg400.dll", toolPath)
        ExtractResource(My.Resources.cabarc, "cabarc.exe", toolPath)
        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
        ' Runs from Temp with its output captured in log.txt, which is deleted once the hives are
        ' in place. The failure message names boot.hv.
        res = Execute(Path.Combine(toolPath, "rgucomp.exe"), "-b", tempPath, True, "log.txt")
        If res <> 0 Then
            strPkgFirstNang = "Ошибка при сборке boot.hv"
            txtLog.AppendText(vbNewLine & strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
        ' The version block is appended to a .rgu with a fixed GUID name. If that file is missing,
        ' it goes to the middle file of the GetFiles result instead: with 5 files, index 5 \ 2 =
        ' 2, the third. With no .rgu at all, this step is skipped.
        strPackagesCIF = Path.Combine(strRguPath, "d0b41563-b345-4444-aa15-986e7c7fff99.rgu")
        If Not File.Exists(strPackagesCIF) Then
            Dim strFilesRgu() As String = Directory.GetFiles(strRguPath, "*.rgu", SearchOption.TopDirectoryOnly)
            If strFilesRgu.Length > 0 Then
                strPackagesCIF = strFilesRgu(strFilesRgu.Length \ 2)
            Else
                GoTo BuildRgu
            End If
        End If
        strBootHiveName = "[HKEY_CLASSES_ROOT\CLSID\{FD9F69CD-E0B2-4F82-9C24-B4F5B6A686BA}]" & vbNewLine
        strBootHiveName &= """C""=""" & pVersion & """" & vbNewLine & vbNewLine
        ' Appended as Unicode text before packing, so the archive built next contains it.
        File.AppendAllText(strPackagesCIF, strBootHiveName, System.Text.Encoding.Unicode)
BuildRgu:
        ' The pattern takes every name with four dashes and a three-letter extension, which fits
        ' the GUID-named .rgu and .dsm files. The archive packages.cab.pkg itself has no dashes
        ' and is not matched.
        res = Execute(Path.Combine(toolPath, "cabarc.exe"), "n " & Chr(34) & strRguPath & "\packages.cab.pkg" & Chr(34) & " " & Path.Combine("packages", "*-*-*-*-*.???"), tempPath, True, "log.txt")
        If res <> 0 Then
            strPkgFirstNang = "Ошибка при создании packages.cab.pkg"
            txtLog.AppendText(vbNewLine & strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError
        ' Runs without arguments only after the archive exists. Its failure message names
        ' default.hv and user.hv, which are then taken from Temp.
        res = Execute(Path.Combine(toolPath, "rgucomp.exe"), "", tempPath, True, "log.txt")
        If res <> 0 Then
            strPkgFirstNang = "Ошибка при создании default.hv и user.hv"
            txtLog.AppendText(vbNewLine & strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        ' Dump never received these four names, because the package loop skips them, so File.Move,
        ' which fails on an existing target, can place them here.
        File.Move(Path.Combine(tempPath, "default.hv"), Path.Combine(strDumpPath, "default.hv"))
        File.SetAttributes(Path.Combine(strDumpPath, "default.hv"), _
                           FileAttributes.Hidden Or _
                           FileAttributes.System Or _
                           FileAttributes.ReadOnly)
        File.Move(Path.Combine(tempPath, "user.hv"), Path.Combine(strDumpPath, "user.hv"))
        File.SetAttributes(Path.Combine(strDumpPath, "user.hv"), _
                           FileAttributes.Hidden Or _
                           FileAttributes.System Or _
                           FileAttributes.ReadOnly)

        File.Move(Path.Combine(tempPath, "packages.sof"), Path.Combine(strDumpPath, "packages.sof"))
        File.SetAttributes(Path.Combine(strDumpPath, "packages.sof"), _
                           FileAttributes.Hidden Or _
                           FileAttributes.System Or _
                           FileAttributes.ReadOnly)

        File.Move(Path.Combine(tempPath, "packages.cif"), Path.Combine(strDumpPath, "packages.cif"))
        File.SetAttributes(Path.Combine(strDumpPath, "packages.cif"), _
                           FileAttributes.Hidden Or _
                           FileAttributes.System Or _
                           FileAttributes.ReadOnly)

        ' The registry inputs are removed once the hives are out, and Temp keeps only what the
        ' later stages use.
        RemoveFolder(Path.Combine(tempPath, "Registry"))
        RemoveFolder(strRguPath)
        If File.Exists(Path.Combine(tempPath, "log.txt")) Then
            File.Delete(Path.Combine(tempPath, "log.txt"))
        End If
        txtLog.AppendText("Ok" & vbNewLine & vbNewLine)

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        Dim strFileMetaDSM As String = Metadata.ToString & ".dsm"
        txtLog.AppendText("Коррекция " & strFileMetaDSM & " (Metadata)...")
        Dim tmpdsm As DeviceManifest
        ' This runs only after the four files are in Dump, because their entries are added from
        ' those paths. If no package was named metadata, Metadata is still Guid.Empty and the
        ' build stops here.
        If Metadata = Guid.Empty Then
            strPkgFirstNang = "Не найден пакет metadata"
            txtLog.AppendText(vbNewLine & strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If
        tmpdsm = DeviceManifest.Read(Path.Combine(strDumpPath, strFileMetaDSM))
        tmpdsm.AddFile(Path.Combine(strDumpPath, "default.hv"), True)
        tmpdsm.AddFile(Path.Combine(strDumpPath, "user.hv"), True)

        tmpdsm.AddFile(Path.Combine(strDumpPath, "packages.sof"), True)
        tmpdsm.AddFile(Path.Combine(strDumpPath, "packages.cif"), True)
        ' Rewritten under the same file name, which replaces the version written in the package
        ' loop.
        tmpdsm.Write(strDumpPath, strFileMetaDSM)
        tmpdsm = Nothing
        txtLog.AppendText("Ok" & vbNewLine & vbNewLine)

        'Сборка данных VM и ROM
        Dim blnFlagBuildRom As Boolean = False
        Dim blnFlagBuildVm As Boolean = False

        Dim infoVm As New _VMClass
        Dim infoRom As New _ROMClass
        ' True only when the kernel button shows exactly the compared text. The flag is passed to
        ' both Write calls below.
        Dim blnFlagRomSilicon As Boolean = btnPkgTreeKernel.Text = "WM6.5"
        ' A missing .VM folder and an unreadable one lead to the same place: the build stops when
        ' VmRomMissedErr is set, and otherwise the VM data is marked to be rebuilt from the XIP.
        If Directory.Exists(Path.Combine(sysPath, ".VM")) Then
            Try
                infoVm = _VMClass.Read(Path.Combine(sysPath, ".VM"))
            Catch exx As Exception
                infoVm = New _VMClass
                GoTo VmMissed
            End Try
        Else
VmMissed:
            If Settings.OsBuilder.VmRomMissedErr Then
                strPkgFirstNang = "Не найдена папка .VM или файл .VM\imageinfo.bin повреждён"
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            Else
                blnFlagBuildVm = True
            End If
        End If

        ' Handled the same way as .VM, using the blnFlagBuildRom flag.
        If Directory.Exists(Path.Combine(sysPath, ".ROM")) Then
            Try
                infoRom = _ROMClass.Read(Path.Combine(sysPath, ".ROM"))
            Catch exx As Exception
                infoRom = New _ROMClass
                GoTo RomMissed
            End Try
        Else
RomMissed:
            If Settings.OsBuilder.VmRomMissedErr Then
                strPkgFirstNang = "Не найдена папка .ROM или файл .ROM\imageinfo.bin повреждён"
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            Else
                blnFlagBuildRom = True
            End If
        End If

        ' Rebuilding either set of data needs the uncompressed XIP file.
        If (blnFlagBuildRom Or blnFlagBuildVm) And Not File.Exists(_pathXipUncompr) Then
            strPkgFirstNang = "Не найден файл TEMP\xip_new.bin. Создание .VM или .ROM невозможно."
            txtLog.AppendText(strPkgFirstNang & vbNewLine)
            MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo BuildError
        End If

        If Settings.OsBuilder.VmRomCorrectFromXip Then
            If Not File.Exists(_pathXipUncompr) Then
                strPkgFirstNang = "Не найден файл TEMP\xip_new.bin. Коррекция .VM или .ROM невозможна."
                txtLog.AppendText(strPkgFirstNang & vbNewLine)
                MessageBox.Show(strPkgFirstNang, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If
        End If

        ' Values from the XIP replace those read from the folders when correction is on or when
        ' either set is rebuilt. Otherwise the folder data is written back unchanged.
        If Settings.OsBuilder.VmRomCorrectFromXip Or _
           blnFlagBuildVm Or blnFlagBuildRom Then
            Dim CurrentXip As XipClass
            Try
                CurrentXip = XipClass.Read(_pathXipUncompr)
            Catch ex As Exception
                romTpl = Nothing
                CurrentXip = Nothing
                infoVm = Nothing
                infoRom = Nothing
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLog.AppendText(ex.Message & vbNewLine)
                GoTo BuildError
            End Try

            ' With dllFirstLo &H01E80000 and dllFirstHi &H01F01800, dllsize is &H81800. With
            ' Slot1Bound &H02000000, Slot1 becomes &H01F7E800, and clearing the low 12 bits gives
            ' &H01F7E000.
            Dim dllsize As UInt32 = CurrentXip.dllFirstHi - CurrentXip.dllFirstLo
            infoVm.Slot0 = CurrentXip.dllFirstLo
            infoVm.Slot1 = CurrentXip.Slot1Bound
            If dllsize > 0 Then
                infoVm.Slot1 = (infoVm.Slot1 - dllsize) And &HFFFFF000
            End If
            infoVm.RamEnd = CurrentXip.HDR.RAMEnd
            infoRom.Slot0DllBase = infoVm.Slot0
            infoRom.Slot1DllBase = infoVm.Slot1
            ' Range 0 starts and ends at Slot0. Range 1 runs from dllFirstHi to the header's
            ' dllLast.
            infoRom.RomCount = 2
            infoRom.RomLow(0) = infoVm.Slot0
            infoRom.RomHi(0) = infoVm.Slot0
            infoRom.RomLow(1) = CurrentXip.dllFirstHi
            infoRom.RomHi(1) = CurrentXip.HDR.dllLast

            CurrentXip = Nothing
            romTpl = Nothing
        End If

        ' Both folders are written into Dump in every build, whichever way their data was
        ' obtained.
        Directory.CreateDirectory(Path.Combine(strDumpPath, ".VM"))
        infoVm.Write(Path.Combine(strDumpPath, ".VM"), blnFlagRomSilicon)
        Directory.CreateDirectory(Path.Combine(strDumpPath, ".ROM"))
        infoRom.Write(Path.Combine(strDumpPath, ".ROM"), blnFlagRomSilicon)
        infoVm = Nothing
        infoRom = Nothing

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        ' Without the built-in relocation, both the middle command file and the rebase are
        ' skipped, and the build goes straight to the optional DSM merge.
        If Not Settings.RelocEngine.RelocUseBuiltIn Then GoTo BuildSkipRebase

        If Settings.RelocEngine.RunMidCmdFile Then
            Dim MidCmd As String = Settings.RelocEngine.MidCmdFilePath

            ' Uses the same quoting rule and directory handling as the start command.
            If Not (MidCmd.StartsWith(Chr(34)) And MidCmd.IndexOf(Chr(34), 1) > 0) Then
                MessageBox.Show("Синтаксическая ошибка в пути к файлу cmd. Проверьте настройки.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If

            txtLog.AppendText("Выполнение командного файла...")
            Dim StrCurDir As String
            StrCurDir = CurDir()
            My.Computer.FileSystem.CurrentDirectory = RootPath

            MidCmd = Path.GetFullPath(MidCmd.Replace(Chr(34), ""))

            Dim intResCmd As Integer = ExecCmd(MidCmd, "", RootPath, True)
            My.Computer.FileSystem.CurrentDirectory = StrCurDir

            If intResCmd <> 0 Then
                txtLog.AppendText("exit code = " & intResCmd & ". ")

                If MessageBox.Show("Командный файл возвратил код = " & intResCmd & ". Продолжить сборку?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    txtLog.AppendText("Сборка продолжена." & vbNewLine & vbNewLine)
                Else
                    txtLog.AppendText("Сборка остановлена." & vbNewLine)
                    GoTo BuildError
                End If
            Else
                txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
            End If
        End If

        'Ребейс---------------------------------------------------------------------------------
        txtLog.AppendText(vbNewLine & "Переадресация модулей...")
        ' The rebase runs as a modal dialog on Dump. Its error text is read before Dispose.
        Dim rebaseDlg2 As frm_rebaseMain = New frm_rebaseMain(strDumpPath, True)

        Dim RebaseResult2 As DialogResult = rebaseDlg2.ShowDialog()
        Dim Rb2ErrorResult As String = rebaseDlg2.ErrorResult
        rebaseDlg2.Dispose()
        rebaseDlg2 = Nothing

        ' Only Cancel and Abort stop the build. Any result other than OK also continues, but logs
        ' nothing.
        Select Case RebaseResult2
            Case DialogResult.OK
                txtLog.AppendText("Ok" & vbNewLine)
            Case DialogResult.Cancel
                txtLog.AppendText("операция отменена" & vbNewLine)
                GoTo BuildError
            Case DialogResult.Abort
                txtLog.AppendText("Ошибка: " & Rb2ErrorResult & vbNewLine)
                GoTo BuildError
        End Select

BuildSkipRebase: 'Пропускаем ребейс
        ' The merge dialog gets the defaults, both paths and the same ordered package list. Its
        ' error text is read after it closes.
        If btnPkgTreeAllToOne.Checked Then
            txtLog.AppendText(vbNewLine & "Объединение DSM...")
            Dim mergePkgDlg As frm_osBuilder_MergePackages = New frm_osBuilder_MergePackages
            mergePkgDlg.DefaultVersion = DefVersions
            mergePkgDlg.DumpPath = strDumpPath
            mergePkgDlg.TempPath = tempPath
            mergePkgDlg.PackagesList = lstPkg
            Dim MergePkgResult As DialogResult = mergePkgDlg.ShowDialog()
            Dim MergePkgErrorResult As String = mergePkgDlg.ErrorResult
            mergePkgDlg = Nothing

            Select Case MergePkgResult
                Case DialogResult.OK
                    txtLog.AppendText("Ok" & vbNewLine)
                Case DialogResult.Cancel
                    txtLog.AppendText("операция отменена" & vbNewLine)
                    GoTo BuildError
                Case DialogResult.Abort
                    txtLog.AppendText("Ошибка: " & MergePkgErrorResult & vbNewLine)
                    GoTo BuildError
            End Select
        End If

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        ' Runs after rebase and merge, which may have rewritten the manifests.
        SetAttributesForDSM(strDumpPath) 'Устанавливаем атрибуты DSM-файлов

        ' This success line is logged before the IMGFS and ROM stages, which can still stop the
        ' build.
        txtLog.AppendText(vbNewLine & "---------- СБОРКА ДАМПА ЗАВЕРШЕНА УСПЕШНО ----------" & vbNewLine)
        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        'Сборка imgfs
        If Settings.RelocEngine.RelocUseBuiltIn And _
           Settings.OsBuilder.BuildImgfsPart Then
            txtLog.AppendText(vbNewLine & "--------------- СБОРКА РАЗДЕЛА IMGFS ---------------" & vbNewLine)

            Dim intFirstBlock As Integer = 0
            Dim strIMGFSMsg As String = "Данные IMGFS в "

            ' With the template, the old IMGFS is extracted from it and the first block size taken
            ' from flash region 1. With ROM\imgfs.bin, intFirstBlock stays 0.
            If Settings.OsBuilder.BuildImgfsUseTemplate Then
                If Not File.Exists(_pathTPL) Then
                    strIMGFSMsg = "Не найден шаблон " & GetRelPath(_pathTPL)
' The label sits inside this If, and the ROM\imgfs.bin branch also jumps to it. Each path sets its
' own start text, and this line adds the common ending.
ImgfsError:
                    strIMGFSMsg &= ". Сборка раздела IMGFS невозможна."
                    txtLog.AppendText(vbNewLine & strIMGFSMsg & vbNewLine)
                    MessageBox.Show(strIMGFSMsg, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    GoTo BuildError
                End If

                romTpl = Nothing

                romTpl = RomClass.Read(_pathTPL)
                romTpl.ExtractImgfs(_pathImgfsOld, False)
                intFirstBlock = romTpl.FlashRegionBytesPerBlock(1)
                romTpl = Nothing
                strIMGFSMsg &= "шаблоне:" & vbNewLine
            Else
                If romPath = "" OrElse Not File.Exists(Path.Combine(romPath, "imgfs.bin")) Then
                    strIMGFSMsg = "Не найден файл ROM\imgfs.bin"
                    GoTo ImgfsError
                Else
                    ' The copy overwrites any old file at _pathImgfsOld.
                    File.Copy(Path.Combine(romPath, "imgfs.bin"), _pathImgfsOld, True)
                    strIMGFSMsg &= "ROM\imgfs.bin:" & vbNewLine
                End If
            End If
            Dim intIMGFSCompressionType As Int32
            Dim strIMGFSCompressionTypeInfo As String

            ' The old partition is read only to log its compression and boot sector size.
            Dim srti As ImgfsClass = ImgfsClass.Read(_pathImgfsOld)
            strIMGFSCompressionTypeInfo = srti.CompressionType

            strIMGFSMsg = strIMGFSMsg & "Компрессия          - " & strIMGFSCompressionTypeInfo & vbNewLine & _
            "Размер boot-сектора - " & HexSTR(srti.FirstHeaderBlockOffset, 4, True) & vbNewLine

            srti = Nothing
            txtLog.AppendText(strIMGFSMsg & vbNewLine)

            txtLog.AppendText("Сборка раздела IMGFS (" & Settings.OsBuilder.BuildImgfsCompression & ")...")
            ' The old file's compression type is set to the chosen one before the new partition is
            ' built from Dump.
            ImgfsClass.SetCompressionType(_pathImgfsOld, Settings.OsBuilder.BuildImgfsCompression)

            ' Despite the variable name, the result is used as a status: 0 means success, and any
            ' other value stops the build.
            intIMGFSCompressionType = ImgfsClass.BuildImgfsFromDump(tempPath, toolPath, intFirstBlock, _
                                      Settings.OsBuilder.BuildImgfsFreeMb, Settings.OsBuilder.BuildImgfsV2)

            If intIMGFSCompressionType = 0 Then
                txtLog.AppendText("Ok" & vbNewLine & vbNewLine)
            Else
                strIMGFSMsg = "Ошибка при сборке раздела IMGFS"
                txtLog.AppendText(vbNewLine & strIMGFSMsg & vbNewLine)
                MessageBox.Show(strIMGFSMsg, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If

            srti = ImgfsClass.Read(Path.Combine(tempPath, "imgfs_new.bin"))

            strIMGFSCompressionTypeInfo = srti.CompressionType

            ' Free space in KB is the free sector count times FirstHeaderBlockOffset,
            ' integer-divided by 1024. For example, 300 × &H1000 = 1228800, which gives 1200 Kb.
            strIMGFSMsg = "Компрессия          - " & strIMGFSCompressionTypeInfo & vbNewLine & _
            "Размер boot-сектора - " & HexSTR(srti.FirstHeaderBlockOffset, 4, True) & vbNewLine & _
            "Свободных секторов  - " & srti.FreeSectorsCount & _
            " (" & (srti.FreeSectorsCount * srti.FirstHeaderBlockOffset) \ 1024 & " Kb)" & vbNewLine

            srti = Nothing
            txtLog.AppendText(strIMGFSMsg & vbNewLine)

            If File.Exists(_pathImgfsOld) Then File.Delete(_pathImgfsOld)

            If File.Exists(Path.Combine(tempPath, "Imgfs.log")) Then
                File.Delete(Path.Combine(tempPath, "Imgfs.log"))
            End If

            txtLog.AppendText("------ СБОРКА РАЗДЕЛА IMGFS ЗАВЕРШЕНА УСПЕШНО ------" & vbNewLine)
        End If

        If Not BuildFlag AndAlso StopDialog() = DialogResult.Yes Then GoTo BuildError

        'Встроенная сборка файла ROM
        If Settings.RelocEngine.RelocUseBuiltIn And _
           Settings.OsBuilder.BuildImgfsPart And _
           Settings.OsBuilder.RomBuilderUseBuiltin Then

            Dim msgText As String = ""

            ' Each later test overwrites the message, so with several files missing the user sees
            ' the last one. With the template and IMGFS both missing, the IMGFS message is shown.
            If Not File.Exists(_pathTPL) Then msgText = "Не найден файл шаблона. Сборка файла ROM невозможна."
            If Not File.Exists(_pathXipUncompr) Then msgText = "Не найден файл раздела XIP. Сборка файла ROM невозможна."
            If Not File.Exists(_pathImgfs) Then msgText = "Не найден файл раздела IMGFS. Сборка файла ROM невозможна."

            If msgText <> "" Then
                txtLog.AppendText(msgText & vbNewLine)

                MessageBox.Show(msgText, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo BuildError
            End If

            ' A False result stops the build, and no message is added here.
            Dim blnFlagBuildImgFs As Boolean = BuildROM()

            If Not blnFlagBuildImgFs Then GoTo BuildError
        End If

        ' Unlike the start and middle commands, a badly quoted path only skips this command. A
        ' nonzero exit code is logged without asking.
        My.Computer.FileSystem.CurrentDirectory = RootPath
        If Settings.OsBuilder.RunCmdFile Then
            Dim My_CMD As String = Settings.OsBuilder.CmdFile

            If Not (My_CMD.StartsWith(Chr(34)) And My_CMD.IndexOf(Chr(34), 1) > 0) Then
                MessageBox.Show("Синтаксическая ошибка в пути к файлу cmd. Проверьте настройки.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo CmdSkip
            End If

            txtLog.AppendText(vbNewLine & "Выполнение командного файла...")
            My_CMD = Path.GetFullPath(My_CMD.Replace(Chr(34), ""))

            Dim ResultCmFileInt As Integer = ExecCmd(My_CMD, "", RootPath, True)
            If ResultCmFileInt <> 0 Then
                txtLog.AppendText("exit code = " & ResultCmFileInt & vbNewLine)
            Else
                txtLog.AppendText("Ok" & vbNewLine)
            End If
            txtLog.AppendText(vbNewLine)
        End If

' Success and every failure meet here. The log is saved, BuildFlag is cleared, and the controls
' disabled at the start are enabled again.
CmdSkip:
BuildError:
        My.Computer.FileSystem.CurrentDirectory = RootPath
        btnLogSave_Click(sender, e) 'Сохраняем файл журнала

        lstPkg = Nothing
        BuildFlag = False

        btnPkgTreeBuild.Image = My.Resources.Start1
        For Each cntr As Object In tsPkgTreeView.Items
            If Not cntr.Equals(btnPkgTreeBuild) Then
                cntr.Enabled = Not BuildFlag
            End If
        Next
        ' The kernel button is enabled again only when the DisableCritical setting is off.
        btnPkgTreeKernel.Enabled = Not BuildFlag And _
                Not Settings.OsBuilder.DisableCritical
        PkgTreeView.Cursor = Cursors.Default
        PkgDefaultTreeView.Cursor = Cursors.Default
        lblPkgDescription.Cursor = Cursors.Default
        txtLog.Cursor = Cursors.Default


        mnu_Main.Enabled = Not BuildFlag
        PkgTreeView.Enabled = Not BuildFlag
        tsDefaultPkg.Enabled = Not BuildFlag
        PkgDefaultTreeView.Enabled = Not BuildFlag
        tsLog.Enabled = Not BuildFlag
        ' txtLog was not disabled at the start, so this line leaves it enabled after any build.
        txtLog.Enabled = Not BuildFlag

    End Sub


End Class
