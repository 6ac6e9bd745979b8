' Loads and saves the tool's settings through one OSBuilder.ini file and a per-user registry key.
' The constructor creates one settings object for each area and builds the registry path. Read
' fills those objects section by section from the ini file, and Write deletes and rewrites the
' file from them. Only the advanced-mode flag lives in the registry: Read derives it from the Mode
' value, and SetAdvMode stores it there. ReadIni and WriteIni do the per-key ini access, and Write
' ends with a pass that puts a blank line before each section header.
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Holds the six settings objects behind public properties, so the rest of the program reads and
''' changes settings through one instance. Most ini keys in Read and Write use the same name as the
''' property they fill, which keeps the two methods in step.
''' </summary>
Friend Class SettingsIniClass
	''' <summary>
	''' Each of these six fields is created in the constructor, so the properties return a usable
	''' object even before Read runs; a setter can replace it later.
	''' </summary>
	Private _dsmSet As DsmSettingsClass
       Private _crguSet As ComplexRGUSettingsClass
       Private _osbuilderSet As OsBuilderSettingsClass
	Private _portEngineSet As PortEngineSettingsClass
	Private _relocEngineSet As RelocEngineSettingsClass
	Private _dumptoolSet As DumpToolSettingsClass
	''' <summary>
	''' Full registry key path, including the hive name, in the form that Registry.GetValue and
	''' Registry.SetValue accept.
	''' </summary>
	Private _rPath As String
	''' <summary>
	''' Starts as False, so advanced mode is off until Read or SetAdvMode finds or stores it.
	''' </summary>
	Private _advMode As Boolean = False

	''' <summary>
	''' The registry path is built across several steps, but it is complete only after the last
	''' append: HKEY_CURRENT_USER\Software\OSBTools.
	''' </summary>
	Friend Sub New()
		_rPath = "HKEY_CURRENT_USER"
		_rPath &= "\Software"
           _dsmSet = New DsmSettingsClass
           _crguSet = New ComplexRGUSettingsClass
		_dumptoolSet = New DumpToolSettingsClass
		_osbuilderSet = New OsBuilderSettingsClass
		_portEngineSet = New PortEngineSettingsClass
		_relocEngineSet = New RelocEngineSettingsClass
		' Any code that reads _rPath in the constructor before this line would see the key without
		' its last part; keep this append before any registry access.
		_rPath &= "\OSBTools"
	End Sub

	''' <summary>
	''' The setter changes only the value in memory; SetAdvMode is the member that also stores the
	''' mode in the registry, so a value set here is lost on the next Read.
	''' </summary>
	Public Property AdvMode() As Boolean
		Get
			Return _advMode
		End Get
		Set(ByVal s As Boolean)
			_advMode = s
		End Set
	End Property

	''' <summary>
	''' Changing this redirects later calls to SetAdvMode and Read, because both read _rPath when
	''' they run rather than keeping a copy.
	''' </summary>
	Public Property RKPath() As String
		Get
			Return _rPath
		End Get
		Set(ByVal s As String)
			_rPath = s
		End Set
	End Property

       Public Property ComplexRgu() As ComplexRGUSettingsClass
           Get
               Return _crguSet
           End Get
           Set(ByVal s As ComplexRGUSettingsClass)
               _crguSet = s
           End Set
       End Property

       ''' <summary>
       ''' Typed as Object, so callers reach DumpToolSettingsClass members through late binding,
       ''' which Read and Write depend on for the DumpTool section.
       ''' </summary>
       Public Property DumpTool() As Object
		Get
			Return _dumptoolSet
		End Get
		Set(ByVal s As Object)
			' CType makes the setter accept only a DumpToolSettingsClass or Nothing; any other
			' object throws InvalidCastException here instead of failing later.
			_dumptoolSet = CType(s, DumpToolSettingsClass)
		End Set
	End Property

	Public Property DsmBuild() As DsmSettingsClass
		Get
			Return _dsmSet
		End Get
		Set(ByVal s As DsmSettingsClass)
			_dsmSet = s
		End Set
	End Property

	Public Property OsBuilder() As OsBuilderSettingsClass
		Get
			Return _osbuilderSet
		End Get
		Set(ByVal s As OsBuilderSettingsClass)
			_osbuilderSet = s
		End Set
	End Property

	Public Property PortEngine() As PortEngineSettingsClass
		Get
			Return _portEngineSet
		End Get
		Set(ByVal s As PortEngineSettingsClass)
			_portEngineSet = s
		End Set
	End Property

	Public Property RelocEngine() As RelocEngineSettingsClass
		Get
			Return _relocEngineSet
		End Get
		Set(ByVal s As RelocEngineSettingsClass)
			_relocEngineSet = s
		End Set
	End Property

	''' <summary>
	''' Stores advanced mode in the registry and then in memory, using 65534 for on and 1 for off;
	''' Read treats only 65534 as on, so any other stored number means off.
	''' </summary>
	Friend Sub SetAdvMode(ByVal aMode As Boolean)
		' Registry.GetValue returns Nothing when the key itself is missing and returns the default
		' -1 when the key exists without a Mode value; the branch below tells these two cases
		' apart.
		Dim ModeI As Object = Registry.GetValue(_rPath, "Mode", -1)
		If aMode Then
               ' SetValue creates the key if needed, so turning the mode on always leaves a stored
               ' value.
               Registry.SetValue(_rPath, "Mode", 65534)
           Else
               ' When turning the mode off and the key does not exist, nothing is written and the
               ' method returns early, so _advMode keeps its old value instead of taking aMode.
               If ModeI Is Nothing Then
                   Exit Sub
               Else
                   Registry.SetValue(_rPath, "Mode", 1)
               End If
		End If
		' Reached in every case that wrote to the registry, so memory and registry agree
		' afterwards.
		_advMode = aMode
	End Sub

	''' <summary>
	''' Fills every settings object from OSBuilder.ini in folderPath and sets the advanced-mode flag
	''' from the registry. Each value goes through a VB conversion such as CBool, CUShort or CInt;
	''' if ReadIni hands back text that the conversion cannot parse, it throws and the remaining
	''' sections are not read. The string "int" or "bool" as the fourth argument tells ReadIni which
	''' kind of value is read, and an empty string is used for text.
	''' </summary>
	Friend Sub Read(ByVal folderPath As String)
		Dim INIFile As String = Path.Combine(folderPath, "OSBuilder.ini")
		Dim Sec, strInt, strBool As String
		Dim FontName As String, FontSize As UInteger
		Dim FontBold, FontItalic, FontStrikeout, FontUnderline As Boolean
		Dim FontStyle As FontStyle
		' The Mode value is read with a default of -1, so advanced mode is on only when the key
		' exists and holds 65534; a missing key (Nothing) or a missing value (-1) both give False.
		Dim RkModeO As Object = Registry.GetValue(_rPath, "Mode", -1)
		' AndAlso keeps the comparison from running on Nothing; the comparison on an Object relies
		' on late binding.
		If RkModeO IsNot Nothing AndAlso RkModeO = 65534 Then
               _advMode = True
           Else
               _advMode = False
		End If
		' Only the kind names are kept in variables; calls that need text pass an empty string
		' directly.
		strInt = "int"
           strBool = "bool"
           'BuildDSM
           Sec = "BuildDSM"
           ' The two-argument calls pass no fallback, while later calls pass one as a fifth
           ' argument, so a missing key may give a different result depending on which form is
           ' used.
           DsmBuild.AddOEMCert = CBool(ReadIni(INIFile, Sec, "AddOEMCert", strBool))
		DsmBuild.BuildNumber = CUShort(ReadIni(INIFile, Sec, "BuildNumber", strInt))
		DsmBuild.CpuId = CUInt(ReadIni(INIFile, Sec, "CpuId", strInt))
		DsmBuild.DefaultVersionCustom = CBool(ReadIni(INIFile, Sec, "DefaultVersionCustom", strBool))
		DsmBuild.DefaultVersionOS = CBool(ReadIni(INIFile, Sec, "DefaultVersionOS", strBool))
		DsmBuild.DefaultVersionXIP = CBool(ReadIni(INIFile, Sec, "DefaultVersionXIP", strBool))
		DsmBuild.IntBuildNumber = CUShort(ReadIni(INIFile, Sec, "IntBuildNumber", strInt))
		DsmBuild.IntMajor = CUShort(ReadIni(INIFile, Sec, "IntMajor", strInt))
		DsmBuild.IntMinor = CUShort(ReadIni(INIFile, Sec, "IntMinor", strInt))
		DsmBuild.IntQFELevel = CUShort(ReadIni(INIFile, Sec, "IntQFELevel", strInt))
		DsmBuild.Major = CUShort(ReadIni(INIFile, Sec, "Major", strInt))
		DsmBuild.Minor = CUShort(ReadIni(INIFile, Sec, "Minor", strInt))
		DsmBuild.OsVersion = CUInt(ReadIni(INIFile, Sec, "OsVersion", strInt))
		DsmBuild.PlatformID = CUInt(ReadIni(INIFile, Sec, "PlatformID", strInt))
		DsmBuild.QFELevel = CUShort(ReadIni(INIFile, Sec, "QFELevel", strInt))
		DsmBuild.SetFilesAttributes = CBool(ReadIni(INIFile, Sec, "SetFilesAttributes", strBool))
		' Lists are stored as a Count key plus numbered keys; here Count=3 means File0, File1 and
		' File2 are read in that order.
		Sec = "BuildDSM.Exclude"
		' A Count of zero or a negative number skips the loop, leaving the list empty.
		Dim ExcludeFilesN As Integer = CInt(ReadIni(INIFile, Sec, "Count", strInt))
		' The list is emptied first so that a second Read replaces the entries instead of
		' appending copies of them.
		If DsmBuild.ExcludeFiles IsNot Nothing Then
               DsmBuild.ExcludeFiles.Clear()
           End If
		If ExcludeFilesN > 0 Then
               For i As Integer = 0 To ExcludeFilesN - 1
                   DsmBuild.ExcludeFiles.Add(ReadIni(INIFile, Sec, "File" & i))
               Next
		End If
		'OSBuilder
		Sec = "OSBuilder"
		' The fifth argument is the fallback passed to ReadIni for this key, so this setting is
		' False when the ini file does not give one.
		Me.OsBuilder.StartCmdFile = CBool(ReadIni(INIFile, Sec, "StartCmdFile", strBool, False))
		Me.OsBuilder.StartCmdFilePath = ReadIni(INIFile, Sec, "StartCmdFilePath", "", "")
           ' Wraps the path in double quotes so it can be passed to a command line with spaces in
           ' it: C:\My Tools\start.cmd becomes "C:\My Tools\start.cmd". A value that already
           ' starts and ends with a quote is left unchanged, so the quotes do not stack.
           If Not (Me.OsBuilder.StartCmdFilePath.StartsWith(""""c)) Then
               Me.OsBuilder.StartCmdFilePath = """" & Me.OsBuilder.StartCmdFilePath
           End If
           If Not (Me.OsBuilder.StartCmdFilePath.EndsWith(""""c)) Then
               Me.OsBuilder.StartCmdFilePath &= """"
           End If
           Me.OsBuilder.AllToOne = CBool(ReadIni(INIFile, Sec, "AllToOne", strBool))
		Me.OsBuilder.AllToOneName = ReadIni(INIFile, Sec, "AllToOneName", "", "")
           Me.OsBuilder.AllToOneCopyCerts = CBool(ReadIni(INIFile, Sec, "AllToOneCopyCerts", strBool))
           Me.OsBuilder.AllToOneCreatePxmlDsm = CBool(ReadIni(INIFile, Sec, "AllToOneCreatePxmlDsm", strBool, False))
           Me.OsBuilder.FilesReplaceAsk = CBool(ReadIni(INIFile, Sec, "FilesReplaceAsk", strBool))
           Me.OsBuilder.FilesReplaceAuto = CBool(ReadIni(INIFile, Sec, "FilesReplaceAuto", strBool))
           Me.OsBuilder.FilesReplaceError = CBool(ReadIni(INIFile, Sec, "FilesReplaceError", strBool))
           ' Numeric settings with an explicit fallback of 0 (or -1 further down) use that number
           ' when ReadIni falls back.
           Me.OsBuilder.UseXipType = CUInt(ReadIni(INIFile, Sec, "UseXipType", strInt, 0))
           Me.OsBuilder.VmRomMakeFromXip = CBool(ReadIni(INIFile, Sec, "VmRomMakeFromXip", strBool, True))
           Me.OsBuilder.VmRomMissedErr = CBool(ReadIni(INIFile, Sec, "VmRomMissedErr", strBool, False))
           Me.OsBuilder.VmRomCorrectFromXip = CBool(ReadIni(INIFile, Sec, "VmRomCorrectFromXip", strBool, True))
           Me.OsBuilder.XIPRemoveDllGap = CBool(ReadIni(INIFile, Sec, "XIPRemoveDllGap", strBool, False))
           Me.OsBuilder.BuildImgfsPart = CBool(ReadIni(INIFile, Sec, "BuildImgfsPart", strBool, True))
           Me.OsBuilder.BuildImgfsFreeMb = CInt(ReadIni(INIFile, Sec, "BuildImgfsFreeMb", strInt, 0))
           ' The compression name is stored upper-case whatever the file holds, so "xpr" becomes
           ' "XPR" and later comparisons can assume upper case.
           Me.OsBuilder.BuildImgfsCompression = ReadIni(INIFile, Sec, "BuildImgfsCompression", "", "XPR").ToUpper
           Me.OsBuilder.BuildImgfsUseTemplate = CBool(ReadIni(INIFile, Sec, "BuildImgfsUseTemplate", strBool, True))
           Me.OsBuilder.BuildImgfsV2 = CBool(ReadIni(INIFile, Sec, "BuildImgfsV2", strBool, True))
           Me.OsBuilder.RomBuilderUseBuiltin = CBool(ReadIni(INIFile, Sec, "RomBuilderUseBuiltin", strBool, False))
           Me.OsBuilder.RomULPartAction = CInt(ReadIni(INIFile, Sec, "RomULPartAction", strInt, 0))
           Me.OsBuilder.RomFileName = ReadIni(INIFile, Sec, "RomFileName", "", "")
           ' Passing the property's own current value as the fallback keeps whatever the settings
           ' class already holds, so the class, not this method, decides the default for this key.
           Me.OsBuilder.RomFat32Action = CInt(ReadIni(INIFile, Sec, "RomFat32Action", strInt, Me.OsBuilder.RomFat32Action))
           Me.OsBuilder.RomFat32FilePath = ReadIni(INIFile, Sec, "RomFat32FilePath", "", "")
           ' Same quoting rule as StartCmdFilePath: the path is wrapped in double quotes only
           ' where a quote is missing at the start or at the end.
           If Not (Me.OsBuilder.RomFat32FilePath.StartsWith(""""c)) Then
               Me.OsBuilder.RomFat32FilePath = """" & Me.OsBuilder.RomFat32FilePath
           End If
           If Not (Me.OsBuilder.RomFat32FilePath.EndsWith(""""c)) Then
               Me.OsBuilder.RomFat32FilePath &= """"
           End If
           Me.OsBuilder.RomCopyToRoot = CBool(ReadIni(INIFile, Sec, "RomCopyToRoot", strBool, False))
           Me.OsBuilder.RunCmdFile = CBool(ReadIni(INIFile, Sec, "RunCmdFile", strBool, False))
           Me.OsBuilder.CmdFile = ReadIni(INIFile, Sec, "CmdFile", "", "")
           ' CmdFile gets the same double-quote wrapping, so callers can put it into a command
           ' line as it is.
           If Not (Me.OsBuilder.CmdFile.StartsWith(""""c)) Then
               Me.OsBuilder.CmdFile = """" & Me.OsBuilder.CmdFile
           End If
           If Not (Me.OsBuilder.CmdFile.EndsWith(""""c)) Then
               Me.OsBuilder.CmdFile &= """"
           End If
           Me.OsBuilder.DisableCritical = CBool(ReadIni(INIFile, Sec, "DisableCritical", strBool, False))
           Me.OsBuilder.CheckPagePoolSize = CBool(ReadIni(INIFile, Sec, "CheckPagePoolSize", strBool, True))
           ' -1 is the fallback here, a value outside the range of real sizes.
           Me.OsBuilder.DefaultPagePool = CInt(ReadIni(INIFile, Sec, "DefaultPagePool", strInt, -1))
           Me.OsBuilder.DisablePagePool = CBool(ReadIni(INIFile, Sec, "DisablePagePool", strBool, False))
           ' The timer values also fall back to their current values, so a file without these keys
           ' leaves them unchanged.
           Me.OsBuilder.TimerXIP = CInt(ReadIni(INIFile, Sec, "TimerXIP", strInt, Me.OsBuilder.TimerXIP))
           Me.OsBuilder.TimerRebase = CInt(ReadIni(INIFile, Sec, "TimerRebase", strInt, Me.OsBuilder.TimerRebase))
           Me.OsBuilder.TimerMergePkg = CInt(ReadIni(INIFile, Sec, "TimerMergePkg", strInt, Me.OsBuilder.TimerMergePkg))
           Me.OsBuilder.TimerRomStart = CInt(ReadIni(INIFile, Sec, "TimerRomStart", strInt, Me.OsBuilder.TimerRomStart))
           Me.OsBuilder.TimerRomEnd = CInt(ReadIni(INIFile, Sec, "TimerRomEnd", strInt, Me.OsBuilder.TimerRomEnd))
           ' Tree view switches; like BuildDSM, most use the two-argument form without an explicit
           ' fallback.
           Sec = "OSBuilder.Trees"
           Me.OsBuilder.ConfirmGrpRemove = CBool(ReadIni(INIFile, Sec, "ConfirmGrpRemove", strBool))
           Me.OsBuilder.ConfirmPkgRemove = CBool(ReadIni(INIFile, Sec, "ConfirmPkgRemove", strBool))
           Me.OsBuilder.NodesAutoSort = CBool(ReadIni(INIFile, Sec, "NodesAutoSort", strBool))
           Me.OsBuilder.NodesCheckSwitches = CBool(ReadIni(INIFile, Sec, "NodesCheckSwitches", strBool))
           Me.OsBuilder.NodesCheckSwitchesDisableSave = CBool(ReadIni(INIFile, Sec, "NodesCheckSwitchesDisableSave", strBool))
           Me.OsBuilder.NodesShowDamaged = CBool(ReadIni(INIFile, Sec, "NodesShowDamaged", strBool))
           Me.OsBuilder.NodesRecmodAll = CBool(ReadIni(INIFile, Sec, "NodesRecmodAll", strBool, False))
           Me.OsBuilder.SearchDefaultConfig = CBool(ReadIni(INIFile, Sec, "SearchDefaultConfig", strBool))
           Me.OsBuilder.ShowAllPackages = CBool(ReadIni(INIFile, Sec, "ShowAllPackages", strBool))
           Me.OsBuilder.NodesShowHtcVersion = CBool(ReadIni(INIFile, Sec, "NodesShowHtcVersion", strBool, False))
           Me.OsBuilder.NodesShowDsmVersion = CBool(ReadIni(INIFile, Sec, "NodesShowDsmVersion", strBool, True))
           Sec = "OSBuilder.TimeBomb"
           Me.OsBuilder.TimeBombAutoSearch = CBool(ReadIni(INIFile, Sec, "TimeBombAutoSearch", strBool))
           ' The path is read twice: once to test it and once to assign it. An empty value leaves
           ' TimeBombFileRelPath as it was instead of clearing it.
           If ReadIni(INIFile, Sec, "TimeBombFileRelPath", "") <> "" Then
               Me.OsBuilder.TimeBombFileRelPath = ReadIni(INIFile, Sec, "TimeBombFileRelPath", "")
           End If
           ' The pattern list is created when missing because the Clear and Add calls below need
           ' an object.
           If Me.OsBuilder.TimeBomb Is Nothing Then
               Me.OsBuilder.TimeBomb = New ArrayList
           End If
           ' Count is a UInteger, and subtracting the Integer 1 widens to Long, so with Count 0
           ' the loop bound is -1 and the loop body runs zero times rather than wrapping to a huge
           ' number.
           Dim TimeBombCount As UInteger = CUInt(ReadIni(INIFile, Sec, "Count", strInt))
           Me.OsBuilder.TimeBomb.Clear()
           For i As Long = 0 To TimeBombCount - 1
               Me.OsBuilder.TimeBomb.Add(ReadIni(INIFile, Sec, "Pattern" & i))
           Next
           Sec = "OSBuilder.Editors"
           Me.OsBuilder.EditPkg_Dsm = ReadIni(INIFile, Sec, "EditPkg_Dsm", "")
           Me.OsBuilder.EditPkg_FileMan = ReadIni(INIFile, Sec, "EditPkg_FileMan", "")
           Me.OsBuilder.EditPkg_Ininflashfiles = ReadIni(INIFile, Sec, "EditPkg_Ininflashfiles", "")
           Me.OsBuilder.EditPkg_Provxml = ReadIni(INIFile, Sec, "EditPkg_Provxml", "")
           Me.OsBuilder.EditPkg_Registry = ReadIni(INIFile, Sec, "EditPkg_Registry", "")
           Sec = "OSBuilder.Utilities"
           ' Utility entries follow the Count plus Utility0..UtilityN-1 layout and are cleared
           ' before refilling, as with the exclude list.
           Dim Utilitites As Integer = CInt(ReadIni(INIFile, Sec, "Count", strInt))
           If Me.OsBuilder.Utilities IsNot Nothing Then
               Me.OsBuilder.Utilities.Clear()
           End If
           If Utilitites > 0 Then
               For i As Integer = 0 To Utilitites - 1
                   Me.OsBuilder.Utilities.Add(ReadIni(INIFile, Sec, "Utility" & i))
               Next
           End If
           Sec = "OSBuilder.Log.Font"
           ' An empty font name falls back to the log font currently held by the global Settings
           ' object, so a missing section keeps the current font rather than failing.
           FontName = ReadIni(INIFile, Sec, "Name", "")
           If FontName = "" Then FontName = Settings.OsBuilder.LogFont.Name
           ' A size of 0 also falls back to the current font size. FontSize is a UInteger, so any
           ' fraction is rounded: a stored 9.75 would come back as 10.
           FontSize = CUInt(ReadIni(INIFile, Sec, "Size", strInt))
           If FontSize = 0 Then FontSize = CUInt(Settings.OsBuilder.LogFont.Size)
           FontBold = CBool(ReadIni(INIFile, Sec, "Bold", strBool))
           FontItalic = CBool(ReadIni(INIFile, Sec, "Italic", strBool))
           FontStrikeout = CBool(ReadIni(INIFile, Sec, "Strikeout", strBool))
           FontUnderline = CBool(ReadIni(INIFile, Sec, "Underline", strBool))
           ' The style starts as Regular (0) and each true flag is ORed in: Bold and Italic give
           ' Bold Or Italic, the value 3.
           FontStyle = Drawing.FontStyle.Regular
           If FontBold Then FontStyle = FontStyle Or Drawing.FontStyle.Bold
           If FontItalic Then FontStyle = FontStyle Or Drawing.FontStyle.Italic
           If FontStrikeout Then FontStyle = FontStyle Or Drawing.FontStyle.Strikeout
           If FontUnderline Then FontStyle = FontStyle Or Drawing.FontStyle.Underline
           ' A new Font object replaces the old one, so the name, size and style read above are
           ' applied together.
           Me.OsBuilder.LogFont = New Drawing.Font(FontName, FontSize, FontStyle)
           Sec = "RelocEngine"
           ' Every RelocEngine value that has a fallback uses the property's current value, so the
           ' class's own initial values apply when keys are missing.
           Me.RelocEngine.RelocUseBuiltIn = CBool(ReadIni(INIFile, Sec, "RelocUseBuiltIn", strBool, Me.RelocEngine.RelocUseBuiltIn))
           Me.RelocEngine.RunMidCmdFile = CBool(ReadIni(INIFile, Sec, "RunMidCmdFile", strBool, Me.RelocEngine.RunMidCmdFile))
           Me.RelocEngine.MidCmdFilePath = ReadIni(INIFile, Sec, "MidCmdFilePath", "", "")
           If Not (Me.RelocEngine.MidCmdFilePath.StartsWith(""""c)) Then
               Me.RelocEngine.MidCmdFilePath = """" & Me.RelocEngine.MidCmdFilePath
           End If
           If Not (Me.RelocEngine.MidCmdFilePath.EndsWith(""""c)) Then
               Me.RelocEngine.MidCmdFilePath &= """"
           End If
           ' Slot limits are unsigned; a negative number in the file makes CUInt throw.
           Me.RelocEngine.Slot0Min = CUInt(ReadIni(INIFile, Sec, "Slot0Min", strInt, Me.RelocEngine.Slot0Min))
           Me.RelocEngine.Slot1Min = CUInt(ReadIni(INIFile, Sec, "Slot1Min", strInt, Me.RelocEngine.Slot1Min))
           Me.RelocEngine.Slot60Min = CUInt(ReadIni(INIFile, Sec, "Slot60Min", strInt, Me.RelocEngine.Slot60Min))
           Me.RelocEngine.Slot61Min = CUInt(ReadIni(INIFile, Sec, "Slot61Min", strInt, Me.RelocEngine.Slot61Min))
           Me.RelocEngine.RelocType = CInt(ReadIni(INIFile, Sec, "RelocType", strInt, Me.RelocEngine.RelocType))
           Me.RelocEngine.CountByRVA = CBool(ReadIni(INIFile, Sec, "CountByRVA", strInt, Me.RelocEngine.CountByRVA))
           Me.RelocEngine.StripeRelocSection = CBool(ReadIni(INIFile, Sec, "StripeRelocSection", strBool, Me.RelocEngine.StripeRelocSection))
           Me.RelocEngine.SplitLowModules = CBool(ReadIni(INIFile, Sec, "SplitLowModules", strBool, Me.RelocEngine.SplitLowModules))
           ' Two lists in one section, with separate counts: LCount with L0.. and UCount with
           ' U0..; each is cleared before refilling so repeated reads do not duplicate entries.
           Dim LModulesCount As Integer = CInt(ReadIni(INIFile, Sec, "LCount", strInt))
           If Me.RelocEngine.LModules IsNot Nothing Then
               Me.RelocEngine.LModules.Clear()
           End If
           If LModulesCount > 0 Then
               For i As Integer = 0 To LModulesCount - 1
                   Me.RelocEngine.LModules.Add(ReadIni(INIFile, Sec, "L" & i))
               Next
           End If
           Dim UModulesCount As Integer = CInt(ReadIni(INIFile, Sec, "UCount", strInt))
           If Me.RelocEngine.UModules IsNot Nothing Then
               Me.RelocEngine.UModules.Clear()
           End If
           If UModulesCount > 0 Then
               For i As Integer = 0 To UModulesCount - 1
                   Me.RelocEngine.UModules.Add(ReadIni(INIFile, Sec, "U" & i))
               Next
           End If
           Me.RelocEngine.ShowS0Holes = CBool(ReadIni(INIFile, Sec, "ShowS0Holes", strBool, Me.RelocEngine.ShowS0Holes))
           Sec = "PortEngine"
           ' PortEngine flags use explicit True or False fallbacks, so a missing key gives a fixed
           ' value rather than keeping the current one, except where the current value is passed.
           Me.PortEngine.SysShowAllPackages = CBool(ReadIni(INIFile, Sec, "SysShowAllPackages", strBool, False))
           Me.PortEngine.SYSPortUseOldPackagesSof = CBool(ReadIni(INIFile, Sec, "SYSPortUseOldPackagesSof", strBool, True))
           Me.PortEngine.SYSPortUseOldPackagesCif = CBool(ReadIni(INIFile, Sec, "SYSPortUseOldPackagesCif", strBool, True))
           Me.PortEngine.SYSPortCopyIniflashfiles = CBool(ReadIni(INIFile, Sec, "SYSPortCopyIniflashfiles", strBool, True))
           Me.PortEngine.SYSPortSysBackup = CBool(ReadIni(INIFile, Sec, "SYSPortSysBackup", strBool, True))
           Me.PortEngine.XIPPortType = CInt(ReadIni(INIFile, Sec, "XIPPortType", strInt, Me.PortEngine.XIPPortType))
           Me.PortEngine.XIPPortMSXIPKernel = CBool(ReadIni(INIFile, Sec, "XIPPortMSXIPKernel", strBool, True))
           Me.PortEngine.XIPPortMSXIPKernelLTK = CBool(ReadIni(INIFile, Sec, "XIPPortMSXIPKernelLTK", strBool, True))
           Me.PortEngine.XIPPortRebuildType = CUInt(ReadIni(INIFile, Sec, "XIPPortRebuildType", strInt, 0))
           Me.PortEngine.XIPPortOEMXipType = CUInt(ReadIni(INIFile, Sec, "XIPPortOEMXipType", strInt, 0))
           Me.PortEngine.XIPPortDonorPath = ReadIni(INIFile, Sec, "XIPPortDonorPath", "")
           ' An empty donor path is replaced with the quoted relative path ".\Donor", already in
           ' quotes, so it needs no wrapping below.
           If Me.PortEngine.XIPPortDonorPath = "" Then Me.PortEngine.XIPPortDonorPath = """.\Donor"""
           Me.PortEngine.XIPPortBuildBootHV = CBool(ReadIni(INIFile, Sec, "XIPPortBuildBootHV", strBool, False))
           Me.PortEngine.XIPPortBuildBootHVFromOEMXIPKernelBootRgu = CBool(ReadIni(INIFile, Sec, "XIPPortBuildBootHVFromOEMXIPKernelBootRgu", strBool, False))
           Me.PortEngine.XIPPortBuildBootHVChangeLang = CBool(ReadIni(INIFile, Sec, "XIPPortBuildBootHVChangeLang", strBool, False))
           Me.PortEngine.XIPPortDelBmuinb0 = CBool(ReadIni(INIFile, Sec, "XIPPortDelBmuinb0", strBool, False))
           Me.PortEngine.XIPPortDelBootMsRgu = CBool(ReadIni(INIFile, Sec, "XIPPortDelBootMsRgu", strBool, False))
           Me.PortEngine.XIPPortDelBootOemRgu = CBool(ReadIni(INIFile, Sec, "XIPPortDelBootOemRgu", strBool, False))
           Me.PortEngine.XIPPortDelCachefiltdll = CBool(ReadIni(INIFile, Sec, "XIPPortDelCachefiltdll", strBool, False))
           Me.PortEngine.XIPPortDelDiskcachedll = CBool(ReadIni(INIFile, Sec, "XIPPortDelDiskcachedll", strBool, False))
           Me.PortEngine.XIPPortDelDSM = CBool(ReadIni(INIFile, Sec, "XIPPortDelDSM", strBool, False))
           Me.PortEngine.XIPPortDelHddll = CBool(ReadIni(INIFile, Sec, "XIPPortDelHddll", strBool, True))
           Me.PortEngine.XIPPortDelInitvmmapexe = CBool(ReadIni(INIFile, Sec, "XIPPortDelInitvmmapexe", strBool, False))
           Me.PortEngine.XIPPortDelKddll = CBool(ReadIni(INIFile, Sec, "XIPPortDelKddll", strBool, False))
           Me.PortEngine.XIPPortDelMencfiltdll = CBool(ReadIni(INIFile, Sec, "XIPPortDelMencfiltdll", strBool, False))
           Me.PortEngine.XIPPortDelOsaxst0dll = CBool(ReadIni(INIFile, Sec, "XIPPortDelOsaxst0dll", strBool, True))
           Me.PortEngine.XIPPortDelOsaxst1dll = CBool(ReadIni(INIFile, Sec, "XIPPortDelOsaxst1dll", strBool, False))
           Me.PortEngine.XIPPortDelZbmuinb0 = CBool(ReadIni(INIFile, Sec, "XIPPortDelZbmuinb0", strBool, False))
           Me.PortEngine.XIPPortDelRGU = CBool(ReadIni(INIFile, Sec, "XIPPortDelRGU", strBool, False))
           ' The extra-delete list uses dCount with D0.., and the package list below uses pCount
           ' with P0..; both are cleared before refilling.
           Dim XIPPortDelOtherListCount As Integer = CInt(ReadIni(INIFile, Sec, "dCount", strInt))
           If Me.PortEngine.XIPPortDelOtherList IsNot Nothing Then
               Me.PortEngine.XIPPortDelOtherList.Clear()
           End If
           If XIPPortDelOtherListCount > 0 Then
               For i As Integer = 0 To XIPPortDelOtherListCount - 1
                   Me.PortEngine.XIPPortDelOtherList.Add(ReadIni(INIFile, Sec, "D" & i))
               Next
           End If
           Dim XIPPortDelPkgListCount As Integer = CInt(ReadIni(INIFile, Sec, "pCount", strInt))
           If Me.PortEngine.XIPPortDelPkgList IsNot Nothing Then
               Me.PortEngine.XIPPortDelPkgList.Clear()
           End If
           If XIPPortDelPkgListCount > 0 Then
               For i As Integer = 0 To XIPPortDelPkgListCount - 1
                   Me.PortEngine.XIPPortDelPkgList.Add(ReadIni(INIFile, Sec, "P" & i))
               Next
           End If
           Me.PortEngine.XIPPortNotMoveNkInRam = CBool(ReadIni(INIFile, Sec, "XIPPortNotMoveNkInRam", strBool, True))
           Me.PortEngine.XIPPortRemoveDllGap = CBool(ReadIni(INIFile, Sec, "XIPPortRemoveDllGap", strBool, False))
           Me.PortEngine.XIPPortRemoveRelocSections = CBool(ReadIni(INIFile, Sec, "XIPPortRemoveRelocSections", strBool, False))
           Me.PortEngine.XIPPortCeComprDllReplace = CBool(ReadIni(INIFile, Sec, "XIPPortCeComprDllReplace", strBool, False))
           Me.PortEngine.XIPPortCeComprDllPath = ReadIni(INIFile, Sec, "XIPPortCeComprDllPath", "")
           Me.PortEngine.XIPPortXipFillToRAMStart = CBool(ReadIni(INIFile, Sec, "XIPPortXipFillToRAMStart", strBool, True))
           Me.PortEngine.XIPPortRunCmd = CBool(ReadIni(INIFile, Sec, "XIPPortRunCmd", strBool, False))
           ' The run-command path gets the same double-quote wrapping as the other command paths.
           Me.PortEngine.XIPPortRunCmdPath = ReadIni(INIFile, Sec, "XIPPortRunCmdPath", "", "")
           If Not (Me.PortEngine.XIPPortRunCmdPath.StartsWith(""""c)) Then
               Me.PortEngine.XIPPortRunCmdPath = """" & Me.PortEngine.XIPPortRunCmdPath
           End If
           If Not (Me.PortEngine.XIPPortRunCmdPath.EndsWith(""""c)) Then
               Me.PortEngine.XIPPortRunCmdPath &= """"
           End If
           Sec = "DumpTool"
           ' DumpTool is typed as Object, so these assignments are late-bound and pass the value
           ' from ReadIni with no explicit conversion; any conversion to the member's type happens
           ' at run time when the member is set.
           Me.DumpTool.DisplayCertCount = ReadIni(INIFile, Sec, "DisplayCertCount", strBool)
           Me.DumpTool.CreateCertFolder = ReadIni(INIFile, Sec, "CreateCertFolder", strBool)
           Me.DumpTool.CreateOptionXml = ReadIni(INIFile, Sec, "CreateOptionXml", strBool)
           Me.DumpTool.DisplayGuid = ReadIni(INIFile, Sec, "DisplayGuid", strBool)
           Me.DumpTool.LastOpenPath = ReadIni(INIFile, Sec, "LastOpenPath", "")
           Me.DumpTool.OemCertAll = ReadIni(INIFile, Sec, "OemCertAll", strBool)
           Me.DumpTool.OemCertOne = ReadIni(INIFile, Sec, "OemCertOne", strBool)
           Me.DumpTool.UsePackagesSof = ReadIni(INIFile, Sec, "UsePackagesSof", strBool)
           Sec = "ComplexRGU"
           ' The ComplexRGU flags keep their current values when keys are missing, because each
           ' passes itself as the fallback.
           Me.ComplexRgu.ImportProvxml = CBool(ReadIni(INIFile, Sec, "ImportProvxml", strBool, Me.ComplexRgu.ImportProvxml))
           Me.ComplexRgu.IgnoreProvxmlErrors = CBool(ReadIni(INIFile, Sec, "IgnoreProvxmlErrors", strBool, Me.ComplexRgu.IgnoreProvxmlErrors))
           Me.ComplexRgu.ShowCanonical = CBool(ReadIni(INIFile, Sec, "ShowCanonical", strBool, Me.ComplexRgu.ShowCanonical))
           Me.ComplexRgu.ShowAll = CBool(ReadIni(INIFile, Sec, "ShowAll", strBool, Me.ComplexRgu.ShowAll))
           ' Each C0W..C3W key is read twice: once to test and once to assign. Only a value above
           ' zero replaces the current one, so 0 or a negative number keeps it; a stored 150 sets
           ' it to 150.
           If CDbl(ReadIni(INIFile, Sec, "C0W", strInt)) > 0 Then Me.ComplexRgu.C0W = CInt(ReadIni(INIFile, Sec, "C0W", strInt))
           If CDbl(ReadIni(INIFile, Sec, "C1W", strInt)) > 0 Then Me.ComplexRgu.C1W = CInt(ReadIni(INIFile, Sec, "C1W", strInt))
           If CDbl(ReadIni(INIFile, Sec, "C2W", strInt)) > 0 Then Me.ComplexRgu.C2W = CInt(ReadIni(INIFile, Sec, "C2W", strInt))
           If CDbl(ReadIni(INIFile, Sec, "C3W", strInt)) > 0 Then Me.ComplexRgu.C3W = CInt(ReadIni(INIFile, Sec, "C3W", strInt))
	End Sub

	''' <summary>
	''' Writes every setting to a new OSBuilder.ini in folderPath, in sections that match the ones
	''' Read expects. The file is deleted first, then each key is written through WriteIni, and a
	''' final pass puts a blank line before each section header after the first. Boolean values go
	''' through CStr as "True" or "False", which CBool in Read turns back into the same values.
	''' </summary>
	Friend Sub Write(ByVal folderPath As String)
		Dim i, n As Integer
           Dim INIFile As String = Path.Combine(folderPath, "OSBuilder.ini")
           Dim Sec As String
		Try
			' Deleting the old file stops stale keys from surviving: if ExcludeFiles shrank from 6
			' to 4 entries, File4 and File5 would otherwise stay in the file even though Count
			' says 4.
			If File.Exists(INIFile) Then
				' The attributes are reset to Normal first, because a read-only file would make
				' File.Delete throw.
				File.SetAttributes(INIFile, FileAttributes.Normal)
				File.Delete(INIFile)
			End If
		Catch e As Exception
			' A failure to delete stops Write before anything is written, and the caller gets a
			' plain Exception carrying only the original message.
			Throw New Exception(e.Message)
		End Try
		'BuildDSM
		Sec = "BuildDSM"
		' The keys and conversions here mirror the BuildDSM part of Read.
		WriteIni(INIFile, Sec, "AddOEMCert", CStr(DsmBuild.AddOEMCert))
		WriteIni(INIFile, Sec, "BuildNumber", CStr(DsmBuild.BuildNumber))
		WriteIni(INIFile, Sec, "CpuId", CStr(DsmBuild.CpuId))
		WriteIni(INIFile, Sec, "DefaultVersionCustom", CStr(DsmBuild.DefaultVersionCustom))
		WriteIni(INIFile, Sec, "DefaultVersionOS", CStr(DsmBuild.DefaultVersionOS))
		WriteIni(INIFile, Sec, "DefaultVersionXIP", CStr(DsmBuild.DefaultVersionXIP))
		WriteIni(INIFile, Sec, "IntBuildNumber", CStr(DsmBuild.IntBuildNumber))
		WriteIni(INIFile, Sec, "IntMajor", CStr(DsmBuild.IntMajor))
		WriteIni(INIFile, Sec, "IntMinor", CStr(DsmBuild.IntMinor))
		WriteIni(INIFile, Sec, "IntQFELevel", CStr(DsmBuild.IntQFELevel))
		WriteIni(INIFile, Sec, "Major", CStr(DsmBuild.Major))
		WriteIni(INIFile, Sec, "Minor", CStr(DsmBuild.Minor))
		WriteIni(INIFile, Sec, "OsVersion", CStr(DsmBuild.OsVersion))
		WriteIni(INIFile, Sec, "PlatformID", CStr(DsmBuild.PlatformID))
		WriteIni(INIFile, Sec, "QFELevel", CStr(DsmBuild.QFELevel))
		WriteIni(INIFile, Sec, "SetFilesAttributes", CStr(DsmBuild.SetFilesAttributes))
		Sec = "BuildDSM.Exclude"
		' A list that is Nothing is written as Count=0, which Read turns into an empty list;
		' otherwise Count is followed by one numbered key per entry.
		If DsmBuild.ExcludeFiles Is Nothing Then
               WriteIni(INIFile, Sec, "Count", CStr(0))
           Else
               WriteIni(INIFile, Sec, "Count", CStr(DsmBuild.ExcludeFiles.Count))
               If DsmBuild.ExcludeFiles.Count > 0 Then
                   For i = 0 To DsmBuild.ExcludeFiles.Count - 1
                       WriteIni(INIFile, Sec, "File" & i, CStr(DsmBuild.ExcludeFiles(i)))
                   Next
               End If
           End If
		'OSBuilder
		Sec = "OSBuilder"
           WriteIni(INIFile, Sec, "StartCmdFile", CStr(Me.OsBuilder.StartCmdFile))
           WriteIni(INIFile, Sec, "StartCmdFilePath", Me.OsBuilder.StartCmdFilePath)
           WriteIni(INIFile, Sec, "AllToOne", CStr(Me.OsBuilder.AllToOne))
           WriteIni(INIFile, Sec, "AllToOneName", Me.OsBuilder.AllToOneName)
           WriteIni(INIFile, Sec, "AllToOneCopyCerts", CStr(Me.OsBuilder.AllToOneCopyCerts))
           WriteIni(INIFile, Sec, "AllToOneCreatePxmlDsm", CStr(Me.OsBuilder.AllToOneCreatePxmlDsm))
           WriteIni(INIFile, Sec, "FilesReplaceAsk", CStr(Me.OsBuilder.FilesReplaceAsk))
           WriteIni(INIFile, Sec, "FilesReplaceAuto", CStr(Me.OsBuilder.FilesReplaceAuto))
           WriteIni(INIFile, Sec, "FilesReplaceError", CStr(Me.OsBuilder.FilesReplaceError))
           WriteIni(INIFile, Sec, "UseXipType", CStr(Me.OsBuilder.UseXipType))
           WriteIni(INIFile, Sec, "VmRomMakeFromXip", CStr(Me.OsBuilder.VmRomMakeFromXip))
           WriteIni(INIFile, Sec, "VmRomMissedErr", CStr(Me.OsBuilder.VmRomMissedErr))
           WriteIni(INIFile, Sec, "VmRomCorrectFromXip", CStr(Me.OsBuilder.VmRomCorrectFromXip))
           WriteIni(INIFile, Sec, "XIPRemoveDllGap", CStr(Me.OsBuilder.XIPRemoveDllGap))
           WriteIni(INIFile, Sec, "BuildImgfsPart", CStr(Me.OsBuilder.BuildImgfsPart))
           WriteIni(INIFile, Sec, "BuildImgfsFreeMb", CStr(Me.OsBuilder.BuildImgfsFreeMb))
           WriteIni(INIFile, Sec, "BuildImgfsUseTemplate", CStr(Me.OsBuilder.BuildImgfsUseTemplate))
           WriteIni(INIFile, Sec, "BuildImgfsCompression", Me.OsBuilder.BuildImgfsCompression)
           WriteIni(INIFile, Sec, "BuildImgfsV2", CStr(Me.OsBuilder.BuildImgfsV2))
           WriteIni(INIFile, Sec, "RomBuilderUseBuiltin", CStr(Me.OsBuilder.RomBuilderUseBuiltin))
           WriteIni(INIFile, Sec, "RomULPartAction", CStr(Me.OsBuilder.RomULPartAction))
           WriteIni(INIFile, Sec, "RomFat32Action", CStr(Me.OsBuilder.RomFat32Action))
           WriteIni(INIFile, Sec, "RomFat32FilePath", Me.OsBuilder.RomFat32FilePath)
           WriteIni(INIFile, Sec, "RomCopyToRoot", CStr(Me.OsBuilder.RomCopyToRoot))
           WriteIni(INIFile, Sec, "RomFileName", Me.OsBuilder.RomFileName)
           WriteIni(INIFile, Sec, "RunCmdFile", CStr(Me.OsBuilder.RunCmdFile))
           WriteIni(INIFile, Sec, "CmdFile", Me.OsBuilder.CmdFile)
           WriteIni(INIFile, Sec, "DisableCritical", CStr(Me.OsBuilder.DisableCritical))
           WriteIni(INIFile, Sec, "CheckPagePoolSize", CStr(Me.OsBuilder.CheckPagePoolSize))
           WriteIni(INIFile, Sec, "DefaultPagePool", CStr(Me.OsBuilder.DefaultPagePool))
           WriteIni(INIFile, Sec, "DisablePagePool", CStr(Me.OsBuilder.DisablePagePool))
           WriteIni(INIFile, Sec, "TimerXIP", CStr(Me.OsBuilder.TimerXIP))
           WriteIni(INIFile, Sec, "TimerRebase", CStr(Me.OsBuilder.TimerRebase))
           WriteIni(INIFile, Sec, "TimerMergePkg", CStr(Me.OsBuilder.TimerMergePkg))
           WriteIni(INIFile, Sec, "TimerRomStart", CStr(Me.OsBuilder.TimerRomStart))
           WriteIni(INIFile, Sec, "TimerRomEnd", CStr(Me.OsBuilder.TimerRomEnd))
           Sec = "OSBuilder.Trees"
           WriteIni(INIFile, Sec, "ConfirmGrpRemove", CStr(Me.OsBuilder.ConfirmGrpRemove))
           WriteIni(INIFile, Sec, "ConfirmPkgRemove", CStr(Me.OsBuilder.ConfirmPkgRemove))
           WriteIni(INIFile, Sec, "NodesAutoSort", CStr(Me.OsBuilder.NodesAutoSort))
           WriteIni(INIFile, Sec, "NodesCheckSwitches", CStr(Me.OsBuilder.NodesCheckSwitches))
           WriteIni(INIFile, Sec, "NodesCheckSwitchesDisableSave", CStr(Me.OsBuilder.NodesCheckSwitchesDisableSave))
           WriteIni(INIFile, Sec, "NodesShowDamaged", CStr(Me.OsBuilder.NodesShowDamaged))
           WriteIni(INIFile, Sec, "SearchDefaultConfig", CStr(Me.OsBuilder.SearchDefaultConfig))
           WriteIni(INIFile, Sec, "NodesRecmodAll", CStr(Me.OsBuilder.NodesRecmodAll))
           WriteIni(INIFile, Sec, "ShowAllPackages", CStr(Me.OsBuilder.ShowAllPackages))
           WriteIni(INIFile, Sec, "NodesShowHtcVersion", CStr(Me.OsBuilder.NodesShowHtcVersion))
           WriteIni(INIFile, Sec, "NodesShowDsmVersion", CStr(Me.OsBuilder.NodesShowDsmVersion))
           Sec = "OSBuilder.TimeBomb"
           WriteIni(INIFile, Sec, "TimeBombAutoSearch", CStr(Me.OsBuilder.TimeBombAutoSearch))
           WriteIni(INIFile, Sec, "TimeBombFileRelPath", Me.OsBuilder.TimeBombFileRelPath)
           ' The list is created if missing so that Count is written as 0 instead of the Count
           ' access throwing.
           If Me.OsBuilder.TimeBomb Is Nothing Then
               Me.OsBuilder.TimeBomb = New ArrayList
           End If
           WriteIni(INIFile, Sec, "Count", CStr(Me.OsBuilder.TimeBomb.Count))
           ' Patterns are written as Pattern0, Pattern1 and so on, the names that Read reads back.
           For i = 0 To Settings.OsBuilder.TimeBomb.Count - 1
               WriteIni(INIFile, Sec, "Pattern" & i, CStr(Me.OsBuilder.TimeBomb.Item(i)))
           Next
           Sec = "OSBuilder.Editors"
           WriteIni(INIFile, Sec, "EditPkg_Dsm", Me.OsBuilder.EditPkg_Dsm)
           WriteIni(INIFile, Sec, "EditPkg_FileMan", Me.OsBuilder.EditPkg_FileMan)
           WriteIni(INIFile, Sec, "EditPkg_Ininflashfiles", Me.OsBuilder.EditPkg_Ininflashfiles)
           WriteIni(INIFile, Sec, "EditPkg_Provxml", Me.OsBuilder.EditPkg_Provxml)
           WriteIni(INIFile, Sec, "EditPkg_Registry", Me.OsBuilder.EditPkg_Registry)
           Sec = "OSBuilder.Utilities"
           If Me.OsBuilder.Utilities Is Nothing Then
               WriteIni(INIFile, Sec, "Count", CStr(0))
           Else
               WriteIni(INIFile, Sec, "Count", CStr(Me.OsBuilder.Utilities.Count))
               If Me.OsBuilder.Utilities.Count > 0 Then
                   For i = 0 To Me.OsBuilder.Utilities.Count - 1
                       WriteIni(INIFile, Sec, "Utility" & i, CStr(Me.OsBuilder.Utilities(i)))
                   Next
               End If
           End If
           Sec = "OSBuilder.Log.Font"
           WriteIni(INIFile, Sec, "Name", Me.OsBuilder.LogFont.Name)
           ' Size is the font's Single size, so it may have a fraction that Read later rounds to a
           ' whole number.
           WriteIni(INIFile, Sec, "Size", CStr(Me.OsBuilder.LogFont.Size))
           WriteIni(INIFile, Sec, "Bold", CStr(Me.OsBuilder.LogFont.Bold))
           WriteIni(INIFile, Sec, "Italic", CStr(Me.OsBuilder.LogFont.Italic))
           WriteIni(INIFile, Sec, "Strikeout", CStr(Me.OsBuilder.LogFont.Strikeout))
           WriteIni(INIFile, Sec, "Underline", CStr(Me.OsBuilder.LogFont.Underline))
           Sec = "RelocEngine"
           WriteIni(INIFile, Sec, "RelocUseBuiltIn", CStr(Me.RelocEngine.RelocUseBuiltIn))
           WriteIni(INIFile, Sec, "RunMidCmdFile", CStr(Me.RelocEngine.RunMidCmdFile))
           ' Command paths are written in their quoted form, so Read finds the quotes in place.
           WriteIni(INIFile, Sec, "MidCmdFilePath", Me.RelocEngine.MidCmdFilePath)
           WriteIni(INIFile, Sec, "Slot0Min", CStr(Me.RelocEngine.Slot0Min))
           WriteIni(INIFile, Sec, "Slot1Min", CStr(Me.RelocEngine.Slot1Min))
           WriteIni(INIFile, Sec, "Slot60Min", CStr(Me.RelocEngine.Slot60Min))
           WriteIni(INIFile, Sec, "Slot61Min", CStr(Me.RelocEngine.Slot61Min))
           WriteIni(INIFile, Sec, "RelocType", CStr(Me.RelocEngine.RelocType))
           WriteIni(INIFile, Sec, "CountByRVA", CStr(Me.RelocEngine.CountByRVA))
           WriteIni(INIFile, Sec, "StripeRelocSection", CStr(Me.RelocEngine.StripeRelocSection))
           WriteIni(INIFile, Sec, "SplitLowModules", CStr(Me.RelocEngine.SplitLowModules))
           ' LModules and UModules are written with their own counts (LCount, UCount), so each
           ' list can be empty on its own.
           If Me.RelocEngine.LModules Is Nothing Then
               WriteIni(INIFile, Sec, "LCount", CStr(0))
           Else
               WriteIni(INIFile, Sec, "LCount", CStr(Me.RelocEngine.LModules.Count))
               If Me.RelocEngine.LModules.Count > 0 Then
                   For i = 0 To Me.RelocEngine.LModules.Count - 1
                       WriteIni(INIFile, Sec, "L" & i, CStr(Me.RelocEngine.LModules(i)))
                   Next
               End If
           End If
           If Me.RelocEngine.UModules Is Nothing Then
               WriteIni(INIFile, Sec, "UCount", CStr(0))
           Else
               WriteIni(INIFile, Sec, "UCount", CStr(Me.RelocEngine.UModules.Count))
               If Me.RelocEngine.UModules.Count > 0 Then
                   For i = 0 To Me.RelocEngine.UModules.Count - 1
                       WriteIni(INIFile, Sec, "U" & i, CStr(Me.RelocEngine.UModules(i)))
                   Next
               End If
           End If
           WriteIni(INIFile, Sec, "ShowS0Holes", CStr(Me.RelocEngine.ShowS0Holes))
           Sec = "PortEngine"
           WriteIni(INIFile, Sec, "SysShowAllPackages", CStr(Me.PortEngine.SysShowAllPackages))
           WriteIni(INIFile, Sec, "SYSPortUseOldPackagesSof", CStr(Me.PortEngine.SYSPortUseOldPackagesSof))
           WriteIni(INIFile, Sec, "SYSPortUseOldPackagesCif", CStr(Me.PortEngine.SYSPortUseOldPackagesCif))
           WriteIni(INIFile, Sec, "SYSPortCopyIniflashfiles", CStr(Me.PortEngine.SYSPortCopyIniflashfiles))
           WriteIni(INIFile, Sec, "SYSPortSysBackup", CStr(Me.PortEngine.SYSPortSysBackup))
           WriteIni(INIFile, Sec, "XIPPortType", CStr(Me.PortEngine.XIPPortType))
           WriteIni(INIFile, Sec, "XIPPortMSXIPKernel", CStr(Me.PortEngine.XIPPortMSXIPKernel))
           WriteIni(INIFile, Sec, "XIPPortMSXIPKernelLTK", CStr(Me.PortEngine.XIPPortMSXIPKernelLTK))
           WriteIni(INIFile, Sec, "XIPPortRebuildType", CStr(Me.PortEngine.XIPPortRebuildType))
           WriteIni(INIFile, Sec, "XIPPortOEMXipType", CStr(Me.PortEngine.XIPPortOEMXipType))
           WriteIni(INIFile, Sec, "XIPPortDonorPath", Me.PortEngine.XIPPortDonorPath)
           WriteIni(INIFile, Sec, "XIPPortBuildBootHV", CStr(Me.PortEngine.XIPPortBuildBootHV))
           WriteIni(INIFile, Sec, "XIPPortBuildBootHVFromOEMXIPKernelBootRgu", CStr(Me.PortEngine.XIPPortBuildBootHVFromOEMXIPKernelBootRgu))
           WriteIni(INIFile, Sec, "XIPPortBuildBootHVChangeLang", CStr(Me.PortEngine.XIPPortBuildBootHVChangeLang))
           WriteIni(INIFile, Sec, "XIPPortDelBmuinb0", CStr(Me.PortEngine.XIPPortDelBmuinb0))
           WriteIni(INIFile, Sec, "XIPPortDelBootMsRgu", CStr(Me.PortEngine.XIPPortDelBootMsRgu))
           WriteIni(INIFile, Sec, "XIPPortDelBootOemRgu", CStr(Me.PortEngine.XIPPortDelBootOemRgu))
           WriteIni(INIFile, Sec, "XIPPortDelCachefiltdll", CStr(Me.PortEngine.XIPPortDelCachefiltdll))
           WriteIni(INIFile, Sec, "XIPPortDelDiskcachedll", CStr(Me.PortEngine.XIPPortDelDiskcachedll))
           WriteIni(INIFile, Sec, "XIPPortDelDSM", CStr(Me.PortEngine.XIPPortDelDSM))
           WriteIni(INIFile, Sec, "XIPPortDelHddll", CStr(Me.PortEngine.XIPPortDelHddll))
           WriteIni(INIFile, Sec, "XIPPortDelInitvmmapexe", CStr(Me.PortEngine.XIPPortDelInitvmmapexe))
           WriteIni(INIFile, Sec, "XIPPortDelKddll", CStr(Me.PortEngine.XIPPortDelKddll))
           WriteIni(INIFile, Sec, "XIPPortDelMencfiltdll", CStr(Me.PortEngine.XIPPortDelMencfiltdll))
           WriteIni(INIFile, Sec, "XIPPortDelOsaxst0dll", CStr(Me.PortEngine.XIPPortDelOsaxst0dll))
           WriteIni(INIFile, Sec, "XIPPortDelOsaxst1dll", CStr(Me.PortEngine.XIPPortDelOsaxst1dll))
           WriteIni(INIFile, Sec, "XIPPortDelZbmuinb0", CStr(Me.PortEngine.XIPPortDelZbmuinb0))
           WriteIni(INIFile, Sec, "XIPPortDelRGU", CStr(Me.PortEngine.XIPPortDelRGU))
           ' The dCount/D and pCount/P pairs here must match the key names in Read, or the lists
           ' will load empty.
           If Me.PortEngine.XIPPortDelOtherList Is Nothing Then
               WriteIni(INIFile, Sec, "dCount", CStr(0))
           Else
               WriteIni(INIFile, Sec, "dCount", CStr(Me.PortEngine.XIPPortDelOtherList.Count))
               If Me.PortEngine.XIPPortDelOtherList.Count > 0 Then
                   For i = 0 To Me.PortEngine.XIPPortDelOtherList.Count - 1
                       WriteIni(INIFile, Sec, "D" & i, CStr(Me.PortEngine.XIPPortDelOtherList.Item(i)))
                   Next
               End If
           End If
           If Me.PortEngine.XIPPortDelPkgList Is Nothing Then
               WriteIni(INIFile, Sec, "pCount", CStr(0))
           Else
               WriteIni(INIFile, Sec, "pCount", CStr(Me.PortEngine.XIPPortDelPkgList.Count))
               If Me.PortEngine.XIPPortDelPkgList.Count > 0 Then
                   For i = 0 To Me.PortEngine.XIPPortDelPkgList.Count - 1
                       WriteIni(INIFile, Sec, "P" & i, CStr(Me.PortEngine.XIPPortDelPkgList.Item(i)))
                   Next
               End If
           End If
           WriteIni(INIFile, Sec, "XIPPortNotMoveNkInRam", CStr(Me.PortEngine.XIPPortNotMoveNkInRam))
           WriteIni(INIFile, Sec, "XIPPortRemoveDllGap", CStr(Me.PortEngine.XIPPortRemoveDllGap))
           WriteIni(INIFile, Sec, "XIPPortRemoveRelocSections", CStr(Me.PortEngine.XIPPortRemoveRelocSections))
           WriteIni(INIFile, Sec, "XIPPortCeComprDllReplace", CStr(Me.PortEngine.XIPPortCeComprDllReplace))
           WriteIni(INIFile, Sec, "XIPPortCeComprDllPath", Me.PortEngine.XIPPortCeComprDllPath)
           WriteIni(INIFile, Sec, "XIPPortXipFillToRAMStart", CStr(Me.PortEngine.XIPPortXipFillToRAMStart))
           WriteIni(INIFile, Sec, "XIPPortRunCmd", CStr(Me.PortEngine.XIPPortRunCmd))
           WriteIni(INIFile, Sec, "XIPPortRunCmdPath", Me.PortEngine.XIPPortRunCmdPath)
           Sec = "DumpTool"
           ' These late-bound reads go through the Object-typed DumpTool property, and CStr turns
           ' each result into text.
           WriteIni(INIFile, Sec, "DisplayCertCount", CStr(Me.DumpTool.DisplayCertCount))
           WriteIni(INIFile, Sec, "CreateCertFolder", CStr(Me.DumpTool.CreateCertFolder))
           WriteIni(INIFile, Sec, "CreateOptionXml", CStr(Me.DumpTool.CreateOptionXml))
           WriteIni(INIFile, Sec, "DisplayGuid", CStr(Me.DumpTool.DisplayGuid))
           WriteIni(INIFile, Sec, "LastOpenPath", CStr(Me.DumpTool.LastOpenPath))
           WriteIni(INIFile, Sec, "OemCertAll", CStr(Me.DumpTool.OemCertAll))
           WriteIni(INIFile, Sec, "OemCertOne", CStr(Me.DumpTool.OemCertOne))
           WriteIni(INIFile, Sec, "UsePackagesSof", CStr(Me.DumpTool.UsePackagesSof))
           Sec = "ComplexRGU"
           WriteIni(INIFile, Sec, "ShowCanonical", CStr(Me.ComplexRgu.ShowCanonical))
           WriteIni(INIFile, Sec, "ImportProvxml", CStr(Me.ComplexRgu.ImportProvxml))
           WriteIni(INIFile, Sec, "IgnoreProvxmlErrors", CStr(Me.ComplexRgu.IgnoreProvxmlErrors))
           WriteIni(INIFile, Sec, "ShowAll", CStr(Me.ComplexRgu.ShowAll))
           ' Writes the C0W..C3W values as they are, including 0; Read ignores values that are not
           ' above zero, so a 0 written here keeps the default next time.
           WriteIni(INIFile, Sec, "C0W", CStr(Me.ComplexRgu.C0W))
           WriteIni(INIFile, Sec, "C1W", CStr(Me.ComplexRgu.C1W))
           WriteIni(INIFile, Sec, "C2W", CStr(Me.ComplexRgu.C2W))
           WriteIni(INIFile, Sec, "C3W", CStr(Me.ComplexRgu.C3W))
           ' The file that WriteIni just produced is read back with encoding 0, the system's
           ' default ANSI code page, so the rewrite below keeps the same byte form for non-ASCII
           ' text.
           Dim Lines() As String = File.ReadAllLines(INIFile, Text.Encoding.GetEncoding(0))
           For n = 0 To Lines.Length - 1
               ' A line that starts with "[" is a section header; each one except the first line
               ' gets a line break in front, so [BuildDSM], AddOEMCert=True, [BuildDSM.Exclude]
               ' gets an empty line before the second header.
               If Lines(n).StartsWith("["c) And n <> 0 Then
                   Lines(n) = vbNewLine & Lines(n)
               End If
           Next
           ' Writing all lines back gives the blank lines between sections. Because Write deleted
           ' the file at its start, this pass never sees blank lines from an earlier save, so they
           ' do not pile up.
           File.WriteAllLines(INIFile, Lines, Text.Encoding.GetEncoding(0))
       End Sub

End Class
