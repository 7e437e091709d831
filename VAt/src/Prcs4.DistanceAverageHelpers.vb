' Computes distance-weighted averages of sampled values over the span of ensembles between two
' boundary indices in tmpEns2, plus matching interpolated start values and times. Each averager
' walks consecutive ensembles and weights each adjacent pair's mean value by the horizontal track
' length between them (a trapezoid sum), then divides by the total valid length. Track positions
' come from cumulative north/east distance arrays in processingDataClass, picked by which
' tracking-source radio button is checked on _MainForm. Rate1 is the fraction of the way past a
' boundary ensemble where the span starts or ends; the caller supplies the matching end position
' (Σdis_N_kk, Σdis_E_kk) because that point lies between samples. fun_calcKyoriAveEns counts
' fixed-radius steps along the track, using calcKouten for each circle–segment crossing.
Partial Public Class Prcs4
    Private Shared Sub calcCombo()

    End Sub
    ''' <summary>
    ''' Returns the value at the start of interval kk, placed Rate1 of the way from sample
    ''' tmpEns2(kk-1) to the next sample. For kk = 1 the first sample is returned as is. A 9999 on
    ''' either side makes the result 9999.
    ''' </summary>
    Private Shared Function fun_calc_BTrangeAve(prcData2() As Single, kk As Long, tmpEns2() As Integer, Rate1 As Single, prcData As processingDataClass,
    ΣBTdis_E_kk As Single, ΣBTdis_N_kk As Single) As Single
        Dim shipData As mdlData.config2 = mdlData.cfg2
        Dim TmpDist As Single
        If kk = 1 Then
            TmpDist = prcData2(0)
        ElseIf Pblc.TotalEnsNumNoAve <= tmpEns2(kk - 1) + 1 Then
            TmpDist = prcData2(tmpEns2(kk - 1))
        ElseIf prcData2(tmpEns2(kk - 1) + 1) = 9999 Or prcData2(tmpEns2(kk - 1)) = 9999 Then
            TmpDist = 9999
        Else
            ' Linear interpolation. With prcData2(5) = 10, prcData2(6) = 14 and Rate1 = 0.25, the
            ' result is (14 - 10) * 0.25 + 10 = 11.
            TmpDist = (prcData2(tmpEns2(kk - 1) + 1) - prcData2(tmpEns2(kk - 1))) * Rate1 + prcData2(tmpEns2(kk - 1))
        End If

        Dim TmpDist9999 As Double
        If TmpDist = 9999 Then
            TmpDist9999 = 9999
        Else
            TmpDist9999 = TmpDist
        End If
        Return CSng(TmpDist9999)

    End Function
    ''' <summary>
    ''' Returns the time Rate1 of the way from sample tmpEns2(kk) to the next sample, so timestamps
    ''' line up with the interpolated distances. kk = 0 returns the first time unchanged.
    ''' </summary>
    Private Shared Function fun_calc_clockAve(prcData2() As DateTime, kk As Long, tmpEns2() As Integer, Rate1 As Single, Rate2 As Single) As DateTime
        ' This read happens before the kk = 0 test, so tmpEns2(kk) must be a valid index into
        ' prcData2 even in that case.
        Dim TmpStartTime As DateTime = prcData2(tmpEns2(kk))
        Dim TmpEndTime As DateTime = Nothing
        Dim TmpEndhmsss As DateTime = Nothing
        Dim Tmphmsss As DateTime
        Dim Tmphh, Tmpmm, Tmpss, Tmpmsss As Integer
        If kk = 0 Then
            Tmphmsss = prcData2(0)
            Tmphh = Tmphmsss.Hour
            Tmpmm = Tmphmsss.Minute
            Tmpss = Tmphmsss.Second
            Tmpmsss = CInt(Tmphmsss.Millisecond / 10)
            Return prcData2(0)
        End If
        ' The caller must ensure tmpEns2(kk) + 1 is within prcData2. No end-of-data check is made
        ' here.
        TmpEndTime = prcData2(tmpEns2(kk) + 1)

        ' The span from GetΔtime2 is scaled by Rate1 and then applied as seconds. With a 2-second
        ' span and Rate1 = 0.5, the result is 1 second after the start time.
        Dim Tmpsa As Double = myFnc.GetΔtime2(TmpStartTime, TmpEndTime) * Rate1
        Dim TmpSaClock As DateTime = DateAdd("s", Tmpsa, TmpStartTime)
        ' AddSeconds accepts a fractional Double, so sub-second offsets are kept. This value is
        ' the one returned.
        TmpSaClock = TmpStartTime.AddSeconds(Tmpsa)

        Tmphmsss = TmpStartTime
        Tmphh = Tmphmsss.Hour
        Tmpmm = Tmphmsss.Minute
        Tmpss = Tmphmsss.Second
        Tmpmsss = CInt(Tmphmsss.Millisecond / 10)

        Tmphmsss = TmpEndTime
        Dim hoffh As Integer = Tmphmsss.Hour
        Dim hoffm As Integer = Tmphmsss.Minute
        Dim hoffs As Integer = Tmphmsss.Second
        Dim hoffms As Integer = CInt(Tmphmsss.Millisecond / 10)

        Tmphmsss = TmpSaClock
        Tmphh = Tmphmsss.Hour
        Tmpmm = Tmphmsss.Minute
        Tmpss = Tmphmsss.Second
        Tmpmsss = CInt(Tmphmsss.Millisecond / 10)

        Return TmpSaClock
    End Function
    ''' <summary>
    ''' Distance-weighted mean of column kkk of prcData2 from ensemble tmpEns2(kk-1) to the point
    ''' Rate1 past tmpEns2(kk). Spans of at most one step use plain interpolation. Longer spans use
    ''' the trapezoid sum over the track. When nothing valid contributes, the result is 9999, or 0
    ''' if isZeroError is False.
    ''' </summary>
    Private Shared Function fun_calc_kyoriAve(prcData2(,) As Single, kk As Long, kkk As Integer, tmpEns2() As Integer, Rate1 As Single, prcData As processingDataClass,
    Σdis_E_kk As Single, Σdis_N_kk As Single, Optional isZeroError As Boolean = True) As Single

        Dim shipData As mdlData.config2 = mdlData.cfg2
        Dim ΣdisN() As Single = Nothing
        Dim ΣdisE() As Single = Nothing
        ' Exactly one tracking source must be checked for the loop branch. Otherwise ΣdisN and
        ' ΣdisE stay Nothing and indexing them fails.
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            ΣdisN = prcData.ΣBTdis_N
            ΣdisE = prcData.ΣBTdis_E
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            ΣdisN = prcData.ΣGGAdis_N
            ΣdisE = prcData.ΣGGAdis_E
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            ΣdisN = prcData.ΣInGGAdis_N
            ΣdisE = prcData.ΣInGGAdis_E

        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            ΣdisN = prcData.ΣVTGdis_N
            ΣdisE = prcData.ΣVTGdis_E
        End If

        Dim ensNum1 As Integer

        ' ensNum1 is the number of segments to sum. For kk > 1 it reduces to tmpEns2(kk) -
        ' tmpEns2(kk-1). For example, boundaries 8 and 12 give 4 segments: 8→9, 9→10, 10→11, and
        ' 11→the interpolated end point.
        If kk = 1 Then
            ensNum1 = tmpEns2(kk) - 1
        Else
            ensNum1 = tmpEns2(kk) - 1 - tmpEns2(kk - 1) + 1
        End If

        Dim DistData1 As Single
        Dim DistData2 As Single
        Dim BTΔdis1 As Single
        Dim BTΔdis2 As Single
        Dim prvDist1 As Double
        Dim nowDist1 As Double
        Dim ΣΔBT1 As Double
        Dim sumDist1 As Single
        Dim ΣCalcuDist As Double
        Dim TmpDist As Single

        Dim ensCount1 As Integer
        '--------------------------------------------------------
        If ensNum1 <= 1 Then
            Dim prvDist As Double
            Dim nextDist As Double
            ' The starting sample is the one just before tmpEns2(kk), clamped to index 0.
            If tmpEns2(kk) <= 1 Then
                prvDist = prcData2(0, kkk)
            Else
                prvDist = prcData2(tmpEns2(kk) - 1, kkk)
            End If
            ' When the previous boundary is the final ensemble, the next sample is taken at that
            ' boundary so the read stays in range.
            If tmpEns2(kk - 1) = Pblc.TotalEnsNumNoAve - 1 Then
                nextDist = prcData2(tmpEns2(kk - 1), kkk)
            Else
                nextDist = prcData2(tmpEns2(kk), kkk)
            End If

            ' Both samples valid: interpolate by Rate1. Only next missing: use the previous
            ' sample. Only previous missing: use the sample after tmpEns2(kk), or 9999 if that
            ' would pass the last ensemble. Both missing: 9999.
            If nextDist <> 9999 And prvDist <> 9999 Then
                TmpDist = (nextDist - prvDist) * Rate1 + prvDist
            ElseIf nextDist = 9999 And prvDist <> 9999 Then
                TmpDist = prcData2(tmpEns2(kk) - 1, kkk)
            ElseIf nextDist <> 9999 And prvDist = 9999 Then
                If tmpEns2(kk) < Pblc.TotalEnsNumNoAve - 1 Then
                    TmpDist = prcData2(tmpEns2(kk) + 1, kkk)
                Else
                    TmpDist = 9999
                End If
            ElseIf nextDist = 9999 And prvDist = 9999 Then
                TmpDist = 9999
            End If
            Dim TmpDist9999 As Double
            TmpDist9999 = TmpDist
            Return CSng(TmpDist9999)

        ElseIf ensNum1 >= 1 Then
            ' One trapezoid per segment. The segment runs from prvIndex to the next ensemble, or
            ' for the final segment to the interpolated end point.
            For iEnsCount1 As Integer = 1 To ensNum1
                Dim prvIndex As Integer = tmpEns2(kk - 1) + iEnsCount1 - 1
                If prcData2(prvIndex, kkk) <> 9999 Then
                    prvDist1 = prcData2(prvIndex, kkk)
                Else
                    prvDist1 = 9999
                End If
                ' These are the north/east track coordinates at the segment start. The segment
                ' length is measured from them.
                DistData1 = ΣdisN(prvIndex)
                DistData2 = ΣdisE(prvIndex)
                ' Interior segments end at the next ensemble's sample and position. The final
                ' segment ends at the Rate1-interpolated value and the caller's end position.
                If iEnsCount1 < ensNum1 Then
                    Dim nowIndex As Integer = tmpEns2(kk - 1) + iEnsCount1
                    ' The test is on the starting sample. A 9999 start forces nowDist1 to 9999,
                    ' and a 9999 end is read through directly, so either one drops the pair below.
                    If prcData2(prvIndex, kkk) <> 9999 Then
                        nowDist1 = prcData2(nowIndex, kkk)
                    Else
                        nowDist1 = 9999
                    End If
                    BTΔdis1 = ΣdisN(nowIndex)
                    BTΔdis2 = ΣdisE(nowIndex)
                Else
                    Dim nowDist01 As Double = prcData2(tmpEns2(kk), kkk)
                    Dim nowDist02 As Double
                    ' UBound is the last valid ensemble index. When tmpEns2(kk) is at or next to
                    ' the end, the end value is not interpolated.
                    If tmpEns2(kk) + 1 >= UBound(prcData2, 1) Then
                        nowDist02 = prcData2(tmpEns2(kk), kkk)
                    Else
                        nowDist02 = prcData2(tmpEns2(kk) + 1, kkk)
                    End If

                    If nowDist02 <> 9999 And nowDist01 <> 9999 Then
                        nowDist1 = (nowDist02 - nowDist01) * Rate1 + nowDist01
                    Else
                        nowDist1 = 9999
                    End If
                    ' The interval end lies between ensembles, so its position comes from the
                    ' caller rather than from the cumulative arrays.
                    BTΔdis1 = Σdis_N_kk
                    BTΔdis2 = Σdis_E_kk
                End If
                ensCount1 += 1


                '2021/08/16 追加
                '============================================================================
                '数量が合わない場合に追記　9999のまま残った場合など　
                Dim prvDist As Single
                prvDist = CSng(prvDist1)
                Dim nowDist As Single
                nowDist = CSng(nowDist1)
                Dim BTΔdis3 As Single
                ' Horizontal segment length. For ΔN = 3 and ΔE = 4 it is 5.
                BTΔdis3 = CSng(System.Math.Sqrt(System.Math.Pow(BTΔdis1 - DistData1, 2) + System.Math.Pow(BTΔdis2 - DistData2, 2)))
                '============================================================================

                If prvDist <> 9999 And nowDist <> 9999 Then
                    ΣΔBT1 = ΣΔBT1 + (prvDist + nowDist) * BTΔdis3 / 2
                    ' Only segments with both ends valid add to the area and to the length, so the
                    ' result is the length-weighted mean over valid segments. Values 2 and 4 over
                    ' a 5 m segment add (2 + 4) * 5 / 2 = 15 to the area and 5 to the length,
                    ' giving 15 / 5 = 3.
                    sumDist1 = sumDist1 + BTΔdis3
                End If
            Next
            ensCount1 = 0

            ' A zero area covers both "no valid segment" and all-zero values. It is checked before
            ' dividing, so sumDist1 = 0 never reaches the division.
            If ΣΔBT1 = 0 Then
                If isZeroError Then
                    ΣCalcuDist = 9999
                Else
                    ΣCalcuDist = 0
                End If
            Else
                ΣCalcuDist = ΣΔBT1 / sumDist1
            End If
            Return CSng(ΣCalcuDist)
        Else
            Return CSng(ΣCalcuDist)
        End If

    End Function
    ''' <summary>
    ''' Same averaging as fun_calc_kyoriAve, but over a one-dimensional array of values instead of
    ''' one column of a two-dimensional array.
    ''' </summary>
    Private Shared Function fun_calc_kyoriAve2(prcData2() As Single, kk As Long, tmpEns2() As Integer, Rate1 As Single, prcData As processingDataClass,
    Σdis_E_kk As Single, Σdis_N_kk As Single, Σdis As Single, Optional isZeroError As Boolean = True) As Single
        Dim shipData As mdlData.config2 = mdlData.cfg2
        Dim ΣdisN() As Single = Nothing
        Dim ΣdisE() As Single = Nothing
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            ΣdisN = prcData.ΣBTdis_N
            ΣdisE = prcData.ΣBTdis_E
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            ΣdisN = prcData.ΣGGAdis_N
            ΣdisE = prcData.ΣGGAdis_E

        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            ΣdisN = prcData.ΣInGGAdis_N
            ΣdisE = prcData.ΣInGGAdis_E
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            ΣdisN = prcData.ΣVTGdis_N
            ΣdisE = prcData.ΣVTGdis_E
        End If
        Dim ensNum1 As Integer
        If kk = 1 Then
            ensNum1 = tmpEns2(kk) - 1
        Else
            ensNum1 = tmpEns2(kk) - 1 - tmpEns2(kk - 1) + 1
        End If

        Dim DistData1 As Single
        Dim DistData2 As Single
        Dim BTΔdis1 As Single
        Dim BTΔdis2 As Single
        Dim prvDist1 As Double
        Dim nowDist1 As Double
        Dim ΣΔBT1 As Double
        Dim ΣCalcuDist As Double
        Dim ensCount1 As Integer
        Dim sumDist1 As Single
        Dim TmpDist As Single
        '--------------------------------------------------------
        '--------------------------------------------------------
        If ensNum1 <= 1 Then
            Dim prvDist As Double
            Dim nextDist As Double
            If tmpEns2(kk) <= 1 Then
                prvDist = prcData2(0)
            Else
                prvDist = prcData2(tmpEns2(kk) - 1)
            End If
            If tmpEns2(kk - 1) = Pblc.TotalEnsNumNoAve - 1 Then
                nextDist = prcData2(tmpEns2(kk - 1))
            Else
                nextDist = prcData2(tmpEns2(kk))
            End If

            If nextDist <> 9999 And prvDist <> 9999 Then
                TmpDist = (nextDist - prvDist) * Rate1 + prvDist
            ElseIf nextDist = 9999 And prvDist <> 9999 Then
                ' Uses the already clamped previous sample, so tmpEns2(kk) <= 1 reads index 0.
                TmpDist = CSng(prvDist)
            ElseIf nextDist <> 9999 And prvDist = 9999 Then
                If tmpEns2(kk) < Pblc.TotalEnsNumNoAve - 1 Then
                    TmpDist = prcData2(tmpEns2(kk) + 1)
                Else
                    TmpDist = 9999
                End If
            ElseIf nextDist = 9999 And prvDist = 9999 Then
                TmpDist = 9999
            End If
            Dim TmpDist9999 As Double
            TmpDist9999 = TmpDist
            Return CSng(TmpDist9999)

        ElseIf ensNum1 >= 1 Then
            For iEnsCount1 As Integer = 1 To ensNum1
                Dim prvIndex As Integer = tmpEns2(kk - 1) + iEnsCount1 - 1

                If prcData2(prvIndex) <> 9999 Then
                    prvDist1 = prcData2(prvIndex)
                Else
                    prvDist1 = 9999
                End If
                DistData1 = ΣdisN(prvIndex)
                DistData2 = ΣdisE(prvIndex)
                If iEnsCount1 < ensNum1 Then
                    Dim nowIndex As Integer = tmpEns2(kk - 1) + iEnsCount1
                    If prcData2(prvIndex) <> 9999 Then
                        nowDist1 = prcData2(nowIndex)
                    Else
                        nowDist1 = 9999
                    End If
                    BTΔdis1 = ΣdisN(nowIndex)
                    BTΔdis2 = ΣdisE(nowIndex)
                Else
                    Dim nowDist01 As Double = prcData2(tmpEns2(kk))
                    Dim nowDist02 As Double
                    ' For a one-dimensional array, UBound(prcData2, 1) is its last index, so the
                    ' end clamp matches the two-dimensional version.
                    If tmpEns2(kk) + 1 >= UBound(prcData2, 1) Then
                        nowDist02 = prcData2(tmpEns2(kk))
                    Else
                        nowDist02 = prcData2(tmpEns2(kk) + 1)
                    End If

                    If nowDist02 <> 9999 And nowDist01 <> 9999 Then
                        nowDist1 = (nowDist02 - nowDist01) * Rate1 + nowDist01
                    Else
                        nowDist1 = 9999
                    End If
                    BTΔdis1 = Σdis_N_kk
                    BTΔdis2 = Σdis_E_kk
                End If
                ensCount1 += 1


                '2021/08/16 追加
                '============================================================================
                '数量が合わない場合に追記　9999のまま残った場合など　
                Dim prvDist As Single
                prvDist = CSng(prvDist1)
                Dim nowDist As Single
                nowDist = CSng(nowDist1)
                Dim BTΔdis3 As Single
                BTΔdis3 = CSng(System.Math.Sqrt(System.Math.Pow(BTΔdis1 - DistData1, 2) + System.Math.Pow(BTΔdis2 - DistData2, 2)))
                '============================================================================

                If prvDist <> 9999 And nowDist <> 9999 Then
                    ΣΔBT1 = ΣΔBT1 + (prvDist + nowDist) * BTΔdis3 / 2
                    sumDist1 = sumDist1 + BTΔdis3
                End If
            Next
            ensCount1 = 0

            If ΣΔBT1 = 0 Then
                If isZeroError Then
                    ΣCalcuDist = 9999
                Else
                    ΣCalcuDist = 0
                End If
            Else
                ΣCalcuDist = ΣΔBT1 / sumDist1
            End If
            Return CSng(ΣCalcuDist)
        Else
            Return CSng(ΣCalcuDist)
        End If

    End Function

    ''' <summary>
    ''' Averages prcData2(bm, ensemble, kkk) over interval kk by the same trapezoid method. Here 0
    ''' is treated like 9999, and a missing sample is replaced by the last valid value seen in this
    ''' call. If kkk is below 1, nothing is computed and the function returns the Single default 0.
    ''' </summary>
    Private Shared Function fun_calc_kyoriAveFromTriData(prcData2(,,) As Single, kk As Long, kkk As Integer, bm As Integer, tmpEns2() As Integer, Rate1 As Single, prcData As processingDataClass,
    Σdis_E_kk As Single, Σdis_N_kk As Single, Optional isZeroError As Boolean = True) As Single
        'ある水深データの距離平均データを求める関数
        'Prcs4のMAIN_PRCからコールされて地形データの平均を求める部分
        Dim shipData As mdlData.config2 = mdlData.cfg2
        Dim ΣdisN() As Single = Nothing
        Dim ΣdisE() As Single = Nothing
        Dim prvDist As Single
        Dim TmpDist As Single
        ' This is a local that starts at 0 on every call. A missing value before any valid one is
        ' therefore replaced with 0, and the nonzero test at the sum then drops that pair.
        Dim OLD_myΣdis As Double
        If kkk >= 1 Then
            If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                ΣdisN = prcData.ΣBTdis_N
                ΣdisE = prcData.ΣBTdis_E
            ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                ΣdisN = prcData.ΣGGAdis_N
                ΣdisE = prcData.ΣGGAdis_E

            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                ΣdisN = prcData.ΣInGGAdis_N
                ΣdisE = prcData.ΣInGGAdis_E
            ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                ΣdisN = prcData.ΣVTGdis_N
                ΣdisE = prcData.ΣVTGdis_E
            End If

            Dim ensNum1 As Integer
            If kk = 1 Then
                ensNum1 = tmpEns2(kk) - 1
            Else
                ensNum1 = tmpEns2(kk) - 1 - tmpEns2(kk - 1) + 1
            End If

            Dim DistData1 As Single
            Dim DistData2 As Single
            Dim BTΔdis1 As Single
            Dim BTΔdis2 As Single
            Dim prvDist1 As Double
            Dim nowDist1 As Double
            Dim ΣΔBT1 As Double
            Dim ΣCalcuDist As Double

            Dim ensCount1 As Integer
            Dim sumDist1 As Single
            '--------------------------------------------------------
            If ensNum1 <= 1 Then
                Dim nextDist As Double
                If tmpEns2(kk) <= 1 Then
                    prvDist = prcData2(bm, 0, kkk)
                Else
                    prvDist = prcData2(bm, tmpEns2(kk) - 1, kkk)
                End If

                If tmpEns2(kk - 1) = Pblc.TotalEnsNumNoAve - 1 Then
                    nextDist = prcData2(bm, tmpEns2(kk - 1), kkk)
                Else
                    nextDist = prcData2(bm, tmpEns2(kk), kkk)
                End If

                ' In the single-step case no valid value has been stored yet, so a missing or zero
                ' neighbour returns 0 rather than 9999.
                If nextDist <> 9999 And prvDist <> 9999 And ((nextDist <> 0 And prvDist <> 0)) Then
                    TmpDist = (nextDist - prvDist) * Rate1 + prvDist
                    OLD_myΣdis = TmpDist
                Else
                    TmpDist = OLD_myΣdis
                End If
                Dim TmpDist9999 As Double
                TmpDist9999 = TmpDist
                Return CSng(TmpDist9999)

            ElseIf ensNum1 >= 1 Then
                For iEnsCount1 As Integer = 1 To ensNum1
                    Dim prvIndex As Integer = tmpEns2(kk - 1) + iEnsCount1 - 1
                    '2025/02/05　変更　0のデータを'9999'と同じ扱いにする(0の時前のデータを利用する)
                    If prcData2(bm, prvIndex, kkk) <> 9999 And prcData2(bm, prvIndex, kkk) <> 0 Then
                        prvDist1 = prcData2(bm, prvIndex, kkk)
                        OLD_myΣdis = prvDist1
                    Else
                        prvDist1 = OLD_myΣdis
                    End If
                    DistData1 = ΣdisN(prvIndex)
                    DistData2 = ΣdisE(prvIndex)
                    If iEnsCount1 < ensNum1 Then
                        Dim nowIndex As Integer = tmpEns2(kk - 1) + iEnsCount1
                        ' Unlike the other averagers, the end sample is tested against its own
                        ' value here.
                        If prcData2(bm, nowIndex, kkk) <> 9999 And prcData2(bm, nowIndex, kkk) <> 0 Then
                            nowDist1 = prcData2(bm, nowIndex, kkk)
                        Else
                            nowDist1 = OLD_myΣdis
                        End If
                        BTΔdis1 = ΣdisN(nowIndex)
                        BTΔdis2 = ΣdisE(nowIndex)
                    Else
                        Dim nowDist01 As Double = prcData2(bm, tmpEns2(kk), kkk)
                        Dim nowDist02 As Double
                        ' Dimension 2 is the ensemble axis of this three-dimensional array.
                        If tmpEns2(kk) + 1 >= UBound(prcData2, 2) Then
                            nowDist02 = prcData2(bm, tmpEns2(kk), kkk)
                        Else
                            nowDist02 = prcData2(bm, tmpEns2(kk) + 1, kkk)
                        End If

                        If (nowDist02 <> 9999 And nowDist01 <> 9999) And nowDist02 <> 0 And nowDist01 <> 0 Then
                            nowDist1 = (nowDist02 - nowDist01) * Rate1 + nowDist01
                        Else
                            nowDist1 = OLD_myΣdis
                        End If
                        BTΔdis1 = Σdis_N_kk
                        BTΔdis2 = Σdis_E_kk
                    End If
                    ensCount1 += 1


                    '2021/08/16 追加
                    '============================================================================
                    '数量が合わない場合に追記　9999のまま残った場合など　
                    prvDist = CSng(prvDist1)
                    Dim nowDist As Single
                    nowDist = CSng(nowDist1)
                    Dim BTΔdis3 As Single
                    BTΔdis3 = CSng(System.Math.Sqrt(System.Math.Pow(BTΔdis1 - DistData1, 2) + System.Math.Pow(BTΔdis2 - DistData2, 2)))
                    '============================================================================


                    '2025/02/05　変更　0のデータを'9999'と同じ扱いにする
                    If prvDist <> 9999 And nowDist <> 9999 And prvDist <> 0 And nowDist <> 0 Then

                        ΣΔBT1 = ΣΔBT1 + (prvDist + nowDist) * BTΔdis3 / 2
                        sumDist1 = sumDist1 + BTΔdis3
                    End If
                Next
                ensCount1 = 0

                If ΣΔBT1 = 0 Then
                    If isZeroError Then
                        ΣCalcuDist = 9999
                    Else
                        ΣCalcuDist = 0
                    End If
                Else
                    ΣCalcuDist = ΣΔBT1 / sumDist1
                    OLD_myΣdis = ΣCalcuDist
                End If
                Return CSng(ΣCalcuDist)
            Else
                Return CSng(ΣCalcuDist)
            End If
        End If
    End Function
    ''' <summary>
    ''' Averages prcData2(bm, ensemble, kkk) between an interpolated start value kyori1 and end
    ''' value kyori2, using prcData.ΣBTdis steps as weights whatever tracking source is selected.
    ''' Returns 0 when nothing contributes; there is no 9999 result option.
    ''' </summary>
    Private Shared Function fun_calc_kyoriAveFromAbtData(prcData2(,,) As Double, kk As Long, kkk As Integer, bm As Integer, tmpEns2() As Integer, Rate1 As Single, prcData As processingDataClass,
    ΣBTdis_E_kk As Single, ΣBTdis_N_kk As Single) As Single
        'ある水深データの距離平均データを求める関数
        'Prcs4のMAIN_PRCからコールされて地形データの平均を求める部分
        Dim shipData As mdlData.config2 = mdlData.cfg2
        Dim ΣΔBT As Double 'ΣΔBT
        Dim ensNum As Integer
        Dim kyori1 As Single
        Dim kyori2 As Single
        Dim ΣBTΔdis2 As Single

        ' The start value is the first sample for kk = 1. Otherwise it is interpolated Rate1 past
        ' tmpEns2(kk-1), falling back to whichever neighbour is not 9999.
        If kk = 1 Then
            If prcData2(bm, 0, kkk) <> 9999 Then
                kyori1 = prcData2(bm, 0, kkk)
            Else
                kyori1 = 9999
            End If
        Else
            If Pblc.TotalEnsNumNoAve <= tmpEns2(kk - 1) + 1 Then
                kyori1 = prcData2(bm, tmpEns2(kk - 1), kkk)
            Else
                If prcData2(bm, tmpEns2(kk - 1) + 1, kkk) <> 9999 And prcData2(bm, tmpEns2(kk - 1), kkk) <> 9999 Then
                    kyori1 = (prcData2(bm, tmpEns2(kk - 1) + 1, kkk) - prcData2(bm, tmpEns2(kk - 1), kkk)) * Rate1 + prcData2(bm, tmpEns2(kk - 1), kkk)
                ElseIf prcData2(bm, tmpEns2(kk - 1) + 1, kkk) = 9999 And prcData2(bm, tmpEns2(kk - 1), kkk) <> 9999 Then
                    kyori1 = prcData2(bm, tmpEns2(kk - 1), kkk)
                ElseIf prcData2(bm, tmpEns2(kk - 1) + 1, kkk) <> 9999 And prcData2(bm, tmpEns2(kk - 1), kkk) = 9999 Then
                    kyori1 = prcData2(bm, tmpEns2(kk - 1) + 1, kkk)
                ElseIf prcData2(bm, tmpEns2(kk - 1) + 1, kkk) = 9999 And prcData2(bm, tmpEns2(kk - 1), kkk) = 9999 Then
                    kyori1 = 9999
                End If
            End If
        End If

            ' The end value is found the same way around tmpEns2(kk). At the last ensemble, the
            ' sample there is used unchanged.
            If Pblc.TotalEnsNumNoAve <= tmpEns2(kk) + 1 Then
                kyori2 = prcData2(bm, tmpEns2(kk), kkk)
            Else
                If prcData2(bm, tmpEns2(kk) + 1, kkk) <> 9999 And prcData2(bm, tmpEns2(kk), kkk) <> 9999 Then
                    kyori2 = (prcData2(bm, tmpEns2(kk) + 1, kkk) - prcData2(bm, tmpEns2(kk), kkk)) * Rate1 + prcData2(bm, tmpEns2(kk), kkk)
                ElseIf prcData2(bm, tmpEns2(kk) + 1, kkk) = 9999 And prcData2(bm, tmpEns2(kk), kkk) <> 9999 Then
                    kyori2 = prcData2(bm, tmpEns2(kk), kkk)
                ElseIf prcData2(bm, tmpEns2(kk) + 1, kkk) <> 9999 And prcData2(bm, tmpEns2(kk), kkk) = 9999 Then
                    kyori2 = prcData2(bm, tmpEns2(kk) + 1, kkk)
                ElseIf prcData2(bm, tmpEns2(kk) + 1, kkk) = 9999 And prcData2(bm, tmpEns2(kk), kkk) = 9999 Then
                    kyori2 = 9999
                End If
            End If

        ' Walks both boundaries inclusively. The loop exits once iEn + 1 would reach the ensemble
        ' count, so a span touching the data end loses its last segment.
        For iEn As Integer = tmpEns2(kk - 1) To tmpEns2(kk)
            ensNum += 1
            If Pblc.TotalEnsNumNoAve <= iEn + 1 Then
                Exit For
            End If
            Dim kyoriA As Single
            Dim kyoriB As Single
            Dim ΔΣdis As Single
            ' The first segment pairs the interpolated start value with the next sample and
            ' weights it by the full ΣBTdis step to the next ensemble. This branch is tested
            ' first, so it wins even when iEn is also tmpEns2(kk).
            If ensNum = 1 Then
                kyoriA = kyori1
                kyoriB = prcData2(bm, iEn + 1, kkk)
                ΔΣdis = prcData.ΣBTdis(iEn + 1) - prcData.ΣBTdis(iEn)
            ElseIf iEn = tmpEns2(kk) Then
                ' The last segment runs from sample tmpEns2(kk) to the interpolated end value. Its
                ' length is the planar distance to the caller's end position.
                kyoriA = prcData2(bm, iEn, kkk)
                kyoriB = kyori2
                ΔΣdis = Math.Sqrt(Math.Pow(ΣBTdis_E_kk - prcData.ΣBTdis_E(iEn), 2) +
                    Math.Pow(ΣBTdis_N_kk - prcData.ΣBTdis_N(iEn), 2))
            Else
                kyoriA = prcData2(bm, iEn, kkk)
                kyoriB = prcData2(bm, iEn + 1, kkk)
                ΔΣdis = prcData.ΣBTdis(iEn + 1) - prcData.ΣBTdis(iEn)
            End If
            ' Pairs containing 9999 add neither area nor length. Each area term is rounded to
            ' Single before being summed.
            If kyoriA <> 9999 And kyoriB <> 9999 Then
                ΣΔBT += CSng((kyoriA + kyoriB) * ΔΣdis / 2)
                ΣBTΔdis2 += ΔΣdis
            End If
        Next
        ensNum = 0
        ' No contribution gives 0. Otherwise the result is area divided by valid length.
        If ΣΔBT = 0 Then
            kyori1 = 0
        Else
            kyori1 = ΣΔBT / ΣBTΔdis2
        End If
        Return CSng(kyori1)

    End Function
    ''' <summary>
    ''' Counts how many steps of straight-line length R fit along the track polyline (Σdis_E,
    ''' Σdis_N). It starts at the first point and moves the start to each place where a circle of
    ''' radius R around it crosses the track. At least two points are needed, since index i + 1 is
    ''' read at i = 0. The count is returned as a boxed Integer.
    ''' </summary>
    Private Shared Function fun_calcKyoriAveEns(Σdis_E() As Single, Σdis_N() As Single, Σdis() As Single, R!)
        Dim result As Object
        Dim Distance1 As Decimal
        Dim Distance2 As Decimal
        Dim ensCount As Integer
        Dim Result_d1 As Double
        Dim Result_d2 As Double
        Dim ResultDistE As Double
        Dim ResultDistN As Double
        Dim ΔdistE1 As Double
        Dim ΔdistE2 As Double
        Dim ΔdistN1 As Double
        Dim ΔdistN2 As Double
        Dim SortEdist1 As Double
        Dim SortEdist2 As Double
        Dim SortNdist1 As Double
        Dim SortNdist2 As Double
        Dim startEdist As Double
        Dim startNdist As Double
        Dim ΔdistX As Decimal
        Dim ΔdistY As Double
        Dim ΔdistXA As Double
        Dim ΔdistYA As Single
        Dim i As Integer
        Dim ensMax1 As Integer
        Dim Σdis1 As Single
        Dim Σdis2 As Single
        Dim kouten As Boolean

        ensCount = 0
        result = 0
        Σdis2 = 0
        ResultDistE = 0
        ResultDistN = 0
        ΔdistE1 = 0
        ΔdistE2 = 0
        ΔdistN1 = 0
        ΔdistN2 = 0
        SortEdist1 = 0
        SortEdist2 = 0
        SortNdist1 = 0
        SortNdist2 = 0
        startEdist = 0
        startNdist = 0
        ΔdistY = 0
        ΔdistXA = 0
        ΔdistYA = 0
        i = 0
        ' The cumulative distance at the last point is the limit for the summed step lengths
        ' below.
        ensMax1 = UBound(Σdis_E, 1)
        Σdis1 = Σdis(ensMax1)
        ΔdistX = 0
        ΔdistY = 0.0#

        While i <= ensMax1
            ' At i = 0 the segment is point 0→1; otherwise it is point i-1→i. Both ends are
            ' measured from the current start.
            If i = 0 Then
                If ensCount = 0 Then
                    startEdist = Σdis_E(i)
                    startNdist = Σdis_N(i)
                End If
                ΔdistE1 = Σdis_E(i) - startEdist
                ΔdistN1 = Σdis_N(i) - startNdist
                ΔdistE2 = Σdis_E(i + 1) - startEdist
                ΔdistN2 = Σdis_N(i + 1) - startNdist
                SortEdist1 = Σdis_E(i)
                SortEdist2 = Σdis_E(i + 1)
                SortNdist1 = Σdis_N(i)
                SortNdist2 = Σdis_N(i + 1)

            Else
                ΔdistE1 = Σdis_E(i - 1) - startEdist
                ΔdistN1 = Σdis_N(i - 1) - startNdist
                ΔdistE2 = Σdis_E(i) - startEdist
                ΔdistN2 = Σdis_N(i) - startNdist
                SortEdist1 = Σdis_E(i - 1)
                SortEdist2 = Σdis_E(i)
                SortNdist1 = Σdis_N(i - 1)
                SortNdist2 = Σdis_N(i)
            End If
            Distance1 = CDec(Math.Sqrt(Math.Pow(ΔdistE1, 2) + Math.Pow(ΔdistN1, 2)))
            Distance2 = CDec(Math.Sqrt(Math.Pow(ΔdistE2, 2) + Math.Pow(ΔdistN2, 2)))
            ' The segment is flagged as crossing when both ends are at least R away but their east
            ' coordinates lie on opposite sides of the start. Only the east coordinate is
            ' compared.
            If Distance1 >= R And Distance2 >= R Then
                If SortEdist1 >= startEdist And SortEdist2 <= startEdist Or SortEdist1 <= startEdist And SortEdist2 >= startEdist Then
                    kouten = True
                Else
                    kouten = False
                End If
            Else
                kouten = False
            End If

            ' A step is taken when the segment runs from inside the circle to outside it, or when
            ' it is flagged above. The shared extraNumBTave is reset to 0 at every step.
            If (Distance1 < R And Distance2 > R) Or kouten Then
                extraNumBTave = 0
                ensCount += 1
                Result_d1 = startEdist
                Result_d2 = startNdist
                ΔdistXA = R
                ' Argument order matches calcKouten's (Xs, Xe, Ys, Ye). The new start is the
                ' crossing point on the far side of the circle.
                Call calcKouten(Result_d1, Result_d2, ΔdistXA, SortEdist1, SortEdist2, SortNdist1, SortNdist2, ResultDistE, ResultDistN)

                ΔdistX = CDec(Format(Math.Sqrt(Math.Pow(ResultDistE - startEdist, 2) + Math.Pow(ResultDistN - startNdist, 2)), "0.00000"))
                startEdist = ResultDistE
                startNdist = ResultDistN
                ' With the increment below, the same segment is examined again from the new start,
                ' so a long segment can produce several steps. For example, a 25-long segment with
                ' R = 10 yields two steps on it.
                i = i - 1
                ΔdistYA = ΔdistYA + Math.Sqrt(Math.Pow(startEdist - Result_d1, 2) + Math.Pow(startNdist - Result_d2, 2))
                If ΔdistYA > Σdis1 Then
                    Exit While
                End If


            ElseIf Distance1 > R And Distance2 > R Then
                ' With the increment below, i drops by one, so the previous segment is examined
                ' next.
                i = i - 2
            End If

            i = i + 1
        End While
        ' The returned Object holds the number of steps taken.
        result = ensCount
        Return result

    End Function

    ''' <summary>
    ''' Intersects the circle centred at (Xc, Yc) with radius myR with the line through (Xs, Ys) and
    ''' (Xe, Ye). It returns the intersection nearer (Xe, Ye), that is, the one further along the
    ''' segment direction.
    ''' </summary>
    Private Shared Sub calcKouten(Xc As Double, Yc As Double, myR As Double, Xs As Double,
    Xe As Double, Ys As Double, Ye As Double, ByRef result_X1 As Double, ByRef result_Y1 As Double)
        Dim A As Double = 0.0#
        Dim B As Double = 0.0#
        Dim c As Double = 0.0#
        Dim cosR As Double = 0.0#
        Dim sinR As Double = 0.0#
        Dim x As Double = 0.0#
        Dim y As Double = 0.0#
        Dim t As Double = 0.0#
        Dim Xp As Double = 0.0#
        Dim Yp As Double = 0.0#
        Dim L As Double = 0.0#
        Dim aX1 As Double = 0.0#
        Dim aY1 As Double = 0.0#
        Dim aX2 As Double = 0.0#
        Dim aY2 As Double = 0.0#
        Dim L1 As Double = 0.0#
        Dim L2 As Double = 0.0#
        result_X1 = 0.0#
        result_Y1 = 0.0#
        ' The line is written as A·x + B·y + c = 0, with (A, B) perpendicular to the segment.
        A = Ye - Ys
        B = Xs - Xe
        c = -(A * Xs + B * Ys)
        L = Math.Sqrt(Math.Pow(Xe - Xs, 2) + Math.Pow(Ye - Ys, 2))
        ' (cosR, sinR) is the unit direction from start to end. If the two points coincide, L is 0
        ' and both become NaN or infinity.
        cosR = (Xe - Xs) / L
        sinR = (Ye - Ys) / L
        ' (x, y) is the unit normal, the direction rotated by 90 degrees. The denominator below
        ' then equals -L.
        x = -sinR
        y = cosR
        ' t is the signed distance from the centre to the line along the normal.
        t = -(A * Xc + B * Yc + c) / (A * x + B * y)
        ' (Xp, Yp) is the foot of the perpendicular from the centre onto the line.
        Xp = Xc + t * x
        Yp = Yc + t * y
        ' Half-chord length. If the line misses the circle (|t| > myR), Math.Sqrt returns NaN and
        ' so do both candidates.
        L1 = Math.Sqrt(Math.Pow(myR, 2) - Math.Pow(t, 2))
        ' The candidates are paired as (aX1, aY2) and (aX2, aY1): the foot point plus or minus the
        ' half-chord along the direction. For centre (0,0), myR = 5 and segment (0,3)→(10,3): t =
        ' 3, foot = (0,3), half-chord = 4, so the candidates are (4,3) and (-4,3).
        aX1 = Xp + L1 * cosR
        aY2 = Yp + L1 * sinR
        aX2 = Xp - L1 * cosR
        aY1 = Yp - L1 * sinR
        L1 = Math.Sqrt(Math.Pow(Xe - aX1, 2) + Math.Pow(Ye - aY2, 2))
        L2 = Math.Sqrt(Math.Pow(Xe - aX2, 2) + Math.Pow(Ye - aY1, 2))
        ' The candidate closer to the end point wins, (4,3) in that example. If the distances are
        ' equal, or either is NaN, neither branch runs and the result stays (0, 0).
        If L1 < L2 Then
            result_X1 = aX1
            result_Y1 = aY2
        ElseIf L1 > L2 Then
            result_X1 = aX2
            result_Y1 = aY1
        End If

    End Sub
End Class
