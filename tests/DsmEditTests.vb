Namespace OsBuilder.Tests
    ''' <summary>
    ''' These tests drive frm_dsmEdit through its controls. Clicks that open modal windows run
    ''' inside KitchenTests.Answering, which answers those windows from a timer.
    ''' </summary>
    Public Class DsmEditTests
        ' Манифест с флагами 1 открывается в редакторе с теми же флагами
        <Fact>
        Public Sub OpeningKeepsPackageFlags()
            ' This test makes its own temporary folder instead of using SampleKitchen.NewFolder.
            ' Nothing here deletes it.
            Dim dir As String = Path.Combine(Path.GetTempPath(), "osb_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg")
            m.Flags = 1UI
            m.Write(dir)
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.OpenDsm(m.FileName)
                ' dmData is the manifest the editor holds after OpenDsm. Its Flags must equal the
                ' value written to the file.
                Assert.Equal(1UI, f.dmData.Flags)
            End Using
        End Sub

        ' "Копировать из..." с отметкой "Копировать предыдущую версию" переносит предыдущую версию другого манифеста
        <Fact>
        Public Sub CopyFromAnotherManifestTakesPreviousVersion()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim src As New Global.OsBuilder.DeviceManifest("Src") With {.GuidPackage = Guid.NewGuid()}
            src.PreviousVersion = New Global.OsBuilder.VersionInfo(6, 5, 4, 3)
            src.Write(dir)
            Dim dst As New Global.OsBuilder.DeviceManifest("Dst") With {.GuidPackage = Guid.NewGuid()}
            dst.Write(dir)
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.OpenDsm(dst.FileName)
                ' The file name is preset on the open dialog. Answering's "DialogForm" branch then
                ' only has to press the dialog's accept button to pick src.
                f.dlgFileOpen.FileName = src.FileName
                ' The copy dialog is neither a message box nor a file dialog, so it reaches the
                ' onForm callback. The callback ticks "copy previous version" and presses OK.
                KitchenTests.Answering(Windows.Forms.DialogResult.OK, Sub() f.mnu_copydata.PerformClick(),
                                       Sub(d)
                                           CType(d, Global.OsBuilder.frm_dsmEdit_copy).chkCopyPrevVersion.Checked = True
                                           CType(d, Global.OsBuilder.frm_dsmEdit_copy).OK_Button.PerformClick()
                                       End Sub)
                Assert.Equal(src.PreviousVersion.ToString, f.dmData.PreviousVersion.ToString)
            End Using
        End Sub

        ' Манифест образцовой кухни проходит проверку полей перед сохранением: тип процессора известен
        <Fact>
        Public Sub SampleKitchenManifestPassesSaveCheck()
            Dim pkg As String = Path.Combine(SampleKitchen.Write(SampleKitchen.NewFolder()), "OEM", "OEM_Apps")
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.OpenDsm(Directory.GetFiles(pkg, "*.dsm")(0))
                Dim ok As Boolean
                ' CheckFields is private, so it is called by reflection and its Boolean result is
                ' kept in ok. Assert.Empty on Answering's captions means the check showed no
                ' message box at all.
                Assert.Empty(KitchenTests.Answering(Windows.Forms.DialogResult.OK, Sub() ok = f.GetType().GetMethod("CheckFields", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)))
                Assert.True(ok)
            End Using
        End Sub

        ' Новый манифест без файла: "Сохранить" и закрытие с ответом "Да" сохраняют его через "Сохранить как"
        <Fact>
        Public Sub NewManifestIsSavedThroughSaveAs()
            Dim dir As String = SampleKitchen.NewFolder()
            Using f As New Global.OsBuilder.frm_dsmEdit()
                ' The form is shown so that the menu clicks and the close below go through its
                ' normal window handling.
                f.Show()
                f.mnu_file_New.PerformClick()
                ' The new manifest has no file yet, so Save goes to the save dialog. Answering
                ' types the given path into it and accepts.
                KitchenTests.Answering(Windows.Forms.DialogResult.OK, Sub() f.mnu_file_Save.PerformClick(), fileName:=Path.Combine(dir, "saved.dsm"))
                Assert.True(File.Exists(Path.Combine(dir, "saved.dsm")))
                ' This edit leaves unsaved changes, so closing asks whether to save. The Yes
                ' answer leads to a second save dialog, for closed.dsm.
                f.txtPkgVerMajor.Text = "2"
                KitchenTests.Answering(Windows.Forms.DialogResult.Yes, Sub() f.Close(), fileName:=Path.Combine(dir, "closed.dsm"))
                ' Reading closed.dsm back shows that the edited major version 2 reached the file.
                Assert.Equal(2, Global.OsBuilder.DeviceManifest.Read(Path.Combine(dir, "closed.dsm")).Version.Major)
            End Using
        End Sub

        ' Два выбранных сертификата удаляются оба; GUID в фигурных скобках вставляется без них
        <Fact>
        Public Sub DeletingSelectedCertificatesAndPastingBracedGuid()
            Dim dir As String = SampleKitchen.NewFolder()
            Dim m As New Global.OsBuilder.DeviceManifest("Pkg") With {.GuidPackage = Guid.NewGuid()}
            ' The test adds two different certificates, this file's test certificate and the
            ' sample kitchen's OEM certificate, so that both list items can be selected.
            For Each der As String In {DeviceManifestTests.CertDer, SampleKitchen.OemCer}
                m.AddCertificate(New Security.Cryptography.X509Certificates.X509Certificate(Convert.FromBase64String(der)))
            Next
            m.Write(dir)
            Using f As New Global.OsBuilder.frm_dsmEdit()
                f.Show()
                f.OpenDsm(m.FileName)
                ' Список выбирается только на показанной вкладке
                CType(f.certListView.Parent.Parent, Windows.Forms.TabControl).SelectedTab = CType(f.certListView.Parent, Windows.Forms.TabPage)
                For Each item As Windows.Forms.ListViewItem In f.certListView.Items
                    item.Selected = True
                Next
                ' One delete click must remove every selected item, leaving dmData with no
                ' certificates.
                f.cnt_Certs_Del.PerformClick()
                Assert.Equal(0, f.dmData.Certificates.Count)

                Dim g As Guid = Guid.NewGuid()
                ' The editor strips the braces while the text is set, so the box keeps the bare
                ' GUID text.
                f.txtPkgGuid.Text = "{" & g.ToString & "}"
                Assert.Equal(g.ToString, f.txtPkgGuid.Text)
            End Using
        End Sub
    End Class
End Namespace
