' Fills missing near-bed and near-surface velocity cells of one ensemble column by fitting curves
' to the measured cells of waterFlux, and stores the results in waterFlux2. For ensemble kkk, the
' bottom routines take the deeper and shallower of two neighbouring bt_Ave values, locate the
' cells above the sidelobe cut, collect valid velocities with their distance from a reference
' depth, fit a log or quadratic profile and evaluate it over the bottom cells; surfHokan_Quad does
' the same for the top cells. Fnc_BedVelSeibun supplies a projected bottom-track velocity used as
' an extra point at distance 0 in the MovingBed modes, and leastSquaresLinear is a separate
' straight-line fit. All routines read shared module state (waterFlux, myCellDepth, myCellDepth2,
' addCEll, addLeftEns and controls on cfgDischarge and _MainForm), write to column kkk +
' addLeftEns - 1 of waterFlux2, and hand off to btmHokan_Linear, btmHokan_const or
' surfHokan_3point when too few points are found.
Partial Module _mdlCalcDischarge

    ''' <summary>
    ''' Third index 1 holds the value as a string formatted "0.00" and index 0 a tag naming the
    ''' method that produced it ("log_bottom", "Quad_surface", "Quad_bottom"); the first index is
    ''' the ensemble shifted by addLeftEns and the second the cell shifted by addCEll, so waterFlux
    ''' cell i lands at i + addCEll here.
    ''' </summary>
    Public waterFlux2 As Object(,,)

    ''' <summary>
    ''' Fits v = a·ln(h) + b with leastSquaresLN, where h is the distance up from the bottom edge of
    ''' the cell that holds the deeper bottom depth, then fills the bottom cells from that fit. The
    ''' whole body sits in a Try with an empty Catch, so any exception ends the call silently,
    ''' leaving whatever was already written to waterFlux2.
    ''' </summary>
    Public Sub btmHokan_LOG(ByVal kkk As Long)

        Dim i As Integer
        Dim n As Integer
        Dim a As Single
        Dim b As Single
        Dim highCell As Integer
        Dim highCell2 As Integer
        Dim LowCell_SidelobeCut As Integer
        Dim LowCell2_SidelobeCut As Integer
        Dim bt_chk1 As Single
        Dim bt_chk2 As Single
        Dim bt1 As Single
        Dim bt2 As Single

        Try
            Dim CheckBottom As Integer
            ' Number of cell slots in the second dimension of waterFlux; used further down to keep
            ' highCell_kari inside the array.
            CheckBottom = waterFlux.GetLength(1)

            bt_chk1 = bt_Ave(kkk - 1)
            ' For the last ensemble (kkk = disDataNum + 1) both checks read bt_Ave(kkk - 1), so
            ' one bottom depth drives the whole fit.
            If kkk = disDataNum + 1 Then
                bt_chk2 = bt_Ave(kkk - 1)
            Else
                bt_chk2 = bt_Ave(kkk)
            End If

            ' A 9999 on one side is replaced by the other side's value; when both are 9999 the
            ' column is left untouched.
            If bt_chk1 = 9999 And bt_chk2 <> 9999 Then
                bt_chk1 = bt_chk2
            End If

            If bt_chk1 <> 9999 And bt_chk2 = 9999 Then
                bt_chk2 = bt_chk1
            End If

            If bt_chk1 = 9999 And bt_chk2 = 9999 Then
                Return
            End If

            ' bt1 becomes the deeper of the two values and bt2 the shallower. For example 1250 and
            ' 1190 give bt1 = 12.5 and bt2 = 11.9 after the division by 100 below.
            If bt_chk1 > bt_chk2 Then
                bt1 = bt_chk1
                bt2 = bt_chk2
            Else
                bt1 = bt_chk2
                bt2 = bt_chk1
            End If

            ' A zero bottom depth ends the call without filling any cell.
            If bt1 = 0 Then
                bt1 = 0
                bt2 = 0
                Exit Sub
            Else
                bt1 = bt1 / 100
                bt2 = bt2 / 100
            End If

            '底面での変化に対して、１フレーム内でどこのADPセルが該当するのかを確認する
            highCell = Math.Ceiling((bt1 - myCellDepth(1, 1)) / myCellSize)
            highCell2 = Math.Ceiling((bt1 - myCellDepth2(1, 2)) / myCellSize) + addCEll
            ' Last cell kept above the sidelobe cut, found by shrinking the depth by
            ' SidelobeCutval percent. With bt2 = 11.9, SidelobeCutval = 6, myCellDepth(1, 1) = 0.5
            ' and myCellSize = 0.25: 11.9 × 0.94 = 11.186, minus 0.5 is 10.686, divided by 0.25 is
            ' 42.744, rounded up to cell 43.
            LowCell_SidelobeCut = Math.Ceiling(((bt1 * (1 - SidelobeCutval / 100)) - myCellDepth(1, 1)) / myCellSize)
            ' The shallower depth bt2 gives the lower cut cell, and that cell is both the last one
            ' read for the fit and the start of the filled range.
            LowCell2_SidelobeCut = Math.Ceiling(((bt2 * (1 - SidelobeCutval / 100)) - myCellDepth(1, 1)) / myCellSize)

            Dim startval As Integer
            Dim highCell_kari As Integer
            Dim highCell2_kari As Integer
            Dim max As Integer

            max = UBound(myCellDepth)
            ' Looks for the cell whose top (column 1) and bottom (column 2) enclose bt1; when none
            ' does, the loop ends with highCell_kari = max.
            For i = 1 To max
                If bt1 >= myCellDepth(i, 1) And bt1 <= myCellDepth(i, 2) Then
                    highCell_kari = i
                    Exit For
                Else
                    highCell_kari = max
                End If
            Next


            ' "all" reaches back highCell cells above the cut; any other text is converted to a
            ' cell count.
            If cfgDischarge.Combo_NumBottomHokan.Text = "all" Then
                startval = highCell
            Else
                startval = cfgDischarge.Combo_NumBottomHokan.Text
            End If

            If bt1 >= myCellDepth(UBound(myCellDepth), 1) Then
                highCell_kari = UBound(myCellDepth)
            End If

            If bt1 >= myCellDepth(1, 2) Then
                highCell2_kari = UBound(myCellDepth2)
            End If

            ' If waterFlux has fewer slots than the chosen cell, the index is pulled back to the
            ' last slot, CheckBottom - 1.
            If CheckBottom < highCell_kari Then
                highCell_kari = CheckBottom - 1
                highCell2_kari = CheckBottom - 1
            End If

            ' Capping startval at LowCell2_SidelobeCut keeps the first index of the collection
            ' loop at 0 or above.
            If LowCell2_SidelobeCut < startval Then
                startval = LowCell2_SidelobeCut
            End If

            Dim i_niten As Integer
            Dim newx As Single

            i_niten = 0
            ' Bottom edge of the bed cell; every distance h in hh is measured upward from this
            ' depth.
            newx = myCellDepth(highCell_kari, 2)

            Dim yy() As Single
            Dim hh() As Single '底面までの距離

            ' Collects cells from startval above the cut down to the cut, skipping both 9999 and
            ' 0; yy and hh are 1-based, so index 0 stays unused.
            For i = LowCell2_SidelobeCut - startval To LowCell2_SidelobeCut
                If waterFlux(kkk - 1, i) <> 9999 And waterFlux(kkk - 1, i) <> 0 Then
                    n = n + 1
                    ReDim Preserve yy(n)
                    yy(n) = waterFlux(kkk - 1, i)
                    ReDim Preserve hh(n)
                    hh(n) = newx - (myCellDepth(i, 2) + myCellDepth(i, 1)) / 2
                    i_niten = i_niten + 1
                End If
            Next

            ' Appends a fixed point of velocity 0 at distance 0.01 so the log curve is pulled
            ' toward zero at the bed; i_niten counts it, so i_niten is at least 1.
            ReDim Preserve yy(n + 1)
            ReDim Preserve hh(n + 1)

            yy(n + 1) = 0
            hh(n + 1) = 0.01
            i_niten = i_niten + 1

            ' Two points means at least one measured cell plus the fixed point. With only the
            ' fixed point, btmHokan_Linear runs instead when booBtmHokan is set.
            If i_niten >= 2 Then
                leastSquaresLN(i_niten, hh, yy, a, b)
                ' Fills from one cell above the cut to the bed cell, both shifted by addCEll into
                ' waterFlux2 indexing; depth is floored at 0.01 because Math.Log of zero or a
                ' negative number does not give a finite value.
                For i = LowCell2_SidelobeCut + addCEll - 1 To highCell_kari + addCEll
                    Dim vartemp As Single
                    Dim depth As Single
                    depth = newx - (myCellDepth2(i, 2) + myCellDepth2(i, 1)) / 2
                    If depth < 0.01 Then
                        depth = 0.01
                    End If
                    vartemp = a * Math.Log(depth) + b
                    ' NegativeValueCut clamps negative fitted velocities to 0.
                    If NegativeValueCut = True And vartemp < 0 Then
                        vartemp = 0
                    End If
                    ' Only slots still holding 9999 are written, so measured or earlier-filled
                    ' values are kept.
                    If waterFlux2(kkk + addLeftEns - 1, i, 1) = 9999 Then
                        waterFlux2(kkk + addLeftEns - 1, i, 1) = Format(vartemp, "0.00")
                        waterFlux2(kkk + addLeftEns - 1, i, 0) = "log_bottom"
                    End If
                Next
            ElseIf i_niten <= 2 Then
                If booBtmHokan = True Then
                    Call btmHokan_Linear(kkk)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fits a quadratic in the distance below surfDepth to the top cells of ensemble kkk and writes
    ''' the curve into surface cells 1 to Str_AddCell of waterFlux2. Fewer than three valid cells
    ''' hand off to surfHokan_3point when boosurHokan is set.
    ''' </summary>
    Public Sub surfHokan_Quad(ByVal kkk As Long)
        Dim i As Integer
        Dim n As Integer
        Dim vEnsX() As Single
        Dim VmyDepth() As Single

        Dim actualCount As Integer
        Dim bttmHLIMITCount As Integer '利用する表面補完流速データ数
        Dim kkk2 As Integer
        Dim startCell As Integer
        Dim W_bt1 As Single

        Dim alpha As Single
        Dim beta As Single
        Dim mu As Single

        Dim starget_Use As Integer
        Dim MaxCount As Integer

        Dim LowCell2 As Integer
        starget_Use = 10
        Dim a1 As Single
        Dim a2 As Single

        Dim CheckBottom As Integer
        CheckBottom = waterFlux.GetLength(1)


        a1 = bt_Ave(kkk - 1)
        If kkk = disDataNum + 1 Then
            a2 = bt_Ave(kkk - 1)
        Else
            a2 = bt_Ave(kkk)
        End If

        ' Unlike the bottom routines, there is no early exit when both values are 9999; only the
        ' larger one, W_bt1, is used.
        If a1 = 9999 Then
            a1 = a2
        End If
        If a2 = 9999 Then
            a2 = a1
        End If

        If a1 > a2 Then
            W_bt1 = a1
        Else
            W_bt1 = a2
        End If

        If W_bt1 = 0 Then
            W_bt1 = 0
        Else
            W_bt1 = W_bt1 / 100
        End If

        startCell = Math.Ceiling((W_bt1 - myCellDepth(1, 1)) / myCellSize) - addcellForTextdata
        MaxCount = UBound(myCellDepth)

        '壁際補完セル
        If cfgDischarge.Combo_NumSurfaceHokan.Text = "all" Then
            ' In "all" mode every cell down to the bottom depth is used.
            starget_Use = startCell
        Else
            starget_Use = cfgDischarge.Combo_NumSurfaceHokan.Text
        End If
        If startCell > MaxCount Then
            startCell = MaxCount        'ADPセル数を超えないように　セル数をADP総数に修正
        End If
        LowCell2 = startCell

        ' Final count of top cells: starget_Use when waterFlux has more slots than starget_Use +
        ' addcellForTextdata, otherwise the last slot. With CheckBottom = 40, starget_Use = 5 and
        ' addcellForTextdata = 0, cells 1 to 5 are used.
        If CheckBottom > starget_Use + addcellForTextdata Then
            startCell = starget_Use
            LowCell2 = starget_Use
        Else
            startCell = CheckBottom - 1 - addcellForTextdata
            LowCell2 = CheckBottom - 1 - addcellForTextdata
        End If

        ' First pass only counts valid cells in bttmHLIMITCount; the arrays it fills are rebuilt
        ' from index 1 by the second pass.
        For kkk2 = 1 + addcellForTextdata To startCell + addcellForTextdata      '底面－表層まで
            If waterFlux(kkk - 1, kkk2) <> 9999 Then
                bttmHLIMITCount = bttmHLIMITCount + 1
                n = n + 1
                ReDim Preserve vEnsX(n)
                vEnsX(n) = waterFlux(kkk - 1, kkk2)
                ReDim Preserve VmyDepth(n)
                VmyDepth(n) = (myCellDepth(kkk2, 1) + myCellDepth(kkk2, 2)) / 2
            End If
        Next

        ' A quadratic needs at least three points.
        If bttmHLIMITCount >= 3 Then        '最低計測可能データ数以上あれば
            Dim I_niten As Integer
            I_niten = 0

            Dim surfDepth As Single
            Dim uboDepth As Single

            ' Bottom edge of the last used cell; distances in VmyDepth grow toward the surface,
            ' and uboDepth is (1 - aki_a) times this depth, passed to the fit routines.
            surfDepth = myCellDepth(LowCell2 + addcellForTextdata, 2)
            uboDepth = (1 - aki_a) * surfDepth

            For kkk2 = 1 To startCell + addcellForTextdata                '底面－表層まで
                If waterFlux(kkk - 1, kkk2) <> 9999 Then
                    actualCount = actualCount + 1
                    ReDim Preserve vEnsX(actualCount)
                    vEnsX(actualCount) = waterFlux(kkk - 1, kkk2)

                    ReDim Preserve VmyDepth(actualCount)
                    VmyDepth(actualCount) = surfDepth - (myCellDepth(kkk2, 2) + myCellDepth(kkk2, 1)) / 2

                    I_niten = I_niten + 1
                End If
            Next

            '2次曲線av^2+bv+cで補完
            Dim Bedflux As Single

            ' Only MovingBed adds an extra point: the projected bed velocity at distance 0.
            If Stype <> "Quad" And Stype <> "Quad0" Then
                If Stype = "MovingBed" Then
                    ReDim Preserve vEnsX(actualCount + 1)
                    Bedflux = Fnc_BedVelSeibun(kkk)
                    vEnsX(actualCount + 1) = Bedflux
                    ReDim Preserve VmyDepth(actualCount + 1)
                    VmyDepth(actualCount + 1) = 0#
                    I_niten = I_niten + 1
                End If
            End If


            ' Quad0 uses leastSquaresQuad_Genten, while Quad and MovingBed use
            ' leastSquaresQuad_Alfa; any other Stype leaves alpha, beta and mu at 0, so every
            ' filled cell becomes 0.00.
            If Stype = "Quad0" Then
                leastSquaresQuad_Genten(I_niten, VmyDepth, vEnsX, uboDepth, alpha, beta, mu)

            ElseIf Stype = "Quad" Then
                leastSquaresQuad_Alfa(I_niten, VmyDepth, vEnsX, uboDepth, alpha, beta, mu)

            ElseIf Stype = "MovingBed" Then

                leastSquaresQuad_Alfa(I_niten, VmyDepth, vEnsX, uboDepth, alpha, beta, mu)

            End If

            Dim Str_AddCell As Integer
            ' Number of surface cells to fill: addCEll normally, addcellForTextdata in text mode.
            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                Str_AddCell = addCEll
            Else
                Str_AddCell = addcellForTextdata
            End If

            ' Text mode always clamps negatives to 0 and then returns; the other path clamps only
            ' when NegativeValueCut is set. Neither path checks for 9999, so surface cells are
            ' overwritten unconditionally.
            If _MainForm.CheckBox_TextModeSelect.Checked = True Then
                For i = 1 To Str_AddCell       '配列に格納　数値による処理
                    Dim newxx As Single
                    Dim tempval As Single

                    ' With surfDepth = 2.0 and a cell spanning 0.25 to 0.5, newxx = 1.625; alpha =
                    ' -0.1, beta = 0.4 and mu = 0.2 give -0.264 + 0.65 + 0.2 = 0.586, stored as
                    ' "0.59".
                    newxx = surfDepth - (myCellDepth2(i, 2) + myCellDepth2(i, 1)) / 2

                    If newxx < 0.01 Then
                        newxx = 0.01
                    End If

                    tempval = (alpha * newxx ^ 2 + beta * newxx + mu)
                    If tempval < 0 Then
                        tempval = 0
                    End If

                    waterFlux2(kkk + addLeftEns - 1, i, 1) = Format(tempval, "0.00")
                    waterFlux2(kkk + addLeftEns - 1, i, 0) = "Quad_surface"    '数値による処理
                Next i
                Exit Sub
            End If
            For i = 1 To Str_AddCell       '配列に格納　数値による処理
                Dim newxx As Single
                Dim tempval As Single

                newxx = surfDepth - (myCellDepth2(i, 2) + myCellDepth2(i, 1)) / 2

                If newxx < 0.01 Then
                    newxx = 0.01
                End If

                tempval = (alpha * newxx ^ 2 + beta * newxx + mu)
                If NegativeValueCut = True And tempval < 0 Then
                    tempval = 0
                End If

                waterFlux2(kkk + addLeftEns - 1, i, 1) = Format(tempval, "0.00")
                waterFlux2(kkk + addLeftEns - 1, i, 0) = "Quad_surface"    '数値による処理
            Next i


        Else
            If boosurHokan = True Then
                Call surfHokan_3point(kkk)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the bottom-track speed of ensemble kkk - 1 projected onto a reference angle
    ''' youkaku1, V·cos(youkaku1 − the angle Fun_Ryuukou gives from the E and N components). The
    ''' parameter kkk is untyped, so it arrives as Object.
    ''' </summary>
    Public Function Fnc_BedVelSeibun(ByVal kkk) As Object
        Dim ret As Object
        Dim A_Bottom_Track_Beam_E() As Single
        Dim A_Bottom_Track_Beam_N() As Single
        Dim A_Bottom_Track_Beam_V() As Single
        Dim muki As String = ""
        Dim KSA As Single

        A_Bottom_Track_Beam_E = ClassGetData.GetBLV_E()
        A_Bottom_Track_Beam_N = ClassGetData.GetBLV_N()
        A_Bottom_Track_Beam_V = ClassGetData.GetBLV()
        Dim SW_5_1 As Single

        Dim kousekiDir As Single = Pblc.finalData.Kouseki_Dir
        Dim bt_Dir As Double = 0
        Dim youkaku1 As Double = 0
        Dim youkaku2Fukaku As Double = 0
        Dim youkaku2 As Double = 0

        ' Heading relative to AverageDirection, folded into 0 to 360; 30 − 300 + 360 = 390 Mod 360
        ' = 90, which selects left. KSA = 0 matches neither branch, and muki stays "".
        KSA = (kousekiDir - Pblc.AverageDirection + 360) Mod 360

        If KSA > 0 And KSA <= 180 Then
            muki = My.Resources.TEXT_OUTPUT_LRSTART_LEFT
        ElseIf KSA > 180 And KSA <= 360 Then
            muki = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT
        End If

        ' The radio buttons are read only while a cfgDischarge form is open; otherwise SW_5_1
        ' stays 0 and so does youkaku1. Select Case True takes the first checked button.
        If Application.OpenForms.OfType(Of cfgDischarge)().Any() Then
            Select Case True
                Case cfgDischarge.RadioButton_SW_orthogonalEns.Checked
                    SW_5_1 = 9999
                Case cfgDischarge.RadioButton_SW_orthogonal.Checked
                    ' Perpendicular to kousekiDir: minus 90 for a left start and plus 90 for a
                    ' right start; an empty muki leaves 0.
                    If muki = My.Resources.TEXT_OUTPUT_LRSTART_LEFT Then
                        SW_5_1 = kousekiDir - 90
                    ElseIf muki = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT Then
                        SW_5_1 = kousekiDir + 90
                    End If
                Case cfgDischarge.RadioButton_SW_AveDir.Checked
                    SW_5_1 = Pblc.AverageDirection
                Case cfgDischarge.RadioButton_SW_ManualFix.Checked
                    SW_5_1 = Pblc.MainFormInfo.TSWManualFixValue
                Case cfgDischarge.RadioButton_SW_Mag.Checked
                    SW_5_1 = Pblc.AverageDirection
                Case cfgDischarge.RadioButton_SW_28.Checked
                    SW_5_1 = Pblc.AverageDirection
            End Select
        End If
        ' 9999 selects a per-ensemble reference: the BTDir3 heading of that ensemble turned by 90
        ' degrees, or heading 0 when IsTeiten or IsOverFileSize is set.
        If SW_5_1 = 9999 Then
            ' 艇首方向による補正
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                bt_Dir = Pblc.finalData.BTDir3(kkk - 1)
            Else
                bt_Dir = 0
            End If

            If muki = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT Then
                youkaku1 = bt_Dir + 90
            ElseIf muki = My.Resources.TEXT_OUTPUT_LRSTART_LEFT Then
                youkaku1 = bt_Dir - 90
            End If
        Else
            youkaku1 = SW_5_1
        End If

        Dim baselineFlux As Single

        baselineFlux = myFnc.Fun_Ryuukou(A_Bottom_Track_Beam_E(kkk - 1), A_Bottom_Track_Beam_N(kkk - 1))  '基線流

        youkaku2Fukaku = youkaku1 - baselineFlux


        ' The constant is π/180, converting degrees to radians. For youkaku1 = 90 and a
        ' Fun_Ryuukou angle of 30, cos 60° = 0.5, so V = 0.8 gives 0.4.
        youkaku2 = Math.Cos(0.017453292519943295 * youkaku2Fukaku)

        ' A bottom-track value of 9999 or more returns 0, not a missing marker, so the fit still
        ' gets a point of 0.
        If A_Bottom_Track_Beam_V(kkk - 1) >= 9999 Then
            ret = 0
        Else
            ret = A_Bottom_Track_Beam_V(kkk - 1) * youkaku2
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Quadratic counterpart of btmHokan_LOG over the same cell range, with reads past
    ''' UBound(waterFlux, 2) treated as 9999 and zeros kept. At least three valid cells are needed
    ''' to fit; with two or fewer, btmHokan_const runs.
    ''' </summary>
    Public Sub btmHokan_Quad(ByVal kkk As Long)
        Dim n As Integer

        Dim vEnsX() As Single
        Dim VmyDepth() As Single
        Dim actualCount As Integer

        Dim bttmHLIMITCount As Integer '利用する底面補完流速活用データ数

        Dim highCell As Integer

        Dim LowCell_SidelobeCut As Integer
        Dim LowCell2_SidelobeCut As Integer

        Dim bt_chk1 As Single
        Dim bt_chk2 As Single
        Dim bt1 As Single
        Dim bt2 As Single

        Dim alpha As Single
        Dim beta As Single
        Dim mu As Single

        Dim MaxCount As Integer

        Dim CheckBottom As Integer
        CheckBottom = waterFlux.GetLength(1)
        Dim startval As Integer

        ' n is still 0 at this point, so "all" sets startval to -1 here.
        If cfgDischarge.Combo_NumBottomHokan.Text = "all" Then

            startval = n - 1
        Else
            startval = cfgDischarge.Combo_NumBottomHokan.Text
        End If

        bt_chk1 = bt_Ave(kkk - 1)

        If kkk = disDataNum + 1 Then
            bt_chk2 = bt_Ave(kkk - 1)
        Else
            bt_chk2 = bt_Ave(kkk)
        End If

        If bt_chk1 = 9999 And bt_chk2 <> 9999 Then
            bt_chk1 = bt_chk2
        End If

        If bt_chk1 <> 9999 And bt_chk2 = 9999 Then
            bt_chk2 = bt_chk1
        End If

        If bt_chk1 = 9999 And bt_chk2 = 9999 Then
            Exit Sub
        End If

        If bt_chk1 > bt_chk2 Then
            bt1 = bt_chk1
            bt2 = bt_chk2
        Else
            bt1 = bt_chk2
            bt2 = bt_chk1
        End If

        ' Unlike btmHokan_LOG, a zero bottom depth does not exit; the cells are found with bt1 =
        ' bt2 = 0.
        If bt1 = 0 Then
            bt1 = 0
            bt2 = 0
        Else
            bt1 = bt1 / 100
            bt2 = bt2 / 100
        End If

        '底面での変化に対して、１フレーム内でどこのADPセルが該当するのかを確認する

        highCell = Math.Ceiling((bt1 - myCellDepth(1, 1)) / myCellSize)
        MaxCount = UBound(myCellDepth)

        LowCell_SidelobeCut = Math.Ceiling(((bt1 * (1 - SidelobeCutval / 100)) - myCellDepth(1, 1)) / myCellSize)
        LowCell2_SidelobeCut = Math.Ceiling(((bt2 * (1 - SidelobeCutval / 100)) - myCellDepth(1, 1)) / myCellSize)

        Dim highCell_kari As Integer
        Dim highCell2_kari As Integer
        highCell_kari = Math.Ceiling((bt1 - myCellDepth(1, 1)) / myCellSize)
        Dim startval_1 As Integer
        Dim max_1 As Integer

        max_1 = UBound(myCellDepth)

        For i_1 As Integer = 1 To max_1

            If bt1 >= myCellDepth(i_1, 1) And bt1 <= myCellDepth(i_1, 2) Then
                highCell_kari = i_1
                Exit For
            Else
                highCell_kari = max_1
            End If

        Next i_1


        If cfgDischarge.Combo_NumBottomHokan.Text = "all" Then

            startval_1 = highCell_kari
        Else
            startval_1 = cfgDischarge.Combo_NumBottomHokan.Text
        End If

        If bt1 >= myCellDepth(UBound(myCellDepth), 1) Then
            highCell_kari = UBound(myCellDepth)
        End If

        If bt1 >= myCellDepth(1, 2) Then
            highCell2_kari = UBound(myCellDepth2)
        End If

        If CheckBottom < highCell_kari Then
            highCell_kari = CheckBottom - 1
            highCell2_kari = CheckBottom - 1

        End If

        If LowCell2_SidelobeCut < startval_1 Then
            startval_1 = LowCell2_SidelobeCut
        End If

        ' Indices at or beyond the last index of waterFlux's second dimension count as 9999, so a
        ' cut cell past the array is read as missing.
        For i_2 As Integer = LowCell2_SidelobeCut - startval_1 To LowCell2_SidelobeCut
            Dim celldata_1 As Single

            If UBound(waterFlux, 2) > i_2 Then
                celldata_1 = waterFlux(kkk - 1, i_2)
            Else
                celldata_1 = 9999
            End If

            If celldata_1 <> 9999 Then
                n = n + 1
                bttmHLIMITCount = bttmHLIMITCount + 1

                ReDim Preserve vEnsX(bttmHLIMITCount)
                vEnsX(bttmHLIMITCount) = waterFlux(kkk - 1, i_2)
                ReDim Preserve VmyDepth(bttmHLIMITCount)
                VmyDepth(bttmHLIMITCount) = (myCellDepth(i_2, 1) + myCellDepth(i_2, 2)) / 2
            End If
        Next i_2

        ' When fewer valid cells were found than requested, startval becomes n - 1.
        If n < startval Then
            startval = n - 1
        End If

        If n >= 3 Then

            Dim dataCount As Integer
            dataCount = 0

            Dim alfaDepth As Single

            Dim surfDepth As Single
            surfDepth = myCellDepth(highCell_kari, 2)
            ' "all" passes (1 - aki_a) times surfDepth as the fit's depth parameter; a fixed cell
            ' count passes surfDepth itself.
            If cfgDischarge.Combo_NumBottomHokan.Text = "all" Then
                alfaDepth = (1 - aki_a) * surfDepth
            Else
                alfaDepth = surfDepth
            End If
            ' Second pass rebuilds the arrays with distances above surfDepth, the bottom edge of
            ' the bed cell, so dataCount equals n before any extra point is added.
            For i_2 As Integer = LowCell2_SidelobeCut - startval_1 To LowCell2_SidelobeCut               '底面－表層まで
                If UBound(waterFlux, 2) > i_2 AndAlso waterFlux(kkk - 1, i_2) <> 9999 Then
                    actualCount = actualCount + 1
                    ReDim Preserve vEnsX(actualCount)
                    vEnsX(actualCount) = waterFlux(kkk - 1, i_2)

                    ReDim Preserve VmyDepth(actualCount)
                    VmyDepth(actualCount) = surfDepth - (myCellDepth(i_2, 2) + myCellDepth(i_2, 1)) / 2
                    dataCount = dataCount + 1
                End If

            Next i_2

            Dim xx As Single
            ' Quad0 appends a (distance 0, velocity 0) point and MovingBed the projected bed
            ' velocity at distance 0; Quad adds nothing.
            If Btype = "Quad0" Then
                ReDim Preserve vEnsX(actualCount + 1)
                vEnsX(actualCount + 1) = 0
                ReDim Preserve VmyDepth(actualCount + 1)
                VmyDepth(actualCount + 1) = 0
                dataCount = dataCount + 1
            ElseIf Btype = "MovingBed" Then
                ReDim Preserve vEnsX(actualCount + 1)
                xx = Fnc_BedVelSeibun(kkk)
                vEnsX(actualCount + 1) = xx
                ReDim Preserve VmyDepth(actualCount + 1)
                VmyDepth(actualCount + 1) = 0
                dataCount = dataCount + 1
            End If

            If Btype = "Quad0" Then
                leastSquaresQuad_Genten(dataCount, VmyDepth, vEnsX, alfaDepth, alpha, beta, mu)
            ElseIf Btype = "Quad" Then
                leastSquaresQuad_Alfa(dataCount, VmyDepth, vEnsX, alfaDepth, alpha, beta, mu)
            ElseIf Btype = "MovingBed" Then
                leastSquaresQuad_Alfa(dataCount, VmyDepth, vEnsX, alfaDepth, alpha, beta, mu)
            End If

            ' Same fill range as btmHokan_LOG, with distances floored at 0.01; only slots still at
            ' 9999 are written and tagged "Quad_bottom".
            For jj As Integer = LowCell2_SidelobeCut + addCEll - 1 To highCell_kari + addCEll      '配列に格納　数値による処理
                Dim newxx As Single
                Dim tempval As Single

                newxx = surfDepth - (myCellDepth2(jj, 2) + myCellDepth2(jj, 1)) / 2
                If newxx < 0.01 Then
                    newxx = 0.01
                End If

                tempval = (alpha * newxx ^ 2 + beta * newxx + mu)
                If NegativeValueCut = True And tempval < 0 Then
                    tempval = 0
                End If

                If waterFlux2(kkk + addLeftEns - 1, jj, 1) = 9999 Then
                    waterFlux2(kkk + addLeftEns - 1, jj, 1) = Format(tempval, "0.00")
                    waterFlux2(kkk + addLeftEns - 1, jj, 0) = "Quad_bottom"
                End If
            Next jj


        ElseIf n <= 2 Then
            Call btmHokan_const(kkk)
        ElseIf n = 3 Then
            Call btmHokan_Linear(kkk)
        End If
    End Sub


    ''' <summary>
    ''' Straight-line least-squares fit built from running sums, returning the slope, the intercept
    ''' and the absolute correlation. Arrays are read from index 1.
    ''' </summary>
    Public Sub leastSquaresLinear(ByVal DataNum As Long, ByVal plot_DepthX() As Single,
                              ByVal plot_dataY() As Single, ByRef slope As Single, ByRef intercept As Single,
                              ByRef myCorreration As Single)
        Dim Sx As Double
        Dim Sy As Double
        Dim Sxx As Double
        Dim Syy As Double
        Dim Sxy As Double

        Dim Vx As Double
        Dim Vy As Double
        Dim myCov As Double
        Dim kkk As Integer
        Dim myTemp As Double
        Dim mySxy As Double

        Dim ActualCount As Integer
        ActualCount = 0

        If _MainForm.CheckBox_TextModeSelect.Checked = True Then
            ' Text mode ignores DataNum, skips zero y values and stops after the first three used
            ' points; the other mode reads the first DataNum entries, skipping 9999.
            For kkk = 1 To UBound(plot_dataY)
                If plot_dataY(kkk) <> 0 Then
                    Sx += plot_DepthX(kkk)
                    Sy += plot_dataY(kkk)
                    Sxx += (plot_DepthX(kkk)) ^ 2
                    Syy += (plot_dataY(kkk)) ^ 2
                    Sxy += plot_DepthX(kkk) * plot_dataY(kkk)
                    ActualCount = ActualCount + 1
                End If

                If ActualCount >= 3 Then
                    Exit For
                End If
            Next kkk
        Else

            For idx As Long = 1 To DataNum
                If plot_dataY(idx) <> 9999 Then
                    Sx += plot_DepthX(idx)
                    Sy += plot_dataY(idx)
                    Sxx += (plot_DepthX(idx)) ^ 2
                    Syy += (plot_dataY(idx)) ^ 2
                    Sxy += plot_DepthX(idx) * plot_dataY(idx)
                    ActualCount = ActualCount + 1
                End If
            Next idx
        End If

        Vx = Sx
        Vy = Sy
        myTemp = Sxx
        myCov = Syy
        mySxy = Sxy

        ' For example, the points (1,2), (2,4), (3,6) give Sx=6, Sy=12, Sxx=14, Sxy=28. With
        ' three points used, slope = (28-24)/(14-12) = 2 and intercept = (12-2*6)/3 = 0.
        slope = (mySxy - Vx * Vy / ActualCount) / (myTemp - Vx * Vx / ActualCount)
        intercept = (Vy - slope * Vx) / ActualCount

        ' When no point qualifies, every sum and ActualCount are 0, the divisions give 0/0 = NaN,
        ' and slope and intercept both become 0.
        If Double.IsNaN(slope) = True Then
            slope = 0
        End If

        If Double.IsNaN(intercept) = True Then
            intercept = 0
        End If

        Dim Vxx As Single
        Dim Vyy As Single
        Dim Vxy As Single

        Vxx = myTemp - Vx * Vx / ActualCount
        Vyy = myCov - Vy * Vy / ActualCount
        Vxy = mySxy - Vx * Vy / ActualCount

        ' For (1,2), (2,4), (3,6): Vxx = 14 − 12 = 2, Vyy = 56 − 48 = 8 and Vxy = 28 − 24 = 4, so
        ' the result is 4 / (√2 · √8) = 1.
        myCorreration = Math.Abs(Vxy / (Math.Sqrt(Vxx) * Math.Sqrt(Vyy)))

    End Sub

End Module
