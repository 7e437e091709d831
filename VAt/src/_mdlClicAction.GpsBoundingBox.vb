' Computes the south-west and north-east latitude/longitude corners of a map bounding box that
' matches the track-vector canvas. There are three near-identical variants, which differ in where
' positions come from, the sign of the rotation and how the scale is chosen. Each one drops zeros
' from the position arrays, takes the extreme latitudes and longitudes and their midpoint, and
' turns the two extreme corners about that midpoint by Pblc.TrackVectorInfo.VectorRotate to
' measure rotated spans. The checked draw-mode radio button on _MainForm then picks the extents
' and the centre offset. A scale from those extents divides half the canvas size in pixels to give
' the box half-size, which is dead-reckoned out from the shifted centre and returned through the
' ByRef arguments.
Imports System.Array
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread
Imports Microsoft.VisualBasic.DateAndTime

Partial Public Module _mdlClicAction

#Region "地理院グラフ用BBOX計算関連"

    'GGA緯度経度から座標取得
    Public Sub getCoordinateFromGPS(ByRef ggaKousoukyoriX As Single, ByRef ggaKousoukyoriY As Single, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double, ByRef boo_Resize As Boolean)

        '描画範囲の端（初期値）
        Dim leftEnd As Double = 180.0
        ' The ends start at 180/0/90/0 and are pulled toward the data below. Despite their names,
        ' upEnd ends up holding the smallest latitude and downEnd the largest, while leftEnd and
        ' rightEnd hold the smallest and largest longitude.
        Dim rightEnd As Double = 0.0
        Dim upEnd As Double = 90.0
        Dim downEnd As Double = 0.0

        'MainFormの描画領域サイズ
        Dim picWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width 'pixel
        ' The client size in pixels later sets the box half-width and half-height once it is
        ' divided by the scale.
        Dim picHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height 'pixel

        '高確度緯度経度配列取得
        Dim lat() As Double = Nothing       'GGA高確度緯度配列
        Dim log() As Double = Nothing       'GGA高確度経度配列
        ' Each max is seeded at -180 and each min at 180, so the seeds survive only when no usable
        ' value exists. In that case the end checks below leave upEnd at 90, leftEnd at 180 and
        ' rightEnd at 0, and move downEnd to -180.
        Dim latMax As Double = -180.0    'GGA緯度Max[deg]
        Dim latMin As Double = 180.0     'GGA緯度Min[deg]
        Dim logMax As Double = -180.0    'GGA経度Max[deg]
        Dim logMin As Double = 180.0    'GGA経度Min[deg]

        'GGA緯度経度の限界値抽出
        Dim gp_lat() As Double = Nothing
        Dim gp_log() As Double = Nothing

        ' External GGA data or TextMode takes precedence over the internal GGA arrays. If neither
        ' flag holds, lat and log stay Nothing, so one of the sources must be present before this
        ' is called.
        If (Pblc.HasExternalGGAData) Or TextMode Then
            lat = GetGGALat()
            log = GetGGALog()
        ElseIf Pblc.HasInternalGGAData Then
            lat = Pblc.finalData.InternalGgaLat
            log = Pblc.finalData.InternalGgaLog
        End If
        ' Zero entries are treated as no value, so a true 0 degree latitude or longitude is
        ' dropped as well.
        gp_lat = lat.Where(Function(p) p <> 0).ToArray
        If gp_lat.Any Then
            latMax = gp_lat.Max 'NE点緯度
            latMin = gp_lat.Min 'SW点緯度
        End If
        gp_log = log.Where(Function(p) p <> 0).ToArray
        If gp_log.Any Then
            logMax = gp_log.Max 'NE点経度
            logMin = gp_log.Min 'SW点経度
        End If

        ' leftEnd becomes logMin whenever logMin is below 180, and rightEnd becomes logMax
        ' whenever logMax is above 0. For example, longitudes 139.5 to 139.8 give leftEnd 139.5
        ' and rightEnd 139.8, while a negative logMax leaves rightEnd at 0.
        If logMin < leftEnd Then
            leftEnd = logMin
        End If
        If rightEnd < logMax Then
            rightEnd = logMax
        End If

        ' For any latMin above -90 this sets upEnd to latMin (in the non-negative case only below
        ' 90), making upEnd the southern edge. Latitudes 35.1 to 35.3 give upEnd 35.1.
        If 0 <= latMin Then
            If latMin < upEnd Then
                upEnd = latMin
            End If
        Else
            If -upEnd < latMin Then
                upEnd = latMin
            End If
        End If


        ' downEnd likewise becomes latMax for a positive or negative value (35.3 in the example),
        ' making it the northern edge.
        If 0 <= latMax Then
            If downEnd < latMax Then
                downEnd = latMax
            End If
        Else
            If latMax < downEnd Then
                downEnd = latMax
            End If
        End If

        'GGA緯度経度Max-Min座標格納（デジタイザー）
        Dim gp1_x As Single = 0.0
        Dim gp1_y As Single = 0.0
        ' These are unrotated spans: east-west along latitude upEnd and north-south along
        ' longitude leftEnd, scaled by 1852, the metres in a nautical mile. Both outputs are
        ' overwritten by the rotated spans further down.
        ggaKousoukyoriX = myFnc.GetDistance(upEnd, leftEnd, upEnd, rightEnd, True) * 1852       'SW点-NE点の横Km
        ggaKousoukyoriY = myFnc.GetDistance(upEnd, leftEnd, downEnd, leftEnd, True) * 1852       'SW点-NE点の縦Km

        '速度ベクトルの角度からBTベクトルを算出する
        Dim btX As Single = 0.0
        ' CalcBTDistanceNE is handed btX and btY, which are read only in the BT branch, and only
        ' as absolute values.
        Dim btY As Single = 0.0
        '(キャンバス(PictureBox_TrackVector)左上座標は0,0である)
        CalcBTDistanceNE(btX, btY)

        '左上を起点にしたBT移動距離（ｍ）
        Dim diffBTCenterX As Single = 0.0 'いっぱいの測線の場合、正の値
        ' The offsets stay 0 unless the BT or combo branch sets them, so in GGA mode the box stays
        ' centred on the data midpoint.
        Dim diffBTCenterY As Single = 0.0 'いっぱいの測線の場合、正の値

        'GGA描画
        Dim centerLat As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(upEnd) + myFnc.ConvertDegreesIrregularToRegular(downEnd)) / 2)   '上下緯度の中央を基準にする
        Dim dist As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(leftEnd) + myFnc.ConvertDegreesIrregularToRegular(rightEnd)) / 2)        '左右経度の中央を基準にする

        '初期化
        Dim NE_X As Double = 0
        Dim NE_Y As Double = 0
        Dim SW_X As Double = 0
        Dim SW_Y As Double = 0
        Dim D_Course As Double = 0
        Dim D_Dist As Double = 0

        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, upEnd, leftEnd)
        ' Course and distance from the centre to the (upEnd, leftEnd) corner, the south-west
        ' extreme of the data.
        D_Dist = myFnc.CalcDistance(centerLat, dist, upEnd, leftEnd, True)

        ' Dead-reckoning from the centre along that course minus VectorRotate, over the same
        ' distance, turns the corner about the centre. NE_X is a latitude and NE_Y is a longitude.
        NE_X = myFnc.DRlat1(centerLat, D_Course - Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        NE_Y = myFnc.DRlong1(centerLat, dist, D_Course - Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)

        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, downEnd, rightEnd)
        ' The same is done for the (downEnd, rightEnd) corner, the north-east extreme.
        D_Dist = myFnc.CalcDistance(centerLat, dist, downEnd, rightEnd, True)

        SW_X = myFnc.DRlat1(centerLat, D_Course - Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        SW_Y = myFnc.DRlong1(centerLat, dist, D_Course - Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)

        'X min max
        Dim X_min As Double = 0
        Dim X_max As Double = 0
        ' Rotation can swap which corner lies further north or east, so the two rotated latitudes
        ' and longitudes are sorted into min and max.
        If NE_X < SW_X Then
            X_min = NE_X
            X_max = SW_X
        Else
            X_min = SW_X
            X_max = NE_X
        End If
        'Y min max
        Dim Y_min As Double = 0
        Dim Y_max As Double = 0
        If NE_Y < SW_Y Then
            Y_min = NE_Y
            Y_max = SW_Y
        Else
            Y_min = SW_Y
            Y_max = NE_Y
        End If

        ' X is measured east-west along the southern rotated latitude and Y north-south along the
        ' western rotated longitude. These are the values returned to the caller and the extents
        ' used in GGA mode.
        ggaKousoukyoriX = myFnc.GetDistance(X_min, Y_min, X_min, Y_max, True) * 1852                        'SW点-NE点の横Km
        ggaKousoukyoriY = myFnc.GetDistance(X_min, Y_min, X_max, Y_min, True) * 1852                        'SW点-NE点の縦Km


        ' BT uses the absolute BT distances with the BT centre offset, GGA uses the rotated spans
        ' with no offset, and combo uses the combo distances and offset. There is no VTG branch
        ' here, so with that option or none checked, gp1_x and gp1_y stay 0.
        If True = _MainForm.RadioButtonDrawBT.Checked Then
            'BT描画 BT移動距離
            gp1_x = Math.Abs(btX)                                            'BTの横Km
            gp1_y = Math.Abs(btY)                                            'BTの縦Km

            diffBTCenterX = CalcDiffBTCenterX()
            diffBTCenterY = CalcDiffBTCenterY()

        ElseIf True = _MainForm.RadioButtonDrawGGA.Checked Then
            'GGA描画 GGA移動距離
            gp1_x = ggaKousoukyoriX
            gp1_y = ggaKousoukyoriY

        ElseIf True = _MainForm.RadioButtonDrawCombo.Checked Then
            'コンボ描画 combo移動距離

            'ここでの目的はgp1_x,gp1_y
            CalcComboDistance(gp1_x, gp1_y)
            diffBTCenterX = CalcDiffComboCenterX()
            diffBTCenterY = CalcDiffComboCenterY()
        End If

        Dim hasScale As Single

        ' An empty scale box lets CalculateDrawScale fit gp1_x by gp1_y to the canvas. Otherwise
        ' the text is converted implicitly to Single, so non-numeric text raises a conversion
        ' error and 0 makes the half-extents infinite.
        If _MainForm.TextBox_canvasScale.Text = "" Then
            hasScale = _
                CalculateDrawScale(gp1_x,
                                   gp1_y) 'scale設定されていない場合
        Else

            hasScale = _MainForm.TextBox_canvasScale.Text
        End If

        Dim Zoom As Single
        If boo_Resize = True Then
            Zoom = MainFormAction.GetZoomRateDistance()
            Zoom = 1
        Else
            Zoom = 1
        End If
        'Scaleを考慮にいれた 　経度 Long 1/2
        Dim ScaleLong As Double = (((picWidth) / 2) / hasScale) / Zoom
        'Scaleを考慮にいれた 　緯度 Lat 1/2
        Dim ScaleLat As Double = (((picHeight) / 2) / hasScale) / Zoom

        'Scaleを考慮にいれた 　経度 Long 1/2
        ScaleLong = (((picWidth) / 2) / hasScale)
        'Scaleを考慮にいれた 　緯度 Lat 1/2
        ScaleLat = (((picHeight) / 2) / hasScale)

        'BT描画のときBT中心座標[lat]を通るGGA線と、GGA中心座標[lat]を通るBT線の交点を原点とし、それ[lat]に対してGGA計測範囲の単位計測距離[m]を足した中心[lat]
        Dim horzCourse As Integer = 0
        'GGAの中央緯度を基準にする
        If diffBTCenterX < 0 Then
            ' A negative X offset moves the centre east (course 90); zero or positive moves it
            ' west (course 270).
            horzCourse = 90 'GGAが右
        Else
            horzCourse = 270 'GGAが左
        End If

        Dim vertCenter As Integer = 0
        ' A negative Y offset moves the centre north (course 0); zero or positive moves it south
        ' (course 180).
        If diffBTCenterY < 0 Then
            vertCenter = 0 'GGAが上
        Else
            vertCenter = 180 'GGAが下
        End If

        ' t2 and t3 are the centre moved by the offsets, which are in metres and divided by 1852.
        ' For example, a diffBTCenterY of -926 moves centerLat north by 0.5. t3 is dead-reckoned
        ' from centerLat, not t2.
        Dim t2 As Double = myFnc.DRlat1(centerLat, vertCenter, Math.Abs(diffBTCenterY) / 1852, True)
        Dim t3 As Double = myFnc.DRlong1(centerLat, dist, horzCourse, Math.Abs(diffBTCenterX) / 1852, True)

        'Bbox座標としてのSW点とNE点
        'デジタイザ 経緯略度中心点と枠（単位１852m）の中心点ずれ　経緯[lat]
        KitenSW_lat = myFnc.DRlat1(t2, 180, ScaleLat / 1852, True)
        ' The box is symmetric about (t2, t3). Half the canvas width and height divided by
        ' hasScale (800 by 600 pixels at a scale of 2 give 200 m and 150 m) are dead-reckoned
        ' south/north from t2 and west/east of t3 along latitude t2. SW uses courses 180 and 270,
        ' NE uses 0 and 90.
        KitenSW_lng = myFnc.DRlong1(t2, t3, 270, ScaleLong / 1852, True)
        KitenNE_lat = myFnc.DRlat1(t2, 0, ScaleLat / 1852, True)
        KitenNE_lng = myFnc.DRlong1(t2, t3, 90, ScaleLong / 1852, True)

    End Sub

    'GGA1セット目(#1)の緯度経度から座標取得
    Public Sub getCoordinateFromGGA_initial(ByRef KousoukyoriX As Single, ByRef KousoukyoriY As Single, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double, ByRef boo_Resize As Boolean)

        '描画範囲の端（初期値）
        Dim leftEnd As Double = 180.0
        ' The edge search repeats getCoordinateFromGPS. The outputs here are KousoukyoriX and
        ' KousoukyoriY, which only the draw-mode branch below sets.
        Dim rightEnd As Double = 0.0
        Dim upEnd As Double = 90.0
        Dim downEnd As Double = 0.0

        'MainFormの描画領域サイズ
        Dim picWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width 'pixel
        Dim picHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height 'pixel

        '高確度緯度経度配列取得
        Dim lat() As Double = Nothing       'GGA高確度緯度配列
        Dim log() As Double = Nothing       'GGA高確度経度配列
        Dim latMax As Double = -180.0    'GGA緯度Max[deg]
        Dim latMin As Double = 180.0     'GGA緯度Min[deg]
        Dim logMax As Double = -180.0    'GGA経度Max[deg]
        Dim logMin As Double = 180.0    'GGA経度Min[deg]

        'GGA緯度経度の限界値抽出
        Dim gp_lat() As Double = Nothing
        Dim gp_log() As Double = Nothing

        If (Pblc.HasExternalGGAData) Or TextMode Then
            lat = GetGGALat()
            log = GetGGALog()
        ElseIf Pblc.HasInternalGGAData Then
            lat = Pblc.finalData.InternalGgaLat
            log = Pblc.finalData.InternalGgaLog
        End If
        ' An empty or all-zero array leaves the inverted seeds in place, giving the same fallback
        ' edges as in getCoordinateFromGPS.
        gp_lat = lat.Where(Function(p) p <> 0).ToArray
        If gp_lat.Any Then
            latMax = gp_lat.Max 'NE点緯度
            latMin = gp_lat.Min 'SW点緯度
        End If
        gp_log = log.Where(Function(p) p <> 0).ToArray
        If gp_log.Any Then
            logMax = gp_log.Max 'NE点経度
            logMin = gp_log.Min 'SW点経度
        End If

        If logMin < leftEnd Then
            leftEnd = logMin
        End If
        If rightEnd < logMax Then
            rightEnd = logMax
        End If

        If 0 <= latMin Then
            If latMin < upEnd Then
                upEnd = latMin
            End If
        Else
            If -upEnd < latMin Then
                upEnd = latMin
            End If
        End If


        If 0 <= latMax Then
            If downEnd < latMax Then
                downEnd = latMax
            End If
        Else
            If latMax < downEnd Then
                downEnd = latMax
            End If
        End If

        'GGA緯度経度Max-Min座標格納（デジタイザー）
        Dim gp1_x As Single = 0.0
        Dim gp1_y As Single = 0.0
        ' Here the unrotated spans go into the locals gp1_x and gp1_y, not the outputs, and are
        ' replaced by the rotated spans before they are read.
        gp1_x = myFnc.GetDistance(upEnd, leftEnd, upEnd, rightEnd, True) * 1852       'SW点-NE点の横Km
        gp1_y = myFnc.GetDistance(upEnd, leftEnd, downEnd, leftEnd, True) * 1852       'SW点-NE点の縦Km

        '速度ベクトルの角度からBTベクトルを算出する
        Dim btX As Single = 0.0
        Dim btY As Single = 0.0

        '(キャンバス(PictureBox_TrackVector)左上座標は0,0である)
        CalcBTDistanceNE(btX, btY)


        '左上を起点にしたBT移動距離（ｍ）
        Dim diffBTCenterX As Single = 0.0 'いっぱいの測線の場合、正の値
        Dim diffBTCenterY As Single = 0.0 'いっぱいの測線の場合、正の値


        'GGA描画
        Dim centerLat As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(upEnd) + myFnc.ConvertDegreesIrregularToRegular(downEnd)) / 2)   '上下緯度の中央を基準にする
        Dim dist As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(leftEnd) + myFnc.ConvertDegreesIrregularToRegular(rightEnd)) / 2)        '左右経度の中央を基準にする


        '初期化
        Dim NE_X As Double = 0
        Dim NE_Y As Double = 0
        Dim SW_X As Double = 0
        Dim SW_Y As Double = 0
        Dim D_Course As Double = 0
        Dim D_Dist As Double = 0

        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, upEnd, leftEnd)
        D_Dist = myFnc.CalcDistance(centerLat, dist, upEnd, leftEnd, True)


        ' Unlike getCoordinateFromGPS, VectorRotate is added to the course here, so the corners
        ' turn the opposite way.
        NE_X = myFnc.DRlat1(centerLat, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        NE_Y = myFnc.DRlong1(centerLat, dist, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)

        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, downEnd, rightEnd)
        D_Dist = myFnc.CalcDistance(centerLat, dist, downEnd, rightEnd, True)

        SW_X = myFnc.DRlat1(centerLat, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        SW_Y = myFnc.DRlong1(centerLat, dist, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)

        'X min max
        Dim X_min As Double = 0
        Dim X_max As Double = 0
        If NE_X < SW_X Then
            X_min = NE_X
            X_max = SW_X
        Else
            X_min = SW_X
            X_max = NE_X
        End If
        'Y min max
        Dim Y_min As Double = 0
        Dim Y_max As Double = 0
        If NE_Y < SW_Y Then
            Y_min = NE_Y
            Y_max = SW_Y
        Else
            Y_min = SW_Y
            Y_max = NE_Y
        End If


        Dim DrawMode = True

        ' These rotated spans feed both the GGA and the VTG branches below.
        gp1_x = myFnc.GetDistance(X_min, Y_min, X_min, Y_max, True) * 1852                        'SW点-NE点の横Km
        gp1_y = myFnc.GetDistance(X_min, Y_min, X_max, Y_min, True) * 1852                        'SW点-NE点の縦Km

        DrawMode = True

        ' Comparing True with each Checked flag selects the first checked option. Unlike
        ' getCoordinateFromGPS, there is a VTG branch that reuses the rotated spans. With no
        ' option checked, KousoukyoriX and KousoukyoriY keep the values the caller passed in.
        If DrawMode = _MainForm.RadioButtonDrawBT.Checked Then
            'BT描画 BT移動距離
            KousoukyoriX = Math.Abs(btX)                                            'BTの横Km
            KousoukyoriY = Math.Abs(btY)                                            'BTの縦Km

            diffBTCenterX = CalcDiffBTCenterX()
            diffBTCenterY = CalcDiffBTCenterY()

        ElseIf DrawMode = _MainForm.RadioButtonDrawGGA.Checked Then
            'GGA描画 GGA移動距離
            KousoukyoriX = gp1_x
            KousoukyoriY = gp1_y

        ElseIf DrawMode = _MainForm.RadioButtonDrawCombo.Checked Then
            'コンボ描画 combo移動距離

            'ここでの目的はKousoukyoriX,KousoukyoriY
            CalcComboDistance(KousoukyoriX, KousoukyoriY)
            diffBTCenterX = CalcDiffComboCenterX()
            diffBTCenterY = CalcDiffComboCenterY()

        ElseIf DrawMode = _MainForm.RadioButtonDrawVTG.Checked Then
            KousoukyoriX = gp1_x
            KousoukyoriY = gp1_y
        End If

        '画面いっぱいになる拡大率から縮小率を生成する。1つだけ
        Dim hasScale As Single = CalculateDrawScale(KousoukyoriX, KousoukyoriY)
        ' The scale always comes from CalculateDrawScale over the chosen extents; the scale text
        ' box is not read here.
        hasScale = CalculateDrawScale(KousoukyoriX, KousoukyoriY)

        Dim Zoom As Single
        If boo_Resize = True Then
            Zoom = MainFormAction.GetZoomRateDistance()
        Else
            Zoom = 1
        End If

        'Scaleを考慮にいれた 　経度 Long 1/2
        Dim ScaleLong As Double = (((picWidth) / 2) / hasScale) / Zoom
        'Scaleを考慮にいれた 　緯度 Lat 1/2
        Dim ScaleLat As Double = (((picHeight) / 2) / hasScale) / Zoom

        'Scaleを考慮にいれた 　経度 Long 1/2
        ScaleLong = (((picWidth) / 2) / hasScale)

        'Scaleを考慮にいれた 　緯度 Lat 1/2
        ScaleLat = (((picHeight) / 2) / hasScale)

        'BT描画のときBT中心座標[lat]を通るGGA線と、GGA中心座標[lat]を通るBT線の交点を原点とし、それ[lat]に対してGGA計測範囲の単位計測距離[m]を足した中心[lat]

        '上記をGGAの中央を基点に計算する

        Dim horzCourse As Integer = 0

        'GGAの中央緯度を基準にする

        If diffBTCenterX < 0 Then
            horzCourse = 90 'GGAが右
        Else
            horzCourse = 270 'GGAが左
        End If

        Dim vertCenter As Integer = 0
        If diffBTCenterY < 0 Then
            vertCenter = 0 'GGAが上
        Else
            vertCenter = 180 'GGAが下
        End If


        ' The offset directions and the box follow the same steps as in getCoordinateFromGPS,
        ' around the centre shifted by any BT or combo offset.
        Dim t2 As Double = myFnc.DRlat1(centerLat, vertCenter, Math.Abs(diffBTCenterY) / 1852, True)
        Dim t3 As Double = myFnc.DRlong1(centerLat, dist, horzCourse, Math.Abs(diffBTCenterX) / 1852, True)

        'Bbox座標としてのSW点とNE点
        KitenSW_lat = myFnc.DRlat1(t2, 180, ScaleLat / 1852, True)
        KitenSW_lng = myFnc.DRlong1(t2, t3, 270, ScaleLong / 1852, True)
        KitenNE_lat = myFnc.DRlat1(t2, 0, ScaleLat / 1852, True)
        ' The returned corners depend on the canvas size, the scale and the shifted centre, not
        ' directly on the data extremes.
        KitenNE_lng = myFnc.DRlong1(t2, t3, 90, ScaleLong / 1852, True)

    End Sub

    'VTGから座標取得
    Public Sub getCoordinateFromVTG_initial(ByRef KousoukyoriX As Single, ByRef KousoukyoriY As Single, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double, ByRef boo_Resize As Boolean)

        '描画範囲の端（初期値）
        Dim leftEnd As Double = 180.0
        Dim rightEnd As Double = 0.0
        Dim upEnd As Double = 90.0
        Dim downEnd As Double = 0.0

        'MainFormの描画領域サイズ
        Dim picWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width 'pixel
        Dim picHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height 'pixel

        '高確度緯度経度配列取得
        Dim lat() As Double = Nothing       'GGA高確度緯度配列
        Dim log() As Double = Nothing       'GGA高確度経度配列
        Dim latMax As Double = -180.0    'GGA緯度Max[deg]
        Dim latMin As Double = 180.0     'GGA緯度Min[deg]
        Dim logMax As Double = -180.0    'GGA経度Max[deg]
        Dim logMin As Double = 180.0    'GGA経度Min[deg]

        'GGA緯度経度の限界値抽出
        Dim gp_lat() As Double = Nothing
        Dim gp_log() As Double = Nothing

        ' TextMode reads the GGA arrays; otherwise positions come from GetVTGLat and GetVTGLog
        ' when Pblc.HasAnyVTGData holds. With neither, lat and log stay Nothing, so one source
        ' must be present.
        If TextMode Then
            lat = GetGGALat()
            log = GetGGALog()
        ElseIf Pblc.HasAnyVTGData Then
            lat = GetVTGLat()
            log = GetVTGLog()

        End If
        ' VTG positions go through the same zero filter and edge search, so the box and spans
        ' describe the VTG track.
        gp_lat = lat.Where(Function(p) p <> 0).ToArray
        If gp_lat.Any Then
            latMax = gp_lat.Max 'NE点緯度
            latMin = gp_lat.Min 'SW点緯度
        End If
        gp_log = log.Where(Function(p) p <> 0).ToArray
        If gp_log.Any Then
            logMax = gp_log.Max 'NE点経度
            logMin = gp_log.Min 'SW点経度
        End If


        If logMin < leftEnd Then
            leftEnd = logMin
        End If
        If rightEnd < logMax Then
            rightEnd = logMax
        End If

        If 0 <= latMin Then
            If latMin < upEnd Then
                upEnd = latMin
            End If
        Else
            If -upEnd < latMin Then
                upEnd = latMin
            End If
        End If


        If 0 <= latMax Then
            If downEnd < latMax Then
                downEnd = latMax
            End If
        Else
            If latMax < downEnd Then
                downEnd = latMax
            End If
        End If

        'GGA緯度経度Max-Min座標格納（デジタイザー）
        Dim gp1_x As Single = 0.0
        Dim gp1_y As Single = 0.0
        gp1_x = myFnc.GetDistance(upEnd, leftEnd, upEnd, rightEnd, True) * 1852       'SW点-NE点の横Km
        gp1_y = myFnc.GetDistance(upEnd, leftEnd, downEnd, leftEnd, True) * 1852       'SW点-NE点の縦Km

        '速度ベクトルの角度からBTベクトルを算出する
        Dim btX As Single = 0.0
        Dim btY As Single = 0.0
        '(キャンバス(PictureBox_TrackVector)左上座標は0,0である)
        CalcBTDistanceNE(btX, btY)

        '左上を起点にしたBT移動距離（ｍ）
        Dim diffBTCenterX As Single = 0.0 'いっぱいの測線の場合、正の値
        Dim diffBTCenterY As Single = 0.0 'いっぱいの測線の場合、正の値


        'GGA描画
        Dim centerLat As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(upEnd) + myFnc.ConvertDegreesIrregularToRegular(downEnd)) / 2)   '上下緯度の中央を基準にする
        Dim dist As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(leftEnd) + myFnc.ConvertDegreesIrregularToRegular(rightEnd)) / 2)        '左右経度の中央を基準にする

        '初期化
        Dim NE_X As Double = 0
        Dim NE_Y As Double = 0
        Dim SW_X As Double = 0
        Dim SW_Y As Double = 0
        Dim D_Course As Double = 0
        Dim D_Dist As Double = 0
        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, upEnd, leftEnd)
        D_Dist = myFnc.CalcDistance(centerLat, dist, upEnd, leftEnd, True)

        ' As in getCoordinateFromGGA_initial, VectorRotate is added to the course rather than
        ' subtracted.
        NE_X = myFnc.DRlat1(centerLat, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        NE_Y = myFnc.DRlong1(centerLat, dist, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)

        'D_Course, D_Distの更新
        D_Course = myFnc.Course(centerLat, dist, downEnd, rightEnd)
        D_Dist = myFnc.CalcDistance(centerLat, dist, downEnd, rightEnd, True)

        SW_X = myFnc.DRlat1(centerLat, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        SW_Y = myFnc.DRlong1(centerLat, dist, D_Course + Pblc.TrackVectorInfo.VectorRotate, D_Dist, True)
        'X min max
        Dim X_min As Double = 0
        Dim X_max As Double = 0
        If NE_X < SW_X Then
            X_min = NE_X
            X_max = SW_X
        Else
            X_min = SW_X
            X_max = NE_X
        End If
        'Y min max
        Dim Y_min As Double = 0
        Dim Y_max As Double = 0
        If NE_Y < SW_Y Then
            Y_min = NE_Y
            Y_max = SW_Y
        Else
            Y_min = SW_Y
            Y_max = NE_Y
        End If


        Dim DrawMode = True

        gp1_x = myFnc.GetDistance(X_min, Y_min, X_min, Y_max, True) * 1852                        'SW点-NE点の横Km
        gp1_y = myFnc.GetDistance(X_min, Y_min, X_max, Y_min, True) * 1852                        'SW点-NE点の縦Km

        DrawMode = True

        ' The branches match getCoordinateFromGGA_initial. In VTG and GGA mode the extents are the
        ' rotated spans of the positions read above, with zero centre offset.
        If DrawMode = _MainForm.RadioButtonDrawBT.Checked Then
            'BT描画 BT移動距離
            KousoukyoriX = Math.Abs(btX)                                            'BTの横Km
            KousoukyoriY = Math.Abs(btY)                                            'BTの縦Km

            diffBTCenterX = CalcDiffBTCenterX()
            diffBTCenterY = CalcDiffBTCenterY()

        ElseIf DrawMode = _MainForm.RadioButtonDrawGGA.Checked Then
            'GGA描画 GGA移動距離
            KousoukyoriX = gp1_x
            KousoukyoriY = gp1_y

        ElseIf DrawMode = _MainForm.RadioButtonDrawCombo.Checked Then
            'コンボ描画 combo移動距離

            'ここでの目的はKousoukyoriX,KousoukyoriY
            CalcComboDistance(KousoukyoriX, KousoukyoriY)
            diffBTCenterX = CalcDiffComboCenterX()
            diffBTCenterY = CalcDiffComboCenterY()

        ElseIf DrawMode = _MainForm.RadioButtonDrawVTG.Checked Then
            KousoukyoriX = gp1_x
            KousoukyoriY = gp1_y
        End If

        '画面いっぱいになる拡大率から縮小率を生成する。1つだけ
        Dim hasScale As Single = CalculateDrawScale(KousoukyoriX, KousoukyoriY)
        ' As in getCoordinateFromGGA_initial, only CalculateDrawScale sets the scale.
        hasScale = CalculateDrawScale(KousoukyoriX, KousoukyoriY)

        Dim Zoom As Single
        If boo_Resize = True Then
            Zoom = MainFormAction.GetZoomRateDistance()
            Zoom = 1
        Else
            Zoom = 1
        End If

        'Scaleを考慮にいれた 　経度 Long 1/2
        Dim ScaleLong As Double = (((picWidth) / 2) / hasScale) / Zoom
        'Scaleを考慮にいれた 　緯度 Lat 1/2
        Dim ScaleLat As Double = (((picHeight) / 2) / hasScale) / Zoom

        'Scaleを考慮にいれた 　経度 Long 1/2
        ScaleLong = (((picWidth) / 2) / hasScale)

        'Scaleを考慮にいれた 　緯度 Lat 1/2
        ScaleLat = (((picHeight) / 2) / hasScale)


        'BT描画のときBT中心座標[lat]を通るGGA線と、GGA中心座標[lat]を通るBT線の交点を原点とし、それ[lat]に対してGGA計測範囲の単位計測距離[m]を足した中心[lat]

        '上記をGGAの中央を基点に計算する

        Dim horzCourse As Integer = 0

        'GGAの中央緯度を基準にする

        If diffBTCenterX < 0 Then
            horzCourse = 90 'GGAが右
        Else
            horzCourse = 270 'GGAが左
        End If

        Dim vertCenter As Integer = 0
        If diffBTCenterY < 0 Then
            vertCenter = 0 'GGAが上
        Else
            vertCenter = 180 'GGAが下
        End If


        ' Zero offsets, as in GGA and VTG mode, move by a distance of 0, so the box centres on the
        ' midpoint of the positions.
        Dim t2 As Double = myFnc.DRlat1(centerLat, vertCenter, Math.Abs(diffBTCenterY) / 1852, True)
        Dim t3 As Double = myFnc.DRlong1(centerLat, dist, horzCourse, Math.Abs(diffBTCenterX) / 1852, True)

        'Bbox座標としてのSW点とNE点
        KitenSW_lat = myFnc.DRlat1(t2, 180, ScaleLat / 1852, True)
        ' The SW and NE corners are dead-reckoned from (t2, t3) by the canvas half-size over
        ' hasScale, the same as in the other two methods.
        KitenSW_lng = myFnc.DRlong1(t2, t3, 270, ScaleLong / 1852, True)
        KitenNE_lat = myFnc.DRlat1(t2, 0, ScaleLat / 1852, True)
        KitenNE_lng = myFnc.DRlong1(t2, t3, 90, ScaleLong / 1852, True)

    End Sub

#End Region

End Module
