' Dialog that edits module names one per line in a text box. It fills the box from RecmodList and
' reads the lines back into the same list on OK.
Option Explicit On

Public Class frm_osBuilder_Config_RecmodList
	Private _modulesList As ArrayList

	Public Sub New()
		' Этот вызов является обязательным для конструктора форм Windows Forms.
		InitializeComponent()

		' Добавьте все инициализирующие действия после вызова InitializeComponent().
		_modulesList = New ArrayList()
	End Sub

	Public Property RecmodList() As ArrayList
		Get
			Return _modulesList
		End Get
		Set(ByVal value As ArrayList)
			' The caller's list object itself is kept and sorted in place, so the caller sees the
			' sort and any later OK changes.
			_modulesList = value
			txtRList.Clear()
			Dim txt As String
			If Me._modulesList.Count > 0 Then
				_modulesList.Sort()
				For Each txt In _modulesList
					txtRList.AppendText(txt & vbCrLf)
				Next

			End If
		End Set
	End Property

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		_modulesList.Clear()
		Dim textlines() As String = txtRList.Text.Split(vbCrLf.ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries)
		For i As Integer = 0 To textlines.Length - 1
			' Lines made only of spaces are skipped, but the lines that are kept are stored
			' untrimmed.
			If Trim(textlines(i)) <> "" Then _modulesList.Add(textlines(i))
		Next
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

End Class
