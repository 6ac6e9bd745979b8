Imports System.Windows.Forms
Imports System.IO.FileStream
Imports System.Text
Imports System.IO
Imports Microsoft.Win32

Public Class frm_osBuilder_About
#Region "Methods"
    ''' <summary>
    ''' Splits a tab-separated version string into a name and two further fields, which fill the
    ''' row's text and two sub-items. It needs at least three fields, or indexing throws.
    ''' </summary>
    Private Function CreateLVItem(ByVal lvVersion As String, ByVal imgKey As String) As ListViewItem
        Dim ks() As String
        Dim li As New ListViewItem
        ks = Split(lvVersion, vbTab)

        li.Name = ks(0)
        li.Text = ks(0)
        li.SubItems.Add(ks(1))
        li.SubItems.Add(ks(2))
        li.ImageKey = imgKey

        Return li
    End Function
    ''' <summary>
    ''' Fills the version list with one row per component in a fixed order. Each row gets an image
    ''' key naming its component. The label shows the common version text.
    ''' </summary>
    Private Sub frm_osBuilder_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Empties the list first, so loading the form again does not add duplicate rows.
        While lstVersions.Items.Count > 0
            lstVersions.Items.RemoveAt(0)
        End While
        lstVersions.Items.Add(CreateLVItem(frm_osBuilder.Version, "OSBuilder"))
        lstVersions.Items.Add(CreateLVItem(frm_osBuilder.VersionCH, "CheckEngine"))
        lstVersions.Items.Add(CreateLVItem(frm_osBuilder.VersionBE, "BuildEngine"))
        lstVersions.Items.Add(CreateLVItem(frm_rebaseMain.Version, "RelocEngine"))
        lstVersions.Items.Add(CreateLVItem(frm_dsmEdit.Version, "DsmRebuilder"))
        lstVersions.Items.Add(CreateLVItem(frm_pkgsofEdit.Version, "SofCifBuilder"))
        lstVersions.Items.Add(CreateLVItem(frm_defcertsEdit.Version, "CertBuilder"))
        lstVersions.Items.Add(CreateLVItem(frm_regView1.Version, "ComplexRGU"))
        lstVersions.Items.Add(CreateLVItem(frm_osBuilder_Cleanup.Version, "ModulesCleanup"))
        lstVersions.Items.Add(CreateLVItem(frm_osBuilder.VersionDT, "DumpTool"))
        lstVersions.Items.Add(CreateLVItem(frm_tplMain.Version, "RomBuilder"))

        lblAbout.Text = frm_osBuilder.VersionCommon
    End Sub
    ''' <summary>
    ''' Downloads a binary info file, reads a version, a date, eight registry values and an optional
    ''' comment from it, then shows them in a message box. Any exception along the way ends in the
    ''' same connection-error warning.
    ''' </summary>
    Private Sub btnUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdates.Click
        Dim comment As String = ""
        Dim updBinReader As BinaryReader
        Dim updHttpRequest As Net.HttpWebRequest
        Dim updHttpResponse As Net.HttpWebResponse = Nothing
        Dim crtBinReader As BinaryReader
        Dim updMemStream As MemoryStream

        Try
            Dim cVer As String
            Dim updStr As String = ""
            Dim rMonth, rDay As String
            Dim rDate As Date
            Dim rVerStr As String
            Dim rYear As Integer
            Dim rVerMajor, rVerMinor, rVerBuild As UInt32
            Dim lenComment As UInt16
            Dim valRaw() As Byte
            Dim crNum As Integer

            Cursor = Cursors.WaitCursor

            ' Keeps the text from the first "V" up to the next space, so "Builder V1.2.3 beta"
            ' becomes "V1.2.3". If there is no "V" or no space after it, Substring throws and the
            ' catch handles it.
            cVer = frm_osBuilder.VersionCommon
            cVer = cVer.Substring(cVer.IndexOf("V"))
            cVer = cVer.Substring(0, cVer.IndexOf(" "))

            updHttpRequest = Net.WebRequest.Create("http://updates.example/files/ROMs_P750/.OSBuilder-info")
            updHttpRequest.Method = "GET"
            updHttpResponse = updHttpRequest.GetResponse
            updBinReader = New BinaryReader(updHttpResponse.GetResponseStream, System.Text.Encoding.GetEncoding(1251))
            ' The buffer is sized from ContentLength. If the server sends no length, the value is
            ' -1 and the constructor throws.
            updMemStream = New MemoryStream(updHttpResponse.ContentLength)
            updMemStream.Write(updBinReader.ReadBytes(updHttpResponse.ContentLength), 0, updHttpResponse.ContentLength)
            updBinReader.Close()
            updBinReader = Nothing
            updHttpResponse = Nothing
            updHttpRequest = Nothing
            crtBinReader = New BinaryReader(updMemStream, System.Text.Encoding.Unicode)
            ' Writing left the stream at its end, so it must be rewound before parsing.
            crtBinReader.BaseStream.Position = 0
            ' Byte 0 is major, byte 1 is minor, and bytes 2–3 are a little-endian build number.
            ' For example, bytes 01 02 0A 00 give "V1.2.10".
            rVerMajor = CUInt(CByte(crtBinReader.ReadByte).ToString)
            rVerMinor = CUInt(CByte(crtBinReader.ReadByte).ToString)
            rVerBuild = CUInt(CUShort(crtBinReader.ReadUInt16).ToString)
            rVerStr = "V" & CStr(rVerMajor) & "." & CStr(rVerMinor) & "." & CStr(rVerBuild)

            ' Bytes 4–5 are the year, byte 6 the month and byte 7 the day. An impossible date
            ' makes the Date constructor throw.
            rYear = crtBinReader.ReadUInt16
            rMonth = CStr(crtBinReader.ReadByte)
            rDay = CStr(crtBinReader.ReadByte)
            rDate = New Date(rYear, rMonth, rDay)

            ' Bytes 8–15 are skipped. The eight UInt16 values at offsets 16–31 are stored as P0 to
            ' P7 under Settings.RKPath.
            crtBinReader.BaseStream.Position = 16
            For crNum = 0 To 7
                Registry.SetValue(Settings.RKPath, "P" & CStr(crNum), CType(crtBinReader.ReadUInt16, Integer))
            Next
            ' The length at offsets 32–33 counts bytes, not characters. The text is UTF-16, so 10
            ' bytes give 5 characters.
            lenComment = crtBinReader.ReadUInt16
            If lenComment > 0 Then
                valRaw = crtBinReader.ReadBytes(lenComment)
                comment = System.Text.Encoding.Unicode.GetString(valRaw)
            End If
            crtBinReader = Nothing
            updMemStream = Nothing

            Cursor = Cursors.Default

            ' The date is formatted with the current culture's short date pattern.
            updStr = "Последняя доступная версия: " & rVerStr & " от " & Format(rDate, "Short date")
            If comment <> "" Then updStr = updStr & vbNewLine & vbNewLine & comment
            MessageBox.Show(updStr, frm_osBuilder.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' The response is closed here only if it was received before the failure.
            updBinReader = Nothing
            If updHttpResponse IsNot Nothing Then updHttpResponse.Close()
            updHttpResponse = Nothing
            updHttpRequest = Nothing
            crtBinReader = Nothing
            updMemStream = Nothing
            Cursor = Cursors.Default

            Dim updErrStr As String = "Ошибка связи с сервером"
            MessageBox.Show(updErrStr, frm_osBuilder.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the dialog and reports OK to the caller.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
#End Region
End Class
