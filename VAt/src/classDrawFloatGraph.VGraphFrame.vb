' Draws the frame, scales and labels of the vector graph, then traces the sidelobe limit line and
' the bottom line across the time-series graph. Each routine draws onto the Graphics it is passed,
' using shared class fields: corner points (_Vgraph_*, _FLUXgraph_*), pixel-per-unit factors, the
' _cellDepth table, the per-ensemble arrays _btAve, _adcpClock and _progTimeSec, and the settings
' in Pblc.ConterInfo. The frame routine can overwrite the shared cell count sou when a fixed
' maximum depth lies beyond the last cell. Both line routines call ClassGetData.GetSigmaBTDistance
' or GetSigmaGGADistance for the current mode before they read _btAve. In each line routine, a
' filled polygon is painted first and the line path is stroked last, so the line stays on top.
Option Strict Off
Option Explicit On

Partial Public Class classDrawFloatGraph

    '*******************************************************************************************
    '*   描画座標の枠を描画するプロシージャ
    '*
    '
    '　★ドリフトグラフ・ベクトルグラフの枠・目盛りは同じ描画のため，
    '　　  どちらかのプロシージャに不具合があれば，必ず修正，動作確認が必要です
    '
    '*******************************************************************************************

    '******【ベクトルグラフ】**********************************************************************
    '*   描画座標の枠を描画するプロシージャ
    '*******************************************************************************************
    '******【VGraph】**********************************************************************
    Private Shared Sub 枠描画_VGraph(ByRef VGraph As Graphics)

        ' Paints the background, the left depth scale (only when LookingFirst = 1), the rotated Y
        ' title, the velocity scale along the top edge, the optional dashed grid, the X title and
        ' the selected-layer marker, in that order. Later items are drawn over earlier ones.
        Dim i As Integer '作業用
        Dim j As Integer '作業用
        Dim maxNCell As Integer '最大表示可能セル数

        Dim dpstValue As Double 'データ値（Double）

        Dim Xjiku As Double '枠の軸（X軸）(cm)
        Dim Yjiku As Double '枠の軸（Y軸）(cm)
        Dim totalEns As Integer '総データ数
        Dim totalCell As Integer '総セル数
        Dim YAxisDigit As Integer 'Ｙ軸の表示桁数
        Dim XAxisDigit As Integer 'Ｘ軸の表示桁数
        Dim DrawPos As Point '描画座標
        Dim DrawSize As Size '描画サイズ
        Dim maxYjiku As Double

        Dim mojix As Single
        Dim mojiy As Single
        Dim mojix1 As Single
        Dim mojiy1 As Single
        Dim HaretsuX As Single
        Dim HaretsuY As Single
        Dim HaretsuX1 As Single
        Dim HaretsuY1 As Single

        Dim sWidth As Single
        Dim sHeight As Single

        Dim startXPos As Single
        Dim startYpos As Single
        Dim endXPos As Single
        Dim endYpos As Single

        Dim displayValue As Single
        Dim valueLegth As Single
        Dim valueHeight As Single

        Dim strValue As String
        Dim digit As Integer

        Dim gridLine As Pen
        Dim btColor As Color
        Dim btBrush As SolidBrush

        Dim strHani As String = String.Empty
        Dim XTItleSizeX As Single = 0.0!
        Dim XTItleSizeY As Single = 0.0!

        Dim oldY As Single
        Dim newY As Single

        Dim yMaxPix As Single = 0.0
        Dim yMinPix As Single = 0.0

        Dim k As Long

        Dim davaUnitM As Single

        Dim graClearLeftPos As Single
        Dim graClearRightPos As Single
        Dim graClearWidth As Single
        Dim graClearHeight As Single

        Dim PrevScaleY As Single
        Dim NextScaleY As Single

        Dim TotalGraphHeight As Single

        Dim MovePosY As Single
        Dim btclr As Color

        Dim displayGridLine As Boolean
        Dim gridLinePen As Pen

        Dim overlayPrevY As Integer

        Dim BottomPrevScaleY As Single
        Dim CellMaxDepth As Single
        Dim Tprevdepth As Double

        Dim scalePosX As Double '目盛りの画面座標
        Dim scaleRightLimit As Integer '目盛り数値の右端

        totalEns = Pblc.TotalEnsNum
        totalCell = Pblc.finalData.NumberCell 'ツールバー等で指定されたセル数
        displayGridLine = DrawFloatGraph.Check_glidVgraph.Checked 'グリッドを表示する?

        'グリッド線の設定
        gridLine = New Pen(Color.FromArgb(255, 0, 0, 0), 1)
        ' The fill colour is taken from the colour button's BackColor, so the plot background
        ' always matches what the button shows.
        btColor = DrawFloatGraph.Button_VgrapfColor.BackColor
        btBrush = New SolidBrush(btColor)

        ' The height uses the right-hand corners, and the fill and the black outline share the
        ' same rectangle. The outline therefore sits exactly on the fill edge.
        graClearWidth = CSng(_Vgraph_RightBottom.X - _Vgraph_LeftTop.X)
        graClearHeight = CSng(_Vgraph_RightBottom.Y - _Vgraph_RightTop.Y)
        VGraph.FillRectangle(btBrush, CSng(_Vgraph_LeftTop.X), CSng(_Vgraph_LeftTop.Y), graClearWidth, graClearHeight)
        VGraph.DrawRectangle(gridLine, CSng(_Vgraph_LeftTop.X), CSng(_Vgraph_LeftTop.Y), graClearWidth, graClearHeight)

        'マージンライン描画
        Dim ScaleFont As Font = New Font(Pblc.ConterInfo.YScaleLabelFontName, Pblc.ConterInfo.YScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        ' The depth axis is a vertical line ConterMarginYJiku pixels left of the plot. Five-pixel
        ' ticks at its top and bottom mark the plot's vertical extent.
        VGraph.DrawLine(gridLine, _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku, _Vgraph_LeftTop.Y, _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku, _Vgraph_LeftBottom.Y)
        VGraph.DrawLine(gridLine, _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5, _Vgraph_LeftTop.Y, _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku, _Vgraph_LeftTop.Y)
        VGraph.DrawLine(gridLine, _Vgraph_LeftBottom.X - mdlData.ConterMarginYJiku - 5, _Vgraph_LeftBottom.Y, _Vgraph_LeftBottom.X - mdlData.ConterMarginYJiku, _Vgraph_LeftBottom.Y)

        DrawSize = New Size(0, 0)
        strValue = Trim(myFnc.Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString())
        DrawSize = TextRenderer.MeasureText(VGraph, strValue, ScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        YAxisDigit = Pblc.ConterInfo.YAxisDigit
        If Pblc.finalData.LookingFirst = 1 Then
            ' The zero label is drawn only if the first cell's depth, in pixels, is at least one
            ' label height. Example: label height 12, depth 0.5, 30 px per unit gives 15 >= 12, so
            ' the label is drawn. At depth 0.3 (9 px) it would collide and is skipped.
            If CSng(_Vgraph_LeftTop.Y + DrawSize.Height / 2) <= CSng(_Vgraph_LeftTop.Y + _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM - DrawSize.Height / 2) Then
                mojix = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
                mojiy = _Vgraph_LeftTop.Y
                VGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                ' Labels are right-aligned 2 px left of the tick end and vertically centred on it,
                ' then shifted by the user's X/Y label offsets.
                DrawPos = New Point(CInt(mojix - DrawSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX), CInt(mojiy - DrawSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
                TextRenderer.DrawText(VGraph, strValue, ScaleFont, DrawPos, Color.Black, TextFormatFlags.NoPadding)
            End If

            ' The first real tick uses column 1 of _cellDepth for cell addCEll + 1. The later
            ' ticks are spaced from column 2 instead.
            Tprevdepth = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM
            mojix = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
            mojiy = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            mojix1 = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku
            mojiy1 = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            VGraph.DrawLine(gridLine, mojix, mojiy, mojix1, mojiy1)

            'Sデータ用のグリッド
            Dim gridLine1 As Pen
            ' This royal-blue line spans the full plot width at the first cell depth. It is drawn
            ' whether or not the grid checkbox is set.
            gridLine1 = New Pen(Color.RoyalBlue, 1)
            Tprevdepth = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM
            Dim sLineX As Single = _Vgraph_LeftTop.X
            mojiy = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            Dim sLineX1 As Single = _Vgraph_RightTop.X
            mojiy1 = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            VGraph.DrawLine(gridLine1, sLineX, mojiy, sLineX1, mojiy1) 'Sデータ用のグリッド
            gridLine1.Dispose()

            'Sデータ左の深度の数字
            strValue = Trim(myFnc.Fun_Format(CSng(_cellDepth(_mdlCalcDischarge.addCEll + 1, 1)), 8, YAxisDigit).ToString())
            DrawSize = TextRenderer.MeasureText(VGraph, strValue, ScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            VGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            DrawPos = New Point(CInt(mojix - DrawSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX), CInt(mojiy - DrawSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
            TextRenderer.DrawText(VGraph, strValue, ScaleFont, DrawPos, Color.Black, TextFormatFlags.NoPadding)

            ' valueHeight keeps the label height, so every overlap test below uses one constant
            ' height.
            valueHeight = DrawSize.Height

            ' PrevScaleY holds the bottom edge of the last label drawn. A later label is drawn
            ' only if its top edge is at or below this value.
            PrevScaleY = mojiy + valueHeight / 2 '子のプロシージャの最終の位置

            ' TotalGraphHeight is half a label above the pixel depth of cell sou. Labels whose
            ' bottom would pass it are suppressed, which leaves room for the bottom label written
            ' after the loop.
            TotalGraphHeight = _Vgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - valueHeight / 2

            '画面最大深度＞最大セルの上層深度のとき
            CellMaxDepth = Pblc.ConterInfo.DisplayMaxDepth
            ' Tick depths are generated as FirstDepth + SpanDepth * (k - 1). SpanDepth is taken
            ' from cells 1 and 2 only, so the scale assumes uniform cell spacing.
            Dim FirstDepth As Single = _cellDepth(_mdlCalcDischarge.addCEll, 2)
            Dim SpanDepth As Single = _cellDepth(2, 2) - _cellDepth(1, 2)

            'グラフの最後に表示できるセルがどこかを求める
            If Pblc.ConterInfo.CanAutoCalcMaxDepth = False Then
                If CellMaxDepth > _cellDepth(totalCell, 2) Then
                    sou = CInt(Math.Floor((CellMaxDepth - FirstDepth) / SpanDepth) + _mdlCalcDischarge.addCEll)
                    TotalGraphHeight = _Vgraph_LeftTop.Y + (FirstDepth + SpanDepth * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM - valueHeight / 2
                Else
                    TotalGraphHeight = _Vgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - valueHeight / 2
                End If
            Else
                TotalGraphHeight = _Vgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - valueHeight / 2
            End If

            ' k = 1 would be FirstDepth itself, so the loop starts one interval later. Example:
            ' interval 2 gives k = 3, 5, 7…, which are FirstDepth + 2, 4, 6 spans. Ticks are drawn
            ' for every k, but labels and grid lines only when both tests below pass.
            For k = 1 + Pblc.ConterInfo.YAxisScaleInterval To sou - _mdlCalcDischarge.addCEll Step Pblc.ConterInfo.YAxisScaleInterval

                Tprevdepth = (FirstDepth + SpanDepth * (k - 1)) * _drawHeightUnitM
                mojix = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
                mojiy = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
                mojix1 = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku
                mojiy1 = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
                VGraph.DrawLine(gridLine, mojix, mojiy, mojix1, mojiy1)

                '重なりの判定
                If Not (mojiy - valueHeight / 2 < PrevScaleY) Then
                    PrevScaleY = mojiy + valueHeight / 2

                    If Not (TotalGraphHeight < PrevScaleY) Then

                        'Ｙ軸座標の数値
                        strValue = Trim(myFnc.Fun_Format(CSng(FirstDepth + SpanDepth * (k - 1)), 8, YAxisDigit).ToString())
                        DrawSize = TextRenderer.MeasureText(VGraph, strValue, ScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

                        DrawPos = New Point(CInt(mojix - DrawSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX), CInt(mojiy - DrawSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
                        TextRenderer.DrawText(VGraph, strValue, ScaleFont, DrawPos, Color.Black, TextFormatFlags.NoPadding)

                        ' A new grey dashed pen is created and disposed for each tick that gets a
                        ' grid line across the plot.
                        If displayGridLine = True Then
                            gridLinePen = New Pen(Color.FromArgb(255, 125, 125, 125), 1)
                            gridLinePen.DashStyle = Drawing2D.DashStyle.Dash
                            mojix = _Vgraph_LeftTop.X
                            mojiy = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
                            mojix1 = _Vgraph_RightTop.X
                            mojiy1 = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
                            VGraph.DrawLine(gridLinePen, mojix, mojiy, mojix1, mojiy1)
                            gridLinePen.Dispose()
                        End If
                    End If
                End If
            Next

            'Y軸(2)左の一番下の深度を書く
            Tprevdepth = (FirstDepth + SpanDepth * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM
            mojix = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
            mojiy = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            mojix1 = _Vgraph_LeftTop.X - mdlData.ConterMarginYJiku
            mojiy1 = CSng(Tprevdepth + _Vgraph_LeftTop.Y)
            VGraph.DrawLine(gridLine, mojix, mojiy, mojix1, mojiy1)

            strValue = Trim(myFnc.Fun_Format(CSng(FirstDepth + SpanDepth * (sou - _mdlCalcDischarge.addCEll)), 8, YAxisDigit).ToString())
            DrawSize = TextRenderer.MeasureText(VGraph, strValue, ScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

            DrawPos = New Point(CInt(mojix - DrawSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX), CInt(mojiy - DrawSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
            TextRenderer.DrawText(VGraph, strValue, ScaleFont, DrawPos, Color.Black, TextFormatFlags.NoPadding)
        End If

        'Ｙ軸タイトル描画
        sWidth = DrawSize.Width

        ' The title goes through DrawString, which follows the world transform, not TextRenderer.
        ' With the -90° rotation, a point drawn at (-mojiy, mojix) lands on screen at (mojix,
        ' mojiy), and the text runs upward from there. Adding half the text width to the plot's
        ' vertical midpoint therefore centres the title.
        Dim yTitleLabelFont As Font = New Font(Pblc.ConterInfo.YTitleLabelFontName, Pblc.ConterInfo.YTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        DrawSize = TextRenderer.MeasureText(VGraph, Pblc.ConterInfo.YAxisTitle, yTitleLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        mojix = Pblc.ConterInfo.YTitleLabelPositionX + 5
        mojiy = (_Vgraph_LeftTop.Y + _Vgraph_LeftBottom.Y) / 2 + DrawSize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY
        VGraph.RotateTransform(-90)  '回転の指定
        VGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        VGraph.DrawString(Pblc.ConterInfo.YAxisTitle, yTitleLabelFont, Brushes.Blue, -mojiy, mojix)

        ' Rotating back by +90 undoes the -90, so everything drawn afterwards uses the unrotated
        ' coordinates.
        VGraph.RotateTransform(90) '回転の指定

        'X軸タイトルマージン描画
        VGraph.DrawLine(gridLine, _Vgraph_LeftTop.X, _Vgraph_LeftTop.Y - 5, _Vgraph_RightTop.X, _Vgraph_RightTop.Y - 5) 'Ｘ軸
        VGraph.DrawLine(gridLine, _Vgraph_LeftTop.X, _Vgraph_LeftTop.Y - 10, _Vgraph_LeftTop.X, _Vgraph_LeftTop.Y - 5)
        VGraph.DrawLine(gridLine, _Vgraph_RightTop.X, _Vgraph_RightTop.Y - 10, _Vgraph_RightTop.X, _Vgraph_RightTop.Y - 5)

        ' The division count comes from ComboBox1's selected item. A value of -1 falls back to 6
        ' divisions.
        Dim scaleCount As Long = 6
        scaleCount = CType(DrawFloatGraph.ComboBox1.SelectedItem, Long)
        If scaleCount = -1 Then
            scaleCount = 6
        End If

        ' Xjiku is the value per division. Example: _XjikuMin -60, _XjikuMax 60 and 6 divisions
        ' give 20, so the labels read -60, -40, …, 60.
        Xjiku = (_XjikuMax - _XjikuMin) / scaleCount 'Ｘ軸に記載する数値のカウント(cm)
        sWidth = 0 : sHeight = 0 'Ｙ軸タイトル（数値部分）の長さ（戻り値）
        displayValue = 0.0
        valueLegth = 0.0
        valueHeight = 0.0

        '印刷時の倍率
        davaUnitM = 1

        '描画文字列
        strValue = String.Empty
        XAxisDigit = Pblc.ConterInfo.XAxisDigit

        oldY = 0

        Dim testScaleFont As Font = New Font(Pblc.ConterInfo.XScaleLabelFontName, Pblc.ConterInfo.XScaleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        strValue = myFnc.Fun_Format(1, 8, XAxisDigit)
        DrawSize = TextRenderer.MeasureText(VGraph, strValue, testScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        '初期位置の設定
        overlayPrevY = 0

        '文字列の設定
        strHani = String.Empty
        ' The end-of-range string is measured to find scaleRightLimit, the screen x at which a
        ' label centred on the right edge would begin. Every label except the last must end at or
        ' before this x.
        strHani = Trim(myFnc.Fun_Format((_minTracking + CSng(Xjiku * scaleCount)) / davaUnitM, 8, XAxisDigit).ToString())
        DrawSize = TextRenderer.MeasureText(VGraph, strHani, testScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        scaleRightLimit = CInt(_Vgraph_RightTop.X - (DrawSize.Width) / 2 + Pblc.ConterInfo.XScaleLabelPositionX)

        For i = 0 To CInt(scaleCount)

            '各目盛りの座標
            scalePosX = i * Xjiku * _drawWidthUnitM '画面座標(cm)に変換
            mojix = _Vgraph_LeftTop.X + scalePosX
            mojiy = _Vgraph_LeftTop.Y - 5
            mojix1 = _Vgraph_LeftTop.X + scalePosX
            mojiy1 = _Vgraph_LeftTop.Y - 10

            If i <> scaleCount Then
                VGraph.DrawLine(gridLine, mojix, mojiy, mojix1, mojiy1)
            End If

            '描画文字列の取得
            strValue = Trim(myFnc.Fun_Format((_XjikuMin + CSng(Xjiku * i)) / davaUnitM, 8, XAxisDigit).ToString())
            DrawSize = TextRenderer.MeasureText(VGraph, strValue, testScaleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
            VGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' Each label is centred on its tick and placed its own height plus 5 px above the tick
            ' top.
            DrawPos = New Point(CInt(mojix - DrawSize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX), CInt(mojiy - DrawSize.Height - 5 + Pblc.ConterInfo.XScaleLabelPositionY))

            ' Despite its name, overlayPrevY holds the right edge (x) of the last label drawn.
            ' Example: a previous right edge of 150 and a new left edge of 140 means this label is
            ' skipped, along with its grid line.
            If DrawPos.X < overlayPrevY Then Continue For


            ' The last label bypasses the right-limit test, but it is still subject to the overlap
            ' test above.
            If (i = scaleCount) OrElse scaleRightLimit >= (DrawPos.X + DrawSize.Width) Then
                TextRenderer.DrawText(VGraph, strValue, testScaleFont, DrawPos, Color.Black, TextFormatFlags.NoPadding)
                overlayPrevY = DrawPos.X + DrawSize.Width

                ' Vertical dashed grid lines are drawn only at ticks whose label was actually
                ' drawn, so grid density follows label density.
                If displayGridLine = True Then
                    gridLinePen = New Pen(Color.FromArgb(255, 125, 125, 125), 1)
                    gridLinePen.DashStyle = Drawing2D.DashStyle.Dash
                    mojix = _Vgraph_LeftTop.X + scalePosX
                    mojiy = _Vgraph_LeftTop.Y
                    mojix1 = _Vgraph_LeftTop.X + scalePosX
                    mojiy1 = _Vgraph_LeftBottom.Y
                    VGraph.DrawLine(gridLinePen, mojix, mojiy, mojix1, mojiy1)
                    gridLinePen.Dispose()
                End If
            End If
        Next

        'X軸タイトル描画
        strValue = "cm/s"
        Dim xTitleLabelFont As Font = New Font(Pblc.ConterInfo.XTitleLabelFontName, Pblc.ConterInfo.XTitleLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
        DrawSize = TextRenderer.MeasureText(VGraph, strValue, xTitleLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        mojix = (_Vgraph_RightTop.X + 15) - DrawSize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX
        mojiy = _Vgraph_LeftTop.Y
        VGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        VGraph.DrawString(strValue, xTitleLabelFont, Brushes.Blue, mojix, mojiy)
        xTitleLabelFont.Dispose()

        'フォントリソースの破棄
        testScaleFont.Dispose()
        ScaleFont.Dispose()
        yTitleLabelFont.Dispose()
        btBrush.Dispose()

        gridLine.Dispose()

        ' The marker is drawn only outside text mode, for ObservationDataType 0, and when
        ' ZensoHeikin is False.
        If _MainForm.CheckBox_TextModeSelect.Checked = False Then
            If Pblc.ObservationDataType = 0 AndAlso Pblc.MainFormInfo.ZensoHeikin = False Then ' 選択レイヤ表示対応
                ' SelectBin is incremented because _cellDepth is indexed from 1. The marker sits
                ' at the midpoint of the cell's two depth columns. Example: 2.0 and 2.5 give 2.25.
                Dim SelectBin As Integer = Pblc.MainFormInfo.SelectBin
                SelectBin += 1
                Dim layerSelectDepth As Single = (_cellDepth(SelectBin, 1) + _cellDepth(SelectBin, 2)) / 2
                ' A nonzero DisplayMaxDepth caps the marker depth, and the pixel y is then clamped
                ' to the bottom edge. A deep selection therefore lands on the bottom edge instead
                ' of outside the plot.
                If Pblc.ConterInfo.DisplayMaxDepth <> 0 AndAlso Pblc.ConterInfo.DisplayMaxDepth < layerSelectDepth Then
                    layerSelectDepth = Pblc.ConterInfo.DisplayMaxDepth
                End If

                Dim layerSelectY As Single = CSng(_Vgraph_LeftTop.Y + layerSelectDepth * _drawHeightUnitM)
                If _Vgraph_LeftBottom.Y < layerSelectY Then
                    layerSelectY = _Vgraph_LeftBottom.Y
                End If
                Using layerSelectPen As Pen = New Pen(Color.FromArgb(255, 128, 0, 255), 1)
                    VGraph.DrawLine(layerSelectPen, CSng(_Vgraph_LeftTop.X), layerSelectY, CSng(_Vgraph_RightTop.X), layerSelectY)
                End Using
            End If
        End If

    End Sub

    '******【Ｔ-Ｓグラフ】**********************************************************************
    '＊サイドローブの描画（印刷用）
    Private Shared Sub サイドローブ描画_VGraphTS(ByRef conterGraphic As Graphics)

        'grasAreaは参照渡しなので，戻した時点で描画終了扱い
        '内部の処理を見るとわかるように，「描画領域外の処理」も多数あるため，
        'ここではGraphicsTopを渡すことはしない（FLUX画面との処理が異なる、）

        Dim i As Long

        ' Builds the sidelobe limit as a polyline over the selected ensembles in time-series graph
        ' coordinates. When SideCut is set, it first paints white over the band beyond the line.
        Dim totalEns As Integer '総データ数
        Dim totalCell As Integer '総セル数
        Dim drawStartPos As Integer '描画開始データNo
        Dim drawEndPos As Integer '描画終了データNo
        Dim drawClockLine As Integer ' 時刻線
        Dim displayOutRange As Integer '範囲外表示の可否
        Dim drawCount As Integer '描画回数

        Dim x1 As Single '描画開始X座標
        Dim y1 As Single '描画開始Y座標
        Dim x2 As Single '描画終了X座標
        Dim y2 As Single '描画終了Y座標

        Dim tsSideX1 As Single
        Dim tsSideY1 As Single
        Dim tsSideX2 As Single
        Dim tsSideY2 As Single

        Dim FlowDirection As Integer
        Dim drawStartPosY As Single
        Dim drawEndPosY As Single

        Dim time1 As Single
        Dim time2 As Single

        'ライン色の格納
        Dim sidelopColorR As Integer
        Dim sidelopColorG As Integer
        Dim sidelopColorB As Integer
        Dim lineWidth As Integer

        ' totalEns is negative when the end ensemble precedes the start, so the point array below
        ' is sized with Math.Abs.
        totalEns = Pblc.DrawEndEns - Pblc.DrawStartEns
        totalCell = Pblc.finalData.NumberCell

        sidelopColorR = Pblc.ConterInfo.SidelobeLineDownColor.R
        sidelopColorG = Pblc.ConterInfo.SidelobeLineDownColor.G
        sidelopColorB = Pblc.ConterInfo.SidelobeLineDownColor.B

        lineWidth = CInt(Pblc.ConterInfo.SidelobeLineDownWidth)
        ' The pen takes only the RGB values of SidelobeLineDownColor, with alpha forced to 255, so
        ' the line is always opaque.
        Dim sideLopPen As New Pen(Color.FromArgb(255, sidelopColorR, sidelopColorG, sidelopColorB), lineWidth)

        'サイドローブデータ用の格納位置取得
        Dim tm1 As Single 'サイドローブ(下)の取得
        Dim tm2 As Single

        ' Select Case True runs the first true case only. BT or Combo wins over GGA, and if none
        ' is set, neither call is made before _btAve is read.
        Select Case True
            Case Pblc.MainFormInfo.BT, Pblc.MainFormInfo.Combo
                Call ClassGetData.GetSigmaBTDistance()
            Case Pblc.MainFormInfo.GGA
                Call ClassGetData.GetSigmaGGADistance()
        End Select

        'ボトムエリアのポイントを配列化
        Dim TsSidePoint() As Point
        ' The index range 0..Abs(totalEns)+4 holds slot 0 for the start point, one slot per
        ' segment start, and the closing corner points.
        ReDim TsSidePoint(Math.Abs(totalEns) + 4)

        Dim sidePath As New Drawing2D.GraphicsPath()

        Dim idx As Integer = 0
        Dim dwn As Integer = 0 ' 下向き用
        Dim upp As Integer = 0 ' 上向き用
        ' dwn and upp put the range in ascending order, so the loop walks forward whichever way
        ' the range was selected.
        If Pblc.DrawEndEns < Pblc.DrawStartEns Then
            dwn = Pblc.DrawEndEns
            upp = Pblc.DrawStartEns
        Else
            dwn = Pblc.DrawStartEns
            upp = Pblc.DrawEndEns
        End If

        ' i is zero-based, and each pass joins ensemble i to i + 1. Example: dwn 1, upp 4 gives i
        ' = 0, 1, 2, which is three segments covering four ensembles.
        For i = dwn - 1 To upp - 2

            idx = CInt(i - dwn + 1)

            ' The limit is the averaged _btAve reduced by valSideLobeCut percent, divided by 100,
            ' then scaled to pixels. Example: 1000 with a 6 % cut gives 940, then 9.4 ×
            ' _drawHeightUnitM.
            time1 = CSng(_btAve(CInt(i)) * (1 - mdlData.cfg2.valSideLobeCut / 100))
            time2 = CSng(_btAve(CInt(i + 1)) * (1 - mdlData.cfg2.valSideLobeCut / 100))

            tm1 = time1 / 100 * _drawHeightUnitM  ' / 100 home_bt
            tm2 = time2 / 100 * _drawHeightUnitM  ' / 100 home_bt

            ' x1 is the seconds elapsed since _startDrawXjikuTime, scaled to pixels and offset by
            ' the left edge. x2 adds the next ensemble's _progTimeSec to x1 and does not re-read
            ' its clock.
            x1 = CSng((_adcpClock(CInt(i)) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS + _FLUXgraph_LeftTop.X)
            x2 = CSng(_progTimeSec(CInt(i + 1)) * _drawWidthUnitS + x1)

            'サイドローブの座標
            tsSideX1 = x1
            tsSideY1 = tm1 + _FLUXgraph_LeftTop.Y
            tsSideX2 = x2
            tsSideY2 = tm2 + _FLUXgraph_LeftTop.Y

            ' For LookingFirst = 2, depth is measured upward from the bottom edge and clamped at
            ' the top. Otherwise it is measured down from the top and clamped at the bottom. This
            ' overrides the Y values set just above. The path then receives each segment with
            ' coordinates rounded to two decimals, so consecutive segments join into one polyline.
            FlowDirection = CInt(Pblc.finalData.LookingFirst)
            drawStartPosY = _FLUXgraph_LeftTop.Y
            drawEndPosY = _FLUXgraph_LeftBottom.Y

            If FlowDirection = 2 Then
                tsSideY1 = _FLUXgraph_LeftBottom.Y - tm1
                tsSideY2 = _FLUXgraph_LeftBottom.Y - tm2
                If _FLUXgraph_LeftTop.Y > tsSideY1 Then tsSideY1 = _FLUXgraph_LeftTop.Y
                If _FLUXgraph_LeftTop.Y > tsSideY2 Then tsSideY2 = _FLUXgraph_LeftTop.Y
            Else
                tsSideY1 = tm1 + _FLUXgraph_LeftTop.Y
                tsSideY2 = tm2 + _FLUXgraph_LeftTop.Y
                If _FLUXgraph_LeftBottom.Y < tsSideY1 Then tsSideY1 = _FLUXgraph_LeftBottom.Y
                If _FLUXgraph_LeftBottom.Y < tsSideY2 Then tsSideY2 = _FLUXgraph_LeftBottom.Y
            End If

            'サイドローブエリアカット時
            'ボトムエリアを白色描画（透過ＯＦＦ）

            sidePath.AddLine(Convert.ToSingle(Math.Round(CDbl(tsSideX1), 2, MidpointRounding.AwayFromZero)),
                                 Convert.ToSingle(Math.Round(CDbl(tsSideY1), 2, MidpointRounding.AwayFromZero)),
                                 Convert.ToSingle(Math.Round(CDbl(tsSideX2), 2, MidpointRounding.AwayFromZero)),
                                 Convert.ToSingle(Math.Round(CDbl(tsSideY2), 2, MidpointRounding.AwayFromZero)))

            'サイドロープCut用
            If Pblc.ConterInfo.CanSidelobeDownCut = True Then
                ' Polygon points are collected only when CanSidelobeDownCut is set. Slot 0 takes
                ' the first start point, and slot idx + 1 takes each segment's start.
                If i = dwn - 1 Then
                    TsSidePoint(0).X = CInt(x1)
                    TsSidePoint(0).Y = CInt(tsSideY1)
                End If

                TsSidePoint(idx + 1).X = CInt(tsSideX1)
                TsSidePoint(idx + 1).Y = CInt(tsSideY1)
            End If

        Next i

        Dim whitePen As New SolidBrush(Color.White)

        ' The polygon is closed with the last segment end, a vertical drop to the top edge
        ' (LookingFirst = 2) or the bottom edge (otherwise), a run back along that edge, and a
        ' return to the first point's x. It is filled white only when SideCut is set.
        If Pblc.TsVectorFormInfo.SideCut Then
            'サイドローブCut用
            If Pblc.finalData.LookingFirst = 2 Then
                TsSidePoint(idx + 2).X = CInt(x2)
                TsSidePoint(idx + 2).Y = CInt(tsSideY2)
                TsSidePoint(idx + 3).X = TsSidePoint(idx + 2).X
                TsSidePoint(idx + 3).Y = _FLUXgraph_RightTop.Y
                TsSidePoint(idx + 4).X = TsSidePoint(1).X
                TsSidePoint(idx + 4).Y = _FLUXgraph_LeftTop.Y
                TsSidePoint(idx + 5).X = TsSidePoint(1).X
                TsSidePoint(idx + 5).Y = CInt(tsSideY2)
            Else
                TsSidePoint(idx + 2).X = CInt(x2)
                TsSidePoint(idx + 2).Y = CInt(tsSideY2)
                TsSidePoint(idx + 3).X = TsSidePoint(idx + 2).X
                TsSidePoint(idx + 3).Y = _FLUXgraph_RightBottom.Y
                TsSidePoint(idx + 4).X = TsSidePoint(1).X
                TsSidePoint(idx + 4).Y = _FLUXgraph_LeftBottom.Y
                TsSidePoint(idx + 5).X = TsSidePoint(1).X
                TsSidePoint(idx + 5).Y = CInt(tsSideY2)

            End If
            ' The fill comes before DrawPath below, so the sidelobe line is painted over the white
            ' area.
            conterGraphic.FillPolygon(whitePen, TsSidePoint)
        End If

        'サイドローブを描画
        conterGraphic.DrawPath(sideLopPen, sidePath)

        'ペン・ブラシ・パスの破棄
        sideLopPen.Dispose()
        whitePen.Dispose()
        sidePath.Dispose()
        sideLopPen = Nothing

    End Sub

    '＊ボトムエリアの描画
    Private Shared Sub ボトムライン描画_VGraphTS(ByRef gra As Graphics)
        'grasAreaは参照渡しなので，戻した時点で描画終了扱い
        '内部の処理を見るとわかるように，「描画領域外の処理」も多数あるため，
        'ここではGraphicsTopを渡すことはしない（FLUX画面との処理が異なる、）

        Dim i As Long

        ' Traces the averaged bottom line over DrawStartEns..DrawEndEns. Like the sidelobe routine
        ' it has no percentage cut, and it can fill the area beyond the line with BottomAreaColor.
        Dim totalEns As Integer '総データ数
        Dim totalCell As Integer '総セル数
        Dim drawStartPos As Integer '描画開始データNo
        Dim drawEndPos As Integer '描画終了データNo
        Dim displayOutRange As Integer '範囲外表示の可否
        Dim drawCount As Integer '描画回数

        Dim x1 As Single '描画開始X座標
        Dim y1 As Single '描画開始Y座標
        Dim x2 As Single '描画終了X座標
        Dim y2 As Single '描画終了Y座標

        Dim tsSideX1 As Single
        Dim tsSideY1 As Single
        Dim tsSideX2 As Single
        Dim tsSideY2 As Single

        Dim FlowDirection As Integer
        Dim drawStartPosY As Single
        Dim drawEndPosY As Single

        Dim time1 As Single
        Dim time2 As Single

        'ライン色の格納
        Dim bottomColorR As Integer
        Dim bottomColorG As Integer
        Dim bottomColorB As Integer
        Dim lineWidth As Integer

        totalEns = Pblc.DrawEndEns - Pblc.DrawStartEns
        totalCell = Pblc.finalData.NumberCell

        bottomColorR = Pblc.ConterInfo.BottomLineColor.R
        bottomColorG = Pblc.ConterInfo.BottomLineColor.G
        bottomColorB = Pblc.ConterInfo.BottomLineColor.B

        lineWidth = CInt(Pblc.ConterInfo.BottomLineWidth)
        ' The line pen uses BottomLineColor's RGB values with full opacity and BottomLineWidth
        ' truncated to an integer.
        Dim BottomLinePen As New Pen(Color.FromArgb(255, bottomColorR, bottomColorG, bottomColorB), lineWidth)

        Dim tm1 As Single 'サイドローブ(下)の取得
        Dim tm2 As Single

        ' Bottom distances come from the BT or GGA call, chosen in the same first-match order as
        ' in the sidelobe routine.
        Select Case True
            Case Pblc.MainFormInfo.BT, Pblc.MainFormInfo.Combo
                Call ClassGetData.GetSigmaBTDistance()
            Case Pblc.MainFormInfo.GGA
                Call ClassGetData.GetSigmaGGADistance()
        End Select

        'ボトムエリアのポイントを配列化
        Dim TsNearBottomPoint() As Point
        ' This array is not reordered by direction. Its slots are start point, one per segment
        ' start, and the closing corners.
        ReDim TsNearBottomPoint(totalEns + 4)

        Dim bottomPath As New Drawing2D.GraphicsPath()

        Dim svXY(totalEns - 1, 1) As Point

        Dim idx As Integer = 0
        ' This loop does not swap the bounds, so it runs only when DrawEndEns is greater than
        ' DrawStartEns. Each pass joins ensemble i to i + 1.
        For i = Pblc.DrawStartEns - 1 To Pblc.DrawEndEns - 2

            idx = CInt(i - Pblc.DrawStartEns + 1)

            ' The bottom depth is _btAve divided by 100 and scaled to pixels, with no sidelobe
            ' reduction.
            time1 = _btAve(CInt(i)) / 100 * _drawHeightUnitM  '/100はBT9020以降となる
            time2 = _btAve(CInt(i + 1)) / 100 * _drawHeightUnitM  '/100はBT9020以降となる

            ' The X positions are built exactly as in the sidelobe routine, so both lines align
            ' ensemble by ensemble.
            x1 = CSng((_adcpClock(CInt(i)) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS + _FLUXgraph_LeftTop.X)
            x2 = CSng(_progTimeSec(CInt(i + 1)) * _drawWidthUnitS + x1)

            'ボトムラインの座標
            tsSideX1 = x1
            tsSideY1 = time1 + _FLUXgraph_LeftTop.Y
            tsSideX2 = x2
            tsSideY2 = time2 + _FLUXgraph_LeftTop.Y

            FlowDirection = CInt(Pblc.finalData.LookingFirst)
            drawStartPosY = _FLUXgraph_LeftTop.Y
            drawEndPosY = _FLUXgraph_LeftBottom.Y

            ' The orientation and clamping rules match the sidelobe routine: LookingFirst = 2
            ' measures up from the bottom edge, and any other value measures down from the top.
            If FlowDirection = 2 Then
                tsSideY1 = _FLUXgraph_LeftBottom.Y - time1
                tsSideY2 = _FLUXgraph_LeftBottom.Y - time2
                If _FLUXgraph_LeftTop.Y > tsSideY1 Then tsSideY1 = _FLUXgraph_LeftTop.Y
                If _FLUXgraph_LeftTop.Y > tsSideY2 Then tsSideY2 = _FLUXgraph_LeftTop.Y
            Else
                tsSideY1 = time1 + _FLUXgraph_LeftTop.Y
                tsSideY2 = time2 + _FLUXgraph_LeftTop.Y
                If _FLUXgraph_LeftBottom.Y < tsSideY1 Then tsSideY1 = _FLUXgraph_LeftBottom.Y
                If _FLUXgraph_LeftBottom.Y < tsSideY2 Then tsSideY2 = _FLUXgraph_LeftBottom.Y
            End If

            bottomPath.AddLine(Convert.ToSingle(Math.Round(CDbl(tsSideX1), 2, MidpointRounding.AwayFromZero)),
                               Convert.ToSingle(Math.Round(CDbl(tsSideY1), 2, MidpointRounding.AwayFromZero)),
                               Convert.ToSingle(Math.Round(CDbl(tsSideX2), 2, MidpointRounding.AwayFromZero)),
                               Convert.ToSingle(Math.Round(CDbl(tsSideY2), 2, MidpointRounding.AwayFromZero)))

            ' Points are gathered whenever CanDrawBottomArea is set, even if DisplayBottomDraw
            ' later suppresses the fill.
            If Pblc.ConterInfo.CanDrawBottomArea = True Then
                If i = Pblc.DrawStartEns - 1 Then
                    TsNearBottomPoint(0).X = CInt(x1)
                    TsNearBottomPoint(0).Y = CInt(tsSideY1)
                End If

                TsNearBottomPoint(idx + 1).X = CInt(tsSideX1)
                TsNearBottomPoint(idx + 1).Y = CInt(tsSideY1)
            End If

        Next i

        ' The fill runs only when both CanDrawBottomArea and DisplayBottomDraw are true. The brush
        ' is created and disposed inside the first of these conditions.
        If Pblc.ConterInfo.CanDrawBottomArea = True Then
            Dim btAreaR As Integer
            Dim btAreaG As Integer
            Dim btAreaB As Integer
            btAreaR = Pblc.ConterInfo.BottomAreaColor.R
            btAreaG = Pblc.ConterInfo.BottomAreaColor.G
            btAreaB = Pblc.ConterInfo.BottomAreaColor.B
            Dim btAreaBrush As New SolidBrush(Color.FromArgb(255, btAreaR, btAreaG, btAreaB))
            If Pblc.TsVectorFormInfo.DisplayBottomDraw Then
                ' The closing corners are built the same way as for the sidelobe cut, so the
                ' coloured area lies between the bottom line and the top edge (LookingFirst = 2)
                ' or the bottom edge.
                If Pblc.finalData.LookingFirst = 2 Then
                    TsNearBottomPoint(idx + 2).X = CInt(x2)
                    TsNearBottomPoint(idx + 2).Y = CInt(tsSideY2)
                    TsNearBottomPoint(idx + 3).X = TsNearBottomPoint(idx + 2).X
                    TsNearBottomPoint(idx + 3).Y = _FLUXgraph_RightTop.Y
                    TsNearBottomPoint(idx + 4).X = TsNearBottomPoint(1).X
                    TsNearBottomPoint(idx + 4).Y = _FLUXgraph_LeftTop.Y
                    TsNearBottomPoint(idx + 5).X = TsNearBottomPoint(1).X
                    TsNearBottomPoint(idx + 5).Y = CInt(tsSideY2)
                Else
                    TsNearBottomPoint(idx + 2).X = CInt(x2)
                    TsNearBottomPoint(idx + 2).Y = CInt(tsSideY2)
                    TsNearBottomPoint(idx + 3).X = TsNearBottomPoint(idx + 2).X
                    TsNearBottomPoint(idx + 3).Y = _FLUXgraph_RightBottom.Y
                    TsNearBottomPoint(idx + 4).X = TsNearBottomPoint(1).X
                    TsNearBottomPoint(idx + 4).Y = _FLUXgraph_LeftBottom.Y
                    TsNearBottomPoint(idx + 5).X = TsNearBottomPoint(1).X
                    TsNearBottomPoint(idx + 5).Y = CInt(tsSideY2)
                End If


                gra.FillPolygon(btAreaBrush, TsNearBottomPoint)

            End If
            btAreaBrush.Dispose()
        End If

        gra.DrawPath(BottomLinePen, bottomPath)
        BottomLinePen.Dispose()
        bottomPath.Dispose()

    End Sub

End Class
