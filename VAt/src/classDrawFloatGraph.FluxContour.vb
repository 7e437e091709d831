' Builds the flux contour graph that tracks distance: it first turns cumulative track distance and
' cell depths into pixels per metre, then paints one coloured rectangle per ensemble and cell. The
' Calc* routines and the Draw* routines share fields of the partial class: sou (the last cell
' index to draw), _drawHeightUnitM, _drawWidthUnitM, _maxTracking, _minTracking, _totalTracking
' and DrawFluxEndEns. A pitch routine must therefore run before the matching draw routine.
' CalcConterPitchSize_Tracking goes with DrawContour_Flux, and the _28 variant goes with
' DrawContour_Flux268. Each drawn cell is also recorded in Pblc.ConterLocationInfoLists(11), and
' the form's scroll bars and text boxes are synced to the drawn range.
Imports adcp_pd0
Imports adcp_pd0.clsSerializeHelper.JSON_IM
Imports System.Runtime.Serialization.Formatters.Binary
Imports VAt.myFnc

Partial Public Class classDrawFloatGraph
    ''' <summary>
    ''' コンタ図作成時に使用する　１。距離は追跡（BT)、２。深さはセル深さ
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub CalcConterPitchSize_Tracking()
        ''追跡の場合は横断は距離ｘ区間で表示される
        Dim area As Single = 0
        Dim lower As Single = _btData.Last / 100
        Dim stationDepth As Single = 0
        Dim tRatio As Double = 0
        Dim topLayers As Integer

        ' The ensemble count starts as the first dimension of waterFlux2. Later in this method it
        ' is set again from the length of ΣDistance2, and that later value is the one the width
        ' scaling uses.
        DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)
        ''まず縦断方向、深さについて計算
        ''次に水平方向について計算
        '縦断は、水深の最大値ですることとする
        If (ConterInfo.CanAutoCalcMaxDepth) Then
            ' area is the depth the vertical axis must cover. In auto mode it is the value
            ' GetDrawAreaMaxDepth returns for DrawStartEns..DrawEndEns. Otherwise it is the manual
            ' DisplayMaxDepth, and a manual 0 is handled below like no limit.
            area = GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
            ''手入力で深さが指示された場合
        Else
            area = ConterInfo.DisplayMaxDepth
        End If

        ''深さから表示セル数を計算
        If area = 0 Then
            '条件入力がなく最大深度の場合、
            sou = layerCount + addCEll
        Else
            ' sou becomes the first cell whose bottom depth (_cellDepth(i, 2)) is greater than
            ' area, so the cell that contains area is the last one drawn. Example: bottoms 0.5,
            ' 1.0, 1.5 with area 1.2 gives sou = 3. If no bottom exceeds area, sou stays at
            ' layerCount + addCEll.
            sou = layerCount + addCEll
            For i As Integer = 1 To layerCount + addCEll
                If _cellDepth(i, 2) > area Then
                    sou = i
                    Exit For
                End If
            Next
        End If
        ' Column 1, row 9 of the file-info grid shows layerCount, and it is updated only outside
        ' text mode.
        If _mdlClicAction.TextMode = False Then
            _MainForm.DataGridView_FileInfo.Item(1, 9).Value = layerCount.ToString
        End If
        '基本の単位ピクセル数を計算
        Dim bukkenYsize As Integer
        ' Pixel height of the contour plot area, which the depth range is stretched over.
        bukkenYsize = _FLUXgraph_LeftBottom.Y - _FLUXgraph_LeftTop.Y

        ' A manual depth below the last real layer is snapped down to a whole number of cell
        ' heights, counted from the top of cell addCEll. Example: top 0.3, height 0.5, area 2.0
        ' gives Floor(3.4) = 3, so area becomes 1.8. Otherwise the scale puts the bottom of cell
        ' sou on the bottom edge.
        If ConterInfo.CanAutoCalcMaxDepth = False And area > _cellDepth(layerCount, 2) Then
            Dim sDepth As Single = _cellDepth(addCEll, 1)
            Dim lDepth As Single = _cellDepth(addCEll, 2) - _cellDepth(addCEll, 1)
            Dim sDep As Integer = CInt(Math.Floor((area - sDepth) / lDepth))

            area = sDepth + (lDepth * sDep)
            _drawHeightUnitM = bukkenYsize / (area)
        Else
            _drawHeightUnitM = bukkenYsize / _cellDepth(sou, 2)
        End If

        Dim bukkenXsize As Double

        Dim _Σdistance2() As Single
        ' ΣDistance2 holds the cumulative distance per ensemble, indexed from 0. DrawFluxStartEns
        ' is 1-based, hence the -1.
        _Σdistance2 = _mdlCalcDischarge.ΣDistance2

        ' Example: distances 0, 5, 12, 20 with DrawFluxStartEns = 2 give min 5, max 20 and a span
        ' of 15. A 600 px plot then gets 40 px per metre. A zero span sets the width unit to 0 and
        ' returns before TextBox3 is updated.
        DrawFluxEndEns = _Σdistance2.GetLength(0)
        _maxTracking = _Σdistance2(DrawFluxEndEns - 1)
        _minTracking = _Σdistance2(DrawFluxStartEns - 1)
        _totalTracking = _maxTracking - _minTracking
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
            Return
        End If
        bukkenXsize = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
        '幅方向が待ったカット後になるため
        _drawWidthUnitM = bukkenXsize / _totalTracking

        ' Shows the chosen cell count sou, which is converted implicitly to text.
        My.Forms.DrawFloatGraph.TextBox3.Text = sou

    End Sub
    ''' <summary>
    ''' Same depth scaling as CalcConterPitchSize_Tracking, but without the grid update. The
    ''' distance span comes from Xkyori_28 instead of the ΣDistance2 range, and the width unit is
    ''' sized for the larger of _maxTracking and that span. Pair it with DrawContour_Flux268, which
    ''' reapplies the same rule.
    ''' </summary>
    Private Shared Sub CalcConterPitchSize_Tracking_28()
        ''追跡の場合は横断は距離ｘ区間で表示される
        Dim area As Single = 0
        Dim lower As Single = _btData.Last / 100
        Dim stationDepth As Single = 0
        Dim tRatio As Double = 0
        Dim topLayers As Integer

        DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)
        ''まず縦断方向、深さについて計算
        ''次に水平方向について計算
        '縦断は、水深の最大値ですることとする
        If (ConterInfo.CanAutoCalcMaxDepth) Then
            area = GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
            ''手入力で深さが指示された場合
        Else
            area = ConterInfo.DisplayMaxDepth
        End If

        ''深さから表示セル数を計算
        If area = 0 Then
            '条件入力がなく最大深度の場合、
            sou = layerCount + addCEll
        Else
            ' Same search as the other pitch routine: the first cell whose bottom is deeper than
            ' area ends the drawn range.
            sou = layerCount + addCEll
            For i As Integer = 1 To layerCount + addCEll
                If _cellDepth(i, 2) > area Then
                    sou = i
                    Exit For
                End If
            Next
        End If
        '基本の単位ピクセル数を計算
        Dim bukkenYsize As Integer
        bukkenYsize = _FLUXgraph_LeftBottom.Y - _FLUXgraph_LeftTop.Y

        ' A manual depth past the last layer is rounded down to whole cell heights from the top of
        ' cell addCEll before it is used as the vertical extent.
        If ConterInfo.CanAutoCalcMaxDepth = False And area > _cellDepth(layerCount, 2) Then
            Dim sDepth As Single = _cellDepth(addCEll, 1)
            Dim lDepth As Single = _cellDepth(addCEll, 2) - _cellDepth(addCEll, 1)
            Dim sDep As Integer = CInt(Math.Floor((area - sDepth) / lDepth))

            area = sDepth + (lDepth * sDep)
            _drawHeightUnitM = bukkenYsize / (area)
        Else
            _drawHeightUnitM = bukkenYsize / _cellDepth(sou, 2)
        End If

        Dim bukkenXsize As Single

        Dim _Σdistance2() As Single
        _Σdistance2 = _mdlCalcDischarge.ΣDistance2

        DrawFluxEndEns = _Σdistance2.GetLength(0)
        _maxTracking = _Σdistance2(DrawFluxEndEns - 1)
        _minTracking = _Σdistance2(DrawFluxStartEns - 1)
        ' Here the span is the distance between the first and last entries of Xkyori_28, not max
        ' minus min of ΣDistance2. A zero span sets the width unit to 0 and returns.
        _totalTracking = _mdlCalcDischarge.Xkyori_28.Last - _mdlCalcDischarge.Xkyori_28.First
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
            Return
        End If

        '幅方向が待ったカット後になるため
        bukkenXsize = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
        ' The larger of the two values becomes the denominator, so the wider extent fits the plot.
        ' Example: _maxTracking 120, span 100, width 600 px gives 5 px per metre, so 120 m still
        ' fits.
        If _maxTracking > _totalTracking Then
            _drawWidthUnitM = bukkenXsize / ((_maxTracking)) '2023.7.25
        Else
            _drawWidthUnitM = bukkenXsize / ((_totalTracking))
        End If

        My.Forms.DrawFloatGraph.TextBox3.Text = sou

    End Sub

    ''' <summary>
    ''' Sets only the horizontal scale, for the Hgraph plot area. It uses the same ΣDistance2 range
    ''' as CalcConterPitchSize_Tracking and does no depth work.
    ''' </summary>
    Private Shared Sub CalcHgraphPitchSize_Tracking()
        ''追跡の場合は横断は距離ｘ区間で表示される
        Dim lower As Single = _btData.Last / 100

        DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)

        Dim _Σdistance2() As Single
        _Σdistance2 = _mdlCalcDischarge.ΣDistance2
        ' _maxTracking is the last cumulative distance, and _minTracking is the one at the 1-based
        ' DrawFluxStartEns.
        _maxTracking = _Σdistance2(DrawFluxEndEns - 1)
        _minTracking = _Σdistance2(DrawFluxStartEns - 1)
        _totalTracking = _maxTracking - _minTracking
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
            Return
        End If
        ' The Hgraph width is divided by the distance span. A zero span leaves the width unit at 0
        ' from the early return.
        Dim bukkenXsize As Double = _Hgraph_RightTop.X - _Hgraph_LeftTop.X
        '幅方向が待ったカット後になるため
        _drawWidthUnitM = bukkenXsize / _totalTracking

    End Sub

    ''' <summary>
    ''' Sets the vertical scale like the contour routine. On the Vgraph the X axis is a flux value
    ''' rather than a distance, and its range is chosen by the three radio buttons.
    ''' </summary>
    Private Shared Sub CalcVgraphXjiku()
        Dim area As Single = 0
        Dim lower As Single = _btData.Last / 100
        Dim stationDepth As Single = 0
        Dim tRatio As Double = 0
        Dim topLayers As Integer
        Dim Commoninfo As CommonDrawInfoClass = Nothing
        Dim scaleValue(7) As String
        DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)
        ''まず縦断方向、深さについて計算
        ''次に水平方向について計算
        '縦断は、水深の最大値ですることとする
        If (ConterInfo.CanAutoCalcMaxDepth) Then
            ' The depth range and the sou search are the same as in the contour pitch routines, so
            ' the Vgraph rows line up with the contour rows.
            area = GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
            ''手入力で深さが指示された場合
        Else
            area = ConterInfo.DisplayMaxDepth
        End If
        ''深さから表示セル数を計算
        If area = 0 Then
            '条件入力がなく最大深度の場合、
            sou = layerCount + addCEll
        Else
            sou = layerCount + addCEll
            For i As Integer = 1 To layerCount + addCEll
                If _cellDepth(i, 2) > area Then
                    sou = i
                    Exit For
                End If
            Next
        End If
        Dim bukkenYsize As Integer
        bukkenYsize = _FLUXgraph_LeftBottom.Y - _FLUXgraph_LeftTop.Y

        '基本の単位ピクセル数を計算
        If ConterInfo.CanAutoCalcMaxDepth = False And area > _cellDepth(layerCount, 2) Then
            ' Same snapping of a manual depth below the last layer to whole cell heights, measured
            ' from the top of cell addCEll.
            Dim sDepth As Single = _cellDepth(addCEll, 1)
            Dim lDepth As Single = _cellDepth(addCEll, 2) - _cellDepth(addCEll, 1)
            Dim sDep As Integer = CInt(Math.Floor((area - sDepth) / lDepth))

            area = sDepth + (lDepth * sDep)
            _drawHeightUnitM = bukkenYsize / (area)
        Else
            _drawHeightUnitM = bukkenYsize / _cellDepth(sou, 2)
        End If

        ' With the max option, scaleValue is used from index 1. scaleValue(i) holds ColorInfos(i -
        ' 1).Scale, so the minimum comes from the first colour band and the maximum from the
        ' seventh. With the vari option nothing is assigned, and the previous _XjikuMax and
        ' _XjikuMin stay in effect.
        If My.Forms.DrawFloatGraph.RadioButton_max.Checked = True Then
            Dim index = My.Forms.DrawFloatGraph.ComboBox1.SelectedIndex

            Commoninfo = ConterInfo.ConterWaterFluxInfo


            For i As Integer = 1 To 7
                scaleValue(i) = CStr(Commoninfo.ColorInfos(i - 1).Scale)
            Next
            ''指定されたscaleValue　（彩度)からコンボボックスの色がわかるようにする
            _XjikuMax = CSng(scaleValue(7))
            _XjikuMin = CSng(scaleValue(1))
        ElseIf My.Forms.DrawFloatGraph.RadioButton_vari.Checked = True Then

        ElseIf My.Forms.DrawFloatGraph.RadioButton_fix.Checked = True Then
            ' Text that is not a number reads as 0, and the fixed axis always starts at 0.
            Single.TryParse(My.Forms.DrawFloatGraph.TextBox2.Text, _XjikuMax)
            _XjikuMin = 0
        End If

        ' _totalTracking is not computed here; it keeps whatever value an earlier pitch routine
        ' stored. A zero span or an empty value range sets the width unit to 0.
        If _totalTracking = 0 OrElse _XjikuMax = _XjikuMin Then
            _drawWidthUnitM = 0
            Return
        End If
        ' Pixels per unit of flux. Example: a 300 px wide Vgraph with a range of 0.1 to 0.7 gives
        ' 500 px per unit.
        _drawWidthUnitM = (_Vgraph_RightTop.X - _Vgraph_LeftTop.X) / (_XjikuMax - _XjikuMin)
    End Sub
    ''' <summary>
    ''' Sets the Hgraph vertical axis to the flux range of the first to seventh colour bands, the
    ''' same bounds the Vgraph max option uses.
    ''' </summary>
    Private Shared Sub CalcHgraphYjiku()
        Dim koteiYmax As Single = 0
        Dim koteiYmin As Single = 0
        Dim koteiIchi As Single = 0
        Dim lower As Single = _btData.Last / 100
        Dim stationDepth As Single = 0
        Dim tRatio As Double = 0
        Dim topLayers As Integer
        Dim Commoninfo As CommonDrawInfoClass = Nothing
        Dim scaleValue(7) As String

        DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)

        Commoninfo = ConterInfo.ConterWaterFluxInfo


        ' scaleValue is again filled from index 1, so koteiYmin is band 1 and koteiYmax is band 7.
        For i As Integer = 1 To 7
            scaleValue(i) = CStr(Commoninfo.ColorInfos(i - 1).Scale)
        Next
        ''指定されたscaleValue　（彩度)からコンボボックスの色がわかるようにする
        koteiYmax = CSng(scaleValue(7))
        koteiYmin = CSng(scaleValue(1))

        ' sou becomes the second dimension of waterFlux2 and replaces any depth-based value.
        ' Calling this after a contour pitch routine changes which cells the draw loops visit.
        sou = _mdlCalcDischarge.waterFlux2.GetLength(1)


        ' Example: a plot 200 px tall with bands from 0.1 to 1.1 gives 200 px per unit.
        _drawHeightUnitM = (_Hgraph_LeftBottom.Y - _Hgraph_LeftTop.Y) / (koteiYmax - koteiYmin)
    End Sub
    ''' <summary>
    ''' コンタ図を描画する追跡距離用
    ''' </summary>
    ''' <param name="conterGraphic"></param>
    ''' <param name="typeIndex"></param>
    ''' <remarks></remarks>
    Private Shared Sub DrawContour_Flux(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)
        Dim bb As Long
        Dim cc As Long
        Dim ixStart As Single
        Dim iyStart As Single
        Dim ixWidth As Single
        Dim iyheight As Single

        Dim drawWaterFlux(,) As Single = Nothing
        Dim eNoChar As String
        Dim dic As Integer
        ' Slot 11 is cleared first, so each redraw replaces the previous set of cell records
        ' rather than adding to it.
        Pblc.ConterLocationInfoLists(11).Clear()

        Dim btIcho() As Single = Nothing '積算距離

        ' drawWaterFlux is indexed as (ensemble, cell), and ensembles start at 0.
        drawWaterFlux = _mdlCalcDischarge.GetWaterFluxData()

        btIcho = _mdlCalcDischarge.ΣDistance2
        Dim locatLocation As ConterLocationInfoClass = Nothing
        ' Cells 1 to WaterCutLayerCount are skipped, so drawing starts with the first cell below
        ' the cut layers.
        Dim drawLayers As Integer = ConterInfo.WaterCutLayerCount + 1
        '追跡での描画開始終了エンド
        Dim firstEns As Integer = 0
        Dim lastEns As Integer = 0

        ' The If below always assigns both bounds, putting the two 1-based ensemble numbers in
        ' order so that firstEns <= lastEns. The loop then runs from firstEns - 1 to lastEns - 1
        ' as 0-based indexes.
        firstEns = 1
        lastEns = btIcho.Length  'ﾊﾟｽが使用されず、指定されたカット層の深さも描画されない
        If DrawFluxEndEns < DrawFluxStartEns Then
            firstEns = DrawFluxEndEns
            lastEns = DrawFluxStartEns
        Else
            firstEns = DrawFluxStartEns
            lastEns = DrawFluxEndEns
        End If

        ' The copy is transposed to (cell, ensemble). VB bounds are upper bounds, so cc up to sou
        ' and bb up to lastEns - 1 both fit.
        Dim drawWaterFluxBK(sou, lastEns) As Single

        Dim commonInfo As CommonDrawInfoClass = ConterInfo.ConterWaterFluxInfo

        Dim cellColor As ColorInfo = Nothing
        For bb = firstEns - 1 To lastEns - 1
            For cc = drawLayers To sou ''cc
                ' A cell is drawn and recorded only in auto mode, or when the manual depth is 0,
                ' or when the cell's bottom is not below the manual depth. Example: a manual depth
                ' of 2.0 skips a cell whose bottom is 2.25.
                If ConterInfo.CanAutoCalcMaxDepth = True OrElse ConterInfo.DisplayMaxDepth = 0 OrElse ConterInfo.DisplayMaxDepth >= _cellDepth(cc, 2) Then

                    drawWaterFluxBK(cc, bb) = drawWaterFlux(bb, cc)
                    ' The colour comes from the ConterWaterFluxInfo scale, and the brush is fully
                    ' opaque.
                    cellColor = GetColorInfoNormal(drawWaterFluxBK(cc, bb), commonInfo)

                    Dim semiBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, cellColor.R, cellColor.G, cellColor.B))
                    'vgraph水平方向バージョン2006.06.13

                    '-------------2021.05.24追加-----------------
                    If Xflip = True Then
                        ' The flipped start position takes ixWidth as an argument, so the width
                        ' must be computed first.
                        ixWidth = calcVgraphFluxXsizeFlip(bb, lastEns, btIcho, firstEns, _drawWidthUnitM, True)
                        ixStart = calcVgraphFluxKitenXFlip(bb, lastEns, btIcho, firstEns, ixWidth, _drawWidthUnitM, True)
                    ElseIf Xflip = False Then
                        ixWidth = calcVgraphFluxXsize(bb, lastEns, btIcho, _drawWidthUnitM, True)
                        ixStart = calcVgraphFluxKitenX(bb, lastEns, btIcho, firstEns, _drawWidthUnitM, True)
                    End If
                    '------------------------------------
                    iyheight = (((_cellDepth(cc, 2) - _cellDepth(cc, 1)) * _drawHeightUnitM))
                    ' When LookingFirst = 1, depth grows down from the top edge. Otherwise it
                    ' grows up from the bottom edge. Example: bottom Y 400, cell top 1.0 m, 40
                    ' px/m and height 20 give a start Y of 400 - 40 - 20 = 340.
                    If Pblc.finalData.LookingFirst = 1 Then
                        iyStart = (_cellDepth(cc, 1) * _drawHeightUnitM + (_FLUXgraph_LeftTop.Y))
                    Else

                        iyStart = CSng(_FLUXgraph_LeftBottom.Y - (_cellDepth(cc, 1) * _drawHeightUnitM) - iyheight)
                    End If
                    If My.Forms.DrawFloatGraph.Button_28hou.Checked = True Then
                        ' _btData(bb) is divided by 100 before it is compared with cell depths.
                        ' Each test treats a cell as the range from its top (exclusive) to its
                        ' bottom (inclusive), so a point on a boundary falls in the upper cell.
                        ' Example: 500 becomes 5.0, so the 0.2 point is 1.0, which fills the cell
                        ' from 0.75 to 1.25.
                        Dim twoTenthsDepth As Single = _btData(bb) / 100 * 0.2
                        Dim eightTenthsDepth As Single = _btData(bb) / 100 * 0.8
                        Dim sixTenthsDepth As Single = _btData(bb) / 100 * 0.6
                        Dim limitDepth As Single

                        Single.TryParse(My.Forms.DrawFloatGraph.TextBox_limitDep.Text, limitDepth)
                        ' Ensembles at or shallower than the limit depth use the six-tenths point,
                        ' and deeper ones use the two-point pair. If the limit text does not
                        ' parse, limitDepth stays 0, so every ensemble with a positive depth takes the
                        ' two-point branch.
                        If _btData(bb) / 100 <= limitDepth Then
                            If sixTenthsDepth > _cellDepth(cc, 1) And sixTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                        Else
                            If twoTenthsDepth > _cellDepth(cc, 1) And twoTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                            If eightTenthsDepth > _cellDepth(cc, 1) And eightTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                        End If
                    Else
                        conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                    End If
                    ' The brush is disposed for every cell, including cells the point test left
                    ' unfilled.
                    semiBrush.Dispose()

                    ' Every cell that passes the depth filter is recorded, even when the point
                    ' mode did not fill it. CInt rounds the float geometry to the nearest integer.
                    locatLocation = New ConterLocationInfoClass
                    locatLocation.X = CInt(ixStart)
                    locatLocation.Y = CInt(iyStart)
                    locatLocation.Width = CInt(ixWidth)
                    locatLocation.Height = CInt(iyheight)

                    ' EnsNo is stored 1-based. WaterDepth is the cell's top depth, not its bottom.
                    locatLocation.EnsNo = bb + 1
                    locatLocation.Distance = btIcho(bb)
                    locatLocation.WaterDepth = _cellDepth(cc, 1)
                    locatLocation.Value = drawWaterFluxBK(cc, bb)
                    Pblc.ConterLocationInfoLists(11).Add(locatLocation)
                End If
            Next
        Next
        ' When the Vgraph is active, the horizontal scroll bar steps one ensemble at a time from 1
        ' to lastEns. Xflip decides whether it runs right to left.
        If _mdlClicAction.fragVGraph = True Then
            If Xflip = True Then
                My.Forms.DrawFloatGraph.HScrollBar1.Maximum = lastEns
                My.Forms.DrawFloatGraph.HScrollBar1.Minimum = 1
                My.Forms.DrawFloatGraph.HScrollBar1.SmallChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.LargeChange = 1
                '2020.10.26
                My.Forms.DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.Yes
            Else
                My.Forms.DrawFloatGraph.HScrollBar1.Maximum = lastEns
                My.Forms.DrawFloatGraph.HScrollBar1.Minimum = 1
                My.Forms.DrawFloatGraph.HScrollBar1.SmallChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.LargeChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.No
            End If

            ' The vertical scroll bar's range ends at the last drawn cell.
            My.Forms.DrawFloatGraph.VScrollBar1.Maximum = sou

            If _mdlClicAction.TextMode = False Then
                ' The scroll value is 1-based and the text shows it minus 1. Text mode always
                ' shows 0.
                My.Forms.DrawFloatGraph.TextBox_Ens.Text = (My.Forms.DrawFloatGraph.HScrollBar1.Value - 1).ToString
            Else
                My.Forms.DrawFloatGraph.TextBox_Ens.Text = (0).ToString
            End If

            ' The distance shown is the cumulative distance at the ensemble the scroll bar points
            ' to.
            Dim tra As Single = btIcho(My.Forms.DrawFloatGraph.HScrollBar1.Value - 1)
            My.Forms.DrawFloatGraph.TextBox_kyori.Text = Format(tra, "###.0")

            ' XjikuBairitsu compares the plot width with the full cumulative distance (the last
            ' entry), not with the clipped span.
            Dim fix As Single = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
            My.Forms.DrawFloatGraph.TextBox_Pixel.Text = fix
            XjikuBairitsu = fix / btIcho.Last
            ' The width unit is recomputed from the span after drawing. This affects later users
            ' only, not the rectangles already painted.
            _drawWidthUnitM = (_FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X) / _totalTracking
            My.Forms.DrawFloatGraph.TextBox_Maxkyori.Text = Format(_maxTracking, "0.0")

        End If
    End Sub

    ''' <summary>
    ''' Same drawing as DrawContour_Flux, except that it uses the _28 start-position routines and
    ''' always measures depth down from the top edge. The ensemble text always follows the scroll
    ''' bar, and it reapplies the larger-extent width rule of CalcConterPitchSize_Tracking_28.
    ''' </summary>
    Private Shared Sub DrawContour_Flux268(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)
        Dim bb As Long
        Dim cc As Long
        Dim ixStart As Single
        Dim iyStart As Single
        Dim ixWidth As Single
        Dim iyheight As Single

        Dim drawWaterFlux(,) As Single = Nothing
        Dim eNoChar As String
        Dim dic As Integer
        Pblc.ConterLocationInfoLists(11).Clear()

        Dim btIcho() As Single = Nothing '積算距離

        drawWaterFlux = _mdlCalcDischarge.GetWaterFluxData()

        btIcho = _mdlCalcDischarge.ΣDistance2

        Dim locatLocation As ConterLocationInfoClass = Nothing
        Dim drawLayers As Integer = ConterInfo.WaterCutLayerCount + 1
        '追跡での描画開始終了エンド
        Dim firstEns As Integer = 0
        Dim lastEns As Integer = 0

        firstEns = 1
        lastEns = btIcho.Length  'ﾊﾟｽが使用されず、指定されたカット層の深さも描画されない
        If DrawFluxEndEns < DrawFluxStartEns Then
            firstEns = DrawFluxEndEns
            lastEns = DrawFluxStartEns
        Else
            firstEns = DrawFluxStartEns
            lastEns = DrawFluxEndEns
        End If

        ' Transposed (cell, ensemble) copy sized by sou and lastEns, the same as in
        ' DrawContour_Flux.
        Dim drawWaterFluxBK(sou, lastEns) As Single

        Dim commonInfo As CommonDrawInfoClass = ConterInfo.ConterWaterFluxInfo

        Dim cellColor As ColorInfo = Nothing
        Dim sdan = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART

        For bb = firstEns - 1 To lastEns - 1
            For cc = drawLayers To sou ''cc
                ' Same manual-depth filter: cells whose bottom lies below a non-zero manual depth
                ' are neither drawn nor recorded.
                If ConterInfo.CanAutoCalcMaxDepth = True OrElse ConterInfo.DisplayMaxDepth = 0 OrElse ConterInfo.DisplayMaxDepth >= _cellDepth(cc, 2) Then

                    drawWaterFluxBK(cc, bb) = drawWaterFlux(bb, cc)
                    cellColor = GetColorInfoNormal(drawWaterFluxBK(cc, bb), commonInfo)

                    Dim semiBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, cellColor.R, cellColor.G, cellColor.B))
                    'vgraph水平方向バージョン2006.06.13

                    '-------------2021.05.24追加-----------------
                    If Xflip = True Then
                        ' Width uses the same routine as the distance version, and only the start
                        ' position uses the _28 routines. The width is computed first because the
                        ' flipped start needs it.
                        ixWidth = calcVgraphFluxXsizeFlip(bb, lastEns, btIcho, firstEns, _drawWidthUnitM, True)
                        ixStart = calcVgraphFluxKitenXFlip_28(bb, lastEns, btIcho, firstEns, ixWidth, _drawWidthUnitM, True)
                    ElseIf Xflip = False Then
                        ixWidth = calcVgraphFluxXsize(bb, lastEns, btIcho, _drawWidthUnitM, True)
                        ixStart = calcVgraphFluxKitenX_28(bb, lastEns, btIcho, firstEns, _drawWidthUnitM, True)
                    End If
                    '------------------------------------
                    iyheight = (((_cellDepth(cc, 2) - _cellDepth(cc, 1)) * _drawHeightUnitM))
                    ' Always measured from the top edge, whatever the value of LookingFirst.
                    iyStart = (_cellDepth(cc, 1) * _drawHeightUnitM + (_FLUXgraph_LeftTop.Y))

                    ' Same point selection as DrawContour_Flux: only cells containing the 0.6
                    ' depth point, or the 0.2 and 0.8 depth points, are filled, depending on the
                    ' limit depth.
                    If My.Forms.DrawFloatGraph.Button_28hou.Checked = True Then
                        Dim twoTenthsDepth As Single = _btData(bb) / 100 * 0.2
                        Dim eightTenthsDepth As Single = _btData(bb) / 100 * 0.8
                        Dim sixTenthsDepth As Single = _btData(bb) / 100 * 0.6
                        Dim limitDepth As Single

                        Single.TryParse(My.Forms.DrawFloatGraph.TextBox_limitDep.Text, limitDepth)
                        If _btData(bb) / 100 <= limitDepth Then
                            If sixTenthsDepth > _cellDepth(cc, 1) And sixTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                        Else
                            If twoTenthsDepth > _cellDepth(cc, 1) And twoTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                            If eightTenthsDepth > _cellDepth(cc, 1) And eightTenthsDepth <= _cellDepth(cc, 2) Then
                                conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                            End If
                        End If
                    Else
                        conterGraphic.FillRectangle(semiBrush, ixStart, iyStart, ixWidth, iyheight)
                    End If
                    semiBrush.Dispose()
                    ' Each cell that passes the filter is recorded in slot 11 whether or not it
                    ' was filled, with a 1-based ensemble number and the cell's top depth.
                    locatLocation = New ConterLocationInfoClass
                    locatLocation.X = CInt(ixStart)
                    locatLocation.Y = CInt(iyStart)
                    locatLocation.Width = CInt(ixWidth)
                    locatLocation.Height = CInt(iyheight)

                    locatLocation.EnsNo = bb + 1
                    locatLocation.Distance = btIcho(bb)
                    locatLocation.WaterDepth = _cellDepth(cc, 1)
                    locatLocation.Value = drawWaterFluxBK(cc, bb)
                    Pblc.ConterLocationInfoLists(11).Add(locatLocation)
                End If
            Next
        Next
        Dim test = lastEns - 1
        If _mdlClicAction.fragVGraph = True Then
            If Xflip = True Then
                ' The scroll bar covers ensembles 1 to lastEns in steps of one, and Xflip sets its
                ' direction.
                My.Forms.DrawFloatGraph.HScrollBar1.Maximum = lastEns
                My.Forms.DrawFloatGraph.HScrollBar1.Minimum = 1
                My.Forms.DrawFloatGraph.HScrollBar1.SmallChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.LargeChange = 1
                '2020.10.26
                My.Forms.DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.Yes
            Else
                My.Forms.DrawFloatGraph.HScrollBar1.Maximum = lastEns
                My.Forms.DrawFloatGraph.HScrollBar1.Minimum = 1
                My.Forms.DrawFloatGraph.HScrollBar1.SmallChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.LargeChange = 1
                My.Forms.DrawFloatGraph.HScrollBar1.RightToLeft = RightToLeft.No
            End If

            My.Forms.DrawFloatGraph.VScrollBar1.Maximum = sou

            ' Unlike DrawContour_Flux, there is no text-mode branch, so the ensemble box always
            ' shows the scroll value minus 1.
            My.Forms.DrawFloatGraph.TextBox_Ens.Text = (My.Forms.DrawFloatGraph.HScrollBar1.Value - 1).ToString

            Dim tra As Single = btIcho(My.Forms.DrawFloatGraph.HScrollBar1.Value - 1)
            My.Forms.DrawFloatGraph.TextBox_kyori.Text = Format(tra, "###.0")

            Dim fix As Single = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
            My.Forms.DrawFloatGraph.TextBox_Pixel.Text = fix
            XjikuBairitsu = fix / btIcho.Last
            Dim tmp As Single = _FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X
            ' This matches CalcConterPitchSize_Tracking_28: the larger of _maxTracking and the
            ' span is the denominator, so the wider extent fits the plot width.
            If _maxTracking > _totalTracking Then
                _drawWidthUnitM = tmp / (_maxTracking)
            Else
                _drawWidthUnitM = tmp / _totalTracking
            End If

            My.Forms.DrawFloatGraph.TextBox_Maxkyori.Text = Format(_maxTracking, "0.0")

        End If

    End Sub
End Class
