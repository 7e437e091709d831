' Resamples per-cell ensemble data into fixed time bins whose boundaries fall on multiples of the
' configured averaging interval, counted from the top of the hour of the first ensemble.
' CalcTimeAve2 sizes an AverageDataClass from that interval. It then walks every cell and, for
' each cell, moves one cursor through the raw ensembles in time order. Each value goes into a
' two-element accumulator via fun_siguma, which is reduced with fun_average or fun_averagePG when
' the bin closes. Optional outputs are produced only when their source arrays exist, and distance
' and bed-load outputs only when Pblc.IsTeiten and Pblc.IsOverFileSize are both False. The result
' replaces Pblc.AverageData only if every step succeeds.
Option Explicit On
Imports System.Math


Partial Public Class Prcs4

    ''' <summary>
    ''' Expects prcData.ADCPClock to be in ascending time order with at least one ensemble. The
    ''' clock reads that set up the bins sit outside the Try, so an empty clock array throws to the
    ''' caller instead of being logged.
    ''' </summary>
    Private Shared Sub CalcTimeAve2(ByVal prcData As processingDataClass)

        Dim AveData As New AverageDataClass


        ' Tateens is the raw ensemble count and bounds the cursor ii. Yokoens is used as the
        ' highest cell index, because the output arrays are sized 0..Yokoens in their cell
        ' dimension and the cell loop runs inclusively to it.
        Dim Tateens As Integer = Pblc.TotalEnsNumNoAve
        Dim Yokoens As Integer = prcData.NumberCell
        Dim Start As Long = Pblc.DrawStartEns
        Dim Finish As Long = Pblc.DrawEndEns
        Dim cfg2 As mdlData.config2 = VAt.mdlData.cfg2

        '1.各パラメータの初期設定

        '移動平均のバッチ数を求める
        Dim Total As Long

        Dim minutu As Integer = cfg2.AveTimeMinValue
        Dim byou As Integer = cfg2.AveTimeSecValue


        ' A zero interval would divide by zero when next_sec and Total are computed, so the
        ' interval is forced to one second.
        If minutu = 0 AndAlso byou = 0 Then
            byou = 1 '最小単位を1秒とする
        End If
        Dim Minuteinput As Integer = cfg2.AveTimeMinValue
        Dim Secondinput As Integer = cfg2.AveTimeSecValue

        '定数を元に時間平均を計算するための秒数(Byou)と
        Dim TotalSecond As Long = minutu * 60 + byou
        Dim start_diff As Single

        '最初の時刻の分と秒を
        Dim start_hour As Integer = prcData.ADCPClock(0).Hour
        Dim start_min As Integer = prcData.ADCPClock(0).Minute
        Dim start_sec As Integer = prcData.ADCPClock(0).Second
        Dim start_msec As Integer = prcData.ADCPClock(0).Millisecond


        'サンプリング開始秒数（1秒未満は前後）
        Dim st_sec As Double = start_min * 60 + start_sec + start_msec / 1000

        '次の時刻はさらに次のわりきれる秒数の始まり
        Dim next_sec As Integer = (Ceiling(st_sec / TotalSecond)) * TotalSecond

        '最初の時刻一定時間平均された時のデータが入るはず
        Dim wk_clock = New DateTime(prcData.ADCPClock(0).Year, prcData.ADCPClock(0).Month, prcData.ADCPClock(0).Day, prcData.ADCPClock(0).Hour, 0, 0)
        Dim start_clock As DateTime = wk_clock.AddSeconds(next_sec)

        '各種平均化した後の大きさ

        Total = Ceiling(CSng((prcData.ADCPClock(Tateens - 1) - (start_clock)).TotalSeconds) / TotalSecond)

        ' Total is the number of bins from start_clock to the last ensemble, rounded up. A last
        ' ensemble at 10:10:15 with the start above gives 435 s / 60 = 7.25, so 8 bins (k = 0..7),
        ' the last one starting at 10:10:00.
        AveData.reTotalEnsNum = Total

        ' Two-dimensional outputs are indexed (bin, cell). Echo and Corri also carry four beams in
        ' their first dimension, filled from Echo(0..3) and Corrilation(0..3).
        ReDim AveData.Vel(Total - 1, Yokoens)
        ReDim AveData.Ryuukou(Total - 1, Yokoens)
        ReDim AveData.VelE(Total - 1, Yokoens)
        ReDim AveData.VelN(Total - 1, Yokoens)
        ReDim AveData.VelZ(Total - 1, Yokoens)
        ReDim AveData.VelErr(Total - 1, Yokoens)
        ReDim AveData.VelSW(Total - 1, Yokoens)
        ReDim AveData.VelSW2nd(Total - 1, Yokoens)
        ReDim AveData.WaterFlux(Total - 1, Yokoens)
        ReDim AveData.Echo(3, Total - 1, Yokoens)
        ReDim AveData.Corri(3, Total - 1, Yokoens)
        ReDim AveData.P_Good4(Total - 1, Yokoens)

        ' Per-bin values that do not depend on the cell, indexed only by bin.
        AveData.BT_Ave = New Single(Total - 1) {}
        AveData.Pressure = New Single(Total - 1) {}
        AveData.ADCPClock = New DateTime(Total - 1) {}
        AveData.ProgTime_sec = New Single(Total - 1) {}
        AveData.BaseEns = New Integer(Total - 1) {}

        If Not prcData.VelW Is Nothing Then
            ReDim AveData.VelW(Total - 1, Yokoens)
        End If
        If Not prcData.PersentGood Is Nothing Then
            ReDim AveData.PersentGood(3, Total - 1, Yokoens)
        End If
        If Not prcData.tmpSteamWise1 Is Nothing Then
            ReDim AveData.tmpSteamWise1(Total - 1, Yokoens)
            ReDim AveData.tmpSteamWise2(Total - 1, Yokoens)
            ReDim AveData.tmpSteamWise3(Total - 1, Yokoens)
        End If

        ' Cumulative distance and bed-load arrays exist only under these two flags. Every later
        ' write to them checks the same flags, so otherwise they stay Nothing.
        If Pblc.IsTeiten = False Then

            If Pblc.IsOverFileSize = False Then

                ReDim AveData.ΣBTdis(Total - 1)
                ReDim AveData.ΣBTdis_E(Total - 1)
                ReDim AveData.ΣBTdis_N(Total - 1)
                ReDim AveData.ΣGGAdis(Total - 1)
                ReDim AveData.ΣGGAdis_E(Total - 1)
                ReDim AveData.ΣGGAdis_N(Total - 1)
                ReDim AveData.ΣInGGAdis(Total - 1)
                ReDim AveData.ΣInGGAdis_E(Total - 1)
                ReDim AveData.ΣInGGAdis_N(Total - 1)

                ReDim AveData.BedloadVel_E(Total - 1)
                ReDim AveData.BedloadVel_N(Total - 1)
                ReDim AveData.BedloadVel(Total - 1)
                ReDim AveData.ΣVTGdis(Total - 1)
                ReDim AveData.ΣVTGdis_E(Total - 1)
                ReDim AveData.ΣVTGdis_N(Total - 1)

            End If

        End If

        ' Base_ens holds the raw index at which the current bin's sweep began. It supplies the
        ' per-bin snapshot values below.
        Dim Base_ens As Integer = 0

        Try
            Dim i As Long, k As Integer, ii As Long
            Dim wk_Clock1, wk_Clock2 As DateTime

            Dim VE_siguma() As Double


            Dim VN_siguma() As Double
            Dim VZ_siguma() As Double
            Dim VW_siguma() As Double
            Dim VE_siguma_SW() As Double
            Dim VE_siguma_SW_2nd() As Double
            Dim EarthWaterFlux_siguma() As Double
            Dim VelErr_siguma() As Double

            Dim E_siguma1() As Double
            Dim E_siguma2() As Double
            Dim E_siguma3() As Double
            Dim E_siguma4() As Double

            Dim C_siguma1() As Double
            Dim C_siguma2() As Double
            Dim C_siguma3() As Double
            Dim C_siguma4() As Double

            Dim BTAve_siguma() As Double

            Dim P_Good4_siguma() As Double
            Dim PersentGood_siguma1() As Double
            Dim PersentGood_siguma2() As Double
            Dim PersentGood_siguma3() As Double
            Dim PersentGood_siguma4() As Double
            Dim tmpSteamWise_siguma1() As Double
            Dim tmpSteamWise_siguma2() As Double
            Dim tmpSteamWise_siguma3() As Double

            Dim BedLoadVel_E_siguma() As Double
            Dim BedLoadVel_N_siguma() As Double
            ' The outer loop runs over cells and the inner loop over bins. Because ii restarts for
            ' each cell, the cell-independent outputs (BT_Ave, bed load, distances, pressure,
            ' clocks) are recomputed identically and overwritten on every cell pass.
            For i = 0 To Yokoens
                For k = 0 To (Total - 1)

                    ' Fresh accumulators for every bin keep one bin's values out of the next.
                    ReDim VE_siguma(1), VN_siguma(1), VZ_siguma(1), VW_siguma(1), VelErr_siguma(1), VE_siguma_SW(1), VE_siguma_SW_2nd(1), EarthWaterFlux_siguma(1)
                    ReDim E_siguma1(1), E_siguma2(1), E_siguma3(1), E_siguma4(1), PersentGood_siguma1(1), PersentGood_siguma2(1), PersentGood_siguma3(1), PersentGood_siguma4(1), P_Good4_siguma(1)
                    ReDim C_siguma1(1), C_siguma2(1), C_siguma3(1), C_siguma4(1), tmpSteamWise_siguma1(1), tmpSteamWise_siguma2(1), tmpSteamWise_siguma3(1), BTAve_siguma(1)

                    ReDim BedLoadVel_E_siguma(1), BedLoadVel_N_siguma(1)

                    ' Bin k covers the half-open span [wk_Clock2, wk_Clock1). With the example
                    ' start, k = 2 covers 10:05:00 up to but not including 10:06:00.
                    wk_Clock1 = start_clock.AddSeconds(TotalSecond * (k + 1))
                    wk_Clock2 = start_clock.AddSeconds(TotalSecond * k)

                    ' Consumes every ensemble earlier than the bin's end. The cursor is never
                    ' rewound within a cell, so each raw ensemble is visited by one bin per cell.
                    While prcData.ADCPClock(ii) < wk_Clock1
                        start_diff += prcData.ProgTime_sec(ii)


                        ' Ensembles before start_clock can only be met during bin 0. The cursor
                        ' moves past them, but they add nothing to any average.
                        If prcData.ADCPClock(ii) >= start_clock Then
                            VE_siguma = fun_siguma(VE_siguma, prcData.VelE(ii, i))
                            VN_siguma = fun_siguma(VN_siguma, prcData.VelN(ii, i))
                            VZ_siguma = fun_siguma(VZ_siguma, prcData.VelZ(ii, i))
                            VE_siguma_SW = fun_siguma(VE_siguma_SW, prcData.VelSW(ii, i))
                            VE_siguma_SW_2nd = fun_siguma(VE_siguma_SW_2nd, prcData.VelSW2nd(ii, i))
                            EarthWaterFlux_siguma = fun_siguma(EarthWaterFlux_siguma, prcData.WaterFlux(ii, i))
                            VelErr_siguma = fun_siguma(VelErr_siguma, prcData.VelErr(ii, i))
                            E_siguma1 = fun_siguma(E_siguma1, prcData.Echo(0, ii, i))
                            E_siguma2 = fun_siguma(E_siguma2, prcData.Echo(1, ii, i))
                            E_siguma3 = fun_siguma(E_siguma3, prcData.Echo(2, ii, i))
                            E_siguma4 = fun_siguma(E_siguma4, prcData.Echo(3, ii, i))
                            C_siguma1 = fun_siguma(C_siguma1, prcData.Corrilation(0, ii, i))
                            C_siguma2 = fun_siguma(C_siguma2, prcData.Corrilation(1, ii, i))
                            C_siguma3 = fun_siguma(C_siguma3, prcData.Corrilation(2, ii, i))
                            C_siguma4 = fun_siguma(C_siguma4, prcData.Corrilation(3, ii, i))

                            P_Good4_siguma = fun_siguma(P_Good4_siguma, prcData.P_Good4(ii, i))
                            BTAve_siguma = fun_siguma(BTAve_siguma, prcData.BT_Ave(ii))
                            If Not prcData.VelW Is Nothing Then
                                VW_siguma = fun_siguma(VW_siguma, prcData.VelW(ii, i))
                            End If
                            If Not prcData.PersentGood Is Nothing Then
                                PersentGood_siguma1 = fun_siguma(PersentGood_siguma1, prcData.PersentGood(0, ii, i))
                                PersentGood_siguma2 = fun_siguma(PersentGood_siguma2, prcData.PersentGood(1, ii, i))
                                PersentGood_siguma3 = fun_siguma(PersentGood_siguma3, prcData.PersentGood(2, ii, i))
                                PersentGood_siguma4 = fun_siguma(PersentGood_siguma4, prcData.PersentGood(3, ii, i))
                            End If
                            If Not prcData.tmpSteamWise1 Is Nothing Then
                                tmpSteamWise_siguma1 = fun_siguma(tmpSteamWise_siguma1, prcData.tmpSteamWise1(ii, i))
                                tmpSteamWise_siguma2 = fun_siguma(tmpSteamWise_siguma2, prcData.tmpSteamWise2(ii, i))
                                tmpSteamWise_siguma3 = fun_siguma(tmpSteamWise_siguma3, prcData.tmpSteamWise3(ii, i))
                            End If

                            If Pblc.IsTeiten = False Then

                                If Pblc.IsOverFileSize = False Then
                                    BedLoadVel_E_siguma = fun_siguma(BedLoadVel_E_siguma, prcData.BedLoadVel_E(ii))
                                    BedLoadVel_N_siguma = fun_siguma(BedLoadVel_N_siguma, prcData.BedLoadVel_N(ii))

                                End If

                            End If

                        End If

                        ii += 1
                        ' Stops at the last raw ensemble. ii is then Tateens, so ii - 1 below is
                        ' the last valid index.
                        If ii > Tateens - 1 Then
                            Exit While
                        End If

                    End While

                    '二次元配列にｘとｙの情報が入る
                    AveData.VelE(k, i) = fun_average(VE_siguma)
                    AveData.VelN(k, i) = fun_average(VN_siguma)

                    ' Speed and direction are derived only when neither averaged component equals
                    ' &H270F. Otherwise both take that marker.
                    If AveData.VelE(k, i) <> &H270F And AveData.VelN(k, i) <> &H270F Then '値が有効であればベクトルと流向を計算する

                        ' Speed is the magnitude of the averaged components; for example, E = 3
                        ' and N = 4 give 5.
                        AveData.Vel(k, i) = Sqrt(Pow(AveData.VelE(k, i), 2) + Pow(AveData.VelN(k, i), 2))

                        AveData.Ryuukou(k, i) = myFnc.Fun_Ryuukou(AveData.VelE(k, i), AveData.VelN(k, i))

                    Else

                        AveData.Vel(k, i) = &H270F
                        AveData.Ryuukou(k, i) = &H270F

                    End If

                    AveData.VelZ(k, i) = fun_average(VZ_siguma)
                    AveData.VelSW(k, i) = fun_average(VE_siguma_SW)
                    AveData.VelSW2nd(k, i) = fun_average(VE_siguma_SW_2nd)
                    AveData.WaterFlux(k, i) = fun_average(EarthWaterFlux_siguma)
                    AveData.VelErr(k, i) = fun_average(VelErr_siguma)

                    AveData.Echo(0, k, i) = fun_average(E_siguma1)
                    AveData.Echo(1, k, i) = fun_average(E_siguma2)
                    AveData.Echo(2, k, i) = fun_average(E_siguma3)
                    AveData.Echo(3, k, i) = fun_average(E_siguma4)

                    AveData.Corri(0, k, i) = fun_average(C_siguma1)
                    AveData.Corri(1, k, i) = fun_average(C_siguma2)
                    AveData.Corri(2, k, i) = fun_average(C_siguma3)
                    AveData.Corri(3, k, i) = fun_average(C_siguma4)

                    '================================================================================
                    AveData.P_Good4(k, i) = fun_average(P_Good4_siguma)
                    AveData.BT_Ave(k) = fun_average(BTAve_siguma)
                    If Not prcData.VelW Is Nothing Then
                        AveData.VelW(k, i) = fun_average(VW_siguma)
                    End If
                    ' AveData.PersentGood was allocated only when prcData.PersentGood exists, so
                    ' this matches the condition used during accumulation.
                    If Not AveData.PersentGood Is Nothing Then
                        AveData.PersentGood(0, k, i) = fun_averagePG(PersentGood_siguma1)
                        AveData.PersentGood(1, k, i) = fun_averagePG(PersentGood_siguma2)
                        AveData.PersentGood(2, k, i) = fun_averagePG(PersentGood_siguma3)
                        AveData.PersentGood(3, k, i) = fun_averagePG(PersentGood_siguma4)
                    End If
                    If Not prcData.tmpSteamWise1 Is Nothing Then
                        AveData.tmpSteamWise1(k, i) = fun_averagePG(tmpSteamWise_siguma1)
                        AveData.tmpSteamWise2(k, i) = fun_averagePG(tmpSteamWise_siguma2)
                        AveData.tmpSteamWise3(k, i) = fun_averagePG(tmpSteamWise_siguma3)
                    End If

                    If Pblc.IsTeiten = False Then

                        If Pblc.IsOverFileSize = False Then
                            AveData.BedloadVel_E(k) = fun_average(BedLoadVel_E_siguma)
                            AveData.BedloadVel_N(k) = fun_average(BedLoadVel_N_siguma)
                            ' This is the magnitude of the averaged E and N components, not an
                            ' average of per-ensemble magnitudes.
                            AveData.BedloadVel(k) = Sqrt(Pow(AveData.BedloadVel_E(k), 2) + Pow(AveData.BedloadVel_N(k), 2))

                        End If

                    End If

                    ' The final bin snapshots cumulative distances and pressure at the last
                    ' consumed ensemble (ii - 1). Every other bin uses the first ensemble its
                    ' sweep touched (Base_ens). For bin 0 that is index 0, which may precede
                    ' start_clock.
                    If k = (Total - 1) Then

                        If Pblc.IsTeiten = False Then

                            If Pblc.IsOverFileSize = False Then
                                AveData.ΣBTdis(k) = prcData.ΣBTdis(ii - 1)
                                AveData.ΣBTdis_E(k) = prcData.ΣBTdis_E(ii - 1)
                                AveData.ΣBTdis_N(k) = prcData.ΣBTdis_N(ii - 1)
                                AveData.ΣGGAdis(k) = prcData.ΣGGAdis(ii - 1)
                                AveData.ΣGGAdis_E(k) = prcData.ΣGGAdis_E(ii - 1)
                                AveData.ΣGGAdis_N(k) = prcData.ΣGGAdis_N(ii - 1)
                                AveData.ΣInGGAdis(k) = prcData.ΣInGGAdis(ii - 1)
                                AveData.ΣInGGAdis_E(k) = prcData.ΣInGGAdis_E(ii - 1)
                                AveData.ΣInGGAdis_N(k) = prcData.ΣInGGAdis_N(ii - 1)

                                ' VTG arrays are allocated whenever the two flags allow. They are
                                ' filled only when Pblc.HasAnyVTGData is set and otherwise keep
                                ' their default zeros.
                                If Pblc.HasAnyVTGData Then
                                    AveData.ΣVTGdis(k) = prcData.ΣVTGdis(ii - 1)
                                    AveData.ΣVTGdis_E(k) = prcData.ΣVTGdis_E(ii - 1)
                                    AveData.ΣVTGdis_N(k) = prcData.ΣVTGdis_N(ii - 1)
                                End If

                            End If

                        End If

                        AveData.Pressure(k) = prcData.Pressure(ii - 1)

                    Else

                        If Pblc.IsTeiten = False Then

                            If Pblc.IsOverFileSize = False Then
                                AveData.ΣBTdis(k) = prcData.ΣBTdis(Base_ens)
                                AveData.ΣBTdis_E(k) = prcData.ΣBTdis_E(Base_ens)
                                AveData.ΣBTdis_N(k) = prcData.ΣBTdis_N(Base_ens)
                                AveData.ΣGGAdis(k) = prcData.ΣGGAdis(Base_ens)
                                AveData.ΣGGAdis_E(k) = prcData.ΣGGAdis_E(Base_ens)
                                AveData.ΣGGAdis_N(k) = prcData.ΣGGAdis_N(Base_ens)
                                AveData.ΣInGGAdis(k) = prcData.ΣInGGAdis(Base_ens)
                                AveData.ΣInGGAdis_E(k) = prcData.ΣInGGAdis_E(Base_ens)
                                AveData.ΣInGGAdis_N(k) = prcData.ΣInGGAdis_N(Base_ens)
                                If Pblc.HasAnyVTGData Then
                                    AveData.ΣVTGdis(k) = prcData.ΣVTGdis(Base_ens)
                                    AveData.ΣVTGdis_E(k) = prcData.ΣVTGdis_E(Base_ens)
                                    AveData.ΣVTGdis_N(k) = prcData.ΣVTGdis_N(Base_ens)
                                End If
                            End If

                        End If

                        AveData.Pressure(k) = prcData.Pressure(Base_ens)

                    End If

                    ' Each bin records its starting raw index. It is stamped with the bin's start
                    ' time rather than a mean of its ensembles, and its duration is the nominal
                    ' interval.
                    AveData.BaseEns(k) = Base_ens
                    AveData.ADCPClock(k) = wk_Clock2
                    AveData.ProgTime_sec(k) = TotalSecond

                    ' The next bin's sweep resumes where this one stopped.
                    Base_ens = ii

                    Erase VE_siguma, VN_siguma
                    Erase VE_siguma, VN_siguma, VZ_siguma, VW_siguma, VelErr_siguma, VE_siguma_SW, VE_siguma_SW_2nd, EarthWaterFlux_siguma, E_siguma1, E_siguma2, E_siguma3, E_siguma4, PersentGood_siguma1, PersentGood_siguma2, PersentGood_siguma3, PersentGood_siguma4, C_siguma1, C_siguma2, C_siguma3, C_siguma4, tmpSteamWise_siguma1, tmpSteamWise_siguma2, tmpSteamWise_siguma3, BTAve_siguma, BedLoadVel_E_siguma, BedLoadVel_N_siguma, P_Good4_siguma

                Next

                ' Resets the cursor state so the next cell's sweep starts again from the first raw
                ' ensemble and the first bin.
                start_diff = 0
                ii = 0
                Base_ens = 0
                wk_Clock1 = Nothing


            Next

            ' Published only after all cells finish, so a failure part-way leaves the earlier
            ' Pblc.AverageData in place.
            Pblc.AverageData = AveData
        Catch ex As Exception
            ' Exceptions raised inside the Try, including index errors from the cursor loops, are
            ' logged here and not rethrown.
            myFnc.WriteLog(ex)
        End Try


    End Sub

End Class
