''' <summary>
''' Ports an XIP partition image. It collects packages into a temporary working folder, either
''' copied from a ROM\XIP folder or dumped from the old XIP binary with the MSXIPKERNEL packages
''' optionally replaced from a donor, and prunes them according to the INI settings. It then rebases
''' relocatable modules into new virtual slots, lays out every section, file, TOC entry and header
''' in physical space and RAM, and writes a new XIP binary. The caller sets the public properties
''' before showing the form, and the Shown handler runs PrepareXip, GetModules and RebaseLibs in
''' that order, followed by the physical layout, the RAM layout and the write. Those steps share
''' state through dsmGuidList, lowMlist/highMlist and the headers xipHDR/partHDR. FormClosing clears
''' isWorking to cancel between steps, and errResult decides the DialogResult when the form closes.
''' </summary>
Public Class frm_portXip
    ' Переменные, которые должны быть определены до вызова формы
    Public Property xipOldPath As String
    ''' <summary>
    ''' Depending on xipBuildRomXip and xipDonorBin, this is a ROM\XIP folder, a donor binary or a
    ''' donor folder; an empty value in the donor-folder case means no kernel packages are replaced.
    ''' </summary>
    Public Property xipDonorPath As String
    Public Property xipDonorBin As Boolean ' Папка-донор это файл или папка
    Public Property xipBuildRomXip As Boolean ' Собирать сборку из ROM\XIP
    ''' <summary>
    ''' When True, a successful port closes the form automatically, either at once or after the
    ''' TimerXIP countdown.
    ''' </summary>
    Public Property xipAutoPort As Boolean = False ' Признак режима AutoPort

    ''' <summary>
    ''' Working root for every temporary file; set it through tmpPath so that _rootPath is derived
    ''' as well.
    ''' </summary>
    Private _tempPath As String
    Private _tempXipPath As String ' [рабочая папка]\XIP
    Private _tempXipOutPath As String ' [рабочая папка]\XIP\OUT
    Private _brguOEMXipKernelPath As String ' Путь к файлу boot.rgu пакета OEMXIPKERNEL модификации ROM-XIP
    ''' <summary>
    ''' Language code passed to SetBootRguLang; an empty string skips the language change even when
    ''' the setting asks for it.
    ''' </summary>
    Private _brguLanguage As String = ""
    ''' <summary>
    ''' Used as the current directory after the run and for log output; the OEM boot.rgu path is
    ''' shortened with Substring(_rootPath.Length + 1), which requires that path to start with
    ''' _rootPath plus a separator.
    ''' </summary>
    Private _rootPath As String = "" ' Путь к папке WinCE_OSbuilder

    ''' <summary>
    ''' Modules that RebaseLibs places in 64 KB slots of the RW space; filled by GetModules.
    ''' </summary>
    Private lowMlist As New List(Of PEmoduleImage)
    ''' <summary>
    ''' Modules that RebaseLibs places in 4 KB-aligned slots between &amp;H2020000 and
    ''' &amp;H4000000; filled by GetModules.
    ''' </summary>
    Private highMlist As New List(Of PEmoduleImage)
    ''' <summary>
    ''' Package GUIDs in processing order, with kernel packages first; GetModules walks them in this
    ''' order, so the first package listing a module decides whether it is low or high.
    ''' </summary>
    Private dsmGuidList As New List(Of Guid)
    ''' <summary>
    ''' Longest module name seen plus 2, used as the padding width of log columns; non-relocatable
    ''' modules count too.
    ''' </summary>
    Private mNameMax As Integer = 0
    Private mFileMax As Integer = 0
    ''' <summary>
    ''' Partition header read from parthdr.bin; its RomHdrAddr and RomHdrOffset are rewritten during
    ''' the physical layout.
    ''' </summary>
    Private partHDR As PartHeaderClass
    ''' <summary>
    ''' ROM header read from romhdr.bin; RebaseLibs changes dllFirst, and the later layout steps
    ''' change physLast, RAMStart, RAMFree, modules, files and the copy-entry fields.
    ''' </summary>
    Private xipHDR As RomHeaderClass
    ''' <summary>
    ''' True while the Shown pipeline runs; FormClosing sets it False when the user confirms a stop,
    ''' and the pipeline checks it after each major step and in the rebase loops.
    ''' </summary>
    Private isWorking As Boolean = False
    ''' <summary>
    ''' Seconds remaining in the auto-close countdown; decremented by timerMain_Tick.
    ''' </summary>
    Private timerCount As Integer = 0
    ''' <summary>
    ''' Message of the failed step; FormClosing maps a non-empty value to Abort, except the
    ''' cancellation text, which maps to Cancel.
    ''' </summary>
    Private errResult As String = ""
    ''' <summary>
    ''' Prefix of every "not enough physical space" message; the module, section or item name is
    ''' appended to it.
    ''' </summary>
    Private errNotEnoughPhys As Object = "Не хватает места в физ. пространстве - "

    ' Путь к файлу boot.rgu пакета OEMXIPKERNEL модификации ROM-XIP
    Public Property xipRomXipOEMXIPKernelBootRguPath As String
        Get
            ' Used only when XIPPortBuildBootHVFromOEMXIPKernelBootRgu is on; the file must then
            ' exist or the boot.hv build fails.
            Return _brguOEMXipKernelPath
        End Get
        Set(ByVal value As String)
            _brguOEMXipKernelPath = value
        End Set
    End Property

    ' Файл boot_oem.rgu донора
    Public Property xipBootRguLang As String
        Get
            Return _brguLanguage
        End Get
        Set(ByVal value As String)
            _brguLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this property also sets _rootPath to the parent folder, e.g. "C:\Builder\TEMP" gives
    ''' "C:\Builder".
    ''' </summary>
    Public Property tmpPath As String
        Get
            Return _tempPath
        End Get
        Set(ByVal value As String)
            _tempPath = value
            _rootPath = IO.Path.GetDirectoryName(_tempPath)
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after the dialog closes to get the failure text.
    ''' </summary>
    Public ReadOnly Property errorResult As String
        Get
            Return errResult
        End Get
    End Property

    ''' <summary>
    ''' Builds the working tree _tempXipPath\OUT, optionally replaces the kernel packages and
    ''' compiles boot.hv, deletes configured packages, modules and files, and rewrites each
    ''' remaining dsm. It then flattens every module folder and file into the OUT root and fills
    ''' dsmGuidList. Each failure jumps to xL3 and is thrown as an Exception, which the caller's
    ''' Catch turns into errResult.
    ''' </summary>
    Private Sub PrepareXip()
        Dim xipDonorTempPath As String = IO.Path.Combine(_tempPath, "XIP-DONOR")
        Dim donorList() As String ' Список файлов dsm пакета-донора
        Dim delDsmList As New List(Of String)
        ' Local message carried to the Throw at xL3; it is separate from the field of the same
        ' name.
        Dim errResult As String = ""
        Dim slModulesStr As SortedList(Of String, String)
        Dim slFilesStr As SortedList(Of String, String)
        Dim oldXip As XipClass
        Dim dsmGuidSL As SortedList(Of String, Guid)

        ' Формирование список файлов TXT и папок модулей, которые надо удалить
        With mdl_SettingsINI.Settings.PortEngine

            If .XIPPortDelBmuinb0 Then delDsmList.Add("bmui.nb0") ' Удалить файл bmui.nb0
            If .XIPPortDelBootMsRgu Then delDsmList.Add("boot_ms.rgu") ' Удалить файл boot_ms.rgu
            If .XIPPortDelBootOemRgu Then delDsmList.Add("boot_oem.rgu") ' Удалить файл boot_oem.rgu
            If .XIPPortDelCachefiltdll Then delDsmList.Add("cachefilt.dll") ' Удалить модуль cachefilt.dll
            If .XIPPortDelDiskcachedll Then delDsmList.Add("diskcache.dll") ' Удалить модуль diskcache.dll
            If .XIPPortDelHddll Then delDsmList.Add("hd.dll") ' Удалить модуль hd.dll
            If .XIPPortDelInitvmmapexe Then delDsmList.Add("initvmmap.exe") ' Удалить модуль initvmmap.exe
            If .XIPPortDelKddll Then delDsmList.Add("kd.dll") ' Удалить модуль kd.dll
            If .XIPPortDelMencfiltdll Then delDsmList.Add("mencfilt.dll") ' Удалить модуль mencfilt.dll
            If .XIPPortDelOsaxst0dll Then delDsmList.Add("osaxst0.dll") ' Удалить модуль osaxst0.dll
            If .XIPPortDelOsaxst1dll Then delDsmList.Add("osaxst1.dll") ' Удалить модуль osaxst1.dll
            If .XIPPortDelZbmuinb0 Then delDsmList.Add("zbmui.nb0") ' Удалить файл zbmui.nb0

            ' User-listed names are lower-cased and added once; the built-in names above are
            ' already lower case, so Contains also catches repeats of them.
            For Each str As String In .XIPPortDelOtherList
                If delDsmList.Contains(str.ToLower) = False Then delDsmList.Add(str.ToLower) ' Список доп. модулей из секции [XIPPORT_MODULES_DELETE_OTHERLIST]
            Next

        End With

        ' Sorting affects only the order of the deletion log; more names are appended later and
        ' the list is sorted again before use.
        delDsmList.Sort() ' Сортируем список

        ' Without a temp folder nothing can be staged, so this is fatal.
        If _tempPath = "" Then
            errResult = "Не задана папка TEMP"
            GoTo xL3
        End If

        If IO.Directory.Exists(_tempPath) = False Then
            IO.Directory.CreateDirectory(_tempPath)
        End If


        ' Any old XIP working folder is removed first, because IO.File.Copy without overwrite
        ' throws when the target already exists.
        _tempXipPath = IO.Path.Combine(_tempPath, "XIP") ' Путь к папке XIP во временной папке
        ' Проверим наличие папки временного файла XIP
        If IO.Directory.Exists(_tempXipPath) Then
            mdl_CommonFunctions.RemoveFolder(_tempXipPath)
        End If
        _tempXipOutPath = IO.Path.Combine(_tempXipPath, "OUT") ' Путь к папке XIP\OUT во временной папке

        My.Application.DoEvents()

        If IO.Directory.Exists(_tempXipPath) = False Then
            IO.Directory.CreateDirectory(_tempXipPath)
        End If

        ' Копирование пакетов из ROM\XIP
        If _xipBuildRomXip Then
            txtWin.AppendText("Копирование пакетов ROM\XIP...")
            Dim dirList() As String ' Массив папок пакетов XIP
            Dim srcFileXIP As String
            My.Application.DoEvents()

            srcFileXIP = IO.Path.Combine(_xipDonorPath, "romhdr.bin")
            If IO.File.Exists(srcFileXIP) = False Then
                errResult = "Не найден файл " & srcFileXIP
                GoTo xL3
            End If
            IO.File.Copy(srcFileXIP, IO.Path.Combine(_tempXipPath, IO.Path.GetFileName(srcFileXIP)))
            My.Application.DoEvents()

            srcFileXIP = IO.Path.Combine(_xipDonorPath, "parthdr.bin")
            If IO.File.Exists(srcFileXIP) = False Then
                errResult = "Не найден файл " & srcFileXIP
                GoTo xL3
            End If
            IO.File.Copy(srcFileXIP, IO.Path.Combine(_tempXipPath, IO.Path.GetFileName(srcFileXIP)))
            My.Application.DoEvents()

            IO.Directory.CreateDirectory(_tempXipOutPath)

            ' Only top-level folders are copied as packages, but the dsm search spans all levels
            ' and serves only as a check that the folder holds at least one manifest.
            dirList = IO.Directory.GetDirectories(_xipDonorPath, "*.*", IO.SearchOption.TopDirectoryOnly)
            My.Application.DoEvents()

            donorList = IO.Directory.GetFiles(_xipDonorPath, "*.dsm", IO.SearchOption.AllDirectories)
            My.Application.DoEvents()

            If dirList.Length = 0 Then
                errResult = "Не найдены пакеты XIP в папке " & _xipDonorPath
                GoTo xL3
            End If

            If donorList.Length = 0 Then
                errResult = "Не найдены файлы dsm в папке " & _xipDonorPath
                GoTo xL3
            End If

            ' Each package folder keeps its name under OUT.
            For i = 0 To dirList.Length - 1
                My.Application.DoEvents()
                My.Computer.FileSystem.CopyDirectory(dirList(i), IO.Path.Combine(_tempXipOutPath, IO.Path.GetFileName(dirList(i))))
            Next

            txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
            My.Application.DoEvents()
        Else

            ' Извлечение пакетов XIP из бинарника
            txtWin.AppendText("Извлечение пакетов XIP...")
            ' Проверим наличие оригинального файла XIP, показанного в таблице StoreManager
            If IO.File.Exists(_xipOldPath) = False Then
                errResult = "Не найден файл " & _xipOldPath
                GoTo xL3
            End If

            oldXip = XipClass.Read(_xipOldPath)
            oldXip.DumpXIP(_tempXipPath, True, True, True)
            oldXip = Nothing
            txtWin.AppendText("Ok" & vbNewLine & vbNewLine)

            ' Leftovers from an earlier donor extraction are removed so the copy or dump below
            ' starts clean.
            If IO.Directory.Exists(xipDonorTempPath) Then mdl_CommonFunctions.RemoveFolder(xipDonorTempPath)

            My.Application.DoEvents()

            ' Если донор - это бинарник
            If _xipDonorBin Then
                txtWin.AppendText("Извлечение пакетов XIP из DONOR\xip.bin...")
                ' Проверим наличие оригинального файла XIP
                If IO.File.Exists(_xipDonorPath) = False Then
                    errResult = "Не найден файл-донор " & _xipDonorPath
                    GoTo xL3
                End If

                IO.Directory.CreateDirectory(xipDonorTempPath)

                oldXip = XipClass.Read(_xipDonorPath)
                oldXip.DumpXIP(xipDonorTempPath, True, True, True)
                oldXip = Nothing
            Else
                ' No donor chosen: kernel replacement is skipped and processing continues at the
                ' boot.hv step, which is not an error.
                If _xipDonorPath = "" Then
                    ' Донор не выбран. Ошибки не было
                    GoTo xL2
                End If

                txtWin.AppendText("Копирование пакетов XIP из папки DONOR...")
                If IO.Directory.Exists(_xipDonorPath) = False Then
                    errResult = "Не найдена папка-донор " & _xipDonorPath
                    GoTo xL3
                End If
                ' A donor folder is copied whole into XIP-DONOR and then processed like a dumped
                ' donor.
                My.Computer.FileSystem.CopyDirectory(_xipDonorPath, xipDonorTempPath)

            End If

            ' Формирование списка файлов dsm пакета-донора
            txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
            My.Application.DoEvents()

            ' Every dsm under the donor folder is a candidate; only the two kernel packages
            ' selected below are used.
            donorList = IO.Directory.GetFiles(xipDonorTempPath, "*.dsm", IO.SearchOption.AllDirectories)
            If donorList.Length = 0 Then
                errResult = "Не найдены файлы dsm донора"
                GoTo xL3
            End If

            ' Обновление пакетов MSXIPKERNEL\ОС
            For i = 0 To donorList.Length - 1
                My.Application.DoEvents()
                Dim pkgDonor As DeviceManifest
                pkgDonor = DeviceManifest.Read(donorList(i))

                ' VB gives And higher precedence than Or, so this reads (MSXIPKERNEL And its
                ' setting) Or (MSXIPKERNELLTK And its setting); with only XIPPortMSXIPKernelLTK
                ' on, a donor MSXIPKERNEL is skipped.
                If pkgDonor.Name.ToUpper = "MSXIPKERNEL" And mdl_SettingsINI.Settings.PortEngine.XIPPortMSXIPKernel = True Or _
                    pkgDonor.Name.ToUpper = "MSXIPKERNELLTK" And mdl_SettingsINI.Settings.PortEngine.XIPPortMSXIPKernelLTK = True Then

                    Dim xipDonorFolder = IO.Path.GetDirectoryName(donorList(i))
                    Dim xipOutFolder As String = IO.Path.Combine(_tempXipOutPath, pkgDonor.Name)

                    ' The donor package can only replace a package with the same name already in
                    ' OUT; otherwise the port stops.
                    If IO.Directory.Exists(xipOutFolder) = False Then
                        errResult = "Отсутствует пакет " & pkgDonor.Name & " в папке " & _tempXipOutPath
                        pkgDonor = Nothing
                        GoTo xL3
                    End If


                    ' The old package folder is emptied and recreated so that nothing of the old
                    ' version survives the copy.
                    mdl_CommonFunctions.RemoveFolder(xipOutFolder)
                    IO.Directory.CreateDirectory(xipOutFolder)

                    For Each entry As ManifestFileEntry In pkgDonor.Files
                        My.Application.DoEvents()
                        ' Entries with bit &H20000000 set are copied as directories and the others
                        ' as single files; missing donor items are only logged and do not stop the
                        ' run.
                        If (entry.Flags And &H20000000) <> 0 Then
                            If IO.Directory.Exists(IO.Path.Combine(xipDonorFolder, entry.Name)) Then
                                My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(xipDonorFolder, entry.Name), IO.Path.Combine(xipOutFolder, entry.Name))
                            Else
                                txtWin.AppendText("Донор (" & pkgDonor.Name & "): отсутствует модуль " & entry.Name & vbNewLine)
                            End If
                        Else
                            If IO.File.Exists(IO.Path.Combine(xipDonorFolder, entry.Name)) Then
                                IO.File.Copy(IO.Path.Combine(xipDonorFolder, entry.Name), IO.Path.Combine(xipOutFolder, entry.Name))
                            Else
                                txtWin.AppendText("Донор (" & pkgDonor.Name & "): отсутствует файл " & entry.Name & vbNewLine)
                            End If
                        End If

                    Next

                    ' The donor dsm itself is copied into the package folder under its own file
                    ' name.
                    IO.File.Copy(donorList(i), IO.Path.Combine(xipOutFolder, IO.Path.GetFileName(donorList(i))))

                End If

                pkgDonor = Nothing
            Next

            ' The donor staging folder is no longer needed once the kernel packages are replaced.
            mdl_CommonFunctions.RemoveFolder(xipDonorTempPath)

        End If
