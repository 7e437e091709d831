' Draws the flow profile plots of the float graph onto a Graphics object passed in by the caller.
' The vertical plot shows one ensemble's layer values against cell mid-depth, and the horizontal
' plot shows one layer's values across a range of ensembles against cumulative distance. Both
' plotting routines read the same table from GetWaterFluxData and colour each value through
' myFnc.GetColorInfoNormal with the water-flux contour settings. They map values to pixels with
' the shared _XjikuMin, _XjikuMax, _drawWidthUnitM and _drawHeightUnitM and the plot corner
' points, so these must be set before either routine runs. Line widths, marker sizes and colours
' come from the DrawFloatGraph form's combo boxes, colour buttons and radio buttons.
' selectEnsVGraph keeps the ensemble and distance boxes in step with the scroll bar, and
' GetSigmaDistance picks the cumulative distance array for the chosen tracking source.
Partial Public Class classDrawFloatGraph

    ''' <summary>
    ''' Plots one ensemble as markers joined by line segments, working layer by layer from the first
    ''' layer after the water-cut layers down to layer sou. The x position comes from the layer
    ''' value and the y position from the cell's mid-depth.
    ''' </summary>
    Private Shared Sub DrawVgraph(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        Dim avarage28ExistFlag As Boolean = False
        Dim kasaneji As Long

        ' Nothing is drawn while TextBox_Ens reads 0. This check sits outside the Try block, so
        ' text that CDbl cannot convert raises to the caller.
        If CDbl(DrawFloatGraph.TextBox_Ens.Text) <> 0 Then

            ' Any of these three buttons switches to the averaged-section mode, where the entered
            ' number is remapped through fluxData_kubun and extra rings are drawn at depth
            ' fractions of the bottom.
            If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_gaibu.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Then
                avarage28ExistFlag = True
            Else
                avarage28ExistFlag = False
            End If
            Dim kasanenRange As Integer
            kasanenRange = 1
            ' kasanen is indexed as (ensemble row, layer), and the same table also feeds
            ' DrawHgraph.
            Dim kasanen = GetWaterFluxData() '各アンサンブルごとの流れを抽出

            Dim conterCount As Integer
            Dim Color_Layerkasanen As Integer
            ' Layers up to WaterCutLayerCount are skipped; plotting starts at the next layer.
            conterCount = Pblc.ConterInfo.WaterCutLayerCount
            Color_Layerkasanen = conterCount + 1

            Dim kasanenKaishi As Single
            Dim kasanenShuryo As Single
            Dim yKaishi As Single
            Dim yShuryo As Single

            Dim conterInfo As CommonDrawInfoClass = Pblc.ConterInfo.ConterWaterFluxInfo
            Dim fluxColorInfo As ColorInfo
            Dim fluxColorInfoTmp As ColorInfo
            fluxColorInfo = Nothing
            fluxColorInfoTmp = Nothing

            Dim putColor0 As Color
            Dim putColor1 As Color
            putColor0 = Nothing
            putColor1 = Nothing

            ' A missing line-width selection gives 0, which suppresses every connecting line while
            ' the markers are still drawn.
            Dim kasanen_width As Single = DrawFloatGraph.ComboVLine.SelectedItem
            If DrawFloatGraph.ComboVLine.SelectedItem = Nothing Then
                kasanen_width = 0
            End If

            ' A marker diameter of 0, including no selection, falls back to 6 pixels.
            Dim kasanen_mar As Single = DrawFloatGraph.ComboVmar.SelectedItem
            If kasanen_mar = 0 Then
                kasanen_mar = 6
            End If

            putColor0 = DrawFloatGraph.Button2.BackColor
            putColor1 = DrawFloatGraph.Button1.BackColor


            ' A negative entry is written back as 0, and the lookups below read the box again, so
            ' they use 0.
            If CDbl(DrawFloatGraph.TextBox_Ens.Text) < 0 Then
                DrawFloatGraph.TextBox_Ens.Text = 0
            End If


            ' In averaged mode an entered number n selects row fluxData_kubun(n) - 1 of kasanen;
            ' for example, n = 2 with fluxData_kubun(2) = 15 plots row 14. If n lies beyond the
            ' table, kasaneji keeps its initial 0.
            If avarage28ExistFlag Then
                If CDbl(DrawFloatGraph.TextBox_Ens.Text) <= UBound(fluxData_kubun) Then
                    kasaneji = fluxData_kubun(CInt(DrawFloatGraph.TextBox_Ens.Text)) - 1
                End If
            Else
                kasaneji = CInt(DrawFloatGraph.TextBox_Ens.Text)
            End If

            ' Any exception while indexing or drawing ends the loop silently, and the layers
            ' already drawn stay on the Graphics.
            Try
                For i As Long = Color_Layerkasanen To sou Step kasanenRange

                    ' A layer is plotted when the depth limit is automatic, unset (0), or at least
                    ' as deep as the cell's lower boundary _cellDepth(i, 2).
                    If Pblc.ConterInfo.CanAutoCalcMaxDepth OrElse Pblc.ConterInfo.DisplayMaxDepth = 0.0 OrElse Pblc.ConterInfo.DisplayMaxDepth >= _cellDepth(i, 2) Then


                        ' The colours at this layer and at the next one are the two ends of the
                        ' gradient on the segment between them; the last layer uses its own colour
                        ' for both ends.
                        fluxColorInfo = (myFnc.GetColorInfoNormal(kasanen(kasaneji, i), conterInfo))

                        If i <> sou Then
                            fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(kasaneji, i + 1), conterInfo))
                        Else
                            fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(kasaneji, i), conterInfo))
                        End If
                        '流れの大きさのメモリ
                        kasanenKaishi = (kasanen(kasaneji, i) - _XjikuMin) * _drawWidthUnitM + _Vgraph_LeftTop.X
                        ' The x pixel is (value - _XjikuMin) * _drawWidthUnitM from the plot's
                        ' left edge. For example, a value of 0.5 with a minimum of -1 and 100 px
                        ' per unit lands 150 px right of _Vgraph_LeftTop.X. The last layer reuses
                        ' its own value as the end point.
                        If i <> sou Then
                            kasanenShuryo = (kasanen(kasaneji, i + 1) - _XjikuMin) * _drawWidthUnitM + _Vgraph_LeftTop.X
                        Else
                            kasanenShuryo = (kasanen(kasaneji, i) - _XjikuMin) * _drawWidthUnitM + _Vgraph_LeftTop.X
                        End If
                        '深さのメモリ

                        yKaishi = (_cellDepth(i, 1) + _cellDepth(i, 2)) / 2 * _drawHeightUnitM + _Vgraph_LeftTop.Y
                        ' Each point sits at its cell's mid-depth; for example, a cell from 1.0 to
                        ' 1.5 is placed 1.25 * _drawHeightUnitM below _Vgraph_LeftTop.Y. The
                        ' segment's end point uses cell i + 1.
                        yShuryo = (_cellDepth(i + 1, 1) + _cellDepth(i + 1, 2)) / 2 * _drawHeightUnitM + _Vgraph_LeftTop.Y

                        '手前側の流れと向こう側の流れの線を描画
                        If kasanen_width <> 0 Then
                            If i <> sou Then

                                ' A segment is drawn only when both of its end values are below
                                ' _XjikuMax, so an off-scale value breaks the line on both sides
                                ' of it.
                                If (_XjikuMax > kasanen(kasaneji, i) And _XjikuMax > kasanen(kasaneji, i + 1)) Then
                                    If DrawFloatGraph.RadioButton1.Checked Then
                                        ' Segments of 1.5 pixels or less use a solid brush of the
                                        ' start colour, because a gradient needs two separate end
                                        ' points.
                                        If Math.Sqrt((kasanenShuryo - kasanenKaishi) ^ 2 + (yShuryo - yKaishi) ^ 2) > 1.5 Then
                                            Dim gbrs As New Drawing2D.LinearGradientBrush(
                                                        New Drawing.Point(kasanenKaishi, yKaishi),
                                                        New Drawing.Point(kasanenShuryo, yShuryo),
                                                        Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)),
                                                        Color.FromArgb(255, CInt(fluxColorInfoTmp.R), CInt(fluxColorInfoTmp.G), CInt(fluxColorInfoTmp.B)))
                                            Dim pens As New Pen(gbrs, kasanen_width)
                                            '流れの大きさと軌道の描画
                                            conterGraphic.DrawLine(pens, kasanenKaishi, yKaishi, kasanenShuryo, yShuryo)
                                            pens.Dispose()
                                            gbrs.Dispose()
                                        Else
                                            Dim gbrz As New SolidBrush(Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)))
                                            Dim pens As New Pen(gbrz, kasanen_width)
                                            '流れの大きさと軌道の描画
                                            conterGraphic.DrawLine(pens, kasanenKaishi, yKaishi, kasanenShuryo, yShuryo)
                                            pens.Dispose()
                                            gbrz.Dispose()
                                        End If
                                    Else
                                        ' With RadioButton1 off, every segment takes the single
                                        ' colour of Button1.
                                        Dim gbrs As New SolidBrush(Color.FromArgb(255, CInt(putColor1.R), CInt(putColor1.G), CInt(putColor1.B)))
                                        Dim pens As New Pen(gbrs, kasanen_width)
                                        conterGraphic.DrawLine(pens, kasanenKaishi, yKaishi, kasanenShuryo, yShuryo)
                                        pens.Dispose()
                                        gbrs.Dispose()
                                    End If
                                End If
                            End If
                        End If
                        ' Markers are drawn for every plotted layer whose value is below
                        ' _XjikuMax, whatever the line width is.
                        If _XjikuMax > kasanen(kasaneji, i) Then
                            Dim gbr2 As SolidBrush
                            ' RadioButton3 colours markers by value; otherwise they take Button2's
                            ' colour.
                            If DrawFloatGraph.RadioButton3.Checked Then
                                gbr2 = New SolidBrush(Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)))
                            Else
                                gbr2 = New SolidBrush(Color.FromArgb(255, CInt(putColor0.R), CInt(putColor0.G), CInt(putColor0.B)))
                            End If


                            ' Offsetting by half the diameter centres the filled circle on the
                            ' point.
                            conterGraphic.FillEllipse(gbr2, kasanenKaishi - kasanen_mar / 2, yKaishi - kasanen_mar / 2, kasanen_mar, kasanen_mar)

                            ' In averaged mode a ring of diameter marker + 8 and pen width 3, in
                            ' the marker's colour, marks the cells that contain depth fractions of
                            ' the section's bottom depth.
                            If avarage28ExistFlag Then
                                Dim limitMaxDepth As Single
                                Single.TryParse(DrawFloatGraph.TextBox_limitDep.Text, limitMaxDepth)
                                Dim nari As Integer = CInt(DrawFloatGraph.TextBox_Ens.Text)
                                Dim bottomDepth As Single
                                If avarage28ExistFlag Then
                                    ' For entered number n the bottom depth is recalcDanmen28(2n -
                                    ' 1), divided by 100 before it is compared with the cell
                                    ' depths. The inner test repeats the outer condition, so this
                                    ' branch is always taken.
                                    bottomDepth = recalcDanmen28(nari * 2 - 1) / 100
                                Else
                                    bottomDepth = _btData(nari) / 100
                                End If
                                Dim depth20 As Single = CSng(bottomDepth * 0.2)
                                Dim depth80 As Single = CSng(bottomDepth * 0.8)
                                Dim depth60 As Single = CSng(bottomDepth * 0.6)

                                Dim penX As Pen = Nothing
                                penX = New Pen(gbr2.Color, 3)
                                Dim penW As Single = kasanen_mar + 8

                                ' When the bottom is no deeper than TextBox_limitDep (0 if the
                                ' text does not parse), one ring marks the cell containing 60% of
                                ' the depth; deeper sections get rings at 20% and 80%. For
                                ' example, a bottom of 3.0 with a limit of 2.0 rings the cells
                                ' containing 0.6 and 2.4. A cell matches when the depth is greater
                                ' than its top and no greater than its lower boundary.
                                If bottomDepth <= limitMaxDepth Then
                                    If depth60 > _cellDepth(i, 1) And depth60 <= _cellDepth(i, 2) Then
                                        conterGraphic.DrawEllipse(penX, kasanenKaishi - penW / 2, yKaishi - penW / 2, penW, penW)
                                    End If
                                Else
                                    If depth20 > _cellDepth(i, 1) And depth20 <= _cellDepth(i, 2) Then
                                        conterGraphic.DrawEllipse(penX, kasanenKaishi - penW / 2, yKaishi - penW / 2, penW, penW)
                                    End If
                                    If depth80 > _cellDepth(i, 1) And depth80 <= _cellDepth(i, 2) Then
                                        conterGraphic.DrawEllipse(penX, kasanenKaishi - penW / 2, yKaishi - penW / 2, penW, penW)
                                    End If
                                End If
                                penX.Dispose()

                            End If
                            gbr2.Dispose()
                        End If

                    End If

                Next
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Plots the one layer chosen in TextBox4 across a range of ensembles, with x from the
    ''' cumulative distance ΣDistance2 and y rising with the value from the plot's bottom edge.
    ''' Segments and markers appear only where the layer lies above the bottom depth and the value
    ''' is below _XjikuMax.
    ''' </summary>
    Private Shared Sub DrawHgraph(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        Dim kasanen = GetWaterFluxData() '平均流れを読み込み
        Dim Distance = _mdlCalcDischarge.ΣDistance2

        Dim conterCount As Integer
        Dim RED_partition As Integer
        conterCount = Pblc.ConterInfo.WaterCutLayerCount
        RED_partition = conterCount + 1

        Dim kasanenK As Long
        Dim conterKaishi As Single
        Dim conterShuryo As Single
        Dim y1 As Single
        Dim y2 As Single

        Dim kasanen_DanmenKaishi As Integer
        Dim kasanen_DanmenShuryo As Integer
        '流れを描画する断面を左端にし、最後に右端にする処理？
        kasanen_DanmenKaishi = 1
        kasanen_DanmenShuryo = Distance.Length()
        ' The start and end are ordered so the loop always runs from the smaller ensemble number
        ' to the larger. These numbers are 1-based, while the loop index and the Distance and
        ' kasanen rows are 0-based.
        If Pblc.DrawFluxEndEns < Pblc.DrawFluxStartEns Then
            Dim tmp = Pblc.DrawFluxEndEns
            kasanen_DanmenKaishi = tmp
            kasanen_DanmenShuryo = Pblc.DrawFluxStartEns
        Else
            Dim tmp = Pblc.DrawFluxStartEns
            kasanen_DanmenKaishi = tmp
            kasanen_DanmenShuryo = Pblc.DrawFluxEndEns
        End If

        Dim gkasanen(sou, kasanen_DanmenShuryo) As Single

        Dim conterInfo As CommonDrawInfoClass = Pblc.ConterInfo.ConterWaterFluxInfo
        Dim fluxColorInfo As ColorInfo
        Dim fluxColorInfoTmp As ColorInfo
        fluxColorInfo = Nothing
        fluxColorInfoTmp = Nothing

        Dim putColor0 As Color
        Dim putColor1 As Color
        putColor0 = Nothing
        putColor1 = Nothing

        Dim kasanen_width As Single = DrawFloatGraph.ComboHline.SelectedItem
        If DrawFloatGraph.ComboHline.SelectedItem = Nothing Then
            kasanen_width = 0
        End If

        putColor0 = DrawFloatGraph.Button4.BackColor
        putColor1 = DrawFloatGraph.Button3.BackColor

        Dim kasanen_mar As Single = DrawFloatGraph.ComboHmar.SelectedItem
        If kasanen_mar = 0 Then
            kasanen_mar = 6
        End If

        ' The layer index must be valid for kasanen, _cellDepth and the depth test on every
        ' ensemble.
        kasanenK = CInt(DrawFloatGraph.TextBox4.Text)

        For i As Long = kasanen_DanmenKaishi - 1 To kasanen_DanmenShuryo - 1 Step 1

            ' This uses the same depth-limit rule as the vertical plot, but it depends only on the
            ' chosen layer, so either every ensemble in the range is plotted or none is.
            If Pblc.ConterInfo.CanAutoCalcMaxDepth OrElse Pblc.ConterInfo.DisplayMaxDepth = 0.0 OrElse Pblc.ConterInfo.DisplayMaxDepth >= _cellDepth(kasanenK, 2) Then


                gkasanen(kasanenK, i) = kasanen(i, kasanenK)

                '横軸断面の流れの色判定
                fluxColorInfo = (myFnc.GetColorInfoNormal(kasanen(i, kasanenK), conterInfo))

                '各断面での流れの大きさを描画(各垂線の等高線と同じ)
                If i = kasanen_DanmenKaishi - 1 Then
                    ' The first ensemble is pinned 5 pixels inside the left edge, whatever its
                    ' distance; y is measured upward from _Hgraph_LeftBottom.Y by (value -
                    ' _XjikuMin) * _drawHeightUnitM.
                    conterKaishi = 0 * _drawWidthUnitM + _Hgraph_LeftTop.X + 5
                    y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM

                ElseIf i = kasanen_DanmenShuryo - 1 Then
                    conterKaishi = Distance(i) * _drawWidthUnitM + _Hgraph_LeftTop.X - 5
                    y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM
                Else
                    conterKaishi = Distance(i) * _drawWidthUnitM + _Hgraph_LeftTop.X
                    y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM
                End If

                ' The segment's end point is the next ensemble, and when that one is the last (i =
                ' end - 2) it gets the same 5-pixel inset. For example, with start 3 and end 7, i
                ' runs from 2 to 6: i = 5 takes the inset end point, and i = 6 keeps the previous
                ' end point but draws only its marker.
                If i < kasanen_DanmenShuryo - 2 Then
                    conterShuryo = Distance(i + 1) * _drawWidthUnitM + _Hgraph_LeftTop.X
                    y2 = _Hgraph_LeftBottom.Y - (kasanen(i + 1, kasanenK) - _XjikuMin) * _drawHeightUnitM

                    fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(i + 1, kasanenK), conterInfo))
                End If

                If i = kasanen_DanmenShuryo - 2 Then

                    conterShuryo = Distance(i + 1) * _drawWidthUnitM + _Hgraph_LeftTop.X - 5
                    y2 = _Hgraph_LeftBottom.Y - (kasanen(i + 1, kasanenK) - _XjikuMin) * _drawHeightUnitM
                    fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(i + 1, kasanenK), conterInfo))
                End If


                '右岸が始点.終点の時の処理
                If Xflip Then
                    If i = kasanen_DanmenKaishi - 1 Then
                        conterKaishi = _Hgraph_RightTop.X - Distance(i) * _drawWidthUnitM - 5
                        y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM

                    ElseIf i = kasanen_DanmenShuryo - 1 Then
                        conterKaishi = 0 * _drawWidthUnitM + _Hgraph_LeftTop.X + 5
                        y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM
                    Else
                        conterKaishi = _Hgraph_RightTop.X - Distance(i) * _drawWidthUnitM
                        y1 = _Hgraph_LeftBottom.Y - (kasanen(i, kasanenK) - _XjikuMin) * _drawHeightUnitM
                    End If

                    If i < kasanen_DanmenShuryo - 2 Then
                        conterShuryo = _Hgraph_RightTop.X - Distance(i + 1) * _drawWidthUnitM
                        y2 = _Hgraph_LeftBottom.Y - (kasanen(i + 1, kasanenK) - _XjikuMin) * _drawHeightUnitM
                        fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(i + 1, kasanenK), conterInfo))
                    End If
                    If i = kasanen_DanmenShuryo - 2 Then
                        conterShuryo = _Hgraph_RightTop.X - Distance(i + 1) * _drawWidthUnitM + 5
                        y2 = _Hgraph_LeftBottom.Y - (kasanen(i + 1, kasanenK) - _XjikuMin) * _drawHeightUnitM
                        fluxColorInfoTmp = (myFnc.GetColorInfoNormal(kasanen(i + 1, kasanenK), conterInfo))
                    End If
                End If

                ' This is the segment's length in pixels; below 2 pixels a solid brush replaces
                ' the gradient.
                Dim zurashi As Single = Math.Sqrt((conterShuryo - conterKaishi) ^ 2 + (y2 - y1) ^ 2)

                '手前側の流れと向こう側の流れの線を描画

                Dim gbr1 As SolidBrush = Nothing
                Dim gbrs As Drawing2D.LinearGradientBrush = Nothing

                ' RadioButton13 colours lines by value, either as a gradient between the two ends
                ' or solid; otherwise every line uses Button4's colour.
                If DrawFloatGraph.RadioButton13.Checked Then

                    If zurashi < 2 Then
                        gbr1 = New SolidBrush(Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)))
                    Else
                        gbrs = New Drawing2D.LinearGradientBrush(
                        New Point(conterKaishi, y1),
                        New Point(conterShuryo, y2),
                        Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)),
                       Color.FromArgb(255, CInt(fluxColorInfoTmp.R), CInt(fluxColorInfoTmp.G), CInt(fluxColorInfoTmp.B)))

                    End If

                Else
                    gbr1 = New SolidBrush(Color.FromArgb(255, CInt(putColor0.R), CInt(putColor0.G), CInt(putColor0.B)))
                End If


                If kasanen_width <> 0 Then
                    If i < kasanen_DanmenShuryo - 1 Then

                        ' A segment needs the layer's lower boundary to be shallower than the
                        ' bottom depth (_btData / 100) at both of its ensembles, and both values
                        ' must be below _XjikuMax.
                        If _cellDepth(kasanenK, 2) < _btData(i) / 100 And _cellDepth(kasanenK, 2) < _btData(i + 1) / 100 Then
                            If _XjikuMax > kasanen(i, kasanenK) And _XjikuMax > kasanen(i + 1, kasanenK) Then

                                If DrawFloatGraph.RadioButton13.Checked Then
                                    If zurashi < 2 Then
                                        Dim pen1 As New Pen(gbr1, kasanen_width)
                                        conterGraphic.DrawLine(pen1, conterKaishi, y1, conterShuryo, y2)
                                        pen1.Dispose()
                                    Else
                                        Dim pens As New Pen(gbrs, kasanen_width)
                                        conterGraphic.DrawLine(pens, conterKaishi, y1, conterShuryo, y2)
                                        pens.Dispose()
                                    End If
                                Else
                                    Dim pen1 As New Pen(gbr1, kasanen_width)
                                    conterGraphic.DrawLine(pen1, conterKaishi, y1, conterShuryo, y2)
                                    pen1.Dispose()
                                End If

                            End If
                        End If
                    End If
                End If

                ' Markers use the same depth and range tests at a single ensemble; RadioButton12
                ' gives them Button3's colour, otherwise they take the value colour.
                If _cellDepth(kasanenK, 2) < _btData(i) / 100 Then
                    If _XjikuMax > kasanen(i, kasanenK) Then
                        Dim gbr2 As SolidBrush
                        If DrawFloatGraph.RadioButton12.Checked Then
                            gbr2 = New SolidBrush(Color.FromArgb(255, CInt(putColor1.R), CInt(putColor1.G), CInt(putColor1.B)))
                        Else
                            gbr2 = New SolidBrush(Color.FromArgb(255, CInt(fluxColorInfo.R), CInt(fluxColorInfo.G), CInt(fluxColorInfo.B)))
                        End If

                        conterGraphic.FillEllipse(gbr2, conterKaishi - kasanen_mar / 2, y1 - kasanen_mar / 2, kasanen_mar, kasanen_mar)
                        gbr2.Dispose()

                    End If
                End If
                ' The line brushes are created on every plotted iteration, whether or not a line
                ' was drawn, so they are released here.
                If gbr1 IsNot Nothing Then gbr1.Dispose()
                If gbrs IsNot Nothing Then gbrs.Dispose()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Copies the scroll bar position into the ensemble box as position - 1, but only outside
    ''' averaged mode, and shows the cumulative distance at that 0-based index with one decimal
    ''' place and no forced leading zero. For example, position 5 writes 4 and Distance(4). Position
    ''' 0 leaves both boxes unchanged.
    ''' </summary>
    Public Shared Sub selectEnsVGraph()

        Dim avarage28ExistFlag As Boolean = False

        If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_gaibu.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Then
            avarage28ExistFlag = True
        Else
            avarage28ExistFlag = False
        End If

        If DrawFloatGraph.HScrollBar1.Value <> 0 Then
            Dim Distance = _mdlCalcDischarge.ΣDistance2
            If avarage28ExistFlag = False Then
                DrawFloatGraph.TextBox_Ens.Text = DrawFloatGraph.HScrollBar1.Value - 1
            End If
            Dim kyori = Distance(DrawFloatGraph.HScrollBar1.Value - 1)
            DrawFloatGraph.TextBox_kyori.Text = Format(kyori, "###.0")

            Dim yy = DrawFloatGraph.HScrollBar1.Maximum
        End If

    End Sub

    ''' <summary>
    ''' Returns the cumulative distance array for the main form's tracking source: outer GGA, inner
    ''' GGA or bottom track. It reads from Pblc.AverageData when that exists and from Pblc.finalData
    ''' otherwise, and returns Nothing when no source button is checked.
    ''' </summary>
    Private Shared Function GetSigmaDistance() As Single()

        Dim distArr As Single() = Nothing
        If Pblc.AverageData IsNot Nothing Then
            If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                distArr = Pblc.AverageData.ΣGGAdis
            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                distArr = Pblc.AverageData.ΣInGGAdis
            ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                distArr = Pblc.AverageData.ΣBTdis
            End If
        Else
            If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                distArr = Pblc.finalData.ΣGGAdis
            ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                distArr = Pblc.finalData.ΣInGGAdis
            ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                distArr = Pblc.finalData.ΣBTdis
            End If
        End If

        Return distArr

    End Function

End Class
