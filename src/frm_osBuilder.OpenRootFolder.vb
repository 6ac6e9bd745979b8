' Opens a build root folder and loads every device package it finds into `AllPackages`, then fills
' the form's labels, combo boxes, package trees and log from what was loaded. `OpenRootFolder`
' derives the SYS, OEM, EXT, ROM and XIP paths from the root. It reads one .dsm per package
' folder, first from XIP and then from SYS, OEM and EXT, and rejects duplicate folders and GUIDs.
' It then derives the language, DPI and resolution values from package folder names and applies a
' configuration file. Any check that fails jumps to `FinishWithoutDataFolder`, which shows the
' accumulated message and clears every path and collection. `GetTemplate` picks a .tpl or .payload
' file from the ROM folder, preferring one whose name ends with a language id.
Imports System.IO

Partial Public Class frm_osBuilder
    Inherits Form


#Region "Открытие корневой папки"
    ''' <summary>
    ''' `UseBuild` takes priority over the build stored in `ConfigFile` when choosing a
    ''' `SYS_&lt;build&gt;` folder, and only `UseBuild` ends up in `buildString`. The sub has two
    ''' exits: the success path ends at `Exit Sub`, and every failure reaches the
    ''' `FinishWithoutDataFolder` label.
    ''' </summary>
    Private Sub OpenRootFolder(ByVal cPath As String, Optional ByVal ConfigFile As String = "", Optional ByVal UseBuild As String = "")
        ' Both exits clear this flag again, so it stays True only while the folder is being
        ' parsed.
        openingFlag = True
        'обнулить переменные, если в прошлый раз открывали корневую папку
        'хранить пакеты будем в словаре (HashTable) - это понадобится для более быстрого поиска
        AllPackages = Nothing
        ' Packages are keyed by `LogicalName`, and `Dictionary.Add` throws on a repeated key, so
        ' two packages with the same logical name stop the load with an exception rather than a
        ' message.
        AllPackages = New Dictionary(Of String, DevicePackage)

        ConfigExcludeList = Nothing
        ConfigExcludeList = New ArrayList

        ConfigRecmodList = Nothing
        ConfigRecmodList = New ArrayList

        PkgTreeView.Nodes.Clear()
        lblLogInfo.Text = ""
        lblDefPkgTreeVersion.Text = ""
        lblDefPkgTreeCEVersion.Text = ""
        PkgDefaultTreeView.Nodes.Clear()
        lblStatusConfig.Text = ""

        ' `CheckValues` runs here against freshly emptied state and again at each exit, after the
        ' state has been rebuilt or cleared.
        CheckValues()
        txtLog.Clear()

        'сохраняем путь к корневой папке (вот она нам и нужна). Это понадобится при создании новой и импорте
        RootPath = cPath

        ' `configDefault` is only read later, when no config file was passed and the
        ' default-config setting is on.
        Dim configFolder As String = Path.Combine(RootPath, "Configurations")
        Dim configDefault As String = Path.Combine(configFolder, "_Default.xml")

        'на время разбора корневой папки отключаем дерево пакетов, меню и пр.
        Enabled = False
        'включаем курсор ожидания
        Cursor = Cursors.WaitCursor

        'эти пути следует вычислять до любых проверок
        sysPath = Path.Combine(RootPath, "SYS")
        ' Keeps the plain SYS path so a missing `SYS_<build>` folder can fall back to it below.
        sysPathDefault = sysPath

        oemPath = Path.Combine(RootPath, "OEM")
        extPath = Path.Combine(RootPath, "EXT")

        romPath = Path.Combine(RootPath, "ROM")
        xipPath = Path.Combine(romPath, "XIP")
        xipBinPath = Path.Combine(romPath, "xip.bin")

        tplPath = ""
        brguPath = ""
        ceVersion = ""
        ' Only an explicit build is remembered here; a build read from the config file changes
        ' `sysPath` but leaves `buildString` empty.
        buildString = UseBuild
        tempPath = Path.Combine(RootPath, "Temp")

        LangString = ""
        DpiString = ""
        ReshString = ""
        ResvString = ""

        _pathTPL = ""
        _pathUl = ""
        _pathXipCompr = ""
        _pathXipUncompr = ""
        _pathImgfs = ""
        _pathImgfsOld = ""

        If buildMulti Then
            'Определяем имя папки SYS
            Dim sysFolders() As String = Directory.GetDirectories(RootPath, "SYS*", SearchOption.TopDirectoryOnly)
            'Заполняем соответствующий ComboBox
            Do Until btnPkgTreeBuildNumber.Items.Count <= 1
                ' Removes every entry except index 0, which stays as the entry for the plain SYS
                ' folder.
                btnPkgTreeBuildNumber.Items.RemoveAt(1)
            Loop
            Dim folder As String
            For i As Integer = 0 To sysFolders.Length - 1
                ' Names are upper-cased, so a folder "SYS_abc" is listed as "Build - ABC".
                folder = Path.GetFileName(sysFolders(i)).ToUpper
                If folder = "SYS" Then Continue For
                If folder.StartsWith("SYS_") Then
                    'replace SYS_ to "Build - "
                    folder = folder.Replace("SYS_", "")

                    folder = "Build - " & folder
                    btnPkgTreeBuildNumber.Items.Add(folder)
                End If
            Next
            ' Removing the entries dropped a selected build, so the build in use is selected again.
            buildIndex = Math.Max(btnPkgTreeBuildNumber.Items.IndexOf("Build - " & UseBuild), 0)
            ' The lookup compares against the upper-cased entries, so `UseBuild` must be upper
            ' case to match; an empty or unmatched build yields -1, which `Math.Max` turns into 0.
            btnPkgTreeBuildNumber.SelectedIndex = buildIndex

            ' With `UseBuild` "ABC", `sysPath` becomes Root\SYS_ABC; otherwise the build comes
            ' from `ReadConfigBuild` on the config file, if it returns one.
            If UseBuild <> "" Then
                sysPath = sysPath + "_" + UseBuild
            ElseIf ConfigFile <> "" AndAlso File.Exists(ConfigFile) Then
                Dim buildFromFile As String = ReadConfigBuild(ConfigFile)
                If buildFromFile <> "" Then
                    sysPath = sysPath + "_" + buildFromFile
                End If
            End If
        End If

        ' Each failing check appends to or replaces this text, and the `FinishWithoutDataFolder`
        ' block shows whatever it holds last.
        Dim message As String = "Не найдена папка "
        'Если папки нет, то сообщение об ошибке выглядит смешно, поэтому сделаем отдельную проверку
        If Not Directory.Exists(oemPath) Then
            ' No `GoTo` is needed here: leaving the `If` lands directly on the failure label.
            message &= GetRelPath(oemPath)
        Else
            If Not Directory.Exists(sysPath) Then
                message &= GetRelPath(sysPath)
                ' In single-build mode `sysPath` always equals the default, so a missing SYS
                ' folder is fatal.
                If sysPath = sysPathDefault Then
                    GoTo FinishWithoutDataFolder
                Else
                    ' A missing `SYS_<build>` folder with an existing plain SYS folder only warns,
                    ' switches to SYS and resets the build combo to its first entry.
                    If Directory.Exists(sysPathDefault) Then
                        sysPath = sysPathDefault

                        message &= ". Будет использоваться папка " & GetRelPath(sysPath)
                        MessageBox.Show(message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnPkgTreeBuildNumber.SelectedIndex = 0
                    Else
                        message &= " или папка " & GetRelPath(sysPathDefault)
                        GoTo FinishWithoutDataFolder
                    End If
                End If
            End If

            'проверка на наличие папки Meta
            Dim directories() As String = Directory.GetDirectories(sysPath, "*", SearchOption.AllDirectories).Where(Function(d) Path.GetFileName(d).ToLower = "metadata").ToArray

            ' The metadata folder is searched recursively by case-insensitive name. Zero or
            ' several matches set the message without a `GoTo`, and control then falls through to
            ' the failure label after the `End If`.
            If directories.Length = 0 Then
                message = GetRelPath(sysPath) & ": Не найден пакет Metadata"
            ElseIf directories.Length > 1 Then
                message = "Обнаружено несколько пакетов Metadata:" & vbCrLf
                For i As Integer = 0 To directories.Length - 1
                    message &= GetRelPath(directories(i)) & vbCrLf
                Next
            Else
                metaPath = directories(0)

                ' `packages.sof` inside the single metadata folder is required; its absence aborts
                ' the load.
                If Not File.Exists(Path.Combine(metaPath, "packages.sof")) Then
                    message = "Не найден файл packages.sof"
                    GoTo FinishWithoutDataFolder
                End If

                ' Проверяем существование директории ROM в корневой папке.
                If Not Directory.Exists(romPath) Then
                    ' Without a ROM folder, every ROM-based path is emptied and the XIP stage is
                    ' skipped by the `Else`, so only SYS, OEM and EXT are scanned.
                    romPath = ""
                    xipPath = ""
                    tplPath = ""
                    tplTempPath = ""

                    txtLog.AppendText("Не найдена папка ROM" & vbCrLf)
                    txtLog.AppendText("Не найдена папка ROM\XIP" & vbCrLf)
                    txtLog.AppendText("Не найден файл boot.rgu" & vbCrLf)
                Else
                    '------------

                    ' Проверяем существование директории ROM\XIP в ROM.
                    If Not Directory.Exists(xipPath) Then
                        xipPath = ""
                        txtLog.AppendText("Не найдена папка ROM\XIP" & vbCrLf)
                    End If

                    ' A missing XIP folder skips the boot.rgu search and XIP package reading, but
                    ' the SYS, OEM and EXT scan still runs.
                    If xipPath = "" Then
                        GoTo OpenDirSkip
                    End If


                    'Поиск файла boot.rgu
                    If File.Exists(Path.Combine(xipPath, "boot.rgu")) Then
                        ' boot.rgu directly inside XIP is preferred; otherwise the first match
                        ' from a recursive search is used, and `brguPath` stays empty if none
                        ' exists.
                        brguPath = Path.Combine(xipPath, "boot.rgu")
                    Else
                        Dim brgu() As String = Directory.GetFiles(xipPath, "boot.rgu", SearchOption.AllDirectories)
                        If brgu.Length > 0 Then
                            brguPath = brgu(0)
                        End If
                    End If

                    'Читаем пакеты из ROM\XIP
                    lblStatusStrip.Text = "Поиск dsm в XIP..."
                    stsStripMain.Refresh()

                    Dim dsmXip As String() = Directory.GetFiles(xipPath, "*.dsm", SearchOption.AllDirectories)

                    ' The list is keyed by folder, so packages are read in folder-path order and a
                    ' folder holding two .dsm files is rejected before anything from XIP is added.
                    If dsmXip.Length <> 0 Then
                        Dim xipSortedList As SortedList(Of String, String) = New SortedList(Of String, String)
                        For i As Integer = 0 To dsmXip.Length - 1
                            If Not xipSortedList.ContainsKey(Path.GetDirectoryName(dsmXip(i))) Then
                                xipSortedList.Add(Path.GetDirectoryName(dsmXip(i)), dsmXip(i))
                            Else
                                message = "Найдено несколько файлов dsm в папке " & GetRelPath(Path.GetDirectoryName(dsmXip(i)))
                                txtLog.AppendText(vbCrLf & message & vbCrLf)
                                GoTo FinishWithoutDataFolder
                            End If
                        Next

                        For Each xipKey As String In xipSortedList.Keys
                            Dim pkgFile As String = xipSortedList(xipKey)
                            lblStatusStrip.Text = "Чтение " & Path.GetFileName(Path.GetDirectoryName(pkgFile))
                            stsStripMain.Refresh()

                            ' A GUID mismatch between the file and its manifest is only logged,
                            ' unlike SYS, OEM and EXT mismatches, which are collected in
                            ' `warningOem` and logged at the end.
                            Dim P As DevicePackage = DevicePackage.Read(pkgFile, RootPath, False)
                            If P.Manifest IsNot Nothing AndAlso P.GuidPackage <> P.Manifest.GuidPackage Then
                                message = "[" & GetRelPath(P.FullPath) & "]" & vbCrLf & "Имя файла " & Path.GetFileName(pkgFile) & " не совпадает с GUID:" & P.Manifest.GuidPackage.ToString & "!" & vbCrLf
                                txtLog.AppendText(message)
                            End If
                            ' Marks packages that came from ROM\XIP so they can be told apart from
                            ' SYS, OEM and EXT packages in `AllPackages`.
                            P.IsXipPackage = True
                            AllPackages.Add(P.LogicalName, P)
                            'отлаживаем состояние, чтобы прога не висела
                            My.Application.DoEvents()
                        Next
                    End If
                End If

' Jump target for a missing XIP folder; a missing ROM folder reaches this point through the `Else`
' instead.
OpenDirSkip:
                'Читаем пакеты из SYS и OEM
                lblStatusStrip.Text = "Поиск dsm в SYS..."
                stsStripMain.Refresh()
                ' SYS and OEM must exist by now, so they are scanned unconditionally; EXT is
                ' optional and is checked with `Directory.Exists` first.
                Dim pkgSys As String() = Directory.GetFiles(sysPath, "*.dsm", SearchOption.AllDirectories)
                lblStatusStrip.Text = "Поиск dsm в OEM..."
                stsStripMain.Refresh()
                Dim pkgOem As String() = Directory.GetFiles(oemPath, "*.dsm", SearchOption.AllDirectories)
                lblStatusStrip.Text = "Поиск dsm в EXT..."
                stsStripMain.Refresh()
                'Таблицы PKG-файлов
                Dim sortedListSys As SortedList(Of String, String) = New SortedList(Of String, String)
                Dim sortedListOem As SortedList(Of String, String) = New SortedList(Of String, String)
                Dim sortedListExt As SortedList(Of String, String) = New SortedList(Of String, String)
                ' Duplicate-folder checks run for EXT, then OEM, then SYS, so any duplicate aborts
                ' before a single package from these three is read.
                If Directory.Exists(extPath) Then
                    Dim pkgExt As String() = Directory.GetFiles(extPath, "*.dsm", SearchOption.AllDirectories)
                    For i As Integer = 0 To pkgExt.Length - 1
                        If Not sortedListExt.ContainsKey(Path.GetDirectoryName(pkgExt(i))) Then
                            sortedListExt.Add(Path.GetDirectoryName(pkgExt(i)), pkgExt(i))
                        Else
                            message = "Найдено несколько файлов dsm в папке " & GetRelPath(Path.GetDirectoryName(pkgExt(i)))
                            txtLog.AppendText(vbCrLf & message & vbCrLf)
                            GoTo FinishWithoutDataFolder
                        End If
                    Next
                End If


                For i As Integer = 0 To pkgOem.Length - 1
                    If Not sortedListOem.ContainsKey(Path.GetDirectoryName(pkgOem(i))) Then
                        sortedListOem.Add(Path.GetDirectoryName(pkgOem(i)), pkgOem(i))
                    Else
                        message = "Найдено несколько файлов dsm в папке " & GetRelPath(Path.GetDirectoryName(pkgOem(i)))
                        txtLog.AppendText(vbCrLf & message & vbCrLf)
                        GoTo FinishWithoutDataFolder
                    End If
                Next

                For i As Integer = 0 To pkgSys.Length - 1
                    If Not sortedListSys.ContainsKey(Path.GetDirectoryName(pkgSys(i))) Then
                        sortedListSys.Add(Path.GetDirectoryName(pkgSys(i)), pkgSys(i))
                    Else
                        message = "Найдено несколько файлов dsm в папке " & GetRelPath(Path.GetDirectoryName(pkgSys(i)))
                        txtLog.AppendText(vbCrLf & message & vbCrLf)
                        GoTo FinishWithoutDataFolder
                    End If
                Next
                ' Collects GUID mismatch warnings from SYS, OEM and EXT; they are written to the
                ' log only after a successful load.
                Dim warningOem As String = ""
                'Пробежимся по папкам SYS
                For Each skey As String In sortedListSys.Keys
                    Dim pkgFile As String = sortedListSys(skey)
                    lblStatusStrip.Text = "Чтение " & Path.GetFileName(Path.GetDirectoryName(pkgFile))
                    stsStripMain.Refresh()
                    'для каждого dsm делаем DevicePackage.Read()
                    Dim P As DevicePackage = DevicePackage.Read(pkgFile, RootPath, False)
                    If P.Manifest IsNot Nothing AndAlso P.GuidPackage <> P.Manifest.GuidPackage Then
                        message = "[" & GetRelPath(P.FullPath) & "]" & vbCrLf & "Имя файла " & Path.GetFileName(pkgFile) & " не совпадает с GUID:" & P.Manifest.GuidPackage.ToString & "!" & vbCrLf
                        warningOem &= message
                    End If
                    'Декларируем по LogicalName (предположительно уникальное имя)
                    AllPackages.Add(P.LogicalName, P)
                    'отлаживаем состояние, чтобы прога не висела
                    My.Application.DoEvents()
                Next skey
                'Пробежимся по папкам OEM
                For Each skey As String In sortedListOem.Keys
                    Dim pkgFile As String = sortedListOem(skey)
                    lblStatusStrip.Text = "Чтение " & Path.GetFileName(Path.GetDirectoryName(pkgFile))
                    stsStripMain.Refresh()
                    'для каждого dsm делаем DevicePackage.Read()
                    Dim P As DevicePackage = DevicePackage.Read(pkgFile, RootPath, False)
                    If P.Manifest IsNot Nothing AndAlso P.GuidPackage <> P.Manifest.GuidPackage Then
                        message = "[" & GetRelPath(P.FullPath) & "]" & vbCrLf & "Имя файла " & Path.GetFileName(pkgFile) & " не совпадает с GUID:" & P.Manifest.GuidPackage.ToString & "!" & vbCrLf
                        warningOem &= message
                    End If
                    'Декларируем по LogicalName (предположительно уникальное имя)
                    AllPackages.Add(P.LogicalName, P)
                    'отлаживаем состояние, чтобы прога не висела
                    My.Application.DoEvents()
                Next skey

                'Пробежимся по папкам EXT
                For Each skey As String In sortedListExt.Keys
                    Dim pkgFile As String = sortedListExt(skey)
                    lblStatusStrip.Text = "Чтение " & Path.GetFileName(Path.GetDirectoryName(pkgFile))
                    stsStripMain.Refresh()
                    'для каждого dsm делаем DevicePackage.Read()
                    Dim P As DevicePackage = DevicePackage.Read(pkgFile, RootPath, False)
                    If P.Manifest IsNot Nothing AndAlso P.GuidPackage <> P.Manifest.GuidPackage Then
                        message = "[" & GetRelPath(P.FullPath) & "]" & vbCrLf & "Имя файла " & Path.GetFileName(pkgFile) & " не совпадает с GUID:" & P.Manifest.GuidPackage.ToString & "!" & vbCrLf
                        warningOem &= message
                    End If
                    'Декларируем по LogicalName (предположительно уникальное имя)
                    AllPackages.Add(P.LogicalName, P)
                    'отлаживаем состояние, чтобы прога не висела
                    My.Application.DoEvents()
                Next skey

                lblStatusStrip.Text = ""
                stsStripMain.Refresh()
                'Ищем версию образа OEM
                For Each P As DevicePackage In AllPackages.Values
                    If P.Manifest IsNot Nothing AndAlso P.Manifest.Name.ToUpper = "OS" Then
                        lblDefPkgTreeVersion.Text = P.Manifest.Version.ToString
                    End If
                    For Each PP As DevicePackage In AllPackages.Values
                        'отлаживаем состояние, чтобы прога не висела
                        My.Application.DoEvents()
                        If (P.GuidPackage = PP.GuidPackage) And P IsNot PP Then
                            message = "Пакеты " & GetRelPath(P.FullPath) & " и " & GetRelPath(PP.FullPath) & " содержат файлы dsm c одинаковым именем (" & P.GuidPackage.ToString & ".dsm)"
                            GoTo FinishWithoutDataFolder
                        End If
                    Next
                Next
                ' When several packages have a manifest named "OS", the label shows the last one
                ' enumerated.
                For Each P As DevicePackage In AllPackages.Values
                    If P.Manifest IsNot Nothing AndAlso P.Manifest.Name.ToUpper = "OS" Then
                        lblDefPkgTreeVersion.Text = P.Manifest.Version.ToString
                    End If
                Next
                'Начальные параметры
                Dim cpyDir As String() = Directory.GetDirectories(sysPath, "*", SearchOption.AllDirectories).Where(Function(d) Path.GetFileName(d).ToLower = "phoneredist").ToArray
                ' The CE version is read from the file `<first phoneredist folder>\ril.dll\S000`
                ' under SYS; if it is absent, `ceVersion` stays empty.
                If cpyDir.Length <> 0 Then
                    Dim cpyIni As String = Path.Combine(cpyDir(0), "ril.dll")
                    cpyIni = Path.Combine(cpyIni, "S000")
                    If File.Exists(cpyIni) Then
                        ceVersion = GetMainVersion(cpyIni)
                    End If
                End If

                Dim LangList As New SortedList(Of String, String)

                For Each P As DevicePackage In AllPackages.Values
                    Dim pkgName As String = Path.GetFileName(P.FullPath).ToUpper
                    ' Only folder names of exactly 14 characters count, so the language code is
                    ' always the 4 characters after the prefix: "BASE_LANG_0419" gives key "0419"
                    ' and combo text "Lang 0419".
                    If pkgName.StartsWith("BASE_LANG_") And pkgName.Length = 14 Then
                        Dim pkgLNG As String = pkgName.Substring(10, 4)
                        If Not LangList.ContainsKey(pkgLNG) Then
                            LangList.Add(pkgLNG, "Lang " & pkgLNG)
                        End If
                    End If
                Next

                For Each P As DevicePackage In AllPackages.Values
                    Dim pkgName As String = Path.GetFileName(P.FullPath).ToUpper
                    ' The first package named "BASE_DPI_" plus up to 4 more characters sets
                    ' `DpiString`; for example, "BASE_DPI_192" gives "192".
                    If pkgName.StartsWith("BASE_DPI_") And pkgName.Length <= 13 Then
                        Dim DpiVer As String = pkgName.Substring(9)
                        DpiString = Trim(DpiVer)
                        Exit For
                    End If
                Next

                For Each P As DevicePackage In AllPackages.Values
                    Dim pkgName As String = Path.GetFileName(P.FullPath).ToUpper
                    ' If `DpiString` is empty, this prefix matches any BASE_DPI_ package that
                    ' contains both resolution markers.
                    If pkgName.StartsWith("BASE_DPI_" & DpiString) And pkgName.Contains("_RESH_") And pkgName.Contains("_RESV_") Then
                        ' For "BASE_DPI_192_RESH_480_RESV_640", the remainder "_RESH_480_RESV_640"
                        ' becomes "480_RESV_640", then "480_640", which splits into `ReshString`
                        ' "480" and `ResvString` "640".
                        Dim ReshVver As String = pkgName.Substring(("BASE_DPI_" & DpiString).Length)
                        ReshVver = ReshVver.Replace("_RESH_", "")
                        ReshVver = ReshVver.Replace("_RESV", "")
                        Dim vParts As String() = Split(ReshVver, "_")
                        ' Only the first matching package is examined; if its remainder does not
                        ' split into exactly two parts, both values stay empty.
                        If vParts.Length = 2 Then
                            ReshString = Trim(vParts(0))
                            ResvString = Trim(vParts(1))
                        Else
                            Exit For
                        End If
                        Exit For
                    End If
                Next

                btnPkgTreeLang.Items.Clear()
                ' Items are added in sorted key order, so index 0 always corresponds to
                ' `LangList.Keys(0)` used below.
                btnPkgTreeLang.Enabled = (LangList.Count > 0)

                For iLang As Integer = 0 To LangList.Count - 1
                    btnPkgTreeLang.Items.Add(LangList.Values(iLang))
                Next iLang

                'Настройки
                If ConfigFile = "" Then
                    'конфигурационные файлы
                    If Settings.OsBuilder.SearchDefaultConfig Then
                        ' With no config file passed, the default configuration is read if it
                        ' exists; otherwise the import handler is invoked with no sender.
                        If File.Exists(configDefault) Then
                            ReadConfig(configDefault)
                            lblStatusConfig.Text = "Конфигурация: " & GetRelPath(configDefault)
                            'выставляем путь к текущему конфиг-файлу
                            ConfigCurrentFile = configDefault
                        Else
                            btnPkgTreeConfigImport_Click(Nothing, Nothing)
                        End If
                    End If
                Else
                    'конфигурационные файлы
                    If File.Exists(ConfigFile) Then
                        ReadConfig(ConfigFile)
                        ' The status label uses `ConfigCurrentFile` as it stands after
                        ' `ReadConfig`, and shows nothing if it is empty.
                        If ConfigCurrentFile <> "" Then
                            lblStatusConfig.Text = "Конфигурация: " & GetRelPath(ConfigCurrentFile)
                        End If
                    End If
                End If

                ' Falls back to the first sorted language only when the configuration left
                ' `LangString` empty.
                If btnPkgTreeLang.Items.Count > 0 And LangString = "" Then
                    LangString = LangList.Keys(0)
                    btnPkgTreeLang.SelectedIndex = 0
                End If

                ' With no template path set by this point, the log shows the ROM\xip.bin contents
                ' (only for the uncompressed XIP setting) and the boot.rgu status instead.
                If tplPath = "" Then
                    txtLog.AppendText("Шаблон не найден" & vbCrLf & vbCrLf)

                    If Settings.OsBuilder.UseXipType = OsBuilderEnum.XipType.Uncompressed Then
                        Dim path1 As String = Path.Combine(romPath, "xip.bin")
                        'Instead of creating new, parse current ROM xip.bin to XipClass
                        'create text information about XIP
                        If romPath <> "" AndAlso File.Exists(path1) Then
                            ' The parsed XIP is used only to produce log text and is discarded
                            ' right after.
                            Dim CurrentXipClass As XipClass = XipClass.Read(path1)
                            txtLog.AppendText("XIP (ROM\xip.bin:)" & vbCrLf & vbCrLf & CurrentXipClass.ToText & vbCrLf)
                            CurrentXipClass = Nothing
                        Else
                            txtLog.AppendText("Не найден файл ROM\xip.bin" & vbCrLf & vbCrLf)
                        End If
                    End If
                    If brguPath = "" Then
                        txtLog.AppendText("Не найден файл boot.rgu" & vbCrLf)
                    Else
                        txtLog.AppendText("boot.rgu - " & GetRelPath(brguPath) & vbCrLf)
                    End If
                End If
                If ceVersion <> "" And tplPath = "" Then
                    txtLog.AppendText(vbCrLf & ceVersion & vbCrLf)
                End If

                If ceVersion <> "" Then
                    ' The label gets the part of the version string before its first "(".
                    lblDefPkgTreeCEVersion.Text = ceVersion.Substring(0, ceVersion.IndexOf("("))
                End If

                If buildString <> "" Then
                    txtLog.AppendText(vbCrLf)
                    ' Quotes are stripped from the donor path setting before the build name is
                    ' appended to it.
                    txtLog.AppendText("<DONOR>       : " & Settings.PortEngine.XIPPortDonorPath.Replace("""", "") & "\" & buildString & vbCrLf)
                    txtLog.AppendText("<SYS>         : " & GetRelPath(sysPath) & vbCrLf)
                    txtLog.AppendText("<ROM\xip.bin> : ROM\xip_" & buildString & ".bin" & vbCrLf)
                End If

                txtLog.AppendText(vbCrLf & warningOem & vbCrLf)
                '------------
                RefreshPkgTrees()
                RefreshPkgTreesLang()

                ' Success exit: the UI is re-enabled here, and `Exit Sub` keeps execution out of
                ' the failure block below.
                Enabled = True
                Cursor = Cursors.Default
                CheckValues()
                openingFlag = False
                Exit Sub
            End If
        End If

' Every failed check ends here; after the message, all paths are emptied and the package and
' config collections are set to Nothing, so later code must cope with `AllPackages` being Nothing.
FinishWithoutDataFolder:
        'обвинение на неверно выбраную корневую папку :)
        MessageBox.Show(message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        'Сделать настройки по умолчанию, сделать недоступными пункты меню и battons, очистить _PackageTree
        lblDefPkgTreeVersion.Text = ""
        lblDefPkgTreeCEVersion.Text = ""

        lblLogInfo.Text = ""
        lblStatusStrip.Text = ""
        lblStatusConfig.Text = ""

        RootPath = ""
        sysPath = ""
        sysPathDefault = ""
        romPath = ""
        xipPath = ""
        xipBinPath = ""
        oemPath = ""
        extPath = ""
        metaPath = ""
        brguPath = ""
        tplPath = ""

        AllPackages = Nothing
        ConfigExcludeList = Nothing
        ConfigRecmodList = Nothing

        ' Resets the build selection to index 0, the entry kept when the combo was rebuilt.
        btnPkgTreeBuildNumber.SelectedIndex = 0
        LangString = ""
        DpiString = ""
        ReshString = ""
        ResvString = ""

        buildString = ""

        _pathTPL = ""
        _pathUl = ""
        _pathXipCompr = ""
        _pathXipUncompr = ""
        _pathImgfs = ""
        _pathImgfsOld = ""

        ' The flag is cleared before the form is re-enabled, mirroring the success path.
        openingFlag = False
        Enabled = True
        Cursor = Cursors.Default

        CheckValues()
    End Sub
#End Region

    ''' <summary>
    ''' Returns a template from the top level of Root\ROM: .tpl files win over .payload files.
    ''' Within the chosen kind, the choice is a name ending with `lngID`, then the fixed default
    ''' name ("ROM" for .tpl, "OS.NB" for .payload), then the first file returned. An empty string
    ''' means no ROM folder or no candidate file.
    ''' </summary>
    Private Function GetTemplate(ByVal lngID As String) As String
        'Параметры, пол. из инюса - lngID (ru/en), настройках - папка ROM
        'выходные параметры - шаблон 'ROM.... .tpl/.payload или String.Empty если шаблон не найден

        Dim fl As String = String.Empty

        Dim templateFolderName As String = Path.Combine(RootPath, "ROM")

        'проверяем существование Path
        If Directory.Exists(templateFolderName) = False Then
            ' A missing ROM folder yields "" rather than an exception from `GetFiles`.
            Return ""
        End If

        'Поиск файла шаблона 
        Dim flsTPL As String() = Directory.GetFiles(templateFolderName, "*.tpl", SearchOption.TopDirectoryOnly)

        ' Payload files are considered only when the ROM folder has no .tpl file at all.
        If flsTPL.Length = 0 Then
            Dim flsPayload As String() = Directory.GetFiles(templateFolderName, "*.payload", SearchOption.TopDirectoryOnly)

            If flsPayload.Length = 0 Then
                Return ""
            End If

            'Искать в файлах по шаблону *.lngID.payload
            Dim fName As String
            Dim fPath As String
            For Each fPath In flsPayload
                fName = Path.GetFileNameWithoutExtension(fPath).ToUpper
                ' Names are upper-cased before comparison, so `lngID` must be upper case to match;
                ' "ROM.RU.payload" becomes "ROM.RU", which ends with "RU". An empty `lngID`
                ' matches the first file.
                If fName.EndsWith(lngID) Then
                    Return fPath
                End If
            Next
            Dim fPathROM As String
            'Искать в файле OS.NB.payload
            For Each fPath In flsPayload
                fPathROM = Path.GetFileNameWithoutExtension(fPath).ToUpper
                If fPathROM = "OS.NB" Then
                    Return fPath
                End If
            Next
            ' Falls back to the first file `GetFiles` returned, whose order is not guaranteed to
            ' be sorted.
            Return flsPayload(0)
        End If
        'Искать в файлах по шаблону *.lngID.tpl
        Dim fName2 As String
        Dim fPath2 As String
        For Each fPath2 In flsTPL
            fName2 = Path.GetFileNameWithoutExtension(fPath2).ToUpper
            ' Same rule as for payloads: "ROM.RU.tpl" gives "ROM.RU" and matches `lngID` "RU".
            If fName2.EndsWith(lngID) Then
                Return fPath2
            End If
        Next
        Dim fName3 As String
        Dim fPath3 As String
        'Искать в файле ROM.tpl
        For Each fPath3 In flsTPL
            fName3 = Path.GetFileNameWithoutExtension(fPath3).ToUpper
            ' "ROM.tpl" is the default template when no language-specific one is found.
            If fName3 = "ROM" Then
                Return fPath3
            End If
        Next
        Return flsTPL(0)
    End Function
End Class
