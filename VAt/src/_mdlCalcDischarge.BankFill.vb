' Turns the selected range of measured ensembles into module-level working arrays for discharge,
' then derives an uncertainty figure and an SS load from them. calcUncertaintyByDefoltData slices
' the velocity, bottom and distance arrays and builds the cell depth table myCellDepth2 and the
' labelled grids waterFlux2 and BottomData. It then calls calcRSUDischargeCell and, when there are
' at least five ensembles, calcUncertainty. The Hokan routines fill the bank entries of addbt_ave,
' addbt_ave2 and waterFlux2 with shaped depths and fitted velocities, reading shared state such as
' bt_Ave, disDataNum, addLeftEns, addRightEns and myCellDepth2. calcSSDischarge reads the
' waterFlux2 labels, BottomData, ΣDistance2 and myCellDepth2 and weights each cell's flow by a
' layer concentration.
Partial Module _mdlCalcDischarge

    '    1回目の流量計算用データ
    '    最終：底質データ_確定 

    Public Sub calcUncertainty()
        '不確かさの計算
        Dim rsuAve0(ReEnsNum - 3) As Single      '式(1)計算過程
        ' Slides a three-ensemble window over deltaQ0 and compares each middle value with a
        ' weighted mean of its window, summing the squared differences. The root of that sum is
        ' scaled by _Q_bar and expressed as a percentage of the absolute sum of ΣQ_surface,
        ' ΣQ_jissoku and ΣQ_bottom. That percentage is then multiplied by a factor built from
        ' rsuAve2, and the result is stored in RSUm. deltaQ0 must hold at least two entries past
        ' the last loop index.
        Dim rsuPar0(ReEnsNum - 3) As Single      '　　　(1)
        Dim ΣQ_Ens_str As Single = ΣQ_surface + ΣQ_jissoku + ΣQ_bottom
        Dim ΣQ_Ens_Left As Single = ΣQ_Left
        Dim ΣQ_Ens_Right As Single = ΣQ_Right
        ' iD1 to iD5 are the coefficients of the factor on the RSUm line: 0.6 + 0.1·e^r + 0.01 /
        ' (1 − e^(r^0.06 − 1))^0.8, with r = rsuAve2.
        Dim iD1 As Single = 0.6
        Dim iD2 As Single = 0.1
        Dim iD3 As Single = 0.01
        Dim iD4 As Single = 0.06
        Dim iD5 As Single = 0.8
        ' c_phi1 is the centre weight of the window; each outer value gets (1 − 0.1)/2 = 0.45, so
        ' the three weights add to 1.
        Dim c_phi1 As Single = 0.1
        Dim rsuPresum As Single
        Dim rsuAve2 As Double
        Dim rsuTotal As Single
        Dim _Q_bar As Single
        Dim log As Single
        Dim f_phi_hat As Single
        Dim e_phi_hat As Single
        Try
            ' The upper bound takes away the added bank ensembles, so only measured differences
            ' are windowed; each pass reads deltaQ0(i) to deltaQ0(i + 2).
            For i As Long = 0 To ReEnsNum - addLeftEns - addRightEns - 3
                ' Example: deltaQ0 values 1, 2, 5 give 0.45·1 + 0.1·2 + 0.45·5 = 2.9, and the next
                ' line adds (2 − 2.9)² = 0.81 to rsuPresum.
                rsuAve0(i) = 1 / 2 * (1 - c_phi1) * deltaQ0(i) + c_phi1 * deltaQ0(i + 1) + 1 / 2 * (1 - c_phi1) * deltaQ0(i + 2)
                rsuPar0(i) = Math.Pow((deltaQ0(i + 1) - rsuAve0(i)), 2)
                rsuPresum = rsuPresum + rsuPar0(i)
            Next

            ' Passes the element count of deltaQ1 together with deltaQ1 and deltaQ2; of the values
            ' handed to this call, only rsuAve2 is read again, in the RSUm formula.
            Call leastSquaresLinearRUS(UBound(deltaQ1) + 1, deltaQ1, deltaQ2, f_phi_hat, e_phi_hat, rsuAve2)

            rsuTotal = Math.Sqrt(rsuPresum)
            ' _Q_bar is a fixed scale: with c_phi1 = 0.1 it is √(2/3 / 0.9²) ≈ 0.907.
            _Q_bar = Math.Sqrt(2 / 3 / Math.Pow((1 - c_phi1), 2))
            log = rsuTotal * _Q_bar / Math.Abs(ΣQ_Ens_str) * 100
            RSUm = CSng(iD1 + iD2 * Math.Exp(rsuAve2) + iD3 / Math.Pow(1 - Math.Exp(Math.Pow(rsuAve2, iD4) - 1), iD5)) * log

        Catch
            Stop
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing unless Pblc.finalData exists. Copies the ensembles from DrawStartEns to
    ''' DrawEndEns into zero-based arrays and reads parameters. It picks the distance series by the
    ''' drawing option and builds the cell and bottom tables with no bank ensembles added. It then
    ''' totals the cross-section area ΣS and computes cell discharge and, where there are enough
    ''' ensembles, uncertainty. isDisplayDischarge only affects which parameter reader runs.
    ''' </summary>
    Public Sub calcUncertaintyByDefoltData(ByVal isDisplayDischarge As Boolean)

        If Pblc.finalData IsNot Nothing Then
            Dim cnt As Integer

            Dim VelRSU As Single(,) = Nothing
            Dim BT As Single() = Nothing
            Dim GGA As Single() = Nothing
            Dim BT_AveOrg() As Single = Nothing
            Dim VTG As Single() = Nothing
            Dim endEns As Integer
            Dim stEns As Integer

            VelRSU = Prcs3.VelRSU

            'GGA表示と速度計算のための座標
            If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                GGA = Pblc.finalData.ΣGGAdis_org
            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                GGA = Pblc.finalData.ΣInGGAdis_org
            ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                BT = Pblc.finalData.ΣBTdis_org
            ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                VTG = Pblc.finalData.ΣVTGdis_org
            End If

            ' BT is reloaded from ΣBTdis_org whatever source is selected, because ΣbtDis is filled
            ' from it below for every source.
            BT = Pblc.finalData.ΣBTdis_org
            BT_AveOrg = Pblc.finalData.BT_Ave_org

            myCellDepth = Pblc.finalData.CellDepth

            ' DrawStartEns and DrawEndEns are one-based; subtracting 1 turns them into indices
            ' into the finalData arrays.
            stEns = Pblc.DrawStartEns - 1

            endEns = Pblc.DrawEndEns - 1
            Dim jj As Int32 = VelRSU.GetLength(1) - 1

            ' jj ends as the upper bound of myCellDepth's first dimension, so the copy below takes
            ' that many cells from each VelRSU row; VelRSU needs at least that many columns.
            jj = UBound(myCellDepth)

            ' Every per-ensemble array gets endEns − stEns + 1 slots; for example, DrawStartEns 11
            ' and DrawEndEns 20 give indices 0 to 9.
            ReDim waterFlux(endEns - stEns, jj)
            ReDim ΣbtDis(endEns - stEns)
            ReDim ΣggaDis(endEns - stEns)
            ReDim bt_Ave(endEns - stEns)
            ReDim ΣvtgDis(endEns - stEns)

            stEns = Pblc.DrawStartEns - 1
            cnt = 0

            ' kk walks the source indices while cnt counts from 0, so result index cnt matches
            ' source index stEns + cnt.
            For kk As Integer = stEns To endEns

                For jj2 As Integer = 0 To jj
                    waterFlux(cnt, jj2) = VelRSU(kk, jj2)
                Next
                bt_Ave(cnt) = BT_AveOrg(kk)
                ' Distances are made relative to the first drawn ensemble: a BT value of 12.0 at
                ' stEns and 15.5 at kk stores 3.5.
                If cnt < BT.Count Then
                    ΣbtDis(cnt) = BT(kk) - BT(stEns)
                End If

                ' GGA or VTG distances are built only when that source is selected, since the
                ' other array stays Nothing.
                If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Or _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                    If cnt < GGA.Count Then
                        ΣggaDis(cnt) = GGA(kk) - GGA(stEns)
                    End If

                ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                    If cnt < VTG.Count Then
                        ΣvtgDis(cnt) = VTG(kk) - VTG(stEns)
                    End If
                End If
                cnt += 1
            Next

            If _MainForm.CheckBox_TextModeSelect.Checked AndAlso isDisplayDischarge = False Then '表示モードならなにもしない / 入力モードなら座標を計算
                Call getInitPara()
            Else '入力モードならパラメタの読み込みを行う'流量計算ボタン押下時
                Call getPara()
            End If

            ' AndAlso binds tighter than OrElse, so BT distances are used when the BT option is
            ' on, or when the combo option is on and resourseBT is set; if no branch matches,
            ' ΣDistance keeps whatever it held before.
            If _MainForm.RadioButtonDrawBT.Checked OrElse _MainForm.RadioButtonDrawCombo.Checked AndAlso resourseBT Then
                ΣDistance = ΣbtDis
            ElseIf _MainForm.RadioButtonDrawGGA.Checked Then
                ΣDistance = ΣggaDis
            ElseIf _MainForm.RadioButtonDrawVTG.Checked Then
                ΣDistance = ΣvtgDis          '★No1323 20120820 ※コンボカメラ

            End If

            ' binNum is the last cell index of waterFlux's second dimension; the cell loops below
            ' start at 1.
            binNum = UBound(waterFlux, 2)

            MaxDepth = myFnc.GetDrawAreaMaxDepth(1, Pblc.TotalEnsNum)
            '			最大水深の検索 >データ計算時でよい
            For cnt = 1 To binNum
                If MaxDepth < myCellDepth(cnt, 2) Then
                    Exit For
                End If
            Next

            ' disDataNum is the last ensemble index, one less than the ensemble count.
            disDataNum = UBound(waterFlux, 1) '水表面数の計算
            ' Columns 1 and 2 of the depth tables are a cell's top and bottom depth; the cell size
            ' is cell 2's height, rounded to three places.
            myCellSize = Math.Round(myCellDepth(2, 2) - myCellDepth(2, 1), 3)
            topDepth = myCellDepth(1, 1)

            ' In text mode no cells are added, and myCellDepth2 refers to the same array as
            ' myCellDepth, so a change through one shows in the other.
            If _MainForm.CheckBox_TextModeSelect.Checked Then
                addCEll = 0
                myCellDepth2 = myCellDepth
            Else
                ' Otherwise enough rows are put in front to reach the surface. Example: topDepth
                ' 0.5 and cell size 0.2 give addCEll = ⌈2.5⌉ = 3, so the rows become 0–0.1,
                ' 0.1–0.3 and 0.3–0.5, and the first measured cell moves to row 4. Row 1 always
                ' starts at 0 and absorbs the remainder when topDepth is not a multiple of the
                ' cell size.
                addCEll = CInt(Math.Ceiling(topDepth / Math.Round(myCellSize, 2)))

                ReDim myCellDepth2(binNum + addCEll, 2)
                For cnt = 1 To addCEll + binNum
                    If cnt = 1 Then
                        myCellDepth2(1, 1) = 0
                        myCellDepth2(1, 2) = Math.Round(topDepth - myCellSize * (addCEll - 1), 3)
                    Else
                        myCellDepth2(cnt, 1) = Math.Round(topDepth - myCellSize * (addCEll - cnt + 1), 3)
                        myCellDepth2(cnt, 2) = Math.Round(topDepth - myCellSize * (addCEll - cnt), 3)
                    End If
                Next
            End If

            '左右に補外するアンサンブル数

            addLeftEns = 0
            ' Both bank counts are fixed at zero here, so ReEnsNum equals disDataNum and every
            ' BottomData row below is labelled "Real".
            addRightEns = 0

            '	計算を行うアンサンブルの数（補外を含む）
            ReEnsNum = disDataNum + addLeftEns + addRightEns

            Dim LastΣDistance As Single = ΣDistance(disDataNum)

            ' After the ReDim, ΣDistance2 is pointed at the ΣDistance array itself, so later
            ' readers of ΣDistance2 see these distances.
            ReDim ΣDistance2(ReEnsNum)
            ΣDistance2 = ΣDistance

            'アンサンブル数が変わるため添え字も変える()
            ReDim waterFlux2(disDataNum, binNum + addCEll, 1)

            ReDim addbt_ave2(addRightEns)
            ReDim addbt_ave(addLeftEns)

            ' BottomData column 0 labels the row and column 1 holds its bottom value; with
            ' addLeftEns 2, rows 0 and 1 would take addbt_ave(1) and addbt_ave(2), and row 2 would
            ' take bt_Ave(0).
            ReDim BottomData(ReEnsNum, 1)

            For KK As Long = 0 To ReEnsNum
                Select Case KK
                    Case Is < addLeftEns
                        BottomData(KK, 1) = addbt_ave((KK + 1))
                        BottomData(KK, 0) = "Left"
                    Case Is > disDataNum + addLeftEns
                        BottomData(KK, 1) = addbt_ave2((KK - disDataNum - addLeftEns))
                        BottomData(KK, 0) = "Right"
                    Case Else
                        BottomData(KK, 1) = bt_Ave(KK - addLeftEns)
                        BottomData(KK, 0) = "Real"
                End Select
            Next

            ΣS = 0
            For shiCnt As Long = 0 To ReEnsNum - 1
                ' Area is summed as trapezoids between neighbouring ensembles, with bottom values
                ' divided by 100: depths 200 and 300 that are 2.0 apart add (2 + 3)·2/2 = 5.
                Dim L_d As Single = ΣDistance2(shiCnt + 1) - ΣDistance2(shiCnt)
                Dim depth1 As Single = BottomData(shiCnt, 1) / 100
                Dim depth2 As Single = BottomData(shiCnt + 1, 1) / 100
                '始点と終点における単位幅流量の平均は実際の表面積は底面積と等しいため、底面積を求めている
                Dim S_i As Single = ((depth1 + depth2) * L_d) / 2
                ΣS = ΣS + S_i
            Next
            ΣS = Format(ΣS, "0.00")

            '１アンサンブル　セル数の変更			
            For EnsCnt As Long = 0 To disDataNum
                For CellCnt As Int32 = 1 To binNum
                    ' Measured cell n goes to row n + addCEll with the label "real"; rows 0 to
                    ' addCEll are not written here.
                    waterFlux2(EnsCnt, CellCnt + addCEll, 1) = waterFlux(EnsCnt, CellCnt)

                    waterFlux2(EnsCnt, CellCnt + addCEll, 0) = "real"
                Next
            Next

            ' Only the value slot is negated; cells equal to 0 or 9999 and cell row 0 are left
            ' unchanged.
            If NegativeValueReverse Then
                For i1 As Integer = 0 To waterFlux2.GetLength(0) - 1
                    For i2 As Integer = 1 To waterFlux2.GetLength(1) - 1
                        If waterFlux2(i1, i2, 1) <> 0.0 AndAlso waterFlux2(i1, i2, 1) <> 9999.0 Then
                            waterFlux2(i1, i2, 1) *= -1
                        End If
                    Next
                Next
            End If

            Call calcRSUDischargeCell()

            ' Example: disDataNum 3 means four ensembles, so calcUncertainty is skipped and RSUm
            ' keeps its previous value.
            If disDataNum + 1 >= 5 Then '5アンサンブル以下のデータでは誤差計算は行わない
                Call calcUncertainty()
            End If


        End If

    End Sub


    ''' <summary>
    ''' Resets ΣSSdischarge to zero and then adds, for every cell above each ensemble's bottom, cell
    ''' flow × concentration / 1000. Cell flow is row height × ensemble width × value / 100, and
    ''' each cell's share is stored in SSdincharge. The concentration is chosen by the cell's
    ''' waterFlux2 label: surface labels use layer 0 of the ensemble's sample, "left" and "right"
    ''' use the bank averages, and "real" and bottom labels use the layer matched through geta.
    ''' </summary>
    Public Sub calcSSDischarge(ByRef ΣSSdischarge As Double, ByVal frag As Boolean)
        '-------------------------------------------------------------------------------------------------------------------------------------------------
        '⇒ GetAbtDataFromLayerAve内でThread処理しているため、IIf文使用出来ない[20/05/19]
        '-------------------------------------------------------------------------------------------------------------------------------------------------
        '変数定義
        Dim Ens_cnt2 As Long            'アンサンブル数
        Dim CellCount_add As Int32      'セル数
        Dim averageSS(,) As Double = FileOutput.GetAbtDataFromLayerAve()   '計算対象のSSデータを取得
        Dim fileCount As Long = UBound(averageSS, 1)                        'サンプル(計算に使用しているSSファイル)数
        Dim layercount As Integer = UBound(averageSS, 2)                    'サンプルの層数
        Dim RsquareSSL As Double = 0.0                          '左有効セル流積におけるSS濃度の合計
        Dim RsquareSSR As Double = 0.0                          '右有効セル流積におけるSS濃度の合計
        Dim LsquareSS As Single = 0                             '左有効セル流積におけるSS濃度
        Dim RsquareSS As Single = 0                             '右有効セル流積におけるSS濃度
        Dim LsquareCount As Integer = 0                         '左有効セル流積計算に使用した採水層の数
        Dim RsquareCount As Integer = 0                         '右有効セル流積計算に使用した採水層の数
        Dim CellS As Single = 0                                 '各セルの面積
        Dim ΣQdischarge As Double = 0
        Dim ΣQdischargeTotal As Double = 0
        Dim geta As Integer

        '-------------------------------------------------------------------------------------------------------------------------------------------------
        ΣSSdischarge = 0
        Ens_cnt2 = UBound(waterFlux2, 1)                    'アンサンブル数(蛇行区間含む)
        CellCount_add = UBound(waterFlux2, 2)               'セル数(蛇行区間含む)
        ' geta aligns cell rows with sample layers, so cell cnt reads layer cnt − geta. Example:
        ' 20 cells and 5 layers give geta 15, so cnt 17 reads layer 2, and cells before cnt 16 get
        ' no SS from "real" or bottom labels.
        geta = CellCount_add - layercount

        '■左岸有効セル部分：SS濃度の計算(上のすべての水深層の平均を格納)
        If addLeftEns <> 0 Then
            ' The left bank figure averages every layer of sample 1 that is not 9999; if all of
            ' them are 9999, the count stays 0 and the quotient is NaN.
            For x As Integer = 1 To layercount
                If averageSS(1, x) <> 9999 Then
                    RsquareSSL = RsquareSSL + averageSS(1, x)
                    LsquareCount += 1
                End If
            Next
            LsquareSS = CSng(RsquareSSL / LsquareCount)
        End If
        '■右岸有効セル部分：SS濃度の計算(下のすべての水深層の平均)
        If addRightEns <> 0 Then
            ' The right bank figure does the same with the last sample, index fileCount.
            For y As Integer = 1 To layercount
                If averageSS(fileCount, y) <> 9999 Then
                    RsquareSSR = RsquareSSR + averageSS(fileCount, y)
                    RsquareCount += 1
                End If
            Next
            RsquareSS = CSng(RsquareSSR / RsquareCount)
        End If
        '■Qのサイズ調整・・・セル体積と後のSSdischargeと合わせる
        ReDim SSdincharge(Ens_cnt2, CellCount_add)
        Dim cnt As Integer = 0
        Try

            ' cnt restarts at 0 for each ensemble and steps down the rows while a row's top is
            ' shallower than the ensemble's bottom value / 100, so rows wholly below the bottom
            ' are never visited.
            For i As Long = 0 To Ens_cnt2 - 1
                Dim BottomDepth As Single = BottomData(i, 1) / 100
                While myCellDepth2(cnt + 1, 1) < BottomDepth
                    Dim bottomPoint As String = waterFlux2(i, cnt + 1, 0)
                    Dim CellDistance As Single = ΣDistance2(i + 1) - ΣDistance2(i)
                    ' With a row 0.2 high, ensembles 1.5 apart and a value of 50, the flow term is
                    ' 0.2·1.5·50/100 = 0.15; a value of 9999 contributes 0.
                    CellS = (myCellDepth2(cnt + 1, 2) - myCellDepth2(cnt + 1, 1)) * CellDistance
                    If waterFlux2(i, cnt + 1, 1) = 9999 Then
                        ΣQdischargeTotal = 0
                    Else
                        ΣQdischargeTotal = CDbl((CellS * waterFlux2(i, cnt + 1, 1)) / 100)
                    End If
                    ' Labels are compared case-sensitively; "left" and "right" are the labels
                    ' written by LeftBankHokan and RightBankHokan.
                    If bottomPoint = "const_surface" Or bottomPoint = "3point_surface" Or bottomPoint = "log_surface" Or bottomPoint = "Quad_surface" Then
                        'サーフェスまでが表面なら表面の水中SS
                        ΣQdischarge = ΣQdischargeTotal * averageSS(i - addLeftEns, 0) / 1000
                        SSdincharge(i, cnt) = CSng(ΣQdischarge)
                        ΣSSdischarge = ΣSSdischarge + ΣQdischarge
                    ElseIf bottomPoint = "left" Then
                        'leftが出た時、LsquareSSを使用
                        ΣQdischarge = ΣQdischargeTotal * LsquareSS / 1000
                        SSdincharge(i, cnt) = CSng(ΣQdischarge)
                        ΣSSdischarge = ΣSSdischarge + ΣQdischarge
                    ElseIf bottomPoint = "right" Then
                        'rightが出た時、RsquareSSを使用
                        ΣQdischarge = ΣQdischargeTotal * RsquareSS / 1000
                        SSdincharge(i, cnt) = CSng(ΣQdischarge)
                        ΣSSdischarge = ΣSSdischarge + ΣQdischarge
                    ElseIf bottomPoint = "real" Then
                        ' Both checks keep the sample and layer indices at 0 or above; a cell that
                        ' fails them keeps 0 in SSdincharge and adds nothing.
                        If 0 <= i - addLeftEns Then
                            If 0 <= cnt - geta - 1 Then
                                If averageSS(i - addLeftEns, cnt - geta) = 9999 Then
                                    ' The borrowed value is stored back into averageSS, so a run
                                    ' of 9999 layers is filled downward from the last valid layer.
                                    averageSS(i - addLeftEns, cnt - geta) = averageSS(i - addLeftEns, cnt - geta - 1)
                                End If
                                ΣQdischarge = ΣQdischargeTotal * averageSS(i - addLeftEns, cnt - geta) / 1000
                                SSdincharge(i, cnt) = CSng(ΣQdischarge)
                                ΣSSdischarge = ΣSSdischarge + ΣQdischarge
                            End If
                        End If
                    ElseIf bottomPoint = "bottom" Or bottomPoint = "log_bottom" Or bottomPoint = "Quad_bottom" Then
                        'realの一番上を入れる
                        If 0 <= i - addLeftEns Then
                            If 0 <= cnt - geta - 1 Then
                                ' Bottom labels always take the layer above, whatever the current
                                ' value is, and store it back the same way.
                                averageSS(i - addLeftEns, cnt - geta) = averageSS(i - addLeftEns, cnt - geta - 1)
                                ΣQdischarge = ΣQdischargeTotal * averageSS(i - addLeftEns, cnt - geta) / 1000
                                SSdincharge(i, cnt) = CSng(ΣQdischarge)
                                ΣSSdischarge = ΣSSdischarge + ΣQdischarge
                            End If
                        End If
                    End If
                    cnt += 1
                    ' Leaves the loop before cnt + 1 would pass the last row of myCellDepth2.
                    If myCellDepth2.GetLength(0) <= cnt + 1 Then
                        Exit While
                    End If
                End While
                cnt = 0
            Next
        Catch ex As Exception
            ' Throw rethrows the same exception to the caller unchanged.
            Throw
        End Try
    End Sub

    '左岸の補完（象限非反映）
    Public Sub LeftHokan_Quad(ByVal Leftaddpit As Single)
        ' Fills addbt_ave with a parabola that falls from bt_Ave(0) to 0 at distance
        ' LeftHokanKyori; index addLeftEns lies next to the data. Example: bt_Ave(0) 200,
        ' LeftHokanKyori 10, pitch 5 and addLeftEns 2 give formula 2, addbt_ave(2) = 200 − 2·25 =
        ' 150 and addbt_ave(1) = 200 − 2·100 = 0. Values are rounded to two places through Format.
        Dim leftkyori As Single = LeftHokanKyori
        Dim LeftMost_bt As Single = bt_Ave(0)
        Dim formula As Single = LeftMost_bt / Math.Pow(leftkyori, 2)
        For i As Int32 = 1 To addLeftEns
            addbt_ave(addLeftEns - i + 1) = Format((LeftMost_bt - formula * Math.Pow((i * Leftaddpit), 2)), "0.00")
        Next
    End Sub

    '右岸の補完（象限未反映）
    Public Sub rightHokan_Quad(ByVal Rightaddpit As Single)
        ' Uses the same parabola from bt_Ave(disDataNum), but addbt_ave2 runs the other way: index
        ' 1 lies next to the data, which matches how BottomData reads it.
        Dim rightkyori As Single = RightHokanKyori
        Dim RightMost_bt As Single = bt_Ave(disDataNum)
        Dim formula As Single = RightMost_bt / Math.Pow(rightkyori, 2)
        For i As Int32 = 1 To addRightEns
            addbt_ave2(i) = Format((RightMost_bt - formula * Math.Pow((i * Rightaddpit), 2)), "0.00")
        Next
    End Sub
    '左岸
    Public Sub LeftHokan_square(ByVal Leftaddpit As Single)
        ' Square bank: every added ensemble keeps bt_Ave(0) except index 1, the outermost one,
        ' which is set to 0.
        Dim leftkyori As Single = LeftHokanKyori
        Dim LeftMost_bt As Single = bt_Ave(0)
        For i As Int32 = 1 To addLeftEns
            If i = addLeftEns Then
                addbt_ave(addLeftEns - i + 1) = Format((0), "0.00")
            Else
                addbt_ave(addLeftEns - i + 1) = Format((LeftMost_bt), "0.00")
            End If
        Next
    End Sub
    '左岸（三角形）
    Public Sub LeftHokan_triangle(ByVal Leftaddpit As Single)
        ' Linear ramp: addbt_ave(i) = bt_Ave(0)/addLeftEns·(i − 1), so bt_Ave(0) 200 with four
        ' added ensembles gives 0, 50, 100 and 150 going inward.
        Dim leftkyori As Single = LeftHokanKyori
        Dim LeftMost_bt As Single = bt_Ave(0)
        For i As Int32 = 1 To addLeftEns
            addbt_ave(i) = Format((LeftMost_bt / addLeftEns * (i - 1)), "0.00")
        Next
    End Sub

    '右岸（象限未反映）
    Public Sub rightHokan_square(ByVal rightaddpit As Single)
        ' Mirror of LeftHokan_square: addbt_ave2(addRightEns), the outermost entry, becomes 0 and
        ' the rest keep bt_Ave(disDataNum).
        Dim rightkyori As Single = RightHokanKyori
        Dim RightMost_bt As Single = bt_Ave(disDataNum)
        For i As Int32 = 1 To addRightEns
            If i = addRightEns Then
                addbt_ave2(i) = Format((0), "0.00")
            Else
                addbt_ave2(i) = Format((RightMost_bt), "0.00")
            End If
        Next

    End Sub

    '右岸（三角形）
    Public Sub RightHokan_triangle(ByVal Rightaddpit As Single)
        ' Writes from the outer end inward: i = 1 puts 0 at index addRightEns, and index 1 ends
        ' with bt_Ave(disDataNum)·(addRightEns − 1)/addRightEns.
        Dim rightkyori As Single = RightHokanKyori
        Dim RightMost_bt As Single = bt_Ave(disDataNum)
        For i As Int32 = 1 To addRightEns
            addbt_ave2(addRightEns - i + 1) = Format((RightMost_bt / addRightEns * (i - 1)), "0.00")
        Next
    End Sub
    ''' <summary>
    ''' Fills the right bank rows of waterFlux2 one cell row at a time. For each row down to the
    ''' capped bank depth, it finds the added ensemble nearest the data whose bottom segment crosses
    ''' that row. It fits leastSquaresQuadro2 to the last measured values against their distance
    ''' from the far end of ΣDistance2, then writes ±√(distance/Για) out to that ensemble with the
    ''' label "right".
    ''' </summary>
    Sub RightBankHokan()

        'calcStartEnsの須加えるEns数の反映
        Dim leftEnd As Integer = LeftHokanEns + 1
        Dim rightEnd As Integer = RightHokanEns + 1

        Dim disTotalNum As Integer 'セル数

        ' value and dKyori are filled from index 1, but their full length, rightEnd + 1 =
        ' RightHokanEns + 2, is the count passed to the fit.
        Dim value() As Single = New Single(rightEnd) {}
        Dim dKyori() As Single = New Single(rightEnd) {}
        Dim tmpbt_curRight, tmpbt_nextRight As Single

        Dim cEns As Integer '現在処理中のアンサンブル数
        Dim cCellhead As Single '現在処理中のセルの測線方向の座標の始点
        Dim cCelltail As Single '現在処理中のセルの測線方向の座標の終点
        Dim depth As Single '底質の水深
        Dim 象限外 As Boolean

        tmpbt_curRight = bt_Ave(disDataNum)
        If cEns = disDataNum + 1 Then
            tmpbt_nextRight = bt_Ave(cEns - 1)
        Else
            tmpbt_nextRight = bt_Ave(cEns)
        End If

        ' depth is the larger of the two bottom values, divided by 100 unless it is zero, and then
        ' capped at the bottom of the deepest row of myCellDepth2.
        If tmpbt_curRight > tmpbt_nextRight Then
            depth = tmpbt_curRight
        Else
            depth = tmpbt_nextRight
        End If

        '100で割る
        If depth = 0 Then
            depth = 0
        Else
            depth /= 100
        End If

        'topdepthを超えないようにする
        Dim MaxCellDepth As Single = myCellDepth2(UBound(myCellDepth2), 2)
        If depth >= MaxCellDepth Then
            depth = MaxCellDepth
        End If


        'ここでセル数を取る
        disTotalNum = Math.Ceiling((depth - Math.Round(myCellDepth2(1, 2), 2)) / (Math.Round(myCellSize, 2)))


        ' Rows 1 to disTotalNum are processed, where disTotalNum = ⌈(depth − row 1 bottom)/cell
        ' size⌉; for example, depth 1.5, row 1 bottom 0.1 and size 0.2 give 7.
        Dim isInclude(disTotalNum, addRightEns) As Boolean
        Dim endCell(disTotalNum) As Integer

        For i As Integer = 1 To disTotalNum
            'Ensに対応したBTを求める
            For j As Integer = 1 To addRightEns
                tmpbt_curRight = BottomData((addLeftEns + disDataNum + j - 1), 1) / 100
                tmpbt_nextRight = BottomData((addLeftEns + disDataNum + j), 1) / 100
                cCellhead = myCellDepth2(i, 1)
                cCelltail = myCellDepth2(i, 2)
                ' Segment j joins consecutive right bank rows of BottomData; a row stays unmarked
                ' only when both ends are shallower than its top or both are deeper than its
                ' bottom.
                If tmpbt_curRight < cCellhead And tmpbt_nextRight < cCellhead Then
                    '底より上ならFalse
                    isInclude(i, j) = False
                ElseIf tmpbt_curRight > cCelltail And tmpbt_nextRight > cCelltail Then
                    '底より下ならFalse
                    isInclude(i, j) = False
                Else
                    '底を含む
                    isInclude(i, j) = True
                End If
            Next
        Next

        For ia As Integer = 1 To disTotalNum
            'とりあえずEns数代入
            For ja As Integer = addRightEns To 1 Step -1
                '底を含むかどうか
                If isInclude(ia, ja) Then
                    ' Because the loop runs from addRightEns down to 1, the match kept is the
                    ' smallest marked j, nearest the measured data; a row with no mark keeps 0 and
                    ' gets nothing written.
                    endCell(ia) = ja
                End If

            Next
        Next

        Dim LastΣgga As Single

        Dim Σkyori As Single

        Dim cSum As Single 'Cellひとつを端から対角線上に結んだ時の、単位幅流量の合計
        Dim Για As Single

        'Ensの幅はΣdistamceから持ってくる
        Dim distance_All As Single
        Dim FEns_int As Single

        For icell As Integer = 1 To disTotalNum
            FEns_int = endCell(icell)
            ' LastΣgga is the last element of ΣDistance2, so value holds each fitted ensemble's
            ' distance back from that end.
            LastΣgga = ΣDistance2.Last '補完すべきアンサンブルの最終ensの横位置（ｍ）
            ReDim dKyori(rightEnd)
            For EnsCnt As Int32 = 1 To rightEnd
                ' The fit uses the rightEnd measured ensembles ending at index disDataNum +
                ' addLeftEns; dKyori is cleared for each row, so a 9999 cell leaves 0 in its slot.
                If waterFlux2(disDataNum + addLeftEns - rightEnd + EnsCnt, icell, 1) <> 9999 Then
                    value(EnsCnt) = LastΣgga - ΣDistance2(disDataNum + addLeftEns - rightEnd + EnsCnt)
                    dKyori(EnsCnt) = waterFlux2(disDataNum + addLeftEns - rightEnd + EnsCnt, icell, 1)
                End If
            Next
            '20110804 勾配を求める：距離／流速
            leastSquaresQuadro2(RightHokanEns + 2, dKyori, value, Για, 象限外)

            ' Writes rows disDataNum + addLeftEns + 1 up to the marked ensemble, with each row's
            ' distance measured back from LastΣgga.
            For bb As Int32 = 1 To FEns_int
                distance_All = ΣDistance2(disDataNum + addLeftEns + bb)

                '最終ensからの距離
                Σkyori = LastΣgga - distance_All

                'Ens目の流速を計算する
                If Για = 0 Then
                    cSum = 0
                Else

                    ' Velocity follows distance = Για·v²: Για 4 and a distance of 9 give 1.5,
                    ' negated when 象限外 is set, while Για 0 gives 0.
                    If 象限外 Then
                        cSum = -1 * Math.Sqrt(Σkyori / Για)
                    Else
                        cSum = Math.Sqrt(Σkyori / Για) '流速

                    End If

                End If

                ' The value is rounded to two places through Format and labelled "right", the
                ' label calcSSDischarge matches to apply RsquareSS.
                waterFlux2(disDataNum + addLeftEns + bb, icell, 1) = Format(cSum, "0.00")
                waterFlux2(disDataNum + addLeftEns + bb, icell, 0) = "right"

            Next

        Next

    End Sub
    ''' <summary>
    ''' Left bank counterpart of RightBankHokan. It caps bt_Ave(0)/100 at the deepest row and marks
    ''' which rows each left bottom segment crosses. It then fits leastSquaresQuadro2 to the first
    ''' measured values against their distance from ΣDistance2(0) and writes ±√(distance/Για) with
    ''' the label "left" into the left rows.
    ''' </summary>
    Sub LeftBankHokan()
        'calcStartEnsの須加えるEns数の反映
        Dim leftEnd As Integer = LeftHokanEns + 1
        Dim rigthEnd As Integer = RightHokanEns + 1
        Dim value() As Single = New Single(leftEnd) {}
        Dim dKyori() As Single = New Single(leftEnd) {}
        Dim tmpbt_curleft, tmpbt_nextleft As Single
        Dim cCellhead As Single '現在処理中のセルの測線方向の座標の始点
        Dim cCelltail As Single '現在処理中のセルの測線方向の座標の終点

        Dim Fens_Int As Integer
        Dim disTotalNum As Integer
        Dim 象限外 As Boolean


        '20110809　勾配を求める：距離／流速
        Dim cSum_int As Single
        Dim saisyou As Integer
        Dim LastΣdistance As Single
        Dim Σkyori As Single
        Dim Για As Single
        Dim bunbo As Single


        tmpbt_curleft = bt_Ave(0)
        '100で割る
        If tmpbt_curleft = 0 Then
            tmpbt_curleft = 0
        Else
            tmpbt_curleft /= 100
        End If

        'topdepthを超えないようにする
        Dim MaxCellDepth As Single = myCellDepth2(UBound(myCellDepth2), 2)

        If tmpbt_curleft >= MaxCellDepth Then
            tmpbt_curleft = MaxCellDepth
        End If

        'ここでセル数を取る
        disTotalNum = Math.Ceiling((tmpbt_curleft - Math.Round(myCellDepth2(1, 2), 2)) / (Math.Round(myCellSize, 2)))

        Dim isInclude(disTotalNum, addLeftEns) As Boolean
        Dim endCell(disTotalNum) As Integer

        For i As Integer = 1 To disTotalNum
            'Ensに対応したBTを求める
            For j As Integer = 1 To addLeftEns
                ' Segment j joins BottomData rows j − 1 and j; for j = addLeftEns it ends on the
                ' first measured row.
                tmpbt_curleft = BottomData(j - 1, 1) / 100
                tmpbt_nextleft = BottomData(j, 1) / 100
                cCellhead = myCellDepth2(i, 1)
                cCelltail = myCellDepth2(i, 2)

                If tmpbt_curleft < cCellhead And tmpbt_nextleft < cCellhead Then
                    '底より上ならFalse
                    isInclude(i, j) = False
                ElseIf tmpbt_curleft > cCelltail And tmpbt_nextleft > cCelltail Then
                    '底より下ならFalse
                    isInclude(i, j) = False
                Else
                    '底を含む
                    isInclude(i, j) = True

                End If
            Next
        Next

        For ia As Integer = 1 To disTotalNum
            'とりあえずEns数代入

            For ja As Integer = 1 To addLeftEns
                '底を含むかどうか
                If isInclude(ia, ja) Then
                    ' Ascending j keeps the largest marked j, the one nearest the measured data,
                    ' mirroring the descending loop on the right bank.
                    endCell(ia) = ja
                End If
            Next
        Next
        For icell As Integer = 1 To disTotalNum
            Fens_Int = endCell(icell)

            If Fens_Int <> 0 Then
                ' Rows from bunbo − 1 are filled. A cell with no marked point uses 1 and so is
                ' filled from row 0.
                bunbo = endCell(icell)
            Else
                bunbo = 1

            End If

            'Ensの幅はΣdistamceから持ってくる
            ReDim dKyori(leftEnd)
            For EnsCnt As Int32 = 1 To leftEnd

                ' The fit reads the leftEnd ensembles starting at the first measured one, index
                ' addLeftEns, with distances taken from ΣDistance2(0).
                If waterFlux2(addLeftEns + EnsCnt - 1, icell, 1) <> 9999 Then

                    value(EnsCnt) = ΣDistance2(addLeftEns + EnsCnt - 1) - ΣDistance2(0)
                    dKyori(EnsCnt) = waterFlux2(addLeftEns + EnsCnt - 1, icell, 1)

                End If
            Next

            '20110808 勾配を求める：距離／流速
            leastSquaresQuadro2(LeftHokanEns + 1 + 1, dKyori, value, Για, 象限外)

            '補完した数文処理をくり返す

            saisyou = addLeftEns - bunbo + 1

            LastΣdistance = ΣDistance2(0)

            ' saisyou rows are written, from bunbo − 1 to addLeftEns − 1; for example, addLeftEns
            ' 4 and a mark at 2 write rows 1, 2 and 3. Row 0 has distance 0, so its velocity is 0
            ' whenever Για is non-zero.
            For bb As Int32 = 1 To saisyou

                'カレント距離を求める ＝　累積ー カレントへの累積
                Σkyori = ΣDistance2(bunbo + bb - 2) - LastΣdistance

                If Για = 0 Then
                    cSum_int = 0
                Else
                    If 象限外 Then
                        ' As on the right bank, the sign is negated when the fit reports 象限外, and
                        ' Για 0 yields 0.
                        cSum_int = -1 * Math.Sqrt(Σkyori / Για)
                    Else
                        cSum_int = Math.Sqrt(Σkyori / Για)
                    End If
                End If
                ' Rounded through Format and labelled "left", the label calcSSDischarge uses to
                ' apply LsquareSS.
                waterFlux2(bunbo + bb - 2, icell, 1) = Format(cSum_int, "0.00")
                waterFlux2(bunbo + bb - 2, icell, 0) = "left"
            Next
        Next
    End Sub



End Module
