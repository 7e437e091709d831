' Works out the map range shown on the track-vector canvas. The range comes either from GPS fixes
' in latitude and longitude or from bottom-track coordinates in metres, and it is written to the
' form's text boxes and to module-level fields. DisplayLatLngFrom_BT and setBaseZoomLevel merge
' extents into FullScaleDistanceX/Y, nowCanvasDistanceX/Y and the nr* fields, while the GPS
' methods hand their corners back through ByRef arguments. CalcLatLngGps and getFullSizeFromGPS
' follow one path: pick a fix source, take the non-zero min/max, rotate the box by
' TrackVectorInfo.VectorRotate, size it with CalculateDrawScale, shift the centre, then
' dead-reckon half the canvas out to the south-west and north-east. Distances from myFnc are in
' nautical miles and are multiplied or divided by 1852 to convert to and from metres.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Header
Imports Microsoft.Web.WebView2
Imports ZedGraph

Partial Public Module _mdlClicAction

    ''' <summary>
    ''' Shows the bottom-track corners rounded to three decimals, so 123.45678 becomes 123.457. Each
    ''' Double becomes text by implicit conversion on assignment.
    ''' </summary>
    Public Sub WriteBT_XYCoordinatetoCanvas(ByVal KitenSW_Y As Double, ByVal KitenSW_X As Double, ByVal KitenNE_Y As Double, ByVal KitenNE_X As Double)
        _MainForm.TextBox_Y_SW.Text = Math.Round(KitenSW_Y, 3)
        _MainForm.TextBox_X_SW.Text = Math.Round(KitenSW_X, 3)
        _MainForm.TextBox_Y_NE.Text = Math.Round(KitenNE_Y, 3)
        _MainForm.TextBox_X_NE.Text = Math.Round(KitenNE_X, 3)
    End Sub

    '表示用のBaseZoomLevel（１m / pixel) を計算する
    Public Sub setBaseZoomLevel()
        'データ全体の画像の範囲を計算する。（GGAとBTの最大と最小をそれぞれ計算して比較する
        Dim GgaSW_lat As Double = 0.0
        ' Sets FullScaleDistanceX/Y, the full data size in metres. When both GPS and bottom-track
        ' data exist, the bottom-track block runs second and overwrites the GPS result. When
        ' neither exists, the fields keep their earlier values.
        Dim GgaSW_lng As Double = 0.0
        Dim GgaNE_lat As Double = 0.0
        Dim GgaNE_lng As Double = 0.0
        Dim BtSW_lat As Double = 0.0
        Dim BtSW_lng As Double = 0.0
        Dim BtNE_lat As Double = 0.0
        Dim BtNE_lng As Double = 0.0

        ' The read-mode check box decides whether the GPS range comes from binary or from text
        ' data.
        If HasGGAsomething = True Then
            If Not _MainForm.CheckBox_TextModeSelect.Checked Then
                'バイナリデータ読み込みモード
                'GGAの全体のサイズを求める
                CalcLatLngGps(GgaSW_lat, GgaSW_lng, GgaNE_lat, GgaNE_lng)
            Else
                'テキストデータ読み込みモード
                'GGAの全体のサイズを求める
                CalcLatLngGPSfromTEXT(GgaSW_lat, GgaSW_lng, GgaNE_lat, GgaNE_lng)
            End If
            'GPSで算出した距離（海里単位）をメートルに換算する
            FullScaleDistanceX = myFnc.GetDistance(GgaSW_lat, GgaSW_lng, GgaSW_lat, GgaNE_lng, True) * 1852
            FullScaleDistanceY = myFnc.GetDistance(GgaSW_lat, GgaSW_lng, GgaNE_lat, GgaSW_lng, True) * 1852
        End If

        If HasBottomTrackData = True Then
            'BTの全体のサイズを求める
            If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                CalcXYBT(BtSW_lat, BtSW_lng, BtNE_lat, BtNE_lng)
            Else
                CalcXYBT(BtSW_lat, BtSW_lng, BtNE_lat, BtNE_lng)
            End If
            'BTは単位mです。
            FullScaleDistanceX = (BtNE_lng - BtSW_lng)
            FullScaleDistanceY = (BtNE_lat - BtSW_lat)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the canvas range from bottom-track data in four steps. It merges the extent of
    ''' every loaded text file, then clears the display when the range last shown no longer meets
    ''' that extent. Next it copies the form's lat/lng boxes into nrLat/nrLng, and finally it writes
    ''' the bottom-track canvas size to the zoom boxes. When isRewrite is True it clears first and
    ''' skips the overlap test.
    ''' </summary>
    Public Sub DisplayLatLngFrom_BT(ByVal isRewrite As Boolean)

        If isRewrite = True Then
            '現在表示中の軌跡画像が存在する場合、座標情報の再取得のためにいったん設定をクリアする。
            _MainForm.ClearLatLng()
        End If

        Dim BtSW_lat As Double = 0.0
        Dim BtSW_lng As Double = 0.0
        Dim BtNE_lat As Double = 0.0
        Dim BtNE_lng As Double = 0.0

        'BTの全体のサイズを求める
        If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
            CalcXYBT(BtSW_lat, BtSW_lng, BtNE_lat, BtNE_lng)
        Else
            'テキストファイルはすべてのファイル分を調べる
            Dim NowBtSW_lat As Double = 0.0
            Dim NowBtSW_lng As Double = 0.0
            Dim NowBtNE_lat As Double = 0.0
            Dim NowBtNE_lng As Double = 0.0
            ' Each text file is made the processing data in turn before CalcXYBT runs, so each
            ' result belongs to one file. The first file seeds the union and later files only
            ' widen it. For example, SW lat -20 then -35 gives -35, while NE lng 40 then 30 keeps
            ' 40.
            For idx1 As Integer = 0 To VectorTextDataList.Count - 1
                myFnc.SetTextToProcessingData(idx1)
                '現在のファイルの範囲
                CalcXYBT(NowBtSW_lat, NowBtSW_lng, NowBtNE_lat, NowBtNE_lng)

                If idx1 = 0 Then
                    BtSW_lat = NowBtSW_lat
                    BtSW_lng = NowBtSW_lng
                    BtNE_lat = NowBtNE_lat
                    BtNE_lng = NowBtNE_lng
                Else
                    If NowBtSW_lat < BtSW_lat Then
                        BtSW_lat = NowBtSW_lat
                    End If
                    If NowBtSW_lng < BtSW_lng Then
                        BtSW_lng = NowBtSW_lng
                    End If
                    If NowBtNE_lat > BtNE_lat Then
                        BtNE_lat = NowBtNE_lat
                    End If
                    If NowBtNE_lng > BtNE_lng Then
                        BtNE_lng = NowBtNE_lng
                    End If
                End If
            Next
            ' FullScaleDistance is reset here only when no background image exists, so an existing
            ' image keeps the earlier scale. The single-file path does not touch these fields.
            If TrackVectorBackImage Is Nothing Then
                FullScaleDistanceX = (BtNE_lng - BtSW_lng)
                FullScaleDistanceY = (BtNE_lat - BtSW_lat)
            End If
        End If

        If isRewrite = False Then
            '判定ロジック：全データ範囲より、既存データの範囲が外にある場合、表示をクリアする
            If nrLng_NE < BtSW_lng OrElse BtNE_lng < nrLng_SW OrElse nrLat_NE < BtSW_lat OrElse BtNE_lat < nrLat_SW Then
                _MainForm.ClearLatLng()
                If Not TrackVectorBackImage Is Nothing Then
                    TrackVectorBackImage.Dispose()
                    TrackVectorBackImage = Nothing
                End If
                '座標とトラックベクトルマップはクリアする。
                _MainForm.CheckBox_ZahyoRock.Checked = False
                _MainForm.CheckBox_TrackVectorMap.Checked = False
            End If
        End If


        Dim havelat1 As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLatSW.Text)
        Dim havelng1 As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLngSW.Text)
        Dim havelat2 As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLatNE.Text)
        Dim havelng2 As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLngNE.Text)
        If Not havelat1 AndAlso Not havelng1 AndAlso Not havelat1 Then
        End If

        ' Double.TryParse leaves 0 in its target when a box is blank or not a number, so such a
        ' box yields a 0 corner.
        Double.TryParse(_MainForm.TextBoxLatSW.Text, lat1)
        Double.TryParse(_MainForm.TextBoxLatNE.Text, lat2)
        Double.TryParse(_MainForm.TextBoxLngSW.Text, lng1)
        Double.TryParse(_MainForm.TextBoxLngNE.Text, lng2)

        nrLat_SW = lat1
        nrLat_NE = lat2
        nrLng_SW = lng1
        nrLng_NE = lng2
        'BTの距離（メートル）を求める
        nowCanvasDistanceX = myFnc.GetBTDistance(BtSW_lat, BtSW_lng, BtSW_lat, BtNE_lng)
        nowCanvasDistanceY = myFnc.GetBTDistance(BtSW_lat, BtSW_lng, BtNE_lat, BtSW_lng)

        _MainForm.TextBox_ZoomX.Text = nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = nowCanvasDistanceY

    End Sub

    ''' <summary>
    ''' Fills the average-distance box with the largest value of the GGA or bottom-track distance
    ''' array, chosen by the draw-source radio. That value is divided by TotalEnsNum and rounded up,
    ''' so 1234.5 / 100 = 12.345 shows as 13. When IsTeiten or IsOverFileSize is set, the box shows
    ''' 0. Max needs at least one element in the array.
    ''' </summary>
    Private Sub CalcDistanceAverageInitValue()
        Dim DistanceArray() As Single = Nothing

        If _MainForm.RadioButtonDrawGGA.Checked Then
            DistanceArray = ClassGetData.GetSigmaGGADistance
        Else
            DistanceArray = ClassGetData.GetSigmaBTDistance
        End If

        Dim myGetSingle As Single = &H0

        If IsTeiten = False AndAlso IsOverFileSize = False Then
            myGetSingle = Math.Ceiling(DistanceArray.Max / TotalEnsNum)
        End If

        ' The "{0:0}" format prints a whole number with no decimals.
        _MainForm.TextBox_Average_Distance.Text = String.Format("{0:0}", myGetSingle)

    End Sub
    ''' <summary>
    ''' Returns the geographic SW/NE corners that the canvas covers at the current zoom. Those
    ''' corners are centred on the rotated GPS range, or on the bottom-track or combined range when
    ''' that draw mode is selected.
    ''' </summary>
    Public Sub CalcLatLngGps(ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)

        'データ全体の範囲（南西と北東）
        Dim FirstSWlng As Double = 180.0
        Dim FirstNElng As Double = 0.0
        Dim FirstSWlat As Double = 90.0
        Dim FirstNElat As Double = 0.0

        ' The canvas client size in pixels, which later sets how many metres half the view spans.
        Dim RectWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim RectHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        Dim GGALat() As Double = Nothing
        Dim GGALog() As Double = Nothing

        Dim GGALatMax As Double = -180.0
        Dim GGALatMin As Double = +180.0
        Dim GGALogMax As Double = -180.0
        Dim GGALogMin As Double = +180.0
        Dim GGALatNozero() As Double = Nothing
        Dim GGALogNozero() As Double = Nothing


        ' AndAlso binds tighter than OrElse. Internal fixes are used when only internal data
        ' exists or when the inner-GGA radio is checked. Even then, text mode reads
        ' GetGGALat/GetGGALog.
        If HasInternalGGAData = True AndAlso HasExternalGGAData = False OrElse _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            If TextMode Then
                'テキストモードなら
                GGALat = GetGGALat()
                GGALog = GetGGALog()
            Else
                GGALat = finalData.InternalGgaLat
                GGALog = finalData.InternalGgaLog
            End If
        Else
            GGALat = GetGGALat()
            GGALog = GetGGALog()
        End If
        '全体の規模を計算する
        'データをぐるぐる回して最も長いもの
        GGALatNozero = GGALat.Where(Function(p) p <> 0).ToArray
        If GGALatNozero.Any = True Then
            GGALatMax = GGALatNozero.Max
            GGALatMin = GGALatNozero.Min
        End If

        GGALogNozero = GGALog.Where(Function(p) p <> 0).ToArray
        If GGALogNozero.Any = True Then
            GGALogMax = GGALogNozero.Max
            GGALogMin = GGALogNozero.Min
        End If

        'まず全てのデータを比較してそこから表示するれんじを決定する。
        If GGALogMin < FirstSWlng Then
            FirstSWlng = GGALogMin
        End If
        If FirstNElng < GGALogMax Then
            FirstNElng = GGALogMax
        End If
        If 0 <= GGALatMin Then
            If GGALatMin < FirstSWlat Then
                FirstSWlat = GGALatMin
            End If
        Else
            If -FirstSWlat < GGALatMin Then
                FirstSWlat = GGALatMin
            End If
        End If
        If 0 <= GGALatMax Then
            If FirstNElat < GGALatMax Then
                FirstNElat = GGALatMax
            End If
        Else
            If GGALatMax < FirstNElat Then
                FirstNElat = GGALatMax
            End If
        End If

        '表示に使う距離（メートル）
        Dim DrawDistanceX As Single = 0
        Dim DrawDistanceY As Single = 0
        '東西の距離
        Dim GgaDistanceX As Single = myFnc.GetDistance(FirstSWlat, FirstSWlng, FirstSWlat, FirstNElng, True) * 1852
        '南北の距離
        Dim GgaDistanceY As Single = myFnc.GetDistance(FirstSWlat, FirstSWlng, FirstNElat, FirstSWlng, True) * 1852
        Dim BtDistanceX As Single = 0
        Dim BtDistanceY As Single = 0
        ' The bottom-track size is read only by the BT draw case below.
        CalcBTDistanceNE(BtDistanceX, BtDistanceY)
        Dim CenterDiffX As Single = 0
        Dim CenterDiffY As Single = 0

        'データ範囲の中心
        Dim CenterLat As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(FirstSWlat) + myFnc.ConvertDegreesIrregularToRegular(FirstNElat)) / 2)
        Dim CenterLng As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(FirstSWlng) + myFnc.ConvertDegreesIrregularToRegular(FirstNElng)) / 2)
        Dim RotSWlat As Double = 0.0
        Dim RotSWlng As Double = 0.0
        Dim RotNElat As Double = 0.0
        Dim RotNElng As Double = 0.0
        Dim CourseDeg As Double = 0.0
        Dim CourseDistance As Double = 0.0

        '中心から四隅への方位を回転角分ずらす
        CourseDeg = myFnc.Course(CenterLat, CenterLng, FirstSWlat, FirstSWlng)
        CourseDistance = myFnc.CalcDistance(CenterLat, CenterLng, FirstSWlat, FirstSWlng, True)
        RotSWlat = myFnc.DRlat1(CenterLat, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
        RotSWlng = myFnc.DRlong1(CenterLat, CenterLng, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
        CourseDeg = myFnc.Course(CenterLat, CenterLng, FirstNElat, FirstNElng)
        CourseDistance = myFnc.CalcDistance(CenterLat, CenterLng, FirstNElat, FirstNElng, True)
        RotNElat = myFnc.DRlat1(CenterLat, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
        RotNElng = myFnc.DRlong1(CenterLat, CenterLng, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)

        Dim RotMinLat As Double = 0.0
        Dim RotMinLng As Double = 0.0
        Dim RotMaxLat As Double = 0.0
        Dim RotMaxLng As Double = 0.0
        ' Rotation can swap which corner lies further south or west, so the values are sorted into
        ' min and max before the rotated box is measured.
        If RotSWlat < RotNElat Then
            RotMinLat = RotSWlat
            RotMaxLat = RotNElat
        Else
            RotMinLat = RotNElat
            RotMaxLat = RotSWlat
        End If
        If RotSWlng < RotNElng Then
            RotMinLng = RotSWlng
            RotMaxLng = RotNElng
        Else
            RotMinLng = RotNElng
            RotMaxLng = RotSWlng
        End If
        GgaDistanceX = myFnc.GetDistance(RotMinLat, RotMinLng, RotMinLat, RotMaxLng, True) * 1852
        GgaDistanceY = myFnc.GetDistance(RotMinLat, RotMinLng, RotMaxLat, RotMinLng, True) * 1852

        ' Select Case True takes the first checked radio button. In the GGA case the centre
        ' offsets stay 0. If no radio matches, both draw distances stay 0 when passed to
        ' CalculateDrawScale.
        Select Case True
            Case _MainForm.RadioButtonDrawBT.Checked
                DrawDistanceX = Math.Abs(BtDistanceX)
                DrawDistanceY = Math.Abs(BtDistanceY)
                CenterDiffX = CalcDiffBTCenterX()
                CenterDiffY = CalcDiffBTCenterY()
            Case _MainForm.RadioButtonDrawGGA.Checked
                'GGA数値を確認する。（緯度、経度の実数値が入っているはず）
                DrawDistanceX = GgaDistanceX
                DrawDistanceY = GgaDistanceY
            Case _MainForm.RadioButtonDrawCombo.Checked
                CalcComboDistance(DrawDistanceX, DrawDistanceY)
                CenterDiffX = CalcDiffComboCenterX()
                CenterDiffY = CalcDiffComboCenterY()
        End Select

        Dim ImgScaleRate As Single = CalculateDrawScale(DrawDistanceX, DrawDistanceY)
        Dim GraphicZoomRate As Single = MainFormAction.GetZoomRateDistance()
        ' ImgScaleRate times GraphicZoomRate acts as pixels per metre, since the result is divided
        ' by 1852 below. For example, width 800, scale 0.5 and zoom 2 give 800/2/0.5/2 = 400 m,
        ' which is about 0.216 nm.
        Dim HalfWidthDistance As Double = RectWidth / 2 / ImgScaleRate / GraphicZoomRate
        Dim HalfHeightDistance As Double = RectHeight / 2 / ImgScaleRate / GraphicZoomRate

        '中心からのずれの方向
        Dim CenterCourseX As Integer = 0
        ' The view centre moves against the sign of the offset. A negative X moves east (90) and a
        ' positive X moves west (270); a negative Y moves north (0) and a positive Y moves south
        ' (180). An offset of -100 m moves 100/1852 ≈ 0.054 nm east, and an offset of 0 moves
        ' nothing.
        If CenterDiffX < 0 Then
            CenterCourseX = 90
        Else
            CenterCourseX = 270
        End If
        Dim CenterCourseY As Integer = 0
        If CenterDiffY < 0 Then
            CenterCourseY = 0
        Else
            CenterCourseY = 180
        End If
        Dim ViewCenterLat As Double = myFnc.DRlat1(CenterLat, CenterCourseY, Math.Abs(CenterDiffY) / 1852, True)
        Dim ViewCenterLng As Double = myFnc.DRlong1(CenterLat, CenterLng, CenterCourseX, Math.Abs(CenterDiffX) / 1852, True)

        '表示中心から南西と北東の座標を求める
        KitenSW_lat = myFnc.DRlat1(ViewCenterLat, 180, HalfHeightDistance / 1852, True)
        KitenSW_lng = myFnc.DRlong1(ViewCenterLat, ViewCenterLng, 270, HalfWidthDistance / 1852, True)
        KitenNE_lat = myFnc.DRlat1(ViewCenterLat, 0, HalfHeightDistance / 1852, True)
        KitenNE_lng = myFnc.DRlong1(ViewCenterLat, ViewCenterLng, 90, HalfWidthDistance / 1852, True)

    End Sub

    ''' <summary>
    ''' Returns the raw SW/NE bounds of the fixes, with no rotation, scaling or centre shift. It
    ''' uses the same source choice and zero filter as CalcLatLngGps, so with no non-zero fixes it
    ''' returns SW 90/180 and NE -180/0.
    ''' </summary>
    Public Sub CalcLatLngGpsText(ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)

        'データ全体の範囲（南西と北東）
        Dim FirstSWlng As Double = 180.0
        Dim FirstNElng As Double = 0.0
        Dim FirstSWlat As Double = 90.0
        Dim FirstNElat As Double = 0.0

        Dim RectWidth As Single = CType(_MainForm.PictureBox_TrackVector.ClientSize.Width, Single)
        Dim RectHeight As Single = CType(_MainForm.PictureBox_TrackVector.ClientSize.Height, Single)

        Dim GGALat() As Double = Nothing
        Dim GGALog() As Double = Nothing

        Dim GGALatMax As Double = -180.0
        Dim GGALatMin As Double = +180.0
        Dim GGALogMax As Double = -180.0
        Dim GGALogMin As Double = +180.0
        Dim GGALatNozero() As Double = Nothing
        Dim GGALogNozero() As Double = Nothing


        If HasInternalGGAData = True AndAlso HasExternalGGAData = False OrElse _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            If TextMode Then
                'テキストモードなら
                GGALat = GetGGALat()
                GGALog = GetGGALog()
            Else
                GGALat = finalData.InternalGgaLat
                GGALog = finalData.InternalGgaLog
            End If
        Else
            GGALat = GetGGALat()
            GGALog = GetGGALog()
        End If
        '全体の規模を計算する
        'データをぐるぐる回して最も長いもの
        GGALatNozero = GGALat.Where(Function(p) p <> 0).ToArray
        If GGALatNozero.Any = True Then
            GGALatMax = GGALatNozero.Max
            GGALatMin = GGALatNozero.Min
        End If

        GGALogNozero = GGALog.Where(Function(p) p <> 0).ToArray
        If GGALogNozero.Any = True Then
            GGALogMax = GGALogNozero.Max
            GGALogMin = GGALogNozero.Min
        End If

        'まず全てのデータを比較してそこから表示するれんじを決定する。
        If GGALogMin < FirstSWlng Then
            FirstSWlng = GGALogMin
        End If
        If FirstNElng < GGALogMax Then
            FirstNElng = GGALogMax
        End If
        If 0 <= GGALatMin Then
            If GGALatMin < FirstSWlat Then
                FirstSWlat = GGALatMin
            End If
        Else
            If -FirstSWlat < GGALatMin Then
                FirstSWlat = GGALatMin
            End If
        End If
        If 0 <= GGALatMax Then
            If FirstNElat < GGALatMax Then
                FirstNElat = GGALatMax
            End If
        Else
            If GGALatMax < FirstNElat Then
                FirstNElat = GGALatMax
            End If
        End If

        KitenSW_lat = FirstSWlat
        KitenSW_lng = FirstSWlng
        KitenNE_lat = FirstNElat
        KitenNE_lng = FirstNElng

    End Sub

    '機能名：緯度経度の全体サイズを計算して返す。
    '返り値：すでに引数に入っているので使わない。
    '引数１：南西緯度
    '引数２：南西経度
    '引数３：北東緯度
    '引数４：北東経度
    Public Sub getFullSizeFromGPS(ByRef FullKitenSW_lat As Double, ByRef FullKitenSW_lng As Double, ByRef FullKitenNE_lat As Double, ByRef FullKitenNE_lng As Double)

        ' Without GPS data nothing is assigned, and the ByRef arguments keep the caller's values.
        If HasGGAsomething Then

            'データ全体の範囲（南西と北東）
            Dim FirstSWlng As Double = 180.0
            Dim FirstNElng As Double = 0.0
            Dim FirstSWlat As Double = 90.0
            Dim FirstNElat As Double = 0.0

            Dim RectWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
            Dim RectHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

            Dim GGALat() As Double = Nothing
            Dim GGALog() As Double = Nothing

            Dim GGALatMax As Double = -180.0
            Dim GGALatMin As Double = +180.0
            Dim GGALogMax As Double = -180.0
            Dim GGALogMin As Double = +180.0
            Dim GGALatNozero() As Double = Nothing
            Dim GGALogNozero() As Double = Nothing

            ' The sources are tried in order: text mode uses GGA; then the VTG radio with external
            ' data uses the VTG track; then external GGA; then internal fixes. TextMode is already
            ' False by the third test, so only external data matters there.
            If TextMode Then
                GGALat = GetGGALat()
                GGALog = GetGGALog()
            ElseIf _MainForm.RadioButtonDrawVTG.Checked And HasExternalGGAData Then
                'VTG
                GGALat = GetVTGLat()
                GGALog = GetVTGLog()
            ElseIf HasExternalGGAData Or TextMode Then
                GGALat = GetGGALat()
                GGALog = GetGGALog()
            ElseIf HasInternalGGAData Then
                GGALat = finalData.InternalGgaLat
                GGALog = finalData.InternalGgaLog
            End If

            '全体の規模を計算する
            'データをぐるぐる回して最も長いもの
            GGALatNozero = GGALat.Where(Function(p) p <> 0).ToArray
            If GGALatNozero.Any = True Then
                GGALatMax = GGALatNozero.Max
                GGALatMin = GGALatNozero.Min
            End If

            GGALogNozero = GGALog.Where(Function(p) p <> 0).ToArray
            If GGALogNozero.Any = True Then
                GGALogMax = GGALogNozero.Max
                GGALogMin = GGALogNozero.Min
            End If

            'まず全てのデータを比較してそこから表示するれんじを決定する。
            If GGALogMin < FirstSWlng Then
                FirstSWlng = GGALogMin
            End If
            If FirstNElng < GGALogMax Then
                FirstNElng = GGALogMax
            End If
            If 0 <= GGALatMin Then
                If GGALatMin < FirstSWlat Then
                    FirstSWlat = GGALatMin
                End If
            Else
                If -FirstSWlat < GGALatMin Then
                    FirstSWlat = GGALatMin
                End If
            End If
            If 0 <= GGALatMax Then
                If FirstNElat < GGALatMax Then
                    FirstNElat = GGALatMax
                End If
            Else
                If GGALatMax < FirstNElat Then
                    FirstNElat = GGALatMax
                End If
            End If

            '表示に使う距離（メートル）
            Dim DrawDistanceX As Single = 0
            Dim DrawDistanceY As Single = 0
            '東西の距離
            Dim GgaDistanceX As Single = myFnc.GetDistance(FirstSWlat, FirstSWlng, FirstSWlat, FirstNElng, True) * 1852
            '南北の距離
            Dim GgaDistanceY As Single = myFnc.GetDistance(FirstSWlat, FirstSWlng, FirstNElat, FirstSWlng, True) * 1852
            Dim BtDistanceX As Single = 0
            Dim BtDistanceY As Single = 0
            CalcBTDistanceNE(BtDistanceX, BtDistanceY)
            Dim CenterDiffX As Single = 0
            Dim CenterDiffY As Single = 0

            'データ範囲の中心
            Dim CenterLat As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(FirstSWlat) + myFnc.ConvertDegreesIrregularToRegular(FirstNElat)) / 2)
            Dim CenterLng As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(FirstSWlng) + myFnc.ConvertDegreesIrregularToRegular(FirstNElng)) / 2)
            Dim RotSWlat As Double = 0.0
            Dim RotSWlng As Double = 0.0
            Dim RotNElat As Double = 0.0
            Dim RotNElng As Double = 0.0
            Dim CourseDeg As Double = 0.0
            Dim CourseDistance As Double = 0.0

            '中心から四隅への方位を回転角分ずらす
            CourseDeg = myFnc.Course(CenterLat, CenterLng, FirstSWlat, FirstSWlng)
            CourseDistance = myFnc.CalcDistance(CenterLat, CenterLng, FirstSWlat, FirstSWlng, True)
            RotSWlat = myFnc.DRlat1(CenterLat, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
            RotSWlng = myFnc.DRlong1(CenterLat, CenterLng, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
            CourseDeg = myFnc.Course(CenterLat, CenterLng, FirstNElat, FirstNElng)
            CourseDistance = myFnc.CalcDistance(CenterLat, CenterLng, FirstNElat, FirstNElng, True)
            RotNElat = myFnc.DRlat1(CenterLat, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)
            RotNElng = myFnc.DRlong1(CenterLat, CenterLng, CourseDeg - TrackVectorInfo.VectorRotate, CourseDistance, True)

            Dim RotMinLat As Double = 0.0
            Dim RotMinLng As Double = 0.0
            Dim RotMaxLat As Double = 0.0
            Dim RotMaxLng As Double = 0.0
            If RotSWlat < RotNElat Then
                RotMinLat = RotSWlat
                RotMaxLat = RotNElat
            Else
                RotMinLat = RotNElat
                RotMaxLat = RotSWlat
            End If
            If RotSWlng < RotNElng Then
                RotMinLng = RotSWlng
                RotMaxLng = RotNElng
            Else
                RotMinLng = RotNElng
                RotMaxLng = RotSWlng
            End If
            GgaDistanceX = myFnc.GetDistance(RotMinLat, RotMinLng, RotMinLat, RotMaxLng, True) * 1852
            GgaDistanceY = myFnc.GetDistance(RotMinLat, RotMinLng, RotMaxLat, RotMinLng, True) * 1852

            Select Case True
                Case _MainForm.RadioButtonDrawBT.Checked
                    DrawDistanceX = Math.Abs(BtDistanceX)
                    DrawDistanceY = Math.Abs(BtDistanceY)
                    CenterDiffX = CalcDiffBTCenterX()
                    CenterDiffY = CalcDiffBTCenterY()
                Case _MainForm.RadioButtonDrawGGA.Checked
                    'GGA数値を確認する。（緯度、経度の実数値が入っているはず）
                    DrawDistanceX = GgaDistanceX
                    DrawDistanceY = GgaDistanceY
                Case _MainForm.RadioButtonDrawCombo.Checked
                    CalcComboDistance(DrawDistanceX, DrawDistanceY)
                    CenterDiffX = CalcDiffComboCenterX()
                    CenterDiffY = CalcDiffComboCenterY()
                ' VTG uses the same rotated GPS distances as the GGA case.
                Case _MainForm.RadioButtonDrawVTG.Checked
                    'VTG長さ
                    DrawDistanceX = GgaDistanceX
                    DrawDistanceY = GgaDistanceY
            End Select

            Dim ImgScaleRate As Single = CalculateDrawScale(DrawDistanceX, DrawDistanceY)
            ' Zoom is fixed at 1, so unlike CalcLatLngGps the corners describe the full range at
            ' base zoom, whatever the current zoom.
            Dim GraphicZoomRate As Single = 1
            Dim HalfWidthDistance As Double = RectWidth / 2 / ImgScaleRate / GraphicZoomRate
            Dim HalfHeightDistance As Double = RectHeight / 2 / ImgScaleRate / GraphicZoomRate

            '中心からのずれの方向
            Dim CenterCourseX As Integer = 0
            If CenterDiffX < 0 Then
                CenterCourseX = 90
            Else
                CenterCourseX = 270
            End If
            Dim CenterCourseY As Integer = 0
            If CenterDiffY < 0 Then
                CenterCourseY = 0
            Else
                CenterCourseY = 180
            End If
            Dim ViewCenterLat As Double = myFnc.DRlat1(CenterLat, CenterCourseY, Math.Abs(CenterDiffY) / 1852, True)
            Dim ViewCenterLng As Double = myFnc.DRlong1(CenterLat, CenterLng, CenterCourseX, Math.Abs(CenterDiffX) / 1852, True)

            '表示中心から南西と北東の座標を求める
            FullKitenSW_lat = myFnc.DRlat1(ViewCenterLat, 180, HalfHeightDistance / 1852, True)
            FullKitenSW_lng = myFnc.DRlong1(ViewCenterLat, ViewCenterLng, 270, HalfWidthDistance / 1852, True)
            FullKitenNE_lat = myFnc.DRlat1(ViewCenterLat, 0, HalfHeightDistance / 1852, True)
            FullKitenNE_lng = myFnc.DRlong1(ViewCenterLat, ViewCenterLng, 90, HalfWidthDistance / 1852, True)

        End If

    End Sub

End Module
