' Projects each ensemble's measured current vectors onto a cross-section axis, fills cells marked
' invalid with 9999, and builds a depth-averaged vector per ensemble. Processing3 drives the
' sequence on Pblc.finalData. Calc_SW picks the axis from the main-form mode, using the
' Pblc.AverageDirection that CalcAveDirection sets, and writes the cosine component to VelSW and
' the sine component to VelSW2nd. For a downward sensor with bottom track, Calc_SW_RSU projects
' the shared VeltmpRSU through RyuukouRSU into VelRSU. When enabled, the NaisouHokan routines fill
' gaps, first along cell 1 across ensembles and then in deeper cells from their eight neighbours,
' and CalcAllDepthAverage then writes column 0 of the velocity arrays from the Prcs1 accumulators.
Imports VAt.Pblc

''' <summary>
''' 流速－船速の補間処理
''' </summary>
''' <remarks></remarks>
Public Class Prcs3

    ''' <summary>
    ''' Axis angle in degrees chosen by Calc_SW; it holds 9999 when every ensemble is turned by its
    ''' own course, and 0 when no mode flag matched.
    ''' </summary>
    Public Shared SWaxis As Single
    ''' <summary>
    ''' Projected velocities from Calc_SW_RSU, sized (TotalEnsNum - 1, NumberCell) by ReDim on each
    ''' call; 9999 marks invalid or cut cells.
    ''' </summary>
    Public Shared VelRSU(,) As Single
    ''' <summary>
    ''' Per-ensemble, per-cell current directions in degrees; Calc_SW_RSU reads them but never sets
    ''' them here, so they must be filled before that call.
    ''' </summary>
    Public Shared RyuukouRSU(,) As Single
    ''' <summary>
    ''' Speeds that Calc_SW_RSU projects; NaisouHokan_VelRSU stores its gap-filled result here, and
    ''' 9999 marks invalid cells.
    ''' </summary>
    Public Shared VeltmpRSU(,) As Single

    ''' <summary>
    ''' Entry point; the order of steps matters because each one reads arrays that the one before it
    ''' wrote.
    ''' </summary>
    Public Shared Sub Processing3()
        Dim calctmp As processingDataClass = finalData
        ' Runs first because it fills VelSW and VelSW2nd for the interpolation below, and it may
        ' set VelE and VelN to 9999, which CalcAllDepthAverage then skips.
        Calc_SW(calctmp)
        ' The RSU projection runs only for a downward-looking sensor that has bottom-track data.
        If Pblc.HasBottomTrackData And cfg2.SensorDirection_Down Then
            If HasBottomTrackData Or Pblc.HasGGAsomething Then
                Calc_SW_RSU(calctmp)
            End If
        End If
        If cfg2.useRangeInterpolate Then
            'ensavg>0の場合にCalc_SW_RSUを通らないため、データ性検査のためのVeltmpRSUも補間するため、変更 
            Prcs2.NaisouHokan()
            ' The first-axis and second-axis components are filled by separate routines; each
            ' stores its result back into finalData.
            NaisouHokan_SW(calctmp.VelSW)
            NaisouHokan_SW2nd(calctmp.VelSW2nd)
        End If
        ' Runs after any interpolation, but reads VelE and VelN, not the interpolated VelSW
        ' arrays.
        CalcAllDepthAverage(calctmp)
        ' VB's / is always floating-point division, so an N of zero gives Infinity or NaN here
        ' rather than an exception.
        calctmp.Vave = Prcs1.ΣVel / Prcs1.N
        calctmp.E_Vave = Prcs1.ΣVelErr / Prcs1.N
    End Sub

    ''' <summary>
    ''' Fills 9999 gaps in a velocity grid indexed (ensemble, cell) in three stages: linear fill of
    ''' cell 1 across ensembles, then the mean of up to eight neighbours for deeper cells. The
    ''' parameter is untyped, so every access is late-bound through Object.
    ''' </summary>
    Shared Sub NaisouHokan_SW(SW_Data)
        '20180118 間に追加
        '時間遅れ補正後のSigmaデータを用いて中間点の値を補間する

        Dim _ensnum As Long = Pblc.TotalEnsNum
        ' Untyped, so entries are Object: column 1 marks cell 1 of the ensemble as invalid, column
        ' 2 holds the previous index, and column 3 holds the next valid index. Entries never
        ' assigned stay Nothing, which reads as 0 in the arithmetic below.
        Dim flag(_ensnum - 1, 3)
        Dim _SW_Data As Object = SW_Data

        Dim numflag As Integer = 0

        Try
            '9999の処理
            For ens As Long = 0 To _ensnum - 1
                ' Only cell 1 is tested in this stage; both +9999 and -9999 count as gaps.
                If Math.Abs(_SW_Data(ens, 1)) >= 9999 Then
                    numflag = numflag + 1
                    flag(ens, 1) = True
                Else
                    flag(ens, 1) = False
                End If
            Next

            numflag = 0

            '最初のアンサンブルデータならNumの1つ前に仮に同じ位置に入れる
            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    ' The first ensemble has no predecessor, so it gets a provisional value from
                    ' its two right neighbours and the cell below it; the third pass overwrites
                    ' this when a valid ensemble follows.
                    If ens = 0 Then
                        flag(ens, 2) = 0
                        Dim firstVal(3) As Single
                        firstVal(1) = _SW_Data(1, 1)
                        firstVal(2) = _SW_Data(2, 1)
                        firstVal(3) = _SW_Data(0, 2)
                        Dim firstSum As Single = 0.0
                        Dim firstCnt As Integer = 0
                        For k As Integer = 1 To 3
                            ' This is an exact comparison with 9999, unlike the Abs test used for
                            ' flagging.
                            If firstVal(k) <> 9999 Then
                                firstSum += firstVal(k)
                                firstCnt += 1
                            End If
                        Next
                        ' At least two of the three values must be usable: 0.2, 0.4 and 9999 give
                        ' 0.3, while a single usable value gives 0.
                        If firstCnt > 1 Then
                            _SW_Data(0, 1) = firstSum / firstCnt
                        Else
                            _SW_Data(0, 1) = 0
                            _SW_Data(0, 1) = 0
                        End If
                    Else
                        flag(ens, 2) = ens - 1
                    End If
' Scans forward to the first valid ensemble. With ensembles 3, 4 and 5 flagged and 6 valid, each
' of 3, 4 and 5 gets 6 in column 3.
Stp1:
                    If flag(ens + numflag, 1) = True Then
                        numflag = numflag + 1

                        ' Exit For leaves the whole outer loop, so in a trailing run of invalid
                        ' ensembles column 3 stays Nothing (0), and the third pass then copies the
                        ' previous value.
                        If _ensnum - 1 < ens + numflag Then
                            'ens + 1がアンサンブル数を超えた場合
                            numflag = 0
                            Exit For
                        End If

                        GoTo Stp1
                    Else
                        flag(ens, 3) = ens + numflag
                    End If

                    numflag = 0

                End If
            Next

            Dim missNum As Integer = 0
            Dim missNum2 As Integer = 0

            ' Ascending order matters: ensemble ens-1 has already been filled when ens is
            ' processed, so gaps are filled step by step along a straight line.
            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    If ens = 0 Then
                        missNum = flag(ens, 3)
                        _SW_Data(ens, 1) = _SW_Data(missNum, 1)
                    Else
                        missNum2 = flag(ens, 2)
                        missNum = flag(ens, 3)
                        ' missNum2 is 0 when ens is 1, and missNum is 0 when no valid
                        ' ensemble follows; both cases copy the previous ensemble.
                        If missNum2 <> 0 AndAlso missNum <> 0 Then
                            ' Advances one step along the line from the filled predecessor. With
                            ' index 4 at 0.2 and index 7 at 0.5, index 5 gets (0.5-0.2)/3+0.2 =
                            ' 0.3, and index 6 gets (0.5-0.3)/2+0.3 = 0.4.
                            _SW_Data(ens, 1) = (_SW_Data(missNum, 1) - _SW_Data(missNum2, 1)) / (missNum - missNum2) + _SW_Data(missNum2, 1)
                        Else
                            _SW_Data(ens, 1) = _SW_Data(ens - 1, 1)
                        End If
                    End If
                End If
            Next

            Dim tmpsigma2 As Single
            Dim sigmay As Single
            Dim sigmay2 As Single

            ' Second stage: depth cells from 1 upward, ensembles inside. Cells filled earlier in
            ' this sweep serve as neighbours for later ones.
            For dep As Integer = 1 To Prcs1._TotalCellNum - 1
                For ens As Integer = 0 To _ensnum - 1
                    ' Cells in the cut area are skipped and keep whatever value they hold.
                    If cfg2.useSideRobeCut = True Then
                        If CheckDataCutArea(ens, dep) = True Then
                            Continue For
                        End If
                    End If

                    If _SW_Data(ens, dep) >= 9999 Then
                        Dim sigmatmp(8) As Single
                        Dim sigmatmp2(8) As Single

                        'tmpがリミットに引っかかった場合のリミット超えの部分の置換
                        If ens = 0 Then
                            ' Neighbours that would lie left of the first ensemble are set to 0,
                            ' and the nonzero test below drops them.
                            sigmatmp(1) = 0.0
                            sigmatmp(2) = _SW_Data(ens, dep - 1)
                            sigmatmp(3) = _SW_Data(ens + 1, dep - 1)
                            sigmatmp(4) = _SW_Data(ens + 1, dep)
                            sigmatmp(5) = _SW_Data(ens + 1, dep + 1)
                            sigmatmp(6) = _SW_Data(ens, dep + 1)
                            sigmatmp(7) = 0.0
                            sigmatmp(8) = 0.0
                        ElseIf ens = _ensnum - 1 Then
                            ' At the last ensemble, the neighbours to the right are set to 0 and
                            ' drop out the same way.
                            sigmatmp(1) = _SW_Data(ens - 1, dep - 1)
                            sigmatmp(2) = _SW_Data(ens, dep - 1)
                            sigmatmp(3) = 0.0
                            sigmatmp(4) = 0.0
                            sigmatmp(5) = 0.0
                            sigmatmp(6) = _SW_Data(ens, dep + 1)
                            sigmatmp(7) = _SW_Data(ens - 1, dep + 1)
                            sigmatmp(8) = _SW_Data(ens - 1, dep)
                        Else
                            sigmatmp(1) = _SW_Data(ens - 1, dep - 1)
                            sigmatmp(2) = _SW_Data(ens, dep - 1)
                            sigmatmp(3) = _SW_Data(ens + 1, dep - 1)
                            sigmatmp(4) = _SW_Data(ens + 1, dep)
                            sigmatmp(5) = _SW_Data(ens + 1, dep + 1)
                            sigmatmp(6) = _SW_Data(ens, dep + 1)
                            sigmatmp(7) = _SW_Data(ens - 1, dep + 1)
                            sigmatmp(8) = _SW_Data(ens - 1, dep)
                        End If

                        ' A VB block local declared without an initializer keeps its value from
                        ' the previous pass through the block, so these sums start at zero only
                        ' because of the resets at the end of the block.
                        Dim j As Integer
                        Dim x As Integer
                        Dim x2 As Integer
                        Dim tmpsigma As Single

                        'j=0は中心点のため無視
                        For j = 1 To 8
                            ' Neighbours that are exactly 0 are treated as missing along with the
                            ' 9999 ones, so a true zero velocity never contributes.
                            If Math.Abs(sigmatmp(j)) < 9999 And Not Math.Abs(sigmatmp(j)) = 0 Then
                                tmpsigma = tmpsigma + sigmatmp(j)
                                x += 1
                                tmpsigma2 = tmpsigma2 + sigmatmp2(j)
                                x2 += 1
                            End If
                        Next j

                        ' With no usable neighbour the cell stays 9999.
                        If x >= 1 Then
                            sigmay = tmpsigma / x
                        Else
                            sigmay = 9999
                        End If

                        If x2 >= 1 Then
                            sigmay2 = tmpsigma2 / x2
                        Else
                            sigmay2 = 9999
                        End If

                        _SW_Data(ens, dep) = sigmay

                        If _SW_Data(ens, dep) <> 9999 Then
                            ' Every sigmatmp2 entry is still 0, so sigmay2 is 0 and this
                            ' stores the neighbour mean with its sign: neighbours -0.2 and
                            ' -0.4 give -0.3.
                            _SW_Data(ens, dep) = Math.Sign(sigmay) * Math.Sqrt(sigmay ^ 2 + sigmay2 ^ 2)
                        Else
                            _SW_Data(ens, dep) = 9999
                        End If

                        ' These resets make the next gap cell start from empty sums.
                        x = 0
                        sigmay = 0.0
                        tmpsigma = 0.0
                        sigmatmp = Nothing
                        x2 = 0
                        sigmay2 = 0.0
                        tmpsigma2 = 0.0
                        sigmatmp2 = Nothing
                    End If
                Next ens
            Next dep

            ' This assignment is skipped when an exception occurs.
            finalData.VelSW = _SW_Data
        Catch ex As Exception
            ' Any failure breaks into an attached debugger and is otherwise swallowed, so
            ' processing continues.
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Same three-stage fill for the second-axis component. The neighbour sweep stops at the
    ''' second-to-last ensemble, so the last ensemble is never refilled. Exceptions are swallowed
    ''' silently, and the result goes to Pblc.finalData.VelSW2nd.
    ''' </summary>
    Shared Sub NaisouHokan_SW2nd(SW2nd_Data)
        '20180118 間に追加
        '時間遅れ補正後のSigmaデータを用いて中間点の値を補間する

        Dim _ensnum As Long = Pblc.TotalEnsNum
        Dim flag(_ensnum - 1, 3)
        Dim _SW2nd_Data As Object = SW2nd_Data

        Dim numflag As Integer = 0

        Try
            '9999の処理
            For ens As Long = 0 To _ensnum - 1
                If Math.Abs(_SW2nd_Data(ens, 1)) >= 9999 Then
                    numflag = numflag + 1
                    flag(ens, 1) = True
                Else
                    flag(ens, 1) = False
                End If
            Next

            numflag = 0

            '最初のアンサンブルデータならNumの1つ前に仮に同じ位置に入れる
            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    If ens = 0 Then
                        flag(ens, 2) = 0
                        Dim firstVal(3) As Single
                        firstVal(1) = _SW2nd_Data(1, 1)
                        firstVal(2) = _SW2nd_Data(2, 1)
                        firstVal(3) = _SW2nd_Data(0, 2)
                        Dim firstSum As Single = 0.0
                        Dim firstCnt As Integer = 0
                        For k As Integer = 1 To 3
                            If firstVal(k) <> 9999 Then
                                firstSum += firstVal(k)
                                firstCnt += 1
                            End If
                        Next
                        If firstCnt > 1 Then
                            _SW2nd_Data(0, 1) = firstSum / firstCnt
                        Else
                            _SW2nd_Data(0, 1) = 0
                            _SW2nd_Data(0, 1) = 0
                        End If
                    Else
                        flag(ens, 2) = ens - 1
                    End If
