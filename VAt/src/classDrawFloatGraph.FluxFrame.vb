' Draws the frame, axes, tick labels and axis titles of the flux graph onto a supplied Graphics.
' It positions everything from the shared corner points _FLUXgraph_LeftTop, RightTop, LeftBottom
' and RightBottom, the depth table _cellDepth, and the pixel scales _drawHeightUnitM and
' _drawWidthUnitM. Fonts, offsets, digits and tick spacing come from Pblc.ConterInfo and from
' main-form controls. It also reads the shared field sou as the last depth row, and overwrites sou
' when a fixed maximum depth lies past the data, so sou and the corner points must be set before
' the call. The depth (Y) axis runs down the left margin, and the distance (X) axis sits just
' above the frame. For tracking data outside text mode, a final horizontal marker shows the
' selected cell's depth.
Imports System.Drawing.Drawing2D
Imports ZedGraph


Partial Public Class classDrawFloatGraph

#Region "座標値定義"

#End Region


    ''' <summary>
    ''' All coordinates are pixels on conterGraphic, measured from _FLUXgraph_LeftTop: a depth
    ''' becomes a Y offset by multiplying it by _drawHeightUnitM, and a distance becomes an X offset
    ''' by multiplying it by _drawWidthUnitM.
    ''' </summary>
    Private Shared Sub 枠描画_FluxGraph(ByRef conterGraphic As Graphics)
        Dim conterDataCount As Integer = Pblc.TotalEnsNum

        Dim numberCell As Integer
        ' In text mode the row count comes from the discharge layers instead of finalData; it is
        ' used only to test whether a fixed maximum depth lies below the deepest row.
        If _mdlClicAction.TextMode = False Then
            numberCell = Pblc.finalData.NumberCell
        Else
            numberCell = _mdlCalcDischarge.GetLayerCount()
        End If
        Dim formatDigit As Integer
        Dim conterFont As Font
        Dim conterPen As Pen
        Dim xLabelPosition As Single
        Dim yLabelPosition As Single

        Dim yLabelPosition2 As Single
        Dim xLabelPosition2 As Single
        Dim conteryLabelPosition As Single
        Dim conterxLabelPosition As Single
        Dim ystr As String
        Dim xstr As String


        Dim vartex As Double


        '1枠の描き方、原点
        Dim xStart As Single = _FLUXgraph_LeftTop.X
        Dim yStart As Single = _FLUXgraph_LeftTop.Y
        Dim xEnd As Single
        Dim yEnd As Single


        Dim vartexCount As Long
        Dim tickPitch As Single

        Dim doudan As Boolean = False
        Dim ext_string As String
        Dim convertedYPos As Double
        Dim XLabelSize As Size

        If My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked = True OrElse My.Forms._MainForm.RadioButton_ConterX_Jikan_Monthly.Checked = True OrElse My.Forms._MainForm.RadioButton_ConterX_Jikan_Daily.Checked = True Then
            doudan = False
        Else
            doudan = True
        End If

        conterPen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

        '枠の描画
        '各辺
        'Xstart, Ystart    Xend, YStart '上辺
        'Xstart, Yend      Xend,   YEnd '下辺
        'Xstart, Ystart    Xstart, Yend  '左の辺
        'XEnd,   Ystart    Xend,   YEnd  '右の辺
        '　ylabelPositionの値は深さのMAX値を設定した場合の値。
        '　深さのMAX値を設定しない場合に自動的に深さを設定する場合はylabelPositionの値を変更する必要がある
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y)
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftBottom.X, _FLUXgraph_LeftBottom.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftBottom.Y)
        conterGraphic.DrawLine(conterPen, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)

        conterFont = New Font(Pblc.ConterInfo.YScaleLabelFontName, CSng(Pblc.ConterInfo.YScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        'Y軸メモリの描画X座標 010718
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

        'Y軸目盛り(上端)の描画 010718
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - ConterMarginYJiku, _FLUXgraph_LeftTop.Y)

        'Y軸目盛り(下端)の描画 010718
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftBottom.X - ConterMarginYJiku - 5, _FLUXgraph_LeftBottom.Y, _FLUXgraph_LeftBottom.X - ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

        XLabelSize = New Size()
        ' The zero label is formatted first so that its measured height can decide whether it fits
        ' above the first boundary label.
        ystr = Trim(myFnc.Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString())
        XLabelSize = TextRenderer.MeasureText(conterGraphic, ystr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)


        '    ※Ｙ軸目盛りの数字を追加描画する　050729
        '     　sou :Y軸の値数
        '        formatDigit:Y軸値のフォーマット桁数
        formatDigit = Pblc.ConterInfo.YAxisDigit
        ' The top label is drawn only if its lower half clears the upper half of the label at the
        ' first boundary. With height 12, a boundary depth of 0.5 and 30 px per unit, 6 <= 15 - 6
        ' holds and it is drawn; at depth 0.3, 6 <= 9 - 6 fails and it is skipped.
        If CSng(_FLUXgraph_LeftTop.Y + XLabelSize.Height / 2) <= CSng(_FLUXgraph_LeftTop.Y + _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM - XLabelSize.Height / 2) Then
            'ラベル表示字(一番上)
            xLabelPosition = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
            yLabelPosition = _FLUXgraph_LeftTop.Y
            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' Labels are right-aligned 2 px left of the tick's outer end and centred vertically on
            ' the tick, then moved by the user offsets YScaleLabelPositionX and
            ' YScaleLabelPositionY.
            Dim p1 As New Point(xLabelPosition - XLabelSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, CInt(yLabelPosition - XLabelSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
            TextRenderer.DrawText(conterGraphic, ystr, conterFont, p1, Color.Black, TextFormatFlags.NoPadding)
        End If

        'y軸目盛り(一番下)の描画 010718
        convertedYPos = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM
        'Y軸の定数目盛り値
        xLabelPosition = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
        ' The tick at column 1 of row addCEll + 1 is always drawn and labelled.
        yLabelPosition = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)

        xLabelPosition2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
        yLabelPosition2 = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)

        conterGraphic.DrawLine(conterPen, xLabelPosition, yLabelPosition, xLabelPosition2, yLabelPosition2)

        'ラベル表示文字(一番下の値)
        ystr = Trim(myFnc.Fun_Format(CSng(_cellDepth(_mdlCalcDischarge.addCEll + 1, 1)), 8, formatDigit).ToString())
        XLabelSize = TextRenderer.MeasureText(conterGraphic, ystr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        'スケール文字の描画 010801
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim p As New Point(xLabelPosition - XLabelSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, CInt(yLabelPosition - XLabelSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
        ' After this label, conteryLabelPosition keeps the label height and conterxLabelPosition
        ' keeps the lower edge of the last drawn label; the loop below uses both to avoid
        ' overlaps.
        TextRenderer.DrawText(conterGraphic, ystr, conterFont, p, Color.Black, TextFormatFlags.NoPadding)
        'x軸ラベル
        conteryLabelPosition = CType(XLabelSize.Height, Single)

        '下側のラベル表示
        conterxLabelPosition = yLabelPosition + conteryLabelPosition / 2 '下側ラベル表示位置(X位置)010802

        'Y最大深度
        Dim maxDepth As Single = Pblc.ConterInfo.DisplayMaxDepth
        ' Intermediate ticks assume evenly spaced rows: the step is taken from column 2 of rows 1
        ' and 2, and loop index n maps to depth initYPos + ddepthStep * (n - 1).
        Dim initYPos As Single = _cellDepth(_mdlCalcDischarge.addCEll, 2)
        Dim ddepthStep As Single = _cellDepth(2, 2) - _cellDepth(1, 2)
        Dim convertedMaxIdx As Single

        ' convertedMaxIdx is the Y position, half a label above the last tick, below which no
        ' intermediate label may extend.
        If Pblc.ConterInfo.CanAutoCalcMaxDepth = False Then
            If maxDepth > _cellDepth(numberCell, 2) Then
                ' Example: initYPos 0.5, step 0.25, maximum 3.0 and addCEll 2 give Floor(10) + 2 =
                ' 12, so the last tick is at 0.5 + 0.25 * 10 = 3.0.
                sou = Math.Floor((maxDepth - initYPos) / ddepthStep) + _mdlCalcDischarge.addCEll
                convertedMaxIdx = _FLUXgraph_LeftTop.Y + (initYPos + ddepthStep * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM - conteryLabelPosition / 2
            Else
                ' When the fixed maximum does not pass the deepest row, sou keeps the value
                ' already set elsewhere and the cap uses column 2 of that row.
                convertedMaxIdx = _FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - conteryLabelPosition / 2
            End If
        Else
            convertedMaxIdx = _FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - conteryLabelPosition / 2
        End If


        'Y軸の定数目盛り
        '   sou：Y軸目盛数
        ' formatDigit:小数点の桁数.(Y軸の固定値"スケールの表示形式")
        For vartexCount = Pblc.ConterInfo.YAxisScaleInterval + 1 To sou - _mdlCalcDischarge.addCEll Step Pblc.ConterInfo.YAxisScaleInterval

            ' Example: interval 2 and sou - addCEll = 10 visit indices 3, 5, 7 and 9, that is
            ' initYPos plus 2, 4, 6 and 8 steps; every visited index gets a tick, and only some
            ' get labels.
            convertedYPos = (initYPos + ddepthStep * (vartexCount - 1)) * _drawHeightUnitM

            'Y軸の定数目盛り値追加　
            xLabelPosition = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
            yLabelPosition = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)

            xLabelPosition2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
            yLabelPosition2 = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)
            conterGraphic.DrawLine(conterPen, xLabelPosition, yLabelPosition, xLabelPosition2, yLabelPosition2)

            ' A label is allowed only if its top edge is at or below the lower edge of the
            ' previous one. conterxLabelPosition advances even when the cap below then suppresses
            ' the label.
            If yLabelPosition - conteryLabelPosition / 2 >= conterxLabelPosition Then
                conterxLabelPosition = CSng(yLabelPosition + conteryLabelPosition / 2)
                ' convertedMaxIdx caps the lower edge of labels drawn in the loop. In the
                ' set-maximum branch it lies half a label above the final tick.
                If convertedMaxIdx >= conterxLabelPosition Then
                    ystr = Trim(myFnc.Fun_Format(CSng(initYPos + ddepthStep * (vartexCount - 1)), 8, formatDigit).ToString())
                    XLabelSize = TextRenderer.MeasureText(conterGraphic, ystr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

                    'スケール文字の描画 010801
                    p = New Point(xLabelPosition - XLabelSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, CInt(yLabelPosition - XLabelSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
                    TextRenderer.DrawText(conterGraphic, ystr, conterFont, p, Color.Black, TextFormatFlags.NoPadding)
                End If
            End If

        Next

        '最大深度の表示字配置のための計算、ラベル下部が最大深度記号と被らない
        convertedYPos = (initYPos + ddepthStep * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM

        'Y軸の定数目盛り値追加　
        xLabelPosition = _FLUXgraph_LeftTop.X - ConterMarginYJiku - 5
        ' The last tick, at initYPos + ddepthStep * (sou - addCEll), is drawn and labelled with no
        ' overlap test, so earlier labels give way to it.
        yLabelPosition = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)

        xLabelPosition2 = _FLUXgraph_LeftTop.X - ConterMarginYJiku
        yLabelPosition2 = CSng(convertedYPos + _FLUXgraph_LeftTop.Y)
        conterGraphic.DrawLine(conterPen, xLabelPosition, yLabelPosition, xLabelPosition2, yLabelPosition2)

        ystr = Trim(myFnc.Fun_Format(CSng(initYPos + ddepthStep * (sou - _mdlCalcDischarge.addCEll)), 8, formatDigit).ToString())
        XLabelSize = TextRenderer.MeasureText(conterGraphic, ystr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        'スケール文字の描画 010801
        p = New Point(xLabelPosition - XLabelSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX, CInt(yLabelPosition - XLabelSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY))
        TextRenderer.DrawText(conterGraphic, ystr, conterFont, p, Color.Black, TextFormatFlags.NoPadding)
        Dim conterFont2 As Font
        '縦軸タイトルの描画
        conterFont2 = New Font(Pblc.ConterInfo.YTitleLabelFontName, CSng(Pblc.ConterInfo.YTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        XLabelSize = TextRenderer.MeasureText(conterGraphic, Pblc.ConterInfo.YAxisTitle, conterFont2, New Size(1000, 1000), TextFormatFlags.NoPadding)

        '座標変換
        xLabelPosition = Pblc.ConterInfo.YTitleLabelPositionX + 5
        ' Adding half the title width centres the rotated text on the frame's vertical middle.
        yLabelPosition = CSng((_FLUXgraph_LeftTop.Y + _FLUXgraph_LeftBottom.Y) / 2 + XLabelSize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY)
        ' Under a -90 degree rotation, drawing at (-y, x) lands at screen point (x, y), and the
        ' text runs upward.
        conterGraphic.RotateTransform(-90)
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(Pblc.ConterInfo.YAxisTitle, conterFont2, Brushes.Blue, -yLabelPosition, xLabelPosition)
        ' The opposite rotation must follow the DrawString call; otherwise every later line on
        ' this Graphics, including the caller's, would be drawn rotated.
        conterGraphic.RotateTransform(90)

        '軸の描画
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)
        conterGraphic.DrawLine(conterPen, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 10, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5)
        conterGraphic.DrawLine(conterPen, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 10, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)

        '縦軸の計算
        Dim ji As Single = 0
        ' Select Case True takes the first checked option: either a fixed number of equal
        ' intervals or a fixed pitch.
        Select Case True
            Case My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked
                ' The interval count is parsed from the combo box text, so non-numeric text makes
                ' CInt throw.
                vartexCount = CInt(My.Forms._MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text)
                ' Any unit index above 0 divides the label values by 1000 through ji.
                If 0 < My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    ji = 1000
                Else
                    ji = 1
                End If
            Case My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked
                ' An unreadable or zero pitch falls back to 1 in the selected unit.
                If Single.TryParse(My.Forms._MainForm.TextBox_ConterX_Kyori_Picth.Text, tickPitch) = False OrElse tickPitch = 0 Then
                    tickPitch = 1.0F
                End If
                If 0 < My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    ji = 1000
                    tickPitch *= 1000
                Else
                    ji = 1
                End If
                ' Example: a pitch of 0.5 km becomes tickPitch 500. With _totalTracking 1234 this gives
                ' Floor(2.468) + 1 = 3, so the positions are 0, 500 and 1000, and the last one is
                ' forced to 1234. A zero pitch has fallen back to 1 above, so the quotient stays
                ' finite.
                vartexCount = CLng(Math.Floor(_totalTracking / tickPitch) + 1)
        End Select
        ' kj is the spacing in equal-interval mode: a _totalTracking of 1200 with 4 intervals
        ' gives 300, so ticks fall at 0, 300, 600, 900 and 1200.
        Dim kj As Double = _totalTracking / vartexCount


        '項目数に応じて縦軸の間隔を変更し指定された数字を描画 010803
        formatDigit = Pblc.ConterInfo.XAxisDigit
        '縦軸を書き込む

        xstr = String.Empty


        'フォント描画

        conterFont.Dispose()
        ' The Y scale font is disposed above and replaced by the X scale font for the distance
        ' labels.
        conterFont = New Font(Pblc.ConterInfo.XScaleLabelFontName, CSng(Pblc.ConterInfo.XScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

        TextRenderer.MeasureText(conterGraphic, myFnc.Fun_Format(1, 8, formatDigit), conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)
        Dim lastXPreviousPos As Integer = 0
        ystr = String.Empty
        ' This formats the value of the final position so that its width can be measured before
        ' the loop.
        ystr = Trim(myFnc.Fun_Format((_minTracking + CSng(kj * vartexCount)) / ji, 8, formatDigit).ToString())

        XLabelSize = TextRenderer.MeasureText(conterGraphic, ystr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        ' lastVertexX is the left edge of the final label when it is centred on the right corner;
        ' earlier labels must end before it so the final value always has room.
        Dim lastVertexX As Integer = CInt(_FLUXgraph_RightTop.X - XLabelSize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX)
        ' The loop is inclusive, so it visits vartexCount + 1 positions, from 0 to the full
        ' distance.
        For i As Integer = 0 To vartexCount
            If My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked = True Then
                vartex = (i * kj) * _drawWidthUnitM
            ElseIf My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked = True Then
                vartex = (i * tickPitch) * _drawWidthUnitM
                ' The last pitch position is forced to the full distance, so the axis ends at
                ' _totalTracking even when the distance is not a multiple of the pitch.
                If i = vartexCount Then
                    vartex = _totalTracking * _drawWidthUnitM
                End If
            End If


            xStart = CSng(_FLUXgraph_LeftTop.X + vartex)
            yStart = _FLUXgraph_LeftTop.Y - 5
            xEnd = CSng(_FLUXgraph_LeftTop.X + vartex)
            yEnd = _FLUXgraph_LeftTop.Y - 10

            '目盛り線の描画
            If i <> vartexCount Then
                ' The final position gets a label but no tick from this loop.
                conterGraphic.DrawLine(conterPen, xStart, yStart, xEnd, yEnd)
            End If


            '表示文字の描画　010801
            If My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked = True Then
                xstr = Trim(myFnc.Fun_Format((_minTracking + CSng(kj * i)) / ji, 8, formatDigit).ToString())
            ElseIf My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked = True Then
                xstr = Trim(myFnc.Fun_Format((_minTracking + CSng(tickPitch * i)) / ji, 8, formatDigit).ToString())
                If i = vartexCount Then
                    xstr = Trim(myFnc.Fun_Format((_minTracking + _totalTracking) / ji, 8, formatDigit).ToString())
                End If
            End If

            XLabelSize = TextRenderer.MeasureText(conterGraphic, xstr, conterFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' Each label is centred on its tick and placed 5 px above the tick's top end, then
            ' moved by the X offsets.
            Dim nowPosition = New Point(xStart - XLabelSize.Width / 2 + Pblc.ConterInfo.XScaleLabelPositionX, CInt(yStart - XLabelSize.Height - 5 + Pblc.ConterInfo.XScaleLabelPositionY))
            ' A label starting left of the previous drawn label's right edge is skipped.
            If nowPosition.X < lastXPreviousPos Then
                Continue For
            End If

            ' Except for the final one, a label is skipped when its right edge passes lastVertexX.
            If Not (i = vartexCount OrElse lastVertexX >= nowPosition.X + XLabelSize.Width) Then
                Continue For
            End If

            TextRenderer.DrawText(conterGraphic, xstr, conterFont, nowPosition, Color.Black, TextFormatFlags.NoPadding)
            ' Only drawn labels advance this edge, so a skipped label does not block the next one.
            lastXPreviousPos = nowPosition.X + XLabelSize.Width
        Next

        '   x軸のタイトル　
        ext_string = $"({My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text})"
        conterFont2.Dispose()
        conterFont2 = New Font(Pblc.ConterInfo.XTitleLabelFontName, CSng(Pblc.ConterInfo.XTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
        XLabelSize = TextRenderer.MeasureText(conterGraphic, ext_string, conterFont2, New Size(1000, 1000), TextFormatFlags.NoPadding)
        ' The X title is the selected unit in parentheses, centred 15 px right of the right
        ' corner, with its top at the frame's top edge.
        xLabelPosition = CSng((_FLUXgraph_RightTop.X + 15) - XLabelSize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX)
        yLabelPosition = _FLUXgraph_LeftTop.Y
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(ext_string, conterFont2, Brushes.Blue, xLabelPosition, yLabelPosition)

        conterFont2.Dispose()
        conterFont.Dispose()
        ' The frame pen is released here; the marker below uses its own pen.
        conterPen.Dispose()

        ' The marker is drawn only for tracking data that is not in text mode or ZensoHeikin mode.
        If My.Forms._MainForm.CheckBox_TextModeSelect.Checked Then Return
        If Pblc.ObservationDataType <> Pblc.ObservationType.Tracking Then Return
        If Pblc.MainFormInfo.ZensoHeikin Then Return
        '断面図選択の場合、紫点線を描画
        Dim selectedCell As Integer = Pblc.MainFormInfo.SelectBin + 1
        ' The marker sits midway between the two depth columns of the selected row, which is
        ' SelectBin + 1. Example: 1.0 and 1.5 give 1.25, which a nonzero DisplayMaxDepth of 1.0
        ' lowers to 1.0.
        Dim depthValue As Single = (_cellDepth(selectedCell, 1) + _cellDepth(selectedCell, 2)) / 2
        If 0 <> Pblc.ConterInfo.DisplayMaxDepth AndAlso Pblc.ConterInfo.DisplayMaxDepth < depthValue Then
            depthValue = Pblc.ConterInfo.DisplayMaxDepth
        End If
        Dim lineY As Single = CSng(_FLUXgraph_LeftTop.Y + depthValue * _drawHeightUnitM)
        ' This stops the marker from going below the frame's bottom edge.
        If _FLUXgraph_LeftBottom.Y < lineY Then
            lineY = CSng(_FLUXgraph_LeftBottom.Y)
        End If
        Using casPen As Pen = New Pen(Color.FromArgb(255, 128, 0, 255), 1)
            ' The marker is a solid 1 px purple line across the full frame width.
            conterGraphic.DrawLine(casPen, CSng(_FLUXgraph_LeftTop.X), lineY, CSng(_FLUXgraph_RightTop.X), lineY)
        End Using
    End Sub


End Class
