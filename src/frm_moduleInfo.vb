' Loads one module image from a path with PEmoduleImage.Read and displays it. The e32 header
' fields, nine e32 unit entries and the o32 section table go into grids, and a text log shows the
' name, bases, slot, image flags and subsystem. OpenModule stores the image in mImage and calls
' RefreshFormData, which rebuilds every grid, button state and the log from that shared field.
' Toolbar handlers read relocations, rebase through a dialog, or write text dumps, and each of
' them relies on mImage being set first. The path constructor opens its module at once and hides
' File/Open, while the default constructor waits for the folder dialog.
#Region " Imports "

Imports System
Imports System.Linq
Imports System.Windows.Forms
Imports System.Drawing

#End Region

#Region " frm_moduleInfo "

''' <summary>
''' Информация о символьных файлах модулей
''' </summary>
''' <remarks></remarks>
Class frm_moduleInfo


#Region " Fields "

    ''' <summary>
    ''' The loaded module that every handler reads; it stays Nothing until OpenModule succeeds, and
    ''' Load tests exactly that.
    ''' </summary>
    Private mImage As PEmoduleImage
    ''' <summary>
    ''' Base caption; OpenModule appends " - " and the module name to it.
    ''' </summary>
    Private frmTitle As String = "Module Info"

#End Region

#Region " Конструкторы "

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New()

        ' Этот вызов является обязательным для конструктора форм Windows.
        Me.InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="mPath"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal mPath As String)

        ' Этот вызов является обязательным для конструктора форм Windows.
        Me.InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        mnu_FileOpen.Visible = False
        mnu_FileSeparator1.Visible = False
        ' Runs inside the constructor, so by the time Load fires mImage is already set and the
        ' module title is kept.
        OpenModule(mPath)
        '''''''''''''''''''''''''''''''''''''''''''

    End Sub

#End Region

#Region " Методы "

    ''' <summary>
    ''' Обновляем данные формы (например, после Rebase)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshFormData()

        ' Every grid is cleared before rows are added, so a refresh after Rebase replaces the old
        ' rows instead of appending to them.
        grdO32.Rows.Clear()
        grdE32_units.Rows.Clear()

        Dim mE32rom As e32_RomClass
        Dim Info As String
        Dim readWriteEnable As Boolean
        Dim ndx_32, i As Integer

        mE32rom = mImage.e32_rom
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        grdE32Info.Rows.Clear()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        grdE32Info.Rows.Add(12)
        ' Column 0 holds the label and column 1 the value; the indexes 0 to 11 must stay in step
        ' with Rows.Add(12). Only e32_objcnt is shown as a plain number, and every other field
        ' goes through HexSTR with width 8.
        grdE32Info(0, 0).Value = "e32_objcnt"
        grdE32Info(1, 0).Value = mE32rom.e32_objcnt
        grdE32Info(0, 1).Value = "e32_imageflags"
        grdE32Info(1, 1).Value = HexSTR(mE32rom.e32_imageflags, 8, False)
        grdE32Info(0, 2).Value = "e32_entryrva"
        grdE32Info(1, 2).Value = HexSTR(mE32rom.e32_entryrva, 8, False)
        grdE32Info(0, 3).Value = "e32_vbase"
        grdE32Info(1, 3).Value = HexSTR(mE32rom.e32_vbase, 8, False)
        grdE32Info(0, 4).Value = "e32_subsysmajor"
        grdE32Info(1, 4).Value = HexSTR(mE32rom.e32_subsysmajor, 8, False)
        grdE32Info(0, 5).Value = "e32_subsysminor"
        grdE32Info(1, 5).Value = HexSTR(mE32rom.e32_subsysminor, 8, False)
        grdE32Info(0, 6).Value = "e32_stackmax"
        grdE32Info(1, 6).Value = HexSTR(mE32rom.e32_stackmax, 8, False)
        grdE32Info(0, 7).Value = "e32_vsize"
        grdE32Info(1, 7).Value = HexSTR(mE32rom.e32_vsize, 8, False)
        grdE32Info(0, 8).Value = "e32_sect14rva"
        grdE32Info(1, 8).Value = HexSTR(mE32rom.e32_sect14rva, 8, False)
        grdE32Info(0, 9).Value = "e32_sect14size"
        grdE32Info(1, 9).Value = HexSTR(mE32rom.e32_sect14size, 8, False)
        grdE32Info(0, 10).Value = "e32_timestamp"
        grdE32Info(1, 10).Value = HexSTR(mE32rom.e32_timestamp, 8, False)
        grdE32Info(0, 11).Value = "e32_subsys"
        grdE32Info(1, 11).Value = HexSTR(mE32rom.e32_subsys, 8, False)
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        grdE32_units.Rows.Add(9)
        ' Exactly nine units, indexes 0 to 8, are read through the e32_rom indexer, matching
        ' Rows.Add(9).
        For i = 0 To 8
            grdE32_units(0, i).Value = i
            grdE32_units(1, i).Value = HexSTR(mE32rom(i).rva, 8, False)
            grdE32_units(2, i).Value = HexSTR(mE32rom(i).size, 8, False)
        Next
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        grdO32.Rows.Add(mE32rom.e32_objcnt)
        mE32rom = Nothing
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim mo32rom As o32_RomClass
        ' The row count equals e32_objcnt from the Rows.Add above, so o32_rom is read for indexes
        ' 0 to objcnt-1, and an objcnt of zero adds no rows and skips the loop.
        For ndx_32 = 0 To grdO32.Rows.Count - 1
            mo32rom = mImage.o32_rom(ndx_32)
            grdO32(0, ndx_32).Value = ndx_32
            grdO32(1, ndx_32).Value = HexSTR(mo32rom.o32_vsize, 8, False)
            grdO32(2, ndx_32).Value = HexSTR(mo32rom.o32_rva, 8, False)
            grdO32(3, ndx_32).Value = HexSTR(mo32rom.o32_psize, 8, False)
            grdO32(4, ndx_32).Value = HexSTR(mo32rom.o32_dataptr, 8, False)
            grdO32(5, ndx_32).Value = HexSTR(mo32rom.o32_realaddr, 8, False)
            grdO32(6, ndx_32).Value = HexSTR(mo32rom.o32_flags, 8, False)
            ' This "..." cell is the one grdO32_CellClick reacts to (column 7).
            grdO32(7, ndx_32).Value = "..."
            mo32rom = Nothing
        Next
        '''''''''''''''''''''''''''''''''''''''''''''''''''' 
        'Buttons
        readWriteEnable = (mImage.e32_rom.e32_imageflags And &H1) = 0 And mImage.RelocSectionNumber >= 0
        btnRelocTable.Enabled = readWriteEnable
        btnRelocModule.Enabled = readWriteEnable
        btnWriteRelocTxt.Enabled = readWriteEnable
        ' The text-dump buttons appear only in advanced mode, and the reloc dump is still enabled
        ' only by readWriteEnable.
        btnWriteRelocTxt.Visible = Settings.AdvMode
        btnWriteImageinfoTxt.Visible = Settings.AdvMode
        btnWriteImageinfoTxt.Enabled = Settings.AdvMode

        '''''''''''''''''''''''''''''''''''''''''''   LOG
        ' Module Name:
        txtLog.Clear()
        Info = mImage.Name & ":" & vbCrLf
        ' The base and slot line is written only for a library with more than one object, or for a
        ' module named nk.exe compared case-insensitively.
        If (mImage.IsLibrary And mImage.e32_rom.e32_objcnt > 1) Or mImage.Name.ToLower = "nk.exe" Then
            Info &= "V=" & HexSTR(mImage.e32_rom.e32_vbase, 8, False) & " SLOT: " & mImage.Slot
            ' Slot is compared as the string "0", not as a number.
            If mImage.Slot = "0" Then Info &= " (L)"
            If mImage.IsKernelModule Then Info &= " (K)"
            Info &= vbCrLf

            ' The prefix is "R=" for kernel modules and "D=" otherwise, and the DllBase line
            ' appears only when HasRWSections is True.
            Dim str_DName As String = "D="
            If mImage.IsKernelModule Then str_DName = "R="
            If mImage.HasRWSections Then Info &= str_DName & HexSTR(mImage.DllBase, 8, False) & vbCrLf
        End If
        txtLog.AppendText(Info & vbCrLf)

        '  e32_imageflags
        Info = "e32_imageflags:" & vbCrLf
        ' Every IMAGE_FILE_FLAGS member whose bits overlap the image flags is listed as a 4-digit
        ' hex value with its name. A member whose value is zero can never match.
        For Each imgFlag As IMAGE_FILE_FLAGS In [Enum].GetValues(GetType(IMAGE_FILE_FLAGS))
            If (mImage.e32_rom.e32_imageflags And imgFlag) Then
                Info &= HexSTR(CUInt(imgFlag), 4, "0") & " - " & [Enum].GetName(GetType(IMAGE_FILE_FLAGS), imgFlag) & vbCrLf
            End If
        Next
        txtLog.AppendText(Info & vbCrLf)
        ' e32_subsys:
        Info = "e32_subsys:" & vbCrLf
        ' The subsystem is matched by equality, not bitwise, so only members equal to e32_subsys
        ' are named.
        For Each imgSubsystemID As IMAGE_SUBSYSTEM_TYPE In [Enum].GetValues(GetType(IMAGE_SUBSYSTEM_TYPE))
            If mImage.e32_rom.e32_subsys = imgSubsystemID Then Info &= [Enum].GetName(GetType(IMAGE_SUBSYSTEM_TYPE), imgSubsystemID) & vbCrLf
        Next
        txtLog.AppendText(Info & vbCrLf)
    End Sub

    ''' <summary>
    ''' Открываем папку с символьными файлами модуля
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenModule(ByVal modPath As String)
        ' If Read throws, the exception leaves OpenModule before the title or grids change, and
        ' mImage is left Nothing.
        mImage = Nothing
        mImage = PEmoduleImage.Read(modPath, True, False)
        Me.Text = frmTitle & " - " & mImage.Name
        RefreshFormData()
    End Sub

