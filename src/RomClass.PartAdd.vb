Partial Class RomClass
    ''' <summary>
    ''' Добавление раздела
    ''' </summary>
    Friend Sub partAdd(ByVal PartitionType As Byte, ByVal pFname As String, Optional ByVal BlocksCount As Integer = 0)
        Dim i As ULong
        Dim j As ULong
        Dim pIdx As Integer

        ' An existing partition of the same type is replaced in place; otherwise the first empty
        ' slot is used.
        If Me.partIndex(PartitionType) <> 0 Then
            pIdx = Me.partIndex(PartitionType)
        Else
            pIdx = 1
            While Me.partType(pIdx) <> 0 : pIdx += 1 : End While
        End If
        If BlocksCount = 0 Then
            '   Размер файла
            i = My.Computer.FileSystem.GetFileInfo(pFname).Length
            '    +2 сектора, если это первый раздел
            If pIdx = 1 Then i += Me._sectSize * 2
            ' Size rounds up to whole blocks of heads times sector bytes, and slot 1 also counts
            ' its two leading sectors. With 64 heads, 512-byte sectors and a 100000-byte file,
            ' 101024 bytes need 4 blocks, which is 256 sectors, stored as 254 starting at sector
            ' 2.
            j = i \ (Me._hdPerCylinder * Me._sectSize)
            If (i Mod (Me._hdPerCylinder * Me._sectSize)) <> 0 Then j += 1
        Else
            j = BlocksCount
        End If
        '    Round up to a cylinders
        Dim j1 As ULong = j * Me._hdPerCylinder
        '    -2 целых сектора в самом начале
        Dim i1 As ULong
        If pIdx = 1 Then
            j1 -= 2
            i1 = 2
        Else
            i1 = Me.partSectBefore(pIdx - 1) + Me.partSectCount(pIdx - 1)
        End If
        Me.partType(pIdx) = PartitionType
        Me.partSectBefore(pIdx) = i1
        Me.partSectCount(pIdx) = j1
        ' Later partitions move to follow their predecessor. A FAT partition (type 4) keeps its
        ' end and shrinks by the shift; others keep their size.
        For nextIdx As Integer = pIdx + 1 To 4
            If Me.partType(nextIdx) = 0 Then Continue For
            '  Запоминаем старый Смещение и Размер раздела
            Dim TempCount As UInteger = Me.partSectCount(nextIdx)
            Dim TempBefore As UInteger = Me.partSectBefore(nextIdx)
            Me.partSectBefore(nextIdx) = Me.partSectBefore(nextIdx - 1) + Me.partSectCount(nextIdx - 1)
            If Me.partType(nextIdx) <> 4 Then Me.partSectCount(nextIdx) = TempCount _
            Else Me.partSectCount(nextIdx) = TempCount - (Me.partSectBefore(nextIdx) - TempBefore)
        Next

        '   Флэш-регионы рассчитываем для все разделов
        '    Сначала очищаем счетчики блоков
        For regIdx As Long = 0 To Me.FlashRegionEntriesQty - 1
            '   Пропущенный блок не трогать
            If Me.FlashRegionType(regIdx) = 2 Then Continue For
            ' Logical block counts are rebuilt from zero, except the FILESYS region: the FAT
            ' partition is not counted below, so its count is kept as it is.
            Me.FlashRegionLogBlocks(regIdx) = 0
        Next
        '    Пересчитывам
        For Index As Integer = 1 To 4
            '   Пустой раздел или конечный раздел
            If (Me.partType(Index) = 0) Or (Me.partType(Index) = &H4) Then Continue For
            Dim regType As Integer
            Dim StartNumb As Integer
            Select Case Me.partType(Index)
                '    Data partition
                Case &H4 : regType = 2 : StartNumb = 2
                    '    OsLoaderData
                Case &H20 : regType = 0 : StartNumb = 0
                    '   Xip-partition 
                Case &H23 : regType = 0 : StartNumb = 0
                    '   imgfs
                Case &H25 : regType = 1 : StartNumb = 1
            End Select
            ' The region index equals the region type, so regions must be stored in type order.
            ' Slot 1 adds back its two leading sectors so whole blocks are counted.
            Dim c As ULong = Me.partSectCount(Index)
            If Index = 1 Then c += 2
            Dim v As ULong = c \ Me.FlashRegionSectorsPerBlock(regType)
            Me.FlashRegionLogBlocks(regType) += v
        Next
        Me.partFileName(pIdx) = pFname
    End Sub
End Class
