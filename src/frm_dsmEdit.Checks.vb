' Validates the package header fields of this editor form and copies them into DSMData. The two
' GUID boxes are checked when they lose focus, and a value that parses is stored in DSMData at
' once. Edits to the twelve version boxes only mark the form as changed. CheckFields runs every
' header check in one pass and writes the name, both GUIDs and the three version sets into DSMData
' only after all checks have passed.
#Region "Form events"
Partial Public Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

    Private Sub CheckGuidFields(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIntGuid.Validating, txtPkgGuid.Validating
        ' The sender is either txtIntGuid or txtPkgGuid, and its members are reached by late
        ' binding.
        Dim g As String = sender.text
        Dim gg As System.Guid
        Try
            ' The Guid constructor throws when the text is not in a recognised GUID format, so
            ' empty text also lands in the Catch.
            gg = New System.Guid(g)
        Catch ex As System.Exception
            Dim errmsg As String = ex.Message & vbNewLine & "Вернуть предыдущее значение поля?"
            ' Yes restores the box. No sets e.Cancel so that focus stays in the invalid box.
            If MessageBox.Show(errmsg, formTitleText, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' After the undo, the text is overwritten with the GUID held in DSMData, so the
                ' box always shows the last committed value whatever the undo buffer held.
                sender.undo()
                Select Case sender.name
                    Case "txtPkgGuid"
                        sender.text = DSMData.GuidPackage.ToString
                    Case "txtIntGuid"
                        sender.text = DSMData.GuidInterface.ToString
                End Select
            Else
                e.Cancel = True
            End If
            Exit Sub
        End Try
        ' This is reached only when parsing succeeded, so the new GUID is committed straight away.
        Select Case sender.name
            Case "txtPkgGuid"
                DSMData.GuidPackage = New System.Guid(g)
            Case "txtIntGuid"
                DSMData.GuidInterface = New System.Guid(g)
        End Select
    End Sub

    Private Sub VersionsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntBuild.TextChanged, txtIntQfe.TextChanged, txtIntMinor.TextChanged, txtIntMajor.TextChanged, txtPrevBuild.TextChanged, txtPrevQfe.TextChanged, txtPrevMinor.TextChanged, txtPrevMajor.TextChanged, txtPkgVerBuild.TextChanged, txtPkgVerQfe.TextChanged, txtPkgVerMinor.TextChanged, txtPkgVerMajor.TextChanged
        ' No parsing happens here. The numbers are checked later, in CheckFields.
        _changesFlag = True
    End Sub
    ''' <summary>
    ''' Returns True only when every check passes. Exit Function on an empty name returns False, the
    ''' Boolean default, without switching tabs.
    ''' </summary>
    Private Function CheckFields() As Boolean
        If txtPkgName.Text = "" Then
            MsgBox("Имя пакета не может быть пустым", MsgBoxStyle.Exclamation, formTitleText)
            Exit Function
        End If
        Dim g As System.Guid, gi As System.Guid
        Dim tmpu As UShort
        Try
            g = New System.Guid(txtPkgGuid.Text)
            gi = New System.Guid(txtIntGuid.Text)
        Catch ex As System.Exception
            tabMain.SelectedTab = tabMain.TabPages("tabHeader")
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, formTitleText)
            Return False
        End Try
        Try
            ' Each assignment is done only for its side effect. Blank text, non-numeric text or a
            ' value outside the UShort range (for example "70000") throws and ends the checks.
            tmpu = CType(txtPkgVerMajor.Text, UShort)
            tmpu = CType(txtPkgVerMinor.Text, UShort)
            tmpu = CType(txtPkgVerBuild.Text, UShort)
            tmpu = CType(txtPkgVerQfe.Text, UShort)

            tmpu = CType(txtIntMajor.Text, UShort)
            tmpu = CType(txtIntMinor.Text, UShort)
            tmpu = CType(txtIntBuild.Text, UShort)
            tmpu = CType(txtIntQfe.Text, UShort)

            tmpu = CType(txtPrevMajor.Text, UShort)
            tmpu = CType(txtPrevMinor.Text, UShort)
            tmpu = CType(txtPrevBuild.Text, UShort)
            tmpu = CType(txtPrevQfe.Text, UShort)
        Catch ex As System.Exception
            tabMain.SelectedTab = tabMain.TabPages("tabHeader")
            MsgBox("Поля версий должны содержать числовые значения в пределах 0-65525, и не могут быть пустыми", MsgBoxStyle.Exclamation, formTitleText)
            Return False
        End Try

        If txtCpuId.Text = "UNKNOWN" Then
            tabMain.SelectedTab = tabMain.TabPages("tabHeader")
            MsgBox("Указан неизвестный тип процессора", MsgBoxStyle.Exclamation, formTitleText)
            Return False
        End If

        ' Every field has been validated by this point, so these repeated conversions cannot
        ' throw. DSMData stays untouched if any earlier check fails.
        DSMData.Name = txtPkgName.Text
        DSMData.GuidPackage = New System.Guid(txtPkgGuid.Text)
        DSMData.GuidInterface = New System.Guid(txtIntGuid.Text)
        DSMData.Version.Major = CType(txtPkgVerMajor.Text, UShort)
        DSMData.Version.Minor = CType(txtPkgVerMinor.Text, UShort)
        DSMData.Version.BuildNumber = CType(txtPkgVerBuild.Text, UShort)
        DSMData.Version.QFELevel = CType(txtPkgVerQfe.Text, UShort)

        DSMData.InterfaceVersion.Major = CType(txtIntMajor.Text, UShort)
        DSMData.InterfaceVersion.Minor = CType(txtIntMinor.Text, UShort)
        DSMData.InterfaceVersion.BuildNumber = CType(txtIntBuild.Text, UShort)
        DSMData.InterfaceVersion.QFELevel = CType(txtIntQfe.Text, UShort)

        DSMData.PreviousVersion.Major = CType(txtPrevMajor.Text, UShort)
        DSMData.PreviousVersion.Minor = CType(txtPrevMinor.Text, UShort)
        DSMData.PreviousVersion.BuildNumber = CType(txtPrevBuild.Text, UShort)
        DSMData.PreviousVersion.QFELevel = CType(txtPrevQfe.Text, UShort)

        Return True
    End Function

End Class
#End Region
