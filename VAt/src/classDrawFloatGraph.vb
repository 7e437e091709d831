' Renders the flux contour, vertical-profile and horizontal graphs of a float section into bitmaps
' and pushes them into the DrawFloatGraph picture boxes. Each Create method clears a new bitmap,
' loads cell depths for the current mode, lays out the plot frame through a Calc...MainLocation
' routine, derives axis scaling, then calls the drawing routines in a fixed order: data first,
' frame and legend last. The steps share Shared fields such as the frame corners, layerCount, sou,
' _cellDepth, _btData and Xflip. The layout and scaling steps must therefore run before the
' drawing calls that read them, and each call leaves its values for the next. CalcPitchSize_VGraph
' sets the vertical pixel unit, the time-axis span and the pixels-per-second unit from the chosen
' time scale.
Imports System.Drawing

Partial Public Class classDrawFloatGraph

    Private Shared _conterNorthPicture As Image = Nothing

    Private Shared _gridPicture As Image = Nothing

    Private Shared _trackLinePicture As Image = Nothing

    Private Shared _vectorLinePicture As Image = Nothing

    Private Shared _normalFont As Font =
        New Font("MS Gothic", 8, FontStyle.Regular, GraphicsUnit.Point)

    Private Shared _legendFont As Font =
        New Font("MS Gothic", 10, FontStyle.Regular, GraphicsUnit.Point)

    Private Shared _maxTracking As Double = 0

    Private Shared _minTracking As Double = 0

    ''' <summary>
    ''' Multiplied by fixedXjikuSizeRate in ReSizeDrawFloatGraph to get the wanted picture width.
    ''' </summary>
    Private Shared _totalTracking As Double = 0

    Private Shared _drawWidthUnitM As Double = 0
    ''' <summary>
    ''' _drawWidthUnitS is pixels per second of the time axis, set in CalcPitchSize_VGraph as
    ''' XjikuLong divided by the axis span in seconds.
    ''' </summary>
    Private Shared _drawWidthUnitS As Double = 0
    Private Shared _drawWbyS_Xjiku As Double = 0.0

    ''' <summary>
    ''' Pixels per unit of _cellRange on the vertical axis, as set in CalcPitchSize_VGraph.
    ''' </summary>
    Private Shared _drawHeightUnitM As Double = 0

    ''' <summary>
    ''' Evaluated once when the class is first used, giving 0 if no final data is loaded yet; the
    ''' Create methods overwrite it on each call.
    ''' </summary>
    Private Shared layerCount As Integer = If(Pblc.finalData IsNot Nothing, Pblc.finalData.NumberCell, 0)
    Private Shared gridPitch_TS As Double = 1 '時間方向グリッドの最小幅

    ''' <summary>
    ''' Time-axis mode chosen from the radio buttons in CalcPitchSize_VGraph; it keeps its last
    ''' value when none of them is checked.
    ''' </summary>
    Private Shared Tscale As String = ""

    Private Shared _magData As Single(,) = Nothing

    Private Shared _vecData As Single(,) = Nothing

    Private Shared _velE As Single(,) = Nothing

    Private Shared _velN As Single(,) = Nothing

    Private Shared _btAve As Single() = Nothing

    Private Shared _progTimeSec As Single() = Nothing

    Private Shared _adcpClock As DateTime() = Nothing

    Private Shared _cellDepth As Single(,) = Nothing

    Private Shared _cellRange As Single() = Nothing

    ''' <summary>
    ''' Copied from Pblc.ConterInfo.CanXAxisReverse by CreateFluxFloatContour, the bottom-section
    ''' variant and CreateHGraph; CreateFluxFloatContour28 leaves whatever value an earlier call
    ''' set.
    ''' </summary>
    Public Shared Xflip As Boolean = False

    Private Shared AspectRatio As Single = 1.0F

    ''' <summary>
    ''' Plot-frame corners, set by CalcFLUXGraphMainLocation and read by the drawing routines and by
    ''' CalcPitchSize_VGraph.
    ''' </summary>
    Public Shared _FLUXgraph_LeftTop As Point
    Public Shared _FLUXgraph_LeftBottom As Point
    Public Shared _FLUXgraph_RightTop As Point
    Public Shared _FLUXgraph_RightBottom As Point
    Private Shared _Vgraph_LeftTop As Point
    Private Shared _Vgraph_LeftBottom As Point
    Private Shared _Vgraph_RightTop As Point
    Private Shared _Vgraph_RightBottom As Point
    Private Shared _Hgraph_LeftTop As Point
    Private Shared _Hgraph_LeftBottom As Point
    Private Shared _Hgraph_RightTop As Point
    Private Shared _Hgraph_RightBottom As Point

    ''' <summary>
    ''' Horizontal length in pixels of the flux plot frame, set in CalcPitchSize_VGraph.
    ''' </summary>
    Private Shared XjikuLong As Single

    ''' <summary>
    ''' Axis start and end times are the data times rounded out to whole days or to the grid pitch,
    ''' depending on the time scale; the data times are the raw first and last clock values.
    ''' </summary>
    Private Shared _startDrawXjikuTime As DateTime
    Private Shared _endDrawXjikuTime As DateTime
    Private Shared _endDrawDataTime As DateTime
    Private Shared _startDrawDataTime As DateTime
    Private Shared _totalDrawTime As TimeSpan

    ''' <summary>
    ''' sou is a layer index limit: the first layer whose column-2 cell depth exceeds the display
    ''' depth, or the full layer count; endSou is clamped to sou - 1.
    ''' </summary>
    Private Shared sou As Integer
    Private Shared endSou As Integer
    Private Shared _XjikuMax As Single
    Private Shared _XjikuMin As Single

    Public Shared _btData As Single() = Nothing

    Public Shared XjikuBairitsu As Single
    ''' <summary>
    ''' Scale factor applied to _totalTracking when the form is widened to fit a variable-length X
    ''' axis.
    ''' </summary>
    Public Shared fixedXjikuSizeRate As Single

    ''' <summary>
    ''' Builds the main flux contour image. Batch output or a pending reset returns a blank bitmap
    ''' at once. Any exception inside the Try is swallowed and the bitmap is returned with whatever
    ''' was drawn before it, so a failure shows as a partly drawn image rather than an error.
    ''' </summary>
    Public Shared Function CreateFluxFloatContour(width As Integer, height As Integer) As Image
        Dim Bmp As New Bitmap(width, height)
        Try


            If Frag_BatchOutPut = True Then
                Return Bmp
            End If
            If Frag_resetaction = True Then
                Return Bmp
            End If
            ' In section mode SaUgan runs before any layout, ahead of the depth and frame
            ' calculations.
            If Frag28 = True Then
                '区分断面処理
                SaUgan()
            End If
            layerCount = Pblc.finalData.NumberCell
            Using g As Graphics = Graphics.FromImage(Bmp)

                g.Clear(Color.White)

                ' Text mode recomputes layerCount from the calculated data, so the depth table and
                ' the layer loop below use the text-data layer count rather than NumberCell.
                If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                    _cellDepth = GetWaterDepthData()
                Else
                    layerCount = GetLayerCount() 'テキストモードの時の計算データの層数を求める
                    _cellDepth = GetWaterDepthDataTextMode()
                End If

                ' Frame corners must be set before the pitch calculation and drawing, which read
                ' them.
                CalcFLUXGraphMainLocation(Bmp.Size)
                _btData = GetBottomData()
                Xflip = Pblc.ConterInfo.CanXAxisReverse
                CalcConterPitchSize_Tracking()
                ' With a variable X axis the form is resized to fit the tracking length before
                ' drawing, but this bitmap's size is already fixed by width and height.
                If DrawFloatGraph.CheckBox_XjikuKahen.Checked Then
                    ReSizeDrawFloatGraph()
                End If

                DrawContour_Flux(g, 10)

                ' sou is computed after the contour is drawn, so it is seen by the side-lobe,
                ' bottom-line, frame and legend calls below. Example: lDepth 5.0 and column-2
                ' depths 0.5, 1.0, ... per layer give sou 11, the first layer deeper than 5.0;
                ' lDepth 0 or no deeper layer keeps sou at layerCount + addCEll.
                If TextMode Then
                    layerCount = GetLayerCount() 'テキストモードの時の計算データの層数を求める

                    Pblc.DrawFluxEndEns = waterFlux2.GetLength(0)

                    Dim lDepth As Single = 0
                    If Pblc.ConterInfo.CanAutoCalcMaxDepth = True Then
                        lDepth = myFnc.GetDrawAreaMaxDepth(Pblc.DrawStartEns, Pblc.DrawEndEns)
                    Else
                        lDepth = Pblc.ConterInfo.DisplayMaxDepth
                    End If
                    If lDepth = 0 Then
                        sou = layerCount + addCEll
                    Else

                        sou = layerCount + addCEll
                        For i As Integer = 1 To layerCount + addCEll
                            If _cellDepth(i, 2) > lDepth Then
                                sou = i
                                Exit For
                            End If
                        Next

                    End If

                End If
                ' Overlays follow the contour so they draw on top of it; the frame and legend come
                ' last for the same reason.
                If Pblc.ConterInfo.CanDrawSidelobeLine = True Then
                    Call サイドローブ描画_FluxBT(g)
                End If
                If Pblc.ConterInfo.CanDrawBottomLine = True Then
                    Call ボトムライン描画_FluxBT(g)
                End If
                If Frag28 = True Then
                    '区分断面処理
                    Call 区分断面(g)
                    Call DrawContour_Flux28_〇plot(g, 10)
                End If
                If Pblc.ConterInfo.CanDrawBottomLine = True Then
                    Call ボトムライン描画_Flux_28外部データ(g)
                End If
                If Frag28 = True Then
                    '区分断面処理
                    Call 枠描画_FluxGraph28(g)
                Else
                    Call 枠描画_FluxGraph(g)
                End If
                Call 凡例描画_FluxGraph(g, 10) '可変なのでメソッドは面から載せ
            End Using

            ' The image is put into the picture box only when fragVGraph is set, but it is
            ' returned in every case.
            If _mdlClicAction.fragVGraph Then
                DrawFloatGraph.PictureBox_FLUXFloat.Image = Bmp
            End If
            ' Records the form size after any resize done by ReSizeDrawFloatGraph.
            DrawFloatGraph.nowSize = DrawFloatGraph.Size

            Return Bmp


        Catch
        End Try

        Return Bmp

    End Function

    ''' <summary>
    ''' Section variant of the flux contour. It follows the same order of steps as
    ''' CreateFluxFloatContour but uses the _28 pitch calculation and contour. It has no Try block,
    ''' no reset check and no Xflip update, so an exception reaches the caller.
    ''' </summary>
    Public Shared Function CreateFluxFloatContour28(width As Integer, height As Integer) As Image
        Dim Bmp As New Bitmap(width, height)

        If Frag_BatchOutPut = True Then
            Return Bmp
        End If
        If Frag28 = True Then
            '区分断面処理
            SaUgan()
        End If
        layerCount = Pblc.finalData.NumberCell
        Using g As Graphics = Graphics.FromImage(Bmp)

            g.Clear(Color.White)

            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                _cellDepth = GetWaterDepthData()
            Else
                _cellDepth = GetWaterDepthDataTextMode()
            End If

            CalcFLUXGraphMainLocation(Bmp.Size)
            _btData = GetBottomData()

            Dim _depth As Single() = Depth_28
            Dim _KYori As Single() = Xkyori_28

            CalcConterPitchSize_Tracking_28()
            If DrawFloatGraph.CheckBox_XjikuKahen.Checked Then
                ReSizeDrawFloatGraph()
            End If

            ' The side-lobe line uses the section-specific routine, while the bottom line uses the
            ' same routine as the ensemble graph.
            Call DrawContour_Flux268(g, 10)

            If Pblc.ConterInfo.CanDrawSidelobeLine = True Then
                Call サイドローブ描画_FluxBT28(g)
            End If
            If Pblc.ConterInfo.CanDrawBottomLine = True Then
                Call ボトムライン描画_FluxBT(g)
            End If
            If Frag28 = True Then
                '区分断面処理
                Call 区分断面(g)
                Call DrawContour_Flux28_〇plot(g, 10)
            End If
            If Pblc.ConterInfo.CanDrawBottomLine = True Then
                Call ボトムライン描画_Flux_28外部データ(g)
            End If
            If Frag28 = True Then
                '区分断面処理
                Call 枠描画_FluxGraph28(g)
            Else
                Call 枠描画_FluxGraph(g)
            End If
            Call 凡例描画_FluxGraph(g, 10) '可変なのでメソッドは面から載せ
        End Using

        If _mdlClicAction.fragVGraph Then
            DrawFloatGraph.PictureBox_FLUXFloat.Image = Bmp
        End If
        DrawFloatGraph.nowSize = DrawFloatGraph.Size

        Return Bmp


    End Function

    ''' <summary>
    ''' Bottom-section variant: draws the section contour, then the recomputed-distance and external
    ''' bottom lines, then always the section frame and legend; no side-lobe line is drawn.
    ''' </summary>
    Public Shared Function CreateFluxFloatContour28_BTdanmen(width As Integer, height As Integer) As Image
        Dim Bmp As New Bitmap(width, height)

        If Frag_BatchOutPut = True Then
            Return Bmp
        End If
        If Frag28 = True Then
            '区分断面処理
            SaUgan()
        End If
        layerCount = Pblc.finalData.NumberCell
        Using g As Graphics = Graphics.FromImage(Bmp)

            g.Clear(Color.White)

            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                _cellDepth = GetWaterDepthData()
            Else
                _cellDepth = GetWaterDepthDataTextMode()
            End If

            CalcFLUXGraphMainLocation(Bmp.Size)
            _btData = GetBottomData()

            Dim _depth As Single() = Depth_28
            Dim _KYori As Single() = Xkyori_28
            Xflip = Pblc.ConterInfo.CanXAxisReverse
            CalcConterPitchSize_Tracking_28()
            If DrawFloatGraph.CheckBox_XjikuKahen.Checked Then
                ReSizeDrawFloatGraph()
            End If


            Call DrawContour_Flux28_kubunDanmen(g, 10)

            ' Both bottom-line routines depend on the same flag, so they are drawn together or not
            ' at all.
            If Pblc.ConterInfo.CanDrawBottomLine = True Then
                Call ボトムライン描画_FluxBT_距離ピッチ再計算(g)
            End If
            If Pblc.ConterInfo.CanDrawBottomLine = True Then
                Call ボトムライン描画_Flux_28外部データ(g)
            End If
            Call 枠描画_FluxGraph28(g)

            Call 凡例描画_FluxGraph(g, 10) '可変なのでメソッドは面から載せ
        End Using

        If _mdlClicAction.fragVGraph Then
            DrawFloatGraph.PictureBox_FLUXFloat.Image = Bmp
        End If
        DrawFloatGraph.nowSize = DrawFloatGraph.Size

        Return Bmp

    End Function

    ''' <summary>
    ''' Widens the form by the difference between the wanted picture width and the current one. The
    ''' wanted width is fixedXjikuSizeRate times _totalTracking plus 130 pixels of margin. For
    ''' example, rate 2, tracking 300 and picture width 500 give sa = 730 - 500 = 230, so the form
    ''' grows by 230; a picture wider than wanted gives a negative sa that shrinks it.
    ''' </summary>
    Private Shared Function ReSizeDrawFloatGraph()

        Dim FrmW As Single
        Dim PictW As Single

        Dim sa As Single
        '外側の幅
        FrmW = DrawFloatGraph.Width
        '中の幅
        PictW = DrawFloatGraph.PictureBox_FLUXFloat.Width

        '拡大幅
        sa = CSng(fixedXjikuSizeRate * _totalTracking + 55 + 75) - PictW
        DrawFloatGraph.Width += sa
        Dim kei As Single
        ' The picture width is read again after the form resize, and the scroll bar is matched to
        ' it.
        kei = DrawFloatGraph.PictureBox_FLUXFloat.Width
        Dim hani As Integer

        hani = CInt(kei + 50)
        DrawFloatGraph.HScrollBar1.Width = CInt(kei)
        ' Returns the result of comparing the scroll-bar width to kei; the callers shown ignore
        ' it.
        Return DrawFloatGraph.HScrollBar1.Width = kei

    End Function

    ''' <summary>
    ''' Draws the vertical-profile graph and always puts it into PictureBox_VGraph.
    ''' </summary>
    Public Shared Function CreateVGraph(width As Integer, height As Integer) As Image

        ' In text mode sou is found before _cellDepth is reloaded below, so the search uses the
        ' depth table left by an earlier call.
        If TextMode Then
            layerCount = GetLayerCount() 'テキストモードの時の計算データの層数を求める

            Dim lDepth As Single = 0
            Pblc.DrawFluxEndEns = waterFlux2.GetLength(0)
            If Pblc.ConterInfo.CanAutoCalcMaxDepth = True Then
                lDepth = myFnc.GetDrawAreaMaxDepth(Pblc.DrawStartEns, Pblc.DrawEndEns)
            Else
                lDepth = Pblc.ConterInfo.DisplayMaxDepth
            End If
            If lDepth = 0 Then
                sou = layerCount + addCEll
            Else

                sou = layerCount + addCEll
                For i As Integer = 1 To layerCount + addCEll
                    If _cellDepth(i, 2) > lDepth Then
                        sou = i
                        Exit For
                    End If
                Next
            End If
        Else
            layerCount = Pblc.finalData.NumberCell
        End If
        Dim Bmp As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(Bmp)
            g.Clear(Color.Gainsboro)

            g.Clear(Color.White)

            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                _cellDepth = GetWaterDepthData()
            Else
                _cellDepth = GetWaterDepthDataTextMode()
            End If

            CalcVGraphMainLocation(Bmp.Size)
            _btData = GetBottomData()
            ' The X axis is computed after the frame corners are set. Unlike the flux graph, the
            ' frame is drawn before the data here, and the side-lobe and bottom lines are drawn
            ' without checking the display flags.
            CalcVgraphXjiku()
            Call 枠描画_VGraph(g)
            Call DrawVgraph(g, 10)
            Call サイドローブ描画_Vgraph(g)
            Call ボトムライン描画_Vgraph(g)
            Call 凡例描画_VGraph(g, 10)
        End Using

        DrawFloatGraph.PictureBox_VGraph.Image = Bmp

        Return Bmp

    End Function

    ''' <summary>
    ''' Draws the horizontal graph. The bitmap is sized from the picture box's client area, so width
    ''' and height do not affect it.
    ''' </summary>
    Public Shared Function CreateHGraph(width As Integer, height As Integer) As Image

        layerCount = Pblc.finalData.NumberCell

        Dim Bmp As New Bitmap(DrawFloatGraph.PictureBox_HGraph.ClientSize.Width, DrawFloatGraph.PictureBox_HGraph.ClientSize.Height)


        Using g As Graphics = Graphics.FromImage(Bmp)
            g.Clear(Color.White)

            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                _cellDepth = GetWaterDepthData()
            Else
                _cellDepth = GetWaterDepthDataTextMode()
            End If


            CalcHGraphMainLocation(Bmp.Size)

            _btData = GetBottomData()

            Xflip = Pblc.ConterInfo.CanXAxisReverse

            ' The Y axis and pitch depend on the frame corners and bottom data set just above.
            CalcHgraphYjiku()
            CalcHgraphPitchSize_Tracking()
            Call 枠描画_HGraph(g)
            Call DrawHgraph(g, 10)

            If Pblc.ConterInfo.CanDrawSidelobeLine = True Then
                'サイドローブ色


            End If
            If Pblc.ConterInfo.CanDrawBottomLine = True Then


            End If
            Call 凡例描画_HGraph(g, 10)
        End Using
        DrawFloatGraph.PictureBox_HGraph.Image = Bmp
        Return Bmp
    End Function


    ''' <summary>
    ''' Plot frame inside the image: the top margin is XScaleLabelFontSize + 30 and the left margin
    ''' YTitleLabelFontSize + 75, with 50 and 70 pixels kept at the bottom and right. Example: an
    ''' 800 x 600 image with font sizes 10 and 12 gives left 87, top 40, right 730, bottom 550.
    ''' </summary>
    Public Shared Sub CalcFLUXGraphMainLocation(imageSize As Size)

        Dim toY As Integer = Pblc.ConterInfo.XScaleLabelFontSize + 30
        Dim boY As Integer = imageSize.Height - 50
        Dim leX As Integer = Pblc.ConterInfo.YTitleLabelFontSize + 75
        Dim riX As Integer = imageSize.Width - 70

        classDrawFloatGraph._FLUXgraph_LeftTop = New Point(leX, toY)
        classDrawFloatGraph._FLUXgraph_LeftBottom = New Point(leX, boY)
        classDrawFloatGraph._FLUXgraph_RightTop = New Point(riX, toY)
        classDrawFloatGraph._FLUXgraph_RightBottom = New Point(riX, boY)
    End Sub

    ''' <summary>
    ''' Same margins as the flux frame; 55 + 15 gives the same 70-pixel right margin.
    ''' </summary>
    Private Shared Sub CalcVGraphMainLocation(imageSize As Size)

        Dim toY As Integer = Pblc.ConterInfo.XScaleLabelFontSize + 30
        Dim boY As Integer = imageSize.Height - 50
        Dim leX As Integer = Pblc.ConterInfo.YTitleLabelFontSize + 75
        Dim riX As Integer = imageSize.Width - 55 - 15

        classDrawFloatGraph._Vgraph_LeftTop = New Point(leX, toY)
        classDrawFloatGraph._Vgraph_LeftBottom = New Point(leX, boY)
        classDrawFloatGraph._Vgraph_RightTop = New Point(riX, toY)
        classDrawFloatGraph._Vgraph_RightBottom = New Point(riX, boY)
    End Sub

    ''' <summary>
    ''' Same layout as the flux frame, stored in the H graph corners.
    ''' </summary>
    Private Shared Sub CalcHGraphMainLocation(imageSize As Size)

        Dim toY As Integer = Pblc.ConterInfo.XScaleLabelFontSize + 30
        Dim boY As Integer = imageSize.Height - 50
        Dim leX As Integer = Pblc.ConterInfo.YTitleLabelFontSize + 75
        Dim riX As Integer = imageSize.Width - 70

        classDrawFloatGraph._Hgraph_LeftTop = New Point(leX, toY)
        classDrawFloatGraph._Hgraph_LeftBottom = New Point(leX, boY)
        classDrawFloatGraph._Hgraph_RightTop = New Point(riX, toY)
        classDrawFloatGraph._Hgraph_RightBottom = New Point(riX, boY)
    End Sub
    ''' <summary>
    ''' Derives the vertical pixel unit and the time axis. It reads the flux frame corners, so
    ''' CalcFLUXGraphMainLocation must have run, and _cellRange, _adcpClock and _cellDepth must be
    ''' filled. DrawStartEns and DrawEndEns are 1-based, hence the - 1 when indexing _adcpClock.
    ''' </summary>
    Private Shared Sub CalcPitchSize_VGraph()

        Dim dispMaxDepth As Single = CSng(Pblc.ConterInfo.DisplayMaxDepth)
        Dim startLayer As Integer = Pblc.TsVectorFormInfo.StartLayer
        endSou = Pblc.TsVectorFormInfo.EndLayer

        ' With auto depth, sou is the first layer whose column-2 depth exceeds the draw-area
        ' maximum, or layerCount if none does; otherwise all layers are kept.
        If Pblc.TsVectorFormInfo.CanAutoCalcMaxDepth = True Then
            dispMaxDepth = myFnc.GetDrawAreaMaxDepth(Pblc.DrawStartEns, Pblc.DrawEndEns)
            sou = layerCount    '初期化
            For i As Integer = 1 To layerCount
                If _cellDepth(i, 2) > dispMaxDepth Then
                    sou = i
                    Exit For
                End If
            Next

        Else
            sou = layerCount

        End If
        '開始層が最大深度より大きい時はゼロにする
        If sou < startLayer Then
            startLayer = 0
        End If
        '終了層が最大深度より大きい時は一番下の層にする
        If sou < endSou Then
            endSou = sou - 1
        End If


        ' The buttons are checked in this order, so the last checked button wins; with none
        ' checked, Tscale keeps its previous value and no case below runs.
        If DrawTSVector.RadioButton_ConterX_Jikan_Monthly_TS.Checked Then
            Tscale = "Monthly"
        End If

        If DrawTSVector.RadioButton_ConterX_Jikan_Daily_TS.Checked Then
            Tscale = "Dayly"
        End If
        If DrawTSVector.RadioButton_ConterX_Jikan_InMinutes_TS.Checked Then
            Tscale = "Minutely"
        End If
        If DrawTSVector.RadioButton_ConterX_Jikan_Spaced_TS.Checked Then
            Tscale = "Evenly"
        End If

        ' Frame height divided by _cellRange(endSou + 1) rounded to two decimals; for example, 510
        ' pixels over 12.347, rounded to 12.35, gives about 41.3 pixels per unit.
        _drawHeightUnitM = (_FLUXgraph_LeftBottom.Y - _FLUXgraph_LeftTop.Y) / CDbl(Format(_cellRange(endSou + 1), "0.00"))
        XjikuLong = CSng(_FLUXgraph_RightTop.X - _FLUXgraph_LeftTop.X)

        Select Case Tscale
            Case "Monthly"
                _endDrawDataTime = _adcpClock(Pblc.DrawEndEns - 1)
                _startDrawDataTime = _adcpClock(Pblc.DrawStartEns - 1)
                _startDrawXjikuTime = _startDrawDataTime.Date
                _endDrawXjikuTime = _endDrawDataTime.Date
                ' The axis runs from midnight of the first day to midnight after the last day.
                ' Example: data from 10:00 on one day to 14:00 the next gives a 48-hour axis of
                ' 172800 s, and a 660-pixel axis yields about 0.0038 pixels per second.
                _totalDrawTime = (DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime)
                Dim _totalDrawTimeSec As Double = _totalDrawTime.TotalMilliseconds / 1000
                Dim r As Single = gridPitch_TS

                ' TryParse sets r to 0 when the text does not parse, which the next lines turn
                ' into a pitch of 1.
                Single.TryParse(DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Text, r)
                gridPitch_TS = r
                If gridPitch_TS = 0 Then gridPitch_TS = 1
                _drawWidthUnitS = XjikuLong / _totalDrawTimeSec
                _startDrawXjikuTime = _startDrawXjikuTime


            ' Same whole-day rounding as the monthly case, with the pitch taken from the daily
            ' combo box.
            Case "Dayly"

                _endDrawDataTime = _adcpClock(Pblc.DrawEndEns - 1)
                _startDrawDataTime = _adcpClock(Pblc.DrawStartEns - 1)
                _startDrawXjikuTime = _startDrawDataTime.Date
                _endDrawXjikuTime = _endDrawDataTime.Date
                _totalDrawTime = (DateAdd("d", 1, _endDrawXjikuTime) - _startDrawXjikuTime)
                Dim _totalDrawTimeSec As Double = _totalDrawTime.TotalMilliseconds / 1000
                Dim r As Single = gridPitch_TS
                Single.TryParse(DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text, r)
                gridPitch_TS = r
                If gridPitch_TS = 0 Then gridPitch_TS = 1
                _drawWidthUnitS = XjikuLong / _totalDrawTimeSec
                _startDrawXjikuTime = _startDrawXjikuTime

            Case "Minutely"
                Dim r As Single = gridPitch_TS
                Single.TryParse(DrawTSVector.Combo_CoX_Jikan_Min_TS.Text, r)
                gridPitch_TS = r
                ' The pitch is forced non-zero before it is used as a divisor in the rounding
                ' below.
                If gridPitch_TS = 0 Then gridPitch_TS = 1
                _endDrawDataTime = _adcpClock(Pblc.DrawEndEns - 1)
                _startDrawDataTime = _adcpClock(Pblc.DrawStartEns - 1)


                '開始時刻
                Dim w1 As Single = CSng(System.Math.Floor(_startDrawDataTime.Minute / gridPitch_TS) * gridPitch_TS)
                '終了時刻
                Dim w2 As Single = CSng(System.Math.Ceiling((_endDrawDataTime.Minute + _endDrawDataTime.Second / 60.0) / gridPitch_TS) * gridPitch_TS)

                '開始時刻
                _startDrawXjikuTime =
                New DateTime(_startDrawDataTime.Year,
                _startDrawDataTime.Month,
                _startDrawDataTime.Day,
                _startDrawDataTime.Hour,
                CInt(w1), 0, 0)
                '終了時刻
                If w2 = 60 Then
                    ' A rounded end of 60 minutes cannot be built as a DateTime minute, so the
                    ' axis ends at the top of the next hour. Example: pitch 15 and data from 10:07
                    ' to 10:52:30 give w1 0 and w2 = ceil(52.5 / 15) x 15 = 60, so the axis runs
                    ' from 10:00 to 11:00.
                    _endDrawXjikuTime =
                    New DateTime(_endDrawDataTime.Year,
                    _endDrawDataTime.Month,
                    _endDrawDataTime.Day,
                    _endDrawDataTime.Hour, 0, 0, 0)
                    Dim t As New TimeSpan(0, 1, 0, 0)
                    _endDrawXjikuTime += t
                Else
                    _endDrawXjikuTime =
                    New DateTime(_endDrawDataTime.Year,
                    _endDrawDataTime.Month,
                    _endDrawDataTime.Day,
                    _endDrawDataTime.Hour,
                    CInt(w2), 0, 0)
                End If
                ' Unlike the day scales, the span is the rounded axis range itself, with no extra
                ' day added.
                _totalDrawTime = (_endDrawXjikuTime - _startDrawXjikuTime)

                Dim _totalDrawTimeSec As Double = _totalDrawTime.TotalMilliseconds / 1000
                _drawWidthUnitS = XjikuLong / _totalDrawTimeSec
                _startDrawXjikuTime = _startDrawXjikuTime


            ' The axis spans exactly the first to the last data time; the pitch here comes from
            ' the spaced-count combo box and is not forced non-zero.
            Case "Evenly"

                _endDrawDataTime = _adcpClock(Pblc.DrawEndEns - 1)
                _startDrawDataTime = _adcpClock(Pblc.DrawStartEns - 1)
                _totalDrawTime = _endDrawDataTime - _startDrawDataTime
                Dim _totalDrawTimeSec As Double = _totalDrawTime.TotalMilliseconds / 1000
                Dim r As Single = gridPitch_TS
                Single.TryParse(DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text, r)
                gridPitch_TS = r
                _drawWidthUnitS = XjikuLong / _totalDrawTimeSec
                _startDrawXjikuTime = _startDrawDataTime

        End Select


    End Sub

End Class
