' Draws the frame of a depth-versus-distance plot onto the supplied Graphics. The frame has the
' plot rectangle and a depth axis offset left by ConterMarginYJiku, with thinned tick labels and a
' rotated title. Above the plot sit a distance ruler with its own labels and unit caption, and an
' optional horizontal flag line. Geometry comes from shared fields such as the _FLUXgraph corner
' points, _cellDepth, _drawHeightUnitM, _drawWidthUnitM, _totalTracking and _minTracking, which
' must be set before the call; fonts, digits and offsets come from Pblc.ConterInfo, and the tick
' mode comes from _MainForm controls. Pblc.finalData.LookingFirst picks one of two depth-axis
' layouts, and in the top-down layout the shared field sou can be rewritten here. Each label
' string is measured first and skipped if it would overlap a label already drawn or the final
' label kept for the end of its axis.
Option Strict Off
Option Explicit On

Partial Public Class classDrawFloatGraph


#Region "縦断図　枠描画"

	''' <summary>
	''' 縦断図の枠描画
	''' </summary>
	Private Shared Sub 枠描画_VGraph2(ByRef conterGraphic As Graphics)

		Dim numEns As Integer = Pblc.TotalEnsNum
		Dim numCell As Integer = Pblc.finalData.NumberCell

		Dim formatDigit As Integer
		Dim YlblformatString As String
		Dim p As Long
		Dim tickEndX, tickPitch As Single
		Dim delutaX, unitMX As Double
		Dim y!
		Dim yEXT, xinp As Single
		Dim xp As Single

		Dim pen_Grid As Pen

		Dim XlblEXTstr As String
		Dim XtickDistance As Double
		Dim XtickVal As Double
		Dim tipX As Integer
		Dim xtickStr As String
		Dim tcnt As Integer
		Dim tickSize As Size
		Dim lastPosX As Integer
		Dim tickString As String
		Dim XLBLfont As Font

		Dim Ypos1, Ypos2 As Single
		Dim YscaleLabelFont As Font

		Dim XscaleLabelName As String
		Dim XscaleLabelFont As Font


		Select Case True
			Case My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked, My.Forms._MainForm.RadioButton_ConterX_Jikan_Monthly.Checked, My.Forms._MainForm.RadioButton_ConterX_Jikan_Daily.Checked

		End Select

		' The ARGB copy of Black yields an opaque black one-pixel pen, shared by every frame, tick
		' and ruler line and disposed near the end.
		pen_Grid = New Pen(Drawing.Color.FromArgb(Color.Black.A, Color.Black.R, Color.Black.G, Color.Black.B), 1)

		' The four lines trace the plot rectangle from the shared corner points, so those points
		' must already describe the plot area.
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftBottom.X, _FLUXgraph_LeftBottom.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftBottom.Y)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y, _FLUXgraph_RightBottom.X, _FLUXgraph_RightBottom.Y)

		YscaleLabelFont = New Font(Pblc.ConterInfo.YScaleLabelFontName, CSng(Pblc.ConterInfo.YScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

		' The depth axis runs parallel to the left edge but ConterMarginYJiku pixels further left;
		' the two 5-pixel stubs below mark its top and bottom ends.
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5, _FLUXgraph_LeftTop.Y, _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku, _FLUXgraph_LeftTop.Y)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftBottom.X - mdlData.ConterMarginYJiku - 5, _FLUXgraph_LeftBottom.Y, _FLUXgraph_LeftBottom.X - mdlData.ConterMarginYJiku, _FLUXgraph_LeftBottom.Y)

		tickSize = New Size

		' The label for zero is formatted first. Its measured height sets the label size used by
		' the overlap tests that follow, and in the bottom-up layout this same string is drawn at
		' the bottom corner.
		YlblformatString = Trim(Fun_Format(0, 8, Pblc.ConterInfo.YAxisDigit).ToString)
		tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

		Dim YDecimalRange As Integer = Pblc.ConterInfo.YAxisDigit

		Dim Yorigin As Single
		Dim Ymin As Single
		Dim Yinterval, YstartBin, YEndBin, YMaxTickVal As Single
		Dim YMaxStringY As Single
		Dim YtickZahyou As Double
		Dim PositionMaxy, PositionMiny, PositionNowy As Single

		' LookingFirst = 1 selects the top-down layout, where depth grows downward from LeftTop.Y;
		' any other value measures depth upward from LeftBottom.Y.
		If Pblc.finalData.LookingFirst = 1 Then
			Yorigin = _FLUXgraph_LeftTop.Y + tickSize.Height / 2
			Ymin = _FLUXgraph_LeftTop.Y + _cellDepth(_mdlCalcDischarge.addCEll + 1, 1) * _drawHeightUnitM - (tickSize.Height) / 2

			' Yorigin is the bottom edge of a zero label centred on the top line, and Ymin is the
			' top edge of the label for the first shown cell. Zero is drawn only when the two do
			' not overlap: with height 12, top 50 and a first depth 20 pixels down, Yorigin is 56
			' and Ymin is 64, so zero is drawn.
			If Yorigin <= Ymin Then
				Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
				Ypos2 = _FLUXgraph_LeftTop.Y
				conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

				TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
								  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
						Color.Black, TextFormatFlags.NoPadding)
			End If

			'Ytick移動WE
			YMaxTickVal = _cellDepth(_mdlCalcDischarge.addCEll + 1, 1)

			' The first tick sits at the first-column depth of row addCEll + 1, and its label is
			' always drawn.
			YtickZahyou = YMaxTickVal * _drawHeightUnitM
			Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
			Ypos2 = YtickZahyou + _FLUXgraph_LeftTop.Y
			xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
			yEXT = YtickZahyou + _FLUXgraph_LeftTop.Y
			conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)

			YlblformatString = Trim(Fun_Format(_cellDepth(1 + _mdlCalcDischarge.addCEll, 1), 8, YDecimalRange).ToString)
			tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Size(1000, 1000), TextFormatFlags.NoPadding)

			conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
			TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
					New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
							  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
					Color.Black, TextFormatFlags.NoPadding)

			'Ytick移動でいく
			Yinterval = tickSize.Height
			' PositionMaxy is the bottom edge of the lowest label drawn so far, and PositionMiny
			' is the top edge kept for the final label; labels in the loop must fit between them.
			PositionMaxy = Ypos2 + Yinterval / 2
			PositionMiny = _FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - Yinterval / 2
			YMaxStringY = Pblc.ConterInfo.DisplayMaxDepth
			' Tick depths are computed arithmetically rather than read per row. YstartBin is the
			' second-column depth of row addCEll and YEndBin is the spacing of the first two rows,
			' so the axis treats cells as evenly spaced.
			YstartBin = _cellDepth(_mdlCalcDischarge.addCEll, 2)
			YEndBin = _cellDepth(2, 2) - _cellDepth(1, 2)

			' When a fixed maximum depth lies deeper than the last cell, sou is recomputed as the
			' number of whole steps that fit, so ticks continue past the data. For example, start
			' 1.0, step 0.5, maximum 6.2 and addCEll 1 give Floor(10.4) + 1 = 11 and a last tick
			' at 6.0. This writes the shared sou, which later calls then see.
			If Pblc.ConterInfo.CanAutoCalcMaxDepth = False Then
				If YMaxStringY > _cellDepth(numCell, 2) Then
					sou = Math.Floor((YMaxStringY - YstartBin) / YEndBin) + _mdlCalcDischarge.addCEll
					PositionMiny = _FLUXgraph_LeftTop.Y + (YstartBin + YEndBin * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM - Yinterval / 2
				Else
					PositionMiny = _FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - Yinterval / 2
				End If
			Else
				PositionMiny = _FLUXgraph_LeftTop.Y + _cellDepth(sou, 2) * _drawHeightUnitM - Yinterval / 2
			End If

			' The loop steps by YAxisScaleInterval and stops before the closing tick, which is
			' drawn after it; tick p lies at YstartBin + YEndBin * (p - 1).
			For p = 1 + Pblc.ConterInfo.YAxisScaleInterval To sou - _mdlCalcDischarge.addCEll Step Pblc.ConterInfo.YAxisScaleInterval
				YtickZahyou = (YstartBin + YEndBin * (p - 1)) * _drawHeightUnitM

				Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
				Ypos2 = YtickZahyou + _FLUXgraph_LeftTop.Y
				xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
				yEXT = YtickZahyou + _FLUXgraph_LeftTop.Y
				conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)

				'文字位置は戻して計算
				'文字位置判定
				If (Ypos2 - Yinterval / 2) < PositionMaxy Then Continue For
				PositionMaxy = Ypos2 + Yinterval / 2

				' PositionMaxy is advanced before this test, so once one label would reach the
				' final label's slot, every later label is skipped too.
				If PositionMiny < PositionMaxy Then Continue For

				YlblformatString = Trim(Fun_Format(YstartBin + YEndBin * (p - 1), 8, YDecimalRange).ToString)
				tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
							New Size(1000, 1000), TextFormatFlags.NoPadding)

				TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
								  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
						Color.Black, TextFormatFlags.NoPadding)

			Next p

			' The closing tick uses the same formula with sou - addCEll, so it follows any sou
			' recomputed above, and its label is drawn without an overlap test.
			YtickZahyou = (YstartBin + YEndBin * (sou - _mdlCalcDischarge.addCEll)) * _drawHeightUnitM
			Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
			Ypos2 = YtickZahyou + _FLUXgraph_LeftTop.Y
			xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
			yEXT = YtickZahyou + _FLUXgraph_LeftTop.Y
			conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)


			YlblformatString = Trim(Fun_Format(YstartBin + YEndBin * (sou - _mdlCalcDischarge.addCEll), 8, YDecimalRange).ToString)
			tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Size(1000, 1000), TextFormatFlags.NoPadding)

			TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
					New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
							  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
					Color.Black, TextFormatFlags.NoPadding)

		Else

			' This mirrors the top-down check: Yorigin is the bottom edge of the first cell's
			' label and Ymin is the top edge of the zero label at the bottom line, and zero is
			' drawn only when they are strictly apart.
			Yorigin = _FLUXgraph_LeftBottom.Y - _cellDepth(1, 1) * _drawHeightUnitM + tickSize.Height / 2
			Ymin = _FLUXgraph_LeftBottom.Y - tickSize.Height / 2

			If Yorigin < Ymin Then
				Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
				Ypos2 = _FLUXgraph_LeftBottom.Y
				conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
				' YlblformatString still holds the zero string formatted earlier, because nothing
				' in this branch has replaced it yet.
				TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
								  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
						Color.Black, TextFormatFlags.NoPadding)

			End If

			'Ytick移動WE
			YtickZahyou = _cellDepth(1, 1) * _drawHeightUnitM
			Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
			' Positions here are subtracted from LeftBottom.Y, so larger depths rise toward the
			' top of the plot.
			Ypos2 = _FLUXgraph_LeftBottom.Y - YtickZahyou
			xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
			yEXT = _FLUXgraph_LeftBottom.Y - YtickZahyou
			conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)

			YlblformatString = Trim(Fun_Format(_cellDepth(1, 1), 8, YDecimalRange).ToString)
			tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Size(1000, 1000), TextFormatFlags.NoPadding)

			conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

			TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
					New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
							  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
					Color.Black, TextFormatFlags.NoPadding)

			'Ytick移動でいく
			Yinterval = tickSize.Height
			' Labels now advance upward. PositionMaxy is the top edge of the highest label drawn,
			' a new label is skipped if its bottom edge lies below that, and PositionMiny is the
			' bottom edge kept for the final label at row sou.
			PositionMaxy = Ypos2 - Yinterval / 2
			PositionNowy = 0
			PositionMiny = _FLUXgraph_LeftBottom.Y - _cellDepth(sou, 2) * _drawHeightUnitM + Yinterval / 2

			' Unlike the top-down branch, tick depths are read row by row from the second column
			' of _cellDepth, from row YAxisScaleInterval up to sou - 1; row sou is drawn after the
			' loop.
			For p = Pblc.ConterInfo.YAxisScaleInterval To sou - 1 Step Pblc.ConterInfo.YAxisScaleInterval
				YtickZahyou = _cellDepth(p, 2) * _drawHeightUnitM
				Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
				Ypos2 = _FLUXgraph_LeftBottom.Y - YtickZahyou
				xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
				yEXT = _FLUXgraph_LeftBottom.Y - YtickZahyou
				conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)

				'文字位置は戻して計算
				'文字位置判定
				PositionNowy = Ypos2 + Yinterval / 2
				If PositionMaxy < PositionNowy Then Continue For
				PositionMaxy = Ypos2 - Yinterval / 2

				If PositionMaxy < PositionMiny Then Continue For

				YlblformatString = Trim(Fun_Format(_cellDepth(p, 2), 8, YDecimalRange).ToString)
				tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
							New Size(1000, 1000), TextFormatFlags.NoPadding)

				TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
								  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
						Color.Black, TextFormatFlags.NoPadding)

			Next p

			' The closing tick and label for row sou are always drawn, in the slot that
			' PositionMiny kept free.
			YtickZahyou = _cellDepth(sou, 2) * _drawHeightUnitM
			Ypos1 = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku - 5
			Ypos2 = _FLUXgraph_LeftBottom.Y - YtickZahyou
			xinp = _FLUXgraph_LeftTop.X - mdlData.ConterMarginYJiku
			yEXT = _FLUXgraph_LeftBottom.Y - YtickZahyou
			conterGraphic.DrawLine(pen_Grid, Ypos1, Ypos2, xinp, yEXT)


			YlblformatString = Trim(Fun_Format(_cellDepth(sou, 2), 8, YDecimalRange).ToString)
			tickSize = TextRenderer.MeasureText(conterGraphic, YlblformatString, YscaleLabelFont,
						New Size(1000, 1000), TextFormatFlags.NoPadding)

			TextRenderer.DrawText(conterGraphic, YlblformatString, YscaleLabelFont,
					New Point(CInt(Ypos1 - tickSize.Width - 2 + Pblc.ConterInfo.YScaleLabelPositionX),
							  CInt(Ypos2 - tickSize.Height / 2 + Pblc.ConterInfo.YScaleLabelPositionY)),
					Color.Black, TextFormatFlags.NoPadding)
		End If


		Dim YtickLBLPosX As Single

		'Y軸タイトル表示
		YtickLBLPosX = CSng(tickSize.Width)

		' The tick-label font is disposed and the variable is reused for the title font, which is
		' disposed again near the end.
		YscaleLabelFont.Dispose()
		YscaleLabelFont = New Font(Pblc.ConterInfo.YTitleLabelFontName, CSng(Pblc.ConterInfo.YTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
		tickSize = TextRenderer.MeasureText(conterGraphic, Pblc.ConterInfo.YAxisTitle, YscaleLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

		Ypos1 = Pblc.ConterInfo.YTitleLabelPositionX
		' Ypos2 puts the start of the title half its width below the plot's vertical centre, so
		' the rotated text is centred on the axis; the position settings add fixed offsets.
		Ypos2 = (_FLUXgraph_LeftTop.Y + _FLUXgraph_LeftBottom.Y) / 2 + tickSize.Width / 2 + Pblc.ConterInfo.YTitleLabelPositionY
		' After RotateTransform(-90), a point (x, y) lands on screen at (y, -x), so drawing at
		' (-Ypos2, Ypos1) starts the text at screen (Ypos1, Ypos2) reading upward. The +90
		' rotation afterward undoes this, so later drawing is unrotated.
		conterGraphic.RotateTransform(-90)
		conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
		conterGraphic.DrawString(Pblc.ConterInfo.YAxisTitle, YscaleLabelFont, Brushes.Blue, -Ypos2, Ypos1)
		conterGraphic.RotateTransform(90)

		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 10, _FLUXgraph_LeftTop.X, _FLUXgraph_LeftTop.Y - 5)
		conterGraphic.DrawLine(pen_Grid, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 10, _FLUXgraph_RightTop.X, _FLUXgraph_RightTop.Y - 5)

		unitMX = 0
		' Two tick modes are recognised: a fixed count, where p is the number of divisions from
		' the combo box, or a fixed pitch, where p is the number of whole pitches plus one. A unit
		' index above 0 makes every label divide by 1000.
		Select Case True
			Case My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked
				p = CInt(My.Forms._MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text)
				If 0 < My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
					unitMX = 1000
				Else
					unitMX = 1
				End If
			Case My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked
				' A pitch that does not parse, or is zero, falls back to 1.
				If Single.TryParse(My.Forms._MainForm.TextBox_ConterX_Kyori_Picth.Text, tickPitch) = False OrElse tickPitch = 0 Then tickPitch = 1
				If 0 < My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
					unitMX = 1000 : tickPitch *= 1000 '.mとKmいずれかの単位系を１000倍する。
				Else
					unitMX = 1
				End If
				' In pitch mode, a pitch of 0.5 in the larger unit becomes 500, and a total of
				' 1800 gives p = Floor(3.6) + 1 = 4. That yields ticks at 0, 500, 1000 and 1500,
				' plus a last one moved to 1800.
				p = Math.Floor(_totalTracking / tickPitch) + 1

		End Select

		' In count mode ticks are spaced total / p apart; in both modes XtickDistance * p equals
		' the total, which sizes the last label.
		XtickDistance = _totalTracking / p

		formatDigit = Pblc.ConterInfo.XAxisDigit

		xtickStr = String.Empty
		XLBLfont = New Font(Pblc.ConterInfo.XScaleLabelFontName, CSng(Pblc.ConterInfo.XScaleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)

		XlblEXTstr = Fun_Format(1, 8, formatDigit)
		Dim xx As Single
		TextRenderer.MeasureText(conterGraphic, XlblEXTstr, XLBLfont, New Size(1000, 1000), TextFormatFlags.NoPadding)
		lastPosX = 0
		tickString = String.Empty
		' The last label is measured in advance, and tipX is its left edge at the right end of the
		' ruler. Every other label must end at or before tipX, so the final value always has room.
		XtickVal = (_minTracking + CSng(XtickDistance * p)) / unitMX
		tickString = Trim(Fun_Format(XtickVal, 8, formatDigit).ToString)
		tickSize = TextRenderer.MeasureText(conterGraphic, tickString, XLBLfont,
					 New Size(1000, 1000), TextFormatFlags.NoPadding)

		tipX = _FLUXgraph_RightTop.X - (tickSize.Width / 2) + Pblc.ConterInfo.XScaleLabelPositionX

		' The loop runs p + 1 times; the last pass (tcnt = p) is placed at the total distance and
		' draws no tick line, only its label.
		For tcnt = 0 To p
			If My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
				delutaX = tcnt * XtickDistance * _drawWidthUnitM
			ElseIf My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
				' In pitch mode the last position is pulled back to the true total, so the final
				' gap may be shorter than the pitch.
				delutaX = tcnt * tickPitch * _drawWidthUnitM
				If tcnt = p Then
					delutaX = _totalTracking * _drawWidthUnitM
				End If
			End If
			xp = _FLUXgraph_LeftTop.X + delutaX
			yEXT = CInt(_FLUXgraph_LeftTop.Y - 5)

			tickEndX = _FLUXgraph_LeftTop.X + delutaX
			y = CInt(_FLUXgraph_LeftTop.Y - 10)

			If tcnt <> p Then
				conterGraphic.DrawLine(pen_Grid, xp, yEXT, tickEndX, y)
			End If

			If My.Forms._MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then
				XtickVal = (_minTracking + CSng(XtickDistance * tcnt)) / unitMX
				xtickStr = Trim(Fun_Format(XtickVal, 8, formatDigit).ToString)
			ElseIf My.Forms._MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
				' Labels add the tick's distance to _minTracking before dividing by unitMX, so
				' they show absolute positions in the chosen unit; for example, minimum 200, pitch
				' 500 and tcnt 2 in the larger unit give 1.2.
				XtickVal = (_minTracking + tickPitch * CInt(tcnt)) / unitMX
				xtickStr = Trim(Fun_Format(XtickVal, 8, formatDigit).ToString)

				If tcnt = p Then
					XtickVal = (_minTracking + _totalTracking) / unitMX
					xtickStr = Trim(Fun_Format(XtickVal, 8, formatDigit).ToString)
				End If
			End If
			tickSize = TextRenderer.MeasureText(conterGraphic, xtickStr, XLBLfont,
						New Size(1000, 1000), TextFormatFlags.NoPadding)

			conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

			Dim pt1 As New Point(CInt(xp - (tickSize.Width / 2) + Pblc.ConterInfo.XScaleLabelPositionX),
					   CInt(yEXT - tickSize.Height - 5 + Pblc.ConterInfo.XScaleLabelPositionY))

			' A label is drawn only if it starts at or after the right edge of the previously
			' drawn label, and non-final labels must also clear tipX; lastPosX then records the
			' new right edge.
			If pt1.X >= lastPosX Then
				If tcnt = p Then
					TextRenderer.DrawText(conterGraphic, xtickStr, XLBLfont, pt1,
							Color.Black, TextFormatFlags.NoPadding)
					lastPosX = pt1.X + tickSize.Width
				Else
					If tipX >= pt1.X + tickSize.Width Then
						TextRenderer.DrawText(conterGraphic, xtickStr, XLBLfont, pt1,
								Color.Black, TextFormatFlags.NoPadding)
						lastPosX = pt1.X + tickSize.Width
					End If
				End If
			End If
		Next tcnt

		' The unit caption is the unit combo box text in parentheses, centred 15 pixels right of
		' the ruler's right end at the plot's top line.
		XscaleLabelName = $"({My.Forms._MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text})"
		XscaleLabelFont = New Font(Pblc.ConterInfo.XTitleLabelFontName, CSng(Pblc.ConterInfo.XTitleLabelFontSize), FontStyle.Regular, GraphicsUnit.Point)
		tickSize = TextRenderer.MeasureText(conterGraphic, XscaleLabelName, XscaleLabelFont,
					New Size(1000, 1000), TextFormatFlags.NoPadding)

		xx = CSng(_FLUXgraph_RightTop.X + 15 - tickSize.Width / 2 + Pblc.ConterInfo.XTitleLabelPositionX)
		yEXT = _FLUXgraph_LeftTop.Y
		conterGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
		conterGraphic.DrawString(XscaleLabelName, XscaleLabelFont, Brushes.Blue, xx, yEXT)

		' The fonts and the pen created in this method are released here.
		XscaleLabelFont.Dispose()

		XLBLfont.Dispose()

		YscaleLabelFont.Dispose()

		pen_Grid.Dispose()

		'フラッグ表示
		If My.Forms._MainForm.CheckBox_TextModeSelect.Checked = False AndAlso Pblc.ObservationDataType = 0 AndAlso Pblc.MainFormInfo.ZensoHeikin = False Then
			Dim bin As Integer = Pblc.MainFormInfo.SelectBin + 1
			Dim yy As Single = (_cellDepth(bin, 1) + _cellDepth(bin, 2)) / 2
			' A non-zero DisplayMaxDepth caps the depth. The pixel position is measured down from
			' LeftTop.Y and then clamped to the bottom edge, so the line never falls below the
			' frame.
			If Pblc.ConterInfo.DisplayMaxDepth <> 0 AndAlso Pblc.ConterInfo.DisplayMaxDepth < yy Then
				yy = Pblc.ConterInfo.DisplayMaxDepth
			End If
			Dim delutaY2 As Single = CSng(_FLUXgraph_LeftTop.Y + yy * _drawHeightUnitM)
			If _FLUXgraph_LeftBottom.Y < delutaY2 Then delutaY2 = _FLUXgraph_LeftBottom.Y
			Using pen_Flag As New Pen(Drawing.Color.FromArgb(255, 128, 0, 255), 1)
				conterGraphic.DrawLine(pen_Flag, CSng(_FLUXgraph_LeftTop.X), delutaY2, CSng(_FLUXgraph_RightTop.X), delutaY2)
			End Using
		End If

	End Sub

#End Region

End Class
