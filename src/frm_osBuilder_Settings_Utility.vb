''' <summary>
''' Dialog that edits a named command. The two properties read and write the name and command text
''' boxes directly, and the browse button fills the command with a quoted executable path. OK trims
''' both fields and closes with OK only when neither is empty.
''' </summary>
Public Class frm_osBuilder_Settings_Utility


    Public Property CommandName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Public Property CommandExecutable() As String
        Get
            Return txtCommand.Text
        End Get
        Set(ByVal value As String)
            txtCommand.Text = value
        End Set
    End Property

    Private Sub btnSelectExecutable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectExecutable.Click

        Dim sFile As String, sTestChar As String, sFullCommand As String

        dlgOpenFile.InitialDirectory = ""
        ' The filter offers .exe files first, then all files.
        dlgOpenFile.Filter = "Файлы exe (*.exe)|*.exe|Все файлы (*.*)|*.*"

        ' Cancelling the file dialog leaves the existing command text untouched.
        If dlgOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        sTestChar = dlgOpenFile.FileName
        ' Chr(34) is a double quote, so C:\Tools\a b.exe is stored with the surrounding quotes as
        ' part of the command text.
        sFullCommand = Chr(34) & dlgOpenFile.FileName & Chr(34)

        txtCommand.Text = sFullCommand
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Trimmed values are written back into the text boxes, so CommandName and
        ' CommandExecutable return the trimmed text after OK.
        txtName.Text = txtName.Text.Trim()
        txtCommand.Text = txtCommand.Text.Trim()

        If txtName.Text.Length = 0 Or txtCommand.Text.Length = 0 Then
            MsgBox("Поля <Наименование> или <Команда> не могут быть пустыми", MsgBoxStyle.Exclamation, Me.Text)
            ' Returning here leaves the dialog open with no DialogResult set, so the user can
            ' correct the fields.
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


End Class
