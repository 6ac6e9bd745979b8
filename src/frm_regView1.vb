' Shows the registry keys held in a RegComplex as a tree of keys, a list of parameters and a grid
' of the updates recorded for each parameter, with each update's package, file and line.
' RefreshKeysTree rebuilds the tree from RegKeys by calling AddTreeNode once per key. Selecting a
' node fills RegParamsView, and selecting a parameter there fills grdParamView. The
' ShowAllRegistryKeys flag, mirrored in Settings.ComplexRgu.ShowAll, limits the tree to keys with
' updated parameters and the list to parameters updated more than once. Menu commands import, save
' and export keys as REGEDIT4 text, and double-clicking a grid row opens that update's source file
' in an editor.
Option Explicit On

Imports System.IO

Public Class frm_regView1

#Region "Private vars"
    ''' <summary>
    ''' Tab-separated text handed out unchanged by the Version property.
    ''' </summary>
    Private mVersion As String = "Complex RGU" & vbTab & "V1.0.21" & vbTab & "01.04.2010"
    ''' <summary>
    ''' Key collection that every tree, list, save and export step reads; the second constructor
    ''' replaces this default instance with the one passed in.
    ''' </summary>
    Friend RegKeys As New RegComplex
    ''' <summary>
    ''' Filter flag read by AddTreeNode and regTree_AfterSelect. Changing it through ShowAllRegKeys
    ''' does not rebuild the tree; the view menu handlers set it and then call RefreshKeysTree.
    ''' </summary>
    Private ShowAllRegistryKeys As Boolean = True
#End Region
    ''' <summary>
    ''' Leaves the tree empty and the flag at True; only the RegComplex constructor builds the tree.
    ''' </summary>
    Public Sub New()
        ' Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()
        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
    End Sub

    Public Sub New(ByVal regClass As RegComplex)
        ' Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()
        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        RegKeys = regClass
        ' The view handler is called with e = Nothing so that its guard lets it run even when its
        ' menu item is already checked; it sets both check marks and builds the tree from
        ' regClass.
        ShowAllRegistryKeys = Settings.ComplexRgu.ShowAll
        If Settings.ComplexRgu.ShowAll Then
            mnu_viewAll_Click(Me, Nothing)
        Else
            mnu_viewChanged_Click(Me, Nothing)
        End If

    End Sub

