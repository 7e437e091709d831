' Draws the time-series vector map of the float graph and the color-scale legends placed around
' its graphs, as shared routines that read shared class fields and Pblc settings. Draw_VGraph
' walks each ensemble in the chosen time window and each selected layer, picks vector components
' for the chosen data type, colors each line from the vector color scale, draws it under the
' bottom and side-lobe limit rules, and records hit-test rectangles in
' Pblc.VGraphLocationInfoLists. The three legend routines build the same 150-step gradient by
' linear interpolation between the seven scale colors of a contour setting. They differ only in
' placement: below the flux graph with labeled ticks, below the V graph across its full width, or
' as a vertical strip beside the H graph. All of them read graph corner points and pixel-per-unit
' fields, which must already hold the current layout when they run.
Partial Public Class classDrawFloatGraph


#Region "ベクトルマップの描画--------------------------------------------------------------------"

    ''' <summary>
    ''' Draws one line per selected layer per ensemble, optionally with an arrowhead. Each line
    ''' starts at the cell's time/depth position and extends by the scaled, possibly rotated vector
    ''' components. typeIndex is not read here.
    ''' </summary>
    Private Shared Sub Draw_VGraph(ByRef gra As Graphics, typeIndex As Integer)

        Dim headerHeight As Single

        Dim numTotalEns As Integer = Pblc.TotalEnsNum
        Dim numCell As Integer = Pblc.finalData.NumberCell

        Dim i, j, k, U As Long
        Dim PosX, PosY, vitemX, vitemY As Single
        Dim eiArrowPath() As Integer = New Integer(7) {}
        Dim nisiArrowPath() As Integer = New Integer(10) {}
        Dim higasiArrowPath() As Integer = New Integer(10) {}
        Dim minamiArrowPath() As Integer = New Integer(10) {}
        Dim kawa As ColorInfo = Nothing
        Dim iro As System.Drawing.SolidBrush
        Dim L, kankaku, nedormdl As Integer

        Dim testCount As Integer = Pblc.ConterInfo.WaterCutLayerCount
        Dim LayerCount As Integer
        Dim ArrowBold As Integer
        Dim judicialEntry As Integer = 0
        Dim startTime As Integer = 0
        Dim endTime As Integer = 0
        ' When true, every pen built below gets an arrow end cap; otherwise plain line segments
        ' are drawn.
        Dim dir1 As Boolean = Pblc.TsVectorFormInfo.IsUseVectorArrow

        ' The arrays are indexed (layer, ensemble). VB upper bounds are inclusive, so the first
        ' dimension holds numCell + 1 slots and takes the one-based layer number U directly, while
        ' the second uses the zero-based ensemble index j.
        Dim vectorMagUsed(,) As Double = New Double(numCell, numTotalEns - 1) {}
        Dim upStreamVector(,) As Double = New Double(numCell, numTotalEns - 1) {}
        Dim upStreamVectorE(,) As Double = New Double(numCell, numTotalEns - 1) {}
        Dim upStreamVectorN(,) As Double = New Double(numCell, numTotalEns - 1) {}

        Dim StartLayer As Integer
        Dim EndLayer As Integer
        Dim LayerPitch As Integer

        ' Holds one pressure value per ensemble. It is used only for upward-looking data, where
        ' pres(j) / 1000 plus the bottom offset gives the depth limit for drawing.
        Dim pres() As Single = ClassGetData.GetPressure()
        Dim OffsetBottom As Single = CSng(Pblc.MainFormInfo.SettingsOffsetfromBottom)
        Dim rotateXf As Single = 0.0
        Dim rotateYf As Single = 0.0


        ' These are zero-based layer indices; the loop below adds 1 to turn them into the layer
        ' numbers used as array indices.
        StartLayer = Pblc.TsVectorFormInfo.StartLayer
        EndLayer = Pblc.TsVectorFormInfo.EndLayer
        LayerPitch = Pblc.TsVectorFormInfo.LayerPitch

        ' Clamps the layer window against sou. A start beyond sou restarts at 0, and an end at or
        ' beyond sou becomes sou - 1. For example, with sou = 20, an EndLayer of 20 or 25 becomes
        ' 19.
        If sou < StartLayer Then StartLayer = 0
        If sou <= EndLayer Then EndLayer = sou - 1

        Dim _UsePreviousLayer As Integer = 0
        ' With color data type 3, the value used for coloring layer U is read from _vecData at
        ' index U - 1 instead of U.
        If Pblc.TsVectorFormInfo.VectorColorDataType = 3 Then _UsePreviousLayer = 1


#Region "その他の実行処理-ver3.05-------------------------------------------------------------------"
        Dim LeftEns As Integer
        Dim rightEns As Integer

        ' The draw range may be given in either order. After this step startTime <= endTime, and
        ' both are capped at TotalEnsNum; for example, DrawStartEns 50 and DrawEndEns 10 give
        ' startTime 10 and endTime 50.
        LeftEns = Pblc.DrawStartEns
        rightEns = Pblc.DrawEndEns
        If rightEns < LeftEns Then startTime = rightEns : endTime = LeftEns Else startTime = LeftEns : endTime = rightEns
        If Pblc.TotalEnsNum < startTime Then startTime = Pblc.TotalEnsNum
        If Pblc.TotalEnsNum < endTime Then endTime = Pblc.TotalEnsNum

        ' The hit-test list starts empty, so it holds only the cells of this draw.
        Pblc.VGraphLocationInfoLists = New List(Of VectorLocationInfoClass)
        ' j is the zero-based ensemble index. It runs from startTime - 1 to endTime - 2, so the j
        ' + 1 read of _progTimeSec reaches at most endTime - 1; for startTime 10 and endTime 50, j
        ' runs 9 to 48.
        For j = startTime - 1 To endTime - 2
            ' U is a one-based layer number stepped by LayerPitch, while CellSelected is
            ' zero-based, hence U - 1. For example, StartLayer 0, EndLayer 9 and pitch 3 give U =
            ' 1, 4, 7, 10.
            For U = StartLayer + 1 To EndLayer + 1 Step LayerPitch
                If Pblc.finalData.CellSelected(U - 1) <> 0 Then
                    ' Fills four values per cell: vectorMagUsed picks the color, upStreamVector
                    ' and upStreamVectorN take part in the missing-value test, and
                    ' upStreamVectorE/upStreamVectorN are the drawn x/y components.
                    Select Case Pblc.TsVectorFormInfo.VectorDataType

                        Case 0
                            ' Type 0: the color comes from _vecData (see _UsePreviousLayer), while
                            ' the line uses the east and north velocities, so the direction
                            ' follows the horizontal current.
                            vectorMagUsed(U, j) = _vecData(j, U - _UsePreviousLayer)
                            upStreamVector(U, j) = _magData(j, U)
                            upStreamVectorE(U, j) = _velE(j, U)
                            upStreamVectorN(U, j) = _velN(j, U)

                        Case 1 'Verticalモードの場合
                            ' A single scalar: with a zero east component the line is purely
                            ' vertical, up for positive values and down for negative ones.
                            vectorMagUsed(U, j) = ClassGetData.GetVelocityVertical(j, U)
                            upStreamVector(U, j) = ClassGetData.GetVelocityVertical(j, U)
                            upStreamVectorE(U, j) = 0.0
                            upStreamVectorN(U, j) = vectorMagUsed(U, j)

                        Case 2
                            ' Same layout as the vertical mode: the streamwise value becomes a
                            ' vertical line with no horizontal part.
                            vectorMagUsed(U, j) = ClassGetData.GetVelocitySW(j, U)
                            upStreamVector(U, j) = ClassGetData.GetVelocitySW(j, U)
                            upStreamVectorE(U, j) = 0.0
                            upStreamVectorN(U, j) = vectorMagUsed(U, j)

                        Case 3
                            ' The secondary-flow value gives the horizontal component, and the
                            ' vertical velocity gives the vertical one.
                            vectorMagUsed(U, j) = ClassGetData.GetVelocitySW2nd(j, U)
                            ' The combined length is used only in the missing-value test; for
                            ' example, a secondary flow of 3 and a vertical velocity of 4 give 5.
                            upStreamVector(U, j) = Math.Sqrt(Math.Pow(ClassGetData.GetVelocitySW2nd(j, U), 2.0) + Math.Pow(ClassGetData.GetVelocityVertical(j, U), 2.0))
                            ' The flip checkbox mirrors only the horizontal component, reversing
                            ' the left/right sense of the secondary flow.
                            If DrawTSVector.CheckBox_2ndFlowFlip.Checked = True Then
                                upStreamVectorE(U, j) = -vectorMagUsed(U, j)
                            Else
                                upStreamVectorE(U, j) = vectorMagUsed(U, j)
                            End If
                            ' The vertical part is multiplied by AspectRatio so that it can be
                            ' drawn on a scale different from the horizontal part.
                            upStreamVectorN(U, j) = ClassGetData.GetVelocityVertical(j, U) * AspectRatio
                    End Select

                    ' Picks the line color by looking up the chosen magnitude in the vector line
                    ' color scale.
                    kawa = myFnc.GetColorInfoNormal(vectorMagUsed(U, j), Pblc.TsVectorFormInfo.VectorLineColorInfo)
                    iro = New System.Drawing.SolidBrush(Color.FromArgb(255, CInt(kawa.R), CInt(kawa.G), CInt(kawa.B)))
                    iro.Dispose()

                    ' The x position is the seconds elapsed since _startDrawXjikuTime, times
                    ' pixels per second, plus the graph's left edge. For example, 90 s at 2 px/s
                    ' lands 180 px right of the left edge.
                    PosX = CSng((_adcpClock(j) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS + _FLUXgraph_LeftTop.X)
                    ' This is only the width of the hit-test rectangle; it does not affect the
                    ' drawn line.
                    vitemX = CSng(_progTimeSec(j + 1) * _drawWidthUnitS)

                    ' LookingFirst = 1 marks downward-looking data, so depth grows down from the
                    ' top edge. Otherwise range is measured upward from the bottom edge.
                    If Pblc.finalData.LookingFirst = 1 Then
                        PosY = CSng(_cellRange(U) * _drawHeightUnitM + _FLUXgraph_LeftTop.Y)
                    Else
                        PosY = CSng(_FLUXgraph_LeftBottom.Y - _cellRange(U) * _drawHeightUnitM - headerHeight)
                    End If
                    vitemY = headerHeight

                    ArrowBold = Pblc.TsVectorFormInfo.VectorLineColorInfo.LineWidth
                    Dim x0 As Single = PosX
                    Dim y0 As Single = PosY
                    Dim p1, p2, x1, y1 As Single
                    Dim arrowHoldPen As Pen

                    ' A value of 9999 or more in any of the three fields counts as missing, and no
                    ' line is drawn. The hit-test item below is still added for the cell.
                    If vectorMagUsed(U, j) < 9999.0 And upStreamVectorN(U, j) < 9999.0 And upStreamVector(U, j) < 9999.0 Then
                        arrowHoldPen = New System.Drawing.Pen(Color.FromArgb(255, (CInt(kawa.R)), (CInt(kawa.G)), (CInt(kawa.B))), ArrowBold)
                        If dir1 = True Then
                            ' Head width and height are both VectorArrowWidth, and the False
                            ' argument requests an unfilled head.
                            Using arrowCap As New Drawing2D.AdjustableArrowCap(Pblc.TsVectorFormInfo.VectorArrowWidth, Pblc.TsVectorFormInfo.VectorArrowWidth, False)
                                arrowHoldPen.CustomEndCap = arrowCap
                            End Using
                        End If

                        ' A value equal to the full color-scale span is drawn 25 px times
                        ' VectorLineLevel long. x1 becomes pixels per unit. For example, a level
                        ' of 2 with a span of 0.5 gives 100 px per unit, so a component of 0.3
                        ' draws 30 px.
                        Dim waterVecScale As Single = 25 * Pblc.TsVectorFormInfo.VectorLineLevel
                        Dim confWaterVecScale As Single

                        ' The span is the seventh minus the first color-scale entry, unless the
                        ' flux radio button is checked; then it is parsed from a text box, where
                        ' CSng raises InvalidCastException on non-numeric text.
                        If DrawTSVector.RadioButton_VectorAbtFlux.Checked = False Then
                            confWaterVecScale = Pblc.TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).Scale - Pblc.TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).Scale
                        Else
                            confWaterVecScale = CSng(DrawTSVector.TextBox_ColorScale7_VecCopy.Text)
                        End If
                        ' A zero span would make x1 infinite, so it is replaced by 1.
                        If confWaterVecScale = 0.0 Then confWaterVecScale = 1.0

                        x1 = waterVecScale / confWaterVecScale

                        ' Only type 0 is rotated by VectorRotate, through the rotation helpers;
                        ' the other types draw their components as stored.
                        If Pblc.TsVectorFormInfo.VectorDataType = 0 Then
                            rotateXf = myFnc.CalcRotateMatrixFromX(CSng(upStreamVectorE(U, j)), CSng(upStreamVectorN(U, j)), Pblc.TsVectorFormInfo.VectorRotate)
                            rotateYf = myFnc.CalcRotateMatrixFromY(CSng(upStreamVectorE(U, j)), CSng(upStreamVectorN(U, j)), Pblc.TsVectorFormInfo.VectorRotate)
                        Else
                            rotateXf = CSng(upStreamVectorE(U, j))
                            rotateYf = CSng(upStreamVectorN(U, j))
                        End If


                        ' Screen Y grows downward, so the vertical component is negated to make
                        ' positive values point up.
                        p1 = rotateXf * x1
                        p2 = -rotateYf * x1
                        x1 = (x0 + p1) 'p1　先端座標のｘ位置
                        y1 = (y0 + p2) 'p2　先端座標のｙ位置
                        If Pblc.finalData.LookingFirst = 1 Then '下向き
                            ' Applies when bottom drawing is on and side-lobe cutting is not fully
                            ' enabled. Here a cell is drawn only if its range lies above _btAve(j)
                            ' / 100, the ensemble's bottom value scaled by 1/100.
                            If Pblc.TsVectorFormInfo.DisplayBottomDraw = True AndAlso (Pblc.TsVectorFormInfo.DisplaySidelobe = False OrElse Pblc.TsVectorFormInfo.SideCut = False) Then
                                Dim BpLow As Single = _btAve(j) / 100
                                If _cellRange(U) < BpLow Then gra.DrawLine(arrowHoldPen, x0, y0, x1, y1) '下向き、底面以上、サイドロープカットなし
                            ElseIf Pblc.TsVectorFormInfo.DisplaySidelobe = True AndAlso Pblc.TsVectorFormInfo.SideCut = True Then
                                '下向き、サイドロープカットあり
                                Dim BpLow As Single = CSng(_btAve(j) * (1.0 - (mdlData.cfg2.valSideLobeCut / 100.0)) / 100)
                                ' The bottom limit is first reduced by valSideLobeCut percent. For
                                ' example, _btAve 2000 with a 6 % cut gives 2000 * 0.94 / 100 =
                                ' 18.8, and deeper cells are skipped.
                                If _cellRange(U) < BpLow Then gra.DrawLine(arrowHoldPen, x0, y0, x1, y1)
                            Else
                                '下向き、サイドロープカットなし
                                gra.DrawLine(arrowHoldPen, x0, y0, x1, y1)
                            End If

                        Else '上向きの場合
                            If Pblc.TsVectorFormInfo.DisplayBottomDraw = True AndAlso (Pblc.TsVectorFormInfo.DisplaySidelobe = False OrElse Pblc.TsVectorFormInfo.SideCut = False) Then
                                ' For upward-looking data the limit is the bottom offset plus
                                ' pressure / 1000. For example, an offset of 0.5 and pressure 8000
                                ' give 8.5.
                                Dim BpLow As Single = OffsetBottom + (1 * pres(j)) / 1000
                                If _cellRange(U) < BpLow Then gra.DrawLine(arrowHoldPen, x0, y0, x1, y1) '上向き、底面以上、サイドロープカットなし
                            ElseIf Pblc.TsVectorFormInfo.DisplaySidelobe = True AndAlso Pblc.TsVectorFormInfo.SideCut = True Then
                                '上向き、サイドロープカットあり
                                Dim coefA As Single = CSng(1.0 - (Pblc.MainFormInfo.DataCutValue / 100.0))
                                ' coefA scales only the pressure term, not the offset. With
                                ' DataCutValue 10, the same example gives 0.5 + 8 * 0.9 = 7.7.
                                Dim BpLow As Single = OffsetBottom + (1 * pres(j)) / 1000.0F * coefA
                                If _cellRange(U) < BpLow Then gra.DrawLine(arrowHoldPen, x0, y0, x1, y1)
                            Else
                                '上向き、サイドロープカットなし
                                gra.DrawLine(arrowHoldPen, x0, y0, x1, y1)
                            End If
                        End If
                        ' A new pen is created for each drawn cell and released here, so no pen
                        ' outlives its cell.
                        arrowHoldPen.Dispose()

                    End If

                    ' One hit-test item is added for each selected cell in the window, including
                    ' missing or cut cells. Values are stored as Integer pixels, rounded by CType,
                    ' with a one-based ensemble number (j + 1).
                    Dim LItem As VectorLocationInfoClass = New VectorLocationInfoClass
                    LItem.X = CType(PosX, Integer)
                    LItem.Y = CType(PosY, Integer)
                    LItem.Width = CType(vitemX, Integer)
                    LItem.Height = CType(vitemY, Integer)
                    LItem.EnsNo = j + 1
                    LItem.Timeseries = _adcpClock(j)
                    LItem.WaterDepth = _cellDepth(U, 1)
                    LItem.Value = vectorMagUsed(U, j)
                    Pblc.VGraphLocationInfoLists.Add(LItem)

                End If
            Next U
        Next j

#End Region
    End Sub
#End Region

#Region "コンターマップの凡例の描画-----------------------------------------------------------------"
    ''' <summary>
    ''' Draws a horizontal color bar centered under the flux graph, with end swatches for min/max
    ''' colors, seven tick labels and the unit text. typeIndex chooses the contour setting; any
    ''' value outside 0 to 10 leaves conterInfo Nothing, and the first ColorInfos read then throws
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Sub 凡例描画_FluxGraph(ByRef conterGraphic As Graphics, typeIndex As Integer)
        Dim txtCount, txtZureCount, zureCount As Integer, cellWidth, cellHeight As Single
        Dim colorR, colorG, colorB As Single

        Dim TitleArea As Single = 20.0F 'タイトル部分
        Dim NameArea As Single = 20.0F  '「ADCPデータアクセス」部分

        Dim excStartPosX, excStartPosY As Single, excCellWidth, excStartPosX2 As Single
        Dim excCellHeight, excStartPosY2 As Single, excLableType As String
        Dim exStartPosY2 As Single
        Dim excScale As String
        Dim excValues(7) As String
        Dim RValue(10) As Single
        Dim BValue(10) As Single
        Dim GValue(10) As Single
        Dim kb As Integer = 0
        Dim koihyouY As Integer
        Dim LineWidth As Integer
        Dim lstText As String = ""
        Dim iro As System.Drawing.SolidBrush


        ' The legend is 281 px wide in total, and half of koihyouY (14 px) is the bar height.
        LineWidth = 281
        ' The start X computed below centers the 281 px legend on the graph and then shifts it by
        ' LegendPositionX. For a graph 600 px wide at X 50, this gives 300 + 50 - 140.5 = 209.5.
        koihyouY = 28

        '凡例の書き込み
        excStartPosX2 = CSng((_FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X) / 2 + _FLUXgraph_LeftBottom.X - (CDbl(LineWidth) / 2.0) + Pblc.ConterInfo.LegendPositionX)

        Dim conterInfo As CommonDrawInfoClass = Nothing

        ' Each index maps to one stored contour setting, so the legend uses that quantity's
        ' colors, scale labels and unit text.
        Select Case typeIndex
            Case 0 'U－North_Vel
                conterInfo = Pblc.ConterInfo.ConterNorthInfo
            Case 1 'V-East_Vel
                conterInfo = Pblc.ConterInfo.ConterEastInfo
            Case 2 'Magnitude
                conterInfo = Pblc.ConterInfo.ConterMagnitudeInfo
            Case 3 'Vel-StreamWise
                conterInfo = Pblc.ConterInfo.ConterStreamWiseInfo
            Case 4 'Vel-Vertical
                conterInfo = Pblc.ConterInfo.ConterVerticalInfo
            Case 5 'Vel-ErrorVelocity
                conterInfo = Pblc.ConterInfo.ConterErrorVelocityInfo
            Case 6 'Percent good
                conterInfo = Pblc.ConterInfo.ConterPersentGoodInfo
            Case 7 'Corrrelaton
                conterInfo = Pblc.ConterInfo.ConterCorrilationInfo
            Case 8 'Echo Intensity
                conterInfo = Pblc.ConterInfo.ConterEchoInfo
            Case 9 'Abs.BackScatter
                conterInfo = Pblc.ConterInfo.ConterABTInfo
            Case 10 'WaterFlux
                conterInfo = Pblc.ConterInfo.ConterWaterFluxInfo
        End Select

        Dim ks As Integer
        ' The color tables use index 1 for the min color, 2 to 8 for the seven scale colors
        ' (ColorInfos 0 to 6), 9 for max and 10 for bad. Index 0 is not used. excValues 1 to 7
        ' hold the scale labels.
        For ks = 1 To 7
            RValue(ks + 1) = conterInfo.ColorInfos(ks - 1).R
            GValue(ks + 1) = conterInfo.ColorInfos(ks - 1).G
            BValue(ks + 1) = conterInfo.ColorInfos(ks - 1).B
            excValues(ks) = CStr(conterInfo.ColorInfos(ks - 1).Scale)
        Next

        ' The min and max colors are not part of the gradient; they only fill the 10 px swatches
        ' at the two ends.
        RValue(1) = conterInfo.MinColorInfo.R
        GValue(1) = conterInfo.MinColorInfo.G
        BValue(1) = conterInfo.MinColorInfo.B

        RValue(9) = conterInfo.MaxColorInfo.R
        GValue(9) = conterInfo.MaxColorInfo.G
        BValue(9) = conterInfo.MaxColorInfo.B

        RValue(10) = conterInfo.BadColorInfo.R
        RValue(10) = conterInfo.BadColorInfo.G
        RValue(10) = conterInfo.BadColorInfo.B

        lstText = conterInfo.UnitText

        ' Leaves the 20 px title and name margins out of the 281 px, then splits the rest into 150
        ' cells: 241 / 150 ≈ 1.607 px each.
        cellWidth = CSng(LineWidth - TitleArea - NameArea) / 150.0F

        ' txtZureCount starts at 0 and cycles through 1 to 25. Each 25-cell block therefore steps
        ' from one scale color toward the next and reaches it fully on its 25th cell.
        For zureCount = 1 To 150
            txtZureCount = txtZureCount + 1
            If txtZureCount > 25 Then txtZureCount = 1

            ' Six blocks cover scale colors 2 to 8. For example, zureCount 30 gives txtZureCount
            ' 5, so the color is RValue(3) plus 5/25 of the way to RValue(4).
            Select Case zureCount
                Case 1 To 25 '赤～中間(橙)

                    colorR = RValue(2) + ((RValue(3) - RValue(2)) * txtZureCount / 25.0F)
                    colorG = GValue(2) + ((GValue(3) - GValue(2)) * txtZureCount / 25.0F)
                    colorB = BValue(2) + ((BValue(3) - BValue(2)) * txtZureCount / 25.0F)

                Case 26 To 50 '中間(橙)～中間(黄)

                    colorR = RValue(3) + ((RValue(4) - RValue(3)) * txtZureCount / 25.0F)
                    colorG = GValue(3) + ((GValue(4) - GValue(3)) * txtZureCount / 25.0F)
                    colorB = BValue(3) + ((BValue(4) - BValue(3)) * txtZureCount / 25.0F)

                Case 51 To 75 '中間(黄)～中間(緑)

                    colorR = RValue(4) + ((RValue(5) - RValue(4)) * txtZureCount / 25.0F)
                    colorG = GValue(4) + ((GValue(5) - GValue(4)) * txtZureCount / 25.0F)
                    colorB = BValue(4) + ((BValue(5) - BValue(4)) * txtZureCount / 25.0F)

                Case 76 To 100  '中間(緑)～(シアン)

                    colorR = RValue(5) + ((RValue(6) - RValue(5)) * txtZureCount / 25.0F)
                    colorG = GValue(5) + ((GValue(6) - GValue(5)) * txtZureCount / 25.0F)
                    colorB = BValue(5) + ((BValue(6) - BValue(5)) * txtZureCount / 25.0F)

                Case 101 To 125 '(シアン)～中間(青)

                    colorR = RValue(6) + ((RValue(7) - RValue(6)) * txtZureCount / 25.0F)
                    colorG = GValue(6) + ((GValue(7) - GValue(6)) * txtZureCount / 25.0F)
                    colorB = BValue(6) + ((BValue(7) - BValue(6)) * txtZureCount / 25.0F)

                Case 126 To 150 '中間(青)～紫

                    colorR = RValue(7) + ((RValue(8) - RValue(7)) * txtZureCount / 25.0F)
                    colorG = GValue(7) + ((GValue(8) - GValue(7)) * txtZureCount / 25.0F)
                    colorB = BValue(7) + ((BValue(8) - BValue(7)) * txtZureCount / 25.0F)

            End Select

            ' The Single components are narrowed to Integer by implicit conversion, which rounds.
            ' Interpolating between valid 0 to 255 colors keeps each result inside that range, as
            ' FromArgb requires.
            iro = New System.Drawing.SolidBrush(Color.FromArgb(255, colorR, colorG, colorB))
            ' Each cell sits after the title margin, and the bar top is 12 px below the graph
            ' bottom plus LegendPositionY.
            excStartPosX = (zureCount - 1) * cellWidth + TitleArea + excStartPosX2
            excStartPosY = _FLUXgraph_RightBottom.Y + 12 + Pblc.ConterInfo.LegendPositionY
            excCellWidth = cellWidth
            excCellHeight = CSng(koihyouY / 2.0)

            conterGraphic.FillRectangle(iro, excStartPosX, excStartPosY, excCellWidth, excCellHeight)
            iro.Dispose()
        Next

        '最小値の色
        iro = New System.Drawing.SolidBrush(Color.FromArgb(255, CInt(RValue(1)), CInt(GValue(1)), CInt(BValue(1))))
        ' The min swatch covers the first 10 px at the legend's left end, inside the title margin.
        excStartPosX = excStartPosX2                               '開始位置
        excStartPosY = _FLUXgraph_RightBottom.Y + 12 + Pblc.ConterInfo.LegendPositionY
        excCellWidth = 10.0F
        excCellHeight = CSng(koihyouY / 2.0)                          '高さ
        conterGraphic.FillRectangle(iro, excStartPosX, excStartPosY, excCellWidth, excCellHeight)
        iro.Dispose()

        '最大値の色
        iro = New System.Drawing.SolidBrush(Color.FromArgb(255, CInt(RValue(9)), CInt(GValue(9)), CInt(BValue(9))))
        ' The max swatch covers the last 10 px at the 281 px legend's right end.
        excStartPosX = CSng(excStartPosX2 + LineWidth - 10)        '開始位置
        excStartPosY = _FLUXgraph_RightBottom.Y + 12 + Pblc.ConterInfo.LegendPositionY
        excCellWidth = 10.0F
        excCellHeight = CSng(koihyouY / 2.0)
        conterGraphic.FillRectangle(iro, excStartPosX, excStartPosY, excCellWidth, excCellHeight)
        iro.Dispose()

        ' The label font comes from the legend settings and is released at the end of the routine.
        Dim canvas As New Font(Pblc.ConterInfo.LegendLabelFontName, CSng(Pblc.ConterInfo.LegendLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        ' Seven ticks mark the start of each 25-cell block, plus the far end. Tick k sits at (k -
        ' 1) * 25 cells past the title margin, so tick 7 lands 150 cells in, at the bar's right
        ' end.
        For txtZureCount = 1 To 7
            excStartPosX = CSng((txtZureCount - 1) * 25) * cellWidth + TitleArea + excStartPosX2
            excStartPosY = CSng(_FLUXgraph_RightBottom.Y + koihyouY / 2.0 + 12 + Pblc.ConterInfo.LegendPositionY)
            excStartPosY2 = CSng((txtZureCount - 1) * 25) * cellWidth + TitleArea + excStartPosX2
            exStartPosY2 = excStartPosY + 2
            Dim pen1 As System.Drawing.Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)
            ' Start and end share the same X, so each tick is a 2 px vertical stroke hanging from
            ' the bar's bottom edge.
            conterGraphic.DrawLine(pen1, excStartPosX, excStartPosY, excStartPosY2, exStartPosY2)
            pen1.Dispose()

            excLableType = excValues(txtZureCount)
            ' The measured width is used to center the scale label horizontally under its tick.
            Dim fontSize As Size = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, excLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
            fontSize = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, excLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)

            '文字列の設定
            excStartPosX = CSng((txtZureCount - 1) * 25) * cellWidth + TitleArea + excStartPosX2 - fontSize.Width / 2.0
            ' Labels start 2 px below the tick end, which is 4 px below the bar.
            exStartPosY2 = exStartPosY2 + 2
            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Windows.Forms.TextRenderer.DrawText(conterGraphic, excLableType, canvas, New Point(CInt(excStartPosX), CInt(exStartPosY2)), Color.Black, TextFormatFlags.NoPadding)
        Next

        ' excStartPosX still holds the seventh label's left edge. The unit text therefore starts
        ' 10 px past the right end of that label, on the same baseline.
        excLableType = excValues(7)
        Dim sz As System.Drawing.Size
        sz = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, excLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
        sz = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, excLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
        excStartPosX = excStartPosX + sz.Width + 10.0F
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        'データ値を追加
        Windows.Forms.TextRenderer.DrawText(conterGraphic, lstText, canvas, New Point(CInt(excStartPosX), CInt(exStartPosY2)), Color.Black, TextFormatFlags.NoPadding)
        canvas.Dispose()

    End Sub


    ''' <summary>
    ''' Draws a gradient bar under the V graph, always from the water-flux contour setting, since
    ''' typeIndex is not read. The bar spans the graph's full width with seven tick labels, and the
    ''' unit text sits right of the graph. There are no min/max swatches.
    ''' </summary>
    Private Shared Sub 凡例描画_VGraph(ByRef conterGraphic As Graphics, typeIndex As Integer)
        Dim txtCount, txtZureCount, zureCount As Integer, cellWidth, cellHeight As Single
        Dim colorR, colorG, colorB As Single

        Dim TitleArea As Single = 20.0F 'タイトル部分
        Dim NameArea As Single = 20.0F '「ADCPデータアクセス」部分

        Dim excCellHeight, excStartPosY2 As Single
        Dim excLableType As String
        Dim exStartPosX, exStartPosY As Single, exCellWidth, exStartPosX2 As Single
        Dim exCellHeight As Single
        Dim exStartPosY2 As Single
        Dim exLableType As String
        Dim excScale As String
        Dim excValues(7) As String
        Dim RValue(10) As Single
        Dim BValue(10) As Single
        Dim GValue(10) As Single
        Dim kb As Integer = 0
        Dim koihyouY As Integer
        Dim LineWidth As Integer
        Dim lstText As String = ""
        Dim iro As System.Drawing.SolidBrush


        LineWidth = 28
        ' Half of koihyouY, 14 px, gives the bar height and the tick offset, as in the flux
        ' legend.
        koihyouY = 28

        '表示の幅を取得するように変更
        exCellWidth = _Vgraph_RightTop.X - _Vgraph_LeftTop.X
        ' The gradient starts at the V graph's left edge, and the plot width held in exCellWidth
        ' is split into 150 cells. For example, a width of 600 px gives 4 px cells.
        exStartPosX2 = _Vgraph_LeftBottom.X

        '==================================================
        'コンターカラースケール構造体のセットアップ
        '==================================================

        Dim conterInfo As CommonDrawInfoClass = Nothing

        ' The scale colors, labels and unit always come from the water-flux setting, whatever
        ' typeIndex says.
        conterInfo = Pblc.ConterInfo.ConterWaterFluxInfo

        Dim ks As Integer
        For ks = 1 To 7
            RValue(ks + 1) = conterInfo.ColorInfos(ks - 1).R
            GValue(ks + 1) = conterInfo.ColorInfos(ks - 1).G
            BValue(ks + 1) = conterInfo.ColorInfos(ks - 1).B
            excValues(ks) = CStr(conterInfo.ColorInfos(ks - 1).Scale)
        Next

        RValue(1) = conterInfo.MinColorInfo.R
        GValue(1) = conterInfo.MinColorInfo.G
        BValue(1) = conterInfo.MinColorInfo.B

        RValue(9) = conterInfo.MaxColorInfo.R
        GValue(9) = conterInfo.MaxColorInfo.G
        BValue(9) = conterInfo.MaxColorInfo.B


        RValue(10) = conterInfo.BadColorInfo.R
        RValue(10) = conterInfo.BadColorInfo.G
        RValue(10) = conterInfo.BadColorInfo.B

        lstText = conterInfo.UnitText

        cellWidth = CSng(exCellWidth / 150.0)

        ' Same 25-cell-block interpolation as the flux legend; only the x origin and cell width
        ' differ.
        For zureCount = 1 To 150

            txtZureCount = txtZureCount + 1
            If txtZureCount > 25 Then
                txtZureCount = 1
            End If

            Select Case zureCount
                Case 1 To 25 '赤～中間(橙)

                    colorR = RValue(2) + ((RValue(3) - RValue(2)) * txtZureCount / 25.0F)
                    colorG = GValue(2) + ((GValue(3) - GValue(2)) * txtZureCount / 25.0F)
                    colorB = BValue(2) + ((BValue(3) - BValue(2)) * txtZureCount / 25.0F)

                Case 26 To 50 '中間(橙)～中間(黄)

                    colorR = RValue(3) + ((RValue(4) - RValue(3)) * txtZureCount / 25.0F)
                    colorG = GValue(3) + ((GValue(4) - GValue(3)) * txtZureCount / 25.0F)
                    colorB = BValue(3) + ((BValue(4) - BValue(3)) * txtZureCount / 25.0F)

                Case 51 To 75 '中間(黄)～中間(緑)

                    colorR = RValue(4) + ((RValue(5) - RValue(4)) * txtZureCount / 25.0F)
                    colorG = GValue(4) + ((GValue(5) - GValue(4)) * txtZureCount / 25.0F)
                    colorB = BValue(4) + ((BValue(5) - BValue(4)) * txtZureCount / 25.0F)

                Case 76 To 100  '中間(緑)～(シアン)

                    colorR = RValue(5) + ((RValue(6) - RValue(5)) * txtZureCount / 25.0F)
                    colorG = GValue(5) + ((GValue(6) - GValue(5)) * txtZureCount / 25.0F)
                    colorB = BValue(5) + ((BValue(6) - BValue(5)) * txtZureCount / 25.0F)

                Case 101 To 125 '(シアン)～中間(青)

                    colorR = RValue(6) + ((RValue(7) - RValue(6)) * txtZureCount / 25.0F)
                    colorG = GValue(6) + ((GValue(7) - GValue(6)) * txtZureCount / 25.0F)
                    colorB = BValue(6) + ((BValue(7) - BValue(6)) * txtZureCount / 25.0F)

                Case 126 To 150 '中間(青)～紫

                    colorR = RValue(7) + ((RValue(8) - RValue(7)) * txtZureCount / 25.0F)
                    colorG = GValue(7) + ((GValue(8) - GValue(7)) * txtZureCount / 25.0F)
                    colorB = BValue(7) + ((BValue(8) - BValue(7)) * txtZureCount / 25.0F)

            End Select
            iro = New System.Drawing.SolidBrush(Color.FromArgb(255, colorR, colorG, colorB))
            exStartPosX = CSng((zureCount - 1) * cellWidth + exStartPosX2)
            ' The bar top is 12 px below the V graph bottom, moved by LegendPositionY.
            exStartPosY = _Vgraph_RightBottom.Y + 12 + Pblc.ConterInfo.LegendPositionY
            exCellWidth = cellWidth
            exCellHeight = CSng(koihyouY / 2.0)

            conterGraphic.FillRectangle(iro, exStartPosX, exStartPosY, exCellWidth, exCellHeight)
            iro.Dispose()
        Next

        Dim canvas As New Font(Pblc.ConterInfo.LegendLabelFontName, CSng(Pblc.ConterInfo.LegendLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        ' Tick k is at (k - 1) * 25 cells from the graph's left edge, so tick 7 falls exactly on
        ' the graph's right edge.
        For txtZureCount = 1 To 7
            exStartPosX = (txtZureCount - 1) * 25 * cellWidth + exStartPosX2
            exStartPosY = CSng(_Vgraph_RightBottom.Y + koihyouY / 2.0 + 12 + Pblc.ConterInfo.LegendPositionY)
            exStartPosY2 = (txtZureCount - 1) * 25 * cellWidth + exStartPosX2
            excStartPosY2 = exStartPosY + 2
            Dim pen1 As System.Drawing.Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

            conterGraphic.DrawLine(pen1, exStartPosX, exStartPosY, exStartPosY2, excStartPosY2)
            pen1.Dispose()
            exLableType = excValues(txtZureCount)
            Dim fontSize As Size = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, exLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
            fontSize = System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, exLableType, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
            exStartPosX = CSng((txtZureCount - 1) * 25) * cellWidth + exStartPosX2 - fontSize.Width / 2.0
            excStartPosY2 = excStartPosY2 + 2
            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Windows.Forms.TextRenderer.DrawText(conterGraphic, exLableType, canvas, New Point(CInt(exStartPosX), CInt(excStartPosY2)), Color.Black, TextFormatFlags.NoPadding)

        Next
        exLableType = excValues(7)

        System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, lstText, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
        System.Windows.Forms.TextRenderer.MeasureText(conterGraphic, lstText, canvas, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' The unit text starts 5 px right of the graph's right edge, level with the bar top.
        exStartPosX = CSng(_Vgraph_RightTop.X + 5)
        exStartPosY = CSng(_Vgraph_RightBottom.Y + Pblc.ConterInfo.LegendPositionY + 12)
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        'データ値を追加
        Windows.Forms.TextRenderer.DrawText(conterGraphic, lstText, canvas, New Point(CInt(exStartPosX), CInt(exStartPosY)), Color.Black, TextFormatFlags.NoPadding)
        canvas.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the water-flux gradient as a vertical strip in the margin left of the H graph, from
    ''' the first scale color at the bottom to the eighth at the top. It draws no labels or unit
    ''' text, and typeIndex is not read.
    ''' </summary>
    Private Shared Sub 凡例描画_HGraph(ByRef conterGraphic As Graphics, typeIndex As Integer)
        Dim txtCount, txtZureCount, zureCount As Integer
        Dim cellHeight As Single
        Dim colorR, colorG, colorB As Single

        Dim excStartPosY As Single

        Dim excScale As String
        Dim excValues(7) As String
        Dim RValue(10) As Single
        Dim BValue(10) As Single
        Dim GValue(10) As Single
        Dim LineWidth As Integer
        Dim lstText As String = ""
        Dim iro As System.Drawing.SolidBrush

        ' The strip height equals the graph's pixel height, from the bottom Y to the top Y, stored
        ' as Integer.
        LineWidth = _Hgraph_LeftBottom.Y - _Hgraph_LeftTop.Y
        Dim exStartPosX As Single = _Hgraph_LeftBottom.X
        Dim excCellWidth As Single

        Dim conterInfo As CommonDrawInfoClass = Nothing

        conterInfo = Pblc.ConterInfo.ConterWaterFluxInfo

        Dim ks As Integer
        For ks = 1 To 7
            RValue(ks + 1) = conterInfo.ColorInfos(ks - 1).R
            GValue(ks + 1) = conterInfo.ColorInfos(ks - 1).G
            BValue(ks + 1) = conterInfo.ColorInfos(ks - 1).B
            excValues(ks) = CStr(conterInfo.ColorInfos(ks - 1).Scale)
        Next

        RValue(1) = conterInfo.MinColorInfo.R
        GValue(1) = conterInfo.MinColorInfo.G
        BValue(1) = conterInfo.MinColorInfo.B

        RValue(9) = conterInfo.MaxColorInfo.R
        GValue(9) = conterInfo.MaxColorInfo.G
        BValue(9) = conterInfo.MaxColorInfo.B

        RValue(10) = conterInfo.BadColorInfo.R
        RValue(10) = conterInfo.BadColorInfo.G
        RValue(10) = conterInfo.BadColorInfo.B

        lstText = conterInfo.UnitText

        ' Cell height is the graph height over 150. For example, a 300 px graph gives 2 px cells.
        cellHeight = CSng(LineWidth / 150.0)

        For zureCount = 1 To 150
            txtZureCount = txtZureCount + 1
            If txtZureCount > 25 Then
                txtZureCount = 1
            End If

            Select Case zureCount
                Case 1 To 25 '赤～中間(橙)

                    colorR = RValue(2) + ((RValue(3) - RValue(2)) * txtZureCount / 25.0F)
                    colorG = GValue(2) + ((GValue(3) - GValue(2)) * txtZureCount / 25.0F)
                    colorB = BValue(2) + ((BValue(3) - BValue(2)) * txtZureCount / 25.0F)

                Case 26 To 50 '中間(橙)～中間(黄)

                    colorR = RValue(3) + ((RValue(4) - RValue(3)) * txtZureCount / 25.0F)
                    colorG = GValue(3) + ((GValue(4) - GValue(3)) * txtZureCount / 25.0F)
                    colorB = BValue(3) + ((BValue(4) - BValue(3)) * txtZureCount / 25.0F)

                Case 51 To 75 '中間(黄)～中間(緑)

                    colorR = RValue(4) + ((RValue(5) - RValue(4)) * txtZureCount / 25.0F)
                    colorG = GValue(4) + ((GValue(5) - GValue(4)) * txtZureCount / 25.0F)
                    colorB = BValue(4) + ((BValue(5) - BValue(4)) * txtZureCount / 25.0F)

                Case 76 To 100  '中間(緑)～(シアン)

                    colorR = RValue(5) + ((RValue(6) - RValue(5)) * txtZureCount / 25.0F)
                    colorG = GValue(5) + ((GValue(6) - GValue(5)) * txtZureCount / 25.0F)
                    colorB = BValue(5) + ((BValue(6) - BValue(5)) * txtZureCount / 25.0F)

                Case 101 To 125 '(シアン)～中間(青)

                    colorR = RValue(6) + ((RValue(7) - RValue(6)) * txtZureCount / 25.0F)
                    colorG = GValue(6) + ((GValue(7) - GValue(6)) * txtZureCount / 25.0F)
                    colorB = BValue(6) + ((BValue(7) - BValue(6)) * txtZureCount / 25.0F)

                Case 126 To 150 '中間(青)～紫

                    colorR = RValue(7) + ((RValue(8) - RValue(7)) * txtZureCount / 25.0F)
                    colorG = GValue(7) + ((GValue(8) - GValue(7)) * txtZureCount / 25.0F)
                    colorB = BValue(7) + ((BValue(8) - BValue(7)) * txtZureCount / 25.0F)

            End Select
            iro = New System.Drawing.SolidBrush(Color.FromArgb(255, colorR, colorG, colorB))
            excCellWidth = CSng(cellHeight)
            ' The strip width is ConterMarginYJiku - 3, and its left edge is the margin width plus
            ' 2 px left of the graph. The right edge therefore ends 1 px before the graph's left
            ' edge.
            Dim excCellHeight As Single = CSng(mdlData.ConterMarginYJiku - 3)
            exStartPosX = CSng(_Hgraph_LeftBottom.X - mdlData.ConterMarginYJiku + 2)
            ' Cells stack upward: cell z spans from bottom - z * cellHeight down to bottom - (z -
            ' 1) * cellHeight, so the first scale color sits at the bottom.
            excStartPosY = CSng(_Hgraph_LeftBottom.Y - ((zureCount - 1) * cellHeight) - excCellWidth)

            ' In this call excCellHeight supplies the rectangle width (the strip width) and
            ' excCellWidth supplies the height (one cell's height).
            conterGraphic.FillRectangle(iro, exStartPosX, excStartPosY, excCellHeight, excCellWidth)
            iro.Dispose()
        Next

    End Sub

#End Region

End Class
