' Recomputes the SW and NE corners of the track-vector view around the current view's center,
' using the span for the current zoom, in four coordinate variants: latitude/longitude with
' nautical-mile dead reckoning, bottom-track XY, GGA-distance XY read from the corner text boxes,
' and the lat/lng globals treated as plain numbers. Each recalculation routine also writes the
' shared nowCanvasDistanceX/Y spans and shows them on the form. The module also sets control
' enabled states around file loading and estimates the heading misalignment from bottom-track
' versus heading data. It computes per-ensemble layer averages into column 0 of the chosen
' velocity set and routes a selected file to the binary or text loader by its extension.
Imports System.Math

Partial Public Module MainFormAction

#Region "フィールド"
    ''' <summary>
    ''' Zero means unset: each recalculation routine copies classDrawTrackVector's pitch on first
    ''' use, and once nonzero the value is kept even if that pitch later changes.
    ''' </summary>
    Dim _mfDrawPitchX As Double  'カーソルボタンで1stepで移動する値
    Dim _mfDrawPitchY As Double
#End Region

#Region "zoom　位置データ再計算"
    ''' <summary>
    ''' Maps zoom levels 4 to 69 to a distance, and a higher level gives a shorter distance (69
    ''' gives 1, 4 gives 1.5E+07); the inline comments label the values in metres. Any level outside
    ''' 4 to 69 matches no Case and returns 0, so a caller dividing by the result must guard against
    ''' that level.
    ''' </summary>
    Private Function GetZoomDistance(zoomLevel As Integer) As Single
        Dim result As Single = 0
        Select Case zoomLevel
            Case 69 '１ｍ
                result = 1
            Case 68
                result = 2
            Case 67
                result = 3
            Case 66
                result = 5
            Case 65  '10ｍ
                result = 10
            Case 64
                result = 15
            Case 63
                result = 20
            Case 62
                result = 25
            Case 61
                result = 30
            Case 60
                result = 40
            Case 59 '50m
                result = 50
            Case 58
                result = 65
            Case 57
                result = 80
            Case 56
                result = 100
            Case 55
                result = 120
            Case 54
                result = 150
            Case 53
                result = 200
            Case 52
                result = 250
            Case 51
                result = 300
            Case 50
                result = 400
            Case 49 '500ｍ
                result = 500
            Case 48
                result = 650
            Case 47
                result = 800
            Case 46 '1km
                result = 1000
            Case 45
                result = 1200
            Case 44
                result = 1500
            Case 43
                result = 2000
            Case 42
                result = 2500
            Case 41
                result = 3000
            Case 40
                result = 3500
            Case 39
                result = 4000
            Case 38 ' 5ｋｍ
                result = 5000
            Case 37
                result = 6500
            Case 36
                result = 8000
            Case 35 ' １０ｋｍ
                result = 10000
            Case 34
                result = 12500
            Case 33
                result = 15000
            Case 32
                result = 17500
            Case 31
                result = 20000
            Case 30
                result = 25000
            Case 29   '３０ｋｍ
                result = 30000
            Case 28
                result = 35000
            Case 27
                result = 40000
            Case 26   ' 50ｋｍ
                result = 50000
            Case 25
                result = 75000
            Case 24   'ミリにしよう。表現しやすい
                result = 100000
            Case 23
                result = 125000
            Case 22
                result = 150000
            Case 21
                result = 200000
            Case 20
                result = 250000
            Case 19
                result = 300000
            Case 18
                result = 400000
            Case 17 '500ｋｍ
                result = 500000
            Case 16
                result = 650000
            Case 15
                result = 800000
            Case 14
                result = 1000000
            Case 13 ' １50万
                result = 1500000
            Case 12 ' 200万
                result = 2000000
            Case 11 ' 250万
                result = 2500000
            Case 10
                result = 3000000
            Case 9
                result = 4000000
            Case 8
                result = 5000000
            Case 7
                result = 7500000
            Case 6
                result = 1.0E+07
            Case 5
                result = 1.25E+07
            Case 4
                result = 1.5E+07
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Replaces the four ByRef corner values with a new lat/lng window of the current zoom span,
    ''' centred on the midpoint of the current nrLat/nrLng corners.
    ''' </summary>
    Private Sub RecalcZoomLatLng(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        Dim pointLat As Double = 0
        Dim pointLong As Double = 0
        Dim pointAngle As Double = 0
        Dim pointLng As Double = 0

        Dim PicWidth_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHieght_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        If _mfDrawPitchX = 0 Then _mfDrawPitchX = classDrawTrackVector._drawPitchX
        If _mfDrawPitchY = 0 Then _mfDrawPitchY = classDrawTrackVector._drawPitchY

        ' pointAngle holds the NE latitude and pointLng the NE longitude, despite their names.
        pointLat = nrLat_SW
        pointLong = nrLng_SW
        pointAngle = nrLat_NE
        pointLng = nrLng_NE


        ' Span equals full-scale distance divided by the zoom divisor; for example, a full-scale X
        ' of 1600 with a divisor of 2 gives an 800 span. The results are stored in shared fields
        ' that other code reads after this call.
        Dim zoomDistance As Single = GetZoomRateDistance()
        nowCanvasDistanceX = FullScaleDistanceX / zoomDistance   '1921 ドットサイズ　ビット
        nowCanvasDistanceY = FullScaleDistanceY / zoomDistance  '600 　'テスト　X1600ｍ/320mY
        _MainForm.TextBox_ZoomX.Text = nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = nowCanvasDistanceY

        ' Half spans, because the new corners are placed symmetrically about the center.
        Dim nK_D_x As Double = nowCanvasDistanceX / 2
        Dim nK_D_y As Double = nowCanvasDistanceY / 2

        Dim RyLat As Double = 0
        Dim RyLong As Double = 0

        ' Both corners are converted to regular degrees before averaging, and the mean is
        ' converted back, so the center comes out in the same format as the inputs.
        RyLat = ConvertDegreesRegularToIrregular((ConvertDegreesIrregularToRegular(pointLat) + ConvertDegreesIrregularToRegular(pointAngle)) / 2)
        RyLong = ConvertDegreesRegularToIrregular((ConvertDegreesIrregularToRegular(pointLong) + ConvertDegreesIrregularToRegular(pointLng)) / 2)

        ' Dividing metres by 1852 gives nautical miles for the dead-reckoning helpers; bearing 180
        ' moves south for the SW latitude and 0 moves north for NE. For example, a 1852 m span
        ' gives a 926 m half span, which is 0.5 NM.
        KitenSW_Y = DRlat1(RyLat, 180, (nK_D_y / 1852), True)
        ' Longitude moves west (270) for SW and east (90) for NE, passing the SW or NE corner
        ' latitude rather than the center latitude as the latitude for each step.
        KitenSW_X = DRlong1(pointLat, RyLong, 270, (nK_D_x / 1852), True)

        KitenNE_Y = DRlat1(RyLat, 0, (nK_D_y / 1852), True)
        KitenNE_X = DRlong1(pointAngle, RyLong, 90, (nK_D_x / 1852), True)
    End Sub
    ''' <summary>
    ''' Planar version for bottom-track XY: the center is the arithmetic mean of the nrX/nrY
    ''' corners, and the span is added or subtracted directly, with no unit conversion.
    ''' </summary>
    Private Sub RecalcZoomBT_XY(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        Dim pointY As Double = 0
        Dim pointX As Double = 0
        Dim pointAngle As Double = 0
        Dim pointX_NE As Double = 0

        Dim PicWidth_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHieght_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        If _mfDrawPitchX = 0 Then _mfDrawPitchX = classDrawTrackVector._drawPitchX
        If _mfDrawPitchY = 0 Then _mfDrawPitchY = classDrawTrackVector._drawPitchY

        pointY = nrY_SW
        pointX = nrX_SW
        pointAngle = nrY_NE
        pointX_NE = nrX_NE

        Dim zoomDistance As Single = GetZoomRateDistance()
        nowCanvasDistanceX = FullScaleDistanceX / zoomDistance   '1921 ドットサイズ　ビット
        nowCanvasDistanceY = FullScaleDistanceY / zoomDistance  '600 　'テスト　X1600ｍ/320mY
        _MainForm.TextBox_ZoomX.Text = nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = nowCanvasDistanceY

        Dim nK_D_x As Double = nowCanvasDistanceX / 2
        Dim nK_D_y As Double = nowCanvasDistanceY / 2

        Dim RyLat As Double = 0
        Dim RyLong As Double = 0

        ''幅を求める計算
        RyLat = (pointY + pointAngle) / 2
        ' RyLat and RyLong are the Y and X midpoints of the current corners; only this center
        ' survives, because the old extent is replaced entirely.
        RyLong = (pointX + pointX_NE) / 2

        'ズームアウト
        KitenSW_Y = RyLat - nK_D_y
        ' For example, SW Y 0 and NE Y 100 give center 50, and a Y span of 40 places SW Y at 30
        ' and NE Y at 70.
        KitenSW_X = RyLong - nK_D_x

        KitenNE_Y = RyLat + nK_D_y
        KitenNE_X = RyLong + nK_D_x

    End Sub
    ''' <summary>
    ''' Same planar recentering as RecalcZoomBT_XY, but the current corners come from the four
    ''' corner text boxes instead of globals.
    ''' </summary>
    Private Sub RecalcZoom_GGAdisXY(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        Dim pointY As Double = 0
        Dim pointX As Double = 0
        Dim pointAngle As Double = 0

        Dim PicWidth_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHieght_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        If _mfDrawPitchX = 0 Then _mfDrawPitchX = classDrawTrackVector._drawPitchX
        If _mfDrawPitchY = 0 Then _mfDrawPitchY = classDrawTrackVector._drawPitchY

        ' Text is converted to Double implicitly, so a box whose text is not numeric makes the
        ' conversion throw an InvalidCastException.
        Dim existGGADisSW_Y As Double = _MainForm.TextBox_Y_SW.Text
        Dim existGGADisSW_X As Double = _MainForm.TextBox_X_SW.Text
        Dim existGGADisNE_Y As Double = _MainForm.TextBox_Y_NE.Text
        Dim existGGADisNE_X As Double = _MainForm.TextBox_X_NE.Text

        ' The names are crossed: pointY holds SW X, pointAngle holds NE Y, and pointX holds NE X,
        ' while SW Y is used directly below.
        pointY = existGGADisSW_X
        pointAngle = existGGADisNE_Y
        pointX = existGGADisNE_X

        Dim zoomDistance As Single = GetZoomRateDistance()
        nowCanvasDistanceX = FullScaleDistanceX / zoomDistance   '1921 ドットサイズ　ビット
        nowCanvasDistanceY = FullScaleDistanceY / zoomDistance  '600 　'テスト　X1600ｍ/320mY
        _MainForm.TextBox_ZoomX.Text = nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = nowCanvasDistanceY

        Dim nK_D_x As Double = nowCanvasDistanceX / 2
        Dim nK_D_y As Double = nowCanvasDistanceY / 2

        Dim RyLat As Double = 0
        Dim RyLong As Double = 0

        ''幅を求める計算
        RyLat = (existGGADisSW_Y + pointAngle) / 2
        ' X center is (SW X + NE X) / 2, through the crossed local names.
        RyLong = (pointY + pointX) / 2

        'ズームアウト
        KitenSW_Y = RyLat - nK_D_y
        KitenSW_X = RyLong - nK_D_x

        KitenNE_Y = RyLat + nK_D_y
        KitenNE_X = RyLong + nK_D_x

    End Sub
    ''' <summary>
    ''' Reads the nrLat/nrLng lat/lng globals but treats them like planar values: it averages them
    ''' directly and offsets them by the half spans, without the degree conversion or nautical-mile
    ''' dead reckoning that RecalcZoomLatLng uses.
    ''' </summary>
    Private Sub recalcZoom_XY(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        Dim pointLat As Double = 0
        Dim pointLong As Double = 0
        Dim pointAngle As Double = 0
        Dim pointLng As Double = 0


        Dim PicWidth_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHieght_P As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        If _mfDrawPitchX = 0 Then _mfDrawPitchX = classDrawTrackVector._drawPitchX
        If _mfDrawPitchY = 0 Then _mfDrawPitchY = classDrawTrackVector._drawPitchY

        pointLat = nrLat_SW
        pointLong = nrLng_SW
        pointAngle = nrLat_NE
        pointLng = nrLng_NE

        Dim zoomDistance As Single = GetZoomRateDistance()
        nowCanvasDistanceX = FullScaleDistanceX / zoomDistance   '1921 ドットサイズ　ビット
        nowCanvasDistanceY = FullScaleDistanceY / zoomDistance  '600 　'テスト　X1600ｍ/320mY
        _MainForm.TextBox_ZoomX.Text = nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = nowCanvasDistanceY

        Dim nK_D_x As Double = nowCanvasDistanceX / 2
        Dim nK_D_y As Double = nowCanvasDistanceY / 2

        Dim RyLat As Double = 0
        Dim RyLong As Double = 0

        ''幅を求める計算
        RyLat = (pointLat + pointAngle) / 2
        RyLong = (pointLong + pointLng) / 2

        'ズームアウト
        KitenSW_Y = RyLat - nK_D_y
        KitenSW_X = RyLong - nK_D_x

        KitenNE_Y = RyLat + nK_D_y
        KitenNE_X = RyLong + nK_D_x

    End Sub
    ''' <summary>
    ''' Returns the zero-based cell index whose formatted range matches the combo box text, or -1 if
    ''' no cell matches.
    ''' </summary>
    Public Function GetSelectBinIndexFromComboBox() As Integer
        Dim indexInt As Integer = -1

        'ComboBoxのSelectedIndexがマイナス、
        '又はfinalDataがNothingならインデックス返す
        If _MainForm.ComboBox_SelectBin.SelectedIndex < 0 OrElse
            finalData Is Nothing Then Return _MainForm.ComboBox_SelectBin.SelectedIndex

        Dim temp As String = String.Empty

        'ComboBoxのインデックス取得
        For bin As Integer = 1 To finalData.NumberCell
            ' Matching is by text: CellRange is formatted with two decimals in the current
            ' culture. For example, if CellRange(3) is 2.5, its text "2.50" matches combo text
            ' "2.50" and the result is 2, because cells are 1-based here and the result is
            ' 0-based.
            If String.Format("{0:0.00}", finalData.CellRange(bin)) = CStr(_MainForm.ComboBox_SelectBin.Text) Then
                indexInt = (bin - 1)
                Exit For
            End If
        Next
        Return indexInt
    End Function
#End Region

#Region "Enableコントロール設定"


    ''' <summary>
    ''' ファイル読み込みが完了したタイミングで使用可能なコントロールを設定を行います。
    ''' 
    ''' </summary>
    Public Sub ChangeEnabledControlFromFileLoad(isFileLoaded As Boolean)
        ' Buttons assigned directly follow isFileLoaded in both directions; the guarded blocks
        ' below act only when it is False.
        _MainForm.ToolStripButton_OutputExecute.Enabled = isFileLoaded 'ファイル変換
        _MainForm.ToolStripButton_BatchOutput.Enabled = isFileLoaded 'ファイル一括
        _MainForm.ToolStripButton_ABTSettings.Enabled = isFileLoaded
        _MainForm.ToolStripButton_PictureOutputExecute.Enabled = isFileLoaded 'Picture出力
        _MainForm.ToolStripButton_SettingsPictureOutput.Enabled = isFileLoaded 'Picture設定
        _MainForm.ToolStripButton_TimeSeriesTrack.Enabled = isFileLoaded '時系列
        _MainForm.Button_ReCalculate.Enabled = isFileLoaded
        _MainForm.ToolStripButton_ReCalculate.Enabled = isFileLoaded
        ' Vector-length and zoom buttons are only ever disabled here; passing True leaves their
        ' current state unchanged.
        If isFileLoaded = False Then
            _MainForm.ToolStripButton_VectorLineExtend.Enabled = isFileLoaded         '倍　矢印
            _MainForm.ToolStripButton_VectorLineShrink.Enabled = isFileLoaded        '1/2 矢印
            _MainForm.ToolStripButton_ZoomUp.Enabled = isFileLoaded
            _MainForm.ToolStripButton_ZoomDown.Enabled = isFileLoaded
        End If

        ' Thickness and bottom-mask controls are likewise only disabled, never enabled, by this
        ' method.
        If isFileLoaded = False Then
            _MainForm.ComboBox_Analysis_Thickness.Enabled = False
            _MainForm.CheckBox_BottomMask.Enabled = False
        End If

        _MainForm.Button_Settings_Reference_ReadGga.Enabled = isFileLoaded
        _MainForm.Button_Settings_Compass_ReadHdt.Enabled = isFileLoaded
        _MainForm.Button_Analysis_Noise_ShowFilter.Enabled = isFileLoaded
        _MainForm.Button_ShowRuler.Enabled = isFileLoaded
        _MainForm.Button_Conter_AutoColorScale.Enabled = isFileLoaded

        ' With no file loaded, all three drawing-source radio buttons are re-enabled; with a file
        ' loaded they are left as they are.
        If isFileLoaded = False Then
            _MainForm.RadioButtonDrawBT.Enabled = True
            _MainForm.RadioButtonDrawGGA.Enabled = True
            _MainForm.RadioButtonDrawCombo.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' アンサンブル選択コントロールのイネーブル設定を行います。
    ''' 
    ''' </summary>
    ''' <remarks>上記処理がない場合正常に動作しないため</remarks>
    Public Sub ChangeEnabledControlEnsembleSelect()
        ' Tab index 10 locks the ensemble range text boxes and scroll bars; every other tab
        ' unlocks them.
        If _MainForm.TabControl_Conter.SelectedIndex <> 10 Then
            _MainForm.TextBox_Ensemble_Start.Enabled = True
            _MainForm.TextBox_Ensemble_End.Enabled = True
            _MainForm.HScrollBar_Ensemble_Start.Enabled = True
            _MainForm.HScrollBar_Ensemble_End.Enabled = True

        Else
            _MainForm.TextBox_Ensemble_Start.Enabled = False
            _MainForm.TextBox_Ensemble_End.Enabled = False
            _MainForm.HScrollBar_Ensemble_Start.Enabled = False
            _MainForm.HScrollBar_Ensemble_End.Enabled = False
        End If
    End Sub
#End Region

#Region "船速算出"
    ''' <summary>
    ''' Estimates misalignment as the mean signed angle between a heading source and the
    ''' bottom-track direction over the selected ensemble range, and writes it to the misalignment
    ''' setting.
    ''' </summary>
    Public Sub CalcMisAlignment()

        Dim ensStart As Integer = 0
        Dim ensEnd As Integer = 0

        Dim startEnsemble As String = _MainForm.TextBox_Ensemble_Start.Text
        Dim endEnsemble As String = _MainForm.TextBox_Ensemble_End.Text
        ' Text boxes hold 1-based ensemble numbers, and the loop subtracts 1; TryParse leaves 0
        ' when the text does not parse.
        Integer.TryParse(_MainForm.TextBox_Ensemble_Start.Text, ensStart)
        Integer.TryParse(_MainForm.TextBox_Ensemble_End.Text, ensEnd)

        '対地船速（BTの値）(m/sec)
        Dim dBTV As Double = 0

        '方位角（船首角）(deg)
        Dim dGyro As Double = 0

        Dim dDiff_Angle As Double = 0
        Dim dDiff_Total As Double = 0.0F

        Dim dVAmari As Double

        Dim glat() As Double = Nothing
        Dim glon() As Double = Nothing

        ' Select Case True takes the first matching case; with both GGA sources present, the
        ' tracking-source radio button decides, and with neither, glat and glon stay Nothing.
        Select Case True
            Case HasExternalGGAData = True AndAlso HasInternalGGAData = False
                glat = ClassGetData.GetGGALat()
                glon = ClassGetData.GetGGALog()
            Case HasExternalGGAData = False AndAlso HasInternalGGAData = True
                glat = ClassGetData.GetInternalGGALat()
                glon = ClassGetData.GetInternalGGALog()
            Case HasExternalGGAData = True AndAlso HasInternalGGAData = True
                If _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True Then
                    glat = ClassGetData.GetInternalGGALat()
                    glon = ClassGetData.GetInternalGGALog()
                Else
                    glat = ClassGetData.GetGGALat()
                    glon = ClassGetData.GetGGALog()
                End If
        End Select

        '-----VTG-----
        Dim getArray_vtgNs() As Single = Nothing
        Dim getArray_vtgEW() As Single = Nothing
        ' ID2102 VTG arrays take priority over MsgID105 when both exist.
        Select Case True
            Case RawData.ID2102_VTGVel_N IsNot Nothing
                getArray_vtgNs = RawData.ID2102_VTGVel_N
                getArray_vtgEW = RawData.ID2102_VTGVel_E
            Case RawData.MsgID105_VTGVel_N IsNot Nothing
                getArray_vtgNs = RawData.MsgID105_VTGVel_N
                getArray_vtgEW = RawData.MsgID105_VTGVel_E
        End Select
        Dim lDiffCount As Integer = 0
        Dim BtGyroList As New List(Of Double)

        For i As Integer = ensStart - 1 To ensEnd - 1

            '対地船速（BTの値）(m/sec)
            If (HasBottomTrackData = True) Then
                ' Fun_Ryuukou's result is treated as a direction in degrees, since it is
                ' differenced with the heading and wrapped below.
                dBTV = Fun_Ryuukou(RawData.ID0600_BT_Vel(0, i), RawData.ID0600_BT_Vel(1, i))
            Else
                dBTV = 0
            End If

            ' Heading priority is VmDas DMG, then a GGA course ending at fix i, then VTG
            ' direction, and finally 0.
            Select Case True
                '眞方位
                Case HasVmDasData
                    dGyro = RawData.ID2000_NavDMG(i)
                Case HasExternalGGAData OrElse HasInternalGGAData
                    ' Course runs from the value GetPreviewValue returns for index i to fix i.
                    dGyro = Course(GetPreviewValue(Of Double)(glat, i), GetPreviewValue(Of Double)(glon, i), glat(i), glon(i))
                Case HasAnyVTGData
                    dGyro = Fun_Ryuukou(getArray_vtgEW(i), getArray_vtgNs(i))
                Case Else
                    dGyro = 0
            End Select

            ' Wraps the difference into the range (-180, 180]; for example, heading 10 and BT
            ' direction 350 give -340, which becomes 20.
            dDiff_Angle = dGyro - dBTV
            If (dDiff_Angle <= -180) Then
                dDiff_Angle = dDiff_Angle + 360
            ElseIf (180 < dDiff_Angle) Then
                dDiff_Angle = dDiff_Angle - 360
            End If

            ' -32768 in either BT component marks an invalid sample, which is kept out of the sum
            ' and the count.
            If (RawData.ID0600_BT_Vel(0, i) <> -32768) AndAlso
               (RawData.ID0600_BT_Vel(1, i) <> -32768) Then
                dDiff_Total = dDiff_Total + dDiff_Angle
                lDiffCount = lDiffCount + 1
                BtGyroList.Add(dDiff_Angle)
            End If


        Next

        ' With no valid samples, the setting keeps its previous value rather than taking a
        ' divide-by-zero result.
        If lDiffCount = 0 Then Return
        dVAmari = dDiff_Total / lDiffCount
        ' Rounded to two places away from zero; for example, -0.125 becomes -0.13.
        _MainForm.NumericUpDown_Settings_MisAlignment.Value = Math.Round(dVAmari, 2, MidpointRounding.AwayFromZero)

    End Sub
    ''' <summary>
    ''' For each ensemble, averages the selected cells above the side-lobe depth limit into column 0
    ''' of VelE/VelN/Vel, and into ABTverticalAVE when ABT data exists; 9999 marks a missing value.
    ''' </summary>
    Public Sub CalcAllLayerAverage()

        Dim totalCmX As Single = 0.0         'Celの累計値を求める
        Dim totalCmXC As Long = 0    ' 累計個数の算出
        Dim kumiai_X As Single = 0.0         '階層の加算用
        Dim kumiai_Y As Single = 0.0         '階層の加算用
        Dim kumikazu As Integer = 0        ' 個数の算出
        Dim btDepLimit As Single = 0.0
        Dim eBtDepWk2 As Single = 0.0    ' 変換カウント数

        ' Last ensemble index used as the inclusive loop bound.
        Dim maxEnsCount As Long = 0  'VelN　VelEの個数が分からず繰り返しが終わらなくなるため
        Dim avERC_Ave() As Single = Nothing
        Dim avELC_Ave(,) As Single = Nothing
        Dim avNC_Ave(,) As Single = Nothing


        ' The checkbox selects the averaged or the raw data set; results are written back into the
        ' same set that was read.
        If _MainForm.CheckBox_Analysis_Average.Checked Then
            maxEnsCount = AverageData.reTotalEnsNum - 1
            avERC_Ave = AverageData.BT_Ave
            avELC_Ave = AverageData.VelE
            avNC_Ave = AverageData.VelN
        Else
            maxEnsCount = TotalEnsNumNoAve - 1
            avERC_Ave = finalData.BT_Ave
            avELC_Ave = finalData.VelE
            avNC_Ave = finalData.VelN
        End If

        '画面の個数終わるまで

        For AveCount As Long = 0 To maxEnsCount

            ' Side-lobe depth limit is depth × (100 − cut) × 0.01 / 100; for example, 2000 with a
            ' cut of 6 gives 2000 × 94 × 0.0001 = 18.8.
            Dim eBtDepWk1 As Single = avERC_Ave(AveCount) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)    ' 変換カウント数
            ' Takes the smaller of this ensemble's limit and the next one's; the last ensemble has
            ' no next, so it compares with itself.
            If AveCount <> maxEnsCount Then
                eBtDepWk2 = avERC_Ave(AveCount + 1) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            Else
                eBtDepWk2 = avERC_Ave(AveCount) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            End If
            btDepLimit = Math.Min(eBtDepWk1, eBtDepWk2)

            For dataCount As Integer = 0 To finalData.NumberCell - 1
                If finalData.CellSelected(dataCount) <> 0 Then
                    ' CellDepth and the velocity arrays are indexed at dataCount + 1, because
                    ' column 0 of the velocity arrays receives the layer average written below.
                    If finalData.CellDepth(dataCount + 1, 2) < btDepLimit Then
                        ' ABT values are accumulated only when ABTave exists, with their own
                        ' count.
                        If IsNothing(ABTave) = False Then
                            totalCmX = totalCmX + ABTave(AveCount, dataCount)  ' 累計値
                            totalCmXC = totalCmXC + 1
                        End If

                        ' 9999 values are left out of the East and North sums.
                        If avELC_Ave(AveCount, dataCount + 1) <> Convert.ToSingle(9999.0) Then
                            kumiai_Y = kumiai_Y + avELC_Ave(AveCount, dataCount + 1)
                        End If
                        If avNC_Ave(AveCount, dataCount + 1) <> Convert.ToSingle(9999.0) Then
                            kumiai_X = kumiai_X + avNC_Ave(AveCount, dataCount + 1)
                        End If
                        ' Divisor counts only cells whose North value is neither 9999 nor 0, and
                        ' the East sum is divided by the same count.
                        If avNC_Ave(AveCount, dataCount + 1) <> 9999 AndAlso avNC_Ave(AveCount, dataCount + 1) <> 0 Then
                            kumikazu = kumikazu + 1
                        End If

                    End If
                End If
            Next

            ' ABT vertical average is stored only when mdlData.abtdata exists, with 9999 when no
            ' cell contributed.
            If mdlData.abtdata IsNot Nothing Then
                If totalCmXC <> 0 Then
                    'ABT用
                    ABTverticalAVE(AveCount) = totalCmX / totalCmXC
                    totalCmXC = 0
                Else
                    ABTverticalAVE(AveCount) = 9999
                End If
            End If
            ' Column 0 gets mean E and N and their magnitude; for example, E 3 and N 4 give Vel 5.
            If _MainForm.CheckBox_Analysis_Average.Checked Then
                If 0 < kumikazu Then
                    AverageData.VelE(AveCount, 0) = kumiai_Y / kumikazu
                    AverageData.VelN(AveCount, 0) = kumiai_X / kumikazu
                    AverageData.Vel(AveCount, 0) =
                        Math.Sqrt(Math.Pow(AverageData.VelE(AveCount, 0), 2.0) + _
                                  Math.Pow(AverageData.VelN(AveCount, 0), 2.0))

                    kumikazu = 0
                Else
                    AverageData.VelE(AveCount, 0) = 9999
                    AverageData.VelN(AveCount, 0) = 9999
                    AverageData.Vel(AveCount, 0) = 9999

                    kumikazu = 0
                End If
            Else
                ' Raw data set also receives the flow direction in Ryukou, which the averaged set
                ' does not.
                If 0 < kumikazu Then
                    finalData.VelE(AveCount, 0) = kumiai_Y / kumikazu
                    finalData.VelN(AveCount, 0) = kumiai_X / kumikazu
                    finalData.Vel(AveCount, 0) =
                        Math.Sqrt(Math.Pow(finalData.VelE(AveCount, 0), 2.0) + _
                                  Math.Pow(finalData.VelN(AveCount, 0), 2.0))
                    finalData.Ryukou(AveCount, 0) = Fun_Ryuukou(finalData.VelE(AveCount, 0), _
                                                                finalData.VelN(AveCount, 0))
                    kumikazu = 0
                Else
                    finalData.VelE(AveCount, 0) = 9999
                    finalData.VelN(AveCount, 0) = 9999
                    finalData.Vel(AveCount, 0) = 9999
                    finalData.Ryukou(AveCount, 0) = 9999

                    kumikazu = 0
                End If
            End If
            ' Sums are cleared per ensemble so each average covers only its own cells.
            totalCmX = 0.0

            kumiai_Y = 0.0

            kumiai_X = 0.0
        Next

    End Sub

    Sub dataSpoil()

    End Sub

#End Region

#Region "TextMode画面見せ"

    ''' <summary>
    ''' Describes the beam orientation as "Down" or "Up", taken from the first ensemble's looking
    ''' flag.
    ''' </summary>
    Public Function GetLookingText() As String
        Dim lookingDown As Integer = 1

        ' Without RawData the default 1 gives "Down"; First throws if the looking array is empty.
        If RawData IsNot Nothing Then lookingDown = RawData.ID0000_Looking.First

        Dim result As String = String.Empty
        ' Any value other than 1 or 2 returns an empty string.
        Select Case lookingDown
            Case 1
                result = "Down"
            Case 2
                result = "Up"
        End Select

        Return result
    End Function


#End Region

    ''' <summary>
    ''' Resets both open flags, then routes the selected file to the binary or text loader by its
    ''' extension.
    ''' </summary>
    Public Sub LoadSelectFile()
        IsOpenBinaryFile = False
        IsOpenTextFile = False

        'ファイル変換方法を分岐させる
        Dim ext = IO.Path.GetExtension(_MainForm.TextBox_SelectFileName.Text) _
                    .TrimStart("."c).ToUpper
        ' GetExtension returns an empty string for a name with no extension, which then takes the
        ' text path; ToUpper makes the match case-insensitive.
        Select Case ext
            ' Only these extensions take the binary path, and IsOpenBinaryFile is set only after
            ' BinaryClickAction returns.
            Case "PD0", "000", "STA", "LTA", "ENX", "ENS", "ENR"
                TextMode = False
                ChangeControlVisibleByFileType(True)
                BinaryClickAction()
                IsOpenBinaryFile = True
            Case Else
                TextMode = True
                IsOpenTextFile = True
                ChangeControlVisibleByFileType(False)
                ' When checkAOV returns True, the text file goes to the AOV loader, and
                ' time-series and multi-load are disabled for it.
                If checkAOV() = True Then
                    AOVTextClickAction()
                    _MainForm.ToolStripButton_TimeSeriesTrack.Enabled = False
                    _MainForm.Button_MultiLoad.Enabled = False
                Else
                    TextClickAction()
                End If
                IsOpenTextFile = True
        End Select
        ' Brings the main form back to the front after loading.
        _MainForm.Activate()

    End Sub
    ''' <summary>
    ''' Real-ensemble number labels are shown only for binary files.
    ''' </summary>
    Public Sub ChangeControlVisibleByFileType(useBinaryFile As Boolean)
        _MainForm.Label_RealEnsemble_Start.Visible = useBinaryFile
        _MainForm.Label_RealEnsemble_End.Visible = useBinaryFile

    End Sub

#Region "ファイル選択時のバリデーション"
    ''' <summary>
    ''' ファイル選択時のバリデーションチェックを行います。
    ''' </summary>
    ''' <returns>選択中の<see cref="Boolean"/>を返します。</returns>
    Public Function ValidateFileSelect() As Boolean
        Dim _isSelected As Boolean = False

        With _MainForm.DataGridView_FileList
            ' Scans column 0 check values and stops at the first checked row; a cell value of
            ' Nothing converts to False.
            For _indexRow As Integer = 0 To .RowCount - 1
                If Convert.ToBoolean(.Item(0, _indexRow).Value) = True Then
                    _isSelected = True : Exit For
                End If
            Next

        End With

        Return _isSelected
    End Function

#End Region

End Module
