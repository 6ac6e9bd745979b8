Partial Public Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

#Region "Обработчики событий кнопок"

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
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
        CheckValues()
    End Sub

    ''' <summary>
    ''' Вызов диалога выбора модулей, исключаемых из образа
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHonorModules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHonorModules.Click
        Dim dlg As New frm_osBuilder_Settings_UModules
        ' Передаем в диалог текущий список исключаемых из образа модулей
        dlg.UModules = CType(Me.uModulesList.Clone, ArrayList)
        Dim ts As String
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Обновляем список исключаемых из образа модулей
            uModulesList.Clear()
            For Each ts In dlg.UModules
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
        Dim dlg As New frm_osBuilder_Settings_LModules
        ' Передаем в подчиненный диалог содержимое текущего LowModules
        dlg.LowModules = CType(Me.lModulesList.Clone, ArrayList)
        Dim ts As String
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Обновляем список модулей, требующих разделения
            lModulesList.Clear()
            For Each ts In dlg.LowModules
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
        Dim dlg As New frm_osBuilder_Settings_Slots
        dlg.S0Bound = s0b
        dlg.S1Bound = s1b
        dlg.S60Bound = s60b
        dlg.S61Bound = s61b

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
        dlg.Fat32Action = FAT32Action
        ' The path is passed only for action 2 (copy from file). For other actions the dialog
        ' opens with an empty path field.
        If FAT32Action = 2 Then
            dlg.Fat32FilePath = FAT32FilePath
        End If
        ' Cancel leaves both the stored action and the stored path unchanged.
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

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
