' Lets the user view and edit a collection of X.509 certificates stored as one file of
' back-to-back raw certificates. The file is read into DefCertsData and mirrored row-for-row into
' grdCerts, so a grid row index is always used as the index into the collection. The menu handlers
' add certificates from .cer files, view, export or delete the selected one, and write the whole
' collection back. changesFlag tracks unsaved edits, and the open, close and save paths use it to
' decide whether to offer saving first.
Imports System.Security.Cryptography.X509Certificates
Imports System.IO

Public Class frm_defcertsEdit
    Private mVersion As String = "Certificate File Builder" & vbTab & "V1.0.10" & vbTab & "30.03.2010"
    ''' <summary>
    ''' Holds the certificates in file order. Item i is shown in grid row i, and view, export and
    ''' delete depend on that alignment.
    ''' </summary>
    Private DefCertsData As New X509CertificateCollection
    Private DefCertsPath As String = ""
    Private DefSaveFilter As String = ""
    Private changesFlag As Boolean = False 'При True - в файл внесены изменения, после сохранения должно становиться False. 

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' When a path is given and CreateNew is False, the file is loaded first. With CreateNew the
    ''' supplied certificates are added instead and nothing is read from disk. The save filter is
    ''' chosen by the path's extension, so Save As offers .dat only for .dat paths. changesFlag
    ''' stays False even when NewCerts adds items.
    ''' </summary>
    Public Sub New(ByVal dPath As String, Optional ByVal CreateNew As Boolean = False, Optional ByVal NewCerts As X509CertificateCollection = Nothing)
        InitializeComponent()
        If dPath <> "" And CreateNew = False Then OpenDefaultCertsFile(dPath)
        If dPath.ToLower.EndsWith(".dat") Then
            DefSaveFilter = "Файлы dat (*.dat)|*.dat|Все файлы (*.*)|*.*"
        Else
            DefSaveFilter = "Файлы cer (*.cer)|*.cer|Все файлы (*.*)|*.*"
        End If
        If CreateNew AndAlso NewCerts IsNot Nothing Then
            For Each cert As X509Certificate In NewCerts
                DefCertsData.Add(cert)
            Next cert
        End If
        DefCertsPath = dPath
        lblStatus1.Text = Path.GetFileName(dPath)
        RefreshFormData()
    End Sub

#Region "Properties"
    Public ReadOnly Property Version() As String
        Get
            Return mVersion
        End Get
    End Property

    Public Property DefaultCertsFile() As String
        Get
            Return DefCertsPath
        End Get
        Set(ByVal Value As String)
            DefCertsPath = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns False at once when both the current path and fPath are empty. Otherwise fPath
    ''' replaces the current path, even when it is empty.
    ''' </summary>
    Public Function OpenDefaultCertsFile(Optional ByVal fPath = "") As Boolean
        If DefCertsPath = "" And fPath = "" Then Return False
        DefCertsPath = fPath
        DefCertsData.Clear()
        Do While grdCerts.RowCount > 0
            grdCerts.Rows.RemoveAt(0)
        Loop
        Dim io As FileStream
        Dim i As Integer
        Dim cbuff As Byte()
        Try
            io = File.OpenRead(DefCertsPath)
            Dim seekptr As UInteger = 0
            i = 0
            ' Each pass copies everything from seekptr to the end of the file and lets the
            ' X509Certificate constructor parse the leading certificate. The pointer then advances
            ' by that certificate's DER length. For example, two certificates of 1200 and 900
            ' bytes give buffers of 2100 and then 900 bytes, with seekptr at 1200 and then 2100,
            ' where the loop stops.
            While (seekptr < io.Length)
                Dim reg_cert As New X509Certificate
                ReDim cbuff(io.Length - seekptr - 1)
                io.Position = seekptr
                io.Read(cbuff, 0, cbuff.Length)
                reg_cert = New X509Certificate(cbuff)
                DefCertsData.Add(reg_cert)
                'Перенос указателя на следующий сертификат
                seekptr += reg_cert.GetRawCertData.Length
                reg_cert = Nothing
                i = i + 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            DefCertsData.Clear()
            If io IsNot Nothing Then io.Close()
            io = Nothing
            Exit Function
        End Try
        io.Close()
        RefreshFormData()
        changesFlag = False
    End Function
    ''' <summary>
    ''' Writes the raw DER bytes of every certificate back to back, the same layout
    ''' OpenDefaultCertsFile reads. The existing attributes are cleared first so that
    ''' FileMode.Create can truncate a read-only file, and they are restored afterwards, on failure
    ''' as well. Exit Function returns the default False, so callers can cancel a close.
    ''' </summary>
    Public Function SaveDefaultCertsFile(ByVal dFile As String) As Boolean
        Dim sAttr As FileAttributes = FileAttributes.Normal
        Dim i As Integer
        Dim io As FileStream
        Try
            If File.Exists(dFile) Then
                sAttr = File.GetAttributes(dFile)
                File.SetAttributes(dFile, FileAttributes.Normal)
            End If
            io = File.Open(dFile, FileMode.Create)
            For i = 0 To DefCertsData.Count - 1
                io.Write(DefCertsData(i).GetRawCertData, 0, DefCertsData(i).GetRawCertData.Length)
            Next
            io.Flush()
            io.Close()
            File.SetAttributes(dFile, sAttr)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Try
                If io IsNot Nothing Then io.Close()
            Catch
            End Try
            Try
                If File.Exists(dFile) Then File.SetAttributes(dFile, sAttr)
            Catch
            End Try
            io = Nothing
            Exit Function
        End Try
        changesFlag = False
        Return True
    End Function
