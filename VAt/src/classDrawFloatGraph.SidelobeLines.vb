' Draws side-lobe cut-off lines over the flux cross-section graph and the V graph. The flux
' methods follow the bottom-track depth across the selected ensemble range, scaled down by the
' configured cut percentage. When ConterInfo.CanSidelobeDownCut is set, they also fill the area
' beyond that line with white. The V-graph methods draw a single horizontal line at the reduced
' depth of one ensemble, chosen from TextBox_Ens. Every method reads shared state (graph corner
' points, _drawHeightUnitM/_drawWidthUnitM, _btData, DrawFluxStartEns/DrawFluxEndEns, Xflip), so
' those must be set before it paints onto the Graphics passed in.
Imports System.Drawing.Drawing2D
Imports adcp_pd0
Imports VAt.Pblc
Imports ZedGraph
Partial Public Class classDrawFloatGraph

    ''' <summary>
    ''' Builds the cut line as one GraphicsPath of consecutive segments, optionally fills a white
    ''' polygon beyond it, then strokes the path on top so the line stays visible over the fill.
    ''' </summary>
    Private Shared Sub サイドローブ描画_FluxBT(ByRef conterGraphic As Graphics)
        ' Inclusive ensemble count, so DrawFluxStartEns 10 and DrawFluxEndEns 13 give 4 whichever
        ' order they are in; it sizes targetPoints.
        Dim dEns As Integer = Math.Abs(DrawFluxEndEns - DrawFluxStartEns) + 1
        Dim intNumbercell As Integer = finalData.NumberCell
        Dim wPosiX1, wPosiY1, wPosiX2, wPosiY2 As Single
        Dim i As Long
        Dim wD1, wD2, wDPosiX1, wDPosiX2 As Single
        Dim r, g, b As Integer
        Dim w As Integer
        ' Pen colour comes from ConterInfo with alpha forced to opaque; the width is rounded to a
        ' whole pixel by CInt.
        r = Pblc.ConterInfo.SidelobeLineDownColor.R
        g = Pblc.ConterInfo.SidelobeLineDownColor.G
        b = Pblc.ConterInfo.SidelobeLineDownColor.B
        w = CInt(Pblc.ConterInfo.SidelobeLineDownWidth)
        Dim targetpen As New Pen(Color.FromArgb(255, r, g, b), w)
        Dim wDist() As Single
        ' Cumulative distance per ensemble index; each X is measured from wDist(wStartEns - 1), so
        ' the first ensemble of the range lands on the graph edge.
        wDist = _mdlCalcDischarge.ΣDistance2
        ' Upper bound dEns + 3 gives dEns + 4 slots, exactly what the loop's last pass reaches:
        ' with dEns 4 the last num is 2 and it writes up to index num + 5 = 7.
        Dim targetPoints(dEns + 3) As Point
        Dim gp As New GraphicsPath
        Dim num As Integer = 0
        Dim wSagan1 As Single
        If Xflip = True Then
            wSagan1 = (_FLUXgraph_RightTop.X + 1)
        Else
            wSagan1 = 0
        End If
        Dim wStartEns As Integer = 0
        Dim wEndEns As Integer = 0
        ' Swapping keeps the loop ascending when the end ensemble precedes the start. num is
        ' counted from wStartEns.
        If DrawFluxEndEns < DrawFluxStartEns Then
            wStartEns = DrawFluxEndEns
            wEndEns = DrawFluxStartEns
        Else
            wStartEns = DrawFluxStartEns
            wEndEns = DrawFluxEndEns
        End If
        ' Picks the graph edge the white fill closes against: the top edge when LookingFirst is 2,
        ' otherwise the bottom edge.
        Dim fstPoint As New Point
        fstPoint = Nothing
        Dim endPoint As New Point
        endPoint = Nothing
        If (finalData.LookingFirst = 2) Then
            fstPoint = _FLUXgraph_LeftTop
            endPoint = _FLUXgraph_RightTop
        Else
            fstPoint = _FLUXgraph_LeftBottom
            endPoint = _FLUXgraph_RightBottom
        End If
        ' Each pass joins ensemble index i to i + 1, so indices wStartEns - 1 through wEndEns - 1
        ' are all touched; for ensembles 10 to 13, i runs 9 to 11 and num runs 0 to 2.
        For i = wStartEns - 1 To wEndEns - 2
            num = CInt(i - wStartEns + 1)
            ' Depth is cut by valSideLobeCut percent, divided by 100, then scaled to pixels: 500
            ' with a 6 percent cut and 20 pixels per unit gives 500 × 0.94 / 100 × 20 = 94. A
            ' value of 9999 skips both the cut and the division, and the clamps below then limit
            ' it to the frame.
            If _btData(i) <> 9999 Then
                wD1 = CType(CType(_btData(i) * (1 - cfg2.valSideLobeCut / 100), Single) / 100 * _drawHeightUnitM, Single)
            Else
                wD1 = CType(_btData(i) * _drawHeightUnitM, Single)
            End If
            If _btData(i + 1) <> 9999 Then
                wD2 = CType(CType(_btData(i + 1) * (1 - cfg2.valSideLobeCut / 100), Single) / 100 * _drawHeightUnitM, Single)
            Else
                wD2 = CType(_btData(i + 1) * _drawHeightUnitM, Single)
            End If
            ' With Xflip the distance is laid off leftward from the right edge, otherwise
            ' rightward from the left edge, so the range's first ensemble always sits on the
            ' starting edge.
            If Xflip Then
                wDPosiX1 = (_FLUXgraph_RightTop.X) - (wDist(i) - wDist(wStartEns - 1)) * _drawWidthUnitM
                wDPosiX2 = (_FLUXgraph_RightTop.X) - (wDist(i + 1) - wDist(wStartEns - 1)) * _drawWidthUnitM
            Else
                wDPosiX1 = (wDist(i) - wDist(wStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
                wDPosiX2 = (wDist(i + 1) - wDist(wStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
            End If
            wPosiX1 = wDPosiX1
            wPosiY1 = (wD1) + _FLUXgraph_LeftTop.Y
            wPosiX2 = wDPosiX2
            wPosiY2 = (wD2) + _FLUXgraph_LeftTop.Y
            ' When LookingFirst is 2, depth is measured upward from the bottom edge; otherwise it
            ' is measured downward from the top edge.
            If (finalData.LookingFirst = 2) Then
                wPosiY1 = (_FLUXgraph_LeftBottom.Y) - (wD1)
                wPosiY2 = (_FLUXgraph_LeftBottom.Y) - (wD2)
            Else
                wPosiY1 = (wD1) + _FLUXgraph_LeftTop.Y
                wPosiY2 = (wD2) + _FLUXgraph_LeftTop.Y
            End If
            ' Keeps both endpoints inside the graph's vertical span so large depths never draw
            ' outside the frame.
            If _FLUXgraph_LeftBottom.Y < wPosiY1 Then
                wPosiY1 = _FLUXgraph_LeftBottom.Y
            End If
            If _FLUXgraph_LeftBottom.Y < wPosiY2 Then
                wPosiY2 = _FLUXgraph_LeftBottom.Y
            End If
            If _FLUXgraph_LeftTop.Y > wPosiY1 Then
                wPosiY1 = _FLUXgraph_LeftTop.Y
            End If
            If _FLUXgraph_LeftTop.Y > wPosiY2 Then
                wPosiY2 = _FLUXgraph_LeftTop.Y
            End If
            ' Coordinates are rounded to two decimals away from zero; because segments share
            ' endpoints, the path forms one connected polyline.
            gp.AddLine(Convert.ToSingle(Math.Round(wPosiX1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiX2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY2, 2, MidpointRounding.AwayFromZero)))


            ' Each pass overwrites slots num + 2 onward, so after the loop slots 1 to last num + 1
            ' hold the line's start points. The last five slots then close the shape: the far edge
            ' at the final depth, the two edge corners, and back to the near edge.
            If Pblc.ConterInfo.CanSidelobeDownCut = True Then
                ' With Xflip the line runs right to left, so slot 0 and the closing points swap to
                ' the opposite edges, and slot 0 takes the first segment's end depth.
                If Xflip = True Then
                    targetPoints(0).X = endPoint.X
                    If num = 0 Then
                        targetPoints(0).Y = CInt(wPosiY2)
                    End If
                    targetPoints(num + 1).X = CInt(wPosiX1)
                    targetPoints(num + 1).Y = CInt(wPosiY1)
                    targetPoints(num + 2).X = fstPoint.X
                    targetPoints(num + 2).Y = CInt(wPosiY2)
                    targetPoints(num + 3).X = fstPoint.X
                    targetPoints(num + 3).Y = fstPoint.Y
                    targetPoints(num + 4).X = endPoint.X
                    targetPoints(num + 4).Y = endPoint.Y
                    targetPoints(num + 5).X = endPoint.X
                    targetPoints(num + 5).Y = CInt(wPosiY2)
                Else
                    targetPoints(0).X = fstPoint.X
                    If num = 0 Then
                        targetPoints(0).Y = CInt(wPosiY1)
                    End If
                    targetPoints(num + 1).X = CInt(wPosiX1)
                    targetPoints(num + 1).Y = CInt(wPosiY1)
                    targetPoints(num + 2).X = endPoint.X
                    targetPoints(num + 2).Y = CInt(wPosiY2)
                    targetPoints(num + 3).X = endPoint.X
                    targetPoints(num + 3).Y = endPoint.Y
                    targetPoints(num + 4).X = fstPoint.X
                    targetPoints(num + 4).Y = fstPoint.Y
                    targetPoints(num + 5).X = fstPoint.X
                    targetPoints(num + 5).Y = CInt(wPosiY2)

                End If
            End If

        Next i
        ' The fill is painted before the path is stroked, so the white polygon never covers the
        ' cut line.
        Dim bsh As New SolidBrush(Color.White)
        If Pblc.ConterInfo.CanSidelobeDownCut = True Then
            conterGraphic.FillPolygon(bsh, targetPoints)
        End If
        conterGraphic.DrawPath(targetpen, gp)
        bsh.Dispose()
        gp.Dispose()
        targetpen.Dispose()

    End Sub
    ''' <summary>
    ''' Same drawing as サイドローブ描画_FluxBT, but wSaganOffset is added to every distance before scaling
    ''' to pixels.
    ''' </summary>
    Private Shared Sub サイドローブ描画_FluxBT28(ByRef conterGraphic As Graphics)
        Dim dEns As Integer = Math.Abs(DrawFluxEndEns - DrawFluxStartEns) + 1
        Dim intNumbercell As Integer = finalData.NumberCell
        Dim wPosiX1, wPosiY1, wPosiX2, wPosiY2 As Single
        Dim i As Long
        Dim wD1, wD2, wDPosiX1, wDPosiX2 As Single
        Dim r, g, b As Integer
        Dim w As Integer
        r = Pblc.ConterInfo.SidelobeLineDownColor.R
        g = Pblc.ConterInfo.SidelobeLineDownColor.G
        b = Pblc.ConterInfo.SidelobeLineDownColor.B
        w = CInt(Pblc.ConterInfo.SidelobeLineDownWidth)
        Dim targetpen As New Pen(Color.FromArgb(255, r, g, b), w)
        Dim wDist() As Single
        wDist = _mdlCalcDischarge.ΣDistance2
        Dim targetPoints(dEns + 3) As Point
        Dim gp As New GraphicsPath
        Dim num As Integer = 0
        Dim wSagan1 As Single
        wSagan1 = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        ' Held at 0, so the X positions match サイドローブ描画_FluxBT; a nonzero value would shift every
        ' point along the distance axis by that amount times _drawWidthUnitM.
        Dim wSaganOffset As Single = 0
        If Xflip = True Then
            wSagan1 = (_FLUXgraph_RightTop.X + 1)
        Else
            wSagan1 = 0
        End If
        Dim wStartEns As Integer = 0
        Dim wEndEns As Integer = 0
        If DrawFluxEndEns < DrawFluxStartEns Then
            wStartEns = DrawFluxEndEns
            wEndEns = DrawFluxStartEns
        Else
            wStartEns = DrawFluxStartEns
            wEndEns = DrawFluxEndEns
        End If
        Dim fstPoint As New Point
        Dim endPoint As New Point
        If (finalData.LookingFirst = 2) Then
            fstPoint = _FLUXgraph_LeftTop
            endPoint = _FLUXgraph_RightTop
        Else
            fstPoint = _FLUXgraph_LeftBottom
            endPoint = _FLUXgraph_RightBottom
        End If

        ' Same pairing of index i with i + 1 and the same depth scaling and 9999 handling as
        ' サイドローブ描画_FluxBT.
        For i = wStartEns - 1 To wEndEns - 2
            num = CInt(i - wStartEns + 1)
            If _btData(i) <> 9999 Then
                wD1 = CType(CType(_btData(i) * (1 - cfg2.valSideLobeCut / 100), Single) / 100 * _drawHeightUnitM, Single)
            Else
                wD1 = CType(_btData(i) * _drawHeightUnitM, Single)
            End If
            If _btData(i + 1) <> 9999 Then
                wD2 = CType(CType(_btData(i + 1) * (1 - cfg2.valSideLobeCut / 100), Single) / 100 * _drawHeightUnitM, Single)
            Else
                wD2 = CType(_btData(i + 1) * _drawHeightUnitM, Single)
            End If
            ' The offset joins the relative distance before scaling, so with Xflip it moves points
            ' leftward and without it rightward.
            If Xflip Then
                wDPosiX1 = (_FLUXgraph_RightTop.X) - ((wDist(i) - wDist(wStartEns - 1)) + wSaganOffset) * _drawWidthUnitM
                wDPosiX2 = (_FLUXgraph_RightTop.X) - ((wDist(i + 1) - wDist(wStartEns - 1)) + wSaganOffset) * _drawWidthUnitM
            Else
                wDPosiX1 = ((wDist(i) - wDist(wStartEns - 1)) + wSaganOffset) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
                wDPosiX2 = ((wDist(i + 1) - wDist(wStartEns - 1)) + wSaganOffset) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
            End If
            wPosiX1 = wDPosiX1
            wPosiY1 = (wD1) + _FLUXgraph_LeftTop.Y
            wPosiX2 = wDPosiX2
            wPosiY2 = (wD2) + _FLUXgraph_LeftTop.Y
            If (finalData.LookingFirst = 2) Then
                wPosiY1 = (_FLUXgraph_LeftBottom.Y) - (wD1)
                wPosiY2 = (_FLUXgraph_LeftBottom.Y) - (wD2)
            Else
                wPosiY1 = (wD1) + _FLUXgraph_LeftTop.Y
                wPosiY2 = (wD2) + _FLUXgraph_LeftTop.Y
            End If
            If _FLUXgraph_LeftBottom.Y < wPosiY1 Then
                wPosiY1 = _FLUXgraph_LeftBottom.Y
            End If
            If _FLUXgraph_LeftBottom.Y < wPosiY2 Then
                wPosiY2 = _FLUXgraph_LeftBottom.Y
            End If
            If _FLUXgraph_LeftTop.Y > wPosiY1 Then
                wPosiY1 = _FLUXgraph_LeftTop.Y
            End If
            If _FLUXgraph_LeftTop.Y > wPosiY2 Then
                wPosiY2 = _FLUXgraph_LeftTop.Y
            End If
            gp.AddLine(Convert.ToSingle(Math.Round(wPosiX1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiX2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY2, 2, MidpointRounding.AwayFromZero)))


            ' Builds the same closing polygon as サイドローブ描画_FluxBT, so slot 0 and the closing
            ' corners follow Xflip in the same way.
            If Pblc.ConterInfo.CanSidelobeDownCut = True Then
                If Xflip = True Then
                    targetPoints(0).X = endPoint.X
                    If num = 0 Then
                        targetPoints(0).Y = CInt(wPosiY2)
                    End If
                    targetPoints(num + 1).X = CInt(wPosiX1)
                    targetPoints(num + 1).Y = CInt(wPosiY1)
                    targetPoints(num + 2).X = fstPoint.X
                    targetPoints(num + 2).Y = CInt(wPosiY2)
                    targetPoints(num + 3).X = fstPoint.X
                    targetPoints(num + 3).Y = fstPoint.Y
                    targetPoints(num + 4).X = endPoint.X
                    targetPoints(num + 4).Y = endPoint.Y
                    targetPoints(num + 5).X = endPoint.X
                    targetPoints(num + 5).Y = CInt(wPosiY2)
                Else
                    targetPoints(0).X = fstPoint.X
                    If num = 0 Then
                        targetPoints(0).Y = CInt(wPosiY1)
                    End If
                    targetPoints(num + 1).X = CInt(wPosiX1)
                    targetPoints(num + 1).Y = CInt(wPosiY1)
                    targetPoints(num + 2).X = endPoint.X
                    targetPoints(num + 2).Y = CInt(wPosiY2)
                    targetPoints(num + 3).X = endPoint.X
                    targetPoints(num + 3).Y = endPoint.Y
                    targetPoints(num + 4).X = fstPoint.X
                    targetPoints(num + 4).Y = fstPoint.Y
                    targetPoints(num + 5).X = fstPoint.X
                    targetPoints(num + 5).Y = CInt(wPosiY2)

                End If
            End If

        Next i
        Dim bsh As New SolidBrush(Color.White)
        If Pblc.ConterInfo.CanSidelobeDownCut = True Then
            conterGraphic.FillPolygon(bsh, targetPoints)
        End If
        conterGraphic.DrawPath(targetpen, gp)
        bsh.Dispose()
        gp.Dispose()
        targetpen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one horizontal line across the full V-graph width, at the reduced depth of the
    ''' ensemble named in TextBox_Ens, with the depth source chosen by the checked buttons.
    ''' </summary>
    Private Shared Sub サイドローブ描画_Vgraph(ByRef conterGraphic As Graphics)
        ' Nothing is drawn while the scroll bar sits at position 0.
        If DrawFloatGraph.HScrollBar1.Value = 0 Then Exit Sub

        ' Any exception, such as non-numeric text in TextBox_Ens or an index past the end of bt,
        ' ends the method without drawing and without a message.
        Try

            Dim dEns As Integer = DrawFluxEndEns - DrawFluxStartEns + 1
            Dim intNumbercell As Integer = finalData.NumberCell
            Dim wPosiX1, wPosiY1, wPosiX2, wPosiY2 As Single
            Dim i As Long
            Dim wD1, wD2, wDPosiX1, wDPosiX2 As Single
            Dim r, g, b As Integer
            Dim w As Integer
            r = Pblc.ConterInfo.SidelobeLineDownColor.R
            g = Pblc.ConterInfo.SidelobeLineDownColor.G
            b = Pblc.ConterInfo.SidelobeLineDownColor.B
            w = CInt(Pblc.ConterInfo.SidelobeLineDownWidth)
            ' The Using blocks dispose the pen and path even when an Exit Sub inside them leaves
            ' early.
            Using targetpen As New Pen(Color.FromArgb(255, r, g, b), w)
            Dim wDist() As Single
            wDist = _mdlCalcDischarge.ΣDistance2
            Dim targetPoints(dEns + 5) As Point
            Using gp As New GraphicsPath
            Dim num As Integer = 0
            Dim wStartEns As Integer = 0
            Dim wEndEns As Integer = 0
            If DrawFluxEndEns < DrawFluxStartEns Then
                wStartEns = DrawFluxEndEns
                wEndEns = DrawFluxStartEns
            Else
                wStartEns = DrawFluxStartEns
                wEndEns = DrawFluxEndEns
            End If
            Dim fstPoint As New Point
            Dim endPoint As New Point
            fstPoint = _Vgraph_LeftBottom
            endPoint = _Vgraph_RightBottom

            ' The text converts implicitly to Integer; ensemble 0 and an ensemble equal to the
            ' last wDist index both end the method before anything is drawn.
            Dim targetEns As Integer = DrawFloatGraph.TextBox_Ens.Text
            If targetEns = 0 Then Exit Sub
            If targetEns = UBound(wDist) Then Exit Sub

            Dim bt() As Single
            '境界面、開部のときはセルごとの流速にする(外挿する)

            If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked Then
                targetEns = DrawFloatGraph.TextBox_Ens.Text
                bt = _mdlCalcDischarge.recalcDanmen28
                ' The odd-indexed entries of recalcDanmen28 go into bt starting at slot 1, and
                ' slot 0 stays 0: an upper bound of 9 gives inum 4 and bt(1..4) = entries 1, 3, 5,
                ' 7. The ReDim replaces the array just assigned, so bt holds only these copies.
                Dim inum As Integer = ((UBound(_mdlCalcDischarge.recalcDanmen28) - 1) / 2)
                ReDim bt(inum)
                Dim tnum As Integer
                For tnum = 0 To inum - 1
                    bt(tnum + 1) = _mdlCalcDischarge.recalcDanmen28(tnum * 2 + 1)
                Next
            Else
                ' In this branch the ensemble text is shifted by one, so text 5 reads _btData(5)
                ' and _btData(6) in the averaging below.
                targetEns = CInt(DrawFloatGraph.TextBox_Ens.Text) + 1
                bt = _btData
            End If

            Dim wD11, wD22 As Single

            ' Both passes compute identical values, so the path receives the same segment twice.
            For i = 1 To 2
                num = CInt(i - 1)

                ' These buttons use the single value at targetEns; otherwise the depth is the mean
                ' of targetEns - 1 and targetEns, so 400 and 600 average to 500 before the cut.
                If DrawFloatGraph.Button_28hou.Checked = True Or DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then
                    wD11 = CType(bt(targetEns) * (1 - cfg2.valSideLobeCut / 100), Single)
                    wD22 = CType(bt(targetEns) * (1 - cfg2.valSideLobeCut / 100), Single)
                Else
                    wD11 = CType((bt(targetEns - 1) + bt(targetEns)) / 2 * (1 - cfg2.valSideLobeCut / 100), Single)
                    wD22 = CType((bt(targetEns - 1) + bt(targetEns)) / 2 * (1 - cfg2.valSideLobeCut / 100), Single)
                End If
                ' Same conversion as the flux graph: cut depth divided by 100 times pixels per
                ' unit, with no 9999 exception here.
                wD1 = CType(wD11 / 100 * _drawHeightUnitM, Single)
                wD2 = CType(wD22 / 100 * _drawHeightUnitM, Single)

                ' The line spans the V graph from its left edge to its right edge, so only the
                ' depth varies.
                wDPosiX1 = _Vgraph_LeftTop.X
                wDPosiX2 = _Vgraph_RightTop.X

                wPosiX1 = wDPosiX1
                wPosiY1 = (wD1) + _Vgraph_LeftTop.Y
                wPosiX2 = wDPosiX2
                wPosiY2 = (wD2) + _Vgraph_LeftTop.Y

                wPosiY1 = (wD1) + _Vgraph_LeftTop.Y
                wPosiY2 = (wD2) + _Vgraph_LeftTop.Y

                ' Clamps both ends between the V graph's top and bottom edges so the line stays
                ' inside the frame.
                If _Vgraph_LeftBottom.Y < wPosiY1 Then
                    wPosiY1 = _Vgraph_LeftBottom.Y
                End If
                If _Vgraph_LeftBottom.Y < wPosiY2 Then
                    wPosiY2 = _Vgraph_LeftBottom.Y
                End If
                If _Vgraph_LeftTop.Y > wPosiY1 Then
                    wPosiY1 = _Vgraph_LeftTop.Y
                End If
                If _Vgraph_LeftTop.Y > wPosiY2 Then
                    wPosiY2 = _Vgraph_LeftTop.Y
                End If
                gp.AddLine(Convert.ToSingle(Math.Round(wPosiX1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiX2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY2, 2, MidpointRounding.AwayFromZero)))
                If Pblc.ConterInfo.CanSidelobeDownCut = True Then
                    targetPoints(0).X = fstPoint.X
                    If num = 0 Then
                        targetPoints(0).Y = CInt(wPosiY1)
                    End If
                    targetPoints(num + 1).X = CInt(wPosiX1)
                    targetPoints(num + 1).Y = CInt(wPosiY1)
                    targetPoints(num + 2).X = endPoint.X
                    targetPoints(num + 2).Y = CInt(wPosiY2)
                    targetPoints(num + 3).X = endPoint.X
                    targetPoints(num + 3).Y = endPoint.Y
                    targetPoints(num + 4).X = fstPoint.X
                    targetPoints(num + 4).Y = fstPoint.Y
                    targetPoints(num + 5).X = fstPoint.X
                    targetPoints(num + 5).Y = CInt(wPosiY2)

                End If

            Next i
            conterGraphic.DrawPath(targetpen, gp)
            End Using
            End Using
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Like サイドローブ描画_Vgraph, but always reads _btData at the TextBox_Ens index without the +1 shift
    ''' or averaging, and lets exceptions propagate.
    ''' </summary>
    Private Shared Sub サイドローブ描画_Hgraph(ByRef conterGraphic As Graphics)
        Dim dEns As Integer = DrawFluxEndEns - DrawFluxStartEns
        Dim intNumbercell As Integer = finalData.NumberCell
        Dim wPosiX1, wPosiY1, wPosiX2, wPosiY2 As Single
        Dim i As Long
        Dim wD1, wD2, wDPosiX1, wDPosiX2 As Single
        Dim r, g, b As Integer
        Dim w As Integer
        r = Pblc.ConterInfo.SidelobeLineDownColor.R
        g = Pblc.ConterInfo.SidelobeLineDownColor.G
        b = Pblc.ConterInfo.SidelobeLineDownColor.B
        w = CInt(Pblc.ConterInfo.SidelobeLineDownWidth)
        Dim targetpen As New Pen(Color.FromArgb(255, r, g, b), w)
        Dim wDist() As Single
        wDist = _mdlCalcDischarge.ΣDistance2
        Dim targetPoints(dEns + 4) As Point
        Dim gp As New GraphicsPath
        Dim num As Integer = 0
        Dim wStartEns As Integer = 0
        Dim wEndEns As Integer = 0
        If DrawFluxEndEns < DrawFluxStartEns Then
            wStartEns = DrawFluxEndEns
            wEndEns = DrawFluxStartEns
        Else
            wStartEns = DrawFluxStartEns
            wEndEns = DrawFluxEndEns
        End If
        Dim fstPoint As New Point
        Dim endPoint As New Point
        fstPoint = _Vgraph_LeftBottom
        endPoint = _Vgraph_RightBottom
        Dim wD11, wD22 As Single
        ' Implicit conversion of the text; unlike サイドローブ描画_Vgraph, zero or out-of-range values are
        ' not screened first.
        Dim targetEns As Integer = DrawFloatGraph.TextBox_Ens.Text
        For i = 1 To 2
            num = CInt(i - 1)


            ' A single depth value, cut by valSideLobeCut percent; both passes of the loop give
            ' the same result.
            wD11 = CType(_btData(targetEns) * (1 - cfg2.valSideLobeCut / 100), Single)
            wD22 = CType(_btData(targetEns) * (1 - cfg2.valSideLobeCut / 100), Single)

            wD1 = CType(wD11 / 100 * _drawHeightUnitM, Single)
            wD2 = CType(wD22 / 100 * _drawHeightUnitM, Single)

            ' Horizontal extent and clamping both use the V graph's corner points.
            wDPosiX1 = _Vgraph_LeftTop.X
            wDPosiX2 = _Vgraph_RightTop.X

            wPosiX1 = wDPosiX1
            wPosiY1 = (wD1) + _Vgraph_LeftTop.Y
            wPosiX2 = wDPosiX2
            wPosiY2 = (wD2) + _Vgraph_LeftTop.Y

            wPosiY1 = (wD1) + _Vgraph_LeftTop.Y
            wPosiY2 = (wD2) + _Vgraph_LeftTop.Y

            If _Vgraph_LeftBottom.Y < wPosiY1 Then
                wPosiY1 = _Vgraph_LeftBottom.Y
            End If
            If _Vgraph_LeftBottom.Y < wPosiY2 Then
                wPosiY2 = _Vgraph_LeftBottom.Y
            End If
            If _Vgraph_LeftTop.Y > wPosiY1 Then
                wPosiY1 = _Vgraph_LeftTop.Y
            End If
            If _Vgraph_LeftTop.Y > wPosiY2 Then
                wPosiY2 = _Vgraph_LeftTop.Y
            End If
            gp.AddLine(Convert.ToSingle(Math.Round(wPosiX1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiX2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(wPosiY2, 2, MidpointRounding.AwayFromZero)))
            If Pblc.ConterInfo.CanSidelobeDownCut = True Then
                targetPoints(0).X = fstPoint.X
                If num = 0 Then
                    targetPoints(0).Y = CInt(wPosiY1)
                End If
                targetPoints(num + 1).X = CInt(wPosiX1)
                targetPoints(num + 1).Y = CInt(wPosiY1)
                targetPoints(num + 2).X = endPoint.X
                targetPoints(num + 2).Y = CInt(wPosiY2)
                targetPoints(num + 3).X = endPoint.X
                targetPoints(num + 3).Y = endPoint.Y
                targetPoints(num + 4).X = fstPoint.X
                targetPoints(num + 4).Y = fstPoint.Y
                targetPoints(num + 5).X = fstPoint.X
                targetPoints(num + 5).Y = CInt(wPosiY2)

            End If

        Next i
        ' Only the line is stroked here; no polygon is filled, whatever CanSidelobeDownCut says.
        conterGraphic.DrawPath(targetpen, gp)
        gp.Dispose()
        targetpen.Dispose()

    End Sub
End Class
