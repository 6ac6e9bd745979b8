''' <summary>
''' Lets the user pick relocatable library modules from an OS package folder and returns their names
''' to the caller. The caller sets PackagePath and then calls GetModulesList, which scans every
''' imageinfo.bin below that folder and the first top-level .dsm manifest, and fills lvDrivers with
''' columns for name, manifest L flag, vbase and base. CheckValues keeps the Info and OK buttons in
''' step with the list's selection and check state. On OK, the checked names are copied in lowercase
''' into ModulesList, and the dialog closes with DialogResult OK.
''' </summary>
Public Class frm_osBuilder_Settings_LModules_Select

#Region "Declarations"
    Private _packagePath As String = ""
    ''' <summary>
    ''' Holds only the lowercase names of the modules checked when OK was last pressed. It is
    ''' cleared and refilled on each OK, and Cancel leaves it untouched.
    ''' </summary>
    Private _modulesList As New ArrayList
#End Region

#Region "Properties"
    Public Property PackagePath() As String
        Get
            Return _packagePath
        End Get
        Set(ByVal value As String)
            _packagePath = value
        End Set
    End Property

    Public ReadOnly Property ModulesList() As ArrayList
        Get
            Return _modulesList
        End Get
    End Property
#End Region

#Region "Methodes"
    ''' <summary>
    ''' Always returns 0, so the caller must not read the return value as a count. The real output
    ''' is the rows added to lvDrivers. An empty PackagePath, or no imageinfo.bin or .dsm file, adds
    ''' nothing.
    ''' </summary>
    Friend Function GetModulesList() As Integer

        If _packagePath = "" Then Return 0

        Dim pf() As String
        Dim df() As String
        Dim img As PEmoduleImage
        Dim itm As ListViewItem
        Dim strTmp As String
        Dim m As ManifestFileEntry
        Dim _osDSM As DeviceManifest

        'поиск требуемых файлов
        pf = IO.Directory.GetFiles(_packagePath, "imageinfo.bin", IO.SearchOption.AllDirectories)
        df = IO.Directory.GetFiles(_packagePath, "*.dsm", IO.SearchOption.TopDirectoryOnly)

        'provjerka result
        If pf.Length = 0 Or df.Length = 0 Then Return 0

        'zagruzka svedeniy iz dsm file
        Try
            ' If the manifest cannot be read, the form still lists the modules, but every L column
            ' is left blank.
            _osDSM = DeviceManifest.Read(df(0))
        Catch ex As Exception
            _osDSM = Nothing
        End Try

        ' Appends the package folder name to the window title, so each extra call appends it
        ' again.
        Text = Text & " " & IO.Path.GetFileName(_packagePath)

        For i = 0 To pf.Length - 1
            'zagruzka img
            img = PEmoduleImage.Read(IO.Path.GetDirectoryName(pf(i)), False, False)

            'esli visible i library
            If img.IsLibrary And img.CanBeRelocated Then
                itm = New ListViewItem(img.Name)
                ' Stores the module folder so that btnInfo_Click can open it later.
                itm.Tag = IO.Path.GetDirectoryName(pf(i))

                'proverka v DSM file
                If _osDSM IsNot Nothing Then
                    For Each m In _osDSM.Files
                        If m.Name.ToLower = img.Name.ToLower Then
                            ' Manifest flag bit &H100 marks the module with L.
                            If (m.Flags And &H100UL) <> 0 Then
                                'если в манифесте записано L то добавляем L
                                itm.SubItems.Add("L")
                            Else
                                'а если стоит 0, то добавляем пустую строку
                                itm.SubItems.Add("")
                            End If
                            Exit For
                        End If
                    Next
                    'модуля нет в манифесте
                    If itm.SubItems.Count = 1 Then itm.SubItems.Add("")
                Else
                    itm.SubItems.Add("")
                End If

                'редактирование vbase
                strTmp = HexSTR(img.e32_rom.e32_vbase, 8, False)
                ' For example, vbase &H01F00000 is below &H2000000, so " (L)" is added after its
                ' hex text, while &H02000000 gets no suffix.
                If img.e32_rom.e32_vbase < CType(&H2000000, UInteger) Then strTmp = strTmp & " (L)"

                itm.SubItems.Add(strTmp)
                'редактирование base
                itm.SubItems.Add(HexSTR(img.DllBase, 8, False))

                'dobavleniya elementa v listView
                lvDrivers.Items.Add(itm)
                itm = Nothing
            End If

            img = Nothing
        Next

        _osDSM = Nothing

        Return 0
    End Function
#End Region

#Region "Private methodes"
    Private Sub CheckValues()
        Dim _isCorrect As Boolean = False

        ' btnInfo_Click reads SelectedItems(0), so Info stays disabled unless a row is selected.
        btnInfo.Enabled = ((lvDrivers.Items.Count > 0) AndAlso (lvDrivers.SelectedItems.Count > 0))

        'провер9ем correct or not
        For i = 0 To lvDrivers.Items.Count - 1
            ' OK is enabled as soon as any row is checked.
            _isCorrect = _isCorrect Or lvDrivers.Items(i).Checked
        Next

        OK_Button.Enabled = _isCorrect
    End Sub
#End Region

#Region "Event handlers"
    Private Sub frm_osBuilder_Settings_LModules_Select_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        CheckValues()
    End Sub

    Private Sub lvDrivers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvDrivers.ItemChecked
        CheckValues()
    End Sub

    Private Sub lvDrivers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvDrivers.SelectedIndexChanged
        CheckValues()
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        Dim frmMInfo As frm_moduleInfo = Nothing
        Dim modulePath As String

        'подготовка путик модулю
        modulePath = CStr(lvDrivers.SelectedItems(0).Tag)

        'proverjaem ego sushestvovanie
        If Not IO.Directory.Exists(modulePath) Then
            MessageBox.Show("Не найдена папка " & modulePath, "ModuleInfo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'sosdaem and otkravaem form
        frmMInfo = New frm_moduleInfo(modulePath)
        frmMInfo.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmMInfo.Dispose()

        frmMInfo = Nothing
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        _modulesList.Clear()

        'zapolnyaem сведения о выбираемых модулях
        For i = 0 To lvDrivers.Items.Count - 1
            ' Lowercase names give the caller a single spelling to compare against.
            If lvDrivers.Items(i).Checked Then _modulesList.Add(lvDrivers.Items(i).Text.ToLower)
        Next

        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
#End Region

End Class
