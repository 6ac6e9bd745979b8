''' <summary>
''' A search dialog that moves the current row of the owner form's grdLeft to the next or previous
''' row whose chosen column contains the typed text, ignoring case. The owner comes from the second
''' constructor; the parameterless one leaves frm as Nothing, so RefreshData and both search buttons
''' need the owner-taking constructor. After each search the dialog re-enables the direction buttons
''' and calls the owner's CheckValues.
''' </summary>
Public Class frm_pkgsofEdit_search1

    Private frm As frm_pkgsofEdit

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal fPkgSof As frm_pkgsofEdit)
        InitializeComponent()
        frm = fPkgSof
    End Sub

    Public Sub RefreshData()
        Dim idx As Integer, prev, nxt As Boolean
        With frm
            If .grdLeft.Rows.Count > 0 Then
                ' Reads CurrentRow, so any non-empty grid is expected to have a current row.
                idx = .grdLeft.CurrentRow.Index
                prev = idx > 0
                ' With 5 rows and the current row at index 4, prev is True and nxt is False, so
                ' only searching up stays enabled.
                nxt = idx < .grdLeft.RowCount - 1
            Else
                prev = False
                nxt = False
            End If
        End With
        Me.btnSearchUp.Enabled = prev
        Me.btnSearchDown.Enabled = nxt
    End Sub

    Private Sub frm_pkgsofEdit_search1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshData()
    End Sub

    Private Sub btnSearchDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchDown.Click
        Dim ii, i, idx, colIdx As Integer
        '-Выберем колонку по которой будем искать
        If rbName.Checked Then
            ' The name option searches column 1; otherwise column 0 is searched.
            colIdx = 1
        Else
            colIdx = 0
        End If
        '-Выполняем поиск
        With frm
            idx = .grdLeft.CurrentRow.Index
            ' Starts just below the current row and stops at the first match, with no wrap-around,
            ' so the selection stays put if nothing below matches.
            For i = idx + 1 To .grdLeft.RowCount - 1
                ' InStr returns a 1-based position or 0, and UCase on both sides makes the match
                ' case-insensitive.
                ii = InStr(UCase(.grdLeft.Rows(i).Cells(colIdx).Value), UCase(Me.txtSerarch.Text))
                If ii > 0 Then
                    .grdLeft.ClearSelection()
                    .grdLeft(0, i).Selected = True
                    ' Setting CurrentCell also moves CurrentRow, which RefreshData reads next.
                    .grdLeft.CurrentCell = .grdLeft(0, i)
                    Exit For
                End If
            Next i
        End With
        RefreshData()
        frm.CheckValues()
    End Sub

    Private Sub btnSearchUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchUp.Click
        Dim ii, i, idx, colIdx As Integer
        '-Выберем колонку по которой будем искать
        If rbName.Checked Then
            colIdx = 1
        Else
            colIdx = 0
        End If
        '-Выполняем поиск
        With frm
            idx = .grdLeft.CurrentRow.Index
            ' Mirrors the downward search, scanning from the row above the current one back to row
            ' 0.
            For i = idx - 1 To 0 Step -1
                ii = InStr(UCase(.grdLeft.Rows(i).Cells(colIdx).Value), UCase(Me.txtSerarch.Text))
                If ii > 0 Then
                    .grdLeft.ClearSelection()
                    .grdLeft(0, i).Selected = True
                    .grdLeft.CurrentCell = .grdLeft(0, i)
                    Exit For
                End If
            Next i
        End With
        RefreshData()
        frm.CheckValues()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
