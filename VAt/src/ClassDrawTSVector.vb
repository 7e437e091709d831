Option Explicit On
Imports System.Drawing.Drawing2D

Public Class ClassDrawTSVector

    Private Shared _conterNorthPicture As Image = Nothing '等値線(北流)描画領域を保持するフィールド
    ''' <summary>
    ''' Font used for the legend scale labels and the unit text in 凡例描画_断面Vec; it is created once
    ''' with the class and reused on every redraw.
    ''' </summary>
    Private Shared _normalFont As New Font("MS Gothic", 8, FontStyle.Regular, GraphicsUnit.Point)
    Private Shared _legendFont As New Font("MS Gothic", 10, FontStyle.Regular, GraphicsUnit.Point)

    ''' <summary>
    ''' Track distance range shown on the distance axis; CalcPitchSize_断面Vec_BT and the end of
    ''' 枠描画_断面Vector_TS set the two ends, and _totalTracking = _maxTracking - _minTracking sets both
    ''' _drawWidthUnitM and the distance labels.
    ''' </summary>
    Shared _maxTracking As Double = 0 '最大追尾長
    Shared _minTracking As Double = 0 '最小追尾長
    Shared _totalTracking As Double = 0 '総追尾長

    ''' <summary>
    ''' Pixels per unit of cumulative track distance; it is 0 when the displayed distance range is
    ''' zero, and the distance-based subs multiply distances by it to get x offsets.
    ''' </summary>
    Shared _drawWidthUnitM As Double = 0
    ''' <summary>
    ''' Pixels per second on the time axis, set by CalcPitchSize_断面Vec_TS as the axis width divided
    ''' by the axis span in seconds.
    ''' </summary>
    Shared _drawWidthUnitS As Double = 0
    Shared _drawWbyS_Xjiku As Double = 0
    ''' <summary>
    ''' Tick pitch parsed from the active time-scale combo box; the Monthly, Daily and Minutely
    ''' cases reset 0 (a failed parse) to 1.
    ''' </summary>
    Shared gridPitch_TS As Double = 1
    ''' <summary>
    ''' Pixels per unit of depth, from the plot height divided by the range of the deepest displayed
    ''' layer; every depth-to-y conversion in the class multiplies by it.
    ''' </summary>
    Shared _drawHeightUnitM As Double = 0

    ''' <summary>
    ''' The initializer runs once when the shared fields are set up; both Create methods overwrite
    ''' it from finalData.NumberCell before CalcPitchSize scans the layers, so the initial value is
    ''' not relied on.
    ''' </summary>
    Shared layerCount As Integer = If(finalData IsNot Nothing, finalData.NumberCell, 0) 'セル数
    Shared XjikuLong As Single '横軸の長さ
    ''' <summary>
    ''' Time-axis ends: the Xjiku pair is the rounded axis span that x positions are measured from,
    ''' while the Data pair holds the clock times of the first and last drawn ensembles.
    ''' </summary>
    Shared _endDrawXjikuTime As Date '書く横軸終了時間
    Shared _startDrawXjikuTime As Date '書く横軸開始時間
    Shared _endDrawDataTime As Date 'データの終了時間
    Shared _startDrawDataTime As Date 'データの開始時間
    Shared _totalDrawTime As TimeSpan '時間全体
    ''' <summary>
    ''' Time-axis mode chosen from the radio buttons in CalcPitchSize_断面Vec_TS; the literals
    ''' "Monthly", "Dayly", "Minutely" and "Evenly" must match the Select Case labels there and in
    ''' 枠描画_断面Vector_TS, and if no radio button is checked the previous mode stays.
    ''' </summary>
    Shared Tscale As String = ""

    Private Shared _gridPicture As Image = Nothing '格子描画領域を保持するフィールド
    Private Shared _trackLinePicture As Image = Nothing '航跡描画領域を保持するフィールド
    Private Shared _vectorLinePicture As Image = Nothing 'ベクトル描画領域を保持するフィールド

    '格子に描画する移流ベクトル一覧の計算に必要なデータの一覧(全部適応情報)
    Private Shared _magData(,) As Single = Nothing
    ''' <summary>
    ''' The velocity arrays are indexed (ensemble, layer), with the ensemble 0-based and the layer
    ''' used 1-based by the drawing loops; they are replaced on each Create call.
    ''' </summary>
    Private Shared _vecData(,) As Single = Nothing
    Shared _velE(,) As Single = Nothing
    Shared _velN(,) As Single = Nothing
    ''' <summary>
    ''' Corners of the plot rectangle, fixed by CalcVectorMainLocation from the bitmap size; every
    ''' x/y conversion and clamp in the class is relative to these points.
    ''' </summary>
    Shared _tsVecLeftTop, _tsVecLeftBottom, _tsVecRightTop, _tsVecRightBottom As Point

    ''' <summary>
    ''' Per-ensemble bed depth from GetBedDepth; the line and mask subs and the depth cut in the
    ''' vector subs divide it by 100, but a value of exactly 9999 is used unscaled.
    ''' </summary>
    Private Shared _btAve() As Single = Nothing '平均化された断面ボトムトラック

    ''' <summary>
    ''' Per-ensemble through time in seconds; Draw断面Vec_TS lengthens it by one element so that index
    ''' j + 1 is valid for the last ensemble.
    ''' </summary>
    Private Shared _progTimeSec() As Single = Nothing '船速計算時の各表層のスルー時間(s)
    Private Shared _adcpClock() As DateTime = Nothing '時間一覧
    '計測水深(平均化された)
    Private Shared _cellDepth(,) As Single = Nothing
    ''' <summary>
    ''' Layer count limit for display: the first layer whose lower depth exceeds the display
    ''' maximum, or all layers; start and end layers above it are pulled back to it in every drawing
    ''' sub.
    ''' </summary>
    Shared sou As Integer 'ソニックレイヤは誰だ

    '各セルの上下限深度一覧
    Private Shared _cellRange() As Single = Nothing

    ''' <summary>
    ''' When True the distance axis runs right to left; only CreateVector_BT sets it, from the
    ''' 2nd-flow flip checkbox, and only the distance-based subs read it.
    ''' </summary>
    Private Shared Xflip As Boolean = False

    ''' <summary>
    ''' Ratio _drawHeightUnitM / _drawWidthUnitM set by the frame subs; Draw subs multiply the
    ''' vertical velocity by it for VectorDataType 3 so that its screen length matches the
    ''' horizontal distance scale.
    ''' </summary>
    Private Shared AspectRatio As Single = 1

    ''' <summary>
    ''' Time-axis entry point; the bitmap takes its size from the picture box client area, it is
    ''' shown in the picture box and also returned.
    ''' </summary>
    Public Shared Function CreateVector_TS(width As Integer, height As Integer) As Image
        ' Refresh the layer count before CalcPitchSize_断面Vec_TS scans layers 1..layerCount in
        ' _cellDepth.
        layerCount = finalData.NumberCell
        Dim vecfigure As New Bitmap(DrawTSVector.PictureBox_TSVec.ClientSize.Width, DrawTSVector.PictureBox_TSVec.ClientSize.Height)
        Dim typeIndex As Integer = 0
        '移流ベクトル一覧へ描画する全データを取得する
        Using draw As Graphics = Graphics.FromImage(vecfigure)
            draw.Clear(Color.White)
            typeIndex = 0
            ' The snapshot must happen before CalcVectorMainLocation and the pitch calculation,
            ' since those read _cellDepth, _cellRange and _adcpClock from the shared fields.
            _magData = ClassGetData.GetVelocity()
            _vecData = ClassGetData.GetVectorData(TsVectorFormInfo.VectorColorDataType)
            _velE = ClassGetData.GetVelocityE
            _velN = ClassGetData.GetVelocityN
            _btAve = GetBedDepth()
            _progTimeSec = ClassGetData.GetProgTimeSec()
            _adcpClock = ClassGetData.GetADCPClock()
            _cellDepth = ClassGetData.GetCellDepth()
            _cellRange = finalData.CellRange
            ' Emptied so the list holds only the cells recorded by this draw.
            TSVectorLocationInfoLists.Clear()
            ' Corners come first: the pitch calculation divides by the distances between them.
            CalcVectorMainLocation(vecfigure.Size)
            '航跡上ベクトルのピッチサイズおよびX軸表示間隔計算処理を呼び出す
            CalcPitchSize_断面Vec_TS()
            ' With one ensemble or none the result is a plain white bitmap.
            If TotalEnsNum > 1 Then
                枠描画_断面Vector_TS(draw)
                ' With bottom-track data the masks follow _btAve from the top edge; without it the
                ' _UP variants build a surface line from the pressure record above the bottom
                ' edge.
                If HasBottomTrackData Then
                    If TsVectorFormInfo.DisplaySidelobe = True Then サイドローブ描画_断面Vec_TS(draw)
                    If TsVectorFormInfo.DisplayBottomLine = True Then ボトムライン描画_断面Vec_TS(draw)
                Else
                    If TsVectorFormInfo.DisplaySidelobe = True Then サイドローブ描画_断面Vec_TS_UP(draw)
                    ' This branch reads the form checkbox directly, while the bottom-track branch
                    ' reads TsVectorFormInfo.DisplayBottomLine.
                    If DrawTSVector.CheckBox_DisplayBottomLine.Checked = True Then 水面描画_断面Vec_TS_UP(draw)

                End If
                ' Vectors are drawn after the masks so the white or coloured fills never cover
                ' arrows; cells past the cut are skipped inside the sub instead.
                Draw断面Vec_TS(draw, typeIndex)
                凡例描画_断面Vec(draw)
            End If
        End Using
        ' The same Bitmap instance is placed in the picture box and returned to the caller.
        DrawTSVector.PictureBox_TSVec.Image = vecfigure
        Return vecfigure
    End Function

    ''' <summary>
    ''' The bed depth (cm) of each ensemble: BT_Ave, except for pressure-sensor text files, which
    ''' keep their depth in Pressure (mm) and leave BT_Ave at 0.
    ''' </summary>
    Private Shared Function GetBedDepth() As Single()
        ' Example: a pressure record of 12345 gives 1234.5 in the returned array, the same unit as
        ' BT_Ave per the summary above.
        If _MainForm.CheckBox_TextModeSelect.Checked AndAlso SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
            Return ClassGetData.GetPressure().Select(Function(p) p / 10).ToArray()
        End If
        Return ClassGetData.GetBtAve()
    End Function

    ''' <summary>
    ''' Distance-axis entry point; it follows the same steps as CreateVector_TS but scales x by
    ''' cumulative track distance instead of time.
    ''' </summary>
    Public Shared Function CreateVector_BT(width As Integer, height As Integer) As Image
        layerCount = finalData.NumberCell
        Dim vecfigure As New Bitmap(DrawTSVector.PictureBox_TSVec.ClientSize.Width, DrawTSVector.PictureBox_TSVec.ClientSize.Height)
        Dim typeIndex As Integer = 0
        '移流ベクトル一覧へ描画する全データを取得する
        Using draw As Graphics = Graphics.FromImage(vecfigure)
            draw.Clear(Color.White)
            typeIndex = 0
            _magData = ClassGetData.GetVelocity()
            _vecData = ClassGetData.GetVectorData(TsVectorFormInfo.VectorColorDataType)
            _velE = ClassGetData.GetVelocityE
            _velN = ClassGetData.GetVelocityN
            _btAve = GetBedDepth()
            _progTimeSec = ClassGetData.GetProgTimeSec()
            _adcpClock = ClassGetData.GetADCPClock()
            _cellDepth = ClassGetData.GetCellDepth()
            _cellRange = finalData.CellRange
            TSVectorLocationInfoLists.Clear()
            CalcVectorMainLocation(vecfigure.Size)
            '航跡上ベクトルのピッチサイズおよびX軸表示間隔計算処理を呼び出す
            CalcPitchSize_断面Vec_BT()
            If TotalEnsNum > 1 Then
                ' Read here, before any drawing, because the frame, side-lobe, bottom-line and
                ' vector subs all mirror their x positions on it.
                Xflip = DrawTSVector.CheckBox_2ndFlowFlip.Checked
                枠描画_断面Vector_BT(draw)

                If TsVectorFormInfo.DisplaySidelobe = True Then サイドローブ描画_断面Vec_BT(draw)
                If TsVectorFormInfo.DisplayBottomLine = True Then ボトムライン描画_断面Vec_BT(draw)
                If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                    Draw断面Vec_BT(draw, typeIndex)
                Else
                    Draw断面Vec_BT(draw, typeIndex)
                End If
                凡例描画_断面Vec(draw)
            End If
        End Using

        DrawTSVector.PictureBox_TSVec.Image = vecfigure
        Return vecfigure

    End Function

    ''' <summary>
    ''' Computes one vector per selected cell and ensemble in the chosen range, places its tail at
    ''' the cell's distance and depth, scales and rotates it, draws it unless a depth cut excludes
    ''' it, and records a location entry for each visited cell.
    ''' </summary>
    Private Shared Sub Draw断面Vec_BT(ByRef gra As Graphics, typeIndex As Integer)
        Dim cellWidth As Single
        Dim cellHeight As Single
        ' The ensemble count sizes the per-cell buffers; the loops below only touch the selected
        ' range.
        Dim ens As Integer = TotalEnsNum '総アンサンブル数を取得する
        Dim layerCount As Integer = finalData.NumberCell 'レイヤーカウントを取得する
        Dim ensSelected(7) As Integer

        Dim j, lay As Long
        Dim s, t As Single
        Dim VectorInfo As VectorLocationInfoClass = Nothing
        Dim layerCutCount As Integer = ConterInfo.WaterCutLayerCount
        Dim ColorInfo As ColorInfo = Nothing
        Dim firstEns As Integer = 0
        Dim lastEns As Integer = 0
        Dim drawArrow As Boolean = TsVectorFormInfo.IsUseVectorArrow

        '移流ベクトルの長さよう
        Dim objtx(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objMag(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objem(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objst(,) As Double = New Double(layerCount, ens - 1) {}
        Dim priLayer, nextLayer, layerPitch As Integer

        '計測水深
        Dim vecData() As Single = ClassGetData.GetPressure()
        ' Offset added to the pressure depth in the depth cut.
        Dim Xjiku0 As Single = CSng(MainFormInfo.SettingsOffsetfromBottom)
        Dim rotatedY As Single = 0
        Dim rotatedX As Single = 0
        ' Cumulative track distance per ensemble from the selected tracking source; the ensemble's
        ' x position comes from its difference to the first drawn ensemble.
        Dim sigmaBtDistance() As Single = GetSigmaDistance()
        '■表示レイヤー数取得
        priLayer = TsVectorFormInfo.StartLayer
        '--スタートと最後のレイヤーを選択
        nextLayer = TsVectorFormInfo.EndLayer
        layerPitch = TsVectorFormInfo.LayerPitch
        ' Clamp the layer range to sou: a start beyond sou restarts from layer 0 and an end at or
        ' beyond sou becomes sou - 1; for example sou = 20 and EndLayer = 30 make the loop run up
        ' to layer 20.
        If sou < priLayer Then
            priLayer = 0
        End If
        If sou <= nextLayer Then
            nextLayer = sou - 1
        End If

        Dim velocityOffsetIndex As Integer = 0
        ' Colour type 3 reads _vecData one column lower, at lay - 1, while the other arrays keep
        ' using lay.
        If TsVectorFormInfo.VectorColorDataType = 3 Then velocityOffsetIndex = 1
        '描画開始・終了エンサンを設定
        Dim selStartEns As Integer = DrawStartEns
        Dim selEndEns As Integer = DrawEndEns
        ' The selected ensembles may be given in either order; e.g. DrawStartEns = 50 and
        ' DrawEndEns = 10 draw ensembles 10 to 50, and both ends are then capped at TotalEnsNum.
        If selEndEns < selStartEns Then
            firstEns = selEndEns
            lastEns = selStartEns
        Else
            firstEns = selStartEns
            lastEns = selEndEns
        End If
        If TotalEnsNum < firstEns Then firstEns = TotalEnsNum
        If TotalEnsNum < lastEns Then lastEns = TotalEnsNum

        ' j is the 0-based ensemble index, so ensemble number n is j = n - 1, and lay is the
        ' 1-based layer stepped by LayerPitch.
        For j = firstEns - 1 To lastEns - 1
            For lay = priLayer + 1 To nextLayer + 1 Step layerPitch
                ' CellSelected is 0-based, hence lay - 1; deselected cells get neither a vector
                ' nor a location record.
                If finalData.CellSelected(lay - 1) = 0 Then Continue For
                ' Case 0 draws the horizontal East/North vector coloured by _vecData; case 1 the
                ' vertical velocity straight up or down; case 2 the streamwise velocity, also
                ' drawn vertically; case 3 the secondary flow across and the vertical flow up,
                ' e.g. 3 and 4 give magnitude 5.
                Select Case TsVectorFormInfo.VectorDataType
                    Case 0
                        objtx(lay, j) = _vecData(j, lay - velocityOffsetIndex)
                        objMag(lay, j) = _magData(j, lay)
                        objem(lay, j) = _velE(j, lay)
                        objst(lay, j) = _velN(j, lay)

                    Case 1
                        objtx(lay, j) = ClassGetData.GetVelocityVertical()(j, lay)
                        objMag(lay, j) = ClassGetData.GetVelocityVertical()(j, lay)
                        objem(lay, j) = 0
                        objst(lay, j) = objtx(lay, j)
                    Case 2
                        ' With the flux radio button on, case 2 takes its colour value from
                        ' _vecData while the length still comes from the streamwise velocity.
                        If DrawTSVector.RadioButton_VectorAbtFlux.Checked = True Then
                            objtx(lay, j) = _vecData(j, lay - velocityOffsetIndex)
                        Else
                            objtx(lay, j) = ClassGetData.GetVelocitySW()(j, lay)
                        End If
                        objMag(lay, j) = ClassGetData.GetVelocitySW()(j, lay)
                        objem(lay, j) = 0
                        objst(lay, j) = objMag(lay, j)
                    Case 3
                        objtx(lay, j) = ClassGetData.GetVelocitySW2nd()(j, lay)
                        objMag(lay, j) = Math.Sqrt((ClassGetData.GetVelocitySW2nd()(j, lay) ^ 2) + (ClassGetData.GetVelocityVertical()(j, lay) ^ 2))

                        ' Negating the horizontal component keeps the arrows consistent with the
                        ' axis mirrored by Xflip from the same checkbox.
                        If DrawTSVector.CheckBox_2ndFlowFlip.Checked = True Then
                            objem(lay, j) = -objtx(lay, j)

                        Else
                            objem(lay, j) = objtx(lay, j)

                        End If
                        ' The vertical component is stretched by AspectRatio from the frame sub,
                        ' so equal velocities give equal screen angles on the distance and depth
                        ' scales.
                        objst(lay, j) = ClassGetData.GetVelocityVertical()(j, lay) * AspectRatio
                End Select


                '航跡上移流ベクトル描画色をセット
                ColorInfo = myFnc.GetColorInfoNormal(objtx(lay, j), TsVectorFormInfo.VectorLineColorInfo)
                Dim araBrush = New SolidBrush(Color.FromArgb(255, ColorInfo.R, ColorInfo.G, ColorInfo.B))
                araBrush.Dispose()

                ' x is the distance from the first drawn ensemble times pixels per distance unit;
                ' e.g. Σ(first) = 100, Σ(j) = 150 and 2 px per unit put the tail 100 px right of
                ' the left edge, or 100 px left of the right edge when flipped.
                If Xflip = True Then
                    ' The width is the gap to the next ensemble; the last ensemble has no next one
                    ' and keeps the width computed for the ensemble before it.
                    If j <> lastEns - 1 Then
                        cellWidth = (sigmaBtDistance(j + 1) - sigmaBtDistance(j)) * _drawWidthUnitM
                    End If
                    s = _tsVecRightTop.X - ((sigmaBtDistance(j) - sigmaBtDistance(firstEns - 1)) * _drawWidthUnitM)

                Else
                    If j <> lastEns - 1 Then
                        cellWidth = (sigmaBtDistance(j + 1) - sigmaBtDistance(j)) * _drawWidthUnitM
                    End If
                    s = ((sigmaBtDistance(j) - sigmaBtDistance(firstEns - 1)) * _drawWidthUnitM) + _tsVecLeftTop.X

                End If
                ' LookingFirst = 1 measures depth down from the top edge; otherwise the range is
                ' measured up from the bottom edge.
                If finalData.LookingFirst = 1 Then
                    t = (_cellRange(lay) * _drawHeightUnitM) + _tsVecLeftTop.Y
                Else
                    t = (_tsVecLeftBottom.Y - (_cellRange(lay) * _drawHeightUnitM)) - cellHeight
                End If

                '航跡上に最低流速文字を描画する
                Dim gx, gy, x, y As Single
                Dim vecWidth As Integer = TsVectorFormInfo.VectorLineColorInfo.LineWidth

                gx = s
                gy = t

                ' A cell is drawn only when the colour value, the y component and the magnitude
                ' are all below 9999; the others still get a location record below.
                If objtx(lay, j) < 9999 And objst(lay, j) < 9999 And objMag(lay, j) < 9999 Then


                    Dim vectorPen As New Pen(Color.FromArgb(255, ColorInfo.R, ColorInfo.G, ColorInfo.B), vecWidth)

                    If drawArrow = True Then
                        ' The arrow head width and length both take VectorArrowWidth; without the
                        ' option the vector is a plain line.
                        vectorPen.CustomEndCap = New AdjustableArrowCap(CSng(TsVectorFormInfo.VectorArrowWidth), CSng(TsVectorFormInfo.VectorArrowWidth), False)
                    End If
                    ' A value equal to the full colour span gets 25 × VectorLineLevel pixels; e.g.
                    ' level 2 gives 50 px, a span of -60..60 gives 120 and 50 / 120 ≈ 0.417 px per
                    ' unit, so 30 becomes 12.5 px, the same 25 × level as the legend bar.
                    Dim scaleF As Single = 25 * TsVectorFormInfo.VectorLineLevel
                    Dim scaleM As Single
                    If Not DrawTSVector.RadioButton_VectorAbtFlux.Checked Then
                        scaleM = TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).Scale - TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).Scale
                    Else
                        ' CType throws on text that is not a number, so the flux scale box must
                        ' hold a numeric value when the flux option is on.
                        scaleM = CType(DrawTSVector.TextBox_ColorScale7_VecCopy.Text, Single)
                    End If
                    ' A zero span (all colour stops equal, or a zero in the text box) falls back
                    ' to 1 so the division below stays finite.
                    If scaleM = 0 Then
                        scaleM = 1
                    End If
                    Dim correctedScale As Single = scaleF / scaleM

                    ' Type 1 has no horizontal part, so it is drawn unrotated; all other types are
                    ' rotated by VectorRotate through myFnc.
                    If TsVectorFormInfo.VectorDataType = 1 Then
                        rotatedX = objem(lay, j)
                        rotatedY = objst(lay, j)

                    Else
                        rotatedX = myFnc.CalcRotateMatrixFromX(objem(lay, j), objst(lay, j), TsVectorFormInfo.VectorRotate)
                        rotatedY = myFnc.CalcRotateMatrixFromY(objem(lay, j), objst(lay, j), TsVectorFormInfo.VectorRotate)

                    End If

                    Dim myx As Single = rotatedX * correctedScale
                    ' Screen y grows downward, so the y component is negated to draw positive
                    ' upward values pointing up.
                    Dim myy As Single = -1 * rotatedY * correctedScale

                    x = gx + myx
                    y = gy + myy

                    ' Depth cut for LookingFirst = 1: with bottom fill and no side-lobe cut, cells
                    ' shallower than _btAve / 100 are drawn (850 gives 8.5, so a cell range of 9.0
                    ' is skipped); with the side-lobe cut the limit shrinks by valSideLobeCut
                    ' percent; otherwise every cell is drawn.
                    If finalData.LookingFirst = 1 Then
                        If TsVectorFormInfo.DisplayBottomDraw AndAlso Not (TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut) Then

                            Dim btDrawLine As Single
                            ' A bed depth of 9999 sets a limit of 9999, which only excludes cells
                            ' whose range reaches that value.
                            If _btAve(j) <> 9999 Then
                                btDrawLine = _btAve(j) / 100
                            Else
                                btDrawLine = 9999
                            End If
                            If _cellRange(lay) < btDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        ElseIf TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut Then
                            Dim sideLowCutDrawLine As Single
                            If _btAve(j) <> 9999 Then
                                ' Example: _btAve = 850 and a 6 % side-lobe cut give 850 × 0.94 /
                                ' 100 = 7.99 as the deepest drawn cell range.
                                sideLowCutDrawLine = _btAve(j) * (1.0 - (cfg2.valSideLobeCut / 100.0)) / 100.0
                            Else
                                ' The 9999 case is kept unscaled, matching the bottom-fill branch
                                ' above.
                                sideLowCutDrawLine = _btAve(j)
                            End If
                            If _cellRange(lay) < sideLowCutDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        Else
                            gra.DrawLine(vectorPen, gx, gy, x, y)
                        End If
                    Else
                        ' Other orientations use the pressure record instead: the limit is the
                        ' offset plus pressure / 1000, e.g. 0.5 + 4200 / 1000 = 4.7.
                        If TsVectorFormInfo.DisplayBottomDraw AndAlso Not (TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut) Then

                            Dim btDrawLine As Single = Xjiku0 + (1 * vecData(j) / 1000)
                            If _cellRange(lay) < btDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        ElseIf TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut Then
                            ' This cut uses MainFormInfo.DataCutValue and shrinks only the
                            ' pressure part: with offset 0.5, pressure 4200 and a 6 % cut the
                            ' limit is 0.5 + 4.2 × 0.94 = 4.448.
                            Dim sideLowCut As Single = CSng(1 - (MainFormInfo.DataCutValue / 100))
                            Dim sideLowCutDrawLine As Single = Xjiku0 + (1 * vecData(j) / 1000) * sideLowCut
                            If _cellRange(lay) < sideLowCutDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        Else
                            gra.DrawLine(vectorPen, gx, gy, x, y)
                        End If
                    End If
                    vectorPen.Dispose()

                End If
                ' A record is added for every selected cell, including ones skipped by the 9999
                ' test or the depth cut; WaterDepth here is _cellRange(lay), while the time
                ' version stores _cellDepth(lay, 1).
                VectorInfo = New VectorLocationInfoClass()
                VectorInfo.X = CInt(s)
                VectorInfo.Y = CInt(t)
                VectorInfo.Width = CInt(cellWidth)
                VectorInfo.Height = CInt(cellHeight)
                VectorInfo.EnsNo = CInt(j + 1)
                VectorInfo.Timeseries = _adcpClock(j)
                VectorInfo.WaterDepth = _cellRange(lay)
                VectorInfo.Value = objtx(lay, j)
                TSVectorLocationInfoLists.Add(VectorInfo)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Time-axis counterpart of Draw断面Vec_BT: x comes from seconds since _startDrawXjikuTime and
    ''' the width from the through time, and only VectorDataType 0 is rotated.
    ''' </summary>
    Private Shared Sub Draw断面Vec_TS(ByRef gra As Graphics, typeIndex As Integer)
        Dim cellHeight As Single
        Dim ens As Integer = TotalEnsNum '総アンサンブル数を取得する
        Dim layerCount As Integer = finalData.NumberCell 'レイヤーカウントを取得する
        Dim ensSelected(7) As Integer

        Dim j, lay As Long
        Dim s, t, cellWidth As Single
        Dim VectorInfo As VectorLocationInfoClass = Nothing
        Dim layerCutCount As Integer = ConterInfo.WaterCutLayerCount
        Dim ColorInfo As ColorInfo = Nothing
        Dim firstEns As Integer = 0
        Dim lastEns As Integer = 0
        Dim drawArrow As Boolean = TsVectorFormInfo.IsUseVectorArrow

        '移流ベクトルの長さよう
        Dim objtx(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objMag(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objem(,) As Double = New Double(layerCount, ens - 1) {}
        Dim objst(,) As Double = New Double(layerCount, ens - 1) {}

        ' ReDim Preserve makes a copy one element longer, so the read of _progTimeSec(j + 1) for
        ' the last ensemble stays in range; CreateVector_TS reassigns the field from ClassGetData
        ' before each call.
        ReDim Preserve _progTimeSec(UBound(_progTimeSec) + 1)

        ' The new last element repeats the previous one, so the last ensemble gets the same width
        ' as the one before it.
        _progTimeSec(UBound(_progTimeSec)) = _progTimeSec(UBound(_progTimeSec) - 1)

        Dim priLayer, nextLayer, layerPitch As Integer
        '計測水深
        Dim vecData() As Single = ClassGetData.GetPressure()
        Dim Xjiku0 As Single = CSng(MainFormInfo.SettingsOffsetfromBottom)
        Dim rotatedY As Single = 0
        Dim rotatedX As Single = 0

        '■表示レイヤー数取得
        priLayer = TsVectorFormInfo.StartLayer

        '--スタートと最後のレイヤーを選択
        nextLayer = TsVectorFormInfo.EndLayer
        layerPitch = TsVectorFormInfo.LayerPitch
        If sou < priLayer Then
            priLayer = 0
        End If
        If sou <= nextLayer Then
            nextLayer = sou - 1
        End If

        Dim velocityOffsetIndex As Integer = 0
        ' As in the distance version, colour type 3 reads _vecData at lay - 1.
        If TsVectorFormInfo.VectorColorDataType = 3 Then velocityOffsetIndex = 1
        '描画開始・終了エンサンを設定
        Dim selStartEns As Integer = DrawStartEns
        Dim selEndEns As Integer = DrawEndEns
        If selEndEns < selStartEns Then
            firstEns = selEndEns
            lastEns = selStartEns
        Else
            firstEns = selStartEns
            lastEns = selEndEns
        End If
        If TotalEnsNum < firstEns Then firstEns = TotalEnsNum
        If TotalEnsNum < lastEns Then lastEns = TotalEnsNum
        For j = firstEns - 1 To lastEns - 1
            For lay = priLayer + 1 To nextLayer + 1 Step layerPitch
                If finalData.CellSelected(lay - 1) = 0 Then Continue For
                Select Case TsVectorFormInfo.VectorDataType
                    Case 0
                        objtx(lay, j) = _vecData(j, lay - velocityOffsetIndex)
                        objMag(lay, j) = _magData(j, lay)
                        objem(lay, j) = _velE(j, lay)
                        objst(lay, j) = _velN(j, lay)

                    Case 1
                        objtx(lay, j) = ClassGetData.GetVelocityVertical()(j, lay)
                        objMag(lay, j) = ClassGetData.GetVelocityVertical()(j, lay)
                        objem(lay, j) = 0
                        objst(lay, j) = objtx(lay, j)
                    Case 2
                        objtx(lay, j) = ClassGetData.GetVelocitySW()(j, lay)
                        objMag(lay, j) = ClassGetData.GetVelocitySW()(j, lay)
                        objem(lay, j) = 0
                        objst(lay, j) = objtx(lay, j)
                    Case 3
                        objtx(lay, j) = ClassGetData.GetVelocitySW2nd()(j, lay)
                        objMag(lay, j) = Math.Sqrt((ClassGetData.GetVelocitySW2nd()(j, lay) ^ 2) + (ClassGetData.GetVelocityVertical()(j, lay) ^ 2))
                        If DrawTSVector.CheckBox_2ndFlowFlip.Checked = True Then
                            objem(lay, j) = -objtx(lay, j)
                        Else
                            objem(lay, j) = objtx(lay, j)
                        End If
                        objst(lay, j) = ClassGetData.GetVelocityVertical()(j, lay) * AspectRatio
                End Select


                '航跡上移流ベクトル描画色をセット
                ColorInfo = myFnc.GetColorInfoNormal(objtx(lay, j), TsVectorFormInfo.VectorLineColorInfo)
                Dim araBrush = New SolidBrush(Color.FromArgb(255, ColorInfo.R, ColorInfo.G, ColorInfo.B))
                araBrush.Dispose()
                ' Elapsed milliseconds converted to seconds and scaled: an ensemble 90 s after the
                ' axis start at 2 px/s sits 180 px right of the left edge.
                s = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
                ' Width is the through time of the next element times pixels per second.
                cellWidth = _progTimeSec(j + 1) * _drawWidthUnitS

                ' The placement direction follows cfg2.SensorDirection_Down here, while the depth
                ' cut below still branches on finalData.LookingFirst.
                If cfg2.SensorDirection_Down Then
                    t = (_cellRange(lay) * _drawHeightUnitM) + _tsVecLeftTop.Y
                Else
                    t = (_tsVecLeftBottom.Y - (_cellRange(lay) * _drawHeightUnitM)) - cellHeight
                End If

                '航跡上に最低流速文字を描画する
                Dim gx, gy, x, y As Single
                Dim vecWidth As Integer = TsVectorFormInfo.VectorLineColorInfo.LineWidth

                gx = s
                gy = t

                If objtx(lay, j) < 9999 And objst(lay, j) < 9999 And objMag(lay, j) < 9999 Then


                    Dim vectorPen As New Pen(Color.FromArgb(255, ColorInfo.R, ColorInfo.G, ColorInfo.B), vecWidth)

                    If drawArrow = True Then
                        vectorPen.CustomEndCap = New AdjustableArrowCap(CSng(TsVectorFormInfo.VectorArrowWidth), CSng(TsVectorFormInfo.VectorArrowWidth), False)
                    End If
                    Dim scaleF As Single = 25 * TsVectorFormInfo.VectorLineLevel
                    Dim scaleM As Single
                    If Not DrawTSVector.RadioButton_VectorAbtFlux.Checked Then
                        scaleM = TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).Scale - TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).Scale
                    Else
                        scaleM = CType(DrawTSVector.TextBox_ColorScale7_VecCopy.Text, Single)
                    End If
                    If scaleM = 0 Then
                        scaleM = 1
                    End If
                    Dim correctedScale As Single = scaleF / scaleM

                    ' Only the East/North case is rotated by VectorRotate; the vertical,
                    ' streamwise and secondary-flow cases are drawn as they are.
                    If TsVectorFormInfo.VectorDataType = 0 Then
                        rotatedX = myFnc.CalcRotateMatrixFromX(objem(lay, j), objst(lay, j), TsVectorFormInfo.VectorRotate)
                        rotatedY = myFnc.CalcRotateMatrixFromY(objem(lay, j), objst(lay, j), TsVectorFormInfo.VectorRotate)
                    Else
                        rotatedX = objem(lay, j)
                        rotatedY = objst(lay, j)

                    End If

                    Dim myx As Single = rotatedX * correctedScale
                    Dim myy As Single = -1 * rotatedY * correctedScale

                    x = gx + myx
                    y = gy + myy

                    If finalData.LookingFirst = 1 Then
                        If TsVectorFormInfo.DisplayBottomDraw AndAlso Not (TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut) Then

                            Dim btDrawLine As Single
                            If _btAve(j) <> 9999 Then
                                btDrawLine = _btAve(j) / 100
                            Else
                                btDrawLine = 9999
                            End If
                            If _cellRange(lay) < btDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        ElseIf TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut Then
                            Dim sideLowCutDrawLine As Single
                            If _btAve(j) <> 9999 Then
                                sideLowCutDrawLine = _btAve(j) * (1.0 - (cfg2.valSideLobeCut / 100.0)) / 100.0
                            Else
                                sideLowCutDrawLine = _btAve(j)
                            End If
                            If _cellRange(lay) < sideLowCutDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        Else
                            gra.DrawLine(vectorPen, gx, gy, x, y)
                        End If
                    Else
                        If TsVectorFormInfo.DisplayBottomDraw AndAlso Not (TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut) Then

                            Dim btDrawLine As Single = Xjiku0 + (1 * vecData(j) / 1000)
                            If _cellRange(lay) < btDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        ElseIf TsVectorFormInfo.DisplaySidelobe AndAlso TsVectorFormInfo.SideCut Then
                            Dim sideLowCut As Single = CSng(1 - (MainFormInfo.DataCutValue / 100))
                            Dim sideLowCutDrawLine As Single = Xjiku0 + (1 * vecData(j) / 1000) * sideLowCut
                            If _cellRange(lay) < sideLowCutDrawLine Then
                                gra.DrawLine(vectorPen, gx, gy, x, y)
                            End If
                        Else
                            gra.DrawLine(vectorPen, gx, gy, x, y)
                        End If
                    End If
                    vectorPen.Dispose()

                End If
                VectorInfo = New VectorLocationInfoClass()
                VectorInfo.X = CInt(s)
                VectorInfo.Y = CInt(t)
                VectorInfo.Width = CInt(cellWidth)
                VectorInfo.Height = CInt(cellHeight)
                VectorInfo.EnsNo = CInt(j + 1)
                VectorInfo.Timeseries = _adcpClock(j)
                ' WaterDepth is the upper depth of the layer from _cellDepth, unlike the range
                ' value stored by the distance version.
                VectorInfo.WaterDepth = _cellDepth(lay, 1)
                VectorInfo.Value = objtx(lay, j)
                TSVectorLocationInfoLists.Add(VectorInfo)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Margins are fixed offsets from the bitmap edges: e.g. 800 × 600 with an X-scale font size of
    ''' 10 and a Y-title font size of 12 gives a plot from (87, 40) to (745, 550).
    ''' </summary>
    Private Shared Sub CalcVectorMainLocation(imageSize As Size)
        ' The top margin grows with the X-scale label font because the axis labels are drawn above
        ' the top edge.
        Dim y1 As Integer = ConterInfo.XScaleLabelFontSize + 30
        Dim y2 As Integer = imageSize.Height - 50
        Dim X1 As Integer = ConterInfo.YTitleLabelFontSize + 75
        Dim x2 As Integer = imageSize.Width - 55


        Dim y = y1
        _tsVecLeftTop = New Point(X1, y)
        _tsVecLeftBottom = New Point(X1, y2)
        _tsVecRightTop = New Point(x2, y)
        _tsVecRightBottom = New Point(x2, y2)

    End Sub

    ''' <summary>
    ''' ■航跡上ベクトルのピッチサイズおよびX軸表示間隔計算処理
    ''' </summary>
    Private Shared Sub CalcPitchSize_断面Vec_BT()

        ' Depth limit used when the automatic depth option is off; only sou depends on it below.
        Dim drawAreaMaxDepth As Single = ConterInfo.DisplayMaxDepth
        Dim j As Integer
        Dim drawStartLayer As Integer = TsVectorFormInfo.StartLayer
        Dim drawEndLayer As Integer = TsVectorFormInfo.EndLayer
        Dim layerPitch As Integer = TsVectorFormInfo.LayerPitch + 1
        Dim startEns As Integer
        Dim endEns As Integer
        Dim sigmaBtDistance() As Single
        ' With automatic depth, sou becomes the first layer whose lower depth exceeds the computed
        ' maximum; e.g. lower depths 0.5, 1.0, …, 3.5 and a maximum of 3.2 give sou = 7; if none
        ' exceeds it, sou stays layerCount.
        If TsVectorFormInfo.CanAutoCalcMaxDepth = True Then
            drawAreaMaxDepth = myFnc.GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
            sou = layerCount
            For j = 1 To layerCount
                ' Column 2 of _cellDepth is compared, so a layer that only partly crosses the
                ' limit already stops the scan.
                If _cellDepth(j, 2) > drawAreaMaxDepth Then
                    sou = j
                    Exit For
                End If
            Next
        Else
            sou = layerCount
        End If

        ' Same clamp as the drawing subs, so the depth scale below matches the deepest layer that
        ' gets drawn.
        If sou < drawStartLayer Then drawStartLayer = 0
        If sou < drawEndLayer Then drawEndLayer = sou - 1
        ' The deepest displayed range, rounded to two decimals through Format and CDbl, fills the
        ' whole plot height; e.g. 510 px over 10.00 gives 51 px per unit.
        _drawHeightUnitM = (_tsVecLeftBottom.Y - _tsVecLeftTop.Y) / CDbl(Format(_cellRange(drawEndLayer + 1), "0.00"))

        '航跡上ベクトルのX軸に表示する開始・終了距離を求める
        startEns = DrawStartEns
        endEns = DrawEndEns
        ' When averaged distance data are in use the ensemble ends are clamped to the GGA ensemble
        ' count, and an end equal to TotalEnsNum is moved to that count.
        If MainFormInfo.Combo AndAlso Not AverageData Is Nothing AndAlso cfg2.selectAve AndAlso cfg2.AveDistance Then
            Dim gGATotalEnsNum As Integer = AverageData.GGATotalEnsNum 'GGA貫部アンサンブル数を取得する
            If startEns = TotalEnsNum Then startEns = gGATotalEnsNum
            If endEns = TotalEnsNum Then endEns = gGATotalEnsNum
            If gGATotalEnsNum < startEns Then startEns = gGATotalEnsNum
            If gGATotalEnsNum < endEns Then endEns = gGATotalEnsNum
        End If

        sigmaBtDistance = GetSigmaDistance()

        ' Reversed direction measures from the track end: with a total of 1000, Σ(start) = 200 and
        ' Σ(end) = 700 the range becomes 300..800; without it, 200..700; both give 500.
        If _mainForm.CheckBox_LRReverse.Checked Then
            Dim max As Integer = sigmaBtDistance.GetLength(0) - 1
            _maxTracking = sigmaBtDistance(max) - sigmaBtDistance(startEns - 1)
            _minTracking = sigmaBtDistance(max) - sigmaBtDistance(endEns - 1)

        Else
            _maxTracking = sigmaBtDistance(endEns - 1)
            _minTracking = sigmaBtDistance(startEns - 1)
        End If

        _totalTracking = _maxTracking - _minTracking

        ' A zero range gives 0 px per unit, so every distance-based x collapses onto the left or
        ' right edge instead of dividing by zero.
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
        Else
            _drawWidthUnitM = (_tsVecRightTop.X - _tsVecLeftTop.X) / _totalTracking
        End If

    End Sub
    ''' <summary>
    ''' ■航跡上ベクトルのピッチサイズおよびX軸表示間隔計算処理
    ''' </summary>
    Private Shared Sub CalcPitchSize_断面Vec_TS()
        ' Nothing is recalculated when the flag is False; the previous time scale and depth scale
        ' stay in the shared fields.
        If _mdlClicAction.fragTSvector = True Then

            Dim drawAreaMaxDepth As Single = ConterInfo.DisplayMaxDepth
            Dim j As Integer
            Dim drawStartLayer As Integer = TsVectorFormInfo.StartLayer
            Dim drawEndLayer As Integer = TsVectorFormInfo.EndLayer
            Dim layerPitch As Integer = TsVectorFormInfo.LayerPitch + 1
            If TsVectorFormInfo.CanAutoCalcMaxDepth = True Then
                drawAreaMaxDepth = myFnc.GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
                sou = layerCount
                For j = 1 To layerCount
                    If _cellDepth(j, 2) > drawAreaMaxDepth Then
                        sou = j
                        Exit For
                    End If
                Next
            Else
                sou = layerCount
            End If

            If sou < drawStartLayer Then drawStartLayer = 0
            If sou < drawEndLayer Then drawEndLayer = sou - 1
            ' Several checked radio buttons cannot occur together in one group, but the checks run
            ' in order and the last match wins.
            If DrawTSVector.RadioButton_ConterX_Jikan_Monthly_TS.Checked = True Then
                Tscale = "Monthly"
            End If
            If DrawTSVector.RadioButton_ConterX_Jikan_Daily_TS.Checked = True Then
                Tscale = "Dayly"
            End If

            If DrawTSVector.RadioButton_ConterX_Jikan_InMinutes_TS.Checked = True Then
                Tscale = "Minutely"
            End If
            If DrawTSVector.RadioButton_ConterX_Jikan_Spaced_TS.Checked = True Then
                Tscale = "Evenly"
            End If

            ' Same depth scale as the distance version: plot height over the rounded range of the
            ' deepest displayed layer.
            _drawHeightUnitM = (_tsVecLeftBottom.Y - _tsVecLeftTop.Y) / CDbl(Format(_cellRange(drawEndLayer + 1), "0.00"))
            ' Axis length in pixels, divided below by the axis span in seconds.
            XjikuLong = _tsVecRightTop.X - _tsVecLeftTop.X

            ' Monthly and daily axes run from midnight of the first data day to midnight after the
            ' last one; e.g. data from 10:00 on day 1 to 15:00 on day 3 give 3 days = 259200 s, so
            ' 700 px means about 0.0027 px/s.
            Select Case Tscale
                Case "Monthly"
                    _endDrawDataTime = _adcpClock(DrawEndEns - 1)
                    _startDrawDataTime = _adcpClock(DrawStartEns - 1)
                    _startDrawXjikuTime = _startDrawDataTime.Date
                    _endDrawXjikuTime = _endDrawDataTime.Date
                    ' Adding one day makes the last data day fully visible instead of ending the
                    ' axis at its midnight.
                    _totalDrawTime = DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime

                    Dim drawTime As Double = _totalDrawTime.TotalMilliseconds / 1000

                    ' TryParse writes 0 on failure, which the next line turns into 1.
                    Single.TryParse(DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Text, gridPitch_TS)

                    If gridPitch_TS = 0 Then gridPitch_TS = 1

                    _drawWidthUnitS = XjikuLong / drawTime
                    _startDrawXjikuTime = _startDrawXjikuTime

                Case "Dayly"
                    _endDrawDataTime = _adcpClock(DrawEndEns - 1)
                    _startDrawDataTime = _adcpClock(DrawStartEns - 1)
                    _startDrawXjikuTime = _startDrawDataTime.Date
                    _endDrawXjikuTime = _endDrawDataTime.Date
                    _totalDrawTime = DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime

                    Dim drawTime As Double = _totalDrawTime.TotalMilliseconds / 1000

                    Single.TryParse(DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text, gridPitch_TS)

                    If gridPitch_TS = 0 Then gridPitch_TS = 1

                    _drawWidthUnitS = XjikuLong / drawTime
                    _startDrawXjikuTime = _startDrawXjikuTime

                Case "Minutely"

                    Single.TryParse(DrawTSVector.Combo_CoX_Jikan_Min_TS.Text, gridPitch_TS)
                    If gridPitch_TS = 0 Then gridPitch_TS = 1
                    _endDrawDataTime = _adcpClock(DrawEndEns - 1)
                    _startDrawDataTime = _adcpClock(DrawStartEns - 1)
                    ' The start minute is floored to the pitch: pitch 10 and a start at 12:07 give
                    ' an axis start of 12:00.
                    Dim myMin1 As Single = Math.Floor(_startDrawDataTime.Minute / gridPitch_TS) * gridPitch_TS
                    ' The end minute, including seconds, is rounded up: 12:43:30 gives 43.5 / 10 →
                    ' 5 → 50, so the axis ends at 12:50 and spans 50 min = 3000 s.
                    Dim myMin2 As Single = Math.Ceiling((_endDrawDataTime.Minute + (_endDrawDataTime.Second / 60)) / gridPitch_TS) * gridPitch_TS
                    _startDrawXjikuTime = New DateTime(_startDrawDataTime.Year, _startDrawDataTime.Month, _startDrawDataTime.Day, _startDrawDataTime.Hour, CInt(myMin1), 0, 0)

                    ' A rounded value of 60 cannot go in a DateTime minute, so the axis ends at
                    ' the start of the next hour instead.
                    If myMin2 = 60 Then
                        _endDrawXjikuTime = New DateTime(_endDrawDataTime.Year, _endDrawDataTime.Month, _endDrawDataTime.Day, _endDrawDataTime.Hour, 0, 0, 0)
                        Dim t2 As TimeSpan = New TimeSpan(0, 1, 0, 0)
                        _endDrawXjikuTime += t2
                    Else
                        _endDrawXjikuTime = New DateTime(_endDrawDataTime.Year, _endDrawDataTime.Month, _endDrawDataTime.Day, _endDrawDataTime.Hour, CInt(myMin2), 0, 0)
                    End If

                    _totalDrawTime = _endDrawXjikuTime - _startDrawXjikuTime

                    Dim drawTime As Double = _totalDrawTime.TotalMilliseconds / 1000

                    _drawWidthUnitS = XjikuLong / drawTime
                    _startDrawXjikuTime = _startDrawXjikuTime
                Case "Evenly"
                    _endDrawDataTime = _adcpClock(DrawEndEns - 1)
                    _startDrawDataTime = _adcpClock(DrawStartEns - 1)
                    ' Evenly spaced mode uses the exact data span with no rounding, so the first
                    ' ensemble sits on the left edge and the last on the right edge.
                    _totalDrawTime = _endDrawDataTime - _startDrawDataTime
                    Dim drawTime As Double = _totalDrawTime.TotalMilliseconds / 1000
                    Single.TryParse(DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text, gridPitch_TS)
                    _drawWidthUnitS = XjikuLong / drawTime
                    ' The axis start is the first data time itself, which Draw断面Vec_TS and the
                    ' masks measure x from.
                    _startDrawXjikuTime = _startDrawDataTime
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Draws the side-lobe cut line of the bottom along the track as one segment per pair of
    ''' neighbouring ensembles and, when SideCut is on, paints white over the area beyond it with a
    ''' closed polygon built from the same points.
    ''' </summary>
    Private Shared Sub サイドローブ描画_断面Vec_BT(ByRef conterGraphic As Graphics)

        Dim drawCount As Integer = Math.Abs(DrawEndEns - DrawStartEns)
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim _drawAreaRange As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.SidelobeLineDownColor.R
        Dim g As Integer = ConterInfo.SidelobeLineDownColor.G
        Dim b As Integer = ConterInfo.SidelobeLineDownColor.B
        Dim width As Integer = CInt(ConterInfo.SidelobeLineDownWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        Dim sigmaBtDistance() As Single = Nothing

        ' The distance array is chosen from the same tracking-source radio buttons as
        ' GetSigmaDistance, but always through ClassGetData rather than AverageData.
        If _mainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaGGADistance
        ElseIf _mainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaInGGADistance()
        ElseIf _mainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaBTDistance()
        ElseIf _mainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaVTGDistance
        End If

        ' Point slots: 0 for the first ensemble, 1..c+1 for segment starts and c+2..c+5 for the
        ' closing corners; the largest c is drawCount - 1, so c + 5 lands on the upper bound
        ' drawCount + 4.
        Dim btAve1(drawCount + 4) As Point
        Dim StearsPath As New GraphicsPath()
        Dim c As Integer = 0
        Dim startEns As Integer = 0
        Dim endEns As Integer = 0
        ' Ensemble order is swapped as in the vector subs, and c is counted from the earlier
        ' of the two.
        If DrawEndEns < DrawStartEns Then
            startEns = DrawEndEns
            endEns = DrawStartEns
        Else
            startEns = DrawStartEns
            endEns = DrawEndEns
        End If

        ' Each pass handles the segment from ensemble j to j + 1, so the last ensemble appears
        ' only as an end point; the loop runs over the range reordered just above.
        For j As Long = startEns - 1 To endEns - 2
            'sigmaBtDistanceをチェック
            c = j - startEns + 1

            If _btAve(j) <> 9999 Then
                ' Depth after the cut times pixels per unit: _btAve = 1000 and a 6 % cut give 1000
                ' × 0.94 / 100 = 9.4, i.e. 479.4 px at 51 px per unit.
                _drawAreaRange = CSng(_btAve(j) * (1.0 - (cfg2.valSideLobeCut / 100.0))) / 100.0F * _drawHeightUnitM

            Else
                ' The 9999 value is scaled without /100, which puts the point well outside the
                ' plot; the clamps below pull it to the plot edge.
                _drawAreaRange = _btAve(j) * _drawHeightUnitM
            End If
            'ボトムトラック地点
            If _btAve(j + 1) <> 9999 Then
                y2 = CSng(_btAve(j + 1) * (1.0 - (cfg2.valSideLobeCut / 100.0))) / 100.0F * _drawHeightUnitM

            Else
                y2 = _btAve(j + 1) * _drawHeightUnitM
            End If

            ' Same mirrored x rule as the vector sub, so the line and the vectors share one
            ' distance scale.
            If Xflip = True Then
                x1 = _tsVecRightTop.X - ((sigmaBtDistance(j) - (sigmaBtDistance(startEns - 1))) * _drawWidthUnitM)
                x2 = _tsVecRightTop.X - ((sigmaBtDistance(j + 1) - (sigmaBtDistance(startEns - 1))) * _drawWidthUnitM)
            Else
                x1 = ((sigmaBtDistance(j) - (sigmaBtDistance(startEns - 1))) * _drawWidthUnitM) + _tsVecLeftTop.X
                x2 = ((sigmaBtDistance(j + 1) - (sigmaBtDistance(startEns - 1))) * _drawWidthUnitM) + _tsVecLeftTop.X
            End If


            sx1 = x1
            sy1 = _drawAreaRange + _tsVecLeftTop.Y
            sx2 = x2
            sy2 = y2 + _tsVecLeftTop.Y

            ' LookingFirst = 2 measures up from the bottom edge and clamps at the top edge; any
            ' other value measures down from the top and clamps at the bottom.
            If finalData.LookingFirst = 2 Then
                sy1 = _tsVecLeftBottom.Y - _drawAreaRange
                sy2 = _tsVecLeftBottom.Y - y2

                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If

                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If

            Else
                sy1 = _drawAreaRange + _tsVecLeftTop.Y
                sy2 = y2 + _tsVecLeftTop.Y

                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
            End If


            ' Coordinates are rounded to two decimals before being added as one segment of the
            ' path.
            StearsPath.AddLine(Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero)))
            '航跡図切り取るか否か
            If TsVectorFormInfo.SideCut = True Then
                'ボトムトラックより下側を削除
                If j = startEns - 1 Then
                    ' Point stores integers, so these Single coordinates are converted to whole
                    ' pixels here.
                    btAve1(0).X = x1
                    btAve1(0).Y = sy1
                End If

                '上部の点は追加
                btAve1(c + 1).X = sx1
                ' Each segment's start point becomes one vertex of the mask polygon, in ensemble
                ' order.
                btAve1(c + 1).Y = sy1

            End If
        Next
        ' The mask is white so the area beyond the cut looks like empty background.
        Dim gBackground As SolidBrush = New SolidBrush(Color.White)

        '航跡地点数分のポイントの作成完了
        '上側を白で塗りつぶし
        If TsVectorFormInfo.SideCut = True Then
            ' The polygon is closed by the last segment end, a corner on the far edge under it,
            ' the far-edge corner under the first x and a point back at the first x; upward data
            ' close along the top edge, downward data along the bottom edge.
            If finalData.LookingFirst = 2 Then
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightTop.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftTop.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            Else
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightBottom.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftBottom.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            End If

            ' The polygon uses every slot of btAve1, including slot 0 from the first ensemble.
            conterGraphic.FillPolygon(gBackground, btAve1)

        End If

        ' The line is stroked after the fill so the mask does not hide it.
        conterGraphic.DrawPath(areaPen, StearsPath)
        areaPen.Dispose()
        StearsPath.Dispose()
        gBackground.Dispose()


    End Sub
    ''' <summary>
    ''' Time-axis counterpart of サイドローブ描画_断面Vec_BT: the same cut depth, clamps and white mask, with
    ''' x taken from ensemble time.
    ''' </summary>
    Private Shared Sub サイドローブ描画_断面Vec_TS(ByRef conterGraphic As Graphics)

        Dim drawCount As Integer = Math.Abs(DrawEndEns - DrawStartEns)
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim _drawAreaRange As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.SidelobeLineDownColor.R
        Dim g As Integer = ConterInfo.SidelobeLineDownColor.G
        Dim b As Integer = ConterInfo.SidelobeLineDownColor.B
        Dim width As Integer = CInt(ConterInfo.SidelobeLineDownWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        Select Case True
            Case MainFormInfo.BT, MainFormInfo.Combo
                ClassGetData.GetSigmaBTDistance()
            Case MainFormInfo.GGA
                ClassGetData.GetSigmaGGADistance()
        End Select
        Dim btAve1(drawCount + 4) As Point
        Dim StearsPath As New GraphicsPath()
        Dim c As Integer = 0
        Dim startEns As Integer = 0
        Dim endEns As Integer = 0
        If DrawEndEns < DrawStartEns Then
            startEns = DrawEndEns
            endEns = DrawStartEns
        Else
            startEns = DrawStartEns
            endEns = DrawEndEns
        End If

        For j As Long = startEns - 1 To endEns - 2
            'sigmaBtDistanceをチェック
            c = j - startEns + 1

            If _btAve(j) <> 9999 Then
                _drawAreaRange = CSng(_btAve(j) * (1.0 - (cfg2.valSideLobeCut / 100.0))) / 100.0F * _drawHeightUnitM

            Else
                _drawAreaRange = _btAve(j) * _drawHeightUnitM
            End If
            'ボトムトラック地点
            If _btAve(j + 1) <> 9999 Then
                y2 = CSng(_btAve(j + 1) * (1.0 - (cfg2.valSideLobeCut / 100.0))) / 100.0F * _drawHeightUnitM

            Else
                y2 = _btAve(j + 1) * _drawHeightUnitM
            End If

            ' x1 uses the same time-to-pixel rule as Draw断面Vec_TS, so the line meets the vector
            ' tails.
            x1 = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
            ' The segment ends one through time after x1 instead of at the next ensemble's clock
            ' time.
            x2 = (_progTimeSec(j + 1) * _drawWidthUnitS) + x1
            sx1 = x1
            sy1 = _drawAreaRange + _tsVecLeftTop.Y
            sx2 = x2
            sy2 = y2 + _tsVecLeftTop.Y
            If finalData.LookingFirst = 2 Then
                sy1 = _tsVecLeftBottom.Y - _drawAreaRange
                sy2 = _tsVecLeftBottom.Y - y2

                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If

                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If

            Else
                sy1 = _drawAreaRange + _tsVecLeftTop.Y
                sy2 = y2 + _tsVecLeftTop.Y

                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
            End If


            StearsPath.AddLine(Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero)))
            '航跡図切り取るか否か
            If TsVectorFormInfo.SideCut = True Then
                'ボトムトラックより下側を削除
                If j = startEns - 1 Then
                    btAve1(0).X = x1
                    btAve1(0).Y = sy1
                End If

                '上部の点は追加
                btAve1(c + 1).X = sx1
                btAve1(c + 1).Y = sy1

            End If
        Next
        Dim gBackground As SolidBrush = New SolidBrush(Color.White)

        '航跡地点数分のポイントの作成完了
        '上側を白で塗りつぶし
        If TsVectorFormInfo.SideCut = True Then
            If finalData.LookingFirst = 2 Then
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightTop.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftTop.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            Else
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightBottom.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftBottom.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            End If

            conterGraphic.FillPolygon(gBackground, btAve1)

        End If

        conterGraphic.DrawPath(areaPen, StearsPath)
        areaPen.Dispose()
        StearsPath.Dispose()
        gBackground.Dispose()


    End Sub

    ''' <summary>
    ''' Draws the bed line along the track from _btAve without a side-lobe reduction and, when the
    ''' bottom fill is enabled, fills the area beyond it with BottomAreaColor.
    ''' </summary>
    Private Shared Sub ボトムライン描画_断面Vec_BT(ByRef gra As Graphics)

        Dim ensCount As Integer = DrawEndEns - DrawStartEns
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim _drawAreaRange As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.BottomLineColor.R
        Dim g As Integer = ConterInfo.BottomLineColor.G
        Dim b As Integer = ConterInfo.BottomLineColor.B
        Dim width As Integer = CInt(ConterInfo.BottomLineWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        ' Same tracking-source choice as the side-lobe sub, so the bed line lines up with the
        ' vectors.
        Dim sigmaBtDistance() As Single = Nothing

        If _mainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaGGADistance
        ElseIf _mainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaInGGADistance()
        ElseIf _mainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaBTDistance()
        ElseIf _mainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            sigmaBtDistance = ClassGetData.GetSigmaVTGDistance
        End If

        ' Sized from the unsorted ensemble difference, so the point layout matches the loop below,
        ' which also runs from DrawStartEns to DrawEndEns without swapping.
        Dim btAve1(ensCount + 4) As Point
        Dim StearsPath As New GraphicsPath()
        Dim layerPoint1(ensCount - 1, 1) As Point
        Dim c As Integer = 0
        ' c counts segments from 0, so btAve1(c + 1) holds the start of segment c.
        For j As Long = DrawStartEns - 1 To DrawEndEns - 2
            'sigmaBtDistanceをチェック
            c = j - DrawStartEns + 1
            ' Bed depth / 100 times pixels per unit, e.g. 850 → 8.5 → 433.5 px at 51 px per unit;
            ' 9999 is scaled unchanged and clamped below.
            If _btAve(j) <> 9999 Then
                _drawAreaRange = _btAve(j) / 100 * _drawHeightUnitM
            Else
                _drawAreaRange = _btAve(j) * _drawHeightUnitM
            End If
            'ボトムトラック地点
            If _btAve(j + 1) <> 9999 Then
                y2 = _btAve(j + 1) / 100 * _drawHeightUnitM
            Else
                y2 = _btAve(j + 1) * _drawHeightUnitM
            End If

            x1 = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
            x2 = (_progTimeSec(j + 1) * _drawWidthUnitS) + x1

            ' The distance-based x positions set here are the ones used for the path.
            If Xflip = True Then
                x1 = _tsVecRightTop.X - ((sigmaBtDistance(j) - (sigmaBtDistance(DrawStartEns - 1))) * _drawWidthUnitM)
                x2 = _tsVecRightTop.X - ((sigmaBtDistance(j + 1) - (sigmaBtDistance(DrawStartEns - 1))) * _drawWidthUnitM)
            Else
                x1 = ((sigmaBtDistance(j) - (sigmaBtDistance(DrawStartEns - 1))) * _drawWidthUnitM) + _tsVecLeftTop.X
                x2 = ((sigmaBtDistance(j + 1) - (sigmaBtDistance(DrawStartEns - 1))) * _drawWidthUnitM) + _tsVecLeftTop.X
            End If

            sx1 = x1
            sy1 = _drawAreaRange + _tsVecLeftTop.Y
            sx2 = x2
            sy2 = y2 + _tsVecLeftTop.Y
            ' Same orientation rule and clamping as the side-lobe subs.
            If finalData.LookingFirst = 2 Then
                sy1 = _tsVecLeftBottom.Y - _drawAreaRange
                sy2 = _tsVecLeftBottom.Y - y2

                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If

                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If

            Else
                sy1 = _drawAreaRange + _tsVecLeftTop.Y
                sy2 = y2 + _tsVecLeftTop.Y

                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
            End If


            StearsPath.AddLine(Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero)))

            'ボトムトラックより下側を削除
            If TsVectorFormInfo.DisplayBottomDraw = True Then

                If j = DrawStartEns - 1 Then
                    btAve1(0).X = x1
                    btAve1(0).Y = sy1
                End If

                '上部の点は追加
                btAve1(c + 1).X = sx1
                btAve1(c + 1).Y = sy1

            End If
        Next
        ' Points are collected when TsVectorFormInfo.DisplayBottomDraw is set, but the fill is
        ' decided by the form checkbox, so both must be on for a complete polygon.
        If DrawTSVector.CheckBox_DisplayBottomDraw.Checked Then

            Dim r2 As Integer = ConterInfo.BottomAreaColor.R
            Dim g2 As Integer = ConterInfo.BottomAreaColor.G
            Dim b2 As Integer = ConterInfo.BottomAreaColor.B
            ' Fill colour for the area beyond the bed, separate from the line colour used for the
            ' path.
            Dim gBackground As SolidBrush = New SolidBrush(Color.FromArgb(255, r2, g2, b2))

            '航跡地点数分のポイントの作成完了
            If finalData.LookingFirst = 2 Then
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightTop.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftTop.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            Else
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecRightBottom.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftBottom.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2
            End If

            ' The fill runs before the path is stroked so the bed line stays on top.
            gra.FillPolygon(gBackground, btAve1)
            gBackground.Dispose()
        End If
        gra.DrawPath(areaPen, StearsPath)
        areaPen.Dispose()
        StearsPath.Dispose()


    End Sub

    ''' <summary>
    ''' Time-axis counterpart of ボトムライン描画_断面Vec_BT: the same bed depth, clamps and fill, with x from
    ''' ensemble time.
    ''' </summary>
    Private Shared Sub ボトムライン描画_断面Vec_TS(ByRef gra As Graphics)

        Dim ensCount As Integer = DrawEndEns - DrawStartEns
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim _drawAreaRange As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.BottomLineColor.R
        Dim g As Integer = ConterInfo.BottomLineColor.G
        Dim b As Integer = ConterInfo.BottomLineColor.B
        Dim width As Integer = CInt(ConterInfo.BottomLineWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        Select Case True
            Case MainFormInfo.BT, MainFormInfo.Combo
                ClassGetData.GetSigmaBTDistance()
            Case MainFormInfo.GGA
                ClassGetData.GetSigmaGGADistance()
        End Select
        Dim btAve1(ensCount + 4) As Point
        Dim StearsPath As New GraphicsPath()
        Dim layerPoint1(ensCount - 1, 1) As Point
        Dim c As Integer = 0
        ' Ensemble order is taken as given here; the side-lobe subs reorder it first.
        For j As Long = DrawStartEns - 1 To DrawEndEns - 2
            'sigmaBtDistanceをチェック
            c = j - DrawStartEns + 1
            If _btAve(j) <> 9999 Then
                _drawAreaRange = _btAve(j) / 100 * _drawHeightUnitM
            Else
                _drawAreaRange = _btAve(j) * _drawHeightUnitM
            End If
            'ボトムトラック地点
            If _btAve(j + 1) <> 9999 Then
                y2 = _btAve(j + 1) / 100 * _drawHeightUnitM
            Else
                y2 = _btAve(j + 1) * _drawHeightUnitM
            End If

            ' x1 is the time offset from the axis start and x2 adds the through time of the next
            ' ensemble.
            x1 = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
            x2 = (_progTimeSec(j + 1) * _drawWidthUnitS) + x1
            sx1 = x1
            sy1 = _drawAreaRange + _tsVecLeftTop.Y
            sx2 = x2
            sy2 = y2 + _tsVecLeftTop.Y
            If finalData.LookingFirst = 2 Then
                sy1 = _tsVecLeftBottom.Y - _drawAreaRange
                sy2 = _tsVecLeftBottom.Y - y2

                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If

                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If

            Else
                sy1 = _drawAreaRange + _tsVecLeftTop.Y
                sy2 = y2 + _tsVecLeftTop.Y

                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
            End If


            StearsPath.AddLine(Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero)))

            'ボトムトラックより下側を削除
            If TsVectorFormInfo.DisplayBottomDraw = True Then

                If j = DrawStartEns - 1 Then
                    btAve1(0).X = x1
                    btAve1(0).Y = sy1
                End If

                '上部の点は追加
                btAve1(c + 1).X = sx1
                btAve1(c + 1).Y = sy1

            End If
        Next
        If DrawTSVector.CheckBox_DisplayBottomDraw.Checked Then

            Dim r2 As Integer = ConterInfo.BottomAreaColor.R
            Dim g2 As Integer = ConterInfo.BottomAreaColor.G
            Dim b2 As Integer = ConterInfo.BottomAreaColor.B
            Dim gBackground As SolidBrush = New SolidBrush(Color.FromArgb(255, r2, g2, b2))

            '航跡地点数分のポイントの作成完了
            If TsVectorFormInfo.DisplayBottomDraw Then
                If finalData.LookingFirst = 2 Then
                    btAve1(c + 2).X = x2
                    btAve1(c + 2).Y = sy2
                    btAve1(c + 3).X = btAve1(c + 2).X
                    btAve1(c + 3).Y = _tsVecRightTop.Y
                    btAve1(c + 4).X = btAve1(1).X
                    btAve1(c + 4).Y = _tsVecLeftTop.Y
                    btAve1(c + 5).X = btAve1(1).X
                    btAve1(c + 5).Y = sy2
                Else
                    btAve1(c + 2).X = x2
                    btAve1(c + 2).Y = sy2
                    btAve1(c + 3).X = btAve1(c + 2).X
                    btAve1(c + 3).Y = _tsVecRightBottom.Y
                    btAve1(c + 4).X = btAve1(1).X
                    btAve1(c + 4).Y = _tsVecLeftBottom.Y
                    btAve1(c + 5).X = btAve1(1).X
                    btAve1(c + 5).Y = sy2
                End If

                gra.FillPolygon(gBackground, btAve1)
            End If
            gBackground.Dispose()
        End If
        gra.DrawPath(areaPen, StearsPath)
        areaPen.Dispose()
        StearsPath.Dispose()


    End Sub


    ''' <summary>
    ''' Without bottom-track data, draws the water surface from the pressure record as a line
    ''' measured up from the bottom edge and, with the bottom fill option, fills the area above it
    ''' with AirMaskColor.
    ''' </summary>
    Private Shared Sub 水面描画_断面Vec_TS_UP(ByRef conterGraphic As Graphics)

        Dim drawCount As Integer = DrawEndEns - DrawStartEns
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.SurfaceLineColor.R
        Dim g As Integer = ConterInfo.SurfaceLineColor.G
        Dim b As Integer = ConterInfo.SurfaceLineColor.B
        Dim width As Integer = CInt(ConterInfo.SurfaceLineWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        Dim depth() As Single
        Dim GagingHeight As Single
        Dim _drawAreaBottomStartY As Single
        Select Case True
            Case MainFormInfo.BT, MainFormInfo.Combo
                ClassGetData.GetSigmaBTDistance()
            Case MainFormInfo.GGA
                ClassGetData.GetSigmaGGADistance()
        End Select
        ' Pressure per ensemble; when it is Nothing neither the line nor the fill is drawn.
        depth = ClassGetData.GetPressure()
        If Not IsNothing(depth) Then
            GagingHeight = CSng(MainFormInfo.SettingsOffsetfromBottom)
            Dim btAve1(drawCount + 4) As Point
            Dim layerPoint1(drawCount - 1, 1) As Point
            Dim StearsPath As New GraphicsPath()
            Dim mycount As Integer = 0
            ' Assigned but not read by the steps below.
            _drawAreaBottomStartY = CSng(_tsVecLeftBottom.Y - _tsVecLeftTop.Y)
            Dim StartXPoint As Single = 0

            ' One segment per pair of neighbouring ensembles; the ensemble order is not swapped
            ' here.
            For j As Long = DrawStartEns - 1 To DrawEndEns - 2

                'sigmaBtDistanceをチェック
                mycount = j - DrawStartEns + 1
                'ボトムトラック地点
                y1 = (GagingHeight + (1 * depth(j) / 1000)) * _drawHeightUnitM
                ' Height above the bottom is the offset plus pressure / 1000: offset 0.3 and
                ' pressure 5000 give 5.3, i.e. 270.3 px at 51 px per unit.
                y2 = (GagingHeight + (1 * depth(j + 1) / 1000)) * _drawHeightUnitM

                x1 = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
                x2 = (_progTimeSec(j + 1) * _drawWidthUnitS) + x1

                sx1 = x1
                ' Heights are measured up from the bottom edge, whatever the sensor orientation.
                sy1 = _tsVecLeftBottom.Y - y1
                sx2 = x2
                sy2 = _tsVecLeftBottom.Y - y2

                ' Both ends are clamped into the plot on both sides, so heights below 0 or above
                ' the top edge stay on the frame.
                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If
                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If
                sx1 = Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero))
                sy1 = Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero))
                sx2 = Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero))
                sy2 = Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero))
                ' A segment never starts left of where the previous one ended, so neighbouring
                ' segments do not overlap backwards when times and through times disagree.
                If sx1 < StartXPoint Then
                    sx1 = StartXPoint
                End If
                StearsPath.AddLine(sx1, sy1, sx2, sy2)
                If TsVectorFormInfo.DisplayBottomDraw = True Then
                    ' When the side-lobe cut mask is also active that sub paints its own mask, so
                    ' the surface points are not collected.
                    If TsVectorFormInfo.DisplaySidelobe = False OrElse TsVectorFormInfo.SideCut = False Then
                        'ボトムトラックより下側を削除
                        If j = DrawStartEns - 1 Then
                            btAve1(0).X = sx1
                            btAve1(0).Y = sy1
                        End If
                        '上部の点は追加
                        btAve1(mycount + 1).X = sx1
                        btAve1(mycount + 1).Y = sy1
                    End If
                End If
                StartXPoint = sx2
            Next
            ' The area above the surface takes AirMaskColor rather than the white used by the
            ' side-lobe masks.
            Dim r2 As Integer = ConterInfo.AirMaskColor.R
            Dim g2 As Integer = ConterInfo.AirMaskColor.G
            Dim b2 As Integer = ConterInfo.AirMaskColor.B
            Dim gBackground As SolidBrush = New SolidBrush(Color.FromArgb(255, r2, g2, b2))

            '航跡地点数分のポイントの作成完了
            '上側を塗りつぶし
            If TsVectorFormInfo.DisplayBottomDraw Then
                If TsVectorFormInfo.DisplaySidelobe = False OrElse TsVectorFormInfo.SideCut = False Then
                    ' The polygon closes across the top edge because the masked area is above the
                    ' surface line.
                    btAve1(mycount + 2).X = Convert.ToSingle(Math.Round(x2, 2, MidpointRounding.AwayFromZero))
                    btAve1(mycount + 2).Y = sy2
                    btAve1(mycount + 3).X = btAve1(mycount + 2).X
                    btAve1(mycount + 3).Y = _tsVecRightTop.Y
                    btAve1(mycount + 4).X = btAve1(1).X
                    btAve1(mycount + 4).Y = _tsVecLeftTop.Y
                    btAve1(mycount + 5).X = btAve1(1).X
                    btAve1(mycount + 5).Y = sy2
                    conterGraphic.FillPolygon(gBackground, btAve1)
                End If
            End If
            ' Stroked after the fill so the surface line stays visible.
            conterGraphic.DrawPath(areaPen, StearsPath)
            areaPen.Dispose()
            StearsPath.Dispose()
            gBackground.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Side-lobe line for data without bottom track: the pressure part of the surface height is
    ''' shrunk by valSideLobeCut percent and, with SideCut, the area above it is painted white.
    ''' </summary>
    Private Shared Sub サイドローブ描画_断面Vec_TS_UP(ByRef conterGraphic As Graphics)

        Dim drawCount As Integer = Math.Abs(DrawEndEns - DrawStartEns)
        Dim layerCount As Integer = finalData.NumberCell
        Dim sx1, sy1, sx2, sy2 As Single
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim r As Integer = ConterInfo.SidelobeLineDownColor.R
        Dim g As Integer = ConterInfo.SidelobeLineDownColor.G
        Dim b As Integer = ConterInfo.SidelobeLineDownColor.B
        Dim width As Integer = CInt(ConterInfo.SidelobeLineDownWidth)
        Dim areaPen As Pen = New Pen(Color.FromArgb(255, r, g, b), width)
        GetSigmaDistance()
        Dim btAve1(drawCount + 4) As Point
        Dim StearsPath As New GraphicsPath()
        Dim c As Integer = 0
        Dim GagingHeight As Single
        Dim _drawAreaBottomStartY As Single = 0
        Dim startEns As Integer = 0
        Dim endEns As Integer = 0
        If DrawEndEns < DrawStartEns Then
            startEns = DrawEndEns
            endEns = DrawStartEns
        Else
            startEns = DrawStartEns
            endEns = DrawEndEns
        End If
        ' Without a pressure record nothing is drawn.
        Dim depth() As Single = ClassGetData.GetPressure()
        If Not IsNothing(depth) Then
            GagingHeight = CSng(MainFormInfo.SettingsOffsetfromBottom)
            ' The loop runs over the reordered range, as in the other side-lobe subs.
            For j As Long = startEns - 1 To endEns - 2

                'sigmaBtDistanceをチェック
                c = j - startEns + 1
                'ボトムトラック地点
                y1 = (GagingHeight + (1 * depth(j) / 1000) * (1.0 - (cfg2.valSideLobeCut / 100.0))) * _drawHeightUnitM
                ' Only the pressure part is reduced: offset 0.3, pressure 5000 and a 6 % cut give
                ' 0.3 + 5 × 0.94 = 5.0.
                y2 = (GagingHeight + (1 * depth(j + 1) / 1000) * (1.0 - (cfg2.valSideLobeCut / 100.0))) * _drawHeightUnitM

                x1 = (((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000.0) * _drawWidthUnitS) + _tsVecLeftTop.X
                x2 = (_progTimeSec(j + 1) * _drawWidthUnitS) + x1
                sx1 = x1
                sy1 = _tsVecLeftBottom.Y - y1
                sx2 = x2
                sy2 = _tsVecLeftBottom.Y - y2
                If _tsVecLeftBottom.Y < sy1 Then
                    sy1 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftBottom.Y < sy2 Then
                    sy2 = _tsVecLeftBottom.Y
                End If
                If _tsVecLeftTop.Y > sy1 Then
                    sy1 = _tsVecLeftTop.Y
                End If
                If _tsVecLeftTop.Y > sy2 Then
                    sy2 = _tsVecLeftTop.Y
                End If
                ' _drawAreaBottomStartY starts at 0 and then holds the previous segment end, so
                ' each segment starts no further left than the last one ended.
                If sx1 < _drawAreaBottomStartY Then
                    sx1 = _drawAreaBottomStartY
                End If

                StearsPath.AddLine(Convert.ToSingle(Math.Round(sx1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sx2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(sy2, 2, MidpointRounding.AwayFromZero)))
                '航跡図切り取るか否か
                If TsVectorFormInfo.SideCut = True Then
                    'ボトムトラックより下側を削除
                    If j = startEns - 1 Then
                        btAve1(0).X = x1
                        btAve1(0).Y = sy1
                    End If

                    '上部の点は追加
                    btAve1(c + 1).X = sx1
                    btAve1(c + 1).Y = sy1

                End If
                '次の線の開始位置として終点を保持しておく
                _drawAreaBottomStartY = sx2
            Next
            Dim gBackground As SolidBrush = New SolidBrush(Color.White)

            '航跡地点数分のポイントの作成完了
            '上側を白で塗りつぶし
            If TsVectorFormInfo.SideCut = True Then
                ' The mask closes along the top edge, since the area above the cut line is the one
                ' hidden.
                btAve1(c + 2).X = x2
                btAve1(c + 2).Y = sy2
                btAve1(c + 3).X = btAve1(c + 2).X
                btAve1(c + 3).Y = _tsVecLeftTop.Y
                btAve1(c + 4).X = btAve1(1).X
                btAve1(c + 4).Y = _tsVecLeftTop.Y
                btAve1(c + 5).X = btAve1(1).X
                btAve1(c + 5).Y = sy2

                conterGraphic.FillPolygon(gBackground, btAve1)

            End If
            conterGraphic.DrawPath(areaPen, StearsPath)
            areaPen.Dispose()
            StearsPath.Dispose()
            gBackground.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Draws the frame, depth ticks, gridlines and labels, the rotated depth title, the distance
    ''' axis with its ticks and labels above the plot, the unit title, the selected-bin marker line
    ''' and finally AspectRatio.
    ''' </summary>
    Private Shared Sub 枠描画_断面Vector_BT(ByRef gra As Graphics)

        Dim ens As Integer = TotalEnsNum
        Dim layerCount As Integer = finalData.NumberCell
        Dim _drawAreaLeftStartX As Double
        Dim l As Double
        Dim x1, x2, y1, y2 As Single
        Dim DrawingDepthYCoodinate As Single


        '1.枠描画
        '上の枠
        Dim blueLinePen As New Pen(Color.FromArgb(255, 0, 0, 0), 1.0F)
        ' Only the top and bottom edges are drawn here; the depth axis is a separate line offset
        ' left by ConterMarginYJiku.
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X), CInt(_tsVecLeftTop.Y), CInt(_tsVecRightTop.X), CInt(_tsVecRightTop.Y))
        '下の枠
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftBottom.X), CInt(_tsVecLeftBottom.Y), CInt(_tsVecRightBottom.X), CInt(_tsVecRightBottom.Y))

        Dim IrohaText As String = String.Empty
        '枠描画終わり

        Dim width As Single
        Dim normalFont As New Font(ConterInfo.YScaleLabelFontName,
                                  CSng(ConterInfo.YScaleLabelFontSize),
                                  FontStyle.Regular,
                                  GraphicsUnit.Point)
        Dim TextPoint As Point
        Dim StartLayer As Integer = TsVectorFormInfo.StartLayer
        Dim EndLayer As Integer = TsVectorFormInfo.EndLayer
        Dim pitchLayer As Integer = TsVectorFormInfo.LayerPitch

        ' Same clamp as the vector subs so the ticks match the drawn layers.
        If sou < StartLayer Then StartLayer = 0
        If sou < EndLayer Then EndLayer = sou - 1
        ' Depth axis line with short end ticks 5 px long at the top and bottom.
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftTop.Y), CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftBottom.Y))
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5, CInt(_tsVecLeftTop.Y), CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftTop.Y))
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftBottom.X) - ConterMarginYJiku - 5, CInt(_tsVecLeftBottom.Y), CInt(_tsVecLeftBottom.X) - ConterMarginYJiku, CInt(_tsVecLeftBottom.Y))

        '等値線文字位置取得
        Dim mypitch As Single = 0
        Dim intervalY As Double
        Dim YScaleTextSize As Size = New Size()
        Dim YScaleEndPointY As Single
        Dim margin_mojiJikuY As Single
        Dim loopStartLayer As Long
        Dim k As Long
        Dim axisDigits As Integer
        '最大深度

        If ConterInfo.CanDisplayYAxisZero Then
            ' The zero label is measured up front so its size is known when it is placed next to
            ' the axis start.
            IrohaText = Trim(myFnc.Fun_Format(0, 8, ConterInfo.YAxisDigit).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        End If
        axisDigits = ConterInfo.YAxisDigit

        ' LookingFirst = 1 puts zero at the top edge and increases depth downward; otherwise zero
        ' is at the bottom edge and values increase upward.
        If finalData.LookingFirst = 1 Then
            '最上部高さ(centimeter)からのYスタート位置、終了位置を求める
            If ConterInfo.CanDisplayYAxisZero Then
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = CSng(_tsVecLeftTop.Y)

                gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                TextPoint = New Point(
                    x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                    y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                    TextFormatFlags.NoPadding)
            End If
            ' The first tick sits at the range of StartLayer + 1, with a gray gridline across the
            ' plot and a label right-aligned to the tick.
            l = _cellRange(StartLayer + 1) * _drawHeightUnitM
            x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
            y1 = l + _tsVecLeftTop.Y
            x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
            y2 = l + _tsVecLeftTop.Y
            gra.DrawLine(blueLinePen, x1, y1, x2, y2)
            x2 = _tsVecRightTop.X
            gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)
            IrohaText = Trim(myFnc.Fun_Format(_cellRange(StartLayer + 1), 8, axisDigits).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            TextPoint = New Point(
                x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)
            '等倍は毎回次の値に(y加算用)
            margin_mojiJikuY = YScaleTextSize.Height
            ' YScaleEndPointY is the bottom of the last drawn label; a later label is drawn only
            ' if its top, y1 minus half the label height, is not above it.
            YScaleEndPointY = y1 + (margin_mojiJikuY / 2)

            DrawingDepthYCoodinate = CSng(_tsVecLeftTop.Y + (_cellDepth(sou, 2) * _drawHeightUnitM) - (margin_mojiJikuY / 2))
            loopStartLayer = StartLayer + pitchLayer
            For k = loopStartLayer To EndLayer Step pitchLayer
                l = _cellRange(k + 1) * _drawHeightUnitM
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = l + _tsVecLeftTop.Y
                x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
                y2 = l + _tsVecLeftTop.Y
                gra.DrawLine(blueLinePen, x1, y1, x2, y2)
                x2 = _tsVecRightTop.X
                gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)

                ' Example: label height 12 and the last label at y = 100 give an end of 106; a
                ' tick at y = 110 (top 104) gets no label, one at 115 (top 109) does.
                If Not y1 - (margin_mojiJikuY / 2) < YScaleEndPointY Then
                    YScaleEndPointY = y1 + (margin_mojiJikuY / 2)
                    IrohaText = Trim(myFnc.Fun_Format(_cellRange(k + 1), 8, axisDigits).ToString)
                    YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                    TextPoint = New Point(
                        x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                        y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                    TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)

                End If
            Next
        Else
            '最上部高さ(centimeter)からのYスタート位置、終了位置を求める
            If ConterInfo.CanDisplayYAxisZero Then
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = CSng(_tsVecLeftBottom.Y)

                gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                TextPoint = New Point(
                    x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                    y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                    TextFormatFlags.NoPadding)
            End If
            ' In the upward orientation the first tick gets no gridline, and every later tick is
            ' labelled without the overlap check.
            l = _cellRange(StartLayer + 1) * _drawHeightUnitM
            x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
            y1 = _tsVecLeftBottom.Y - l
            x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
            y2 = _tsVecLeftBottom.Y - l
            gra.DrawLine(blueLinePen, x1, y1, x2, y2)

            IrohaText = Trim(myFnc.Fun_Format(_cellRange(StartLayer + 1), 8, axisDigits).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            TextPoint = New Point(
                x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)
            loopStartLayer = StartLayer + pitchLayer
            For k = loopStartLayer To EndLayer Step pitchLayer
                l = _cellRange(k + 1) * _drawHeightUnitM
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = _tsVecLeftBottom.Y - l
                x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
                y2 = _tsVecLeftBottom.Y - l
                gra.DrawLine(blueLinePen, x1, y1, x2, y2)
                x2 = _tsVecRightTop.X
                gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)
                IrohaText = Trim(myFnc.Fun_Format(_cellRange(k + 1), 8, axisDigits).ToString)
                YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                TextPoint = New Point(
                    x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                    y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                    TextFormatFlags.NoPadding)
            Next
        End If

        width = YScaleTextSize.Width

        Dim YTitleFont As New Font(ConterInfo.YTitleLabelFontName,
                                   CSng(ConterInfo.YTitleLabelFontSize),
                                   FontStyle.Regular,
                                   GraphicsUnit.Point)


        ' The title is measured before rotation; adding half its width to the vertical centre
        ' centres the rotated text on the plot height.
        YScaleTextSize = TextRenderer.MeasureText(gra, TsVectorFormInfo.YAxisTitle, YTitleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        x1 = ConterInfo.YTitleLabelPositionX
        y1 = CSng((_tsVecLeftTop.Y + _tsVecLeftBottom.Y) / 2 + YScaleTextSize.Width / 2 + ConterInfo.YTitleLabelPositionY)

        ' After rotating by -90°, the point (-y1, x1) in the rotated frame maps to screen x = x1
        ' and y = y1, and the text reads bottom to top.
        gra.RotateTransform(-90)
        gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        gra.DrawString(TsVectorFormInfo.YAxisTitle, YTitleFont, Brushes.Blue, -y1, x1)

        ' Rotating back by 90° restores the transform for the drawing that follows.
        gra.RotateTransform(90)
        gra.DrawLine(blueLinePen, _tsVecLeftTop.X, _tsVecLeftTop.Y - 5, _tsVecRightTop.X, _tsVecRightTop.Y - 5)
        gra.DrawLine(blueLinePen, _tsVecLeftTop.X, _tsVecLeftTop.Y - 10, _tsVecLeftTop.X, _tsVecLeftTop.Y - 5)
        gra.DrawLine(blueLinePen, _tsVecRightTop.X, _tsVecRightTop.Y - 10, _tsVecRightTop.X, _tsVecRightTop.Y - 5)

        Dim _interval As Single = 0
        ' In spaced mode the combo gives the number of intervals; in pitch mode the interval count
        ' follows from the pitch; a unit index above 0 divides labels by 1000.
        Select Case True
            Case DrawTSVector.RadioButton_ConterX_Kyori_Spaced_TS.Checked

                ' CLng's sibling CInt throws on text that is not a number, so the spaced-count
                ' combo must hold a number.
                k = CInt(DrawTSVector.ComboBox_ConterX_Kyori_SpacedCount_TS.Text)
                If 0 < DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS.SelectedIndex Then
                    _interval = 1000
                Else
                    _interval = 1
                End If

            Case DrawTSVector.RadioButton_ConterX_Kyori_Picth_TS.Checked
                ' Pitch mode defaults the pitch to 1 when the text does not parse or is zero.
                If Not Single.TryParse(CType(DrawTSVector.TextBox_ConterX_Kyori_Picth_TS, TextBox).Text, mypitch) OrElse mypitch = 0 Then
                    mypitch = 1
                End If
                ' With the larger unit the typed pitch is multiplied by 1000 into raw distance
                ' units, e.g. 0.5 becomes 500.
                If 0 < DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS.SelectedIndex Then
                    _interval = 1000
                    mypitch *= 1000
                Else
                    _interval = 1
                End If

                ' k = floor(total / pitch) + 1: a total of 2350 and a pitch of 500 give k = 5,
                ' i.e. ticks at 0, 500, …, 2000 and the last one at the right end.
                k = CLng(Math.Floor(_totalTracking / mypitch) + 1)

                ' More than 100 intervals are replaced by exactly 100 equal steps of total / 100.
                If k > 100 Then
                    k = 100
                    mypitch = CSng(_totalTracking / 100)
                End If

        End Select

        ' Distance per interval in spaced mode; pitch mode uses mypitch instead.
        intervalY = _totalTracking / k
        axisDigits = ConterInfo.XAxisDigit
        Dim X_Scale_Sonobi As String = String.Empty
        Dim XScaleFont As New Font(ConterInfo.XScaleLabelFontName,
                                   CSng(ConterInfo.XScaleLabelFontSize),
                                   FontStyle.Regular,
                                   GraphicsUnit.Point)

        ' A formatted 1 with the axis digits serves as a typical label width for the right-end
        ' label position.
        Dim sampleText As String = myFnc.Fun_Format(1, 8, axisDigits)
        Dim sampleSize As Size = TextRenderer.MeasureText(gra, sampleText, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        ' Right edge of the last drawn label; a new label must start at or beyond it.
        Dim lastXScalePos As Integer = 0
        Dim startx As Integer = CInt(_tsVecRightTop.X - sampleSize.Width / 2 + ConterInfo.XScaleLabelPositionX)
        Dim uxText As String = String.Empty
        'X軸用文字フォントサイズセット
        For j As Integer = 0 To CInt(k)
            Select Case True
                Case DrawTSVector.RadioButton_ConterX_Kyori_Spaced_TS.Checked
                    ' Tick j sits j intervals from the left edge in pixels.
                    _drawAreaLeftStartX = j * intervalY * _drawWidthUnitM
                Case DrawTSVector.RadioButton_ConterX_Kyori_Picth_TS.Checked
                    _drawAreaLeftStartX = j * mypitch * _drawWidthUnitM
                    ' The last tick is pinned to the full range, so it lands on the right edge
                    ' even when the pitch does not divide the range.
                    If j = k Then
                        _drawAreaLeftStartX = _totalTracking * _drawWidthUnitM
                    End If
            End Select

            ' x positions always start from the left edge; this axis is not mirrored by Xflip.
            x1 = _tsVecLeftTop.X + _drawAreaLeftStartX
            y1 = _tsVecLeftTop.Y - 5
            x2 = _tsVecLeftTop.X + _drawAreaLeftStartX
            y2 = _tsVecLeftTop.Y - 10
            ' The last tick is skipped because the right-edge end tick was drawn above.
            If Not j = k Then gra.DrawLine(blueLinePen, x1, y1, x2, y2)
            Select Case True
                Case DrawTSVector.RadioButton_ConterX_Kyori_Spaced_TS.Checked
                    ' Labels count from _minTracking, so with LR reverse they show distances
                    ' measured from the track end.
                    X_Scale_Sonobi = Trim(myFnc.Fun_Format((_minTracking + CSng(intervalY * j)) / _interval, 8, axisDigits).ToString)
                Case DrawTSVector.RadioButton_ConterX_Kyori_Picth_TS.Checked
                    X_Scale_Sonobi = Trim(myFnc.Fun_Format((_minTracking + (mypitch * j)) / _interval, 8, axisDigits).ToString)
                    If j = k Then
                        X_Scale_Sonobi = Trim(myFnc.Fun_Format(_totalTracking / _interval, 8, axisDigits).ToString)
                    End If
            End Select

            YScaleTextSize = TextRenderer.MeasureText(gra, X_Scale_Sonobi, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim uxPnt As New Point(
                CInt(x1 - YScaleTextSize.Width / 2 + ConterInfo.XScaleLabelPositionX),
                CInt(y1 - YScaleTextSize.Height - 5 + ConterInfo.XScaleLabelPositionY))
            ' A label is drawn only if it starts right of the previous one and, unless it is the
            ' last, ends before where the right-end label starts, so it cannot collide with that
            ' label.
            If uxPnt.X >= lastXScalePos Then

                uxText = Trim(myFnc.Fun_Format(_totalTracking / _interval, 8, axisDigits).ToString)
                Dim YScaleTextSize2 As Size =
                    TextRenderer.MeasureText(gra, uxText, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                startx = CInt(_tsVecRightTop.X - YScaleTextSize2.Width / 2 + ConterInfo.XScaleLabelPositionX)
                ' lastXScalePos advances only when a label is actually drawn.
                If j = k OrElse (startx >= uxPnt.X + YScaleTextSize.Width AndAlso startx >= uxPnt.X + YScaleTextSize.Width) Then
                    TextRenderer.DrawText(gra, X_Scale_Sonobi, XScaleFont, uxPnt, Color.Black,
                                        TextFormatFlags.NoPadding)
                    lastXScalePos = uxPnt.X + YScaleTextSize.Width
                End If
            End If
        Next

        ' The unit title is the unit combo text in parentheses, placed right of the top-right
        ' corner.
        Dim unitTitle As String = String.Format("({0})", DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS.Text)


        Dim YTitleFont2 As New Font(ConterInfo.XTitleLabelFontName,
                                   CSng(ConterInfo.XTitleLabelFontSize),
                                   FontStyle.Regular,
                                   GraphicsUnit.Point)
        YScaleTextSize = TextRenderer.MeasureText(gra, unitTitle, YTitleFont2, New Size(1000, 1000), TextFormatFlags.NoPadding)

        ' Centred on a point 15 px right of the plot edge, shifted by the configured title
        ' offsets.
        x1 = _tsVecRightTop.X + 15 - (YScaleTextSize.Width / 2) + ConterInfo.XTitleLabelPositionX
        y1 = _tsVecLeftTop.Y

        gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        gra.DrawString(unitTitle, YTitleFont2, Brushes.Blue, x1, y1)

        YTitleFont2.Dispose()
        XScaleFont.Dispose()
        blueLinePen.Dispose()
        normalFont.Dispose()
        YTitleFont.Dispose()
        ' The marker line for the selected bin is shown only for binary input with
        ' ObservationDataType 0 and without whole-layer averaging.
        If False = _mainForm.CheckBox_TextModeSelect.Checked AndAlso ObservationDataType = 0 AndAlso MainFormInfo.ZensoHeikin = False Then
            Dim NowBin As Integer = MainFormInfo.SelectBin + 1
            ' SelectBin is 0-based and _cellDepth 1-based, so the bin's mid depth is the mean of
            ' rows SelectBin + 1: depths 2.0 and 2.5 give 2.25.
            Dim binMidDepth As Single = (_cellDepth(NowBin, 1) + _cellDepth(NowBin, 2)) / 2
            ' A nonzero display maximum caps the marker depth, and the line is then clamped to the
            ' bottom edge.
            If ConterInfo.DisplayMaxDepth <> 0 AndAlso ConterInfo.DisplayMaxDepth < binMidDepth Then
                binMidDepth = ConterInfo.DisplayMaxDepth
            End If

            ' Depth times pixels per unit below the top edge: 2.25 × 51 = 114.75 px.
            Dim margin As Single = _tsVecLeftTop.Y + (binMidDepth * _drawHeightUnitM)
            If _tsVecLeftBottom.Y < margin Then
                margin = _tsVecLeftBottom.Y
            End If
            Using Mypen As New Pen(Color.FromArgb(255, 128, 0, 255), 1.0F)
                gra.DrawLine(Mypen, CSng(_tsVecLeftTop.X), margin, CSng(_tsVecRightTop.X), margin)
            End Using
        End If

        ' Computed after _drawWidthUnitM is known for this draw, so the vertical stretch in
        ' Draw断面Vec_BT uses current scales.
        AspectRatio = CSng(_drawHeightUnitM / _drawWidthUnitM)
    End Sub
    ''' <summary>
    ''' Time-axis frame: the same depth axis as the distance version with label overlap control in
    ''' both orientations, time ticks and two-line labels chosen by Tscale, the selected-bin line,
    ''' and finally a recomputation of the distance scale and AspectRatio.
    ''' </summary>
    Private Shared Sub 枠描画_断面Vector_TS(ByRef gra As Graphics)

        Dim ens As Integer = TotalEnsNum
        Dim layerCount As Integer = finalData.NumberCell
        Dim tickSeconds As Double = 0
        Dim _drawAreaLeftStartX As Double
        Dim l As Double
        Dim x1, x2, y1, y2 As Single
        Dim DrawingDepthYCoodinate As Single
        Dim tati As Single

        Dim TimeCounter As Double = 0
        Dim tickPitch As Single = 0
        Dim lastTick As Long = 0
        Dim count() As Long = Nothing
        Dim counts() As Long = Nothing
        ' Calendar parts of the first and last drawn ensembles, used to build the month tick
        ' table.
        Dim startYear As Integer = _adcpClock(DrawStartEns - 1).Year
        Dim startMonth As Integer = _adcpClock(DrawStartEns - 1).Month
        Dim startDay As Integer = _adcpClock(DrawStartEns - 1).Day
        Dim endYear As Integer = _adcpClock(DrawEndEns - 1).Year
        Dim endMonth As Integer = _adcpClock(DrawEndEns - 1).Month
        Dim endDay As Integer = _adcpClock(DrawEndEns - 1).Day
        Dim startTime As Date
        Dim endTime As Date


        '1.枠描画
        '上の枠
        Dim blueLinePen As New Pen(Color.FromArgb(255, 0, 0, 0), 1.0F)
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X), CInt(_tsVecLeftTop.Y), CInt(_tsVecRightTop.X), CInt(_tsVecRightTop.Y))
        '下の枠
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftBottom.X), CInt(_tsVecLeftBottom.Y), CInt(_tsVecRightBottom.X), CInt(_tsVecRightBottom.Y))

        Dim IrohaText As String = String.Empty
        '枠描画終わり

        Dim width As Single
        Dim normalFont As New Font(ConterInfo.YScaleLabelFontName,
                                  CSng(ConterInfo.YScaleLabelFontSize),
                                  FontStyle.Regular,
                                  GraphicsUnit.Point)
        Dim TextPoint As Point
        Dim StartLayer As Integer = TsVectorFormInfo.StartLayer
        Dim EndLayer As Integer = TsVectorFormInfo.EndLayer
        Dim pitchLayer As Integer = TsVectorFormInfo.LayerPitch

        If sou < StartLayer Then StartLayer = 0
        ' Here an end layer equal to sou is also pulled back to sou - 1, as in the vector subs.
        If sou <= EndLayer Then EndLayer = sou - 1
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftTop.Y), CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftBottom.Y))
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5, CInt(_tsVecLeftTop.Y), CInt(_tsVecLeftTop.X) - ConterMarginYJiku, CInt(_tsVecLeftTop.Y))
        gra.DrawLine(blueLinePen, CInt(_tsVecLeftBottom.X) - ConterMarginYJiku - 5, CInt(_tsVecLeftBottom.Y), CInt(_tsVecLeftBottom.X) - ConterMarginYJiku, CInt(_tsVecLeftBottom.Y))

        '等値線文字位置取得
        Dim YScaleTextSize As Size = New Size()
        Dim YScaleEndPointY As Single
        Dim margin_mojiJikuY As Single
        Dim loopStartLayer As Long
        Dim k As Long
        Dim axisDigits As Integer
        '最大深度

        If ConterInfo.CanDisplayYAxisZero Then
            IrohaText = Trim(myFnc.Fun_Format(0, 8, ConterInfo.YAxisDigit).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        End If
        axisDigits = ConterInfo.YAxisDigit

        If finalData.LookingFirst = 1 Then
            '最上部高さ(centimeter)からのYスタート位置、終了位置を求める
            If ConterInfo.CanDisplayYAxisZero Then
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = CSng(_tsVecLeftTop.Y)

                gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                TextPoint = New Point(
                    x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                    y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                    TextFormatFlags.NoPadding)
            End If
            l = _cellRange(StartLayer + 1) * _drawHeightUnitM
            x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
            y1 = l + _tsVecLeftTop.Y
            x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
            y2 = l + _tsVecLeftTop.Y
            gra.DrawLine(blueLinePen, x1, y1, x2, y2)
            x2 = _tsVecRightTop.X
            gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)
            IrohaText = Trim(myFnc.Fun_Format(_cellRange(StartLayer + 1), 8, axisDigits).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            TextPoint = New Point(
                x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)
            '等倍は毎回次の値に(y加算用)
            margin_mojiJikuY = YScaleTextSize.Height
            YScaleEndPointY = y1 + (margin_mojiJikuY / 2)

            ' Labels are also suppressed once their bottom would pass this y, half a label above
            ' the bottom of layer sou, so no depth label is written past the display limit.
            DrawingDepthYCoodinate = CSng(_tsVecLeftTop.Y + (_cellDepth(sou, 2) * _drawHeightUnitM) - (margin_mojiJikuY / 2))
            loopStartLayer = StartLayer + pitchLayer
            For k = loopStartLayer To EndLayer Step pitchLayer
                l = _cellRange(k + 1) * _drawHeightUnitM
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = l + _tsVecLeftTop.Y
                x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
                y2 = l + _tsVecLeftTop.Y
                gra.DrawLine(blueLinePen, x1, y1, x2, y2)
                x2 = _tsVecRightTop.X
                gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)

                ' Same overlap rule as the distance frame: a label is drawn only if its top is not
                ' above the previous label's bottom.
                If Not y1 - (margin_mojiJikuY / 2) < YScaleEndPointY Then
                    YScaleEndPointY = y1 + (margin_mojiJikuY / 2)
                    If Not DrawingDepthYCoodinate < YScaleEndPointY Then
                        IrohaText = Trim(myFnc.Fun_Format(_cellRange(k + 1), 8, axisDigits).ToString)
                        YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                        TextPoint = New Point(
                            x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                            y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                        TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)
                    End If
                End If
            Next
        Else
            '最上部高さ(centimeter)からのYスタート位置、終了位置を求める
            If ConterInfo.CanDisplayYAxisZero Then
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = CSng(_tsVecLeftBottom.Y)

                gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                TextPoint = New Point(
                    x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                    y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                    TextFormatFlags.NoPadding)
            End If
            l = _cellRange(StartLayer + 1) * _drawHeightUnitM
            x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
            y1 = _tsVecLeftBottom.Y - l
            x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
            y2 = _tsVecLeftBottom.Y - l
            gra.DrawLine(blueLinePen, x1, y1, x2, y2)
            x2 = _tsVecRightTop.X
            gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)

            IrohaText = Trim(myFnc.Fun_Format(_cellRange(StartLayer + 1), 8, axisDigits).ToString)
            YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            TextPoint = New Point(
                x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black, TextFormatFlags.NoPadding)
            '等倍は毎回次の値に(y加算用)
            margin_mojiJikuY = YScaleTextSize.Height
            ' In the upward orientation labels stack upward, so YScaleEndPointY holds the top of
            ' the last label.
            YScaleEndPointY = y1 - (margin_mojiJikuY / 2)
            tati = 0
            DrawingDepthYCoodinate = CSng(_tsVecLeftBottom.Y - (_cellDepth(sou, 2) * _drawHeightUnitM) + (margin_mojiJikuY / 2))
            loopStartLayer = StartLayer + pitchLayer
            For k = loopStartLayer To EndLayer Step pitchLayer
                l = _cellRange(k + 1) * _drawHeightUnitM
                x1 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku - 5
                y1 = _tsVecLeftBottom.Y - l
                x2 = CInt(_tsVecLeftTop.X) - ConterMarginYJiku
                y2 = _tsVecLeftBottom.Y - l
                gra.DrawLine(blueLinePen, x1, y1, x2, y2)
                x2 = _tsVecRightTop.X
                gra.DrawLine(Pens.Gray, x1 + ConterMarginYJiku + 5, y1, x2, y2)
                tati = y1 + (margin_mojiJikuY / 2)
                ' tati is the bottom of the candidate label; it is drawn only if that bottom is
                ' not below the previous label's top, e.g. last top 494 and height 12 reject a
                ' tick at y = 490 (bottom 496).
                If Not YScaleEndPointY < tati Then
                    YScaleEndPointY = y1 - (margin_mojiJikuY / 2)
                    IrohaText = Trim(myFnc.Fun_Format(_cellRange(k + 1), 8, axisDigits).ToString)
                    YScaleTextSize = TextRenderer.MeasureText(gra, IrohaText, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                    TextPoint = New Point(
                        x1 - YScaleTextSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                        y1 - YScaleTextSize.Height / 2 + ConterInfo.YScaleLabelPositionY)
                    TextRenderer.DrawText(gra, IrohaText, normalFont, TextPoint, Color.Black,
                        TextFormatFlags.NoPadding)

                End If
            Next
        End If

        width = YScaleTextSize.Width

        Dim YTitleFont As New Font(ConterInfo.YTitleLabelFontName,
                                   CSng(ConterInfo.YTitleLabelFontSize),
                                   FontStyle.Regular,
                                   GraphicsUnit.Point)


        YScaleTextSize = TextRenderer.MeasureText(gra, TsVectorFormInfo.YAxisTitle, YTitleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        x1 = ConterInfo.YTitleLabelPositionX
        y1 = CSng((_tsVecLeftTop.Y + _tsVecLeftBottom.Y) / 2 + YScaleTextSize.Width / 2 + ConterInfo.YTitleLabelPositionY)

        gra.RotateTransform(-90)
        gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        gra.DrawString(TsVectorFormInfo.YAxisTitle, YTitleFont, Brushes.Blue, -y1, x1)

        gra.RotateTransform(90)
        gra.DrawLine(blueLinePen, _tsVecLeftTop.X, _tsVecLeftTop.Y - 5, _tsVecRightTop.X, _tsVecRightTop.Y - 5)
        gra.DrawLine(blueLinePen, _tsVecLeftTop.X, _tsVecLeftTop.Y - 10, _tsVecLeftTop.X, _tsVecLeftTop.Y - 5)
        gra.DrawLine(blueLinePen, _tsVecRightTop.X, _tsVecRightTop.Y - 10, _tsVecRightTop.X, _tsVecRightTop.Y - 5)

        Select Case True


            ' Evenly mode: the combo gives the number of intervals; e.g. a span of 3600 s and 6
            ' intervals give ticks every 600 s, i.e. TimeCounter = 600000 ms.
            Case Tscale = "Evenly"
                Dim mystr As String = DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text
                Integer.TryParse(mystr, tickPitch)
                _endDrawDataTime = _adcpClock(DrawEndEns - 1)
                _startDrawDataTime = _adcpClock(DrawStartEns - 1)
                Dim drawnSpan As TimeSpan = _endDrawDataTime - _startDrawDataTime

                ' TimeCounter is milliseconds per interval for the labels, tickSeconds the same in
                ' seconds for the tick x positions.
                TimeCounter = drawnSpan.TotalMilliseconds / tickPitch
                Dim drawSpaceNum As Integer = CInt(DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text)
                ' CInt throws when the count text is not a number, and a count of 0 makes the step
                ' infinite.
                tickSeconds = drawnSpan.TotalMilliseconds / 1000 / drawSpaceNum
                lastTick = CLng(tickPitch)
            ' Monthly mode has one tick per month boundary; the step is uneven, so the offsets
            ' come from a table of cumulative days.
            Case Tscale = "Monthly"
                tickPitch = 1

                ' Dates are rebuilt from text at midnight so the month count starts and ends on
                ' whole days.
                startTime = CType(startYear & "/" & startMonth & "/" & startDay & " 00:00:00", Date)
                endTime = CType(endYear & "/" & endMonth & "/" & endDay & " 00:00:00", Date).AddDays(1)
                ' DateDiff counts month boundaries crossed, plus one: a start on the 20th of one
                ' month and an end inside the next month give 2.
                Dim myMonthtotalDay As Integer = CInt(DateDiff("m", startTime, endTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                ReDim count(myMonthtotalDay)
                ReDim counts(myMonthtotalDay)
                Dim i As Integer
                For i = 1 To myMonthtotalDay
                    If i = 1 Then
                        ' For the first month the offset is the days left in it: starting on day
                        ' 20 of a 30-day month gives 10 days, i.e. 864000 s.
                        Dim restDays As Integer = (DateTime.DaysInMonth(startYear, startMonth)) - (startDay)
                        count(i) = (restDays * 60) * 60 * 24
                        counts(1) = restDays
                    Else
                        ' Later entries add the length of the following month plus one day: after
                        ' 10 days, a 31-day month makes counts(2) = 10 + 32 = 42.
                        Dim newyear As Integer = startTime.AddDays(counts(i - 1)).Year
                        Dim newmonth As Integer = startTime.AddDays(counts(i - 1) + 1).Month

                        Dim mybimonth As Integer = (DateTime.DaysInMonth(newyear, newmonth)) + 1
                        count(i) = (mybimonth * 60) * 60 * 24
                        counts(i) = counts(i - 1) + (mybimonth)

                    End If
                Next
                ' Dividing by 1 leaves one tick per month in the table.
                lastTick = CLng(Math.Ceiling(myMonthtotalDay / 1))
            ' Daily mode: ticks every tickPitch days from the midnight axis start.
            Case Tscale = "Dayly"
                Dim mystr As String = DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text
                Integer.TryParse(mystr, tickPitch)
                ' Milliseconds per tick for the labels: a pitch of 2 gives 172800000 ms.
                TimeCounter = tickPitch * 60 * 60 * 24 * 1000
                Dim totalDays As Integer = CInt(_totalDrawTime.Days / 1)
                ' Since the daily axis spans whole days, this equals 86400 × tickPitch seconds.
                tickSeconds = _totalDrawTime.TotalSeconds / totalDays * tickPitch

                ' 3 days with a pitch of 2 give ceil(1.5) = 2, so ticks fall at 0 and 2 days and
                ' the last one is pinned to the right edge.
                lastTick = CLng(Math.Ceiling(totalDays / tickPitch))
            ' Minutely mode: ticks every tickPitch minutes from the rounded axis start; a
            ' 50-minute axis with pitch 10 gives lastTick = 5.
            Case Tscale = "Minutely"
                Single.TryParse(DrawTSVector.Combo_CoX_Jikan_Min_TS.Text, tickPitch)
                TimeCounter = tickPitch * 60 * 1000
                Dim totalMinutes As Integer = CInt(_totalDrawTime.TotalMinutes / 1)
                ' Seconds per tick: the axis seconds per minute (60 on the rounded axis) times the
                ' pitch.
                tickSeconds = _totalDrawTime.TotalSeconds / totalMinutes * tickPitch

                lastTick = CLng(Math.Ceiling(totalMinutes / tickPitch))
        End Select
        axisDigits = ConterInfo.XAxisDigit
        Dim X_Scale_Sonobi As String = String.Empty
        Dim UByouStr1 As String = String.Empty
        Dim UByouStr2 As String = String.Empty
        Dim XScaleFont As New Font(ConterInfo.XScaleLabelFontName,
                                   CSng(ConterInfo.XScaleLabelFontSize),
                                   FontStyle.Regular,
                                   GraphicsUnit.Point)
        ' The label format is split at a space into an upper and a lower line; e.g. "yyyy/MM/dd
        ' HH:mm" puts the date on the upper line and the time on the lower line next to the axis.
        Dim formatParts As String() = ConterInfo.XAxisSeriesFormat.Split(Space(1))
        Dim longerFormatPart As String = String.Empty
        If 1 < formatParts.Count Then
            If formatParts(0).Length < formatParts(1).Length Then
                longerFormatPart = formatParts(1)
            Else
                longerFormatPart = formatParts(0)
            End If
        Else
            longerFormatPart = formatParts(0)
        End If
        ' Leaves before the tick labels, the bin marker and the scale recomputation when there is
        ' at most one ensemble.
        If TotalEnsNum <= 1 Then
            Exit Sub
        End If
        Dim aSize As Size = TextRenderer.MeasureText(gra, longerFormatPart, normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        ' Right edge of the last drawn two-line label, used for overlap suppression as in the
        ' distance frame.
        Dim lastXScalePos As Integer = 0
        Dim uxText As String = String.Empty

        Dim lastLabelX As String = String.Empty

        ' The last step j = lastTick is pinned to the right edge.
        For j As Integer = 0 To CInt(lastTick)
            ' The last step is pinned to the right edge regardless of the computed offset, so
            ' rounding never pushes it off the frame.
            If j = lastTick Then
                x1 = _tsVecRightTop.X
                y1 = _tsVecLeftTop.Y - 5
                x2 = _tsVecRightTop.X
                y2 = _tsVecLeftTop.Y - 10
            Else
                ' Monthly ticks sit at uneven day offsets. All other modes step evenly by tickSeconds
                ' seconds.
                If Tscale = "Monthly" Then
                    ' Monthly ticks take the cumulative day count of month j converted to seconds.
                    tickSeconds = counts(j) * 86400
                    _drawAreaLeftStartX = tickSeconds * _drawWidthUnitS
                Else
                    ' The other modes step evenly, j × tickSeconds seconds from the left edge.
                    _drawAreaLeftStartX = j * tickSeconds * _drawWidthUnitS
                End If

                x1 = _tsVecLeftTop.X + _drawAreaLeftStartX
                y1 = _tsVecLeftTop.Y - 5

                x2 = _tsVecLeftTop.X + _drawAreaLeftStartX
                y2 = _tsVecLeftTop.Y - 10

            End If
            ' No tick for the last step because the right-edge end tick already exists.
            If Not j = lastTick Then gra.DrawLine(blueLinePen, x1, y1, x2, y2)

            '文字は下
            Select Case True
                Case Tscale = "Evenly"
                    ' Evenly labels count from the first data time, which is also the axis start
                    ' in this mode.
                    Dim tickTime As DateTime = _startDrawDataTime.AddMilliseconds(TimeCounter * j)
                    If 1 < formatParts.Length AndAlso Not String.IsNullOrEmpty(formatParts(1)) Then

                        UByouStr1 = Format(tickTime, formatParts(1))
                    Else
                        UByouStr1 = String.Empty
                    End If
                    UByouStr2 = Format(tickTime, formatParts(0))


                Case Tscale = "Monthly"
                    startTime = CType(startYear & "/" & startMonth & "/" & startDay & " 00:00:00", Date)
                    endTime = CType(endYear & "/" & endMonth & "/" & endDay & " 00:00:00", Date)
                    Dim tickTime As DateTime
                    ' The last label shows the day after the end date, matching the midnight after
                    ' the last data day that ends the axis.
                    If j = lastTick Then
                        tickTime = endTime.AddDays(1)
                    Else

                        If j = 0 Then
                            tickTime = startTime
                        Else
                            ' Intermediate monthly labels are rebuilt from the start date plus
                            ' counts(j) + 1 days.
                            Dim newyear As Integer = startTime.AddDays(counts(j)).Year
                            Dim newmonth As Integer = startTime.AddDays(counts(j) + 1).Month
                            Dim newday As Integer = startTime.AddDays(counts(j) + 1).Day
                            Dim newhour As Integer = startTime.AddDays(counts(j) + 1).Hour
                            Dim newminute As Integer = startTime.AddDays(counts(j) + 1).Minute
                            Dim newsecond As Integer = startTime.AddDays(counts(j) + 1).Second
                            tickTime = CDate(newyear & "/" & newmonth & "/" & newday & " " & newhour & ":" & newminute & ":" & newsecond)

                        End If
                    End If
                    If 1 < formatParts.Length AndAlso Not String.IsNullOrEmpty(formatParts(1)) Then
                        UByouStr1 = Format(tickTime, formatParts(1))
                    Else
                        UByouStr1 = String.Empty
                    End If
                    UByouStr2 = Format(tickTime, formatParts(0))

                Case Tscale = "Dayly"
                    Dim tickTime As DateTime
                    ' The last daily label is the midnight after the last data day, the same
                    ' instant the axis ends at.
                    If j = lastTick Then
                        tickTime = DateAdd("d", 1, _endDrawXjikuTime)
                    Else
                        tickTime = _startDrawXjikuTime.AddMilliseconds(TimeCounter * j)
                    End If
                    If 1 < formatParts.Length AndAlso Not String.IsNullOrEmpty(formatParts(1)) Then
                        UByouStr1 = Format(tickTime, formatParts(1))
                    Else
                        UByouStr1 = String.Empty
                    End If
                    UByouStr2 = Format(tickTime, formatParts(0))

                Case Tscale = "Minutely"
                    Dim tickTime As DateTime
                    ' The last minute label is the rounded axis end from CalcPitchSize_断面Vec_TS.
                    If j = lastTick Then
                        tickTime = _endDrawXjikuTime
                    Else
                        tickTime = _startDrawXjikuTime.AddMilliseconds(TimeCounter * j)
                    End If
                    If 1 < formatParts.Length AndAlso Not String.IsNullOrEmpty(formatParts(1)) Then
                        UByouStr1 = Format(tickTime, formatParts(1))
                    Else
                        UByouStr1 = String.Empty
                    End If
                    UByouStr2 = Format(tickTime, formatParts(0))

            End Select
            '文字の一番長さを計算して、y1から2番目に長さ足したに次の文字
            YScaleTextSize = TextRenderer.MeasureText(gra, UByouStr1, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' The lower line sits 5 px above the axis tick and the upper line directly above it,
            ' both centred on the tick.
            Dim uxPnt As New Point(
                    CInt(x1 - YScaleTextSize.Width / 2 + ConterInfo.XScaleLabelPositionX),
                    CInt(y1 - YScaleTextSize.Height - 5 + ConterInfo.XScaleLabelPositionY))
            Dim upperLabelSize As Size = TextRenderer.MeasureText(gra, UByouStr2, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            gra.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim uxPnt2 As New Point(
                    CInt(x1 - upperLabelSize.Width / 2 + ConterInfo.XScaleLabelPositionX),
                    CInt(y1 - upperLabelSize.Height - 5 - YScaleTextSize.Height + ConterInfo.XScaleLabelPositionY))
            ' Both lines must start right of the previous label; other labels are further held
            ' back when they would reach into the space of the right-end label.
            If uxPnt.X >= lastXScalePos AndAlso uxPnt2.X >= lastXScalePos Then

                uxText = Format(_endDrawXjikuTime, formatParts(0))
                Dim YScaleTextSize2 As Size =
                        TextRenderer.MeasureText(gra, uxText, XScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                ' Start x of the right-end label, from the width of the end time formatted with
                ' the upper-line format.
                lastLabelX = _tsVecRightTop.X - YScaleTextSize2.Width / 2 + ConterInfo.XScaleLabelPositionX
                If j = lastTick OrElse (CDbl(lastLabelX) >= uxPnt.X + YScaleTextSize.Width AndAlso CDbl(lastLabelX) >= uxPnt2.X + upperLabelSize.Width) Then
                    TextRenderer.DrawText(gra, UByouStr1, XScaleFont, uxPnt, Color.Black,
                                                TextFormatFlags.NoPadding)
                    TextRenderer.DrawText(gra, UByouStr2, XScaleFont, uxPnt2, Color.Black,
                                                TextFormatFlags.NoPadding)
                    ' The wider of the two lines sets where the next label may start.
                    If YScaleTextSize.Width < upperLabelSize.Width Then
                        lastXScalePos = uxPnt2.X + upperLabelSize.Width
                    Else
                        lastXScalePos = uxPnt.X + YScaleTextSize.Width
                    End If
                End If
            End If
        Next
        XScaleFont.Dispose()
        blueLinePen.Dispose()
        normalFont.Dispose()
        YTitleFont.Dispose()
        ' Same conditions as the distance frame, but the marker depth is scaled by the full depth
        ' of the last cell instead of _drawHeightUnitM.
        If False = _mainForm.CheckBox_TextModeSelect.Checked AndAlso ObservationDataType = 0 AndAlso MainFormInfo.ZensoHeikin = False Then
            ' Pixels per depth unit over all cells: a 510 px plot and a deepest cell bottom of 20
            ' give 25.5.
            Dim myDrawSokudoHeight As Single = (_tsVecLeftBottom.Y - _tsVecLeftTop.Y) / _cellDepth(finalData.NumberCell, 2)
            Dim NowBin As Integer = MainFormInfo.SelectBin + 1
            ' Mid depth of the selected bin in pixels below the top edge; e.g. 2.25 × 25.5 = 57.4.
            Dim binMidDepth As Single = ((_cellDepth(NowBin, 1) + _cellDepth(NowBin, 2)) / 2) * myDrawSokudoHeight

            Using Mypen As New Pen(Color.FromArgb(255, 128, 0, 255), 1.0F)
                gra.DrawLine(Mypen, CSng(_tsVecLeftTop.X), _tsVecLeftTop.Y + binMidDepth, CSng(_tsVecRightTop.X), _tsVecRightTop.Y + binMidDepth)
            End Using

        End If
        '-------------とりあえず横軸ピッチ別処理
        Dim Start As Integer = DrawStartEns
        ' The distance range is computed here too, so that AspectRatio for secondary-flow vectors
        ' is available on the time axis; the ends are clamped as in CalcPitchSize_断面Vec_BT.
        Dim end1 As Integer = DrawEndEns
        Dim lastEnsNum As Integer = TotalEnsNum
        ' With averaged distance data the limit is the GGA ensemble count, and ends equal to
        ' TotalEnsNum are moved to it.
        If MainFormInfo.Combo AndAlso Not AverageData Is Nothing AndAlso cfg2.selectAve AndAlso cfg2.AveDistance Then lastEnsNum = AverageData.GGATotalEnsNum
        If Start = TotalEnsNum Then
            Start = lastEnsNum
        End If
        If end1 = TotalEnsNum Then
            end1 = lastEnsNum
        End If
        If lastEnsNum < Start Then Start = lastEnsNum
        If lastEnsNum < end1 Then end1 = lastEnsNum
        ' The range is only recomputed when some distance source exists; otherwise the previous
        ' _totalTracking stays.
        If HasBottomTrackData Or HasGGAsomething Then
            Dim sigmaBtDistance() As Single = GetSigmaDistance()
            ' Reversed direction measures from the track end, as in CalcPitchSize_断面Vec_BT.
            If _mainForm.CheckBox_LRReverse.Checked Then
                Dim max As Integer = sigmaBtDistance.GetLength(0) - 1
                _maxTracking = sigmaBtDistance(max) - sigmaBtDistance(Start - 1)
                _minTracking = sigmaBtDistance(max) - sigmaBtDistance(end1 - 1)
            Else
                _maxTracking = sigmaBtDistance(end1 - 1)
                _minTracking = sigmaBtDistance(Start - 1)
            End If
            _totalTracking = _maxTracking - _minTracking

        End If

        ' A zero range zeroes the distance scale and leaves AspectRatio at its previous value.
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
        Else
            _drawWidthUnitM = (_tsVecRightTop.X - _tsVecLeftTop.X) / _totalTracking

            ' Ratio of pixels per depth unit to pixels per distance unit, used by Draw断面Vec_TS to
            ' stretch the vertical component in type 3.
            AspectRatio = CSng(_drawHeightUnitM / _drawWidthUnitM)
        End If
    End Sub

    ''' <summary>
    ''' Draws the colour scale in the bottom-right corner: a bar of 150 colour slices, seven ticks
    ''' at the colour stops, stop labels thinned to fit, and the unit text above them.
    ''' </summary>
    Private Shared Sub 凡例描画_断面Vec(ByRef grf As Graphics)

        Dim blYitiX As Single
        Dim blYitiY As Single
        Dim blSizeX As Single
        Dim blSizeY As Single
        Dim textX As Single
        Dim textY As Single
        Dim szString As String

        Dim imageX As Integer = DrawTSVector.PictureBox_TSVec.ClientSize.Width
        Dim imageY As Integer = DrawTSVector.PictureBox_TSVec.ClientSize.Height

        ' The bar length is the same 25 × VectorLineLevel pixels that a full-span vector gets in
        ' the Draw subs, so the bar also serves as a length reference; level 4 gives 100 px.
        Dim barLength As Double = Convert.ToDouble(25 * TsVectorFormInfo.VectorLineLevel)
        Dim barLeftX As Single = CSng(imageX - barLength - 20)
        ' 150 slices cover the bar, so each stop 25 slices apart is one sixth of the bar.
        Dim sliceWidth As Single = CSng(barLength / 150)
        Dim legendColorInfo As CommonDrawInfoWithoutMinClass = TsVectorFormInfo.VectorLineColorInfo
        Dim legendInfo As ColorInfo = Nothing

        ' Slice j takes its colour from the legend colour function for position j of 150.
        For j As Integer = 1 To 150

            legendInfo = myFnc.GetLegendColorInfo(j, legendColorInfo)
            Dim sliceBrush = New SolidBrush(Color.FromArgb(255, legendInfo.R, legendInfo.G, legendInfo.B))

            ' The bar starts 20 px plus its length from the right edge and sits 20 px above the
            ' bottom edge, 6 px tall.
            blYitiX = ((j - 1) * sliceWidth) + barLeftX
            blYitiY = imageY - 20
            blSizeX = sliceWidth
            blSizeY = 6

            grf.FillRectangle(sliceBrush, blYitiX, blYitiY, blSizeX, blSizeY)
            sliceBrush.Dispose()

        Next
        Dim mojiJiku2 As Size = New Size()
        ' The width of stop 5's label serves as the typical label width for thinning; 0 is
        ' replaced by 1 before it is measured.
        Dim sampleScale As Single = legendColorInfo.ColorInfos(5).Scale
        If sampleScale = 0 Then sampleScale = 1
        Dim sampleTextSize As Size = TextRenderer.MeasureText(grf, CStr(sampleScale), _normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' Seven stops: stop i sits i × 25 slices from the bar start, on the boundary between its
        ' slices.
        For i As Integer = 0 To 6
            '文字を書く開始位置
            textX = ((i * 25) * sliceWidth) + barLeftX
            textY = blYitiY - 2
            'グリッド・等値線を引く開始位置
            Dim lineX As Single = ((i * 25) * sliceWidth) + barLeftX
            ' The tick runs from 2 px above the bar to its lower edge.
            Dim lineEndY As Single = blYitiY + 6
            'グリッドを引く終了位置
            Dim tickPen As New Pen(Color.FromArgb(255, 0, 0, 0), 1.0F)
            grf.DrawLine(tickPen, textX, textY, lineX, lineEndY)
            tickPen.Dispose()
            '文字を書く文字列を求める
            szString = legendColorInfo.ColorInfos(i).Scale.ToString

            '全体の文字列取得
            mojiJiku2 = TextRenderer.MeasureText(grf, szString, _normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            '文字を書く開始位置

            textX = CSng(textX - (mojiJiku2.Width / 2))
            ' The label is centred on the tick and placed one pixel above its upper end.
            textY = textY - mojiJiku2.Height - 1

            ' Labels are thinned by bar length: a 100 px bar with 24 px labels is shorter than 5 ×
            ' 24, so only stops 0, 3 and 6 are labelled; shorter than 7 widths gives 0, 2, 4 and
            ' 6; otherwise all seven.
            If barLength < sampleTextSize.Width * 5 Then
                Select Case i
                    Case 0, 3, 6
                        grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        TextRenderer.DrawText(grf, szString, _normalFont, New Point(CInt(textX), CInt(textY)), Color.Black, TextFormatFlags.NoPadding)
                End Select
            ElseIf barLength < sampleTextSize.Width * 7 Then
                Select Case i
                    Case 0, 2, 4, 6
                        grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        TextRenderer.DrawText(grf, szString, _normalFont, New Point(CInt(textX), CInt(textY)), Color.Black, TextFormatFlags.NoPadding)
                End Select
            Else
                grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                TextRenderer.DrawText(grf, szString, _normalFont, New Point(CInt(textX), CInt(textY)), Color.Black, TextFormatFlags.NoPadding)

            End If
        Next

        ' The unit text comes from the colour settings of the vector lines.
        szString = legendColorInfo.UnitText
        mojiJiku2 = TextRenderer.MeasureText(grf, szString, _normalFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' Right-aligned 5 px from the image edge.
        textX = imageX - 5 - mojiJiku2.Width
        ' textY still holds the label top of the last stop from the loop, so the unit text sits
        ' just above that label row.
        textY = textY - mojiJiku2.Height - 1
        grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        TextRenderer.DrawText(grf, szString, _normalFont, New Point(CInt(textX), CInt(textY)), Color.Black, TextFormatFlags.NoPadding)
    End Sub

    ''' <summary>
    ''' Averages the beam values of AverageData.ABT over the enabled beams, e.g. beams 1 and 3 with
    ''' 80 and 90 give 85; with no beam enabled it returns 9999.
    ''' </summary>
    Private Shared Function GetABTValueforTsVecFromAverage(ens As Integer, bat As Integer) As Double
        Dim result As Double = 0
        Dim total As Double = 0
        Dim dataCount As Double = 0

        ' At least one beam must be enabled, which keeps dataCount above 0 in the division.
        If MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4 Then
            total = 0
            dataCount = 0
            If MainFormInfo.UseBeam1 Then
                total += AverageData.ABT(0, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam2 Then
                total += AverageData.ABT(1, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam3 Then
                total += AverageData.ABT(2, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam4 Then
                total += AverageData.ABT(3, ens, bat)
                dataCount += 1
            End If
            ' The sum of enabled beam values divided by their count.
            result = total / dataCount
        Else
            ' 9999 is returned when no beam is enabled; the Draw subs skip cells with values of
            ' 9999 or more.
            result = 9999
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same beam average as GetABTValueforTsVecFromAverage, read from abtdata instead of
    ''' AverageData.ABT.
    ''' </summary>
    Private Shared Function GetABTValueforTsVecFromUnAverage(ens As Integer, bat As Integer) As Double
        Dim result As Double = 0
        Dim total As Double = 0
        Dim dataCount As Double = 0

        If MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4 Then
            total = 0
            dataCount = 0
            If MainFormInfo.UseBeam1 Then
                total += abtdata(0, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam2 Then
                total += abtdata(1, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam3 Then
                total += abtdata(2, ens, bat)
                dataCount += 1
            End If
            If MainFormInfo.UseBeam4 Then
                total += abtdata(3, ens, bat)
                dataCount += 1
            End If
            ' Averaged over the enabled beams only.
            result = total / dataCount
        Else
            result = 9999
        End If
        Return result
    End Function

    ''' <summary>
    ''' Maps a type index 0..10 to the matching ConterInfo colour settings, or builds a default
    ''' seven-stop setting when there is none.
    ''' </summary>
    Private Shared Function GetTsVecColorInfo(typeIndex As Integer) As CommonDrawInfoClass
        Dim result As CommonDrawInfoClass = Nothing
        ' Indices outside 0..10 leave result as Nothing and fall through to the defaults.
        Select Case typeIndex
            Case 0
                result = ConterInfo.ConterNorthInfo
            Case 1
                result = ConterInfo.ConterEastInfo
            Case 2
                result = ConterInfo.ConterMagnitudeInfo
            Case 3
                result = ConterInfo.ConterStreamWiseInfo
            Case 4
                result = ConterInfo.ConterVerticalInfo
            Case 5
                result = ConterInfo.ConterErrorVelocityInfo
            Case 6
                result = ConterInfo.ConterPersentGoodInfo
            Case 7
                result = ConterInfo.ConterCorrilationInfo
            Case 8
                result = ConterInfo.ConterEchoInfo
            Case 9
                result = ConterInfo.ConterABTInfo
            Case 10
                result = ConterInfo.ConterWaterFluxInfo
        End Select

        ' The defaults are built whenever the chosen setting is Nothing, including in-range
        ' indices whose setting is not set.
        If result Is Nothing Then
            result = New CommonDrawInfoClass()
            result.UseConterLine = False
            ' As a side effect the unit text of TrackVectorInfo.VectorLineColorInfo becomes
            ' "cm/s-" followed by the ConterTabType name for the index.
            TrackVectorInfo.VectorLineColorInfo.UnitText = String.Format("cm/s-{0}", [Enum].GetName(GetType(ConterTabType), typeIndex))
            ' All seven gradient stops must exist before their fields are set below.
            For I As Integer = 0 To 6
                result.ColorInfos(I) = New ColorGradationInfo()
            Next
            ' Default stops run from -60 to 60 in steps of 20: from blue through white at 0 to red
            ' at 40 and purple at 60.
            result.ColorInfos(0).R = 0
            result.ColorInfos(0).G = 0
            result.ColorInfos(0).B = 255
            result.ColorInfos(0).Scale = -60

            result.ColorInfos(1).R = 128
            result.ColorInfos(1).G = 128
            result.ColorInfos(1).B = 255
            result.ColorInfos(1).Scale = -40

            result.ColorInfos(2).R = 128
            result.ColorInfos(2).G = 255
            result.ColorInfos(2).B = 255
            result.ColorInfos(2).Scale = -20

            result.ColorInfos(3).R = 255
            result.ColorInfos(3).G = 255
            result.ColorInfos(3).B = 255
            result.ColorInfos(3).Scale = 0

            result.ColorInfos(4).R = 255
            result.ColorInfos(4).G = 255
            result.ColorInfos(4).B = 0
            result.ColorInfos(4).Scale = 20

            result.ColorInfos(5).R = 255
            result.ColorInfos(5).G = 0
            result.ColorInfos(5).B = 0
            result.ColorInfos(5).Scale = 40

            result.ColorInfos(6).R = 128
            result.ColorInfos(6).G = 0
            result.ColorInfos(6).B = 128
            result.ColorInfos(6).Scale = 60

            result.MinColorInfo = New ColorInfo()
            result.MinColorInfo.R = 128
            result.MinColorInfo.G = 64
            result.MinColorInfo.B = 0

            result.MaxColorInfo = New ColorInfo()
            result.MaxColorInfo.R = 64
            result.MaxColorInfo.G = 0
            result.MaxColorInfo.B = 64

            ' Values at this filter value use BadColorInfo, a light gray.
            result.BadColorFilter = 9999
            result.BadColorInfo = New ColorInfo()
            result.BadColorInfo.R = 192
            result.BadColorInfo.G = 192
            result.BadColorInfo.B = 192
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns the cumulative distance array of the selected tracking source, taken from
    ''' AverageData when it exists and from finalData otherwise; with no source radio button checked
    ''' it returns Nothing.
    ''' </summary>
    Private Shared Function GetSigmaDistance() As Single()
        Dim sigmaBtDistance() As Single = Nothing
        ' Averaged data take precedence so distances match the averaged ensembles being drawn.
        If Not AverageData Is Nothing Then
            If _mainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                sigmaBtDistance = AverageData.ΣGGAdis
            ElseIf _mainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                sigmaBtDistance = AverageData.ΣInGGAdis
            ElseIf _mainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                sigmaBtDistance = AverageData.ΣBTdis
            ElseIf _mainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                sigmaBtDistance = AverageData.ΣVTGdis
            End If
        Else
            If _mainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                sigmaBtDistance = finalData.ΣGGAdis
            ElseIf _mainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                sigmaBtDistance = finalData.ΣInGGAdis
            ElseIf _mainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                sigmaBtDistance = finalData.ΣBTdis
            ElseIf _mainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                sigmaBtDistance = finalData.ΣVTGdis
            End If
        End If
        ' Callers index this array by 0-based ensemble number, so its length must cover the drawn
        ' ensembles.
        Return sigmaBtDistance
    End Function

    ''' <summary>
    ''' Picks the averaged or raw source by whether AverageData exists, with the same rule as
    ''' GetSigmaDistance.
    ''' </summary>
    Private Shared Function GetDrawData(drawType As Integer, ens As Integer, bat As Integer) As Double
        Dim dataValue As Double = 0
        If Not AverageData Is Nothing Then
            dataValue = GetDrawDataFromAverage(drawType, ens, bat)
        Else
            dataValue = GetDrawDataFromUnAverage(drawType, ens, bat)
        End If
        Return dataValue
    End Function

    ''' <summary>
    ''' Type 2 returns Vel, type 4 VelZ or VelW depending on the 4-beam or 5-beam radio button, and
    ''' type 9 the beam-average ABT; any other type, or type 4 with neither button checked, returns
    ''' 0.
    ''' </summary>
    Private Shared Function GetDrawDataFromAverage(drawType As Integer, ens As Integer, bat As Integer) As Double
        Dim dataValue As Double = 0

        ' The case values follow the type indices of GetTsVecColorInfo: 2 magnitude, 4 vertical, 9
        ' ABT.
        Select Case drawType
            Case 2
                dataValue = AverageData.Vel(ens, bat)
            Case 4
                Select Case True
                    Case _mainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                        dataValue = AverageData.VelZ(ens, bat)
                    Case _mainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                        dataValue = AverageData.VelW(ens, bat)
                End Select
            Case 9
                dataValue = GetABTValueforTsVecFromAverage(ens, bat)
        End Select
        Return dataValue
    End Function

    ''' <summary>
    ''' Raw-data counterpart of GetDrawDataFromAverage with the same type mapping and the same 0
    ''' result for other types.
    ''' </summary>
    Private Shared Function GetDrawDataFromUnAverage(drawType As Integer, ens As Integer, bat As Integer) As Double
        Dim dataValue As Double = 0
        Select Case drawType
            Case 2
                dataValue = finalData.Vel(ens, bat)
            Case 4
                Select Case True
                    Case _mainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                        dataValue = finalData.VelZ(ens, bat)
                    Case _mainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                        dataValue = finalData.VelW(ens, bat)
                End Select
            Case 9
                dataValue = GetABTValueforTsVecFromUnAverage(ens, bat)

        End Select
        Return dataValue
    End Function

End Class