Stp1:
                    If flag(ens + numflag, 1) = True Then
                        numflag = numflag + 1

                        If _ensnum - 1 < ens + numflag Then
                            'ens + 1がアンサンブル数を超えた場合
                            numflag = 0
                            Exit For
                        End If

                        GoTo Stp1
                    Else
                        flag(ens, 3) = ens + numflag
                    End If

                    numflag = 0

                End If
            Next

            Dim missNum As Integer = 0
            Dim missNum2 As Integer = 0

            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    If ens = 0 Then
                        missNum = flag(ens, 3)
                        _SW2nd_Data(ens, 1) = _SW2nd_Data(missNum, 1)
                    Else
                        missNum2 = flag(ens, 2)
                        missNum = flag(ens, 3)
                        If missNum2 <> 0 AndAlso missNum <> 0 Then
                            _SW2nd_Data(ens, 1) = (_SW2nd_Data(missNum, 1) - _SW2nd_Data(missNum2, 1)) / (missNum - missNum2) + _SW2nd_Data(missNum2, 1)
                        Else
                            _SW2nd_Data(ens, 1) = _SW2nd_Data(ens - 1, 1)
                        End If
                    End If
                End If
            Next

            Dim tmp_y As Single
            Dim tmp_y2 As Single
            Dim y2 As Single
            For dep As Integer = 1 To Prcs1._TotalCellNum - 1
                ' The bound is _ensnum - 2, so ens + 1 is always in range and no last-ensemble
                ' branch is needed.
                For ens As Integer = 0 To _ensnum - 2
                    If cfg2.useSideRobeCut = True Then
                        If CheckDataCutArea(ens, dep) = True Then
                            Continue For
                        End If
                    End If

                    If _SW2nd_Data(ens, dep) >= 9999 Then
                        Dim y_tmp(8) As Single
                        Dim y2_tmp(8) As Single

                        'tmpがリミットに引っかかった場合のリミット超えの部分の置換
                        If ens = 0 Then
                            y_tmp(1) = 0.0
                            y_tmp(2) = _SW2nd_Data(ens, dep - 1)
                            y_tmp(3) = _SW2nd_Data(ens + 1, dep - 1)
                            y_tmp(4) = _SW2nd_Data(ens + 1, dep)
                            y_tmp(5) = _SW2nd_Data(ens + 1, dep + 1)
                            y_tmp(6) = _SW2nd_Data(ens, dep + 1)
                            y_tmp(7) = 0.0
                            y_tmp(8) = 0.0
                        Else
                            y_tmp(1) = _SW2nd_Data(ens - 1, dep - 1)
                            y_tmp(2) = _SW2nd_Data(ens, dep - 1)
                            y_tmp(3) = _SW2nd_Data(ens + 1, dep - 1)
                            y_tmp(4) = _SW2nd_Data(ens + 1, dep)
                            y_tmp(5) = _SW2nd_Data(ens + 1, dep + 1)
                            y_tmp(6) = _SW2nd_Data(ens, dep + 1)
                            y_tmp(7) = _SW2nd_Data(ens - 1, dep + 1)
                            y_tmp(8) = _SW2nd_Data(ens - 1, dep)
                        End If

                        ' As in NaisouHokan_SW, these block locals carry their values over, so the
                        ' resets below are required.
                        Dim j As Integer
                        Dim x As Integer
                        Dim x2 As Integer
                        Dim y As Single

                        'j=0は中心点のため無視
                        For j = 1 To 8
                            If Math.Abs(y_tmp(j)) < 9999 And Not Math.Abs(y_tmp(j)) = 0 Then
                                y = y + y_tmp(j)
                                x += 1
                                y2 = y2 + y2_tmp(j)
                                x2 += 1
                            End If
                        Next j

                        If x >= 1 Then
                            tmp_y = y / x
                        Else
                            tmp_y = 9999
                        End If

                        If x2 >= 1 Then
                            tmp_y2 = y2 / x2

                        Else
                            tmp_y2 = 9999

                        End If

                        _SW2nd_Data(ens, dep) = tmp_y

                        If _SW2nd_Data(ens, dep) <> 9999 Then
                            ' y2_tmp stays all 0, so this stores the neighbour mean with
                            ' its sign.
                            _SW2nd_Data(ens, dep) = Math.Sign(tmp_y) * Math.Sqrt(tmp_y ^ 2 + tmp_y2 ^ 2)
                        Else
                            _SW2nd_Data(ens, dep) = 9999
                        End If

                        ' y2 is declared outside the loops, and y keeps its value as a block
                        ' local; both must be cleared here.
                        x = 0
                        tmp_y = 0.0
                        y = 0.0
                        y_tmp = Nothing
                        x2 = 0
                        tmp_y2 = 0.0
                        y2 = 0.0
                        y2_tmp = Nothing
                    End If
                Next ens
            Next dep

            Pblc.finalData.VelSW2nd = _SW2nd_Data
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Gap fill for VeltmpRSU. Cells in the RSU cut area are first forced to 9999 and then refilled
    ''' from their neighbours rather than skipped. The result is stored without its sign, and the
    ''' last ensemble is never refilled.
    ''' </summary>
    Shared Sub NaisouHokan_VelRSU(SW_Data)
        '20180118 間に追加
        '時間遅れ補正後のSigmaデータを用いて中間点の値を補間する

        Dim _ensnum As Long = Pblc.TotalEnsNum
        Dim flag(_ensnum - 1, 3)
        Dim _SW_Data As Object = SW_Data

        Dim numflag As Integer = 0

        Try
            '9999の処理
            For ens As Long = 0 To _ensnum - 1
                If Math.Abs(_SW_Data(ens, 1)) >= 9999 Then
                    numflag = numflag + 1
                    flag(ens, 1) = True
                Else
                    flag(ens, 1) = False
                End If
            Next

            numflag = 0

            '最初のアンサンブルデータならNumの1つ前に仮に同じ位置に入れる
            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    If ens = 0 Then
                        flag(ens, 2) = 0
                        Dim firstVal(3) As Single
                        firstVal(1) = _SW_Data(1, 1)
                        firstVal(2) = _SW_Data(2, 1)
                        firstVal(3) = _SW_Data(0, 2)
                        Dim firstSum As Single = 0.0
                        Dim firstCnt As Integer = 0
                        For k As Integer = 1 To 3
                            If firstVal(k) <> 9999 Then
                                firstSum += firstVal(k)
                                firstCnt += 1
                            End If
                        Next
                        If firstCnt > 1 Then
                            _SW_Data(0, 1) = firstSum / firstCnt
                        Else
                            _SW_Data(0, 1) = 0
                            _SW_Data(0, 1) = 0
                        End If
                    Else
                        flag(ens, 2) = ens - 1
                    End If
Stp1:
                    If flag(ens + numflag, 1) = True Then
                        numflag = numflag + 1

                        If _ensnum - 1 < ens + numflag Then
                            'ens + 1がアンサンブル数を超えた場合
                            numflag = 0
                            Exit For
                        End If

                        GoTo Stp1
                    Else
                        flag(ens, 3) = ens + numflag
                    End If

                    numflag = 0

                End If
            Next

            Dim missNum As Integer = 0
            Dim missNum2 As Integer = 0

            For ens As Long = 0 To _ensnum - 1
                If flag(ens, 1) = True Then
                    If ens = 0 Then
                        missNum = flag(ens, 3)
                        _SW_Data(ens, 1) = _SW_Data(missNum, 1)
                    Else
                        missNum2 = flag(ens, 2)
                        missNum = flag(ens, 3)
                        If missNum2 <> 0 AndAlso missNum <> 0 Then
                            _SW_Data(ens, 1) = (_SW_Data(missNum, 1) - _SW_Data(missNum2, 1)) / (missNum - missNum2) + _SW_Data(missNum2, 1)
                        Else
                            _SW_Data(ens, 1) = _SW_Data(ens - 1, 1)
                        End If
                    End If
                End If
            Next

            Dim tmpsigma2 As Single
            Dim sigmay As Single
            Dim sigmay2 As Single

            For dep As Integer = 1 To Prcs1._TotalCellNum - 1
                For ens As Integer = 0 To _ensnum - 2
                    If cfg2.useSideRobeCut = True Then
                        ' CheckDataCutAreaRSU uses BT_Ave_org rather than BT_Ave for the bottom
                        ' depth.
                        If CheckDataCutAreaRSU(ens, dep) = True Then
                            _SW_Data(ens, dep) = 9999
                        End If
                    End If

                    If _SW_Data(ens, dep) >= 9999 Then
                        Dim sigmatmp(8) As Single
                        Dim sigmatmp2(8) As Single

                        'tmpがリミットに引っかかった場合のリミット超えの部分の置換
                        If ens = 0 Then
                            sigmatmp(1) = 0.0
                            sigmatmp(2) = _SW_Data(ens, dep - 1)
                            sigmatmp(3) = _SW_Data(ens + 1, dep - 1)
                            sigmatmp(4) = _SW_Data(ens + 1, dep)
                            sigmatmp(5) = _SW_Data(ens + 1, dep + 1)
                            sigmatmp(6) = _SW_Data(ens, dep + 1)
                            sigmatmp(7) = 0.0
                            sigmatmp(8) = 0.0
                        Else
                            sigmatmp(1) = _SW_Data(ens - 1, dep - 1)
                            sigmatmp(2) = _SW_Data(ens, dep - 1)
                            sigmatmp(3) = _SW_Data(ens + 1, dep - 1)
                            sigmatmp(4) = _SW_Data(ens + 1, dep)
                            sigmatmp(5) = _SW_Data(ens + 1, dep + 1)
                            sigmatmp(6) = _SW_Data(ens, dep + 1)
                            sigmatmp(7) = _SW_Data(ens - 1, dep + 1)
                            sigmatmp(8) = _SW_Data(ens - 1, dep)
                        End If

                        Dim j As Integer
                        Dim x As Integer
                        Dim x2 As Integer
                        Dim tmpsigma As Single

                        'j=0は中心点のため無視
                        For j = 1 To 8
                            If Math.Abs(sigmatmp(j)) < 9999 And Not Math.Abs(sigmatmp(j)) = 0 Then
                                tmpsigma = tmpsigma + sigmatmp(j)
                                x += 1
                                tmpsigma2 = tmpsigma2 + sigmatmp2(j)
                                x2 += 1
                            End If
                        Next j

                        If x >= 1 Then
                            sigmay = tmpsigma / x
                        Else
                            sigmay = 9999
                        End If

                        If x2 >= 1 Then
                            sigmay2 = tmpsigma2 / x2
                        Else
                            sigmay2 = 9999
                        End If

                        _SW_Data(ens, dep) = sigmay

                        If _SW_Data(ens, dep) <> 9999 Then
                            ' Without Math.Sign, the value is the magnitude of the neighbour mean:
                            ' neighbours -0.2 and -0.4 give 0.3.
                            _SW_Data(ens, dep) = Math.Sqrt(sigmay ^ 2 + sigmay2 ^ 2)
                        Else
                            _SW_Data(ens, dep) = 9999
                        End If


                        x = 0
                        sigmay = 0.0
                        tmpsigma = 0.0
                        sigmatmp = Nothing
                        x2 = 0
                        sigmay2 = 0.0
                        tmpsigma2 = 0.0
                        sigmatmp2 = Nothing
                    End If
                Next ens
            Next dep

            ' Replaces the shared field that Calc_SW_RSU later projects.
            VeltmpRSU = _SW_Data
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Picks the cut test: the surface test for an upward sensor without bottom track, otherwise
    ''' the side-lobe test against bottom-track depth.
    ''' </summary>
    Private Shared Function CheckDataCutArea(ens As Integer, bat As Integer) As Boolean
        Dim rslt As Boolean = False

        '表面補間するかどうかの判断
        '上向き　底層なし　
        If cfg2.SensorDirection_Up And HasBottomTrackData = False Then
            rslt = CheckDataSurfaceCutArea(ens, bat)
        Else
            rslt = CheckDataSidelobeCutArea(ens, bat)
        End If

        Return rslt
    End Function

    Private Shared Function CheckDataCutAreaRSU(ens As Integer, bat As Integer) As Boolean
        Return CheckDataSidelobeCutAreaRSU(ens, bat)
    End Function

    ''' <summary>
    ''' True when the centre depth of the cell (column 2 of CellDepth) lies at or below the
    ''' side-lobe limit derived from the bottom-track depth.
    ''' </summary>
    Private Shared Function CheckDataSidelobeCutArea(ens As Integer, bat As Integer) As Boolean
        Dim rslt As Boolean = False

        Dim centerdepth As Single = finalData.CellDepth(bat, 2)

        'まだ0のアンサンブルが存在している
        Dim btDepth1 As Single = finalData.BT_Ave(ens)

        Dim btDepth2 As Single
        ' The last ensemble has no successor, so it pairs with itself.
        If ens < UBound(finalData.BT_Ave) Then
            btDepth2 = finalData.BT_Ave(ens + 1)
        Else
            btDepth2 = finalData.BT_Ave(ens)
        End If

        Dim cmpDpth As Single

        ' The shallower of the two adjacent bottom depths is used, which cuts the more cells of
        ' the two.
        If btDepth1 > btDepth2 Then
            cmpDpth = btDepth2
        Else
            cmpDpth = btDepth1
        End If


        ' A bottom depth of 0 leaves the limit at 0, so every cell with a non-negative centre
        ' depth counts as cut.
        If cmpDpth = 0 Then
            cmpDpth = 0
        Else
            ' With BT 1000 and valSideLobeCut 6: 1000/100 × 94 × 0.01 = 9.4, so a cell centred at
            ' 9.5 is cut and one at 9.3 is kept.
            cmpDpth = cmpDpth / 100 * (100 - cfg2.valSideLobeCut) * 0.01
        End If


        If cmpDpth <= centerdepth Then
            rslt = True
        End If

        Return rslt
    End Function

    ''' <summary>
    ''' Same rule as CheckDataSidelobeCutArea, but it reads the BT_Ave_org depths.
    ''' </summary>
    Private Shared Function CheckDataSidelobeCutAreaRSU(ens As Integer, bat As Integer) As Boolean
        Dim rslt As Boolean = False

        Dim centerdepth As Single = finalData.CellDepth(bat, 2)
        'まだ0のアンサンブルが存在している
        Dim btDepth1 As Single = finalData.BT_Ave_org(ens)

        Dim btDepth2 As Single
        If ens < UBound(finalData.BT_Ave_org) Then
            btDepth2 = finalData.BT_Ave_org(ens + 1)
        Else
            btDepth2 = finalData.BT_Ave_org(ens)
        End If

        Dim cmpDpth As Single

        If btDepth1 > btDepth2 Then
            cmpDpth = btDepth2
        Else
            cmpDpth = btDepth1
        End If


        If cmpDpth = 0 Then
            cmpDpth = 0
        Else
            cmpDpth = cmpDpth / 100 * (100 - cfg2.valSideLobeCut) * 0.01
        End If


        If cmpDpth <= centerdepth Then
            rslt = True
        End If

        Return rslt
    End Function

    ''' <summary>
    ''' True when the cell's depth span reaches into the band between the side-lobe limit and the
    ''' adjusted bottom depth.
    ''' </summary>
    Private Shared Function CheckDataSurfaceCutArea(ens As Integer, bat As Integer) As Boolean
        Dim rslt As Boolean = False

        Dim bottomDeope As Single = Convert.ToSingle(cfg1.valBottomDepth)
        Dim SidelobeRatio As Single = Convert.ToSingle(1 - cfg2.valSideLobeCut / 100)

        ' These are the two edges of cell bat. With Bin1Distance 100 and _layerDepth 50, cell 8
        ' spans 4.5 to 5.0.
        Dim depth_val1 As Single = CSng((finalData.Bin1Distance + Prcs1._layerDepth * (bat - 1)) / 100)
        Dim depth_val2 As Single = CSng((finalData.Bin1Distance + Prcs1._layerDepth * bat) / 100)

        Dim ensPres As Single = finalData.Pressure(ens)


        ' The configured bottom depth is shifted by the ensemble pressure divided by 1000.
        Dim bottomAve1 As Single = Math.Abs(bottomDeope + 1 * ensPres / 1000)
        Dim bottomAve2 As Single = Math.Abs(bottomAve1 * SidelobeRatio)
        ' With bottom depth 5, pressure 0 and a cut of 10, the band is 4.5 to 5. Cell 7 (4.0 to
        ' 4.5) and cell 8 (4.5 to 5.0) are cut; cell 6 (3.5 to 4.0) and cell 10 (5.5 to 6.0) are
        ' not.
        If (depth_val1 < bottomAve2 AndAlso bottomAve2 <= depth_val2 AndAlso depth_val2 <= bottomAve1) OrElse (bottomAve2 <= depth_val1 AndAlso depth_val1 <= bottomAve1) Then

            rslt = True
        End If

        Return rslt
    End Function

    ''' <summary>
    ''' メインフォームに設定されている横断速度算出手法を利用して蛇行角を傾ける
    ''' </summary>
    Shared Sub Calc_SW(ByRef calctmp As processingDataClass)
        ' Ave holds the axis direction in degrees, or 9999 when each ensemble uses its own course.
        Dim Ave As Double = 0

        ' Pblc.AverageDirection is recomputed only when no binary file is open; otherwise it keeps
        ' its earlier value.
        If _mdlClicAction.IsOpenBinaryFile = False Then
            CalcAveDirection(calctmp)
        End If

        Dim end_R_L_side As String = ""
        Dim Rendou As Single = 0.0
        Dim B_Course_E() As Single = Nothing
        Dim B_Course_N() As Single = Nothing
        Dim _first As Integer
        Dim _last As Integer
        Dim Ryuukou As Single
        Dim courseDiffE As Single
        Dim courseDiffN As Single

        ' Cumulative course arrays for the selected tracking source. If no source option is
        ' checked, the arrays stay Nothing, and the indexing below would fail.
        If HasBottomTrackData Or Pblc.HasGGAsomething Then 'Nothing参照を防ぐ
            Select Case True
                Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                    B_Course_E = ClassGetData.GetSigmaBTDistanceE
                    B_Course_N = ClassGetData.GetSigmaBTDistanceN
                Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                    B_Course_E = ClassGetData.GetSigmaGGADistanceE
                    B_Course_N = ClassGetData.GetSigmaGGADistanceN
                Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                    B_Course_N = ClassGetData.GetSigmaInGGADistanceN
                    B_Course_E = ClassGetData.GetSigmaInGGADistanceE
                Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                    B_Course_N = ClassGetData.GetSigmaVTGDistanceN
                    B_Course_E = ClassGetData.GetSigmaVTGDistanceE
            End Select
        End If

        _first = 0
        ' The last index of RealEns selects the end point, so the course arrays must reach at
        ' least that index.
        _last = UBound(finalData.RealEns)

        If Pblc.HasBottomTrackData Or Pblc.HasGGAsomething Then
            courseDiffE = B_Course_E(_last) - B_Course_E(_first)
            courseDiffN = B_Course_N(_last) - B_Course_N(_first)
            Ryuukou = myFnc.Fun_Ryuukou(courseDiffE, courseDiffN)
            ' This is the overall course relative to the mean flow. With a course of 100 and an
            ' average of 30, the angle is 70, which gives LEFT; with 10 and 30 it is 340, which
            ' gives RIGHT. An angle of exactly 0 matches neither, and the side stays empty.
            Rendou = (Ryuukou - Pblc.AverageDirection + 360) Mod 360
            '蛇行進行方向
            If Rendou > 0 And Rendou <= 180 Then
                end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_LEFT

            ElseIf Rendou > 180 And Rendou <= 360 Then
                end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT

            End If

        Else
            ' ただし、底層追跡データがない場合には測船速度を求めることができないため、この方法

            If MainFormInfo.TSWEnsembleNonstop Or MainFormInfo.TSWCrossDir Then
                ' Without a track, the course-based modes are replaced by the average direction.
                ' These flags are changed on MainFormInfo itself, so the change outlasts this
                ' call.
                MainFormInfo.TSWAveDir = True
            End If
            MainFormInfo.TSWEnsembleNonstop = False
            MainFormInfo.TSWCrossDir = False
        End If

        ' Select Case True takes the first flag that is set; if none is set, Ave stays 0.
        Select Case True
            Case MainFormInfo.TSWEnsembleNonstop
                ' アンサンブル毎に船速を補正する
                Ave = 9999
            Case MainFormInfo.TSWCrossDir
                ' 船の移動方向と共通軸の角度を求める
                Rendou = (Ryuukou - Pblc.AverageDirection + 360) Mod 360
                '蛇行進行方向
                If end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_LEFT Then
                    ' The cross direction is perpendicular to the overall course, on the side
                    ' found above; an empty side leaves Ave at 0.
                    Ave = Ryuukou - 90
                ElseIf end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT Then
                    Ave = Ryuukou + 90
                End If

            Case MainFormInfo.TSWAveDir
                ' 全データの平均値により船速を補正する
                Ave = Pblc.AverageDirection

            Case MainFormInfo.TSWManualFix
                ' 手動固定値による船速を補正する
                Ave = Pblc.MainFormInfo.TSWManualFixValue

            Case MainFormInfo.TSWMag
                ' 磁方位による船速を補正する
                Ave = 9999
        End Select

        ' Records the chosen axis, including the 9999 per-ensemble marker.
        SWaxis = Ave

        Dim KORETUUKA As Double = 0.0
        Dim AveEns As Double = 0.0
        Dim BWtmp As Double = 0.0
        Dim Sekisan As Double = 0.0
        Dim sSin As Double = 0.0

        For s As Integer = 0 To TotalEnsNum - 1

            '主軸の向きが9999の時 = アンサンブル毎に個別で傾ける場合
            If Ave = 9999 Then

                ' Fixed-point or oversized data gives a course of 0, so the axis is then just ±90.
                If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                    If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True Then

                        KORETUUKA = calctmp.GGADir3(s)
                        ' A zero GGA course borrows the next ensemble's; the last ensemble keeps its own.
                        If KORETUUKA = 0 AndAlso s < TotalEnsNum - 1 Then
                            KORETUUKA = calctmp.GGADir3(s + 1)
                        End If
                    ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True Then
                        KORETUUKA = calctmp.InGGADir3(s)
                    ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True Then
                        KORETUUKA = calctmp.BTDir3(s)
                    ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True Then
                        KORETUUKA = calctmp.VTGDir3(s)
                        If KORETUUKA = 0 AndAlso s < TotalEnsNum - 1 Then
                            KORETUUKA = calctmp.VTGDir3(s + 1)
                        End If
                    End If
                Else
                    KORETUUKA = 0.0
                End If

                ' The per-ensemble axis is the course ±90 for the side. If the side is empty,
                ' AveEns keeps its value from the previous ensemble, because it is declared
                ' outside the loop.
                If end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT Then
                    AveEns = KORETUUKA + 90

                ElseIf end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_LEFT Then
                    AveEns = KORETUUKA - 90
                End If
            Else
                AveEns = Ave
            End If

            ' Cells start at 1; column 0 is left for CalcAllDepthAverage.
            For N As Integer = 1 To calctmp.NumberCell
                BWtmp = AveEns - calctmp.Ryukou(s, N)
                ' The constant converts degrees to radians. With Vel 0.5, AveEns 90 and Ryukou 30,
                ' the angle is 60, so VelSW is 0.25 and VelSW2nd is about 0.433.
                Sekisan = Math.Cos(0.017453292519943295 * BWtmp)
                sSin = Math.Sin(0.017453292519943295 * BWtmp)

                ' When the negative cut is enabled, a cell whose projection points against the
                ' axis is invalidated in all five arrays, so later steps, including the depth
                ' average, skip it.
                If DischargeFormInfo.CanNegativeValueCut = True AndAlso calctmp.Vel(s, N) * Sekisan < 0 Then
                    calctmp.VelSW(s, N) = 9999
                    calctmp.VelSW2nd(s, N) = 9999
                    calctmp.VelE(s, N) = 9999
                    calctmp.VelN(s, N) = 9999
                    calctmp.Vel(s, N) = 9999
                ElseIf 9999 <= calctmp.Vel(s, N) Then
                    '速さ補正
                    calctmp.VelSW(s, N) = 9999
                    calctmp.VelSW2nd(s, N) = 9999
                    calctmp.VelE(s, N) = 9999
                    calctmp.VelN(s, N) = 9999
                    calctmp.Vel(s, N) = 9999
                Else
                    ' In magnetic mode or TSW28 the speed is copied unprojected, but VelSW2nd
                    ' still takes the sine component.
                    If MainFormInfo.TSWMag = True Or MainFormInfo.TSW28 = True Then
                        calctmp.VelSW(s, N) = calctmp.Vel(s, N)
                    Else
                        calctmp.VelSW(s, N) = calctmp.Vel(s, N) * Sekisan
                    End If
                    calctmp.VelSW2nd(s, N) = calctmp.Vel(s, N) * sSin
                End If
            Next N
        Next s
    End Sub

    ''' <summary>
    ''' Projects VeltmpRSU onto the axis perpendicular to each ensemble's _org course and stores the
    ''' result in VelRSU. VeltmpRSU and RyuukouRSU must already be sized to at least (TotalEnsNum -
    ''' 1, NumberCell).
    ''' </summary>
    Shared Sub Calc_SW_RSU(ByRef calctmp As processingDataClass)
        Dim end_R_L_side As String = ""
        Dim Rendou As Single = 0.0
        Dim E_Destance() As Single = Nothing
        Dim N_Destance() As Single = Nothing
        Dim _first As Integer
        Dim _last As Integer
        Dim courseDiffE As Single
        Dim courseDiffN As Single

        Dim KORETUUKA As Double
        Dim AveEns As Double
        Dim BWtmp As Double
        Dim sCos As Double

        If Pblc.HasBottomTrackData Or Pblc.HasGGAsomething Then 'Nothing参照を防ぐ
            Select Case True
                Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked '距離
                    E_Destance = finalData.BTdis_E_moving
                    N_Destance = finalData.BTdis_N_moving
                Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                    E_Destance = finalData.ΣGGAdis_E_org
                    N_Destance = finalData.ΣGGAdis_N_org
                Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                    N_Destance = ClassGetData.GetSigmaInGGADistanceN
                    E_Destance = ClassGetData.GetSigmaInGGADistanceE
                Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                    N_Destance = ClassGetData.GetSigmaVTGDistanceN
                    E_Destance = ClassGetData.GetSigmaVTGDistanceE
            End Select
        End If

        _first = 0
        _last = UBound(finalData.RealEns)
        ' ReDim without Preserve discards the previous contents, and every entry starts at 0.
        ReDim VelRSU(TotalEnsNum - 1, calctmp.NumberCell)

        If Pblc.HasBottomTrackData Or Pblc.HasGGAsomething Then
            ' The end point here is index _last - 1, not _last as in Calc_SW, so the arrays need
            ' only _last entries.
            courseDiffE = E_Destance(_last - 1) - E_Destance(_first)
            courseDiffN = N_Destance(_last - 1) - N_Destance(_first)

            Rendou = (myFnc.Fun_Ryuukou(courseDiffE, courseDiffN) - Pblc.AverageDirection + 360) Mod 360

            If Rendou > 0 And Rendou <= 180 Then
                end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_LEFT
            ElseIf Rendou > 180 And Rendou <= 360 Then
                end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT
            End If
        Else
            'ただし、底層追跡データがない場合には測船速度を求めることができないため、この方法

            If MainFormInfo.TSWEnsembleNonstop Or MainFormInfo.TSWCrossDir Then
                MainFormInfo.TSWAveDir = True
            End If
            MainFormInfo.TSWEnsembleNonstop = False
            MainFormInfo.TSWCrossDir = False
        End If


        KORETUUKA = 0.0
        AveEns = 0.0
        BWtmp = 0.0
        sCos = 0.0


        ' Unlike Calc_SW, every ensemble uses its own course; Ave, the negative cut and the
        ' magnetic mode play no part here.
        For s As Integer = 0 To TotalEnsNum - 1
            If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True Then

                KORETUUKA = calctmp.GGADir3_org(s)

                If s = 0 Then
                    KORETUUKA = calctmp.GGADir3_org(s)
                End If

            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True Then

                KORETUUKA = calctmp.InGGADir3_org(s)

                If s = 0 Then
                    KORETUUKA = calctmp.InGGADir3_org(s)
                End If

            ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True Then
                KORETUUKA = calctmp.BTDir3_org(s)

                If s = 0 Then
                    KORETUUKA = calctmp.BTDir3_org(s)
                End If
            ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True Then
                KORETUUKA = calctmp.VTGDir3_org(s)
            End If

            ' An empty side leaves AveEns from the previous ensemble, as in Calc_SW.
            If end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT Then
                AveEns = KORETUUKA + 90

            ElseIf end_R_L_side = My.Resources.TEXT_OUTPUT_LRSTART_LEFT Then
                AveEns = KORETUUKA - 90
            End If

            For t As Integer = 1 To calctmp.NumberCell
                BWtmp = AveEns - RyuukouRSU(s, t)
                sCos = Math.Cos(0.017453292519943295 * BWtmp)

                If 9999 <= VeltmpRSU(s, t) Then
                    VelRSU(s, t) = 9999
                Else
                    VelRSU(s, t) = VeltmpRSU(s, t) * sCos
                End If

                ' The cut is applied after projection, so cut cells end at 9999 whatever their
                ' projected value.
                If CheckDataCutAreaRSU(s, t) = True Then
                    VelRSU(s, t) = 9999
                End If

            Next t
        Next s

    End Sub

    ''' <summary>
    ''' For each ensemble, averages E and N over the uncut cells that have a usable N value, and
    ''' writes the mean vector, its speed and its direction to column 0. The Prcs1 sums and counts
    ''' are added to, not reset, here.
    ''' </summary>
    Private Shared Sub CalcAllDepthAverage(ByRef exchangeData As processingDataClass)
        '全層平均値を求める
        Dim _totalCellNum As Integer = Prcs1._TotalCellNum
        Dim _ensnum As Long = Pblc.TotalEnsNum
        Dim direction(,) As Single = exchangeData.Ryukou
        Dim Vel_YNtmp(,) As Single = exchangeData.VelN
        Dim Vel_Yetmp(,) As Single = exchangeData.VelE
        Dim Vel_tmp(,) As Single = exchangeData.Vel
        Dim i As Integer

        For dep As Integer = 1 To _totalCellNum - 1 'セル数
            For ens As Long = 0 To _ensnum - 1

                ' Cells are added for either sensor direction; the cut test below depends on it.
                If cfg2.SensorDirection_Down = True OrElse cfg2.SensorDirection_Up = True Then
                    Dim tmpCheckSDCA As Boolean

                    ' This cut choice matches CheckDataCutArea.
                    If cfg2.SensorDirection_Up = True AndAlso Pblc.HasBottomTrackData = False Then

                        tmpCheckSDCA = CheckDataSurfaceCutArea(ens, dep)

                    Else
                        tmpCheckSDCA = CheckDataSidelobeCutArea(ens, dep)

                    End If
                    If tmpCheckSDCA = False Then

                        ' An N value of exactly 0 is treated as missing, as in the interpolation.
                        If (exchangeData.VelN(ens, dep) <> 9999) And (exchangeData.VelN(ens, dep) <> 0) Then
                            Prcs1.VelE_TotalAve(ens) += Vel_Yetmp(ens, dep)

                            Prcs1.VelN_TotalAve(ens) += Vel_YNtmp(ens, dep)

                            ' Cells without a direction get their speed and direction rebuilt from
                            ' their components.
                            If direction(ens, dep) = 9999 Then
                                '流向
                                If Vel_YNtmp(ens, dep) <> 9999 Then
                                    Vel_tmp(ens, dep) = Math.Sqrt(Vel_Yetmp(ens, dep) ^ _
                                                        2 + Vel_YNtmp(ens, dep) ^ 2)
                                    direction(ens, dep) = myFnc.Fun_Ryuukou(Vel_Yetmp(ens, dep), _
                                                                      Vel_YNtmp(ens, dep))
                                Else
                                    Vel_tmp(ens, dep) = 9999
                                    direction(ens, dep) = 0
                                End If
                            End If

                            ' This counts the cells added for the ensemble; it is the divisor
                            ' below.
                            Prcs1.X_(ens) += 1
                        End If
                    End If
                End If
            Next ens
        Next dep

        ' With E values 0.3 and 0.1 and N values 0.4 and 0.2, the mean is (0.2, 0.3), the speed is
        ' sqrt(0.04 + 0.09) ≈ 0.361, and the direction comes from Fun_Ryuukou.
        For i = 0 To TotalEnsNumNoAve - 1
            If Prcs1.X_(i) <> 0 Then
                exchangeData.VelE(i, 0) = Prcs1.VelE_TotalAve(i) / Prcs1.X_(i)
                exchangeData.VelN(i, 0) = Prcs1.VelN_TotalAve(i) / Prcs1.X_(i)
                exchangeData.Vel(i, 0) = Math.Sqrt(exchangeData.VelE(i, 0) ^ 2 + exchangeData.VelN(i, 0) ^ 2)
                exchangeData.Ryukou(i, 0) = myFnc.Fun_Ryuukou(exchangeData.VelE(i, 0), exchangeData.VelN(i, 0))
            Else
                ' An ensemble with no accepted cell is marked invalid in all four column-0 arrays.
                exchangeData.VelE(i, 0) = 9999
                exchangeData.VelN(i, 0) = 9999
                exchangeData.Vel(i, 0) = 9999
                exchangeData.Ryukou(i, 0) = 9999
            End If
        Next i

    End Sub

    ''' <summary>
    ''' 手動固定値の場合の流速成分を積算する
    ''' </summary>
    ''' <remarks>
    ''' clsdischargeのCalcFlow部分を分離した形
    ''' </remarks>
    ''' <returns>Direction of the summed N and E, in degrees (Fun_Ryuukou).</returns>
    Shared Function CalcFlowManualFix() As Double
        ' Applies the CalcAveDirection filters, plus a cell-selection check, with limits from
        ' the main form; sums N and E of accepted cells into WS_Ans3 and WS_Ans4 and returns
        ' the direction of that sum.
        Dim calctmp As processingDataClass
        Dim ens As Integer
        Dim bat As Integer
        Dim WS_Ans3 As Single
        Dim WS_Ans4 As Single

        ' Outside manual-fix mode both sums stay 0, and the result is Fun_Ryuukou(0, 0).
        If Pblc.MainFormInfo.TSWManualFix = True Then

            calctmp = Pblc.finalData
            ' Each limit comes from a text box through implicit String-to-Integer conversion,
            ' which throws on non-numeric text.
            Dim valFilterMaxV As Integer = _MainForm.Noise_MaxVelocity.Text
            Dim valFilterPG4 As Integer = _MainForm.Noise_PG4.Text
            Dim valCorri As Integer = _MainForm.Noise_Corri.Text
            Dim valErrVel As Integer = _MainForm.Noise_ErrorVel.Text
            Dim Vel(,) As Single = calctmp.Vel
            Dim VelE(,) As Single = calctmp.VelE
            Dim VelN(,) As Single = calctmp.VelN
            Dim VelErr(,) As Single = calctmp.VelErr
            Dim BT_Ave() As Single = calctmp.BT_Ave
            Dim P_Good(,) As Single = calctmp.P_Good4
            Dim corri(,,) As Single = calctmp.Corrilation
            Dim x As Single = 0.0

            For bat = 1 To calctmp.NumberCell
                If calctmp.CellSelected(bat - 1) = 0 Then Continue For
                For ens = 0 To Pblc.TotalEnsNum - 1

                    ' This test compares against column 1 of CellDepth, where the side-lobe check
                    ' uses column 2.
                    If CSng(BT_Ave(ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)) <= calctmp.CellDepth(bat, 1) Then Continue For
                    ' Int rounds down, so Int(-0.5) is -1 with absolute value 1, while 0.5 gives
                    ' 0; the same applies to the limits below.
                    If Math.Abs(Int(Vel(ens, bat))) >= 9999 Then Continue For

                    ' The mean correlation of the four beams for the cell, compared against
                    ' valCorri.
                    x = (corri(0, ens, bat) + corri(1, ens, bat) + corri(2, ens, bat) + corri(3, ens, bat)) / 4
                    If Math.Abs(Int(Vel(ens, bat))) >= valFilterMaxV Then
                        Continue For
                    End If

                    If Pblc.HasPersentGoodData Then
                        If P_Good(ens, bat) < valFilterPG4 Then
                            Continue For
                        End If
                    End If

                    If x < valCorri Then Continue For

                    If Math.Abs(Int(VelErr(ens, bat))) >= valErrVel Then
                        Continue For
                    End If

                    ' These are plain vector sums, so faster cells weigh more in the resulting
                    ' direction.
                    WS_Ans3 += VelN(ens, bat)
                    WS_Ans4 += VelE(ens, bat)


                Next ens

            Next bat
        End If
        Return myFnc.Fun_Ryuukou(WS_Ans4, WS_Ans3)
    End Function

    ''' <summary>
    ''' Sets Pblc.AverageDirection to the direction of the vector sum of all cells that pass the
    ''' configured filters; Calc_SW and Calc_SW_RSU read it as the mean-flow direction.
    ''' </summary>
    Private Shared Sub CalcAveDirection(ByVal prcData As processingDataClass)
        Dim ens As Integer
        Dim bat As Integer
        Dim Ans3 As Single
        Dim Ans4 As Single

        ' Same filters as CalcFlowManualFix, but the limits come from cfg2 and the correlation
        ' mean from myFnc.CalcCorrilationAve.
        Dim valFilterMaxV As Integer = cfg2.valfilterMaxVel
        Dim valFilterPG4 As Integer = cfg2.valfilterPG4
        Dim valCorri As Integer = cfg2.valfilterCorri
        Dim valErrVel As Integer = cfg2.valfilterErrorVel

        Dim Vel(,) As Single = prcData.Vel
        Dim VelE(,) As Single = prcData.VelE
        Dim VelN(,) As Single = prcData.VelN
        Dim VelErr(,) As Single = prcData.VelErr
        Dim BT_Ave() As Single = prcData.BT_Ave
        Dim P_Good(,) As Single = prcData.P_Good4

        For bat = 1 To prcData.NumberCell
            For ens = 0 To Pblc.TotalEnsNum - 1

                '底層追跡分のカット
                If CSng(BT_Ave(ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)) <= prcData.CellDepth(bat, 1) Then Continue For

                '流速が9999でないか 
                If (Math.Abs(Int(Vel(ens, bat))) >= 9999) Then Continue For

                '流速MAXカット
                If Math.Abs(Int(Vel(ens, bat))) >= valFilterMaxV Then
                    Continue For
                End If

                'P_Goodカット
                If Pblc.HasPersentGoodData Then
                    If P_Good(ens, bat) < valFilterPG4 Then
                        Continue For
                    End If
                End If

                'Corri
                If myFnc.CalcCorrilationAve(prcData, ens, bat) < valCorri Then Continue For

                'エラー流速
                If Math.Abs(Int(VelErr(ens, bat))) >= valErrVel Then
                    Continue For
                End If

                ' Each cell that passes every filter adds its N and E values here.
                Ans3 += VelN(ens, bat)
                Ans4 += VelE(ens, bat)

            Next ens
        Next bat

        ' If no cell passes, both sums are 0, and the direction is whatever Fun_Ryuukou(0, 0)
        ' returns.
        AverageDirection = myFnc.Fun_Ryuukou(Ans4, Ans3)


    End Sub

End Class