' Reached after either source mode, including the no-donor case.
xL2:
        txtWin.AppendText(vbNewLine)
        My.Application.DoEvents()

        ' Сборка boot.hv
        If mdl_SettingsINI.Settings.PortEngine.XIPPortBuildBootHV Then
            Dim xipBrguPath As String = ""
            Dim xipBrguGuiPath As String = ""
            Dim xipBootHvPath As String = ""
            Dim xipBootHvGuiPath As String = ""
            Dim xipLogPath As String = IO.Path.Combine(_tempXipPath, "log.txt") ' Путь к файлу log.txt
            Dim rguPaths() As String
            Dim actionText As String
            Dim execResult As Int32

            ' Exactly one boot.rgu must exist across all OUT packages; zero or several make the
            ' target ambiguous, so either case is fatal.
            rguPaths = IO.Directory.GetFiles(_tempXipOutPath, "boot.rgu", IO.SearchOption.AllDirectories)
            If rguPaths.Length = 0 Then
                errResult = "Не найден файл boot.rgu. Сборка boot.hv невозможна"
                GoTo xL3
            End If
            If rguPaths.Length > 1 Then
                errResult = "Обнаружено больше одного файла boot.rgu. Сборка boot.hv невозможна"
                GoTo xL3
            End If

            xipBrguPath = rguPaths(0)
            ' The compiled hive is placed next to the boot.rgu it came from.
            xipBootHvPath = IO.Path.Combine(IO.Path.GetDirectoryName(xipBrguPath), "boot.hv")

            ' Working copies in _tempXipPath, the folder in which rgucomp runs below.
            xipBrguGuiPath = IO.Path.Combine(_tempXipPath, IO.Path.GetFileName(xipBrguPath))
            xipBootHvGuiPath = IO.Path.Combine(_tempXipPath, IO.Path.GetFileName(xipBootHvPath))

            ' Список файлов boot.hv, которые остались в папке OUT
            Dim xBootPathList() As String

            ' Snapshot taken before compiling; these older hives are deleted only after rgucomp
            ' succeeds, so a failed build leaves them untouched.
            xBootPathList = IO.Directory.GetFiles(_tempXipOutPath, "boot.hv", IO.SearchOption.AllDirectories)

            ' Если используется файл из пакета OEMXIPkernel
            If mdl_SettingsINI.Settings.PortEngine.XIPPortBuildBootHVFromOEMXIPKernelBootRgu Then
                ' With this option, boot.rgu from the configured OEMXIPKERNEL file replaces the
                ' package's boot.rgu.
                If _brguOEMXipKernelPath = "" OrElse IO.File.Exists(_brguOEMXipKernelPath) = False Then
                    errResult = "Не найден файл " & _brguOEMXipKernelPath & ". Сборка boot.hv невозможна"
                    GoTo xL3
                End If
                ' The original attributes are saved, the file is replaced, attributes are reset to
                ' Normal and then the saved ones are restored, so the new copy ends up with the
                ' old file's attributes.
                Dim bat As IO.FileAttributes = IO.File.GetAttributes(xipBrguPath)
                mdl_CommonFunctions.RemoveFile(xipBrguPath)
                IO.File.Copy(_brguOEMXipKernelPath, xipBrguPath)
                IO.File.SetAttributes(xipBrguPath, IO.FileAttributes.Normal)
                IO.File.SetAttributes(xipBrguPath, bat)

                txtWin.AppendText(_brguOEMXipKernelPath.Substring(_rootPath.Length + 1) & " -> <New Xip>\boot.rgu" & vbNewLine & vbNewLine)

            End If
            actionText = "Сборка boot.hv"

            ' The language edit reads the package boot.rgu and writes the result to the working
            ' copy, which is then copied back into the package; without the edit, the package file
            ' is simply copied to the working folder. Either way rgucomp finds boot.rgu in
            ' _tempXipPath.
            If mdl_SettingsINI.Settings.PortEngine.XIPPortBuildBootHVChangeLang = True And _brguLanguage <> "" Then
                ' Смена языка в boot.hv  
                mdl_CommonFunctions.SetBootRguLang(_brguLanguage, xipBrguPath, xipBrguGuiPath)

                Dim bat As IO.FileAttributes = IO.File.GetAttributes(xipBrguPath)
                mdl_CommonFunctions.RemoveFile(xipBrguPath)
                IO.File.Copy(xipBrguGuiPath, xipBrguPath)
                IO.File.SetAttributes(xipBrguPath, IO.FileAttributes.Normal)
                IO.File.SetAttributes(xipBrguPath, bat)

                actionText &= " (SysLang -> " & _brguLanguage & "; CurLang -> " & _brguLanguage & ")"
            Else
                IO.File.Copy(xipBrguPath, xipBrguGuiPath)
            End If
            actionText &= "..."

            ' rgucomp.exe and its dll are extracted from resources into the tools folder on every
            ' run, so the tools need not be installed.
            Dim pathToRguComp As String = frm_osBuilder.ToolsFolderPath

            txtWin.AppendText(actionText)
            mdl_CommonFunctions.ExtractResource(My.Resources.rgucomp_u, "rgucomp.exe", pathToRguComp)
            mdl_CommonFunctions.ExtractResource(My.Resources.cereg400, "cereg400.dll", pathToRguComp)

            ' rgucomp runs with "-b" in _tempXipPath and logs to log.txt; any non-zero exit code
            ' aborts. The copy below expects boot.hv in that folder afterwards.
            execResult = mdl_CommonFunctions.Execute(IO.Path.Combine(pathToRguComp, "rgucomp.exe"), "-b", _tempXipPath, True, "log.txt")
            If execResult <> 0 Then
                errResult = "Ошибка при сборке boot.hv"
                txtWin.AppendText(errResult & vbNewLine)
                GoTo xL3
            End If

            ' Если сборка прошло успешно, нужно удалить отредактированные файлы boot.hv
            For i = 0 To xBootPathList.Length - 1
                If IO.File.Exists(xBootPathList(i)) Then mdl_CommonFunctions.RemoveFile(xBootPathList(i))
            Next

            ' Копируем новый boot.hv
            IO.File.Copy(xipBootHvGuiPath, xipBootHvPath)
            ' The new hive is marked hidden, system and read-only.
            IO.File.SetAttributes(xipBootHvPath, IO.FileAttributes.Hidden Or IO.FileAttributes.System Or IO.FileAttributes.ReadOnly)

            ' The working copies and the rgucomp log are removed so they do not stay in
            ' _tempXipPath.
            If IO.File.Exists(xipBrguGuiPath) Then mdl_CommonFunctions.RemoveFile(xipBrguGuiPath)
            If IO.File.Exists(xipBootHvGuiPath) Then mdl_CommonFunctions.RemoveFile(xipBootHvGuiPath)
            If IO.File.Exists(xipLogPath) Then mdl_CommonFunctions.RemoveFile(xipLogPath)

            txtWin.AppendText("Ok" & vbNewLine & vbNewLine)

        End If

        ' Удаление пакетов 
        Dim xipPkgPathList() As String ' Массив папок пакетов XIP
        ' Taken again below after deletions, because later loops must not visit removed folders.
        xipPkgPathList = IO.Directory.GetDirectories(_tempXipOutPath, "*.*", IO.SearchOption.TopDirectoryOnly)

        If mdl_SettingsINI.Settings.PortEngine.XIPPortDelPkgList.Count > 0 Then

            For i = 0 To xipPkgPathList.Length - 1
                Dim tmpStr As String = IO.Path.GetFileName(xipPkgPathList(i)).ToLower
                ' Folder names are lower-cased before lookup, so entries in XIPPortDelPkgList
                ' match only if they are lower case too.
                If mdl_SettingsINI.Settings.PortEngine.XIPPortDelPkgList.Contains(tmpStr) Then
                    txtWin.AppendText(("Удаление пакета " & IO.Path.GetFileName(xipPkgPathList(i))).PadRight(42))
                    mdl_CommonFunctions.RemoveFolder(xipPkgPathList(i))
                    txtWin.AppendText("Ok" & vbNewLine)
                End If
            Next

            xipPkgPathList = IO.Directory.GetDirectories(_tempXipOutPath, "*.*", IO.SearchOption.TopDirectoryOnly)
            txtWin.AppendText(vbNewLine)
        End If

        ' Формирование сортированных списков файлов TXT и папок модулей
        slModulesStr = New SortedList(Of String, String)
        slFilesStr = New SortedList(Of String, String)

        For i = 0 To xipPkgPathList.Length - 1
            My.Application.DoEvents()

            ' The names are crossed over: moduleList receives the files of the package and
            ' fileList its subfolders, i.e. the module folders.
            Dim moduleList() As String = IO.Directory.GetFiles(xipPkgPathList(i), "*.*", IO.SearchOption.TopDirectoryOnly)
            My.Application.DoEvents()

            Dim fileList() As String = IO.Directory.GetDirectories(xipPkgPathList(i), "*.*", IO.SearchOption.TopDirectoryOnly)

            For j = 0 To fileList.Length - 1
                If mdl_SettingsINI.Settings.PortEngine.XIPPortCeComprDllReplace Then
                    ' Optional swap of the cecompr.dll module folder for a configured folder.
                    If IO.Path.GetFileName(IO.Path.GetFileName(fileList(j))).ToLower = "cecompr.dll" Then
                        Dim readPathSrc As String
                        readPathSrc = mdl_SettingsINI.Settings.PortEngine.XIPPortCeComprDllPath
                        readPathSrc = readPathSrc.Replace(Chr(34), "")
                        ' Quotes are stripped and a leading "." is relative to RootFolderPath,
                        ' e.g. ".\Tools\cecompr.dll" becomes RootFolderPath &
                        ' "\Tools\cecompr.dll"; the result must be an existing directory.
                        If readPathSrc.StartsWith(".") Then readPathSrc = frm_osBuilder.RootFolderPath & readPathSrc.Substring(1)
                        If IO.Directory.Exists(readPathSrc) = False Then
                            errResult = "Не найден модуль " & readPathSrc
                            GoTo xL3
                        End If

                        txtWin.AppendText("Замена cecompr.dll...")
                        mdl_CommonFunctions.RemoveFolder(fileList(j))
                        My.Computer.FileSystem.CopyDirectory(readPathSrc, fileList(j), True)
                        txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
                    End If
                End If

                ' A module folder such as "x.dll" with a sibling "x.dll.txt" gets that txt queued
                ' for deletion.
                Dim strTxt As String = fileList(j) & ".txt" ' Файл txt
                If IO.File.Exists(strTxt) Then delDsmList.Add(IO.Path.GetFileName(strTxt).ToLower)
                slModulesStr.Add(IO.Path.GetFileName(fileList(j)).ToLower, fileList(j))
            Next

            For j = 0 To moduleList.Length - 1
                slFilesStr.Add(IO.Path.GetFileName(moduleList(j)).ToLower, moduleList(j))

                ' Если надо удалить неиспользуемые файлы RGU
                If mdl_SettingsINI.Settings.PortEngine.XIPPortDelRGU Then

                    ' Every other rgu file is queued for deletion; Continue For only skips the
                    ' imageinfo check, which could not match these two .rgu names anyway.
                    If moduleList(j).ToLower.EndsWith(".rgu") Then
                        Dim xstr As String = IO.Path.GetFileName(moduleList(j).ToLower)
                        If xstr = "boot_ms.rgu" Then Continue For
                        If xstr = "boot_oem.rgu" Then Continue For
                        delDsmList.Add(xstr)
                    End If
                End If

                ' Список файлов imageinfo.txt
                If moduleList(j).ToLower.EndsWith(".imageinfo.txt") Then delDsmList.Add(IO.Path.GetFileName(moduleList(j).ToLower))

            Next
        Next

        ' The list may hold a name twice; the second pass finds the key already removed and does
        ' nothing.
        delDsmList.Sort() ' Сортируем список
        My.Application.DoEvents()

        For Each name As String In delDsmList

            My.Application.DoEvents()

            ' One name can remove both a module folder and a file, since it is checked against
            ' both maps.
            If slModulesStr.ContainsKey(name.ToLower) Then
                txtWin.AppendText("Удаление модуля " & name.ToLower.PadRight(42))
                mdl_CommonFunctions.RemoveFolder(slModulesStr(name.ToLower))
                slModulesStr.Remove(name.ToLower)
                txtWin.AppendText("Ok" & vbNewLine)
            End If

            If slFilesStr.ContainsKey(name.ToLower) Then
                txtWin.AppendText("Удаление файла  " & name.ToLower.PadRight(42))
                mdl_CommonFunctions.RemoveFile(slFilesStr(name.ToLower))
                slFilesStr.Remove(name.ToLower)
                txtWin.AppendText("Ok" & vbNewLine)
            End If

        Next

        ' Формирование списка GUID
        dsmGuidSL = New SortedList(Of String, Guid)

        For Each dsmFile In slFilesStr.Values
            My.Application.DoEvents()

            ' Each remaining dsm is read, its file list is synced with the folder contents, its
            ' files get the attributes set by SetFileAttribSH, and it is written back with its
            ' attributes cleared for the write and restored afterwards.
            If dsmFile.ToLower.EndsWith(".dsm") AndAlso IO.File.Exists(dsmFile) Then
                Dim fAttrib As IO.FileAttributes
                Dim pkgDsm As DeviceManifest

                ' Перезапись файла dsm
                fAttrib = IO.File.GetAttributes(dsmFile)

                pkgDsm = DeviceManifest.Read(dsmFile)
                dsmGuidSL.Add(pkgDsm.Name.ToUpper, pkgDsm.GuidPackage)

                pkgDsm.SyncFileEntryList(IO.Path.GetDirectoryName(dsmFile), New ArrayList)
                pkgDsm.SetFileAttribSH(IO.Path.GetDirectoryName(dsmFile))
                IO.File.SetAttributes(dsmFile, IO.FileAttributes.Normal)

                pkgDsm.Write(IO.Path.GetDirectoryName(dsmFile), IO.Path.GetFileName(dsmFile))
                IO.File.SetAttributes(dsmFile, fAttrib)

                pkgDsm = Nothing

            End If

        Next

        ' Module folders and files are moved up into the OUT root; their names are unique because
        ' they were SortedList keys.
        For Each folder In slModulesStr.Values
            My.Application.DoEvents()
            My.Computer.FileSystem.MoveDirectory(folder, IO.Path.Combine(_tempXipOutPath, IO.Path.GetFileName(folder)))
        Next

        For Each filePath In slFilesStr.Values
            My.Application.DoEvents()
            IO.File.Move(filePath, IO.Path.Combine(_tempXipOutPath, IO.Path.GetFileName(filePath)))
        Next

        ' Удаляем ранее скопированные пакеты
        For i = 0 To xipPkgPathList.Length - 1
            My.Application.DoEvents()
            mdl_CommonFunctions.RemoveFolder(xipPkgPathList(i))
        Next

        ' Формирование списка файлов dsm пакетов XIP
        For Each gstr In dsmGuidSL.Keys
            If gstr = "MSXIPKERNEL" Or gstr = "MSXIPKERNELLTK" Or gstr = "OEMXIPKERNEL" Then dsmGuidList.Add(dsmGuidSL(gstr))
        Next

        For Each g In dsmGuidSL.Values
            If dsmGuidList.Contains(g) = False Then dsmGuidList.Add(g)
        Next
        dsmGuidSL = Nothing

        txtWin.AppendText(vbNewLine)
        Exit Sub

