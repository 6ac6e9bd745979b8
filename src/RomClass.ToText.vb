' Builds a multi-line text report of the image. It gives the MBR position and sector size in hex,
' then one line per counted partition. Each line carries the type name (with an SRPX tag for a
' compressed XIP), the absolute first and last byte addresses, and whether the stored CHS fields
' match those derived from the sector offsets. The report ends with the type name of each flash
' region.
Partial Class RomClass
    ''' <summary>
    ''' Отображение информации по ROM-образу в формате Text
    ''' </summary>
    Friend Function ToText() As String
        Dim RetStr As String = ""
        '       Адрес начала
        RetStr &= "Начало MBR     :" & HexSTR(Me.MbrStart, 8, True) & VbCrLf
        '       Размер сектора
        RetStr &= "Размер сектора :" & HexSTR(Me.SectorSize, 4, True) & VbCrLf
        '       Количество разделов
        RetStr &= "Разделы:" & Me.partCount & vbCrLf
        For Partition As Integer = 1 To Me.partCount
            Dim s As String = "  " & Partition & ": " & Me.partTypeText(Partition)
            If Partition = Me.IndexXip And Me.XipIsCompressed Then s &= "(SRPX)"
            s = s.PadRight(16)
            s &= HexSTR(Me.MbrStart + (Me.partSectBefore(Partition) * Me.SectorSize), 8, True) & "-" & HexSTR(Me.MbrStart + (Me.partSectBefore(Partition) * Me.SectorSize) + (Me.partSectCount(Partition) * Me.SectorSize) - 1, 8, True)
            If Me.partValid(Partition) Then
                s &= " CHS-OK"
            Else
                s &= " CHS-НЕ СОВПАДАЕТ!"
            End If
            RetStr &= s & vbCrLf
        Next
        RetStr &= vbCrLf & "Регионы FLASH:" & Me.FlashRegionEntriesQty & vbCrLf
        For i As Long = 0 To Me.FlashRegionEntriesQty - 1
            RetStr &= "  " & i & ": " & Me.FlashRegionTypeText(i) & vbCrLf
        Next
        Return RetStr
    End Function
End Class
