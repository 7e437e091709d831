' Computes cross-section discharge from ADCP results held in module-level arrays, hands those
' arrays to other code, loads discharge settings from the configuration form and writes totals
' into its result grid. calcDischargeCell_286_Juraihou sums mean depth times width times averaged
' velocity over consecutive pairs of survey intervals. calcRSUDischargeCell instead sums velocity
' times ensemble spacing times cell thickness, splitting flow into surface, measured and bottom
' parts and recording per-ensemble increments in deltaQ0, deltaQ1 and deltaQ2. Both reset the
' shared ΣQ totals on entry and DisplayQCalcFlowRate only reads them, so a calculation must run
' before the display for the grid to show current values.
Imports adcp_pd0

Partial Module _mdlCalcDischarge

#Region "Declaration"

    ''' <summary>
    ''' Holds the SelectedIndex of the surface completion combo box, set by InitializeFluxParam.
    ''' </summary>
    Private methodSurHokan As Object

    ''' <summary>
    ''' Holds the SelectedIndex of the bottom completion combo box, set by InitializeFluxParam.
    ''' </summary>
    Private methodBtmHokan As Object

    ''' <summary>
    ''' Indexed by ensemble and column; column 1 is read as the bottom depth, which
    ''' calcRSUDischargeCell divides by 100 before comparing it with cell depths in metres.
    ''' </summary>
    Public BottomData As Object(,)

    '切り石空き河川対応後 2017/04
    '切り石空き河川対応後 end

#End Region

