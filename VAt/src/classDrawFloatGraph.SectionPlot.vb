' Draws flow points on a river cross-section chart and works out where each ensemble column sits
' horizontally. Both drawing routines place a 12-pixel circle for each point and layer. The X
' position comes from odd-indexed entries of Xkyori_28, and the Y position from plane 0 of
' waterFlux3. When fragVGraph is set, they then reset the form's scroll bars and text boxes and
' recompute the shared _drawWidthUnitM, so the new scale applies to later draws, not the current
' one. The calc functions turn cumulative distances (ΣDistance) into column widths and left edges
' in pixels, with mirrored variants that measure from the right edge.
Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports TalnerixLib
Imports BasicFrameWork
Imports ZedGraph
Imports System.Drawing.Imaging

Partial Public Class classDrawFloatGraph

#Region "流量分布図"
    ''' <summary>
    ''' Returns at once during batch output. Otherwise it clears hit-test list 11 before refilling
    ''' it, so entries from an earlier draw do not pile up with the new ones.
    ''' </summary>
    Private Shared Sub DrawContour_Flux28_kubunDanmen(ByRef conterGraphic As Graphics, typeIndex As Integer)
        If Frag_BatchOutPut Then Exit Sub
        Dim v_ As Long, i As Long
        Dim drawXorg As Single, drawYorg As Single, drawHeight As Single
        Dim wkX As Single
        Dim waterFlux3(,,) As Single = Nothing
        Pblc.ConterLocationInfoLists(11).Clear()
        Dim ΣDistance() As Single = Nothing
        waterFlux3 = _mdlCalcDischarge.waterFlux3
        ΣDistance = _mdlCalcDischarge.ΣDistance2
        Dim info As ConterLocationInfoClass = Nothing
        Dim wdiv As Integer = (Pblc.ConterInfo.WaterCutLayerCount) + 1
        Dim minEnsemble As Integer = 0
        Dim maxEnsemble As Integer = 0
        minEnsemble = 1
        maxEnsemble = ΣDistance.Length
        Dim bloackWidth As Integer = CInt(Pblc.ConterInfo.BottomLineWidth)
        Dim size As New SizeF(12, 12)
        ' Start and end ensembles may be given in either order, and the smaller one always becomes
        ' minEnsemble; for example, start 10 and end 4 give min 4 and max 10.
        If Pblc.DrawFluxEndEns < Pblc.DrawFluxStartEns Then
            minEnsemble = Pblc.DrawFluxEndEns
            maxEnsemble = Pblc.DrawFluxStartEns
        Else
            minEnsemble = Pblc.DrawFluxStartEns
            maxEnsemble = Pblc.DrawFluxEndEns
        End If
        ' The writes at cellflux(i, v_) stay in bounds only while sou is at least 2 and maxEns
        ' does not exceed maxEnsemble.
        Dim cellflux(sou, maxEnsemble) As Single
        Dim fluxInfo As CommonDrawInfoClass = Pblc.ConterInfo.ConterWaterFluxInfo
        Dim ci As ColorInfo = Nothing
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        Dim n As Integer = _mdlCalcDischarge.DanmenHeaderData_DATANUM
        ' With Option Strict off, the Double result of / is rounded with banker's rounding when
        ' stored as Integer. So n = 29 gives 14 points, n = 28 gives 13.5, which rounds to 14, and
        ' n = 30 gives 14.5, which also rounds to 14.
        Dim maxEns As Integer = (n - 1) / 2
        Dim ue As Integer = UBound(waterFlux3, 1)

        For v_ = 1 To maxEns
            For i = 0 To 2
                '最大水深より大きい場合は処理をスキップ
                If Pblc.ConterInfo.CanAutoCalcMaxDepth = False Then
                    If Pblc.ConterInfo.DisplayMaxDepth <> 0 Then
                        If Pblc.ConterInfo.DisplayMaxDepth < _cellDepth(i, 2) Then Continue For
                    End If
                End If
                ' Plane 1 of waterFlux3 holds the value that is coloured, while plane 0 holds the
                ' vertical position used further down.
                cellflux(i, v_) = waterFlux3(v_, i, 1)
                ' The colour comes from mapping the value against the water-flux colour settings;
                ' alpha is forced to 255, so every circle is opaque.
                ci = myFnc.GetColorInfoNormal(cellflux(i, v_), fluxInfo)
                Dim br As SolidBrush
                br = New SolidBrush(Color.FromArgb(255, ci.R, ci.G, ci.B))

                wkX = calcVgraphFluxXsize(v_, maxEnsemble, ΣDistance, _drawWidthUnitM, True)
                drawXorg = calcVgraphFluxKitenX_28(v_, maxEnsemble, ΣDistance, minEnsemble, _drawWidthUnitM, True)
                ' Point v_ uses Xkyori_28 index 2·v_−1 (1, 3, 5, …), measured from Xkyori_28(0).
                ' For example, Xkyori_28(0) = 5 and Xkyori_28(3) = 25 with 10 px/m place point 2
                ' at 200 px right of the graph's left edge. Xkyori_28 needs at least 2·maxEns
                ' entries.
                drawXorg = (_mdlCalcDischarge.Xkyori_28((v_ - 1) * 2 + 1) - _mdlCalcDischarge.Xkyori_28(0)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
                ' Layer thickness in pixels; it is only stored in the hit-test record.
                drawHeight = (_cellDepth(i, 2) - _cellDepth(i, 1)) * _drawHeightUnitM
                drawYorg = (waterFlux3(v_, i, 0)) * _drawHeightUnitM + _FLUXgraph_LeftTop.Y

                Dim pt As New PointF
                ' Shifts the top-left corner back by half the 12-pixel size so the circle is
                ' centred on the point; a centre of (100, 50) gives a rectangle starting at (94,
                ' 44).
                pt.X = drawXorg - size.Width / 2
                pt.Y = drawYorg - size.Height / 2
                Dim fillBrush As New SolidBrush(Color.FromArgb(255, ci.R, ci.G, ci.B))
                Dim R As RectangleF
                R = New RectangleF(pt, size)
                conterGraphic.FillEllipse(fillBrush, R)
                fillBrush.Dispose()
                br.Dispose()
                ' Only the middle layer is recorded, so each point adds at most one entry to list
                ' 11, and none if layer 1 was dropped by the depth limit.
                If i = 1 Then
                    info = New ConterLocationInfoClass
                    info.X = CInt(drawXorg)
                    info.Y = CInt(drawYorg)
                    info.Width = CInt(wkX)
                    info.Height = CInt(drawHeight)
                    info.EnsNo = v_
                    ' ΣDistance is indexed by the point number, so v_ must stay within its bounds.
                    info.Distance = ΣDistance(v_)
                    info.WaterDepth = _cellDepth(i, 1)
                    info.Value = cellflux(i, v_)
                    Pblc.ConterLocationInfoLists(11).Add(info)
                End If
            Next i
        Next

        Dim xStart As Integer = maxEns - 1
        If _mdlClicAction.fragVGraph Then

            If Xflip Then
                ' Both branches set the same range and steps and reset the position to 1; Xflip
                ' only changes the bar's direction.
                DrawFloatGraph.HScrollBar1.Maximum = maxEns + 1
                DrawFloatGraph.HScrollBar1.Minimum = 1
                DrawFloatGraph.HScrollBar1.SmallChange = 1
                DrawFloatGraph.HScrollBar1.LargeChange = 1
                DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.Yes
                DrawFloatGraph.HScrollBar1.Value = 1
            Else
                DrawFloatGraph.HScrollBar1.Maximum = maxEns + 1
                DrawFloatGraph.HScrollBar1.Minimum = 1
                DrawFloatGraph.HScrollBar1.SmallChange = 1
                DrawFloatGraph.HScrollBar1.LargeChange = 1
                DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.No
                DrawFloatGraph.HScrollBar1.Value = 1
            End If
            DrawFloatGraph.VScrollBar1.Maximum = sou
            ' The ensemble box shows the scroll value minus one, which is 0 right after the reset,
            ' so the distance shown is ΣDistance(0).
            DrawFloatGraph.TextBox_Ens.Text = DrawFloatGraph.HScrollBar1.Value - 1
            Dim kyori As Single = ΣDistance(DrawFloatGraph.HScrollBar1.Value - 1)
            DrawFloatGraph.TextBox_kyori.Text = Format(kyori, "###.0")

            Dim pixelsize As Single
            pixelsize = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
            DrawFloatGraph.TextBox_Pixel.Text = pixelsize
            ' Pixels per unit of the total cumulative distance; with Single division, a last
            ' distance of 0 yields Infinity or NaN rather than an exception.
            XjikuBairitsu = pixelsize / ΣDistance.Last
            Dim clienthalf As Single
            clienthalf = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
            ' The scale fits the larger of _maxTracking and _totalTracking into the plot width;
            ' for example, 800 px with 40 and 50 gives 16 px/m. Because this runs after drawing,
            ' only later draws use the new value.
            If _maxTracking > _totalTracking Then
                _drawWidthUnitM = clienthalf / _maxTracking
            Else
                _drawWidthUnitM = clienthalf / _totalTracking
            End If
            DrawFloatGraph.TextBox_Maxkyori.Text = Format(_maxTracking, "0.0")
        End If
    End Sub

    ''' <summary>
    ''' Outline variant in a fixed grey, 2-pixel pen. It does not check Frag_BatchOutPut and neither
    ''' clears nor adds to ConterLocationInfoLists, so hit-testing depends only on the filled
    ''' variant.
    ''' </summary>
    Private Shared Sub DrawContour_Flux28_〇plot(ByRef conterGraphic As Graphics, typeIndex As Integer)
        Dim v_ As Long, i As Long
        Dim drawXorg As Single, drawYorg As Single, drawHeight As Single
        Dim wkX As Single
        Dim waterFlux3(,,) As Single = Nothing
        Dim ΣDistance() As Single = Nothing
        waterFlux3 = _mdlCalcDischarge.waterFlux3
        ΣDistance = _mdlCalcDischarge.ΣDistance2
        Dim wdiv As Integer = (Pblc.ConterInfo.WaterCutLayerCount) + 1
        Dim minEnsemble As Integer = 0
        Dim maxEnsemble As Integer = 0
        minEnsemble = 1
        maxEnsemble = ΣDistance.Length
        Dim bloackWidth As Integer = CInt(Pblc.ConterInfo.BottomLineWidth)
        Dim size As New SizeF(12, 12)
        If Pblc.DrawFluxEndEns < Pblc.DrawFluxStartEns Then
            minEnsemble = Pblc.DrawFluxEndEns
            maxEnsemble = Pblc.DrawFluxStartEns
        Else
            minEnsemble = Pblc.DrawFluxStartEns
            maxEnsemble = Pblc.DrawFluxEndEns
        End If
        Dim cellflux(sou, maxEnsemble) As Single
        Dim fluxInfo As CommonDrawInfoClass = Pblc.ConterInfo.ConterWaterFluxInfo
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        ' With no flow array loaded, nothing is drawn and the scroll bars and text boxes keep
        ' their state.
        If waterFlux3 IsNot Nothing Then
            Dim n As Integer = _mdlCalcDischarge.DanmenHeaderData_DATANUM
            Dim maxEns As Integer = (n - 1) / 2
            Dim ue As Integer = UBound(waterFlux3, 1)

            For v_ = 1 To maxEns
                For i = 0 To 2
                    '最大水深より大きい場合は処理をスキップ
                    If Pblc.ConterInfo.CanAutoCalcMaxDepth = False Then
                        If Pblc.ConterInfo.DisplayMaxDepth <> 0 Then
                            If Pblc.ConterInfo.DisplayMaxDepth < _cellDepth(i, 2) Then Continue For
                        End If
                    End If
                    wkX = calcVgraphFluxXsize(v_, maxEnsemble, ΣDistance, _drawWidthUnitM, True)
                    drawXorg = (_mdlCalcDischarge.Xkyori_28((v_ - 1) * 2 + 1) - _mdlCalcDischarge.Xkyori_28(0)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X
                    drawHeight = (_cellDepth(i, 2) - _cellDepth(i, 1)) * _drawHeightUnitM
                    drawYorg = (waterFlux3(v_, i, 0)) * _drawHeightUnitM + _FLUXgraph_LeftTop.Y

                    Dim pt As New PointF
                    pt.X = drawXorg - size.Width / 2
                    pt.Y = drawYorg - size.Height / 2
                    Dim pn As New Pen(Color.FromArgb(255, 125, 125, 125), 2)
                    Dim R As RectangleF
                    R = New RectangleF(pt, size)
                    conterGraphic.DrawEllipse(pn, pt.X, pt.Y, size.Width, size.Height)
                    pn.Dispose()

                    Dim info As ConterLocationInfoClass = New ConterLocationInfoClass
                    info.X = CInt(drawXorg)
                    info.Y = CInt(drawYorg)
                    info.Width = CInt(wkX)
                    info.Height = CInt(drawHeight)
                    info.EnsNo = v_
                    info.Distance = ΣDistance(v_)
                    info.WaterDepth = _cellDepth(i, 1)
                    info.Value = cellflux(i, v_)
                Next i
            Next

            Dim xStart As Integer = maxEns - 1
            If _mdlClicAction.fragVGraph Then

                If Xflip Then
                    ' Unlike the filled variant, Maximum is not set here, so the bar keeps
                    ' whatever range it already had.
                    DrawFloatGraph.HScrollBar1.Minimum = 1
                    DrawFloatGraph.HScrollBar1.SmallChange = 1
                    DrawFloatGraph.HScrollBar1.LargeChange = 1
                    DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.Yes
                    DrawFloatGraph.HScrollBar1.Value = 1
                Else
                    DrawFloatGraph.HScrollBar1.Minimum = 1
                    DrawFloatGraph.HScrollBar1.SmallChange = 1
                    DrawFloatGraph.HScrollBar1.LargeChange = 1
                    DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.No
                    DrawFloatGraph.HScrollBar1.Value = 1
                End If
                DrawFloatGraph.VScrollBar1.Maximum = sou
                DrawFloatGraph.TextBox_Ens.Text = DrawFloatGraph.HScrollBar1.Value - 1
                Dim kyori As Single = ΣDistance(DrawFloatGraph.HScrollBar1.Value - 1)
                DrawFloatGraph.TextBox_kyori.Text = Format(kyori, "###.0")

                Dim pixelsize As Single
                pixelsize = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
                DrawFloatGraph.TextBox_Pixel.Text = pixelsize
                XjikuBairitsu = pixelsize / ΣDistance.Last

                Dim clienthalf As Single
                clienthalf = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
                If _maxTracking > _totalTracking Then
                    _drawWidthUnitM = clienthalf / _maxTracking
                Else
                    _drawWidthUnitM = clienthalf / _totalTracking
                End If
                DrawFloatGraph.TextBox_Maxkyori.Text = Format(_maxTracking, "0.0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column width in pixels is half the gap to the previous column plus half the gap to the next;
    ''' both outer branches compute the same thing. For example, ΣDistance = 0, 10, 30, 60 with V_ =
    ''' 2 and 2 px/m gives (10 + 15)·2 = 50. Column 0 uses only half the gap to column 1, and column
    ''' maxEnsemble−1 uses only half the gap to the one before it.
    ''' </summary>
    Public Shared Function calcVgraphFluxXsize(ByVal V_ As Long, ByVal maxEnsemble As Integer, ΣDistance() As Single, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = 0 Then
                calcVgraphFluxXsize = CSng(ΣDistance(V_ + 1) / 2 * _drawWidthUnitM)
            Else
                If V_ = maxEnsemble - 1 Then
                    calcVgraphFluxXsize = CSng((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM)
                Else
                    calcVgraphFluxXsize = CSng(((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
                End If
            End If
        Else
            If V_ = 0 Then
                calcVgraphFluxXsize = CSng(ΣDistance(V_ + 1) / 2 * _drawWidthUnitM)
            Else
                If V_ = maxEnsemble - 1 Then
                    calcVgraphFluxXsize = CSng((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM)
                Else
                    calcVgraphFluxXsize = CSng(((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Left edge in pixels is the midpoint between V_−1 and V_, measured from
    ''' ΣDistance(minEnsemble−1), so the first shown column starts at the graph's left edge. For
    ''' example, ΣDistance = 0, 10, 30, 60 with min = 1 and V_ = 2 gives 30 − 10 − 0 = 20, which is
    ''' times the scale plus the left edge. V_ = minEnsemble−1 returns the left edge itself.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenX(V_ As Long, maxEnsemble As Integer, ΣDistance() As Single, minEnsemble As Integer, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                Dim damhead_distance As Single = _mdlCalcDischarge.Xkyori_28.First
            End If
        End If
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If (minEnsemble - V_) = 1 Then
                calcVgraphFluxKitenX = 0 + _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenX = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenX = calcVgraphFluxKitenX * _drawWidthUnitM + _FLUXgraph_LeftTop.X
            End If
        Else
            If (minEnsemble - V_) = 1 Then
                calcVgraphFluxKitenX = 0 + _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenX = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenX = calcVgraphFluxKitenX * _drawWidthUnitM + _FLUXgraph_LeftTop.X
            End If
        End If
    End Function
    ''' <summary>
    ''' Uses the same midpoint formula as calcVgraphFluxKitenX, and the added head offset is fixed
    ''' at 0. So for V_ = 1 and min = 1 with ΣDistance = 0, 10, the result is 5 times the scale plus
    ''' the left edge.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenX_28(V_ As Long, maxEnsemble As Integer, ΣDistance() As Single, minEnsemble As Integer, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        Dim daumenhead_distance As Single
        daumenhead_distance = 0
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                daumenhead_distance = daumenheaddistance - _mdlCalcDischarge.Xkyori_28.First
            Else
                daumenhead_distance = 0
            End If
        Else
            daumenhead_distance = 0
        End If
        Dim daumenhead_addis As Single = 0
        daumenhead_addis = 0
        If (minEnsemble - V_) = 1 Then
            calcVgraphFluxKitenX_28 = 0 + _FLUXgraph_LeftTop.X + daumenhead_addis * _drawWidthUnitM
        Else
            calcVgraphFluxKitenX_28 = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 - ΣDistance(minEnsemble - 1) + daumenhead_addis
            calcVgraphFluxKitenX_28 = calcVgraphFluxKitenX_28 * _drawWidthUnitM + _FLUXgraph_LeftTop.X
        End If
    End Function
    ''' <summary>
    ''' Returns a distance, not pixels. Negative V_ is clamped to 0, and V_ = 0 returns the first
    ''' Xkyori_28 entry, so Xkyori_28 must be set in that case. Otherwise it returns the midpoint,
    ''' such as 20 for ΣDistance(1) = 10 and ΣDistance(2) = 30.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenX_1(V_ As Long, ΣDistance() As Single, booFlux As Boolean) As Single
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        Dim LeftHokanKyori2 As Single = _mdlCalcDischarge.LeftHokanKyori
        If V_ < 0 Then V_ = 0
        If V_ = 0 Then
            calcVgraphFluxKitenX_1 = _mdlCalcDischarge.Xkyori_28.First
        Else
            calcVgraphFluxKitenX_1 = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2
        End If
    End Function
    ''' <summary>
    ''' Midpoint between V_−1 and V_ in distance units; both branches are identical. V_ must be at
    ''' least 1 so that V_−1 is a valid index.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenX_2(V_ As Long, ΣDistance() As Single, booFlux As Boolean) As Single
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                Dim damhead_distance As Single = _mdlCalcDischarge.Xkyori_28.First
            End If
        End If
        Dim LeftHokanKyori2 As Single = _mdlCalcDischarge.LeftHokanKyori
        If V_ = 1 Then
            calcVgraphFluxKitenX_2 = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2
        Else
            calcVgraphFluxKitenX_2 = ΣDistance(V_) - (ΣDistance(V_) - ΣDistance(V_ - 1)) / 2
        End If
    End Function

    ''' <summary>
    ''' Mirrored width. At V_ = minEnsemble−1 it is half the gap from that column to the next; for
    ''' example, min = 1 and V_ = 0 give (ΣDistance(1) − ΣDistance(0))/2. The last and middle
    ''' columns follow the same rules as calcVgraphFluxXsize.
    ''' </summary>
    Public Shared Function calcVgraphFluxXsizeFlip(ByVal V_ As Long, ByVal maxEnsemble As Integer, ΣDistance() As Single, minEnsemble As Integer, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If (minEnsemble - V_) = 1 Then
                calcVgraphFluxXsizeFlip = CSng((ΣDistance(V_ + 1) - ΣDistance(minEnsemble - 1)) / 2 * _drawWidthUnitM)
            Else
                If V_ = maxEnsemble - 1 Then
                    calcVgraphFluxXsizeFlip = CSng((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM)
                Else
                    calcVgraphFluxXsizeFlip = CSng(((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
                End If
            End If
        Else
            If (minEnsemble - V_) = 1 Then
                calcVgraphFluxXsizeFlip = CSng((ΣDistance(V_ + 1) - ΣDistance(minEnsemble - 1)) / 2 * _drawWidthUnitM)
            Else
                If V_ = maxEnsemble - 1 Then
                    calcVgraphFluxXsizeFlip = CSng((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM)
                Else
                    calcVgraphFluxXsizeFlip = CSng(((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Mirrored left edge: the midpoint between V_ and V_+1, measured from
    ''' ΣDistance(minEnsemble−1), is subtracted from the right edge, so later ensembles sit further
    ''' left. For example, ΣDistance = 0, 10, 30 with min = 1, V_ = 1, 2 px/m and a right edge of
    ''' 900 gives 900 − 20·2 = 860. The last column is pinned to the left edge, and all three
    ''' branches apply equivalent tests.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenXFlip(V_ As Long, maxEnsemble As Integer, ΣDistance() As Single, minEnsemble As Integer, Xsize As Single, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = maxEnsemble - 1 Then
                calcVgraphFluxKitenXFlip = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip * _drawWidthUnitM
            End If
        ElseIf booFlux And _mdlClicAction.TextMode Then
            If (maxEnsemble - V_) = 1 Then
                calcVgraphFluxKitenXFlip = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip * _drawWidthUnitM
            End If
        Else
            If (maxEnsemble - V_) = 1 Then
                calcVgraphFluxKitenXFlip = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip * _drawWidthUnitM
            End If
        End If
    End Function
    ''' <summary>
    ''' Gives the same results as calcVgraphFluxKitenXFlip for every input, since the head-distance
    ''' value computed at the top does not enter the result.
    ''' </summary>
    Public Shared Function calcVgraphFluxKitenXFlip_28(V_ As Long, maxEnsemble As Integer, ΣDistance() As Single, minEnsemble As Integer, Xsize As Single, _drawWidthUnitM As Double, booFlux As Boolean) As Single
        Dim daumenheaddistance As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                Dim damhead_distance As Single = _mdlCalcDischarge.Xkyori_28.First - daumenheaddistance
            End If
        End If
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = maxEnsemble - 1 Then
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip_28 = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip_28 * _drawWidthUnitM
            End If
        ElseIf booFlux And _mdlClicAction.TextMode Then
            If (maxEnsemble - V_) = 1 Then
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip_28 = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip_28 * _drawWidthUnitM
            End If
        Else
            If (maxEnsemble - V_) = 1 Then
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_LeftTop.X
            Else
                calcVgraphFluxKitenXFlip_28 = ΣDistance(V_ + 1) - (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2 - ΣDistance(minEnsemble - 1)
                calcVgraphFluxKitenXFlip_28 = _FLUXgraph_RightTop.X - calcVgraphFluxKitenXFlip_28 * _drawWidthUnitM
            End If
        End If
    End Function
#End Region

End Class
