' Computes the drawing frame of the track-vector canvas and writes it, with the derived distances
' and zoom levels, into the main form's text boxes. The frame is a south-west and north-east
' corner, kept both as latitude/longitude and as BT X/Y, and it comes from whichever source the
' form selects: background map, GGA, Combo, BT or VTG. Initialize_Canvas builds it from the loaded
' track, and Initialize_CanvasTextMulti folds every entry of Pblc.VectorTextDataList into one
' bounding box. Both then call WriteZoomParatoCanvas_first and copy the eight corner values into
' mdlData, unless myFnc.checkFragZahyoRock makes them exit first. Data passes between the routines
' through Pblc, mdlData and the form's controls, not through return values.
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports ZedGraph


Partial Public Module _mdlClicAction

    ''' <summary>
    ''' Fills the eight corner locals through ByRef helper calls, picks the branch from the map
    ''' checkbox and the radio buttons, and sets Pblc.FullScaleDistanceX/Y. The early Exit Sub paths
    ''' skip the zoom write and the mdlData copy at the end, so those keep their values from the
    ''' previous run.
    ''' </summary>
    Public Sub Initialize_Canvas()
        'トラック図のパラメタをテキストボックスに出力

        Dim KitenSW_lat As Double = 0
        Dim KitenSW_lng As Double = 0
        Dim KitenNE_lat As Double = 0
        Dim KitenNE_lng As Double = 0
        Dim bt_SW_y As Double = 0
        Dim bt_SW_x As Double = 0
        Dim bt_NE_y As Double = 0
        Dim bt_NE_x As Double = 0


        ' boo_pattrn starts False and is handed to the coordinate helpers.
        ' Pblc.nowCanvasDistanceX/Y are overwritten at the end only if it is still False
        ' afterwards.
        Dim boo_pattrn As Boolean = False
        Dim boo_pattin As Boolean

        ' The Kousoukyori pair holds the full-frame extent and the canvas pair holds the currently
        ' shown extent. Both pairs feed WriteZoomParatoCanvas_first, which turns them into the
        ' full-scale level and the current zoom level.
        Dim m_KousoukyoriX_singl As Single
        Dim m_kousoukyoriY_singl As Single
        Dim m_canvasX As Single
        Dim m_canvasY As Single


        ' VB's And does not short-circuit, so all three conditions are always evaluated. The map
        ' path needs a background image, the map checkbox and GPS data all at once; otherwise the
        ' radio buttons decide.
        If (Pblc.TrackVectorBackImage IsNot Nothing) And
            _MainForm.CheckBox_TrackVectorMap.Checked = True And Pblc.HasGGAsomething = True Then   '標準マップによる図の作成

            ' The corners come from the GPS extent here, and the canvas size is used to set how
            ' far the north-east corner reaches.
            getFullSizeFromGPS(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)   ' 最大・最小からキャンバスのサイズより、最大地点は決めている

            '現地調査の時の緯度経度（4点）
            boo_pattin = True
            ' X is the distance between the two longitudes along the south-west latitude, and Y is
            ' the distance between the two latitudes along the south-west longitude. Each
            ' GetDistance result is multiplied by 1852 before it is stored.
            Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852   '含書距離(南北方向)（‘ＣＧＧＡ）
            boo_pattin = True
            Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852   '含書距離(東西方向)

            ' On the map path only, the full extent is known before any helper runs, so it is
            ' copied into the Single locals that WriteZoomParatoCanvas_first receives.
            m_KousoukyoriX_singl = CSng(Pblc.FullScaleDistanceX)
            m_kousoukyoriY_singl = CSng(Pblc.FullScaleDistanceY)

            ' The visible canvas extent comes from the map image, not from the lat/lng span. This
            ' is why the canvas pair can differ from the full-scale pair on this path.
            classDrawTrackVector.getCoordinateFromMap(m_canvasX, m_canvasY, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
            WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)

            ' The BT X/Y corners are derived from the lat/lng corners, so the two coordinate
            ' systems describe the same frame.
            getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

            WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

        Else
            'BTであれば、キャンバスの画素数を外枠の距離に合わせる
            ' Combo without a GPS position takes the BT frame, as the VTG view does.
            If _MainForm.RadioButtonDrawBT.Checked = True Or
                (_MainForm.RadioButtonDrawCombo.Checked = True And Pblc.HasGGAsomething = False) Then
                ' This branch also covers Combo when HasGGAsomething is False, so the frame is
                ' always built from BT data here. GPS corners are only shown in the text boxes
                ' when a fix exists.
                If Pblc.HasGGAsomething = True Then
                    ' This call fills the lat/lng corners and the full-extent pair. The result
                    ' matters for the canvas distance and the lat/lng boxes, because the BT call
                    ' below recomputes the full-scale distances from BT X/Y.
                    getCoordinateFromGGA_initial(m_KousoukyoriX_singl, m_kousoukyoriY_singl, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, boo_pattrn)

                    ' When checkFragZahyoRock returns True, the routine exits before the BT
                    ' corners are computed or written, and before the zoom values and mdlData are
                    ' updated.
                    If myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng) Then
                        '座標表示ＯＦＦ
                        Exit Sub
                    Else
                        '座標表示ＯＮ
                        boo_pattin = True
                        m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)  '含書距離(南北方向)
                        boo_pattin = True
                        m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)  '含書距離(東西方向)
                    End If

                    WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
                Else
                    ' With no GPS data, all four lat/lng boxes receive the fixed value 9999 in
                    ' place of real corners.
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
                End If

                ' This sets the BT corners and the full-extent pair. It runs whether or not GPS
                ' data exists, so the BT frame always decides the scale on this path.
                GetCoordinateFromBT_initial(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)  'ｂｔの座標

                ' BT distances replace any GPS-based value. X runs from SW to SE along the bottom
                ' edge and Y from SW to NW along the left edge.
                Pblc.FullScaleDistanceX = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x) '左下から右下の横軸方向
                Pblc.FullScaleDistanceY = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x) ' 左下から左上の縦軸方向
                ' The current canvas distance is set equal to the full-scale distance, so right
                ' after initialisation the current zoom level matches the full-scale level.
                m_canvasX = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x))
                m_canvasY = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x))

                WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

            End If

            'GGAとComboは等しい
            If _MainForm.RadioButtonDrawGGA.Checked = True Or
                (_MainForm.RadioButtonDrawCombo.Checked = True And Pblc.HasGGAsomething = True) Then

                ' The GGA and Combo (with a GPS position) options share this path.
                getCoordinateFromGGA_initial(m_KousoukyoriX_singl, m_kousoukyoriY_singl, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, boo_pattrn)  '外枠の座標を求める

                ' The same GetDistance pattern as the map path gives the full-scale distances from
                ' the GGA-based corners.
                boo_pattin = True
                Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852  '含書距離(南北方向)
                boo_pattin = True
                Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852  '含書距離(東西方向)

                ' The BT X/Y corners are derived from the full-extent pair and the frame, so they
                ' line up with the GPS frame.
                GetCoordinateXYFromΣGGAdis(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)   '画素数と全長よりBTのX座標を求める。
                WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                ' In VB, a String compared with = to Nothing is also True for "". So an empty
                ' full-scale box forces the coordinates to be shown even when the lock check is
                ' True. This makes the first initialisation always complete.
                If Not CBool(myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)) Or
                     _MainForm.TextBox_FullScaleLavel.Text = Nothing Then
                    '座標表示ＯＮ
                    boo_pattin = True
                    m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)     '含書距離(南北方向)
                    boo_pattin = True
                    m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)     '含書距離(東西方向)
                Else
                    '座標表示ＯＦＦ
                    Exit Sub
                End If
                WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
            End If

            'VTGのみなのでBTと等しい
            If _MainForm.RadioButtonDrawVTG.Checked = True Then  ' vtgの場合

                ' With GPS data present, VTG takes a route like GGA's, except that the frame comes
                ' from getCoordinateFromVTG_initial.
                If Pblc.HasGGAsomething = True Then
                    ' The full-scale distances and BT corners are recomputed below only when the
                    ' lock check is False. Otherwise the values this call left in the locals are
                    ' used as they stand.
                    getCoordinateFromVTG_initial(m_KousoukyoriX_singl, m_kousoukyoriY_singl, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, boo_pattrn)
                    ' The same lock check is called again below, and on its True result the
                    ' routine exits before the lat/lng boxes and the zoom values are written.
                    If Not CBool(myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)) Then
                        boo_pattin = True
                        Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852  '含書距離(南北方向)
                        boo_pattin = True
                        Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852  '含書距離(東西方向)
                        GetCoordinateXYFromΣGGAdis(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)
                    End If
                    'VTGだけ場合は常にBTであるので外枠の座標は求まっていない。
                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                    ' As in the GGA branch, an empty full-scale box overrides a True lock result,
                    ' so the first run always reaches the lat/lng write.
                    If Not CBool(myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)) Or
                         _MainForm.TextBox_FullScaleLavel.Text = Nothing Then
                        '座標表示ＯＮ
                        boo_pattin = True
                        m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)     '含書距離(南北方向)
                        boo_pattin = True
                        m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)     '含書距離(東西方向)

                        WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
                    Else
                        '座標表示ＯＦＦ
                        Exit Sub
                    End If
                Else
                    'BTであれば、キャンバスの画素数を外枠の距離に合わせる
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)

                    ' With no GPS data, VTG uses the BT frame: full-scale and canvas distances
                    ' come from the BT corners, as in the BT branch above.
                    GetCoordinateFromBT_initial(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)  'ｂｔの座標

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x) '左下から右下の横軸方向
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x) ' 左下から左上の縦軸方向
                    m_canvasX = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x))
                    m_canvasY = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x))

                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                End If
            End If

        End If

        ' Both conditions must hold to overwrite the current canvas distance. With the map
        ' checkbox on, Pblc.nowCanvasDistanceX/Y keep whatever value they already held.
        If boo_pattrn = False Then
            If (_MainForm.CheckBox_TrackVectorMap.Checked <> True) Then

                Pblc.nowCanvasDistanceX = m_canvasX
                Pblc.nowCanvasDistanceY = m_canvasY

            End If
        End If

        ' The Single locals widen to the Double parameters. On the map path these are the values
        ' set above; on the other paths they are whatever the ByRef helpers wrote, or 0 if nothing
        ' wrote them.
        WriteZoomParatoCanvas_first(m_KousoukyoriX_singl, m_kousoukyoriY_singl, m_canvasX, m_canvasY) ' 各種ズーム値をテキストボックスに記録

        ' Keeps the final frame in mdlData, in both coordinate systems, for later use outside this
        ' routine. An early Exit Sub above skips this copy.
        mdlData.nrLat_SW = KitenSW_lat
        mdlData.nrLat_NE = KitenNE_lat
        mdlData.nrLng_SW = KitenSW_lng
        mdlData.nrLng_NE = KitenNE_lng
        mdlData.nrY_SW = bt_SW_y
        mdlData.nrY_NE = bt_NE_y
        mdlData.nrX_SW = bt_SW_x
        mdlData.nrX_NE = bt_NE_x

    End Sub

    ''' <summary>
    ''' Does the same job as Initialize_Canvas, but builds the frame from every entry of
    ''' Pblc.VectorTextDataList. Each entry is loaded with myFnc.SetTextToProcessingData, its
    ''' corners are computed, and the per-entry boxes are merged by keeping the smallest SW and
    ''' largest NE values. Unlike Initialize_Canvas, GGA and Combo share one branch here whatever
    ''' HasGGAsomething says, and BT is chosen only by its own radio button.
    ''' </summary>
    Public Sub Initialize_CanvasTextMulti()
        'トラック図のパラメタをテキストボックスに出力

        Dim KitenSW_lat As Double = 0
        Dim KitenSW_lng As Double = 0
        Dim KitenNE_lat As Double = 0
        Dim KitenNE_lng As Double = 0
        Dim bt_SW_y As Double = 0
        Dim bt_SW_x As Double = 0
        Dim bt_NE_y As Double = 0
        Dim bt_NE_x As Double = 0


        Dim boo_pattrn As Boolean = False
        Dim boo_pattin As Boolean

        Dim m_KousoukyoriX_singl As Single
        Dim m_kousoukyoriY_singl As Single
        Dim m_canvasX As Single
        Dim m_canvasY As Single
        Dim myLat_BT As Double
        Dim myLng_BT As Double
        Dim myLat_VTG As Double
        Dim myLng_VTG As Double


        ' The map branch matches Initialize_Canvas, except that the corners come from
        ' CalcLatLngGPSfromTEXT.
        If (Pblc.TrackVectorBackImage IsNot Nothing) And
            _MainForm.CheckBox_TrackVectorMap.Checked = True And Pblc.HasGGAsomething = True Then

            ' The corners are computed from the text data and fill the four Kiten locals ByRef.
            CalcLatLngGPSfromTEXT(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)   ' 最大・最小からキャンバスのサイズより、最大地点は決めている

            '現地調査の時の緯度経度（4点）
            boo_pattin = True
            Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852      '含書距離(南北方向)（‘ＣＧＧＡ）
            boo_pattin = True
            Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852      '含書距離(東西方向)

            m_KousoukyoriX_singl = CSng(Pblc.FullScaleDistanceX)
            m_kousoukyoriY_singl = CSng(Pblc.FullScaleDistanceY)

            classDrawTrackVector.getCoordinateFromMap(m_canvasX, m_canvasY, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
            WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)

            getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

            WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

        Else
            'BTであれば、キャンバスの画素数を外枠の距離に合わせる
            If _MainForm.RadioButtonDrawBT.Checked = True Then
                ' With GPS data, the BT radio path still builds a lat/lng frame from the text
                ' entries and derives the BT corners from it. Without GPS data, it folds the BT
                ' extents instead.
                If Pblc.HasGGAsomething = True Then

                    ' The txt_* locals receive one entry's box per pass, and the min/max locals
                    ' hold the running union of all boxes.
                    Dim txt_SW_lat As Double = 0
                    Dim txt_SW_lng As Double = 0
                    Dim txt_NE_lat As Double = 0
                    Dim txt_NE_lng As Double = 0
                    Dim min_SW_lat As Double = 0
                    Dim min_SW_lng As Double = 0
                    Dim max_NE_lat As Double = 0
                    Dim max_NE_lng As Double = 0

                    '文字情報より緯度経度を求める MULTI LINEの外枠
                    For i As Integer = 0 To Pblc.VectorTextDataList.Count - 1
                        ' Loads entry i as the current processing data, so the following Calc call
                        ' reads that entry. Entries are handled one at a time, in order.
                        myFnc.SetTextToProcessingData(i)
                        CalcLatLngGpsText(txt_SW_lat, txt_SW_lng, txt_NE_lat, txt_NE_lng)
                        ' The first entry seeds the union so the starting zeros never take part.
                        ' For example, SW latitudes 35.1 then 35.0 and NE latitudes 35.3 then 35.4
                        ' give min 35.0 and max 35.4. An empty list leaves all four at 0.
                        If i = 0 Then
                            min_SW_lat = txt_SW_lat
                            min_SW_lng = txt_SW_lng
                            max_NE_lat = txt_NE_lat
                            max_NE_lng = txt_NE_lng
                        Else
                            ' Each of the four bounds is tested on its own, so the union can take
                            ' its SW latitude from one entry and its SW longitude from another.
                            If txt_SW_lat < min_SW_lat Then
                                min_SW_lat = txt_SW_lat
                            End If
                            If txt_SW_lng < min_SW_lng Then
                                min_SW_lng = txt_SW_lng
                            End If
                            If max_NE_lat < txt_NE_lat Then
                                max_NE_lat = txt_NE_lat
                            End If
                            If max_NE_lng < txt_NE_lng Then
                                max_NE_lng = txt_NE_lng
                            End If
                        End If
                    Next

                    ' Turns the union box and the full-extent pair into the final Kiten corners.
                    ' It also fills m_KousoukyoriX/Y, which the zoom write at the end reads.
                    CalcLatLngGpsMulti(m_KousoukyoriX_singl, m_kousoukyoriY_singl, min_SW_lat, min_SW_lng, max_NE_lat, max_NE_lng, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)

                    boo_pattin = True
                    Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852  '含書距離(南北方向)
                    boo_pattin = True
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852  '含書距離(東西方向)

                    ' The BT corners are derived from the final lat/lng frame, so both systems
                    ' describe the same box.
                    getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                    ' Here a True lock result exits at once, with no override for an empty
                    ' full-scale box. The BT boxes have already been written by then, but the
                    ' lat/lng boxes and the zoom values have not.
                    If myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng) Then
                        '座標表示ＯＦＦ
                        Exit Sub
                    Else
                        '座標表示ＯＮ
                        boo_pattin = True
                        m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)  '含書距離(南北方向)
                        boo_pattin = True
                        m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)  '含書距離(東西方向)
                    End If
                    WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
                Else
                    ' With no GPS data, the lat/lng boxes get 9999 in each field and the frame is
                    ' built from BT X/Y alone.
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)

                    Dim line_SW_y As Double = 0
                    Dim line_SW_x As Double = 0
                    Dim line_NE_y As Double = 0
                    Dim line_NE_x As Double = 0

                    ' The same first-seeds, then min/max fold as above, applied to each entry's BT
                    ' extent from CalcXYBT. The union is built directly in the bt_* corners.
                    For i As Integer = 0 To Pblc.VectorTextDataList.Count - 1
                        myFnc.SetTextToProcessingData(i)
                        CalcXYBT(line_SW_y, line_SW_x, line_NE_y, line_NE_x)
                        If i = 0 Then
                            bt_SW_y = line_SW_y
                            bt_SW_x = line_SW_x
                            bt_NE_y = line_NE_y
                            bt_NE_x = line_NE_x
                        Else
                            If line_SW_y < bt_SW_y Then
                                bt_SW_y = line_SW_y
                            End If
                            If line_SW_x < bt_SW_x Then
                                bt_SW_x = line_SW_x
                            End If
                            If bt_NE_y < line_NE_y Then
                                bt_NE_y = line_NE_y
                            End If
                            If bt_NE_x < line_NE_x Then
                                bt_NE_x = line_NE_x
                            End If
                        End If
                    Next

                    ' Sets the full-extent pair from the merged BT box.
                    CalcLatLngBTMulti(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x) '左下から右下の横軸方向
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x) ' 左下から左上の縦軸方向
                    m_canvasX = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x))
                    m_canvasY = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x))

                    ' The BT corners are passed once more before they are written to the boxes,
                    ' and boo_pattrn goes in here, which can affect the nowCanvasDistance update
                    ' at the end.
                    GetCoordinateFromBT_TextMulti(myLat_BT, myLng_BT, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)

                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
                End If

            End If

            'GGAとComboは等しい
            If _MainForm.RadioButtonDrawGGA.Checked = True Or
                _MainForm.RadioButtonDrawCombo.Checked = True Then

                ' GGA and Combo share this branch here, so Combo is handled through the GPS text
                ' fold even when HasGGAsomething is False.
                Dim txt_SW_lat As Double = 0
                Dim txt_SW_lng As Double = 0
                Dim txt_NE_lat As Double = 0
                Dim txt_NE_lng As Double = 0
                Dim min_SW_lat As Double = 0
                Dim min_SW_lng As Double = 0
                Dim max_NE_lat As Double = 0
                Dim max_NE_lng As Double = 0

                '文字情報より緯度経度を求める
                For i As Integer = 0 To Pblc.VectorTextDataList.Count - 1
                    ' The per-entry fold is the same as in the BT branch. An empty list leaves the
                    ' union at 0 in every bound before CalcLatLngGpsMulti runs.
                    myFnc.SetTextToProcessingData(i)
                    CalcLatLngGpsText(txt_SW_lat, txt_SW_lng, txt_NE_lat, txt_NE_lng)
                    If i = 0 Then
                        min_SW_lat = txt_SW_lat
                        min_SW_lng = txt_SW_lng
                        max_NE_lat = txt_NE_lat
                        max_NE_lng = txt_NE_lng
                    Else
                        If txt_SW_lat < min_SW_lat Then
                            min_SW_lat = txt_SW_lat
                        End If
                        If txt_SW_lng < min_SW_lng Then
                            min_SW_lng = txt_SW_lng
                        End If
                        If max_NE_lat < txt_NE_lat Then
                            max_NE_lat = txt_NE_lat
                        End If
                        If max_NE_lng < txt_NE_lng Then
                            max_NE_lng = txt_NE_lng
                        End If
                    End If
                Next

                CalcLatLngGpsMulti(m_KousoukyoriX_singl, m_kousoukyoriY_singl, min_SW_lat, min_SW_lng, max_NE_lat, max_NE_lng, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)

                boo_pattin = True
                Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852  '含書距離(南北方向)
                boo_pattin = True
                Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852  '含書距離(東西方向)

                getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
                WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                ' An empty full-scale box overrides a True lock result. This keeps the first run
                ' from stopping before the zoom values are set.
                If Not CBool(myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)) Or
                        _MainForm.TextBox_FullScaleLavel.Text = Nothing Then
                    '座標表示ＯＮ
                    boo_pattin = True
                    m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)     '含書距離(南北方向)
                    boo_pattin = True
                    m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)     '含書距離(東西方向)
                Else
                    '座標表示ＯＦＦ
                    Exit Sub
                End If
                WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
                ' The BT corners are recomputed from the same Kiten corners and rewritten after
                ' the lat/lng boxes are filled.
                getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
                WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
            End If

            'VTGのみなのでBTと等しい
            If _MainForm.RadioButtonDrawVTG.Checked = True Then  ' vtgの場合

                ' VTG with GPS data follows the same text fold and lat/lng frame as the GGA
                ' branch. Without it, VTG uses the BT-style fold over CalcXYVTG results.
                If Pblc.HasGGAsomething = True Then

                    Dim txt_SW_lat As Double = 0
                    Dim txt_SW_lng As Double = 0
                    Dim txt_NE_lat As Double = 0
                    Dim txt_NE_lng As Double = 0
                    Dim min_SW_lat As Double = 0
                    Dim min_SW_lng As Double = 0
                    Dim max_NE_lat As Double = 0
                    Dim max_NE_lng As Double = 0

                    ' This is the same fold as above, seeding from entry 0 and widening with each
                    ' later entry.
                    For i As Integer = 0 To Pblc.VectorTextDataList.Count - 1
                        myFnc.SetTextToProcessingData(i)
                        CalcLatLngGpsText(txt_SW_lat, txt_SW_lng, txt_NE_lat, txt_NE_lng)
                        If i = 0 Then
                            min_SW_lat = txt_SW_lat
                            min_SW_lng = txt_SW_lng
                            max_NE_lat = txt_NE_lat
                            max_NE_lng = txt_NE_lng
                        Else
                            If txt_SW_lat < min_SW_lat Then
                                min_SW_lat = txt_SW_lat
                            End If
                            If txt_SW_lng < min_SW_lng Then
                                min_SW_lng = txt_SW_lng
                            End If
                            If max_NE_lat < txt_NE_lat Then
                                max_NE_lat = txt_NE_lat
                            End If
                            If max_NE_lng < txt_NE_lng Then
                                max_NE_lng = txt_NE_lng
                            End If
                        End If
                    Next

                    CalcLatLngGpsMulti(m_KousoukyoriX_singl, m_kousoukyoriY_singl, min_SW_lat, min_SW_lng, max_NE_lat, max_NE_lng, KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)

                    boo_pattin = True
                    Pblc.FullScaleDistanceX = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852  '含書距離(南北方向)
                    boo_pattin = True
                    Pblc.FullScaleDistanceY = myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852  '含書距離(東西方向)

                    getXYfromCanvasLatLng(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)
                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                    If myFnc.checkFragZahyoRock(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng) Then
                        '座標表示ＯＦＦ
                        Exit Sub
                    Else
                        '座標表示ＯＮ
                        boo_pattin = True
                        m_canvasX = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng, boo_pattin) * 1852)     '含書距離(南北方向)
                        boo_pattin = True
                        m_canvasY = CSng(myFnc.GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng, boo_pattin) * 1852)     '含書距離(東西方向)
                    End If
                    WriteGGA_LatLngCoordinatetoCanvas(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenNE_lng)
                Else
                    'BTであれば、キャンバスの画素数を外枠の距離に合わせる
                    WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)

                    ' Despite the min_ prefix, these hold one entry's full SW and NE extent from
                    ' CalcXYVTG on each pass, and the fold below merges them into the bt_*
                    ' corners.
                    Dim min_bt_sw_y As Double = 0
                    Dim min_bt_sw_x As Double = 0
                    Dim min_bt_ne_y As Double = 0
                    Dim min_bt_ne_x As Double = 0

                    ' An empty list skips the loop, so the bt_* corners stay at 0 and every
                    ' distance computed from them is based on a zero-size box.
                    For i As Integer = 0 To Pblc.VectorTextDataList.Count - 1
                        myFnc.SetTextToProcessingData(i)
                        CalcXYVTG(min_bt_sw_y, min_bt_sw_x, min_bt_ne_y, min_bt_ne_x)
                        If i = 0 Then
                            bt_SW_y = min_bt_sw_y
                            bt_SW_x = min_bt_sw_x
                            bt_NE_y = min_bt_ne_y
                            bt_NE_x = min_bt_ne_x
                        Else
                            If min_bt_sw_y < bt_SW_y Then
                                bt_SW_y = min_bt_sw_y
                            End If
                            If min_bt_sw_x < bt_SW_x Then
                                bt_SW_x = min_bt_sw_x
                            End If
                            If bt_NE_y < min_bt_ne_y Then
                                bt_NE_y = min_bt_ne_y
                            End If
                            If bt_NE_x < min_bt_ne_x Then
                                bt_NE_x = min_bt_ne_x
                            End If
                        End If
                    Next

                    ' The full-extent pair comes from the merged VTG box, treated the same way as
                    ' BT data.
                    CalcLatLngBTMulti(m_KousoukyoriX_singl, m_kousoukyoriY_singl, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                    Pblc.FullScaleDistanceX = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x) '左下から右下の横軸方向
                    Pblc.FullScaleDistanceY = myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x) ' 左下から左上の縦軸方向

                    m_canvasX = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_SW_y, bt_NE_x))
                    m_canvasY = CSng(myFnc.GetBTDistance(bt_SW_y, bt_SW_x, bt_NE_y, bt_SW_x))

                    ' Same role as in the BT branch, applied to the merged VTG box.
                    GetCoordinateFromBT_TextMulti(myLat_VTG, myLng_VTG, bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x, boo_pattrn)

                    WriteBT_XYCoordinatetoCanvas(bt_SW_y, bt_SW_x, bt_NE_y, bt_NE_x)

                End If
            End If

        End If

        ' Shares the rule with Initialize_Canvas: the current canvas distance changes only when
        ' boo_pattrn stayed False and the map checkbox is off.
        If boo_pattrn = False Then
            If (_MainForm.CheckBox_TrackVectorMap.Checked <> True) Then

                Pblc.nowCanvasDistanceX = m_canvasX
                Pblc.nowCanvasDistanceY = m_canvasY

            End If
        End If

        ' The Single locals widen to Double when passed. Whatever the chosen branch put in them
        ' sets the full-scale and current zoom levels.
        WriteZoomParatoCanvas_first(m_KousoukyoriX_singl, m_kousoukyoriY_singl, m_canvasX, m_canvasY) ' 各種ズーム値をテキストボックスに記録

        mdlData.nrLat_SW = KitenSW_lat
        mdlData.nrLat_NE = KitenNE_lat
        mdlData.nrLng_SW = KitenSW_lng
        mdlData.nrLng_NE = KitenNE_lng
        mdlData.nrY_SW = bt_SW_y
        mdlData.nrY_NE = bt_NE_y
        mdlData.nrX_SW = bt_SW_x
        mdlData.nrX_NE = bt_NE_x

    End Sub


    ''' <summary>
    ''' Converts the full and current extents into the draw scale, the full-scale zoom level and the
    ''' current zoom level, stores them in mdlData, and mirrors them in the form's text boxes. The
    ''' canvas pixel size comes from the picture box's ClientSize, so it must be called after the
    ''' control has its final size.
    ''' </summary>
    Public Sub WriteZoomParatoCanvas_first(ByVal mykousoukyoriX As Double,
                                     ByVal mykousoukyoriY As Double,
                                     ByVal canvasXkyori As Double,
                                     ByVal canvasYkyori As Double)

        '描画のための伸縮度合いを求める
        Dim canvasXsize, canvasYsize As Single

        'キャンバスのX軸の長さ
        canvasXsize = CSng(_MainForm.PictureBox_TrackVector.ClientSize.Width)
        'キャンバスのY軸の長さ
        canvasYsize = CSng(_MainForm.PictureBox_TrackVector.ClientSize.Height)

        ' The extent is rounded to 3 decimals and then formatted with "R", so 123.45678 is shown
        ' as 123.457.
        _MainForm.TextBox_kousoukyoriX.Text = String.Format("{0:R}", Math.Round(mykousoukyoriX, 3))
        _MainForm.TextBox_kousoukyoriY.Text = String.Format("{0:R}", Math.Round(mykousoukyoriY, 3))

        ' The draw scale depends only on the current canvas extent, not on the full extent.
        mdlData.CanvasDrawScale = CalculateDrawScale_First(canvasXkyori, canvasYkyori)
        _MainForm.TextBox_canvasScale.Text = String.Format("{0:R}", mdlData.CanvasDrawScale)

        Dim canvasXZoomRate As Integer
        Dim canvasYZoomRate As Integer

        ' A zoom rate is found for each axis from that axis's distance and its pixel length.
        canvasXZoomRate = MainFormAction.GetBaseZoomRate2(CSng(mykousoukyoriX), canvasXsize)
        canvasYZoomRate = MainFormAction.GetBaseZoomRate2(CSng(mykousoukyoriY), canvasYsize)

        ' The smaller of the two axis rates is kept, so one level serves both axes; for example, X
        ' 15 and Y 14 give 14. Both initialisers read the full-scale text box this sets to decide
        ' whether the lock check may be overridden.
        mdlData.FullScaleLevel = Math.Min(canvasXZoomRate, canvasYZoomRate)

        _MainForm.TextBox_FullScaleLavel.Text = mdlData.FullScaleLevel

        ' The same per-axis rate and minimum are applied to the current canvas extent to give the
        ' current zoom level.
        canvasXZoomRate = MainFormAction.GetBaseZoomRate2(CSng(canvasXkyori), canvasXsize)
        canvasYZoomRate = MainFormAction.GetBaseZoomRate2(CSng(canvasYkyori), canvasYsize)


        mdlData.nowZoomLevel = Math.Min(canvasXZoomRate, canvasYZoomRate)

        _MainForm.TextBox_NowZoomlevel_now.Text = mdlData.nowZoomLevel

        ' These assignments rely on implicit conversion from the numeric Pblc fields to String.
        _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
        _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY

        _MainForm.TextBox_ZoomX.Text = Pblc.nowCanvasDistanceX
        _MainForm.TextBox_ZoomY.Text = Pblc.nowCanvasDistanceY


    End Sub

    ''' <summary>
    ''' Updates the scale and zoom levels after the view changes. When boo_Resize is True, it reuses
    ''' the scale already shown in the text box instead of recomputing it.
    ''' </summary>
    Public Sub WriteZoomParatoCanvas_update(ByVal mykousoukyoriX As Double,
                                     ByVal mykousoukyoriY As Double,
                                     ByVal canvasXkyori As Double,
                                     ByVal canvasYkyori As Double, boo_Resize As Boolean)


        ' Any exception is caught and ignored, so the fields assigned before the throw keep their
        ' new values and the rest keep their old ones.
        Try

            Dim canvasXsize, canvasYsize As Single
            Dim myscale As Single

            Dim canvasXZoomRate As Integer
            Dim canvasYZoomRate As Integer

            'キャンバスのX軸の長さ
            canvasXsize = CSng(_MainForm.PictureBox_TrackVector.ClientSize.Width)
            'キャンバスのY軸の長さ
            canvasYsize = CSng(_MainForm.PictureBox_TrackVector.ClientSize.Height)

            ' On resize the scale is parsed back from the text box with CSng. A blank or
            ' non-numeric box throws and ends up in the Catch block.
            If boo_Resize = True Then

                ' Reading the scale back from the box keeps it unchanged across a resize, because
                ' the canvas extent passed in does not decide it on this path.
                myscale = CSng(_MainForm.TextBox_canvasScale.Text)

            Else
                ' Without resize, the scale is recomputed from the current extent with
                ' CalculateDrawScale, not the _First variant, and shown again.
                myscale = CalculateDrawScale(canvasXkyori, canvasYkyori)  '今のスケール
                _MainForm.TextBox_canvasScale.Text = String.Format("{0:R}", myscale)

            End If

            ' Unlike WriteZoomParatoCanvas_first, the current zoom level here comes from the X
            ' axis alone, with no minimum over Y.
            canvasXZoomRate = MainFormAction.GetBaseZoomRate2(CSng(canvasXkyori), canvasXsize)
            mdlData.nowZoomLevel = canvasXZoomRate
            _MainForm.TextBox_NowZoomlevel_now.Text = mdlData.nowZoomLevel
            ' The canvasXZoomRate variable is reused for the full-extent X rate, so the
            ' current-level value computed just above survives only in mdlData and the text box.
            canvasXZoomRate = MainFormAction.GetBaseZoomRate2(CSng(mykousoukyoriX), canvasXsize)
            canvasYZoomRate = MainFormAction.GetBaseZoomRate2(CSng(mykousoukyoriY), canvasYsize)

            ' FullScaleLevel is refreshed in mdlData only. TextBox_FullScaleLavel keeps the value
            ' written by WriteZoomParatoCanvas_first.
            mdlData.FullScaleLevel = Math.Min(canvasXZoomRate, canvasYZoomRate)

            _MainForm.TextBox_ZoomX.Text = Pblc.nowCanvasDistanceX
            _MainForm.TextBox_ZoomY.Text = Pblc.nowCanvasDistanceY

            _MainForm.TextBox_BaseX.Text = Pblc.FullScaleDistanceX
            _MainForm.TextBox_baseY.Text = Pblc.FullScaleDistanceY
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Writes the four corner coordinates into the lat/lng text boxes. Callers pass 9999 in all
    ''' four when there is no GPS data.
    ''' </summary>
    Public Sub WriteGGA_LatLngCoordinatetoCanvas(ByVal KitenSW_lat As Double, ByVal KitenSW_lng As Double, ByVal KitenNE_lat As Double, ByVal KitenNE_lng As Double)

        ' The "R" round-trip format is used, so parsing the text back yields the same Double that
        ' was written.
        _MainForm.TextBoxLatSW.Text = String.Format("{0:R}", KitenSW_lat)
        _MainForm.TextBoxLngSW.Text = String.Format("{0:R}", KitenSW_lng)
        _MainForm.TextBoxLatNE.Text = String.Format("{0:R}", KitenNE_lat)
        _MainForm.TextBoxLngNE.Text = String.Format("{0:R}", KitenNE_lng)


    End Sub

End Module
