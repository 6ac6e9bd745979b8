''' <summary>
''' Fills a grid with one row per relocation entry, in the sorted list's ascending key order,
''' showing addresses and offsets as hex text and section indexes as labels.
''' </summary>
Public Class frm_moduleInfo_RelocTable
    Friend Sub New()

        ' Этот вызов является обязательным для конструктора форм.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Создает новый экземпляр формы с заполненной таблицей
    ''' </summary>
    ''' <param name="rTable">Таблица перемещений</param>
    Friend Sub New(ByVal rTable As SortedList(Of UInt32, RelocEntry))
        InitializeComponent()
        ' All rows are created in one call before the loop fills cells by position; the guard
        ' skips the call for an empty table, because DataGridView rejects adding zero rows.
        If rTable.Count > 0 Then grdRelocTable.Rows.Add(rTable.Count)
        For i As Integer = 0 To rTable.Count - 1
            grdRelocTable.Item(0, i).Value = HexSTR(rTable.Values(i).AddrFromTable, 8, False)
            ' The index is zero-padded to three digits, so 7 becomes "S007"; an index of four or
            ' more digits is kept whole, not cut.
            grdRelocTable.Item(1, i).Value = "S" & rTable.Values(i).SectionIndex.ToString.PadLeft(3, "0"c)
            grdRelocTable.Item(2, i).Value = HexSTR(rTable.Values(i).SectionOffset, 8, False)
            grdRelocTable.Item(3, i).Value = HexSTR(rTable.Values(i).AddressValue, 8, False)
            grdRelocTable.Item(4, i).Value = "S" & rTable.Values(i).DestSectionIndex.ToString.PadLeft(3, "0"c)
        Next
    End Sub
End Class
