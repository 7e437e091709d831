Imports System.Drawing.Imaging

Imports VAt.myFnc
Imports VAt.Depth_kyoriFnc
Imports ZedGraph
Imports System.Drawing.Drawing2D

Partial Public Module _mdlClicAction

#Region "シリアル設定 入力欄Numericupdown"


    ''' <summary>
    ''' リサイズ範囲の更新 '2020 07 16
    ''' </summary>
    Public Function reSize_Canvas(ByVal boo_Resize As Boolean) As Boolean

        ' The dbl* variables hold the current-view corners (lat/lng and Y/X). They start at 0
        ' because Nothing for a Double is 0, and a corner that no branch assigns is saved to
        ' mdlData as 0 at the end.
        Dim dblSWlat As Double = Nothing 'fullsize_SWlat
        Dim dblSWlng As Double = Nothing 'fullsize_SWlng

        Dim dblNElat As Double = Nothing 'fullsize_NElat
        Dim dblNElng As Double = Nothing 'fullsize_NElng
        Dim dblSWY As Double = Nothing
        Dim dblSWX As Double = Nothing
        Dim dblNEY As Double = Nothing
        Dim dblNEX As Double = Nothing

        ' Whatever the name suggests, the code only uses these to receive the full-scale corners
        ' from getFullSizeFromGPS. This keeps the current-view lat/lng in dbl* from being
        ' overwritten.
        Dim nowCanvas_SWlat As Double = Nothing 'fullsize_SWlat
        Dim nowCanvas_SWlng As Double = Nothing 'fullsize_SWlng
        Dim nowCanvas_NElat As Double = Nothing 'fullsize_NElat
        Dim nowCanvas_NElng As Double = Nothing 'fullsize_NElng
        ' Full-scale Y/X corners from GetFullsizeFromBT or GetFullsizeFromVTG. They are always
        ' measured with GetBTDistance rather than GetDistance.
        Dim SWYfull As Single = Nothing
        Dim SWXfull As Single = Nothing
        Dim NEYfull As Single = Nothing
        Dim NEXfull As Single = Nothing

        Dim boo_ZahyoRock As Boolean = _MainForm.CheckBox_ZahyoRock.Checked

        ' Full-scale width and height. They are set from Pblc.FullScaleDistance or by the
        ' getCoordinate* helpers, and near the end any numeric value in TextBox_kousoukyoriX/Y
        ' replaces them.
        Dim fullsize_kousoukyoriX As Single = Nothing
        Dim fullsize_kousoukyoriY As Single = Nothing

        Dim canvasDistanceX As Single = Nothing
        Dim canvasDistanceY As Single = Nothing

        Dim SWlng As Double = mdlData.nrLng_SW
        Dim NElng As Double = mdlData.nrLng_NE
        Dim SWlat As Double = mdlData.nrLat_SW
        Dim NElat As Double = mdlData.nrLat_NE

        Dim bool_has_locked_position As Boolean = Not (NElng = Nothing And SWlng = Nothing And NElat = Nothing And SWlat = Nothing)

        ' Background-map path. The current view always comes from the map through
        ' classDrawTrackVector, and only the full-scale distances depend on the draw mode. Because
        ' And does not short-circuit, both operands are evaluated.
        If Pblc.TrackVectorBackImage IsNot Nothing And _MainForm.CheckBox_TrackVectorMap.Checked Then
            If _MainForm.RadioButtonDrawGGA.Checked = True Or _MainForm.RadioButtonDrawCombo.Checked = True Then
                ' The full-scale corners land in the same dbl* variables that getCoordinateFromMap
                ' later reuses for the current view. The distances must therefore be taken here,
                ' before that call.
                getFullSizeFromGPS(dblSWlat, dblSWlng, dblNElat, dblNElng)

                ' Width is measured along the SW latitude between the two longitudes, and height
                ' along the SW longitude between the two latitudes. Each GetDistance result is
                ' multiplied by 1852.
                Pblc.FullScaleDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852
                fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                fullsize_kousoukyoriY = Pblc.FullScaleDistanceY

                'フルスケール描画エリア GPS
            End If

            ' Current-view lat/lng corners from the background map. Every later step in this
            ' branch works on these corners.
            classDrawTrackVector.getCoordinateFromMap(canvasDistanceX, canvasDistanceY, dblSWlat, dblSWlng, dblNElat, dblNElng)

            WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
            Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
            Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852
            'ここまでが現在表示エリア GPS　緯度経度
            'ここから現在表示エリア 座標変換
            getXYfromCanvasLatLng(dblSWlat, dblSWlng, dblNElat, dblNElng, dblSWY, dblSWX, dblNEY, dblNEX)
            ' The Y/X corners derived from the lat/lng view just written are shown in the BT
            ' coordinate fields.
            WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

            ' In BT mode the full-scale distances are recomputed from the BT span, replacing any
            ' values assigned from GPS above.
            If _MainForm.RadioButtonDrawBT.Checked Then
                GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)
                fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                fullsize_kousoukyoriY = Pblc.FullScaleDistanceY

                'フルスケール描画エリア BT
            End If
        Else        '' Track Vector 背景マップがない場合
            ' No background map, BT mode. With GGA data both a Y/X and a lat/lng current view are
            ' produced; without it only the Y/X view is produced.
            If _MainForm.RadioButtonDrawBT.Checked = True Then
                If Pblc.HasGGAsomething = True Then

                    GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                    ' The full-scale span is measured in BT units here. fullsize_kousoukyoriX/Y
                    ' are not copied from it on this path; they are passed to GetCoordinateFromBT
                    ' below instead.
                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)

                    'フルスケール描画エリア BT
                    GetCoordinateFromBT(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)
                    'GGAがある場合は　現在表示エリア 座標変換 BT   -- gga
                    'GGAがある場合は　現在表示エリア GPS　緯度経度 BT   -- gga

                    Dim gpsDistanceX, gpsDistanceY As Single
                    ' Fills the current lat/lng corners alongside the BT Y/X view, so both
                    ' coordinate sets can be shown.
                    getCoordinateFromGPS(gpsDistanceX, gpsDistanceY, dblSWlat, dblSWlng, dblNElat, dblNElng, boo_Resize)

                    ' If checkFragZahyoRock's result converts to False, the view distances and
                    ' lat/lng fields are refreshed. Otherwise Pblc.nowCanvasDistanceX/Y keep their
                    ' earlier values and only the full-scale size is written to the text boxes.
                    If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Then

                        Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                        Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                        'Rangeに入れる　GGAがある場合は　現在表示エリア GPS　緯度経度 BT   -- gga
                        WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                    Else
                        ' Values are rounded to 3 decimals and written in round-trip format, e.g.
                        ' 123.4567 becomes "123.457". These text boxes are read back as the
                        ' full-scale size near the end.
                        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriX, 3))
                        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriY, 3))
                    End If

                Else

                    ' With no GGA data, all four lat/lng fields receive the fixed value 9999.
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
                    GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)

                    'フルスケール描画エリア BT
                    GetCoordinateFromBT(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                    ' With no GPS corners, the view size is measured in BT units from the current
                    ' Y/X corners.
                    Pblc.nowCanvasDistanceX = myFnc.GetBTDistance(dblSWY, dblSWX, dblSWY, dblNEX)
                    Pblc.nowCanvasDistanceY = myFnc.GetBTDistance(dblSWY, dblSWX, dblNEY, dblSWX)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                End If

            End If

            ' GGA/Combo mode, tested as a separate If after the BT block. With GGA data the full
            ' scale comes from GPS; without it, from VTG-based Y/X corners.
            If _MainForm.RadioButtonDrawGGA.Checked = True Or _MainForm.RadioButtonDrawCombo.Checked = True Then
                'GGAがある場合は　フルスケール描画エリア GPS

                If Pblc.HasGGAsomething = True Then
                    ' The full-scale corners go into nowCanvas_*, so the lat/lng corners in dbl*
                    ' remain free for the current view.
                    getFullSizeFromGPS(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_NElng)

                    Pblc.FullScaleDistanceX = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_SWlat, nowCanvas_NElng, True) * 1852
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_SWlng, True) * 1852
                    ' The current lat/lng corners read below come from this call, together with
                    ' the full-scale size it receives in fullsize_kousoukyoriX/Y.
                    getCoordinateFromGPS(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWlat, dblSWlng, dblNElat, dblNElng, boo_Resize)

                    ' Same lock test as in BT mode. When it is not in effect, the view distances
                    ' and lat/lng fields are refreshed; otherwise only the full-scale size goes to
                    ' the text boxes.
                    If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Then
                        Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                        Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                        WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                    Else
                        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriX, 3))
                        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriY, 3))
                    End If

                    ' The Y/X corners of the current view are filled after the lat/lng view and
                    ' shown in the BT fields.
                    GetCoordinateXYFromΣGGAdis(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                Else
                    ' No GGA data: only full-scale values are set on this path, measured in BT
                    ' units from VTG-based Y/X corners.
                    GetFullsizeFromVTG(SWYfull, SWXfull, NEYfull, NEXfull)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)
                    fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                    fullsize_kousoukyoriY = Pblc.FullScaleDistanceY

                End If

            ElseIf _MainForm.RadioButtonDrawVTG.Checked Then
                ' VTG mode follows the GGA/Combo flow, but the current lat/lng view comes from
                ' getCoordinateFromVTG_initial.
                If Pblc.HasGGAsomething = True Then
                    getFullSizeFromGPS(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_NElng)

                    Pblc.FullScaleDistanceX = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_SWlat, nowCanvas_NElng, True) * 1852
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_SWlng, True) * 1852
                    getCoordinateFromVTG_initial(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWlat, dblSWlng, dblNElat, dblNElng, boo_Resize)

                    If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Then

                        Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                        Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                        WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                    Else
                        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriX, 3))
                        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriY, 3))
                    End If

                    ''''追加 2020 09 09
                    Pblc.FullScaleDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                    ' This pair replaces the full-scale distances computed from nowCanvas_* above.
                    ' On this path FullScaleDistanceX/Y therefore end up equal to the current-view
                    ' lat/lng span.
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                    GetCoordinateXYFromΣGGAdis(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                    ' In VB, comparing a String with Nothing using = is True for an empty string.
                    ' An empty TextBox_FullScaleLavel therefore makes the lat/lng fields be
                    ' rewritten even while the lock is in effect.
                    If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Or _MainForm.TextBox_FullScaleLavel.Text = Nothing Then

                        canvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                        canvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                        WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                    End If

                Else
                    ' No GGA data in VTG mode: only the full-scale values are set, from VTG-based
                    ' Y/X corners.
                    GetFullsizeFromVTG(SWYfull, SWXfull, NEYfull, NEXfull)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)
                    fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                    fullsize_kousoukyoriY = Pblc.FullScaleDistanceY
                End If
            End If

        End If

        ' The base text boxes get the full-scale distances only on a resize with no background
        ' image. The Single values are converted to text implicitly.
        If boo_Resize = True And Pblc.TrackVectorBackImage Is Nothing Then
            _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
            _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY
        End If

        'フルスケールサイズを変更　→現在の表示サイズを変更（単純に倍数）
        If IsNumeric(_MainForm.TextBox_kousoukyoriX.Text) Then fullsize_kousoukyoriX = CType(_MainForm.TextBox_kousoukyoriX.Text, Single)
        ' Whatever the kousoukyori text boxes now hold, whether written above or typed by the
        ' user, becomes the full-scale size. IsNumeric guards the conversion, so non-numeric text
        ' keeps the computed value; "123.457" becomes 123.457.
        If IsNumeric(_MainForm.TextBox_kousoukyoriY.Text) Then fullsize_kousoukyoriY = CType(_MainForm.TextBox_kousoukyoriY.Text, Single)

        ' Zoom parameters pair the full-scale size with Pblc.nowCanvasDistanceX/Y. On paths that
        ' skipped updating the latter, they hold the values left by an earlier call.
        If boo_Resize = True Then WriteZoomParatoCanvas_first(fullsize_kousoukyoriX, fullsize_kousoukyoriY, Pblc.nowCanvasDistanceX, Pblc.nowCanvasDistanceY)

        ' Corners are saved for later calls. Each function reads these four nr* lat/lng values
        ' into locals at its start.
        mdlData.nrLat_SW = dblSWlat
        mdlData.nrLat_NE = dblNElat
        mdlData.nrLng_SW = dblSWlng
        mdlData.nrLng_NE = dblNElng

        ' The Y/X corners are saved the same way; any that no branch set are stored as 0.
        mdlData.nrY_SW = dblSWY
        mdlData.nrY_NE = dblNEY
        mdlData.nrX_SW = dblSWX
        mdlData.nrX_NE = dblNEX

        ' The result is True on every path.
        Return True
    End Function


    ''2020 05 11 範囲拡張バージョン
    Public Function reSize_Canvas_textMulti(ByVal boo_Resize As Boolean) As Boolean

        ' Same flow as reSize_Canvas with two differences. In the no-background GGA/Combo branch,
        ' GPS full scale is used whether or not Pblc.HasGGAsomething is set. There is also no VTG
        ' branch.
        Dim dblSWlat As Double = Nothing 'fullsize_SWlat
        Dim dblSWlng As Double = Nothing 'fullsize_SWlng

        Dim dblNElat As Double = Nothing 'fullsize_NElat
        Dim dblNElng As Double = Nothing 'fullsize_NElng
        Dim dblSWY As Double = Nothing
        Dim dblSWX As Double = Nothing
        Dim dblNEY As Double = Nothing
        Dim dblNEX As Double = Nothing

        Dim nowCanvas_SWlat As Double = Nothing 'fullsize_SWlat
        Dim nowCanvas_SWlng As Double = Nothing 'fullsize_SWlng
        Dim nowCanvas_NElat As Double = Nothing 'fullsize_NElat
        Dim nowCanvas_NElng As Double = Nothing 'fullsize_NElng
        Dim SWYfull As Single = Nothing
        Dim SWXfull As Single = Nothing
        Dim NEYfull As Single = Nothing
        Dim NEXfull As Single = Nothing

        Dim boo_ZahyoRock As Boolean = _MainForm.CheckBox_ZahyoRock.Checked

        Dim fullsize_kousoukyoriX As Single = Nothing
        Dim fullsize_kousoukyoriY As Single = Nothing

        Dim canvasDistanceX As Single = Nothing
        Dim canvasDistanceY As Single = Nothing

        Dim SWlng As Double = mdlData.nrLng_SW
        Dim NElng As Double = mdlData.nrLng_NE
        Dim SWlat As Double = mdlData.nrLat_SW
        Dim NElat As Double = mdlData.nrLat_NE

        Dim bool_has_locked_position As Boolean = Not (NElng = Nothing And SWlng = Nothing And NElat = Nothing And SWlat = Nothing)

        ' Background-map path, identical to reSize_Canvas: map-based current view, with
        ' mode-specific full-scale distances.
        If Pblc.TrackVectorBackImage IsNot Nothing And _MainForm.CheckBox_TrackVectorMap.Checked Then
            If _MainForm.RadioButtonDrawGGA.Checked = True Or _MainForm.RadioButtonDrawCombo.Checked = True Then
                ' Full-scale corners share the dbl* variables with the map view read next, so the
                ' distances are taken before getCoordinateFromMap overwrites them.
                getFullSizeFromGPS(dblSWlat, dblSWlng, dblNElat, dblNElng)

                Pblc.FullScaleDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852
                fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                fullsize_kousoukyoriY = Pblc.FullScaleDistanceY

                'フルスケール描画エリア GPS
            End If

            classDrawTrackVector.getCoordinateFromMap(canvasDistanceX, canvasDistanceY, dblSWlat, dblSWlng, dblNElat, dblNElng)

            WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
            Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
            Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852
            'ここまでが現在表示エリア GPS　緯度経度
            'ここから現在表示エリア 座標変換
            getXYfromCanvasLatLng(dblSWlat, dblSWlng, dblNElat, dblNElng, dblSWY, dblSWX, dblNEY, dblNEX)
            WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

            If _MainForm.RadioButtonDrawBT.Checked Then
                GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)
                fullsize_kousoukyoriX = Pblc.FullScaleDistanceX
                fullsize_kousoukyoriY = Pblc.FullScaleDistanceY

                'フルスケール描画エリア BT
            End If
        Else        '' Track Vector 背景マップがない場合
            ' BT mode without a background map follows the same rules as in reSize_Canvas.
            If _MainForm.RadioButtonDrawBT.Checked = True Then
                If Pblc.HasGGAsomething = True Then

                    GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)

                    'フルスケール描画エリア BT
                    GetCoordinateFromBT(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)
                    'GGAがある場合は　現在表示エリア 座標変換 BT   -- gga
                    'GGAがある場合は　現在表示エリア GPS　緯度経度 BT   -- gga

                    Dim gpsDistanceX, gpsDistanceY As Single
                    getCoordinateFromGPS(gpsDistanceX, gpsDistanceY, dblSWlat, dblSWlng, dblNElat, dblNElng, boo_Resize)

                    ' The lock test again decides between refreshing the view distances and
                    ' lat/lng fields, or writing only the full-scale size.
                    If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Then

                        Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                        Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                        'Rangeに入れる　GGAがある場合は　現在表示エリア GPS　緯度経度 BT   -- gga
                        WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                    Else
                        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriX, 3))
                        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriY, 3))
                    End If

                Else

                    ' Without GGA data, the lat/lng fields get 9999 and the view is measured in BT
                    ' units from the Y/X corners.
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
                    GetFullsizeFromBT(SWYfull, SWXfull, NEYfull, NEXfull)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(SWYfull, SWXfull, SWYfull, NEXfull)
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(SWYfull, SWXfull, NEYfull, SWXfull)

                    'フルスケール描画エリア BT
                    GetCoordinateFromBT(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                    Pblc.nowCanvasDistanceX = myFnc.GetBTDistance(dblSWY, dblSWX, dblSWY, dblNEX)
                    Pblc.nowCanvasDistanceY = myFnc.GetBTDistance(dblSWY, dblSWX, dblNEY, dblSWX)
                    WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

                End If

            End If

            ' There is no HasGGAsomething check here, so the GPS helpers run even without GGA
            ' data. In VTG mode nothing in this block runs, and Pblc.FullScaleDistanceX/Y keep the
            ' values set by the BT branch or by an earlier call.
            If _MainForm.RadioButtonDrawGGA.Checked = True Or _MainForm.RadioButtonDrawCombo.Checked = True Then
                'GGAがある場合は　フルスケール描画エリア GPS

                getFullSizeFromGPS(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_NElng)

                Pblc.FullScaleDistanceX = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_SWlat, nowCanvas_NElng, True) * 1852
                Pblc.FullScaleDistanceY = myFnc.GetDistance(nowCanvas_SWlat, nowCanvas_SWlng, nowCanvas_NElat, nowCanvas_SWlng, True) * 1852
                ' fullsize_kousoukyoriX/Y and the current lat/lng corners come from this call, not
                ' from the FullScaleDistance values just computed.
                getCoordinateFromGPS(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWlat, dblSWlng, dblNElat, dblNElng, boo_Resize)

                If CBool(myFnc.checkFragZahyoRock(dblSWlat, dblSWlng, dblNElat, dblNElng)) = False Then
                    Pblc.nowCanvasDistanceX = myFnc.GetDistance(dblSWlat, dblSWlng, dblSWlat, dblNElng, True) * 1852
                    Pblc.nowCanvasDistanceY = myFnc.GetDistance(dblSWlat, dblSWlng, dblNElat, dblSWlng, True) * 1852

                    WriteGGA_LatLngCoordinatetoCanvas(dblSWlat, dblSWlng, dblNElat, dblNElng)
                Else
                    ' While the lock is in effect, the full-scale size is written as rounded
                    ' round-trip text and read back below.
                    _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriX, 3))
                    _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(fullsize_kousoukyoriY, 3))
                End If

                ' The Y/X view is filled after the lat/lng view and shown in the BT fields.
                GetCoordinateXYFromΣGGAdis(fullsize_kousoukyoriX, fullsize_kousoukyoriY, dblSWY, dblSWX, dblNEY, dblNEX, boo_Resize)
                WriteBT_XYCoordinatetoCanvas(dblSWY, dblSWX, dblNEY, dblNEX)

            End If

        End If
        ' The base text boxes are updated only on a resize without a background image.
        If boo_Resize = True And Pblc.TrackVectorBackImage Is Nothing Then
            _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
            _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY
        End If

        'フルスケールサイズを変更　→現在の表示サイズを変更（単純に倍数）
        If IsNumeric(_MainForm.TextBox_kousoukyoriX.Text) Then fullsize_kousoukyoriX = CType(_MainForm.TextBox_kousoukyoriX.Text, Single)
        ' Numeric text in the kousoukyori boxes overrides the computed full-scale size;
        ' non-numeric text leaves it unchanged.
        If IsNumeric(_MainForm.TextBox_kousoukyoriY.Text) Then fullsize_kousoukyoriY = CType(_MainForm.TextBox_kousoukyoriY.Text, Single)

        ' Zoom parameters use Pblc.nowCanvasDistanceX/Y, which may still hold the values from an
        ' earlier call on locked paths.
        If boo_Resize = True Then WriteZoomParatoCanvas_first(fullsize_kousoukyoriX, fullsize_kousoukyoriY, Pblc.nowCanvasDistanceX, Pblc.nowCanvasDistanceY)

        ' The corners are saved to mdlData exactly as in reSize_Canvas.
        mdlData.nrLat_SW = dblSWlat
        mdlData.nrLat_NE = dblNElat
        mdlData.nrLng_SW = dblSWlng
        mdlData.nrLng_NE = dblNElng

        mdlData.nrY_SW = dblSWY
        mdlData.nrY_NE = dblNEY
        mdlData.nrX_SW = dblSWX
        mdlData.nrX_NE = dblNEX

        ' Returns True on every path.
        Return True
    End Function
#End Region

End Module