#Region "Initialize Functions"
    ''' <summary>
    ''' << 流量計算2 >>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub calcDischargeCell_286_Juraihou()

        '切り石空き河川対応後 2017/04

        ReDim deltaQ0(CInt(ReEnsNum - addLeftEns - addRightEns - 1))
        ' Sums discharge over survey points taken three at a time, so each pass covers two
        ' intervals around one centre point; the deltaQ arrays are only resized and cleared here,
        ' deltaQ0 with one slot per ensemble and deltaQ1 and deltaQ2 one slot shorter.
        ReDim deltaQ1(CInt(ReEnsNum - addLeftEns - addRightEns - 2))
        ReDim deltaQ2(CInt(ReEnsNum - addLeftEns - addRightEns - 2))

        Dim JissokuArray As Object() = New Object(ReEnsNum - addLeftEns - addRightEns) {}

        '切り石空き河川対応後 2017/04
        ΣQ_surface = 0
        ΣQ_jissoku = 0
        ΣQ_bottom = 0
        ΣQ_plus = 0
        ΣQ_mainus = 0
        ΣQ_Left = 0
        ΣQ_Right = 0
        ' Of these totals only ΣQ_jissoku and ΣS grow in this method, so the others stay zero and
        ' TotalQ ends up equal to ΣQ_jissoku.
        TotalQ = 0
        ΣS = 0

        Dim addCEll1 As Integer
        If TextMode = True Then
            addCEll1 = addcellForTextdata
        Else
            addCEll1 = addCEll
        End If
        Dim aCellCount As Integer
        Dim danmenCount As Integer
        Dim themetaCalc As Integer
        Dim S_dx28 As Single '鉛直距離
        Dim aveV_h28 As Single '断面方向流速
        Dim myBTdeltaT As Single

        Dim deltaX28_1 As Single
        Dim deltaX28_2 As Single
        Dim dan_b As Single '測線両側の測点の間隔/ 2
        Dim dan_c As Single '測線両側の測点の水深H()からh()
        Dim dan_d As Single
        Dim Ws() As Single

        Dim dQBT28 As Decimal '断面方向流量
        Dim JikkosokuQ As Decimal
        Dim S_V28 As Decimal
        Dim SQ_flow As Decimal

        Dim i() As Decimal

        Dim workeCalcBT As Single

        ' Ws keeps one rounded width per interval between neighbouring survey points, indices 0 to
        ' DATANUM-2.
        ReDim Ws(DanmenHeaderData_DATANUM - 2)
        Dim cellDan() As Decimal

        Dim flowRatePart() As Decimal


        Dim dQdan4() As Decimal
        Dim cellTokuteiDan() As Decimal
        Dim dQcell() As Decimal

        ReDim cellTokuteiDan(DanmenHeaderData_DATANUM - 2)

        Dim endEns1 As Integer
        ' Counts the point triples that fit: DATANUM 5 gives 2 triples, (0,1,2) and (2,3,4);
        ' DATANUM 6 also gives 2, so the last point is left out.
        endEns1 = (DanmenHeaderData_DATANUM - 1) \ 2

        ReDim cellDan(endEns1)
        ReDim dQcell(endEns1)
        ReDim flowRatePart(endEns1)

        Dim ivalue2 As Integer

        ReDim dQdan4(DanmenHeaderData_DATANUM - 1)

        workeCalcBT = 0

        For danmenCount = 1 To endEns1
            ' themetaCalc is the odd centre index of the triple, and its neighbours are
            ' themetaCalc-1 and themetaCalc+1.
            themetaCalc = 2 * danmenCount - 1

            deltaX28_1 = Xkyori_28(themetaCalc) - Xkyori_28(themetaCalc - 1)
            ' Widths are rounded to two decimals before use, so areas are built from the rounded
            ' values.
            deltaX28_1 = CSng(Math.Round(deltaX28_1, 2))
            Ws(themetaCalc - 1) = deltaX28_1

            deltaX28_2 = Xkyori_28(themetaCalc + 1) - Xkyori_28(themetaCalc)
            deltaX28_2 = CSng(Math.Round(deltaX28_2, 2))
            Ws(themetaCalc) = deltaX28_2

            ' Depths at the three points come in units that the /100 below turns into metres.
            dan_b = recalcDanmen28(themetaCalc - 1)
            dan_c = recalcDanmen28(themetaCalc)
            dan_d = recalcDanmen28(themetaCalc + 1)

            '-------------------------------------------------------------
            '平均水深 (1/2)dum(H(i-1)+H(i))
            dQdan4(themetaCalc - 1) = CDec((dan_b + dan_c) / 100 / 2)

            ' The mean depth of the left interval is rounded to two decimals before it is
            ' multiplied by the width.
            dQdan4(themetaCalc - 1) = Math.Round(dQdan4(themetaCalc - 1), 2)

            dQdan4(themetaCalc) = CDec((dan_d + dan_c) / 100 / 2)
            dQdan4(themetaCalc) = Math.Round(dQdan4(themetaCalc), 2)

            '-------------------------------------------------------------
            '平均水深x距離 A= dum(H(i-1)+H(i)) x Δx(i)
            cellTokuteiDan(themetaCalc - 1) = CDec(Math.Round(CSng(dQdan4(themetaCalc - 1)) * Ws(themetaCalc - 1), 2))

            ' Area of the right interval, mean depth times width, again rounded to two decimals.
            cellTokuteiDan(themetaCalc) = CDec(Math.Round(CSng(dQdan4(themetaCalc)) * Ws(themetaCalc), 2))

            '-------------------------------------------------------------
            'area part
            cellDan(danmenCount) = cellTokuteiDan(themetaCalc - 1) + cellTokuteiDan(themetaCalc)
            ' Example: points at 0, 1.5 and 3.0 with depths 100, 120 and 140 give mean depths 1.1
            ' and 1.3, areas 1.65 and 1.95, and a section area of 3.6.
            cellDan(danmenCount) = Math.Round(cellDan(danmenCount), 2)

            ΣS += CSng(cellDan(danmenCount))

            '-------------------------------------------------------------
            'テータの速度演算
            Dim bt1 As Single
            Dim bt2 As Single
            Dim bt3 As Single

            ' In waterFlux3 the last index 1 slot holds velocities and the index 0 slot holds
            ' values tested against 9999; 9999 marks a missing value in both.
            bt1 = waterFlux3(danmenCount, 0, 1)
            bt2 = waterFlux3(danmenCount, 1, 1)
            bt3 = waterFlux3(danmenCount, 2, 1)

            Dim seido1 As Single
            Dim seido2 As Single
            Dim seido3 As Single

            seido1 = waterFlux3(danmenCount, 0, 0)
            seido2 = waterFlux3(danmenCount, 1, 0)
            seido3 = waterFlux3(danmenCount, 2, 0)

            ' With both index 0 flags missing only the third velocity is used; otherwise a zero or
            ' 9999 velocity is dropped and any valid ones of the first two are averaged.
            If seido1 = 9999 And seido2 = 9999 Then
                '垂直流
                If bt3 <> 9999 And bt3 <> 0 Then
                    flowRatePart(danmenCount) = CDec(bt3 / 100)
                Else
                    flowRatePart(danmenCount) = 0
                End If

            ElseIf ((bt1 = 9999) Or (bt1 = 0)) And ((bt2 = 9999) Or (bt2 = 0)) Then
                flowRatePart(danmenCount) = 0

            ElseIf (bt1 = 9999) Or (bt1 = 0) Then
                flowRatePart(danmenCount) = CDec(bt2 / 100)

            ElseIf (bt2 = 9999) Or (bt2 = 0) Then
                flowRatePart(danmenCount) = CDec(bt1 / 100)

            Else
                ' Example: velocities 50 and 70 average to 0.6 after the /100, and with area 3.6
                ' the section adds 2.16 to ΣQ_jissoku.
                flowRatePart(danmenCount) = CDec((bt1 + bt2) / 2 / 100)

            End If
            '-------------------------------------------------------------
            'dQ

            dQcell(danmenCount) = Math.Round(flowRatePart(danmenCount), 2) * Math.Round(cellDan(danmenCount), 2)
            Math.Round(dQcell(danmenCount), 2)

            ΣQ_jissoku += CSng(Math.Round(dQcell(danmenCount), 2))

        Next

        ΣQ_surface = CSng(Format(ΣQ_surface, "0.0000"))
        ΣQ_jissoku = CSng(Format(ΣQ_jissoku, "0.0000"))
        ΣQ_bottom = CSng(Format(ΣQ_bottom, "0.0000"))
        ΣQ_Left = CSng(Format(ΣQ_Left, "0.0000"))
        ΣQ_Right = CSng(Format(ΣQ_Right, "0.0000"))
        ΣQ_plus = CSng(Format(ΣQ_plus, "0.0000"))
        ΣQ_mainus = CSng(Format(ΣQ_mainus, "0.0000"))
        ' Totals are cut to four decimals through Format; ΣQ_plus and ΣQ_mainus are left out of
        ' TotalQ because they only split the same flows by sign.
        TotalQ = CSng(Format(ΣQ_surface + ΣQ_jissoku + ΣQ_bottom + ΣQ_Left + ΣQ_Right, "0.0000"))

    End Sub

    ''' <summary>
    ''' Walks the ensembles between the added left and right ones, adding each cell's velocity times
    ''' the distance to the next ensemble times cell thickness, and also builds the per-ensemble
    ''' change of the measured total.
    ''' </summary>
    Public Sub calcRSUDischargeCell()

        Dim ensCount As Long
        Dim CellCount As Integer
        Dim deltaX As Single
        Dim deltaY As Single
        Dim threshold As Single
        Dim dQ1 As Single
        Dim aa As Single
        Dim bb As Single
        Dim kaisuuB As Integer
        Dim d As Single
        Dim dQ2 As Single
        Dim dQm2 As Single
        Dim dQkabu As Single
        Dim Q_normal2 As Single

        '切り石空き河川対応後 2017/04

        ReDim deltaQ0(CInt(ReEnsNum - addLeftEns - addRightEns - 1))
        ' With N = ReEnsNum - addLeftEns - addRightEns the loop runs N times, so deltaQ0 has N
        ' slots while deltaQ1 and deltaQ2 have N-1.
        ReDim deltaQ1(CInt(ReEnsNum - addLeftEns - addRightEns - 2))
        ReDim deltaQ2(CInt(ReEnsNum - addLeftEns - addRightEns - 2))

        '切り石空き河川対応後 2017/04
        '----------------------------


        Dim JissokuArray As Object() = New Object(ReEnsNum - addLeftEns - addRightEns - 1) {}

        ΣQ_surface = 0
        ΣQ_jissoku = 0
        ΣQ_bottom = 0
        ΣQ_plus = 0
        ΣQ_mainus = 0
        ΣQ_Left = 0
        ΣQ_Right = 0
        TotalQ = 0

        '..↓2017/05 v3.5
        Dim index As Integer = 0
        ' index counts loop passes from 0, and indexC1 and indexC2 are the next free slots in
        ' deltaQ1 and deltaQ2.
        Dim indexC1 As Integer = 0
        Dim indexC2 As Integer = 0
        '..↑2017/05 v3.5

        For ensCount = addLeftEns To ReEnsNum - addRightEns - 1

            For CellCount = 1 To addCEll

                ' The width is the cumulative distance from this ensemble to the next, and the
                ' velocity is read from the next ensemble, ensCount + 1.
                deltaX = ΣDistance2(ensCount + 1) - ΣDistance2(ensCount)
                ' Columns 1 and 2 of myCellDepth2 are the cell top and bottom, so their difference
                ' is the cell thickness.
                deltaY = myCellDepth2(CellCount, 2) - myCellDepth2(CellCount, 1)

                dQ1 = 0

                ' A 9999 velocity adds nothing.
                If waterFlux2(ensCount + 1, CellCount, 1) <> 9999 Then
                    dQ1 = CSng((waterFlux2(ensCount + 1, CellCount, 1) / 100) * deltaX * deltaY)
                Else
                    dQ1 = 0
                End If

                ' A zero flow goes to ΣQ_mainus, which leaves that total unchanged.
                If dQ1 > 0 Then
                    ΣQ_plus += dQ1
                Else
                    ΣQ_mainus += dQ1
                End If

                ΣQ_surface += dQ1

            Next

            '層数を決定する

            threshold = CSng(BottomData(ensCount, 1))
            ' The bottom depth is divided by 100 to match cell depths; zero stays zero.
            If threshold = 0 Then
                threshold = 0
            Else
                threshold = threshold / 100
            End If

            ' Number of cells from topDepth down to the bottom, rounded up: bottom 3.2, topDepth
            ' 0.5 and cell size 0.25 give 2.7 / 0.25 = 10.8, so 11 cells.
            kaisuuB = CInt(Math.Ceiling((threshold - topDepth) / myCellSize))
            For CellCount = (addCEll + 1) To (kaisuuB + addCEll)

                ' Stops before reading past the cell dimension of waterFlux2 when the bottom lies
                ' deeper than the stored cells.
                If CellCount >= waterFlux2.GetLength(1) Then
                    Exit For
                End If
                ' Slot 0 holds the text "real" for measured cells; these go to ΣQ_jissoku, all
                ' others to ΣQ_bottom.
                If waterFlux2(ensCount + 1, CellCount, 0) = "real" Then

                    ' A cell wholly above the bottom uses its full thickness; the cell holding the
                    ' bottom uses only the part from its top down to the bottom.
                    If threshold > CSng(myCellDepth2(CellCount, 2)) Then
                        deltaX = ΣDistance2(ensCount + 1) - ΣDistance2(ensCount)
                        deltaY = CSng(myCellDepth2(CellCount, 2) - myCellDepth2(CellCount, 1))

                    Else
                        deltaX = ΣDistance2(ensCount + 1) - ΣDistance2(ensCount)
                        deltaY = CSng(threshold - myCellDepth2(CellCount, 1))

                    End If

                    dQ2 = 0

                    If waterFlux2(ensCount + 1, CellCount, 1) <> 9999 Then
                        dQ2 = CSng((waterFlux2(ensCount + 1, CellCount, 1) / 100) * deltaX * deltaY)
                    Else
                        dQ2 = 0
                    End If

                    If dQ2 > 0 Then
                        ΣQ_plus += dQ2
                    Else
                        ΣQ_mainus += dQ2
                    End If
                    ΣQ_jissoku += dQ2

                ElseIf threshold > CSng(myCellDepth2(CellCount, 2)) Then
                    ' A non-measured cell above the bottom uses its full thickness and counts
                    ' toward ΣQ_bottom.
                    deltaX = ΣDistance2(ensCount + 1) - ΣDistance2(ensCount)
                    deltaY = CSng(myCellDepth2(CellCount, 2) - myCellDepth2(CellCount, 1))

                    dQm2 = CSng((waterFlux2(ensCount + 1, CellCount, 1) / 100) * deltaX * deltaY)

                    If dQm2 > 0 Then
                        ΣQ_plus += dQm2
                    Else
                        ΣQ_mainus += dQm2
                    End If

                    ΣQ_bottom += dQm2

                Else
                    deltaX = ΣDistance2(ensCount + 1) - ΣDistance2(ensCount)
                    ' Here deltaY already includes deltaX, so the next product equals velocity
                    ' times width times partial thickness as in the other branches.
                    deltaY = (threshold - CSng(myCellDepth2(CellCount, 1))) * deltaX
                    dQm2 = CSng((waterFlux2(ensCount + 1, CellCount, 1) / 100) * deltaY)

                    If dQm2 > 0 Then
                        ΣQ_plus += dQm2
                    Else
                        ΣQ_mainus += dQm2
                    End If

                    ΣQ_bottom += dQm2

                End If


            Next

            ' JissokuArray keeps the running ΣQ_jissoku after each ensemble.
            JissokuArray(index) = ΣQ_jissoku

            If index = 0 Then
                deltaQ0(index) = ΣQ_jissoku
            Else
                ' Subtracting the previous running total leaves only this ensemble's measured
                ' flow.
                deltaQ0(index) = CSng(ΣQ_jissoku - JissokuArray(index - 1))
            End If

            ' deltaQ1 takes passes 0 to N-2, so it is deltaQ0 without its last value.
            If index >= 0 And index <= ReEnsNum - addLeftEns - addRightEns - 2 Then
                deltaQ1(indexC1) = deltaQ0(index)
                indexC1 = indexC1 + 1
            End If
            ' deltaQ2 takes passes 1 to N-1, so it is deltaQ0 without its first value; with N = 4
            ' it gets deltaQ0(1) to deltaQ0(3).
            If index >= 1 And index <= ReEnsNum - addLeftEns - addRightEns - 1 Then
                deltaQ2(indexC2) = deltaQ0(index)
                indexC2 = indexC2 + 1

            End If

            index = index + 1

        Next

    End Sub

    '/////////////////////////////////////////////////////////////////////
    ' Process
    '  戻り値
    '
    ' Description
    '   waterfluxの流速値を変換して取得する
    '       1. 流速値を加工する
    '       2. 配列にする
    '/////////////////////////////////////////////////////////////////////
    Public Function GetWaterFluxData() As Single(,)
        ' 戻り値
        ' =======================================================
        Dim ret As Single(,)

        ' 構成する項は以下のとおり
        ' -------------------------------------------------------
        ' a. 要素数の取得

        If waterFlux2 Is Nothing Then
            ' Bounds of -1 give an array with no elements in either dimension, so callers get an
            ' empty array instead of Nothing.
            ReDim ret(-1, -1)
            Return ret
        End If

        ' Upper bounds of the ensemble and cell dimensions of waterFlux2.
        Dim xVetricsCount As Integer = waterFlux2.GetLength(0) - 1
        Dim yVectorsCount As Integer = waterFlux2.GetLength(1) - 1

        ' b. 配列インスタンス作成

        Dim sime(xVetricsCount, yVectorsCount) As Single

        ' c. 流速値の2次元配列を作成

        For i As Integer = 0 To xVetricsCount
            For j As Integer = 0 To yVectorsCount
                ' Only the velocity slot, index 1, is copied; the index 0 markers such as "real"
                ' are not.
                sime(i, j) = Convert.ToSingle(waterFlux2(i, j, 1))
            Next
        Next

        ' -------------------------------------------------------
        ret = sime

        Return ret

    End Function

    Public Function GetWaterFlux2Data() As Object(,,)

        ' Returns the module's array itself, so a caller's changes reach the data used by the
        ' calculations.
        Return waterFlux2

    End Function

    Public Function GetSSFluxData() As Single(,)

        Return SSdincharge

    End Function


    Public Function GetEnsembleCount() As Integer

        Return CInt(ReEnsNum)

    End Function

    Public Function GetLayerCount() As Integer

        ' The layer count includes the added top cells as well as the bins.
        Return binNum + addCEll

    End Function

    Public Function GetAddLeftEns() As Integer

        Return addLeftEns

    End Function

    Public Function GetAddRightEns() As Integer

        Return addRightEns

    End Function

    Public Function GetWaterDepthData() As Single(,)
        ' Columns 1 and 2 of this array are the cell top and bottom depths that
        ' calcRSUDischargeCell uses.
        Return myCellDepth2
    End Function

    Public Function GetWaterDepthDataTextMode() As Single(,)
        Return myCellDepth
    End Function

    Public Function GetBottomData() As Single()
        Dim bottomList As Single()
        ' An empty array stands for missing bottom data so callers can loop without a null check.
        If BottomData Is Nothing Then
            ReDim bottomList(-1)
            Return bottomList
        End If

        Dim ensCount As Integer = BottomData.GetLength(0) - 1
        ReDim bottomList(ensCount)

        For i As Integer = 0 To ensCount
            ' Values are copied without the /100 that calcRSUDischargeCell applies.
            bottomList(i) = Convert.ToSingle(BottomData(i, 1))
        Next

        Return bottomList

    End Function


    Public Function GetSigmaDistance() As Single()

        ' Copies the main form's tracking-source choice into cfg4 first, so calling this changes
        ' that shared setting.
        mdlData.cfg4.selectBTdis = _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
        mdlData.cfg4.selectExternalGGAdis = _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
        mdlData.cfg4.selectExternalVTGdis = _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
        mdlData.cfg4.selectInternalGGAdis = _MainForm.RadioButton_TrackingSource_InnerGGA.Checked

        Dim retArray As Single()

        ' Averaged data, when present, takes precedence; the order is bottom track, external GGA,
        ' internal GGA, external VTG, and bottom track otherwise.
        If AverageData IsNot Nothing Then

            If mdlData.cfg4.selectBTdis Then

                retArray = AverageData.ΣBTdis

            ElseIf mdlData.cfg4.selectExternalGGAdis Then

                retArray = AverageData.ΣGGAdis

            ElseIf mdlData.cfg4.selectInternalGGAdis Then

                retArray = AverageData.ΣInGGAdis

            ElseIf mdlData.cfg4.selectExternalVTGdis Then

                retArray = AverageData.ΣVTGdis

            Else

                retArray = AverageData.ΣBTdis

            End If

            Return retArray

        End If

        ' Without averaged data the choice starts from MainFormInfo.BT and checks internal GGA
        ' before external GGA.
        If MainFormInfo.BT Then

            retArray = finalData.ΣBTdis

        ElseIf mdlData.cfg4.selectInternalGGAdis Then

            retArray = finalData.ΣInGGAdis

        ElseIf mdlData.cfg4.selectExternalGGAdis Then

            retArray = finalData.ΣGGAdis

        ElseIf mdlData.cfg4.selectExternalVTGdis Then

            retArray = finalData.ΣVTGdis

        Else

            retArray = finalData.ΣBTdis

        End If

        Return retArray


    End Function

    ''' <summary>
    ''' Copies the discharge form's controls into module settings; a text box that CSng cannot turn
    ''' into a number raises an InvalidCastException.
    ''' </summary>
    Public Sub InitializeFluxParam()
        '同一のインスタンス変数を読みだす

        refBT = cfgDischarge.RadioButton_Q_Reference_BT.Checked
        refGGA = cfgDischarge.RadioButton_Q_Reference_OuterGGA.Checked
        refVTG = cfgDischarge.RadioButton_Q_Reference_OuterVTG.Checked

        resourseBT = cfgDischarge.RadioButton_Q_BottomTrack.Checked
        resourseGGA = cfgDischarge.RadioButton_Q_OuterGGA.Checked
        resourseintGGa = cfgDischarge.RadioButton_Q_InnerGGA.Checked
        resourseVTG = cfgDischarge.RadioButton_Q_OuterVTG.Checked

        resourseComADCP = cfgDischarge.RadioButton_Settings_ADCPCompass.Checked
        correctHenkaku = cfgDischarge.RadioButton_Settings_Magnetic.Checked
        HenkakuHoseival = CSng(cfgDischarge.NumericUpDown_Settings_Magnetic.Value)

        correctAutofromGNSS = cfgDischarge.RadioButton_Settings_InnerCompass.Checked
        resourseComGNSScom = cfgDischarge.RadioButton_Settings_GNSSCompass.Checked
        GNSSdirOffset = CSng(cfgDischarge.NumericUpDown_Settings_Offset.Value)

        correcteachEns = cfgDischarge.RadioButton_Settings_InnerCompass.Checked

        senserDepth = CSng(cfgDischarge.TextBox_Settings_Offset_Sensor.Text)


        tyokusenDir = CSng(cfgDischarge.NumericUpDown_Linear_ManualFixed.Value)
        flowDir = CSng(cfgDischarge.NumericUpDown_TSW_ManualFixed.Value)

        bookyoriAve = cfgDischarge.CheckBox_Average.Checked
        kyoriAveval = CSng(cfgDischarge.TextBox_Average_Distance.Text)
        BT2ave = cfgDischarge.RB_BT2BeamAve.Checked
        BT4ave = cfgDischarge.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked

        verticalB = cfgDischarge.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked

        KeishaHosei = cfgDischarge.CheckBox_Settings_WaterCalculation_TiltCorrection.Checked

        SidelobeCutval = CSng(cfgDischarge.SideLobeCut.Value)
        NegativeValueCut = cfgDischarge.CheckBox_NegativeCut.Checked

        NegativeValueReverse = cfgDischarge.CheckBox_NegativeReverse_SW.Checked

        CurrentInterpolate = cfgDischarge.CheckBox_Analysis_MissingCompletion.Checked
        BTRangeInterpolate = cfgDischarge.CheckBox_Analysis_BottomMissingCompletion.Checked

        boosurHokan = cfgDischarge.CheckBox_NonMesureSurfaceComplement.Checked
        ' SelectedIndex is -1 when nothing is selected in the combo box.
        methodSurHokan = cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex

        booBtmHokan = cfgDischarge.CheckBox_NonMesureBottomComplement.Checked
        methodBtmHokan = cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex

        aki_a = CSng(cfgDischarge.TextBox_PeakDepthRatio.Text)
        AutoFlip = cfgDischarge.CheckBox_LRShore_AutoReverse.Checked
        manualFlip = cfgDischarge.CheckBox_LRShore_Reverse.Checked

        ' When the main form's reversal box is checked, left shore settings come from the
        ' right-side controls and right shore settings from the left.
        If _MainForm.CheckBox_LRReverse.Checked = False Then

            LeftHokanKyori = CSng(cfgDischarge.TextBox_Left_HokanKyori.Text)
            LeftHokanType = cfgDischarge.ComboBox_LeftHokanType.SelectedIndex
            LeftHokanEns = cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex

            RightHokanKyori = CSng(cfgDischarge.TextBox_Right_HokanKyori.Text)
            RightHokanType = cfgDischarge.ComboBox_RightHokanType.SelectedIndex
            RightHokanEns = cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex

        ElseIf _MainForm.CheckBox_LRReverse.Checked = True Then

            LeftHokanKyori = CSng(cfgDischarge.TextBox_Right_HokanKyori.Text)
            LeftHokanType = cfgDischarge.ComboBox_RightHokanType.SelectedIndex
            LeftHokanEns = cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex

            RightHokanKyori = CSng(cfgDischarge.TextBox_Left_HokanKyori.Text)
            RightHokanType = cfgDischarge.ComboBox_LeftHokanType.SelectedIndex
            RightHokanEns = cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex

        End If

    End Sub


#End Region

    '**2020-11-25
    '************************************************************************
    Public Sub DisplayQCalc()

        ' Nothing is written unless the discharge form is open.
        If Not Application.OpenForms.OfType(Of cfgDischarge)().Any Then
            Exit Sub
        End If


        ' Runs before the grid routines that follow.
        GetcalcDischargeMethod()


        DisplayQCalcFileInfo()


        DisplayQCalcFlowRate()

        DisplayQCalcSStransport()

        DisplayQCalcAreaInfo()

        DisplayQCalcFlowAxis()

    End Sub

    ''' <summary>
    ''' Fills rows 0 to 5 of column 1 in the result grid: file name, ensemble count, first and last
    ''' time, duration and a parameter value.
    ''' </summary>
    Public Sub DisplayQCalcFileInfo()

        Dim gyou As Integer = 1
        Dim saisho As New DateTime
        Dim saigo As New DateTime

        Dim clockSaisho As New DateTime

        If Application.OpenForms.OfType(Of cfgDischarge)().Any Then

            With cfgDischarge.DataGridView_CalcResult


                .Item(gyou, 0).Value = _MainForm.TextBox_SelectFileName.Text

                If finalData IsNot Nothing Then

                    ' Clock values not later than a default DateTime are dropped, and sorting
                    ' gives the earliest and latest times.
                    Dim clockList As List(Of DateTime) = (From p As DateTime In finalData.ADCPClock
                                                          Where p > clockSaisho).OrderBy(Function(p) p).ToList

                    saisho = clockList.First
                    saigo = clockList.Last

                    .Item(gyou, 1).Value = TotalEnsNum

                    .Item(gyou, 2).Value = String.Format("{0:yyyy/MM/dd HH:mm:ss}", saisho)
                    .Item(gyou, 3).Value = String.Format("{0:yyyy/MM/dd HH:mm:ss}", saigo)

                Else

                    .Item(gyou, 1).Value = String.Empty
                    .Item(gyou, 2).Value = String.Empty
                    .Item(gyou, 3).Value = String.Empty

                End If

                If _MainForm.CheckBox_TextModeSelect.Checked = False Then

                    ' Duration in seconds; when finalData is Nothing both times are default values
                    ' and this shows 0.
                    .Item(gyou, 4).Value = DateDiff("s", saisho, saigo)

                Else

                    .Item(gyou, 4).Value = DateDiff("s", saisho, saigo)

                End If

                If IsOpenTextFile = False Then
                    ' Row 5 comes from the main form's parameter grid, or from the text file info
                    ' when a text file is open.
                    .Item(gyou, 5).Value = _MainForm.DataGridView_ParametorInfo(1, 3).Value
                Else
                    .Item(gyou, 5).Value = MainFormAction.GetTextFileInfoValue(My.Resources.TEXT_OUTPUT_LRSHORE)
                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Fills rows 6 to 15 of column 1 with discharge totals to two decimals and the uncertainty.
    ''' </summary>
    Public Sub DisplayQCalcFlowRate()

        Dim gyou As Integer = 1

        If Application.OpenForms.OfType(Of cfgDischarge)().Any Then

            With cfgDischarge.DataGridView_CalcResult

                .Item(gyou, 6).Value = String.Format("{0:0.00}", TotalQ)
                .Item(gyou, 7).Value = String.Format("{0:0.00}", ΣQ_plus)
                .Item(gyou, 8).Value = String.Format("{0:0.00}", ΣQ_mainus)
                .Item(gyou, 9).Value = String.Format("{0:0.00}", ΣQ_jissoku)
                .Item(gyou, 10).Value = String.Format("{0:0.00}", ΣQ_surface)
                .Item(gyou, 11).Value = String.Format("{0:0.00}", ΣQ_bottom)

                ' Left and right are shown swapped when reversal is checked, matching the swap
                ' made by InitializeFluxParam.
                If _MainForm.CheckBox_LRReverse.Checked = False Then
                    .Item(gyou, 12).Value = String.Format("{0:0.00}", ΣQ_Left)
                    .Item(gyou, 13).Value = String.Format("{0:0.00}", ΣQ_Right)
                ElseIf _MainForm.CheckBox_LRReverse.Checked = True Then


                    .Item(gyou, 12).Value = String.Format("{0:0.00}", ΣQ_Right)
                    .Item(gyou, 13).Value = String.Format("{0:0.00}", ΣQ_Left)
                End If

                '.RSUmの処理

                Dim workf1 As Double
                Dim workf2 As Double
                Dim workf3 As Double
                Dim uncertaintyText As String = ""

                ' RSUm is rounded up to one decimal, so 2.31 becomes 2.4.
                workf1 = (Math.Ceiling(RSUm * 10)) / 10

                .Item(gyou, 14).Value = "±" & String.Format("{0:0.0}", workf1)

                ' Turns the percentage into a flow: with TotalQ 123.45 and 2.4 this gives 2.9628,
                ' which is rounded up below to 3.0.
                workf2 = (Math.Abs(TotalQ) * workf1) / 100

                ' Exactly 1 takes one decimal and exactly 10 takes a whole number. From 10 up the
                ' value is rounded up to a whole number, so 12.34 gives 13.
                If workf2 < 10 And workf2 >= 1 Then

                    workf3 = (Math.Ceiling(workf2 * 10)) / 10
                    uncertaintyText = String.Format("{0:0.0}", workf3)

                ElseIf workf2 < 1 Then

                    workf3 = (Math.Ceiling(workf2 * 10)) / 10
                    uncertaintyText = String.Format("{0:0.0}", workf3)

                ElseIf workf2 >= 10 Then

                    workf3 = Math.Ceiling(workf2)
                    uncertaintyText = String.Format("{0:0}", workf3)

                End If

                ' uncertaintyText is already text, and a format spec has no effect on a string, so the cell
                ' shows the digits chosen above rather than two decimals.
                .Item(gyou, 15).Value = "±" & String.Format("{0:0.00}", uncertaintyText)


            End With

        End If


    End Sub

    Public Sub DisplayQCalcSStransport()

        Dim gyou As Integer = 1

        If Application.OpenForms.OfType(Of cfgDischarge)().Any Then

            With cfgDischarge.DataGridView_CalcResult

                '土砂移動量の更新。浮遊砂の計算が無い場合に対応。
                If cfgDischarge.CheckBox_BedLoadDischarge.Checked = True Then
                    .Item(gyou, 17).Value = ΣBedLoad
                Else
                    .Item(gyou, 17).Value = "N.D"
                End If

                If cfgDischarge.CheckBox_SSFlux.Checked = True Then
                    ΣSSdischarge = CSng(ΣSSdischarge / 2.65 / 1000)
                    .Item(gyou, 16).Value = ΣSSdischarge
                Else
                    .Item(gyou, 16).Value = "N.D"
                End If

            End With

        End If


    End Sub
End Module
