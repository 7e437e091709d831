' Flips each ensemble's cell profile about a reference depth and writes the reordered values into
' Pblc.finalData. The reference depth comes from the averaged bottom track or from pressure,
' depending on which main-form option is checked. Every cell from the reference cell downward is
' filled with 9999, which serves throughout as the no-data value. After all ensembles are done,
' the cell depth table is rebuilt as uniform cells starting at zero. The other functions test a
' cell against a side-lobe cut depth, accumulate sums and counts while skipping 0 and 9999, turn
' those into averages, and copy one beam's correlation into a 2-D array.
Imports VAt.Pblc

Partial Public Class Prcs4

    ''' <summary>
    ''' Returns True when the bottom of cell Y (column 2 of ClassGetData.GetCellDepth) is at or
    ''' above the side-lobe cut depth for ensemble X, and False otherwise. If an exception occurs,
    ''' it is logged and False is returned.
    ''' </summary>
    Private Shared Function Frag_underSidelobe(ByVal X As Long, ByVal Y As Integer, ByVal btave As Object, ByVal reEns As Long)
        Dim rtnVal As Object = False
        Try

            ' Shifts X by the half-width of the moving-average window. For example, numAveMoveX =
            ' 5 gives Ceiling(2.5) - 1 = 2, so X = 10 reads btave(12).
            Dim movePoint As Integer = Math.Ceiling(cfg2.numAveMoveX / 2) - 1
            Dim targetBTPre As Single
            Dim targetBTPost As Single
            Dim targetBT As Single
            Dim btX As Long
            Dim reEnsMax As Long
            btX = X + movePoint
            reEnsMax = reEns
            Dim cellDep(,) As Single = ClassGetData.GetCellDepth()
            targetBTPre = btave(btX) 'ひとつ前bt
            ' At the last ensemble index the second reading is the previous element; everywhere
            ' else both readings are the same element, so the smaller of the two equals
            ' btave(btX).
            If btX = reEnsMax - 1 Then
                targetBTPost = btave(btX - 1)
            Else
                targetBTPost = btave(btX)
            End If
            If targetBTPre < targetBTPost Then
                targetBT = targetBTPre
            Else
                targetBT = targetBTPost
            End If
            ' A bottom of 0 stays 0, so any cell with a bottom below 0 m gives False. A bottom of
            ' 9999 is kept as is, so any cell whose bottom is at most 9999 gives True.
            If targetBT = 0 Then
                targetBT = 0
            ElseIf targetBT <> 9999 Then
                ' Worked example: btave = 1500 and valSideLobeCut = 6 give 15 after the division,
                ' then 15 * 0.94 = 14.1.
                targetBT = targetBT / 100 'm換算 
                targetBT = targetBT * ((100 - cfg2.valSideLobeCut) / 100)
            Else
                targetBT = 9999
            End If
            ' Continuing the example, a cell bottom of 14.0 is at most 14.1 and gives True, while
            ' 14.5 gives False.
            If cellDep(Y, 2) > targetBT Then
                rtnVal = False
            Else
                rtnVal = True
            End If
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
        Frag_underSidelobe = rtnVal
    End Function


    ''' <summary>
    ''' Adds figurea to the running sum in sigma(0) and increments the count in sigma(1), skipping 0
    ''' and 9999. Because the array is passed by reference, the caller's array is updated as well as
    ''' returned. For example, the inputs 2, 0, 9999, 4 leave sum 6 and count 2.
    ''' </summary>
    Private Shared Function fun_siguma(ByVal sigma() As Double, ByVal figurea As Double)
        '合計を計算していく
        If figurea <> 9999 And figurea <> 0 Then
            sigma(0) = sigma(0) + figurea
            sigma(1) = sigma(1) + 1
        End If
        fun_siguma = sigma

    End Function
    ''' <summary>
    ''' A count of 0 gives 9999. A zero sum with a nonzero count, which happens only when accepted
    ''' values cancel (such as 3 and -3), gives 0. Otherwise the result is the mean, for example 6 /
    ''' 2 = 3.
    ''' </summary>
    Private Shared Function fun_average(ByVal sigma() As Double)
        Dim val As Double
        If sigma(1) = 0 Then
            val = 9999
        ElseIf sigma(0) = 0 Then
            val = 0
        Else
            val = sigma(0) / sigma(1)
        End If
        fun_average = val
    End Function

    ''' <summary>
    ''' Uses the same rules as fun_average: 9999 for no count, 0 for a zero sum, otherwise sum
    ''' divided by count.
    ''' </summary>
    Private Shared Function fun_averagePG(ByVal sigma() As Double)
        Dim val As Double
        If sigma(1) = 0 Then
            val = 9999
        ElseIf sigma(0) = 0 Then
            val = 0
        Else
            val = sigma(0) / sigma(1)
        End If
        fun_averagePG = val
    End Function
    ''' <summary>
    ''' Differs from fun_average only in returning 9999 for a zero sum, so a zero average is treated
    ''' as no data.
    ''' </summary>
    Private Shared Function fun_averageBT(ByVal sigma() As Double)
        '平均を計算
        Dim val As Double
        If sigma(1) = 0 Then
            val = 9999
        ElseIf sigma(0) = 0 Then
            val = 9999
        Else
            val = sigma(0) / sigma(1)
        End If
        fun_averageBT = val
    End Function
    ''' <summary>
    ''' The cell dimension runs from 0 to NumberCell inclusive, so each cell number indexes the
    ''' result directly, just as it does in prcData.Corrilation.
    ''' </summary>
    Private Shared Function GetCorrilation(ByVal prcData As processingDataClass, beamNo As Integer) As Single(,)
        Dim val(TotalEnsNum - 1, prcData.NumberCell) As Single
        For x As Integer = 0 To TotalEnsNum - 1
            For y As Integer = 0 To prcData.NumberCell
                val(x, y) = prcData.Corrilation(beamNo, x, y)
            Next
        Next
        Return val
    End Function

    Public Shared Sub convertUpDown(prcData As processingDataClass)
        ' Every write below goes to the object nowCalcData refers to, and that object is assigned
        ' back to Pblc.finalData at the end.
        Dim nowCalcData As processingDataClass = VAt.Pblc.finalData
        Dim cellN As Integer = prcData.NumberCell
        Dim ensN As Long = VAt.Pblc.TotalEnsNum

        ' Each buffer covers 0 to cellN. Buffers are filled from slot 0 in reverse cell order and
        ' read back from slot 1.
        Dim veleArr() As Double = New Double(cellN) {}
        Dim velnArr() As Double = New Double(cellN) {}
        Dim velArr() As Double = New Double(cellN) {}
        Dim ryuukouArr() As Double = New Double(cellN) {}
        Dim velzArr() As Double = New Double(cellN) {}
        Dim velswArr() As Double = New Double(cellN) {}
        Dim velsw2ndArr() As Double = New Double(cellN) {}
        Dim velerrArr() As Double = New Double(cellN) {}
        Dim waterFluxArr() As Double = New Double(cellN) {}

        Dim echo0Arr() As Double = New Double(cellN) {}
        Dim echo1Arr() As Double = New Double(cellN) {}
        Dim echo2Arr() As Double = New Double(cellN) {}
        Dim echo3Arr() As Double = New Double(cellN) {}

        Dim corrilation0Arr() As Double = New Double(cellN) {}
        Dim corrilation1Arr() As Double = New Double(cellN) {}
        Dim corrilation2Arr() As Double = New Double(cellN) {}
        Dim corrilation3Arr() As Double = New Double(cellN) {}

        Dim p_Good4Arr() As Double = New Double(cellN) {}
        Dim velwArr() As Double = New Double(cellN) {}

        Dim persentGood0Arr() As Double = New Double(cellN) {}
        Dim persentGood1Arr() As Double = New Double(cellN) {}
        Dim persentGood2Arr() As Double = New Double(cellN) {}
        Dim persentGood3Arr() As Double = New Double(cellN) {}
        Dim tmpSteamWise1Arr() As Double = New Double(cellN) {}
        Dim tmpSteamWise2Arr() As Double = New Double(cellN) {}
        Dim tmpSteamWise3Arr() As Double = New Double(cellN) {}

        Dim refBt() As Single = Nothing
        If _MainForm.Check_BottomBase.Checked = True Then
            refBt = prcData.BT_Ave
        ElseIf _MainForm.Check_SurfaceBase.Checked Then
            refBt = prcData.Pressure
        End If

        Dim cnt As Integer
        Dim depth As Single
        Dim upCell As Single
        Dim downCell As Single
        Dim targetCellNo As Integer
        Dim convCnt As Integer
        Dim i As Integer
        Dim convI As Integer


        ' The cell size is captured here but used only when the depth table is rebuilt after every
        ' ensemble is processed.
        Dim cellSize As Single = Pblc.finalData.DepthCell

        For ens As Integer = 0 To ensN - 1
            If _MainForm.Check_BottomBase.Checked = True Then
                ' The bottom-track average is divided by 100, the same metre conversion used in
                ' Frag_underSidelobe. Pressure is divided by 1000 instead.
                depth = refBt(ens) / 100
            ElseIf _MainForm.Check_SurfaceBase.Checked Then
                depth = refBt(ens) / 1000
            End If
            ' The reference cell is the first cell with top < depth <= bottom; a depth at or above
            ' a cell's top gives cell 1. If no cell matches, the depth lies below the last cell and
            ' targetCellNo is cellN.
            targetCellNo = cellN
            ' This search reads the cell depth table as it stood before conversion. The rebuild at
            ' the end must therefore come after the ensemble loop, or later ensembles would search
            ' the new table.
            For i = 1 To cellN
                upCell = Pblc.finalData.CellDepth(i, 1)
                downCell = Pblc.finalData.CellDepth(i, 2)
                If upCell < depth And downCell >= depth Then
                    targetCellNo = i
                    Exit For
                ElseIf upCell >= depth Then
                    targetCellNo = 1
                    Exit For
                End If
            Next
            ' Worked example with targetCellNo = 4: slots 0 to 3 receive source cells 4, 3, 2 and
            ' 1, and convCnt ends at 4.
            For cellNo As Integer = targetCellNo To 1 Step -1

                veleArr(convCnt) = prcData.VelE(ens, cellNo)
                velnArr(convCnt) = prcData.VelN(ens, cellNo)
                velArr(convCnt) = prcData.Vel(ens, cellNo)
                ryuukouArr(convCnt) = prcData.Ryukou(ens, cellNo)
                velzArr(convCnt) = prcData.VelZ(ens, cellNo)
                velswArr(convCnt) = prcData.VelSW(ens, cellNo)
                velsw2ndArr(convCnt) = prcData.VelSW2nd(ens, cellNo)
                velerrArr(convCnt) = prcData.VelErr(ens, cellNo)
                waterFluxArr(convCnt) = prcData.WaterFlux(ens, cellNo)
                echo0Arr(convCnt) = prcData.Echo(0, ens, cellNo)
                echo1Arr(convCnt) = prcData.Echo(1, ens, cellNo)
                echo2Arr(convCnt) = prcData.Echo(2, ens, cellNo)
                echo3Arr(convCnt) = prcData.Echo(3, ens, cellNo)
                corrilation0Arr(convCnt) = prcData.Corrilation(0, ens, cellNo)
                corrilation1Arr(convCnt) = prcData.Corrilation(1, ens, cellNo)
                corrilation2Arr(convCnt) = prcData.Corrilation(2, ens, cellNo)
                corrilation3Arr(convCnt) = prcData.Corrilation(3, ens, cellNo)
                p_Good4Arr(convCnt) = prcData.P_Good4(ens, cellNo)
                ' The optional arrays are copied only when the source has them. tmpSteamWise2 and
                ' tmpSteamWise3 are gated on tmpSteamWise1 being present.
                If prcData.VelW IsNot Nothing Then
                    velwArr(convCnt) = prcData.VelW(ens, cellNo)
                End If
                If prcData.PersentGood IsNot Nothing Then
                    persentGood0Arr(convCnt) = prcData.PersentGood(0, ens, cellNo)
                    persentGood1Arr(convCnt) = prcData.PersentGood(1, ens, cellNo)
                    persentGood2Arr(convCnt) = prcData.PersentGood(2, ens, cellNo)
                    persentGood3Arr(convCnt) = prcData.PersentGood(3, ens, cellNo)
                End If
                If prcData.tmpSteamWise1 IsNot Nothing Then
                    tmpSteamWise1Arr(convCnt) = prcData.tmpSteamWise1(ens, cellNo)
                    tmpSteamWise2Arr(convCnt) = prcData.tmpSteamWise2(ens, cellNo)
                    tmpSteamWise3Arr(convCnt) = prcData.tmpSteamWise3(ens, cellNo)
                End If
                convCnt += 1
            Next 'For cellNo As Integer = targetCellNo To 1 Step -1
            ' Output cell convI takes slot convI, which holds source cell targetCellNo - convI. In
            ' the example, output cells 1, 2 and 3 receive source cells 3, 2 and 1. Slot 4 was not
            ' filled in this ensemble, but the next loop overwrites output cell 4.
            For convI = 1 To targetCellNo
                nowCalcData.VelE(ens, convI) = CSng(veleArr(convI))
                nowCalcData.VelN(ens, convI) = CSng(velnArr(convI))
                nowCalcData.Vel(ens, convI) = CSng(velArr(convI))
                nowCalcData.Ryukou(ens, convI) = CSng(ryuukouArr(convI))
                nowCalcData.VelZ(ens, convI) = CSng(velzArr(convI))
                nowCalcData.VelSW(ens, convI) = CSng(velswArr(convI))
                nowCalcData.VelSW2nd(ens, convI) = CSng(velsw2ndArr(convI))
                nowCalcData.VelErr(ens, convI) = CSng(velerrArr(convI))
                nowCalcData.WaterFlux(ens, convI) = CSng(waterFluxArr(convI))
                nowCalcData.Echo(0, ens, convI) = CSng(echo0Arr(convI))
                nowCalcData.Echo(1, ens, convI) = CSng(echo1Arr(convI))
                nowCalcData.Echo(2, ens, convI) = CSng(echo2Arr(convI))
                nowCalcData.Echo(3, ens, convI) = CSng(echo3Arr(convI))
                nowCalcData.Corrilation(0, ens, convI) = CSng(corrilation0Arr(convI))
                nowCalcData.Corrilation(1, ens, convI) = CSng(corrilation1Arr(convI))
                nowCalcData.Corrilation(2, ens, convI) = CSng(corrilation2Arr(convI))
                nowCalcData.Corrilation(3, ens, convI) = CSng(corrilation3Arr(convI))
                nowCalcData.P_Good4(ens, convI) = CSng(p_Good4Arr(convI))
                If prcData.VelW IsNot Nothing Then
                    nowCalcData.VelW(ens, convI) = CSng(velwArr(convI))
                End If
                If prcData.PersentGood IsNot Nothing Then
                    nowCalcData.PersentGood(0, ens, convI) = CSng(persentGood0Arr(convI))
                    nowCalcData.PersentGood(1, ens, convI) = CSng(persentGood1Arr(convI))
                    nowCalcData.PersentGood(2, ens, convI) = CSng(persentGood2Arr(convI))
                    nowCalcData.PersentGood(3, ens, convI) = CSng(persentGood3Arr(convI))
                End If
                If prcData.tmpSteamWise1 IsNot Nothing Then
                    nowCalcData.tmpSteamWise1(ens, convI) = CSng(tmpSteamWise1Arr(convI))
                    nowCalcData.tmpSteamWise2(ens, convI) = CSng(tmpSteamWise2Arr(convI))
                    nowCalcData.tmpSteamWise3(ens, convI) = CSng(tmpSteamWise3Arr(convI))
                End If
            Next 'For convI = 1 To targetCellNo

            ' Starts at targetCellNo, so the reference cell and every cell below it become 9999.
            ' In the example, cells 4 through cellN are filled.
            For convI = targetCellNo To cellN
                nowCalcData.VelE(ens, convI) = 9999
                nowCalcData.VelN(ens, convI) = 9999
                nowCalcData.Vel(ens, convI) = 9999
                nowCalcData.Ryukou(ens, convI) = 9999
                nowCalcData.VelZ(ens, convI) = 9999
                nowCalcData.VelSW(ens, convI) = 9999
                nowCalcData.VelSW2nd(ens, convI) = 9999
                nowCalcData.VelErr(ens, convI) = 9999
                nowCalcData.WaterFlux(ens, convI) = 9999
                nowCalcData.Echo(0, ens, convI) = 9999
                nowCalcData.Echo(1, ens, convI) = 9999
                nowCalcData.Echo(2, ens, convI) = 9999
                nowCalcData.Echo(3, ens, convI) = 9999
                nowCalcData.Corrilation(0, ens, convI) = 9999
                nowCalcData.Corrilation(1, ens, convI) = 9999
                nowCalcData.Corrilation(2, ens, convI) = 9999
                nowCalcData.Corrilation(3, ens, convI) = 9999
                nowCalcData.P_Good4(ens, convI) = 9999
                If prcData.VelW IsNot Nothing Then
                    nowCalcData.VelW(ens, convI) = 9999
                End If
                If prcData.PersentGood IsNot Nothing Then
                    nowCalcData.PersentGood(0, ens, convI) = 9999
                    nowCalcData.PersentGood(1, ens, convI) = 9999
                    nowCalcData.PersentGood(2, ens, convI) = 9999
                    nowCalcData.PersentGood(3, ens, convI) = 9999
                End If
                If prcData.tmpSteamWise1 IsNot Nothing Then
                    nowCalcData.tmpSteamWise1(ens, convI) = 9999
                    nowCalcData.tmpSteamWise2(ens, convI) = 9999
                    nowCalcData.tmpSteamWise3(ens, convI) = 9999
                End If
            Next 'For convI = targetCellNo To cellN
            ' Resets the counter so the next ensemble fills the buffers from slot 0 again.
            convCnt = 0

        Next 'For ens As Integer = 0 To ensN - 1
        ' Rebuilds the depth table as uniform cells measured from zero. For example, cellSize = 50
        ' gives cell 1 a span of 0 to 0.5 with centre 0.25, and cell 3 a span of 1.0 to 1.5 with
        ' centre 1.25.
        For cnt = 1 To cellN
            Pblc.finalData.CellDepth(cnt, 1) = cellSize * (cnt - 1) / 100
            Pblc.finalData.CellDepth(cnt, 2) = cellSize * cnt / 100
            Pblc.finalData.CellRange(cnt) = (cellSize / 2 + cellSize * (cnt - 1)) / 100
        Next
        ' Stores the converted data as the final data.
        Pblc.finalData = nowCalcData
    End Sub

End Class