#Region "Public methods and property"
    ''' <summary>
    ''' Setting this only changes the filter for later rebuilds and selections; the tree on screen
    ''' stays as it is.
    ''' </summary>
    Public Property ShowAllRegKeys() As Boolean
        Get
            Return ShowAllRegistryKeys
        End Get
        Set(ByVal value As Boolean)
            ShowAllRegistryKeys = value
        End Set
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return mVersion
        End Get
    End Property

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Picks the editor from Settings.OsBuilder.EditPkg_Registry. If that setting is empty, Notepad
    ''' opens the file. If SplitExtCommand rejects the command, nothing is opened. If the program it
    ''' names does not exist, the setting is cleared and saved, and the next pass of the loop falls
    ''' back to Notepad, so the loop runs at most twice.
    ''' </summary>
    Private Sub EditRegFile(ByVal regFilePath As String)
        'проверяем наличие файла
        If IO.File.Exists(regFilePath) = False Then
            MessageBox.Show("Файл не найден " & regFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'редактируем файл реестра
        Dim appPath As String
        Dim procName As String
        Dim procParams As String
        Do While True
            If Settings.OsBuilder.EditPkg_Registry = "" Then
                ExecWnd("notepad.exe", regFilePath, "")
                Exit Sub
            Else
                appPath = Settings.OsBuilder.EditPkg_Registry
                procName = ""
                procParams = ""
                ' SplitExtCommand fills procName and procParams by reference from the configured
                ' command and the file path; False means the command could not be split.
                If SplitExtCommand(appPath, regFilePath, procName, procParams) = False Then
                    'Что-то не так в параметрах запуска, выходим
                    Exit Sub
                End If
                If IO.File.Exists(procName) Then
                    Exit Do
                Else
                    ' Clearing the setting and saving it means a missing editor is reported by
                    ' falling back to Notepad on this call and on every later one.
                    Settings.OsBuilder.EditPkg_Registry = ""
                    Settings.Write(frm_osBuilder.ApplicationPath)
                End If
            End If
        Loop
        ExecWnd(procName, procParams, "")

    End Sub

    ''' <summary>
    ''' Same flow as EditRegFile, but for .provxml files and the Settings.OsBuilder.EditPkg_Provxml
    ''' editor setting.
    ''' </summary>
    Private Sub EditProvxmlFile(ByVal xmlFilePath As String)
        'проверяем наличие файла
        If IO.File.Exists(xmlFilePath) = False Then
            MessageBox.Show("Файл не найден " & xmlFilePath, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'редактируем provxml-файл
        Dim appPath As String
        Dim procName As String
        Dim procParams As String
        Do While True
            If Settings.OsBuilder.EditPkg_Provxml = "" Then
                ExecWnd("notepad.exe", xmlFilePath, "")
                Exit Sub
            Else
                appPath = Settings.OsBuilder.EditPkg_Provxml
                procName = ""
                procParams = ""
                If SplitExtCommand(appPath, xmlFilePath, procName, procParams) = False Then
                    'Что-то не так в параметрах запуска, выходим
                    Exit Sub
                End If
                If IO.File.Exists(procName) Then
                    Exit Do
                Else
                    Settings.OsBuilder.EditPkg_Provxml = ""
                    Settings.Write(frm_osBuilder.ApplicationPath)
                End If
            End If
        Loop
        ExecWnd(procName, procParams, "")
    End Sub

    ''' <summary>
    ''' Adds the path of one key to regTree and creates any missing parent nodes. When only changed
    ''' keys are shown, a key without updated parameters is skipped. The parents it adds for such a
    ''' key still come from the key's own path.
    ''' </summary>
    Private Sub AddTreeNode(ByVal rk As RegKey)
        If Not ShowAllRegistryKeys And Not rk.ContainsUpdatedParameters Then Exit Sub
        Dim nodePath As String = ""
        Dim nodesList() As TreeNode
        Dim tNode As TreeNode
        Dim nodeCollection As TreeNodeCollection = regTree.Nodes
        ' Node names are the upper-cased path up to the current level, so a lookup does not depend
        ' on case. For example, levels Hklm, Software and Foo give the names HKLM, HKLM\SOFTWARE
        ' and HKLM\SOFTWARE\FOO, while each node's Text keeps the original spelling.
        For i As Integer = 0 To rk.LastNodeLevel
            nodePath &= rk(i).ToUpper
            ' Find searches only the current level. When no node is found, one is added and the
            ' loop searches again, so nodesList(0) always holds the node for this level before the
            ' loop moves down.
            Do While True
                nodesList = nodeCollection.Find(nodePath, False)
                If nodesList.Length <> 0 Then Exit Do
                tNode = New TreeNode
                tNode.Name = nodePath
                tNode.Text = rk(i)
                tNode.ImageIndex = 0
                tNode.SelectedImageIndex = 1
                ' The last level carries the key itself. A parent node gets whatever RegKeys
                ' returns for the parent's path, because the parent may not have been added yet as
                ' a key of its own.
                If i = rk.LastNodeLevel Then
                    tNode.Tag = rk
                Else
                    tNode.Tag = RegKeys(nodePath)
                End If
                nodeCollection.Add(tNode)
            Loop
            nodeCollection = nodesList(0).Nodes
            If i < rk.LastNodeLevel Then nodePath &= "\"
        Next
    End Sub

    ''' <summary>
    ''' Clears the tree, the parameter list and the update grid before the rebuild, because the list
    ''' and the grid describe a node of the old tree. Redraw is suspended between BeginUpdate and
    ''' EndUpdate.
    ''' </summary>
    Private Sub RefreshKeysTree()
        regTree.BeginUpdate()
        regTree.Nodes.Clear()
        Do While RegParamsView.Items.Count > 0
            RegParamsView.Items.RemoveAt(0)
        Loop
        grdParamView.Rows.Clear()

        Dim drk As RegKey
        For i As Integer = 0 To RegKeys.KeysCount - 1
            ' Lets the window process messages between keys, so the form can still repaint during
            ' a long rebuild after an import.
            My.Application.DoEvents()
            drk = RegKeys(i)
            AddTreeNode(RegKeys(i))
        Next
        ' Clears the status text and the wait cursor that the import handler set before calling
        ' this method.
        lblStatus.Text = ""
        Me.Cursor = Cursors.Default
        regTree.EndUpdate()
    End Sub

    ''' <summary>
    ''' Casts the node's Tag to RegKey, so it needs a node whose Tag holds a RegKey.
    ''' </summary>
    Private Function NodeContainsUpdates(ByVal tNode As TreeNode) As Boolean
        Dim rKey As RegKey = CType(tNode.Tag, RegKey)
        Return rKey.ContainsUpdatedParameters
    End Function
#End Region

#Region "Converting reg entry to user-readable type"
    ''' <summary>
    ''' Turns a .reg-style name into display text. It unescapes \" and \\ and drops the surrounding
    ''' quotes, so "a\\b" becomes a\b. The name @ becomes Default.
    ''' </summary>
    Private Function ConvertRegNameToCanonical(ByVal regValue As String)
        Dim canonRegName As String = regValue
        'удаляем кавычки
        canonRegName = canonRegName.Replace("\""", """")
        canonRegName = canonRegName.Replace("\\", "\")
        If canonRegName.StartsWith("""") Then
            canonRegName = canonRegName.Substring(1)
        End If
        If canonRegName.EndsWith("""") Then
            canonRegName = canonRegName.Substring(0, canonRegName.Length - 1)
        End If
        'если значение @ значит это параметр по умолчанию
        If canonRegName = "@" Then canonRegName = "Default"
        Return canonRegName
    End Function

    ''' <summary>
    ''' Turns a raw .reg value into display text, choosing the format by the value's prefix.
    ''' multi_sz values are checked first, then dword, then hex and hex(n). Anything else is treated
    ''' as a quoted string.
    ''' </summary>
    Private Function ConvertRegValueToCanonical(ByVal regValue As String) As String

        Dim canonValue As String = regValue
        Dim convertedValue As String = regValue
        If canonValue.ToLower.StartsWith("multi_sz:") Then
            'оставляем только то, что после multi_sz:
            convertedValue = canonValue.Substring(canonValue.ToLower.IndexOf("multi_sz:") + 9)
            convertedValue = convertedValue.Replace(""",""", """" & vbCrLf & """")
            Dim valSplit() As String
            Dim sSplit() As Char = {vbCr, vbLf}

            ' The split is on single CR and LF characters with empty entries removed, so line
            ' breaks already in the value also separate strings, and blank lines are dropped.
            valSplit = convertedValue.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            convertedValue = ""
            'удаляем кавычки
            For i = 0 To valSplit.Length - 1
                valSplit(i) = valSplit(i).Trim
                If valSplit(i).StartsWith("""") Then
                    valSplit(i) = valSplit(i).Substring(1, valSplit(i).Length - 1)
                End If
                If valSplit(i).EndsWith("""") Then
                    valSplit(i) = valSplit(i).Substring(0, valSplit(i).Length - 1)
                End If
                valSplit(i) = valSplit(i).Replace("\""", """")
                valSplit(i) = valSplit(i).Replace("\\", "\")
                convertedValue &= valSplit(i)
                If i < (valSplit.Length - 1) Then convertedValue &= ","
            Next
            Return convertedValue
        End If

        '8 символов, без 0x в начале
        If canonValue.ToLower.StartsWith("dword") Then
            ' The 6 skips "dword:". The digits are then upper-cased and padded to 8, so dword:1a
            ' is shown as 0000001A.
            convertedValue = canonValue.ToLower.Substring(canonValue.IndexOf("dword:") + 6)
            convertedValue = convertedValue.Trim.ToUpper.PadLeft(8, "0")
            Return convertedValue
        End If

        If canonValue.ToLower.StartsWith("hex:") Or canonValue.ToLower.StartsWith("hex(") Then
            ' The value is taken after the first colon, so hex(7):01,ab works like hex:01,ab. An
            ' empty value is returned as an empty string.
            convertedValue = canonValue.Substring(canonValue.IndexOf(":") + 1)
            If convertedValue = "" Then
                Return convertedValue
            End If
            Dim valSplit() As String
            Dim sSplit() As Char = {","}
            ' Bytes are upper-cased, trimmed and joined with spaces; empty items are dropped, so
            ' 01,ab,,ff becomes 01 AB FF.
            valSplit = convertedValue.Split(sSplit, StringSplitOptions.RemoveEmptyEntries)
            convertedValue = ""
            For i = 0 To valSplit.Length - 1
                convertedValue &= valSplit(i).ToUpper.Trim
                If Not i = (valSplit.Length - 1) Then convertedValue &= " "
            Next
            Return convertedValue
        End If

        'удаляем кавычки
        convertedValue = convertedValue.Replace("\""", """")
        convertedValue = convertedValue.Replace("\\", "\")
        If convertedValue.StartsWith("""") Then
            convertedValue = convertedValue.Substring(1)
        End If
        If convertedValue.EndsWith("""") Then
            convertedValue = convertedValue.Substring(0, convertedValue.Length - 1)
        End If

        Return convertedValue
    End Function
#End Region

#Region "Menu"

#Region "Menu FileItems"
    ''' <summary>
    ''' Imports the chosen .rgu or .hv file into RegKeys with an empty second argument, then
    ''' rebuilds the whole tree under the current filter.
    ''' </summary>
    Private Sub mnu_file_import_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_file_import.Click
        dlgFileOpen.FileName = ""
        dlgFileOpen.Filter = "Файлы rgu (*.rgu)|*.rgu|Файлы hv (*.hv)|*.hv|Все файлы (*.*)|*.*"
        If dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim srcFile As String = dlgFileOpen.FileName
        lblStatus.Text = "Импорт из файла " & srcFile & " ..."
        RegKeys.Import(srcFile, "")
        regTree.Nodes.Clear()
        lblStatus.Text = "Обработка ..."
        RefreshKeysTree()
        Cursor = Cursors.Default
        regTree.EndUpdate()
    End Sub
    Private Sub mnu_file_openfolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_openfolder.Click
    End Sub

    Private Sub mnu_file_saveas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_file_saveas.Click
        dlgFileSave.Filter = "Файлы rgu (*.rgu)|*.rgu|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim fileName As String = dlgFileSave.FileName
        ' Writes UTF-16 text: a REGEDIT4 header, then each key as [name] followed by its
        ' parameters as InitialName=Value. Raw values are written, not the display form.
        Using sw As New IO.StreamWriter(fileName, False, System.Text.Encoding.Unicode)
            sw.WriteLine("REGEDIT4")
            sw.WriteLine()
            For i As Integer = 0 To RegKeys.KeysCount - 1
                sw.WriteLine("[" & RegKeys(i).SimpleName & "]")
                If RegKeys(i).ParametersCount > 0 Then
                    For j As Integer = 0 To RegKeys(i).ParametersCount - 1
                        sw.WriteLine(RegKeys(i).Parameter(j).InitialName & "=" & RegKeys(i).Parameter(j).Value)
                    Next
                End If
            Next
            sw.WriteLine()
            sw.Flush()
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Suggests default.rgu in RegKeys.RootPath; the export itself is done by RegComplex.ExportRGU
    ''' with the default-hive option.
    ''' </summary>
    Private Sub mnu_file_savedefault_hv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_savedefault_hv.Click
        'выбираем файл
        Dim fileName As String = Path.Combine(RegKeys.RootPath, "default.rgu")
        dlgFileSave.InitialDirectory = RegKeys.RootPath
        dlgFileSave.FileName = fileName
        dlgFileSave.Filter = "Файлы rgu (*.rgu)|*.rgu|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        fileName = dlgFileSave.FileName
        RegKeys.ExportRGU(fileName, RegExportOptions.ExportForDefaultHV, "", False)
    End Sub

    ''' <summary>
    ''' Same as the default-hive save, but it suggests user.rgu and uses the user-hive option.
    ''' </summary>
    Private Sub mnu_file_saveuser_hv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_file_saveuser_hv.Click
        'выбираем файл
        Dim fileName As String = Path.Combine(RegKeys.RootPath, "user.rgu")
        dlgFileSave.InitialDirectory = RegKeys.RootPath
        dlgFileSave.FileName = fileName
        dlgFileSave.Filter = "Файлы rgu (*.rgu)|*.rgu|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        fileName = dlgFileSave.FileName
        RegKeys.ExportRGU(fileName, RegExportOptions.ExportForUserHV, "", False)
    End Sub

    Private Sub mnu_file_exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_file_exit.Click
        Close()
    End Sub

#End Region

#Region "Menu Edit"
    ''' <summary>
    ''' The find window gets this form and is shown modeless with this form as owner. The menu item
    ''' is disabled so that only one find window is opened from it.
    ''' </summary>
    Private Sub mnu_edit_find_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_edit_find.Click
        Dim frmFind As New frm_regFind1(Me)
        frmFind.Owner = Me
        frmFind.Show()
        mnu_edit_find.Enabled = False
    End Sub

#End Region

#Region "Menu View"

    Private Sub mnu_viewAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_viewAll.Click
        ' A user click on the item that is already checked does nothing. A call with e = Nothing,
        ' as from the constructor, always rebuilds the tree.
        If mnu_viewAll.Checked = True And Not e Is Nothing Then Exit Sub
        mnu_viewChanged.Checked = False
        mnu_viewAll.Checked = True
        ShowAllRegistryKeys = True
        ' Only the in-memory setting changes here; Settings.Write in FormClosing saves it.
        Settings.ComplexRgu.ShowAll = True
        RefreshKeysTree()

    End Sub

    Private Sub mnu_viewChanged_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_viewChanged.Click
        ' Same guard as mnu_viewAll_Click, so the constructor can force a rebuild in changed-only
        ' mode.
        If mnu_viewChanged.Checked = True And Not e Is Nothing Then Exit Sub
        mnu_viewChanged.Checked = True
        mnu_viewAll.Checked = False
        ShowAllRegistryKeys = False
        Settings.ComplexRgu.ShowAll = False
        RefreshKeysTree()
    End Sub


#End Region

#End Region

#Region "Main form handlers"
    ''' <summary>
    ''' Applies the four column widths saved in Settings when the form was last closed.
    ''' </summary>
    Private Sub frm_regView1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdParamView.Columns(0).Width = Settings.ComplexRgu.C0W
        grdParamView.Columns(1).Width = Settings.ComplexRgu.C1W
        grdParamView.Columns(2).Width = Settings.ComplexRgu.C2W
        grdParamView.Columns(3).Width = Settings.ComplexRgu.C3W
    End Sub


    Private Sub frm_regView1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    End Sub

    Private Sub frm_regView1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Stretches the split container down to the top of the status strip when the form is
        ' resized.
        splitMain.Height = StatStrip.Top - splitMain.Top
    End Sub

    ''' <summary>
    ''' Saves the current column widths, and the show-all choice that the view menus set, to the
    ''' settings file under frm_osBuilder.ApplicationPath.
    ''' </summary>
    Private Sub frm_regView1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Settings.ComplexRgu.C0W = grdParamView.Columns(0).Width
        Settings.ComplexRgu.C1W = grdParamView.Columns(1).Width
        Settings.ComplexRgu.C2W = grdParamView.Columns(2).Width
        Settings.ComplexRgu.C3W = grdParamView.Columns(3).Width
        Settings.Write(frm_osBuilder.ApplicationPath)
    End Sub

#End Region

#Region "RegTree handlers"
    Private Sub regTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles regTree.NodeMouseClick
        ' A right-click also selects the node, so the cnt_Keys handlers, which read
        ' regTree.SelectedNode, work on the node under the mouse.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            regTree.SelectedNode = e.Node
        End If
    End Sub

    ''' <summary>
    ''' Lists the parameters of the selected key. Each list item keeps the parameter's index in the
    ''' key as its fourth column, which the double-click and selection handlers use to find the
    ''' parameter again even when the filter skips some items.
    ''' </summary>
    Private Sub regTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles regTree.AfterSelect
        Dim iIcon As Integer
        Dim rk As RegKey = CType(e.Node.Tag, RegKey)
        lblStatus.Text = rk.SimpleName & "; Параметров: " & rk.ParametersCount
        RegParamsView.BeginUpdate()
        Do While RegParamsView.Items.Count > 0
            RegParamsView.Items.RemoveAt(0)
        Loop

        Dim lvi As System.Windows.Forms.ListViewItem
        For i As Integer = 0 To rk.ParametersCount - 1
            lvi = New System.Windows.Forms.ListViewItem

            ' Strings get icon 2, and DWORD and binary values get icon 3. Any other type keeps the
            ' icon chosen for the previous parameter, or 0 for the first.
            Select Case rk.Parameter(i).Type
                Case RegValueType.REG_SZ, RegValueType.REG_MULTI_SZ
                    iIcon = 2
                Case RegValueType.REG_DWORD, RegValueType.REG_BINARY
                    iIcon = 3
            End Select

            lvi.ImageIndex = iIcon
            ' With ShowCanonical set, the name and the value go through the Convert functions;
            ' otherwise the raw text from the key is shown.
            If Settings.ComplexRgu.ShowCanonical Then
                lvi.Name = ConvertRegNameToCanonical(rk.Parameter(i).Name)
                lvi.Text = ConvertRegNameToCanonical(rk.Parameter(i).Name)
                lvi.SubItems.Add(rk.Parameter(i).TypeName)
                lvi.SubItems.Add(ConvertRegValueToCanonical(CStr(rk.Parameter(i).Value)))
            Else
                lvi.Name = rk.Parameter(i).Name
                lvi.Text = rk.Parameter(i).Name
                lvi.SubItems.Add(rk.Parameter(i).TypeName)
                lvi.SubItems.Add(rk.Parameter(i).Value)
            End If
            lvi.SubItems.Add(CStr(i))

            If ShowAllRegistryKeys Then
                RegParamsView.Items.Add(lvi)
            Else
                ' In changed-only mode a parameter is listed only when it has more than one update
                ' entry.
                If rk.Parameter(i).UpdatesCount > 1 Then
                    RegParamsView.Items.Add(lvi)
                End If
            End If
            lvi = Nothing
        Next
        RegParamsView.EndUpdate()

    End Sub

#End Region

#Region "RegParamView Handlers"

    ''' <summary>
    ''' Opens the viewer dialog that matches the parameter's type, passing the parameter's initial
    ''' name, type name and value as text. Other types open nothing.
    ''' </summary>
    Private Sub RegParamsView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegParamsView.DoubleClick
        Dim rk As RegKey = CType(regTree.SelectedNode.Tag, RegKey)
        Dim iParam As Integer = CInt(RegParamsView.SelectedItems(0).SubItems(3).Text)
        Dim rp As RegParam = rk.Parameter(iParam)

        If rp.Type = RegValueType.REG_MULTI_SZ Then
            Dim frmMulti As New frm_regViewMulti
            frmMulti.ParamName = rp.InitialName
            frmMulti.ParamType = rp.TypeName
            frmMulti.ParamValue = CStr(rp.Value)
            frmMulti.ShowDialog()
            frmMulti = Nothing
            Exit Sub
        End If

        If rp.Type = RegValueType.REG_BINARY Then
            Dim frmBin As New frm_regViewBin
            frmBin.ParamName = rp.InitialName
            frmBin.ParamType = rp.TypeName
            frmBin.ParamValue = CStr(rp.Value)
            frmBin.ShowDialog()
            frmBin = Nothing
            Exit Sub
        End If

        If rp.Type = RegValueType.REG_DWORD Then
            Dim frmDword As New frm_regViewDword
            frmDword.ParamName = rp.InitialName
            frmDword.ParamType = rp.TypeName
            frmDword.ParamValue = CStr(rp.Value)
            frmDword.ShowDialog()
            frmDword = Nothing
            Exit Sub
        End If

        If rp.Type = RegValueType.REG_SZ Then
            Dim frmStr As New frm_regViewStr
            frmStr.ParamName = rp.InitialName
            frmStr.ParamType = rp.TypeName
            frmStr.ParamValue = CStr(rp.Value)
            frmStr.ShowDialog()
            frmStr = Nothing
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid with one row per update entry: value, package, file and line number. Clearing
    ''' the grid first leaves it empty when nothing is selected.
    ''' </summary>
    Private Sub RegParamsView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegParamsView.SelectedIndexChanged
        grdParamView.Rows.Clear()
        If RegParamsView.SelectedIndices.Count = 0 Then Exit Sub
        Dim rk As RegKey = CType(regTree.SelectedNode.Tag, RegKey)
        Dim iParam As Integer = CInt(RegParamsView.SelectedItems(0).SubItems(3).Text)
        Dim rp As RegParam = rk.Parameter(iParam)
        Dim drUpd As RegParamUpdateEntry
        For i As Integer = 0 To rp.UpdatesCount - 1
            drUpd = CType(rp.Updates(i), RegParamUpdateEntry)
            grdParamView.Rows.Add()
            If drUpd.value.ToLower.StartsWith("multi_sz:") Then
                ' Line breaks are removed from multi_sz values so that each value fits on one line
                ' in its cell.
                grdParamView.Rows(i).Cells(0).Value = drUpd.value.Replace(vbCrLf, "")
            Else
                grdParamView.Rows(i).Cells(0).Value = drUpd.value
            End If
            grdParamView.Rows(i).Cells(1).Value = drUpd.package
            grdParamView.Rows(i).Cells(2).Value = drUpd.file
            grdParamView.Rows(i).Cells(3).Value = drUpd.linenumber
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the source path as RootPath, then package, then file, taken from grid columns 1 and
    ''' 2, and opens an editor by extension. Files that end neither in .rgu nor in .provxml are
    ''' ignored; a row index below 0 is the header row.
    ''' </summary>
    Private Sub grdParamView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdParamView.CellDoubleClick
        If grdParamView.RowCount = 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        Dim regFile As String = Path.Combine(RegKeys.RootPath, CType(grdParamView.Item(1, e.RowIndex).Value, String))
        regFile = Path.Combine(regFile, CType(grdParamView.Item(2, e.RowIndex).Value, String))
        If regFile.ToLower.EndsWith(".rgu") Then EditRegFile(regFile)
        If regFile.ToLower.EndsWith(".provxml") Then EditProvxmlFile(regFile)
    End Sub

#End Region

#Region "Handlers for cnt_Keys"
    ''' <summary>
    ''' Writes the selected key and the keys below it in the same REGEDIT4 layout as Save As, with
    ''' raw values.
    ''' </summary>
    Private Sub cnt_KeysExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_KeysExport.Click
        dlgFileSave.Filter = "Файлы rgu (*.rgu)|*.rgu|Файлы provxml (*.provxml)|*.provxml|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim rk As RegKey = CType(regTree.SelectedNode.Tag, RegKey)
        Dim nodeName As String = rk.SimpleName.ToUpper
        With New IO.StreamWriter(dlgFileSave.FileName, False, System.Text.Encoding.Unicode)
            .WriteLine("REGEDIT4")
            .WriteLine()
            For i As Integer = 0 To RegKeys.KeysCount - 1
                ' The selected key and every key below it (its name and a backslash start the
                ' upper-cased name) are written; a sibling such as KEYEXTRA is not.
                If (RegKeys(i).SimpleName.ToUpper & "\").StartsWith(nodeName & "\") Then
                    .WriteLine("[" & RegKeys(i).SimpleName & "]")
                    If RegKeys(i).ParametersCount > 0 Then
                        For j As Integer = 0 To RegKeys(i).ParametersCount - 1
                            .WriteLine(RegKeys(i).Parameter(j).InitialName & "=" & RegKeys(i).Parameter(j).Value)
                        Next
                    End If
                End If
            Next
            .WriteLine()
            .Flush()
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Writes a REGEDIT4 file that lists the same keys as deletions and contains no parameters.
    ''' </summary>
    Private Sub cnt_KeysExportDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_KeysExportDel.Click
        dlgFileSave.Filter = "Файлы rgu (*.rgu)|*.rgu|Файлы provxml (*.provxml)|*.provxml|Все файлы (*.*)|*.*"
        If dlgFileSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim rk As RegKey = CType(regTree.SelectedNode.Tag, RegKey)
        Dim nodeName As String = rk.SimpleName.ToUpper
        ' The same keys as in cnt_KeysExport_Click, each written as a [-KEY] deletion line.
        With New IO.StreamWriter(dlgFileSave.FileName, False, System.Text.Encoding.Unicode)
            .WriteLine("REGEDIT4")
            .WriteLine()
            For i As Integer = 0 To RegKeys.KeysCount - 1
                If (RegKeys(i).SimpleName.ToUpper & "\").StartsWith(nodeName & "\") Then
                    .WriteLine("[-" & RegKeys(i).SimpleName & "]")
                End If
            Next
            .WriteLine()
            .Flush()
            .Close()
        End With

    End Sub

#End Region
End Class
