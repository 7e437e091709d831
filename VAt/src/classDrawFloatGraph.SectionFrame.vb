' Draws the frame, axes and labels of the flow-vector graph onto the Graphics it is given. The
' class-level corner points `_FLUXgraph_*` and the scale factors `_drawHeightUnitM` and
' `_drawWidthUnitM` turn metres into pixels. The depth axis is built from the `_cellDepth` table
' and the class-level cell index `sou`. The distance axis is built from the cumulative distance
' arrays in `_mdlCalcDischarge`. For each axis the labels are measured and placed one after
' another, and a label is skipped when it would overlap the previous one. For tracking data,
' unless text mode or the all-layer average is on, a coloured line marks the selected layer.
Imports System.Drawing.Drawing2D

Partial Public Class classDrawFloatGraph
#Region "座標関連"
#End Region


    '流速ベクトルグラフ
#Region "枠描画_FluxGraph"
    Private Shared Sub 枠描画_FluxGraph28(ByRef conterGraphic As System.Drawing.Graphics)
        Dim ensNum As Integer = Pblc.TotalEnsNum
        Dim cellNum As Integer = Pblc.finalData.NumberCell

        Dim j As Integer
        Dim jj As Long
        Dim a As Double
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim leftMargin As Single
        Dim bottomMargin As Single
        Dim preMargin As Single
        Dim pt As Point

        Dim Xkyori_28 As Single()
        ' Distance values used to place the top-axis ticks; each tick is offset from element 0, so
        ' the first tick sits on the frame's left edge.
        Xkyori_28 = _mdlCalcDischarge.Xkyori_28

        Dim p1 As System.Drawing.Pen
        p1 = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 0, 0, 0), 1.0!)

        Dim s As String
        Dim labelFont As System.Drawing.Font = New Font(Pblc.ConterInfo.YScaleLabelFontName, CSng(Pblc.ConterInfo.YScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        Dim drawPoint As Point
        Dim msize As System.Drawing.Size = New System.Drawing.Size

        ' These four lines draw the rectangle through the four corner points.
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y)
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftBottom.X, _FLUXgraph_LeftBottom.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftBottom.Y)
        conterGraphic.DrawLine(p1, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)

        ' The depth axis is a separate vertical line `ConterMarginYJiku` pixels left of the frame,
        ' with 5-pixel ticks at its top and bottom.
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftTop.Y)
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftBottom.X - ConterMarginYJiku - 5, _FLUXgraph_LeftBottom.Y, _FLUXgraph_LeftBottom.X - ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

        'Depth--------------
        Dim decSegNo As Integer = Pblc.ConterInfo.YAxisDigit

        Dim txtHeight As Single
        Dim flg As Integer

        Dim sMargin As Single
        Dim endMargin As Single
        Dim temp As Single
        Dim firstMargin As Single
        Dim deltaH As Single
        Dim firstY, startY, lastShowY As Single
        Dim ymax As Single
        Dim firstDepth As Single
        'ADCPの計測範囲
        Dim deltaM As Single
        Dim maxDepth As Single

        s = Trim(myFnc.Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString)
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        decSegNo = Pblc.ConterInfo.YAxisDigit

        ' `temp` is the bottom edge of the "0" label and `firstMargin` is the top edge of the
        ' first cell's label, so "0" is drawn only when the two don't overlap. For example, with
        ' top Y 50, label height 12, cell top 0.5 m and 40 px/m: temp=56 and
        ' firstMargin=50+20-6=64, so "0" is drawn.
        temp = CSng(_FLUXgraph_LeftTop.Y + msize.Height / 2)
        firstMargin = CSng(_FLUXgraph_LeftTop.Y + _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM - msize.Height / 2)
        If (temp <= firstMargin) Then


            x1 = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
            y1 = _FLUXgraph_LeftTop.Y

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            drawPoint = New Point(CInt(x1 - msize.Width - 2.0! + Pblc.ConterInfo.YScaleLabelPositionX), CInt(y1 - (msize.Height / 2) + Pblc.ConterInfo.YScaleLabelPositionY))
            TextRenderer.DrawText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, drawPoint, System.Drawing.Color.Black, TextFormatFlags.NoPadding)
        End If

        ' The tick and label at the upper bound (column 1) of the first cell after `addCEll` are
        ' always drawn.
        a = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM
        x1 = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
        y1 = CSng(a + _FLUXgraph_LeftTop.Y)
        x2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
        y2 = CSng(a + _FLUXgraph_LeftTop.Y)
        conterGraphic.DrawLine(p1, x1, y1, x2, y2)

        s = Trim(myFnc.Fun_Format(CSng(_cellDepth(_mdlCalcDischarge.addCEll + 1, 1)), 8, decSegNo).ToString)
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        drawPoint = New Point(CInt(x1 - msize.Width - 2.0! + Pblc.ConterInfo.YScaleLabelPositionX), CInt(y1 - (msize.Height / 2) + Pblc.ConterInfo.YScaleLabelPositionY))
        TextRenderer.DrawText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, drawPoint, System.Drawing.Color.Black, TextFormatFlags.NoPadding)

        txtHeight = CSng(msize.Height)
        ' `sMargin` holds the bottom edge of the last drawn depth label; later labels must start
        ' below it.
        sMargin = CSng(y1 + txtHeight / 2)
        maxDepth = Pblc.ConterInfo.DisplayMaxDepth
        firstDepth = _cellDepth(_mdlCalcDischarge.addCEll, 2)
        ' Cell thickness is taken from column 2 of the first two cells, so intermediate depths
        ' assume even spacing.
        deltaM = _cellDepth(2, 2) - _cellDepth(1, 2)
        ' `endMargin` is the top edge reserved for the final depth label; intermediate labels that
        ' would reach into it are suppressed.
        If Not Pblc.ConterInfo.CanAutoCalcMaxDepth Then
            'デフォルトオプションの状況
            If maxDepth > _cellDepth(cellNum, 2) Then
                ' When the display depth goes past the deepest cell, `sou` is extended by whole
                ' cell steps. For example, with firstDepth 1.0, deltaM 0.5, maxDepth 4.2 and
                ' addCEll 2: Floor(6.4)=6, so sou=8 and the end depth is 4.0.
                sou = CInt(Math.Floor((maxDepth - firstDepth) / deltaM) + _mdlCalcDischarge.addCEll)
                endMargin = CSng(_FLUXgraph_LeftTop.Y + (firstDepth + deltaM * CInt(sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM - txtHeight / 2)
            Else
                endMargin = CSng(_FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - txtHeight / 2)
            End If
        Else
            '船底利用オプションの状況
            'ins 2006.10.11
            endMargin = CSng(_FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - txtHeight / 2)
        End If

        ' Ticks step by `YAxisScaleInterval` cell indices, and index jj stands for depth
        ' firstDepth+deltaM*(jj-1). With interval 2 the loop visits jj=3,5,… up to sou-addCEll.
        For jj = 1 + Pblc.ConterInfo.YAxisScaleInterval To sou - _mdlCalcDischarge.addCEll Step Pblc.ConterInfo.YAxisScaleInterval
            a = (firstDepth + deltaM * (jj - 1)) * _drawHeightUnitM
            x1 = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
            y1 = CSng(a + _FLUXgraph_LeftTop.Y)
            x2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
            y2 = CSng(a + _FLUXgraph_LeftTop.Y)
            conterGraphic.DrawLine(p1, x1, y1, x2, y2)

            ' `sMargin` moves forward even when the `endMargin` test then blocks the text, so a
            ' suppressed label still blocks its neighbours.
            If (y1 - txtHeight / 2) >= sMargin Then
                sMargin = y1 + txtHeight / 2
                If (endMargin >= sMargin) Then
                    s = Trim(myFnc.Fun_Format(CSng(firstDepth + deltaM * (jj - 1)), 8, decSegNo).ToString)
                    msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
                    drawPoint = New Point(CInt(x1 - msize.Width - 2.0! + Pblc.ConterInfo.YScaleLabelPositionX), CInt(y1 - (msize.Height / 2) + Pblc.ConterInfo.YScaleLabelPositionY))
                    TextRenderer.DrawText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, drawPoint, System.Drawing.Color.Black, TextFormatFlags.NoPadding)
                End If
            End If
        Next jj

        ' The final tick at depth firstDepth+deltaM*(sou-addCEll) is labelled without any overlap
        ' test.
        a = (firstDepth + deltaM * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM
        x1 = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
        y1 = CSng(a + _FLUXgraph_LeftTop.Y)
        x2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
        y2 = CSng(a + _FLUXgraph_LeftTop.Y)
        conterGraphic.DrawLine(p1, x1, y1, x2, y2)
        s = Trim(myFnc.Fun_Format(CSng(firstDepth + deltaM * (sou - _mdlCalcDischarge.addCEll)), 8, decSegNo).ToString)
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        drawPoint = New Point(CInt(x1 - msize.Width - 2.0! + Pblc.ConterInfo.YScaleLabelPositionX), CInt(y1 - (msize.Height / 2) + Pblc.ConterInfo.YScaleLabelPositionY))
        TextRenderer.DrawText(CType(conterGraphic, System.Drawing.IDeviceContext), s, labelFont, drawPoint, System.Drawing.Color.Black, TextFormatFlags.NoPadding)
        ymax = msize.Width
        '-------------------------------------------------------------------------------------------------------------------------------------------
        Dim titleFont As System.Drawing.Font = New Font(Pblc.ConterInfo.YTitleLabelFontName, CSng(Pblc.ConterInfo.YTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
        ' The title is drawn after a −90° rotation, so the point (−y1, x1) lands on screen at (x1,
        ' y1) and the text reads bottom to top. Adding half the text width centres it vertically
        ' between the frame's top and bottom.
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), Pblc.ConterInfo.YAxisTitle, titleFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        x1 = Pblc.ConterInfo.YTitleLabelPositionX + 5
        y1 = CSng((_FLUXgraph_LeftTop.Y + _FLUXgraph_LeftBottom.Y) / 2 + msize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY)
        conterGraphic.RotateTransform(-90)
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(Pblc.ConterInfo.YAxisTitle, titleFont, Brushes.Blue, -y1, x1)
        ' Rotating back by +90° restores the transform, so later drawing on the same Graphics is
        ' not rotated.
        conterGraphic.RotateTransform(+90)
        '------------------------------------------------------------------------------------------------------------------------------------------------------

        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)
        conterGraphic.DrawLine(p1, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 10, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5)
        conterGraphic.DrawLine(p1, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 10, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)
        'Kyori 距離     TEXT
        '---------
        jj = _mdlCalcDischarge.DanmenHeaderData_DATANUM
        Dim XKyori As Single()
        ' When `_maxTracking` exceeds `_totalTracking`, `ΣDistance2` supplies the end label and
        ' `flg`=1 adds one extra loop pass, at j=jj, for it. Otherwise `Xkyori_28` is used and
        ' there is no extra pass.
        If _maxTracking > _totalTracking Then
            deltaH = _maxTracking / jj
            XKyori = _mdlCalcDischarge.ΣDistance2
            flg = 1
        Else
            deltaH = _totalTracking / jj
            XKyori = Xkyori_28
            flg = 0
        End If

        decSegNo = Pblc.ConterInfo.XAxisDigit

        s = String.Empty
        Dim font2 As System.Drawing.Font = New Font(Pblc.ConterInfo.XScaleLabelFontName, CSng(Pblc.ConterInfo.XScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
        Dim test1 As String = myFnc.Fun_Format(1, 8, decSegNo)
        Dim size2 As System.Drawing.Size = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), test1, font2, New Size(1000, 1000), TextFormatFlags.NoPadding)
        Dim largemar As Integer = 0
        Dim point_right_Label As Integer
        Dim s2 As String = String.Empty
        ' `s2` is the last value of the chosen distance array; the extra pass draws it as the
        ' final label.
        s2 = Trim(myFnc.Fun_Format(CSng((XKyori.Last)), 8, decSegNo).ToString)
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s2, font2, New Size(1000, 1000), TextFormatFlags.NoPadding)
        point_right_Label = CInt(_FLUXgraph_RightTop.X - msize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX)


        ' Passes j<jj take their position from `Xkyori_28`, and pass j=jj takes the full span of
        ' `XKyori`. With jj=3 and flg=0, j runs 0..2: ticks are drawn at j=0 and j=1, and the
        ' label at j=2 shows `DanmenHeaderData_UGANKYORI`.
        For j = 0 To jj - 1 + flg
            If j = jj Then
                '最終
                a = (XKyori.Last - XKyori.First) * _drawWidthUnitM
            Else
                a = (Xkyori_28(j) - Xkyori_28(0)) * _drawWidthUnitM
            End If
            '--------------------------- 

            x1 = CSng(_FLUXgraph_LeftTop.X + a)
            y1 = _FLUXgraph_LeftTop.Y - 5
            x2 = CSng(_FLUXgraph_LeftTop.X + a)
            y2 = _FLUXgraph_LeftTop.Y - 10
            '---------------------------
            If (j <> jj - 1) Then
                conterGraphic.DrawLine(p1, x1, y1, x2, y2)
                '座標 sets
            End If
            '----------------
            If j = jj - 1 Then
                s = Trim(myFnc.Fun_Format(CSng(_mdlCalcDischarge.DanmenHeaderData_UGANKYORI), 8, decSegNo).ToString)
            Else
                If j = jj Then
                    s = s2
                Else
                    s = Trim(myFnc.Fun_Format(CSng(Xkyori_28(j)), 8, decSegNo).ToString)
                End If
            End If
            '---------------------
            msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), s, font2, New Size(1000, 1000), TextFormatFlags.NoPadding)
            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' The label is centred horizontally on the tick and placed its own height plus 5 px
            ' above the tick's lower end, then shifted by the user's X-label offsets.
            drawPoint = New Point(CInt(x1 - msize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX), CInt(y1 - msize.Height - 5.0! + Pblc.ConterInfo.XScaleLabelPositionY))
            ' `largemar` is the right edge of the last drawn label, and any label starting left of
            ' it is skipped. For example, a label at X=100 with width 30 sets largemar to 130, so
            ' a label at X=120 is dropped.
            If drawPoint.X >= largemar Then
                TextRenderer.DrawText(CType(conterGraphic, System.Drawing.IDeviceContext), s, font2, drawPoint, System.Drawing.Color.Black, TextFormatFlags.NoPadding)
                largemar = drawPoint.X + msize.Width  'left
            End If
        Next j
        'data UNIT
        Dim str, textNum As String
        ' The unit text comes from the distance-pitch combo box on the main form, in parentheses,
        ' and is drawn 15 px right of the frame's top-right corner.
        str = String.Format("({0})", _MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text)
        'u4.0~ 起点からの距離
        Dim font3 As System.Drawing.Font = New Font(Pblc.ConterInfo.XTitleLabelFontName, CSng(Pblc.ConterInfo.XTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
        msize = TextRenderer.MeasureText(CType(conterGraphic, System.Drawing.IDeviceContext), str, font3, New Size(1000, 1000), TextFormatFlags.NoPadding)
        x1 = CSng(_FLUXgraph_RightTop.X + 15 - msize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX)
        y1 = _FLUXgraph_LeftTop.Y
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(str, font3, Brushes.Blue, x1, y1)
        ' The fonts and the black pen are released here; the layer marker below creates its own
        ' pen inside a Using block.
        font3.Dispose()
        font2.Dispose()
        titleFont.Dispose()
        labelFont.Dispose()
        p1.Dispose()
        ' The layer marker appears only for tracking observations that are not an all-layer average,
        ' and only when text mode is off.
        If (_MainForm.CheckBox_TextModeSelect.Checked = False) _
                AndAlso Pblc.ObservationDataType = ObservationType.Tracking _
                AndAlso Pblc.MainFormInfo.ZensoHeikin = False Then
            '全層ではないときの処理
            Dim y As Single
            ' The layer row is `SelectBin`+1, and its depth is the midpoint of the cell's upper
            ' and lower bounds. For example, bounds 2.0 and 2.5 give 2.25.
            Dim layerDrawNo As Integer = Pblc.MainFormInfo.SelectBin + 1
            Dim centerDepth As Single = (_cellDepth(layerDrawNo, 1) + _cellDepth(layerDrawNo, 2)) / 2

            ' A nonzero display depth caps the marker depth, so bounds 2.0/2.5 with
            ' DisplayMaxDepth 2.0 put the line at 2.0 m.
            If Pblc.ConterInfo.DisplayMaxDepth <> 0 AndAlso Pblc.ConterInfo.DisplayMaxDepth < centerDepth Then
                centerDepth = Pblc.ConterInfo.DisplayMaxDepth
            End If

            y = CSng(_FLUXgraph_LeftTop.Y + centerDepth * _drawHeightUnitM)
            ' The pixel position is also clamped to the frame bottom, so the marker never falls
            ' below the graph.
            If _FLUXgraph_LeftBottom.Y < y Then
                y = _FLUXgraph_LeftBottom.Y
            End If
            Using markPen As Pen = New Pen(System.Drawing.Color.FromArgb(255, 128, 0, 255), 1.0!)
                conterGraphic.DrawLine(markPen, _FLUXgraph_LeftTop.X, CType(y, Single), _FLUXgraph_RightTop.X, CType(y, Single))
            End Using
        End If

    End Sub
#End Region


End Class
