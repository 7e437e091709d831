' Screens per-cell, per-ensemble velocity data held in the shared finalData and feeds the
' noise-removal form that lets a user pick the limits. NoiseFilter walks every cell and ensemble,
' recording the largest speeds, overwriting rejected samples with BAD_DATA_9999, adding the
' survivors to Prcs1 and, when enabled, applying a side-lobe cut. Each ...ノイズ解析 routine builds a
' frequency table in finalData from samples that pass the other limits (S_hold, PG4, filter_corri,
' ErrorHold). The matching ...ノイズ処理 routine draws that table with ZedGraph and shows how many
' samples its limit would remove, so the analysis must run first. All these loops share
' DrawStartEns and DrawEndEns, which 平均流向最大流速の計算 also overwrites from the main form.
Imports ZedGraph

Public Class classNoise

    Public Shared Sub NoiseFilter()

        ' The same exchangeData is passed to every step below, and the first steps take it ByRef,
        ' so each step reads what the earlier ones wrote for that cell and ensemble.
        Dim exchangeData As processingDataClass = finalData
        _btLostAddTime = 0

        Try
            ' Cells run 1..NumberCell, matching the second index of Vel, and ensembles run
            ' 0..TotalEnsNum-1, covering every ensemble rather than only the drawn range.
            For bat As Integer = 1 To finalData.NumberCell
                For Ens As Integer = 0 To TotalEnsNum - 1
                    ' The maxima are taken before this sample is cut. Vmax and E_Vmax later size
                    ' the Hindo and E_Hindo tables.
                    CalculateNoiseFilterMaxData(bat, Ens, exchangeData)
                    CalculateNoiseCutData(bat, Ens, exchangeData)
                    ' CalcGoodData runs after the threshold cuts but before the side-lobe cut, so
                    ' a sample removed only by the side-lobe cut has already been added to Prcs1.
                    CalcGoodData(bat, Ens, exchangeData)
                    ' useSideRobeCut switches both side-lobe variants on or off together.
                    If cfg2.useSideRobeCut Then
                        ' An upward sensor without bottom-track data takes its limit from
                        ' valBottomDepth plus pressure. Every other case uses the averaged
                        ' bottom-track value BT_Ave.
                        If cfg2.SensorDirection_Up AndAlso
                           HasBottomTrackData = False Then
                            SurfaceSideLobeCut(bat, Ens, exchangeData)
                        Else
                            SidelobeCut(bat, Ens, exchangeData)
                        End If
                    End If
                Next Ens
            Next bat
        Catch er As Exception
            ' An exception ends the whole pass: cells and ensembles already handled keep their
            ' changes, the rest are left untouched, and the error is only logged.
            WriteLog(er)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps running maxima of |Vel| in Vmax and of |VelErr| in E_Vmax. Nothing in this class
    ''' resets them, so they only rise here from whatever value they held before the pass.
    ''' </summary>
    Private Shared Sub CalculateNoiseFilterMaxData(bat As Integer, ens As Integer, ByRef prcData As processingDataClass)

        '最大流速
        Dim currentVelocity As Single = Math.Abs(prcData.Vel(ens, bat))
        ' Speeds of 9999 or more never become the maximum. For example, with Vmax 42.1, a |Vel| of
        ' 9999 leaves it at 42.1 and a |Vel| of 50.3 raises it to 50.3.
        If prcData.Vmax < currentVelocity AndAlso currentVelocity < 9999 Then
            prcData.Vmax = currentVelocity
            If 9999 < prcData.Vmax Then
                prcData.Vmax = 9999
            End If
        End If

        '最大エラー流速
        Dim currentErrorVelocity As Single = Math.Abs(prcData.VelErr(ens, bat))
        ' Error speeds of 999.9 or more are left out in the same way. This is the same 999.9 bound
        ' that the remove-count routines use to call a sample valid.
        If prcData.E_Vmax < currentErrorVelocity AndAlso currentErrorVelocity < 999.9F Then
            prcData.E_Vmax = currentErrorVelocity
        End If

    End Sub

    ''' <summary>
    ''' 有効データの流速を集計する
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalcGoodData(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)

        ' A sample is added to Prcs1's sums only if it passes three tests, and a limit of 9999
        ' switches the velocity or error test off. Velocity is compared with its sign: with
        ' valfilterMaxVel 300, a Vel of 310 is skipped but -310 is counted.
        If cfg2.valfilterMaxVel <> 9999 AndAlso
           exchangeData.Vel(Ens, bat) >= cfg2.valfilterMaxVel Then
            Exit Sub
        End If

        ' %Good is truncated with Int before the comparison, so with valfilterPG4 80 a P_Good4 of
        ' 79.9 fails (79) and 80.0 passes.
        If HasPersentGoodData AndAlso
            cfg2.valfilterPG4 > Int(exchangeData.P_Good4(Ens, bat)) Then
            Exit Sub
        End If

        ' The absolute error velocity must stay strictly below the limit. A value equal to
        ' valfilterErrorVel is left out of the sums.
        If cfg2.valfilterErrorVel <> 9999 AndAlso
           Math.Abs(exchangeData.VelErr(Ens, bat)) >= cfg2.valfilterErrorVel Then
            Exit Sub
        End If

        ' Vel is summed with its sign, VelErr as an absolute value, and N counts the accepted
        ' samples.
        Prcs1.ΣVel += exchangeData.Vel(Ens, bat)
        Prcs1.ΣVelErr += Math.Abs(exchangeData.VelErr(Ens, bat))
        Prcs1.N += 1

    End Sub


    ''' <summary>
    ''' サイドロープカットを行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Public Shared Sub SidelobeCut(bat As Integer, Ens As Integer, exchangeData As processingDataClass)

        ' The cell is removed when its depth (CellDepth column 2) reaches the scaled bottom-track
        ' value of this ensemble or of the next one. Removal clears every velocity, direction and
        ' echo array for that cell and ensemble.
        Dim wkBtDepth As Single = exchangeData.CellDepth(bat, 2)

        'BTデータ(1セル1ens)
        Dim elem As Single
        If exchangeData.BT_Ave(Ens) <> BAD_DATA_9999 Then

            ' The factor is (100 - valSideLobeCut) * 0.01 / 100. With valSideLobeCut 6 it is
            ' 0.0094, so BT_Ave 2000 gives elem 18.8, which is compared directly with the cell
            ' depth.
            elem = exchangeData.BT_Ave(Ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)

        Else

            ' An invalid bottom track keeps BAD_DATA_9999 as the limit. This ensemble's test then
            ' fires only if the cell depth reaches that value.
            elem = BAD_DATA_9999

        End If

        'BTデータ(その次のens)
        Dim ElemNext As Single = 0
        ' The last ensemble has no following ensemble, so its own limit is used for both tests.
        If Ens = TotalEnsNum - 1 Then

            ElemNext = elem

        ElseIf exchangeData.BT_Ave(Ens + 1) <> BAD_DATA_9999 Then

            ElemNext = exchangeData.BT_Ave(Ens + 1) * (((100 - cfg2.valSideLobeCut) * 0.01) / 100)

        Else

            ElemNext = BAD_DATA_9999

        End If

        'Ens＋1がない場合（もう外側がない場合の処理を追加）

        If elem <= wkBtDepth Or ElemNext <= wkBtDepth Then

            '必要時カット有効
            exchangeData.VelE(Ens, bat) = BAD_DATA_9999
            exchangeData.VelN(Ens, bat) = BAD_DATA_9999
            exchangeData.VelZ(Ens, bat) = BAD_DATA_9999
            exchangeData.Vel(Ens, bat) = BAD_DATA_9999
            exchangeData.Ryukou(Ens, bat) = BAD_DATA_9999
            exchangeData.VelSW(Ens, bat) = BAD_DATA_9999
            exchangeData.VelSW2nd(Ens, bat) = BAD_DATA_9999
            ' VelW is cleared only when it has been allocated. All four Echo beams and VelSW2nd
            ' are cleared as well.
            If exchangeData.VelW IsNot Nothing Then
                exchangeData.VelW(Ens, bat) = BAD_DATA_9999
            End If
            exchangeData.Echo(0, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(1, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(2, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(3, Ens, bat) = BAD_DATA_9999

        End If

    End Sub

    ''' <summary>
    ''' 表層サイドロープカットを行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Public Shared Sub SurfaceSideLobeCut(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)

        ' The limit is the surface distance |valBottomDepth + Pressure/1000| scaled by (1 -
        ' valSideLobeCut/100). The cell is removed when its CellDepth column 2 exceeds the smaller
        ' of this ensemble's limit and the next ensemble's limit.
        Dim cfg1ButtomDepth As Single = cfg1.valBottomDepth
        ' With valSideLobeCut 6 the factor is 0.94. It is not divided by a further 100, unlike the
        ' factor in SidelobeCut.
        Dim cfg2SideLobeCut As Single = CSng(1.0 - cfg2.valSideLobeCut / 100.0)

        Dim targetCellDepth As Single = exchangeData.CellDepth(bat, 2)
        ' Pressure is divided by 1000 before being added. For example, valBottomDepth 0.5 and
        ' Pressure 2000 give |0.5 + 2.0| * 0.94 = 2.35.
        Dim currentPresuare As Single = Math.Abs((Math.Abs(cfg1ButtomDepth + exchangeData.Pressure(Ens) / 1000.0F)) * cfg2SideLobeCut)
        Dim nextPresuare As Single = 0.0F

        ' The last ensemble compares against its own pressure a second time.
        If Ens = TotalEnsNum - 1 Then
            nextPresuare = Math.Abs(cfg1ButtomDepth + exchangeData.Pressure(Ens) / 1000.0F)
        Else
            nextPresuare = Math.Abs(cfg1ButtomDepth + exchangeData.Pressure(Ens + 1) / 1000.0F)
        End If

        Dim nextSidelobe As Single = Math.Abs(nextPresuare * cfg2SideLobeCut)
        Dim CellMoveDepth As Single = targetCellDepth
        Dim checkValue As Single = Math.Min(currentPresuare, nextSidelobe)
        ' The comparison is strictly greater, so a cell exactly at the limit is kept. SidelobeCut,
        ' by contrast, removes a cell at its limit. VelSW2nd is not cleared on this path.
        If CellMoveDepth > checkValue Then
            exchangeData.VelE(Ens, bat) = BAD_DATA_9999
            exchangeData.VelN(Ens, bat) = BAD_DATA_9999
            exchangeData.VelZ(Ens, bat) = BAD_DATA_9999
            exchangeData.Vel(Ens, bat) = BAD_DATA_9999
            exchangeData.Ryukou(Ens, bat) = BAD_DATA_9999
            exchangeData.VelSW(Ens, bat) = BAD_DATA_9999
            If exchangeData.VelW IsNot Nothing Then
                exchangeData.VelW(Ens, bat) = BAD_DATA_9999
            End If
            exchangeData.Echo(0, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(1, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(2, Ens, bat) = BAD_DATA_9999
            exchangeData.Echo(3, Ens, bat) = BAD_DATA_9999
        End If

    End Sub


    ''' <summary>
    ''' ノイズの判定を行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalculateNoiseCutData(ByVal bat As Integer, ByVal Ens As Integer, ByRef exchangeData As processingDataClass)

        ' CellSelected is 0-based while bat starts at 1, hence bat - 1. An unselected cell is
        ' blanked outright. A selected cell goes through the %Good, velocity and error tests in
        ' that order, and all three still run after an earlier one has blanked the sample.
        If finalData.CellSelected(bat - 1) = 0 Then

            CalculateCellSelected(bat, Ens, exchangeData)

        Else

            CalculateNoiseCutPersentGoodData(bat, Ens, exchangeData)

            CalculateNoiseCutVelocityData(bat, Ens, exchangeData)

            CalculateNoiseCutErrorVelocityData(bat, Ens, exchangeData)

        End If

    End Sub

    ''' <summary>
    ''' エラー流速ノイズカットの判定を行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalculateNoiseCutErrorVelocityData(ByVal bat As Integer, ByVal ens As Integer, ByRef exchangeData As processingDataClass)

        ' The absolute error velocity is compared strictly, so |VelErr| equal to valfilterErrorVel
        ' is not blanked here. CalcGoodData, which uses >=, leaves such a sample out of the sums.
        If cfg2.valfilterErrorVel < Math.Abs(exchangeData.VelErr(ens, bat)) Then
            exchangeData.Vel(ens, bat) = BAD_DATA_9999
            exchangeData.VelN(ens, bat) = BAD_DATA_9999
            exchangeData.VelE(ens, bat) = BAD_DATA_9999
            exchangeData.VelZ(ens, bat) = BAD_DATA_9999
            exchangeData.Ryukou(ens, bat) = BAD_DATA_9999
            ' In modes other than "V-ADCP", the tmpSteamWise arrays keep their values.
            If cfg1.EXMode = "V-ADCP" Then
                exchangeData.tmpSteamWise1(ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise2(ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise3(ens, bat) = BAD_DATA_9999
            End If


        End If

    End Sub

    ''' <summary>
    ''' パーセントグッドデータのノイズカットの判定を行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalculateNoiseCutPersentGoodData(ByVal bat As Integer, ByVal Ens As Integer, ByRef exchangeData As processingDataClass)
        ' This test applies only when %Good data exists. P_Good4 is compared without truncation,
        ' so 79.9 against a limit of 80 is cut.
        If HasPersentGoodData AndAlso
           exchangeData.P_Good4(Ens, bat) < cfg2.valfilterPG4 Then

            exchangeData.Vel(Ens, bat) = BAD_DATA_9999
            exchangeData.VelN(Ens, bat) = BAD_DATA_9999
            exchangeData.VelE(Ens, bat) = BAD_DATA_9999
            exchangeData.VelZ(Ens, bat) = BAD_DATA_9999
            exchangeData.Ryukou(Ens, bat) = BAD_DATA_9999
            If cfg1.EXMode = "V-ADCP" Then
                exchangeData.tmpSteamWise1(Ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise2(Ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise3(Ens, bat) = BAD_DATA_9999
            End If
        End If

    End Sub

    ''' <summary>
    '''デフォルトのノイズカット判定を行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalculateCellSelected(ByVal bat As Integer, ByVal Ens As Integer, ByRef exchangeData As processingDataClass)

        ' Only Vel, VelN, VelE, VelZ and Ryukou are blanked for an unselected cell. The VelSW,
        ' tmpSteamWise and Echo arrays keep their values.
        exchangeData.Vel(Ens, bat) = BAD_DATA_9999
        exchangeData.VelN(Ens, bat) = BAD_DATA_9999
        exchangeData.VelE(Ens, bat) = BAD_DATA_9999
        exchangeData.VelZ(Ens, bat) = BAD_DATA_9999
        exchangeData.Ryukou(Ens, bat) = BAD_DATA_9999

    End Sub

    ''' <summary>
    ''' 流速ノイズカットを行う
    ''' </summary>
    ''' <param name="bat"></param>
    ''' <param name="Ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub CalculateNoiseCutVelocityData(ByVal bat As Integer, ByVal Ens As Integer, ByRef exchangeData As processingDataClass)

        ' The comparison uses the signed value: with valfilterMaxVel 300, a Vel of 301 is cut but
        ' -400 is not. A limit of 9999 cuts only values above 9999.
        If cfg2.valfilterMaxVel < exchangeData.Vel(Ens, bat) Then
            exchangeData.Vel(Ens, bat) = BAD_DATA_9999
            exchangeData.VelN(Ens, bat) = BAD_DATA_9999
            exchangeData.VelE(Ens, bat) = BAD_DATA_9999
            exchangeData.VelZ(Ens, bat) = BAD_DATA_9999
            exchangeData.Ryukou(Ens, bat) = BAD_DATA_9999
            If cfg1.EXMode = "V-ADCP" Then
                exchangeData.tmpSteamWise1(Ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise2(Ens, bat) = BAD_DATA_9999
                exchangeData.tmpSteamWise3(Ens, bat) = BAD_DATA_9999
            End If

        End If

    End Sub

    ''' <summary>
    ''' PG4データの頻度を集計する
    ''' </summary>
    Public Shared Sub PG4ノイズ解析()

        ' ReDim discards earlier counts. The table has rows 0..NumberCell (row 0 stays empty
        ' because cells start at 1) and bins 0..10: bin b takes %Good values from 10b up to just
        ' below 10b+10, and 100 lands in bin 10.
        ReDim finalData.PG4_Hindo(finalData.NumberCell, 10)
        finalData.PG4_N = 0
        Dim all_ens As Integer = TotalEnsNum + 1

        Dim j As Integer
        Dim Hindo_Rate As Single

        ' /***** パーセントグッド1 + 4の頻度集計 *****/
        For i = 1 To finalData.NumberCell
            If finalData.CellSelected(i - 1) <> 0 Then '選択されていれば
                ' Only the drawn ensemble range is counted. The 1-based ensemble numbers become
                ' 0-based indexes through the -1.
                For j = DrawStartEns - 1 To DrawEndEns - 1
                    If HasPersentGoodData Then
                        ' Only samples at or above the current %Good limit are counted, so bins
                        ' below the limit stay empty. The 9999 marker (cells past the reference
                        ' depth of the surface/bottom base) is dropped, as in the other analyses.
                        If finalData.PG4 <= Int(finalData.P_Good4(j, i)) AndAlso finalData.P_Good4(j, i) < BAD_DATA_9999 Then


                            ' Int(87.6 / 10) = 8.
                            Hindo_Rate = Int(finalData.P_Good4(j, i) / 10)
                            finalData.PG4_Hindo(i, Hindo_Rate) += 1

                            ' PG4_N counts every sample placed in a bin, across all selected cells
                            ' together.
                            finalData.PG4_N += 1
                        End If
                    End If
                Next j
            End If

        Next i

        ' PG4_YuukouData receives the total just counted.
        finalData.PG4_YuukouData = finalData.PG4_N

        ' After the loop, j has stepped one past its last value. With DrawEndEns 100, j ends at
        ' 100 and Shori_Ens becomes 99. If no cell is selected, j stays 0 and Shori_Ens is -1.
        finalData.Shori_Ens = j - 1

    End Sub

    ''' <summary>
    ''' PG14ノイズ処理を行う
    ''' </summary>
    Public Shared Sub PG4ノイズ処理()
        ' PG4_Hindo must already have been filled by PG4ノイズ解析. Any exception is logged, and the
        ' remaining steps are skipped, so the form may be only partly updated.
        Try
            DrawPG4NoiseGraph()
            CalculatePG4NoiseRemoveCount(finalData.PG4)
            Noise_removal.TextBox_PG14.Text = Int(finalData.PG4)
        Catch er As Exception
            WriteLog(er)
        End Try
    End Sub

    ''' <summary>
    ''' PG4ノイズ処理のグラフ描画を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub DrawPG4NoiseGraph()
        ' Draws one horizontal row per cell with the eleven %Good bins overlaid. Bar length is the
        ' bin count as a percentage of TotalEnsNum, i.e. all ensembles rather than the drawn
        ' range: 30 hits among 200 ensembles gives 15.
        Dim sizeOfBat As Integer = finalData.NumberCell
        Dim sizeOfEns As Integer = TotalEnsNum

        ' /***** 既存のZGCを取得 *****/
        Dim zgc As ZedGraph.ZedGraphControl = Noise_removal.ZedGraph_PG14

        ' /***** ゲージ・カーブの全グラフオブジェクトをクリア *****/
        zgc.GraphPane.CurveList.Clear()
        ' Both lists are emptied first, so the CurveList guard further down admits all eleven
        ' bins.
        zgc.GraphPane.GraphObjList.Clear()

        ' DoEvents lets pending form messages run after the clear and before the new curves are
        ' built.
        Application.DoEvents()

        ' /***** 基本プロパティの設定 *****/
        ' フォントサイズの設定
        Dim LegendSize As Single = 12
        Dim TitleSize As Single = 11
        Dim fontFamilyStr As String = "MS Gothic"

        ' /***** パネル *****/
        Dim myPane As GraphPane = zgc.GraphPane

        ' 描画領域の設定
        Dim rectPane As RectangleF = myPane.Chart.Rect
        ' The plot rectangle starts at (40, 30) and is 60 narrower and 70 shorter than the
        ' control, leaving a margin for the axis labels.
        rectPane.X = 40
        rectPane.Y = 30
        rectPane.Width = zgc.Width - 60
        rectPane.Height = zgc.Height - 70
        myPane.Chart.Rect = rectPane
        myPane.Title.Text = "%Good 1+4"
        myPane.Title.FontSpec.Size = TitleSize
        myPane.Title.FontSpec.Family = fontFamilyStr
        ' 描画領域の外観
        myPane.Chart.Fill = New Fill(Color.White)

        ' スクロールバー、余白設定
        zgc.IsShowHScrollBar = False
        zgc.IsShowVScrollBar = False
        zgc.IsAutoScrollRange = False
        zgc.IsShowPointValues = True

        ' 凡例の設定
        myPane.Legend.FontSpec.Size = LegendSize
        myPane.Legend.FontSpec.Family = fontFamilyStr

        ' /***** X軸の設定 *****/
        myPane.XAxis.Title.IsVisible = False ' 見た目上消す
        myPane.XAxis.Scale.Min = 0 ' 最小値
        myPane.XAxis.Scale.Max = 100 ' 最大値
        myPane.XAxis.Scale.MajorStep = 10 ' 目盛間隔の数字
        myPane.XAxis.Scale.MinorStep = 10 ' 目盛の数
        myPane.XAxis.Scale.Format = "0" ' 数値の表示フォーマット
        myPane.XAxis.MajorGrid.IsVisible = False ' 主目盛を表示するかどうか
        myPane.XAxis.MajorTic.IsOpposite = False ' 外向きに目盛をすべて表示するかどうか
        myPane.XAxis.MinorTic.IsOpposite = False
        myPane.XAxis.Scale.FontSpec.Size = LegendSize
        myPane.XAxis.Scale.FontSpec.Family = fontFamilyStr

        ' /***** Y軸の設定 *****/
        myPane.YAxis.IsVisible = True
        myPane.YAxis.Title.IsVisible = False

        myPane.YAxis.Scale.MagAuto = True
        myPane.YAxis.Scale.Align = AlignP.Outside
        myPane.YAxis.Scale.Min = 0 ' 最小値
        ' Y runs from 0 to NumberCell + 1, one label per cell, so cells 1..NumberCell fall
        ' strictly inside the axis.
        myPane.YAxis.Scale.Max = sizeOfBat + 1 ' 最大値
        myPane.YAxis.Scale.MajorStep = 1 ' 目盛間隔の数字
        myPane.YAxis.Scale.MinorStep = 1 ' 目盛の数
        myPane.YAxis.Scale.Format = "000" ' 数値の表示フォーマット
        myPane.YAxis.MajorTic.IsBetweenLabels = False
        myPane.YAxis.MajorTic.IsOpposite = False ' 外向きに主目盛をすべて表示するかどうか
        myPane.YAxis.MajorGrid.IsVisible = False ' 主目盛を表示するかどうか
        myPane.YAxis.MajorGrid.IsZeroLine = False ' ゼロ点に基線を表示するかどうか
        myPane.YAxis.MinorTic.IsOpposite = False ' 外向きに補助目盛をすべて表示するかどうか
        myPane.YAxis.MinorTic.IsAllTics = False ' 間のあいている目盛を表示するかどうか
        myPane.YAxis.MinorGrid.IsVisible = False ' 副目盛を表示するかどうか
        myPane.YAxis.Title.FontSpec.Size = LegendSize
        myPane.YAxis.Title.FontSpec.Family = fontFamilyStr
        myPane.YAxis.Scale.FontSpec.Size = LegendSize
        myPane.YAxis.Scale.FontSpec.Family = fontFamilyStr

        ' 棒グラフの横棒
        myPane.BarSettings.Base = BarBase.Y
        ' SortedOverlay draws the bars of one cell on top of each other ordered by length, so
        ' short bins stay visible in front of long ones.
        myPane.BarSettings.Type = BarType.SortedOverlay

        ' Bins are added from 10 down to 0. Bin 0 is black and bin 1 grey, bins 2 to 9 run through
        ' blues, greens and yellows to red, and bin 10 is magenta.
        For Hindo As Integer = 10 To 0 Step -1
            Dim PgPointList As New ZedGraph.PointPairList()
            For Bat As Integer = 1 To sizeOfBat

                Dim x As Double = CDbl(finalData.PG4_Hindo(Bat, Hindo)) / CDbl(sizeOfEns) * 100
                Dim y As Integer = Bat

                PgPointList.Add(x, y)
            Next
            Dim Pg_Color As Color

            Select Case Hindo
                Case 0
                    Pg_Color = Color.FromArgb(0, 0, 0)
                Case 1
                    Pg_Color = Color.FromArgb(100, 100, 100)
                Case 2
                    Pg_Color = Color.FromArgb(0, 0, 192)
                Case 3
                    Pg_Color = Color.FromArgb(0, 0, 255)
                Case 4
                    Pg_Color = Color.FromArgb(0, 255, 255)
                Case 5
                    Pg_Color = Color.FromArgb(0, 255, 0)
                Case 6
                    Pg_Color = Color.FromArgb(255, 255, 0)
                Case 7
                    Pg_Color = Color.FromArgb(255, 192, 0)
                Case 8
                    Pg_Color = Color.FromArgb(255, 128, 0)
                Case 9
                    Pg_Color = Color.FromArgb(255, 0, 0)
                Case 10
                    Pg_Color = Color.FromArgb(255, 0, 255)
            End Select
            ' CurveListにグラフデータを加える
            If myPane.CurveList.Count < 10 + 1 Then

                ' Each bin becomes one unlabelled bar item whose border and solid fill share the
                ' bin colour.
                Dim pitch As BarItem = myPane.AddBar("", PgPointList, Pg_Color)
                pitch.YAxisIndex = 0
                pitch.Bar.Border.Color = Pg_Color
                Dim my_Brush As New SolidBrush(Pg_Color)
                pitch.Bar.Fill = New Fill(Pg_Color, my_Brush, FillType.Brush)
            End If

        Next Hindo

        ' 再描画
        zgc.AxisChange()
    End Sub

    ''' <summary>
    ''' PG4ノイズカット判定を行い、判定対象数をテキストボックスに設定する
    ''' </summary>
    ''' <param name="Jokyo"></param>
    Public Shared Sub CalculatePG4NoiseRemoveCount(ByRef Jokyo As Integer)
        ' Counts samples in selected cells and the drawn range whose P_Good4 is below
        ' finalData.PG4, then shows the count. The test is made whether or not HasPersentGoodData
        ' is set.
        Dim j, k As Integer
        Dim Noise_Count As Integer = 0

        For j = 1 To finalData.NumberCell
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    If finalData.P_Good4(k, j) < finalData.PG4 Then
                        '　ノイズカット判定　
                        Noise_Count += 1
                    End If
                Next k
            End If
        Next j

        Noise_removal.TextBox_JyokyoPG14.Text = Noise_Count.ToString
    End Sub

    ''' <summary>
    ''' コリレーションノイズ解析
    ''' </summary>
    Public Shared Sub コリレーションノイズ解析()

        ' Builds C_Hindo, a per-cell histogram of mean correlation. Only samples that pass the
        ' velocity, error and %Good limits and reach filter_corri are counted. A velocity or error
        ' limit equal to BAD_DATA_9999 switches that test off.
        Dim j, k As Integer

        ' The table has rows 0..NumberCell and bins 0..8. ReDim discards earlier counts.
        ReDim finalData.C_Hindo(finalData.NumberCell, 8)
        finalData.C_N = 0

        Dim all_ens As Integer = TotalEnsNum + 1
        Dim Test As Single
        Dim Corri As Double = 0.0

        For k = 1 To finalData.NumberCell
            If finalData.CellSelected(k - 1) <> 0 Then '選択されていれば
                For j = DrawStartEns - 1 To DrawEndEns - 1

                    ' The velocity is truncated with Int and then made absolute: with S_hold 300,
                    ' -299.7 becomes 299 and passes.
                    If finalData.S_hold = BAD_DATA_9999 OrElse System.Math.Abs(Int(finalData.Vel(j, k))) < finalData.S_hold Then '速度カット

                        If finalData.ErrorHold = BAD_DATA_9999 OrElse System.Math.Abs(Int(finalData.VelErr(j, k))) < finalData.ErrorHold Then
                            ' Without %Good data this test is skipped. Otherwise P_Good4 is
                            ' truncated before it is compared with PG4.
                            If Not HasPersentGoodData OrElse finalData.PG4 <= Int(finalData.P_Good4(j, k)) Then '既存あり
                                '  表示データを求める
                                Corri = myFnc.CalcCorrilationAve(finalData, j, k)
                                ' Corriの値に応じて各区間の度数Hindoを計算
                                If finalData.filter_corri <= Corri Then '既存あり

                                    ' Bins are 32 wide: Corri 200 gives Int(6.25) = 6, 254 gives
                                    ' 7, and 255 or more goes to bin 8. Values below filter_corri
                                    ' never reach a bin, so the lowest bins can stay empty.
                                    If 255.0 <= Corri Then
                                        Test = 8
                                    Else
                                        Test = Int(Corri / 32.0)
                                    End If
                                    finalData.C_Hindo(k, Test) += 1
                                    finalData.C_N += 1
                                End If
                            End If
                        End If
                    End If
                Next j
            End If
        Next k

        ' C_Yuukou_data receives the number of samples placed in bins.
        finalData.C_Yuukou_data = finalData.C_N

    End Sub

    ''' <summary>
    ''' コリレーションノイズ処理を行う
    ''' </summary>
    Public Shared Sub コリレーションノイズ処理()
        ' C_Hindo must already have been filled by コリレーションノイズ解析. An exception is logged and the
        ' remaining steps are skipped.
        Try
            DrawCorriNoiseGraph()
            CalculateCorriNoiseRemoveCount(finalData.filter_corri)
            Noise_removal.TextBox_Cor.Text = Int(finalData.filter_corri)
        Catch er As Exception
            WriteLog(er)
        End Try
    End Sub

    ''' <summary>
    ''' コリレーションノイズ処理のグラフ描画を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub DrawCorriNoiseGraph()
        ' Uses the same layout as the %Good graph, with nine correlation bins. Bar lengths are
        ' again percentages of TotalEnsNum.
        Dim sizeOfBat As Integer = finalData.NumberCell
        Dim sizeOfEns As Integer = TotalEnsNum

        '/***** 既存のZGCを取得 *****/
        Dim zgc As ZedGraph.ZedGraphControl = Noise_removal.ZedGraph_Corri

        '/***** ゲージ・カーブの全グラフオブジェクトをクリア *****/
        zgc.GraphPane.CurveList.Clear()
        zgc.GraphPane.GraphObjList.Clear()

        Application.DoEvents()

        '/***** 基本プロパティの設定 *****/
        'フォントサイズの設定
        Dim LegendSize As Single = 12
        Dim TitleSize As Single = 11
        Dim fontFamilyStr As String = "MS Gothic"

        '/***** パネル *****/
        Dim myPane As GraphPane = zgc.GraphPane

        '描画領域の設定
        Dim rectPane As RectangleF = myPane.Chart.Rect
        rectPane.X = 40
        rectPane.Y = 30
        rectPane.Width = zgc.Width - 60
        rectPane.Height = zgc.Height - 70
        myPane.Chart.Rect = rectPane
        myPane.Title.Text = My.Resources.TEXT_LABEL_CORRILATION_HALF
        myPane.Title.FontSpec.Size = TitleSize
        myPane.Title.FontSpec.Family = fontFamilyStr
        '描画領域の外観
        myPane.Chart.Fill = New Fill(Color.White)

        'スクロールバー、余白設定
        zgc.IsShowHScrollBar = False
        zgc.IsShowVScrollBar = False
        zgc.IsAutoScrollRange = False
        zgc.IsShowPointValues = True

        '凡例の設定
        myPane.Legend.FontSpec.Size = LegendSize
        myPane.Legend.FontSpec.Family = fontFamilyStr

        '/***** X軸の設定 *****/
        myPane.XAxis.Title.IsVisible = False '見た目上消す
        myPane.XAxis.Scale.Min = 0 '最小値
        myPane.XAxis.Scale.Max = 100 '最大値
        myPane.XAxis.Scale.MajorStep = 10 '目盛間隔の数字
        myPane.XAxis.Scale.MinorStep = 10 '目盛の数
        myPane.XAxis.Scale.Format = "0" '数値の表示フォーマット
        myPane.XAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.XAxis.MajorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.XAxis.MinorTic.IsOpposite = False
        myPane.XAxis.Scale.FontSpec.Size = LegendSize
        myPane.XAxis.Scale.FontSpec.Family = fontFamilyStr

        '/***** Y軸の設定 *****/
        myPane.YAxis.IsVisible = True
        myPane.YAxis.Title.IsVisible = False

        myPane.YAxis.Scale.MagAuto = True
        myPane.YAxis.Scale.Align = AlignP.Outside
        myPane.YAxis.Scale.Min = 0 '最小値
        myPane.YAxis.Scale.Max = sizeOfBat + 1 '最大値
        myPane.YAxis.Scale.MajorStep = 1 '目盛間隔の数字
        myPane.YAxis.Scale.MinorStep = 1 '目盛の数
        myPane.YAxis.Scale.Format = "000" '数値の表示フォーマット
        myPane.YAxis.MajorTic.IsBetweenLabels = False
        myPane.YAxis.MajorTic.IsOpposite = False '外向きに主目盛をすべて表示するかどうか
        myPane.YAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.YAxis.MajorGrid.IsZeroLine = False 'ゼロ点に基線を表示するかどうか
        myPane.YAxis.MinorTic.IsOpposite = False '外向きに補助目盛をすべて表示するかどうか
        myPane.YAxis.MinorTic.IsAllTics = False '間のあいている目盛を表示するかどうか
        myPane.YAxis.MinorGrid.IsVisible = False '副目盛を表示するかどうか
        myPane.YAxis.Title.FontSpec.Size = LegendSize
        myPane.YAxis.Title.FontSpec.Family = fontFamilyStr
        myPane.YAxis.Scale.FontSpec.Size = LegendSize
        myPane.YAxis.Scale.FontSpec.Family = fontFamilyStr


        myPane.BarSettings.Base = BarBase.Y
        myPane.BarSettings.Type = BarType.SortedOverlay
        Dim Corri_Color As Color

        Dim Pitch_PointList As ZedGraph.PointPairList
        For Hindo As Integer = 8 To 0 Step -1

            Pitch_PointList = New ZedGraph.PointPairList()

            ' This loop starts at row 0, which the analysis never fills because cells start at 1,
            ' so a zero-length bar sits at y = 0.
            For Bat As Integer = 0 To sizeOfBat

                Dim x As Double = CDbl(finalData.C_Hindo(Bat, Hindo)) / CDbl(sizeOfEns) * 100
                Dim y As Integer = Bat

                Pitch_PointList.Add(x, y)
            Next
            Select Case Hindo
                Case 0
                    Corri_Color = Color.FromArgb(0, 0, 0)
                Case 1
                    Corri_Color = Color.FromArgb(0, 0, 255)
                Case 2
                    Corri_Color = Color.FromArgb(0, 255, 255)
                Case 3
                    Corri_Color = Color.FromArgb(0, 255, 0)
                Case 4
                    Corri_Color = Color.FromArgb(255, 255, 0)
                Case 5
                    Corri_Color = Color.FromArgb(255, 192, 0)
                Case 6
                    Corri_Color = Color.FromArgb(255, 128, 0)
                Case 7
                    Corri_Color = Color.FromArgb(255, 0, 0)
                Case 8
                    Corri_Color = Color.FromArgb(255, 0, 255)
            End Select
            'CurveListにグラフデータを加える
            If myPane.CurveList.Count < 8 + 1 Then

                ' Because the lists were cleared above, all nine bins are added.
                Dim pitch As BarItem = myPane.AddBar("", Pitch_PointList, Corri_Color)
                pitch.YAxisIndex = 0
                pitch.Bar.Border.Color = Corri_Color
                Dim my_Brush As New SolidBrush(Corri_Color)
                pitch.Bar.Fill = New Fill(Corri_Color, my_Brush, FillType.Brush)
            End If

        Next Hindo

        '再描画
        zgc.AxisChange()
    End Sub

    ''' <summary>
    ''' コリレーションノイズカット判定を行う
    ''' </summary>
    ''' <param name="Jokyo"></param>
    Public Shared Sub CalculateCorriNoiseRemoveCount(ByRef Jokyo As Integer)
        ' Counts samples in selected cells and the drawn range that are valid (Int(Vel) below 9999
        ' and |VelErr| below 999.9), pass the velocity, %Good and error limits, but fall below
        ' filter_corri. These are the samples the correlation limit removes.
        Dim j, k, Noise_Count As Integer
        Noise_Count = 0
        For j = 1 To finalData.NumberCell
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    If Int(finalData.Vel(k, j)) < 9999 AndAlso Math.Abs(finalData.VelErr(k, j)) < 999.9 Then
                        ' Here S_hold and ErrorHold are applied as plain strict upper limits on
                        ' the truncated absolute values.
                        If finalData.S_hold > Math.Abs(Int(finalData.Vel(k, j))) Then  '流速カット
                            If (Not HasPersentGoodData) OrElse finalData.P_Good4(k, j) >= finalData.PG4 Then '既存あり
                                If finalData.ErrorHold > Math.Abs(Int(finalData.VelErr(k, j))) Then
                                    If myFnc.CalcCorrilationAve(finalData, k, j) < finalData.filter_corri Then
                                        Noise_Count += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next k
            End If
        Next j

        Noise_removal.TextBox_JyokyoCor.Text = Noise_Count.ToString
    End Sub

    ''' <summary>
    ''' 最大流速ノイズ解析
    ''' </summary>
    Public Shared Sub 最大流速ノイズ解析()
        ' Builds Hindo, a histogram of truncated velocity over the selected cells and drawn range,
        ' from samples passing the error, %Good, correlation and velocity limits. From it the
        ' routine derives Vave, STD, calcVmax, Data_Total and Hindo_Max. The array size depends on
        ' the Vmax that NoiseFilter collected.
        Dim j, k As Integer
        Dim Hindo_Rate, Hindo_Count As Single
        Dim Corr_Ave As Double
        Dim Total_Velocity As Single
        Dim Yuukou_data As Integer
        Dim i As Integer

        Dim sigma_Vave As Single

        Corr_Ave = 0.0
        finalData.Max_ = 0
        finalData.Hindo_Max = 0
        finalData.Data_Total = 0
        finalData.calcVmax = 0.0
        sigma_Vave = 0
        Yuukou_data = 0
        ' Hindo gets indexes 0..Ceiling(Vmax). For example, Vmax 42.1 gives indexes 0..43.
        finalData.Max_ = CInt(Math.Ceiling(finalData.Vmax)) 'Vmax切り上げ
        ReDim finalData.Hindo(finalData.Max_)

        Dim Vel_Pitch As Integer = 0
        Dim sigma_Vel_List As New List(Of Single)

        '/***** 流速最大値を求める *****/
        For j = 1 To (finalData.NumberCell - 1)
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    ' Int floors toward negative infinity, so -3.2 becomes -4, and this signed
                    ' value is what indexes Hindo.
                    Vel_Pitch = Int(finalData.Vel(k, j))

                    If finalData.ErrorHold = BAD_DATA_9999 OrElse Math.Abs(Int(finalData.VelErr(k, j))) < finalData.ErrorHold Then

                        If (Not HasPersentGoodData) OrElse finalData.PG4 <= Int(finalData.P_Good4(k, j)) Then

                            Corr_Ave = myFnc.CalcCorrilationAve(finalData, k, j)  'コリレーション

                            If finalData.filter_corri <= Corr_Ave Then  '既存あり

                                If finalData.S_hold = BAD_DATA_9999 OrElse Math.Abs(Vel_Pitch) < finalData.S_hold Then

                                    ' Hindoの計算に使用する変数のタイプの変換
                                    Hindo_Count = CSng(Vel_Pitch)
                                    ' Each counted sample adds to its Hindo bin, to the running
                                    ' total, to the list used for the deviation and to the valid
                                    ' count.
                                    If Vel_Pitch < BAD_DATA_9999 Then
                                        finalData.Hindo(Hindo_Count) += 1
                                        Total_Velocity += finalData.Vel(k, j)
                                        sigma_Vel_List.Add(finalData.Vel(k, j))

                                        Yuukou_data += 1
                                        ' calcVmax tracks the largest absolute speed among counted
                                        ' samples. It later replaces Vmax for the axis, the track
                                        ' bar and the text box.
                                        If finalData.calcVmax < Math.Abs(finalData.Vel(k, j)) Then
                                            finalData.calcVmax = Math.Abs(finalData.Vel(k, j))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next k
            End If
        Next j

        '平均流速
        finalData.Vave = Total_Velocity / Yuukou_data

        '標準偏差
        For i = 0 To sigma_Vel_List.Count - 1
            ' This is a population deviation, with squares divided by N rather than N-1. Values
            ' 10, 20, 30 give mean 20, squares summing to 200, 200/3 = 66.7 and STD 8.16. With no
            ' samples the mean is 0/0 = NaN, which 最大流速ノイズ処理 checks for.
            sigma_Vave += (sigma_Vel_List(i) - finalData.Vave) ^ 2
        Next

        ' Max_ is recomputed from the counted maximum, so it can be smaller than the Vmax-based
        ' array. For example, calcVmax 37.4 gives Max_ 38 while Hindo may reach index 43.
        finalData.Max_ = CInt(Math.Ceiling(finalData.calcVmax)) 'Vmax切り上げ
        finalData.Yuukou_data = Yuukou_data
        finalData.STD = CSng(Math.Sqrt(sigma_Vave / Yuukou_data))

        ' Hindo_Rate steps 0, 1, … while it does not exceed calcVmax. With calcVmax 37.4, bins
        ' 0..37 are summed into Data_Total and searched for Hindo_Max.
        For Hindo_Rate = 0 To finalData.calcVmax Step 1
            finalData.Data_Total += finalData.Hindo(CInt(Hindo_Rate))
            If finalData.Hindo_Max < finalData.Hindo(CInt(Hindo_Rate)) Then
                finalData.Hindo_Max = finalData.Hindo(CInt(Hindo_Rate))
            End If
        Next

    End Sub

    ''' <summary>
    ''' 最大流速ノイズ処理
    ''' </summary>
    Public Shared Sub 最大流速ノイズ処理()

        ' Must run after 最大流速ノイズ解析: the track bar range comes from Max_, the graph from Hindo, and
        ' the text boxes from calcVmax, Vave and STD.
        Noise_removal.TrackBar_MaxVel.Minimum = 0
        Noise_removal.TrackBar_MaxVel.Maximum = finalData.Max_
        DrawMaxVelocityNoiseGraph()

        ' A pass with no counted samples divides 0 by 0. In that case these text boxes keep their
        ' previous text.
        If Not Double.IsNaN(finalData.calcVmax) AndAlso Not Double.IsNaN(finalData.Vave) Then
            Noise_removal.TextBox_VelMax.Text = Fun_DecimalFormat(finalData.calcVmax, 8, 2)
            Noise_removal.TextBox_VelAve.Text = Fun_DecimalFormat(finalData.Vave, 8, 2)
            ' The three-sigma box normally shows Vave + 3·STD: Vave 20 with STD 8.16 gives 44.48.
            ' It shows Vave alone when nothing was counted or STD is NaN.
            If finalData.Data_Total = 0 OrElse Double.IsNaN(finalData.STD) Then
                Noise_removal.TextBox_VelThreeSigma.Text = Fun_DecimalFormat(finalData.Vave, 8, 2)
            Else
                Noise_removal.TextBox_VelThreeSigma.Text = Fun_DecimalFormat(finalData.Vave + finalData.STD * 3, 8, 2)
            End If
        End If


        ' S_hold goes to an Integer ByRef parameter. The count is of samples at or above that
        ' speed.
        CalculateMaxVelocityNoiseRemoveCount(finalData.S_hold)
        ' SetTrackBarValue clamps S_hold into 0..Max_. A stored limit above Max_ therefore puts
        ' the bar at its end, while the text box still shows the exact value.
        SetTrackBarValue(Noise_removal.TrackBar_MaxVel, finalData.S_hold)    '保存されていた値を設定

        Noise_removal.TextBox_MaxVel.Text = finalData.S_hold

        ' When no limit is set (BAD_DATA_9999), the bar is placed at Max_.
        If finalData.S_hold = BAD_DATA_9999 Then
            Noise_removal.TrackBar_MaxVel.Maximum = finalData.Max_
            Noise_removal.TrackBar_MaxVel.Value = finalData.Max_
        End If

    End Sub

    ''' <summary>
    ''' 最大流速ノイズ処理のグラフ描画を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub DrawMaxVelocityNoiseGraph()

        ' Plots one red vertical bar per non-empty velocity bin, with height as a percentage of
        ' Data_Total: 45 of 300 samples gives 15.
        Dim Ymax As Integer = 1
        Dim hindo_hi As Integer
        ' The loop covers the whole Hindo array, up to Ceiling(Vmax), while the X axis below stops
        ' at Max_.
        Dim sizeOfHidoArray As Integer = finalData.Hindo.GetLength(0) - 1
        Dim sizeOfEns As Integer = finalData.Data_Total
        Dim PgPointList As New PointPairList()
        Dim x As Integer
        Dim y As Double

        '/***** グラフ用データ作成 *****/
        For Rate As Integer = 0 To sizeOfHidoArray
            hindo_hi = finalData.Hindo(Rate)
            If hindo_hi <> 0 Then
                x = Rate
                y = CDbl(hindo_hi) / CDbl(sizeOfEns) * 100
                PgPointList.Add(x, y)
                If Ymax < y Then
                    Ymax = System.Math.Round(y, 0, MidpointRounding.AwayFromZero) + 1
                End If
            End If
        Next

        '/***** 既存のZGCを取得 *****/
        Dim zgc As ZedGraph.ZedGraphControl = Noise_removal.ZedGraph_VelMag

        '/***** ゲージ・カーブの全グラフオブジェクトをクリア *****/
        zgc.GraphPane.CurveList.Clear()
        zgc.GraphPane.GraphObjList.Clear()

        Application.DoEvents()

        '/***** 基本プロパティの設定 *****/
        'フォントサイズの設定
        Dim LegendSize As Single = 18
        Dim TitleSize As Single = 17
        Dim fontFamilyStr As String = "MS Gothic"

        '/***** パネル *****/
        Dim myPane As GraphPane = zgc.GraphPane

        '描画領域の設定
        Dim rectPane As RectangleF = myPane.Chart.Rect
        rectPane.X = 40
        rectPane.Y = 30
        rectPane.Width = zgc.Width - 60
        rectPane.Height = zgc.Height - 70
        myPane.Chart.Rect = rectPane
        myPane.Title.Text = My.Resources.TEXT_LABEL_VELOCITY
        myPane.Title.FontSpec.Size = TitleSize
        myPane.Title.FontSpec.Family = fontFamilyStr
        '描画領域の外観
        myPane.Chart.Fill = New Fill(Color.White)

        'スクロールバー、余白設定
        zgc.IsShowHScrollBar = False
        zgc.IsShowVScrollBar = False
        zgc.IsAutoScrollRange = False
        zgc.IsShowPointValues = True

        '凡例の設定
        myPane.Legend.FontSpec.Size = LegendSize
        myPane.Legend.FontSpec.Family = fontFamilyStr

        '/***** X軸の設定 *****/
        myPane.XAxis.Title.IsVisible = False '見た目上消す
        myPane.XAxis.Scale.Min = 0 '最小値
        ' The X axis spans 0..Max_ with ticks every Max_/10, a Double value, so Max_ 38 gives
        ' ticks every 3.8.
        myPane.XAxis.Scale.Max = finalData.Max_ '最大値
        myPane.XAxis.Scale.MajorStep = finalData.Max_ / 10 '目盛間隔の数字
        myPane.XAxis.Scale.MinorStep = finalData.Max_ / 10 '目盛の数
        myPane.XAxis.Scale.Format = "0" '数値の表示フォーマット
        myPane.XAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.XAxis.MajorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.XAxis.MinorTic.IsOpposite = False
        myPane.XAxis.Scale.FontSpec.Size = LegendSize
        myPane.XAxis.Scale.FontSpec.Family = fontFamilyStr

        '/***** Y軸の設定 *****/
        myPane.YAxis.IsVisible = True
        myPane.YAxis.Title.IsVisible = False

        myPane.YAxis.Scale.MagAuto = False 'オートスケールをOFF
        myPane.YAxis.Scale.Align = AlignP.Outside
        myPane.YAxis.Scale.Min = 0 '最小値
        ' The Y top is the tallest bin in percent, rounded up, plus one: Hindo_Max 45 of
        ' Data_Total 300 gives 15 + 1 = 16.
        myPane.YAxis.Scale.Max = Math.Ceiling(CDbl(finalData.Hindo_Max) / CDbl(sizeOfEns) * 100) + 1 '最大値
        myPane.YAxis.Scale.MajorStep = 1 '目盛間隔の数字
        myPane.YAxis.Scale.MinorStep = 1 '目盛の数
        myPane.YAxis.Scale.Format = "0" '数値の表示フォーマット
        myPane.YAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.YAxis.MajorGrid.IsZeroLine = False 'ゼロ点に基線を表示するかどうか
        myPane.YAxis.MajorTic.IsBetweenLabels = False
        myPane.YAxis.MajorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.YAxis.MinorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.YAxis.Scale.FontSpec.Size = LegendSize
        myPane.YAxis.Scale.FontSpec.Family = fontFamilyStr

        ' BarBase.X makes these bars vertical, unlike the horizontal per-cell graphs.
        myPane.BarSettings.Base = BarBase.X

        'CurveListにグラフデータを加える
        If myPane.CurveList.Count < 1 Then

            Dim Color As Color = Color.Red
            Dim pitch As BarItem = myPane.AddBar("", PgPointList, Color)
            pitch.YAxisIndex = 0
            pitch.Bar.Border.Width = 0.2

            pitch.Bar.Border.Color = Color
            Dim my_Brush As New SolidBrush(Color)
            pitch.Bar.Fill = New Fill(Color, my_Brush, FillType.Brush)
        End If

        '再描画
        zgc.AxisChange()

    End Sub

    ''' <summary>
    ''' 最大流速ノイズカット判定を行う
    ''' </summary>
    ''' <param name="Jokyo"></param>
    Public Shared Sub CalculateMaxVelocityNoiseRemoveCount(ByRef Jokyo As Integer)
        ' Counts valid samples that pass the %Good, correlation and error limits and whose
        ' truncated absolute speed is at or above Jokyo. With Jokyo 300, Vel -300.4 truncates to
        ' -301, whose absolute value 301 is counted.
        Dim j, k, Noise_Count As Integer
        Noise_Count = 0
        For j = 1 To finalData.NumberCell
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    If Int(finalData.Vel(k, j)) < 9999 AndAlso Math.Abs(finalData.VelErr(k, j)) < 999.9 Then
                        If (Not HasPersentGoodData) OrElse finalData.P_Good4(k, j) >= finalData.PG4 Then '既存あり
                            If myFnc.CalcCorrilationAve(finalData, k, j) >= finalData.filter_corri Then
                                If finalData.ErrorHold > Math.Abs(Int(finalData.VelErr(k, j))) Then
                                    If Jokyo <= Math.Abs(Int(finalData.Vel(k, j))) Then
                                        Noise_Count += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next k
            End If
        Next j

        Noise_removal.TextBox_JyokyoMaxVel.Text = Noise_Count.ToString

    End Sub

    ''' <summary>
    ''' エラー速度 ノイズ解析
    ''' </summary>
    Public Shared Sub エラー流速ノイズ解析()
        ' Error-velocity counterpart of 最大流速ノイズ解析. It bins |Int(VelErr)| into E_Hindo and derives
        ' E_Vave, E_STD, calcEVmax, E_Data_Total and E_Hindo_Max. The array size depends on the
        ' E_Vmax that NoiseFilter collected.
        Dim j, k, i As Integer
        Dim Hindo_Rate, Hindo_Count As Single
        Dim Corr_Ave As Double

        Dim E_sigma As Single = 0.0

        ' 合計値
        Dim Yuukou_data As Integer = 0
        Dim total_ErrorVel As Single = 0.0

        Corr_Ave = 0.0
        finalData.E_Max_ = 0
        finalData.E_Hindo_Max = 0
        finalData.E_Data_Total = 0
        finalData.calcEVmax = 0.0
        Yuukou_data = 0
        ' E_Hindo gets indexes 0..Ceiling(E_Vmax). For example, E_Vmax 6.2 gives 0..7.
        finalData.E_Max_ = CInt(Math.Ceiling(finalData.E_Vmax)) 'Vmax切り上げ

        ReDim finalData.E_Hindo(finalData.E_Max_) '流速速度データ用配列の取得(Max_)


        Dim Error_Vel_Pitch As Integer = 0

        Dim sigma_err_vel_List As New List(Of Single)


        ' As in the velocity analysis, cells stop at NumberCell - 1.
        For j = 1 To (finalData.NumberCell - 1)
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1

                    ' Int is applied and the result stored in an Integer, so the signed floor is
                    ' kept: -2.5 becomes -3 and is binned under index 3.
                    Error_Vel_Pitch = CSng(Int(finalData.VelErr(k, j)))

                    If (Not HasPersentGoodData) OrElse finalData.PG4 <= Int(finalData.P_Good4(k, j)) Then
                        If finalData.S_hold = BAD_DATA_9999 OrElse Math.Abs(Int(finalData.Vel(k, j))) < finalData.S_hold Then

                            Corr_Ave = myFnc.CalcCorrilationAve(finalData, k, j)      'コリレーション

                            If finalData.filter_corri <= Corr_Ave Then          '既存あり

                                ' An error equal to ErrorHold is still accepted here (<=).
                                ' CalculateErrorVelocityNoiseRemoveCount counts that same value as
                                ' removed (>=).
                                If finalData.ErrorHold = BAD_DATA_9999 OrElse Math.Abs(Error_Vel_Pitch) <= finalData.ErrorHold Then

                                    Hindo_Count = CSng(Math.Abs(Error_Vel_Pitch) / 1)
                                    ' The signed truncated error must be below 999.
                                    If Error_Vel_Pitch < 999 Then
                                        finalData.E_Hindo(Hindo_Count) += 1
                                        ' The mean and deviation are built from absolute error
                                        ' speeds, so E_Vave is never negative.
                                        sigma_err_vel_List.Add(Math.Abs(finalData.VelErr(k, j)))
                                        total_ErrorVel += Math.Abs(finalData.VelErr(k, j))
                                        Yuukou_data += 1
                                        If finalData.calcEVmax < Math.Abs(finalData.VelErr(k, j)) Then
                                            finalData.calcEVmax = Math.Abs(finalData.VelErr(k, j))
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If

                Next k
            End If
        Next j

        '平均流速
        finalData.E_Vave = total_ErrorVel / Yuukou_data

        '標準偏差(Temp)
        For i = 0 To sigma_err_vel_List.Count - 1
            E_sigma += (sigma_err_vel_List(i) - finalData.E_Vave) ^ 2
        Next

        ' This is a population deviation again. With no samples, both E_Vave and E_STD are NaN.
        finalData.E_STD = CSng(Math.Sqrt(E_sigma / Yuukou_data))

        ' Unlike the velocity case, the sum runs over 0..E_Max_, which is the whole array.
        For Hindo_Rate = 0 To finalData.E_Max_ Step 1
            finalData.E_Data_Total += finalData.E_Hindo(CInt(Hindo_Rate))
            If finalData.E_Hindo_Max < finalData.E_Hindo(CInt(Hindo_Rate)) Then
                finalData.E_Hindo_Max = finalData.E_Hindo(CInt(Hindo_Rate))
            End If
        Next

    End Sub

    ''' <summary>
    ''' エラー速度 ノイズ処理
    ''' </summary>
    Public Shared Sub エラー流速ノイズ処理()

        ' Must run after エラー流速ノイズ解析. The track bar spans 0..E_Max_, and the boxes show calcEVmax,
        ' E_Vave and E_Vave + 3·E_STD, with the same NaN guards as the velocity routine.
        Noise_removal.TrackBar_ErrorVel.Minimum = 0
        Noise_removal.TrackBar_ErrorVel.Maximum = finalData.E_Max_
        DrawErrorVelocityNoiseGraph()

        If Not Double.IsNaN(finalData.calcEVmax) AndAlso Not Double.IsNaN(finalData.E_Vave) Then
            Noise_removal.TextBox_ErrorVelMax.Text = Fun_DecimalFormat(finalData.calcEVmax, 8, 2)
            Noise_removal.TextBox_ErrorVelAve.Text = Fun_DecimalFormat(finalData.E_Vave, 8, 2)
            If finalData.E_Data_Total = 0 OrElse Double.IsNaN(finalData.E_STD) Then
                Noise_removal.TextBox_ErrorVelThreeSigma.Text = Fun_DecimalFormat(finalData.E_Vave, 8, 2)
            Else
                Noise_removal.TextBox_ErrorVelThreeSigma.Text = Fun_DecimalFormat(finalData.E_Vave + finalData.E_STD * 3, 8, 2)
            End If
        End If

        ' Counts what ErrorHold would remove, then places the bar clamped to its range and shows
        ' the exact value in the text box.
        CalculateErrorVelocityNoiseRemoveCount(finalData.ErrorHold)
        SetTrackBarValue(Noise_removal.TrackBar_ErrorVel, finalData.ErrorHold)
        Noise_removal.TextBox_ErrorVel.Text = finalData.ErrorHold.ToString
        ' With no limit set, the bar goes to E_Max_, which is already the Maximum set above.
        If finalData.ErrorHold = BAD_DATA_9999 Then
            Noise_removal.TrackBar_ErrorVel.Value = finalData.E_Max_
        End If

    End Sub

    ''' <summary>
    ''' エラー流速ノイズ処理のグラフ描画を行う
    ''' </summary>
    Private Shared Sub DrawErrorVelocityNoiseGraph()

        ' Built the same way as the velocity graph, over E_Hindo and E_Data_Total. The X labels
        ' use one decimal because the tick step E_Max_/10 is often fractional: E_Max_ 7 gives 0.7.
        Dim Ymax As Integer = 1
        Dim Hindo_Value As Integer
        Dim sizeOfHidoArray As Integer = finalData.E_Hindo.GetLength(0) - 1
        Dim sizeOfEns As Integer = finalData.E_Data_Total
        Dim PgPointList As New PointPairList()
        Dim x As Integer
        Dim y As Double

        '/***** グラフ用データ作成 *****/
        For Rate As Integer = 0 To sizeOfHidoArray
            Hindo_Value = finalData.E_Hindo(Rate)
            If Hindo_Value <> 0 Then
                x = Rate
                y = CDbl(Hindo_Value) / CDbl(sizeOfEns) * 100
                PgPointList.Add(x, y)
                If Ymax < y Then
                    Ymax = System.Math.Round(y, 0, MidpointRounding.AwayFromZero) + 1
                End If
            End If
        Next

        '/***** 既存のZGCを取得 *****/
        Dim zgc As ZedGraph.ZedGraphControl = Noise_removal.ZedGraph_VelErr

        '/***** ゲージ・カーブの全グラフオブジェクトをクリア *****/
        zgc.GraphPane.CurveList.Clear()
        zgc.GraphPane.GraphObjList.Clear()

        Application.DoEvents()

        '/***** 基本プロパティの設定 *****/
        'フォントサイズの設定
        Dim LegendSize As Single = 18
        Dim TitleSize As Single = 17
        Dim fontFamilyStr As String = "MS Gothic"

        '/***** パネル *****/
        Dim myPane As GraphPane = zgc.GraphPane

        '描画領域の設定
        Dim rectPane As RectangleF = myPane.Chart.Rect
        rectPane.X = 40
        rectPane.Y = 30
        rectPane.Width = zgc.Width - 60
        rectPane.Height = zgc.Height - 70
        myPane.Chart.Rect = rectPane
        myPane.Title.Text = My.Resources.TEXT_LABEL_ERRORVELOCITY
        myPane.Title.FontSpec.Size = TitleSize
        myPane.Title.FontSpec.Family = fontFamilyStr
        '描画領域の外観
        myPane.Chart.Fill = New Fill(Color.White)

        'スクロールバー、余白設定
        zgc.IsShowHScrollBar = False
        zgc.IsShowVScrollBar = False
        zgc.IsAutoScrollRange = False
        zgc.IsShowPointValues = True

        '凡例の設定
        myPane.Legend.FontSpec.Size = LegendSize
        myPane.Legend.FontSpec.Family = fontFamilyStr

        '/***** X軸の設定 *****/
        myPane.XAxis.Title.IsVisible = False '見た目上消す
        myPane.XAxis.Scale.Min = 0 '最小値
        myPane.XAxis.Scale.Max = finalData.E_Max_ '最大値
        myPane.XAxis.Scale.MajorStep = finalData.E_Max_ / 10 '目盛間隔の数字
        myPane.XAxis.Scale.MinorStep = finalData.E_Max_ / 10 '目盛の数
        myPane.XAxis.Scale.Format = "0.0" '数値の表示フォーマット
        myPane.XAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.XAxis.MajorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.XAxis.MinorTic.IsOpposite = False
        myPane.XAxis.Scale.FontSpec.Size = LegendSize
        myPane.XAxis.Scale.FontSpec.Family = fontFamilyStr

        '/***** Y軸の設定 *****/
        myPane.YAxis.IsVisible = True
        myPane.YAxis.Title.IsVisible = False

        myPane.YAxis.Scale.MagAuto = False 'オートスケールをOFF
        myPane.YAxis.Scale.Align = AlignP.Outside
        myPane.YAxis.Scale.Min = 0 '最小値
        ' The Y top follows E_Hindo_Max: 12 of 80 gives Ceiling(15) + 1 = 16.
        myPane.YAxis.Scale.Max = Math.Ceiling(CDbl(finalData.E_Hindo_Max) / CDbl(sizeOfEns) * 100) + 1 '最大値
        myPane.YAxis.Scale.MajorStep = 1 '目盛間隔の数字
        myPane.YAxis.Scale.MinorStep = 1 '目盛の数
        myPane.YAxis.Scale.Format = "0" '数値の表示フォーマット
        myPane.YAxis.MajorGrid.IsVisible = False '主目盛を表示するかどうか
        myPane.YAxis.MajorGrid.IsZeroLine = False 'ゼロ点に基線を表示するかどうか
        myPane.YAxis.MajorTic.IsBetweenLabels = False
        myPane.YAxis.MajorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.YAxis.MinorTic.IsOpposite = False '外向きに目盛をすべて表示するかどうか
        myPane.YAxis.Scale.FontSpec.Size = LegendSize
        myPane.YAxis.Scale.FontSpec.Family = fontFamilyStr

        myPane.BarSettings.Base = BarBase.X

        'CurveListにグラフデータを加える
        If myPane.CurveList.Count < 1 Then

            Dim Color As Color = Color.Red
            Dim pitch As BarItem = myPane.AddBar("", PgPointList, Color)
            pitch.YAxisIndex = 0
            pitch.Bar.Border.Width = 0.2

            pitch.Bar.Border.Color = Color
            Dim my_Brush As New SolidBrush(Color)
            pitch.Bar.Fill = New Fill(Color, my_Brush, FillType.Brush)
        End If

        '再描画
        zgc.AxisChange()
    End Sub

    ''' <summary>
    ''' エラー流速ノイズカット判定を行う
    ''' </summary>
    ''' <param name="Jokyo"></param>
    Public Shared Sub CalculateErrorVelocityNoiseRemoveCount(ByRef Jokyo As Integer)
        ' Counts valid samples within the S_hold, %Good and correlation limits whose |Int(VelErr)|
        ' is at or above finalData.ErrorHold. These are the samples the error limit would remove.
        Dim j, k, Noise_Count As Integer
        Noise_Count = 0
        For j = 1 To finalData.NumberCell
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    If Int(finalData.Vel(k, j)) < 9999 AndAlso Math.Abs(finalData.VelErr(k, j)) < 999.9 Then
                        If finalData.S_hold > Math.Abs(Int(finalData.Vel(k, j))) Then  '流速カット
                            If (Not HasPersentGoodData) OrElse finalData.P_Good4(k, j) >= finalData.PG4 Then '既存あり
                                If myFnc.CalcCorrilationAve(finalData, k, j) >= finalData.filter_corri Then
                                    If finalData.ErrorHold <= Math.Abs(Int(finalData.VelErr(k, j))) Then
                                        Noise_Count += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next k
            End If
        Next j

        Noise_removal.TextBox_JyokyoErrorVel.Text = Noise_Count.ToString

    End Sub


    '*****************************************************
    '***　流れの方向　計算


    ''' <summary>
    ''' 平均流向及び最大流速の角度計算を行う
    ''' </summary>
    Public Shared Sub 平均流向最大流速の計算(Optional isUpdateAnalysis As Boolean = False)
        ' Recomputes the mean direction, mean velocity and largest velocity from fresh
        ' ClassGetData arrays and from limits typed on the main form, then shows them. It also
        ' overwrites the shared DrawStartEns and DrawEndEns that every other loop in this class
        ' reads.
        Dim j, k As Integer

        Dim Su, Sv As Single
        Dim sokudo_cut, Error_cut, SN_cut, Corr_cut As Integer
        Dim Summary_velocity, Avr_velocity As Double
        Dim Max_sokudo As Single
        Dim Total_count As Long

        ' CInt throws if a box is not numeric, and the routine then stops before writing any
        ' output.
        sokudo_cut = CInt(_MainForm.Noise_MaxVelocity.Text)          '最大流速
        SN_cut = CInt(_MainForm.Noise_PG4.Text)                      'PG4
        Corr_cut = CInt(_MainForm.Noise_Corri.Text)                  '相関値
        Error_cut = CInt(_MainForm.Noise_ErrorVel.Text)              'エラー流速

        '表示範囲始終 Ens
        DrawStartEns = CInt(_MainForm.TextBox_Ensemble_Start.Text)
        ' The loops below subtract 1 from these, so a start of 1 begins at index 0.
        DrawEndEns = CInt(_MainForm.TextBox_Ensemble_End.Text)

        '初期化（北が 0 度であることを考慮し北＝ N ）
        Su = 0.0

        Sv = 0.0

        Summary_velocity = 0
        Total_count = 0


        ' All arrays are fetched once, before the loops.
        Dim velArray(,) As Single = ClassGetData.GetVelocity()
        Dim velEArray(,) As Single = ClassGetData.GetVelocityE()
        Dim velNArray(,) As Single = ClassGetData.GetVelocityN()
        Dim velerrArray(,) As Single = ClassGetData.GetVelocityErr()
        Dim btAveArray() As Single = ClassGetData.GetBtAve()
        Dim Pgd4(,) As Single = ClassGetData.GetPersentGood4()

        For j = 1 To finalData.NumberCell            'Cell数

            If finalData.CellSelected(j - 1) <> 0 Then         '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1       '  平均計算・最大流速計算

                    ' Uses the same scaling as SidelobeCut, but against CellDepth column 1. BT_Ave
                    ' 2000 with valSideLobeCut 6 gives 18.8, and a cell counts only if its depth
                    ' is below that.
                    If CSng(btAveArray(k) * ((100 - mdlData.cfg2.valSideLobeCut) * 0.01 / 100)) > finalData.CellDepth(j, 1) Then

                        If Math.Abs(Int(velArray(k, j))) < 9999 Then

                            ' Speed and error must be strictly below their limits, while %Good and
                            ' correlation must be at or above theirs.
                            If sokudo_cut > Math.Abs(Int(velArray(k, j))) Then

                                If Not HasPersentGoodData OrElse SN_cut <= Pgd4(k, j) Then

                                    ' Calls this class's own CalcCorrilationAve, which reads
                                    ' ClassGetData, not the myFnc version over finalData.
                                    If Corr_cut <= CalcCorrilationAve(k, j) AndAlso
                                       Math.Abs(Int(velerrArray(k, j))) < Error_cut Then

                                        ' Su collects north and Sv east components. Fun_Ryuukou
                                        ' receives them as (Sv, Su), east first.
                                        Su += velNArray(k, j)
                                        Sv += velEArray(k, j)
                                        Summary_velocity += velArray(k, j)

                                        Total_count += 1


                                        ' Max_sokudo is a signed maximum starting at 0, so if
                                        ' every counted velocity is negative it stays 0.
                                        If Max_sokudo < velArray(k, j) Then
                                            Max_sokudo = velArray(k, j)
                                        End If

                                    End If

                                End If


                            End If
                        End If

                    End If

                Next k
            End If
        Next j

        '平均流向
        Dim dir As Double
        dir = Fun_Ryuukou(Sv, Su)


        '平均流速
        Avr_velocity = Summary_velocity / Total_count

        Noise_removal.TextBox_DegAve.Text = Format(dir, "0")

        ' Avr_velocity is Summary_velocity / Total_count. With no counted samples this is 0/0,
        ' which is NaN for a Double.
        _MainForm.DataGridView_ParametorInfo(1, 0).Value = Format(Avr_velocity, "0.00")

        _MainForm.DataGridView_ParametorInfo(1, 1).Value = Format(Max_sokudo, "0.0")

        _MainForm.DataGridView_ParametorInfo(1, 2).Value = Format(dir, "0")

        ' Only when isUpdateAnalysis is set does the direction also go into the manual fixed value
        ' (unless SettingsLock is on) and into the moving-observe axis text.
        If isUpdateAnalysis Then

            If Not InitialSettingsFormInfo.SettingsLock Then
                _MainForm.NumericUpDown_SW_ManualFixed.Value = CDec(dir)
            End If
            _MainForm.TextBox_MovingObserve_Axis.Text = Format(dir, "0.00")
        End If

        ' The direction is kept in the shared AverageDirection.
        AverageDirection = dir

    End Sub

    ''' <summary>
    ''' コリレーションの平均値を計算する
    ''' </summary>
    ''' <param name="ens">ens軸方向位置</param>
    ''' <param name="bat">bat軸方向位置</param>
    ''' <returns>コリレーション値（平均）</returns>
    Public Shared Function CalcCorrilationAve(ByVal ens As Integer, ByVal bat As Integer) As Double
        ' Returns the plain mean of the four correlation beams at (ens, bat): 100, 110, 120 and
        ' 130 give 115. The array is fetched from ClassGetData on every call.
        Dim rtnValue As Double
        Dim corrArray(,,) As Single = ClassGetData.GetCorrelation()
        rtnValue = (0 + corrArray(0, ens, bat) +
                 corrArray(1, ens, bat) +
                 corrArray(2, ens, bat) +
                 corrArray(3, ens, bat)) / 4.0
        Return rtnValue
    End Function

    ''' <summary>
    ''' Classifies each sample of the selected cells in the drawn range using NVel and NVelErr. A
    ''' sample is first checked for being invalid and, if valid, is then checked against all four
    ''' limits.
    ''' </summary>
    Public Shared Sub CalculateTotalNoiseCount()
        Dim j, k As Integer
        Dim Total_Ens As Integer = finalData.TotalData
        Dim Noise_Count_Total As Integer = 0
        Dim Noise_Count_M As Integer = 0
        Dim Noise_Count_J As Integer = 0
        Dim Noise_Count_C As Integer = 0
        Dim Noise_Count_Cor As Integer = 0
        Dim Noise_Count_E As Integer = 0
        Dim NoiseFlag As Boolean = False
        For j = 1 To finalData.NumberCell
            If finalData.CellSelected(j - 1) <> 0 Then '選択されていれば
                For k = DrawStartEns - 1 To DrawEndEns - 1
                    NoiseFlag = False
                    ' |Int(NVel)| of 9999 or more, or |Int(NVelErr)| of 999 or more, counts as
                    ' invalid and skips the limit tests.
                    If Math.Abs(Int(finalData.NVel(k, j))) >= 9999 Then

                        Noise_Count_M += 1  '無効データ

                    ElseIf Math.Abs(Int(finalData.NVelErr(k, j))) >= 999 Then

                        Noise_Count_M += 1  '無効データ
                    Else
                        ' A velocity or error limit equal to BAD_DATA_9999 is switched off. The
                        ' %Good limit applies only when %Good data exists, and the correlation
                        ' limit always applies.
                        If finalData.S_hold <> BAD_DATA_9999 AndAlso finalData.S_hold <= Math.Abs(Int(finalData.NVel(k, j))) Then  '流速基準以上
                            Noise_Count_J += 1  '基準以上のため無効
                            NoiseFlag = True
                        End If

                        If HasPersentGoodData AndAlso finalData.P_Good4(k, j) < finalData.PG4 Then
                            Noise_Count_C += 1  'pg4基準より小さければノイズ
                            NoiseFlag = True
                        End If
                        If myFnc.CalcCorrilationAve(finalData, k, j) < finalData.filter_corri Then
                            Noise_Count_Cor += 1  'コリレーション基準より小さいため無効
                            NoiseFlag = True
                        End If

                        If finalData.ErrorHold <> BAD_DATA_9999 AndAlso finalData.ErrorHold <= Math.Abs(Int(finalData.NVelErr(k, j))) Then
                            Noise_Count_E += 1  'エラー流速
                            NoiseFlag = True
                        End If
                        ' NoiseFlag makes a sample that fails several limits count once in the
                        ' total, even though each failed limit raises its own counter. Only the
                        ' total and the invalid count are displayed.
                        If NoiseFlag = True Then
                            Noise_Count_Total += 1
                        End If
                    End If

                Next k
            End If
        Next j

        Noise_removal.TextBox_TotalCount.Text = Total_Ens.ToString
        ' Valid is TotalData minus invalid minus removed: 1000, 50 and 120 give 830.
        Noise_removal.TextBox_TotalYuko.Text = (Total_Ens - Noise_Count_M - Noise_Count_Total).ToString
        Noise_removal.TextBox_TotalMuko.Text = Noise_Count_M.ToString
        Noise_removal.TextBox_TotalJyokyo.Text = Noise_Count_Total.ToString

    End Sub

    ''' <summary>
    ''' TrackBarの設定値を指定された範囲内に補正する
    ''' </summary>
    ''' <param name="targetBar">設定対象のTrackBarのアドレス</param>
    ''' <param name="value">設定したい値</param>
    Public Shared Sub SetTrackBarValue(ByRef targetBar As TrackBar, ByVal value As Integer)
        ' Clamps the value into [Minimum, Maximum] before assigning it, because TrackBar.Value
        ' throws outside that range. With a range of 0..38, 9999 shows as 38 and -5 as 0.
        Dim viewValue As Integer = 0

        Select Case value
            Case Is < targetBar.Minimum
                viewValue = targetBar.Minimum
            Case Is > targetBar.Maximum
                viewValue = targetBar.Maximum
            Case Else
                viewValue = value
        End Select

        targetBar.Value = viewValue

    End Sub

    '************************************************
    '** ３シグマ取得関数 **

    Public Shared Function GetTriSigma() As Integer
        ' Returns Ceiling(mean + 3·STD) of whole-number velocities over selected cells
        ' 1..NumberCell-1 and all ensembles, not only the drawn range. Returns 0 when no value
        ' lies below 9999.
        Dim bat As Integer = 0
        Dim ens As Integer = 0
        Dim total_sokudo As Single = 0
        Dim velCount As Integer = 0
        Dim sigma As Single = 0
        Dim aveVel As Single = 0
        Dim working_V As Integer = 0
        Dim velList As New List(Of Single)



        For bat = 1 To finalData.NumberCell - 1
            If finalData.CellSelected(bat - 1) <> 0 Then '選択されていれば
                For ens = 0 To TotalEnsNum - 1
                    ' CInt rounds to nearest with ties to even, unlike the Int used elsewhere:
                    ' 12.5 becomes 12 and -12.6 becomes -13.
                    working_V = CInt(finalData.Vel(ens, bat))


                    ' The test is signed, so every value below 9999 is kept, including negative
                    ' ones.
                    If 9999.0 > working_V Then

                        total_sokudo += working_V
                        velList.Add(working_V)
                        velCount += 1

                    End If
                Next
            End If

        Next

        aveVel = total_sokudo / velCount

        For i As Integer = 0 To velList.Count - 1
            sigma = sigma + (velList(i) - aveVel) ^ 2
        Next

        ' This is a population deviation: 10, 20 and 30 give mean 20 and STD 8.16, so the result
        ' is Ceiling(44.49) = 45.
        Dim STD As Single = Math.Sqrt(sigma / velCount)

        Dim sendValue As Integer = 0
        ' With no samples, aveVel is 0/0 = NaN, and this guard returns 0 instead.
        If 0 < velCount Then
            sendValue = Math.Ceiling(aveVel + STD * 3)
        End If

        Return sendValue


    End Function

End Class
