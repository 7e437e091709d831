' Renders a colour contour image of per-cell values over a chosen ensemble range, plotted either
' against cumulative distance (the _BT methods) or against clock time (the _TS methods), and
' records each painted cell's pixel rectangle in ConterLocationInfoLists for later lookup. Each
' public entry point first loads cell depths, interval times and clocks into Shared fields.
' CalcConterMainLocation then fixes the plot corners, and a CalcConterPitchSize_ method derives
' the deepest drawn layer and the pixels-per-unit scales. Every painter reads those fields
' afterwards, so that order must hold. Values come from AverageData when it exists and from
' finalData otherwise. Overlay lines, the frame with its axis labels, and the legend are painted
' over the cells in that sequence, and each build overwrites the Shared values left by the
' previous one.
Imports VAt.Pblc
Imports VAt.mdlData

Public Class classDrawConter

	''' <summary>
	''' The four corners bound the plot area in image pixels. CalcConterMainLocation sets them and
	''' every painter offsets from them. Image Y grows downward, so the top corners always have the
	''' smaller Y.
	''' </summary>
	Private Shared _conterMainLeftTopPoint As Point '等高線の左上座標
	Private Shared _conterMainLeftBottomPoint As Point '等高線の左下座標
	Private Shared _conterMainRightTopPoint As Point '等高線の右上座標
	Private Shared _conterMainRightBottomPoint As Point '等高線の右下座標

    ''' <summary>
    ''' _maxTracking and _minTracking are the cumulative distances at the right and left ends of the
    ''' distance axis. Their difference is stored in _totalTracking, and _drawWidthUnitM is the plot
    ''' width divided by that difference.
    ''' </summary>
    Private Shared _maxTracking As Double = 0
    Private Shared _minTracking As Double = 0
    Private Shared _totalTracking As Double = 0
    ''' <summary>
    ''' _drawWidthUnitM is pixels per distance unit on the _BT path, and _drawWidthUnitS is pixels
    ''' per second on the _TS path. Each keeps its last computed value until the matching
    ''' CalcConterPitchSize_ method runs again.
    ''' </summary>
    Private Shared _drawWidthUnitM As Double = 0
    Private Shared _drawWidthUnitS As Double = 0

    Private Shared _drawWbyS_Xjiku As Double = 0
    ''' <summary>
    ''' gridPitch_TS holds the number parsed from the active time-axis combo box. Single.TryParse
    ''' leaves it 0 when the text is not a number.
    ''' </summary>
    Private Shared gridPitch_TS As Double = 0

    ''' <summary>
    ''' _drawHeightUnitM is pixels per depth unit. The cells, the axis ticks and every overlay line
    ''' share it, so they line up vertically.
    ''' </summary>
    Private Shared _drawHeightUnitM As Double = 0
    ''' <summary>
    ''' Tscale names the time-axis mode chosen in CalcConterPitchSize_TS. Because the field is
    ''' Shared, it keeps the previous build's mode when no mode button is checked.
    ''' </summary>
    Private Shared Tscale As String = ""

	''' <summary>
	''' The XjikuTime pair bounds the time axis as drawn, which may be rounded outward to whole days
	''' or minute steps. The DataTime pair holds the raw clocks of the first ensemble and of the
	''' slot just after the last one.
	''' </summary>
	Private Shared _endDrawXjikuTime As Date
	Private Shared _startDrawXjikuTime As Date
	Private Shared _endDrawDataTime As Date
	Private Shared _startDrawDataTime As Date

	''' <summary>
	''' _totalDrawTime is the span between the two XjikuTime values. The Daily and Minutely tick
	''' counts in 枠描画_TS are derived from it.
	''' </summary>
	Private Shared _totalDrawTime As TimeSpan
    ''' <summary>
    ''' XjikuLong is the plot width in pixels along the time axis, the numerator of every
    ''' pixels-per-second scale.
    ''' </summary>
    Private Shared XjikuLong As Single


	''' <summary>
	''' This initializer runs once, when the type is first used. Both entry points overwrite
	''' layerCount with finalData.NumberCell before any layout, so the drawing paths never depend on
	''' the initial value.
	''' </summary>
	Private Shared layerCount As Integer = If(finalData IsNot Nothing, finalData.NumberCell, 0)

	''' <summary>
	''' sou is the 1-based index of the deepest drawn layer. It bounds the layer loops, the depth
	''' scale and the y-axis ticks, and 枠描画_BT may overwrite it while placing labels.
	''' </summary>
	Private Shared sou As Integer 'Drawing area layer
	''' <summary>
	''' Xflip mirrors the distance axis so the first ensemble sits at the right edge. DrawContour_BT
	''' copies it from ConterInfo.CanXAxisReverse and DrawContour_TS clears it. The overlay painters
	''' read whatever value the last contour pass left.
	''' </summary>
	Private Shared Xflip As Boolean = False 'X軸反転フラグ

    ''' <summary>
    ''' Indexed as (layer, 1) for a cell's top depth and (layer, 2) for its bottom depth, with
    ''' layers counted from 1. Several scale and tick calculations also take layer 1's thickness as
    ''' every layer's thickness.
    ''' </summary>
    Private Shared _cellDepth(,) As Single = Nothing '各層の上・下端データ
	''' <summary>
	''' For a cell drawn at 0-based ensemble e, the painters use entry e + 1 as the cell's width in
	''' seconds, so the rectangle reaches where the next ensemble begins.
	''' </summary>
	Private Shared _progTimeSec() As Single = Nothing '前アンサンブルとの時間差（秒）データ
    ''' <summary>
    ''' Entry i is the clock of ensemble i + 1: the array is 0-based and ensemble numbers are
    ''' 1-based. The _TS path also reads index DrawEndEns as the time just after the last drawn
    ''' ensemble.
    ''' </summary>
    Private Shared _adcpClock() As Date = Nothing 'アンサンブルの中心時刻データ


	''' <summary>
	''' 等高線情報を作成
	''' </summary>
	''' <param name="typeIndex">種類インデックス</param>
	''' <param name="width">等高線の幅</param>
	''' <param name="height">等高線の高さ</param>
	''' <returns>等高線情報イメージ</returns>
    Public Shared Function CreateConter_Tracking(ByVal typeIndex As Integer, ByVal width As Integer, ByVal height As Integer) As Image

        ' Loads the depth table and the time arrays into the Shared fields first, because the
        ' pitch and drawing methods below read them rather than taking parameters.
        layerCount = finalData.NumberCell
        _cellDepth = GetCellDepth()

        ' The interval and clock arrays come from AverageData when it exists, so averaged runs are
        ' drawn with averaged timing.
        _progTimeSec = GetProgTimeSec()
        _adcpClock = GetADCPClock()

        'Graphicオブジェクトの作成
        Dim bmp As New Bitmap(width, height)
        ' Clearing this type's hit list first means that, once drawing ends, it holds only the
        ' rectangles of this image. A build that skips drawing leaves the list empty.
        ConterLocationInfoLists(typeIndex).Clear()

        ' The corner points must exist before CalcConterPitchSize_BT runs, because that method
        ' divides the plot height and width by the depth span and the distance span.
        CalcConterMainLocation(bmp.Size) '等高線の原点座標、サイズ計算
        CalcConterPitchSize_BT()

        Using g As Graphics = Graphics.FromImage(bmp)

            ' With one ensemble or none, the bitmap comes back blank at the requested size. The
            ' distance spacing needs at least two points.
            If 1 < TotalEnsNum Then
                ' Cells are painted first and everything later draws over them: the overlays, then
                ' the frame and labels, then the legend in the band below the plot.
                DrawContour_BT(g, typeIndex)

                If ConterInfo.CanDrawSidelobeLine Then
                    サイドローブ描画_BT(g)
                End If

                ' The bottom line is drawn after the side-lobe line, so it stays on top wherever
                ' the two cross.
                If ConterInfo.CanDrawBottomLine Then
                    ボトムライン描画_BT(g)
                End If

                '軸描画：下向き用
                枠描画_BT(g)

                '凡例書き込み
                凡例描画(g, typeIndex)
            End If
        End Using

        ' The caller receives the bitmap and is responsible for disposing it; the Using block
        ' disposes only the Graphics.
        Return bmp
    End Function

    ''' <summary>
    ''' Builds the time-axis image in the same sequence as CreateConter_Tracking. Cells are placed
    ''' by clock time, and the overlay set depends on the sensor-direction buttons.
    ''' </summary>
    Public Shared Function CreateConter_TS(ByVal typeIndex As Integer, ByVal width As Integer, ByVal height As Integer) As Image


        layerCount = finalData.NumberCell
        _cellDepth = GetCellDepth()

        _progTimeSec = GetProgTimeSec()
        _adcpClock = GetADCPClock()


        '//------------------------------------------------------------------
        Dim lastIndex As Long = UBound(_progTimeSec)
        ReDim Preserve _progTimeSec(lastIndex + 1)
        ' After the resize, UBound - 1 is the old last index, so the appended interval repeats the
        ' final measured interval.
        _progTimeSec(lastIndex + 1) = _progTimeSec(UBound(_progTimeSec) - 1)

        ReDim Preserve _adcpClock(lastIndex + 1)
        _adcpClock(lastIndex + 1) = DateAdd("s", _progTimeSec(lastIndex) * 1000, _adcpClock(lastIndex))

        ' The appended clock is the last clock plus the gap between the last two clocks, as
        ' returned by myFnc.GetΔtime2 and multiplied by 1000 into milliseconds. A gap of 5 places
        ' the extra clock 5 seconds after the last one. At least two clock entries are required,
        ' because index lastIndex - 1 is read.
        Dim preDisTime As Double = myFnc.GetΔtime2(_adcpClock(lastIndex - 1), _adcpClock(lastIndex))
        _adcpClock(lastIndex + 1) = _adcpClock(lastIndex).AddMilliseconds(preDisTime * 1000)
        '//------------------------------------------------------------------


        'Graphicオブジェクトの作成
        Dim bmp As New Bitmap(width, height)
        ConterLocationInfoLists(typeIndex).Clear()

        CalcConterMainLocation(bmp.Size) '等高線の原点座標、サイズ計算
        ' The time-axis variant sets the pixels-per-second scale and the axis start time.
        ' DrawContour_TS and every _TS overlay subtract that start time from each clock.
        CalcConterPitchSize_TS()

        Using g As Graphics = Graphics.FromImage(bmp)

            If 1 < TotalEnsNum Then
                DrawContour_TS(g, typeIndex)

                ' Down-looking data gets the side-lobe and bottom lines. Up-looking data gets the
                ' upward side-lobe mask and the surface line. When neither direction button is
                ' checked, no overlay line is drawn, but the frame and legend still are.
                If _MainForm.RadioButton_SensorDirection_Down.Checked Then
                    If ConterInfo.CanDrawSidelobeLine Then
                        サイドローブ描画_TS(g)
                    End If

                    If ConterInfo.CanDrawBottomLine Then
                        ボトムライン描画_TS(g)
                    End If
                ElseIf _MainForm.RadioButton_SensorDirection_Up.Checked Then
                    If ConterInfo.CanDrawSidelobeLine Then
                        サイドローブ描画_TSUP(g)
                    End If

                    If ConterInfo.CanDrawSurfaceLine Then
                        水面描画_TS(g)
                    End If
                End If


                '軸描画：下向き用
                枠描画_TS(g)

                '凡例書き込み
                凡例描画(g, typeIndex)
            End If
        End Using
        Return bmp
    End Function

	''' <summary>
	''' 等高線の原点座標、サイズ計算
	''' </summary>
	''' <param name="imageSize">等高線イメージサイズ</param>
	Private Shared Sub CalcConterMainLocation(ByVal imageSize As Size)

		' Margins are fixed pixel offsets. The top leaves room for the x tick labels above the
		' plot, the left for the rotated y title and its tick labels, and the 50-pixel bottom band
		' holds the legend. Example: an 800 × 600 image with an X scale label size of 9 and a Y
		' title size of 10 gives a plot from (85, 39) to (745, 550), 660 × 511 pixels.
		Dim y_SpaceTop As Integer = ConterInfo.XScaleLabelFontSize + 30 '上の余白
		Dim y_SpaceBottom As Integer = imageSize.Height - 50 '下の余白

		Dim x_SpaceLeft As Integer = ConterInfo.YTitleLabelFontSize + 75 '左の余白
		Dim x_SpaceRight As Integer = imageSize.Width - 55 '右の余白

        If _MainForm.RadioButton_ConterX_Jikan.Checked = True Then
            Dim y_Top As Integer = y_SpaceTop
            Dim y_Bottom As Integer = y_SpaceBottom

            Dim x_Left As Integer = x_SpaceLeft
            Dim x_Right As Integer = x_SpaceRight

            _conterMainLeftTopPoint = New Point(x_Left, y_Top)
            _conterMainLeftBottomPoint = New Point(x_Left, y_Bottom)
            _conterMainRightTopPoint = New Point(x_Right, y_Top)
            _conterMainRightBottomPoint = New Point(x_Right, y_Bottom)
        Else
            _conterMainLeftTopPoint = New Point(x_SpaceLeft, y_SpaceTop)
            _conterMainLeftBottomPoint = New Point(x_SpaceLeft, y_SpaceBottom)
            _conterMainRightTopPoint = New Point(x_SpaceRight, y_SpaceTop)
            _conterMainRightBottomPoint = New Point(x_SpaceRight, y_SpaceBottom)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the distance-axis scales over the drawn ensemble range: the deepest drawn layer
    ''' sou, pixels per depth unit, and pixels per distance unit.
    ''' </summary>
    Private Shared Sub CalcConterPitchSize_BT()

        Dim maxDepth As Single
        ' Any error clears the scale fields, with no message, so no cell is drawn at an old scale.
        Try

            ' The depth limit comes either from the data in the drawn range, when automatic depth
            ' is on, or from the fixed DisplayMaxDepth setting.
            If ConterInfo.CanAutoCalcMaxDepth Then

                ' GetDrawAreaMaxDepth receives the 1-based range ends exactly as set, before any
                ' clamp for averaged data.
                maxDepth = myFnc.GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
            Else

                maxDepth = ConterInfo.DisplayMaxDepth
            End If

            ' sou becomes the first layer whose bottom lies below maxDepth, so the layer
            ' straddling the limit is still drawn. A limit of 0, or no layer reaching it, draws
            ' all layers. Example: bottoms of 1.5, 2.0 and 2.5 with maxDepth 2.2 give sou = 3.
            If maxDepth = 0 Then
                sou = layerCount
            Else
                '描画層がnoになった時の層位置
                sou = layerCount
                For no As Integer = 1 To layerCount

                    If _cellDepth(no, 2) > maxDepth Then

                        sou = no
                        Exit For

                    End If
                Next
            End If

            Dim maxYmm As Integer = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y '描画エリアの高さ（ピクセル)
            
            ' A fixed limit deeper than the deepest cell snaps down to a whole number of layer
            ' thicknesses from the first cell's top, so the plot ends on a layer boundary.
            ' Example: first top 1.0, thickness 0.5 and limit 20.3 give floor(19.3 / 0.5) = 38, so
            ' the limit becomes 20.0, and 511 pixels give 25.55 pixels per unit.
            If ConterInfo.CanAutoCalcMaxDepth = False And _
                maxDepth > _cellDepth(layerCount, 2) Then

                Dim firstDepth As Single = _cellDepth(1, 1)
                ' Layer 1's thickness is used for every layer here, so the snapping assumes evenly
                ' spaced cells.
                Dim layerThick As Single = _cellDepth(1, 2) - _cellDepth(1, 1)
                Dim maxLayer As Integer = CInt(Math.Floor((maxDepth - firstDepth) / layerThick))

                '表示最大深度が有効な場合、描画エリアとの間に隙間ができないように調整

                '1mmに当たるピクセル数
                maxDepth = firstDepth + layerThick * maxLayer
                _drawHeightUnitM = maxYmm / maxDepth
            Else

                ' Otherwise the plot height maps the bottom of layer sou, so the deepest drawn
                ' cell ends exactly on the frame bottom.
                Dim drawMaxDepth As Single = _cellDepth(sou, 2) '最下層の下端深度
                '1mmに当たるピクセル数
                _drawHeightUnitM = maxYmm / drawMaxDepth

            End If

            ' The range ends are 1-based ensemble numbers. Below, distance index drowActualStart -
            ' 1 is the first drawn ensemble.
            Dim drowActualStart As Integer = DrawStartEns
            Dim drowActualEnd As Integer = DrawEndEns

            ' When distance-averaged data is shown, AverageData.GGATotalEnsNum is the usable
            ' ensemble count. A range end equal to TotalEnsNum, or one beyond that count, is
            ' pulled back to it. Example: TotalEnsNum 500, GGATotalEnsNum 120 and DrawEndEns 500
            ' give an end of 120.
            If MainFormInfo.Combo = True Then
                If AverageData IsNot Nothing Then
                    If cfg2.selectAve = True Then
                        If cfg2.AveDistance = True Then
                            Dim drawLast As Integer = AverageData.GGATotalEnsNum

                            If drowActualStart = TotalEnsNum Then
                                drowActualStart = drawLast
                            End If

                            If drowActualEnd = TotalEnsNum Then
                                drowActualEnd = drawLast
                            End If

                            If drawLast < drowActualStart Then
                                drowActualStart = drawLast

                            End If
                            If drawLast < drowActualEnd Then
                                drowActualEnd = drawLast
                            End If
                        End If
                    End If
                End If
            End If

            ' Cumulative distance per ensemble from the selected tracking source. The span between
            ' the two range ends sets the horizontal scale.
            Dim drawDinstance() As Single = GetSigmaDistance()
            ' With left-right reversal, both ends are measured back from the last ensemble's
            ' distance. Example: last 300, start 50 and end 250 give a max of 250 and a min of 50.
            If _MainForm.CheckBox_LRReverse.Checked = True Then
                _maxTracking = drawDinstance(UBound(drawDinstance)) - drawDinstance(drowActualStart - 1)
                _minTracking = drawDinstance(UBound(drawDinstance)) - drawDinstance(drowActualEnd - 1)
            Else
                _maxTracking = drawDinstance(UBound(drawDinstance))

                ' Without reversal, the left edge is the start ensemble's distance and the right
                ' edge is the end ensemble's distance.
                _maxTracking = drawDinstance(drowActualEnd - 1)
                _minTracking = drawDinstance(drowActualStart - 1)
            End If

            ' _totalTracking is the distance the range covers, and the pixel scale is the plot
            ' width divided by it. Example: 660 pixels over a span of 200 gives 3.3 pixels per
            ' distance unit.
            _totalTracking = _maxTracking - _minTracking '現在の描画範囲の最短から最長を求める
            ' A zero span sets the scale to 0 instead of dividing by zero. With that scale every
            ' cell gets zero width and starts at the left edge.
            If _totalTracking = 0 Then

                _drawWidthUnitM = 0
            Else

                '1mに当たるピクセル数
                _drawWidthUnitM = CSng(_conterMainRightTopPoint.X - _conterMainLeftTopPoint.X) / _totalTracking
            End If

        Catch ex As Exception
            _maxTracking = 0
            _minTracking = 0
            _totalTracking = 0
            _drawWidthUnitM = 0
            _drawHeightUnitM = 0
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the time-axis scales. It sets the deepest layer sou, pixels per depth unit, the
    ''' axis start and end times, and pixels per second, all chosen by the time-mode radio buttons.
    ''' </summary>
    Private Shared Sub CalcConterPitchSize_TS()

        Dim maxDepth As Single = 0

        If ConterInfo.CanAutoCalcMaxDepth Then

            maxDepth = myFnc.GetDrawAreaMaxDepth(DrawStartEns, DrawEndEns)
        Else

            maxDepth = ConterInfo.DisplayMaxDepth
        End If

        ' This layer search is the same as in CalcConterPitchSize_BT: the first layer whose bottom
        ' passes the limit ends the drawn range.
        If maxDepth = 0 Then

            sou = layerCount
        Else

            '描画層がnoになった時の層位置
            sou = layerCount
            For no As Integer = 1 To layerCount

                If _cellDepth(no, 2) > maxDepth Then

                    sou = no

                    Exit For

                End If
            Next
        End If


        ' Each check overwrites Tscale, so if several buttons were checked, the last one in this
        ' order would win.
        If _MainForm.RadioButton_ConterX_Jikan_Monthly.Checked Then

            Tscale = "Monthly"

        End If

        If _MainForm.RadioButton_ConterX_Jikan_Daily.Checked Then

            Tscale = "Dayly"

        End If

        If _MainForm.RadioButton_ConterX_Jikan_InMinutes.Checked Then

            Tscale = "Minutely"

        End If

        If _MainForm.RadioButton_ConterX_Jikan_Spaced.Checked Then

            Tscale = "Evenly"

        End If

        '1mmに当たるピクセル数
        _drawHeightUnitM = CSng(_conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y) _
                           / _cellDepth(sou, 2)

        ' Unlike the distance variant, the depth scale just set always ends at the bottom of layer
        ' sou, with no snapping to DisplayMaxDepth. XjikuLong is the plot width that each mode
        ' below divides by its span in seconds.
        XjikuLong = (_conterMainRightTopPoint.X - _conterMainLeftTopPoint.X)

        ' Each mode fixes the axis start and end times and derives _drawWidthUnitS as the plot
        ' width divided by the span in seconds. The mode's tick pitch is parsed from its own combo
        ' box into gridPitch_TS.
        Select Case Tscale

            Case "Monthly"

                ' Index DrawEndEns is the slot just after the last drawn ensemble; for a range
                ' ending at the final ensemble, it is the appended clock. The span therefore
                ' covers the final ensemble's interval too.
                _endDrawDataTime = _adcpClock(DrawEndEns)
                _startDrawDataTime = _adcpClock(DrawStartEns - 1)

                ' Monthly and daily axes run from midnight of the first day to midnight after the
                ' last day. Example: a 3-day span is 259,200 seconds, and 660 pixels over it give
                ' about 0.00255 pixels per second.
                _startDrawXjikuTime = _startDrawDataTime.Date
                _endDrawXjikuTime = _endDrawDataTime.Date

                _totalDrawTime = DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime
                Dim totalSec As Double = _totalDrawTime.TotalMilliseconds / 1000

                Dim drawTime As Single
                ' TryParse leaves drawTime at 0 when the text is not a number. The monthly tick
                ' positions are rebuilt from the calendar in 枠描画_TS and do not use this value.
                Single.TryParse(_MainForm.ComboBox_ConterX_Jikan_Monthly.Text, drawTime)
                gridPitch_TS = drawTime
                _drawWidthUnitS = XjikuLong / totalSec

                _startDrawXjikuTime = _startDrawXjikuTime
                Exit Select

            Case "Dayly"

                '日単位
                _endDrawDataTime = _adcpClock(DrawEndEns)
                _startDrawDataTime = _adcpClock(DrawStartEns - 1)


                _startDrawXjikuTime = _startDrawDataTime.Date
                _endDrawXjikuTime = _endDrawDataTime.Date

                ' This is the same whole-day span as the monthly mode; only the combo box the
                ' spacing is read from differs.
                _totalDrawTime = DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime
                Dim totalSec As Double = _totalDrawTime.TotalMilliseconds / 1000

                Dim drawTime As Single
                Single.TryParse(_MainForm.Combo_CoX_Jikan_Daily.Text, drawTime)
                gridPitch_TS = drawTime
                _drawWidthUnitS = XjikuLong / totalSec

                _startDrawXjikuTime = _startDrawXjikuTime
                Exit Select

            Case "Minutely"

                '指定分単位
                Dim drawTime As Single
                ' The minute pitch is needed before the span here, because both axis ends are
                ' rounded to multiples of it. A pitch of 0, or an unparsed one, makes the
                ' divisions below non-finite, and the CInt conversion then throws. This method
                ' does not catch it.
                Single.TryParse(_MainForm.Combo_CoX_Jikan_Min.Text, drawTime)
                gridPitch_TS = drawTime

                _endDrawDataTime = _adcpClock(DrawEndEns)
                _startDrawDataTime = _adcpClock(DrawStartEns - 1)

                ' The start rounds down and the end, including its seconds, rounds up to a
                ' multiple of the pitch within the hour. Example: pitch 15, a first clock of 10:07
                ' and an end clock of 10:52:30 give a start of 10:00 and iEndMin = ceil(52.5 / 15)
                ' × 15 = 60.
                Dim iStartMin As Single = Math.Floor(_startDrawDataTime.Minute / gridPitch_TS) * gridPitch_TS
                Dim iEndMin As Single = Math.Ceiling((_endDrawDataTime.Minute + _endDrawDataTime.Second / 60) / gridPitch_TS) * gridPitch_TS

                _startDrawXjikuTime = New Date(_startDrawDataTime.Year, _startDrawDataTime.Month, _startDrawDataTime.Day, _startDrawDataTime.Hour, CInt(iStartMin), 0, 0)
                ' An end that rounds to 60 minutes or more moves to the top of the next hour,
                ' because New Date rejects a minute value of 60. In the example above the axis
                ' ends at 11:00, giving a 60-minute span.
                If iEndMin >= 60 Then
                    _endDrawXjikuTime = New Date(_endDrawDataTime.Year, _endDrawDataTime.Month, _endDrawDataTime.Day, _endDrawDataTime.Hour, 0, 0, 0)
                    Dim addHour As New TimeSpan(0, 1, 0, 0)
                    _endDrawXjikuTime = _endDrawXjikuTime + addHour
                Else
                    _endDrawXjikuTime = New Date(_endDrawDataTime.Year, _endDrawDataTime.Month, _endDrawDataTime.Day, _endDrawDataTime.Hour, CInt(iEndMin), 0, 0)
                End If

                _totalDrawTime = _endDrawXjikuTime - _startDrawXjikuTime

                Dim totalSec As Double = _totalDrawTime.TotalMilliseconds / 1000

                ' With the 60-minute example, 660 pixels over 3,600 seconds give about 0.183
                ' pixels per second.
                _drawWidthUnitS = XjikuLong / totalSec

                _startDrawXjikuTime = _startDrawXjikuTime

                Exit Select

            Case "Evenly"

                ' Evenly spaced mode uses the raw first and after-last clocks with no rounding, so
                ' the axis starts exactly at the first ensemble.
                _endDrawDataTime = _adcpClock(DrawEndEns)
                _startDrawDataTime = _adcpClock(DrawStartEns - 1)

                _totalDrawTime = _endDrawDataTime - _startDrawDataTime
                Dim totalSec As Double = _totalDrawTime.TotalMilliseconds / 1000

                Dim drawTime As Single
                Single.TryParse(_MainForm.ComboBox_ConterX_Jikan_SpacedCount.Text, drawTime)
                gridPitch_TS = drawTime

                _drawWidthUnitS = XjikuLong / totalSec

                _startDrawXjikuTime = _startDrawDataTime

                Dim item As String() = ConterInfo.XAxisSeriesFormat.Split(Space(1))
                Dim xFirstText As String = Format(_endDrawDataTime, item(0))
                Exit Select

        End Select

    End Sub

    ''' <summary>
    ''' Paints one rectangle per ensemble and layer on the time axis, coloured by the cell's value.
    ''' Each rectangle is recorded with its clock and depth in the hit list for this type.
    ''' </summary>
    Private Shared Sub DrawContour_TS(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        If 1 < TotalEnsNum Then
            Dim ensemble As Integer = TotalEnsNum

            ' drawAreaValue is indexed by layer and ensemble index. It keeps each drawn value so
            ' that the hit-list entry holds the same number that chose the colour.
            Dim n As Integer = finalData.NumberCell

            Dim drawAreaValue(n, ensemble - 1) As Single

            Dim _drawYSize As Single
            Dim _drawXSize As Single
            Dim _drawStartX As Single
            Dim _drawStartY As Single
            Dim _conterLocationInfo As ConterLocationInfoClass = Nothing

            ' Layers from 1 to WaterCutLayerCount are skipped and sou bounds the bottom, so only
            ' layers layerNum through sou can be drawn.
            Dim layerNum As Integer = ConterInfo.WaterCutLayerCount + 1

            Dim commonInfo As CommonDrawInfoClass = GetConterColorInfo(typeIndex)
            Dim cellColor As ColorInfo = Nothing

            Dim minEnsemble As Integer = 0
            Dim maxEnsemble As Integer = 0

            Xflip = False
            ' The range is put in ascending order so the loop runs forward whichever end was set
            ' first.
            If DrawEndEns < DrawStartEns Then

                minEnsemble = DrawEndEns
                maxEnsemble = DrawStartEns
            Else

                minEnsemble = DrawStartEns
                maxEnsemble = DrawEndEns
            End If

            ' Xsize is the pixel width of one interval, sampled from _progTimeSec(1). It stands in
            ' for every ensemble's width when choosing the stride.
            Dim Xsize As Double = _progTimeSec(1) * _drawWidthUnitS

            Dim stepN As Single = 1

            ' With distance averaging on, every ensemble is drawn. Otherwise, when an interval is
            ' under one pixel, the loop strides over ensembles and widens each rectangle by the
            ' stride so no column is left empty. Example: Xsize 0.3 gives stepN = ceil(3.33) = 4,
            ' so every fourth ensemble is drawn 1.2 pixels wide.
            If _MainForm.RadioButton_Average_Distance.Checked And _
               _MainForm.CheckBox_Analysis_Average.Checked Then

                stepN = 1
            Else
                If UBound(_progTimeSec) >= 1 Then

                    '前後ensebleデータの時間差*_drawWidthUnitS<1の場合、
                    '線が重なるときに描かれないセルが出てくる。そこで、それを避けるため前後ensebleデータの時間差*_drawWidthUnitSの逆数から１の集まりとあまりの数を求める。
                    If Xsize < 1 Then
                        stepN = Math.Ceiling(1 / Xsize)
                    End If
                Else
                    stepN = 1
                End If

            End If

            Dim no As Long
            ' e is the 0-based array index. The EnsNo stored later adds 1 to return to ensemble
            ' numbering.
            For e As Long = minEnsemble - 1 To maxEnsemble - 1 Step stepN

                For no = layerNum To sou

                    ' A cell is drawn when depth is automatic, when no fixed limit is set, or when
                    ' its bottom lies within DisplayMaxDepth.
                    If ConterInfo.CanAutoCalcMaxDepth OrElse _
                       ConterInfo.DisplayMaxDepth = 0 OrElse _
                       ConterInfo.DisplayMaxDepth >= _cellDepth(no, 2) Then
                        ' CellSelected values of -1 or 1 mark a cell whose value is shown. Any
                        ' other mark stores 9999 and paints the type's bad colour, so deselected
                        ' cells stay visible but neutral.
                        If finalData.CellSelected(no - 1) = -1 Or _
                           finalData.CellSelected(no - 1) = 1 Then

                            drawAreaValue(no, e) = CSng(GetDrawData(typeIndex, e, no))
                            ' myFnc.GetColorInfoNormal maps the value onto the type's colour scale
                            ' from GetConterColorInfo.
                            cellColor = myFnc.GetColorInfoNormal(drawAreaValue(no, e), commonInfo)
                        Else

                            drawAreaValue(no, e) = 9999
                            cellColor = commonInfo.BadColorInfo
                        End If

                        Dim setBrush As New SolidBrush(Color.FromArgb(255, cellColor.R, cellColor.G, cellColor.B))

                        ' X is the seconds elapsed since the axis start, times pixels per second,
                        ' plus the plot's left edge. Example: a clock 90 seconds after the start
                        ' at 0.5 pixels per second lands 45 pixels right of the left edge.
                        _drawStartX = CSng(((_adcpClock(e) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS) + _conterMainLeftTopPoint.X)


                        ' In either branch the width is interval e + 1 times the scale and the
                        ' stride, reaching the start of the next drawn ensemble. For the last
                        ' ensemble this reads the interval appended in CreateConter_TS.
                        If e = maxEnsemble - 1 Then

                            _drawXSize = _progTimeSec(e + 1) * _drawWidthUnitS * stepN
                        Else

                            _drawXSize = _progTimeSec(e + 1) * _drawWidthUnitS * stepN
                        End If


                        ' A LookingFirst of 1 measures depth down from the top edge. Any other
                        ' value measures it up from the bottom edge and subtracts the cell height
                        ' to get the rectangle's top. Example: top 1.0 and bottom 1.5 at 25.55
                        ' pixels per unit, with the top edge at 39, give y = 64.55 and height
                        ' 12.78 in the first case.
                        If finalData.LookingFirst = 1 Then

                            _drawYSize = CSng((_cellDepth(no, 2) - _cellDepth(no, 1)) * _drawHeightUnitM)
                            _drawStartY = CSng(((_cellDepth(no, 1)) * _drawHeightUnitM) + _conterMainLeftTopPoint.Y)
                        Else

                            _drawYSize = CSng((_cellDepth(no, 2) - _cellDepth(no, 1)) * _drawHeightUnitM)
                            _drawStartY = CSng((_conterMainLeftBottomPoint.Y - (_cellDepth(no, 1)) * _drawHeightUnitM) - _drawYSize)
                        End If

                        conterGraphic.FillRectangle(setBrush, _drawStartX, _drawStartY, _drawXSize, _drawYSize)
                        ' The brush is created per cell and disposed at once, so at most one brush
                        ' is alive during the loop.
                        setBrush.Dispose()
                        _conterLocationInfo = New ConterLocationInfoClass

                        ' The stored rectangle is rounded by CInt, which rounds halves to even. A
                        ' hit test can therefore differ from the painted edge by a pixel.
                        _conterLocationInfo.X = CInt(_drawStartX)
                        _conterLocationInfo.Y = CInt(_drawStartY)
                        _conterLocationInfo.Width = CInt(_drawXSize)
                        _conterLocationInfo.Height = CInt(_drawYSize)
                        ' EnsNo is the 1-based ensemble number, and WaterDepth is the cell's top
                        ' depth.
                        _conterLocationInfo.EnsNo = e + 1
                        _conterLocationInfo.Timeseries = _adcpClock(e)
                        _conterLocationInfo.WaterDepth = _cellDepth(no, 1)
                        _conterLocationInfo.Value = drawAreaValue(no, e)

                        ConterLocationInfoLists(typeIndex).Add(_conterLocationInfo)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Distance-axis counterpart of DrawContour_TS. Widths and positions come from the cumulative
    ''' distances through calcXsize and calcKitenX, or their flip versions when the axis is
    ''' reversed. It applies no CellSelected filter. Any exception ends the loop quietly and keeps
    ''' the cells drawn so far.
    ''' </summary>
    Private Shared Sub DrawContour_BT(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)

        Try

            Dim ensemble As Integer = TotalEnsNum

            Dim n As Integer = layerCount

            Dim drawAreaValue(n, ensemble - 1) As Single

            Dim _drawYSize As Single
            Dim _drawXSize As Single
            Dim _drawStartX As Single
            Dim _drawStartY As Single
            Dim _conterLocationInfo As ConterLocationInfoClass = Nothing

            Xflip = ConterInfo.CanXAxisReverse

            ' These reset the step sizes of the ensemble range scroll bars every time the image is
            ' built.
            _MainForm.HScrollBar_Ensemble_Start.SmallChange = 1
            _MainForm.HScrollBar_Ensemble_Start.LargeChange = 10
            _MainForm.HScrollBar_Ensemble_End.SmallChange = 1
            _MainForm.HScrollBar_Ensemble_End.LargeChange = 10

            Dim checkDist() As Single = GetSigmaDistance()

            ' The distance array is fetched once and shared by the width, position and hit-list
            ' calls below.
            Dim layerNum As Integer = ConterInfo.WaterCutLayerCount + 1

            Dim minEnsemble As Integer = 0
            Dim maxEnsemble As Integer = 0

            ' The range is put in ascending order before the clamp, so both ends are compared in
            ' the same direction.
            If DrawEndEns < DrawStartEns Then

                minEnsemble = DrawEndEns
                maxEnsemble = DrawStartEns
            Else

                minEnsemble = DrawStartEns
                maxEnsemble = DrawEndEns
            End If

            ' This applies the same clamp to GGATotalEnsNum as CalcConterPitchSize_BT, so the
            ' drawn range matches the range that set the horizontal scale.
            Dim drowActualStart As Integer = minEnsemble
            Dim drowActualEnd As Integer = maxEnsemble

            If MainFormInfo.Combo = True Then
                If AverageData IsNot Nothing Then
                    If cfg2.selectAve = True Then
                        If cfg2.AveDistance = True Then
                            Dim drawLast As Integer = AverageData.GGATotalEnsNum

                            If drowActualStart = TotalEnsNum Then
                                drowActualStart = drawLast
                            End If

                            If drowActualEnd = TotalEnsNum Then
                                drowActualEnd = drawLast
                            End If

                            If drawLast < drowActualStart Then
                                drowActualStart = drawLast

                            End If
                            If drawLast < drowActualEnd Then
                                drowActualEnd = drawLast
                            End If
                        End If
                    End If
                End If
            End If


            Dim commonDrawInfo As CommonDrawInfoClass = GetConterColorInfo(typeIndex)
            Dim cellColor As ColorInfo = Nothing

            Dim no, e As Long
            For e = drowActualStart - 1 To drowActualEnd - 1

                For no = layerNum To sou
                    If ConterInfo.CanAutoCalcMaxDepth OrElse _
                       ConterInfo.DisplayMaxDepth = 0 OrElse _
                       ConterInfo.DisplayMaxDepth >= _cellDepth(no, 2) Then
                        ' Every cell in range is drawn with its own value; no selection mark
                        ' changes it to 9999 here.
                        drawAreaValue(no, e) = CSng(GetDrawData(typeIndex, e, no))
                        cellColor = myFnc.GetColorInfoNormal(drawAreaValue(no, e), commonDrawInfo)

                        Dim setBrush As New SolidBrush(Color.FromArgb(255, cellColor.R, cellColor.G, cellColor.B))
                        ' The final False argument selects the centred layout in the calc helpers,
                        ' where each cell spans halfway to its neighbours. The other layout
                        ' applies only when booFlux is True.
                        If Xflip Then
                            _drawXSize = calcXsizeFlip(e, drowActualEnd, checkDist, drowActualStart, _drawWidthUnitM, False)
                            _drawStartX = calcKitenXFlip(e, drowActualEnd, checkDist, drowActualStart, _drawXSize, _drawWidthUnitM, False)
                        Else
                            _drawXSize = calcXsize(e, drowActualEnd, checkDist, _drawWidthUnitM, False)
                            _drawStartX = calcKitenX(e, drowActualEnd, checkDist, drowActualStart, _drawWidthUnitM, False)
                        End If

                        ' Vertical placement matches DrawContour_TS, so both axis types agree for
                        ' the same depth table.
                        _drawYSize = CSng((_cellDepth(no, 2) - _cellDepth(no, 1)) * _drawHeightUnitM)
                        If finalData.LookingFirst = 1 Then
                            _drawStartY = CSng(((_cellDepth(no, 1)) * _drawHeightUnitM) + _conterMainLeftTopPoint.Y)
                        Else
                            _drawStartY = CSng((_conterMainLeftBottomPoint.Y - (_cellDepth(no, 1)) * _drawHeightUnitM) - _drawYSize)
                        End If

                        conterGraphic.FillRectangle(setBrush, _drawStartX, _drawStartY, _drawXSize, _drawYSize)
                        setBrush.Dispose()

                        _conterLocationInfo = New ConterLocationInfoClass
                        _conterLocationInfo.X = CInt(_drawStartX)
                        _conterLocationInfo.Y = CInt(_drawStartY)
                        _conterLocationInfo.Width = CInt(_drawXSize)
                        _conterLocationInfo.Height = CInt(_drawYSize)
                        _conterLocationInfo.EnsNo = e + 1
                        ' The stored Distance takes the place of the clock used by the time
                        ' variant, so lookups on this image report the ensemble's cumulative
                        ' distance.
                        _conterLocationInfo.Distance = checkDist(e)
                        _conterLocationInfo.WaterDepth = _cellDepth(no, 1)
                        _conterLocationInfo.Value = drawAreaValue(no, e)
                        ConterLocationInfoLists(typeIndex).Add(_conterLocationInfo)
                    End If
                Next

            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns the pixel width of ensemble V_'s cell; in the centred layout a cell reaches halfway
    ''' back to the previous ensemble and halfway forward to the next. Example: distances 0, 10, 30
    ''' and 60, a maxEnsemble of 4 and 11 pixels per unit give widths of 55, 165, 275 and 165,
    ''' filling 660 pixels.
    ''' </summary>
    Public Shared Function calcXsize(ByVal V_ As Long, ByVal maxEnsemble As Integer, ByVal ΣDistance() As Single,
                                     ByVal _drawWidthUnitM As Double, ByVal booFlux As Boolean) As Single

        Dim xSize As Single

        ' When booFlux is True and _mdlCalcDischarge.addLeftEns is positive, each cell instead
        ' spans from its own distance to the next one. The last cell gets width 0 because no
        ' ensemble follows it.
        If booFlux = True And _mdlCalcDischarge.addLeftEns > 0 Then

            If V_ = 0 Then
                ' In this layout the first cell reaches from 0 to the second ensemble's distance.
                xSize = ΣDistance(V_ + 1) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then

                xSize = 0

            Else
                ' Interior cells in this layout are as wide as the step to the next ensemble, so
                ' each cell starts at its own distance.
                xSize = CSng(ΣDistance(V_ + 1) - ΣDistance(V_)) * _drawWidthUnitM

            End If

        Else
            ' The first ensemble's width is half the second ensemble's distance, measured from 0
            ' rather than from ΣDistance(0).
            If V_ = 0 Then

                xSize = (ΣDistance(V_ + 1)) / 2 * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then

                ' V_ = maxEnsemble - 1 is the last index because maxEnsemble is 1-based. Only the
                ' half gap back is used, so the cell ends at the last ensemble's own distance.
                xSize = CSng(ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM
            Else

                ' Example: with distances 10, 30 and 60 around V_ = 2, the width is (30 - 10) / 2
                ' + (60 - 30) / 2 = 25 units.
                xSize = CSng((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) _
                    * _drawWidthUnitM
            End If
        End If

        Return xSize
    End Function

	''' <summary>
	''' 座標取得
	''' </summary>
	''' <param name="V_"></param>
    Public Shared Function calcKitenX(ByVal V_ As Long, ByVal maxEnsemble As Integer, ByVal ΣDistance() As Single,
                                     ByVal minEnsemble As Integer, ByVal _drawWidthUnitM As Double, ByVal booFlux As Boolean) As Single

        ' Returns the left pixel X of ensemble V_'s cell; together with calcXsize it tiles the
        ' range from left to right. Example, using the distances 0, 10, 30 and 60, a minEnsemble
        ' of 1 and a left edge of 85: V_ = 1 starts at 85 + 5 × 11 = 140, and at 165 pixels wide
        ' it ends at 305, where V_ = 2 begins.
        Dim X As Single

        If booFlux = True And _mdlCalcDischarge.addLeftEns > 0 Then
            ' minEnsemble - V_ = 1 identifies the first drawn ensemble, which is pinned to the
            ' plot's left edge.
            If minEnsemble - V_ = 1 Then

                ' The flux layout also pins the first drawn cell to the left edge. Later cells
                ' start at their own distance measured from the range start.
                X = 0 + _conterMainLeftTopPoint.X
            Else
                X = ΣDistance(V_) - ΣDistance(minEnsemble - 1)

                X = X * _drawWidthUnitM + _conterMainLeftTopPoint.X

            End If
        Else
            If minEnsemble - V_ = 1 Then

                X = 0 + _conterMainLeftTopPoint.X
            Else
                ' Otherwise the cell starts at the midpoint between ensembles V_ - 1 and V_,
                ' measured from the first drawn ensemble's distance.
                X = ΣDistance(V_) - ((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2) - ΣDistance(minEnsemble - 1)

                X = X * _drawWidthUnitM + _conterMainLeftTopPoint.X
            End If


        End If
        Return X
    End Function

    ''' <summary>
    ''' Width for the reversed axis. It follows calcXsize, except that the first drawn ensemble
    ''' takes half the gap to the next ensemble measured from the range start.
    ''' </summary>
    Public Shared Function calcXsizeFlip(ByVal V_ As Long, ByVal maxEnsemble As Integer, ByVal ΣDistance() As Single,
                                     ByVal minEnsemble As Integer, ByVal _drawWidthUnitM As Double, ByVal booFlux As Boolean) As Single

        Dim xSize As Single

        If booFlux = True And _mdlCalcDischarge.addLeftEns > 0 Then

            If V_ = 0 Then


                xSize = ΣDistance(V_ + 1) * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then

                xSize = 0

            Else
                xSize = CSng(ΣDistance(V_ + 1) - ΣDistance(V_)) * _drawWidthUnitM

            End If
        Else

            If minEnsemble - V_ = 1 Then

                ' For the first drawn ensemble, ΣDistance(minEnsemble - 1) is its own distance, so
                ' the width is half the step to the next ensemble.
                xSize = (ΣDistance(V_ + 1) - ΣDistance(minEnsemble - 1)) / 2 * _drawWidthUnitM
            ElseIf V_ = maxEnsemble - 1 Then

                ' The last cell keeps only the half gap back to the previous ensemble, as in
                ' calcXsize.
                xSize = CSng(ΣDistance(maxEnsemble - 1) - ΣDistance(maxEnsemble - 2)) / 2 * _drawWidthUnitM
            Else

                xSize = CSng((ΣDistance(V_) - ΣDistance(V_ - 1)) / 2 + (ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) _
                    * _drawWidthUnitM

            End If

        End If

        Return xSize
    End Function

	''' <summary>
	''' 座標を取得
	''' </summary>
	''' <param name="V_"></param>
    Public Shared Function calcKitenXFlip(ByVal V_ As Long, ByVal maxEnsemble As Integer, ByVal ΣDistance() As Single,
                                     ByVal minEnsemble As Integer, ByVal Xsize As Single, ByVal _drawWidthUnitM As Double, ByVal booFlux As Boolean) As Single
        ' Returns a cell's left X on the reversed axis, where distance grows leftward from the
        ' right edge. X is the right edge minus the midpoint between V_ and V_ + 1, in pixels
        ' relative to the range start, and the cell's width extends from there toward the right.
        ' Example with distances 0, 10, 30 and 60, 11 pixels per unit and a right edge of 745: V_
        ' = 0 starts at 745 - 5 × 11 = 690 and its 55 pixels reach 745.
        Dim X As Single

        If booFlux = True And _mdlCalcDischarge.addLeftEns > 0 Then
            ' In the flux layout the cell's left side is the next ensemble's distance measured
            ' back from the right edge. The last ensemble sits on the left edge.
            If V_ = maxEnsemble - 1 Then
                X = _conterMainLeftTopPoint.X
            Else
                X = _conterMainRightTopPoint.X - ΣDistance(V_ + 1) * _drawWidthUnitM

            End If
        Else

            If booFlux = True And _mdlClicAction.TextMode = True Then
                '計算出力の順方向・逆方向の表示

                If maxEnsemble - V_ = 1 Then
                    X = _conterMainLeftTopPoint.X

                Else
                    ' Example continued: V_ = 1 has a midpoint of 20 and starts at 745 - 220 =
                    ' 525. Its 165-pixel width ends at 690, where V_ = 0 begins.
                    X = ΣDistance(V_ + 1) - ((ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) - ΣDistance(minEnsemble - 1)

                    X = _conterMainRightTopPoint.X - (X * _drawWidthUnitM)
                End If
            Else

                ' The last drawn ensemble is pinned to the left edge, closing the reversed range
                ' at the frame.
                If maxEnsemble - V_ = 1 Then
                    X = _conterMainLeftTopPoint.X

                Else
                    X = ΣDistance(V_ + 1) - ((ΣDistance(V_ + 1) - ΣDistance(V_)) / 2) - ΣDistance(minEnsemble - 1)
                    X = _conterMainRightTopPoint.X - (X * _drawWidthUnitM)
                End If
            End If
        End If

        Return X

    End Function

    ''' <summary>
    ''' Draws the frame, the y axis with its depth ticks and labels, the rotated y title, the x axis
    ''' with its distance ticks and labels, and the unit caption. It can also draw a line at the
    ''' selected cell's depth. Labels are thinned so none overlaps the previous one or runs past the
    ''' axis end. An exception disposes the frame pen and leaves whatever was already drawn.
    ''' </summary>
    Private Shared Sub 枠描画_BT(ByRef conterGraphic As Graphics)

        Dim i As Integer
        Dim ymm As Double
        Dim pointY As Single
        Dim targetString As String

        Dim yDisplayDigit As Integer

        Dim pointX As Single
        Dim lineStartX As Single
        Dim lineStartY As Single

        'フレーム線の色
        Dim framePen As New Pen(Color.FromArgb(255, 0, 0, 0), 1)

        Try

            Dim n As Integer = finalData.NumberCell

            'フレームを描画

            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y)

            conterGraphic.DrawLine(framePen, _conterMainLeftBottomPoint.X, _conterMainLeftBottomPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)

            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X, _conterMainLeftBottomPoint.Y)

            conterGraphic.DrawLine(framePen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)

            'y目盛りを描く

            'y軸の目盛り描画用フォント

            Dim axisLabelFontY As Font = New Font(ConterInfo.YScaleLabelFontName, ConterInfo.YScaleLabelFontSize, FontStyle.Regular,
                                                  GraphicsUnit.Point)

            ' The y axis line sits ConterMarginYJiku pixels left of the frame, and ticks extend 5
            ' more pixels to the left of it.
            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)

            'y軸の最上部の目盛り線を書く
            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X - ConterMarginYJiku - 5, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y)

            conterGraphic.DrawLine(framePen, _conterMainLeftBottomPoint.X - ConterMarginYJiku - 5, _conterMainLeftBottomPoint.Y, _conterMainLeftBottomPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)

            'y軸の最上部の目盛り文字を書く
            '文字列のサイズを取得

            Dim targetStringSize As Size = New Size
            ' targetString starts as the zero label, formatted through myFnc.Fun_Format with width
            ' 8 and YAxisDigit. Its measured size decides whether the zero label fits.
            targetString = Trim(myFnc.Fun_Format(0, 8, ConterInfo.YAxisDigit).ToString)

            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)
            'y軸数値の小数点数
            yDisplayDigit = ConterInfo.YAxisDigit

            ' A LookingFirst of 1 puts depth 0 on the top edge, with depth increasing downward.
            If finalData.LookingFirst = 1 Then
                ' The zero label on the top edge is drawn only if its lower half stays above the
                ' upper half of the first cell's label. Example: label height 12, first top 1.0
                ' and 25.55 pixels per unit put those edges 6 and 19.55 pixels below the top, so
                ' the zero label is drawn.
                Dim IchiryakuY As Single = _conterMainLeftTopPoint.Y + targetStringSize.Height / 2
                Dim youseiY As Single = _conterMainLeftTopPoint.Y + _cellDepth(1, 1) * _drawHeightUnitM - targetStringSize.Height / 2
                If IchiryakuY <= youseiY Then

                    pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                    pointY = _conterMainLeftTopPoint.Y

                    ' The text hint is set before each label so anti-aliased text matches across
                    ' labels.
                    conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    ' Each label box is right-aligned 2 pixels left of its tick and centred
                    ' vertically on it, then shifted by the configured label offsets.
                    Dim zeroPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                    TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, zeroPoint, Color.Black, TextFormatFlags.NoPadding)
                End If

                '順方向

                ymm = _cellDepth(1, 1) * _drawHeightUnitM
                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = ymm + _conterMainLeftTopPoint.Y

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = ymm + _conterMainLeftTopPoint.Y
                conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(1, 1)), 8, yDisplayDigit).ToString)

                targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Dim yStartPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)


                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yStartPoint, Color.Black, TextFormatFlags.NoPadding)

                '目盛り文字が重ならない範囲を求める
                Dim labelHeight As Single = targetStringSize.Height
                ' lastLabelBottom tracks the lower edge of the last drawn label. A tick's label is
                ' written only if it starts below that edge and stays above labelLimitY, so
                ' crowded ticks keep their lines but lose their text.
                Dim lastLabelBottom As Single = pointY + labelHeight / 2
                Dim displayMaxDepth As Single = ConterInfo.DisplayMaxDepth
                Dim firstDepth As Single = _cellDepth(1, 1)
                Dim layerThick As Single = _cellDepth(1, 2) - _cellDepth(1, 1)
                Dim labelLimitY As Single

                ' With a fixed limit beyond the deepest cell, sou is reset to the snapped layer
                ' count that CalcConterPitchSize_BT used, so the tick loop and the final tick
                ' reach the snapped depth. This overwrites the Shared sou.
                If Not ConterInfo.CanAutoCalcMaxDepth Then
                    If displayMaxDepth > _cellDepth(n, 2) Then
                        sou = CInt(Math.Floor((displayMaxDepth - firstDepth) / layerThick))
                        ' labelLimitY is the top of a label centred on the snapped depth, which
                        ' keeps intermediate labels clear of the final one.
                        labelLimitY = CSng(_conterMainLeftTopPoint.Y + (firstDepth + layerThick * sou) * _drawHeightUnitM - labelHeight / 2)
                    Else
                        labelLimitY = CSng(_conterMainLeftTopPoint.Y + _cellDepth(sou, 2) * _drawHeightUnitM - labelHeight / 2)
                    End If
                Else
                    labelLimitY = CSng(_conterMainLeftTopPoint.Y + _cellDepth(sou, 2) * _drawHeightUnitM - labelHeight / 2)
                End If

                ' Ticks step by YAxisScaleInterval layers and sit at firstDepth + layerThick × i,
                ' taking layer 1's thickness throughout. Example: an interval of 4, top 1.0 and
                ' thickness 0.5 place ticks at depths 3.0, 5.0, 7.0 and so on.
                For i = ConterInfo.YAxisScaleInterval To sou Step ConterInfo.YAxisScaleInterval
                    ymm = (firstDepth + layerThick * i) * _drawHeightUnitM 'y軸の目盛り値がymmセンチの所にある
                    pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                    pointY = ymm + _conterMainLeftTopPoint.Y

                    lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                    lineStartY = ymm + _conterMainLeftTopPoint.Y
                    conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                    ' The tick line is drawn even when its label is suppressed, so spacing stays
                    ' visible.
                    If pointY - labelHeight / 2 >= lastLabelBottom Then
                        lastLabelBottom = pointY + labelHeight / 2
                        If labelLimitY >= lastLabelBottom Then
                            targetString = Trim(myFnc.Fun_Format(CSng(firstDepth + layerThick * i), 8, yDisplayDigit).ToString)
                            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)
                            Dim yTickPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                                                         pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yTickPoint, Color.Black, TextFormatFlags.NoPadding)
                        End If
                    End If
                Next i

                '水深の最大値のy軸目盛位置（ピクセル）

                ymm = (_cellDepth(1, 1) + (_cellDepth(1, 2) - _cellDepth(1, 1)) * sou) * _drawHeightUnitM

                ' The final tick sits on the frame bottom itself. Its label shows the depth of
                ' layer sou from the same uniform-layer formula.
                ymm = _conterMainLeftBottomPoint.Y - _conterMainLeftTopPoint.Y

                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = ymm + _conterMainLeftTopPoint.Y

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = ymm + _conterMainLeftTopPoint.Y
                conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(1, 1) +
                                                              (_cellDepth(1, 2) - _cellDepth(1, 1)) * sou), 8, yDisplayDigit).ToString)

                targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                Dim yStartPoint1 As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                                                         pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yStartPoint1, Color.Black, TextFormatFlags.NoPadding)

            Else

                'y軸の最上部の目盛り文字を書く
                '文字列のサイズを取得
                Dim IchiryakuY As Single = _conterMainLeftBottomPoint.Y - _cellDepth(1, 1) * _drawHeightUnitM + targetStringSize.Height / 2
                ' In the bottom-up case, depth 0 is the frame bottom. The zero label is skipped
                ' when it would touch the first cell's label above it.
                Dim youseiY As Single = _conterMainLeftBottomPoint.Y - targetStringSize.Height / 2

                If IchiryakuY < youseiY Then

                    pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                    pointY = _conterMainLeftBottomPoint.Y

                    conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    Dim zeroPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                    TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, zeroPoint, Color.Black, TextFormatFlags.NoPadding)

                End If

                '順方向

                ymm = _cellDepth(1, 1) * _drawHeightUnitM
                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = _conterMainLeftBottomPoint.Y - ymm

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = _conterMainLeftBottomPoint.Y - ymm
                conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(1, 1)), 8, yDisplayDigit).ToString)

                targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Dim yStartPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yStartPoint, Color.Black, TextFormatFlags.NoPadding)

                '目盛り文字が重ならない範囲を求める
                Dim labelHeight As Single = targetStringSize.Height
                ' Labels stack upward here, so lastLabelTop tracks the upper edge of the last
                ' label. Each new label must end above it and start below labelLimitY, the top of
                ' the deepest label.
                Dim lastLabelTop As Single = pointY - labelHeight / 2
                Dim labelBottom As Single = 0
                Dim labelLimitY As Single = CSng(_conterMainLeftBottomPoint.Y - _cellDepth(sou, 2) * _drawHeightUnitM + labelHeight / 2)

                ' Bottom-up ticks sit at each selected layer's real bottom depth, not at a uniform
                ' thickness. The loop stops at sou - 1 because layer sou gets its own final tick.
                For i = ConterInfo.YAxisScaleInterval To sou - 1 Step ConterInfo.YAxisScaleInterval
                    ymm = _cellDepth(i, 2) * _drawHeightUnitM 'y軸の目盛り値がymmセンチの所にある
                    pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                    pointY = _conterMainLeftBottomPoint.Y - ymm

                    lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                    lineStartY = _conterMainLeftBottomPoint.Y - ymm
                    conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                    labelBottom = pointY + labelHeight / 2
                    ' A label that would overlap the previous one is skipped without moving
                    ' lastLabelTop, so the next tick is compared with the last label actually
                    ' placed.
                    If lastLabelTop >= labelBottom Then
                        lastLabelTop = pointY - labelHeight / 2
                        If lastLabelTop >= labelLimitY Then
                            targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(i, 2)), 8, yDisplayDigit).ToString)

                            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

                            Dim yTickPoint As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                                                         pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yTickPoint, Color.Black, TextFormatFlags.NoPadding)

                        End If
                    End If
                Next i

                '水深の最大値のy軸目盛位置（ピクセル）

                ymm = _cellDepth(sou, 2) * _drawHeightUnitM

                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = _conterMainLeftBottomPoint.Y - ymm

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = _conterMainLeftBottomPoint.Y - ymm
                conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)

                targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(sou, 2)), 8, yDisplayDigit).ToString)

                targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                Dim ystartpoint2 As New Point(pointX - targetStringSize.Width - 2 + ConterInfo.YScaleLabelPositionX,
                                                         pointY - targetStringSize.Height / 2 + ConterInfo.YScaleLabelPositionY)

                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartpoint2, Color.Black, TextFormatFlags.NoPadding)

            End If

            'y軸Titleを描く
            'Y軸タイトルの描画用フォント
            Dim titleFontY As Font = New Font(ConterInfo.YTitleLabelFontName, ConterInfo.YTitleLabelFontSize, FontStyle.Regular,
                                                          GraphicsUnit.Point)

            targetStringSize = TextRenderer.MeasureText(conterGraphic, ConterInfo.YAxisTitle, titleFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

            ' After RotateTransform(-90), drawing at (-pointY, pointX) lands at (pointX, pointY)
            ' on the image, with the text running upward. pointY adds half the text width to the
            ' plot's mid-height, so the title is centred.
            pointX = ConterInfo.YTitleLabelPositionX
            pointY = CSng(_conterMainLeftTopPoint.Y + _conterMainLeftBottomPoint.Y) _
                                            / 2 + targetStringSize.Width / 2 + ConterInfo.YTitleLabelPositionY

            conterGraphic.RotateTransform(-90)
            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

            ' The opposite rotation that follows restores the transform, so the x-axis drawing
            ' below uses unrotated coordinates.
            conterGraphic.DrawString(ConterInfo.YAxisTitle, titleFontY, Brushes.Blue, -pointY, pointX)

            conterGraphic.RotateTransform(90)

            'x軸に目盛りを描く
            Dim tracking As Single
            Dim intervalDistance As Double
            Dim aspectText As String
            Dim xdisplayDigit As Integer
            Dim beforeDraw As Integer

            Dim cntLine As Integer

            Dim trackingSpace As Double

            ' The x axis runs 5 pixels above the frame top, with end ticks 5 to 10 pixels above
            ' it. Interior ticks use the same span.
            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5,
                                             _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)
            conterGraphic.DrawLine(framePen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 10,
                                                _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5)
            conterGraphic.DrawLine(framePen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 10,
                                               _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)

            '目盛線表示位置
            Dim lineCount As Long

            Dim pitchUnit As Single = 0

            ' Comparing rcv = True with each Checked value tests which button is on. Spaced mode
            ' takes a fixed number of intervals, and pitch mode takes a fixed spacing. A unit
            ' combo index above 0 divides the labels by 1000.
            Dim rcv As Boolean = True
            If rcv = _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then

                ' CInt throws on non-numeric text. The method's Catch then ends the frame drawing
                ' and disposes the pen.
                lineCount = CInt(_MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text)
                '幅に対する目盛りの間隔を求める
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    pitchUnit = 1000
                Else
                    pitchUnit = 1

                End If
            ElseIf rcv = _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                ' A spacing that cannot be read, or is zero, falls back to 1.
                If Not Single.TryParse(CType(_MainForm.TextBox_ConterX_Kyori_Picth, TextBox).Text, tracking) OrElse tracking = 0 Then
                    tracking = 1

                End If
                ' A unit combo index above 0 also multiplies the entered spacing by 1000, so it is
                ' in the same units as the distances.
                If 0 < _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex Then
                    pitchUnit = 1000
                    tracking = tracking * 1000
                Else
                    pitchUnit = 1

                End If

                ' Pitch mode draws floor(span / spacing) + 1 intervals. Example: span 250 and
                ' spacing 100 give 3, with ticks at 0, 100 and 200 and the closing label at 250.
                lineCount = Math.Floor(_totalTracking / tracking) + 1

            End If

            ' intervalDistance is the spaced-mode step. Example: 4 intervals over a span of 200
            ' give a tick every 50.
            intervalDistance = _totalTracking / lineCount

            xdisplayDigit = ConterInfo.XAxisDigit

            aspectText = String.Empty

            Dim axisLabelFontX As Font = New Font(ConterInfo.XScaleLabelFontName, ConterInfo.XScaleLabelFontSize,
                                                  FontStyle.Regular, GraphicsUnit.Point)

            Dim targetStringSizX As Size = TextRenderer.MeasureText(conterGraphic, myFnc.Fun_Format(1, 8, xdisplayDigit),
                                                                    axisLabelFontX, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

            '文字列を削るかどうか
            beforeDraw = 0

            targetString = String.Empty
            targetString = Trim(myFnc.Fun_Format((_minTracking + CSng(intervalDistance * lineCount)) / pitchUnit, 8, xdisplayDigit).ToString)

            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontX, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)
            Dim lastLineX As Integer = _conterMainRightTopPoint.X - targetStringSize.Width / 2 + ConterInfo.XScaleLabelPositionX

            ' cntLine runs one step past the last interval. The final pass writes only the end
            ' label, because the frame's own end tick already marks that spot.
            For cntLine = 0 To lineCount

                If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked = True Then

                    '目盛を描く線の表示位置（X軸始点原点に対し）

                    trackingSpace = cntLine * intervalDistance * _drawWidthUnitM

                ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked = True Then

                    '目盛を描く線の表示位置
                    trackingSpace = cntLine * tracking * _drawWidthUnitM

                    ' The closing pitch tick is placed at the full span, so the right edge gets
                    ' the true end distance even when the span is not a multiple of the spacing.
                    If cntLine = lineCount Then

                        trackingSpace = _totalTracking * _drawWidthUnitM

                    End If
                End If
                ' Tick positions are offsets from the left edge, so the left end of the axis
                ' always shows _minTracking.
                pointX = _conterMainLeftTopPoint.X + trackingSpace
                pointY = _conterMainLeftTopPoint.Y - 5

                lineStartX = _conterMainLeftTopPoint.X + trackingSpace
                lineStartY = _conterMainLeftTopPoint.Y - 10

                ' No tick line is drawn at the closing position; only its label is.
                If cntLine <> lineCount Then
                    conterGraphic.DrawLine(framePen, pointX, pointY, lineStartX, lineStartY)
                End If

                If _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked Then

                    ' The label adds the step offset to _minTracking and divides by pitchUnit.
                    ' Example: a min of 50, a step of 50 and cntLine 2 show 150, or 0.15 when
                    ' pitchUnit is 1000.
                    targetString = Trim(myFnc.Fun_Format((_minTracking + CSng(intervalDistance * cntLine)) / pitchUnit, 8, xdisplayDigit _
                                                         ).ToString)
                ElseIf _MainForm.RadioButton_ConterX_Kyori_Picth.Checked Then
                    targetString = Trim(myFnc.Fun_Format((_minTracking + (tracking * cntLine)) / pitchUnit, 8, xdisplayDigit _
                                                         ).ToString)

                    If cntLine = lineCount Then
                        ' The final label shows _minTracking plus the span, the distance at the right edge.
                        targetString = Trim(myFnc.Fun_Format((_minTracking + _totalTracking) / pitchUnit, 8, xdisplayDigit _
                                                         ).ToString)
                    End If

                End If

                targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontX, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                ' The label is centred on its tick and sits 5 pixels above the tick's top end,
                ' shifted by the configured offsets.
                Dim xStartPoint As New Point(pointX - targetStringSize.Width / 2 + ConterInfo.XScaleLabelPositionX,
                                             pointY - targetStringSize.Height - 5 + ConterInfo.XScaleLabelPositionY)

                ' A label is drawn only if it starts at or after the end of the last label drawn
                ' and, except for the final label, only if it ends inside the right edge.
                ' beforeDraw then moves to the new label's right end.
                If xStartPoint.X >= beforeDraw Then
                    lastLineX = _conterMainRightTopPoint.X

                    If cntLine = lineCount OrElse
                        lastLineX >= xStartPoint.X + targetStringSize.Width Then

                        TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontX, xStartPoint, Color.Black, TextFormatFlags.NoPadding)


                        beforeDraw = xStartPoint.X + targetStringSize.Width

                    End If
                End If
            Next cntLine

            ' The unit caption is the unit combo's text in parentheses, drawn just right of the
            ' plot's top-right corner.
            aspectText = String.Format("({0})", _MainForm.ComboBox_ConterX_Kyori_PicthUnit.Text)

            Dim titleFontX As Font = New Font(ConterInfo.XTitleLabelFontName, ConterInfo.XTitleLabelFontSize, FontStyle.Regular,
                                              GraphicsUnit.Point)

            targetStringSize = TextRenderer.MeasureText(conterGraphic, aspectText, titleFontX, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

            pointX = _conterMainRightTopPoint.X + 15 - targetStringSize.Width / 2 + ConterInfo.XTitleLabelPositionX
            pointY = _conterMainLeftTopPoint.Y

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            conterGraphic.DrawString(aspectText, titleFontX, Brushes.Blue, pointX, pointY)

            ' Fonts and the pen are released before the optional selected-cell line, which uses
            ' its own pen inside a Using block.
            titleFontX.Dispose()
            axisLabelFontX.Dispose()
            axisLabelFontY.Dispose()
            titleFontY.Dispose()

            framePen.Dispose()

            ' The selected-cell line is drawn only outside text mode, for ObservationDataType 0,
            ' and only while MainFormInfo.ZensoHeikin is off.
            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                If ObservationDataType = 0 Then
                    If MainFormInfo.ZensoHeikin = False Then
                        ' SelectBin is 0-based, while _cellDepth layers start at 1.
                        Dim select_bin As Integer = MainFormInfo.SelectBin + 1

                        Dim bin_depth As Single = (_cellDepth(select_bin, 1) + _cellDepth(select_bin, 2)) / 2
                        If ConterInfo.DisplayMaxDepth <> 0 AndAlso ConterInfo.DisplayMaxDepth < bin_depth Then
                            bin_depth = ConterInfo.DisplayMaxDepth
                        End If

                        ' The line sits at the cell's mid-depth, limited to DisplayMaxDepth and to
                        ' the frame bottom, and is always measured down from the top edge.
                        ' Example: a cell from 2.0 to 2.5 at 25.55 pixels per unit lies 57.5
                        ' pixels below the top.
                        Dim selectBin_y As Single = _conterMainLeftTopPoint.Y + bin_depth * _drawHeightUnitM
                        If _conterMainLeftBottomPoint.Y < selectBin_y Then
                            selectBin_y = _conterMainLeftBottomPoint.Y
                        End If


                        Using selectBeamPen As New Pen(Color.FromArgb(255, 128, 0, 255), 1)
                            '描画対象の表示

                            conterGraphic.DrawLine(selectBeamPen, _conterMainLeftTopPoint.X, selectBin_y, _conterMainRightTopPoint.X, selectBin_y)
                        End Using
                    End If
                End If
            End If


        Catch ex As Exception
            framePen.Dispose()

        End Try

    End Sub


	''' <summary>
	''' 等高線の枠と目盛を描く 描画原点：等高線の左下座標、描画サイズ：等高線の幅、高さ
	''' </summary>
    Private Shared Sub 枠描画_TS(ByRef conterGraphic As Graphics)

        ' Time-axis counterpart of 枠描画_BT. The y axis is built the same way, except that ticks
        ' always follow each layer's real bottom depth. The x axis places ticks and date labels by
        ' the Tscale mode, and it reads the span fields from CalcConterPitchSize_TS, so it must
        ' run after that method in the same build.
        Dim i As Integer

        Dim ymm As Double
        Dim pointY As Single

        Dim targetString As String

        Dim pointX As Single

        Dim ensemblePitch As Double
        Dim maxHairetu As Integer
        Dim lineCount As Long
        Dim gridPitch As Single
        Dim drawTrackingPitch As Double
        Dim bunboHen() As Long = Nothing
        Dim setNo() As Long = Nothing
        Dim startdate As Date
        Dim enddate As Date

        Dim lineStartX As Single
        Dim lineStartY As Single
        Dim lineEndX As Single
        Dim lineEndY As Single
        ' These values give the calendar days of the first and last drawn ensembles. The monthly
        ' mode rebuilds whole-day boundaries from them.
        Dim beforeClock As Date = _adcpClock(DrawStartEns - 1)

        Dim yearFirst As Integer = beforeClock.Year
        Dim monthFirst As Integer = beforeClock.Month
        Dim dayFirst As Integer = beforeClock.Day

        Dim yearLast As Integer = _adcpClock(DrawEndEns - 1).Year
        Dim monthLast As Integer = _adcpClock(DrawEndEns - 1).Month
        Dim dayLast As Integer = _adcpClock(DrawEndEns - 1).Day

        '罫線
        Dim axisPen As Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

        'フレームを描画
        conterGraphic.DrawLine(axisPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y)
        conterGraphic.DrawLine(axisPen, _conterMainLeftBottomPoint.X, _conterMainLeftBottomPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)
        conterGraphic.DrawLine(axisPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y, _conterMainLeftTopPoint.X, _conterMainLeftBottomPoint.Y)
        conterGraphic.DrawLine(axisPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y, _conterMainRightBottomPoint.X, _conterMainRightBottomPoint.Y)

        targetString = String.Empty

        'y軸の目盛り描画用フォント
        Dim axisLabelFontY As Font = New Font(ConterInfo.YScaleLabelFontName,
                                              ConterInfo.YScaleLabelFontSize,
                                              FontStyle.Regular,
                                              GraphicsUnit.Point)

        conterGraphic.DrawLine(axisPen,
                               _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y, _
                               _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)

        'y軸の最上部の目盛り線を書く
        conterGraphic.DrawLine(axisPen,
                               _conterMainLeftTopPoint.X - ConterMarginYJiku - 5, _conterMainLeftTopPoint.Y, _
                               _conterMainLeftTopPoint.X - ConterMarginYJiku, _conterMainLeftTopPoint.Y)

        conterGraphic.DrawLine(axisPen,
                               _conterMainLeftBottomPoint.X - ConterMarginYJiku - 5, _conterMainLeftBottomPoint.Y, _
                               _conterMainLeftBottomPoint.X - ConterMarginYJiku, _conterMainLeftBottomPoint.Y)
        'y軸の最上部の目盛り文字を書く
        '文字列のサイズを取得
        Dim targetStringSizeY As Size = New Size()

        ' The zero label is measured only when CanDisplayYAxisZero is set. Otherwise targetString
        ' stays empty with zero size, so the zero-label step below writes nothing visible.
        If ConterInfo.CanDisplayYAxisZero Then

            targetString = Trim(myFnc.Fun_Format(0, 8, ConterInfo.YAxisDigit).ToString)
            targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

        End If

        Dim yDisplayDigit As Integer = ConterInfo.YAxisDigit
        ' A LookingFirst of 1 places depth 0 on the top edge, with deeper layers below it.
        If finalData.LookingFirst = 1 Then
            Dim IchiryakuY As Single = _conterMainLeftTopPoint.Y + targetStringSizeY.Height / 2
            Dim youseiY As Single = _conterMainLeftTopPoint.Y + _cellDepth(1, 1) * _drawHeightUnitM - targetStringSizeY.Height / 2

            ' The zero label is drawn only if it ends above the upper edge of the first cell's
            ' label, as in 枠描画_BT.
            If IchiryakuY <= youseiY Then
                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = _conterMainLeftTopPoint.Y

                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Dim ystartPoint As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint, Color.Black, TextFormatFlags.NoPadding)
            End If

            '順方向

            ymm = _cellDepth(1, 1) * _drawHeightUnitM
            pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            pointY = ymm + _conterMainLeftTopPoint.Y

            lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
            lineStartY = ymm + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

            targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(1, 1)), 8, yDisplayDigit).ToString)

            targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim ystartPoint1 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint1, Color.Black, TextFormatFlags.NoPadding)

            '目盛り文字が重ならない範囲を求める
            Dim labelHeight As Single = targetStringSizeY.Height
            Dim lastLabelBottom As Single = pointY + labelHeight / 2
            ' labelLimitY keeps intermediate labels clear of the final label at the bottom of
            ' layer sou.
            Dim labelLimitY As Single = CSng(_conterMainLeftTopPoint.Y + _cellDepth(sou, 2) * _drawHeightUnitM - labelHeight / 2)

            ' Ticks run to sou - 1 because layer sou gets the separate final tick below, so its
            ' label is always drawn.
            For i = ConterInfo.YAxisScaleInterval To sou - 1 Step ConterInfo.YAxisScaleInterval

                ymm = _cellDepth(i, 2) * _drawHeightUnitM 'y軸の目盛り値がymmセンチの所にある

                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = ymm + _conterMainLeftTopPoint.Y

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = ymm + _conterMainLeftTopPoint.Y
                conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

                If pointY - labelHeight / 2 >= lastLabelBottom Then
                    lastLabelBottom = pointY + labelHeight / 2
                    If labelLimitY >= lastLabelBottom Then
                        targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(i, 2)), 8, yDisplayDigit).ToString)
                        targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                                TextFormatFlags.NoPadding)

                        Dim ystartPoint2 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

                        TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint2, Color.Black, TextFormatFlags.NoPadding)
                    End If
                End If
            Next i

            '水深の最大値のy軸目盛位置（ピクセル）

            ymm = _cellDepth(sou, 2) * _drawHeightUnitM 'y軸の目盛り値がymmセンチの所にある

            ' The final tick marks the bottom of layer sou, which lies on the frame bottom because
            ' _drawHeightUnitM was derived from that depth.
            pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            pointY = ymm + _conterMainLeftTopPoint.Y

            lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
            lineStartY = ymm + _conterMainLeftTopPoint.Y
            conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

            targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(sou, 2)), 8, yDisplayDigit).ToString)

            targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                TextFormatFlags.NoPadding)

            Dim ystartPoint3 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint3, Color.Black, TextFormatFlags.NoPadding)

        Else

            'y軸の最上部の目盛り文字を書く
            '文字列のサイズを取得
            Dim ichiryakuY As Single = _conterMainLeftBottomPoint.Y - _cellDepth(1, 1) * _drawHeightUnitM + targetStringSizeY.Height / 2
            Dim youseiY As Single = _conterMainLeftBottomPoint.Y - targetStringSizeY.Height / 2

            ' In the bottom-up case the zero label sits on the frame bottom and is dropped if it
            ' would touch the first cell's label above it.
            If ichiryakuY < youseiY Then

                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5

                pointY = _conterMainLeftBottomPoint.Y
                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Dim ystartPoint As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

                TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint, Color.Black, TextFormatFlags.NoPadding)
            End If

            '順方向

            ymm = _cellDepth(1, 1) * _drawHeightUnitM
            pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            pointY = _conterMainLeftBottomPoint.Y - ymm
            lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
            lineStartY = _conterMainLeftBottomPoint.Y - ymm

            conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

            targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(1, 1)), 8, yDisplayDigit).ToString)

            targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString,
                                                        axisLabelFontY, New Size(1000, 1000),
                                                        TextFormatFlags.NoPadding)

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim ystartPoint1 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint1, Color.Black, TextFormatFlags.NoPadding)

            '目盛り文字が重ならない範囲を求める
            Dim labelHeight As Single = targetStringSizeY.Height
            Dim lastLabelTop As Single = pointY - labelHeight / 2
            Dim labelBottom As Single = 0
            Dim labelLimitY As Single = CSng(_conterMainLeftBottomPoint.Y - _cellDepth(sou, 2) * _drawHeightUnitM + labelHeight / 2)

            For i = ConterInfo.YAxisScaleInterval To sou - 1 Step ConterInfo.YAxisScaleInterval

                'y軸の目盛り値がymmセンチの所にある
                ymm = _cellDepth(i, 2) * _drawHeightUnitM
                pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
                pointY = _conterMainLeftBottomPoint.Y - ymm

                lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
                lineStartY = _conterMainLeftBottomPoint.Y - ymm
                conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

                labelBottom = pointY + labelHeight / 2
                ' An overlapping label is skipped without updating lastLabelTop, so later ticks
                ' are compared with the last label actually drawn.
                If lastLabelTop >= labelBottom Then
                    lastLabelTop = pointY - labelHeight / 2
                    If lastLabelTop >= labelLimitY Then

                        targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(i, 2)), 8, yDisplayDigit).ToString)

                        targetStringSizeY = TextRenderer.MeasureText(conterGraphic,
                                                                    targetString, axisLabelFontY, New Size(1000, 1000),
                                                                    TextFormatFlags.NoPadding)

                        Dim yStartPoint2 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX,
                                                     pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)

                        TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, yStartPoint2, Color.Black, TextFormatFlags.NoPadding)

                    End If
                End If
            Next i

            '水深の最大値のy軸目盛位置（ピクセル）

            ymm = _cellDepth(sou, 2) * _drawHeightUnitM 'y軸の目盛り値がymmセンチの所にある

            pointX = _conterMainLeftTopPoint.X - ConterMarginYJiku - 5
            pointY = _conterMainLeftBottomPoint.Y - ymm

            lineStartX = _conterMainLeftTopPoint.X - ConterMarginYJiku
            lineStartY = _conterMainLeftBottomPoint.Y - ymm
            conterGraphic.DrawLine(axisPen, pointX, pointY, lineStartX, lineStartY)

            targetString = Trim(myFnc.Fun_Format(CSng(_cellDepth(sou, 2)), 8, yDisplayDigit).ToString)

            targetStringSizeY = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFontY, New Size(1000, 1000),
                TextFormatFlags.NoPadding)

            Dim ystartPoint3 As New Point(pointX - targetStringSizeY.Width - 2 + ConterInfo.YScaleLabelPositionX, pointY - targetStringSizeY.Height / 2 + ConterInfo.YScaleLabelPositionY)
            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFontY, ystartPoint3, Color.Black, TextFormatFlags.NoPadding)

        End If

        'y軸Titleを描く
        'Y軸タイトルの描画用フォント
        Dim titleFontY As Font = New Font(ConterInfo.YTitleLabelFontName, ConterInfo.YTitleLabelFontSize, FontStyle.Regular,
                                          GraphicsUnit.Point)

        targetStringSizeY = TextRenderer.MeasureText(conterGraphic, ConterInfo.YAxisTitle, titleFontY, New Size(1000, 1000),
            TextFormatFlags.NoPadding)

        pointX = ConterInfo.YTitleLabelPositionX
        pointY = CSng(_conterMainLeftTopPoint.Y + _conterMainLeftBottomPoint.Y) / 2 _
                                        + targetStringSizeY.Width / 2 + ConterInfo.YTitleLabelPositionY

        ' The same rotate, draw and rotate-back sequence as in 枠描画_BT centres the vertical title
        ' on the plot's mid-height.
        conterGraphic.RotateTransform(-90)
        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        conterGraphic.DrawString(ConterInfo.YAxisTitle, titleFontY, Brushes.Blue, -pointY, pointX)
        conterGraphic.RotateTransform(90)

        'x軸に目盛りを描く
        conterGraphic.DrawLine(axisPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5,
                                        _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)
        conterGraphic.DrawLine(axisPen, _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 10,
                                        _conterMainLeftTopPoint.X, _conterMainLeftTopPoint.Y - 5)
        conterGraphic.DrawLine(axisPen, _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 10,
                                        _conterMainRightTopPoint.X, _conterMainRightTopPoint.Y - 5)

        ' Each mode sets lineCount and a per-tick spacing. ensemblePitch, in seconds, gives the
        ' tick position, and drawTrackingPitch, in milliseconds, gives the label time.
        If Tscale = "Evenly" Then

            '与えられた数で線を引く
            gridPitch = CInt(_MainForm.ComboBox_ConterX_Jikan_SpacedCount.Text)

            '幅に対する目盛りの間隔を求める
            _endDrawDataTime = _adcpClock(DrawEndEns)

            _startDrawDataTime = _adcpClock(DrawStartEns - 1)

            ' Example: a span of 3,600 seconds split into 6 gives ticks every 600 seconds,
            ' labelled 10 minutes apart.
            Dim drawSpan As TimeSpan = _endDrawDataTime - _startDrawDataTime

            drawTrackingPitch = drawSpan.TotalMilliseconds / gridPitch

            maxHairetu = CInt(_MainForm.ComboBox_ConterX_Jikan_SpacedCount.Text)

            ensemblePitch = drawSpan.TotalMilliseconds / 1000 / maxHairetu
            ' Evenly spaced mode draws exactly the requested count of intervals, with the last
            ' boundary on the right edge.
            lineCount = CLng(gridPitch)

        ElseIf Tscale = "Monthly" Then

            gridPitch = 1

            ' The monthly axis spans midnight of the first day to midnight after the last day.
            startdate = CDate(yearFirst & "/" & monthFirst & "/" & dayFirst & " " & "00:00:00")
            enddate = CDate(yearLast & "/" & monthLast & "/" & dayLast & " " & "00:00:00").AddDays(1)

            ' DateDiff with "m" counts the month boundaries crossed, and one is added, giving the
            ' number of monthly ticks.
            maxHairetu = DateDiff("m", startdate, enddate) + 1

            ReDim bunboHen(maxHairetu)
            ReDim setNo(maxHairetu)

            ' setNo(h) accumulates day offsets from startdate, month by month. The first entry is
            ' the days left in the first month after its start day, and each later entry adds the
            ' next month's length plus one. Tick h is drawn setNo(h) days after the axis start.
            For hairetu As Integer = 1 To maxHairetu

                If hairetu = 1 Then

                    '一番前
                    Dim Nissu As Integer = DateTime.DaysInMonth(yearFirst, monthFirst) - dayFirst
                    bunboHen(hairetu) = Nissu * 60 * 60 * 24
                    setNo(1) = Nissu
                Else

                    Dim setYear As Integer = startdate.AddDays(setNo(hairetu - 1)).Year
                    Dim setMonth As Integer = startdate.AddDays(setNo(hairetu - 1) + 1).Month

                    Dim Nissu As Integer = DateTime.DaysInMonth(setYear, setMonth) + 1
                    bunboHen(hairetu) = Nissu * 60 * 60 * 24
                    setNo(hairetu) = setNo(hairetu - 1) + Nissu
                End If
            Next hairetu

            ' One tick per month, with the closing label added at the right edge.
            lineCount = CLng(Math.Ceiling((maxHairetu / 1)))

        ElseIf Tscale = "Dayly" Then

            ' Daily ticks are gridPitch days apart; because the span is whole days, ensemblePitch
            ' equals 86,400 × gridPitch seconds. Example: 7 days at a pitch of 2 give ceil(3.5) =
            ' 4, with ticks at 0, 2, 4 and 6 days and the closing label at the day after the last
            ' day.
            gridPitch = CInt(_MainForm.Combo_CoX_Jikan_Daily.Text)
            drawTrackingPitch = gridPitch * 60 * 60 * 24 * 1000
            maxHairetu = CInt(Math.Round(_totalDrawTime.Days / 1))

            ' The span divided by its own day count gives 86,400 seconds per day, and the pitch
            ' then scales that.
            ensemblePitch = _totalDrawTime.TotalSeconds / maxHairetu * gridPitch

            lineCount = CLng(Math.Ceiling(maxHairetu / gridPitch))

        ElseIf Tscale = "Minutely" Then

            ' Minute ticks fall every gridPitch minutes from the rounded start. Example: 10:00 to
            ' 11:00 at a pitch of 15 gives 60 minutes and 4 ticks at 10:00, 10:15, 10:30 and
            ' 10:45, with 11:00 labelled at the right edge.
            gridPitch = CSng(_MainForm.Combo_CoX_Jikan_Min.Text)
            drawTrackingPitch = gridPitch * 60 * 1000

            maxHairetu = CInt(_totalDrawTime.TotalMinutes / 1)
            ' Because the span was rounded to multiples of the pitch, ensemblePitch comes out at
            ' 60 × gridPitch seconds.
            ensemblePitch = _totalDrawTime.TotalSeconds / maxHairetu * gridPitch

            lineCount = CLng(Math.Ceiling((maxHairetu / gridPitch)))

        End If

        yDisplayDigit = ConterInfo.XAxisDigit

        targetString = String.Empty
        Dim secondText As String = String.Empty
        Dim firsttext As String = String.Empty

        'フォントオブジェクトの生成
        Dim axisLabelFontX As Font = New Font(ConterInfo.XScaleLabelFontName, ConterInfo.XScaleLabelFontSize,
                                              FontStyle.Regular, GraphicsUnit.Point)


        ' XAxisSeriesFormat is split at a single space into up to two format strings. The first
        ' forms the upper label row, and the second, when present, forms the lower row next to the
        ' axis.
        Dim dateSeriesText() As String = ConterInfo.XAxisSeriesFormat.Split(Space(1))

        Dim dateForm As String = String.Empty

        If 1 < dateSeriesText.Count Then
            If dateSeriesText(0).Length < dateSeriesText(1).Length Then
                dateForm = dateSeriesText(1)

            Else
                dateForm = dateSeriesText(0)

            End If
        Else
            dateForm = dateSeriesText(0)

        End If
        ' Ticks and labels are drawn only when there is more than one ensemble, and the fonts and
        ' the pen are disposed inside this block.
        If 1 < TotalEnsNum Then

            '文字列の大きさを取得する
            Dim targetStringSizX As Size = TextRenderer.MeasureText(conterGraphic, dateForm, axisLabelFontX, New Size(1000, 1000),
                                                                    TextFormatFlags.NoPadding)

            '前回表示した位置を保持して、今回の位置が重なる場合、文字列を表示しない
            Dim nextXstart As Integer = 0
            Dim dateString As String = String.Empty
            Dim lastCntX As Integer = 0

            Dim tracking As Double '軸数値表示位置
            Dim labelDate As Date '目盛りの位置に表示する日時

            For cnt As Integer = 0 To lineCount

                ' The final pass is pinned to the right edge and draws no tick, because the
                ' frame's end tick is already there.
                If cnt = lineCount Then

                    lineStartX = _conterMainRightTopPoint.X
                    lineStartY = _conterMainLeftTopPoint.Y - 5

                    lineEndX = _conterMainRightTopPoint.X
                    lineEndY = _conterMainLeftTopPoint.Y - 10

                Else

                    ' Monthly ticks use the cumulative day offsets. Every other mode multiplies
                    ' the tick index by a fixed spacing in seconds.
                    If Tscale = "Monthly" Then

                        ensemblePitch = setNo(cnt) * 86400
                        tracking = ensemblePitch * _drawWidthUnitS

                    Else

                        ' Example: tick 3 at 600 seconds per tick and 0.183 pixels per second sits
                        ' about 330 pixels right of the left edge.
                        tracking = cnt * ensemblePitch * _drawWidthUnitS

                    End If

                    lineStartX = _conterMainLeftTopPoint.X + tracking
                    lineStartY = _conterMainLeftTopPoint.Y - 5

                    lineEndX = _conterMainLeftTopPoint.X + tracking
                    lineEndY = _conterMainLeftTopPoint.Y - 10

                End If


                If cnt <> lineCount Then

                    '横軸用

                    conterGraphic.DrawLine(axisPen, lineStartX, lineStartY, lineEndX, lineEndY)

                End If

                If Tscale = "Evenly" Then

                    ' Evenly spaced labels show the raw start time plus the tick index times the
                    ' millisecond spacing.
                    labelDate = _startDrawDataTime.AddMilliseconds(drawTrackingPitch * cnt)

                    If 1 < dateSeriesText.Length AndAlso Not String.IsNullOrEmpty(dateSeriesText(1)) Then
                        secondText = Format(labelDate, dateSeriesText(1))
                    Else
                        secondText = String.Empty
                    End If
                    firsttext = Format(labelDate, dateSeriesText(0))

                ElseIf Tscale = "Monthly" Then

                    ' Monthly labels: the first is the first day at midnight, the last is the day
                    ' after the last day, and each interior label is the date one day after its
                    ' tick's offset.
                    startdate = CDate(yearFirst & "/" & monthFirst & "/" & dayFirst & " " & "00:00:00")
                    enddate = CDate(yearLast & "/" & monthLast & "/" & dayLast & " " & "00:00:00")
                    If cnt = lineCount Then
                        labelDate = enddate.AddDays(1)
                    ElseIf cnt = 0 Then
                        labelDate = startdate
                    Else
                        Dim setYear As Integer = startdate.AddDays(setNo(cnt)).Year
                        Dim setMonth As Integer = startdate.AddDays(setNo(cnt) + 1).Month
                        Dim setDay As Integer = startdate.AddDays(setNo(cnt) + 1).Day
                        Dim setHour As Integer = startdate.AddDays(setNo(cnt) + 1).Hour
                        Dim setmin As Integer = startdate.AddDays(setNo(cnt) + 1).Minute
                        Dim setsec As Integer = startdate.AddDays(setNo(cnt) + 1).Second

                        labelDate = CDate(setYear & "/" & setMonth & "/" & setDay & " " & setHour & ":" & setmin & ":" & setsec)
                    End If

                    If 1 < dateSeriesText.Length AndAlso Not String.IsNullOrEmpty(dateSeriesText(1)) Then
                        secondText = Format(labelDate, dateSeriesText(1))
                    Else
                        secondText = String.Empty
                    End If
                    firsttext = Format(labelDate, dateSeriesText(0))

                ElseIf Tscale = "Dayly" Then

                    If cnt = lineCount Then
                        ' The daily closing label is midnight after the last day, matching the
                        ' axis end set in CalcConterPitchSize_TS.
                        labelDate = DateAdd("d", 1, _endDrawXjikuTime)
                    Else
                        ' Interior daily labels step from the midnight start by gridPitch days,
                        ' expressed in milliseconds.
                        labelDate = _startDrawXjikuTime.AddMilliseconds(drawTrackingPitch * cnt)
                    End If

                    If 1 < dateSeriesText.Length AndAlso Not String.IsNullOrEmpty(dateSeriesText(1)) Then
                        secondText = Format(labelDate, dateSeriesText(1))
                    Else
                        secondText = String.Empty
                    End If
                    firsttext = Format(labelDate, dateSeriesText(0))

                ElseIf Tscale = "Minutely" Then

                    If cnt = lineCount Then
                        ' The minute-mode closing label is the rounded axis end, such as 11:00 in
                        ' the earlier example.
                        labelDate = _endDrawXjikuTime
                    Else
                        labelDate = _startDrawXjikuTime.AddMilliseconds(drawTrackingPitch * cnt)
                    End If

                    If 1 < dateSeriesText.Length AndAlso Not String.IsNullOrEmpty(dateSeriesText(1)) Then
                        secondText = Format(labelDate, dateSeriesText(1))
                    Else
                        secondText = String.Empty
                    End If
                    firsttext = Format(labelDate, dateSeriesText(0))

                End If

                ' The lower row is measured first, because its height also sets how far above it
                ' the upper row sits.
                Dim targetStringSize As Size = TextRenderer.MeasureText(conterGraphic, secondText, axisLabelFontX, New Size(1000, 1000),
                                                            TextFormatFlags.NoPadding)

                conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                ' The lower row is centred on the tick, 5 pixels above the tick's top end.
                Dim xstartPoint As New Point(lineStartX - targetStringSize.Width / 2 + ConterInfo.XScaleLabelPositionX, lineStartY - targetStringSize.Height - 5 + ConterInfo.XScaleLabelPositionY)

                ' Both rows are drawn only when each starts at or after nextXstart and, except for
                ' the closing label, both end before lastCntX, the left side of a label centred on
                ' the right edge.
                If xstartPoint.X >= nextXstart Then

                    Dim targetStringSizeL As Size = TextRenderer.MeasureText(conterGraphic, firsttext, axisLabelFontX, New Size(1000, 1000),
                                                                TextFormatFlags.NoPadding)
                    conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    ' The upper row is centred on the same tick and stacked directly above the
                    ' lower row.
                    Dim xstartPointL As New Point(lineStartX - targetStringSizeL.Width / 2 + ConterInfo.XScaleLabelPositionX, lineStartY - targetStringSizeL.Height - 5 - targetStringSize.Height + ConterInfo.XScaleLabelPositionY)

                    If xstartPointL.X >= nextXstart Then

                        ' lastCntX is measured from the axis end time in the upper-row format,
                        ' because that text is what occupies the right edge.
                        dateString = Format(_endDrawXjikuTime, dateSeriesText(0))
                        Dim targetStrL As Size = TextRenderer.MeasureText(conterGraphic, dateString, axisLabelFontX, New Size(1000, 1000),
                                                                         TextFormatFlags.NoPadding)
                        lastCntX = CInt(_conterMainRightTopPoint.X - targetStrL.Width / 2 + ConterInfo.XScaleLabelPositionX)

                        If cnt = lineCount OrElse (lastCntX >= xstartPoint.X + targetStringSize.Width AndAlso lastCntX >= xstartPointL.X + targetStringSizeL.Width) Then

                            TextRenderer.DrawText(conterGraphic, secondText,
                                                  axisLabelFontX, xstartPoint, Color.Black, TextFormatFlags.NoPadding)
                            TextRenderer.DrawText(conterGraphic, firsttext,
                                                  axisLabelFontX, xstartPointL, Color.Black, TextFormatFlags.NoPadding)

                            ' nextXstart moves to the end of whichever row is wider, so the next
                            ' label clears both rows.
                            If targetStringSize.Width < targetStringSizeL.Width Then
                                nextXstart = CInt(xstartPointL.X + targetStringSizeL.Width)
                            Else
                                nextXstart = CInt(xstartPoint.X + targetStringSize.Width)

                            End If
                        End If

                    End If
                End If

            Next cnt
            axisLabelFontX.Dispose()
            axisLabelFontY.Dispose()
            titleFontY.Dispose()

            axisPen.Dispose()

            If _MainForm.CheckBox_TextModeSelect.Checked = False Then

                If ObservationDataType = 0 Then
                    If MainFormInfo.ZensoHeikin = False Then

                        Dim select_bin As Integer = MainFormInfo.SelectBin + 1

                        Dim bin_depth As Single = (_cellDepth(select_bin, 1) + _cellDepth(select_bin, 2)) / 2

                        If ConterInfo.DisplayMaxDepth <> 0 AndAlso ConterInfo.DisplayMaxDepth < bin_depth Then

                            bin_depth = ConterInfo.DisplayMaxDepth
                        End If

                        Dim selectBin_y As Single = _conterMainLeftTopPoint.Y + bin_depth * _drawHeightUnitM


                        If _conterMainLeftBottomPoint.Y < selectBin_y Then
                            selectBin_y = _conterMainLeftBottomPoint.Y
                        End If


                        Using selectBeamPen As New Pen(Color.FromArgb(255, 128, 0, 255), 1)
                            '描画対象の表示

                            conterGraphic.DrawLine(selectBeamPen, _conterMainLeftTopPoint.X, selectBin_y, _conterMainRightTopPoint.X, selectBin_y)
                        End Using
                    End If
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Draws a polyline from the per-ensemble values returned by GetBtAve across the distance axis.
    ''' When CanDrawBottomArea is set, it also fills the area between that line and the frame edge
    ''' with BottomAreaColor. Each segment joins ensemble ens to ens + 1, so the loop stops one
    ''' ensemble short of the end.
    ''' </summary>
    Private Shared Sub ボトムライン描画_BT(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer
        ' Distance-averaged data has fewer ensembles, so the end is clamped as in
        ' CalcConterPitchSize_BT.
        Dim bottomEndEns As Integer = DrawEndEns
        If MainFormInfo.Combo = True AndAlso AverageData IsNot Nothing AndAlso cfg2.selectAve = True AndAlso
            cfg2.AveDistance = True AndAlso AverageData.GGATotalEnsNum < bottomEndEns Then
            bottomEndEns = AverageData.GGATotalEnsNum
        End If
        ' rangeEndEns counts the segments, and the point arrays are sized from it.
        rangeEndEns = bottomEndEns - DrawStartEns

        Dim n As Integer = finalData.NumberCell

        Dim checkDist() As Single
        Dim checkbt() As Single

        Dim x_start As Single

        '罫線

        Dim red As Integer = ConterInfo.BottomLineColor.R
        Dim green As Integer = ConterInfo.BottomLineColor.G
        Dim blue As Integer = ConterInfo.BottomLineColor.B
        Dim penwd As Integer = ConterInfo.BottomLineWidth

        Dim bottomPen As New Pen(Color.FromArgb(255, red, green, blue), penwd)

        checkDist = GetSigmaDistance()

        checkbt = GetBtAve()

        ' drawPoints holds one start point per segment plus four closing points. Each pass
        ' rewrites the four after its own point, so after the loop they close the polygon from the
        ' last segment through the two frame corners on the fill side.
        Dim drawPoints(rangeEndEns + 3) As Point

        Dim fromToLine(rangeEndEns - 1, 1) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()
        Dim dstart As Single
        Dim setDlide As Single
        Dim hSetDlide As Single

        Dim k As Integer = 0

        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If

        Dim pointOutsideXY As New System.Drawing.Point(0, 0)
        Dim pointinsideXY As New System.Drawing.Point(0, 0)

        ' A LookingFirst of 2 puts the fill side on the top corners; any other value uses the
        ' bottom corners.
        If finalData.LookingFirst = 2 Then

            pointOutsideXY = _conterMainLeftTopPoint

            pointinsideXY = _conterMainRightTopPoint

        Else

            pointOutsideXY = _conterMainLeftBottomPoint

            pointinsideXY = _conterMainRightBottomPoint

        End If
        Dim ens As Long
        ' ens is a 0-based index. The last pass reads ens + 1 = bottomEndEns - 1, the last
        ' ensemble in the range.
        For ens = DrawStartEns - 1 To bottomEndEns - 2
            k = ens - DrawStartEns + 1

            ' Values other than 9999 are divided by 100 before scaling, so a stored 1250 is drawn
            ' at depth 12.5, which is 319.4 pixels from the edge at 25.55 pixels per unit. A 9999
            ' value skips that division, giving an offset far past the frame that the clamps below
            ' pull onto the frame edge.
            If checkbt(ens) <> 9999 Then

                hSetDlide = CSng(checkbt(ens) / 100 * _drawHeightUnitM)

            Else

                hSetDlide = CSng(checkbt(ens) * _drawHeightUnitM)

            End If

            If checkbt(ens + 1) <> 9999 Then

                setDlide = CSng(checkbt(ens + 1) / 100 * _drawHeightUnitM)

            Else

                setDlide = CSng(checkbt(ens + 1) * _drawHeightUnitM)

            End If


            ' Segment ends are cumulative distances relative to the range start, measured from the
            ' right edge when Xflip is set and from the left edge otherwise. They mark each
            ' ensemble's own distance, not the cell midpoints used by the contour.
            If Xflip Then

                dstart = CSng((_conterMainRightTopPoint.X - (checkDist(ens) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM))

                x_start = CSng((_conterMainRightTopPoint.X - (checkDist(ens + 1) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM))
            Else

                dstart = CSng(((checkDist(ens) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)


                ' Example: a distance 40 past the start at 3.3 pixels per unit lands 132 pixels
                ' right of the left edge.
                x_start = CSng(((checkDist(ens + 1) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)
            End If


            'コンター描画

            Dim pointiti As Single
            Dim pointsaki As Single
            Dim pointitiY As Single
            Dim pointsakiY As Single

            pointiti = dstart
            pointsaki = x_start

            ' A LookingFirst of 2 measures up from the frame bottom; any other value measures down
            ' from the top.
            If finalData.LookingFirst = 2 Then
                pointitiY = _conterMainLeftBottomPoint.Y - hSetDlide
                pointsakiY = _conterMainLeftBottomPoint.Y - setDlide
            Else

                pointitiY = hSetDlide + _conterMainLeftTopPoint.Y
                pointsakiY = setDlide + _conterMainLeftTopPoint.Y

            End If
            ' Both ends are clamped into the frame's vertical span, so values out of range, and
            ' 9999 values, run along the top or bottom edge.
            If _conterMainLeftBottomPoint.Y < pointitiY Then
                pointitiY = _conterMainLeftBottomPoint.Y

            End If
            If _conterMainLeftBottomPoint.Y < pointsakiY Then
                pointsakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointitiY Then
                pointitiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointsakiY Then
                pointsakiY = _conterMainLeftTopPoint.Y
            End If

            ' X is rounded to two decimals and Y to whole pixels, with halves going away from
            ' zero, before the segment joins the path. Consecutive segments share an endpoint, so
            ' the path draws as one connected line.
            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointiti), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointitiY), 0, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointsaki), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointsakiY), 0, MidpointRounding.AwayFromZero)))

            fromToLine(k, 0).X = CInt(pointiti)
            fromToLine(k, 0).Y = CInt(pointitiY)

            fromToLine(k, 1).X = CInt(pointsaki)
            fromToLine(k, 1).Y = CInt(pointsakiY)

            If ConterInfo.CanDrawBottomArea Then

                ' When flipped, the inside and outside corners trade places, so the polygon closes
                ' on the side where the line ends.
                If Xflip Then
                    drawPoints(0).X = pointinsideXY.X
                    drawPoints(k).X = CInt(pointiti)
                    drawPoints(k).Y = CInt(pointitiY)

                    drawPoints(k + 1).X = pointOutsideXY.X
                    drawPoints(k + 1).Y = CInt(pointsakiY)

                    drawPoints(k + 2).X = pointOutsideXY.X
                    drawPoints(k + 2).Y = pointOutsideXY.Y

                    drawPoints(k + 3).X = pointinsideXY.X
                    drawPoints(k + 3).Y = pointinsideXY.Y

                    drawPoints(k + 4).X = pointinsideXY.X
                    drawPoints(k + 4).Y = CInt(pointsakiY)

                Else
                    drawPoints(0).X = _conterMainLeftTopPoint.X
                    drawPoints(k).X = CInt(pointiti)
                    drawPoints(k).Y = CInt(pointitiY)

                    drawPoints(k + 1).X = pointinsideXY.X
                    drawPoints(k + 1).Y = CInt(pointsakiY)

                    drawPoints(k + 2).X = pointinsideXY.X
                    drawPoints(k + 2).Y = pointinsideXY.Y

                    drawPoints(k + 3).X = pointOutsideXY.X
                    drawPoints(k + 3).Y = pointOutsideXY.Y

                    drawPoints(k + 4).X = pointOutsideXY.X
                    drawPoints(k + 4).Y = CInt(pointsakiY)

                End If

            End If

        Next ens


        Dim red1 As Integer = ConterInfo.BottomAreaColor.R
        Dim green1 As Integer = ConterInfo.BottomAreaColor.G
        Dim blue1 As Integer = ConterInfo.BottomAreaColor.B
        Dim setBrush As New SolidBrush(Color.FromArgb(255, red1, green1, blue1))

        ' The fill is painted before the line, so the line stays visible on top of the area.
        If ConterInfo.CanDrawBottomArea Then
            conterGraphic.FillPolygon(setBrush, drawPoints)
        End If

        conterGraphic.DrawPath(bottomPen, graphPath)
        setBrush.Dispose()
        bottomPen.Dispose()
        graphPath.Dispose()
        Return

    End Sub

    ''' <summary>
    ''' Time-axis version of the same line. Each ensemble's segment runs from its clock position
    ''' across the interval that follows, and the polygon closes through the corners on the fill
    ''' side.
    ''' </summary>
    Private Shared Sub ボトムライン描画_TS(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer
        rangeEndEns = DrawEndEns - DrawStartEns + 1

        Dim n As Integer = finalData.NumberCell

        '％の値から高さを求める
        Dim dstart As Single
        Dim ymarginpitch As Single

        Dim red As Integer = ConterInfo.BottomLineColor.R
        Dim green As Integer = ConterInfo.BottomLineColor.G
        Dim blue As Integer = ConterInfo.BottomLineColor.B
        Dim penwd As Integer = ConterInfo.BottomLineWidth

        Dim bottomPen As New Pen(Color.FromArgb(255, red, green, blue), penwd)

        ' The returned distances are not used here, but the call still refreshes the cfg4 source
        ' flags from the radio buttons.
        GetSigmaDistance()

        Dim checkbt() As Single = GetBtAve()

        Dim drawPoints(rangeEndEns + 4) As Point
        Dim threewidthLine(rangeEndEns - 1, 1) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()

        Dim k As Integer = 0

        ' A copy of the last value is appended to checkbt so the last ensemble can read ens + 1.
        ' This matches the extra time entries added in CreateConter_TS.
        ReDim Preserve checkbt(UBound(checkbt) + 1)
        checkbt(UBound(checkbt)) = checkbt(UBound(checkbt) - 1)

        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If

        Dim pointx_start As Single
        Dim pointx_next As Single
        Dim pointSakiY As Single

        Dim ens As Long
        ' Unlike the distance version, this loop includes the last ensemble, whose segment uses
        ' the appended values.
        For ens = DrawStartEns - 1 To DrawEndEns - 1

            k = ens - DrawStartEns + 1
            ' This applies the same 9999 rule as ボトムライン描画_BT: ordinary values are divided by 100
            ' before scaling, and 9999 ends up clamped to the frame edge.
            If checkbt(ens) <> 9999 Then

                dstart = CSng(checkbt(ens) / 100 * _drawHeightUnitM)

            Else

                dstart = CSng(checkbt(ens) * _drawHeightUnitM)

            End If

            If checkbt(ens + 1) <> 9999 Then

                ymarginpitch = CSng(checkbt(ens + 1) / 100 * _drawHeightUnitM)

            Else

                ymarginpitch = CSng(checkbt(ens + 1) * _drawHeightUnitM)

            End If

            '起点座標
            pointx_start = CSng(((_adcpClock(ens) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS) + _conterMainLeftTopPoint.X)
            '相手先座標
            pointx_next = CSng((_progTimeSec(ens + 1) * _drawWidthUnitS) + pointx_start)

            ' The segment ends at the start plus the next interval, which is where the next
            ' ensemble's cell begins in DrawContour_TS.
            Dim pointitiX As Single = pointx_start
            Dim pointSakiX As Single = pointx_next

            Dim pointitiY As Single
            ' A LookingFirst of 2 measures up from the bottom edge; any other value measures down
            ' from the top.
            If finalData.LookingFirst = 2 Then
                pointitiY = _conterMainLeftBottomPoint.Y - dstart
                pointSakiY = _conterMainLeftBottomPoint.Y - ymarginpitch

            Else

                pointitiY = dstart + _conterMainLeftTopPoint.Y
                pointSakiY = ymarginpitch + _conterMainLeftTopPoint.Y

            End If

            If _conterMainLeftBottomPoint.Y < pointitiY Then
                pointitiY = _conterMainLeftBottomPoint.Y

            End If
            If _conterMainLeftBottomPoint.Y < pointSakiY Then
                pointSakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointitiY Then
                pointitiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointSakiY Then
                pointSakiY = _conterMainLeftTopPoint.Y
            End If

            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointitiX), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointitiY), 0, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointSakiX), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointSakiY), 0, MidpointRounding.AwayFromZero)))

            threewidthLine(k, 0).X = CInt(pointitiX)
            threewidthLine(k, 0).Y = CInt(pointitiY)
            threewidthLine(k, 1).X = CInt(pointSakiX)
            threewidthLine(k, 1).Y = CInt(pointSakiY)

            If ConterInfo.CanDrawBottomArea Then

                If ens = DrawStartEns - 1 Then

                    drawPoints(0).X = CInt(pointx_start)
                    If k = 1 Then

                        drawPoints(0).Y = CInt(pointitiY)
                    End If
                End If
                ' drawPoints(k + 1) collects each segment start. The closing points after the loop
                ' add the last end point, drop to the corner row on the fill side, run back to the
                ' first point's X, and rise to the last end height.
                drawPoints(k + 1).X = CInt(pointitiX)
                drawPoints(k + 1).Y = CInt(pointitiY)

            End If

        Next ens

        Dim red1 As Integer = ConterInfo.BottomAreaColor.R
        Dim green1 As Integer = ConterInfo.BottomAreaColor.G
        Dim blue1 As Integer = ConterInfo.BottomAreaColor.B
        Dim setBrush As New SolidBrush(Color.FromArgb(255, red1, green1, blue1))

        Dim pointsFromX As New Point
        Dim pointsFromY As New Point

        ' The fill side follows LookingFirst in the same way as in the distance version.
        If finalData.LookingFirst = 2 Then

            pointsFromX = _conterMainLeftTopPoint

            pointsFromY = _conterMainRightTopPoint

        Else

            pointsFromX = _conterMainLeftBottomPoint

            pointsFromY = _conterMainRightBottomPoint

        End If

        If ConterInfo.CanDrawBottomArea Then

            drawPoints(k + 2).X = CInt(pointx_next)
            drawPoints(k + 2).Y = CInt(pointSakiY)
            drawPoints(k + 3).X = drawPoints(k + 2).X
            drawPoints(k + 3).Y = pointsFromY.Y

            drawPoints(k + 4).X = drawPoints(1).X
            drawPoints(k + 4).Y = pointsFromX.Y

            drawPoints(k + 5).X = drawPoints(1).X
            drawPoints(k + 5).Y = CInt(pointSakiY)

            conterGraphic.FillPolygon(setBrush, drawPoints)

        End If


        ' The line is drawn after the fill, so it stays visible.
        conterGraphic.DrawPath(bottomPen, graphPath)
        setBrush.Dispose()
        bottomPen.Dispose()
        graphPath.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a line at the level given by the pressure series over the distance axis, always
    ''' measured up from the frame bottom. It can also fill an area using the bottom-area settings.
    ''' </summary>
    Private Shared Sub 水面描画(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer
        rangeEndEns = DrawEndEns - DrawStartEns

        Dim n As Integer = finalData.NumberCell

        Dim checkDist() As Single

        Dim setDlide As Single
        Dim hSetDlide As Single

        Dim x_start As Single

        '罫線

        Dim red As Integer = ConterInfo.SurfaceLineColor.R
        Dim green As Integer = ConterInfo.SurfaceLineColor.G
        Dim blue As Integer = ConterInfo.SurfaceLineColor.B
        Dim penwd As Integer = ConterInfo.SurfaceLineWidth

        Dim bottomPen As New Pen(Color.FromArgb(255, red, green, blue), penwd)

        checkDist = GetSigmaDistance()

        Dim drawPoints(rangeEndEns + 3) As Point

        Dim fromToLine(rangeEndEns - 1, 1) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()

        Dim dstart As Single

        Dim k As Integer = 0

        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If

        Dim JikuWaterPressure() As Single = Nothing

        ' Pressure comes from AverageData when present, otherwise from finalData, matching the
        ' other series getters.
        If AverageData IsNot Nothing Then
            JikuWaterPressure = AverageData.Pressure
        Else
            JikuWaterPressure = finalData.Pressure
        End If

        Dim offsetFromBottom As Single = MainFormInfo.SettingsOffsetfromBottom

        Dim pointOutsideXY As New System.Drawing.Point(0, 0)
        Dim pointinsideXY As New System.Drawing.Point(0, 0)

        If finalData.LookingFirst = 2 Then

            pointOutsideXY = _conterMainLeftTopPoint

            pointinsideXY = _conterMainRightTopPoint

        Else

            pointOutsideXY = _conterMainLeftBottomPoint

            pointinsideXY = _conterMainRightBottomPoint

        End If

        Dim ens As Long
        ' The loop stops one ensemble short because each segment reads ens + 1.
        For ens = DrawStartEns - 1 To DrawEndEns - 2
            k = ens - DrawStartEns + 1

            ' The pressure is divided by 1000 and scaled to pixels, and offsetFromBottom is added
            ' to the pixel value without scaling. Example: offset 2, pressure 5000 and 40 pixels
            ' per unit give 2 + 200 = 202 pixels above the bottom.
            hSetDlide = CSng(offsetFromBottom + 1 * JikuWaterPressure(ens) / 1000 * _drawHeightUnitM)

            setDlide = CSng(offsetFromBottom + 1 * JikuWaterPressure(ens + 1) / 1000 * _drawHeightUnitM)
            '起点座標
            If Xflip Then

                dstart = CSng((_conterMainRightTopPoint.X - (checkDist(ens) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM))

                x_start = CSng((_conterMainRightTopPoint.X - (checkDist(ens + 1) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM))
            Else

                dstart = CSng(((checkDist(ens) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)

                x_start = CSng(((checkDist(ens + 1) - checkDist(DrawStartEns - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)

            End If
			'ラインを描く
            'GraphicsPathに追加

            Dim pointiti As Single
            Dim pointsaki As Single
            Dim pointitiY As Single
            Dim pointsakiY As Single

            pointiti = dstart
            pointsaki = x_start

            pointitiY = _conterMainLeftBottomPoint.Y - hSetDlide
            pointsakiY = _conterMainLeftBottomPoint.Y - setDlide

            ' Clamping keeps the line inside the frame, whatever the pressure level.
            If _conterMainLeftBottomPoint.Y < pointitiY Then
                pointitiY = _conterMainLeftBottomPoint.Y

            End If

            If _conterMainLeftBottomPoint.Y < pointsakiY Then
                pointsakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointitiY Then
                pointitiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointsakiY Then
                pointsakiY = _conterMainLeftTopPoint.Y
            End If

            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointiti), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointitiY), 0, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointsaki), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointsakiY), 0, MidpointRounding.AwayFromZero)))

            fromToLine(k, 0).X = CInt(pointiti)
            fromToLine(k, 0).Y = CInt(pointitiY)

            fromToLine(k, 1).X = CInt(pointsaki)
            fromToLine(k, 1).Y = CInt(pointsakiY)

            'ポイントを追加していく

            If ConterInfo.CanDrawBottomArea Then

                ' The polygon points follow the same closing scheme as ボトムライン描画_BT.
                If Xflip Then
                    drawPoints(0).X = pointinsideXY.X
                    drawPoints(k).X = CInt(pointiti)
                    drawPoints(k).Y = CInt(pointitiY)

                    drawPoints(k + 1).X = pointOutsideXY.X
                    drawPoints(k + 1).Y = CInt(pointsakiY)

                    drawPoints(k + 2).X = pointOutsideXY.X
                    drawPoints(k + 2).Y = pointOutsideXY.Y

                    drawPoints(k + 3).X = pointinsideXY.X
                    drawPoints(k + 3).Y = pointinsideXY.Y

                    drawPoints(k + 4).X = pointinsideXY.X
                    drawPoints(k + 4).Y = CInt(pointsakiY)

                Else
                    drawPoints(0).X = CInt(_conterMainLeftTopPoint.X)
                    drawPoints(k).X = CInt(pointiti)
                    drawPoints(k).Y = CInt(pointitiY)

                    drawPoints(k + 1).X = CInt(pointinsideXY.X)
                    drawPoints(k + 1).Y = CInt(pointsakiY)

                    drawPoints(k + 2).X = CInt(pointinsideXY.X)
                    drawPoints(k + 2).Y = CInt(pointinsideXY.Y)

                    drawPoints(k + 3).X = CInt(pointOutsideXY.X)
                    drawPoints(k + 3).Y = CInt(pointOutsideXY.Y)

                    drawPoints(k + 4).X = CInt(pointOutsideXY.X)
                    drawPoints(k + 4).Y = CInt(pointsakiY)

                End If

            End If

        Next ens

        Dim red1 As Integer = ConterInfo.BottomAreaColor.R
        Dim green1 As Integer = ConterInfo.BottomAreaColor.G
        Dim blue1 As Integer = ConterInfo.BottomAreaColor.B
        Dim setBrush As New SolidBrush(Color.FromArgb(255, red1, green1, blue1))

        ' The fill is gated by CanDrawBottomArea and uses BottomAreaColor.
        If ConterInfo.CanDrawBottomArea Then
            conterGraphic.FillPolygon(setBrush, drawPoints)
        End If
        conterGraphic.DrawPath(bottomPen, graphPath)
        setBrush.Dispose()
        bottomPen.Dispose()
        graphPath.Dispose()
        Return

    End Sub

    ''' <summary>
    ''' Time-axis surface line. The level comes from the same pressure series as in 水面描画, but here
    ''' the offset is added before scaling. The optional air mask fills from the line up to the
    ''' frame top with AirMaskColor.
    ''' </summary>
    Private Shared Sub 水面描画_TS(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer
        rangeEndEns = DrawEndEns - DrawStartEns

        Dim n As Integer = finalData.NumberCell

        Dim setDlide As Single
        Dim hSetDlide As Single

        Dim x_start As Single, y_start As Single

        '罫線

        Dim red As Integer = ConterInfo.SurfaceLineColor.R
        Dim green As Integer = ConterInfo.SurfaceLineColor.G
        Dim blue As Integer = ConterInfo.SurfaceLineColor.B
        Dim penwd As Integer = ConterInfo.SurfaceLineWidth

        Dim bottomPen As New Pen(Color.FromArgb(255, red, green, blue), penwd)

        GetSigmaDistance()

        Dim JikuWaterPressure() As Single = Nothing

        If AverageData IsNot Nothing Then
            JikuWaterPressure = AverageData.Pressure
        Else
            JikuWaterPressure = finalData.Pressure
        End If

        ' The pressure series gets its last value repeated so the final ensemble can read ens + 1.
        ' ReDim Preserve makes a new array, so the source series keeps its length.
        ReDim Preserve JikuWaterPressure(UBound(JikuWaterPressure) + 1)
        JikuWaterPressure(UBound(JikuWaterPressure)) = JikuWaterPressure(UBound(JikuWaterPressure) - 1)

        Dim offsetFromBottom As Single = MainFormInfo.SettingsOffsetfromBottom

        Dim drawPoints(rangeEndEns + 5) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()

        Dim k As Integer = 0
        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If

        Dim pointNext As Single
        Dim pointName_sakiY As Single

        Dim ens As Long
        ' This loop includes the last ensemble, using the appended pressure and interval.
        For ens = DrawStartEns - 1 To DrawEndEns - 1

            k = ens - DrawStartEns + 1
            ' Example: offset 2, pressure 5000 and 40 pixels per unit give (2 + 5) × 40 = 280
            ' pixels above the bottom.
            y_start = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens) / 1000) * _drawHeightUnitM)
            '次の座標
            setDlide = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens + 1) / 1000) * _drawHeightUnitM)
            '起点座標
            x_start = CSng((_adcpClock(ens) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS) + _conterMainLeftTopPoint.X
            '相手先座標
            pointNext = CSng((_progTimeSec(ens + 1) * _drawWidthUnitS) + x_start)

            Dim pointName_i As Single = x_start
            Dim pointName_s As Single = pointNext

            Dim pointName_itiY As Single

            ' The level is always measured up from the frame bottom, whatever LookingFirst holds.
            pointName_itiY = _conterMainLeftBottomPoint.Y - y_start
            pointName_sakiY = _conterMainLeftBottomPoint.Y - setDlide

            If _conterMainLeftBottomPoint.Y < pointName_itiY Then
                pointName_itiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftBottomPoint.Y < pointName_sakiY Then
                pointName_sakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_itiY Then
                pointName_itiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_sakiY Then
                pointName_sakiY = _conterMainLeftTopPoint.Y
            End If

            ' Here Y keeps two decimals, unlike the whole-pixel Y of the bottom lines.
            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointName_i), 2, MidpointRounding.AwayFromZero)),
                                     Convert.ToSingle(Math.Round(CDbl(pointName_itiY), 2, MidpointRounding.AwayFromZero)),
                                     Convert.ToSingle(Math.Round(CDbl(pointName_s), 2, MidpointRounding.AwayFromZero)),
                                     Convert.ToSingle(Math.Round(CDbl(pointName_sakiY), 2, MidpointRounding.AwayFromZero)))

            ' The line path above was already built from the uncut level, so a cut changes only
            ' the mask edge, not the drawn line.
            If ConterInfo.CanDrawAirMasking Then
                'ポイントを追加していく

                If ConterInfo.CanSidelobeDownCut Then

                    ' With side-lobe cut on, the mask edge is lowered by SurfaceCutArea percent of
                    ' the pressure term. Example: a 6 % cut on pressure 5000 at 40 px per unit
                    ' with an offset of 2 gives (2 + 5 × 0.94) × 40 = 268 px above the bottom.
                    Dim ratio As Single = 1 - ConterInfo.SurfaceCutArea / 100
                    y_start = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens) / 1000 * ratio) * _drawHeightUnitM)
                    hSetDlide = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens + 1) / 1000 * ratio) * _drawHeightUnitM)

                    pointName_itiY = _conterMainLeftBottomPoint.Y - y_start
                    pointName_sakiY = _conterMainLeftBottomPoint.Y - hSetDlide

                    If _conterMainLeftBottomPoint.Y < pointName_itiY Then
                        pointName_itiY = _conterMainLeftBottomPoint.Y
                    End If
                    If _conterMainLeftBottomPoint.Y < pointName_sakiY Then
                        pointName_sakiY = _conterMainLeftBottomPoint.Y
                    End If
                    If _conterMainLeftTopPoint.Y > pointName_itiY Then
                        pointName_itiY = _conterMainLeftTopPoint.Y
                    End If
                    If _conterMainLeftTopPoint.Y > pointName_sakiY Then
                        pointName_sakiY = _conterMainLeftTopPoint.Y
                    End If

                End If

                ' drawPoints(0) repeats the first point, so the polygon starts on the line.
                If ens = DrawStartEns - 1 Then
                    drawPoints(0).X = CInt(x_start)

                    If k = 0 Then
                        drawPoints(0).Y = CInt(pointName_itiY)
                    End If
                End If

                drawPoints(k + 1).X = CInt(pointName_i)
                drawPoints(k + 1).Y = CInt(pointName_itiY)
            End If
        Next ens

        ' The mask colour is AirMaskColor, separate from the bottom-area colour.
        Dim red1 As Integer = ConterInfo.AirMaskColor.R
        Dim green1 As Integer = ConterInfo.AirMaskColor.G
        Dim blue1 As Integer = ConterInfo.AirMaskColor.B

        Dim setBrush As New SolidBrush(Color.FromArgb(255, red1, green1, blue1))

        If ConterInfo.CanDrawAirMasking Then

            ' The polygon closes at the last segment's end, rises to the top edge, runs back to
            ' the first point's X, and drops to the last end height.
            drawPoints(k + 2).X = CInt(pointNext)
            drawPoints(k + 2).Y = CInt(pointName_sakiY)
            drawPoints(k + 3).X = drawPoints(k + 2).X
            drawPoints(k + 3).Y = _conterMainRightTopPoint.Y

            drawPoints(k + 4).X = drawPoints(1).X
            drawPoints(k + 4).Y = _conterMainLeftTopPoint.Y
            drawPoints(k + 5).X = drawPoints(1).X
            drawPoints(k + 5).Y = CInt(pointName_sakiY)

            conterGraphic.FillPolygon(setBrush, drawPoints)
        End If
        ' The line is drawn after the mask, so it stays visible over it.
        conterGraphic.DrawPath(bottomPen, graphPath)
        setBrush.Dispose()
        bottomPen.Dispose()
        graphPath.Dispose()
        Return

    End Sub

    ''' <summary>
    ''' Draws a second polyline from the GetBtAve values shortened by cfg2.valSideLobeCut percent
    ''' across the distance axis. With CanSidelobeDownCut set, it fills the region beyond the line
    ''' up to the frame edge with white, covering the cells there. Any exception ends it quietly.
    ''' </summary>
    Private Shared Sub サイドローブ描画_BT(ByRef conterGraphic As Graphics)
        Try

            '幅
            Dim rangeEndEns As Integer
            rangeEndEns = Math.Abs(DrawEndEns - DrawStartEns)

            Dim n As Integer = finalData.NumberCell

            Dim checkDist() As Single
            Dim checkbt() As Single

            Dim Xstart As Single

            '罫線

            Dim red_down As Integer = ConterInfo.SidelobeLineDownColor.R
            Dim green_down As Integer = ConterInfo.SidelobeLineDownColor.G
            Dim blue_down As Integer = ConterInfo.SidelobeLineDownColor.B
            Dim penwd_down As Integer = ConterInfo.SidelobeLineDownWidth

            Dim SidelobeDownPen As New Pen(Color.FromArgb(255, red_down, green_down, blue_down), penwd_down)

            ' The same distance source and values feed this line as feed the bottom line, so the
            ' two differ only by the cut factor.
            checkDist = GetSigmaDistance()
            checkbt = GetBtAve()

            Dim drawPoints(rangeEndEns + 4) As Point
            Dim graphPath As New Drawing2D.GraphicsPath()

            Dim dstart As Single
            Dim setDlide2 As Single
            Dim hSetDlide2 As Single

            Dim k As Integer = 0
            If Xflip Then
                Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
            End If
            ''始点座標

            Dim ensStart As Integer = 0
            Dim ensEnd As Integer = 0
            ' The range is put in ascending order, so the loop runs forward whichever end was set
            ' first.
            If DrawEndEns < DrawStartEns Then
                ensStart = DrawEndEns

                ensEnd = DrawStartEns

            Else
                ensStart = DrawStartEns

                ensEnd = DrawEndEns

            End If

            Dim pointOutsideXY As New System.Drawing.Point(0, 0)
            Dim pointinsideXY As New System.Drawing.Point(0, 0)

            If finalData.LookingFirst = 2 Then

                pointOutsideXY = _conterMainLeftTopPoint

                pointinsideXY = _conterMainRightTopPoint

            Else

                pointOutsideXY = _conterMainLeftBottomPoint

                pointinsideXY = _conterMainRightBottomPoint

            End If

            Dim ens As Long
            ' The loop stops one ensemble short because each segment reads ens + 1.
            For ens = ensStart - 1 To ensEnd - 2
                k = ens - ensStart + 1

                ' Example: a value of 1250 with a 6 percent cut gives 1250 × 0.94 / 100 = 11.75
                ' depth units, about 300 pixels at 25.55 pixels per unit. A 9999 value bypasses
                ' both factors and is clamped to the frame edge.
                If checkbt(ens) <> 9999 Then

                    hSetDlide2 = CSng(CSng(checkbt(ens) * (1 - cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM)

                Else

                    hSetDlide2 = CSng(checkbt(ens) * _drawHeightUnitM)

                End If

                If checkbt(ens + 1) <> 9999 Then

                    setDlide2 = CSng(CSng(checkbt(ens + 1) * (1 - cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM)

                Else
                    setDlide2 = CSng(checkbt(ens + 1) * _drawHeightUnitM)

                End If

                '起点座標
                If Xflip Then

                    ' Positions are each ensemble's distance relative to the range start, measured
                    ' from the right edge when flipped.
                    dstart = CSng((_conterMainRightTopPoint.X - (checkDist(ens) - checkDist(ensStart - 1)) * _drawWidthUnitM))

                    Xstart = CSng((_conterMainRightTopPoint.X - (checkDist(ens + 1) - checkDist(ensStart - 1)) * _drawWidthUnitM))
                Else

                    dstart = CSng(((checkDist(ens) - checkDist(ensStart - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)

                    Xstart = CSng(((checkDist(ens + 1) - checkDist(ensStart - 1)) * _drawWidthUnitM) + _conterMainLeftTopPoint.X)

                End If
                ''ラインを描く
                ''GraphicsPathに追加

                Dim pointiti As Single
                Dim pointsaki As Single
                Dim pointitiY As Single
                Dim pointsakiY As Single

                pointiti = dstart
                pointsaki = Xstart

                ' A LookingFirst of 2 measures up from the frame bottom; any other value measures
                ' down from the top.
                If finalData.LookingFirst = 2 Then
                    pointitiY = _conterMainLeftBottomPoint.Y - hSetDlide2
                    pointsakiY = _conterMainLeftBottomPoint.Y - setDlide2
                Else

                    pointitiY = hSetDlide2 + _conterMainLeftTopPoint.Y
                    pointsakiY = setDlide2 + _conterMainLeftTopPoint.Y

                End If
                If _conterMainLeftBottomPoint.Y < pointitiY Then
                    pointitiY = _conterMainLeftBottomPoint.Y

                End If
                If _conterMainLeftBottomPoint.Y < pointsakiY Then
                    pointsakiY = _conterMainLeftBottomPoint.Y
                End If
                If _conterMainLeftTopPoint.Y > pointitiY Then
                    pointitiY = _conterMainLeftTopPoint.Y
                End If
                If _conterMainLeftTopPoint.Y > pointsakiY Then
                    pointsakiY = _conterMainLeftTopPoint.Y
                End If

                ' Y keeps two decimals here, so the cut line can sit between pixel rows.
                graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointiti), 2, MidpointRounding.AwayFromZero)),
                                  Convert.ToSingle(Math.Round(CDbl(pointitiY), 2, MidpointRounding.AwayFromZero)),
                                  Convert.ToSingle(Math.Round(CDbl(pointsaki), 2, MidpointRounding.AwayFromZero)),
                                  Convert.ToSingle(Math.Round(CDbl(pointsakiY), 2, MidpointRounding.AwayFromZero)))

                'ポイントを追加していく

                If ConterInfo.CanSidelobeDownCut Then
                    '座標を指定してラインを描く

                    If Xflip Then
                        ' When flipped, the closing points swap the inside and outside corners so
                        ' the polygon wraps around the right-to-left line. drawPoints(0) takes its
                        ' height from the first segment only.
                        drawPoints(0).X = pointinsideXY.X
                        If k = 0 Then
                            drawPoints(0).Y = CInt(pointsakiY)
                        End If
                        drawPoints(k + 1).X = CInt(pointiti)
                        drawPoints(k + 1).Y = CInt(pointitiY)

                        drawPoints(k + 2).X = pointOutsideXY.X
                        drawPoints(k + 2).Y = CInt(pointsakiY)

                        drawPoints(k + 3).X = pointOutsideXY.X
                        drawPoints(k + 3).Y = pointOutsideXY.Y

                        drawPoints(k + 4).X = pointinsideXY.X
                        drawPoints(k + 4).Y = pointinsideXY.Y

                        drawPoints(k + 5).X = pointinsideXY.X
                        drawPoints(k + 5).Y = CInt(pointsakiY)

                    Else

                        ' Unflipped, drawPoints(0) sits on the left frame edge at the first
                        ' point's height, so the white fill starts flush with the frame.
                        drawPoints(0).X = pointOutsideXY.X
                        If k = 0 Then
                            drawPoints(0).Y = CInt(pointitiY)
                        End If

                        drawPoints(k + 1).X = CInt(pointiti)
                        drawPoints(k + 1).Y = CInt(pointitiY)
                        drawPoints(k + 2).X = pointinsideXY.X
                        drawPoints(k + 2).Y = CInt(pointsakiY)

                        drawPoints(k + 3).X = pointinsideXY.X
                        drawPoints(k + 3).Y = pointinsideXY.Y

                        drawPoints(k + 4).X = pointOutsideXY.X
                        drawPoints(k + 4).Y = pointOutsideXY.Y

                        drawPoints(k + 5).X = pointOutsideXY.X
                        drawPoints(k + 5).Y = CInt(pointsakiY)

                    End If
                End If

            Next ens

            ' The fill is plain white rather than a configured colour.
            Dim setBrush1 As New SolidBrush(Color.White)
            If ConterInfo.CanSidelobeDownCut Then
                conterGraphic.FillPolygon(setBrush1, drawPoints)
            End If

            conterGraphic.DrawPath(SidelobeDownPen, graphPath)
            setBrush1.Dispose()
            SidelobeDownPen.Dispose()
            graphPath.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Time-axis version of the cut line, placed by clock like the other _TS overlays. The white
    ''' fill runs from the line to the frame corner row on the side chosen by LookingFirst.
    ''' </summary>
    Private Shared Sub サイドローブ描画_TS(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer
        rangeEndEns = Math.Abs(DrawEndEns - DrawStartEns)

        Dim n As Integer = finalData.NumberCell

        Dim checkbt() As Single

        Dim setDlide As Single

        Dim x_start As Single, y_start As Single

        '罫線

        Dim red_down As Integer = ConterInfo.SidelobeLineDownColor.R
        Dim green_down As Integer = ConterInfo.SidelobeLineDownColor.G
        Dim blue_down As Integer = ConterInfo.SidelobeLineDownColor.B
        Dim penwd_down As Integer = ConterInfo.SidelobeLineDownWidth

        Dim SidelobeDownPen As New Pen(Color.FromArgb(255, red_down, green_down, blue_down), penwd_down)

        GetSigmaDistance()
        checkbt = GetBtAve()

        ' A copy of the last value is appended so the last ensemble can read ens + 1.
        ReDim Preserve checkbt(UBound(checkbt) + 1)
        checkbt(UBound(checkbt)) = checkbt(UBound(checkbt) - 1)

        Dim drawPoints(rangeEndEns + 5) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()

        Dim k As Integer = 0

        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If
        ''始点座標
        Dim dtimestart As Integer = 0
        Dim dtimeend As Integer = 0

        If DrawEndEns < DrawStartEns Then
            dtimestart = DrawEndEns
            dtimeend = DrawStartEns
        Else
            dtimestart = DrawStartEns
            dtimeend = DrawEndEns
        End If

        Dim pointNext As Single
        Dim pointName_sakiY As Single

        Dim ens As Long
        ' This loop includes the last ensemble, using the appended value and interval.
        For ens = dtimestart - 1 To dtimeend - 1

            k = ens - dtimestart + 1

            ' This applies the same cut and 9999 rule as サイドローブ描画_BT.
            If checkbt(ens) <> 9999 Then

                y_start = CSng(CSng(checkbt(ens) * (1 - cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM)

            Else
                y_start = CSng(checkbt(ens) * _drawHeightUnitM)

            End If

            If checkbt(ens + 1) <> 9999 Then

                setDlide = CSng(CSng(checkbt(ens + 1) * (1 - cfg2.valSideLobeCut / 100)) / 100 * _drawHeightUnitM)

            Else
                setDlide = CSng(checkbt(ens + 1) * _drawHeightUnitM)

            End If
            ''ラインを描く
            ''GraphicsPathに追加

            x_start = CSng((_adcpClock(ens) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS) + _conterMainLeftTopPoint.X
            ' The segment ends where the next ensemble's cell begins, at the start plus the next
            ' interval.
            pointNext = CSng((_progTimeSec(ens + 1) * _drawWidthUnitS) + x_start)
            Dim pointName_i As Single = x_start
            Dim pointName_s As Single = pointNext

            Dim pointName_itiY As Single
            ' A LookingFirst of 2 measures up from the bottom edge; any other value measures down
            ' from the top.
            If finalData.LookingFirst = 2 Then
                pointName_itiY = _conterMainLeftBottomPoint.Y - y_start
                pointName_sakiY = _conterMainLeftBottomPoint.Y - setDlide

            Else

                pointName_itiY = y_start + _conterMainLeftTopPoint.Y
                pointName_sakiY = setDlide + _conterMainLeftTopPoint.Y

            End If

            If _conterMainLeftBottomPoint.Y < pointName_itiY Then
                pointName_itiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftBottomPoint.Y < pointName_sakiY Then
                pointName_sakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_itiY Then
                pointName_itiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_sakiY Then
                pointName_sakiY = _conterMainLeftTopPoint.Y
            End If

            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointName_i), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_itiY), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_s), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_sakiY), 2, MidpointRounding.AwayFromZero)))

            'ポイントを追加していく

            If ConterInfo.CanSidelobeDownCut Then

                If ens = 0 Then
                    drawPoints(0).X = CInt(x_start)

                    If k = 1 Then
                        drawPoints(0).Y = CInt(pointName_itiY)
                    End If
                End If

                drawPoints(k + 1).X = CInt(pointName_i)
                drawPoints(k + 1).Y = CInt(pointName_itiY)

            End If

        Next ens

        Dim setBrush1 As New SolidBrush(Color.White)

        Dim pointFromX As New Point
        Dim pointFromY As New Point

        If finalData.LookingFirst = 2 Then

            pointFromX = _conterMainLeftTopPoint

            pointFromY = _conterMainRightTopPoint

        Else

            pointFromX = _conterMainLeftBottomPoint

            pointFromY = _conterMainRightBottomPoint

        End If

        ' The polygon closes at the last end point, drops or rises to the corner row on the fill
        ' side, and returns along that row to the first point's X.
        If ConterInfo.CanSidelobeDownCut Then
            drawPoints(k + 2).X = CInt(pointNext)
            drawPoints(k + 2).Y = CInt(pointName_sakiY)
            drawPoints(k + 3).X = drawPoints(k + 2).X

            drawPoints(k + 3).Y = pointFromY.Y

            drawPoints(k + 4).X = drawPoints(1).X

            drawPoints(k + 4).Y = pointFromX.Y

            drawPoints(k + 5).X = drawPoints(1).X
            drawPoints(k + 5).Y = CInt(pointName_sakiY)

            conterGraphic.FillPolygon(setBrush1, drawPoints)

        End If

        conterGraphic.DrawPath(SidelobeDownPen, graphPath)
        setBrush1.Dispose()
        SidelobeDownPen.Dispose()
        graphPath.Dispose()
        Return

    End Sub

    ''' <summary>
    ''' Up-looking version. The cut line follows the pressure series rather than GetBtAve, measured
    ''' from the frame bottom, and the white fill runs from the line to the frame top.
    ''' </summary>
    Private Shared Sub サイドローブ描画_TSUP(ByRef conterGraphic As Graphics)

        Dim rangeEndEns As Integer


        rangeEndEns = Math.Abs(DrawEndEns - DrawStartEns)

        Dim n As Integer = finalData.NumberCell

        Dim setDlide As Single

        Dim x_start As Single, y_start As Single

        Dim red_down As Integer = ConterInfo.SidelobeLineDownColor.R
        Dim green_down As Integer = ConterInfo.SidelobeLineDownColor.G
        Dim blue_down As Integer = ConterInfo.SidelobeLineDownColor.B
        Dim penwd_down As Integer = ConterInfo.SidelobeLineDownWidth

        Dim SidelobeDownPen As New Pen(Color.FromArgb(255, red_down, green_down, blue_down), penwd_down)

        GetSigmaDistance()

        Dim drawPoints(rangeEndEns + 5) As Point
        Dim graphPath As New Drawing2D.GraphicsPath()

        Dim k As Integer = 0

        If Xflip Then
            Dim Xpointstart As Single = _conterMainRightTopPoint.X + 1
        End If
        ''始点座標
        Dim dtimestart As Integer = 0
        Dim dtimeend As Integer = 0

        If DrawEndEns < DrawStartEns Then
            dtimestart = DrawEndEns
            dtimeend = DrawStartEns
        Else
            dtimestart = DrawStartEns
            dtimeend = DrawEndEns
        End If


        Dim JikuWaterPressure() As Single = Nothing

        ' Pressure comes from AverageData when present, otherwise from finalData.
        If AverageData IsNot Nothing Then
            JikuWaterPressure = AverageData.Pressure
        Else
            JikuWaterPressure = finalData.Pressure
        End If

        ' A copy of the last value is appended so the last ensemble can read ens + 1; the source
        ' series keeps its length.
        ReDim Preserve JikuWaterPressure(UBound(JikuWaterPressure) + 1)
        JikuWaterPressure(UBound(JikuWaterPressure)) = JikuWaterPressure(UBound(JikuWaterPressure) - 1)

        Dim offsetFromBottom As Single = MainFormInfo.SettingsOffsetfromBottom

        Dim pointNext As Single
        Dim pointName_sakiY As Single

        Dim ens As Long
        ' The loop covers the ordered range, including the last ensemble.
        For ens = dtimestart - 1 To dtimeend - 1
            k = ens - dtimestart + 1

            ' The pressure term is shortened by valSideLobeCut percent and measured up from the
            ' frame bottom, with the offset added as for the surface line. Example: pressure
            ' 5000, a 6 % cut, 40 px per unit and an offset of 2 give (2 + 5 × 0.94) × 40 = 268 px
            ' above the bottom.
            y_start = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens) / 1000 * (1 - (cfg2.valSideLobeCut / 100))) * _drawHeightUnitM)

            setDlide = CSng((offsetFromBottom + 1 * JikuWaterPressure(ens + 1) / 1000 * (1 - (cfg2.valSideLobeCut / 100))) * _drawHeightUnitM)

            ''ラインを描く
            ''GraphicsPathに追加

            x_start = CSng((_adcpClock(ens) - _startDrawXjikuTime).TotalMilliseconds / 1000 * _drawWidthUnitS) + _conterMainLeftTopPoint.X
            pointNext = CSng((_progTimeSec(ens + 1) * _drawWidthUnitS) + x_start)

            Dim pointName_i As Single = x_start
            Dim pointName_s As Single = pointNext

            Dim pointName_itiY As Single
            ' The level is measured up from the frame bottom, regardless of LookingFirst.
            pointName_itiY = _conterMainLeftBottomPoint.Y - y_start
            pointName_sakiY = _conterMainLeftBottomPoint.Y - setDlide

            If _conterMainLeftBottomPoint.Y < pointName_itiY Then
                pointName_itiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftBottomPoint.Y < pointName_sakiY Then
                pointName_sakiY = _conterMainLeftBottomPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_itiY Then
                pointName_itiY = _conterMainLeftTopPoint.Y
            End If
            If _conterMainLeftTopPoint.Y > pointName_sakiY Then
                pointName_sakiY = _conterMainLeftTopPoint.Y
            End If

            graphPath.AddLine(Convert.ToSingle(Math.Round(CDbl(pointName_i), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_itiY), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_s), 2, MidpointRounding.AwayFromZero)),
                              Convert.ToSingle(Math.Round(CDbl(pointName_sakiY), 2, MidpointRounding.AwayFromZero)))

            ' The mask polygon is collected only when CanSidelobeDownCut is set. The line itself
            ' is always drawn.
            If ConterInfo.CanSidelobeDownCut Then
                'ポイントを追加していく

                If ens = 0 Then
                    drawPoints(0).X = CInt(x_start)

                    If k = 1 Then
                        drawPoints(0).Y = CInt(pointName_itiY)
                    End If
                End If

                drawPoints(k + 1).X = CInt(pointName_i)
                drawPoints(k + 1).Y = CInt(pointName_itiY)

            End If

        Next ens

        Dim setBrush1 As New SolidBrush(Color.White)

        ' The polygon closes at the last end point, rises to the top edge, and returns to the
        ' first point's X.
        If ConterInfo.CanSidelobeDownCut Then

            drawPoints(k + 2).X = CInt(pointNext)
            drawPoints(k + 2).Y = CInt(pointName_sakiY)
            drawPoints(k + 3).X = drawPoints(k + 2).X
            drawPoints(k + 3).Y = _conterMainRightTopPoint.Y

            drawPoints(k + 4).X = drawPoints(1).X
            drawPoints(k + 4).Y = _conterMainLeftTopPoint.Y
            drawPoints(k + 5).X = drawPoints(1).X
            drawPoints(k + 5).Y = CInt(pointName_sakiY)

            conterGraphic.FillPolygon(setBrush1, drawPoints)

        End If

        conterGraphic.DrawPath(SidelobeDownPen, graphPath)
        setBrush1.Dispose()
        SidelobeDownPen.Dispose()
        graphPath.Dispose()
        Return

    End Sub

    ''' <summary>
    ''' Draws the colour bar centred under the plot: 150 strips blending between seven colour stops,
    ''' end swatches for the minimum and maximum colours, seven ticks labelled with the stop scales,
    ''' and the unit text after the last label.
    ''' </summary>
    Private Shared Sub 凡例描画(ByRef conterGraphic As Graphics, ByVal typeIndex As Integer)
        Dim Hani_Number As Integer
        Dim selectColor As Integer
        Dim r As Single
        Dim g As Single
        Dim b As Single
        Dim x As Single
        Dim y As Single
        Dim width As Single
        Dim height As Single

        Dim leftMargin As Single = 20
        Dim rightMargin As Single = 20
        Dim xMargin As Single
        Dim strY1 As Single
        Dim strY2 As Single
        Dim strX1 As Single
        Dim strX2 As Single
        Dim scaleText(7) As String
        Dim lineTop(10) As Single
        Dim lineLeft(10) As Single
        Dim lineBottom(10) As Single
        Dim colorUnit As String = ""
        Dim targetStringSize As Size
        Dim targetString As String
        Dim legendWidth As Integer
        Dim lentendHeight As Integer
        Dim lentendStartX As Single

        ' The bar is 281 × 28 pixels, and the strips use half that height. Example: a plot from 85
        ' to 745 has its centre at 415, so the bar starts at 415 - 140.5 = 274.5 before
        ' LegendPositionX is added.
        legendWidth = 281
        lentendHeight = 28

        lentendStartX = CSng((_conterMainRightTopPoint.X - _conterMainLeftTopPoint.X) / 2 + _conterMainLeftBottomPoint.X - legendWidth / 2 + ConterInfo.LegendPositionX)

        Dim commonInfo As CommonDrawInfoClass = Nothing
        ' This mapping has no fallback. A typeIndex outside 0 to 10 leaves commonInfo as Nothing,
        ' and the first ColorInfos read then throws.
        Select Case typeIndex
            Case 0
                commonInfo = ConterInfo.ConterNorthInfo
            Case 1
                commonInfo = ConterInfo.ConterEastInfo
            Case 2
                commonInfo = ConterInfo.ConterMagnitudeInfo
            Case 3
                commonInfo = ConterInfo.ConterStreamWiseInfo
            Case 4
                commonInfo = ConterInfo.ConterVerticalInfo
            Case 5
                commonInfo = ConterInfo.ConterErrorVelocityInfo
            Case 6
                commonInfo = ConterInfo.ConterPersentGoodInfo
            Case 7
                commonInfo = ConterInfo.ConterCorrilationInfo
            Case 8
                commonInfo = ConterInfo.ConterEchoInfo
            Case 9
                commonInfo = ConterInfo.ConterABTInfo
            Case 10
                commonInfo = ConterInfo.ConterWaterFluxInfo
        End Select

        ' lineLeft, lineTop and lineBottom hold R, G and B. Slots 2 to 8 take the seven stops in
        ' order, slot 1 takes the minimum colour and slot 9 the maximum.
        For no As Integer = 1 To 7
            lineLeft(no + 1) = commonInfo.ColorInfos(no - 1).R
            lineTop(no + 1) = commonInfo.ColorInfos(no - 1).G
            lineBottom(no + 1) = commonInfo.ColorInfos(no - 1).B
            scaleText(no) = CStr(commonInfo.ColorInfos(no - 1).Scale)
        Next no
        lineLeft(1) = commonInfo.MinColorInfo.R
        lineTop(1) = commonInfo.MinColorInfo.G
        lineBottom(1) = commonInfo.MinColorInfo.B
        lineLeft(9) = commonInfo.MaxColorInfo.R
        lineTop(9) = commonInfo.MaxColorInfo.G
        lineBottom(9) = commonInfo.MaxColorInfo.B
        lineLeft(10) = commonInfo.BadColorInfo.R
        lineLeft(10) = commonInfo.BadColorInfo.G
        lineLeft(10) = commonInfo.BadColorInfo.B
        colorUnit = commonInfo.UnitText

        ' Each strip is (281 - 40) / 150, about 1.607 pixels wide, leaving 20-pixel margins that
        ' hold the end swatches.
        xMargin = CSng((legendWidth - leftMargin - rightMargin) / 150)
        Dim setColor As System.Drawing.SolidBrush
        ' The strips form six blocks of 25, and block j blends stop j into stop j + 1 by
        ' selectColor / 25, with selectColor cycling from 1 to 25. Example: strip 30 is in the
        ' second block with selectColor 5, so with G stops of 128 and 255 its G is 128 + 127 × 0.2
        ' = 153.4, which converts to 153.
        For Hani_Number = 1 To 150

            selectColor = selectColor + 1
            If selectColor > 25 Then
                selectColor = 1
            End If

            Select Case Hani_Number

                Case Is > 125
                    r = lineLeft(7) + (lineLeft(8) - lineLeft(7)) * selectColor / 25
                    g = lineTop(7) + (lineTop(8) - lineTop(7)) * selectColor / 25
                    b = lineBottom(7) + (lineBottom(8) - lineBottom(7)) * selectColor / 25
                Case Is > 100
                    r = lineLeft(6) + (lineLeft(7) - lineLeft(6)) * selectColor / 25
                    g = lineTop(6) + (lineTop(7) - lineTop(6)) * selectColor / 25
                    b = lineBottom(6) + (lineBottom(7) - lineBottom(6)) * selectColor / 25
                Case Is > 75
                    r = lineLeft(5) + (lineLeft(6) - lineLeft(5)) * selectColor / 25
                    g = lineTop(5) + (lineTop(6) - lineTop(5)) * selectColor / 25
                    b = lineBottom(5) + (lineBottom(6) - lineBottom(5)) * selectColor / 25
                Case Is > 50
                    r = lineLeft(4) + (lineLeft(5) - lineLeft(4)) * selectColor / 25
                    g = lineTop(4) + (lineTop(5) - lineTop(4)) * selectColor / 25
                    b = lineBottom(4) + (lineBottom(5) - lineBottom(4)) * selectColor / 25
                Case Is > 25
                    r = lineLeft(3) + (lineLeft(4) - lineLeft(3)) * selectColor / 25
                    g = lineTop(3) + (lineTop(4) - lineTop(3)) * selectColor / 25
                    b = lineBottom(3) + (lineBottom(4) - lineBottom(3)) * selectColor / 25
                Case Is >= 1
                    r = lineLeft(2) + (lineLeft(3) - lineLeft(2)) * selectColor / 25
                    g = lineTop(2) + (lineTop(3) - lineTop(2)) * selectColor / 25
                    b = lineBottom(2) + (lineBottom(3) - lineBottom(2)) * selectColor / 25
            End Select

            setColor = New SolidBrush(Color.FromArgb(255, r, g, b))

            x = (Hani_Number - 1) * xMargin + leftMargin + lentendStartX
            ' The bar sits 12 pixels below the plot's bottom edge, inside the 50-pixel band left
            ' by CalcConterMainLocation.
            y = _conterMainRightBottomPoint.Y + 12 + ConterInfo.LegendPositionY
            width = xMargin
            height = CSng(lentendHeight / 2)
            conterGraphic.FillRectangle(setColor, x, y, width, height)
            setColor.Dispose()

        Next Hani_Number
        ' The minimum swatch covers the leftmost 10 pixels of the bar, within the left margin.
        Dim setColor1 As New SolidBrush(Color.FromArgb(255, lineLeft(1), lineTop(1), lineBottom(1)))

        x = lentendStartX
        y = _conterMainRightBottomPoint.Y + 12 + ConterInfo.LegendPositionY
        width = 10
        height = CSng(lentendHeight / 2)
        conterGraphic.FillRectangle(setColor1, x, y, width, height)
        setColor1.Dispose()

        Dim setColor2 As New SolidBrush(Color.FromArgb(255, lineLeft(9), lineTop(9), lineBottom(9)))

        ' The maximum swatch covers the rightmost 10 pixels, so both end colours sit outside the
        ' blended range.
        x = lentendStartX + legendWidth - 10
        y = _conterMainRightBottomPoint.Y + 12 + ConterInfo.LegendPositionY
        width = 10
        height = CSng(lentendHeight / 2)
        conterGraphic.FillRectangle(setColor2, x, y, width, height)
        setColor2.Dispose()

        ' One font serves all scale labels and the unit text, and it is disposed at the end.
        Dim axisLabelFont As Font = New Font(ConterInfo.LegendLabelFontName, ConterInfo.LegendLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)


        ' Ticks fall every 25 strips from the left margin, so tick n marks where block n starts,
        ' at the colour of stop n. The labels are centred under the ticks.
        For lineNo As Integer = 1 To 7
            strX1 = (lineNo - 1) * 25 * xMargin + leftMargin + lentendStartX
            strY1 = _conterMainRightBottomPoint.Y + lentendHeight / 2 + 12 + ConterInfo.LegendPositionY
            strX2 = (lineNo - 1) * 25 * xMargin + leftMargin + lentendStartX
            strY2 = strY1 + 2
            Dim pen1 As New Pen(Color.FromArgb(255, 0, 0, 0), 1)
            conterGraphic.DrawLine(pen1, strX1, strY1, strX2, strY2)
            pen1.Dispose()

            targetString = scaleText(lineNo)
            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

            targetStringSize = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

            strX1 = (lineNo - 1) * 25 * xMargin + leftMargin + lentendStartX - targetStringSize.Width / 2
            strY2 = strY2 + 2

            conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim point1 As New Point(strX1, strY2)

            TextRenderer.DrawText(conterGraphic, targetString, axisLabelFont, point1, Color.Black, TextFormatFlags.NoPadding)
        Next lineNo


		'単位を描く
        targetString = scaleText(7)

        Dim targetStringSize6 As Size = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        targetStringSize6 = TextRenderer.MeasureText(conterGraphic, targetString, axisLabelFont, New Size(1000, 1000), TextFormatFlags.NoPadding)

        ' After the loop, strX1 is the last label's left edge, so the unit text starts 10 pixels
        ' past that label's width.
        strX1 = strX1 + targetStringSize6.Width + 10

        conterGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim unitPoint As New Point(strX1, strY2)

        TextRenderer.DrawText(conterGraphic, colorUnit, axisLabelFont, unitPoint, Color.Black, TextFormatFlags.NoPadding)


        axisLabelFont.Dispose()
    End Sub

    ''' <summary>
    ''' Supplies the depth table that the layout and drawing code read through _cellDepth.
    ''' </summary>
    Private Shared Function GetCellDepth() As Single(,)
        Dim cellDepth(,) As Single = Nothing

        If AverageData IsNot Nothing Then

            cellDepth = finalData.CellDepth
        Else

            cellDepth = finalData.CellDepth
        End If

        Return cellDepth
    End Function

    ''' <summary>
    ''' Copies the four tracking-source radio buttons into cfg4 as a side effect, then returns the
    ''' cumulative distance array for the checked source, taken from AverageData when present. With
    ''' no source checked it returns Nothing, and callers that index the result throw.
    ''' </summary>
    Public Shared Function GetSigmaDistance() As Single()

		cfg4.selectBTdis = _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
		cfg4.selectExternalGGAdis = _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
		cfg4.selectExternalVTGdis = _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
		cfg4.selectInternalGGAdis = _MainForm.RadioButton_TrackingSource_InnerGGA.Checked

        Dim ΣDistance() As Single = Nothing

        If AverageData IsNot Nothing Then
            If cfg4.selectBTdis = True Then

                ΣDistance = AverageData.ΣBTdis
            ElseIf cfg4.selectExternalGGAdis = True Then

                ΣDistance = AverageData.ΣGGAdis
            ElseIf cfg4.selectInternalGGAdis = True Then

                ΣDistance = AverageData.ΣInGGAdis
            ElseIf cfg4.selectExternalVTGdis = True Then
                ΣDistance = AverageData.ΣVTGdis
            End If
        Else
            If cfg4.selectBTdis = True Then

                ΣDistance = finalData.ΣBTdis
            ElseIf cfg4.selectInternalGGAdis = True Then

                ΣDistance = finalData.ΣInGGAdis
            ElseIf cfg4.selectExternalGGAdis = True Then

                ΣDistance = finalData.ΣGGAdis
            ElseIf cfg4.selectExternalVTGdis = True Then

                ΣDistance = finalData.ΣVTGdis
            End If
        End If

        Return ΣDistance
    End Function

    ''' <summary>
    ''' Per-ensemble values for the bottom and cut lines, taken from the averaged set when one
    ''' exists.
    ''' </summary>
    Private Shared Function GetBtAve() As Single()
        Dim b_trackArray() As Single = Nothing
        If AverageData IsNot Nothing Then

            b_trackArray = AverageData.BT_Ave
        Else

            b_trackArray = finalData.BT_Ave
        End If

        Return b_trackArray
    End Function

    ''' <summary>
    ''' Per-ensemble interval seconds, taken from the averaged set when one exists.
    ''' </summary>
    Private Shared Function GetProgTimeSec() As Single()
        Dim progTimeArray() As Single = Nothing

        If AverageData IsNot Nothing Then

            progTimeArray = AverageData.ProgTime_sec
        Else

            progTimeArray = finalData.ProgTime_sec
        End If
        Return progTimeArray
    End Function

    ''' <summary>
    ''' Per-ensemble clocks, taken from the averaged set when one exists.
    ''' </summary>
    Private Shared Function GetADCPClock() As Date()
        Dim adcpClockArray() As Date = Nothing

        If AverageData IsNot Nothing Then

            adcpClockArray = AverageData.ADCPClock
        Else

            adcpClockArray = finalData.ADCPClock
        End If

        Return adcpClockArray
    End Function

    ''' <summary>
    ''' Routes to the averaged or the raw getter. ens is the 0-based ensemble index and bat is the
    ''' 1-based layer number, as the contour loops pass them.
    ''' </summary>
    Private Shared Function GetDrawData(ByVal drawType As Integer, ByVal ens As Integer, ByVal bat As Integer) As Double

        '冒頭部分
        Dim drawData As Double = 0

        If AverageData IsNot Nothing Then

            drawData = GetDrawDataFromAverage(drawType, ens, bat)
        Else
            drawData = GetDrawDataFromUnAverage(drawType, ens, bat)
        End If

        Return drawData

    End Function

    Private Shared Function GetDrawDataFromAverage(ByVal drawType As Integer, ByVal ens As Integer, ByVal bat As Integer) As Double

        '冒頭部分
        Dim drawData As Double = 0
        ' drawType follows the same 0 to 10 order as GetConterColorInfo, so a value and its colour
        ' scale come from the same index. Any unlisted type returns 0.
        Select Case drawType
            Case 0 'North
                drawData = AverageData.VelN(ens, bat)
            Case 1 'East
                drawData = AverageData.VelE(ens, bat)
            Case 2 'Magnitude
                drawData = AverageData.Vel(ens, bat)
            Case 3 'Streamwise
                drawData = AverageData.VelSW(ens, bat)
            Case 4 'Vertical
                ' Vertical velocity reads VelZ or VelW depending on the beam radio buttons. With
                ' neither checked, the value stays 0.
                Select Case True
                    Case _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                        drawData = AverageData.VelZ(ens, bat)
                    Case _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                        drawData = AverageData.VelW(ens, bat)
                End Select
            Case 5 'Error velocity
                drawData = AverageData.VelErr(ens, bat)
            Case 8 'Echo Intensity

                drawData = GetEchoValueFromAverage(ens, bat)
            Case 6 'Presetn Good
                drawData = GetPersentGoodValueFromAverage(ens, bat)
            Case 7 '相関値
                drawData = GetCorrelationValueFromAverage(ens, bat)
            Case 9 'ABT

                drawData = GetABTValueFromAverage(ens, bat)

            Case 10 'waterFlux
                drawData = AverageData.WaterFlux(ens, bat)

        End Select
        Return drawData

    End Function

    Private Shared Function GetDrawDataFromUnAverage(ByVal drawType As Integer, ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim drawData As Double = 0
        Select Case drawType
            Case 0 'North
                drawData = finalData.VelN(ens, bat)
            Case 1 'East
                drawData = finalData.VelE(ens, bat)
            Case 2 'Magnitude
                drawData = finalData.Vel(ens, bat)
            Case 3 'Streamwise
                drawData = finalData.VelSW(ens, bat)
            Case 4 'Vertical
                Select Case True
                    Case _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                        drawData = finalData.VelZ(ens, bat)
                    Case _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                        drawData = finalData.VelW(ens, bat)
                End Select

            Case 5 'Error velocity
                drawData = finalData.VelErr(ens, bat)
            Case 8 'Echo Intensity

                drawData = GetEchoValueFromUnAverage(ens, bat)
            Case 6 'Presetn Good
                drawData = GetPersentGoodValueFromUnAverage(ens, bat)
            Case 7 '相関値
                drawData = GetCorrelationValueFromUnAverage(ens, bat)
            Case 9 'ABT

                ' The raw ABT getter receives bat - 1 here, while the averaged one subtracts it
                ' inside, so both read abtdata at column bat - 1.
                drawData = GetABTValueFromUnAverage(ens, bat - 1)
            Case 10 'WaterFlux
                ' Without a water-flux array, the value stays 0 instead of throwing.
                If finalData.WaterFlux IsNot Nothing Then

                    drawData = finalData.WaterFlux(ens, bat)
                End If
        End Select
        Return drawData
    End Function

    ''' <summary>
    ''' Averages the echo values of the selected beams. Example: beams 1 and 3 selected, reading 80
    ''' and 90, give 85. With no beam selected it returns 9999, the value the default colour info
    ''' uses as BadColorFilter.
    ''' </summary>
    Private Shared Function GetEchoValueFromAverage(ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim echoValue As Double = 0
        Dim echoTotal As Double = 0

        Dim echoTotalCount As Double = 0

        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            ' 選択されている場合

            '各合計を0にする
            echoTotal = 0
            echoTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合

                ' Each selected beam adds its value and raises the divisor by one, so the result
                ' is a plain mean over the chosen beams.
                echoTotal += AverageData.Echo(0, ens, bat)
                echoTotalCount += 1
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合

                echoTotal += AverageData.Echo(1, ens, bat)
                echoTotalCount += 1
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合

                echoTotal += AverageData.Echo(2, ens, bat)

                echoTotalCount += 1
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合

                echoTotal += AverageData.Echo(3, ens, bat)

                echoTotalCount += 1
            End If
            '  合計をビーム使用数で割り
            echoValue = echoTotal / echoTotalCount

        Else
            echoValue = 9999
        End If


        Return echoValue
    End Function

    ''' <summary>
    ''' Select Case True takes the first flag that is set, so only one percent-good choice applies.
    ''' UsePG1P4 sums beams 1 and 4. No flag, or no data, gives 0.
    ''' </summary>
    Private Shared Function GetPersentGoodValueFromAverage(ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim parasentValue As Double

        If AverageData.PersentGood Is Nothing Then

            parasentValue = 0
        Else

            Dim parasentGoodTotal As Double = 0

            Select Case True
                Case MainFormInfo.UsePG1
                    parasentGoodTotal = AverageData.PersentGood(0, ens, bat)
                Case MainFormInfo.UsePG2
                    parasentGoodTotal = AverageData.PersentGood(1, ens, bat)
                Case MainFormInfo.UsePG3
                    parasentGoodTotal = AverageData.PersentGood(2, ens, bat)
                Case MainFormInfo.UsePG4
                    parasentGoodTotal = AverageData.PersentGood(3, ens, bat)
                Case MainFormInfo.UsePG1P4
                    ' The combined choice is a sum, not a mean, so its range can reach twice that
                    ' of a single beam.
                    parasentGoodTotal = AverageData.PersentGood(0, ens, bat) + AverageData.PersentGood(3, ens, bat)
            End Select
            parasentValue = parasentGoodTotal
        End If

        Return parasentValue
    End Function

    ''' <summary>
    ''' The same beam averaging as the echo getter, applied to AverageData.Corri, with 9999 when no
    ''' beam is selected.
    ''' </summary>
    Private Shared Function GetCorrelationValueFromAverage(ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim correValue As Double = 0
        Dim correlationTotalValue As Double = 0

        Dim correlationTotalCount As Double = 0


        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            '各合計を0にする
            correlationTotalValue = 0
            correlationTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合

                correlationTotalValue += AverageData.Corri(0, ens, bat)
                correlationTotalCount += 1
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合

                correlationTotalValue += AverageData.Corri(1, ens, bat)
                correlationTotalCount += 1
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合

                correlationTotalValue += AverageData.Corri(2, ens, bat)

                correlationTotalCount += 1
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合

                correlationTotalValue += AverageData.Corri(3, ens, bat)

                correlationTotalCount += 1
            End If
            '  合計をビーム使用数で割り
            correValue = correlationTotalValue / correlationTotalCount

        Else
            correValue = 9999

        End If

        Return correValue
    End Function

    ''' <summary>
    ''' The same beam averaging over abtdata. The layer index is bat - 1, so layer 1 reads column 0.
    ''' </summary>
    Private Shared Function GetABTValueFromAverage(ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim abtValue As Double = 0
        Dim abtTotalValue As Double = 0

        Dim abtTotalCount As Double = 0


        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            '各合計を0にする
            abtTotalValue = 0
            abtTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合

                abtTotalValue += abtdata(0, ens, bat - 1)
                abtTotalCount += 1
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合

                abtTotalValue += abtdata(1, ens, bat - 1)
                abtTotalCount += 1
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合

                abtTotalValue += abtdata(2, ens, bat - 1)

                abtTotalCount += 1
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合

                abtTotalValue += abtdata(3, ens, bat - 1)

                abtTotalCount += 1
            End If
            '  合計をビーム使用数で割り
            abtValue = abtTotalValue / abtTotalCount

        Else
            abtValue = 9999

        End If

        Return abtValue
    End Function

    ''' <summary>
    ''' Raw-data echo mean over the selected beams, with 9999 when no beam is selected.
    ''' </summary>
    Private Shared Function GetEchoValueFromUnAverage(ByVal ens As Integer, ByVal bat As Integer) As Double

        Dim echoValue As Double = 0
        Dim echoTotal As Double = 0

        Dim echoTotalCount As Double = 0


        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            ' 選択されている場合

            '各合計を0にする
            echoTotal = 0
            echoTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合

                echoTotal += finalData.Echo(0, ens, bat)

                echoTotalCount += 1
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合

                echoTotal += finalData.Echo(1, ens, bat)

                echoTotalCount += 1
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合

                echoTotal += finalData.Echo(2, ens, bat)

                echoTotalCount += 1
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合

                echoTotal += finalData.Echo(3, ens, bat)

                echoTotalCount += 1
            End If
            '  合計をビーム使用数で割り
            echoValue = echoTotal / echoTotalCount

        Else
            echoValue = 9999
        End If

        Return echoValue
    End Function

    ''' <summary>
    ''' The raw-data percent-good choice follows the same first-flag rule and beam 1 + 4 sum as the
    ''' averaged version.
    ''' </summary>
    Private Shared Function GetPersentGoodValueFromUnAverage(ByVal ens As Integer, ByVal bat As Integer) As Double
        Dim parasentValue As Double

        If finalData.PersentGood Is Nothing Then

            parasentValue = 0
        Else

            Dim parasentGoodTotal As Double = 0

            Select Case True
                Case MainFormInfo.UsePG1
                    parasentGoodTotal = finalData.PersentGood(0, ens, bat)
                Case MainFormInfo.UsePG2
                    parasentGoodTotal = finalData.PersentGood(1, ens, bat)
                Case MainFormInfo.UsePG3
                    parasentGoodTotal = finalData.PersentGood(2, ens, bat)
                Case MainFormInfo.UsePG4
                    parasentGoodTotal = finalData.PersentGood(3, ens, bat)
                Case MainFormInfo.UsePG1P4
                    parasentGoodTotal = finalData.PersentGood(0, ens, bat) + finalData.PersentGood(3, ens, bat)
            End Select
            parasentValue = parasentGoodTotal
        End If

        Return parasentValue
    End Function

    ''' <summary>
    ''' Raw-data correlation mean over the selected beams, with 9999 when none is selected.
    ''' </summary>
    Private Shared Function GetCorrelationValueFromUnAverage(ByVal ens As Integer, ByVal bat As Integer) As Double


        Dim correValue As Double = 0
        Dim correlationTotalValue As Double = 0

        Dim correlationTotalCount As Double = 0


        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            '各合計を0にする
            correlationTotalValue = 0
            correlationTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合

                correlationTotalValue += finalData.Corrilation(0, ens, bat)
                correlationTotalCount += 1
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合

                correlationTotalValue += finalData.Corrilation(1, ens, bat)
                correlationTotalCount += 1
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合

                correlationTotalValue += finalData.Corrilation(2, ens, bat)

                correlationTotalCount += 1
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合

                correlationTotalValue += finalData.Corrilation(3, ens, bat)

                correlationTotalCount += 1
            End If
            '  合計をビーム使用数で割り
            correValue = correlationTotalValue / correlationTotalCount

        Else
            correValue = 9999

        End If
        Return correValue
    End Function

    ''' <summary>
    ''' Raw-data ABT mean. The caller has already subtracted 1 from the layer, so bat is used as
    ''' given. Values above 9999 are left out of both the sum and the count, so if every selected
    ''' beam is above 9999, 0 / 0 yields NaN.
    ''' </summary>
    Private Shared Function GetABTValueFromUnAverage(ByVal ens As Integer, ByVal bat As Integer) As Double


        Dim abtValue As Double = 0
        Dim abtTotalValue As Double = 0

        Dim abtTotalCount As Double = 0


        '4ビームで、いずれかのビームが選択されている場合
        If MainFormInfo.UseBeam1 _
			OrElse MainFormInfo.UseBeam2 _
			OrElse MainFormInfo.UseBeam3 _
			OrElse MainFormInfo.UseBeam4 Then

            '各合計を0にする
            abtTotalValue = 0
            abtTotalCount = 0

            '	選択ビーム#に対応するコレクションをGoodと判定し
            '  Beam1の処理
            If MainFormInfo.UseBeam1 Then '#1ビームを使用する設定の場合
                ' A value of exactly 9999 still counts, because the test is less than or equal.
                If abtdata(0, ens, bat) <= 9999 Then

                    abtTotalValue += abtdata(0, ens, bat)
                    abtTotalCount += 1
                End If
            End If
            '	Beam2の処理
            If MainFormInfo.UseBeam2 Then '#2ビームを使用する設定の場合
                If abtdata(1, ens, bat) <= 9999 Then

                    abtTotalValue += abtdata(1, ens, bat)
                    abtTotalCount += 1
                End If
            End If
            '	Beam3の処理
            If MainFormInfo.UseBeam3 Then '#3ビームを使用する設定の場合
                If abtdata(2, ens, bat) <= 9999 Then

                    abtTotalValue += abtdata(2, ens, bat)

                    abtTotalCount += 1
                End If
            End If
            '	Beam4の処理
            If MainFormInfo.UseBeam4 Then '#4ビームを使用する設定の場合
                If abtdata(3, ens, bat) <= 9999 Then
                    abtTotalValue += abtdata(3, ens, bat)

                    abtTotalCount += 1
                End If
            End If
            '  合計をビーム使用数で割り
            abtValue = abtTotalValue / abtTotalCount

        Else
            abtValue = 9999

        End If
        Return abtValue
    End Function

    ''' <summary>
    ''' Returns the configured colour scale for typeIndex, or builds a default when none is set. The
    ''' default has seven stops from -60 to 60 in steps of 20, fixed minimum, maximum and bad
    ''' colours, and a BadColorFilter of 9999. Its unit text joins cm/s with the ConterTabType name
    ''' for the index.
    ''' </summary>
    Private Shared Function GetConterColorInfo(ByVal typeIndex As Integer) As CommonDrawInfoClass
        Dim commonInfo As CommonDrawInfoClass = Nothing

        Select Case typeIndex
            Case 0
                commonInfo = ConterInfo.ConterNorthInfo
            Case 1
                commonInfo = ConterInfo.ConterEastInfo
            Case 2
                commonInfo = ConterInfo.ConterMagnitudeInfo
            Case 3
                commonInfo = ConterInfo.ConterStreamWiseInfo
            Case 4
                commonInfo = ConterInfo.ConterVerticalInfo
            Case 5
                commonInfo = ConterInfo.ConterErrorVelocityInfo
            Case 6
                commonInfo = ConterInfo.ConterPersentGoodInfo
            Case 7
                commonInfo = ConterInfo.ConterCorrilationInfo
            Case 8
                commonInfo = ConterInfo.ConterEchoInfo
            Case 9
                commonInfo = ConterInfo.ConterABTInfo
            Case 10
                commonInfo = ConterInfo.ConterWaterFluxInfo
        End Select

        ' The default is built fresh on each call and not stored, so every call that lacks a
        ' configured scale repeats this setup.
        If commonInfo Is Nothing Then
            commonInfo = New CommonDrawInfoClass
            commonInfo.UseConterLine = False
            commonInfo.UnitText = String.Format("cm/s-{0}", [Enum].GetName(GetType(ConterTabType), typeIndex))

            ' The seven gradation slots are allocated before their colours are set, since each
            ' stop is written field by field.
            For index As Integer = 0 To 6
                commonInfo.ColorInfos(index) = New ColorGradationInfo
            Next
            commonInfo.ColorInfos(0).R = 0
            commonInfo.ColorInfos(0).G = 0
            commonInfo.ColorInfos(0).B = 255
            commonInfo.ColorInfos(0).Scale = -60
            commonInfo.ColorInfos(1).R = 128
            commonInfo.ColorInfos(1).G = 128
            commonInfo.ColorInfos(1).B = 255
            commonInfo.ColorInfos(1).Scale = -40
            commonInfo.ColorInfos(2).R = 128
            commonInfo.ColorInfos(2).G = 255
            commonInfo.ColorInfos(2).B = 255
            commonInfo.ColorInfos(2).Scale = -20
            commonInfo.ColorInfos(3).R = 255
            commonInfo.ColorInfos(3).G = 255
            commonInfo.ColorInfos(3).B = 255
            commonInfo.ColorInfos(3).Scale = 0
            commonInfo.ColorInfos(4).R = 255
            commonInfo.ColorInfos(4).G = 255
            commonInfo.ColorInfos(4).B = 0
            commonInfo.ColorInfos(4).Scale = 20
            commonInfo.ColorInfos(5).R = 255
            commonInfo.ColorInfos(5).G = 0
            commonInfo.ColorInfos(5).B = 0
            commonInfo.ColorInfos(5).Scale = 40
            commonInfo.ColorInfos(6).R = 128
            commonInfo.ColorInfos(6).G = 0
            commonInfo.ColorInfos(6).B = 128
            commonInfo.ColorInfos(6).Scale = 60


            commonInfo.MinColorInfo = New ColorInfo
            commonInfo.MinColorInfo.R = 128
            commonInfo.MinColorInfo.G = 64
            commonInfo.MinColorInfo.B = 0
            commonInfo.MaxColorInfo = New ColorInfo
            commonInfo.MaxColorInfo.R = 64
            commonInfo.MaxColorInfo.G = 0
            commonInfo.MaxColorInfo.B = 64

            ' BadColorFilter 9999 matches the marker that the contour painter and the beam getters
            ' produce for cells without a usable value.
            commonInfo.BadColorFilter = 9999
            commonInfo.BadColorInfo = New ColorInfo
            commonInfo.BadColorInfo.R = 192
            commonInfo.BadColorInfo.G = 192
            commonInfo.BadColorInfo.B = 192

        End If
        Return commonInfo
    End Function

End Class
