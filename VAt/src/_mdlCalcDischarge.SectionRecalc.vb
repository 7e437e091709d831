' Recomputes, for a cross-section, the depth at each section point and the cell values taken at
' 20, 80 or 60 percent of that depth at each odd-numbered section point. The routines share
' module-level arrays. They place bottom-tracking points along the section by adding
' DanmenHeaderData_SAGANKYORI to the cumulative distances in ΣDistance2 and match those points to
' the section positions in Xkyori_28. They write depths to recalcDanmen28 and per-point sample
' depths and values, read from waterFlux2 and myCellDepth2, to waterFlux3. RecalcDanmenBT takes
' values from one matched point, RecalcDanmenBT_28ave averages a run of points, and
' RecalcDanmenGaibu takes its depths from Depth_28 instead of BottomData. All three read
' DrawFloatGraph.TextBox_limitDep and classDrawFloatGraph.Xflip, so these must be set before a
' call.
Partial Module _mdlCalcDischarge
    ''' <summary>
    ''' Interpolates a depth for every section point from BottomData column 1, then fills waterFlux3
    ''' for each odd section point (1, 3, 5, ...) from the single bottom-tracking point matched to
    ''' it. The matched index is also recorded in fluxData_kubun.
    ''' </summary>
    Public Sub RecalcDanmenBT()
        '2022/8/29
        ReDim recalcDanmen28(DanmenHeaderData_DATANUM - 1)
        Dim PointNum As Integer = UBound(ΣDistance2)
        Dim SegNum As Integer = UBound(Xkyori_28)

        ''2021
        Dim limitDep As Single
        ' If the text does not parse, limitDep stays 0, so any positive depth takes the two-point
        ' (20/80) branch further down.
        Single.TryParse(DrawFloatGraph.TextBox_limitDep.Text, limitDep)

        Dim Xkyori_BT(PointNum) As Single
        Dim tmp_recalcDanmen28(SegNum) As Single
        '2022/9/23 左右反転
        For jj As Integer = 0 To PointNum
            If Not classDrawFloatGraph.Xflip Then
                ' Format rounds each position to two decimals and the string is converted back to
                ' Single, so the exact-match test below compares rounded positions.
                Xkyori_BT(jj) = Format(ΣDistance2(jj) + DanmenHeaderData_SAGANKYORI, "0.00")
            Else
                ' When mirrored, positions are measured from the far end and written at the
                ' reversed index, so Xkyori_BT still ascends from index 0.
                Xkyori_BT(PointNum - jj) = Format(ΣDistance2.Last - ΣDistance2(jj) + DanmenHeaderData_SAGANKYORI, "0.00")
            End If
        Next

        ' A reversed copy of BottomData whose indexes line up with the mirrored Xkyori_BT; it is
        ' filled only when Xflip is set.
        Dim tmp_BottomData(PointNum, 1) As Object
        If classDrawFloatGraph.Xflip Then
            For jj As Integer = 0 To PointNum
                tmp_BottomData(jj, 1) = BottomData(PointNum - jj, 1)
                tmp_BottomData(jj, 0) = BottomData(PointNum - jj, 0)
            Next
        End If
        ' myCountDep only moves forward across all section points, so the search is a single merge
        ' pass that relies on Xkyori_28 being in ascending order.
        Dim myCountDep As Integer = 0
        If Not classDrawFloatGraph.Xflip Then
            For ii As Integer = 0 To DanmenHeaderData_DATANUM - 1
                ' Stops at the first point at or beyond the section position, or at the last point
                ' if none is, which clamps positions past the end to the last point.
                Do While Not (Xkyori_BT(myCountDep) >= Xkyori_28(ii) Or myCountDep = UBound(Xkyori_BT))
                    myCountDep = myCountDep + 1
                Loop
                If Xkyori_BT(myCountDep) = Xkyori_28(ii) Then
                    recalcDanmen28(ii) = BottomData(myCountDep, 1)
                Else
                    ' Linear interpolation between the two bracketing points: with positions 10
                    ' and 12, depths 150 and 170 and a section point at 11, W_ref=1 and
                    ' W_Interval=2, giving 150+20*1/2=160.
                    Dim W_BT1 As Single = BottomData(myCountDep - 1, 1)
                    Dim W_BT2 As Single = BottomData(myCountDep, 1)
                    Dim W_ref As Single = Xkyori_28(ii) - Xkyori_BT(myCountDep - 1)
                    Dim W_Interval As Single = Xkyori_BT(myCountDep) - Xkyori_BT(myCountDep - 1)
                    ' Two points at the same rounded position would divide by zero, so the later
                    ' point's depth is used instead.
                    If W_Interval = 0 Then
                        recalcDanmen28(ii) = W_BT2
                    Else
                        recalcDanmen28(ii) = W_BT1 + (W_BT2 - W_BT1) * W_ref / W_Interval
                    End If
                End If
            Next
        Else
            For ii As Integer = 0 To DanmenHeaderData_DATANUM - 1
                Do While Not (Xkyori_BT(myCountDep) >= Xkyori_28(ii) Or myCountDep = UBound(Xkyori_BT))
                    myCountDep = myCountDep + 1
                Loop
                If Xkyori_BT(myCountDep) = Xkyori_28(ii) Then
                    recalcDanmen28(ii) = tmp_BottomData(myCountDep, 1)
                Else
                    recalcDanmen28(ii) = tmp_BottomData(myCountDep - 1, 1) +
                        (tmp_BottomData(myCountDep, 1) - tmp_BottomData(myCountDep - 1, 1)) * (Xkyori_28(ii) - Xkyori_BT(myCountDep - 1)) /
                        (Xkyori_BT(myCountDep) - Xkyori_BT(myCountDep - 1))
                End If
            Next
        End If

        ' The matching counter carries over from one vertical to the next, so verticals must be
        ' visited left to right.
        Dim tmp_countOfBT As Integer = 1
        Dim ivalue As Integer
        ' CType rounds to the nearest even integer: DATANUM=9 gives 4 verticals, and DATANUM=10
        ' gives 4.5, which rounds to 4.
        ivalue = CType((DanmenHeaderData_DATANUM - 1) / 2, Integer)
        ' Index 1 runs 1..ivalue (row 0 is unused), index 2 selects the 20%, 80% or 60% sample,
        ' and index 3 holds depth (0) or value (1).
        ReDim waterFlux3(ivalue, 2, 1)
        If Not classDrawFloatGraph.Xflip Then
            For ii As Integer = 1 To ivalue
                Dim Xkyori_left As Single = Xkyori_BT(tmp_countOfBT - 1)
                Dim Xkyori_middle As Single = Xkyori_BT(tmp_countOfBT - 1) + (Xkyori_BT(tmp_countOfBT) - Xkyori_BT(tmp_countOfBT - 1)) / 2
                Dim Xkyori_right As Single = Xkyori_28(ii * 2 - 1)

                ' Walks a window [midpoint before point, midpoint after point] along the track
                ' until the vertical's position falls inside it. After the increment, the matched
                ' point is tmp_countOfBT - 1, which is why waterFlux2 is read at that index.
                Do While Not (Xkyori_left <= Xkyori_right And Xkyori_middle >= Xkyori_right)
                    If tmp_countOfBT = UBound(Xkyori_BT) Then Exit Do
                    Xkyori_left = (Xkyori_BT(tmp_countOfBT - 1) + Xkyori_BT(tmp_countOfBT)) / 2
                    Xkyori_middle = (Xkyori_BT(tmp_countOfBT + 1) + Xkyori_BT(tmp_countOfBT)) / 2
                    Xkyori_right = Xkyori_28(ii * 2 - 1)
                    tmp_countOfBT = tmp_countOfBT + 1
                Loop
                ' The depth is divided by 100 before it is compared with the myCellDepth2 bounds.
                ' For example, 150 gives 1.5, with samples at 0.3, 1.2 and 0.9.
                Dim myShisuiiki As Single = recalcDanmen28(ii * 2 - 1) / 100
                Dim myDepth20 As Single = myShisuiiki * 0.2
                Dim myDepth80 As Single = myShisuiiki * 0.8
                Dim myDepth60 As Single = myShisuiiki * 0.6

                ' Each cell's range runs from myCellDepth2(jj,1) to myCellDepth2(jj,2). A sample
                ' depth picks the cell whose range contains it.
                For jj As Integer = 0 To binNum + addCEll
                    ' At or below the limit, one 60% sample is kept and the 20%/80% slots get
                    ' depth 9999. Otherwise the 60% slot gets 9999 and the 20% and 80% samples are
                    ' searched.
                    If myShisuiiki <= limitDep Then
                        If myDepth60 >= myCellDepth2(jj, 1) And
                            myDepth60 <= myCellDepth2(jj, 2) Then
                            ' When the vertical's property matches this resource text, the depth
                            ' is kept but the value is set to 9999, so no measured value is used
                            ' there.
                            If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                                waterFlux3(ii, 2, 0) = myDepth60
                                waterFlux3(ii, 2, 1) = CULng(9999)
                            Else
                                waterFlux3(ii, 2, 0) = myDepth60
                                waterFlux3(ii, 2, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                            End If
                            waterFlux3(ii, 0, 0) = 9999
                            ' There is no Exit For in this branch, so if the 60% depth sits on a
                            ' boundary shared by two cells, the later cell's value wins.
                            waterFlux3(ii, 1, 0) = 9999

                        End If

                    Else
                        waterFlux3(ii, 2, 0) = 9999

                        If myDepth20 >= myCellDepth2(jj, 1) And myDepth20 <= myCellDepth2(jj, 2) Then
                            If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                                waterFlux3(ii, 0, 0) = myDepth20
                                waterFlux3(ii, 0, 1) = CULng(9999)
                            Else
                                waterFlux3(ii, 0, 0) = myDepth20
                                waterFlux3(ii, 0, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                            End If
                        End If
                        If myDepth80 >= myCellDepth2(jj, 1) And myDepth80 <= myCellDepth2(jj, 2) Then
                            If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                                waterFlux3(ii, 1, 0) = myDepth80
                                waterFlux3(ii, 1, 1) = CULng(9999)
                                ' The scan ends once the 80% cell is found. The shallower 20% cell
                                ' lies earlier in the scan, so it has already been handled if the
                                ' cells ascend in depth.
                                Exit For
                            End If
                            waterFlux3(ii, 1, 0) = myDepth80
                            waterFlux3(ii, 1, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                            Exit For
                        End If
                    End If
                Next
                ' The array grows by one slot per vertical and keeps the earlier entries. It
                ' stores the counter itself, which is one past the point whose values were read.
                ReDim Preserve fluxData_kubun(ii)
                fluxData_kubun(ii) = tmp_countOfBT
            Next
        Else
            For ii As Integer = 1 To ivalue
                ' In mirrored layout, the first point at or beyond the vertical is used, with no
                ' midpoint window.
                Do While Not (Xkyori_BT(tmp_countOfBT) >= Xkyori_28(ii * 2 - 1) Or tmp_countOfBT = UBound(Xkyori_BT))
                    tmp_countOfBT = tmp_countOfBT + 1
                Loop
                Dim myShisuiiki As Single = recalcDanmen28(ii * 2 - 1) / 100
                Dim myDepth20 As Single = myShisuiiki * 0.2
                Dim myDepth80 As Single = myShisuiiki * 0.8
                Dim myDepth60 As Single = myShisuiiki * 0.6

                ' This scan stops at binNum and does not add addCEll, and the DataProperty check
                ' is not applied here.
                For jj As Integer = 0 To binNum
                    If myShisuiiki <= limitDep Then
                        If myDepth60 >= myCellDepth2(jj, 1) And
                            myDepth60 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 2, 0) = myDepth60
                            ' Xkyori_BT was reversed but waterFlux2 was not, so UBound -
                            ' tmp_countOfBT maps the mirrored index back to waterFlux2's order.
                            waterFlux3(ii, 2, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                            waterFlux3(ii, 0, 0) = 9999
                            waterFlux3(ii, 1, 0) = 9999
                        End If

                    Else
                        waterFlux3(ii, 2, 0) = 9999

                        If myDepth20 >= myCellDepth2(jj, 1) And
                        myDepth20 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 0, 0) = myDepth20
                            waterFlux3(ii, 0, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                        End If
                        If myDepth80 >= myCellDepth2(jj, 1) And myDepth80 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 1, 0) = myDepth80
                            waterFlux3(ii, 1, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                            Exit For
                        End If
                    End If
                Next
                ReDim Preserve fluxData_kubun(ii)
                fluxData_kubun(ii) = tmp_countOfBT
            Next
        End If


    End Sub

    ''' <summary>
    ''' Uses the same depth interpolation as RecalcDanmenBT. Each vertical's 20/80/60 values are the
    ''' mean over every bottom-tracking point from the current counter up to the next even section
    ''' point, with 9999 entries skipped. Both layouts use the unmirrored waterFlux2 index.
    ''' </summary>
    Public Sub RecalcDanmenBT_28ave()
        '2022/8/29
        ReDim recalcDanmen28(DanmenHeaderData_DATANUM - 1)
        Dim PointNum As Integer = UBound(ΣDistance2)
        Dim SegNum As Integer = UBound(Xkyori_28)

        ''2021
        Dim limitDep As Single
        Single.TryParse(DrawFloatGraph.TextBox_limitDep.Text, limitDep)



        Dim Xkyori_BT(PointNum) As Single
        Dim tmp_recalcDanmen28(SegNum) As Single
        '2022/9/23 左右反転
        For jj As Integer = 0 To PointNum
            If Not classDrawFloatGraph.Xflip Then
                Xkyori_BT(jj) = Format(ΣDistance2(jj) + DanmenHeaderData_SAGANKYORI, "0.00")
            Else
                Xkyori_BT(PointNum - jj) = Format(ΣDistance2.Last - ΣDistance2(jj) + DanmenHeaderData_SAGANKYORI, "0.00")
            End If
        Next

        Dim tmp_BottomData(PointNum, 1) As Object
        If classDrawFloatGraph.Xflip Then
            For jj As Integer = 0 To PointNum
                tmp_BottomData(jj, 1) = BottomData(PointNum - jj, 1)
                tmp_BottomData(jj, 0) = BottomData(PointNum - jj, 0)
            Next
        End If
        Dim myCountDep As Integer = 0
        If Not classDrawFloatGraph.Xflip Then
            For ii As Integer = 0 To DanmenHeaderData_DATANUM - 1
                Do While Not (Xkyori_BT(myCountDep) >= Xkyori_28(ii) Or myCountDep = UBound(Xkyori_BT))
                    myCountDep = myCountDep + 1
                Loop
                If Xkyori_BT(myCountDep) = Xkyori_28(ii) Then
                    recalcDanmen28(ii) = BottomData(myCountDep, 1)
                Else
                    recalcDanmen28(ii) = BottomData(myCountDep - 1, 1) +
                        (BottomData(myCountDep, 1) - BottomData(myCountDep - 1, 1)) *
                        (Xkyori_28(ii) - Xkyori_BT(myCountDep - 1)) /
                        (Xkyori_BT(myCountDep) - Xkyori_BT(myCountDep - 1))

                End If
            Next
        Else
            For ii As Integer = 0 To DanmenHeaderData_DATANUM - 1
                Do While Not (Xkyori_BT(myCountDep) >= Xkyori_28(ii) Or myCountDep = UBound(Xkyori_BT))
                    myCountDep = myCountDep + 1
                Loop
                If Xkyori_BT(myCountDep) = Xkyori_28(ii) Then
                    recalcDanmen28(ii) = tmp_BottomData(myCountDep, 1)
                Else
                    recalcDanmen28(ii) = tmp_BottomData(myCountDep - 1, 1) +
                        (tmp_BottomData(myCountDep, 1) - tmp_BottomData(myCountDep - 1, 1)) * (Xkyori_28(ii) - Xkyori_BT(myCountDep - 1)) /
                        (Xkyori_BT(myCountDep) - Xkyori_BT(myCountDep - 1))
                End If
            Next
        End If

        ' Starts at 0 because the loop below increments before it reads, so the first point summed
        ' is index 1.
        Dim tmp_countOfBT As Integer = 0

        ''0(左0.2) ,1(右0.8),2(中央0.6)

        Dim ivalue As Integer
        ivalue = CType((DanmenHeaderData_DATANUM - 1) / 2, Integer)
        ReDim waterFlux3(ivalue, 2, 1)
        For ii As Integer = 1 To ivalue
            Dim myShisuiiki As Single = recalcDanmen28(ii * 2 - 1) / 100
            Dim myDepth20 As Single = myShisuiiki * 0.2
            Dim myDepth80 As Single = myShisuiiki * 0.8
            Dim myDepth60 As Single = myShisuiiki * 0.6

            ' These locals are declared in the loop body without initialisers, so in VB they keep
            ' their values between passes. This is why they are zeroed at the end of each pass.
            Dim mycell20Sum As Single
            Dim mycell80Sum As Single
            Dim mycell60Sum As Single
            Dim mycell20Counter As Integer
            Dim mycell80Counter As Integer
            Dim mycell60Counter As Integer
            Dim waterFluxData60 As Single
            Dim waterFluxData20 As Single
            Dim waterFluxData80 As Single

            '2023/02/01 最大の配列番号を超えたとき計算を中止 
            Do While Not (Xkyori_BT(tmp_countOfBT) >= Xkyori_28(Math.Min(ii * 2, UBound(Xkyori_28))))
                ' Because the counter is incremented before the check runs again, the point that
                ' first reaches the target position is also summed.
                tmp_countOfBT = tmp_countOfBT + 1

                For jj As Integer = 0 To binNum + addCEll
                    If myShisuiiki <= limitDep Then
                        If myDepth60 >= myCellDepth2(jj, 1) And
                            myDepth60 <= myCellDepth2(jj, 2) Then
                            ' Cells holding 9999 are left out of both the sum and the count, so
                            ' they do not drag the mean toward 9999.
                            If waterFlux2(tmp_countOfBT, jj, 1) <> 9999 Then
                                mycell60Sum = mycell60Sum + waterFlux2(tmp_countOfBT, jj, 1)
                                mycell60Counter = mycell60Counter + 1

                            End If
                        End If

                    Else
                        If myDepth20 >= myCellDepth2(jj, 1) And
                            myDepth20 <= myCellDepth2(jj, 2) Then

                            If waterFlux2(tmp_countOfBT, jj, 1) <> 9999 Then
                                mycell20Sum = mycell20Sum + waterFlux2(tmp_countOfBT, jj, 1)
                                mycell20Counter = mycell20Counter + 1

                            End If
                        End If

                        If myDepth80 >= myCellDepth2(jj, 1) And
                            myDepth80 <= myCellDepth2(jj, 2) Then
                            If waterFlux2(tmp_countOfBT, jj, 1) <> 9999 Then
                                mycell80Sum = mycell80Sum + waterFlux2(tmp_countOfBT, jj, 1)
                                mycell80Counter = mycell80Counter + 1
                            End If
                            ' The scan ends after the 80% cell even when its value was 9999 and
                            ' nothing was added.
                            Exit For
                        End If
                    End If
                Next
                ' Rewritten on every step, so each vertical ends with the last point it summed.
                ReDim Preserve fluxData_kubun(ii)
                fluxData_kubun(ii) = tmp_countOfBT
                ' Stops once the last profile has been summed.
                If tmp_countOfBT = UBound(Xkyori_BT) Then
                    Exit Do
                End If
            Loop


            ' Mean of the collected values. For example, 0.40 and 0.50 give 0.90/2 = 0.45.
            If mycell60Counter <> 0 Then
                waterFluxData60 = mycell60Sum / mycell60Counter

                If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                    waterFlux3(ii, 2, 0) = myDepth60
                    waterFlux3(ii, 2, 1) = CULng(9999)
                Else
                    waterFlux3(ii, 2, 0) = myDepth60
                    waterFlux3(ii, 2, 1) = waterFluxData60
                End If
            Else
                ' No usable cell was found, or the vertical is on the other side of limitDep, so
                ' both depth and value are 9999.
                waterFlux3(ii, 2, 0) = CULng(9999)
                waterFlux3(ii, 2, 1) = CULng(9999)
            End If

            If mycell20Counter <> 0 Then
                waterFluxData20 = mycell20Sum / mycell20Counter

                If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                    waterFlux3(ii, 0, 0) = myDepth20
                    waterFlux3(ii, 0, 1) = CULng(9999)
                Else

                    waterFlux3(ii, 0, 0) = myDepth20
                    waterFlux3(ii, 0, 1) = waterFluxData20
                End If
            Else
                waterFlux3(ii, 0, 0) = CULng(9999)
                waterFlux3(ii, 0, 1) = CULng(9999)
            End If


            If mycell80Counter <> 0 Then
                waterFluxData80 = mycell80Sum / mycell80Counter

                If DataProperty((ii * 2 - 1)) = My.Resources.TEXT_danmenteigi_shisuiiki Then
                    waterFlux3(ii, 1, 0) = myDepth80
                    waterFlux3(ii, 1, 1) = CULng(9999)

                Else
                    waterFlux3(ii, 1, 0) = myDepth80
                    waterFlux3(ii, 1, 1) = waterFluxData80
                End If
            Else
                waterFluxData80 = CULng(9999)
                waterFlux3(ii, 1, 0) = CULng(9999)
                waterFlux3(ii, 1, 1) = CULng(9999)
            End If
            ' Required because of the declaration rule noted above. Without it, sums and counts
            ' would add up across verticals.
            mycell60Sum = 0
            mycell20Sum = 0
            mycell80Sum = 0
            waterFluxData60 = 0
            waterFluxData20 = 0
            waterFluxData80 = 0
            mycell60Counter = 0
            mycell20Counter = 0
            mycell80Counter = 0

            ' Steps back one point so that the next vertical's pass starts by summing again the
            ' boundary point that ended this pass.
            If tmp_countOfBT <> 1 Then tmp_countOfBT = tmp_countOfBT - 1
        Next


    End Sub

    ''' <summary>
    ''' Takes the section-point depths from Depth_28 instead of interpolating BottomData. It then
    ''' fills waterFlux3 like RecalcDanmenBT but without the DataProperty check. It does not update
    ''' fluxData_kubun.
    ''' </summary>
    Public Sub RecalcDanmenGaibu()
        '2022/8/29 
        ReDim recalcDanmen28(DanmenHeaderData_DATANUM - 1)
        Dim PointNum As Integer = UBound(ΣDistance2)

        ''2021
        Dim limitDep As Single
        Single.TryParse(DrawFloatGraph.TextBox_limitDep.Text, limitDep)


        Dim Xkyori_BT(PointNum) As Single

        For jj As Integer = 0 To PointNum
            ' Positions here are neither rounded nor mirrored, even when Xflip is set.
            Xkyori_BT(jj) = ΣDistance2(jj) + DanmenHeaderData_SAGANKYORI
        Next

        ' Replaces the array sized above, so recalcDanmen28 takes whatever length Depth_28 has.
        recalcDanmen28 = Depth_28

        Dim tmp_countOfBT As Integer = 1
        Dim ivalue As Integer
        ivalue = CType((DanmenHeaderData_DATANUM - 1) / 2, Integer)
        ReDim waterFlux3(ivalue, 2, 1)

        If Not classDrawFloatGraph.Xflip Then
            For ii As Integer = 1 To ivalue
                Dim Xkyori_left As Single = Xkyori_BT(tmp_countOfBT - 1)
                Dim Xkyori_middle As Single = Xkyori_BT(tmp_countOfBT - 1) + (Xkyori_BT(tmp_countOfBT) - Xkyori_BT(tmp_countOfBT - 1)) / 2
                Dim Xkyori_right As Single = Xkyori_28(ii * 2 - 1)


                Do While Not (Xkyori_left <= Xkyori_right And Xkyori_middle >= Xkyori_right)
                    If tmp_countOfBT = UBound(Xkyori_BT) Then Exit Do
                    Xkyori_left = (Xkyori_BT(tmp_countOfBT - 1) + Xkyori_BT(tmp_countOfBT)) / 2
                    Xkyori_middle = (Xkyori_BT(tmp_countOfBT + 1) + Xkyori_BT(tmp_countOfBT)) / 2
                    Xkyori_right = Xkyori_28(ii * 2 - 1)
                    tmp_countOfBT = tmp_countOfBT + 1
                    ' An extra stop one point earlier than the check above. Once the counter
                    ' reaches UBound-1, the search ends and the last point that can be read is
                    ' UBound-2.
                    If tmp_countOfBT >= UBound(Xkyori_BT) - 1 Then
                        Exit Do

                    End If

                Loop
                Dim myShisuiiki As Single = recalcDanmen28(ii * 2 - 1) / 100
                Dim myDepth20 As Single = myShisuiiki * 0.2
                Dim myDepth80 As Single = myShisuiiki * 0.8
                Dim myDepth60 As Single = myShisuiiki * 0.6

                For jj As Integer = 0 To binNum + addCEll
                    If myShisuiiki <= limitDep Then
                        If myDepth60 >= myCellDepth2(jj, 1) And
                            myDepth60 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 2, 0) = myDepth60
                            ' Reads the point before the counter, the same way RecalcDanmenBT's
                            ' unmirrored branch does.
                            waterFlux3(ii, 2, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                            waterFlux3(ii, 0, 0) = 9999
                            waterFlux3(ii, 1, 0) = 9999
                        End If

                    Else
                        waterFlux3(ii, 2, 0) = 9999

                        If myDepth20 >= myCellDepth2(jj, 1) And
                            myDepth20 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 0, 0) = myDepth20
                            waterFlux3(ii, 0, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                        End If

                        If myDepth80 >= myCellDepth2(jj, 1) And
                            myDepth80 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 1, 0) = myDepth80
                            waterFlux3(ii, 1, 1) = waterFlux2(tmp_countOfBT - 1, jj, 1)
                            Exit For
                        End If
                    End If
                Next
            Next


        Else
            For ii As Integer = 1 To ivalue
                ' In mirrored layout, the first point at or beyond the vertical's position is
                ' used, clamped to the last point.
                Do While Not (Xkyori_BT(tmp_countOfBT) >= Xkyori_28(ii * 2 - 1) Or tmp_countOfBT = UBound(Xkyori_BT))
                    tmp_countOfBT = tmp_countOfBT + 1
                Loop

                Dim myShisuiiki As Single = recalcDanmen28(ii * 2 - 1) / 100
                Dim myDepth20 As Single = myShisuiiki * 0.2
                Dim myDepth80 As Single = myShisuiiki * 0.8
                Dim myDepth60 As Single = myShisuiiki * 0.6

                For jj As Integer = 0 To binNum

                    If myShisuiiki <= limitDep Then

                        If myDepth60 >= myCellDepth2(jj, 1) And
                            myDepth60 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 2, 0) = myDepth60
                            ' Converts the search index back into waterFlux2's original order, as
                            ' in RecalcDanmenBT.
                            waterFlux3(ii, 2, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                            waterFlux3(ii, 0, 0) = 9999
                            waterFlux3(ii, 1, 0) = 9999
                        End If

                    Else
                        waterFlux3(ii, 2, 0) = 9999

                        If myDepth20 >= myCellDepth2(jj, 1) And
                        myDepth20 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 0, 0) = myDepth20
                            waterFlux3(ii, 0, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                        End If

                        If myDepth80 >= myCellDepth2(jj, 1) And
                        myDepth80 <= myCellDepth2(jj, 2) Then
                            waterFlux3(ii, 1, 0) = myDepth80
                            waterFlux3(ii, 1, 1) = waterFlux2(UBound(Xkyori_BT) - tmp_countOfBT, jj, 1)
                            Exit For
                        End If
                    End If
                Next
            Next

        End If

    End Sub
End Module
