Partial Module _mdlCalcDischarge

    ''' <summary>
    ''' 表層補間の準備。アンサンブル kkk（1 始まり）の流量を表層側から見て、最初の有効値（9999 でも 0 でもない）と
    ''' そのセル番号を返す。有効値がなければ両方 0。
    ''' </summary>
    Private Sub lastSurf_Init(ByVal kkk As Long, ByRef lastValue As Single, ByRef lastCell As Integer)
        lastValue = 0
        lastCell = 0
        ' Columns before 1 + addcellForTextdata are never examined, and the scan runs up to and
        ' including the array's last column.
        For cell As Integer = 1 + addcellForTextdata To waterFlux.GetLength(1) - 1
            Dim value As Single = waterFlux(kkk - 1, cell)
            If value <> BAD_DATA_9999 AndAlso value <> 0 Then
                lastValue = value
                lastCell = cell
                ' Stopping here keeps the first valid cell, so later valid cells never replace it.
                Exit For
            End If
        Next
    End Sub

End Module
