' Keeps the track-vector canvas frame in step with the loaded data. It works out the corners the
' canvas shows, as latitude/longitude for GPS or X/Y for bottom track, and the full-scale and
' visible distances. It writes these to the main form's text boxes and the shared Pblc fields.
' DisplayLatLngFromGGA_BT reads the full extent and may drop the stored view when it no longer
' overlaps. BT_GGA_VTG_change_Canvas rebuilds the frame for the selected draw mode. update_Canvas
' recomputes it on redraw or resize and ends by copying the corners into the nrLat/nrLng/nrX/nrY
' fields, which the other two methods read back. calcHenkaku is a standalone polynomial for
' magnetic declination.
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TextBox

Partial Public Module _mdlClicAction
    ''' <summary>
    ''' Both inputs are first normalised by ConvertDegreesIrregularToRegular, then taken as offsets
    ''' from 37 N, 138 E and fed into a quadratic. For example, lat 40 and lng 140 give FaiL 3 and
    ''' LamdaL 2, so the result is 7.619033 + 1.0811 - 0.255733 - 0.0633 + 0.032 - 0.045, about
    ''' 8.368 degrees. At exactly 37, 138 the result is 7.619033.
    ''' </summary>
    Private Function calcHenkaku(Lat As Double, Log As Double) As Single
        '引数の十進緯度と経度から磁気偏角を求める
        'ver3.01 論文の計算式を使用
        Dim dLngSeido As Double = myFnc.ConvertDegreesIrregularToRegular(Log)
        Dim dLatSeido As Double = myFnc.ConvertDegreesIrregularToRegular(Lat)
        Dim henkaku As Single
        Dim LamdaL, FaiL As Double
        ' All four bounds are exclusive, so a point lying exactly on 122, 154, 20 or 46 falls to
        ' the else branch and gets 0.
        If 122 < dLngSeido And dLngSeido < 154 And 20 < dLatSeido And dLatSeido < 46 Then
            LamdaL = dLngSeido - 138
            FaiL = dLatSeido - 37

            ' The polynomial is evaluated in Double and then narrowed to Single on assignment, so
            ' digits beyond single precision are lost.
            henkaku = 7.619033333333333 + 0.36036666666666667 * FaiL - 0.12786666666666666 * LamdaL - 0.007033333333333333 * FaiL * FaiL + 0.005333333333333333 * FaiL * LamdaL - 0.011250000000000001 * LamdaL * LamdaL
        Else
            henkaku = 0.0
        End If

        Return henkaku
    End Function

    ''' <summary>
    ''' When isRewrite is True, the coordinate boxes are cleared first and the out-of-range test
    ''' further down is skipped. In both cases the method ends by reloading the stored frame from
    ''' those boxes.
    ''' </summary>
    Public Sub DisplayLatLngFromGGA_BT(isRewrite As Boolean)

        If isRewrite Then
            '読み直しの際にはテキストボックスを全クリアする
            _MainForm.ClearLatLng()
        End If

        '追加20160122
        If Not Pblc.TrackVectorBackImage Is Nothing Then
            classDrawTrackVector.getCoordinateFromMap()
        End If
        Dim lat_SW_bef, lng_SW_bef As Double
        Dim lat_NE_bef, lng_NE_bef As Double
        lat_SW_bef = 0 : lng_SW_bef = 0
        lat_NE_bef = 0 : lng_NE_bef = 0

        ' VB's And binds tighter than Or. The lat/lng path is therefore taken in any non-BT mode,
        ' and also in BT mode when a map image exists and the map checkbox is on.
        If Not (_MainForm.RadioButtonDrawBT.Checked) Or
           (Not Pblc.TrackVectorBackImage Is Nothing And _MainForm.CheckBox_TrackVectorMap.Checked) Then
            ' A non-empty vector text list takes priority over the GPS track as the source of the
            ' extent. A Nothing list or an empty one falls back to CalcLatLngGps.
            If Pblc.VectorTextDataList Is Nothing OrElse Pblc.VectorTextDataList.Count <= 0 Then
                CalcLatLngGps (lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            Else
                CalcLatLngGPSfromTEXT(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            End If

            '距離を求める
            Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
            Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
        Else
            If Pblc.VectorTextDataList Is Nothing OrElse Pblc.VectorTextDataList.Count <= 0 Then
                CalcXYBT(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            Else
                CalcLatLngGPSfromTEXT(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            End If

            ' In the X/Y branch the corners are already distances, so full scale is a plain
            ' difference. For example, SW 10 and NE 250 give 240.
            Pblc.FullScaleDistanceX = lng_NE_bef - lng_SW_bef
            Pblc.FullScaleDistanceY = lat_NE_bef - lat_SW_bef
        End If

        ' Only when no background map exists is the visible distance reset to the full extent and
        ' echoed in the zoom boxes. With a map, the existing zoom is kept.
        If Pblc.TrackVectorBackImage Is Nothing Then
            'ボトムトラック／PD0AG、PD0VGを現在の拡大率に設定する
            Pblc.nowCanvasDistanceX = Pblc.FullScaleDistanceX 'W
            Pblc.nowCanvasDistanceY = Pblc.FullScaleDistanceY 'H
            _MainForm.TextBox_ZoomX.Text = Pblc.nowCanvasDistanceX
            _MainForm.TextBox_ZoomY.Text = Pblc.nowCanvasDistanceY
        End If

        '追加。範囲外まで移動したら描画範囲を表す変数をクリアする
        If Not isRewrite Then
            If (mdlData.nrLng_NE < lng_SW_bef OrElse lng_NE_bef < mdlData.nrLng_SW) _
           OrElse (mdlData.nrLat_NE < lat_SW_bef OrElse lat_NE_bef < mdlData.nrLat_SW) Then
                _MainForm.ClearLatLng()
                If Not Pblc.TrackVectorBackImage Is Nothing Then
                    ' The bitmap is disposed to release its resources. Setting the field to
                    ' Nothing is what makes later Is Nothing tests treat the view as having no
                    ' map.
                    Pblc.TrackVectorBackImage.Dispose() : Pblc.TrackVectorBackImage = Nothing
                End If
                _MainForm.CheckBox_ZahyoRock.Checked = False
                _MainForm.CheckBox_TrackVectorMap.Checked = False
            End If
        End If

        Dim isLatSW As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLatSW.Text)
        Dim isLngSW As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLngSW.Text)
        Dim isLatNE As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLatNE.Text)
        Dim isLngNE As Boolean = Not String.IsNullOrWhiteSpace(_MainForm.TextBoxLngNE.Text)

        ' TryParse leaves 0 when the text is empty or not numeric. After a clear, therefore, all
        ' four stored corners become 0, which is the state the other methods test as boo_Zoom.
        Double.TryParse(_MainForm.TextBoxLatSW.Text, lat1)
        Double.TryParse(_MainForm.TextBoxLatNE.Text, lat2)
        Double.TryParse(_MainForm.TextBoxLngSW.Text, lng1)
        Double.TryParse(_MainForm.TextBoxLngNE.Text, lng2)
        ' The stored frame comes from whatever the text boxes now hold, and the next call's
        ' overlap test compares against it.
        nrLat_SW = lat1
        nrLat_NE = lat2
        nrLng_SW = lng1
        nrLng_NE = lng2
    End Sub

    ''' <summary>
    ''' Rebuilds the frame when the draw mode changes. boo_Resize is only passed through to the
    ''' *_initial coordinate helpers, and the function returns True on every path.
    ''' </summary>
    Public Function BT_GGA_VTG_change_Canvas(boo_Resize As Boolean) As Boolean

        Dim lat_SW, lng_SW, lat_NE, lng_NE As Double
        Dim lat_SW_bef, lng_SW_bef As Double
        Dim lat_NE_bef, lng_NE_bef As Double

        lat_SW_bef = 0 : lng_SW_bef = 0
        lat_NE_bef = 0 : lng_NE_bef = 0
        lat_SW = 0 : lng_SW = 0
        lat_NE = 0 : lng_NE = 0

        Dim boo_Click As Boolean = (_MainForm.CheckBox_ZahyoRock.Checked Or BT_GGA_change)
        Dim boo_Zoom As Boolean = (nrLng_NE = 0 And nrLng_SW = 0 And nrLat_NE = 0 And nrLat_SW = 0)

        Dim real_X As Single = 0.0
        Dim real_Y As Single = 0.0
        Dim lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT As Single 'BTの座標
        '追加20110729
        'GPSのフルスケールをBTに合わせる
        ''GPSの縮尺を求める
        Dim w_NaviLen As Single
        Dim h_NaviLen As Single

        ' Map branch. The visible corners come from the map, while the full scale comes from the
        ' GPS extent, or from the BT extent in BT mode.
        If (Not Pblc.TrackVectorBackImage Is Nothing) And _MainForm.CheckBox_TrackVectorMap.Checked Then
            ' In GGA and Combo modes the GPS full-scale distances in metres also become the
            ' navigation lengths later passed to WriteZoomParatoCanvas_first.
            If _MainForm.RadioButtonDrawGGA.Checked Or _MainForm.RadioButtonDrawCombo.Checked Then
                Dim GPSDistW, GPSDistH As Double
                getFullSizeFromGPS (lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                GPSDistW = Pblc.FullScaleDistanceX
                GPSDistH = Pblc.FullScaleDistanceY

                w_NaviLen = GPSDistW
                h_NaviLen = GPSDistH
            End If

            ' The map's visible corners land in the _bef variables. The visible distance is
            ' computed from them before they are turned into the X/Y corners shown in the BT
            ' boxes.
            classDrawTrackVector.getCoordinateFromMap(real_X, real_Y, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            '追加20160122
            '縮尺を求める
            Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
            Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
            getXYfromCanvasLatLng(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, lat_SW, lng_SW, lat_NE, lng_NE)

            WriteBT_XYCoordinatetoCanvas(lat_SW, lng_SW, lat_NE, lng_NE)

            ' In BT mode the full scale is overwritten with BT extents via GetBTDistance, which
            ' has no 1852 factor. The navigation lengths then follow the BT values instead of the
            ' GPS ones.
            If _MainForm.RadioButtonDrawBT.Checked Then
                GetFullsizeFromBT(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT)
                '縮尺を求める
                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_SW_BT, lng_NE_BT)
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_SW_BT)
                w_NaviLen = Pblc.FullScaleDistanceX
                h_NaviLen = Pblc.FullScaleDistanceY
            End If
        Else
            If _MainForm.RadioButtonDrawBT.Checked Then
                ' BT mode with a GPS position takes its frame from GGA, and its visible distance
                ' in metres from the canvas corners. Full scale is then replaced by the BT extent.
                If Pblc.HasGGAsomething Then
                    getCoordinateFromGGA_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize)

                    '縮尺を求める
                    classDrawTrackVector.getCoordinateFromCanvas(real_X, real_Y, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
                    Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                    Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852

                    getXYfromCanvasLatLng(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, lat_SW, lng_SW, lat_NE, lng_NE)
                    WriteBT_XYCoordinatetoCanvas(lat_SW, lng_SW, lat_NE, lng_NE)

                    If _MainForm.RadioButtonDrawBT.Checked Then
                        GetFullsizeFromBT(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT)
                        '縮尺を求める
                        Pblc.FullScaleDistanceX = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_SW_BT, lng_NE_BT)
                        Pblc.FullScaleDistanceY = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_SW_BT)
                    End If
                Else
                    ' BT mode without GPS sets the corners and the full scale from bottom track
                    ' only. nowCanvasDistance is left at its previous value here.
                    GetCoordinateFromBT_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize)

                    '縮尺を求める
                    GetFullsizeFromBT(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT)
                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_SW_BT, lng_NE_BT)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_SW_BT)
                End If
            End If

            If _MainForm.RadioButtonDrawGGA.Checked Or _MainForm.RadioButtonDrawCombo.Checked Then
                If _MainForm.RadioButtonDrawGGA.Checked Or _MainForm.RadioButtonDrawCombo.Checked Or _MainForm.RadioButtonDrawVTG.Checked Then
                    ' The frame comes from GGA, the full scale from the GPS extent in metres, and
                    ' the visible distance from the canvas corners read just after.
                    getCoordinateFromGGA_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize) '新規追加(逆転処理)
                    Dim GPSDistW, GPSDistH As Double
                    getFullSizeFromGPS (lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                    Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                    GPSDistW = Pblc.FullScaleDistanceX
                    GPSDistH = Pblc.FullScaleDistanceY
                End If

                '縮尺を求める
                classDrawTrackVector.getCoordinateFromCanvas(real_X, real_Y, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852

                getXYfromCanvasLatLng(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, lat_SW, lng_SW, lat_NE, lng_NE)
                WriteBT_XYCoordinatetoCanvas(lat_SW, lng_SW, lat_NE, lng_NE)

                If _MainForm.RadioButtonDrawBT.Checked Then
                    GetCoordinateFromBT_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize)

                    '縮尺を求める
                    GetFullsizeFromBT(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT)
                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_SW_BT, lng_NE_BT)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_SW_BT)
                End If
            End If

            ' VTG with GPS takes VTG corners and GPS full scale. VTG without GPS takes BT-style
            ' initial corners and the VTG extent through GetBTDistance, and leaves
            ' nowCanvasDistance untouched.
            If _MainForm.RadioButtonDrawVTG.Checked Then
                If Pblc.HasGGAsomething Then
                    If _MainForm.RadioButtonDrawGGA.Checked Or _MainForm.RadioButtonDrawCombo.Checked Or _MainForm.RadioButtonDrawVTG.Checked Then
                        getCoordinateFromVTG_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize)
                        'GPSの縮尺を求める
                        Dim GPSDistW, GPSDistH As Double
                        getFullSizeFromGPS (lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                        Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                        Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                        GPSDistW = Pblc.FullScaleDistanceX
                        GPSDistH = Pblc.FullScaleDistanceY
                    End If

                    '縮尺を求める
                    classDrawTrackVector.getCoordinateFromCanvas(real_X, real_Y, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                    Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                    Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                    getXYfromCanvasLatLng(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, lat_SW, lng_SW, lat_NE, lng_NE)
                    WriteBT_XYCoordinatetoCanvas(lat_SW, lng_SW, lat_NE, lng_NE)
                Else
                    GetCoordinateFromBT_initial(w_NaviLen, h_NaviLen, lat_SW, lng_SW, lat_NE, lng_NE, boo_Resize)

                    '縮尺を求める
                    GetFullsizeFromVTG(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_NE_BT)
                    '縮尺を求める
                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_SW_BT, lng_NE_BT)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(lat_SW_BT, lng_SW_BT, lat_NE_BT, lng_SW_BT)
                End If
            End If
        End If

        '２．縮尺をセットする
        WriteZoomParatoCanvas_first(w_NaviLen, h_NaviLen, Pblc.nowCanvasDistanceX, Pblc.nowCanvasDistanceY)
        Dim w As Single
        w = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim h As Single
        h = _MainForm.PictureBox_TrackVector.ClientSize.Height

        ' The numbers are converted to text implicitly, so the format follows the current culture.
        _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
        _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY

        Return True
    End Function

    ''' <summary>
    ''' Recomputes the frame on redraw or resize. Under On Error Resume Next, a statement that
    ''' throws is skipped. Its outputs then keep their earlier values, which are zero for the locals
    ''' here, and the function still returns True.
    ''' </summary>
    Public Function update_Canvas(boo_Resize As Boolean) As Boolean
        On Error Resume Next
        Dim lat_SW_bef, lng_SW_bef As Double
        Dim lat_NE_bef, lng_NE_bef As Double

        lat_SW_bef = 0 : lng_SW_bef = 0
        lat_NE_bef = 0 : lng_NE_bef = 0

        Dim boo_ZahyoRock As Boolean = _MainForm.CheckBox_ZahyoRock.Checked

        Dim boo_Zoom As Boolean
        boo_Zoom = (nrLng_NE = 0 And nrLng_SW = 0 And nrLat_NE = 0 And nrLat_SW = 0)

        '距離を求める
        Dim w_NaviLen As Single
        Dim h_NaviLen As Single

        Dim real_X, real_Y, Real_W, real_H As Single 'BTの座標
        ' These corners are only used as scratch output slots for helper calls whose first two
        ' results are not needed.
        Dim lat_SW_PRE, lng_SW_PRE, lat_NE_PRE, lng_NE_PRE As Single 'BTの前データの座標
        Dim lat_SW_GPS, lng_SW_GPS, lat_NE_GPS, lng_NE_GPS As Double
        Dim y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT As Double

        Dim mayRock As Boolean = False 'カーソルの座標指定であったら追加20101018

        '追加20110729
        'GPSのフルスケールをBTに合わせる
        ''GPSの縮尺を求める

        If (Not Pblc.TrackVectorBackImage Is Nothing) And _MainForm.CheckBox_TrackVectorMap.Checked Then
            If _MainForm.RadioButtonDrawGGA.Checked Or _MainForm.RadioButtonDrawCombo.Checked Then
                Dim lat_SW_P, lng_SW_P, lat_NE_P, lng_NE_P As Double
                getFullSizeFromGPS (lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                lat_SW_P = Pblc.FullScaleDistanceX
                lng_SW_P = Pblc.FullScaleDistanceY

                w_NaviLen = lat_SW_P
                h_NaviLen = lng_SW_P
            End If

            ' The map's visible lat/lng corners are written to the coordinate boxes before the
            ' visible distance in metres is derived from the same corners.
            classDrawTrackVector.getCoordinateFromMap(lat_SW_PRE, lng_SW_PRE, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            WriteGGA_LatLngCoordinatetoCanvas(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
            '追加20160122
            '縮尺を求める
            Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
            Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852

            ' The X/Y corners computed here are what end up in nrX/nrY at the end of the method.
            getXYfromCanvasLatLng(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT)

            WriteBT_XYCoordinatetoCanvas(y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT)

            If _MainForm.RadioButtonDrawBT.Checked Then
                ' GetFullsizeFromBT fills the SW corner as (real_Y, real_X) and the NE corner as
                ' (real_H, Real_W). Width is therefore measured along the SW row, from real_X to
                ' Real_W, and height along the SW column, from real_Y to real_H.
                GetFullsizeFromBT(real_Y, real_X, real_H, Real_W)
                '縮尺を求める
                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(real_Y, real_X, real_Y, Real_W)
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(real_Y, real_X, real_H, real_X)
                w_NaviLen = Pblc.FullScaleDistanceX
                h_NaviLen = Pblc.FullScaleDistanceY
            End If
        Else '旧通り
            ' Combo without a GPS position takes the BT frame, as in Initialize_Canvas.
            If _MainForm.RadioButtonDrawBT.Checked Or
                (_MainForm.RadioButtonDrawCombo.Checked And Pblc.HasGGAsomething = False) Then '追加20170103
                ' The BT frame needs bottom-track data. Without it, only placeholder values are
                ' written to the lat/lng boxes.
                If Pblc.HasBottomTrackData Then
                    GetFullsizeFromBT(real_Y, real_X, real_H, Real_W)

                    '縮尺を求める
                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(real_Y, real_X, real_Y, Real_W)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(real_Y, real_X, real_H, real_X)

                    ' Full scale is taken from the BT extent before the visible BT corners are
                    ' fetched and shown.
                    GetCoordinateFromBT(w_NaviLen, h_NaviLen, y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT)

                    ' lat_NE_PRE and lng_NE_PRE absorb the first two outputs, so the navigation
                    ' lengths set by GetCoordinateFromBT are not overwritten.
                    getCoordinateFromGPS(lat_NE_PRE, lng_NE_PRE, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, boo_Resize)

                    ' When checkFragZahyoRock returns True, the visible distance and lat/lng boxes
                    ' are left unchanged. Only the kousoukyori boxes receive the navigation
                    ' lengths, rounded to 3 decimals and printed with "R". For example, 123.45678
                    ' becomes "123.457".
                    mayRock = myFnc.checkFragZahyoRock(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                    If Not mayRock Then
                        '縮尺を求める
                        Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                        Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                        WriteGGA_LatLngCoordinatetoCanvas(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
                    Else
                        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", System.Math.Round(w_NaviLen, 3))
                        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", System.Math.Round(h_NaviLen, 3))
                    End If
                    ' Without a GPS position the visible distances come from the BT X/Y corners
                    ' through GetBTDistance, as in reSize_Canvas.
                    If Pblc.HasGGAsomething = False Then
                        Pblc.nowCanvasDistanceX = myFnc.GetBTDistance(y_SW_BT, x_SW_BT, y_SW_BT, x_NE_BT)
                        Pblc.nowCanvasDistanceY = myFnc.GetBTDistance(y_SW_BT, x_SW_BT, y_NE_BT, x_SW_BT)
                    End If
                Else '追加20200415 BT有なしの両方で座標表示したい
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
                End If
            End If

            ' The GPS frame applies to GGA on its own, or to Combo or VTG when a GPS position is
            ' present.
            If _MainForm.RadioButtonDrawGGA.Checked Or
                ((_MainForm.RadioButtonDrawCombo.Checked Or _MainForm.RadioButtonDrawVTG.Checked) And Pblc.HasGGAsomething) Then
                ' Full scale is first set from the GPS extent. In VTG mode it is overwritten just
                ' below with the distances between the VTG corners.
                getFullSizeFromGPS(lat_SW_GPS, lng_SW_GPS, lat_NE_GPS, lng_NE_GPS)

                '縮尺を求める
                Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_GPS, lng_SW_GPS, lat_SW_GPS, lng_NE_GPS, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_GPS, lng_SW_GPS, lat_NE_GPS, lng_SW_GPS, True) * 1852

                ' The VTG view takes its corners and its full scale from the VTG track, as in
                ' reSize_Canvas.
                If _MainForm.RadioButtonDrawVTG.Checked Then
                    getCoordinateFromVTG_initial(w_NaviLen, h_NaviLen, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, boo_Resize)
                    Pblc.FullScaleDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                Else
                    ' GGA and Combo take their visible corners from the GPS track, and the
                    ' navigation lengths are filled in the same call.
                    getCoordinateFromGPS(w_NaviLen, h_NaviLen, lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef, boo_Resize)
                End If

                mayRock = myFnc.checkFragZahyoRock(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)

                If Not mayRock Then
                    '縮尺を求める
                    Pblc.nowCanvasDistanceX = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_SW_bef, lng_NE_bef, True) * 1852
                    Pblc.nowCanvasDistanceY = myFnc.GetDistance(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_SW_bef, True) * 1852
                    WriteGGA_LatLngCoordinatetoCanvas(lat_SW_bef, lng_SW_bef, lat_NE_bef, lng_NE_bef)
                Else
                    _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", System.Math.Round(w_NaviLen, 3))
                    _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", System.Math.Round(h_NaviLen, 3))
                End If

                ' In the GPS modes the X/Y frame for the BT boxes comes from
                ' GetCoordinateXYFromΣGGAdis, not from bottom-track data.
                GetCoordinateXYFromΣGGAdis(w_NaviLen, h_NaviLen, y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT, boo_Resize)
                WriteBT_XYCoordinatetoCanvas(y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT)
            End If

            ' The VTG view without a GPS position takes the X/Y frame of the VTG track and its
            ' distances in metres, as in Initialize_Canvas.
            If _MainForm.RadioButtonDrawVTG.Checked And Pblc.HasGGAsomething = False Then
                WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
                ' False is passed as the resize flag whatever boo_Resize holds. Because visible
                ' distance is then set equal to full scale, this view always shows the whole
                ' track.
                GetCoordinateFromBT_initial(w_NaviLen, h_NaviLen, y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT, False)

                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(y_SW_BT, x_SW_BT, y_SW_BT, x_NE_BT)
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(y_SW_BT, x_SW_BT, y_NE_BT, x_SW_BT)
                Pblc.nowCanvasDistanceX = Pblc.FullScaleDistanceX
                Pblc.nowCanvasDistanceY = Pblc.FullScaleDistanceY
                WriteBT_XYCoordinatetoCanvas(y_SW_BT, x_SW_BT, y_NE_BT, x_NE_BT)
            End If
        End If

        '画面自体をリサイズしたら縮尺と縮尺を有するキャンバスの幅を再設定
        If boo_Resize Then
            If Pblc.TrackVectorBackImage Is Nothing Then
                _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
                _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY
            End If
        End If
        ' The navigation lengths are reloaded from the text boxes by implicit conversion. An empty
        ' or non-numeric box throws, and under On Error Resume Next the assignment is skipped, so
        ' the earlier value is kept.
        w_NaviLen = _MainForm.TextBox_kousoukyoriX.Text
        h_NaviLen = _MainForm.TextBox_kousoukyoriY.Text
        ' The zoom parameters are rewritten only on resize. A plain redraw keeps the current zoom.
        If boo_Resize Then WriteZoomParatoCanvas_first(w_NaviLen, h_NaviLen, Pblc.nowCanvasDistanceX, Pblc.nowCanvasDistanceY)

        ' The stored frame is whatever the branches above left in the _bef corners. In VTG mode
        ' without GPS they are never set, so all four stay 0. That makes boo_Zoom true on the next
        ' call and sets the frame DisplayLatLngFromGGA_BT compares against.
        nrLat_SW = lat_SW_bef
        nrLat_NE = lat_NE_bef
        nrLng_SW = lng_SW_bef
        nrLng_NE = lng_NE_bef

        ' The X/Y frame is stored in the same way, from whichever branch last filled the BT corner
        ' variables.
        nrY_SW = y_SW_BT : nrY_NE = y_NE_BT
        nrX_SW = x_SW_BT : nrX_NE = x_NE_BT

        Return True
    End Function
End Module
