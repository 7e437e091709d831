' Resamples one survey's per-ensemble measurements onto points spaced at an even distance along
' the boat track, so every averaged value is computed directly from the raw data. CalcKyoriAverage
' first asks a track-walking helper for the point count of each available positioning source. It
' sizes an AverageDataClass from the selected source's count, then walks that source's track once
' to fix each new point's position, raw ensemble index and interpolation weights. A second pass
' fills velocities, echo, correlation and per-ensemble scalars from those results. The other
' sources' tracks are then resampled too, and the finished object is published to
' Pblc.AverageData.
Imports System.IO.Ports
Imports System.Math
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class Prcs4


    ''' <summary>
    ''' Reads its settings from shared state (Pblc, cfg2 and the main form's tracking-source radio
    ''' buttons) and returns nothing. Its only output is the assignment to Pblc.AverageData, which
    ''' happens only when every step succeeds.
    ''' </summary>
    Private Shared Sub CalcKyoriAverage(prcData As processingDataClass)
        ' In text mode the routine returns before building anything, so Pblc.AverageData keeps
        ' whatever it held before.
        If _mdlClicAction.TextMode Then Exit Sub

        '単に指定したデータの始点・終点番号

        Dim av As New AverageDataClass

        ' kEns is the raw ensemble count. The last raw ensemble, at index kEns - 1, feeds the
        ' final averaged point.
        Dim kEns As Integer = Pblc.TotalEnsNumNoAve
        ' kCell is used as an inclusive upper bound: the cell dimension runs 0 to kCell, so there
        ' are kCell + 1 cells.
        Dim kCell As Integer = prcData.NumberCell
        Dim SEns As Integer = Pblc.DrawStartEns
        Dim EEns As Integer = Pblc.DrawEndEns

        Dim averagePitch As Single
        Dim ens As Long
        Dim j As Long

        ' A pitch of zero would give no usable spacing for the track walk, so it is replaced by 1.
        If cfg2.AverageDistancePitch = 0 Then
            averagePitch = 1
        Else
            averagePitch = cfg2.AverageDistancePitch
        End If

        '========================================================
        '   各値の計算
        'なんかいもアベレージをくりかえすとひずんでしまうので、
        'アベレージした値は再度アベレージをするのではなく、''
        'ペンディングされた外のデータから直接計算する。
        'はやさアベレージの時間方向のアベレージだけは別に処理するしかない。

        '今回のデータ数に寄るけど、アベレージをやり直してもとのエラーデータをひっぱりだせばいい

        If Pblc.HasBottomTrackData Then av.BTTotalEnsNum = fun_calcKyoriAveEns(prcData.ΣBTdis_E, prcData.ΣBTdis_N, prcData.ΣBTdis, averagePitch) + 2
        ' Each source's count is the helper's result plus two. The later loops fill the first and
        ' last of those slots straight from the first and last raw ensembles.
        If Pblc.HasExternalGGAData Then av.GGATotalEnsNum = fun_calcKyoriAveEns(prcData.ΣGGAdis_E, prcData.ΣGGAdis_N, prcData.ΣGGAdis, averagePitch) + 2
        If Pblc.HasInternalGGAData Then av.InGGATotalEnsNum = fun_calcKyoriAveEns(prcData.ΣInGGAdis_E, prcData.ΣInGGAdis_N, prcData.ΣInGGAdis, averagePitch) + 2
        If Pblc.HasAnyVTGData Then av.VTGTotalEnsNum = fun_calcKyoriAveEns(prcData.ΣVTGdis_E, prcData.ΣVTGdis_N, prcData.ΣVTGdis, averagePitch) + 2

        ' The selected radio button decides which source's count drives the size of every
        ' per-ensemble array and the main loops.
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            av.reTotalEnsNum = av.BTTotalEnsNum
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            av.reTotalEnsNum = av.GGATotalEnsNum
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            av.reTotalEnsNum = av.InGGATotalEnsNum
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            av.reTotalEnsNum = av.VTGTotalEnsNum
        End If

        ' TotalEns is captured here, before the bottom-track branch lowers reTotalEnsNum. Array
        ' sizes and loop bounds therefore do not follow that later adjustment.
        Dim TotalEns As Long = av.reTotalEnsNum
        av.BT_Ave = Nothing
        ' ReDim without Preserve allocates fresh zero-filled arrays. VB upper bounds are
        ' inclusive, so these arrays have TotalEns rows and kCell + 1 columns.
        ReDim av.VelE(TotalEns - 1, kCell), av.VelN(TotalEns - 1, kCell), av.Vel(TotalEns - 1, kCell), av.Ryuukou(TotalEns - 1, kCell)
        ReDim av.VelZ(TotalEns - 1, kCell), av.VelErr(TotalEns - 1, kCell), av.VelSW(TotalEns - 1, kCell), av.VelSW2nd(TotalEns - 1, kCell)  '2019/07/17 VelSW2ndを追加
        ReDim av.WaterFlux(TotalEns - 1, kCell)
        ' Echo, Corri and ABT carry a leading dimension of 0 to 3, which is filled index by index
        ' below.
        ReDim av.P_Good4(TotalEns - 1, kCell), av.Echo(3, TotalEns - 1, kCell), av.Corri(3, TotalEns - 1, kCell)
        ReDim av.ABT(3, TotalEns - 1, kCell)
        ReDim av.BT_Ave(TotalEns - 1)
        ' Distance arrays are sized by each source's own count, not by TotalEns, because each
        ' source's track is resampled separately at the end.
        ReDim av.ΣBTdis(av.BTTotalEnsNum - 1), av.ΣBTdis_E(av.BTTotalEnsNum - 1), av.ΣBTdis_N(av.BTTotalEnsNum - 1)
        ReDim av.ΣGGAdis(av.GGATotalEnsNum - 1), av.ΣGGAdis_E(av.GGATotalEnsNum - 1), av.ΣGGAdis_N(av.GGATotalEnsNum - 1)
        ReDim av.ΣVTGdis(av.VTGTotalEnsNum - 1), av.ΣVTGdis_E(av.VTGTotalEnsNum - 1), av.ΣVTGdis_N(av.VTGTotalEnsNum - 1)
        ReDim av.ΣInGGAdis(av.InGGATotalEnsNum - 1), av.ΣInGGAdis_E(av.InGGATotalEnsNum - 1), av.ΣInGGAdis_N(av.InGGATotalEnsNum - 1)
        ReDim av.ADCPClock(TotalEns - 1)
        ReDim av.Pressure(TotalEns - 1)
        ReDim av.ProgTime_sec(TotalEns - 1)
        ReDim av.BedloadVel_E(TotalEns - 1)
        ReDim av.BedloadVel_N(TotalEns - 1)
        ReDim av.BedloadVel(TotalEns - 1)
        ReDim av.BaseEns(TotalEns - 1)
        ReDim av.GgaQuality(TotalEns - 1)

        ' VelW and PersentGood are allocated only when the raw data has them. Every later write to
        ' them is guarded by the same Nothing check.
        If prcData.VelW IsNot Nothing Then
            ReDim av.VelW(TotalEns - 1, kCell)
        End If

        If prcData.PersentGood IsNot Nothing Then
            ReDim av.PersentGood(3, TotalEns - 1, kCell)
        End If



        ' Each temp receives a three-element result from fun_calcKyoriptch: east position, north
        ' position, and the raw ensemble index reached. ForBnum carries that index into the next
        ' call as the search cursor.
        Dim BtTemp(2) As Single, GGATemp(2) As Single, InGGATemp(2) As Single, VTGTemp(2) As Single, ForBnum As Integer

        ForBnum = 0

        ' BaseEns(0) is never written by the pitch loop, which starts at 1, so it stays 0.
        Dim BaseEns(TotalEns - 1) As Integer

        '端点の値の設定
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            ' Only the selected source's first point is seeded from raw index 0. The other
            ' sources' element 0 keeps its ReDim default, and their later recomputation starts
            ' from that value.
            av.ΣBTdis_E(0) = prcData.ΣBTdis_E(0)
            av.ΣBTdis_N(0) = prcData.ΣBTdis_N(0)
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            av.ΣGGAdis_E(0) = prcData.ΣGGAdis_E(0)
            av.ΣGGAdis_N(0) = prcData.ΣGGAdis_N(0)
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            av.ΣInGGAdis_E(0) = prcData.ΣInGGAdis_E(0)
            av.ΣInGGAdis_N(0) = prcData.ΣInGGAdis_N(0)
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            av.ΣVTGdis_E(0) = prcData.ΣVTGdis_E(0)
            av.ΣVTGdis_N(0) = prcData.ΣVTGdis_N(0)
        End If

        Try
            Dim valVelN As Single
            Dim kTot As Single
            Dim kSum As Single
            ' kBai and kBai2 have TotalEns + 1 slots, but only indices 1 to TotalEns - 1 are
            ' written, one per averaged point.
            Dim kBai(TotalEns) As Single
            Dim kBai2(TotalEns) As Single
            Dim valVelE As Single

            '補正用距離配列への参照

            Dim CorrectDis() As Single = Nothing
            ' These locals are pointed at the selected source's av distance arrays below. Because
            ' arrays are references, they see the values written in this loop.
            Dim CorrectDis_E() As Single = Nothing '2016/09/30 追加
            Dim CorrectDis_N() As Single = Nothing
            Dim k01 As Double = 0
            Dim k02 As Double = 0


            ' This walk must finish before the value pass below, which reads BaseEns, kBai, kBai2
            ' and the Correct arrays for every point.
            For ens = 1 To TotalEns - 1
                If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                    ' The helper is given the previous averaged point, the pitch, the raw count,
                    ' the raw cumulative east/north arrays and the cursor. From these it returns
                    ' the next point on the track.
                    BtTemp = fun_calcKyoriptch(av.ΣBTdis_E(ens - 1), av.ΣBTdis_N(ens - 1), averagePitch, kEns, prcData.ΣBTdis_E, prcData.ΣBTdis_N, ForBnum)
                    ' On the first step only, extraNumBTave is taken off the reported bottom-track
                    ' count. TotalEns is unaffected.
                    If ens = 1 Then av.reTotalEnsNum = av.reTotalEnsNum - extraNumBTave   '30/11/16 本来のアンサンブル数から引く
                    ' Format rounds the coordinate to three decimals as a string, and assigning it
                    ' to the Single array converts it back to a number.
                    av.ΣBTdis_E(ens) = Format(BtTemp(0), "0.000")
                    av.ΣBTdis_N(ens) = Format(BtTemp(1), "0.000")
                    ' The cumulative distance adds the straight-line step from the previous point.
                    ' Example: previous total 10.00, step from (0,0) to (3,4) gives 5.000, so the
                    ' new total is 15.00. The step is rounded to three decimals and the total to
                    ' two.
                    av.ΣBTdis(ens) = Format(av.ΣBTdis(ens - 1) + Format(Math.Sqrt((av.ΣBTdis_E(ens) - av.ΣBTdis_E(ens - 1)) ^ 2 + (av.ΣBTdis_N(ens) - av.ΣBTdis_N(ens - 1)) ^ 2), "0.000"), "0.00")
                    ' The raw index returned by the helper becomes both the cursor for the next
                    ' step and this point's base ensemble.
                    ForBnum = CInt(BtTemp(2))  '2017/03/19 追加
                    BaseEns(ens) = BtTemp(2)
                ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                    GGATemp = fun_calcKyoriptch(av.ΣGGAdis_E(ens - 1), av.ΣGGAdis_N(ens - 1), averagePitch, kEns, prcData.ΣGGAdis_E, prcData.ΣGGAdis_N, ForBnum)
                    av.ΣGGAdis_E(ens) = Format(GGATemp(0), "0.000")
                    av.ΣGGAdis_N(ens) = Format(GGATemp(1), "0.000")
                    av.ΣGGAdis(ens) = Format(av.ΣGGAdis(ens - 1) + Format(Math.Sqrt((av.ΣGGAdis_E(ens) - av.ΣGGAdis_E(ens - 1)) ^ 2 + (av.ΣGGAdis_N(ens) - av.ΣGGAdis_N(ens - 1)) ^ 2), "0.000"), "0.00")
                    ForBnum = CInt(GGATemp(2))  '2017/03/19 追加
                    BaseEns(ens) = GGATemp(2)
                ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                    InGGATemp = fun_calcKyoriptch(av.ΣInGGAdis_E(ens - 1), av.ΣInGGAdis_N(ens - 1), averagePitch, kEns, prcData.ΣInGGAdis_E, prcData.ΣInGGAdis_N, ForBnum)
                    av.ΣInGGAdis_E(ens) = Format(InGGATemp(0), "0.000")
                    av.ΣInGGAdis_N(ens) = Format(InGGATemp(1), "0.000")
                    av.ΣInGGAdis(ens) = Format(av.ΣInGGAdis(ens - 1) + Format(Math.Sqrt((av.ΣInGGAdis_E(ens) - av.ΣInGGAdis_E(ens - 1)) ^ 2 + (av.ΣInGGAdis_N(ens) - av.ΣInGGAdis_N(ens - 1)) ^ 2), "0.000"), "0.00")
                    ForBnum = CInt(InGGATemp(2))  '2017/03/19 追加
                    BaseEns(ens) = InGGATemp(2)
                ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                    VTGTemp = fun_calcKyoriptch(av.ΣVTGdis_E(ens - 1), av.ΣVTGdis_N(ens - 1), averagePitch, kEns, prcData.ΣVTGdis_E, prcData.ΣVTGdis_N, ForBnum)
                    av.ΣVTGdis_E(ens) = Format(VTGTemp(0), "0.000")
                    av.ΣVTGdis_N(ens) = Format(VTGTemp(1), "0.000")
                    av.ΣVTGdis(ens) = Format(av.ΣVTGdis(ens - 1) + Format(Math.Sqrt((av.ΣVTGdis_E(ens) - av.ΣVTGdis_E(ens - 1)) ^ 2 + (av.ΣVTGdis_N(ens) - av.ΣVTGdis_N(ens - 1)) ^ 2), "0.000"), "0.00")
                    ForBnum = CInt(VTGTemp(2))  '2017/03/19 追加
                    BaseEns(ens) = VTGTemp(2)
                End If


                '================================================開始地点の距離をセット
                '前の地点からほんとの地点までの距離（ま）
                If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                    ' k01 and k02 are the distances from the new point to the raw points just
                    ' before and at the cursor. This indexing needs ForBnum to be at least 1,
                    ' otherwise the index -1 throws and control passes to the Catch.
                    k01 = Math.Sqrt((av.ΣBTdis_E(ens) - prcData.ΣBTdis_E(ForBnum - 1)) ^ 2 + (av.ΣBTdis_N(ens) - prcData.ΣBTdis_N(ForBnum - 1)) ^ 2)
                    k02 = Math.Sqrt((av.ΣBTdis_E(ens) - prcData.ΣBTdis_E(ForBnum)) ^ 2 + (av.ΣBTdis_N(ens) - prcData.ΣBTdis_N(ForBnum)) ^ 2)
                    ' The Correct arrays are reassigned on every pass, but they always point to
                    ' the same selected-source arrays.
                    CorrectDis_E = av.ΣBTdis_E
                    CorrectDis_N = av.ΣBTdis_N
                    CorrectDis = av.ΣBTdis
                ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                    k01 = Math.Sqrt((av.ΣGGAdis_E(ens) - prcData.ΣGGAdis_E(ForBnum - 1)) ^ 2 + (av.ΣGGAdis_N(ens) - prcData.ΣGGAdis_N(ForBnum - 1)) ^ 2)
                    k02 = Math.Sqrt((av.ΣGGAdis_E(ens) - prcData.ΣGGAdis_E(ForBnum)) ^ 2 + (av.ΣGGAdis_N(ens) - prcData.ΣGGAdis_N(ForBnum)) ^ 2)
                    CorrectDis_E = av.ΣGGAdis_E
                    CorrectDis_N = av.ΣGGAdis_N
                    CorrectDis = av.ΣGGAdis
                ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                    k01 = Math.Sqrt((av.ΣInGGAdis_E(ens) - prcData.ΣInGGAdis_E(ForBnum - 1)) ^ 2 + (av.ΣInGGAdis_N(ens) - prcData.ΣInGGAdis_N(ForBnum - 1)) ^ 2)
                    k02 = Math.Sqrt((av.ΣInGGAdis_E(ens) - prcData.ΣInGGAdis_E(ForBnum)) ^ 2 + (av.ΣInGGAdis_N(ens) - prcData.ΣInGGAdis_N(ForBnum)) ^ 2)
                    CorrectDis_E = av.ΣInGGAdis_E
                    CorrectDis_N = av.ΣInGGAdis_N
                    CorrectDis = av.ΣInGGAdis
                ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                    k01 = Math.Sqrt((av.ΣVTGdis_E(ens) - prcData.ΣVTGdis_E(ForBnum - 1)) ^ 2 + (av.ΣVTGdis_N(ens) - prcData.ΣVTGdis_N(ForBnum - 1)) ^ 2)
                    k02 = Math.Sqrt((av.ΣVTGdis_E(ens) - prcData.ΣVTGdis_E(ForBnum)) ^ 2 + (av.ΣVTGdis_N(ens) - prcData.ΣVTGdis_N(ForBnum)) ^ 2)
                    CorrectDis_E = av.ΣVTGdis_E
                    CorrectDis_N = av.ΣVTGdis_N
                    CorrectDis = av.ΣVTGdis
                End If

                'base-prcData,plusDis1-av,plusDis2-av
                kTot = CSng(k01 + k02)
                ' The two weights are the point's fractional distances to the raw neighbours and
                ' always sum to 1. Example: k01 = 0.3 and k02 = 0.7 give kBai = 0.3 and kBai2 =
                ' 0.7.
                kBai(ens) = k01 / (k01 + k02)     '前の地点の倍率
                kBai2(ens) = k02 / (k01 + k02)    '後の値の倍率

                kSum = kSum + kTot

            Next

            '========================================================
            'まず速さアベレージ
            For ens = 0 To TotalEns - 1
                ' The cell loop is inclusive, matching the kCell + 1 columns allocated above.
                For j = 0 To kCell

                    '================================================開始地点の距離をセット

                    If ens = 0 Then
                        ' The first averaged point copies raw ensemble 0 unchanged, so the profile
                        ' at the start of the track is never blended.
                        valVelE = prcData.VelE(0, j)
                        valVelN = prcData.VelN(0, j)
                        av.VelZ(ens, j) = prcData.VelZ(0, j)
                        av.VelErr(ens, j) = prcData.VelErr(0, j)
                        av.VelSW(ens, j) = prcData.VelSW(0, j)
                        av.VelSW2nd(ens, j) = prcData.VelSW2nd(0, j)
                        av.WaterFlux(ens, j) = prcData.WaterFlux(0, j)
                        av.P_Good4(ens, j) = prcData.P_Good4(0, j)
                        If prcData.VelW IsNot Nothing Then
                            av.VelW(ens, j) = prcData.VelW(0, j)
                        End If
                        av.Corri(0, ens, j) = prcData.Corrilation(0, 0, j)
                        av.Corri(1, ens, j) = prcData.Corrilation(1, 0, j)
                        av.Corri(2, ens, j) = prcData.Corrilation(2, 0, j)
                        av.Corri(3, ens, j) = prcData.Corrilation(3, 0, j)

                        av.Echo(0, ens, j) = prcData.Echo(0, 0, j)
                        av.Echo(1, ens, j) = prcData.Echo(1, 0, j)
                        av.Echo(2, ens, j) = prcData.Echo(2, 0, j)
                        av.Echo(3, ens, j) = prcData.Echo(3, 0, j)

                        If prcData.PersentGood IsNot Nothing Then
                            av.PersentGood(0, ens, j) = prcData.PersentGood(0, 0, j)
                            av.PersentGood(1, ens, j) = prcData.PersentGood(1, 0, j)
                            av.PersentGood(2, ens, j) = prcData.PersentGood(2, 0, j)
                            av.PersentGood(3, ens, j) = prcData.PersentGood(3, 0, j)
                        End If
                    ElseIf ens = TotalEns - 1 Then
                        ' The last averaged point copies the last raw ensemble, kEns - 1, so the
                        ' end of the track is also kept exactly.
                        valVelE = prcData.VelE(kEns - 1, j)
                        valVelN = prcData.VelN(kEns - 1, j)
                        av.VelZ(ens, j) = prcData.VelZ(kEns - 1, j)
                        av.VelErr(ens, j) = prcData.VelErr(kEns - 1, j)
                        av.VelSW(ens, j) = prcData.VelSW(kEns - 1, j)
                        av.VelSW2nd(ens, j) = prcData.VelSW2nd(kEns - 1, j)
                        av.WaterFlux(ens, j) = prcData.WaterFlux(kEns - 1, j)
                        av.P_Good4(ens, j) = prcData.P_Good4(kEns - 1, j)
                        If prcData.VelW IsNot Nothing Then
                            av.VelW(ens, j) = prcData.VelW(kEns - 1, j)
                        End If
                        av.Corri(0, ens, j) = prcData.Corrilation(0, kEns - 1, j)
                        av.Corri(1, ens, j) = prcData.Corrilation(1, kEns - 1, j)
                        av.Corri(2, ens, j) = prcData.Corrilation(2, kEns - 1, j)
                        av.Corri(3, ens, j) = prcData.Corrilation(3, kEns - 1, j)

                        av.Echo(0, ens, j) = prcData.Echo(0, kEns - 1, j)
                        av.Echo(1, ens, j) = prcData.Echo(1, kEns - 1, j)
                        av.Echo(2, ens, j) = prcData.Echo(2, kEns - 1, j)
                        av.Echo(3, ens, j) = prcData.Echo(3, kEns - 1, j)

                        If prcData.PersentGood IsNot Nothing Then
                            av.PersentGood(0, ens, j) = prcData.PersentGood(0, kEns - 1, j)
                            av.PersentGood(1, ens, j) = prcData.PersentGood(1, kEns - 1, j)
                            av.PersentGood(2, ens, j) = prcData.PersentGood(2, kEns - 1, j)
                            av.PersentGood(3, ens, j) = prcData.PersentGood(3, kEns - 1, j)
                        End If

                    Else
                        '================================================地点1と地点2の間のセグメントの代表値計算

                        'V値計算・・・移動平均
                        valVelE = fun_calc_kyoriAve(prcData.VelE, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)

                        ' Each interior point is computed by fun_calc_kyoriAve from the raw array,
                        ' this point's index, the BaseEns table, the point's kBai weight and its
                        ' averaged east/north position. It reads raw data, never earlier averages.
                        valVelN = fun_calc_kyoriAve(prcData.VelN, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)

                        av.VelZ(ens, j) = fun_calc_kyoriAve(prcData.VelZ, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.VelErr(ens, j) = fun_calc_kyoriAve(prcData.VelErr, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.VelSW(ens, j) = fun_calc_kyoriAve(prcData.VelSW, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.VelSW2nd(ens, j) = fun_calc_kyoriAve(prcData.VelSW2nd, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        ' WaterFlux is the only quantity in this block that passes False as the
                        ' final argument. Every other call passes True.
                        av.WaterFlux(ens, j) = fun_calc_kyoriAve(prcData.WaterFlux, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), False)
                        av.P_Good4(ens, j) = fun_calc_kyoriAve(prcData.P_Good4, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        If prcData.VelW IsNot Nothing Then
                            av.VelW(ens, j) = fun_calc_kyoriAve(prcData.VelW, ens, j, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        End If
                        ' The three-dimensional arrays go through fun_calc_kyoriAveFromTriData.
                        ' The extra argument picks which of the four leading slices, 0 to 3, is
                        ' averaged.
                        av.Corri(0, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Corrilation, ens, j, 0, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Corri(1, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Corrilation, ens, j, 1, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Corri(2, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Corrilation, ens, j, 2, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Corri(3, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Corrilation, ens, j, 3, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)

                        av.Echo(0, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Echo, ens, j, 0, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Echo(1, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Echo, ens, j, 1, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Echo(2, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Echo, ens, j, 2, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        av.Echo(3, ens, j) = fun_calc_kyoriAveFromTriData(prcData.Echo, ens, j, 3, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)

                        If prcData.PersentGood IsNot Nothing Then
                            av.PersentGood(0, ens, j) = fun_calc_kyoriAveFromTriData(prcData.PersentGood, ens, j, 0, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                            av.PersentGood(1, ens, j) = fun_calc_kyoriAveFromTriData(prcData.PersentGood, ens, j, 1, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                            av.PersentGood(2, ens, j) = fun_calc_kyoriAveFromTriData(prcData.PersentGood, ens, j, 2, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                            av.PersentGood(3, ens, j) = fun_calc_kyoriAveFromTriData(prcData.PersentGood, ens, j, 3, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), True)
                        End If
                    End If

                    ' The components are stored first because the speed and direction below are
                    ' derived from the stored values.
                    av.VelE(ens, j) = valVelE
                    av.VelN(ens, j) = valVelN

                    ' 9999 marks a missing component. If either component carries it, the speed
                    ' becomes 9999 and the direction 360, instead of a magnitude being computed
                    ' from the sentinel.
                    If valVelE <> 9999 And valVelN <> 9999 Then
                        ' The speed is the horizontal magnitude. Example: east 3 and north 4 give
                        ' 5.
                        av.Vel(ens, j) = Math.Sqrt(av.VelE(ens, j) ^ 2 + av.VelN(ens, j) ^ 2)
                        av.Ryuukou(ens, j) = myFnc.Fun_Ryuukou(av.VelE(ens, j), av.VelN(ens, j))
                    Else
                        av.Vel(ens, j) = 9999
                        av.Ryuukou(ens, j) = 360
                    End If

                    Dim ABSTEMP As Double = 9999
                    Dim ABSTEMP2 As Double

                    ABSTEMP2 = av.Vel(ens, j)

                Next

                '========================================================
                'ベッドV、深さ、ADCPクロック、脈動間隔、流速、流向
                '流向速度の平均
                If ens = 0 Then
                    ' The per-ensemble scalars follow the same rule as the cells: the first point
                    ' takes raw index 0.
                    av.BT_Ave(ens) = prcData.BT_Ave(0)
                    av.Pressure(ens) = prcData.Pressure(0)
                    ' GgaQuality is filled only when GGA data exists. Otherwise its slots keep
                    ' their ReDim default.
                    If Pblc.HasGGAsomething Then av.GgaQuality(ens) = prcData.GgaQuality(0)
                    av.ADCPClock(ens) = prcData.ADCPClock(0)
                    ' Elapsed time at both ends is set to 0. Only interior points get a measured
                    ' interval.
                    av.ProgTime_sec(ens) = 0
                    av.BedloadVel_E(ens) = prcData.BedLoadVel_E(0)
                    av.BedloadVel_N(ens) = prcData.BedLoadVel_N(0)
                    ' Bedload speed is the magnitude of the east and north bedload components,
                    ' just assigned.
                    av.BedloadVel(ens) = Math.Sqrt(av.BedloadVel_E(0) ^ 2 + av.BedloadVel_N(0) ^ 2)  '2020/08/27 追加
                    av.BaseEns(ens) = BaseEns(0)
                ElseIf ens = TotalEns - 1 Then
                    av.BT_Ave(ens) = prcData.BT_Ave(kEns - 1)
                    av.Pressure(ens) = prcData.Pressure(kEns - 1)
                    If Pblc.HasGGAsomething Then av.GgaQuality(ens) = prcData.GgaQuality(kEns - 1)
                    av.ADCPClock(ens) = prcData.ADCPClock(kEns)
                    av.ProgTime_sec(ens) = 0
                    av.BedloadVel_E(ens) = prcData.BedLoadVel_E(kEns - 1)
                    av.BedloadVel_N(ens) = prcData.BedLoadVel_N(kEns - 1)
                    av.BedloadVel(ens) = Math.Sqrt(av.BedloadVel_E(ens) ^ 2 + av.BedloadVel_N(ens) ^ 2)  '2020/08/27 追加
                    av.BaseEns(ens) = BaseEns(ens)
                Else

                    ' Unlike the cell average, fun_calc_kyoriAve2 also receives the point's
                    ' cumulative distance along the selected track.
                    av.BT_Ave(ens) = fun_calc_kyoriAve2(prcData.BT_Ave, ens, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), CorrectDis(ens), True)
                    av.Pressure(ens) = fun_calc_kyoriAve2(prcData.Pressure, ens, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), CorrectDis(ens), True)
                    ' The averaged quality comes back as a number and is converted with CInt, so
                    ' it is rounded to a whole value.
                    If Pblc.HasGGAsomething Then av.GgaQuality(ens) = CInt(fun_calc_kyoriAve2(prcData.GgaQuality, ens, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), CorrectDis(ens), True))
                    ' The clock average is the one call given both weights, kBai and kBai2.
                    av.ADCPClock(ens) = fun_calc_clockAve(prcData.ADCPClock, ens, BaseEns, kBai(ens), kBai2(ens))
                    ' The interval is taken between this point's clock and the previous point's.
                    ' This relies on the outer loop running in ascending order, so that
                    ' ADCPClock(ens - 1) is already set.
                    av.ProgTime_sec(ens) = myFnc.GetΔtime2(av.ADCPClock(ens - 1), av.ADCPClock(ens))
                    av.BedloadVel_E(ens) = fun_calc_kyoriAve2(prcData.BedLoadVel_E, ens, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), CorrectDis(ens), True)
                    av.BedloadVel_N(ens) = fun_calc_kyoriAve2(prcData.BedLoadVel_N, ens, BaseEns, kBai(ens), prcData, CorrectDis_E(ens), CorrectDis_N(ens), CorrectDis(ens), True)
                    av.BedloadVel(ens) = Math.Sqrt(av.BedloadVel_E(ens) ^ 2 + av.BedloadVel_N(ens) ^ 2)  '2020/08/27 追加

                    av.BaseEns(ens) = BaseEns(ens)
                End If

            Next

            '他の測位ソースの距離も計算しておく
            If Pblc.HasBottomTrackData And (Pblc.HasGGAsomething Or Pblc.HasAnyVTGData) Then
                If Pblc.HasExternalGGAData Then
                    Dim GGAEnsNum As Integer = av.GGATotalEnsNum
                    ' Each source restarts its cursor at 0 and walks its own point count,
                    ' independent of TotalEns.
                    ForBnum = 0
                    For j = 1 To GGAEnsNum - 1
                        GGATemp = fun_calcKyoriptch(av.ΣGGAdis_E(j - 1), av.ΣGGAdis_N(j - 1), averagePitch, kEns, prcData.ΣGGAdis_E, prcData.ΣGGAdis_N, ForBnum)
                        av.ΣGGAdis_E(j) = Format(GGATemp(0), "0.000")
                        av.ΣGGAdis_N(j) = Format(GGATemp(1), "0.000")
                        ' The cumulative distance is rounded the same way as in the main walk:
                        ' three decimals for the step, two for the total.
                        av.ΣGGAdis(j) = Format(av.ΣGGAdis(j - 1) + Format(Math.Sqrt((av.ΣGGAdis_E(j) - av.ΣGGAdis_E(j - 1)) ^ 2 + (av.ΣGGAdis_N(j) - av.ΣGGAdis_N(j - 1)) ^ 2), "0.000"), "0.00")
                        ForBnum = CInt(GGATemp(2))
                    Next
                End If

                ' The same resampling is applied to the internal GGA track, using its own count
                ' and a reset cursor.
                If Pblc.HasInternalGGAData Then
                    Dim InGGAEnsNum As Integer = av.InGGATotalEnsNum
                    ForBnum = 0
                    For j = 1 To InGGAEnsNum - 1
                        InGGATemp = fun_calcKyoriptch(av.ΣInGGAdis_E(j - 1), av.ΣInGGAdis_N(j - 1), averagePitch, kEns, prcData.ΣInGGAdis_E, prcData.ΣInGGAdis_N, ForBnum)
                        av.ΣInGGAdis_E(j) = Format(InGGATemp(0), "0.000")
                        av.ΣInGGAdis_N(j) = Format(InGGATemp(1), "0.000")
                        av.ΣInGGAdis(j) = Format(av.ΣInGGAdis(j - 1) + Format(Math.Sqrt((av.ΣInGGAdis_E(j) - av.ΣInGGAdis_E(j - 1)) ^ 2 + (av.ΣInGGAdis_N(j) - av.ΣInGGAdis_N(j - 1)) ^ 2), "0.000"), "0.00")
                        ForBnum = CInt(InGGATemp(2))
                    Next
                End If

                ' The VTG track is resampled in the same way.
                If Pblc.HasAnyVTGData Then
                    Dim VTGEnsNum As Integer = av.VTGTotalEnsNum
                    ForBnum = 0
                    For j = 1 To VTGEnsNum - 1
                        VTGTemp = fun_calcKyoriptch(av.ΣVTGdis_E(j - 1), av.ΣVTGdis_N(j - 1), averagePitch, kEns, prcData.ΣVTGdis_E, prcData.ΣVTGdis_N, ForBnum)
                        av.ΣVTGdis_E(j) = Format(VTGTemp(0), "0.000")
                        av.ΣVTGdis_N(j) = Format(VTGTemp(1), "0.000")
                        av.ΣVTGdis(j) = Format(av.ΣVTGdis(j - 1) + Format(Math.Sqrt((av.ΣVTGdis_E(j) - av.ΣVTGdis_E(j - 1)) ^ 2 + (av.ΣVTGdis_N(j) - av.ΣVTGdis_N(j - 1)) ^ 2), "0.000"), "0.00")
                        ForBnum = CInt(VTGTemp(2))
                    Next
                End If

                If Pblc.HasBottomTrackData Then
                    Dim BTEnsNum As Integer = av.BTTotalEnsNum
                    ForBnum = 0
                    For j = 1 To BTEnsNum - 1
                        ' This pass also recomputes the bottom-track arrays even when bottom track
                        ' was the selected source. It starts from the same seeded first point.
                        BtTemp = fun_calcKyoriptch(av.ΣBTdis_E(j - 1), av.ΣBTdis_N(j - 1), averagePitch, kEns, prcData.ΣBTdis_E, prcData.ΣBTdis_N, ForBnum)
                        av.ΣBTdis_E(j) = Format(BtTemp(0), "0.000")
                        av.ΣBTdis_N(j) = Format(BtTemp(1), "0.000")
                        av.ΣBTdis(j) = Format(av.ΣBTdis(j - 1) + Format(Math.Sqrt((av.ΣBTdis_E(j) - av.ΣBTdis_E(j - 1)) ^ 2 + (av.ΣBTdis_N(j) - av.ΣBTdis_N(j - 1)) ^ 2), "0.000"), "0.00")
                        ForBnum = CInt(BtTemp(2))
                    Next
                End If
            End If

            '2019/07/25自動出力として関数としてつかうための追加　復活たぶんいけた2019/08/26
            Pblc.AverageData = av

        Catch ex As Exception
            ' ens and j are declared outside the Try, so the point and cell being processed when
            ' the error struck can be read here.
            Dim p As Int32 = ens
            Dim p2 As Int32 = j

            ' Execution pauses here for a debugger before the exception is logged.
            ' Pblc.AverageData is not assigned on this path.
            Debugger.Break()

            ' The exception is logged and then swallowed, so callers get no error signal beyond
            ' the unchanged Pblc.AverageData.
            myFnc.WriteLog(ex)
        End Try

    End Sub





End Class
