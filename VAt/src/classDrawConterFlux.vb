' Builds one contour image of per-layer flux values, laying ensembles out by cumulative distance
' along X and layers by depth along Y. CreateConter_Tracking loads layer depths, bottom values and
' the flip setting into Shared fields. CalcConterMainLocation then fixes the pixel frame, and
' CalcConterPitchSize_Tracking derives the pixels per unit of depth and distance, the deepest
' layer drawn and the distance range. The drawing steps read those fields in order: cells,
' optional sidelobe and bottom overlays, frame with axes, then legend. Each cell that passes the
' depth test is also recorded in Pblc.ConterLocationInfoLists(typeIndex).
Imports adcp_pd0
Public Class classDrawConterFlux
    ''' <summary>コンター１枚の描画用スケール : Map boundary upper left point.</summary>
    Private Shared _conterMainLeftTopPoint As Point
    ''' <summary>コンター１枚の描画用スケール : Map boundary lower left point.</summary>
    Private Shared _conterMainLeftBottomPoint As Point
    ''' <summary>コンター１枚の描画用スケール : Map boundary upper right point.</summary>
    Private Shared _conterMainRightTopPoint As Point
    ''' <summary>コンター１枚の描画用スケール : Map boundary lower right point.</summary>
    Private Shared _conterMainRightBottomPoint As Point

    ''' <summary>
    ''' Number of the deepest layer that drawing reaches. CalcConterPitchSize_Tracking sets it,
    ''' DrawContour_BT uses it as the layer loop bound, and the axis code reads it. 枠描画 can
    ''' overwrite it when a manual display depth lies below the deepest layer; that only affects the
    ''' axis labels, because the cells are already drawn by then.
    ''' </summary>
    Private Shared _sou As Integer
    ''' <summary>
    ''' Cumulative distance at the last and first drawn ensembles, and their difference. The
    ''' difference is the span mapped onto the frame width and divided up for the X axis ticks.
    ''' </summary>
    Private Shared _maxTracking As Double = 0.0#
    Private Shared _minTracking As Double = 0.0#
    Private Shared _totalTracking As Double = 0.0#
    ''' <summary>
    ''' Pixels per unit of cumulative distance: the frame width divided by _totalTracking, or 0 when
    ''' the span is 0.
    ''' </summary>
    Private Shared _drawWidthUnitM As Double = 0.0#
    Private Shared _drawWidthUnitS As Double = 0.0#
    Private Shared _drawWbyS_Xjiku As Double = 0.0#
    ''' <summary>
    ''' Pixels per unit of depth: the frame height divided by the depth chosen for the frame bottom.
    ''' </summary>
    Private Shared _drawHeightUnitM As Double = 0.0#
    ''' <summary>
    ''' Evaluated once at type initialisation, giving 0 when Pblc.finalData is Nothing.
    ''' CreateConter_Tracking replaces it with _mdlCalcDischarge.GetLayerCount on every call, before
    ''' it is read.
    ''' </summary>
    Private Shared _layerCount As Integer = If(Pblc.finalData IsNot Nothing, Pblc.finalData.NumberCell, 0)
    ''' <summary>
    ''' When True, distances grow from the right frame edge toward the left. It is copied from
    ''' Pblc.ConterInfo.CanXAxisReverse for each image.
    ''' </summary>
    Private Shared _xFlip As Boolean = False
    ''' <summary>
    ''' Bottom value per ensemble, indexed by zero-based ensemble number. The drawing code divides
    ''' it by 100 before putting it on the depth scale, except for the exact value 9999.
    ''' </summary>
    Private Shared _btData() As Single = Nothing
    ''' <summary>
    ''' Layer depth table indexed (layer, column). Column 1 is used as the layer's upper depth and
    ''' column 2 as its lower depth, and layers are read from index 1 upward.
    ''' </summary>
    Private Shared _cellDepth(,) As Single = Nothing

    ''' <summary>流量方向代表測線流速コンター図を作成します。</summary>
    ''' <param name="typeIndex">コンター図No</param>
    ''' <param name="width">Image幅</param>
    ''' <param name="height">Image高さ</param>
    ''' <returns>Image(コンター図)</returns>
    Public Shared Function CreateConter_Tracking(typeIndex As Integer, width As Integer, height As Integer) As Image

        ' Loads the Shared state first, because the scale calculation and the drawing steps read
        ' _cellDepth, _btData and _xFlip from these fields rather than taking them as arguments.
        _layerCount = _mdlCalcDischarge.GetLayerCount
        ' The text-mode checkbox chooses which depth table feeds the layer rectangles and the Y
        ' axis.
        If Not _MainForm.CheckBox_TextModeSelect.Checked Then
            _cellDepth = _mdlCalcDischarge.GetWaterDepthData
        Else
            _cellDepth = _mdlCalcDischarge.GetWaterDepthDataTextMode
        End If
        ' The bottom values feed CalcConterPitchSize_Tracking, the 20 %/80 % layer filter in
        ' DrawContour_BT and both overlay lines.
        _btData = _mdlCalcDischarge.GetBottomData

        ' The flip setting is read for each image, so a later call can draw the same data
        ' mirrored.
        _xFlip = Pblc.ConterInfo.CanXAxisReverse


        ' The list is emptied before DrawContour_BT appends to it, so after this call it holds
        ' only the cells of this image.
        Pblc.ConterLocationInfoLists(typeIndex).Clear()

        ' Width and height must be positive for the Bitmap constructor. The frame must be computed
        ' before the scales, because CalcConterPitchSize_Tracking divides the frame height and
        ' width by depth and distance. Inside the Using block the cells are filled first, so the
        ' overlays, frame lines and legend are painted over them.
        Dim conterimage As Bitmap = New Bitmap(width, height)

        'コンター１枚の描画用スケール算出
        CalcConterMainLocation(conterimage.Size)
        'コンター挿入要素の配置座標を算出
        CalcConterPitchSize_Tracking()
        'コンター図イメージ作成
        Using conterGraphic As Graphics = Graphics.FromImage(conterimage)
            'コンター図描画
            DrawContour_BT(conterGraphic, typeIndex)
            'サイドローブ描画
            If Pblc.ConterInfo.CanDrawSidelobeLine Then サイドローブ描画(conterGraphic)
            'ボトムライン計算
            If Pblc.ConterInfo.CanDrawBottomLine Then ボトムライン描画(conterGraphic)
            'コンター枠の描画
            枠描画(conterGraphic)
            '凡例図
            凡例描画(conterGraphic, typeIndex)
        End Using

        ' The Using block has disposed the Graphics, but the bitmap itself goes to the caller, who
        ' is then responsible for disposing it.
        Return conterimage

    End Function

    ''' <summary>コンター１枚の描画用スケールを算出します。</summary>
    ''' <param name="imageSize">コンターImageSize</param>
    Private Shared Sub CalcConterMainLocation(ByVal imageSize As Size)

        ' Margins leave room for the X labels above, the legend below, and the Y axis title and
        ' labels on the left. For an 800x600 image with XScaleLabelFontSize 9 and
        ' YTitleLabelFontSize 10, the frame runs from (85, 39) to (745, 550), which is 660 by 511
        ' pixels.
        Dim topY As Integer = Pblc.ConterInfo.XScaleLabelFontSize + 30
        Dim bottomY As Integer = imageSize.Height - 50
        Dim leftX As Integer = Pblc.ConterInfo.YTitleLabelFontSize + 75
        Dim rightX As Integer = imageSize.Width - 55

        _conterMainLeftTopPoint = New Point(leftX, topY)
        _conterMainLeftBottomPoint = New Point(leftX, bottomY)
        _conterMainRightTopPoint = New Point(rightX, topY)
        _conterMainRightBottomPoint = New Point(rightX, bottomY)

    End Sub

    ''' <summary>コンター位置算出（流速コンター用）</summary>
    Private Shared Sub CalcConterPitchSize_Tracking()
        ' Sets _sou, _drawHeightUnitM, the distance range and _drawWidthUnitM from the frame
        ' computed just before. Every later drawing step depends on these values.
        Dim max As Single = 0
        ' _btData.Last needs at least one bottom value; with none, an exception is thrown here
        ' before any scale is set.
        Dim min As Single = _btData.Last / 100
        '変数宣言
        Dim i As Integer
        Dim j As Integer


        ' The drawn range always ends at the last ensemble row of waterFlux2;
        ' Pblc.DrawFluxStartEns is not changed here. Both numbers are one-based, hence the -1 when
        ' indexing the distance array below.
        Pblc.DrawFluxEndEns = _mdlCalcDischarge.waterFlux2.GetLength(0)

        '水深を決定する。(y軸スケールはひとつ）
        Dim YAx As Single = 0
        ' The automatic depth is measured over Pblc.DrawStartEns to Pblc.DrawEndEns, and the
        ' manual one comes straight from the settings. Either way, YAx is the depth the frame
        ' bottom should represent.
        If Pblc.ConterInfo.CanAutoCalcMaxDepth Then
            YAx = GetDrawAreaMaxDepth(Pblc.DrawStartEns, Pblc.DrawEndEns)
        Else
            YAx = Pblc.ConterInfo.DisplayMaxDepth
        End If
        'Y軸スケールの軸数を求める

        If YAx = 0 Then '指定がない場合は表示範囲内の水深に設定
            ' With no depth given, every layer is drawn.
            _sou = _layerCount
        Else
            _sou = _layerCount  '最大層
            ' Picks the first layer whose lower depth passes YAx, so the layer straddling the
            ' limit is still included. With lower depths 1.0, 1.5, 2.0, 2.5 and YAx 1.8, the loop
            ' stops at layer 3. If no layer is deeper, _sou stays at _layerCount.
            For i = 1 To _layerCount
                If _cellDepth(i, 2) > YAx Then
                    _sou = i
                    Exit For
                End If
            Next i
        End If

        'Y軸スケールのサイズピッチを求める（単位あたりのピッチ長）
        Dim syokika As Integer = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y
        ' A manual depth below the deepest layer is snapped down to the upper depth of layer
        ' addCEll plus a whole number of layer thicknesses. The frame bottom therefore lands on a
        ' whole multiple of one thickness beyond that depth.
        If Not Pblc.ConterInfo.CanAutoCalcMaxDepth And YAx > _cellDepth(_layerCount, 2) Then
            Dim Bottom As Single = _cellDepth(_mdlCalcDischarge.addCEll, 1)
            Dim banri As Single
            ' When addCEll is 0 the thickness is taken from layer 2; otherwise it comes from layer
            ' addCEll itself.
            If _mdlCalcDischarge.addCEll = 0 Then
                banri = _cellDepth(2, 2) - _cellDepth(2, 1)
            Else
                banri = _cellDepth(_mdlCalcDischarge.addCEll, 2) - _cellDepth(_mdlCalcDischarge.addCEll, 1)
            End If
            ' Example: Bottom 0.5, banri 0.25 and YAx 3.1 give Floor(2.6 / 0.25) = 10. YAx becomes
            ' 3.0, and a 511-pixel frame gets about 170.3 pixels per unit of depth.
            Dim syousu2 As Integer = Math.Floor((YAx - Bottom) / banri)
            YAx = Bottom + banri * syousu2
            _drawHeightUnitM = syokika / YAx
        Else
            ' Otherwise the lower edge of layer _sou meets the frame bottom. With that depth at
            ' 2.0 and a 511-pixel frame, the scale is 255.5 pixels per unit.
            _drawHeightUnitM = syokika / _cellDepth(_sou, 2)
        End If

        'X軸スケールのサイズピッチを求める（単位あたりのピッチ長）（実距離：m）
        Dim btDistance As Single()
        ' Every branch takes _mdlCalcDischarge.ΣDistance2, so the distance array is the same
        ' whatever TextMode and BTtrack_text hold. The same pattern recurs in the drawing methods.
        If TextMode Then
            If BTtrack_text Then
                btDistance = _mdlCalcDischarge.ΣDistance2
            Else
                btDistance = _mdlCalcDischarge.ΣDistance2
            End If
        Else
            btDistance = _mdlCalcDischarge.ΣDistance2
        End If

        ' Both ensemble numbers are one-based, so DrawFluxStartEns must be at least 1 and
        ' DrawFluxEndEns no greater than the distance array length.
        _maxTracking = btDistance(Pblc.DrawFluxEndEns - 1)
        _minTracking = btDistance(Pblc.DrawFluxStartEns - 1)
        _totalTracking = _maxTracking - _minTracking

        ' A zero span would divide by zero here. Setting the unit to 0 instead collapses every
        ' horizontal offset and column width to nothing.
        If _totalTracking = 0 Then
            _drawWidthUnitM = 0
        Else
            ' Example: 660 frame pixels over a span of 330 give 2 pixels per unit of distance.
            _drawWidthUnitM = (_conterMainRightTopPoint.X - _conterMainLeftTopPoint.X) / _totalTracking
        End If

    End Sub

    ''' <summary>コンター図データを描画します。</summary>
    ''' <param name="conterGraphic">描画場所</param>
    ''' <param name="typeIndex">コンター図No</param>
    ''' <remarks>
    '''     Date_Time	2020/07/06	 - First Edition
    ''' </remarks>
    Private Shared Sub DrawContour_BT(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        ' Fills one rectangle per ensemble and layer within the drawn range, coloured from the
        ' flux value, and records each one in Pblc.ConterLocationInfoLists(typeIndex). The
        ' variable top carries the rectangle's X coordinate and left carries its Y coordinate.
        Dim celln As Long
        Dim i As Long
        Dim top As Single
        Dim left As Single
        Dim W_syokika As Single
        Dim H_syokika As Single
        Dim data(,) As Single = Nothing
        Dim xTrack As Single()

        Dim startCellNo As Integer
        Dim maxEns As Integer


        ' data is indexed (zero-based ensemble, layer), the transpose of cutDataVal below.
        data = _mdlCalcDischarge.GetWaterFluxData
        ' Both branches below reset startCellNo to 1, so the layer loop starts at the first layer
        ' whatever WaterCutLayerCount holds.
        startCellNo = Pblc.ConterInfo.WaterCutLayerCount + 1

        'X軸スケールのサイズピッチを求める（単位あたりのピッチ長）（実距離：m）
        If TextMode Then
            If BTtrack_text Then
                xTrack = _mdlCalcDischarge.ΣDistance2
            Else
                xTrack = _mdlCalcDischarge.ΣDistance2
            End If
            startCellNo = 1
        Else
            xTrack = _mdlCalcDischarge.ΣDistance2
            startCellNo = 1
        End If


        '描画情報
        Dim ConterLocationInfo As ConterLocationInfoClass = Nothing
        Dim drawStartEns As Integer = 0
        Dim drawEndEns As Integer = 0
        ' These defaults are replaced by the ordered range below.
        drawStartEns = 1
        drawEndEns = xTrack.Length

        ' Orders the range so the loop runs from the smaller to the larger ensemble number,
        ' whichever way the two were set.
        If Pblc.DrawFluxEndEns < Pblc.DrawFluxStartEns Then        '2012/6/25 未テスト
            drawStartEns = Pblc.DrawFluxEndEns
            drawEndEns = Pblc.DrawFluxStartEns
        Else
            drawStartEns = Pblc.DrawFluxStartEns
            drawEndEns = Pblc.DrawFluxEndEns
        End If

        Dim cutDataVal(,) As Single
        ' Indexed (layer, zero-based ensemble). The upper bounds _sou and drawEndEns cover the
        ' largest indexes the loops reach.
        ReDim cutDataVal(_sou, drawEndEns)
        Dim ColorInfo As ColorInfo = Nothing

        Dim conInfo = Pblc.ConterInfo.ConterWaterFluxInfo

        ' celln is a zero-based ensemble index, matching data, xTrack and _btData.
        For celln = drawStartEns - 1 To drawEndEns - 1
            For i = startCellNo To _sou
                ' With a manual, non-zero display depth, layers whose lower depth passes it are
                ' skipped here even when _sou includes them. With a limit of 1.8, a layer from 1.5
                ' to 2.0 is neither drawn nor recorded.
                If Pblc.ConterInfo.CanAutoCalcMaxDepth _
                        OrElse Pblc.ConterInfo.DisplayMaxDepth = 0.0F _
                        OrElse Pblc.ConterInfo.DisplayMaxDepth >= _cellDepth(i, 2) Then

                    cutDataVal(i, celln) = data(celln, i)

                    ' GetColorInfoNormal maps the value onto the colour scale held by the flux
                    ' contour settings, and the colour is drawn fully opaque.
                    ColorInfo = GetColorInfoNormal(cutDataVal(i, celln), conInfo)
                    Dim pointBrush As New SolidBrush(Color.FromArgb(255, CInt(ColorInfo.R), CInt(ColorInfo.G), CInt(ColorInfo.B)))

                    ' drawEndEns is passed as maxEnsemble and drawStartEns as minEnsemble, so the
                    ' helpers know which ensembles are the ends of the drawn range.
                    If _xFlip Then
                        W_syokika = calcFluxXsizeFlip(celln, drawEndEns, xTrack, drawStartEns, _drawWidthUnitM, True)
                        top = calcFluxKitenXFlip(celln, drawEndEns, xTrack, drawStartEns, W_syokika, _drawWidthUnitM, True)
                    Else
                        W_syokika = calcFluxXsize(celln, drawEndEns, xTrack, _drawWidthUnitM, True)
                        top = calcFluxKitenX(celln, drawEndEns, xTrack, drawStartEns, _drawWidthUnitM, True)
                    End If

                    ' The height is the layer thickness in pixels; for example, 0.25 depth units
                    ' at 255.5 pixels per unit give about 64 pixels.
                    H_syokika = (_cellDepth(i, 2) - _cellDepth(i, 1)) * _drawHeightUnitM

                    ' LookingFirst 1 stacks depth downward from the frame top. Any other value
                    ' stacks it upward from the frame bottom, so the rectangle is moved up by its
                    ' own height to span from its lower depth to its upper depth.
                    If Pblc.finalData.LookingFirst = 1 Then
                        left = _cellDepth(i, 1) * _drawHeightUnitM + _conterMainLeftTopPoint.Y
                    Else
                        ' Example: frame bottom 550, upper depth 1.0 and lower depth 1.25 at 255.5
                        ' pixels per unit give 550 - 255.5 - 63.9 ≈ 230.6, so the cell covers y
                        ' 230.6 to 294.5.
                        left = _conterMainLeftBottomPoint.Y - _cellDepth(i, 1) * _drawHeightUnitM - H_syokika
                    End If

                    '2017/06/08 計測最終層が海底より浅いときに、側線を海底から下を描画しないようにする。
                    If _MainForm.RadioButton_SW_28.Checked Then
                        ' In this mode, only layers containing the depth at 20 % or 80 % of the
                        ' bottom value (divided by 100) are painted. A depth counts when it is
                        ' deeper than the layer's upper depth and no deeper than its lower depth.
                        ' A bottom value of 500 gives depths 1.0 and 4.0, so a layer from 0.75 to
                        ' 1.25 is painted.
                        Dim high As Single = CSng(_btData(celln) / 100 * 0.2)
                        Dim low As Single = CSng(_btData(celln) / 100 * 0.8)
                        If (high > _cellDepth(i, 1) And high <= _cellDepth(i, 2)) _
                                    Or (low > _cellDepth(i, 1) And low <= _cellDepth(i, 2)) Then
                            conterGraphic.FillRectangle(pointBrush, top, left, W_syokika, H_syokika)
                        End If
                    Else
                        conterGraphic.FillRectangle(pointBrush, top, left, W_syokika, H_syokika)
                    End If
                    pointBrush.Dispose()

                    ' The record is added whether or not the rectangle was painted in the 20 %/80
                    ' % mode, so the list reflects every layer that passed the depth test.
                    ConterLocationInfo = New ConterLocationInfoClass
                    ConterLocationInfo.X = top
                    ConterLocationInfo.Y = left
                    ConterLocationInfo.Width = W_syokika
                    ConterLocationInfo.Height = H_syokika
                    ' EnsNo is one-based and WaterDepth is the layer's upper depth. Distance comes
                    ' from the same array used for the X position.
                    ConterLocationInfo.EnsNo = celln + 1
                    ConterLocationInfo.Distance = xTrack(celln)
                    ConterLocationInfo.WaterDepth = _cellDepth(i, 1)
                    ConterLocationInfo.Value = cutDataVal(i, celln)
                    Pblc.ConterLocationInfoLists(typeIndex).Add(ConterLocationInfo)

                End If
            Next
        Next

    End Sub

    ''' <summary>流速コンター図のX:サイズを算出します。</summary>
    ''' <param name="V_">描画アンサンブル位置</param>
    ''' <param name="maxEnsemble">全体アンサンブル数</param>
    ''' <param name="ΣDistance">距離配列</param>
    ''' <param name="_drawWidthUnitM">描画単位</param>
    ''' <param name="booFlux">流量方向を表示(True)</param>
    ''' <returns>流速コンター図のX:サイズSingle</returns>
    ''' <remarks>
    '''  Date_Time    2012/06/28 Modify
    ''' </remarks>
    Public Shared Function calcFluxXsize(ByVal V_ As Long,
                                                    ByVal maxEnsemble As Integer,
                                                    ByVal ΣDistance() As Single,
                                                    ByVal _drawWidthUnitM As Double,
                                                    ByVal booFlux As Boolean) As Single
        ' Returns the pixel width of ensemble V_'s column. In the flux branch a column runs
        ' forward from its own distance to the next one; otherwise it is centred on its ensemble
        ' and reaches half way to each neighbour. With distances 0, 110, 220, 330 and 2 pixels per
        ' unit, the centred widths are 110, 220, 220 and 110, filling a 660-pixel frame.
        Dim val_ As Single

        ' In this branch the first column's width is ΣDistance(1) alone, measured from zero rather
        ' than from ΣDistance(0). The last column gets width 0, since no later distance follows
        ' it.
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = 0 Then
                val_ = ΣDistance(V_ + 1) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then
                val_ = 0
            Else
                val_ = (ΣDistance(V_ + 1) - ΣDistance(V_)) * _drawWidthUnitM
            End If
        Else
            ' The half-width first case keys on index 0, not on the start of the drawn range. It
            ' reads ΣDistance(1), so the array needs at least two entries.
            If V_ = 0 Then
                val_ = (ΣDistance(V_ + 1) / 2) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then
                val_ = ((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2) * _drawWidthUnitM
            Else
                ' A middle column gets half the gap back plus half the gap forward; for example,
                ' V_ = 1 gives (55 + 55) × 2 = 220 pixels.
                val_ = ((((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2) + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
            End If
        End If

        calcFluxXsize = val_

    End Function

    ''' <summary> 流速コンター図左上角頂点のX座標を算出します。</summary>
    ''' <param name="V_">描画アンサンブル位置 </param>
    ''' <param name="maxEnsemble"> 全体アンサンブル数 </param>
    ''' <param name="ΣDistance">測線積算距離 (ΣDistance)</param>
    ''' <param name="minEnsemble">MinEnsemble </param>
    ''' <param name="booFlux">流量方向を表示(True)</param>
    ''' <returns>流速コンター図左上角頂点のX座標</returns>
    ''' <remarks>
    '''  Date_Time    2012/06/28 Modify
    ''' </remarks>
    Public Shared Function calcFluxKitenX(ByVal V_ As Long,
                                              ByVal maxEnsemble As Integer,
                                              ByVal ΣDistance() As Single,
                                              ByVal minEnsemble As Integer,
                                              ByVal _drawWidthUnitM As Double,
                                              ByVal booFlux As Boolean) As Single
        ' Returns the left X pixel of ensemble V_'s column, measured from the frame's left edge
        ' and relative to ΣDistance(minEnsemble - 1). The first drawn ensemble therefore starts at
        ' the edge whatever its absolute distance. Paired with calcFluxXsize, each column begins
        ' where the previous one ends.
        Dim val_ As Single

        '2012/6/25
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then   '2012/6/25
            ' minEnsemble is one-based and V_ is zero-based, so a difference of 1 identifies the
            ' first drawn ensemble.
            If minEnsemble - V_ = 1 Then
                val_ = 0 + _conterMainLeftTopPoint.X
            Else
                ' In the flux branch the column starts at the ensemble's own distance. With
                ' distances 0, 110, 220, minEnsemble 1, 2 pixels per unit and frame left 85, V_ =
                ' 1 starts at 305, right after the 220-pixel first column.
                val_ = ΣDistance(V_) - ΣDistance(minEnsemble - 1)
                val_ = val_ * _drawWidthUnitM + _conterMainLeftTopPoint.X
            End If
        Else
            If minEnsemble - V_ = 1 Then
                val_ = 0 + _conterMainLeftTopPoint.X
            Else
                ' In the centred branch the column starts half way back to the previous ensemble.
                ' With the same numbers, V_ = 1 gives 110 - 55 - 0 = 55, which is 195 pixels: 85
                ' plus the 110-pixel first column.
                val_ = ΣDistance(V_) - ((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2) - ΣDistance(minEnsemble - 1)
                val_ = val_ * _drawWidthUnitM + _conterMainLeftTopPoint.X
            End If
        End If

        calcFluxKitenX = val_

    End Function

    ''' <summary>
    ''' Mirrored counterpart of calcFluxXsize for a flipped X axis. The flux branch is the same. In
    ''' the centred branch, the first case tests for the first drawn ensemble through minEnsemble
    ''' instead of index 0.
    ''' </summary>
    Public Shared Function calcFluxXsizeFlip(ByVal V_ As Long,
                                                    ByVal maxEnsemble As Integer,
                                                    ByVal ΣDistance() As Single,
                                                    ByVal minEnsemble As Integer,
                                                    ByVal _drawWidthUnitM As Double,
                                                    ByVal booFlux As Boolean) As Single
        Dim val_ As Single

        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = 0 Then
                val_ = ΣDistance(V_ + 1) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then
                val_ = 0
            Else
                val_ = (ΣDistance(V_ + 1) - ΣDistance(V_)) * _drawWidthUnitM
            End If
        Else
            ' For the first drawn ensemble, V_ = minEnsemble - 1, so this is half the gap to the
            ' next ensemble.
            If minEnsemble - V_ = 1 Then
                val_ = ((ΣDistance(V_ + 1) - ΣDistance(minEnsemble - 1)) / 2) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then
                val_ = ((ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2) * _drawWidthUnitM
            Else
                val_ = ((((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2) + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) * _drawWidthUnitM)
            End If

        End If

        calcFluxXsizeFlip = val_
    End Function

    ''' <summary>
    ''' Mirrored counterpart of calcFluxKitenX: positions are subtracted from the frame's right
    ''' edge, so the first drawn ensemble sits at the right and the last at the left. A rectangle
    ''' still extends rightward from its X, so the value returned is the mirror image of the
    ''' column's far side, not its near side.
    ''' </summary>
    Public Shared Function calcFluxKitenXFlip(ByVal V_ As Long,
                                                  ByVal maxEnsemble As Integer,
                                                  ByVal ΣDistance() As Single,
                                                  ByVal minEnsemble As Integer,
                                                  ByVal Xsize As Single,
                                                  ByVal _drawWidthUnitM As Double,
                                                  ByVal booFlux As Boolean) As Single

        Dim val_ As Single

        ' In the flux branch the last ensemble is pinned to the left edge. The others are placed
        ' at the right edge minus the next ensemble's distance times the scale.
        If booFlux And _mdlCalcDischarge.addLeftEns > 0 Then
            If V_ = maxEnsemble - 1 Then
                val_ = _conterMainLeftTopPoint.X
            Else
                val_ = _conterMainRightTopPoint.X - ΣDistance(V_ + 1) * _drawWidthUnitM
            End If
        ElseIf booFlux And TextMode Then
            If maxEnsemble - V_ = 1 Then
                val_ = _conterMainLeftTopPoint.X
            Else
                val_ = ΣDistance(V_ + 1) - ((ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) - ΣDistance(minEnsemble - 1)
                val_ = _conterMainRightTopPoint.X - val_ * _drawWidthUnitM
            End If
        Else
            ' The last drawn ensemble (maxEnsemble - 1) starts at the left edge. With the numbers
            ' below that is 85, and its 110-pixel width ends at 195.
            If maxEnsemble - V_ = 1 Then
                val_ = _conterMainLeftTopPoint.X
            Else
                ' The column's far side is the midpoint between V_ and V_ + 1, mirrored. With
                ' distances 0, 110, 220, 330, minEnsemble 1, frame right 745 and 2 pixels per
                ' unit, V_ = 1 gives 745 - 165 × 2 = 415. Its 220-pixel width then reaches 635,
                ' where V_ = 0 begins.
                val_ = ΣDistance(V_ + 1) - ((ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) - ΣDistance(minEnsemble - 1)
                val_ = _conterMainRightTopPoint.X - val_ * _drawWidthUnitM
            End If
        End If

        calcFluxKitenXFlip = val_
    End Function

    ''' <summary>コンター枠の描画</summary>
    ''' <param name="conterGraphic">Graphics</param>
    Private Shared Sub 枠描画(ByRef conterGraphic As Graphics)

        '変数宣言
        Dim i As Integer
        ' Draws the frame, the Y axis with depth ticks and labels, the rotated Y title, the X axis
        ' with distance ticks and labels, the unit title and, when applicable, the selected-bin
        ' line. Labels are skipped wherever they would overlap one already drawn, so changing
        ' label positions or fonts changes which labels appear.
        Dim k As Integer
        Dim j As Long
        Dim yScaleInterval As Decimal
        Dim Yu As Double
        Dim X_syokika As Single
        Dim Y_syokika As Single
        Dim X_syuusyoku As Single
        Dim Y_syuusyoku As Single
        Dim istrJKN As String
        Dim sinMoji As Integer


        Dim strjikan As String
        Dim mindate As Date
        Dim maxdate As Date


        Dim TotalEns As Integer = Pblc.TotalEnsNum
        Dim maxCell As Integer = Pblc.finalData.NumberCell

        Dim yPoint As Integer = -1

        Dim conterPen As Pen

        ' One black 1-pixel pen serves every frame, axis and tick line; it is disposed near the
        ' end.
        conterPen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

        'コンター枠（上、下、左、右）
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftBottomPoint.X, _conterMainLeftBottomPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X, _conterMainLeftBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)

        'Ｙ軸スケール線
        Dim font As Font = New Font(Pblc.ConterInfo.YScaleLabelFontName, Pblc.ConterInfo.YScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        ' The Y axis is a separate vertical line ConterMarginYJiku pixels left of the frame. Its
        ' 5-pixel end ticks point further left at the top and bottom.
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X - ConterMarginYJiku - 5, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftBottomPoint.X - ConterMarginYJiku - 5, _conterMainLeftBottomPoint.Y, _conterMainLeftBottomPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)
        Dim fontSize As New Size

        ' The zero label is formatted and measured first. Its height decides whether it fits
        ' beside the first layer label.
        istrJKN = Trim(Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString)
        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)


        sinMoji = Pblc.ConterInfo.YAxisDigit

        ' LookingFirst 1 puts depth 0 at the frame top, with depth increasing downward. The Else
        ' branch mirrors everything from the frame bottom.
        If Pblc.finalData.LookingFirst = 1 Then
            ' The zero label is drawn only when its lower edge (Gettop) does not pass the upper
            ' edge of the label for the first layer after addCEll (Yu), so the two never overlap.
            Dim Gettop As Single = _conterMainLeftTopPoint.Y + fontSize.Height / 2
            Yu = _conterMainLeftTopPoint.Y + _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM - fontSize.Height / 2

            If Gettop <= Yu Then
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftTopPoint.Y
                conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                Dim point0 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                TextRenderer.DrawText(conterGraphic, istrJKN, font, point0, Color.Black, TextFormatFlags.NoPadding)
            End If

            ' Tick and label at the upper depth of layer addCEll + 1, the first layer below
            ' addCEll.
            Yu = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = Yu + _conterMainLeftTopPoint.Y
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

            istrJKN = Trim(Fun_Format(_cellDepth(_mdlCalcDischarge.addCEll + 1, 1), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim point As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point, Color.Black, TextFormatFlags.NoPadding)

            '基準値設定（フォントサイズ)
            Dim H As Single = fontSize.Height
            ' h2 tracks the lower edge of the last label drawn. A later label is drawn only if its
            ' upper edge is at or below it.
            Dim h2 As Single = Y_syokika + H / 2

            ' iTop is the upper edge a label centred on layer _sou's lower depth would have.
            ' Intermediate labels are drawn only if they end above it.
            Dim iTop As Single = _conterMainLeftTopPoint.Y + _cellDepth(_sou, 2) * _drawHeightUnitM - H / 2
            Dim iMaxDepth As Single = Pblc.ConterInfo.DisplayMaxDepth

            Dim [to] As Single = _cellDepth(_mdlCalcDischarge.addCEll, 2)
            Dim deps As Single = _cellDepth(2, 2) - _cellDepth(1, 2)

            ' A manual depth deeper than the last measured layer extends the axis with evenly
            ' spaced steps of thickness deps beyond layer addCEll's lower depth.
            If Not Pblc.ConterInfo.CanAutoCalcMaxDepth Then
                If iMaxDepth > _cellDepth(maxCell, 2) Then
                    ' This writes the Shared _sou. Example: to 0.5, deps 0.25, display depth 3.1
                    ' and addCEll 2 give Floor(2.6 / 0.25) + 2 = 12. The contour cells are already
                    ' drawn, and CalcConterPitchSize_Tracking recomputes _sou for the next image.
                    _sou = Math.Floor((iMaxDepth - [to]) / deps) + _mdlCalcDischarge.addCEll
                    iTop = _conterMainLeftTopPoint.Y + ([to] + deps * (_sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM - H / 2
                Else
                    iTop = _conterMainLeftTopPoint.Y + _cellDepth(_sou, 2) * _drawHeightUnitM - H / 2
                End If
            Else
                iTop = _conterMainLeftTopPoint.Y + _cellDepth(_sou, 2) * _drawHeightUnitM - H / 2
            End If

            ' Ticks are placed every YAxisScaleInterval layers, counting from layer addCEll.
            For j = _mdlCalcDischarge.addCEll + Pblc.ConterInfo.YAxisScaleInterval To _sou Step Pblc.ConterInfo.YAxisScaleInterval
                ' Inside the depth table the tick sits on layer j's lower depth. Past it, Yu is
                ' extended from the previous tick by deps times the interval.
                If UBound(_cellDepth, 1) > j + 1 Then
                    Yu = _cellDepth(j, 2) * _drawHeightUnitM
                Else
                    Yu = Yu + (deps * _drawHeightUnitM * Pblc.ConterInfo.YAxisScaleInterval)
                End If
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = Yu + _conterMainLeftTopPoint.Y
                X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
                Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
                conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

                'Y軸スケールサイズ算出
                Dim DrawPositon As Single = Y_syokika - H / 2

                ' DrawPositon is the candidate label's upper edge, which must clear the previous
                ' label's lower edge h2.
                If DrawPositon >= h2 Then
                    h2 = Y_syokika + H / 2
                    If iTop >= h2 Then
                        ' The label shows the upper depth of layer j + 1 while that row exists;
                        ' otherwise it shows to + deps × (j - 2).
                        If UBound(_cellDepth, 1) > j Then
                            istrJKN = Trim(Fun_Format(_cellDepth(j + 1, 1), 8, sinMoji).ToString)
                        Else
                            istrJKN = Trim(Fun_Format([to] + deps * (j - 2), 8, sinMoji).ToString)
                        End If
                        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
                        Dim pointJ As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                        TextRenderer.DrawText(conterGraphic, istrJKN, font, pointJ, Color.Black, TextFormatFlags.NoPadding)
                    End If
                End If
            Next

            ' The bottom tick is placed on the frame bottom itself: the last of the three
            ' assignments below leaves Yu equal to the frame height kak.
            Dim kak As Integer = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y
            Yu = ([to] + deps * (_sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM
            Yu = ([to] + deps * _sou) * _drawHeightUnitM
            Yu = kak
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = Yu + _conterMainLeftTopPoint.Y
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            ' The bottom label shows to + deps × (_sou - addCEll). With to 0.5, deps 0.25, _sou 12
            ' and addCEll 2, that is 3.0.
            istrJKN = Trim(Fun_Format([to] + deps * (_sou - _mdlCalcDischarge.addCEll), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            Dim point1 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point1, Color.Black, TextFormatFlags.NoPadding)
        Else
            ' Upward branch. Gettop is the lower edge of the label for layer 1's upper depth, and
            ' Yu is the upper edge of a zero label on the frame bottom. The zero label is drawn
            ' only when the two are strictly apart; istrJKN and fontSize still hold the zero label
            ' measured above.
            Dim Gettop As Single = _conterMainLeftBottomPoint.Y - _cellDepth(1, 1) * _drawHeightUnitM + fontSize.Height / 2
            Yu = _conterMainLeftBottomPoint.Y - fontSize.Height / 2

            If Gettop < Yu Then
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftBottomPoint.Y
                conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                Dim point0 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                TextRenderer.DrawText(conterGraphic, istrJKN, font, point0, Color.Black, TextFormatFlags.NoPadding)
            End If
            ' Tick and label at layer 1's upper depth, measured up from the frame bottom.
            Yu = _cellDepth(1, 1) * _drawHeightUnitM
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = _conterMainLeftBottomPoint.Y - Yu
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu

            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

            istrJKN = Trim(Fun_Format(_cellDepth(1, 1), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim point As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point, Color.Black, TextFormatFlags.NoPadding)

            '基準値設定（フォントサイズ)
            Dim H As Single = fontSize.Height
            ' H2 is the upper edge of the last label drawn, and H1 is the lower edge of the top
            ' label at layer _sou's lower depth. Labels must fit between them.
            Dim H2 As Single = Y_syokika - H / 2
            Dim iTop As Single = 0
            Dim H1 As Single = _conterMainLeftBottomPoint.Y - _cellDepth(_sou, 2) * _drawHeightUnitM + H / 2

            Dim [to] As Single = _cellDepth(_mdlCalcDischarge.addCEll, 2)
            Dim deps As Single = _cellDepth(2, 2) - _cellDepth(1, 2)


            ' Ticks run every YAxisScaleInterval from interval up to _sou - 1, at the evenly
            ' spaced depth to + deps × (j - 1), where to is layer addCEll's lower depth. The
            ' labels show the lower depth of layer j - 1.
            For j = Pblc.ConterInfo.YAxisScaleInterval To _sou - 1 Step Pblc.ConterInfo.YAxisScaleInterval
                Yu = ([to] + deps * (j - 1)) * _drawHeightUnitM
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftBottomPoint.Y - Yu
                X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
                Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu
                conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

                'Y軸スケールサイズ算出
                iTop = Y_syokika + H / 2
                ' iTop here is the candidate label's lower edge, which must be at or above H2.
                If H2 >= iTop Then
                    H2 = Y_syokika - H / 2
                    If H2 >= H1 Then
                        istrJKN = Trim(Fun_Format(_cellDepth(j - 1, 2), 8, sinMoji).ToString)
                        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
                        Dim pointJ As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                        TextRenderer.DrawText(conterGraphic, istrJKN, font, pointJ, Color.Black, TextFormatFlags.NoPadding)
                    End If
                End If

            Next

            ' The final tick goes on the frame top, because Yu ends equal to the frame height. It
            ' is labelled with layer _sou's lower depth.
            Dim kak As Integer = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y
            Yu = ([to] + deps * _sou) * _drawHeightUnitM
            Yu = kak
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = _conterMainLeftBottomPoint.Y - Yu
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            istrJKN = Trim(Fun_Format(_cellDepth(_sou, 2), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
            Dim point1 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point1, Color.Black, TextFormatFlags.NoPadding)
        End If

        Dim distanceValueWidth As Single = fontSize.Width

        'Y軸タイトルラベル
        Dim Yfont As Font = New Font(Pblc.ConterInfo.YTitleLabelFontName, Pblc.ConterInfo.YTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        ' The Y axis title is centred on the frame's vertical middle, using its measured width.
        Dim Yt As String = Pblc.ConterInfo.YAxisTitle
        fontSize = TextRenderer.MeasureText(conterGraphic, Yt, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

        X_syokika = Pblc.ConterInfo.YTitleLabelPositionX
        Y_syokika = (_conterMainLeftTopPoint.Y + _conterMainLeftBottomPoint.Y) / 2 + fontSize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY
        ' After rotating -90 degrees, drawing at (-Y_syokika, X_syokika) lands at pixel
        ' (X_syokika, Y_syokika) with the text running upward. Starting half the text width below
        ' the middle centres it.
        conterGraphic.RotateTransform(-90)
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(Yt, Yfont, Brushes.Blue, -Y_syokika, X_syokika)
        ' Rotating back by +90 restores the transform, so the X axis and later steps draw
        ' unrotated.
        conterGraphic.RotateTransform(90)

        'X軸スケール線・目盛線
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 10, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5)
        conterGraphic.DrawLine(conterPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 10, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)

        Dim divTnb As Long = 0  'ピッチ毎の最大回数
        Dim unitDivisor As Single = 0
        Dim DistancePichTx As Single

        ' Select Case True runs the first Case whose condition is True. Spaced mode divides the
        ' span into a fixed count, and Pitch mode steps by a fixed distance. A unit index above 0
        ' divides the label values by 1000. Both modes set divTnb and unitDivisor, so one of the
        ' two radio buttons must be checked.
        Select Case True
            Case _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked
                ' The count comes from the combo box text, which CInt must be able to convert to a
                ' number.
                divTnb = CInt(_MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text)
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    unitDivisor = 1000
                Else
                    unitDivisor = 1
                End If
            Case _MainForm.RadioButton_ConterX_Kyori_Picth.Checked
                ' Pitch mode falls back to a pitch of 1 on unreadable text or 0. A unit index above 0
                ' works in thousands: the pitch is multiplied by 1000 and labels are divided by
                ' 1000.
                If Single.TryParse(_MainForm.TextBox_ConterX_Kyori_Picth.Text, DistancePichTx) = False OrElse DistancePichTx = 0 Then
                    DistancePichTx = 1
                End If
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    unitDivisor = 1000
                    DistancePichTx *= 1000
                Else
                    unitDivisor = 1
                End If
                ' Example: a span of 330 with pitch 100 gives Floor(3.3) + 1 = 4. Ticks fall at 0,
                ' 100, 200 and 300, and the last index is moved to the span end, 330.
                divTnb = Math.Floor(_totalTracking / DistancePichTx) + 1
        End Select

        ' This sets positions in Spaced mode and sizes the end label below; for example, a span of
        ' 330 in 5 divisions gives 66.
        Dim DistancePich As Double = _totalTracking / divTnb

        sinMoji = Pblc.ConterInfo.XAxisDigit

        Dim DisValue_istu As String = String.Empty

        Dim WiFont As New Font(Pblc.ConterInfo.XScaleLabelFontName, Pblc.ConterInfo.XScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        Dim moziH As Integer = TextRenderer.MeasureText(conterGraphic, Fun_Format(1, 8, sinMoji), WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding).Height
        Dim dispTotalWidth As Integer = 0
        Dim DisValue_Size As Size = Size.Empty
        ' DistancePich × divTnb equals the span, so this measures the label for the right edge.
        istrJKN = Trim(Fun_Format((_minTracking + CSng(DistancePich * divTnb)) / unitDivisor, 8, sinMoji).ToString)
        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' TotalWidth_Left is where that right-edge label will start; inner labels that would reach
        ' it are skipped.
        Dim TotalWidth_Left As Integer = _conterMainRightTopPoint.X - fontSize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX
        ' Index divTnb is the right edge. Its tick is already drawn at the frame corner, so only
        ' its label is drawn here.
        For i = 0 To divTnb
            Dim chk_sp As Double
            If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
                ' Spaced example: 5 divisions of 66 at 2 pixels per unit put ticks every 132
                ' pixels.
                chk_sp = i * DistancePich * _drawWidthUnitM
            ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                chk_sp = i * DistancePichTx * _drawWidthUnitM
                ' Pitch mode's last position is the frame's right edge rather than divTnb whole
                ' pitches, which would overrun: 4 × 100 = 400 is more than 330.
                If i = divTnb Then
                    chk_sp = _totalTracking * _drawWidthUnitM
                End If
            End If

            X_syokika = _conterMainLeftTopPoint.X + chk_sp
            Y_syokika = _conterMainLeftTopPoint.Y - 5

            X_syuusyoku = _conterMainLeftTopPoint.X + chk_sp
            Y_syuusyoku = _conterMainLeftTopPoint.Y - 10

            If Not i = divTnb Then conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

            Dim disValue As Double
            If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
                disValue = (_minTracking + CSng(DistancePich * i)) / unitDivisor
                DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
            ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                disValue = (_minTracking + DistancePichTx * i) / unitDivisor
                DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
                If i = divTnb Then
                    ' The end label shows _minTracking + _totalTracking, the right edge's distance.
                    disValue = (_minTracking + _totalTracking) / unitDivisor
                    DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
                End If
            End If

            DisValue_Size = TextRenderer.MeasureText(conterGraphic, DisValue_istu, WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim DisValuePoint As New Point(X_syokika - DisValue_Size.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX, Y_syokika - DisValue_Size.Height - 5 + Pblc.ConterInfo.XScaleLabelPositionY) '20210208
            ' A label is drawn only if it starts at or after the right end of the previous drawn
            ' label (dispTotalWidth). Unless it is the right-edge label, it must also end at or
            ' before TotalWidth_Left.
            If DisValuePoint.X >= dispTotalWidth Then
                If i = divTnb OrElse TotalWidth_Left >= (DisValuePoint.X + DisValue_Size.Width) Then
                    TextRenderer.DrawText(conterGraphic, DisValue_istu, WiFont, DisValuePoint, Color.Black, TextFormatFlags.NoPadding)
                    dispTotalWidth = DisValuePoint.X + DisValue_Size.Width
                End If
            End If

        Next


        'X軸スケールタイトルラベル
        Dim X_Title As String = String.Format("({0})", _MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text)
        ' The X title is the unit combo box text in parentheses, placed just right of the frame's
        ' top-right corner.
        Dim XFont As Font = New Font(Pblc.ConterInfo.XTitleLabelFontName, Pblc.ConterInfo.XTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        'X軸スケールメモリの値
        fontSize = TextRenderer.MeasureText(conterGraphic, X_Title, XFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        X_syokika = _conterMainRightTopPoint.X + 15 - fontSize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX
        Y_syokika = _conterMainLeftTopPoint.Y
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(X_Title, XFont, Brushes.Blue, X_syokika, Y_syokika)

        XFont.Dispose()


        WiFont.Dispose()
        Yfont.Dispose()
        font.Dispose()
        conterPen.Dispose()


        ' The selected-bin line appears only for tracking data outside text mode, with the
        ' all-layer average off. SelectBin is 0-based and is offset by addCEll.
        If _MainForm.CheckBox_TextModeSelect.Checked = False AndAlso Pblc.ObservationDataType = ObservationType.Tracking AndAlso Pblc.MainFormInfo.ZensoHeikin = False Then
            ' Ens1 turns the zero-based SelectBin into a one-based layer number, which is offset
            ' again by addCEll when indexing the depth table.
            Dim Ens1 = Pblc.MainFormInfo.SelectBin + 1
            ' The line sits at the middle of that layer, limited first to the display depth and
            ' then to the frame bottom. Example: a layer from 1.0 to 1.5 at 170.3 pixels per unit
            ' with the frame top at 39 puts the line near y = 252.
            Dim depth As Single = (_cellDepth(Ens1 + _mdlCalcDischarge.addCEll, 1) + _cellDepth(Ens1 + _mdlCalcDischarge.addCEll, 2)) / 2
            If Pblc.ConterInfo.DisplayMaxDepth <> 0 AndAlso Pblc.ConterInfo.DisplayMaxDepth < depth Then
                depth = Pblc.ConterInfo.DisplayMaxDepth
            End If
            Dim top As Single = _conterMainLeftTopPoint.Y + depth * _drawHeightUnitM
            If _conterMainLeftBottomPoint.Y < top Then top = _conterMainLeftBottomPoint.Y
            Using conterPen_sel As New Pen(Color.FromArgb(255, 128, 0, 255), 1)
                conterGraphic.DrawLine(conterPen_sel, _conterMainLeftTopPoint.X, top, _conterMainRightTopPoint.X, top)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Variant of 枠描画 that builds the Y axis from layer 1 instead of layer addCEll + 1. Ticks are
    ''' spaced by layer 1's thickness from its upper depth, and the X end label shows the span
    ''' without _minTracking. Inner X labels only need to end before the frame's right edge, and the
    ''' selected-bin line uses SelectBin + 1 without the addCEll offset.
    ''' </summary>
    Private Shared Sub 枠描画_BTtmp(ByRef conterGraphic As Graphics)

        '変数宣言
        Dim i As Integer
        Dim k As Integer
        Dim j As Long
        Dim yScaleInterval As Decimal
        Dim Yu As Double
        Dim X_syokika As Single
        Dim Y_syokika As Single
        Dim X_syuusyoku As Single
        Dim Y_syuusyoku As Single
        Dim istrJKN As String
        Dim sinMoji As Integer


        Dim strjikan As String
        Dim mindate As Date
        Dim maxdate As Date


        Dim TotalEns As Integer = Pblc.TotalEnsNum
        Dim maxCell As Integer = Pblc.finalData.NumberCell

        Dim yPoint As Integer = -1

        Dim conterPen As Pen

        conterPen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

        'コンター枠（上、下、左、右）
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftBottomPoint.X, _conterMainLeftBottomPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X, _conterMainLeftBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)

        'Ｙ軸スケール線
        Dim font As Font = New Font(Pblc.ConterInfo.YScaleLabelFontName, Pblc.ConterInfo.YScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X - ConterMarginYJiku - 5, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y)
        conterGraphic.DrawLine(conterPen, _conterMainLeftBottomPoint.X - ConterMarginYJiku - 5, _conterMainLeftBottomPoint.Y, _conterMainLeftBottomPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)
        Dim fontSize As New Size

        istrJKN = Trim(Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString)
        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)


        sinMoji = Pblc.ConterInfo.YAxisDigit

        If Pblc.finalData.LookingFirst = 1 Then
            Dim Gettop As Single = _conterMainLeftTopPoint.Y + fontSize.Height / 2
            Yu = _conterMainLeftTopPoint.Y + _cellDepth(1, 1) * _drawHeightUnitM - fontSize.Height / 2

            If Gettop <= Yu Then
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftTopPoint.Y
                conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                Dim point0 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                TextRenderer.DrawText(conterGraphic, istrJKN, font, point0, Color.Black, TextFormatFlags.NoPadding)
            End If

            Yu = _cellDepth(1, 1) * _drawHeightUnitM
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = Yu + _conterMainLeftTopPoint.Y
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

            istrJKN = Trim(Fun_Format(_cellDepth(1, 1), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim point As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point, Color.Black, TextFormatFlags.NoPadding)

            '基準値設定（フォントサイズ)
            Dim H As Single = fontSize.Height
            Dim h2 As Single = Y_syokika + H / 2

            Dim iTop As Single
            Dim iMaxDepth As Single = Pblc.ConterInfo.DisplayMaxDepth

            ' to is layer 1's upper depth and deps is its thickness, so ticks fall at to + deps ×
            ' j.
            Dim [to] As Single = _cellDepth(1, 1)
            Dim deps As Single = _cellDepth(1, 2) - _cellDepth(1, 1)

            If Not Pblc.ConterInfo.CanAutoCalcMaxDepth Then
                If iMaxDepth > _cellDepth(maxCell, 2) Then
                    ' Overrides the Shared _sou with the number of whole layer thicknesses from to
                    ' down to the display depth; for example, to 0.5, deps 0.25 and depth 3.1 give
                    ' 10.
                    _sou = Math.Floor((iMaxDepth - [to]) / deps)
                    iTop = _conterMainLeftTopPoint.Y + ([to] + deps * _sou) * _drawHeightUnitM - H / 2
                Else
                    iTop = _conterMainLeftTopPoint.Y + _cellDepth(_sou, 2) * _drawHeightUnitM - H / 2
                End If
            Else
                iTop = _conterMainLeftTopPoint.Y + _cellDepth(_sou, 2) * _drawHeightUnitM - H / 2
            End If

            For j = Pblc.ConterInfo.YAxisScaleInterval To _sou Step Pblc.ConterInfo.YAxisScaleInterval
                ' With to 0.5, deps 0.25 and an interval of 2, ticks fall at 1.0, 1.5, 2.0 and so
                ' on.
                Yu = ([to] + deps * j) * _drawHeightUnitM
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = Yu + _conterMainLeftTopPoint.Y
                X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
                Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
                conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

                'Y軸スケールサイズ算出
                Dim DrawPositon As Single = Y_syokika - H / 2

                If DrawPositon >= h2 Then
                    h2 = Y_syokika + H / 2
                    If iTop >= h2 Then
                        istrJKN = Trim(Fun_Format([to] + deps * j, 8, sinMoji).ToString)
                        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
                        Dim pointJ As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                        TextRenderer.DrawText(conterGraphic, istrJKN, font, pointJ, Color.Black, TextFormatFlags.NoPadding)
                    End If
                End If
            Next

            Dim kak As Integer = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y
            Yu = ([to] + deps * _sou) * _drawHeightUnitM
            Yu = kak
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = Yu + _conterMainLeftTopPoint.Y
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = Yu + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            istrJKN = Trim(Fun_Format([to] + deps * _sou, 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            Dim point1 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point1, Color.Black, TextFormatFlags.NoPadding)
        Else
            Dim Gettop As Single = _conterMainLeftBottomPoint.Y - _cellDepth(1, 1) * _drawHeightUnitM + fontSize.Height / 2
            Yu = _conterMainLeftBottomPoint.Y - fontSize.Height / 2

            If Gettop < Yu Then
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftBottomPoint.Y
                conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                Dim point0 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                TextRenderer.DrawText(conterGraphic, istrJKN, font, point0, Color.Black, TextFormatFlags.NoPadding)
            End If
            Yu = _cellDepth(1, 1) * _drawHeightUnitM
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = _conterMainLeftBottomPoint.Y - Yu
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            istrJKN = Trim(Fun_Format(_cellDepth(1, 1), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim point As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point, Color.Black, TextFormatFlags.NoPadding)


            '基準値設定（フォントサイズ)
            Dim H As Single = fontSize.Height
            Dim H2 As Single = Y_syokika - H / 2
            Dim iTop As Single = 0
            Dim H1 As Single = _conterMainLeftBottomPoint.Y - _cellDepth(_sou, 2) * _drawHeightUnitM + H / 2

            ' The upward branch here reads the lower depths of layers interval, 2 × interval and
            ' so on directly from the depth table, for both tick and label.
            For j = Pblc.ConterInfo.YAxisScaleInterval To _sou - 1 Step Pblc.ConterInfo.YAxisScaleInterval
                Yu = _cellDepth(j, 2) * _drawHeightUnitM
                X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                Y_syokika = _conterMainLeftBottomPoint.Y - Yu
                X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
                Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu
                conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

                'Y軸スケールサイズ算出
                iTop = Y_syokika + H / 2
                If H2 >= iTop Then
                    H2 = Y_syokika - H / 2
                    If H2 >= H1 Then
                        istrJKN = Trim(Fun_Format(_cellDepth(j, 2), 8, sinMoji).ToString)
                        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
                        Dim pointJ As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
                        TextRenderer.DrawText(conterGraphic, istrJKN, font, pointJ, Color.Black, TextFormatFlags.NoPadding)
                    End If

                End If

            Next

            ' The top tick sits at layer _sou's lower depth rather than on the frame edge.
            Yu = _cellDepth(_sou, 2) * _drawHeightUnitM
            X_syokika = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            Y_syokika = _conterMainLeftBottomPoint.Y - Yu
            X_syuusyoku = _conterMainLeftTopPoint.X - ConterMarginYJiku
            Y_syuusyoku = _conterMainLeftBottomPoint.Y - Yu
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            istrJKN = Trim(Fun_Format(_cellDepth(_sou, 2), 8, sinMoji).ToString)
            fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
            Dim point1 As New Point(X_syokika - fontSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, Y_syokika - fontSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY) '20210208
            TextRenderer.DrawText(conterGraphic, istrJKN, font, point1, Color.Black, TextFormatFlags.NoPadding)
        End If

        Dim distanceValueWidth As Single = fontSize.Width

        'Y軸タイトルラベル
        Dim Yfont As Font = New Font(Pblc.ConterInfo.YTitleLabelFontName, Pblc.ConterInfo.YTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        Dim Yt As String = Pblc.ConterInfo.YAxisTitle
        fontSize = TextRenderer.MeasureText(conterGraphic, Yt, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

        X_syokika = Pblc.ConterInfo.YTitleLabelPositionX
        Y_syokika = (_conterMainLeftTopPoint.Y + _conterMainLeftBottomPoint.Y) / 2 + fontSize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY
        conterGraphic.RotateTransform(-90)
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(Yt, Yfont, Brushes.Blue, -Y_syokika, X_syokika)
        conterGraphic.RotateTransform(90)

        'X軸スケール線・目盛線
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)
        conterGraphic.DrawLine(conterPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 10, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5)
        conterGraphic.DrawLine(conterPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 10, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)

        Dim divTnb As Long = 0  'ピッチ毎の最大回数
        Dim unitDivisor As Single = 0
        Dim DistancePichTx As Single

        Select Case True
            Case _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked
                divTnb = CInt(_MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text)
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    unitDivisor = 1000
                Else
                    unitDivisor = 1
                End If
            Case _MainForm.RadioButton_ConterX_Kyori_Picth.Checked
                If Single.TryParse(_MainForm.TextBox_ConterX_Kyori_Picth.Text, DistancePichTx) = False OrElse DistancePichTx = 0 Then
                    DistancePichTx = 1
                End If
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    unitDivisor = 1000
                    DistancePichTx *= 1000
                Else
                    unitDivisor = 1
                End If
                divTnb = Math.Floor(_totalTracking / DistancePichTx) + 1
        End Select

        Dim DistancePich As Double = _totalTracking / divTnb

        sinMoji = Pblc.ConterInfo.XAxisDigit

        Dim DisValue_istu As String = String.Empty

        Dim WiFont As New Font(Pblc.ConterInfo.XScaleLabelFontName, Pblc.ConterInfo.XScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        Dim moziH As Integer = TextRenderer.MeasureText(conterGraphic, Fun_Format(1, 8, sinMoji), WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding).Height
        Dim dispTotalWidth As Integer = 0
        Dim DisValue_Size As Size = Size.Empty
        istrJKN = Trim(Fun_Format((_minTracking + CSng(DistancePich * divTnb)) / unitDivisor, 8, sinMoji).ToString)
        fontSize = TextRenderer.MeasureText(conterGraphic, istrJKN, WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        Dim TotalWidth_Left As Integer = _conterMainRightTopPoint.X - fontSize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX
        For i = 0 To divTnb
            Dim chk_sp As Double
            If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
                chk_sp = i * DistancePich * _drawWidthUnitM
            ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                chk_sp = i * DistancePichTx * _drawWidthUnitM
                If i = divTnb Then
                    chk_sp = _totalTracking * _drawWidthUnitM
                End If
            End If

            X_syokika = _conterMainLeftTopPoint.X + chk_sp
            Y_syokika = _conterMainLeftTopPoint.Y - 5

            X_syuusyoku = _conterMainLeftTopPoint.X + chk_sp
            Y_syuusyoku = _conterMainLeftTopPoint.Y - 10

            If Not i = divTnb Then conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)

            Dim disValue As Double
            If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
                disValue = (_minTracking + CSng(DistancePich * i)) / unitDivisor
                DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
            ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                disValue = (_minTracking + DistancePichTx * i) / unitDivisor
                DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
                If i = divTnb Then
                    ' Here the end label shows _totalTracking alone, without adding _minTracking.
                    disValue = _totalTracking / unitDivisor
                    DisValue_istu = Trim(Fun_Format(disValue, 8, sinMoji).ToString)
                End If
            End If

            DisValue_Size = TextRenderer.MeasureText(conterGraphic, DisValue_istu, WiFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim DisValuePoint As New Point(X_syokika - DisValue_Size.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX, Y_syokika - DisValue_Size.Height - 5 + Pblc.ConterInfo.XScaleLabelPositionY) '20210208
            If DisValuePoint.X >= dispTotalWidth Then
                ' TotalWidth_Left is reset to the frame's right edge for each label, replacing the
                ' end-label measurement taken before the loop.
                TotalWidth_Left = _conterMainRightTopPoint.X
                If i = divTnb OrElse TotalWidth_Left >= (DisValuePoint.X + DisValue_Size.Width) Then
                    TextRenderer.DrawText(conterGraphic, DisValue_istu, WiFont, DisValuePoint, Color.Black, TextFormatFlags.NoPadding)
                    dispTotalWidth = DisValuePoint.X + DisValue_Size.Width
                End If
            End If

        Next


        'X軸スケールタイトルラベル
        Dim X_Title As String = String.Format("({0})", _MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text)
        Dim XFont As Font = New Font(Pblc.ConterInfo.XTitleLabelFontName, Pblc.ConterInfo.XTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        'X軸スケールメモリの値
        fontSize = TextRenderer.MeasureText(conterGraphic, X_Title, XFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        X_syokika = _conterMainRightTopPoint.X + 15 - fontSize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX
        Y_syokika = _conterMainLeftTopPoint.Y
        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(X_Title, XFont, Brushes.Blue, X_syokika, Y_syokika)

        XFont.Dispose()


        WiFont.Dispose()
        conterPen.Dispose()


        If _MainForm.CheckBox_TextModeSelect.Checked = False AndAlso Pblc.ObservationDataType = ObservationType.Tracking AndAlso Pblc.MainFormInfo.ZensoHeikin = False Then
            Dim Ens1 = Pblc.MainFormInfo.SelectBin + 1
            ' The layer index here is SelectBin + 1 without addCEll.
            Dim depth As Single = (_cellDepth(Ens1, 1) + _cellDepth(Ens1, 2)) / 2
            If Pblc.ConterInfo.DisplayMaxDepth <> 0 AndAlso Pblc.ConterInfo.DisplayMaxDepth < depth Then
                depth = Pblc.ConterInfo.DisplayMaxDepth
            End If
            Dim top As Single = _conterMainLeftTopPoint.Y + depth * _drawHeightUnitM
            If _conterMainLeftBottomPoint.Y < top Then top = _conterMainLeftBottomPoint.Y
            Using conterPen_sel As New Pen(Color.FromArgb(255, 128, 0, 255), 1)
                conterGraphic.DrawLine(conterPen_sel, _conterMainLeftTopPoint.X, top, _conterMainRightTopPoint.X, top)
            End Using
        End If

    End Sub

    ''' <summary>ボトムラインを描画します。</summary>
    ''' <param name="conterGraphic">正面図のグラフィック</param>
    Private Shared Sub ボトムライン描画(ByRef conterGraphic As Graphics)

        ' Draws the bottom as a polyline through each pair of neighbouring ensembles in the drawn
        ' range. When CanDrawBottomArea is set, it also fills the area from that line to the frame
        ' edge where greater depths lie. int_ is the number of segments.
        Dim int_ As Integer = Pblc.DrawFluxEndEns - Pblc.DrawFluxStartEns
        Dim layerCount As Integer = Pblc.finalData.NumberCell
        Dim y1, y2, x1, x2 As Single
        Dim i As Long
        Dim top As Single
        Dim left As Single
        Dim top2 As Single
        Dim left2 As Single
        Dim layer As Integer
        Dim rr As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim gg As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim bb As Integer = Pblc.ConterInfo.BottomLineColor.B
        Dim W As Integer
        W = Pblc.ConterInfo.BottomLineWidth
        Dim bottomPen As New Pen(Color.FromArgb(255, rr, gg, bb), W)
        'ボトムライン
        Dim btDistance As Single()
        If TextMode Then
            If BTtrack_text Then
                btDistance = _mdlCalcDischarge.ΣDistance2
            Else
                btDistance = _mdlCalcDischarge.ΣDistance2
            End If
        Else
            btDistance = _mdlCalcDischarge.ΣDistance2
        End If

        ' pnt needs int_ + 4 points: one per segment start plus four closing points written after
        ' the last segment.
        Dim pnt(int_ + 3) As Point
        Dim xy(int_ - 1, 1) As Point

        Dim gPath As New Drawing.Drawing2D.GraphicsPath


        Dim siz1 As Integer = 0

        Dim daikp As Single = 1
        If _xFlip Then
            daikp = _conterMainRightTopPoint.X + 1
        End If

        Dim pPosition As Point = New Point()
        Dim pCorner As Point = New Point()
        ' The polygon closes along the frame edge where greater depths lie. That is the top edge
        ' when LookingFirst is 2, since depth is then drawn upward, and the bottom edge otherwise.
        If Pblc.finalData.LookingFirst = 2 Then
            'up
            pPosition = _conterMainLeftTopPoint
            pCorner = _conterMainRightTopPoint
        Else
            'down
            pPosition = _conterMainLeftBottomPoint
            pCorner = _conterMainRightBottomPoint
        End If


        ' i is a zero-based ensemble index, and each pass draws the segment from i to i + 1, so
        ' the loop stops one short of the last ensemble.
        For i = Pblc.DrawFluxStartEns - 1 To Pblc.DrawFluxEndEns - 2
            siz1 = i - Pblc.DrawFluxStartEns + 1
            ' Bottom values are divided by 100 before scaling. The exact value 9999 is scaled as
            ' it is, which puts it far outside the frame, so the clamping below pins it to the
            ' frame edge.
            If _btData(CInt(i)) <> 9999 Then
                y1 = _btData(CInt(i)) / 100 * _drawHeightUnitM
            Else
                y1 = _btData(CInt(i)) * _drawHeightUnitM
            End If
            If _btData(CInt(i + 1)) <> 9999 Then
                y2 = _btData(CInt(i + 1)) / 100 * _drawHeightUnitM
            Else
                y2 = _btData(CInt(i + 1)) * _drawHeightUnitM
            End If
            ' X positions are offsets from the first drawn ensemble's distance, mirrored from the
            ' right edge when _xFlip is set. The points therefore sit at each ensemble's distance
            ' on the same scale as the contour.
            If _xFlip Then
                x1 = _conterMainRightTopPoint.X - (btDistance(CInt(i)) - btDistance(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM
                x2 = _conterMainRightTopPoint.X - (btDistance(CInt(i + 1)) - btDistance(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM

            Else
                x1 = (btDistance(CInt(i)) - btDistance(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _conterMainLeftTopPoint.X
                x2 = (btDistance(CInt(i + 1)) - btDistance(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _conterMainLeftTopPoint.X

            End If

            top = x1
            top2 = x2

            ' LookingFirst 2 measures depth up from the frame bottom; any other value measures it
            ' down from the top. Example: a bottom value of 250 gives 2.5 units, which is 425.75
            ' pixels at 170.3 per unit.
            If Pblc.finalData.LookingFirst = 2 Then
                left = _conterMainLeftBottomPoint.Y - y1
                left2 = _conterMainLeftBottomPoint.Y - y2
            Else
                left = y1 + _conterMainLeftTopPoint.Y
                left2 = y2 + _conterMainLeftTopPoint.Y
            End If

            ' Clamps both ends into the frame, so a bottom deeper or shallower than the axis runs
            ' along the frame edge.
            If _conterMainLeftBottomPoint.Y < left Then
                left = _conterMainLeftBottomPoint.Y '20210726
            End If
            If _conterMainLeftBottomPoint.Y < left2 Then
                left2 = _conterMainLeftBottomPoint.Y '20210726
            End If

            If _conterMainLeftTopPoint.Y > left Then
                left = _conterMainLeftTopPoint.Y '20210726
            End If
            If _conterMainLeftTopPoint.Y > left2 Then
                left2 = _conterMainLeftTopPoint.Y '20210726
            End If

            ' Consecutive AddLine calls join into one open figure, drawn once after the loop. Y is
            ' rounded to whole pixels and X to two decimals.
            gPath.AddLine(Convert.ToSingle(Math.Round(top, 2, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(left, 0, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(top2, 2, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(left2, 0, MidpointRounding.AwayFromZero)))

            xy(siz1, 0).X = top
            xy(siz1, 0).Y = left
            xy(siz1, 1).X = top2
            xy(siz1, 1).Y = left2

            ' Each pass writes the current segment start at index siz1 and provisional closing
            ' points at siz1 + 1 to siz1 + 4; the next pass overwrites these. After the last
            ' segment, pnt holds every start point, the far frame side at the last depth, the two
            ' frame corners and the near side at the last depth. Point coordinates are integers,
            ' so each value is rounded on assignment.
            If Pblc.ConterInfo.CanDrawBottomArea Then
                'up
                If _xFlip Then
                    ' The flipped case uses the same sequence with the sides swapped: it starts on
                    ' the right frame side and closes via the left.
                    pnt(0).X = pCorner.X
                    pnt(siz1).X = top
                    pnt(siz1).Y = left
                    pnt(siz1 + 1).X = pPosition.X
                    pnt(siz1 + 1).Y = left2
                    pnt(siz1 + 2).X = pPosition.X
                    pnt(siz1 + 2).Y = pPosition.Y
                    pnt(siz1 + 3).X = pCorner.X
                    pnt(siz1 + 3).Y = pCorner.Y
                    pnt(siz1 + 4).X = pCorner.X
                    pnt(siz1 + 4).Y = left2
                Else
                    ' pnt(0).X is reset to the left frame side on every pass, so the polygon
                    ' begins on the frame edge at the first segment's depth.
                    pnt(0).X = _conterMainLeftTopPoint.X
                    pnt(siz1).X = top
                    pnt(siz1).Y = left
                    pnt(siz1 + 1).X = pCorner.X
                    pnt(siz1 + 1).Y = left2
                    pnt(siz1 + 2).X = pCorner.X
                    pnt(siz1 + 2).Y = pCorner.Y
                    pnt(siz1 + 3).X = pPosition.X
                    pnt(siz1 + 3).Y = pPosition.Y
                    pnt(siz1 + 4).X = pPosition.X
                    pnt(siz1 + 4).Y = left2
                End If

            End If

        Next

        Dim bR As Integer = Pblc.ConterInfo.BottomAreaColor.R
        Dim bG As Integer = Pblc.ConterInfo.BottomAreaColor.G
        Dim areaB As Integer = Pblc.ConterInfo.BottomAreaColor.B

        Dim pointBrush As New Drawing.SolidBrush(Color.FromArgb(255, bR, bG, areaB))
        ' The area is filled before the line is drawn, so the line stays visible on top of it.
        If Pblc.ConterInfo.CanDrawBottomArea Then
            conterGraphic.FillPolygon(pointBrush, pnt)
        End If

        conterGraphic.DrawPath(bottomPen, gPath)
        pointBrush.Dispose()
        bottomPen.Dispose()
        gPath.Dispose()

    End Sub


    ''' <summary>
    ''' Draws the sidelobe line, which is the bottom depth reduced by valSideLobeCut percent, across
    ''' the drawn range. When CanSidelobeDownCut is set, it also paints white over the area between
    ''' that line and the frame edge where greater depths lie, covering the contour cells there.
    ''' </summary>
    Private Shared Sub サイドローブ描画(ByRef conterGraphic As Graphics)
        '変数宣言
        Dim int_ As Integer = Pblc.DrawFluxEndEns - Pblc.DrawFluxStartEns
        Dim layerCount As Integer = Pblc.finalData.NumberCell
        Dim y1, y2, x1, x2 As Single
        Dim i As Long
        Dim top As Single
        Dim left As Single
        Dim top2 As Single
        Dim left2 As Single
        Dim layer As Integer
        Dim rr As Integer = Pblc.ConterInfo.SidelobeLineDownColor.R
        Dim gg As Integer = Pblc.ConterInfo.SidelobeLineDownColor.G
        Dim bb As Integer = Pblc.ConterInfo.SidelobeLineDownColor.B
        Dim W As Integer
        W = Pblc.ConterInfo.SidelobeLineDownWidth
        Dim bottomPen As New Pen(Color.FromArgb(255, rr, gg, bb), W)
        Dim btDistance As Single()
        If TextMode Then
            If BTtrack_text Then
                btDistance = _mdlCalcDischarge.ΣDistance2
            Else
                btDistance = _mdlCalcDischarge.ΣDistance2
            End If
        Else
            btDistance = _mdlCalcDischarge.ΣDistance2
        End If

        ' This has one more point than the bottom line: pnt(0) is an extra starting point on the
        ' frame side, segment starts follow from index 1, and four closing points come last.
        Dim pnt(int_ + 4) As Point

        Dim gPath As New Drawing.Drawing2D.GraphicsPath


        Dim siz1 As Integer = 0

        Dim daikp As Single = 1
        If _xFlip Then
            daikp = _conterMainRightTopPoint.X + 1
        End If

        Dim startens As Integer = 0
        Dim endEns As Integer = 0
        ' Orders the range so the loop runs upward, as in DrawContour_BT.
        If Pblc.DrawFluxEndEns < Pblc.DrawFluxStartEns Then        '2012/6/25 未テスト
            startens = Pblc.DrawFluxEndEns
            endEns = Pblc.DrawFluxStartEns
        Else
            startens = Pblc.DrawFluxStartEns
            endEns = Pblc.DrawFluxEndEns
        End If

        Dim pPosition As Point = New Point()
        Dim pCorner As Point = New Point()
        If Pblc.finalData.LookingFirst = 2 Then
            'up
            pPosition = _conterMainLeftTopPoint
            pCorner = _conterMainRightTopPoint
        Else
            'down
            pPosition = _conterMainLeftBottomPoint
            pCorner = _conterMainRightBottomPoint
        End If
        'サイドローブ
        For i = startens - 1 To endEns - 2
            siz1 = i - Pblc.DrawFluxStartEns + 1
            If _btData(CInt(i)) <> 9999 Then
                ' Example: a bottom value of 500 with valSideLobeCut 6 gives 500 × 0.94 / 100 =
                ' 4.7 depth units. The value 9999 is again scaled without either factor.
                y1 = CSng(_btData(CInt(i)) * (1 - mdlData.cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM
            Else
                y1 = _btData(CInt(i)) * _drawHeightUnitM
            End If
            If _btData(CInt(i + 1)) <> 9999 Then
                y2 = CSng(_btData(CInt(i + 1)) * (1 - mdlData.cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM
            Else
                y2 = _btData(CInt(i + 1)) * _drawHeightUnitM
            End If
            If _xFlip Then
                x1 = _conterMainRightTopPoint.X - (btDistance(CInt(i)) - btDistance(startens - 1)) * _drawWidthUnitM
                x2 = _conterMainRightTopPoint.X - (btDistance(CInt(i + 1)) - btDistance(startens - 1)) * _drawWidthUnitM
            Else
                x1 = (btDistance(CInt(i)) - btDistance(startens - 1)) * _drawWidthUnitM + _conterMainLeftTopPoint.X
                x2 = (btDistance(CInt(i + 1)) - btDistance(startens - 1)) * _drawWidthUnitM + _conterMainLeftTopPoint.X
            End If
            top = x1
            left = y1 + _conterMainLeftTopPoint.Y
            top2 = x2
            left2 = y2 + _conterMainLeftTopPoint.Y

            ' These replace the two assignments just above, using the same up-or-down rule as the
            ' bottom line.
            If Pblc.finalData.LookingFirst = 2 Then
                left = _conterMainLeftBottomPoint.Y - y1
                left2 = _conterMainLeftBottomPoint.Y - y2
            Else
                left = y1 + _conterMainLeftTopPoint.Y
                left2 = y2 + _conterMainLeftTopPoint.Y
            End If

            ' Clamping keeps the line and the white area inside the frame.
            If _conterMainLeftBottomPoint.Y < left Then
                left = _conterMainLeftBottomPoint.Y '20210726
            End If
            If _conterMainLeftBottomPoint.Y < left2 Then
                left2 = _conterMainLeftBottomPoint.Y '20210726
            End If
            If _conterMainLeftTopPoint.Y > left Then
                left = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > left2 Then
                left2 = _conterMainLeftTopPoint.Y '20210726
            End If

            ' Here Y is kept to two decimals rather than whole pixels.
            gPath.AddLine(Convert.ToSingle(Math.Round(top, 2, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(left, 2, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(top2, 2, MidpointRounding.AwayFromZero)),
                          Convert.ToSingle(Math.Round(left2, 2, MidpointRounding.AwayFromZero)))

            ' After the last pass, pnt holds the frame side at the first depth, every segment
            ' start, the far side at the last depth, the two corners on the deeper frame edge, and
            ' the near side at the last depth. Coordinates are rounded with Math.Round before
            ' being stored.
            If Pblc.ConterInfo.CanSidelobeDownCut Then
                If _xFlip Then
                    pnt(0).X = pCorner.X
                    If siz1 = 0 Then
                        pnt(0).Y = Math.Round(left2)
                    End If
                    pnt(siz1 + 1).X = Math.Round(top)
                    pnt(siz1 + 1).Y = Math.Round(left)
                    pnt(siz1 + 2).X = pPosition.X
                    pnt(siz1 + 2).Y = Math.Round(left2)
                    pnt(siz1 + 3).X = pPosition.X
                    pnt(siz1 + 3).Y = pPosition.Y
                    pnt(siz1 + 4).X = pCorner.X
                    pnt(siz1 + 4).Y = pCorner.Y
                    pnt(siz1 + 5).X = pCorner.X
                    pnt(siz1 + 5).Y = Math.Round(left2)
                Else
                    ' pnt(0).Y is set only on the first pass, to the first segment's start depth.
                    pnt(0).X = pPosition.X
                    If siz1 = 0 Then
                        pnt(0).Y = Math.Round(left)
                    End If
                    pnt(siz1 + 1).X = Math.Round(top)
                    pnt(siz1 + 1).Y = Math.Round(left)
                    pnt(siz1 + 2).X = pCorner.X
                    pnt(siz1 + 2).Y = Math.Round(left2)
                    pnt(siz1 + 3).X = pCorner.X
                    pnt(siz1 + 3).Y = pCorner.Y
                    pnt(siz1 + 4).X = pPosition.X
                    pnt(siz1 + 4).Y = pPosition.Y
                    pnt(siz1 + 5).X = pPosition.X
                    pnt(siz1 + 5).Y = Math.Round(left2)
                End If

            End If

        Next


        ' The white fill covers cells drawn earlier, and the line is drawn after it so it stays
        ' visible.
        Dim pointBrush As New Drawing.SolidBrush(Color.White)
        If Pblc.ConterInfo.CanSidelobeDownCut Then
            conterGraphic.FillPolygon(pointBrush, pnt)
        End If

        conterGraphic.DrawPath(bottomPen, gPath)
        pointBrush.Dispose()
        bottomPen.Dispose()
        gPath.Dispose()
    End Sub

    ''' <summary>一流速コンター凡例を描画します。</summary>
    ''' <param name="conterGraphic">正面図のグラフィック</param>
    ''' <param name="typeIndex">No</param>
    Private Shared Sub 凡例描画(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        '変数宣言
        Dim i As Integer
        ' Draws the colour legend centred under the frame. It has a 150-strip gradient through the
        ' seven scale colours, a minimum-colour box at its left end and a maximum-colour box at
        ' its right end. Tick marks carry the seven scale values, and the unit text follows the
        ' last value.
        Dim k As Integer
        Dim W_syokika As Single = 20
        Dim W_syuusyoku As Single = 20
        Dim X_syokika As Single
        Dim Y_syokika As Single
        Dim X_syuusyoku As Single
        Dim Y_syuusyoku As Single
        Dim X_szai As Single
        Dim Y_szai As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim Wid As Integer
        Dim Hi As Integer
        Dim Y As Single
        Dim r As Single
        Dim g As Single
        Dim b As Single
        Dim R1(10) As Single
        Dim G1(10) As Single
        Dim B1(10) As Single
        Dim Hani(7) As String
        Dim pointBrush As Drawing.SolidBrush
        Dim pointBrush2 As Drawing.SolidBrush
        Dim font As Drawing.Font
        Dim fontSize As Size
        Dim Kan As Integer
        Dim unitStr As String = ""

        ' The legend is 281 pixels wide, and its colour bar is half of the 28-pixel height, 14
        ' pixels.
        Wid = 281
        Hi = 28


        ' Centres the legend under the frame. With a frame from 85 to 745, 330 + 85 - 140.5 gives
        ' 274.5, before LegendPositionX is added.
        X_szai = (_conterMainRightTopPoint.X - _conterMainLeftTopPoint.X) / 2 + _conterMainLeftBottomPoint.X - Wid / 2 + Pblc.ConterInfo.LegendPositionX

        ' DrawContour_BT colours the cells from ConterWaterFluxInfo, so the legend shows the same
        ' scale when typeIndex is ConterTabType.FLUX.
        Dim conInfo As CommonDrawInfoClass = Nothing
        ' typeIndex must be one of these ConterTabType values. Any other leaves conInfo Nothing, and
        ' the loop below fails on it.
        Select Case typeIndex
            Case ConterTabType.North
                conInfo = Pblc.ConterInfo.ConterNorthInfo
            Case ConterTabType.East
                conInfo = Pblc.ConterInfo.ConterEastInfo
            Case ConterTabType.Velocity
                conInfo = Pblc.ConterInfo.ConterMagnitudeInfo
            Case ConterTabType.Axis
                conInfo = Pblc.ConterInfo.ConterStreamWiseInfo
            Case ConterTabType.Vertical
                conInfo = Pblc.ConterInfo.ConterVerticalInfo
            Case ConterTabType.ErrorVelocity
                conInfo = Pblc.ConterInfo.ConterErrorVelocityInfo
            Case ConterTabType.PercentGood
                conInfo = Pblc.ConterInfo.ConterPersentGoodInfo
            Case ConterTabType.Correlation
                conInfo = Pblc.ConterInfo.ConterCorrilationInfo
            Case ConterTabType.Echo
                conInfo = Pblc.ConterInfo.ConterEchoInfo
            Case ConterTabType.ABT
                conInfo = Pblc.ConterInfo.ConterABTInfo
            Case ConterTabType.FLUX
                conInfo = Pblc.ConterInfo.ConterWaterFluxInfo
        End Select

        ' R1/G1/B1 slots 2 to 8 take the seven scale colours, and Hani 1 to 7 take their scale
        ' values as text. Slot 1 holds the minimum colour and slot 9 the maximum.
        For n As Integer = 1 To 7
            R1(n + 1) = conInfo.ColorInfos(n - 1).R
            G1(n + 1) = conInfo.ColorInfos(n - 1).G
            B1(n + 1) = conInfo.ColorInfos(n - 1).B
            Hani(n) = CStr(conInfo.ColorInfos(n - 1).Scale)
        Next
        R1(1) = conInfo.MinColorInfo.R
        G1(1) = conInfo.MinColorInfo.G
        B1(1) = conInfo.MinColorInfo.B
        R1(9) = conInfo.MaxColorInfo.R
        G1(9) = conInfo.MaxColorInfo.G
        B1(9) = conInfo.MaxColorInfo.B
        R1(10) = conInfo.BadColorInfo.R
        R1(10) = conInfo.BadColorInfo.G
        R1(10) = conInfo.BadColorInfo.B

        unitStr = conInfo.UnitText

        ' a1 is the width of one gradient strip: (281 - 20 - 20) / 150, about 1.61 pixels, leaving
        ' 20 pixels at each side.
        Dim a1 As Single = (Wid - W_syokika - W_syuusyoku) / 150
        'グラデーション
        Kan = 1
        ' Six bands of 25 strips each blend from one scale colour to the next, slot 2 to 3 up to
        ' slot 7 to 8.
        For k = 1 To 150
            i += 1
            ' i counts 1 to 25 within each band. It starts at 0, so the first strip gets 1, and at
            ' i = 25 a strip shows the next scale colour exactly.
            If i > 25 Then i = 1
            ' Example: k = 30 falls in the band above 25 with i = 5, giving slot 3's colour plus a
            ' fifth of the way to slot 4.
            Select Case k
                Case Is > 125
                    r = R1(7) + (R1(8) - R1(7)) * i / 25
                    g = G1(7) + (G1(8) - G1(7)) * i / 25
                    b = B1(7) + (B1(8) - B1(7)) * i / 25
                Case Is > 100
                    r = R1(6) + (R1(7) - R1(6)) * i / 25
                    g = G1(6) + (G1(7) - G1(6)) * i / 25
                    b = B1(6) + (B1(7) - B1(6)) * i / 25
                Case Is > 75
                    r = R1(5) + (R1(6) - R1(5)) * i / 25
                    g = G1(5) + (G1(6) - G1(5)) * i / 25
                    b = B1(5) + (B1(6) - B1(5)) * i / 25
                Case Is > 50
                    r = R1(4) + (R1(5) - R1(4)) * i / 25
                    g = G1(4) + (G1(5) - G1(4)) * i / 25
                    b = B1(4) + (B1(5) - B1(4)) * i / 25
                Case Is > 25
                    r = R1(3) + (R1(4) - R1(3)) * i / 25
                    g = G1(3) + (G1(4) - G1(3)) * i / 25
                    b = B1(3) + (B1(4) - B1(3)) * i / 25
                Case Is >= 1
                    r = R1(2) + (R1(3) - R1(2)) * i / 25
                    g = G1(2) + (G1(3) - G1(2)) * i / 25
                    b = B1(2) + (B1(3) - B1(2)) * i / 25
            End Select
            ' A blend of two components in 0 to 255 stays in that range, as Color.FromArgb
            ' requires.
            pointBrush = New Drawing.SolidBrush(Color.FromArgb(255, CInt(r), CInt(g), CInt(b)))

            ' Strip k starts at X_szai + 20 + (k - 1) × a1, and its top is 12 pixels below the
            ' frame plus LegendPositionY.
            X_syokika = (k - 1) * a1 + W_syokika + X_szai
            Y_syokika = _conterMainRightBottomPoint.Y + 12 + Pblc.ConterInfo.LegendPositionY
            X_syuusyoku = a1
            Y_syuusyoku = Hi / 2
            'レジェンドの描画
            conterGraphic.FillRectangle(pointBrush, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            pointBrush.Dispose()

        Next
        '2行目
        pointBrush = New Drawing.SolidBrush(Color.FromArgb(255, CInt(R1(1)), CInt(G1(1)), CInt(B1(1))))
        ' The minimum-colour box is 10 pixels wide at the legend's left end, 10 pixels before the
        ' gradient begins.
        X_syokika = X_szai
        Y_syokika = _conterMainRightBottomPoint.Y + 12 + Pblc.ConterInfo.LegendPositionY
        X_syuusyoku = 10
        Y_syuusyoku = Hi / 2

        conterGraphic.FillRectangle(pointBrush, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
        pointBrush.Dispose()

        ' The maximum-colour box takes the last 10 pixels of the 281-pixel width, at X_szai + 271,
        ' ten pixels after the gradient ends at X_szai + 261.
        pointBrush2 = New Drawing.SolidBrush(Color.FromArgb(255, CInt(R1(9)), CInt(G1(9)), CInt(B1(9))))
        X_syokika = X_szai + Wid - 10
        Y_syokika = _conterMainRightBottomPoint.Y + 12 + Pblc.ConterInfo.LegendPositionY
        X_syuusyoku = 10
        Y_syuusyoku = Hi / 2

        conterGraphic.FillRectangle(pointBrush2, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
        pointBrush2.Dispose()

        '目盛線
        Dim strHani As String
        Dim width As Single
        Dim height As Single

        font = New Drawing.Font(Pblc.ConterInfo.LegendLabelFontName, Pblc.ConterInfo.LegendLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        ' Tick n sits at the start of band n, 25 strips apart, so tick 7 marks the gradient's far
        ' end. Each value label is centred under its tick, 4 pixels below the bar.
        For n As Integer = 1 To 7
            'グラフに数値を書き込む
            X_syokika = (n - 1) * 25 * a1 + W_syokika + X_szai
            Y_syokika = _conterMainRightBottomPoint.Y + Hi / 2 + 12 + Pblc.ConterInfo.LegendPositionY
            X_syuusyoku = (n - 1) * 25 * a1 + W_syokika + X_szai
            Y_syuusyoku = Y_syokika + 2

            Dim conterPen As New Pen(Color.FromArgb(255, 0, 0, 0), 1)
            conterGraphic.DrawLine(conterPen, X_syokika, Y_syokika, X_syuusyoku, Y_syuusyoku)
            conterPen.Dispose()

            strHani = Hani(n)
            'ラベルの長さを求める
            fontSize = TextRenderer.MeasureText(conterGraphic, strHani, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
            fontSize = TextRenderer.MeasureText(conterGraphic, strHani, font, New Size(1000, 1000), TextFormatFlags.NoPadding)

            ' Centres the label on the tick using its measured width.
            X_syokika = (n - 1) * 25 * a1 + W_syokika + X_szai - fontSize.Width / 2

            Y_syuusyoku = Y_syuusyoku + 2
            conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            TextRenderer.DrawText(conterGraphic, strHani, font, New Point(X_syokika, Y_syuusyoku), Color.Black, TextFormatFlags.NoPadding)

        Next
        '単位
        strHani = Hani(7)
        'ラベルの長さを求める
        fontSize = TextRenderer.MeasureText(conterGraphic, strHani, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
        fontSize = TextRenderer.MeasureText(conterGraphic, strHani, font, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' After the loop, X_syokika is the left edge of the last value label, so the unit text
        ' starts 10 pixels past its end, on the same row.
        X_syokika = X_syokika + fontSize.Width + 10

        conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        TextRenderer.DrawText(conterGraphic, unitStr, font, New Point(X_syokika, Y_syuusyoku), Color.Black, TextFormatFlags.NoPadding)

        font.Dispose()

    End Sub

    ''' <summary>Y軸単位の目盛り数値を変換します。</summary>
    ''' <returns>Y軸単位の目盛り数値</returns>
    Private Shared Function GetProgTimeSec() As Single()
        ' Prefers Pblc.AverageData when it exists, and otherwise uses Pblc.finalData.
        Dim progTimeSec() As Single = Nothing

        If Pblc.AverageData IsNot Nothing Then
            progTimeSec = Pblc.AverageData.ProgTime_sec
        Else
            progTimeSec = Pblc.finalData.ProgTime_sec
        End If

        Return progTimeSec

    End Function

    ''' <summary>年月日時分秒を取得します。</summary>
    ''' <returns>年月日時分秒</returns>
    Private Shared Function GetADCPClock() As Date()
        ' Uses the same source choice as GetProgTimeSec: averaged data when present, otherwise the
        ' final data.
        Dim ADCPClock() As Date = Nothing

        If Pblc.AverageData IsNot Nothing Then
            ADCPClock = Pblc.AverageData.ADCPClock
        Else
            ADCPClock = Pblc.finalData.ADCPClock
        End If
        Return ADCPClock
    End Function

End Class
