' Computes river discharge for the ensembles selected for display. It copies velocity, cumulative
' distance, bottom depth and cell depth into module arrays, then extends them with surface cells
' above the first bin and extra stations beyond each bank. It fills those cells with the
' configured surface, bottom and bank interpolation and then sums the discharge. calcDischarge
' runs the whole sequence in a fixed order, because the interpolation and discharge routines it
' calls read the shared arrays it sets up (waterFlux2, ΣDistance2, BottomData, addCEll,
' addLeftEns, addRightEns). GetcalcDischargeMethod builds the method label stored on cfgDischarge
' from the checked buttons.
Partial Module _mdlCalcDischarge

    Private waterFlux(,) As Single = Nothing 'DrawStartEns To DrawEndEnsの流量
    ''' <summary>
    ''' Cell-depth table copied from ClassGetData. Rows are bins counted from 1; column 1 holds a
    ''' cell's upper depth and column 2 its lower depth, as read for myCellSize and topDepth.
    ''' </summary>
    Private myCellDepth(,) As Single = Nothing
    ''' <summary>
    ''' Cell-depth table extended with the added surface cells; in text mode it refers to the same
    ''' array as myCellDepth.
    ''' </summary>
    Private myCellDepth2(,) As Single = Nothing
    Private ΣbtDis() As Single = Nothing '測線(流下)距離（流速水深の間隔）
    ''' <summary>
    ''' Filled like ΣbtDis but for the outer GGA source. Only the array of the checked tracking
    ''' source is written; the others stay zero after each ReDim.
    ''' </summary>
    Private ΣggaDis() As Single = Nothing
    Private ΣInggaDis() As Single = Nothing
    Private ΣvtgDis() As Single = Nothing
    ''' <summary>
    ''' Bottom depth per selected ensemble; the values are divided by 100 when the cross-section
    ''' area is summed.
    ''' </summary>
    Private bt_Ave() As Single = Nothing
    ''' <summary>
    ''' Surface interpolation key derived from methodSurHokan; a code outside 0 to 5 leaves the
    ''' previous key in place.
    ''' </summary>
    Private Stype As String = ""
    Private Btype As String = ""
    Public Frag28 As Boolean = False
    Public FragOpecDischage As Boolean = False
    Private refBT As Boolean
    Private refGGA As Boolean
    Private refVTG As Boolean
    Private resourseBT As Boolean
    Private resourseGGA As Boolean
    Private resourseintGGa As Boolean
    Private resourseVTG As Boolean
    Private resourseComADCP As Boolean
    Private correctHenkaku As Boolean
    Private HenkakuHoseival As Single
    Private correctAutofromGNSS As Boolean
    Private resourseComGNSScom As Boolean
    Private GNSSdirOffset As Single
    Private correcteachEns As Boolean
    Private senserDepth As Single
    Private tyokusenDir As Single
    Private flowDir As Single
    Private bookyoriAve As Boolean
    Private kyoriAveval As Single
    Private BT2ave As Boolean
    Private BT4ave As Boolean
    Private verticalB As Boolean
    Private KeishaHosei As Boolean
    Private SidelobeCutval As Single
    Public NegativeValueCut As Boolean
    Private NegativeValueReverse As Boolean
    Private CurrentInterpolate As Boolean
    Private BTRangeInterpolate As Boolean
    Private boosurHokan As Boolean
    Private booBtmHokan As Boolean
    Private aki_a As Single

    Private AutoFlip As Boolean
    Private manualFlip As Boolean

    'cfgDischargeの設定
    Public LeftHokanKyori As Single '補間適用範囲の距離、0の時は補間を行わない
    ''' <summary>
    ''' A value of 2 selects the quadratic bank routines in calcDischarge.
    ''' </summary>
    Private LeftHokanType As Integer '0=三角形、点流速と無流速を結ぶ、　1=矩形、岸無流速を通常補間、最初の補間点まで同じ流速を与える
    Private LeftHokanEns As Integer '端部補間時の最大補間アンサンブル数辺
    Private RightHokanKyori As Single '補間適用範囲の距離、0の時は補間を行わない
    Private RightHokanType As Integer '0=三角形、点流速と無流速を結ぶ、　1=矩形、岸無流速を通常補間、最初の補間点まで同じ流速を与える
    Private RightHokanEns As Integer '端部補間時の最大補間アンサンブル数辺
    ''' <summary>
    ''' Last bin index of waterFlux. Bins are read from 1, so it also equals the number of measured
    ''' cells copied into waterFlux2.
    ''' </summary>
    Private binNum As Integer '水深セル数
    ''' <summary>
    ''' Last index of the selected ensembles, so their count is disDataNum + 1.
    ''' </summary>
    Private disDataNum As Long
    Private myCellSize As Single  '流速水深のビンサイズ　meter
    Private topDepth As Single ' 流速水深の初期振動子下端からのビン深度
    Private MaxDepth As Single '流速水深用の最大値-
    Public addCEll As Integer '表層補間用として追加したセル数
    Public addLeftEns As Integer '端部補間用として追加したエンSEMBULU
    Public addRightEns As Integer '端部補間用として追加したエンSEMBULU

    ''' <summary>
    ''' Last station index of the extended grid: the measured indices plus the left and right bank
    ''' stations.
    ''' </summary>
    Public ReEnsNum As Long '端部補間用として追加するエンSEMBULU

    ''' <summary>
    ''' Cumulative distance of the measured ensembles, indexed from 0, from which ΣDistance2 is
    ''' built.
    ''' </summary>
    Private ΣDistance() As Single
    Public ΣDistance2() As Single  '測線(流下)距離（流速水深の間隔）

    Private ΣQ_surface As Single
    Private ΣQ_jissoku As Single
    Private ΣQ_bottom As Single
    Private ΣQ_plus As Single
    Private ΣQ_mainus As Single
    Private ΣQ_Left As Single
    Private ΣQ_Right As Single
    Private TotalQ As Single

    Private addbt_ave2() As Single  '補間用底層流速
    ''' <summary>
    ''' Left-bank station bottom depths, read from index 1 to addLeftEns into BottomData.
    ''' </summary>
    Private addbt_ave() As Single

    ''' <summary>
    ''' Cross-section area summed by the trapezoid rule over ΣDistance2 and BottomData, rounded to
    ''' two decimals.
    ''' </summary>
    Private ΣS As Single
    Private ΣBedLoad As Single
    Private ΣSSdischarge As Single
    Private SSdincharge(,) As Single '浮遊土砂流量計算用
    Private deltaQ0() As Single '不確りさ解析用積分三角形始点流量
    Private deltaQ1() As Single '不確りさ解析用積分三角形終点流量
    Private deltaQ2() As Single '不確りさ解析用積分三角形不確りさ計算用流量
    Public RSUm As Single


    Public Xkyori_28 As Single()
    Public Depth_28 As Single()
    Public DataProperty() As String
    Public DanmenHeaderData_Date As DateTime
    Public DanmenHeaderData_Site As String
    Public DanmenHeaderData_SAUGAN As Integer
    Public DanmenHeaderData_SAGANSTART As Single
    Public DanmenHeaderData_SAGANKYORI As Single
    Public DanmenHeaderData_SAGANSHAPE As Integer
    Public DanmenHeaderData_UGANKYORI As Single
    Public DanmenHeaderData_UGANSHAPE As Integer
    Public DanmenHeaderData_DATANUM As Integer

    Public DanmenHeaderData_SaganLat As Double
    Public DanmenHeaderData_SaganLng As Double
    Public DanmenHeaderData_UganLat As Double
    Public DanmenHeaderData_UganLng As Double
    Public HokanKyoriSaganbyUser As Single
    Public HokanKyoriUganbyUser As Single
    Public HokanKyoriSaganbyFile As Single
    Public HokanKyoriUganbyFile As Single
    Public HokanKyoriSaganbyLatLog As Single
    Public HokanKyoriUganbyLatLog As Single
    Public HokanKyoriSagan As Single
    Public HokanKyoriUgan As Single
    Public recalcDanmen28 As Single()

    Public waterFlux3(,,) As Single
    Public fragSet28DAnmen As Boolean
    Public fluxData_kubun() As Integer 'ローデータの流速区分ー単点以外ーを記録
    Public FragLineAdd As Boolean
    Public FragEndLineAdd As Boolean

    Public externalChange As Boolean = False
    Public FragOutputDischargeLog As Boolean = True

    Public calcMethod As String = "" 'テストやファイル名用

    ''' <summary>
    ''' Runs the whole pipeline. isDisplayDischarge False suppresses the result display and the
    ''' contour, and in text mode it also selects getInitPara instead of getPara.
    ''' </summary>
    Public Sub calcDischarge(Optional isDisplayDischarge As Boolean = True)

        Dim k As Integer
        Dim addLeftCell As Single
        Dim addRightCell As Single


        ' Uncertainty is computed first, outside text mode only, and before the finalData check.
        If TextMode = False Then
            calcUncertaintyByDefoltData(isDisplayDischarge)
        End If

        ' Without final data nothing below runs, so the module arrays keep their values from the
        ' previous call.
        If finalData Is Nothing Then
            Exit Sub
        End If

        Dim originalWaterFlux(,) As Single = Nothing
        Dim ΣbtData() As Single = Nothing
        Dim ΣggaData() As Single = Nothing
        Dim ΣInggaData() As Single = Nothing
        Dim ΣvtgData() As Single = Nothing
        Dim bt_Ave_orignal() As Single = Nothing


        ' In text mode the velocities come from finalData, replacing the copy just made.
        CopyArrayData(ClassGetData.GetVelocitySW, originalWaterFlux)
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            CopyArrayData(finalData.WaterFlux, originalWaterFlux)
        End If


        ' Only the cumulative distance of the checked tracking source is copied. The other locals
        ' stay Nothing, and only the matching branch in the loop below reads them.
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            CopyArrayData(ClassGetData.GetSigmaBTDistance, ΣbtData)
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            CopyArrayData(ClassGetData.GetSigmaGGADistance, ΣggaData)
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            CopyArrayData(ClassGetData.GetSigmaInGGADistance, ΣInggaData)
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            CopyArrayData(ClassGetData.GetSigmaVTGDistance, ΣvtgData)
        End If

        CopyArrayData(ClassGetData.GetBtAve, bt_Ave_orignal)
        CopyArrayData(ClassGetData.GetCellDepth, myCellDepth)

        ' firstEns is the 0-based index of the first drawn ensemble, and lastEns counts the
        ' ensembles after the last drawn one. Each array below therefore holds DrawEndEns -
        ' DrawStartEns + 1 entries; for example, 100 ensembles drawn from 11 to 90 give firstEns
        ' 10, lastEns 10 and indices 0 to 79.
        Dim firstEns As Integer = Pblc.DrawStartEns - 1
        Dim lastEns As Integer = Pblc.TotalEnsNum - Pblc.DrawEndEns

        Dim BinEnd As Integer = originalWaterFlux.GetLength(1) - 1
        ' The bin bound used from here on is taken from the cell-depth table.
        BinEnd = UBound(myCellDepth, 1)

        ReDim waterFlux(Pblc.TotalEnsNum - firstEns - lastEns - 1, BinEnd) '流速断面データセット
        ReDim ΣbtDis(Pblc.TotalEnsNum - firstEns - lastEns - 1) '正規断面用距離
        ReDim ΣggaDis(Pblc.TotalEnsNum - firstEns - lastEns - 1)
        ReDim ΣInggaDis(Pblc.TotalEnsNum - firstEns - lastEns - 1)
        ReDim ΣvtgDis(Pblc.TotalEnsNum - firstEns - lastEns - 1)
        ReDim bt_Ave(Pblc.TotalEnsNum - firstEns - lastEns - 1) '平均水深


        Dim k2 As Integer = 0
        ' Index k2 = 0 corresponds to ensemble DrawStartEns. Distances are rebased by subtracting
        ' the first drawn ensemble's value, so the selected distance array starts at 0.
        For k1 = Pblc.DrawStartEns - 1 To Pblc.DrawEndEns - 1
            For k3 = 0 To BinEnd
                waterFlux(k2, k3) = originalWaterFlux(k1, k3)
            Next

            bt_Ave(k2) = bt_Ave_orignal(k1)

            If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                ' The Count guard skips the write only when the source array is shorter than the
                ' output index.
                If k2 < ΣbtData.Count Then ΣbtDis(k2) = ΣbtData(k1) - ΣbtData(firstEns)
            ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                If k2 < ΣggaData.Count Then ΣggaDis(k2) = ΣggaData(k1) - ΣggaData(firstEns)
            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                If k2 < ΣInggaData.Count Then ΣInggaDis(k2) = ΣInggaData(k1) - ΣInggaData(firstEns)
            ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                If k2 < ΣvtgData.Count Then ΣvtgDis(k2) = ΣvtgData(k1) - ΣvtgData(firstEns)
            End If
            k2 += 1
        Next

        ' Parameters such as bank distances, interpolation flags and types are read here, after
        ' the copies and before any of them are used.
        If _MainForm.CheckBox_TextModeSelect.Checked = True AndAlso isDisplayDischarge = False Then
            getInitPara()
        Else
            getPara()
        End If

        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            ΣDistance = ΣbtDis
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            ΣDistance = ΣggaDis
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            ΣDistance = ΣInggaDis
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            ΣDistance = ΣvtgDis
        End If
        ΣDistance = classDrawConter.GetSigmaDistance()

        ' Because bins are used from 1, binNum is the last bin index, and index 0 of the bin
        ' dimension is not carried into waterFlux2.
        binNum = UBound(waterFlux, 2)
        MaxDepth = GetDrawAreaMaxDepth(1, Pblc.TotalEnsNum)
        For k = 1 To binNum
            If MaxDepth < myCellDepth(k, 2) Then Exit For
        Next

        ' myCellSize is the thickness of bin 2, and topDepth is the upper depth of bin 1.
        disDataNum = UBound(waterFlux, 1)
        myCellSize = myCellDepth(2, 2) - myCellDepth(2, 1)
        topDepth = myCellDepth(1, 1)

        '表層不足分のセル追加
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            ' Text mode adds no surface cells and reuses the measured cell table.
            addCEll = 0
            myCellDepth2 = myCellDepth
        Else
            ' Adds enough cells to reach the surface at the regular spacing. For example, topDepth
            ' 0.45 and size 0.2 give ceil(2.25) = 3 cells, with rows 0–0.05, 0.05–0.25 and
            ' 0.25–0.45. From row 4 the measured bins are rebuilt on the same grid (0.45–0.65 and
            ' so on), so only row 1 is thinner than a full cell.
            addCEll = Math.Ceiling(topDepth / Math.Round(myCellSize, 2))
            ReDim myCellDepth2(binNum + addCEll, 2) '水深ー表層と最下層に補間セルをの追加
            For k = 1 To addCEll + binNum
                If k = 1 Then
                    myCellDepth2(1, 1) = 0
                    myCellDepth2(1, 2) = Math.Round(topDepth - myCellSize * (addCEll - 1), 3)
                Else
                    myCellDepth2(k, 1) = Math.Round(topDepth - myCellSize * (addCEll - k + 1), 3)
                    myCellDepth2(k, 2) = Math.Round(topDepth - myCellSize * (addCEll - k), 3)
                End If
            Next
        End If

        '水平補間適用範囲の補間セル数
        If LeftHokanKyori > 0 Then
            '概ねLeftHokanKyoriの範囲が対象距離になるだけの補間数を求める
            If LeftHokanType = 1 Then
                ' Square mode adds six stations and the other modes add five, with spacing one
                ' fifth of the bank distance; 10 m gives 2 m steps. A zero distance adds no
                ' station and leaves addLeftCell at 0.
                addLeftEns = 6
                addLeftCell = LeftHokanKyori / 5
            Else
                addLeftEns = 5
                addLeftCell = LeftHokanKyori / 5
            End If
        Else
            addLeftEns = 0
        End If
        '右岸側
        If RightHokanKyori > 0 Then
            '概ねLeftHokanKyoriの範囲が対象距離になるだけの補間数を求める
            If RightHokanType = 1 Then
                ' The right side follows the same rule as the left, using its own distance and
                ' type.
                addRightEns = 6
                addRightCell = RightHokanKyori / 5
            Else
                addRightEns = 5
                addRightCell = RightHokanKyori / 5
            End If
        Else
            addRightEns = 0
        End If

        ' For example, 80 measured ensembles (disDataNum 79) plus 6 left and 5 right stations give
        ' 90, so ΣDistance2 has 91 stations.
        ReEnsNum = disDataNum + addLeftEns + addRightEns
        Dim maxK = ΣDistance(disDataNum)
        ReDim ΣDistance2(ReEnsNum) '測線(流下)距離（流速水深の間隔）
        Dim f As Integer = 0

        ' Select Case takes the first matching case, so case order fixes each station's role. With
        ' square mode on both sides, stations 0 and 1 both sit at 0 and the last station repeats
        ' its neighbour, giving a zero-width column at each bank. For example, a 10 m left
        ' distance gives 0, 0, 2, 4, 6, 8, then the measured distances shifted by 10.
        If LeftHokanType = 1 And addLeftEns > 0 And RightHokanType = 1 And addRightEns > 0 Then
            For k = 0 To ReEnsNum
                Select Case k
                    Case 0
                        '最左端 'とりあえず補間数＋１ではなせ式にする
                        ΣDistance2(k) = 0
                    Case 1
                        ΣDistance2(k) = 0
                    Case Is < addLeftEns
                        ΣDistance2(k) = addLeftCell * (k - 1)
                    Case ReEnsNum
                        ΣDistance2(k) = ΣDistance2(k - 1)
                    Case Is > disDataNum + addLeftEns
                        ' Right-bank stations step outward from the last measured station (index
                        ' disDataNum + addLeftEns) by addRightCell each; f counts them from 1.
                        f += 1
                        ΣDistance2(k) = ΣDistance2(disDataNum + addLeftEns) + addRightCell * f
                    Case Else
                        '範囲内
                        ΣDistance2(k) = ΣDistance(k - addLeftEns) + LeftHokanKyori
                End Select
            Next
        ElseIf LeftHokanType = 1 And addLeftEns > 0 Then
            ' With square mode on the left only, the double station at 0 is kept, and the right
            ' stations step outward with no repeated final station.
            For k = 0 To ReEnsNum
                Select Case k
                    Case 0
                        '最左端 'とりあえず補間数＋１ではなせ式にする
                        ΣDistance2(k) = 0
                    Case 1
                        ΣDistance2(k) = 0
                    Case Is < addLeftEns
                        ΣDistance2(k) = addLeftCell * (k - 1)
                    Case Is > disDataNum + addLeftEns
                        f += 1
                        ΣDistance2(k) = ΣDistance2(disDataNum + addLeftEns) + addRightCell * f
                    Case Else
                        '範囲内
                        ΣDistance2(k) = ΣDistance(k - addLeftEns) + LeftHokanKyori

                End Select
            Next
        ElseIf RightHokanType = 1 And addRightEns > 0 Then
            ' With square mode on the right only, the left stations start at 0 with no repeat, and
            ' the last station repeats its neighbour.
            For k = 0 To ReEnsNum
                Select Case k
                    Case Is < addLeftEns
                        ΣDistance2(k) = addLeftCell * k
                    Case ReEnsNum
                        ΣDistance2(k) = ΣDistance2(k - 1)
                    Case Is > disDataNum + addLeftEns
                        f += 1
                        ΣDistance2(k) = ΣDistance2(disDataNum + addLeftEns) + addRightCell * f
                    Case Else
                        '範囲内
                        ΣDistance2(k) = ΣDistance(k - addLeftEns) + LeftHokanKyori
                End Select
            Next
        Else
            ' For triangle or quadratic banks, a 10 m left distance with five stations gives 0, 2,
            ' 4, 6, 8, then 10 for the first measured ensemble; the right side ends
            ' RightHokanKyori beyond the last measured station.
            For k = 0 To ReEnsNum
                Select Case k
                    Case Is < addLeftEns
                        ΣDistance2(k) = addLeftCell * k
                    Case Is > disDataNum + addLeftEns
                        f += 1
                        ΣDistance2(k) = ΣDistance2(disDataNum + addLeftEns) + addRightCell * f
                    Case Else
                        '範囲内
                        ΣDistance2(k) = ΣDistance(k - addLeftEns) + LeftHokanKyori
                End Select
            Next
        End If

        ' Layer 1 holds each cell's value and layer 0 its label. The bank and surface routines
        ' below fill the rows and columns outside the measured block.
        ReDim waterFlux2(disDataNum + addLeftEns + addRightEns, binNum + addCEll, 1) '計算流量用
        ' The bank depth arrays are read from index 1, so index 0 is not used.
        ReDim addbt_ave2(addRightEns)
        ReDim addbt_ave(addLeftEns)


        ' Bank routines receive the station spacing; BottomData below reads addbt_ave and
        ' addbt_ave2 after these calls.
        If LeftHokanType = 2 Then
            LeftHokan_Quad(addLeftCell)
        ElseIf LeftHokanType = 1 Then
            LeftHokan_square(addLeftCell)
        ElseIf LeftHokanType = 0 Then
            LeftHokan_triangle(addLeftCell)
        End If

        '右岸側
        If RightHokanType = 2 Then
            rightHokan_Quad(addRightCell)
        ElseIf RightHokanType = 1 Then
            rightHokan_square(addRightCell)
        ElseIf RightHokanType = 0 Then
            RightHokan_triangle(addRightCell)
        End If

        ' Assigns a depth and an origin label to every station. Left stations read addbt_ave from
        ' index 1, and right stations read addbt_ave2 from index 1 (station disDataNum +
        ' addLeftEns + 1 maps to 1); measured stations read bt_Ave shifted by addLeftEns.
        ReDim BottomData(ReEnsNum, 1)
        For i = 0 To ReEnsNum
            Select Case i
                Case Is < addLeftEns
                    BottomData(i, 1) = addbt_ave(i + 1)
                    BottomData(i, 0) = "Left"
                Case Is > disDataNum + addLeftEns
                    BottomData(i, 1) = addbt_ave2(i - disDataNum - addLeftEns)
                    BottomData(i, 0) = "Right"
                Case Else
                    BottomData(i, 1) = bt_Ave(i - addLeftEns)
                    BottomData(i, 0) = "Real"
            End Select
        Next

        ΣS = 0
        ' Each station pair adds its spacing times its mean depth, with depths divided by 100. For
        ' example, stations 2 apart with depths 150 and 170 give 2 × (1.5 + 1.7) / 2 = 3.2. Format
        ' returns text that is converted back to a Single rounded to two decimals.
        Dim d1 As Single
        Dim d2 As Single
        Dim S As Single
        For k = 0 To ReEnsNum - 1
            d1 = ΣDistance2(k + 1) - ΣDistance2(k)
            d2 = (BottomData(k, 1) / 100 + BottomData(k + 1, 1) / 100)
            S = d1 * d2 / 2
            ΣS += S
        Next
        ΣS = Format(ΣS, "0.00")

        ' Gap filling for text-mode data runs here, before the measured block is copied into
        ' waterFlux2.
        If TextMode _
            AndAlso cfgDischarge.CheckBox_Analysis_MissingCompletion.Checked Then
            TextNaisouHokan()
        End If

        ' Measured ensemble m goes to station m + addLeftEns. Its surface cells get the 9999
        ' marker, and its bins are shifted down by addCEll.
        For m = 0 To disDataNum
            For n = 1 To addCEll
                '表面データ追加
                waterFlux2(m + addLeftEns, n, 1) = 9999
                waterFlux2(m + addLeftEns, n, 0) = "surface"
            Next
            For t = 1 To binNum
                waterFlux2(m + addLeftEns, t + addCEll, 1) = waterFlux(m, t) 'mode1 0=　測定部
                waterFlux2(m + addLeftEns, t + addCEll, 0) = "real"
            Next
        Next

        ' The Quad0 and MovingBed keys reach the same routines as Quad below.
        Select Case methodSurHokan
            Case 0
                Stype = "const"
            Case 1
                Stype = "3point"
            Case 2
                Stype = "loglaw"
            Case 3
                Stype = "Quad"
            Case 4
                Stype = "Quad0"
            Case 5
                Stype = "MovingBed"
        End Select

        Select Case methodBtmHokan
            Case 0
                Btype = "const"
            Case 1
                Btype = "Linear"
            Case 2
                Btype = "loglaw"
            Case 3
                Btype = "Quad"
            Case 4
                Btype = "Quad0"
            Case 5
                Btype = "MovingBed"
        End Select

        '表層補間
        For k = 1 To disDataNum + 1
            ' The routines take a 1-based ensemble number, so k runs from 1 to disDataNum + 1.
            ' With surface interpolation off, surfHokan_9999 runs for every ensemble in text mode,
            ' and outside text mode for every key except "Quad".
            If boosurHokan Then
                '水面'最初の有効データまで補間
                Select Case Stype
                    Case "const"
                        surfHokan_const(k)
                    Case "3point"
                        surfHokan_3point(k)
                    Case "loglaw"
                        surfHokan_LOG(k)
                    Case "Quad"
                        surfHokan_Quad(k)
                    Case "Quad0"
                        surfHokan_Quad(k)
                    Case "MovingBed"
                        surfHokan_Quad(k)
                End Select
            ElseIf _MainForm.CheckBox_TextModeSelect.Checked = False AndAlso Stype <> "Quad" Then
                surfHokan_9999(k)
            ElseIf _MainForm.CheckBox_TextModeSelect.Checked Then
                surfHokan_9999(k)
            End If
        Next

        ' Bottom interpolation runs only when enabled; Quad0 and MovingBed also use btmHokan_Quad.
        If booBtmHokan Then
            '底質層補間
            For k = 1 To disDataNum + 1

                Select Case Btype
                    Case "const"
                        btmHokan_const(k)
                    Case "Linear"
                        btmHokan_Linear(k)
                    Case "loglaw"
                        btmHokan_LOG(k)
                    Case "Quad"
                        btmHokan_Quad(k)
                    Case "Quad0"
                        btmHokan_Quad(k)
                    Case "MovingBed"
                        btmHokan_Quad(k)
                End Select
            Next
        End If

        '左岸補間
        If addLeftEns > 0 Then LeftBankHokan()

        '右岸補間
        If addRightEns > 0 Then RightBankHokan()

        ' The sign flip also covers bank stations. It skips 0 and the 9999 marker so unfilled
        ' surface cells keep their marker, and row 0 is left untouched.
        If NegativeValueReverse Then
            For p = 0 To waterFlux2.GetLength(0) - 1
                For q = 1 To waterFlux2.GetLength(1) - 1
                    If waterFlux2(p, q, 1) <> 0.0 AndAlso waterFlux2(p, q, 1) <> 9999.0 Then
                        waterFlux2(p, q, 1) *= -1 '左岸向きにする
                    End If
                Next
            Next
        End If

        '流量計算
        If DrawFloatGraph.Button_28hou.Checked Then
            ' When the 28-point method button is checked, calcDischargeCell_28 is used; both
            ' routines read the waterFlux2 prepared above.
            calcDischargeCell_28()
        Else
            calcDischargeCell()
        End If

        ' Bed-load and suspended-sediment discharge run only while a cfgDischarge form is open.
        ' Bed load is skipped in text mode, and sediment needs abtdata.
        If System.Linq.Enumerable.Any(Of cfgDischarge)(Application.OpenForms.OfType(Of cfgDischarge)()) Then
            If cfgDischarge.CheckBox_BedLoadDischarge.Checked Then
                Dim SSdincharger = False
                If TextMode = False Then
                    FileOutputVector.calcBedLoadDischarge(ΣBedLoad, SSdincharger)
                End If


            End If

            If mdlData.abtdata IsNot Nothing Then
                If cfgDischarge.CheckBox_SSFlux.Checked Then
                    Dim SSdincharge = False
                    calcSSDischarge(ΣSSdischarge, SSdincharge)
                End If
            End If

        End If


        ' The selection range spans every station of waterFlux2, including bank stations, counted
        ' from 1.
        DrawFluxStartEns = 1
        DrawFluxEndEns = waterFlux2.GetLength(0)
        _MainForm.EnsSelectStart()
        _MainForm.EnsSelectEnd()

        _MainForm.DisplaySelectEnsemble()
        _MainForm.DisplaySelectionTime()

        ' Without display, results are not shown and no contour is drawn; the contour is also
        ' skipped for the 28-point section.
        If isDisplayDischarge Then
            DisplayQCalc()
            If fragSet28DAnmen = False Then
                DrawContour(10)
            End If
        End If

    End Sub
    ''' <summary>
    ''' general name for Q discharge method
    ''' </summary>
    Public Sub GetcalcDischargeMethod()
        ' Suffix taken from the checked SW radio button; it stays empty when none is checked.
        Dim calcDischargeMethodFileName As String = ""

        If cfgDischarge.RadioButton_SW_orthogonalEns.Checked Then
            calcDischargeMethodFileName = My.Resources.TEXT_SWFileName_orthogonalEns
        ElseIf cfgDischarge.RadioButton_SW_orthogonal.Checked Then
            calcDischargeMethodFileName = My.Resources.TEXT_SWFileName_orthogonal
        ElseIf cfgDischarge.RadioButton_SW_AveDir.Checked Then
            calcDischargeMethodFileName = My.Resources.TEXT_SWFileName_AveDir
        ElseIf cfgDischarge.RadioButton_SW_Mag.Checked Then
            calcDischargeMethodFileName = My.Resources.TEXT_SWFileName_Mag
        ElseIf cfgDischarge.RadioButton_SW_ManualFix.Checked Then
            calcDischargeMethodFileName = My.Resources.TEXT_SWFileName_ManualFix
        End If

        '最後にセットしたソースをボトムで使うためにどちらか1つのファイル名に集める。
        If DrawFloatGraph.Button_28hou.Checked Then
            ' The prefix resource depends on which DrawFloatGraph button is checked, and the
            ' suffix is appended to it.
            cfgDischarge.calcDischargeMethod = My.Resources.TEXT_calcDischargeMethod_b + calcDischargeMethodFileName

        ElseIf DrawFloatGraph.Button_kubun.Checked Then
            cfgDischarge.calcDischargeMethod = My.Resources.TEXT_calcDischargeMethod_c + calcDischargeMethodFileName

        ElseIf DrawFloatGraph.Button_kubun28ave.Checked Then
            cfgDischarge.calcDischargeMethod = My.Resources.TEXT_calcDischargeMethod_d + calcDischargeMethodFileName

        ElseIf DrawFloatGraph.Button_gaibu.Checked Then
            cfgDischarge.calcDischargeMethod = My.Resources.TEXT_calcDischargeMethod_e + calcDischargeMethodFileName

        Else
            ' When none of the four buttons is checked, a non-empty calcMethod replaces the whole
            ' label, without the suffix.
            If calcMethod = "" Then
                cfgDischarge.calcDischargeMethod = My.Resources.TEXT_calcDischargeMethod_a + calcDischargeMethodFileName

            Else
                cfgDischarge.calcDischargeMethod = calcMethod
            End If
        End If

    End Sub

    Public Frag_BatchOutPut As Boolean = False
    Public Frag_resetaction As Boolean = False


End Module