#End Region

#Region " MenuStrip "

    ''' <summary>
    ''' Load runs after the constructor, so the plain title is set only when no module was opened there.
    ''' </summary>
    Private Sub frm_main_Load(ByVal sender As [Object], ByVal e As EventArgs) Handles MyBase.Load
        If mImage Is Nothing Then Me.Text = frmTitle
    End Sub

    Private Sub mnu_FileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_FileOpen.Click
        ' Cancel keeps the current module; otherwise the selected folder path replaces mImage and
        ' refreshes the form.
        If dlgFolderOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        OpenModule(dlgFolderOpen.SelectedPath)
    End Sub

    Private Sub mnu_FileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_FileExit.Click
        Me.Close()
    End Sub

#End Region

#Region " Tabs "

    Private Sub grdO32_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdO32.CellClick
        ' Only column 7 of a data row opens the details; header clicks have RowIndex -1 and are
        ' ignored.
        If e.ColumnIndex <> 7 Or e.RowIndex < 0 Then Exit Sub
        Dim i As Integer = e.RowIndex

        Dim Caption As String
        Dim Info As String = ""
        ' The caption is "S" plus the row index padded to three digits, for example row 5 gives
        ' "S005".
        Caption = "S" & i.ToString.PadLeft(3, "0"c)

        Dim mo32FlagsValue As UInt32
        Dim mo32rom As o32_RomClass = mImage.o32_rom(i)
        mo32FlagsValue = mo32rom.o32_flags
        ' " (RW)" is added only when both &H40000000 and &H80000000 are set, for example flags
        ' &HC0000040.
        If ((mo32FlagsValue And &H40000000UI) <> 0 And _
            (mo32FlagsValue And &H80000000UI) <> 0) Then
            Caption &= " (RW)"
        End If

        If i = mImage.RelocSectionNumber Then Caption &= " (.Reloc)"

        ' Labels are padded to 16 characters and followed by a tab so that the hex values line up
        ' in the message box.
        Info = Info & "o32_vsize:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_vsize, 8, False) & vbCrLf
        Info = Info & "o32_rva:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_rva, 8, False) & vbCrLf
        Info = Info & "o32_psize:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_psize, 8, False) & vbCrLf
        Info = Info & "o32_dataptr:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_dataptr, 8, False) & vbCrLf
        Info = Info & "o32_realaddr:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_realaddr, 8, False) & vbCrLf
        Info = Info & "o32_flags:".PadRight(16) & vbTab & HexSTR(mo32rom.o32_flags, 8, False) & vbCrLf & vbCrLf

        For Each imgScnEnum As IMAGE_SCN_ENUM In [Enum].GetValues(GetType(IMAGE_SCN_ENUM))
            ' The alignment field under &HF00000 holds one number, not separate bits, so an exact
            ' match is listed here. Values inside that field are never tested bitwise below.
            Dim Tmp = mo32FlagsValue And &HF00000
            ' Example: flags &H00300020 give Tmp = &H300000, which lists only a member equal to
            ' &H300000. Meanwhile &H20 is picked up by the bitwise branch when a member with that
            ' bit exists.
            If Tmp <> 0 AndAlso Tmp = imgScnEnum Then
                Info = Info & HexSTR(imgScnEnum, 8, False) & " - " & [Enum].GetName(GetType(IMAGE_SCN_ENUM), imgScnEnum) & vbCrLf
            ElseIf (imgScnEnum And &HF00000) = 0 AndAlso (mo32FlagsValue And imgScnEnum) <> 0 Then
                Info = Info & HexSTR(imgScnEnum, 8, False) & " - " & [Enum].GetName(GetType(IMAGE_SCN_ENUM), imgScnEnum) & vbCrLf
            End If
        Next
        mo32rom = Nothing
        MessageBox.Show(Info, Caption)
    End Sub

#End Region

#Region " Toolbar "

    Private Sub btnRelocTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelocTable.Click
        ' Relocation info is re-read on every click so that RelocTable is filled before it is
        ' handed to the modal table window.
        mImage.ReadRelocInfo()
        Dim FrmModuleInfoRelocTable As New frm_moduleInfo_RelocTable(mImage.RelocTable)
        FrmModuleInfoRelocTable.ShowDialog()
    End Sub

    Private Sub btnRelocModule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelocModule.Click
        '    ''''''''''''''''''''''''''''''''''
        Dim RelocDlg As New frm_moduleInfo_RelocDlg
        ' The dialog is preloaded with the current DllBase, vbase and kernel flag, and the edited
        ' D and V are read back only after OK.
        RelocDlg.D = mImage.DllBase
        RelocDlg.V = mImage.e32_rom.e32_vbase
        RelocDlg.IsKernelModule = mImage.IsKernelModule
        If RelocDlg.ShowDialog = DialogResult.Cancel Then Exit Sub
        ''''''''''''''''''''''''''''''''''
        Dim new_D As UInt32 = RelocDlg.D
        Dim new_V As UInt32 = RelocDlg.V
        ' down_flag is True when the new D lies below the new V; for example, D=&H01000000 and
        ' V=&H02000000 give True.
        Dim down_flag As Boolean = new_D < new_V
        ' Rebase changes mImage in place, RefreshFormData then redisplays the new values, and
        ' Write("", False) saves the result last.
        mImage.Rebase(new_D, new_V, False, down_flag, &H2000000UI)
        '''''''''''''''''''''''''''''''''''''''
        RefreshFormData()
        '''''''''''''''''''''''''''''''''''''''
        mImage.Write("", False)
    End Sub

    Private Sub btnWriteRelocTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteRelocTxt.Click
        ' Relocations are read before the dump, and DoEvents lets the form repaint before the wait
        ' cursor is shown.
        mImage.ReadRelocInfo()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        My.Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ' The cursor is restored on both paths, and a failure is shown as an exclamation message
        ' box instead of propagating.
        Try
            mImage.WriteRelocTxt(mImage.mPath)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnWriteImageinfoTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteImageinfoTxt.Click
        ' This call has no Try, so an exception from WriteImageInfoTxt reaches the click handler's
        ' caller.
        mImage.WriteImageInfoTxt(mImage.mPath)
    End Sub

#End Region

End Class

#End Region
