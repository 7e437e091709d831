' Fits least-squares curves and computes cross-section discharge totals from gridded cell values.
' The fitting subs take parallel X and Y arrays and return their coefficients through ByRef
' arguments; none of them touch module state except that some read form check boxes and
' leastSquaresQuadro2 reads NegativeValueCut. calcDischargeCell and calcDischargeCell_28 read
' shared arrays (waterFlux2, myCellDepth2, ΣDistance2, BottomData) and write the shared ΣQ_
' totals, TotalQ and the deltaQ arrays, so ReEnsNum, addLeftEns, addRightEns and those arrays must
' be filled before either is called. Each call resets the shared totals before summing.
Imports System.Math

Partial Module _mdlCalcDischarge

    ''' <summary>
    ''' Builds raw sums of X, Y, XX, YY and XY over the accepted samples, then takes slope = Sxy/Sxx
    ''' and intercept = (ΣY − slope·ΣX)/n, where Sxy = ΣXY − ΣX·ΣY/n and Sxx = ΣXX − ΣX²/n. For
    ''' example, points (1,2),(2,4),(3,6) give n=3, ΣX=6, ΣY=12, ΣXY=28, ΣXX=14, so slope =
    ''' (28−24)/(14−12) = 2 and intercept = (12−12)/3 = 0.
    ''' </summary>
    Public Sub leastSquaresLinearRUS(ByVal DataNum As Long, ByVal plot_DepthX() As Single,
                                     ByVal plot_dataY() As Single, ByRef slope As Single, ByRef intercept As Single,
                                     ByRef myCorreration As Single)
        '最小二乗法による回帰直線の傾きと切片を求める      

        Dim sumX, sumY, sumXY, sumXX, sumYY As Double

        Dim TotalNum As Integer
        Dim upper, lower, Ssample As Single

        TotalNum = 0

        ' The main form's text-mode check box picks the sampling rule: text mode reads from index
        ' 1 up to UBound and ignores DataNum, while the other mode reads indices 0 to DataNum−1.
        If My.Forms._MainForm.CheckBox_TextModeSelect.Checked = True Then

            ' In text mode a Y of zero is skipped and is not counted in TotalNum.
            For J = 1 To UBound(plot_dataY)

                If plot_dataY(J) <> 0 Then
                    sumX += (plot_DepthX(J))
                    sumY += (plot_dataY(J))
                    sumXX += (plot_DepthX(J) ^ 2)
                    sumYY += (plot_dataY(J) ^ 2)
                    sumXY += (plot_DepthX(J) * plot_dataY(J))
                    TotalNum += 1
                End If

                ' Text mode stops after the first three accepted samples, so any later points
                ' never enter the fit.
                If TotalNum >= 3 Then
                    Exit For
                End If

            Next J

        Else
            ' Outside text mode, the sample test is Y ≠ 9999 rather than Y ≠ 0, so zero values are
            ' included here.
            For J = 0 To DataNum - 1

                If plot_dataY(J) <> 9999 Then
                    sumX += (plot_DepthX(J))
                    sumY += (plot_dataY(J))
                    sumXX += (plot_DepthX(J) ^ 2)
                    sumYY += (plot_dataY(J) ^ 2)
                    sumXY += (plot_DepthX(J) * plot_dataY(J))
                    TotalNum += 1
                End If

            Next J
        End If

        ' These "BAR" variables hold the raw sums, not means; the formulas below divide by
        ' TotalNum where a mean is needed.
        Dim sumXBAR, sumYBAR, sumXYBAR, sumXXBAR, sumYYbar As Double

        sumXBAR = sumX
        sumYBAR = sumY
        sumXXBAR = sumXX
        sumYYbar = sumYY
        sumXYBAR = sumXY

        '------------------------------------------------

        'y=ax+b 

        '傾きを計算

        slope = CSng((sumXYBAR - sumXBAR * sumYBAR / TotalNum) / (sumXXBAR - sumXBAR * sumXBAR / TotalNum))

        '切片を計算
        intercept = CSng((sumYBAR - slope * sumXBAR) / TotalNum)

        '無効な変換
        If Double.IsNaN(slope) = True Then
            ' A slope of 0/0, for example when no sample was accepted and TotalNum is zero, comes
            ' out NaN and is replaced by zero here; the intercept gets the same treatment below.
            slope = CSng(0)
        End If

        If Double.IsNaN(intercept) = True Then
            intercept = CSng(0)
        End If

        '------------------------------------------------------------------------------------------------------------'


        '相関係数を求める

        upper = CSng(sumXXBAR - sumXBAR * sumXBAR / TotalNum)
        ' upper holds the spread of X and lower the spread of Y, both as sum of squares minus
        ' squared sum over n.
        lower = CSng(sumYYbar - sumYBAR * sumYBAR / TotalNum)
        Ssample = CSng(sumXYBAR - sumXBAR * sumYBAR / TotalNum)

        ' The correlation is |Sxy| / (√Sxx·√Syy), so the sign is dropped and the value lies
        ' between 0 and 1; for the points (1,2),(2,4),(3,6), Sxy=4, Sxx=2 and Syy=56−48=8, giving
        ' 4/√16 = 1.
        myCorreration = CSng(Math.Abs(Ssample / (Math.Sqrt(upper) * Math.Sqrt(lower))))

    End Sub

    ''' <summary>
    ''' Fits y = aa·x² + bb·x + cc over indices 1 to DataNum with no sample skipped, by solving the
    ''' two normal equations for aa and bb from centred moments and then placing cc through the
    ''' means.
    ''' </summary>
    Public Sub leastSquaresQuadro(ByVal DataNum As Long, ByVal plot_DepthX() As Single,
                                  ByVal plot_dataY() As Single, ByRef aa As Double, ByRef bb As Double,
                                  ByRef cc As Double)
        '最小二乗法による回帰直線の傾きと切片を求める      

        Dim sumX, sumY, sumXY, sumXX As Double
        Dim sumX3, sumX4, sumX2Y, sumXX2 As Double
        ' DataNum arrives as Long and is narrowed to Integer for the loop bound and the divisions.
        Dim myJissuu As Integer = DataNum

        sumX = 0
        sumY = 0
        sumXY = 0
        sumXX = 0


        sumX3 = 0
        sumX4 = 0
        sumX2Y = 0
        sumXX2 = 0


        aa = 0
        bb = 0
        cc = 0

        For J = 1 To myJissuu
            sumX += plot_DepthX(J)
            sumY += plot_dataY(J)
            sumXX += plot_DepthX(J) ^ 2
            sumXX2 += plot_DepthX(J) ^ 2

            sumXY += plot_DepthX(J) * plot_dataY(J)

            sumX3 += plot_DepthX(J) * plot_DepthX(J) ^ 2

            sumX4 += (plot_DepthX(J) ^ 2) ^ 2

            sumX2Y += (plot_DepthX(J) ^ 2) * plot_dataY(J)
        Next J

        '平均値
        Dim XaveR, YaveR, Yave2R As Double

        ' The means are population means over all DataNum samples; Yave2R below is the mean of x
        ' squared, taken from sumXX2, which holds the same sum as sumXX.
        XaveR = sumX / myJissuu
        YaveR = sumY / myJissuu

        Yave2R = sumXX2 / myJissuu

        Dim Sxx, Sxy, Sxx2, Sx2x2, Sx2y As Double

        ' Sxx is the variance of x, Sxy the covariance of x and y, Sxx2 the covariance of x and
        ' x², Sx2x2 the variance of x², and Sx2y the covariance of x² and y.
        Sxx = sumXX / myJissuu - Math.Pow(XaveR, 2)
        Sxy = sumXY / myJissuu - XaveR * YaveR
        Sxx2 = sumX3 / myJissuu - XaveR * Yave2R
        Sx2x2 = sumX4 / myJissuu - Yave2R * Yave2R
        Sx2y = sumX2Y / myJissuu - Yave2R * YaveR


        '回帰係数の計算
        aa = (Sx2y * Sxx - Sxy * Sxx2) / (Sxx * Sx2x2 - Sxx2 ^ 2)
        ' aa and bb come from Cramer's rule on the 2×2 system built from these moments. For x =
        ' 1,2,3 and y = 1,4,9: Sxx=2/3, Sxy=Sxx2=8/3, Sx2x2=Sx2y=98/9, which yields aa=1, bb=0 and
        ' cc = 14/3 − 0 − 14/3 = 0.
        bb = (Sxy * Sx2x2 - Sx2y * Sxx2) / (Sxx * Sx2x2 - Sxx2 ^ 2)
        cc = YaveR - bb * XaveR - aa * Yave2R


    End Sub

    ''' <summary>
    ''' Fits a parabola whose vertex is fixed at x = alfa, y = aa·(x² − 2·alfa·x) + cc. With u = x²
    ''' − 2·alfa·x this becomes an ordinary linear fit of y on u, and the sums below are expanded
    ''' forms of Σu, Σu², Σuy.
    ''' </summary>
    Public Sub leastSquaresQuad_Alfa(ByVal DataNum As Long, ByVal plot_DepthX() As Single,
                                     ByVal plot_dataY() As Single, ByVal alfa As Single, ByRef aa As Double,
                                     ByRef bb As Double, ByRef cc As Double)
        '最小二乗法による回帰直線の傾きと切片を求める      
        Dim sumX, sumY, sumXY, sumXX As Double
        Dim sumX3, sumX4, sumX2Y As Double

        sumX = 0
        sumY = 0
        sumXY = 0
        sumXX = 0

        sumX3 = 0
        sumX4 = 0
        sumX2Y = 0

        aa = 0
        bb = 0
        cc = 0

        Dim myJissuu As Integer = DataNum

        '-----左右岸データを求める---------'
        Dim mySummed As Integer = 0
        ' Reads indices 1 to DataNum; mySummed becomes the n of the fit.
        For J = 1 To myJissuu
            ' Zero samples are left out of the sums and of the count used below.
            If plot_dataY(J) <> 0 Then
                mySummed += 1
                sumX += plot_DepthX(J)
                sumXX += plot_DepthX(J) ^ 2
                sumX3 += plot_DepthX(J) ^ 3
                sumX4 += plot_DepthX(J) ^ 4

                sumY += plot_dataY(J)
                sumXY += plot_DepthX(J) * plot_dataY(J)
                sumX2Y += (plot_DepthX(J) ^ 2) * plot_dataY(J)
            End If
        Next J

        '回帰係数の計算

        aa = (mySummed * (sumX2Y - 2 * alfa * sumXY) - (sumY *
                                                        (sumXX - 2 * alfa * sumX))) /
             (mySummed * (sumX4 - 4 * alfa * sumX3 + 4 * alfa ^ 2 * sumXX) -
              (sumXX - 2 * alfa * sumX) ^ 2)

        ' bb is not fitted on its own; it is tied to aa so that the derivative 2·aa·x + bb is zero
        ' at x = alfa.
        bb = -2 * alfa * aa

        ' cc = (Σy − aa·Σu)/n. Example with alfa=1 and points (0,2),(1,1),(2,2): u = 0,−1,0,
        ' Σu=−1, Σu²=1, Σuy=−1, Σy=5, so aa = (3·(−1) − (−1)·5)/(3−1) = 1, cc = (5+1)/3 = 2 and bb
        ' = −2, giving y = x² − 2x + 2.
        cc = (sumY - aa * (sumXX - 2 * alfa * sumX)) / mySummed

        ' When no nonzero sample exists, n and every sum are zero and aa is 0/0, so all three
        ' coefficients are reset to zero.
        If Double.IsNaN(aa) Then
            aa = 0
            bb = 0
            cc = 0
        End If
    End Sub

    ''' <summary>
    ''' Same vertex-at-alfa parabola as leastSquaresQuad_Alfa, but fitted through the origin with cc
    ''' fixed at zero, so aa = Σuy/Σu² with u = x² − 2·alfa·x.
    ''' </summary>
    Public Sub leastSquaresQuad_Genten(ByVal DataNum As Long, ByVal plot_DepthX() As Single,
                                       ByVal plot_dataY() As Single, ByVal alfa As Single, ByRef aa As Double,
                                       ByRef bb As Double, ByRef cc As Double)
        '最小二乗法による回帰直線の傾きと切片を求める      
        Dim sumX, sumY, sumXY, sumXX As Double
        Dim sumX3, sumX4, sumX2Y As Double

        sumX = 0
        sumY = 0
        sumXY = 0
        sumXX = 0

        sumX3 = 0
        sumX4 = 0
        sumX2Y = 0

        aa = 0
        bb = 0
        cc = 0

        Dim myJissuu As Integer = DataNum

        '-----左右岸データを求める---------'
        For J = 1 To myJissuu
            ' Zero Y samples are skipped; a sample with u = 0 adds nothing to either sum.
            If plot_dataY(J) <> 0 Then
                sumX += plot_DepthX(J)
                sumXX += plot_DepthX(J) ^ 2
                sumX3 += plot_DepthX(J) ^ 3
                sumX4 += plot_DepthX(J) ^ 4

                sumY += plot_dataY(J)
                sumXY += plot_DepthX(J) * plot_dataY(J)
                sumX2Y += (plot_DepthX(J) ^ 2) * plot_dataY(J)
            End If
        Next J

        '回帰係数の計算
        aa = (sumX2Y - 2 * alfa * sumXY) / (sumX4 - 4 * alfa * sumX3 + 4 * alfa ^ 2 * sumXX)
        ' Example with alfa=1 and the single point (3,6): u=3, Σuy=18, Σu²=9, so aa=2, bb=−4 and y
        ' = 2x² − 4x passes through (3,6).
        bb = -2 * alfa * aa
        cc = 0.0

        ' An empty sample set gives 0/0 for aa; all three outputs then fall back to zero.
        If Double.IsNaN(aa) Then
            aa = 0
            bb = 0
            cc = 0
        End If

    End Sub


    ''' <summary>
    ''' Fits y = aa·x² through the origin with no linear or constant term, so aa = Σx²y/Σx⁴, using
    ''' 0-based indices 0 to DataNum−1. For x = 1,2 and y = 3,12: Σx²y = 3+48 = 51 and Σx⁴ = 17, so
    ''' aa = 3.
    ''' </summary>
    Public Sub leastSquaresQuadro2(ByVal DataNum As Long, ByVal plot_DataX() As Single,
                                   ByVal plot_DepthY() As Single, ByRef aa As Single, ByRef Nega As Boolean)

        '最小二乗法による回帰直線の傾きと切片を求める      
        Dim sumX4, sumX2Y As Double


        sumX4 = 0.0
        sumX2Y = 0.0
        aa = 0.0
        Dim Rate As Single = 0.0

        ' Samples whose X equals 9999 are skipped; Rate sums the accepted X values and is used
        ' only for the sign test below.
        For J = 0 To DataNum - 1
            If plot_DataX(J) <> 9999 Then

                sumX4 += CDbl(plot_DataX(J)) ^ 4
                sumX2Y += CDbl(plot_DataX(J)) ^ 2 * CDbl(plot_DepthY(J))
                Rate += plot_DataX(J)

            End If
        Next

        ' Either sum being zero leaves aa at zero rather than dividing.
        If sumX2Y = 0 Or sumX4 = 0 Then
            aa = CSng(0.0)

        Else
            aa = CSng(sumX2Y / sumX4)

        End If

        ' Nega is set True only when the accepted X values sum to a negative number and the module
        ' flag NegativeValueCut is False.
        If Rate < 0 Then
            If NegativeValueCut = True Then
                Nega = False
            Else
                Nega = True
            End If
        Else
            Nega = False
        End If

    End Sub
    ''' <summary>
    ''' Fits y = slope·ln(x) + intercept over indices 1 to PLOT_COUNT. For example, x = 1 and e with
    ''' y = 2 and 5 gives ln x = 0 and 1, so slope = 3 and intercept = 2.
    ''' </summary>
    Public Sub leastSquaresLN(ByVal PLOT_COUNT As Long, ByVal plot_DepthX() As Single,
                              ByVal plot_dataY() As Single, ByRef slope As Double, ByRef intercept As Double)
        '最小二乗法による回帰直線の傾きと切片を求める      
        Dim PlotLogX(PLOT_COUNT) As Double
        ' ZeroCount counts the samples skipped for Y = 9999, and PLOT_COUNT − ZeroCount is the n
        ' of the fit.
        Dim sumX, sumY, sumXY, sumXX, sumYY As Double, ZeroCount As Integer

        ' The logarithm is taken for every index before filtering; Math.Log returns negative
        ' infinity for zero and NaN for a negative value, and such a value enters the sums
        ' whenever its paired Y is accepted.
        For J = 1 To PLOT_COUNT
            PlotLogX(J) = Math.Log(plot_DepthX(J))
        Next J

        ZeroCount = 0

        If My.Forms._MainForm.CheckBox_TextModeSelect.Checked = True Then

            ' In either check box setting, a sample is accepted when its Y is not 9999 and is
            ' otherwise counted in ZeroCount.
            For J = 1 To PLOT_COUNT
                If plot_dataY(J) <> 9999 Then
                    sumX = sumX + PlotLogX(J)
                    sumY = sumY + plot_dataY(J)
                    sumXX = sumXX + PlotLogX(J) ^ 2
                    sumYY = sumYY + plot_dataY(J) ^ 2
                    sumXY = sumXY + PlotLogX(J) * plot_dataY(J)
                Else
                    ZeroCount = ZeroCount + 1
                End If
            Next J

        Else

            For J = 1 To PLOT_COUNT
                If plot_dataY(J) <> 9999 Then
                    sumX = sumX + PlotLogX(J)
                    sumY = sumY + plot_dataY(J)
                    sumXX = sumXX + PlotLogX(J) ^ 2
                    sumYY = sumYY + plot_dataY(J) ^ 2
                    sumXY = sumXY + PlotLogX(J) * plot_dataY(J)
                Else
                    ZeroCount = ZeroCount + 1
                End If
            Next J

        End If


        '回帰係数の計算
        '------------------------------------------

        Dim X_bar, Y_bar, XX_bar, XY_bar As Double


        ' As in leastSquaresLinearRUS, the "_bar" names hold raw sums, and the slope and intercept
        ' formulas divide by the accepted count themselves.
        X_bar = sumX
        Y_bar = sumY
        XX_bar = sumXX
        XY_bar = sumXY


        '傾きを計算
        slope = CDbl((XY_bar - X_bar * Y_bar / (PLOT_COUNT - ZeroCount)) / (XX_bar - X_bar * X_bar / (PLOT_COUNT - ZeroCount)))

        '切片を計算
        intercept = CDbl((Y_bar - slope * X_bar) / (PLOT_COUNT - ZeroCount))

        ' With every sample skipped the count is zero and both results are 0/0; NaN results become
        ' zero here.
        If Double.IsNaN(slope) = True Then
            slope = 0
        End If

        If Double.IsNaN(intercept) = True Then
            intercept = 0
        End If

    End Sub

    ''' <summary>
    ''' Sums discharge over the measured ensembles between the added left and right edge ensembles.
    ''' For each ensemble it adds the top rows, then the rows down to the bottom, and records the
    ''' per-ensemble increments in the deltaQ arrays; afterwards it adds the edge ensembles and
    ''' writes the formatted totals.
    ''' </summary>
    Public Sub calcDischargeCell()
        ' With N = ReEnsNum − addLeftEns − addRightEns, deltaQ0 gets N slots and deltaQ1 and
        ' deltaQ2 get N−1 each; for example ReEnsNum=10 with two added ensembles on each side
        ' gives N=6, deltaQ0(0..5) and deltaQ1/deltaQ2(0..4).
        ReDim deltaQ0(ReEnsNum - addLeftEns - addRightEns - 1)
        ReDim deltaQ1(ReEnsNum - addLeftEns - addRightEns - 2)
        ReDim deltaQ2(ReEnsNum - addLeftEns - addRightEns - 2)

        Dim myBottom As Single
        Dim myCellNum As Integer
        Dim myWidth As Single
        Dim myHeight As Single

        Dim mysokudoVal As Single
        Dim myBottomFlux As Single
        Dim myBottomOnMyCell As Single

        Dim mysokudoAve As Single
        Dim Total As Object()

        ' Total(L) keeps the running grand total after ensemble L, so that deltaQ0 can be taken as
        ' a difference.
        ReDim Total(ReEnsNum - addLeftEns - addRightEns)
        ΣQ_surface = 0
        ΣQ_jissoku = 0
        ΣQ_bottom = 0

        ΣQ_plus = 0
        ΣQ_mainus = 0
        ΣQ_Left = 0

        ΣQ_Right = 0
        ' The ΣQ_ accumulators and TotalQ are shared state; they are reset here so that repeated
        ' calls do not add onto earlier results.
        TotalQ = 0


        ' L counts processed ensembles from 0, and K and M are the next write positions in deltaQ1
        ' and deltaQ2.
        Dim K As Integer = 0
        Dim L As Integer = 0
        Dim M As Integer = 0

        ' myCellNum2 is the number of leading rows that every ensemble adds to ΣQ_surface without
        ' any bottom test.
        Dim myCellNum2 As Integer
        If TextMode = True Then
            myCellNum2 = addcellForTextdata
        Else
            myCellNum2 = addCEll
        End If

        ' Ensemble i uses the segment width ΣDistance2(i+1) − ΣDistance2(i) and row i+1 of
        ' waterFlux2, so both arrays need an index one past the last ensemble.
        For i = addLeftEns To ReEnsNum - addRightEns - 1

            ' Each top-row cell contributes value/100 × width × cell height; for a value of 50, a
            ' width of 2 and a height of 0.5, that is 0.5 × 2 × 0.5 = 0.5.
            For J = 1 To myCellNum2
                '--水面から底面のトランセクト--
                myWidth = ΣDistance2(i + 1) - ΣDistance2(i)
                myHeight = (myCellDepth2(J, 2) - myCellDepth2(J, 1))

                mysokudoVal = 0.0

                ' A value of 9999 contributes nothing.
                If waterFlux2(i + 1, J, 1) <> 9999 Then
                    mysokudoVal = (waterFlux2(i + 1, J, 1) / 100) * myWidth * myHeight
                Else
                    mysokudoVal = 0
                End If

                ' Positive and negative cell contributions are also tallied separately in ΣQ_plus
                ' and ΣQ_mainus; a zero goes to neither.
                If mysokudoVal > 0 Then
                    ΣQ_plus = ΣQ_plus + mysokudoVal
                ElseIf mysokudoVal < 0 Then
                    ΣQ_mainus = ΣQ_mainus + mysokudoVal
                End If

                ΣQ_surface = ΣQ_surface + mysokudoVal
            Next J
            '--底部

            myBottomOnMyCell = CSng(BottomData(i, 1))

            ' The bottom comes from column 1 of BottomData divided by 100; a zero stays zero
            ' either way.
            If myBottomOnMyCell = 0 Then
                myBottomOnMyCell = 0
            Else
                myBottomOnMyCell = myBottomOnMyCell / 100
            End If

            ' The number of rows below the top rows is ceiling((bottom − topDepth)/myCellSize);
            ' for bottom 3.2, topDepth 0.5 and size 0.5 that is ceiling(5.4) = 6, so k2 runs from
            ' myCellNum2+1 to myCellNum2+6.
            myCellNum = CInt(Math.Ceiling((myBottomOnMyCell - topDepth) / myCellSize))
            For k2 = myCellNum2 + 1 To myCellNum + myCellNum2
                ' This stops the scan before k2 reaches the length of the second dimension of
                ' waterFlux2, which keeps the index in range.
                If waterFlux2.GetLength(1) <= k2 Then
                    Exit For
                End If


                ' Element 0 of a cell marks it as "real". Real cells add to ΣQ_jissoku; other
                ' cells add to ΣQ_bottom only when the complement check box on cfgDischarge is
                ' checked, and are skipped otherwise.
                If waterFlux2(i + 1, k2, 0) = "real" Then
                    ' A cell lying wholly above the bottom uses its full height; the cell holding
                    ' the bottom uses bottom minus the cell top, for example 2.8 − 2.5 = 0.3.
                    If myBottomOnMyCell > myCellDepth2(k2, 2) Then
                        myWidth = ΣDistance2(i + 1) - ΣDistance2(i)
                        myHeight = myCellDepth2(k2, 2) - myCellDepth2(k2, 1)
                    Else
                        myWidth = ΣDistance2(i + 1) - ΣDistance2(i)
                        myHeight = (myBottomOnMyCell - myCellDepth2(k2, 1))

                        ' A bottom above the cell top would give a negative height, so it is
                        ' clamped to zero here.
                        If myHeight < 0 Then
                            myHeight = 0
                        End If
                    End If

                    mysokudoAve = 0.0

                    If waterFlux2(i + 1, k2, 1) <> 9999 Then
                        mysokudoAve = (waterFlux2(i + 1, k2, 1) / 100) * myWidth * myHeight
                    Else
                        mysokudoAve = 0
                    End If

                    If mysokudoAve > 0 Then
                        ΣQ_plus = ΣQ_plus + mysokudoAve
                    ElseIf mysokudoAve < 0 Then
                        ΣQ_mainus = ΣQ_mainus + mysokudoAve
                    End If
                    ΣQ_jissoku = ΣQ_jissoku + mysokudoAve

                Else
                    ' In this branch the stored value is used as it is, and the partial height is
                    ' not clamped.
                    If My.Forms.cfgDischarge.CheckBox_NonMesureBottomComplement.Checked = True Then

                        If myBottomOnMyCell > myCellDepth2(k2, 2) Then
                            myWidth = ΣDistance2(i + 1) - ΣDistance2(i)
                            myHeight = myCellDepth2(k2, 2) - myCellDepth2(k2, 1)
                            mysokudoAve = (waterFlux2(i + 1, k2, 1) / 100) *
                                          myWidth * myHeight

                            If mysokudoAve > 0 Then
                                ΣQ_plus = ΣQ_plus + mysokudoAve
                            ElseIf mysokudoAve < 0 Then
                                ΣQ_mainus = ΣQ_mainus + mysokudoAve
                            End If
                            ΣQ_bottom = ΣQ_bottom + mysokudoAve
                        Else
                            myWidth = ΣDistance2(i + 1) - ΣDistance2(i)

                            myHeight = myBottomOnMyCell - myCellDepth2(k2, 1)

                            Dim mysokudodeltaH As Single
                            mysokudodeltaH = myHeight * myWidth


                            mysokudoAve = (waterFlux2(i + 1, k2, 1) / 100) * (mysokudodeltaH)

                            If mysokudoAve > 0 Then
                                ΣQ_plus = ΣQ_plus + mysokudoAve
                            ElseIf mysokudoAve < 0 Then
                                ΣQ_mainus = ΣQ_mainus + mysokudoAve
                            End If

                            ΣQ_bottom = ΣQ_bottom + mysokudoAve
                        End If
                    End If
                End If

            Next k2

            ' Total(L) is the cumulative sum of the three running totals after this ensemble.
            Total(L) = ΣQ_jissoku + ΣQ_surface + ΣQ_bottom


            ' deltaQ0(L) is this ensemble's own contribution; for running totals 1.2 and then 2.0,
            ' deltaQ0(1) = 0.8.
            If L = 0 Then
                deltaQ0(L) = CSng(ΣQ_jissoku + ΣQ_surface + ΣQ_bottom)
            Else
                deltaQ0(L) = CSng(ΣQ_jissoku + ΣQ_surface + ΣQ_bottom - Total(L - 1))
            End If

            ' L runs from 0 to N−1, so deltaQ1 receives the increments of every ensemble except
            ' the last.
            If L >= 0 And L <= ReEnsNum - addLeftEns - addRightEns - 2 Then
                deltaQ1(K) = CSng(deltaQ0(L))
                K = K + 1
            End If

            ' deltaQ2 receives the increments of every ensemble except the first, so deltaQ1(k)
            ' and deltaQ2(k) are neighbouring ensembles.
            If L >= 1 And L <= ReEnsNum - addLeftEns - addRightEns - 1 Then
                deltaQ2(M) = CSng(deltaQ0(L))
                M = M + 1
            End If

            L = L + 1
        Next i

        '-----------------------------------
        'Left

        If addLeftEns > 1 Then
            ' The left edge is added only when there are at least two added left ensembles; the
            ' result goes to ΣQ_Left and not into ΣQ_plus or ΣQ_mainus.
            Dim mysokudoAveLeft As Object
            Dim sendRange As Single
            For I = 0 To addLeftEns - 1

                myBottom = CSng(BottomData(I, 1))

                If myBottom = 0 Then
                    myBottom = 0
                Else
                    myBottom = myBottom / 100
                End If

                ' sendRange is the bottom depth of the last row of myCellDepth, and it caps the
                ' row count at sendRange/myCellSize.
                sendRange = myCellDepth(UBound(myCellDepth), 2)
                ' Rows are counted from the bottom of the first cell; for bottom 2.0, first-cell
                ' bottom 0.5 and size 0.5 this gives ceiling(3) = 3 rows.
                myCellNum = CInt(Math.Ceiling((myBottom - myCellDepth2(1, 2)) / myCellSize))

                If myCellNum > (sendRange / myCellSize) Then
                    myCellNum = CInt(sendRange / myCellSize)
                End If

                For J = 1 To myCellNum
                    myWidth = ΣDistance2(I + 1) - ΣDistance2(I)

                    ' Full cell height above the bottom, and bottom minus cell top for the cell
                    ' holding it, with no clamp.
                    If myBottom > myCellDepth2(J, 2) Then
                        myHeight = (myCellDepth2(J, 2) - myCellDepth2(J, 1))
                    Else
                        myHeight = myBottom - myCellDepth2(J, 1)
                    End If

                    myBottomFlux = myHeight * myWidth           '底部
                    ' Values equal to 9999 are left out of ΣQ_Left.
                    If waterFlux2(I, J, 1) <> 9999 Then
                        mysokudoAveLeft = (waterFlux2(I, J, 1) / 100) * (myBottomFlux)
                        ΣQ_Left = ΣQ_Left + mysokudoAveLeft
                    End If
                Next J
            Next I
        End If
        '-----------------------------------
        'Right

        If addRightEns > 1 Then
            Dim mysokudoAveRight As Object
            For I = ReEnsNum - addRightEns + 1 To ReEnsNum
                myBottom = CSng(BottomData(I, 1))

                If myBottom = 0 Then
                    myBottom = 0
                Else
                    myBottom = myBottom / 100
                End If

                ' Here the cell size is rounded to two decimals before dividing, and the count is
                ' capped at the last row index of myCellDepth2.
                myCellNum = CInt(Math.Ceiling((myBottom - myCellDepth2(1, 2)) / Math.Round(myCellSize, 2)))

                If myCellNum > UBound(myCellDepth2) Then
                    myCellNum = UBound(myCellDepth2)
                End If

                For J = 1 To myCellNum
                    myWidth = ΣDistance2(i) - ΣDistance2(i - 1)

                    If myBottom > myCellDepth2(J, 2) Then
                        myHeight = (myCellDepth2(J, 2) - myCellDepth2(J, 1))
                    Else
                        myHeight = myBottom - myCellDepth2(J, 1)
                    End If

                    myBottomFlux = myHeight * myWidth           '底部
                    If waterFlux2(i, J, 1) <> 9999 Then
                        mysokudoAveRight = (waterFlux2(i, J, 1) / 100) * myBottomFlux
                        ΣQ_Right = ΣQ_Right + mysokudoAveRight

                    End If
                Next J
            Next i
        End If
        ΣQ_surface = Format(ΣQ_surface, "0.0000")
        ΣQ_jissoku = Format(ΣQ_jissoku, "0.0000")
        ΣQ_bottom = Format(ΣQ_bottom, "0.0000")
        ΣQ_Left = Format(ΣQ_Left, "0.0000")
        ΣQ_Right = Format(ΣQ_Right, "0.0000")

        ΣQ_plus = Format(ΣQ_plus, "0.0000")


        ' When NegativeValueCut is set, ΣQ_mainus is reported as zero; TotalQ below is built from
        ' the component totals only, so this does not change it.
        If NegativeValueCut = True Then
            ΣQ_mainus = 0
        Else
            ΣQ_mainus = Format(ΣQ_mainus, "0.0000")
        End If

        ' TotalQ is the sum of the surface, measured, bottom, left and right totals, rounded to
        ' four decimals through Format; ΣQ_plus and ΣQ_mainus are not part of it.
        TotalQ = Format(ΣQ_surface + ΣQ_jissoku + ΣQ_bottom + ΣQ_Left + ΣQ_Right, "0.0000")

    End Sub

    ''' <summary>
    ''' Computes discharge with one trapezoid panel per ensemble and a velocity read at fixed
    ''' fractions of the depth. Each panel's area is multiplied by the chosen velocity and added to
    ''' ΣQ_jissoku, then the same formatted totals as in calcDischargeCell are written.
    ''' </summary>
    Public Sub calcDischargeCell_28()

        Dim i As Long

        Dim iTrap As Integer
        Dim myCellNum As Integer

        Dim myLengthTrapBefor As Single
        Dim myLengthTrapAfter As Single

        Dim myDepth As Single
        Dim myDepthBefor As Single
        Dim myDepthAfter As Single

        Dim myDepthTrapBefor As Single
        Dim myDepthTrapAfter As Single
        Dim myDepthTrapAve As Single
        Dim myDepthTrapdis30 As Single
        Dim myDepthTrapdis80 As Single
        Dim myDepthTrapdis60 As Single

        Dim myVTrapAve As Single

        Dim myAreaTrapAve As Single
        Dim myFluxdhTrapAve As Single


        ' The same shared arrays and totals as in calcDischargeCell are resized and reset here,
        ' but the loop below adds only to ΣQ_jissoku.
        ReDim deltaQ0(ReEnsNum - addLeftEns - addRightEns - 1)
        ReDim deltaQ1(ReEnsNum - addLeftEns - addRightEns - 2)
        ReDim deltaQ2(ReEnsNum - addLeftEns - addRightEns - 2)

        Dim Total As Object()

        ReDim Total(ReEnsNum - addLeftEns - addRightEns)
        ΣQ_surface = 0
        ΣQ_jissoku = 0
        ΣQ_bottom = 0

        ΣQ_plus = 0
        ΣQ_mainus = 0
        ΣQ_Left = 0

        ΣQ_Right = 0
        TotalQ = 0


        Dim limitDep As Single
        ' A depth limit that cannot be parsed leaves limitDep at zero, so the single-point rule
        ' below then applies only where the averaged depth is zero or less.
        Single.TryParse(My.Forms.DrawFloatGraph.TextBox_limitDep.Text, limitDep)

        Dim myCellNum2 As Integer
        If TextMode = True Then
            myCellNum2 = addcellForTextdata
        Else
            myCellNum2 = addCEll
        End If

        ' Ensemble i reads BottomData(i+1) and ΣDistance2(i+1) in the first and interior branches,
        ' so both arrays need an index up to ReEnsNum.
        For i = 0 To ReEnsNum - 1

            ' The first ensemble's panel reaches only to the right: half the gap times the mean of
            ' its own depth and the midpoint depth. For distances 0 and 4 and BottomData values
            ' 200 and 300, that is (2 + 2.5) × 2 / 2 = 4.5.
            If i = 0 Then
                '端部
                myLengthTrapBefor = CSng(0)
                myLengthTrapAfter = CSng((ΣDistance2(i + 1) - ΣDistance2(i)) / 2)
                myDepth = CSng(BottomData(i, 1) / 100)
                myDepthAfter = CSng(((BottomData(i + 1, 1) + BottomData(i, 1)) / 2) / 100)

                myDepthTrapBefor = 0
                myDepthTrapAfter = (myDepthAfter + myDepth) * myLengthTrapAfter / 2
                myFluxdhTrapAve = myDepthTrapBefor + myDepthTrapAfter

            ElseIf i = ReEnsNum Then
                'first Trap
                myLengthTrapBefor = CSng((ΣDistance2(i) - ΣDistance2(i - 1)) / 2)
                myLengthTrapAfter = CSng(0)
                myDepthBefor = CSng(((BottomData(i - 1, 1) + BottomData(i, 1)) / 2) / 100)
                myDepth = CSng(BottomData(i, 1) / 100)
                myDepthAfter = 0

                myDepthTrapBefor = (myDepthBefor + myDepth) * myLengthTrapBefor / 2
                myDepthTrapAfter = 0
                myFluxdhTrapAve = myDepthTrapBefor + myDepthTrapAfter

            Else
                'first Trap
                myLengthTrapBefor = CSng((ΣDistance2(i) - ΣDistance2(i - 1)) / 2)
                ' An interior panel adds a half-gap trapezoid on each side, each built from the
                ' ensemble's own depth and the midpoint depth to that neighbour.
                myLengthTrapAfter = CSng(((ΣDistance2(i + 1) - ΣDistance2(i)) / 2))

                myDepthBefor = CSng(((BottomData(i - 1, 1) + BottomData(i, 1)) / 2) / 100)
                myDepth = CSng(BottomData(i, 1) / 100)
                myDepthAfter = CSng(((BottomData(i + 1, 1) + BottomData(i, 1)) / 2) / 100)

                myDepthTrapBefor = (myDepthBefor + myDepth) * myLengthTrapBefor / 2
                myDepthTrapAfter = (myDepthAfter + myDepth) * myLengthTrapAfter / 2
                myFluxdhTrapAve = myDepthTrapBefor + myDepthTrapAfter

            End If

            '------------------------------------------------------------

            myDepthTrapAve = (myDepth + myDepthAfter) / 2
            ' The scan covers ceiling(mean depth / cell size) + 1 rows; own depth 2 and right
            ' midpoint 2.5 with size 0.5 give ceiling(4.5) + 1 = 6 rows.
            myCellNum = CInt(Math.Ceiling(myDepthTrapAve / myCellSize) + 1)

            ' The sample depths are 0.2, 0.8 and 0.6 of the ensemble depth; myDepthTrapdis30 holds
            ' the 0.2 fraction.
            myDepthTrapdis30 = CSng(myDepth * 0.2)
            myDepthTrapdis80 = CSng(myDepth * 0.8)
            myDepthTrapdis60 = CSng(myDepth * 0.6)

            Dim myV30 As Single = 0
            Dim myV80 As Single = 0
            Dim myV60 As Single = 0

            For iTrap = 1 To myCellNum
                ' This stops the scan before iTrap reaches the length of the second dimension of
                ' waterFlux2.
                If waterFlux2.GetLength(1) <= iTrap Then
                    '安全のため追加
                    'サイズが定義より大きくなっていないかの確認
                    'Errorになる場合はこの中に進みExitする。
                    Exit For
                End If

                ' The test is the same for every row of one ensemble. A shallow panel takes the
                ' value of the row whose range (top exclusive, bottom inclusive) holds 0.6 depth;
                ' a deeper panel takes the rows holding 0.2 and 0.8 depth.
                If myDepthTrapAve <= limitDep Then
                    If myDepthTrapdis60 > myCellDepth2(iTrap, 1) And myDepthTrapdis60 <=
                        myCellDepth2(iTrap, 2) Then

                        myV60 = CSng(waterFlux2(i + 1, iTrap, 1))
                    End If

                    ' 9999 is written into both sample depths to tell the selection after the loop
                    ' that the single-point rule was used.
                    myDepthTrapdis30 = 9999
                    myDepthTrapdis80 = 9999
                Else
                    If myDepthTrapdis30 > myCellDepth2(iTrap, 1) And myDepthTrapdis30 <=
                        myCellDepth2(iTrap, 2) Then
                        myV30 = CSng(waterFlux2(i + 1, iTrap, 1))
                    End If

                    If myDepthTrapdis80 > myCellDepth2(iTrap, 1) And myDepthTrapdis80 <=
                        myCellDepth2(iTrap, 2) Then
                        myV80 = CSng(waterFlux2(i + 1, iTrap, 1))
                    End If

                End If
            Next iTrap

            ' Under the single-point rule, a 0.6 value of 0 or 9999 gives a velocity of zero.
            If myDepthTrapdis30 = 9999 And myDepthTrapdis80 = 9999 Then

                If myV60 <> 9999 And myV60 <> 0 Then

                    myVTrapAve = CSng(myV60 / 100)
                Else

                    myVTrapAve = 0
                End If

            ElseIf (myV30 = 9999 Or myV30 = 0) And (myV80 = 9999 Or myV80 = 0) Then
                myVTrapAve = 0
            Else

                ' Under the two-point rule, a value of 0 or 9999 counts as missing and the other
                ' value is used alone; if both are missing, the velocity is zero.
                If myV30 = 9999 Or myV30 = 0 Then
                    myVTrapAve = CSng(myV80 / 100)
                ElseIf myV80 = 9999 Or myV80 = 0 Then
                    myVTrapAve = CSng(myV30 / 100)
                Else

                    ' With both values present their mean is used; for 40 and 20 that is 60/2/100
                    ' = 0.3.
                    myVTrapAve = CSng((myV30 + myV80) / 2 / 100)
                End If

            End If

            ' The panel discharge is area × velocity; for the area 4.5 and velocity 0.3 above,
            ' 1.35 is added to ΣQ_jissoku.
            myAreaTrapAve = CSng(myFluxdhTrapAve * myVTrapAve)
            ΣQ_jissoku = ΣQ_jissoku + myAreaTrapAve

        Next i

        ΣQ_surface = Format(ΣQ_surface, "0.0000")
        ΣQ_jissoku = Format(ΣQ_jissoku, "0.0000")
        ΣQ_bottom = Format(ΣQ_bottom, "0.0000")
        ΣQ_Left = Format(ΣQ_Left, "0.0000")
        ΣQ_Right = Format(ΣQ_Right, "0.0000")

        ΣQ_plus = Format(ΣQ_plus, "0.0000")
        ΣQ_mainus = Format(ΣQ_mainus, "0.0000")

        ' Unlike calcDischargeCell, ΣQ_mainus is formatted here without consulting
        ' NegativeValueCut, and TotalQ is built from the same five components.
        TotalQ = Format(ΣQ_surface + ΣQ_jissoku + ΣQ_bottom + ΣQ_Left + ΣQ_Right, "0.0000")

    End Sub

End Module
