Imports System.Windows.Forms

Namespace OsBuilder.Tests
    ''' <summary>
    ''' "Создать шаблон" (frm_tplCustom) на шаблоне образцовой кухни. Окно берёт папку утилит у главного окна
    ''' программы (My.Forms.frm_osBuilder), поэтому оно открывается на кухне.
    ''' </summary>
    Public Class TemplateEditorTests
        Private Shared Sub Run(ByVal job As Action(Of Global.OsBuilder.frm_tplCustom, String))
            ' Each test builds its own sample kitchen, and the current directory is set to it
            ' before any form is created.
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            Directory.SetCurrentDirectory(root)
            Dim main = Global.OsBuilder.My.MyProject.Forms.frm_osBuilder
            ' The main window is shown and DoEvents is pumped once, so its load code has run
            ' before frm_tplCustom is created.
            main.Show()
            Application.DoEvents()
            ' pathRoot points the editor at the kitchen. The editor is disposed by Using after
            ' job, and the main window after that.
            Using f As New Global.OsBuilder.frm_tplCustom With {.pathRoot = root}
                f.Show()
                job(f, root)
            End Using
            main.Dispose()
        End Sub

        Private Shared Sub Open(ByVal f As Global.OsBuilder.frm_tplCustom, ByVal file As String)
            f.dlgFileOpen.FileName = file
            ' Answering replies OK to what the click raises. The empty result is the check that
            ' opening showed no message.
            Assert.Empty(KitchenTests.Answering(DialogResult.OK, Sub() f.mnu_FileOpenRom.PerformClick()))
        End Sub

        Private Shared Function Save(ByVal f As Global.OsBuilder.frm_tplCustom, ByVal root As String) As String
            f.dlgFileSave.FileName = Path.Combine(root, "ROM", "saved.tpl")
            ' The result of Answering is ignored here. The path is read back from the dialog after
            ' the click.
            KitchenTests.Answering(DialogResult.OK, Sub() f.mnu_FileSaveAs.PerformClick())
            Return f.dlgFileSave.FileName
        End Function

        ' Файл XIP, выбранный для первого образа, удаляется с TEMP\TPL при открытии второго: отметка снимается
        <Fact>
        Public Sub OpeningSecondImageDropsChosenXipFile()
            Run(Sub(f, root)
                    Dim tpl As String = Path.Combine(root, "ROM", "ROM.tpl")
                    Open(f, tpl)
                    ' The checkbox is set before browsing, and Yes answers the prompt raised by
                    ' the browse button.
                    f.chkXipFile.Checked = True
                    f.dlgFileOpen.FileName = Path.Combine(root, "ROM", "xip.bin")
                    KitchenTests.Answering(DialogResult.Yes, Sub() f.btnXipFilePath.PerformClick())
                    Assert.Equal(f.dlgFileOpen.FileName, f.txtXipFilePath.Text)
                    Open(f, tpl)
                    Assert.False(f.chkXipFile.Checked)
                    ' The saved template still has the three partitions that SampleKitchen put
                    ' into ROM.tpl.
                    Assert.Equal(3, Global.OsBuilder.RomClass.Read(Save(f, root)).partCount)
                End Sub)
        End Sub

        ' Образ с повреждённым IMGFS не открывается: сообщение, и форма снова готова к работе
        <Fact>
        Public Sub ImageWithDamagedImgfsIsRefused()
            Run(Sub(f, root)
                    Dim tpl As String = Path.Combine(root, "ROM", "ROM.tpl")
                    Dim bytes As Byte() = File.ReadAllBytes(tpl)
                    Dim sign As Byte() = Global.OsBuilder.mdl_CommonFunctions.Sign_IMGFS
                    ' размер блока в заголовке IMGFS (смещение 36) обнулён
                    Array.Clear(bytes, Enumerable.Range(0, bytes.Length - 16).First(Function(i) bytes.Skip(i).Take(16).SequenceEqual(sign)) + 36, 4)
                    File.WriteAllBytes(tpl, bytes)
                    f.dlgFileOpen.FileName = tpl
                    ' Here Answering must return something: the refusal shows a message, which is
                    ' answered with OK.
                    Assert.NotEmpty(KitchenTests.Answering(DialogResult.OK, Sub() f.mnu_FileOpenRom.PerformClick()))
                    ' The cursor is back to Default, which shows the form left its busy state
                    ' after the failure.
                    Assert.Equal(Cursors.Default, f.Cursor)
                End Sub)
        End Sub

        ' Выбранное сжатие IMGFS записывается в сохранённый шаблон
        <Fact>
        Public Sub ChosenImgfsCompressionIsSaved()
            Run(Sub(f, root)
                    Open(f, Path.Combine(root, "ROM", "ROM.tpl"))
                    ' The compression is chosen after opening, so the saved template must carry
                    ' LZX instead of what ROM.tpl held.
                    f.cmbImgfsCompression.SelectedItem = "LZX"
                    Dim imgfs As String = Path.Combine(root, "saved_imgfs.bin")
                    ' The saved template is read back and its IMGFS is extracted to a separate
                    ' file, whose header gives the compression type.
                    Global.OsBuilder.RomClass.Read(Save(f, root)).ExtractImgfs(imgfs, True)
                    Assert.Equal("LZX", Global.OsBuilder.ImgfsClass.Read(imgfs).CompressionType)
                End Sub)
        End Sub
    End Class
End Namespace