xL3:
        ' Every failure in PrepareXip ends here as an exception carrying the message.
        Throw New Exception(errResult)
    End Sub

    ''' <summary>
    ''' Reads each module folder in OUT (each one holds an imageinfo.bin) and keeps only relocatable
    ''' modules. The dsm manifests in dsmGuidList order then decide which modules are low, high or
    ''' left unrebased, and modules named in no manifest are classified by settings.
    ''' </summary>
    Private Sub GetModules()
        Dim mList() As String = IO.Directory.GetFiles(_tempXipOutPath, "imageinfo.bin", IO.SearchOption.AllDirectories)
        Dim pList As New SortedList(Of String, PEmoduleImage)

        For i As Int32 = 0 To mList.Length - 1
            My.Application.DoEvents()

            Dim modulePath As String = IO.Path.GetDirectoryName(mList(i))
            Dim moduleName As String = IO.Path.GetFileName(modulePath)
            Dim mPkg As PEmoduleImage

            Try
                ' A read failure is rethrown with the module name so the error dialog can say
                ' which module is damaged.
                mPkg = PEmoduleImage.Read(modulePath, True, False)
            Catch ex As Exception
                mPkg = Nothing
                Throw New Exception("Ошибка при чтении данных модуля " & IO.Path.GetFileName(modulePath) & ". Возможно модуль повреждён." & vbNewLine & ex.Message)
            End Try
            If mPkg.Name.Length > mNameMax Then mNameMax = mPkg.Name.Length
            ' Non-relocatable modules are dropped here and never rebased, though their name length
            ' was already counted.
            If mPkg.CanBeRelocated(False) = False Then
                mPkg = Nothing
                Continue For
            End If

            pList.Add(mPkg.Name.ToLower, mPkg)
            mPkg = Nothing

        Next

        mNameMax += 2

        For Each g In dsmGuidList
            My.Application.DoEvents()
            Dim PkgDsm As DeviceManifest = Nothing
            ' Manifests are expected in the OUT root as "<GUID>.dsm"; Guid.ToString gives the
            ' hyphenated form without braces, and a missing file is skipped.
            Dim xdsm As String = IO.Path.Combine(_tempXipOutPath, g.ToString & ".dsm")

            If IO.File.Exists(xdsm) = False Then Continue For
            PkgDsm = DeviceManifest.Read(xdsm)

            For Each xE As ManifestFileEntry In PkgDsm.Files
                ' Only entries with bit &H20000000 set are considered as modules.
                If (xE.Flags And &H20000000) = 0 Then Continue For
                My.Application.DoEvents()
                If pList.ContainsKey(xE.Name.ToLower) = False Then Continue For
                ' Modules with flag &H20 or a virtual base at or above &H80000000 are left where
                ' they are; the others go to the low list when bit &H100 is set, or to the high
                ' list otherwise.
                If Not ((xE.Flags And &H20) <> 0 Or pList(xE.Name.ToLower).e32_rom.e32_vbase >= &H80000000L) Then
                    If (xE.Flags And &H100) <> 0 Then ' Low module
                        lowMlist.Add(pList(xE.Name.ToLower))
                    Else
                        highMlist.Add(pList(xE.Name.ToLower))
                    End If
                End If
                ' Each listed module leaves pList, so a later package cannot reclassify it and the
                ' leftover pass below does not see it.
                pList.Remove(xE.Name.ToLower)
            Next

            PkgDsm = Nothing

        Next

        If pList.Count > 0 Then
            For Each xE In pList.Values
                ' VB precedence makes this (IsLow And Not SplitLowModules) Or listed in LModules;
                ' e.g. a low module with SplitLowModules = True that is not in LModules goes to
                ' the high list.
                If xE.IsLow And mdl_SettingsINI.Settings.RelocEngine.SplitLowModules = False Or mdl_SettingsINI.Settings.RelocEngine.LModules.Contains(xE.Name.ToLower) Then
                    lowMlist.Add(xE)
                Else
                    highMlist.Add(xE)
                End If
            Next
        End If

        pList = Nothing

    End Sub

    ''' <summary>
    ''' Assigns new virtual addresses: high modules get 4 KB-aligned code slots in
    ''' &amp;H2020000–&amp;H4000000 plus RW data from the RW space, and low modules get 64 KB slots
    ''' in the RW space. Each module is rewritten, and xipHDR.dllFirst is derived from the RW space
    ''' bounds before and after the low modules.
    ''' </summary>
    Private Sub RebaseLibs()

        Dim modBase32 As UInt32
        Dim cnt As Integer = 0
        Dim newMsg As String
        Dim firstX, lastX As UInt32

        ' Распределение RW и REL-секций
        Dim rwMemSpace As New MemorySpaceClass(&H60000UI, xipHDR.dllLast, True)
        Dim memSpace As New MemorySpaceClass(&H2020000, &H4000000, True)

        ' Переадресация модулей
        For i As Int32 = 0 To highMlist.Count - 1

            If isWorking = False Then
                Me.Close()
                Exit Sub
            End If

            My.Application.DoEvents()

            Dim pkg As PEmoduleImage = highMlist(i)
            ' Code slot size is vsize rounded up to 4 KB, e.g. &H2345 becomes &H3000.
            Dim sizeModule32 As UInt32 = RoundAddr(pkg.e32_rom.e32_vsize, &H1000UI, True)

            modBase32 = memSpace.GetSpace(sizeModule32, &H1000UI, 0)
            ' GetSpace returns 0 when nothing fits, which aborts the port.
            If modBase32 = 0 Then
                newMsg = "Не хватает места для модуля " & pkg.Name
                pkg = Nothing
                GoTo xL1
            End If
            Dim memItem = New MemItemClass(modBase32, sizeModule32, MemObjectEnum.MODULESpace, pkg.Name)
            memSpace.AddObject(modBase32, sizeModule32, memItem)

            Dim rwMsg As String = ""
            Dim rwBase32 As UInt32

            If pkg.HasRWSections = True Then
                ' The RW block is DllSize bytes, 4 KB aligned, taken from the RW space.
                Dim rwSize32 As UInt32 = pkg.DllSize
                rwBase32 = rwMemSpace.GetSpace(rwSize32, &H1000UI, 0)
                Dim memItemRW = New MemItemClass(rwBase32, rwSize32, MemObjectEnum.RWSpace, pkg.Name)
                rwMemSpace.AddObject(rwBase32, rwSize32, memItemRW)

                rwMsg = " D=" & HexSTR(rwBase32, 8, False) & " L=" & HexSTR(pkg.DllSize, 8, False)
            End If

            Try
                ' Rebase receives the RW base and the code base; Write("", False) saves the
                ' rebased module back to its folder, where the physical layout later reads it
                ' again.
                pkg.Rebase(rwBase32, modBase32, mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections, False, &H2000000UI)
                pkg.Write("", False)
            Catch ex As Exception
                newMsg = "Ошибка при переадресации модуля " & pkg.Name & ". Возможно модуль повреждён."
                pkg = Nothing
                GoTo xL1
            End Try

            cnt += 1

            My.Application.DoEvents()
            newMsg = cnt.ToString.PadLeft(4) & " " & pkg.Name.PadRight(mNameMax) & "V=" & _
                HexSTR(pkg.e32_rom.e32_vbase, 8, False) & " L=" & HexSTR(pkg.e32_rom.e32_vsize, 8, False)

            If rwMsg <> "" Then newMsg &= rwMsg

            txtWin.AppendText(newMsg & vbNewLine)
            pkg = Nothing
        Next

        ' The lower edge after the high modules is truncated down to 64 KB, e.g. &H01F8A000
        ' becomes &H01F80000; it becomes the floor for the low modules and is saved as firstX.
        rwMemSpace.AddrMin = CUInt(rwMemSpace.BoundLo And &HFFFFFFFFFFFF0000UL)
        firstX = rwMemSpace.AddrMin

        ' Перемещение и переадресация low-модулей
        For i As Int32 = 0 To lowMlist.Count - 1

            If isWorking = False Then
                Me.Close()
                Exit Sub
            End If

            My.Application.DoEvents()

            Dim pkg As PEmoduleImage = lowMlist(i)
            ' Low modules take whole 64 KB units, e.g. vsize &H12345 becomes &H20000.
            Dim sizeModule64k As UInt32 = RoundAddr(pkg.e32_rom.e32_vsize, &H10000UI, True)
            Dim addrModule As UInt32

            addrModule = rwMemSpace.GetSpace(sizeModule64k, &H10000UI, 0)
            Dim memItem = New MemItemClass(addrModule, sizeModule64k, MemObjectEnum.MODULESpace, pkg.Name)
            rwMemSpace.AddObject(addrModule, sizeModule64k, memItem)

            Try
                ' Code and data bases are the same address; the RelocEngine.StripeRelocSection
                ' setting controls reloc stripping here.
                pkg.Rebase(addrModule, addrModule, mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection, False, &H2000000UI)
                pkg.Write("", False)
            Catch ex As Exception
                newMsg = "Ошибка при переадресации модуля " & pkg.Name & ". Возможно модуль повреждён."
                pkg = Nothing
                GoTo xL1
            End Try

            cnt += 1

            My.Application.DoEvents()
            newMsg = cnt.ToString.PadLeft(4) & " " & pkg.Name.PadRight(mNameMax) & "V=" & _
                HexSTR(pkg.e32_rom.e32_vbase, 8, False) & " L=" & HexSTR(pkg.e32_rom.e32_vsize, 8, False)

            txtWin.AppendText(newMsg & vbNewLine)
            pkg = Nothing
        Next

        ' The lower edge after the low modules, truncated to 64 KB; unless XIPPortRemoveDllGap is
        ' set, 256 KB (&H40000) more is left below it.
        lastX = CUInt(rwMemSpace.BoundLo And &HFFFFFFFFFFFF0000UL)
        If mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveDllGap = False Then lastX -= &H40000

        ' The high half holds lastX and the low half holds the top 16 bits of firstX, e.g. lastX
        ' &H01E00000 and firstX &H01F80000 give &H01E001F8; lastX already has zero low bits from
        ' the mask.
        xipHDR.dllFirst = lastX Or (firstX >> 16 And &HFFFFUL)

        lblDllFirst.Text = HexSTR(xipHDR.dllFirst, 8, True)
        lblDllFirst.ForeColor = Color.Green
        lblDllLast.ForeColor = Color.Green
        txtWin.AppendText(vbNewLine)
        txtWin.AppendText("Slot0:".PadRight(12) & HexSTR(lastX, 8, True) & vbNewLine)
        txtWin.AppendText("Slot1:".PadRight(12) & HexSTR(memSpace.BoundLo, 8, True) & vbNewLine)
        txtWin.AppendText("dllFirst:".PadRight(12) & HexSTR(xipHDR.dllFirst, 8, True) & vbNewLine & vbNewLine)
        My.Application.DoEvents()

        rwMemSpace = Nothing
        memSpace = Nothing

        Exit Sub

xL1:
        ' Failure path shared by both loops; the message is rethrown for the Shown handler.
        rwMemSpace = Nothing
        memSpace = Nothing
        Throw New Exception(newMsg)
    End Sub

    ''' <summary>
    ''' Drives the whole port: preparation, module classification and rebasing run inside a Try. It
    ''' then lays out sections, files, headers and tables in physical space, places kernel RW data
    ''' in RAM, writes xip_out.bin, copies it to xip_ported.bin and optionally runs a command file.
    ''' Errors and cancellation go through xL2 or the isWorking checks.
    ''' </summary>
    Private Sub frm_portXip_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        isWorking = True
        Dim bw As IO.BinaryWriter
        Dim copyList As List(Of CopyEntryClass)
        Dim topFiles() As String
        Dim fileEntries As List(Of FileEntryClass)
        Dim hdrAddr, hdrSpace As UInt32
        Dim imageList() As String
        Dim pkgList As SortedList(Of String, PEmoduleImage)
        Dim ramSpace As MemorySpaceClass
        Dim nkDllBase As UInt32
        Dim nkPkg As PEmoduleImage
        Dim nkNewBase, nkNewUninit, nkUninitBase As UInt32
        Dim newXip As XipClass
        Dim oldPhysLast, oldRamFree, oldRamStart As UInt32
        Dim partHdrPath As String
        Dim physSpace As MemorySpaceClass
        Dim ramMsg As String
        Dim romHdrPath As String
        Dim xipStream As IO.FileStream
        Dim moduleEntries As List(Of ModuleEntryClass)
        Dim tocOffset As UInt32
        Dim xipOutFile As String

        Try
            PrepareXip()
            ' Clicking Yes on the close prompt clears isWorking during DoEvents; the pipeline then
            ' closes the form here, and FormClosing takes its non-working path.
            If isWorking = False Then
                Me.Close()
                Exit Sub
            End If

            partHdrPath = IO.Path.Combine(_tempXipPath, "parthdr.bin")
            romHdrPath = IO.Path.Combine(_tempXipPath, "romhdr.bin")
            partHDR = PartHeaderClass.Read(partHdrPath)
            xipHDR = RomHeaderClass.Read(romHdrPath)
            My.Application.DoEvents()

            ' Header values are shown as read; red labels mark values that are recomputed later
            ' and turn green once updated.
            lblHdrAddress.Text = HexSTR(partHDR.RomHdrAddr, 8, True)
            With xipHDR
                lblDllFirst.Text = HexSTR(.dllFirst, 8, True)
                lblDllLast.Text = HexSTR(.dllLast, 8, True)
                lblPhysFirst.Text = HexSTR(.physFirst, 8, True)
                lblPhysLast.Text = HexSTR(.physLast, 8, True)
                lblModules.Text = CStr(.modules)
                lblModules.ForeColor = Color.Red
                lblRamStart.Text = HexSTR(.RAMStart, 8, True)
                lblRamFree.Text = HexSTR(.RAMFree, 8, True)
                lblRamEnd.Text = HexSTR(.RAMEnd, 8, True)
                lblCopyEntries.Text = CStr(.CopyEntries)
                lblCopyEntries.ForeColor = Color.Red
                lblCopyOffset.Text = HexSTR(.CopyOffset, 8, True)
                lblCopyOffset.ForeColor = Color.Red
                lblProfileLength.Text = HexSTR(.ProfileLength, 8, True)
                lblProfileOffset.Text = HexSTR(.ProfileOffset, 8, True)
                lblFiles.Text = CStr(.files)
                lblFiles.ForeColor = Color.Red
                lblKernelFlags.Text = HexSTR(.KernelFlags, 8, True)
                lblFsRamPercent.Text = HexSTR(.FSRamPercent, 8, True)
                lblDrivGlobStart.Text = HexSTR(.DrivglobStart, 8, True)
                lblDrivGlobLength.Text = HexSTR(.DrivglobLength, 8, True)
                lblCpuType.Text = HexSTR(.CPUType, 4, True)
                lblMiscFlags.Text = HexSTR(.MiscFlags, 4, True)
                lblPextensions.Text = HexSTR(.pExtensions, 8, True)
                lblTrckingStart.Text = HexSTR(.TrackingStart, 8, True)
                lblTrackingLength.Text = HexSTR(.TrackingLength, 8, True)
                oldPhysLast = .physLast
                oldRamStart = .RAMStart
                oldRamFree = .RAMFree
            End With
            My.Application.DoEvents()

            GetModules()
            If isWorking = False Then
                Me.Close()
                Exit Sub
            End If

            txtWin.AppendText("Переадресация модулей:" & vbNewLine)
            My.Application.DoEvents()
            RebaseLibs()
            If isWorking = False Then
                Me.Close()
                Exit Sub
            End If

            ' Удаление файлов dsm
            If mdl_SettingsINI.Settings.PortEngine.XIPPortDelDSM Then
                txtWin.AppendText("Удаление файлов dsm:" & vbNewLine)
                Dim dsmFiles() As String = IO.Directory.GetFiles(_tempXipOutPath, "*.dsm", IO.SearchOption.TopDirectoryOnly)
                ' MSXIPKERNEL's manifest is kept but stripped of files, dependencies, shadows and
                ' certificates; every other top-level dsm is deleted.
                For i As Integer = 0 To dsmFiles.Length - 1
                    Dim pkgDsm As DeviceManifest = DeviceManifest.Read(dsmFiles(i))
                    If pkgDsm.Name.ToUpper = "MSXIPKERNEL" Then
                        pkgDsm.DeleteAllFileEntries()
                        pkgDsm.DeleteAllDependent()
                        pkgDsm.DeleteAllShadows()
                        pkgDsm.DeleteAllCertificates()
                        pkgDsm.Write(IO.Path.GetDirectoryName(dsmFiles(i)), "")
                        txtWin.AppendText("Коррекция " & IO.Path.GetFileName(dsmFiles(i)).PadRight(42))
                        txtWin.AppendText("Ok" & vbNewLine)
                        pkgDsm = Nothing
                    Else
                        txtWin.AppendText("Удаление  " & IO.Path.GetFileName(dsmFiles(i)).PadRight(42))
                        mdl_CommonFunctions.RemoveFile(dsmFiles(i))
                        txtWin.AppendText("Ok" & vbNewLine)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Exceptions thrown by PrepareXip, GetModules or RebaseLibs end up here as errResult.
            errResult = ex.Message
            GoTo xL2
        End Try

        If isWorking = False Then
            Me.Close()
            Exit Sub
        End If

        ' Распределение в физическом пространстве
        txtWin.AppendText(vbNewLine & "Распределение в физическом пространстве...")
        ' Physical space first extends up to just below RAMStart, e.g. RAMStart &H80500000 gives
        ' &H804FFFFC; the final physLast is recomputed after the layout.
        xipHDR.physLast = RoundAddr(CUInt(xipHDR.RAMStart - 4), 4, True)
        lblPhysLast.Text = HexSTR(xipHDR.physLast, 8, True)
        lblPhysLast.ForeColor = Color.Red
        physSpace = New MemorySpaceClass(xipHDR.physFirst, xipHDR.physLast, False)
        ' The partition header occupies the start of physical space.
        physSpace.AddObject(xipHDR.physFirst, partHDR.Size, New MemItemClass(xipHDR.physFirst, partHDR.Size, MemObjectEnum.PHDRItem, partHDR.ToString))
        lblHdrAddress.Text = HexSTR(partHDR.RomHdrAddr, 8, True)
        lblHdrAddress.ForeColor = Color.Red
        My.Application.DoEvents()

        moduleEntries = New List(Of ModuleEntryClass)
        pkgList = New SortedList(Of String, PEmoduleImage)
        copyList = New List(Of CopyEntryClass)
        fileEntries = New List(Of FileEntryClass)
        ' Every module folder is read again, including modules that were not rebased, and this
        ' time with section data loaded.
        imageList = IO.Directory.GetFiles(_tempXipOutPath, "imageinfo.bin", IO.SearchOption.AllDirectories)
        My.Application.DoEvents()

        For i As Integer = 0 To imageList.Length - 1
            Dim pkg As PEmoduleImage = PEmoduleImage.Read(IO.Path.GetDirectoryName(imageList(i)), True, True)
            Dim entry As New ModuleEntryClass
            entry.ModuleName = pkg.Name
            entry.LoadOffset = pkg.o32_rom(0).o32_dataptr
            entry.FileAttributes = CUInt(pkg.FileAttributes And 7)
            entry.FileDateTime = pkg.FileDateTime
            ' The image size minus 4, further reduced by the reloc section's raw size when that
            ' section is removed.
            entry.FileSize = CUInt(pkg.getImageTotalSize - 4)
            If mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections AndAlso pkg.RelocSectionNumber <> -1 Then
                entry.FileSize -= pkg.o32_rom(pkg.RelocSectionNumber).o32_psize
            End If
            If pkg.IsKernelModule Then
                entry.IsKernelModule = True
                For j As Integer = 0 To pkg.e32_rom.e32_objcnt - 1
                    With pkg.o32_rom(j)
                        ' In kernel modules, sections with the &H40000000, &H80000000 and &H40
                        ' bits all set get a copy entry, which records the section number.
                        If (.o32_flags And &H40000000UI) <> 0 And (.o32_flags And &H80000000UI) <> 0 And (.o32_flags And &H40UI) <> 0 Then
                            pkg.o32_rom(j).HasCopyEntry = True
                            Dim copyEntry As CopyEntryClass = pkg.o32_rom(j).CopyEntry
                            copyEntry.SectionNumber = j
                            copyList.Add(copyEntry)
                        End If
                    End With
                Next
            End If
            pkgList.Add(pkg.Name, pkg)
            moduleEntries.Add(entry)
        Next

        ' The sort order, defined by ModuleEntryClass, sets the order of section placement and of
        ' the module TOC.
        moduleEntries.Sort()
        xipHDR.modules = CUInt(moduleEntries.Count)
        lblModules.Text = CStr(xipHDR.modules)
        lblModules.ForeColor = Color.Green
        xipHDR.CopyEntries = CUInt(copyList.Count)
        lblCopyEntries.Text = CStr(xipHDR.CopyEntries)
        lblCopyEntries.ForeColor = Color.Green
        My.Application.DoEvents()

        ' Every file left in the OUT root (manifests, rgu, boot.hv and so on) becomes a file
        ' entry; module folders are directories and are not included.
        topFiles = IO.Directory.GetFiles(_tempXipOutPath, "*.*", IO.SearchOption.TopDirectoryOnly)
        My.Application.DoEvents()

        For i As Integer = 0 To topFiles.Length - 1
            Dim fInfo As New IO.FileInfo(topFiles(i))
            Dim fEntry As New FileEntryClass(fInfo)
            fileEntries.Add(fEntry)
            fInfo = Nothing
        Next

        fileEntries.Sort()
        xipHDR.files = CUInt(fileEntries.Count)
        lblFiles.Text = CStr(xipHDR.files)
        lblFiles.ForeColor = Color.Green

        ' The first 4 KB after physFirst is kept out of the general search.
        physSpace.AddrMin = CUInt(physSpace.AddrFirst + &H1000)

        ' Секции, размещённые по своим физическим адресам
        For Each mEntry As ModuleEntryClass In moduleEntries
            ' Pass 1: sections whose realaddr equals their dataptr must stay at that physical
            ' address, in 4 KB-rounded regions, e.g. psize &H1234 reserves &H2000.
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
xL1:
            For Each o32 As o32_RomClass In pkg.o32_rom
                If o32.o32_psize <> 0 AndAlso (o32.o32_realaddr = o32.o32_dataptr And o32.o32_realaddr <> 0) Then
                    Dim regionSize As UInt32 = RoundAddr(o32.o32_psize, &H1000UI, True)
                    Dim regionAddr As UInt32 = physSpace.GetSpace(regionSize, &H1000UI, o32.o32_dataptr)
                    If regionAddr = 0 Then
                        ' If section 0 cannot get its fixed address, the module is moved to a free
                        ' 4 KB-aligned block one page larger and rebased there. GoTo xL1 then
                        ' restarts its section loop with the new addresses; any other section that
                        ' cannot be placed aborts the port.
                        If o32.SectionNumber = 0 Then
                            regionAddr = physSpace.GetSpace(CUInt(regionSize + &H1000), &H1000UI, 0)
                            If regionAddr <> 0 Then
                                pkg.Rebase(pkg.DllBase, regionAddr, False, False, &H2000000UI)
                                GoTo xL1
                            End If
                        End If
                        errResult = CStr(errNotEnoughPhys & pkg.Name & ", o32(" & o32.SectionNumber & ")")
                        GoTo xL2
                    End If
                    o32.o32_dataptr = regionAddr
                    If o32.SectionNumber = 0 Then mEntry.LoadOffset = regionAddr
                    Dim memItem As New MemItemClass(regionAddr, regionSize, MemObjectEnum.O32RegionItem, o32.ToText(False))
                    physSpace.AddObject(regionAddr, regionSize, memItem)
                    ' The search floor is moved past each fixed region.
                    physSpace.AddrMin = regionAddr + regionSize
                End If
            Next
        Next

        ' Секции кода и данных с известными флагами
        For Each mEntry As ModuleEntryClass In moduleEntries
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
            For Each o32 As o32_RomClass In pkg.o32_rom
                If o32.o32_psize <> 0 Then
                    If o32.o32_realaddr = o32.o32_dataptr And o32.o32_realaddr <> 0 Then Continue For
                    ' Pass 2: sections with one of these four exact flag values get 4 KB
                    ' alignment; if no space is found, the upper bound is raised by the region
                    ' size and the search repeats, unless XIPPortNotMoveNkInRam forbids growing.
                    If o32.o32_flags = &H68000020 Or o32.o32_flags = &H60000020 Or o32.o32_flags = &H48000040 Or o32.o32_flags = &H40000040 Then
                        Dim regionSize As UInt32 = RoundAddr(o32.o32_psize, 4, True)
                        Dim regionAddr As UInt32
                        Do
                            regionAddr = physSpace.GetSpace(regionSize, &H1000UI, 0)
                            If regionAddr <> 0 Then Exit Do
                            If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                                errResult = CStr(errNotEnoughPhys & pkg.Name & ", o32(" & o32.SectionNumber & ")")
                                GoTo xL2
                            End If
                            physSpace.ExpandUp(physSpace.AddrLast + regionSize)
                        Loop
                        o32.o32_dataptr = regionAddr
                        If o32.SectionNumber = 0 Then mEntry.LoadOffset = regionAddr
                        Dim memItem As New MemItemClass(regionAddr, regionSize, MemObjectEnum.O32RegionItem, o32.ToText(False))
                        physSpace.AddObject(regionAddr, regionSize, memItem)
                    End If
                End If
            Next
        Next

        ' Остальные секции
        For Each mEntry As ModuleEntryClass In moduleEntries
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
            For Each o32 As o32_RomClass In pkg.o32_rom
                If o32.o32_psize <> 0 Then
                    ' Pass 3: every other section with data, 4-byte aligned, skipping those placed
                    ' in passes 1 and 2 and a reloc section that is being removed.
                    If xipHDR.isPhysical(o32.o32_realaddr) And o32.o32_realaddr = o32.o32_dataptr Then Continue For
                    If o32.o32_flags = &H68000020 Or o32.o32_flags = &H60000020 Or o32.o32_flags = &H48000040 Or o32.o32_flags = &H40000040 Then Continue For
                    If o32.SectionNumber = pkg.RelocSectionNumber And mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections Then Continue For
                    Dim regionSize As UInt32 = RoundAddr(o32.o32_psize, 4, True)
                    Dim regionAddr As UInt32
                    Do
                        regionAddr = physSpace.GetSpace(regionSize, 4, 0)
                        If regionAddr <> 0 Then Exit Do
                        If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                            errResult = CStr(errNotEnoughPhys & pkg.Name & ", o32(" & o32.SectionNumber & ")")
                            GoTo xL2
                        End If
                        physSpace.ExpandUp(physSpace.AddrLast + regionSize)
                    Loop
                    o32.o32_dataptr = regionAddr
                    If o32.SectionNumber = 0 Then mEntry.LoadOffset = regionAddr
                    Dim memItem As New MemItemClass(regionAddr, regionSize, MemObjectEnum.O32RegionItem, o32.ToText(False))
                    physSpace.AddObject(regionAddr, regionSize, memItem)
                End If
            Next
        Next

        ' Sorted again before the TOC numbers are assigned below.
        moduleEntries.Sort()

        ' Данные файлов
        For Each fEntry As FileEntryClass In fileEntries
            ' Space for file data is the compressed size rounded up to 4; the same grow-and-retry
            ' rule applies.
            Dim dataSize As UInt32 = RoundAddr(fEntry.CompressFileSize, 4, True)
            Dim dataAddr As UInt32
            Do
                dataAddr = physSpace.GetSpace(dataSize, 4, 0)
                If dataAddr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & fEntry.FileName)
                    GoTo xL2
                End If
                physSpace.ExpandUp(physSpace.AddrLast + dataSize)
            Loop
            fEntry.LoadOffset = dataAddr
            Dim memItem As New MemItemClass(dataAddr, dataSize, MemObjectEnum.FILEDataItem, "filedata " & fEntry.FileName)
            physSpace.AddObject(dataAddr, dataSize, memItem)
        Next

        ' ROM Header и таблицы TOC
        hdrSpace = CUInt(xipHDR.Size + moduleEntries.Count * 32 + fileEntries.Count * 28)
        Do
            hdrAddr = physSpace.GetSpace(hdrSpace, 4, 0)
            If hdrAddr <> 0 Then Exit Do
            If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                errResult = CStr(errNotEnoughPhys & "ROM Header")
                GoTo xL2
            End If
            physSpace.ExpandUp(physSpace.AddrLast + hdrSpace)
        Loop
        physSpace.AddObject(hdrAddr, xipHDR.Size, New MemItemClass(hdrAddr, xipHDR.Size, MemObjectEnum.RHDRItem, xipHDR.ToString))
        partHDR.RomHdrAddr = hdrAddr
        ' physFirst maps to file offset 0, so this offset is also the header's position in the
        ' output file.
        partHDR.RomHdrOffset = hdrAddr - xipHDR.physFirst
        lblHdrAddress.Text = HexSTR(hdrAddr, 8, True)
        lblHdrAddress.ForeColor = Color.Green

        For i As Integer = 0 To moduleEntries.Count - 1
            ' Module TOC entries follow the header directly, and file TOC entries follow the last
            ' module entry.
            Dim tocAddr As UInt32 = CUInt(partHDR.RomHdrAddr + xipHDR.Size + i * 32)
            moduleEntries(i).Number = i
            moduleEntries(i).physOffset = tocAddr
            Dim tocItem As New MemItemClass(tocAddr, moduleEntries(i).Size, MemObjectEnum.TOCEntryItem, moduleEntries(i).ToText(i))
            physSpace.AddObject(tocAddr, tocItem.Size, tocItem)
        Next

        For i As Integer = 0 To fileEntries.Count - 1
            Dim tocAddr As UInt32 = CUInt(partHDR.RomHdrAddr + xipHDR.Size + moduleEntries.Count * 32 + i * 28)
            fileEntries(i).Number = i
            fileEntries(i).physOffset = tocAddr
            Dim tocItem As New MemItemClass(tocAddr, fileEntries(i).Size, MemObjectEnum.FILEntryItem, fileEntries(i).ToText(i))
            physSpace.AddObject(tocAddr, tocItem.Size, tocItem)
        Next

        ' Структуры e32
        For Each mEntry As ModuleEntryClass In moduleEntries
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
            ' Each e32 structure gets its own 4-byte-aligned slot.
            Dim e32Size As UInt32 = pkg.e32_rom.Size
            Dim e32Addr As UInt32
            Do
                e32Addr = physSpace.GetSpace(e32Size, 4, 0)
                If e32Addr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & "e32_struct модуля " & mEntry.ModuleName)
                    GoTo xL2
                End If
                physSpace.ExpandUp(physSpace.AddrLast + e32Size)
            Loop
            mEntry.E32Offset = e32Addr
            Dim memItem As New MemItemClass(e32Addr, e32Size, MemObjectEnum.E32StructItem, pkg.e32_rom.ToString)
            physSpace.AddObject(e32Addr, e32Size, memItem)
        Next

        ' Структуры o32
        For Each mEntry As ModuleEntryClass In moduleEntries
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
            ' 24 bytes per o32 entry, minus one entry when the reloc section is removed, matching
            ' the table written later.
            Dim o32Size As UInt32 = CUInt(pkg.e32_rom.e32_objcnt * 24)
            If mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections And pkg.RelocSectionNumber <> -1 Then
                o32Size -= 24
            End If
            Dim o32Addr As UInt32
            Do
                o32Addr = physSpace.GetSpace(o32Size, 4, 0)
                If o32Addr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & "o32_struct модуля " & mEntry.ModuleName)
                    GoTo xL2
                End If
                physSpace.ExpandUp(physSpace.AddrLast + o32Size)
            Loop
            mEntry.O32Offset = o32Addr
            Dim memItem As New MemItemClass(o32Addr, o32Size, MemObjectEnum.O32StructItem, "o32 struct " & mEntry.ModuleName)
            physSpace.AddObject(o32Addr, o32Size, memItem)
        Next

        ' COPY Entries
        If copyList.Count > 0 Then
            Dim copyAddr As UInt32
            Do
                ' Copy entries are 16 bytes each and stored contiguously; CopyOffset holds the
                ' physical address of the first.
                copyAddr = physSpace.GetSpace(CUInt(copyList.Count * 16), 4, 0)
                If copyAddr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & "COPY Entries")
                    GoTo xL2
                End If
                physSpace.ExpandUp(CUInt(physSpace.AddrLast + copyList.Count * 16))
            Loop
            For i As Integer = 0 To copyList.Count - 1
                Dim copyItemAddr As UInt32 = CUInt(copyAddr + i * 16)
                Dim copyItem As New MemItemClass(copyItemAddr, copyList(i).Size, MemObjectEnum.COPYEntryItem, copyList(i).ToString)
                physSpace.AddObject(copyItemAddr, copyItem.Size, copyItem)
            Next
            xipHDR.CopyEntries = CUInt(copyList.Count)
            xipHDR.CopyOffset = copyAddr
            lblCopyEntries.Text = CStr(xipHDR.CopyEntries)
            lblCopyEntries.ForeColor = Color.Green
            lblCopyOffset.Text = HexSTR(xipHDR.CopyOffset, 8, True)
            lblCopyOffset.ForeColor = Color.Green
        End If

        ' Имена модулей
        For Each mEntry As ModuleEntryClass In moduleEntries
            ' Name length plus one terminator, rounded up to 4, e.g. "nk.exe" takes 7 rounded to
            ' 8.
            Dim nameSize As UInt32 = RoundAddr(CUInt(mEntry.ModuleName.Length + 1), 4, True)
            Dim nameAddr As UInt32
            Do
                nameAddr = physSpace.GetSpace(nameSize, 4, 0)
                If nameAddr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & "module name " & mEntry.ModuleName)
                    GoTo xL2
                End If
                physSpace.ExpandUp(physSpace.AddrLast + nameSize)
            Loop
            mEntry.NameOffset = nameAddr
            Dim memItem As New MemItemClass(nameAddr, nameSize, MemObjectEnum.FILENameItem, "modname " & mEntry.ModuleName)
            physSpace.AddObject(nameAddr, nameSize, memItem)
        Next

        ' Имена файлов
        For Each fEntry As FileEntryClass In fileEntries
            Dim nameSize As UInt32 = RoundAddr(CUInt(fEntry.FileName.Length + 1), 4, True)
            Dim nameAddr As UInt32
            Do
                nameAddr = physSpace.GetSpace(nameSize, 4, 0)
                If nameAddr <> 0 Then Exit Do
                If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam Then
                    errResult = CStr(errNotEnoughPhys & "module name " & fEntry.FileName)
                    GoTo xL2
                End If
                physSpace.ExpandUp(physSpace.AddrLast + nameSize)
            Loop
            fEntry.FileNameOffset = nameAddr
            Dim memItem As New MemItemClass(nameAddr, nameSize, MemObjectEnum.FILENameItem, "filename " & fEntry.FileName)
            physSpace.AddObject(nameAddr, nameSize, memItem)
        Next

        txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
        ' physLast shrinks to the highest address actually used, rounded up to 4.
        xipHDR.physLast = RoundAddr(physSpace.ShrinkHi, 4, True)
        lblPhysLast.Text = HexSTR(xipHDR.physLast, 8, True)
        lblPhysLast.ForeColor = Color.Green
        txtWin.AppendText("physFirst: " & HexSTR(xipHDR.physFirst, 8, True) & vbNewLine)
        txtWin.AppendText("physLast:  " & HexSTR(oldPhysLast, 8, True) & " --> " & HexSTR(xipHDR.physLast, 8, True) & vbNewLine)

        If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam = False Then
            ' RAM then starts at the next 4 KB boundary after physical space, e.g. &H8034A0F4
            ' gives &H8034B000; with XIPPortNotMoveNkInRam it stays as read.
            xipHDR.RAMStart = RoundAddr(xipHDR.physLast, &H1000UI, True)
        End If
        lblRamStart.Text = HexSTR(xipHDR.RAMStart, 8, True)
        lblRamStart.ForeColor = Color.Green

        ' Распределение в RAM
        txtWin.AppendText(vbNewLine & "Распределение в RAM...")
        txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
        ramSpace = New MemorySpaceClass(xipHDR.RAMStart, xipHDR.RAMEnd, False)
        ' nk.exe must exist among the modules; the SortedList indexer throws otherwise.
        nkPkg = pkgList("nk.exe")
        nkDllBase = nkPkg.DllBase
        nkUninitBase = nkPkg.UninitBase
        ' The distance from nk's data base to its uninitialized data is kept while the
        ' uninitialized part moves to a 64 KB boundary; e.g. RAMStart &H8034B000 with distance
        ' &H20000 gives uninit &H80370000 and base &H80350000.
        nkNewUninit = RoundAddr(xipHDR.RAMStart + (nkUninitBase - nkDllBase), &H10000UI, True)
        nkNewBase = nkNewUninit - (nkUninitBase - nkDllBase)
        If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam = False AndAlso nkNewBase <> nkDllBase Then
            nkPkg.Rebase(nkNewBase, nkPkg.e32_rom.e32_vbase, mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections, False, &H2000000UI)
        End If

        ' Each nk RW section must fit exactly at its realaddr, since alignment 0 with a requested
        ' address asks for that spot; otherwise the port stops.
        For i As Integer = 0 To nkPkg.SectionsRW.Count - 1
            Dim secNum As Integer = nkPkg.SectionsRW(i)
            Dim o32 As o32_RomClass = nkPkg.o32_rom(secNum)
            Dim secAddr As UInt32 = o32.o32_realaddr
            Dim secSize As UInt32 = RoundAddr(o32.o32_vsize, &H1000UI, True)
            Dim secItem As New MemItemClass(secAddr, secSize, MemObjectEnum.O32RegionItem, o32.ToText(True))
            If ramSpace.GetSpace(secSize, 0, secAddr) = 0 Then
                Me.errResult = "Секция S" & secNum.ToString.PadLeft(3, "0"c) & " " & nkPkg.Name & " не может быть размещена по адресу " & HexSTR(secAddr, 8, True)
                GoTo xL2
            End If
            ramSpace.AddObject(secAddr, secSize, secItem)
            o32 = Nothing
        Next

        For Each mEntry As ModuleEntryClass In moduleEntries
            ' Other kernel modules with RW sections get DllSize bytes anywhere in RAM, 4 KB
            ' aligned, and are rebased to that data base before their sections are recorded.
            If mEntry.ModuleName.ToLower = "nk.exe" Or Not mEntry.IsKernelModule Then Continue For
            Dim pkg As PEmoduleImage = pkgList(mEntry.ModuleName)
            If Not pkg.HasRWSections Then Continue For
            Dim rwSize As UInt32 = pkg.DllSize
            Dim rwAddr As UInt32 = ramSpace.GetSpace(rwSize, &H1000UI, 0)
            If rwAddr = 0 Then
                errResult = "Не хватает места в RAM - " & pkg.Name
                GoTo xL2
            End If
            pkg.Rebase(rwAddr, pkg.e32_rom.e32_vbase, False, mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections, &H2000000UI)
            For j As Integer = 0 To pkg.SectionsRW.Count - 1
                Dim secNum As Integer = pkg.SectionsRW(j)
                Dim o32 As o32_RomClass = pkg.o32_rom(secNum)
                Dim secAddr As UInt32 = o32.o32_realaddr
                Dim secSize As UInt32 = RoundAddr(o32.o32_vsize, &H1000UI, True)
                Dim secItem As New MemItemClass(secAddr, secSize, MemObjectEnum.O32RegionItem, o32.ToText(True))
                ramSpace.AddObject(secAddr, secSize, secItem)
                o32 = Nothing
            Next
        Next

        For Each mEntry As ModuleEntryClass In moduleEntries
            If mEntry.IsKernelModule Then
                txtWin.AppendText(mEntry.ModuleName.PadRight(18) & "V=" & HexSTR(pkgList(mEntry.ModuleName).e32_rom.e32_vbase, 8, False) & _
                    " R=" & HexSTR(pkgList(mEntry.ModuleName).DllBase, 8, False) & vbNewLine)
            End If
        Next

        If mdl_SettingsINI.Settings.PortEngine.XIPPortNotMoveNkInRam = False Then
            ' RAMStart moves down to the lowest used address (4 KB aligned) and RAMFree up to the
            ' next 4 KB boundary above the highest used one.
            xipHDR.RAMStart = RoundAddr(ramSpace.ShrinkLo, &H1000UI, False)
        End If
        xipHDR.RAMFree = RoundAddr(ramSpace.ShrinkHi, &H1000UI, True)
        txtWin.AppendText(vbNewLine & ramSpace.ToText)
        txtWin.AppendText(vbNewLine)

        ramMsg = "RamStart:  " & HexSTR(oldRamStart, 8, True)
        If oldRamStart <> xipHDR.RAMStart Then
            ramMsg = ramMsg & " --> " & HexSTR(xipHDR.RAMStart, 8, True)
        End If
        ramMsg &= vbNewLine
        ramMsg = ramMsg & "RamFree:   " & HexSTR(oldRamFree, 8, True)
        If oldRamFree <> xipHDR.RAMFree Then
            ramMsg = ramMsg & " --> " & HexSTR(xipHDR.RAMFree, 8, True)
        End If
        txtWin.AppendText(ramMsg & vbNewLine)

        ' Запись нового XIP
        txtWin.AppendText(vbNewLine & "Запись файла TEMP\xip_ported.bin....")
        xipOutFile = IO.Path.Combine(_tempXipPath, "xip_out.bin")
        xipStream = IO.File.Open(xipOutFile, IO.FileMode.Create, IO.FileAccess.ReadWrite)
        ' The output file is pre-sized to physLast − physFirst bytes; every physical address minus
        ' physFirst is a file position.
        FillFile(xipStream, 0, xipHDR.physLast - xipHDR.physFirst, 0)
        bw = New IO.BinaryWriter(xipStream, System.Text.Encoding.Unicode)
        bw.BaseStream.Position = 0
        partHDR.Write(bw)
        bw.BaseStream.Position = partHDR.RomHdrOffset
        xipHDR.Write(bw)

        ' Copy entries are taken again from the sections because RAM rebasing may have changed
        ' them; the section number is stored again on each new entry.
        For i As Integer = 0 To copyList.Count - 1
            Dim secNum As Integer = copyList(i).SectionNumber
            copyList(i) = pkgList(copyList(i).ModuleName).o32_rom(secNum).CopyEntry
            copyList(i).SectionNumber = secNum
        Next

        tocOffset = partHDR.RomHdrOffset + xipHDR.Size
        For i As Integer = 0 To moduleEntries.Count - 1
            bw.BaseStream.Position = tocOffset + i * 32
            moduleEntries(i).Write(bw)
            Dim pkg As PEmoduleImage = pkgList(moduleEntries(i).ModuleName)
            If mdl_SettingsINI.Settings.PortEngine.XIPPortRemoveRelocSections And pkg.RelocSectionNumber <> -1 Then
                ' The reloc section is dropped just before writing, so the e32/o32 tables match
                ' the space reserved for them.
                pkg.RemoveRelocSection()
            End If
            bw.BaseStream.Position = moduleEntries(i).E32Offset - xipHDR.physFirst
            pkg.e32_rom.Write(bw)
            bw.BaseStream.Position = moduleEntries(i).O32Offset - xipHDR.physFirst
            For j As Integer = 0 To pkg.e32_rom.e32_objcnt - 1
                pkg.o32_rom(j).Write(bw)
                If pkg.o32_rom(j).o32_psize <> 0 Then
                    Dim savePos As Long = bw.BaseStream.Position
                    ' Each section's data goes to its own dataptr, after which the stream returns
                    ' to the o32 table for the next entry.
                    bw.BaseStream.Position = pkg.o32_rom(j).o32_dataptr - xipHDR.physFirst
                    bw.Write(pkg.Section(j), 0, pkg.Section(j).Length)
                    bw.BaseStream.Position = savePos
                End If
            Next
            bw.BaseStream.Position = moduleEntries(i).NameOffset - xipHDR.physFirst
            moduleEntries(i).WriteName(bw)
        Next

        For i As Integer = 0 To copyList.Count - 1
            bw.BaseStream.Position = xipHDR.CopyOffset - xipHDR.physFirst + i * 16
            copyList(i).Write(bw)
        Next

        tocOffset = CUInt(tocOffset + moduleEntries.Count * 32)
        For i As Integer = 0 To fileEntries.Count - 1
            bw.BaseStream.Position = tocOffset + i * 28
            fileEntries(i).Write(bw)
            ' File data is copied byte for byte from the OUT root at the reserved load offset.
            Dim fileData() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(_tempXipOutPath, fileEntries(i).FileName))
            bw.BaseStream.Position = fileEntries(i).LoadOffset - xipHDR.physFirst
            bw.Write(fileData, 0, fileData.Length)
            bw.BaseStream.Position = fileEntries(i).FileNameOffset - xipHDR.physFirst
            fileEntries(i).WriteName(bw)
        Next

        ' The ROM header address is written as 4 bytes just below pExtensions.
        bw.BaseStream.Position = xipHDR.pExtensions - xipHDR.physFirst - 4
        bw.Write(partHDR.RomHdrAddr)
        bw.Flush()
        bw.Close()
        bw = Nothing
        xipStream = Nothing

        ' The written image is read back to produce XipMap.txt and the summary in the log.
        newXip = XipClass.Read(xipOutFile)
        newXip.WriteMap(_tempPath, "XipMap.txt")
        txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
        txtWin.AppendText(vbNewLine & newXip.ToText & vbNewLine)
        newXip = Nothing

        ' The result is copied to xip_ported.bin, overwriting any earlier one, after which the
        ' working folder and xip_old.bin are removed.
        IO.File.Copy(xipOutFile, IO.Path.Combine(_tempPath, "xip_ported.bin"), True)
        If IO.Directory.Exists(_tempXipPath) Then mdl_CommonFunctions.RemoveFolder(_tempXipPath)
        If IO.File.Exists(IO.Path.Combine(_tempPath, "xip_old.bin")) Then IO.File.Delete(IO.Path.Combine(_tempPath, "xip_old.bin"))

        ' Выполнение командного файла
        If mdl_SettingsINI.Settings.PortEngine.XIPPortRunCmd Then
            Dim cmdPath As String = mdl_SettingsINI.Settings.PortEngine.XIPPortRunCmdPath
            ' The command path must be quoted, i.e. start with a quote and contain a closing quote
            ' after it.
            If Not (cmdPath.StartsWith("""") And cmdPath.IndexOf(""""c, 1) > 0) Then
                errResult = "Синтаксическая ошибка в пути к файлу cmd. Проверьте настройки."
                GoTo xL2
            End If
            txtWin.AppendText("Выполнение командного файла...")
            Dim curPath As String = CurDir()
            ' The current directory is switched to the root so a relative command path resolves
            ' there, then restored; a non-zero exit code is logged but does not fail the port.
            My.Computer.FileSystem.CurrentDirectory = _rootPath
            cmdPath = IO.Path.GetFullPath(cmdPath.Replace("""", ""))
            Dim exitCode As Integer = ExecCmd(cmdPath, "", _rootPath, True)
            My.Computer.FileSystem.CurrentDirectory = curPath
            If exitCode <> 0 Then
                txtWin.AppendText("exit code = " & CStr(exitCode) & ". " & vbNewLine)
            Else
                txtWin.AppendText("Ok" & vbNewLine & vbNewLine)
            End If
        End If

        ' The whole log is saved as XipLog.txt in UTF-16.
        IO.File.WriteAllText(IO.Path.Combine(_tempPath, "XipLog.txt"), txtWin.Text, System.Text.Encoding.Unicode)
        btnCancel.Text = "OK"

        If _xipAutoPort Then
            ' A positive TimerXIP starts a countdown, zero closes at once with OK, and a negative
            ' value leaves the form open as in manual mode.
            If mdl_SettingsINI.Settings.OsBuilder.TimerXIP > 0 Then
                timerCount = mdl_SettingsINI.Settings.OsBuilder.TimerXIP
                btnCancel.Text = btnCancel.Text & " (" & CStr(timerCount) & ")"
                timerMain.Enabled = True
            ElseIf mdl_SettingsINI.Settings.OsBuilder.TimerXIP = 0 Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                isWorking = False
                Me.Close()
                Exit Sub
            End If
        End If

        btnMap.Enabled = True
        isWorking = False
        My.Computer.FileSystem.CurrentDirectory = _rootPath
        Exit Sub

xL2:
        ' Failure path: errResult is kept so FormClosing later returns Abort.
        isWorking = False
        MessageBox.Show(errResult, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        txtWin.AppendText(vbNewLine & errResult & vbNewLine)
        My.Computer.FileSystem.CurrentDirectory = _rootPath
    End Sub

    ''' <summary>
    ''' When idle, the result is derived from errResult: empty gives OK, the cancellation text gives
    ''' Cancel, and any other text gives Abort. While working, the user must confirm the stop; on
    ''' Yes the cancellation text is stored and isWorking is cleared, so the running pipeline stops
    ''' at its next check.
    ''' </summary>
    Private Sub frm_portXip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If isWorking = False Then
            If errResult <> "" Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                If errResult = "операция отменена" Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            Exit Sub
        End If

        Dim msg As String = "Остановить операцию?"
        If MessageBox.Show(msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        errResult = "операция отменена"
        isWorking = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The current count is shown before it is decremented, so TimerXIP = 3 shows 3, 2 and 1 and
    ''' closes with OK on the third tick.
    ''' </summary>
    Private Sub timerMain_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerMain.Tick
        If timerMain.Enabled = False Then Exit Sub
        btnCancel.Text = "OK (" & CStr(timerCount) & ")"
        timerCount -= 1
        If timerCount = 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMap.Click
        ' Opening the map stops the auto-close countdown and removes the number from the button.
        timerMain.Enabled = False
        If btnCancel.Text.StartsWith("OK") Then btnCancel.Text = "OK"
        Dim mapPath As String = IO.Path.Combine(_tempPath, "XipMap.txt")
        frm_osBuilder.EditInitflashFile(mapPath)
    End Sub

End Class
