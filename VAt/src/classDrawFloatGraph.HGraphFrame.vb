Partial Public Class classDrawFloatGraph

    ''' <summary>
    ''' 横断図（H グラフ）の枠描画。枠、0 の線、横軸（追跡距離）の目盛と数値を描く。
    ''' 縦軸の目盛は 凡例描画_HGraph が描く。
    ''' </summary>
    Private Shared Sub 枠描画_HGraph(ByRef conterGraphic As Graphics)

        ' The pen also draws the axis ticks below, and the Using still disposes it when the early
        ' Return leaves the method.
        Using pen_Grid As New Pen(Color.Black, 1)
            conterGraphic.DrawRectangle(pen_Grid, _Hgraph_LeftTop.X, _Hgraph_LeftTop.Y,
                                        _Hgraph_RightBottom.X - _Hgraph_LeftTop.X, _Hgraph_RightBottom.Y - _Hgraph_LeftTop.Y)

            '0 の線（DrawHgraph と同じく _XjikuMin を下端に置く）
            Dim zeroY As Double = _Hgraph_LeftBottom.Y + _XjikuMin * _drawHeightUnitM
            ' The comparisons are strict, so a zero line on or outside either frame edge is not
            ' drawn.
            If _Hgraph_LeftTop.Y < zeroY AndAlso zeroY < _Hgraph_LeftBottom.Y Then
                Using pen_Zero As New Pen(Color.Gray, 1)
                    pen_Zero.DashStyle = Drawing2D.DashStyle.Dash
                    conterGraphic.DrawLine(pen_Zero, _Hgraph_LeftTop.X, CSng(zeroY), _Hgraph_RightTop.X, CSng(zeroY))
                End Using
            End If

            '横軸：追跡距離を 5 等分した目盛
            If _totalTracking <= 0 OrElse _drawWidthUnitM <= 0 Then Return
            ' Math.Max keeps the font size at 1 or more, because a Font with a size of zero or
            ' less throws.
            Using XscaleLabelFont As New Font(Pblc.ConterInfo.XScaleLabelFontName, CSng(Math.Max(1, Pblc.ConterInfo.XScaleLabelFontSize)), FontStyle.Regular, GraphicsUnit.Point)
                Const tickCount As Integer = 5
                ' Six ticks, from 0 to 5. For example, a total of 1000 gives 0, 200, 400, 600, 800
                ' and 1000.
                For i As Integer = 0 To tickCount
                    Dim distance As Double = _totalTracking * i / tickCount
                    Dim x As Single
                    ' When Xflip is set, distance 0 sits at the right edge and the scale runs
                    ' leftward.
                    If Xflip Then
                        x = CSng(_Hgraph_RightTop.X - distance * _drawWidthUnitM)
                    Else
                        x = CSng(_Hgraph_LeftTop.X + distance * _drawWidthUnitM)
                    End If
                    ' Each tick hangs 5 px below the frame, and its label starts 2 px under the
                    ' tick's end.
                    conterGraphic.DrawLine(pen_Grid, x, _Hgraph_LeftBottom.Y, x, _Hgraph_LeftBottom.Y + 5)

                    Dim tickString As String = Trim(Fun_Format(distance, 8, Pblc.ConterInfo.XAxisDigit))
                    Dim tickSize As Size = TextRenderer.MeasureText(conterGraphic, tickString, XscaleLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                    ' Subtracting half the measured width centres the label on its tick.
                    TextRenderer.DrawText(conterGraphic, tickString, XscaleLabelFont,
                                          New Point(CInt(x - tickSize.Width / 2), _Hgraph_LeftBottom.Y + 7),
                                          Color.Black, TextFormatFlags.NoPadding)
                Next
            End Using
        End Using
    End Sub

End Class
