' Dialog for editing a configuration's exclusion list next to a shared common list. The
' constructor copies both input lists into new private lists and into their text boxes. The Sort
' button and OK both rebuild the configuration list from its text box as cleaned, de-duplicated,
' sorted entries. OK then closes with an OK result, and the caller reads ConfigExcludeList.
Option Explicit On



Public Class frm_osBuilder_Config_Exclude
	Private CommonExcList As ArrayList
	Private ConfigExclList As ArrayList
	Public Sub New()

		' Этот вызов является обязательным для конструктора форм Windows Forms.
		InitializeComponent()

		' Добавьте все инициализирующие действия после вызова InitializeComponent().

	End Sub

	'Конструктор формы
	Public Sub New(ByVal CommonExcludeList As ArrayList, ByVal CurrentConfigExcludeList As ArrayList)
		' Этот вызов является обязательным для конструктора форм Windows Forms.
		InitializeComponent()

		' Добавьте все инициализирующие действия после вызова InitializeComponent().

		Me.CommonExcList = New ArrayList
		For Each p As String In CommonExcludeList
			Me.CommonExcList.Add(p)
			Me.txtPkgFilesExclude.AppendText(p & vbCrLf)
		Next

		Me.ConfigExclList = New ArrayList
		For Each e As String In CurrentConfigExcludeList
			Me.ConfigExclList.Add(e)
			txtConfigFilesExclude.AppendText(e & vbCrLf)
		Next
	End Sub

	Public ReadOnly Property ConfigExcludeList() As ArrayList
		Get
			Return ConfigExclList
		End Get
	End Property

	Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		Dim items As String()
		Dim outSl As New Generic.SortedList(Of String, String)
		Dim curlst As String
		' Splitting on CR and on LF, with empty entries removed, accepts both Windows and bare
		' line breaks and drops blank lines.
		items = txtConfigFilesExclude.Text.Split(vbCrLf.ToCharArray, System.StringSplitOptions.RemoveEmptyEntries)
		For k As Integer = 0 To items.Length - 1
			curlst = items(k)
			' Tabs are removed and case is folded before the duplicate check, so "  Foo.conf" and
			' "foo.conf" become one key; for example, the lines "b", "A", "a" give "a", "b".
			curlst = Replace(curlst, vbTab, "").Trim.ToLower
			If curlst <> "" AndAlso Not outSl.ContainsKey(curlst) Then outSl.Add(curlst, curlst)
		Next
		ConfigExclList.Clear()
		txtConfigFilesExclude.Clear()
		For Each s As String In outSl.Keys
			txtConfigFilesExclude.AppendText(s & vbCrLf)
			ConfigExclList.Add(Trim(s))
		Next
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	''' <summary>
	''' Uses the same cleanup as OK but does not close, and it already replaces ConfigExclList, so a
	''' later Cancel leaves the sorted list in ConfigExcludeList.
	''' </summary>
	Private Sub btnSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSort.Click
		Dim items As String()
		Dim outSl As New Generic.SortedList(Of String, String)
		Dim curlst As String
		items = txtConfigFilesExclude.Text.Split(vbCrLf.ToCharArray, System.StringSplitOptions.RemoveEmptyEntries)
		For k As Integer = 0 To items.Length - 1
			curlst = items(k)
			curlst = Replace(curlst, vbTab, "").Trim.ToLower
			If curlst <> "" AndAlso Not outSl.ContainsKey(curlst) Then outSl.Add(curlst, curlst)
		Next
		ConfigExclList.Clear()
		txtConfigFilesExclude.Clear()
		For Each s As String In outSl.Keys
			txtConfigFilesExclude.AppendText(s & vbCrLf)
			ConfigExclList.Add(Trim(s))
		Next
	End Sub
End Class
