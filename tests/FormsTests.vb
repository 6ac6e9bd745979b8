Imports System.Windows.Forms

Namespace OsBuilder.Tests
    ''' <summary>
    ''' These tests check that each form can be built and that its image lists hold only blank
    ''' images. They also check two layout and state rules of the Port SYS window.
    ''' </summary>
    Public Class FormsTests
        ' Each form builds its controls from its .resx and My.Resources; one line per form.
        <Theory>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder))>
        <InlineData(GetType(Global.OsBuilder.frm_dsmEdit))>
        <InlineData(GetType(Global.OsBuilder.frm_defcertsEdit))>
        <InlineData(GetType(Global.OsBuilder.frm_dsmEdit_copy))>
        <InlineData(GetType(Global.OsBuilder.frm_dsmEdit_sync))>
        <InlineData(GetType(Global.OsBuilder.frm_moduleInfo))>
        <InlineData(GetType(Global.OsBuilder.frm_moduleInfo_RelocDlg))>
        <InlineData(GetType(Global.OsBuilder.frm_moduleInfo_RelocTable))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_About))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Cleanup))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Config_Exclude))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Config_RecmodList))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_DlgGroup))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_DlgPackage))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_DsmSync))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_MergePackages))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_FAT32))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_LModules))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_LModules_Select))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_Slots))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_UModules))>
        <InlineData(GetType(Global.OsBuilder.frm_osBuilder_Settings_Utility))>
        <InlineData(GetType(Global.OsBuilder.frm_pkgsofEdit))>
        <InlineData(GetType(Global.OsBuilder.frm_pkgsofEdit_search1))>
        <InlineData(GetType(Global.OsBuilder.frm_portSys))>
        <InlineData(GetType(Global.OsBuilder.frm_portXip))>
        <InlineData(GetType(Global.OsBuilder.frm_rebaseMain))>
        <InlineData(GetType(Global.OsBuilder.frm_regFind1))>
        <InlineData(GetType(Global.OsBuilder.frm_regView1))>
        <InlineData(GetType(Global.OsBuilder.frm_regViewBin))>
        <InlineData(GetType(Global.OsBuilder.frm_regViewDword))>
        <InlineData(GetType(Global.OsBuilder.frm_regViewMulti))>
        <InlineData(GetType(Global.OsBuilder.frm_regViewStr))>
        <InlineData(GetType(Global.OsBuilder.frm_tplCustom))>
        <InlineData(GetType(Global.OsBuilder.frm_tplMain))>
        Public Sub FormOpens(formType As Type)
            ' Passing True lets Activator use a non-public parameterless constructor as well as a
            ' public one.
            Using f As Form = CType(Activator.CreateInstance(formType, True), Form)
                Assert.NotNull(f)
                ' Заглушки списков изображений пусты: каждая точка прозрачна или белая, как окно
                For Each fi In formType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(ImageList))
                    For Each img As Drawing.Bitmap In CType(fi.GetValue(f), ImageList).Images
                        ' The pixels are walked as one linear index: x is i Mod Width and y is i \
                        ' Width. For example, with width 16, i = 17 gives pixel (1, 1).
                        For i As Integer = 0 To img.Width * img.Height - 1
                            Dim c As Drawing.Color = img.GetPixel(i Mod img.Width, i \ img.Width)
                            ' The field name is the failure message, so a failure names the
                            ' offending image list.
                            Assert.True(c.A = 0 OrElse c.ToArgb = Drawing.Color.White.ToArgb, fi.Name)
                        Next
                    Next
                Next
            End Using
        End Sub

        ' Port SYS: the package grid takes whole rows above the options box.
        <Fact>
        Public Sub PortSysGridFitsWholeRows()
            Using f As New Global.OsBuilder.frm_portSys
                ' Growing the window by 30 pixels forces a relayout, after which the grid must
                ' again fit whole rows.
                f.Height += 30
                Dim g As DataGridView = f.grdBuilds
                ' Below the column headers, the grid height must be an exact multiple of the row
                ' height.
                Assert.Equal(0, (g.Height - g.ColumnHeadersHeight) Mod g.RowTemplate.Height)
                ' The space between the grid's bottom and the options box, less a 4-pixel margin,
                ' must be less than one row.
                Assert.InRange(f.gbOptions.Top - 4 - g.Height, 0, g.RowTemplate.Height - 1)
            End Using
        End Sub

        ' Port SYS: while the packages are copied, Start and Cancel can't be pressed again
        <Fact>
        Public Sub PortSysButtonsAreOffWhileCopying()
            Dim root As String = SampleKitchen.Write(SampleKitchen.NewFolder())
            Dim newSys As String = Path.Combine(root, "SYS_NEW")
            ' SYS is copied to SYS_NEW so that the port has an old and a new system folder to
            ' compare.
            My.Computer.FileSystem.CopyDirectory(Path.Combine(root, "SYS"), newSys)
            Using f As New Global.OsBuilder.frm_portSys With {.OldSysPath = Path.Combine(root, "SYS"), .NewSysPath = newSys}
                f.Show()
                ' DoEvents lets the shown window finish its pending messages before the handler is
                ' attached.
                Application.DoEvents()
                Dim pressable As New List(Of Boolean)
                ' CurrentCellChanged fires as the copy moves through the grid rows. Each time, the
                ' handler records whether either button is enabled.
                AddHandler f.grdBuilds.CurrentCellChanged, Sub() pressable.Add(f.btnOk.Enabled Or f.btnCancel.Enabled)
                KitchenTests.Answering(DialogResult.OK, Sub() f.btnOk.PerformClick())
                ' NotEmpty ensures the handler ran at least once. Without it, DoesNotContain would
                ' pass on an empty list.
                Assert.NotEmpty(pressable)
                Assert.DoesNotContain(True, pressable)
            End Using
        End Sub
    End Class
End Namespace
