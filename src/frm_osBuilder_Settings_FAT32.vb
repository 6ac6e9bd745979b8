''' <summary>
''' Dialog for choosing one of four actions for a FAT32 partition and, for the copy action, a source
''' file path. Fat32Action maps the four radio buttons to the numbers 0 to 3, and Fat32FilePath
''' reads and writes the path text box directly. A caller can set both before showing the form and
''' read them after it closes with OK. The browse button fills the path box, and OK will not close
''' while copy-from-file is chosen with an empty path.
''' </summary>
Public Class frm_osBuilder_Settings_FAT32

    ''' <summary>
    ''' Чтение/установка выбранного действия с файлом FAT32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Fat32Action() As Integer
        Get
            If rbFAT32DoNothing.Checked Then Return 0
            If rbFAT32AddEmpty.Checked Then Return 1
            If rbFAT32CopyFromFile.Checked Then Return 2
            If rbFAT32CreateInitialized.Checked Then Return 3

            ' With no button checked, Nothing becomes 0 for an Integer, so the result is the same
            ' as the do-nothing choice.
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0 to 3 leave the current selection unchanged.
            Select Case value
                Case 0
                    rbFAT32DoNothing.Checked = True
                Case 1
                    rbFAT32AddEmpty.Checked = True
                Case 2
                    rbFAT32CopyFromFile.Checked = True
                Case 3
                    rbFAT32CreateInitialized.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Чтение/установка пути к файлу с разделом FAT32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Fat32FilePath() As String
        Get
            Return txtFat32FilePath.Text
        End Get
        Set(ByVal value As String)
            txtFat32FilePath.Text = value
        End Set
    End Property

    ''' <summary>
    ''' В зависимости от еыбора действия, активируем/лезактивируем контролы настройки
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbFAT32CopyFromFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFAT32CopyFromFile.CheckedChanged
        ' The path box and browse button are enabled only while copy-from-file is checked, and
        ' they follow every change of that button's state.
        txtFat32FilePath.Enabled = rbFAT32CopyFromFile.Checked
        btnFat32FilePath.Enabled = rbFAT32CopyFromFile.Checked
    End Sub

    Private Sub btnFat32FilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFat32FilePath.Click
        dlgOpenFile.InitialDirectory = ""
        dlgOpenFile.Filter = "Файлы bin (*.bin)|*.bin|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim filepath As String = dlgOpenFile.FileName
        ' The chosen path is wrapped in double quotes, so Fat32FilePath later returns it with the
        ' quotes included.
        txtFat32FilePath.Text = Chr(34) & dlgOpenFile.FileName & Chr(34)
    End Sub

#Region "Обработчики событий"

    ''' <summary>
    ''' Обработка нажатия кнопки "Отмена"
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Обработка нажатия кнопки ОК
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Trimming first makes a path of only spaces count as empty in the check below.
        txtFat32FilePath.Text = Trim(txtFat32FilePath.Text)
        If rbFAT32CopyFromFile.Checked And txtFat32FilePath.Text = "" Then
            MessageBox.Show("Не задан путь к файлу раздела FAT32", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFat32FilePath.Focus()
            Exit Sub
        End If
        ' DialogResult is set before Close so the caller sees OK and can then read the properties.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region

End Class