#End Region

#Region "Functions"
    ''' <summary>
    ''' Rebuilds the grid so that row i shows certificate i, using the issuer as the text and the
    ''' validity dates and subject as the tooltip. It then selects the first row and refreshes the
    ''' menu states.
    ''' </summary>
    Private Sub RefreshFormData()
        Dim i As Integer
        grdCerts.Rows.Clear()
        For i = 0 To DefCertsData.Count - 1
            grdCerts.Rows.Add()
            grdCerts.Rows(i).Cells(0).Value = DefCertsData(i).Issuer
            grdCerts.Rows(i).Cells(0).ToolTipText = "Действителен: с " & DefCertsData(i).GetEffectiveDateString() & " по " & DefCertsData(i).GetExpirationDateString & vbCrLf & "Subject: " & DefCertsData(i).Subject
        Next
        If grdCerts.Rows.Count > 0 Then grdCerts.Rows(0).Cells(0).Selected = True
        CheckValues()
    End Sub

    ''' <summary>
    ''' Save, Save As, View, Export and Delete depend on at least one row existing. Open and Add are
    ''' never disabled here.
    ''' </summary>
    Private Sub CheckValues()
        Dim CertPresent As Boolean = (grdCerts.Rows.Count > 0)
        mnu_FileSave.Enabled = CertPresent
        mnu_FileSaveAs.Enabled = CertPresent
        mnu_CertView.Enabled = CertPresent
        mnu_CertExport.Enabled = CertPresent
        mnu_CertDel.Enabled = CertPresent
    End Sub

    ''' <summary>
    ''' Writes the chosen certificate to a fixed file in the Temp folder, replacing any earlier one.
    ''' That file is then opened with the Windows certificate viewer through rundll32 and
    ''' cryptext.dll. cIndex must be a valid collection index.
    ''' </summary>
    Private Sub CertView(ByVal cIndex As Integer)
        Dim fsName As String = My.Application.GetEnvironmentVariable("Temp") & "\tCert.cer"
        Dim i As Integer = cIndex
        If File.Exists(fsName) Then File.Delete(fsName)
        Dim io As FileStream = File.Open(fsName, FileMode.Create, FileAccess.ReadWrite)
        io.Write(DefCertsData(i).GetRawCertData, 0, DefCertsData(i).GetRawCertData.Length)
        io.Flush()
        io.Close()
        mdl_CommonFunctions.ExecWnd("rundll32.exe", "cryptext.dll,CryptExtOpenCER " & fsName, "")
    End Sub
    ''' <summary>
    ''' Returns True when there are rows, or when the user confirms saving an empty file. The
    ''' dialog's default button is No.
    ''' </summary>
    Private Function SaveEmptyFile() As Boolean
        Dim result As DialogResult
        If grdCerts.Rows.Count = 0 Then
            result = MessageBox.Show("Для файла не задано ни одного сертификата. Продолжить?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        End If
        Return True
    End Function
#End Region

#Region "UI"
    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CheckValues()
    End Sub
    Private Sub frm_defcertsEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Stretches the grid down to the top of the status strip and keeps the single column 20
        ' pixels narrower than the grid.
        grdCerts.Height = stsMain.Top - grdCerts.Top
        clnCert.Width = grdCerts.Width - 20
    End Sub
    ''' <summary>
    ''' Only unsaved changes trigger the prompt. Cancel keeps the form open. Yes saves to the
    ''' current path and also keeps the form open if the user declines an empty save or the save
    ''' fails. No closes without saving.
    ''' </summary>
    Private Sub frm_main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If changesFlag Then
            Select Case SaveChangesDialog(Me.Text)
                Case Windows.Forms.DialogResult.Cancel : e.Cancel = True
                Case Windows.Forms.DialogResult.Yes
                    If Not SaveEmptyFile() Then e.Cancel = True : Exit Sub
                    If Not SaveDefaultCertsFile(DefCertsPath) Then e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub mnu_FileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileOpen.Click
        ' The save prompt is skipped when the grid is empty, even if deletions left changesFlag
        ' set. The result of the save is ignored, so opening goes on after a failed save.
        If changesFlag And grdCerts.Rows.Count > 0 Then
            Select Case SaveChangesDialog(Text)
                Case Windows.Forms.DialogResult.Cancel : Exit Sub
                Case Windows.Forms.DialogResult.Yes : SaveDefaultCertsFile(DefCertsPath)
                Case Else
            End Select
        End If
        dlgOpenFile.FileName = ""
        If DefCertsPath <> "" Then dlgOpenFile.InitialDirectory = Path.GetDirectoryName(DefCertsPath)
        dlgOpenFile.Title = "Открыть файл"
        dlgOpenFile.Filter = "Файлы dat (*.dat)|*.dat|Все файлы (*.*)|*.*"
        If dlgOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' OpenDefaultCertsFile repopulates the collection and the grid; the label and flag are
        ' then reset here for the newly chosen file.
        OpenDefaultCertsFile(dlgOpenFile.FileName)
        lblStatus1.Text = Path.GetFileName(dlgOpenFile.FileName)
        changesFlag = False
    End Sub
    ''' <summary>
    ''' dlgResult is reused in turn as the dialog result, the count of certificates read, the answer
    ''' to the confirmation and the loop index.
    ''' </summary>
    Private Sub mnu_CertAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CertAdd.Click
        Dim dlgResult As Integer
        Dim fsName As String
        Dim regCerts As X509CertificateCollection
        dlgOpenFile.FileName = ""
        If DefCertsPath <> "" Then dlgOpenFile.InitialDirectory = Path.GetDirectoryName(DefCertsPath)
        dlgOpenFile.Title = "Добавить сертификат из файла"
        dlgOpenFile.Filter = "Файлы cer (*.cer)|*.cer|Все файлы (*.*)|*.*"
        dlgResult = dlgOpenFile.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        fsName = dlgOpenFile.FileName
        regCerts = New X509CertificateCollection

        'Читаем список сертификатов
        Dim io As FileStream
        ' Certificates are collected in a separate collection first, so a read failure or a No
        ' answer leaves DefCertsData untouched.
        Try
            io = File.OpenRead(fsName)
            Dim seekptr As UInteger = 0
            dlgResult = 0
            While (seekptr < io.Length)
                Dim reg_cert As New X509Certificate
                ' The buffer again holds everything from seekptr to the end of the file. For a
                ' base64 file the whole remainder is consumed, so at most one certificate is read
                ' from such a file.
                Dim cbuff(io.Length - seekptr - 1) As Byte
                io.Position = seekptr
                io.Read(cbuff, 0, cbuff.Length)
                reg_cert = New X509Certificate(cbuff)
                regCerts.Add(reg_cert)
                'Перенос указателя на следующий сертификат; файл в base64 (не DER, начинающийся с &H30) читается целиком
                seekptr += If(cbuff(0) = &H30, reg_cert.GetRawCertData.Length, cbuff.Length)
                reg_cert = Nothing
                dlgResult += 1
            End While
            io.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If io IsNot Nothing Then io.Close()
            io = Nothing
            Exit Sub
        End Try

        ' Only a file with more than one certificate asks for confirmation, and No discards all of
        ' them.
        If dlgResult > 1 Then
            Dim tMsg As String
            tMsg = "Файл содержит более одного сертификата. Продолжить?"
            dlgResult = MessageBox.Show(tMsg, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If dlgResult = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        'Добавляем посчитанные сертификаты в список
        For dlgResult = 0 To regCerts.Count - 1
            DefCertsData.Add(regCerts.Item(dlgResult))
        Next

        'Обновляем список на форме
        Do While grdCerts.RowCount > 0
            grdCerts.Rows.RemoveAt(0)
        Loop
        For dlgResult = 0 To DefCertsData.Count - 1
            grdCerts.Rows.Add()
            grdCerts.Rows(dlgResult).Cells(0).Value = DefCertsData(dlgResult).Issuer
            grdCerts.Rows(dlgResult).Cells(0).ToolTipText = "Действителен: с " & DefCertsData(dlgResult).GetEffectiveDateString() & " по " & DefCertsData(dlgResult).GetExpirationDateString & vbCrLf & "Subject: " & DefCertsData(dlgResult).Subject
        Next
        If grdCerts.Rows.Count > 0 Then grdCerts.CurrentCell = grdCerts.Rows(grdCerts.Rows.Count - 1).Cells(0)
        CheckValues()
        changesFlag = True
    End Sub
    Private Sub mnu_CertView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CertView.Click
        If grdCerts.Rows.Count = 0 Then Exit Sub
        ' CurrentRow.Index is also the index into DefCertsData because the two are kept aligned.
        CertView(grdCerts.CurrentRow.Index)
    End Sub
    Private Sub mnu_CertExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CertExport.Click
        If grdCerts.Rows.Count = 0 Then Exit Sub
        dlgSaveFile.FileName = ""
        dlgSaveFile.InitialDirectory = ""
        dlgSaveFile.Title = "Сохранить сертификат"
        If DefCertsPath <> "" Then dlgSaveFile.InitialDirectory = Path.GetDirectoryName(DefCertsPath)
        dlgSaveFile.Filter = "Файлы cer (*.cer)|*.cer|Все файлы (*.*)|*.*"
        If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The current row is read after the dialog closes, and it indexes the collection directly.
        Dim i As Integer = grdCerts.CurrentRow.Index
        Dim fsName As String = dlgSaveFile.FileName
        Dim io As FileStream
        Try
            ' FileMode.Create overwrites an existing file with the single certificate's DER bytes,
            ' unlike the collection save, which restores attributes.
            io = File.Open(fsName, FileMode.Create)
            io.Write(DefCertsData(i).GetRawCertData, 0, DefCertsData(i).GetRawCertData.Length)
            io.Flush()
            io.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Try
                If io IsNot Nothing Then io.Close()
            Catch
            End Try
            io = Nothing
            Exit Sub
        End Try
    End Sub
    Private Sub mnu_CertDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CertDel.Click
        If grdCerts.Rows.Count = 0 Then Exit Sub
        ' The collection entry is removed before the grid row, while CurrentRow still points at
        ' the certificate being deleted. This keeps the remaining rows aligned with the
        ' collection.
        DefCertsData.RemoveAt(grdCerts.CurrentRow.Index)
        grdCerts.Rows.RemoveAt(grdCerts.CurrentRow.Index)
        CheckValues()
        changesFlag = True
    End Sub

    Private Sub mnu_FileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileSave.Click
        ' Saves to the current path without asking for a name, after the empty-file check.
        If SaveEmptyFile() = True Then SaveDefaultCertsFile(DefCertsPath)
    End Sub
    Private Sub mnu_FileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileSaveAs.Click
        ' The empty-file check comes before the dialog. The dialog is prefilled from the current
        ' path, but DefCertsPath is not changed to the new name, so a later Save still writes to
        ' the old path.
        If SaveEmptyFile() = False Then Exit Sub
        If DefCertsPath <> "" Then dlgSaveFile.InitialDirectory = Path.GetDirectoryName(DefCertsPath)
        If DefCertsPath <> "" Then dlgSaveFile.FileName = Path.GetFileName(DefCertsPath)
        dlgSaveFile.Title = "Сохранить файл"
        dlgSaveFile.Filter = DefSaveFilter
        If dlgSaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        SaveDefaultCertsFile(dlgSaveFile.FileName)
    End Sub

    Private Sub mnu_FileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_FileExit.Click
        ' Closing goes through FormClosing, so the unsaved-changes prompt also applies here.
        Me.Close()
    End Sub

    Private Sub grdCerts_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdCerts.CellMouseDoubleClick
        If grdCerts.Rows.Count = 0 Then Exit Sub
        ' A negative RowIndex means the column header was double-clicked, which has no certificate
        ' behind it.
        If e.RowIndex < 0 Then Exit Sub
        CertView(e.RowIndex)
    End Sub
#End Region

End Class
