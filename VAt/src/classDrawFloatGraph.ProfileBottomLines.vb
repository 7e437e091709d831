' Draws a horizontal bottom line across the vertical-profile graph rectangle, plus an optional
' filled area beneath it, using the shared _Vgraph_ corner points. Both routines read the ensemble
' number typed into DrawFloatGraph.TextBox_Ens and look up that ensemble's bottom value in a
' shared array. The value is scaled by _drawHeightUnitM / 100 into a pixel offset below the
' graph's top edge and clamped inside the graph. Colours, pen width and whether to fill all come
' from Pblc.ConterInfo. The corner points, _btData, _drawHeightUnitM and the _mdlCalcDischarge
' arrays must already be set before either routine runs.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VAt.LibraryAdcpData
Partial Public Class classDrawFloatGraph
    ''' <summary>
    ''' Draws nothing when the scroll bar is at 0, or when the entered ensemble is 0 or the last
    ''' index of ΣDistance2. The bottom source depends on the selected button: the odd-indexed
    ''' entries of recalcDanmen28 in the kubun, kubun28ave and gaibu modes, otherwise the mean of
    ''' two neighbouring _btData entries.
    ''' </summary>
    Private Shared Sub ボトムライン描画_Vgraph(ByRef conterGraphic As Graphics)
        'y軸方向の描画幅を確定
        Dim i As Integer
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim j As Long
        Dim KOYA As Integer


        '比高が0の場合は流心線を描画しない
        If DrawFloatGraph.HScrollBar1.Value = 0 Then
            Exit Sub
        End If

        ' KOYA sizes bottomLineEnds and must be at least 1, because slot 0 is written below and
        ' would otherwise be out of range.
        KOYA = Pblc.DrawFluxEndEns - Pblc.DrawFluxStartEns
        Dim endDrawRangeCell As Integer = Pblc.finalData.NumberCell

        Dim penRed As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim penGreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim penBlue As Integer = Pblc.ConterInfo.BottomLineColor.B
        Dim penWidth As Integer = CInt(Pblc.ConterInfo.BottomLineWidth)
        Dim flowPen2 As New Pen(Color.FromArgb(255, penRed, penGreen, penBlue), penWidth)
        Dim sumDistance() As Single = _mdlCalcDischarge.ΣDistance2
        Dim bottomAreaPoints() As Point
        ReDim bottomAreaPoints(4)
        Dim bottomLineEnds(,) As Point
        ReDim bottomLineEnds(KOYA - 1, 1)
        Dim bottomLinePath As New System.Drawing.Drawing2D.GraphicsPath
        Dim ss As Integer = 0
        Dim cellPos1, cellPos2 As New Point

        cellPos1 = _Vgraph_LeftBottom
        cellPos2 = _Vgraph_RightBottom

        ' This is parsed outside the Try, so non-numeric text raises here instead of being
        ' swallowed by the Catch below.
        Dim endDrawBottomHeight As Integer = CInt(DrawFloatGraph.TextBox_Ens.Text)
        ' These early exits release the pen and path themselves, because the Finally below is not
        ' yet in force.
        If endDrawBottomHeight = 0 OrElse endDrawBottomHeight = UBound(sumDistance) Then
            flowPen2.Dispose()
            bottomLinePath.Dispose()
            Exit Sub
        End If

        Try
            Dim tempPoint1 As Single
            Dim tempPoint2 As Single
            Dim tempBottomPoint() As Single

            If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Or DrawFloatGraph.Button_gaibu.Checked Then
                endDrawBottomHeight = CInt(DrawFloatGraph.TextBox_Ens.Text)
                tempBottomPoint = _mdlCalcDischarge.recalcDanmen28
                ' Compacts recalcDanmen28 into a 1-based array of its odd-indexed values: with
                ' UBound 9 the new array has indices 0 to 4, indices 1 to 4 receive elements 1, 3,
                ' 5 and 7, and index 0 stays zero.
                ReDim tempBottomPoint(CInt((UBound(_mdlCalcDischarge.recalcDanmen28) - 1) / 2))
                For i = 0 To CInt((UBound(_mdlCalcDischarge.recalcDanmen28) - 1) / 2) - 1
                    tempBottomPoint(i + 1) = _mdlCalcDischarge.recalcDanmen28(i * 2 + 1)
                Next i
            Else
                ' The index is shifted by one so that the pair averaged below is the entered
                ' ensemble's _btData entry and the next one.
                endDrawBottomHeight = CInt(DrawFloatGraph.TextBox_Ens.Text) + 1
                tempBottomPoint = _btData
            End If

            ' Both passes reset ss to 0, so each pass writes the same line segment and the same
            ' five polygon points.
            For j = 1 To 2
                ss = 0
                '若干改良
                If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Or DrawFloatGraph.Button_gaibu.Checked Then
                    tempPoint1 = CSng(tempBottomPoint(endDrawBottomHeight) / 100 * _drawHeightUnitM)
                    tempPoint2 = CSng(tempBottomPoint(endDrawBottomHeight) / 100 * _drawHeightUnitM)
                Else
                    ' Example: entries of 200 and 300 with _drawHeightUnitM of 40 give
                    ' (200+300)/2/100*40 = 100 pixels below the top edge.
                    tempPoint1 = CSng((tempBottomPoint(endDrawBottomHeight - 1) + tempBottomPoint(endDrawBottomHeight)) / 2 / 100 * _drawHeightUnitM)
                    tempPoint2 = CSng((tempBottomPoint(endDrawBottomHeight - 1) + tempBottomPoint(endDrawBottomHeight)) / 2 / 100 * _drawHeightUnitM)
                End If

                x1 = _Vgraph_LeftTop.X
                x2 = _Vgraph_RightTop.X

                y1 = tempPoint1 + _Vgraph_LeftTop.Y
                y2 = tempPoint2 + _Vgraph_LeftTop.Y


                ' Clamps both y values into the range LeftTop.Y to LeftBottom.Y, so an
                ' out-of-range depth rests on the graph's top or bottom edge instead of leaving
                ' the plot.
                If _Vgraph_LeftBottom.Y < y1 Then
                    y1 = _Vgraph_LeftBottom.Y
                End If

                If _Vgraph_LeftBottom.Y < y2 Then
                    y2 = _Vgraph_LeftBottom.Y
                End If

                If _Vgraph_LeftTop.Y > y1 Then
                    y1 = _Vgraph_LeftTop.Y
                End If

                If _Vgraph_LeftTop.Y > y2 Then
                    y2 = _Vgraph_LeftTop.Y
                End If

                ' x is rounded to two decimals and y to whole pixels, with midpoints rounded away
                ' from zero, so the line lands on a pixel row.
                bottomLinePath.AddLine(Convert.ToSingle(Math.Round(x1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2, 0, MidpointRounding.AwayFromZero)))
                ' Point holds integers, so with Option Strict Off these Single values are
                ' implicitly converted on assignment.
                bottomLineEnds(ss, 0).X = x1
                bottomLineEnds(ss, 0).Y = y1
                bottomLineEnds(ss, 1).X = x2
                bottomLineEnds(ss, 1).Y = y2

                ' The five points trace the region from the bottom line down to the graph's bottom
                ' edge: the line's left end, its right end, bottom right, bottom left, then back
                ' up to line height on the left. FillPolygon closes the shape.
                If Pblc.ConterInfo.CanDrawBottomArea = True Then
                    bottomAreaPoints(0).X = _Vgraph_LeftTop.X
                    bottomAreaPoints(ss).X = x1
                    bottomAreaPoints(ss).Y = y1
                    bottomAreaPoints(ss + 1).X = cellPos2.X
                    bottomAreaPoints(ss + 1).Y = y2
                    bottomAreaPoints(ss + 2).X = cellPos2.X
                    bottomAreaPoints(ss + 2).Y = cellPos2.Y
                    bottomAreaPoints(ss + 3).X = cellPos1.X
                    bottomAreaPoints(ss + 3).Y = cellPos1.Y
                    bottomAreaPoints(ss + 4).X = cellPos1.X
                    bottomAreaPoints(ss + 4).Y = y2
                End If

            Next j

            Dim penRed2 As Integer = Pblc.ConterInfo.BottomAreaColor.R
            Dim penGreen2 As Integer = Pblc.ConterInfo.BottomAreaColor.G
            Dim penBlue2 As Integer = Pblc.ConterInfo.BottomAreaColor.B

            Dim flowBrush As New SolidBrush(Color.FromArgb(255, penRed2, penGreen2, penBlue2))
            ' The area is filled before the line is stroked, so the line stays visible on top of
            ' it.
            If Pblc.ConterInfo.CanDrawBottomArea = True Then
                conterGraphic.FillPolygon(flowBrush, bottomAreaPoints)  '単断面の面を描いてきます
            End If
            conterGraphic.DrawPath(flowPen2, bottomLinePath)
            flowBrush.Dispose()

        Catch ex As Exception
        Finally
            ' Releases the pen and path whether drawing succeeded or an exception was discarded by
            ' the empty Catch, such as an index past the end of the bottom array.
            flowPen2.Dispose()
            bottomLinePath.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Does the same drawing against the same _Vgraph_ corners, but without the scroll-bar and
    ''' ensemble guards, the mode switch or a Try. It reads _btData at the entered ensemble
    ''' directly, unaveraged. Any exception, such as a non-numeric entry or an index past the end of
    ''' _btData, propagates to the caller.
    ''' </summary>
    Private Shared Sub ボトムライン描画_Hgraph(ByRef conterGraphic As Graphics)
        'y軸方向の描画幅を確定
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim j As Long
        Dim KOYA As Integer

        KOYA = Pblc.DrawFluxEndEns - Pblc.DrawFluxStartEns
        Dim endDrawRangeCell As Integer = Pblc.finalData.NumberCell

        Dim penRed As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim penGreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim penBlue As Integer = Pblc.ConterInfo.BottomLineColor.B
        Dim penWidth As Integer = CInt(Pblc.ConterInfo.BottomLineWidth)
        Dim flowPen2 As New Pen(Color.FromArgb(255, penRed, penGreen, penBlue), penWidth)
        Dim sumDistance() As Single = _mdlCalcDischarge.ΣDistance2
        Dim bottomAreaPoints() As Point
        ReDim bottomAreaPoints(4)
        Dim bottomLineEnds(,) As Point
        ' KOYA must be at least 1 for the bottomLineEnds(0, …) writes below.
        ReDim bottomLineEnds(KOYA - 1, 1)
        Dim bottomLinePath As New System.Drawing.Drawing2D.GraphicsPath
        Dim ss As Integer = 0
        Dim cellPos1, cellPos2 As New Point

        cellPos1 = _Vgraph_LeftBottom
        cellPos2 = _Vgraph_RightBottom

        Dim endDrawBottomHeight As Integer = CInt(DrawFloatGraph.TextBox_Ens.Text)

        Dim tempPoint1 As Single
        Dim tempPoint2 As Single

        For j = 1 To 2
            ss = 0
            ' Example: a _btData entry of 250 with _drawHeightUnitM of 40 gives 250/100*40 = 100
            ' pixels below the top edge, before clamping.
            tempPoint1 = CSng(_btData(endDrawBottomHeight) / 100 * _drawHeightUnitM)
            tempPoint2 = CSng(_btData(endDrawBottomHeight) / 100 * _drawHeightUnitM)

            x1 = _Vgraph_LeftTop.X
            x2 = _Vgraph_RightTop.X

            y1 = tempPoint1 + _Vgraph_LeftTop.Y
            y2 = tempPoint2 + _Vgraph_LeftTop.Y

            ' Clamping keeps the line within the graph's vertical extent, as in the other routine.
            If _Vgraph_LeftBottom.Y < y1 Then
                y1 = _Vgraph_LeftBottom.Y
            End If

            If _Vgraph_LeftBottom.Y < y2 Then
                y2 = _Vgraph_LeftBottom.Y
            End If

            If _Vgraph_LeftTop.Y > y1 Then
                y1 = _Vgraph_LeftTop.Y
            End If

            If _Vgraph_LeftTop.Y > y2 Then
                y2 = _Vgraph_LeftTop.Y
            End If

            bottomLinePath.AddLine(Convert.ToSingle(Math.Round(x1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2, 0, MidpointRounding.AwayFromZero)))
            bottomLineEnds(ss, 0).X = x1
            bottomLineEnds(ss, 0).Y = y1
            bottomLineEnds(ss, 1).X = x2
            bottomLineEnds(ss, 1).Y = y2

            If Pblc.ConterInfo.CanDrawBottomArea = True Then
                bottomAreaPoints(0).X = _Vgraph_LeftTop.X
                bottomAreaPoints(ss).X = x1
                bottomAreaPoints(ss).Y = y1
                bottomAreaPoints(ss + 1).X = cellPos2.X
                bottomAreaPoints(ss + 1).Y = y2
                bottomAreaPoints(ss + 2).X = cellPos2.X
                bottomAreaPoints(ss + 2).Y = cellPos2.Y
                bottomAreaPoints(ss + 3).X = cellPos1.X
                bottomAreaPoints(ss + 3).Y = cellPos1.Y
                bottomAreaPoints(ss + 4).X = cellPos1.X
                bottomAreaPoints(ss + 4).Y = y2
            End If

        Next j

        Dim penRed2 As Integer = Pblc.ConterInfo.BottomAreaColor.R
        Dim penGreen2 As Integer = Pblc.ConterInfo.BottomAreaColor.G
        Dim penBlue2 As Integer = Pblc.ConterInfo.BottomAreaColor.B

        Dim flowBrush As New SolidBrush(Color.FromArgb(255, penRed2, penGreen2, penBlue2))
        If Pblc.ConterInfo.CanDrawBottomArea = True Then
            conterGraphic.FillPolygon(flowBrush, bottomAreaPoints)  '単断面の面を描いてきます
        End If
        ' The line is stroked after the optional fill, so it is drawn over the area.
        conterGraphic.DrawPath(flowPen2, bottomLinePath)
        flowBrush.Dispose()
        flowPen2.Dispose()
        bottomLinePath.Dispose()

    End Sub

End Class
