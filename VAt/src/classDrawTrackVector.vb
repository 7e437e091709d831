''' <summary>
''' Builds the track-vector view as four shared layer bitmaps: grid with compass, track line, vector
''' arrows and point cloud. These are merged over an optionally rotated background map into the
''' image shown in the main form's picture box. Each redraw runs in a fixed order: fix the
''' geographic window (the shared lat1/lng1/lat2/lng2 and nr corners), turn the track start and
''' window centre into metres from the SW corner, derive pixels per metre from the canvas size, pick
''' the cell column bNo, and only then draw. When vector text entries are loaded, each file is
''' swapped into the processing data and drawn in turn, then the shared range, offsets and data are
''' restored.
''' </summary>
Public Class classDrawTrackVector
    ''' <summary>
    ''' Grid layer, which also receives the compass. It is merged first, so track, vector and
    ''' point-cloud strokes cover its lines and labels.
    ''' </summary>
    Public Shared _gridPicture As Image = Nothing
    ''' <summary>
    ''' Track-line layer. Its Width and Height act as the canvas size for every partial redraw and
    ''' for the Y flip in the track and point-cloud drawers, so it must exist before any of those
    ''' run.
    ''' </summary>
    Public Shared _trackLinePicture As Image = Nothing
    ''' <summary>
    ''' Vector-arrow layer, which also carries the vector legend. DrawVectorLegend takes its size
    ''' from this bitmap.
    ''' </summary>
    Public Shared _vectorLinePicture As Image = Nothing
    ''' <summary>
    ''' Point-cloud layer with the optional depth legend. It is merged only while the point-cloud
    ''' check box on the main form is ticked.
    ''' </summary>
    Public Shared _PointCloudPicture As Image = Nothing
    ''' <summary>
    ''' Regular font for the compass "N", the degree label and the width measurement of the
    ''' point-cloud legend maximum.
    ''' </summary>
    Private Shared _normalFont As New Drawing.Font("MS Gothic", 8, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Bold font for legend scale numbers and unit captions. It is also used to measure the widest
    ''' scale value, which decides how many tick labels fit.
    ''' </summary>
    Private Shared _FontBold As New Drawing.Font("MS Gothic", 8, FontStyle.Bold, GraphicsUnit.Point)
    ''' <summary>
    ''' Canvas width in metres, copied from nowCanvasDistanceX by CalcDistanceAndPitch. The grid
    ''' divides it by the split count to label its vertical lines.
    ''' </summary>
    Private Shared _kyoriX As Double = 0
    ''' <summary>
    ''' Canvas height in metres, copied from nowCanvasDistanceY. The grid labels its horizontal
    ''' lines from it.
    ''' </summary>
    Private Shared _kyoriY As Double = 0
    ''' <summary>
    ''' Pixels per metre across the canvas. Every drawer multiplies metre positions by it, and a
    ''' zero canvas distance makes it infinite, which the builders test before drawing.
    ''' </summary>
    Public Shared _drawPitchX As Double = 0
    ''' <summary>
    ''' Pixels per metre down the canvas. Like the X pitch, it becomes infinite when the canvas
    ''' height in metres is zero.
    ''' </summary>
    Public Shared _drawPitchY As Double = 0
    ''' <summary>
    ''' First latitude of the chosen GGA or VTG track. In the per-file bottom-track case it holds
    ''' the first BT north distance instead.
    ''' </summary>
    Private Shared _startLat As Double = 0
    ''' <summary>
    ''' First longitude of the chosen track, or the first BT east distance in the per-file
    ''' bottom-track case.
    ''' </summary>
    Private Shared _startLng As Double = 0
    ''' <summary>
    ''' Metres from the SW corner to the track start along the east axis. It is negative when the
    ''' start lies west of the corner, and is added to every cumulative east distance before
    ''' rotation and scaling.
    ''' </summary>
    Public Shared _startX As Double = 0
    ''' <summary>
    ''' Metres from the SW corner to the track start along the north axis. It is negative when the
    ''' start lies south of the corner.
    ''' </summary>
    Public Shared _startY As Double = 0
    ''' <summary>
    ''' Window midpoint latitude. In the bottom-track branch of GetTrackStartPosition it holds a
    ''' midpoint in metres read from the text boxes instead.
    ''' </summary>
    Private Shared _centerLat As Double = 0
    ''' <summary>
    ''' Window midpoint longitude, or the midpoint in metres in the bottom-track branch.
    ''' </summary>
    Private Shared _centerLng As Double = 0
    ''' <summary>
    ''' Rotation pivot for every drawn point, in metres from the SW corner. The view rotates about
    ''' this point by TrackVectorInfo.VectorRotate.
    ''' </summary>
    Public Shared _centerX As Double = 0
    ''' <summary>
    ''' Vertical rotation pivot in metres from the SW corner. It is paired with _centerX in every
    ''' CalcRotateMatrix call that carries a centre.
    ''' </summary>
    Public Shared _centerY As Double = 0
    ''' <summary>
    ''' Cell column index used for velocity and flow-direction lookups and for on-screen vectors.
    ''' CalcSelectBin sets it to 0 in depth-average mode, otherwise to the combo index plus one.
    ''' </summary>
    Private Shared bNo As Integer = 0
    Public Shared goegleVecLat() As Double
    Public Shared goegleVecLog() As Double
    ''' <summary>
    ''' Normal redraw entry point. It does nothing when none of BT, GGA or VTG data exists.
    ''' Otherwise it may re-derive the window from the map, then builds the merged picture at the
    ''' picture box's client size and assigns it.
    ''' </summary>
    Public Shared Function DrawTrackVector(Optional isRewriteLocation As Boolean = True)

        ' With no data of any kind, the picture box keeps whatever image it already shows.
        If HasBottomTrackData = False AndAlso HasGGAsomething = False AndAlso HasAnyVTGData = False Then Exit Function

        '■下地画像がある場合、地図から対象座標を取得
        If (isRewriteLocation) Then
            ' The window comes from the map only when a background image, its corner info and the
            ' map check box are all present. Passing isRewriteLocation as False keeps the current
            ' window, for example after a pan or zoom.
            If (TrackVectorBackImage IsNot Nothing AndAlso TrackVectorBackImageInfo IsNot Nothing AndAlso _MainForm.CheckBox_TrackVectorMap.Checked = True) Then getCoordinateFromMap()
        End If

        ' ClientSize excludes the control's border, so the bitmap matches the drawable area
        ' exactly.
        Dim targetVecPictImg As Image = CreateTrackVectorPicture(_MainForm.PictureBox_TrackVector.ClientSize.Width, _MainForm.PictureBox_TrackVector.ClientSize.Height)
        _MainForm.PictureBox_TrackVector.Image = targetVecPictImg

    End Function

    ''' <summary>
    ''' Real-time counterpart of DrawTrackVector. VTG data alone does not trigger a draw here, and
    ''' the build goes through the real-time builder.
    ''' </summary>
    Public Shared Function DrawTrackVector_RealTimeMode(Optional isRewriteLocation As Boolean = True)

        ' Here only bottom-track or GGA data allows drawing; VTG-only data leaves the picture
        ' unchanged.
        If HasBottomTrackData = False AndAlso HasGGAsomething = False Then Exit Function

        '■下地画像がある場合、地図から対象座標を取得
        If (isRewriteLocation) Then
            ' Same map rule as the normal entry: all three conditions must hold before the window
            ' is replaced from the background map's corners.
            If (TrackVectorBackImage IsNot Nothing AndAlso TrackVectorBackImageInfo IsNot Nothing AndAlso _MainForm.CheckBox_TrackVectorMap.Checked = True) Then getCoordinateFromMap()
        End If

        ' The real-time builder draws onto the existing layer bitmaps, so they must already have
        ' been created at this size by an earlier full build.
        Dim targetVecPictImg As Image = CreateTrackVectorPicture_RealTimeMode(_MainForm.PictureBox_TrackVector.ClientSize.Width, _MainForm.PictureBox_TrackVector.ClientSize.Height)
        _MainForm.PictureBox_TrackVector.Image = targetVecPictImg

    End Function
    ''' <summary>
    ''' Differs from CreateTrackVectorPicture in three ways. It never re-creates the layers, so
    ''' strokes accumulate. It always takes the start from GetTrackStartPosition. It draws the
    ''' mode-switching track when either GGA or VTG data exists, and rotates the corners whenever
    ''' GGA data exists.
    ''' </summary>
    Public Shared Function CreateTrackVectorPicture_RealTimeMode(width As Integer, height As Integer) As Bitmap

        '①TrackVector情報の初期化
        Pblc.TrackVectorLocationInfoList.Clear()

        '①座標をSet
        GetTrackStartPosition()
        ' Must follow the start-position step and precede every drawer, because all later geometry
        ' multiplies metre positions by the pitches computed here.
        CalcDistanceAndPitch(width, height)

        '②縮尺計算
        CalcSelectBin()

        '③グリッド描画（画面幅分先に作成）
        If MainFormInfo.Grid = True Then
            '■グリッド線描画
            DrawGridPicuture(width, height)
        End If

        '先にコンパス描画を描画
        DrawCompass()

        ' A zero canvas distance yields an infinite pitch, because Double division by zero does
        ' not throw. In that case no track, cloud or vector is drawn and only the grid and compass
        ' reach the merge.
        If Double.IsInfinity(_drawPitchX) = False AndAlso Double.IsInfinity(_drawPitchY) = False Then
            ' With no vector text entries the currently loaded data is drawn once. Otherwise every
            ' entry is drawn in the loop below.
            If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                '④トラック線の描画
                If HasGGAsomething = True Or HasAnyVTGData = True Then
                    ' With GGA or VTG present, the drawer that switches on the MainFormInfo mode
                    ' flags is used. Bottom-track-only data goes to the drawer driven by the radio
                    ' buttons.
                    DrawTrackLinePicture()
                Else
                    DrawTrackLinePictureOnlyBTorVTG()
                End If
                ' The point cloud is drawn after the track so that its start and end points, which
                ' it also records, reflect the last list state.
                If MainFormInfo.PointCloud = True Then
                    '■点群の描画
                    DrawPointCloud()
                End If


                '⑤ベクトル線を描画
                If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                    ' Vectors are skipped in Combo mode and whenever the vector layer is set to
                    ' hidden.
                    DrawVectorLinePicture()
                End If


            Else
                '▼複数表示モードの場合
                'ループ用に一部変数を退避
                Dim CurrentDrawStartEns As Integer = DrawStartEns
                ' These saved values let the loop rewrite the shared ensemble range and offsets
                ' for each file and still put them back afterwards.
                Dim CurrentDrawEndEns As Integer = DrawEndEns
                Dim CurrentTotalEnsNum As Integer = TotalEnsNum
                Dim CurrentTrackVectorInfoOffsetX As Integer = TrackVectorInfo.OffsetX
                Dim CurrentTrackVectorInfoOffsetY As Integer = TrackVectorInfo.OffsetY
                Dim CurrentCurrentCellNumber As Integer = MainFormInfo.SelectBin + 1
                Dim CurrentCurrentCellNumberAve As Boolean = MainFormInfo.ZensoHeikin


                '1.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformの加算が必要なもの、平均断面の値を退避
                Dim vtData As VectorTextDataClass = Nothing
                ' Becomes true when a file holds any bed-load velocity other than 0 or the 9999
                ' marker. Such files get the GGA-only track.
                Dim haveData As Boolean = False
                ' Each pass loads one file into the shared processing data, so every drawer called
                ' inside reads that file's arrays rather than the selected one.
                For i = 0 To VectorTextDataList.Count - 1
                    vtData = VectorTextDataList(i)
                    ' Set before drawing because the per-file track colour is looked up in
                    ' TrackLineInfoList by this name.
                    Bi_FileName = vtData.FileName


                    '2.VectorTextDataに置き換え(Processingdataに反映、Mainfromに反映)
                    SetTextToProcessingData(i)

                    '3.Mainformの加算が必要なもの
                    TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX + vtData.OffsetX
                    ' The file's offset is added to the saved base, not to the previous file's
                    ' result. A base of 10 and file offsets of 5 and 8 give 15 and 18, not 15 and
                    ' 23.
                    TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY + vtData.OffsetY


                    '3.1
                    CalcTrackMainLocationByVectorText(i)
                    '3.2
                    haveData = vtData.BedLoadVel.Any(Function(m) m <> 0 AndAlso m <> 9999)
                    '3.3
                    Dim ensCount As Integer = vtData.ADCPClock.Count
                    ' A file with 300 clock entries is drawn from ensemble 1 to 300. The track
                    ' segment loops then visit indices 0 to 298, each joining ensemble i to i+1.
                    DrawStartEns = 1
                    DrawEndEns = ensCount
                    '3.4　セルを変更

                    _MainForm.ComboBox_SelectBin.SelectedIndex = vtData.CellNumber - 1

                    '4.タイプ別にトラック線を描画
                    If HasGGAsomething = True AndAlso haveData = False Then
                        ' Drawer choice: GGA without bed-load data uses the mode-switching drawer,
                        ' any bed-load data forces the GGA-only drawer, and everything else uses
                        ' BT or VTG.
                        DrawTrackLinePicture()
                    ElseIf haveData = True Then
                        DrawTrackLinePictureOnlyGGA()
                    Else
                        DrawTrackLinePictureOnlyBTorVTG()
                    End If
                    '5.ベクトル線を描画
                    If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                        ' Cell 0 is passed through unchanged, so with colour data type 3 the
                        ' vector colours come from the ABT vertical averages. Other cells are
                        ' mapped through _mdlClicAction.myCellNumber by file index.
                        If vtData.CellNumber = 0 Then
                            DrawTextVectorLinePicture(vtData.CellNumber)
                        Else
                            DrawTextVectorLinePicture(_mdlClicAction.myCellNumber(i))
                        End If
                    End If

                Next

                '現在のvtDataに戻す
                SetTextToProcessingData(Pblc.VectorTextSelectIndex)
                '7.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformを元に戻す
                DrawStartEns = CurrentDrawStartEns
                ' Restored after the selected entry has been reloaded into the processing data, so
                ' later partial redraws see the user's own range and offsets again.
                DrawEndEns = CurrentDrawEndEns
                TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX
                TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY
            End If

        End If

        '③開始位置、中央位置を確定
        Dim nowLat_SW As Double = 0
        ' The window corners are rotated about the centre by the view angle, so lat1, lng1, lat2
        ' and lng2 describe the rotated view rather than the unrotated rectangle.
        Dim nowLng_SW As Double = 0
        Dim nowLat_NE As Double = 0
        Dim nowLng_NE As Double = 0
        ' Corners are rotated only when GGA data exists. Otherwise the nr corners pass through
        ' unchanged.
        If (HasGGAsomething = True) Then
            ' Values are converted to regular degrees before the arithmetic and back afterwards,
            ' because differences and sums of the irregular form are not meaningful.
            Dim oldCenterLng As Double = myFnc.ConvertDegreesIrregularToRegular(_centerLng)
            Dim oldCenterLat As Double = myFnc.ConvertDegreesIrregularToRegular(_centerLat)
            Dim oldNrLat_SW As Double = myFnc.ConvertDegreesIrregularToRegular(nrLat_SW)
            Dim oldNrLng_SW As Double = myFnc.ConvertDegreesIrregularToRegular(nrLng_SW)
            Dim oldNrLat_NE As Double = myFnc.ConvertDegreesIrregularToRegular(nrLat_NE)
            Dim oldNrLng_NE As Double = myFnc.ConvertDegreesIrregularToRegular(nrLng_NE)
            ' Offsets of each corner from the window centre in regular degrees, which the rotation
            ' below turns about the centre.
            Dim wkdiffLat_SW As Double = oldNrLat_SW - oldCenterLat
            Dim wkdiffLng_SW As Double = oldNrLng_SW - oldCenterLng
            Dim wkdiffLat_NE As Double = oldNrLat_NE - oldCenterLat
            Dim wkdiffLng_NE As Double = oldNrLng_NE - oldCenterLng

            ' rad is the negated view angle in radians, and the formulas below use -rad, that is
            ' the view angle itself. The Single type holds fewer digits than the Double results
            ' that follow.
            Dim rad As Single = -TrackVectorInfo.VectorRotate / 180.0F * Math.PI
            ' sx is the rotated latitude offset and sy the rotated longitude offset. At 0 degrees
            ' sx equals the latitude offset and sy the longitude offset. At 90 degrees sx becomes
            ' the longitude offset and sy the negated latitude offset.
            Dim sx_SW As Double = wkdiffLng_SW * Math.Sin(-rad) + wkdiffLat_SW * Math.Cos(-rad)
            Dim sy_SW As Double = wkdiffLng_SW * Math.Cos(-rad) + wkdiffLat_SW * -Math.Sin(-rad)
            Dim sx_NE As Double = wkdiffLng_NE * Math.Sin(-rad) + wkdiffLat_NE * Math.Cos(-rad)
            Dim sy_NE As Double = wkdiffLng_NE * Math.Cos(-rad) + wkdiffLat_NE * -Math.Sin(-rad)

            ' The rotated offsets are added back to the centre, with sx going to latitude and sy
            ' to longitude.
            Dim tempLat_SW As Double = sx_SW + oldCenterLat
            Dim tempLng_SW As Double = sy_SW + oldCenterLng
            Dim tempLat_NE As Double = sx_NE + oldCenterLat
            Dim tempLng_NE As Double = sy_NE + oldCenterLng

            ' Results return to the irregular form that lat1 and the nr corners use elsewhere.
            nowLat_SW = myFnc.ConvertDegreesRegularToIrregular(tempLat_SW)
            nowLng_SW = myFnc.ConvertDegreesRegularToIrregular(tempLng_SW)
            nowLat_NE = myFnc.ConvertDegreesRegularToIrregular(tempLat_NE)
            nowLng_NE = myFnc.ConvertDegreesRegularToIrregular(tempLng_NE)
        Else
            ' Without GGA the corners stay as set, unrotated.
            nowLat_SW = nrLat_SW
            nowLng_SW = nrLng_SW
            nowLat_NE = nrLat_NE
            nowLng_NE = nrLng_NE
        End If

        ' lat1 and lng1 take the SW corner and lat2 and lng2 the NE corner. The order of these
        ' four assignments does not matter.
        lat1 = nowLat_SW
        lng2 = nowLng_NE
        lat2 = nowLat_NE
        lng1 = nowLng_SW


        '④複合表示の重複画像を合成
        Return CombineTrackVectorPictureRealtimemode(width, height)
    End Function


    ''' <summary>
    ''' Real-time copy of CombineTrackVectorPicture. It follows the same layer order and background
    ''' rotation, and returns a fresh bitmap of the given size.
    ''' </summary>
    Private Shared Function CombineTrackVectorPictureRealtimemode(width As Integer, height As Integer) As Image
        Dim dst As Image

        ' A new bitmap is made on every call; the caller gives it to the picture box.
        dst = New Bitmap(width, height)

        ' The Using block disposes only the Graphics, not the bitmap being returned.
        Using graphics As Graphics = Graphics.FromImage(dst)

            '背景画像を回転
            If TrackVectorBackImage IsNot Nothing AndAlso MainFormInfo.TrackVectorBackImage = True Then
                '今キャンバスに書かれてある幅と高さを取得
                Dim oldDstWidth As Integer = width - TrackVectorBackImage.Width
                ' Centres the background on the canvas. An 800-pixel canvas with a 1000-pixel
                ' image gives -200, then -100, so the image overhangs by 100 pixels on each side.
                Dim oldDstHeight As Integer = height - TrackVectorBackImage.Height
                ' CInt rounds halves to even, so an odd difference such as -101 gives -50 rather
                ' than -51.
                Dim oldDstX As Integer = CInt(oldDstWidth / 2)
                Dim oldDstY As Integer = CInt(oldDstHeight / 2)

                '回転用の中心点取得
                Dim oldCx As Single = width / 2
                ' Canvas centre, used as the pivot for the background rotation.
                Dim oldCy As Single = height / 2

                '回転(Z軸)描画
                graphics.TranslateTransform(-oldCx, -oldCy)
                graphics.RotateTransform(TrackVectorInfo.VectorRotate, Drawing2D.MatrixOrder.Append)
                graphics.TranslateTransform(oldCx, oldCy, Drawing2D.MatrixOrder.Append)
                ' Only the background is rotated by GDI+; the other layers are merged
                ' untransformed because their points were already rotated in code.
                graphics.DrawImage(TrackVectorBackImage, oldDstX, oldDstY, TrackVectorBackImage.Width, TrackVectorBackImage.Height)

                '回転のリセット
                graphics.ResetTransform()
            End If

            'グリッド・トラック・ベクトル・点群線を合成
            graphics.DrawImage(_gridPicture, 0, 0, width, height)
            ' TrackHihyoji set to True leaves the track layer out of the merge without clearing
            ' the bitmap.
            If MainFormInfo.TrackHihyoji = False Then
                graphics.DrawImage(_trackLinePicture, 0, 0, width, height)
            End If
            graphics.DrawImage(_vectorLinePicture, 0, 0, width, height)
            ' The double negative means the point-cloud layer is merged only while its check box
            ' is ticked.
            If Not (_MainForm.CheckBox_PointCloud.Checked = False) Then
                graphics.DrawImage(_PointCloudPicture, 0, 0, width, height)
            End If

        End Using
        Return dst

    End Function

    ''' <summary>
    ''' Fits the window to the background map and publishes the result. It measures the map's
    ''' extents, scales them by the canvas-to-image ratio around the map centre, and returns the
    ''' corners through the ByRef arguments and the shared lat, nr and canvas-distance fields.
    ''' </summary>
    Public Shared Function getCoordinateFromMap(ByRef kyoriX As Single, ByRef kyoriY As Single, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)
        ' The map's bottom-left corner is used as the SW point and its top-right corner as the NE
        ' point.
        Dim latLng1 As LatiudeLongitudeInfoClass = TrackVectorBackImageInfo.BottomLeftLatLng
        Dim latLng2 As LatiudeLongitudeInfoClass = TrackVectorBackImageInfo.TopRightLatLng

        ' East-west extent is measured along the bottom latitude and north-south extent along the
        ' west longitude. Both are scaled by 1852, the metres in a nautical mile, into metres.
        kyoriX = GetDistance(latLng1.Latitude, latLng1.Longitude, latLng1.Latitude, latLng2.Longitude) * 1852
        kyoriY = GetDistance(latLng1.Latitude, latLng1.Longitude, latLng2.Latitude, latLng1.Longitude) * 1852

        ' The centre is averaged in regular degrees and then returned to the irregular form used
        ' everywhere else.
        Dim latCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(latLng1.Latitude) + myFnc.ConvertDegreesIrregularToRegular(latLng2.Latitude)) / 2)
        Dim lngCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(latLng1.Longitude) + myFnc.ConvertDegreesIrregularToRegular(latLng2.Longitude)) / 2)

        ' Uses the control's full Width and Height, whereas the drawing entries use ClientSize.
        Dim width As Single = _MainForm.PictureBox_TrackVector.Width
        Dim height As Single = _MainForm.PictureBox_TrackVector.Height
        Dim dstW As Double
        Dim dstH As Double
        ' Ratio of canvas to image size, or 1 without an image. An 800-pixel canvas over a
        ' 1000-pixel image gives 0.8, so the window covers the 80% of the map that is visible when
        ' it is centred.
        If (TrackVectorBackImage Is Nothing) Then
            dstW = 1
            dstH = 1
        Else
            dstW = width / TrackVectorBackImage.Width
            dstH = height / TrackVectorBackImage.Height
        End If

        ' Half extents in metres. A 5000-metre-wide map at ratio 0.8 gives 2000 metres on each
        ' side of the centre.
        Dim kyoteiX As Double = kyoriX / 2 * dstW
        Dim kyoteiY As Double = kyoriY / 2 * dstH

        ' The corners are stepped from the centre along bearings 180 and 270 for SW, and 0 and 90
        ' for NE. Each half extent is divided by 1852 again before being passed to DRlat1 and
        ' DRlong1.
        KitenSW_lat = DRlat1(latCenter, 180, kyoteiY / 1852)
        KitenSW_lng = DRlong1(latCenter, lngCenter, 270, kyoteiX / 1852)

        KitenNE_lat = DRlat1(latCenter, 0, kyoteiY / 1852)
        KitenNE_lng = DRlong1(latCenter, lngCenter, 90, kyoteiX / 1852)

        '■座標設定
        lat1 = KitenSW_lat
        ' lat1, lng1, lat2 and lng2 are the shared corner fields that later rotation and other
        ' readers use.
        lng1 = KitenSW_lng
        lat2 = KitenNE_lat
        lng2 = KitenNE_lng

        '■中心座標の設定
        nrLat_SW = lat1
        ' The nr corners are what GetTrackStartPosition measures the start and centre from, so
        ' they must be set before any redraw that follows.
        nrLat_NE = lat2
        nrLng_SW = lng1
        nrLng_NE = lng2

        '■縮尺変更に伴う1マスのキャンバス上の距離の再設定
        nowCanvasDistanceX = GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng) * 1852
        nowCanvasDistanceY = GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng) * 1852
    End Function

    ''' <summary>
    ''' Builds the window from the four corner text boxes instead of from the map. It then scales,
    ''' centres and publishes the corners exactly as the map version does.
    ''' </summary>
    Public Shared Function getCoordinateFromCanvas(ByRef kyoriX As Single, ByRef kyoriY As Single, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)

        ' The text is assigned to Double through implicit conversion, so a box that is not numeric
        ' raises an InvalidCastException here.
        KitenSW_lat = _MainForm.TextBoxLatNE.Text        '北東点1
        KitenSW_lng = _MainForm.TextBoxLngNE.Text        '北東点1
        KitenNE_lat = _MainForm.TextBoxLatSW.Text
        KitenNE_lng = _MainForm.TextBoxLngSW.Text

        ' Extents in metres between the two entered points, measured as in the map version.
        kyoriX = GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng) * 1852
        kyoriY = GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng) * 1852

        '1マスのキャンバス上の距離
        Dim latCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(KitenSW_lat) + myFnc.ConvertDegreesIrregularToRegular(KitenNE_lat)) / 2)
        Dim lngCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(KitenSW_lng) + myFnc.ConvertDegreesIrregularToRegular(KitenNE_lng)) / 2)

        Dim width As Single = _MainForm.PictureBox_TrackVector.Width
        Dim height As Single = _MainForm.PictureBox_TrackVector.Height
        Dim dstW As Double
        Dim dstH As Double
        ' The ratio is applied only with a map shown and the map check box ticked. Because this
        ' uses And, both conditions are always evaluated.
        If (TrackVectorBackImage IsNot Nothing) And (_MainForm.CheckBox_TrackVectorMap.Checked = True) Then
            dstW = width / TrackVectorBackImage.Width
            dstH = height / TrackVectorBackImage.Height
        Else
            dstW = 1
            dstH = 1
        End If

        ' Half extents scaled by the canvas ratio, or by 1 when no map is shown.
        Dim kyoteiX As Double = kyoriX / 2 * dstW
        Dim kyoteiY As Double = kyoriY / 2 * dstH

        ' Corners are stepped from the centre, as in the map version, and overwrite the values
        ' read from the boxes.
        KitenSW_lat = DRlat1(latCenter, 180, kyoteiY / 1852)
        KitenSW_lng = DRlong1(latCenter, lngCenter, 270, kyoteiX / 1852)

        KitenNE_lat = DRlat1(latCenter, 0, kyoteiY / 1852)
        KitenNE_lng = DRlong1(latCenter, lngCenter, 90, kyoteiX / 1852)

        '■座標設定
        lat1 = KitenSW_lat
        ' Publishes the new corners to the shared fields read by the rotation and the
        ' start-position code.
        lng1 = KitenSW_lng
        lat2 = KitenNE_lat
        lng2 = KitenNE_lng

        '■中心座標の設定
        nrLat_SW = lat1
        ' nr corners are updated so the next start and centre computation uses this window.
        nrLat_NE = lat2
        nrLng_SW = lng1
        nrLng_NE = lng2

        '■縮尺変更に伴う1マスのキャンバス上の距離の再設定
        nowCanvasDistanceX = GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng) * 1852
        ' The canvas distance in metres feeds the next CalcDistanceAndPitch call.
        nowCanvasDistanceY = GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng) * 1852

    End Function

    ''' <summary>
    ''' Parameterless form used by the two DrawTrackVector entries. It performs the same map fit as
    ''' the ByRef overload but keeps the extents and corners local, publishing only the shared
    ''' fields.
    ''' </summary>
    Public Shared Function getCoordinateFromMap()

        Dim latLng1 As LatiudeLongitudeInfoClass = TrackVectorBackImageInfo.BottomLeftLatLng
        Dim latLng2 As LatiudeLongitudeInfoClass = TrackVectorBackImageInfo.TopRightLatLng
        ' Map extents in metres along the bottom latitude and the west longitude.
        Dim kyoriX As Double = GetDistance(latLng1.Latitude, latLng1.Longitude, latLng1.Latitude, latLng2.Longitude) * 1852
        Dim kyoriY As Double = GetDistance(latLng1.Latitude, latLng1.Longitude, latLng2.Latitude, latLng1.Longitude) * 1852

        ' Map centre, computed in regular degrees and stored back in the irregular form.
        Dim latCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(latLng1.Latitude) + myFnc.ConvertDegreesIrregularToRegular(latLng2.Latitude)) / 2)
        Dim lngCenter As Double = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(latLng1.Longitude) + myFnc.ConvertDegreesIrregularToRegular(latLng2.Longitude)) / 2)

        Dim width As Single = _MainForm.PictureBox_TrackVector.Width
        Dim height As Single = _MainForm.PictureBox_TrackVector.Height
        Dim dstW As Double
        Dim dstH As Double
        ' Without an image the ratio is 1, so the window equals the full map extent.
        If (TrackVectorBackImage Is Nothing) Then
            dstW = 1
            dstH = 1
        Else
            dstW = width / TrackVectorBackImage.Width
            dstH = height / TrackVectorBackImage.Height
        End If

        ' Half extents after scaling to the visible part of the centred map.
        Dim kyoteiX As Double = kyoriX / 2 * dstW
        Dim kyoteiY As Double = kyoriY / 2 * dstH

        ' SW corner stepped south and west from the centre, and NE corner stepped north and east.
        Dim KitenSW_lat As Double = DRlat1(latCenter, 180, kyoteiY / 1852)
        Dim KitenSW_lng As Double = DRlong1(latCenter, lngCenter, 270, kyoteiX / 1852)

        Dim KitenNE_lat As Double = DRlat1(latCenter, 0, kyoteiY / 1852)
        Dim KitenNE_lng As Double = DRlong1(latCenter, lngCenter, 90, kyoteiX / 1852)

        '■座標設定
        lat1 = KitenSW_lat
        lng1 = KitenSW_lng
        lat2 = KitenNE_lat
        lng2 = KitenNE_lng

        '■中心座標の設定
        nrLat_SW = lat1
        nrLat_NE = lat2
        nrLng_SW = lng1
        nrLng_NE = lng2

        '■縮尺変更に伴う1マスのキャンバス上の距離の再設定
        nowCanvasDistanceX = GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, KitenNE_lng) * 1852
        nowCanvasDistanceY = GetDistance(KitenSW_lat, KitenSW_lng, KitenNE_lat, KitenSW_lng) * 1852
    End Function

    ''' <summary>
    ''' ユーザー設定オフセットの再設定
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function getOffset()

        ' Applies only when no vector text entries are loaded. The offset comes from column 3 of
        ' the selected row as "x,y": "12,-5" gives 12 and -5, "12" or "abc,3" gives 0 and 0, and
        ' "12,x" gives 12 and 0.
        If VectorTextDataList Is Nothing Then
            Dim dataGridView1_X As DataGridView = _MainForm.DataGridView_FileList
            Dim value As String = String.Empty
            Dim userOffsetX As Integer = 0
            Dim userOffsetY As Integer = 0
            ' Needs at least one selected cell in the file list, because the first selected cell
            ' supplies the row.
            Dim rowIndex As Integer = dataGridView1_X.SelectedCells(0).RowIndex
            If dataGridView1_X(3, rowIndex).Value IsNot Nothing Then
                value = dataGridView1_X(3, rowIndex).Value.ToString()
                If Not String.IsNullOrWhiteSpace(value) Then
                    If 0 <= value.IndexOf(",") Then
                        ' Y is parsed only when X parses, and a failed TryParse leaves 0 in its
                        ' output.
                        If Integer.TryParse(value.Split(","c)(0), userOffsetX) Then
                            Integer.TryParse(value.Split(","c)(1), userOffsetY)
                        End If
                    End If
                End If
            End If
            ' Both offsets are always written, so an empty or malformed cell resets them to 0.
            TrackVectorInfo.OffsetX = userOffsetX
            TrackVectorInfo.OffsetY = userOffsetY
        End If

    End Function
    ''' <summary>
    '''  縮尺再計算後、ベクトル画面全体の再描画
    ''' </summary>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <returns></returns>
    Public Shared Function CreateTrackVectorPicture(width As Integer, height As Integer) As Bitmap
        '①トラック線とベクトル線の描画
        If _MainForm.Check_overwrite.Checked = False Then
            '重ね書きしない場合（初期設定）、グラフィッククラス新規作成
            InitializeBitmap(_gridPicture, width, height)
            ' Without overwrite, every layer, the grid included, is passed to InitializeBitmap at
            ' the requested size. With overwrite ticked this is skipped, so strokes pile up on the
            ' existing layers, which keep their earlier size.
            InitializeBitmap(_trackLinePicture, width, height)
            InitializeBitmap(_vectorLinePicture, width, height)
            InitializeBitmap(_PointCloudPicture, width, height)
        End If

        '①TrackVector情報の初期化
        TrackVectorLocationInfoList.Clear()

        '①座標をSet
        If (HasGGAsomething = True And TrackVectorBackImage IsNot Nothing AndAlso TrackVectorBackImageInfo IsNot Nothing AndAlso _MainForm.CheckBox_TrackVectorMap.Checked = True) Then
            ' With GGA data and a map shown, the start comes from CalcTrackMainLocation_GGA.
            ' Unlike GetTrackStartPosition, that method ignores the boo_trackingChangeDraw flag
            ' and the draw-mode radio buttons.
            CalcTrackMainLocation_GGA()
        Else
            ' GetTrackStartPosition returns without changes while its flag is off, so the previous
            ' start and centre stay in use.
            GetTrackStartPosition()
        End If

        ' The pitch must be computed from the current canvas distance before the grid and any
        ' stroke are drawn.
        CalcDistanceAndPitch(width, height)

        '②縮尺計算
        CalcSelectBin()

        '③グリッド描画（画面幅分先に作成）
        If MainFormInfo.Grid = True Then
            '■グリッド線描画
            DrawGridPicuture(width, height)
        End If

        '先にコンパス描画を描画
        DrawCompass()

        ' An infinite pitch means the canvas distance was zero; only the grid and compass are then
        ' produced.
        If Double.IsInfinity(_drawPitchX) = False AndAlso Double.IsInfinity(_drawPitchY) = False Then
            If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                '④トラック線の描画
                If HasGGAsomething = True Then
                    ' Here only GGA availability selects the mode-switching drawer, whereas the
                    ' real-time builder also accepts VTG.
                    DrawTrackLinePicture()
                Else
                    DrawTrackLinePictureOnlyBTorVTG()
                End If
                If MainFormInfo.PointCloud = True Then
                    '■点群の描画
                    DrawPointCloud()
                End If

                '⑤ベクトル線を描画
                If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                    ' Vectors are drawn only outside Combo mode and while they are not hidden.
                    DrawVectorLinePicture()
                End If


            Else
                '▼複数表示モードの場合
                'ループ用に一部変数を退避
                Dim CurrentDrawStartEns As Integer = DrawStartEns
                Dim CurrentDrawEndEns As Integer = DrawEndEns
                ' Saved so the loop's per-file changes to the shared range and offsets can be
                ' undone after all files are drawn.
                Dim CurrentTotalEnsNum As Integer = TotalEnsNum
                Dim CurrentTrackVectorInfoOffsetX As Integer = TrackVectorInfo.OffsetX
                Dim CurrentTrackVectorInfoOffsetY As Integer = TrackVectorInfo.OffsetY
                Dim CurrentCurrentCellNumber As Integer = MainFormInfo.SelectBin + 1
                Dim CurrentCurrentCellNumberAve As Boolean = MainFormInfo.ZensoHeikin


                '1.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformの加算が必要なもの、平均断面の値を退避
                Dim vtData As VectorTextDataClass = Nothing
                Dim haveData As Boolean = False
                ' Each iteration loads entry i into the shared processing data, so the drawers
                ' below read that file's arrays.
                For i = 0 To VectorTextDataList.Count - 1
                    vtData = VectorTextDataList(i)
                    ' The per-file track and vector colours are found by this file name in
                    ' TrackLineInfoList.
                    Bi_FileName = vtData.FileName


                    '2.VectorTextDataに置き換え(Processingdataに反映、Mainfromに反映)
                    SetTextToProcessingData(i)

                    '3.Mainformの加算が必要なもの
                    TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX + vtData.OffsetX
                    ' Offsets are relative to the saved base, so each file keeps its own shift and
                    ' shifts do not add up across files.
                    TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY + vtData.OffsetY


                    '3.1
                    CalcTrackMainLocationByVectorText(i)
                    '3.2
                    haveData = vtData.BedLoadVel.Any(Function(m) m <> 0 AndAlso m <> 9999)
                    '3.3
                    Dim ensCount As Integer = vtData.ADCPClock.Count
                    DrawStartEns = 1
                    ' Each file is drawn over its own full range.
                    DrawEndEns = ensCount
                    '3.4　セルを変更

                    _MainForm.ComboBox_SelectBin.SelectedIndex = vtData.CellNumber - 1

                    '4.タイプ別にトラック線を描画
                    If HasGGAsomething = True AndAlso haveData = False Then
                        ' GGA files without bed-load data use the mode-switching drawer, files
                        ' with bed-load data use the GGA-only drawer, and the rest use BT or VTG.
                        DrawTrackLinePicture()
                    ElseIf haveData = True Then
                        DrawTrackLinePictureOnlyGGA()
                    Else
                        DrawTrackLinePictureOnlyBTorVTG()
                    End If
                    '5.ベクトル線を描画
                    If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                        ' Cell 0 goes straight to the vector drawer. Any other cell number is
                        ' replaced by the entry from _mdlClicAction.myCellNumber for this file
                        ' index.
                        If vtData.CellNumber = 0 Then
                            DrawTextVectorLinePicture(vtData.CellNumber)
                        Else
                            DrawTextVectorLinePicture(_mdlClicAction.myCellNumber(i))
                        End If
                    End If

                Next

                '現在のvtDataに戻す
                SetTextToProcessingData(Pblc.VectorTextSelectIndex)
                '7.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformを元に戻す
                DrawStartEns = CurrentDrawStartEns
                ' Restores the user's range and base offsets so later partial updates and clicks
                ' read the selected file's view.
                DrawEndEns = CurrentDrawEndEns
                TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX
                TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY
            End If

        End If

        '③開始位置、中央位置を確定
        Dim nowLat_SW As Double = 0
        Dim nowLng_SW As Double = 0
        Dim nowLat_NE As Double = 0
        Dim nowLng_NE As Double = 0
        ' Here the corner rotation depends on the bottom-track radio button rather than on GGA
        ' availability. In bottom-track drawing the nr corners pass through unrotated.
        If (_MainForm.RadioButtonDrawBT.Checked = False) Then
            Dim oldCenterLng As Double = myFnc.ConvertDegreesIrregularToRegular(_centerLng)
            Dim oldCenterLat As Double = myFnc.ConvertDegreesIrregularToRegular(_centerLat)
            Dim oldNrLat_SW As Double = myFnc.ConvertDegreesIrregularToRegular(nrLat_SW)
            Dim oldNrLng_SW As Double = myFnc.ConvertDegreesIrregularToRegular(nrLng_SW)
            Dim oldNrLat_NE As Double = myFnc.ConvertDegreesIrregularToRegular(nrLat_NE)
            Dim oldNrLng_NE As Double = myFnc.ConvertDegreesIrregularToRegular(nrLng_NE)
            Dim wkdiffLat_SW As Double = oldNrLat_SW - oldCenterLat
            Dim wkdiffLng_SW As Double = oldNrLng_SW - oldCenterLng
            Dim wkdiffLat_NE As Double = oldNrLat_NE - oldCenterLat
            Dim wkdiffLng_NE As Double = oldNrLng_NE - oldCenterLng

            ' The same rotation as in the real-time builder: 0 degrees leaves the offsets
            ' unchanged, and 90 degrees swaps them with the latitude offset negated.
            Dim rad As Single = -TrackVectorInfo.VectorRotate / 180.0F * Math.PI
            Dim sx_SW As Double = wkdiffLng_SW * Math.Sin(-rad) + wkdiffLat_SW * Math.Cos(-rad)
            Dim sy_SW As Double = wkdiffLng_SW * Math.Cos(-rad) + wkdiffLat_SW * -Math.Sin(-rad)
            Dim sx_NE As Double = wkdiffLng_NE * Math.Sin(-rad) + wkdiffLat_NE * Math.Cos(-rad)
            Dim sy_NE As Double = wkdiffLng_NE * Math.Cos(-rad) + wkdiffLat_NE * -Math.Sin(-rad)

            Dim tempLat_SW As Double = sx_SW + oldCenterLat
            Dim tempLng_SW As Double = sy_SW + oldCenterLng
            Dim tempLat_NE As Double = sx_NE + oldCenterLat
            Dim tempLng_NE As Double = sy_NE + oldCenterLng

            ' Rotated corners are stored back in the irregular form.
            nowLat_SW = myFnc.ConvertDegreesRegularToIrregular(tempLat_SW)
            nowLng_SW = myFnc.ConvertDegreesRegularToIrregular(tempLng_SW)
            nowLat_NE = myFnc.ConvertDegreesRegularToIrregular(tempLat_NE)
            nowLng_NE = myFnc.ConvertDegreesRegularToIrregular(tempLng_NE)

        Else
            nowLat_SW = nrLat_SW
            nowLng_SW = nrLng_SW
            nowLat_NE = nrLat_NE
            nowLng_NE = nrLng_NE
        End If

        ' Publishes the rotated window as SW in lat1/lng1 and NE in lat2/lng2.
        lat1 = nowLat_SW
        lng2 = nowLng_NE
        lat2 = nowLat_NE
        lng1 = nowLng_SW

        '④複合表示の重複画像を合成
        Return CombineTrackVectorPicture(width, height)
    End Function

    ''' <summary>
    ''' Full rebuild at the size of the existing track layer, so that layer must already exist.
    ''' </summary>
    Public Shared Function RedrawVectorPicture() As Bitmap
        Dim width As Integer = _trackLinePicture.Width
        Dim height As Integer = _trackLinePicture.Height
        Return CreateTrackVectorPicture(width, height)
    End Function

    ''' <summary>
    ''' Rebuilds only the grid layer and compass. The track, vector and point-cloud layers are
    ''' merged as they stand.
    ''' </summary>
    Public Shared Function UpdateVectorPictureOnlyGridLine() As Bitmap
        Dim width As Integer = _trackLinePicture.Width
        Dim height As Integer = _trackLinePicture.Height

        ' The grid layer is recreated at the track layer's size before being redrawn.
        InitializeBitmap(_gridPicture, width, height)

        ' Also refreshes _kyoriX and _kyoriY, which the grid labels are printed from.
        CalcDistanceAndPitch(width, height)

        If MainFormInfo.Grid = True Then DrawGridPicuture(width, height)

        '先にコンパス描画を描画
        DrawCompass()

        ' Merges the fresh grid with the unchanged track, vector and cloud layers.
        Return CombineTrackVectorPicture(width, height)
    End Function

    ''' <summary>
    ''' 縮尺再計算　→　トラックライン再描画
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function UpdateVectorPictureOnlyTrackLine() As Bitmap
        ' Rebuilds only the track layer and the location list. The vector layer is merged as it
        ' was.
        Dim width As Integer = _trackLinePicture.Width
        Dim height As Integer = _trackLinePicture.Height
        ' Only the track layer is recreated; a point cloud drawn below goes onto the existing
        ' cloud layer.
        InitializeBitmap(_trackLinePicture, width, height)

        '①TrackVector情報の初期化
        TrackVectorLocationInfoList.Clear()
        ' The start, centre, pitch and cell column are refreshed because the track geometry
        ' depends on all four.
        GetTrackStartPosition()
        CalcDistanceAndPitch(width, height)
        CalcSelectBin()

        ' Skips drawing when a zero canvas distance has made the pitch infinite.
        If Double.IsInfinity(_drawPitchX) = False AndAlso Double.IsInfinity(_drawPitchY) = False Then
            If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                '③トラック線の描画
                If HasGGAsomething = True Then
                    ' GGA availability selects the mode-switching drawer; otherwise BT or VTG is
                    ' drawn by radio button.
                    DrawTrackLinePicture()
                Else
                    DrawTrackLinePictureOnlyBTorVTG()
                End If
                If MainFormInfo.PointCloud = True Then
                    '■点群の描画
                    DrawPointCloud()
                End If
            Else
                '▼複数表示モードの場合
                'ループ用に一部変数を退避
                Dim CurrentDrawStartEns As Integer = DrawStartEns
                Dim CurrentDrawEndEns As Integer = DrawEndEns
                Dim CurrentTotalEnsNum As Integer = TotalEnsNum
                Dim CurrentTrackVectorInfoOffsetX As Integer = TrackVectorInfo.OffsetX
                Dim CurrentTrackVectorInfoOffsetY As Integer = TrackVectorInfo.OffsetY
                ' Holds the current file's ensemble count for the end of its drawing range.
                Dim tempDrawEndEns As Integer = 0
                Dim CurrentCurrentCellNumber As Integer = MainFormInfo.SelectBin + 1
                Dim CurrentCurrentCellNumberAve As Boolean = MainFormInfo.ZensoHeikin


                '1.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformの加算が必要なもの、平均断面の値を退避
                Dim vtData As VectorTextDataClass = Nothing
                Dim haveData As Boolean = False
                For i = 0 To VectorTextDataList.Count - 1
                    vtData = VectorTextDataList(i)
                    ' Sets the name used for the per-file colour lookup in the drawers.
                    Bi_FileName = vtData.FileName


                    '2.VectorTextDataに置き換え(Processingdataに反映、Mainfromに反映)
                    SetTextToProcessingData(i)

                    '3.Mainformの加算が必要なもの
                    TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX + vtData.OffsetX
                    ' Each file's offset is added to the saved base offset.
                    TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY + vtData.OffsetY

                    '3.1
                    CalcTrackMainLocationByVectorText(i)
                    '3.2
                    haveData = vtData.BedLoadVel.Any(Function(m) m <> 0 AndAlso m <> 9999)
                    '3.3
                    tempDrawEndEns = vtData.ADCPClock.Count
                    ' Each file is drawn over its own full range, as in the full redraw.
                    DrawStartEns = 1
                    DrawEndEns = tempDrawEndEns

                    '4.タイプ別にトラック線を描画
                    If HasGGAsomething = True AndAlso haveData = False Then
                        ' Same drawer choice as the full rebuild, made from GGA availability and
                        ' the file's bed-load data.
                        DrawTrackLinePicture()
                    ElseIf haveData = True Then
                        DrawTrackLinePictureOnlyGGA()
                    Else
                        DrawTrackLinePictureOnlyBTorVTG()
                    End If

                Next

                '現在のvtDataに戻す
                SetTextToProcessingData(Pblc.VectorTextSelectIndex)
                '7.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformを元に戻す
                DrawStartEns = CurrentDrawStartEns
                ' Puts back the range and base offsets that were saved before the loop.
                DrawEndEns = CurrentDrawEndEns
                TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX
                TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY
            End If

        End If



        '③複合表示の重複画像を合成
        Return CombineTrackVectorPicture(width, height)
    End Function

    ''' <summary>
    ''' ベクトル線再描画
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function UpdateVectorPictureOnlyVectorLine() As Bitmap
        ' Rebuilds only the vector layer and, in single-file mode, draws the point cloud onto its
        ' existing layer. The location list is not cleared, since the vector drawers do not add to
        ' it.
        Dim width As Integer = _trackLinePicture.Width
        Dim height As Integer = _trackLinePicture.Height
        ' Only the vector layer is recreated at the track layer's size.
        InitializeBitmap(_vectorLinePicture, width, height)

        '②縮尺計算
        GetTrackStartPosition()
        ' The pitch is recomputed because the arrow base points use the same metre-to-pixel
        ' mapping as the track.
        CalcDistanceAndPitch(width, height)
        CalcSelectBin()


        ' Nothing is drawn when either pitch is infinite.
        If Double.IsInfinity(_drawPitchX) = False AndAlso Double.IsInfinity(_drawPitchY) = False Then

            If VectorTextDataList Is Nothing OrElse VectorTextDataList.Count <= 0 Then
                '⑤ベクトル線を描画
                If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                    ' Vectors are drawn only outside Combo mode and when they are not hidden.
                    DrawVectorLinePicture()
                End If
                If MainFormInfo.PointCloud = True Then
                    '■点群の描画
                    DrawPointCloud()
                End If

            Else
                '▼複数表示モードの場合
                'ループ用に一部変数を退避
                Dim CurrentDrawStartEns As Integer = DrawStartEns
                Dim CurrentDrawEndEns As Integer = DrawEndEns
                Dim CurrentTotalEnsNum As Integer = TotalEnsNum
                Dim CurrentTrackVectorInfoOffsetX As Integer = TrackVectorInfo.OffsetX
                Dim CurrentTrackVectorInfoOffsetY As Integer = TrackVectorInfo.OffsetY
                Dim tempDrawEndEns As Integer = 0
                Dim CurrentCurrentCellNumber As Integer = MainFormInfo.SelectBin + 1
                Dim CurrentCurrentCellNumberAve As Boolean = MainFormInfo.ZensoHeikin


                '1.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformの加算が必要なもの、平均断面の値を退避
                Dim vtData As VectorTextDataClass = Nothing
                ' Each file is loaded and drawn in turn with its own offset.
                For i = 0 To VectorTextDataList.Count - 1
                    vtData = VectorTextDataList(i)
                    Bi_FileName = vtData.FileName


                    '2.VectorTextDataに置き換え(Processingdataに反映、Mainfromに反映)
                    SetTextToProcessingData(i)

                    '3.Mainformの加算が必要なもの
                    TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX + vtData.OffsetX
                    ' The file offset is added to the saved base offset.
                    TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY + vtData.OffsetY

                    '3.1
                    CalcTrackMainLocationByVectorText(i)
                    '3.3
                    tempDrawEndEns = vtData.ADCPClock.Count
                    ' Each file is drawn over its own full range, as in the full redraw.
                    DrawStartEns = 1
                    DrawEndEns = tempDrawEndEns

                    '5.ベクトル線を描画
                    If MainFormInfo.Combo = False AndAlso MainFormInfo.VectorHihyoji = False Then
                        ' Unlike the full rebuild, the file's CellNumber is always passed as is,
                        ' with no mapping through myCellNumber.
                        DrawTextVectorLinePicture(vtData.CellNumber)
                    End If
                Next

                '現在のvtDataに戻す
                SetTextToProcessingData(Pblc.VectorTextSelectIndex)
                '7.DrawStartEns、DrawEndEns、TotalEnsNum、TrackVectorInfo.OffsetX、TrackVectorInfo.OffsetY、CurrentCellNumber、Mainformを元に戻す
                DrawStartEns = CurrentDrawStartEns
                DrawEndEns = CurrentDrawEndEns
                ' Restores the base offsets that were saved before the loop.
                TrackVectorInfo.OffsetX = CurrentTrackVectorInfoOffsetX
                TrackVectorInfo.OffsetY = CurrentTrackVectorInfoOffsetY
            End If

        End If

        ' Merges the new vector layer with the unchanged grid and track layers.
        Return CombineTrackVectorPicture(width, height)
    End Function

    ''' <summary>
    ''' 背景画像再描画　※複合集計時のみ
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function UpdateVectorPictureOnlyBackImage() As Bitmap
        ' Re-merges the existing layers only, so a change to the background image or its
        ' visibility appears without redrawing any stroke.
        Dim width As Integer = _trackLinePicture.Width
        Dim height As Integer = _trackLinePicture.Height

        Return CombineTrackVectorPicture(width, height)
    End Function


    ''' <summary>
    ''' 各種情報の結合
    ''' </summary>
    ''' <param name="width">画像幅</param>
    ''' <param name="height">画像高さ</param>
    ''' <returns>合成後の画像</returns>
    Private Shared Function CombineTrackVectorPicture(width As Integer, height As Integer) As Image
        ' Merges the background and the four layers into a new bitmap of the given size; the
        ' caller owns the result.
        Dim dst As Image

        ' A fresh bitmap is created each time, so the layer bitmaps are never shown directly.
        dst = New Bitmap(width, height)

        Using graphics As Graphics = Graphics.FromImage(dst)

            '背景画像を回転
            If TrackVectorBackImage IsNot Nothing AndAlso MainFormInfo.TrackVectorBackImage = True Then
                '今キャンバスに書かれてある幅と高さを取得
                Dim oldDstWidth As Integer = width - TrackVectorBackImage.Width
                Dim oldDstHeight As Integer = height - TrackVectorBackImage.Height
                Dim oldDstX As Integer = CInt(oldDstWidth / 2)
                Dim oldDstY As Integer = CInt(oldDstHeight / 2)

                '回転用の中心点取得
                Dim oldCx As Single = width / 2
                ' The canvas centre is the pivot of the background rotation.
                Dim oldCy As Single = height / 2

                '回転(Z軸)描画
                graphics.TranslateTransform(-oldCx, -oldCy)
                graphics.RotateTransform(TrackVectorInfo.VectorRotate, Drawing2D.MatrixOrder.Append)
                graphics.TranslateTransform(oldCx, oldCy, Drawing2D.MatrixOrder.Append)
                ' The image is drawn at its own size, not stretched to the canvas.
                graphics.DrawImage(TrackVectorBackImage, oldDstX, oldDstY, TrackVectorBackImage.Width, TrackVectorBackImage.Height)

                '回転のリセット
                graphics.ResetTransform()
            End If

            'グリッド・トラック・ベクトル・点群線を合成
            graphics.DrawImage(_gridPicture, 0, 0, width, height)
            ' Hiding the track skips its merge but keeps the layer for a later re-merge.
            If MainFormInfo.TrackHihyoji = False Then
                graphics.DrawImage(_trackLinePicture, 0, 0, width, height)
            End If
            graphics.DrawImage(_vectorLinePicture, 0, 0, width, height)
            ' The point-cloud layer is merged only while its check box is ticked.
            If Not (_MainForm.CheckBox_PointCloud.Checked = False) Then
                graphics.DrawImage(_PointCloudPicture, 0, 0, width, height)
            End If

        End Using
        Return dst

    End Function

    ''' <summary>
    ''' ▼グリッド描画
    ''' </summary>
    ''' <param name="gW"></param>
    ''' <param name="gH"></param>
    Private Shared Sub DrawGridPicuture(gW As Single, gH As Single)
        ' Draws a 2-pixel red frame, then GridSplitCount dashed grey lines in each direction, each
        ' labelled with its distance in metres. Labels come from _kyoriX and _kyoriY, so
        ' CalcDistanceAndPitch must run first.
        Try
            Using graphics As Graphics = Graphics.FromImage(_gridPicture)
                Dim gridSplitCount As Integer = MainFormInfo.GridSplitCount
                '▼枠線描画
                '描画したい線の左上の座標を指定

                Dim x1 As Single = 1
                ' Frame corners are inset by one pixel so the 2-pixel pen stays inside the bitmap.
                Dim y1 As Single = 1
                '描画したい直線の右下の座標を指定
                Dim x2 As Single = gW - 1
                ' The far frame corner is one pixel inside the bitmap's width and height.
                Dim y2 As Single = gH - 1

                '縦線/横線の描画
                Dim thickPen As Pen = New Pen(Color.FromArgb(255, 255, 0, 0), 2)

                'ラインを描画
                graphics.DrawLine(thickPen, x1, y1, x2, y1)
                ' The four sides are drawn as separate lines: top, left, right and bottom.
                graphics.DrawLine(thickPen, x1, y1, x1, y2)
                graphics.DrawLine(thickPen, x2, y1, x2, y2)
                graphics.DrawLine(thickPen, x1, y2, x2, y2)

                '▼グリッド描画
                '縦線/横線の描画
                'ペン
                Dim thinPen As Pen = New Pen(Color.FromArgb(255, 128, 128, 128), 1)
                ' The centre pen is created but the loops below use only the dashed thin pen.
                Dim centerPen As Pen = New Pen(Color.FromArgb(255, 255, 0, 0), 1)
                thinPen.DashStyle = Drawing2D.DashStyle.Dash

                '文字描画
                graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                '縦線
                Dim i As Integer
                ' This loop draws the horizontal lines. With gH 600 and 4 splits they fall at y
                ' 150, 300, 450 and 600, so the last one sits on the bottom edge.
                For i = 1 To gridSplitCount
                    '1本の 始点と終点座標
                    x1 = 1
                    x2 = gW - 3
                    ' i times a Single divided by an Integer yields a Single, so positions keep
                    ' fractions, for example 600 / 7 ≈ 85.71.
                    y1 = i * gH / gridSplitCount
                    y2 = i * gH / gridSplitCount
                    'ラインを描画
                    graphics.DrawLine(thinPen, x1, y2, x2, y2)

                    '線に沿って文字配置
                    'フォントや色を指定
                    Dim labelValue As Double = i * (_kyoriY / gridSplitCount)
                    ' Label value is i times the canvas height in metres over the split count. A
                    ' 2000-metre height with 4 splits gives 500.00, 1000.00, 1500.00 and 2000.00,
                    ' counted from the top.
                    Dim lightGrayFont As New Drawing.Font("MS Gothic", 8, FontStyle.Regular, GraphicsUnit.Point)
                    ' Two decimals are always shown, for example 333.333 becomes 333.33.
                    Dim labelText As String = Format(labelValue, "0.00")
                    Dim labelSize As Size = TextRenderer.MeasureText(graphics, labelText, lightGrayFont, New Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)

                    ' The label's measured height lifts it so it sits just above its line at the
                    ' left edge.
                    graphics.DrawString(labelText, lightGrayFont, Brushes.Gray, x1, y1 - labelSize.Height)

                Next
                '横線
                For i = 1 To gridSplitCount
                    '1本の 始点と終点座標
                    x1 = i * gW / gridSplitCount
                    x2 = i * gW / gridSplitCount
                    y1 = 1
                    y2 = gH - 3

                    'ラインを描画
                    graphics.DrawLine(thinPen, x1, y1, x1, y2)

                    '線に沿って文字配置
                    'フォントや色を指定
                    Dim labelValue As Double = i * (_kyoriX / gridSplitCount)
                    ' Label value is i times the canvas width in metres over the split count,
                    ' printed with two decimals.
                    Dim lightGrayFont As New Drawing.Font("MS Gothic", 8, FontStyle.Regular, GraphicsUnit.Point)
                    Dim labelText As String = Format(labelValue, "0.00")
                    Dim labelSize As Size = TextRenderer.MeasureText(graphics, labelText, lightGrayFont, New Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)

                    Const labelRightMargin As Integer = 3
                    ' Labels are right-aligned to their line with a 3-pixel gap and placed at the
                    ' top edge.
                    graphics.DrawString(labelText, lightGrayFont, Brushes.Gray, x1 - labelSize.Width - labelRightMargin, y1)

                Next
            End Using
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so a partly drawn grid still reaches the merge.
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンパス描画
    ''' </summary>
    Public Shared Sub DrawCompass()
        ' Draws a four-pointed star on the grid layer, rotated by the view angle, with an "N" at
        ' its north tip and the angle printed beneath.
        Try
            ' Nothing is drawn while the direction check box is unticked.
            If _MainForm.CheckBox_ShowDirection.Checked = False Then Exit Sub

            ' Integer.Parse receives 45 as the string "45", so newWidth is 90. It sets the star's
            ' horizontal position and the y of the degree label.
            Dim newWidth As Single = Integer.Parse(45) * 2

            Dim ColorPointNorth As Color = Color.Black
            Dim ColorPointSouth As Color = Color.White
            Dim alphaN As Integer = 1
            Dim alphaS As Integer = 1

            ' Alpha is (100 - 1) * 255 / 100 = 252.45, which the Integer parameter rounds to 252,
            ' so both colours are nearly opaque.
            ColorPointNorth = Color.FromArgb((100 - alphaN) * 255 / 100, ColorPointNorth)
            ColorPointSouth = Color.FromArgb((100 - alphaS) * 255 / 100, ColorPointSouth)

            Dim brushN As Brush = New SolidBrush(ColorPointNorth)
            Dim brushS As Brush = New SolidBrush(ColorPointSouth)

            Dim pencilBlack As New Pen(Brushes.Black, 1)

            ' k is the star's radius in pixels. The centre p is (90 - 50, 5 + 37.5), which is (40,
            ' 42.5).
            Dim k As Single = 25
            '四角形の左上座標
            Dim p As New PointF((newWidth - (k * 2)), (5 + k * 1.5))

            ' Using VectorRotate makes the star turn together with the rotated track and
            ' background.
            Dim angle As Single = TrackVectorInfo.VectorRotate
            '角度設定

            '描画
            Using compass_Picture As Graphics = graphics.FromImage(_gridPicture)
                ' The previous smoothing mode is saved and restored after the anti-aliased
                ' drawing.
                Dim SmoothingMode As Drawing2D.SmoothingMode = compass_Picture.SmoothingMode
                compass_Picture.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


                '端点
                Dim fontColor As Drawing.Font = _normalFont

                'ラベルのサイズを指定Singleを返す
                Dim sng_MeasureString As SizeF = compass_Picture.MeasureString("N", fontColor)

                Dim cnt As Double = Math.Sqrt(Math.Pow(sng_MeasureString.Width, 2) + Math.Pow(sng_MeasureString.Height, 2))

                '図形→回転
                compass_Picture.TranslateTransform(p.X, p.Y)
                compass_Picture.ScaleTransform(1, 1) '拡大
                compass_Picture.RotateTransform(angle) '回転 (右回り)

                ' Nine points trace the star: tips at (0,1), (1,0), (0,-1) and (-1,0) separated by
                ' inner points at ±0.2, with the last point repeating the first to close the
                ' outline.
                Dim arrX() As Single = {0, 0.2, 1, 0.2, 0, -0.2, -1, -0.2, 0} '図形を構成する点のX座標を配列に格納する
                Dim arrY() As Single = {1, 0.2, 0, -0.2, -1, -0.2, 0, 0.2, 1} '図形を構成する点のY座標を配列に格納する
                Dim dPointF(2) As PointF

                Dim sf As New StringFormat
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center

                ' Each pass fills the triangle from point i to point i+1 to the centre, giving 8
                ' triangles. Even passes use the dark brush and odd passes the light one, so each
                ' arm shows a dark half and a light half.
                For i = 0 To arrX.Length - 1 - 1 Step 1
                    ' Points are scaled by k. For example, pass 0 joins (0, 25) to (5, 5) and the
                    ' centre.
                    dPointF(0).X = k * arrX(i + 0)
                    dPointF(0).Y = k * arrY(i + 0)
                    dPointF(1).X = k * arrX(i + 1)
                    dPointF(1).Y = k * arrY(i + 1)
                    dPointF(2).X = (k * 0)
                    dPointF(2).Y = (k * 0)

                    If i Mod 2 = 0 Then
                        compass_Picture.FillPolygon(brushN, dPointF)
                    Else
                        compass_Picture.FillPolygon(brushS, dPointF)
                    End If
                    compass_Picture.DrawPolygon(pencilBlack, dPointF)


                    ' Pass 4 starts at (0, -1) times k, which is (0, -25) and lies upward on a
                    ' Y-down image, so this is the north tip. Far line alignment puts the "N" just
                    ' above it, and the letter turns with the star.
                    If i = 4 Then
                        sf.LineAlignment = StringAlignment.Far
                        compass_Picture.DrawString("N", fontColor, brushN, dPointF(0).X + 2, dPointF(0).Y, sf)
                    End If
                Next

                ' The transform is reset so the degree label is placed in plain image coordinates.
                compass_Picture.ResetTransform() '変換を無しに戻す

                ' The angle is printed with no decimals, for example 37.6 gives "38deg".
                Dim sTemp As String = String.Format("{0:0}deg", angle)

                ' Centred at (45, 90). The StringFormat still has Far line alignment from the
                ' loop, so the text ends at y 90.
                compass_Picture.DrawString(sTemp, fontColor, brushN, newWidth / 2, newWidth, sf)

                'グラフィックのスムージングモードを元に戻す
                compass_Picture.SmoothingMode = SmoothingMode
            End Using

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ▼トラックライン描画(Combo)
    ''' </summary>
    Private Shared Sub DrawTrackLinePicture()
        ' Chooses which track lines to draw from the MainFormInfo mode flags, then stores the
        ' on-screen start and end of the recorded track for other parts of the form.
        Try
            Using graphics As Graphics = Graphics.FromImage(_trackLinePicture)
                ' The first true case wins, checked in the order Combo, BT, GGA, VTG. If no flag
                ' is set, nothing is drawn.
                Select Case True
                    Case MainFormInfo.Combo
                        '①BT
                        If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                            '2023/10/23 ComboでのABT指定に対応
                            DrawTrackLineABT(0, graphics)
                            ' Combo with ABT colouring draws only the BT and GGA tracks. Without
                            ' ABT, the VTG track is added when VTG data exists.
                            DrawTrackLineABT(1, graphics)
                        Else
                            DrawTrackLineNormal(0, graphics)
                            DrawTrackLineNormal(1, graphics)
                            If (HasAnyVTGData = True) Then
                                DrawTrackLineNormal(2, graphics)
                            End If
                        End If
                    Case MainFormInfo.BT
                        If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                            DrawTrackLineABT(0, graphics)
                        Else
                            DrawTrackLineNormal(0, graphics)
                        End If
                    Case MainFormInfo.GGA
                        If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                            DrawTrackLineABT(1, graphics)
                        Else
                            DrawTrackLineNormal(1, graphics)
                        End If
                    Case MainFormInfo.VTG
                        If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                            ' In VTG mode with ABT colouring, the GGA distance source (type 1) is
                            ' drawn.
                            DrawTrackLineABT(1, graphics)
                        Else
                            'ABT-VTG未定義のため
                            DrawTrackLineNormal(2, graphics)
                        End If
                End Select
            End Using

            ' The list is empty in Combo mode, because the drawers record entries only outside it.
            ' Otherwise Y is flipped against the client height: with height 600, an image Y of 100
            ' becomes 500.
            If 1 > TrackVectorLocationInfoList.Count Then
                TrackStartPoint = Nothing
                TrackEndPoint = Nothing
            Else
                Dim startPointX As Integer = (TrackVectorLocationInfoList.First().X)
                Dim startPointY As Integer = (TrackVectorLocationInfoList.First().Y)
                Dim endPointX As Integer = (TrackVectorLocationInfoList.Last().X)
                Dim endPointY As Integer = (TrackVectorLocationInfoList.Last().Y)
                TrackStartPoint = New Point(startPointX, _MainForm.PictureBox_TrackVector.ClientSize.Height - startPointY)
                TrackEndPoint = New Point(endPointX, _MainForm.PictureBox_TrackVector.ClientSize.Height - endPointY)
            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼点群描画(Combo)
    ''' </summary>
    Private Shared Sub DrawPointCloud()
        ' Draws the point cloud for the active single-source mode, then refreshes the stored start
        ' and end points from the location list in the same way as the track drawer.
        Try
            Using graphics As Graphics = Graphics.FromImage(_PointCloudPicture)
                Select Case True
                    Case MainFormInfo.Combo
                        ' Combo mode leaves the Sub at once; the Using block still disposes the
                        ' Graphics, and the stored start and end points are left unchanged.
                        Exit Sub
                        '①BT
                    Case MainFormInfo.BT
                        ' calcXYZpointcloud runs before each draw. The type argument only selects
                        ' the averaged-ensemble limit; the position source is chosen by the
                        ' tracking-source radio buttons.
                        calcXYZpointcloud()
                        DrawPointCloud(0, graphics)
                    Case MainFormInfo.GGA
                        calcXYZpointcloud()
                        DrawPointCloud(1, graphics)
                    Case MainFormInfo.VTG
                        calcXYZpointcloud()
                        DrawPointCloud(2, graphics)
                End Select
                ' The depth legend is added only when legends are on and the cloud is coloured by
                ' depth.
                If (Pblc.MainFormInfo.TrackVectorLegend = True AndAlso Pblc.TrackVectorInfo.PointCloud_Depth = True) Then DrawPointCloudLegend(graphics)

            End Using

            ' An empty list clears both stored points; otherwise they are taken from the first and
            ' last entries with Y flipped.
            If 1 > TrackVectorLocationInfoList.Count Then
                TrackStartPoint = Nothing
                TrackEndPoint = Nothing
            Else
                Dim startPointX As Integer = (TrackVectorLocationInfoList.First().X)
                Dim startPointY As Integer = (TrackVectorLocationInfoList.First().Y)
                Dim endPointX As Integer = (TrackVectorLocationInfoList.Last().X)
                Dim endPointY As Integer = (TrackVectorLocationInfoList.Last().Y)
                TrackStartPoint = New Point(startPointX, _MainForm.PictureBox_TrackVector.ClientSize.Height - startPointY)
                TrackEndPoint = New Point(endPointX, _MainForm.PictureBox_TrackVector.ClientSize.Height - endPointY)
            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼トラックライン描画(Or BTor VTG)
    ''' </summary>
    Private Shared Sub DrawTrackLinePictureOnlyBTorVTG()
        ' Radio-button driven track drawing without GGA: BT, VTG, or Combo, which draws both. ABT
        ' colouring is used when it is enabled.
        Try
            Using graphics As Graphics = Graphics.FromImage(_trackLinePicture)
                '①BT
                If (_MainForm.RadioButtonDrawBT.Checked = True) Then
                    If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                        DrawTrackLineABT(0, graphics)
                    Else
                        DrawTrackLineNormal(0, graphics)
                    End If
                    '②VTG
                ElseIf (_MainForm.RadioButtonDrawVTG.Checked = True) Then
                    If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                        DrawTrackLineABT(2, graphics)
                    Else
                        DrawTrackLineNormal(2, graphics)
                    End If
                ElseIf (_MainForm.RadioButtonDrawCombo.Checked = True) Then
                    ' Combo draws BT first and VTG on top of it.
                    If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                        DrawTrackLineABT(0, graphics)
                        DrawTrackLineABT(2, graphics)
                    Else
                        DrawTrackLineNormal(0, graphics)
                        DrawTrackLineNormal(2, graphics)
                    End If
                End If
            End Using
        Catch ex As Exception
            ' Errors are logged and the track layer keeps whatever was drawn before the failure.
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼トラックライン描画(OnlyGGA)
    ''' </summary>
    Private Shared Sub DrawTrackLinePictureOnlyGGA()
        ' Always draws the GGA distance source (type 1), either ABT-coloured or plain.
        Try
            Using graphics As Graphics = Graphics.FromImage(_trackLinePicture)
                If (TrackVectorInfo.IsUseTrackLineABT = True) Then
                    DrawTrackLineABT(1, graphics)
                Else
                    DrawTrackLineNormal(1, graphics)
                End If
            End Using
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼トラックライン描画(Normal)
    ''' </summary>
    ''' <param name="drawType"></param>
    ''' <param name="grf"></param>
    Private Shared Sub DrawTrackLineNormal(drawType As Integer, ByRef grf As Graphics)
        '引数.ペン
        Dim pen As Pen = Nothing
        ' Draws one segment per pair of consecutive ensembles in the view range. Outside Combo
        ' mode it records one location entry per segment start plus one for the last point, which
        ' is what the location list holds for the form.
        Try

            Dim i As Integer
            Dim targetVector As TrackVectorPictureInfoClass = TrackVectorInfo

            Dim sigmaDistanceNorth() As Single = Nothing
            Dim sigmaDistanceEast() As Single = Nothing
            Dim sigmaDistance() As Single = Nothing

            ' Without GGA quality data the non-RTK track option is switched off.
            If (Pblc.finalData.GgaQuality Is Nothing) Then targetVector.UseTrackLineNotRTK = False


            ' In VB, AndAlso binds tighter than OrElse. So internal GGA is used when there is
            ' internal but no external GGA, or whenever the config selects internal GGA; text mode
            ' then reads the generic type-1 arrays instead.
            If (drawType = 1) Then  'GGA
                If (Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData = True OrElse mdlData.cfg4.selectInternalGGAdis = True) Then

                    If (_mdlClicAction.TextMode) Then
                        sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(drawType)
                        sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(drawType)
                        sigmaDistance = ClassGetData.GetSigmaDistance(drawType)
                    Else
                        sigmaDistanceNorth = ClassGetData.GetSigmaInGGADistanceN()
                        sigmaDistanceEast = ClassGetData.GetSigmaInGGADistanceE()
                        sigmaDistance = ClassGetData.GetSigmaInGGADistance()
                    End If
                Else
                    sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(drawType)
                    sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(drawType)
                    sigmaDistance = ClassGetData.GetSigmaDistance(drawType)
                End If
            Else
                sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(drawType)
                sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(drawType)
                sigmaDistance = ClassGetData.GetSigmaDistance(drawType)
            End If

            Dim rtk As Integer

            Dim path As New Drawing2D.GraphicsPath

            Dim col As Color = New Color
            Dim lineWidth As Integer = 0

            ' Colour and width come from the settings for the source type. Any other type leaves
            ' an empty colour and a width of 0.
            Select Case drawType
                Case 0  'BT
                    col = targetVector.TrackLineColorBT
                    lineWidth = targetVector.TrackLineWidthBT

                Case 1  'GGA
                    col = targetVector.TrackLineColorGGA
                    lineWidth = targetVector.TrackLineWidthGGA

                Case 2  'VTG
                    col = targetVector.TrackLineColorVTG
                    lineWidth = targetVector.TrackLineWidthVTG

            End Select

            'トラックラインの色が適用されるなら
            If targetVector.CanUseTrackLineColor Then
                If _MainForm.CheckBox_TextModeSelect.Checked Then
                    col = TrackLineInfoList.Find(Function(p) p.FileName = Bi_FileName).UseColor
                Else
                    Bi_FileName = System.IO.Path.GetFileName(LoadFilePath)
                    col = TrackLineInfoList.Find(Function(p) p.FileName = Bi_FileName).UseColor
                End If
            End If

            ' Velocity, bed-load velocity and flow direction are read once here for the location
            ' entries.
            Dim vel3 As Single(,) = ClassGetData.GetVelocity()
            Dim bedan As Single() = ClassGetData.GetBLV()
            Dim rn(,) As Single = ClassGetData.GetRyukou()

            '前の座標と指される座標の保持
            Dim beforeX As Single = 0
            Dim beforeY As Single = 0
            Dim X As Single = 0
            Dim Y As Single = 0

            'リスト追加用,指される座標
            Dim singleList As TrackVectorLocationInfoClass = Nothing

            'GGAのリストのコピー
            Dim nowGGALLList As List(Of LatiudeLongitudeInfoClass) = myFnc.GetGGALatitudeLongitudeList()

            '回転行列用
            Dim wkTempX As Single = 0
            Dim wkTempY As Single = 0
            Dim cxy As Single = 0
            Dim cxx As Single = 0

            ' The 1-based drawing range shared through DrawStartEns and DrawEndEns.
            Dim viewStartEnsNum As Integer = DrawStartEns
            Dim viewEndEnsNum As Integer = DrawEndEns

            '平均線を描画するか否か
            If (Pblc.AverageData IsNot Nothing AndAlso mdlData.cfg2.selectAve = True AndAlso mdlData.cfg2.AveDistance = True) Then
                '2022/10/12 真の平均描画処理追加
                Dim newTotalNum As Integer = 0
                ' Averaged data has its own ensemble count per source, and the range is clamped to
                ' it. With TotalEnsNum 500, DrawEndEns 500 and an averaged BT count of 50, the end
                ' becomes 50; a start of 60 also becomes 50, leaving no segment.
                Select Case drawType
                    Case 0  'BT
                        newTotalNum = Pblc.AverageData.BTTotalEnsNum

                    Case 1  'GGA
                        ' For GGA in Combo mode, the external count is used when external GGA
                        ' exists. Otherwise the tracking-source radio button chooses between
                        ' internal and external.
                        If (_MainForm.RadioButtonDrawCombo.Checked = True) Then
                            If (Pblc.HasExternalGGAData = True) Then
                                newTotalNum = Pblc.AverageData.GGATotalEnsNum
                            Else
                                newTotalNum = Pblc.AverageData.InGGATotalEnsNum
                            End If
                        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                            newTotalNum = Pblc.AverageData.InGGATotalEnsNum
                        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                            newTotalNum = Pblc.AverageData.GGATotalEnsNum
                        End If

                    Case 2  'VTG
                        newTotalNum = Pblc.AverageData.VTGTotalEnsNum
                End Select
                ' A bound equal to the raw total is moved to the averaged total, and any bound
                ' past the averaged total is clamped to it.
                If (viewStartEnsNum = Pblc.TotalEnsNum) Then viewStartEnsNum = newTotalNum
                If (viewEndEnsNum = Pblc.TotalEnsNum) Then viewEndEnsNum = newTotalNum
                If (newTotalNum < viewStartEnsNum) Then viewStartEnsNum = newTotalNum
                If (newTotalNum < viewEndEnsNum) Then viewEndEnsNum = newTotalNum

            End If

            ' Index i joins ensemble i to ensemble i+1 (0-based). Start 1 and end 5 give i from 0
            ' to 3, so four segments; equal start and end give none.
            For i = viewStartEnsNum - 1 To viewEndEnsNum - 2

                beforeX = (_startX + sigmaDistanceEast(i)) * _drawPitchX
                beforeY = _trackLinePicture.Height - (_startY + sigmaDistanceNorth(i)) * _drawPitchY
                X = (_startX + sigmaDistanceEast(i + 1)) * _drawPitchX
                Y = _trackLinePicture.Height - (_startY + sigmaDistanceNorth(i + 1)) * _drawPitchY

                ' Bottom-track distances are rotated by Pblc.MagneticWkValue when it is non-zero;
                ' other sources are used as read.
                If (drawType = 0) AndAlso (Not Pblc.MagneticWkValue = 0) Then      'BT
                    cxx = CalcRotateMatrixFromX(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
                    cxy = CalcRotateMatrixFromY(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
                Else
                    cxx = sigmaDistanceEast(i)
                    cxy = sigmaDistanceNorth(i)
                End If

                '視点移動時
                wkTempX = CalcRotateMatrixFromX((_startX + cxx), (_startY + cxy), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                wkTempY = CalcRotateMatrixFromY((_startX + cxx), (_startY + cxy), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                beforeX = wkTempX * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                beforeY = _trackLinePicture.Height - wkTempY * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

                ' The segment's end point goes through the same bottom-track rotation and view
                ' transform as its start.
                If (drawType = 0) Then      'BT
                    cxx = CalcRotateMatrixFromX(sigmaDistanceEast(i + 1), sigmaDistanceNorth(i + 1), Pblc.MagneticWkValue)
                    cxy = CalcRotateMatrixFromY(sigmaDistanceEast(i + 1), sigmaDistanceNorth(i + 1), Pblc.MagneticWkValue)
                Else
                    cxx = sigmaDistanceEast(i + 1)
                    cxy = sigmaDistanceNorth(i + 1)
                End If

                '視点移動時
                wkTempX = CalcRotateMatrixFromX(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
                wkTempY = CalcRotateMatrixFromY(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
                X = wkTempX * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                Y = _trackLinePicture.Height - wkTempY * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

                path.AddLine(Convert.ToSingle(Math.Round(beforeX, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(beforeY, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(X, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(Y, 2, MidpointRounding.AwayFromZero)))


                '呼び出し元を判定

                If drawType = 1 Then    'GGA

                    ' With the RTK option ticked, GGA segments are black for internal GGA and for
                    ' quality other than 4. Without quality data they are black outside text mode
                    ' and use the file colour in text mode. Otherwise the configured colour is
                    ' used.
                    If cfgVectorDraw.Check_RTKfix.Checked = True Then
                        If _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                            pen = New Pen(Color.FromArgb(255, Color.Black), lineWidth)

                        ElseIf Pblc.finalData.GgaQuality Is Nothing Then
                            'add 2022/10/25
                            'ない場合はトラック線の色を黒に
                            If _mdlClicAction.TextMode Then
                                pen = New Pen(Color.FromArgb(255, col.R, col.G, col.B), lineWidth)
                            Else
                                pen = New Pen(Color.FromArgb(255, Color.Black), lineWidth)

                            End If
                        Else

                            ' Quality is read from the averaged data when the averaging check box
                            ' is ticked, indexed by the segment's first ensemble.
                            If _MainForm.CheckBox_Analysis_Average.Checked = True Then
                                rtk = Pblc.AverageData.GgaQuality(i)
                            Else
                                rtk = Pblc.finalData.GgaQuality(i)
                            End If
                            'GGA,rtk
                            If (Not (rtk = 4)) Then
                                pen = New Pen(Color.FromArgb(255, Color.Black), lineWidth)
                            Else
                                pen = New Pen(Color.FromArgb(255, col.R, col.G, col.B), lineWidth)
                            End If
                        End If
                    Else
                        pen = New Pen(Color.FromArgb(255, col.R, col.G, col.B), lineWidth)
                    End If

                ElseIf drawType = 2 Then    'VTG
                    pen = New Pen(Color.FromArgb(255, col.R, col.G, col.B), lineWidth)

                ElseIf drawType = 0 Then    'BT
                    pen = New Pen(Color.FromArgb(255, col.R, col.G, col.B), lineWidth)
                End If

                ' The segment is drawn with the pen chosen above; the GraphicsPath collects the
                ' same rounded coordinates.
                grf.DrawLine(pen, beforeX, beforeY, X, Y)

                ' Entries are recorded only outside Combo mode, where several tracks share one
                ' picture.
                If Not _MainForm.RadioButtonDrawCombo.Checked Then

                    singleList = New TrackVectorLocationInfoClass()
                    ' Pixel positions are rounded to two decimals, half away from zero. Entry i
                    ' stores ensemble number i+1, the 1-based number of the segment's start.
                    singleList.X = Convert.ToSingle(Math.Round(beforeX, 2, MidpointRounding.AwayFromZero))
                    singleList.Y = Convert.ToSingle(Math.Round(beforeY, 2, MidpointRounding.AwayFromZero))
                    If (nowGGALLList.Count < i + 1) Then
                        singleList.Latitude = 0
                        singleList.Longitude = 0
                    Else

                        singleList.Latitude = nowGGALLList(i).Latitude
                        singleList.Longitude = nowGGALLList(i).Longitude
                    End If

                    singleList.EnsNo = i + 1

                    singleList.Distance = sigmaDistance(i)
                    ' Flow direction and velocity come from column bNo. Bed-load mode stores the
                    ' bed-load velocity instead of the cell velocity.
                    singleList.FlowDirection = rn(i, bNo)

                    If (MainFormInfo.BedloadVel) Then
                        singleList.Velocity = bedan(i)
                    Else
                        singleList.Velocity = vel3(i, bNo)
                    End If

                    TrackVectorLocationInfoList.Add(singleList)

                End If
            Next

            ' Adds the final point. X and Y still hold the last segment's end, or 0 if no segment
            ' was drawn. The GGA lookup uses DrawEndEns while the other fields use the possibly
            ' clamped viewEndEnsNum.
            If Not _MainForm.RadioButtonDrawCombo.Checked() Then

                singleList = New TrackVectorLocationInfoClass()
                singleList.X = Convert.ToSingle(Math.Round(X, 2, MidpointRounding.AwayFromZero))
                singleList.Y = Convert.ToSingle(Math.Round(Y, 2, MidpointRounding.AwayFromZero))

                If nowGGALLList.Count < DrawEndEns Then
                    singleList.Latitude = 0
                    singleList.Longitude = 0
                Else
                    singleList.Latitude = nowGGALLList(DrawEndEns - 1).Latitude
                    singleList.Longitude = nowGGALLList(DrawEndEns - 1).Longitude
                End If

                singleList.EnsNo = viewEndEnsNum

                singleList.Distance = sigmaDistance(viewEndEnsNum - 1)
                singleList.FlowDirection = rn(viewEndEnsNum - 1, bNo)

                If (MainFormInfo.BedloadVel) Then
                    singleList.Velocity = bedan(viewEndEnsNum - 1)
                Else
                    singleList.Velocity = vel3(viewEndEnsNum - 1, bNo)
                End If

                TrackVectorLocationInfoList.Add(singleList)

            End If


        Catch ex As Exception
            ' The exception is rethrown unchanged; the calling picture method catches and logs it.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' ▼点群描画
    ''' </summary>
    ''' <param name="drawType"></param>
    ''' <param name="grf"></param>
    Private Shared Sub DrawPointCloud(drawType As Integer, ByRef grf As Graphics)
        ' Plots, for each ensemble in range, dots for the centre and beams 1 to 5. Each dot goes
        ' through the same rotation and scaling as the track, and is coloured in single, per-beam
        ' or depth mode.
        Try
            Dim B0 As Color = Nothing
            Dim B1 As Color = Nothing
            Dim B2 As Color = Nothing
            Dim B3 As Color = Nothing
            Dim B4 As Color = Nothing
            Dim B5 As Color = Nothing
            Dim cB0 As ColorInfo = Nothing
            Dim cB1 As ColorInfo = Nothing
            Dim cB2 As ColorInfo = Nothing
            Dim cB3 As ColorInfo = Nothing
            Dim cB4 As ColorInfo = Nothing
            Dim cB5 As ColorInfo = Nothing

            Dim cellX1() As Double = Nothing
            Dim cellY1() As Double = Nothing
            Dim cellX2() As Double = Nothing
            Dim cellY2() As Double = Nothing
            Dim cellX3() As Double = Nothing
            Dim cellY3() As Double = Nothing
            Dim cellX4() As Double = Nothing
            Dim cellY4() As Double = Nothing
            Dim cellX5() As Double = Nothing
            Dim cellY5() As Double = Nothing
            Dim dataNS() As Single = Nothing
            Dim dataEW() As Single = Nothing
            Dim dataB1 As Double() = Nothing
            Dim dataB2 As Double() = Nothing
            Dim dataB3 As Double() = Nothing
            Dim dataB4 As Double() = Nothing
            Dim dataB5 As Double() = Nothing
            Dim dataB0 As Double() = Nothing

            Dim ptSize As Integer
            ' The threshold is parsed from the colour-scale maximum box; non-numeric text throws.
            ' Only values below it are plotted.
            Dim minLimit As Single = CSng(cfgVectorDraw.TextBox_ColorScaleMax_Point.Text)

            ' A point size of 0 means the size set in the numeric box is used.
            If TrackVectorInfo.PointSize = 0 Then
                ptSize = CInt(cfgVectorDraw.NumericUpDown_PointCloudSize.Value)

            Else
                ptSize = TrackVectorInfo.PointSize

            End If

            ' The cellX arrays hold north distances and the cellY arrays east distances, so cellY
            ' values feed X and cellX values feed Y below.
            cellX1 = Pblc.finalData.ΣB1dis_N
            cellY1 = Pblc.finalData.ΣB1dis_E
            cellX2 = Pblc.finalData.ΣB2dis_N
            cellY2 = Pblc.finalData.ΣB2dis_E
            cellX3 = Pblc.finalData.ΣB3dis_N
            cellY3 = Pblc.finalData.ΣB3dis_E
            cellX4 = Pblc.finalData.ΣB4dis_N
            cellY4 = Pblc.finalData.ΣB4dis_E
            cellX5 = Pblc.finalData.ΣB5dis_N
            cellY5 = Pblc.finalData.ΣB5dis_E


            ' The centre dot follows the tracking source chosen by radio button. If none is
            ' checked, both arrays stay Nothing.
            Select Case True
                Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                    dataEW = Pblc.finalData.ΣBTdis_E
                    dataNS = Pblc.finalData.ΣBTdis_N
                Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                    dataEW = Pblc.finalData.ΣGGAdis_E
                    dataNS = Pblc.finalData.ΣGGAdis_N
                Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                    dataEW = Pblc.finalData.ΣInGGAdis_E
                    dataNS = Pblc.finalData.ΣInGGAdis_N
                Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                    dataEW = Pblc.finalData.ΣVTGdis_E
                    dataNS = Pblc.finalData.ΣVTGdis_N
            End Select
            ' Per-beam values decide both the depth colour and whether each dot passes the
            ' threshold.
            dataB1 = Pblc.finalData.B1point
            dataB2 = Pblc.finalData.B2point
            dataB3 = Pblc.finalData.B3point
            dataB4 = Pblc.finalData.B4point
            dataB5 = Pblc.finalData.B5point
            dataB0 = Pblc.finalData.Bcenter


            Dim f1x As Single = 0
            Dim f1y As Single = 0
            Dim f2x As Single = 0
            Dim f2y As Single = 0
            Dim f3x As Single = 0
            Dim f3y As Single = 0
            Dim f4x As Single = 0
            Dim f4y As Single = 0
            Dim f5x As Single = 0
            Dim f5y As Single = 0
            Dim f0x As Single = 0
            Dim f0y As Single = 0

            Dim x1 As Single = 0
            Dim y1 As Single = 0
            Dim x2 As Single = 0
            Dim y2 As Single = 0
            Dim x3 As Single = 0
            Dim y3 As Single = 0
            Dim x4 As Single = 0
            Dim y4 As Single = 0
            Dim x5 As Single = 0
            Dim y5 As Single = 0

            Dim ptZeroX As Single = 0
            Dim ptZeroY As Single = 0

            Dim brsh1 As SolidBrush = Nothing
            Dim brsh2 As SolidBrush = Nothing
            Dim brsh3 As SolidBrush = Nothing
            Dim brsh4 As SolidBrush = Nothing
            Dim brsh5 As SolidBrush = Nothing
            Dim brshZero As SolidBrush = Nothing

            Dim i As Integer


            '描画を始めるアンサンブルNo
            Dim viewStartEnsNum As Integer = DrawStartEns
            Dim viewEndEnsNum As Integer = DrawEndEns

            '平均データの場合は描画範囲を調整
            If (Pblc.AverageData IsNot Nothing AndAlso mdlData.cfg2.selectAve = True AndAlso mdlData.cfg2.AveDistance = True) Then
                '2022/10/12 真の平均描画処理追加
                Dim newTotalNum As Integer = 0
                ' For GGA the averaged count follows the internal-GGA config setting, unlike the
                ' track drawer, which follows the radio buttons.
                Select Case drawType
                    Case 0  'BT
                        newTotalNum = Pblc.AverageData.BTTotalEnsNum

                    Case 1  'GGA
                        If mdlData.cfg4.selectInternalGGAdis = True Then
                            newTotalNum = Pblc.AverageData.InGGATotalEnsNum
                        Else
                            newTotalNum = Pblc.AverageData.GGATotalEnsNum
                        End If

                    Case 2  'VTG
                        newTotalNum = Pblc.AverageData.VTGTotalEnsNum
                End Select
                ' Same clamp as for the track.
                If (viewStartEnsNum = Pblc.TotalEnsNum) Then viewStartEnsNum = newTotalNum
                If (viewEndEnsNum = Pblc.TotalEnsNum) Then viewEndEnsNum = newTotalNum
                If (newTotalNum < viewStartEnsNum) Then viewStartEnsNum = newTotalNum
                If (newTotalNum < viewEndEnsNum) Then viewEndEnsNum = newTotalNum

            End If


            ' Uses the same index range as the track segments, from start-1 to end-2.
            For i = viewStartEnsNum - 1 To viewEndEnsNum - 2

                f0x = (_startX + dataEW(i)) * _drawPitchX - (ptSize / 2)
                f0y = _trackLinePicture.Height - (_startY + dataNS(i)) * _drawPitchY - (ptSize / 2)
                f1x = (_startX + cellY1(i)) * _drawPitchX - (ptSize / 2)
                f1y = _trackLinePicture.Height - (_startY + cellX1(i)) * _drawPitchY - (ptSize / 2)
                f2x = (_startX + cellY2(i)) * _drawPitchX - (ptSize / 2)
                f2y = _trackLinePicture.Height - (_startY + cellX2(i)) * _drawPitchY - (ptSize / 2)
                f3x = (_startX + cellY3(i)) * _drawPitchX - (ptSize / 2)
                f3y = _trackLinePicture.Height - (_startY + cellX3(i)) * _drawPitchY - (ptSize / 2)
                f4x = (_startX + cellY4(i)) * _drawPitchX - (ptSize / 2)
                f4y = _trackLinePicture.Height - (_startY + cellX4(i)) * _drawPitchY - (ptSize / 2)
                f5x = (_startX + cellY5(i)) * _drawPitchX - (ptSize / 2)
                f5y = _trackLinePicture.Height - (_startY + cellX5(i)) * _drawPitchY - (ptSize / 2)

                ' Bottom-track positions are rotated by MagneticWkValue when it is non-zero, as
                ' the BT track is.
                If (drawType = 0) AndAlso (Not Pblc.MagneticWkValue = 0) Then      'BT
                    '回転行列値の保持

                    x1 = CalcRotateMatrixFromX(cellY1(i), cellX1(i), Pblc.MagneticWkValue)
                    y1 = CalcRotateMatrixFromY(cellY1(i), cellX1(i), Pblc.MagneticWkValue)
                    x2 = CalcRotateMatrixFromX(cellY2(i), cellX2(i), Pblc.MagneticWkValue)
                    y2 = CalcRotateMatrixFromY(cellY2(i), cellX2(i), Pblc.MagneticWkValue)
                    x3 = CalcRotateMatrixFromX(cellY3(i), cellX3(i), Pblc.MagneticWkValue)
                    y3 = CalcRotateMatrixFromY(cellY3(i), cellX3(i), Pblc.MagneticWkValue)
                    x4 = CalcRotateMatrixFromX(cellY4(i), cellX4(i), Pblc.MagneticWkValue)
                    y4 = CalcRotateMatrixFromY(cellY4(i), cellX4(i), Pblc.MagneticWkValue)
                    x5 = CalcRotateMatrixFromX(cellY5(i), cellX5(i), Pblc.MagneticWkValue)
                    y5 = CalcRotateMatrixFromY(cellY5(i), cellX5(i), Pblc.MagneticWkValue)
                    ptZeroX = CalcRotateMatrixFromX(dataEW(i), dataNS(i), Pblc.MagneticWkValue)
                    ptZeroY = CalcRotateMatrixFromY(dataEW(i), dataNS(i), Pblc.MagneticWkValue)
                Else
                    x1 = cellY1(i)
                    y1 = cellX1(i)
                    x2 = cellY2(i)
                    y2 = cellX2(i)
                    x3 = cellY3(i)
                    y3 = cellX3(i)
                    x4 = cellY4(i)
                    y4 = cellX4(i)
                    x5 = cellY5(i)
                    y5 = cellX5(i)
                    ptZeroX = dataEW(i)
                    ptZeroY = dataNS(i)

                End If

                '視点移動時
                f1x = CalcRotateMatrixFromX((_startX + x1), (_startY + y1), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f1y = CalcRotateMatrixFromY((_startX + x1), (_startY + y1), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f2x = CalcRotateMatrixFromX((_startX + x2), (_startY + y2), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f2y = CalcRotateMatrixFromY((_startX + x2), (_startY + y2), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f3x = CalcRotateMatrixFromX((_startX + x3), (_startY + y3), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f3y = CalcRotateMatrixFromY((_startX + x3), (_startY + y3), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f4x = CalcRotateMatrixFromX((_startX + x4), (_startY + y4), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f4y = CalcRotateMatrixFromY((_startX + x4), (_startY + y4), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f5x = CalcRotateMatrixFromX((_startX + x5), (_startY + y5), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f5y = CalcRotateMatrixFromY((_startX + x5), (_startY + y5), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f0x = CalcRotateMatrixFromX((_startX + ptZeroX), (_startY + ptZeroY), TrackVectorInfo.VectorRotate, _centerX, _centerY)
                f0y = CalcRotateMatrixFromY((_startX + ptZeroX), (_startY + ptZeroY), TrackVectorInfo.VectorRotate, _centerX, _centerY)

                '点表示に変換後、視点移動分移動
                x1 = f1x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                y1 = _trackLinePicture.Height - f1y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY
                x2 = f2x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                y2 = _trackLinePicture.Height - f2y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY
                x3 = f3x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                y3 = _trackLinePicture.Height - f3y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY
                x4 = f4x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                y4 = _trackLinePicture.Height - f4y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY
                x5 = f5x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                y5 = _trackLinePicture.Height - f5y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY
                ptZeroX = f0x * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
                ptZeroY = _trackLinePicture.Height - f0y * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

                '■色の決定
                '単色処理
                If TrackVectorInfo.PointCloud_Mono Then
                    B1 = cfgVectorDraw.Button_Point_single.BackColor
                    B2 = cfgVectorDraw.Button_Point_single.BackColor
                    B3 = cfgVectorDraw.Button_Point_single.BackColor
                    B4 = cfgVectorDraw.Button_Point_single.BackColor
                    B5 = cfgVectorDraw.Button_Point_single.BackColor
                    B0 = cfgVectorDraw.Button_Point_single.BackColor
                    brsh1 = New SolidBrush(Color.FromArgb(255, B1.R, B1.G, B1.B))
                    brsh2 = New SolidBrush(Color.FromArgb(255, B2.R, B2.G, B2.B))
                    brsh3 = New SolidBrush(Color.FromArgb(255, B3.R, B3.G, B3.B))
                    brsh4 = New SolidBrush(Color.FromArgb(255, B4.R, B4.G, B4.B))
                    brsh5 = New SolidBrush(Color.FromArgb(255, B5.R, B5.G, B5.B))
                    brshZero = New SolidBrush(Color.FromArgb(255, B0.R, B0.G, B0.B))
                ElseIf TrackVectorInfo.PointCloud_Beam Then
                    B1 = cfgVectorDraw.Button_Point_B1.BackColor
                    B2 = cfgVectorDraw.Button_Point_B2.BackColor
                    B3 = cfgVectorDraw.Button_Point_B3.BackColor
                    B4 = cfgVectorDraw.Button_Point_B4.BackColor
                    B5 = cfgVectorDraw.Button_Point_B5.BackColor
                    B0 = cfgVectorDraw.Button_Point_B0.BackColor
                    brsh1 = New SolidBrush(Color.FromArgb(255, B1.R, B1.G, B1.B))
                    brsh2 = New SolidBrush(Color.FromArgb(255, B2.R, B2.G, B2.B))
                    brsh3 = New SolidBrush(Color.FromArgb(255, B3.R, B3.G, B3.B))
                    brsh4 = New SolidBrush(Color.FromArgb(255, B4.R, B4.G, B4.B))
                    brsh5 = New SolidBrush(Color.FromArgb(255, B5.R, B5.G, B5.B))
                    brshZero = New SolidBrush(Color.FromArgb(255, B0.R, B0.G, B0.B))
                ElseIf TrackVectorInfo.PointCloud_Depth Then
                    'GradationColor
                    cB1 = GetColorInfoNormal(dataB1(i), TrackVectorInfo.PointCloudColorInfo)
                    cB2 = GetColorInfoNormal(dataB2(i), TrackVectorInfo.PointCloudColorInfo)
                    cB3 = GetColorInfoNormal(dataB3(i), TrackVectorInfo.PointCloudColorInfo)
                    cB4 = GetColorInfoNormal(dataB4(i), TrackVectorInfo.PointCloudColorInfo)
                    cB5 = GetColorInfoNormal(dataB5(i), TrackVectorInfo.PointCloudColorInfo)
                    cB0 = GetColorInfoNormal(dataB0(i), TrackVectorInfo.PointCloudColorInfo)
                    brsh1 = New SolidBrush(Color.FromArgb(255, CInt(cB1.R), CInt(cB1.G), CInt(cB1.B)))
                    brsh2 = New SolidBrush(Color.FromArgb(255, CInt(cB2.R), CInt(cB2.G), CInt(cB2.B)))
                    brsh3 = New SolidBrush(Color.FromArgb(255, CInt(cB3.R), CInt(cB3.G), CInt(cB3.B)))
                    brsh4 = New SolidBrush(Color.FromArgb(255, CInt(cB4.R), CInt(cB4.G), CInt(cB4.B)))
                    brsh5 = New SolidBrush(Color.FromArgb(255, CInt(cB5.R), CInt(cB5.G), CInt(cB5.B)))
                    brshZero = New SolidBrush(Color.FromArgb(255, CInt(cB0.R), CInt(cB0.G), CInt(cB0.B)))
                End If

                ' Each dot is drawn only when its own value is below the threshold, so beams are
                ' filtered independently.
                If dataB1(i) < minLimit Then grf.FillEllipse(brsh1, x1, y1, ptSize, ptSize)
                If dataB2(i) < minLimit Then grf.FillEllipse(brsh2, x2, y2, ptSize, ptSize)
                If dataB3(i) < minLimit Then grf.FillEllipse(brsh3, x3, y3, ptSize, ptSize)
                If dataB4(i) < minLimit Then grf.FillEllipse(brsh4, x4, y4, ptSize, ptSize)
                If dataB5(i) < minLimit Then grf.FillEllipse(brsh5, x5, y5, ptSize, ptSize)
                If dataB0(i) < minLimit Then grf.FillEllipse(brshZero, ptZeroX, ptZeroY, ptSize, ptSize)
            Next
        Catch ex As Exception
            ' Rethrown to the calling picture method, which logs it.
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' ▼トラックライン描画(ABT)
    ''' </summary>
    ''' <param name="drawType"></param>
    ''' <param name="grf"></param>
    Private Shared Sub DrawTrackLineABT(drawType As Integer, ByRef grf As Graphics)
        ' Draws the track with each segment coloured by acoustic bottom-track values. It records
        ' location entries like DrawTrackLineNormal, but keeps unrounded X and Y.
        Dim beforeX As Single = 0
        Dim beforeY As Single = 0
        Dim X As Single = 0
        Dim Y As Single = 0

        Dim sigmaDistanceNorth() As Single = Nothing
        Dim sigmaDistanceEast() As Single = Nothing
        Dim sigmaDistance() As Single = Nothing

        If (drawType = 1) Then  'GGA
            ' The same source rule as the plain drawer, without its text-mode branch.
            If (Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData = True OrElse mdlData.cfg4.selectInternalGGAdis = True) Then
                sigmaDistanceNorth = ClassGetData.GetSigmaInGGADistanceN()
                sigmaDistanceEast = ClassGetData.GetSigmaInGGADistanceE()
                sigmaDistance = ClassGetData.GetSigmaInGGADistance()
            Else
                sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(drawType)
                sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(drawType)
                sigmaDistance = ClassGetData.GetSigmaDistance(drawType)
            End If
        Else
            sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(drawType)
            sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(drawType)
            sigmaDistance = ClassGetData.GetSigmaDistance(drawType)
        End If

        Dim col As ColorInfo = Nothing
        ' The ABT colour table provides both the segment colours and the line width.
        Dim colorInfoABT As CommonDrawInfoWithoutMinClass = TrackVectorInfo.TrackLineColorInfoABT
        Dim lineWidth As Integer = TrackVectorInfo.TrackLineColorInfoABT.LineWidth
        Dim singleList As TrackVectorLocationInfoClass = Nothing
        Dim nowGGALLList As List(Of LatiudeLongitudeInfoClass) = myFnc.GetGGALatitudeLongitudeList()
        Dim vel3 As Single(,) = ClassGetData.GetVelocity()
        Dim bedan As Single() = ClassGetData.GetBLV()
        Dim rn(,) As Single = ClassGetData.GetRyukou()
        Dim abtAve() As Single = ClassGetData.GetBtAve()
        Dim pen As Pen = Nothing

        ' The cell is the selected bin plus one. In text mode a result of 0, meaning no bin, is
        ' replaced by the combo's index plus one.
        Dim cellNumber As Integer = MainFormInfo.SelectBin + 1
        If _mdlClicAction.TextMode AndAlso cellNumber = 0 Then cellNumber = _MainForm.ComboBox_SelectBin.SelectedIndex + 1

        '回転行列用
        Dim wkTempX As Single = 0
        Dim wkTempY As Single = 0
        Dim cxy As Single = 0
        Dim cxx As Single = 0

        Dim viewStartEnsNum As Integer = DrawStartEns
        Dim viewEndEnsNum As Integer = DrawEndEns

        '平均線を描画するか否か
        If (Pblc.AverageData IsNot Nothing AndAlso mdlData.cfg2.selectAve = True AndAlso mdlData.cfg2.AveDistance = True) Then
            Dim newTotalNum As Integer = 0
            Select Case drawType
                Case 0  'BT
                    newTotalNum = Pblc.AverageData.BTTotalEnsNum
                Case 1  'GGA
                    ' Unlike the plain drawer, GGA always clamps to the external averaged count.
                    newTotalNum = Pblc.AverageData.GGATotalEnsNum
                Case 2  'VTG
                    newTotalNum = Pblc.AverageData.VTGTotalEnsNum
            End Select
            If (viewStartEnsNum = Pblc.TotalEnsNum) Then viewStartEnsNum = newTotalNum
            If (viewEndEnsNum = Pblc.TotalEnsNum) Then viewEndEnsNum = newTotalNum
            If (newTotalNum < viewStartEnsNum) Then viewStartEnsNum = newTotalNum
            If (newTotalNum < viewEndEnsNum) Then viewEndEnsNum = newTotalNum
        End If

        ' Segment loop from start-1 to end-2, as in the plain drawer.
        For i = viewStartEnsNum - 1 To viewEndEnsNum - 2

            '■色の決定
            If MainFormInfo.ZensoHeikin = True Then
                ' In depth-average mode the colour comes from ABTverticalAVE, and drawing stops
                ' when that array runs short.
                If Pblc.ABTverticalAVE Is Nothing OrElse Pblc.ABTverticalAVE.Length <= i Then Exit For
                col = GetColorInfoNormal(Pblc.ABTverticalAVE(i), colorInfoABT)
            ElseIf (100 - mdlData.cfg2.valSideLobeCut) / 100 * abtAve(i) / 100 < Pblc.finalData.CellRange(cellNumber) Then
                col = GetColorInfoNormal(9999, colorInfoABT)
            Else
                ' ABTave is indexed by the zero-based cell column, so cellNumber - 1.
                col = GetColorInfoNormal(Pblc.ABTave(i, cellNumber - 1), colorInfoABT)
            End If

            ' In text mode with per-file colours, the file's colour replaces the ABT colour's RGB
            ' values.
            If _MainForm.CheckBox_TextModeSelect.Checked AndAlso TrackVectorInfo.CanUseTrackLineColor Then
                Dim trackLine As TrackLineInfoClass = TrackLineInfoList.Find(Function(p) p.FileName = Bi_FileName)
                col.R = trackLine.UseColor.R
                col.G = trackLine.UseColor.G
                col.B = trackLine.UseColor.B
            End If

            pen = New Pen(Color.FromArgb(255, CInt(col.R), CInt(col.G), CInt(col.B)), lineWidth)
            ' Round end caps make consecutive segments join without gaps.
            pen.EndCap = Drawing2D.LineCap.Round

            ' Bottom-track offsets are rotated by MagneticWkValue when it is non-zero.
            If (drawType = 0) AndAlso (Not Pblc.MagneticWkValue = 0) Then      'BT
                cxx = CalcRotateMatrixFromX(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
                cxy = CalcRotateMatrixFromY(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
            Else
                cxx = sigmaDistanceEast(i)
                cxy = sigmaDistanceNorth(i)
            End If

            '視点移動時
            wkTempX = CalcRotateMatrixFromX(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
            wkTempY = CalcRotateMatrixFromY(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
            beforeX = wkTempX * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
            beforeY = _trackLinePicture.Height - wkTempY * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

            If (drawType = 0) AndAlso (Not Pblc.MagneticWkValue = 0) Then      'BT
                cxx = CalcRotateMatrixFromX(sigmaDistanceEast(i + 1), sigmaDistanceNorth(i + 1), Pblc.MagneticWkValue)
                cxy = CalcRotateMatrixFromY(sigmaDistanceEast(i + 1), sigmaDistanceNorth(i + 1), Pblc.MagneticWkValue)
            Else
                cxx = sigmaDistanceEast(i + 1)
                cxy = sigmaDistanceNorth(i + 1)
            End If

            wkTempX = CalcRotateMatrixFromX(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
            wkTempY = CalcRotateMatrixFromY(_startX + cxx, _startY + cxy, TrackVectorInfo.VectorRotate, _centerX, _centerY)
            X = wkTempX * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
            Y = _trackLinePicture.Height - wkTempY * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

            grf.DrawLine(pen, beforeX, beforeY, X, Y)

            ' Location entries are recorded only outside Combo mode, with unrounded pixel
            ' positions.
            If Not _MainForm.RadioButtonDrawCombo.Checked Then
                singleList = New TrackVectorLocationInfoClass()
                singleList.X = beforeX
                singleList.Y = beforeY
                If (nowGGALLList.Count < i + 1) Then
                    singleList.Latitude = 0
                    singleList.Longitude = 0
                Else
                    singleList.Latitude = nowGGALLList(i).Latitude
                    singleList.Longitude = nowGGALLList(i).Longitude
                End If

                singleList.EnsNo = i + 1

                singleList.Distance = sigmaDistance(i)
                singleList.FlowDirection = rn(i, bNo)

                If (MainFormInfo.BedloadVel) Then
                    singleList.Velocity = bedan(i)
                Else
                    singleList.Velocity = vel3(i, bNo)
                End If

                TrackVectorLocationInfoList.Add(singleList)
            End If
        Next

        ' The final entry uses DrawEndEns itself, not the clamped view end, for its ensemble
        ' number and data.
        If Not _MainForm.RadioButtonDrawCombo.Checked Then
            singleList = New TrackVectorLocationInfoClass()
            singleList.X = X
            singleList.Y = Y

            If nowGGALLList.Count < DrawEndEns Then
                singleList.Latitude = 0
                singleList.Longitude = 0
            Else
                singleList.Latitude = nowGGALLList(DrawEndEns - 1).Latitude
                singleList.Longitude = nowGGALLList(DrawEndEns - 1).Longitude
            End If

            singleList.EnsNo = DrawEndEns

            singleList.Distance = sigmaDistance(DrawEndEns - 1)
            singleList.FlowDirection = rn(DrawEndEns - 1, bNo)

            If (MainFormInfo.BedloadVel) Then
                singleList.Velocity = bedan(DrawEndEns - 1)
            Else
                singleList.Velocity = vel3(DrawEndEns - 1, bNo)
            End If

            TrackVectorLocationInfoList.Add(singleList)
        End If
    End Sub

    ''' <summary>
    ''' ▼ベクトル線描画(画面)
    ''' </summary>
    Private Shared Sub DrawVectorLinePicture()
        ' Draws on-screen vectors for cell column bNo, as bed-load arrows when the bed-load check
        ' box is ticked, then the legend if enabled.
        Try
            Using graphics As Graphics = Graphics.FromImage(_vectorLinePicture)
                If Not _MainForm.CheckBox_BedloadVel.Checked Then
                    ' bNo must already be set by CalcSelectBin, which every builder calls before
                    ' drawing.
                    DrawVectorLine(graphics, bNo)
                Else
                    DrawBedloadVelVectorLine(graphics, bNo)
                End If
                If MainFormInfo.TrackVectorLegend Then
                    DrawVectorLegend(graphics)
                End If
            End Using
        Catch ex As Exception
            ' Errors are logged, leaving any partly drawn arrows on the layer.
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼ベクトル線描画(テキストデータ)
    ''' </summary>
    ''' <param name="targetSou"></param>
    Private Shared Sub DrawTextVectorLinePicture(targetSou As Integer)
        ' Vector drawing for one text file and cell. Bed-load arrows are chosen when the loaded
        ' data contains any bed-load value other than 0 or 9999, not by the check box.
        Try
            Using graphics As Graphics = Graphics.FromImage(_vectorLinePicture)
                If Pblc.finalData.BedLoadVel.Any(Function(m) m <> 0 AndAlso m <> 9999) Then
                    DrawBedloadVelVectorLine(graphics, targetSou)
                Else
                    DrawVectorLine(graphics, targetSou)
                End If
                If MainFormInfo.TrackVectorLegend Then
                    DrawVectorLegend(graphics)
                End If
            End Using
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ▼ベクトル線描画
    ''' </summary>
    ''' <param name="grf"></param>
    Private Shared Sub DrawVectorLine(ByRef grf As Graphics, targetSou As Integer)
        '2023/08/10　追加
        Dim vel(Pblc.TotalEnsNum) As Double
        ' VB array bounds are inclusive, so these arrays hold TotalEnsNum + 1 elements, indices 0
        ' to TotalEnsNum.
        Dim vele(Pblc.TotalEnsNum) As Double
        Dim veln(Pblc.TotalEnsNum) As Double


        Dim i As Long
        Dim isYabaneView As Boolean = Pblc.MainFormInfo.YabaneHyozi
        Dim depthData As Double = 0
        ' Column index into the velocity, vector and depth arrays.
        Dim targetSource As Long = targetSou

        Dim sigmaDistanceNorth() As Single = Nothing
        Dim sigmaDistanceEast() As Single = Nothing

        ' Arrow positions follow the active mode's distance source. If no mode flag is set, both
        ' arrays stay Nothing.
        If (MainFormInfo.GGA = True) Then
            If (Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData = True OrElse mdlData.cfg4.selectInternalGGAdis = True) Then
                If (_mdlClicAction.TextMode) Then    'textmode
                    sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(1)
                    sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(1)
                Else
                    sigmaDistanceNorth = ClassGetData.GetSigmaInGGADistanceN()
                    sigmaDistanceEast = ClassGetData.GetSigmaInGGADistanceE()
                End If
            Else
                sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(1)
                sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(1)
            End If
        ElseIf (MainFormInfo.BT = True) Then
            sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(0)
            sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(0)
        ElseIf (MainFormInfo.VTG = True) Then
            sigmaDistanceNorth = ClassGetData.GetSigmaDistanceN(2)
            sigmaDistanceEast = ClassGetData.GetSigmaDistanceE(2)
        End If


        Dim col As ColorInfo = Nothing
        Dim ViewStartEnsCount As Integer = 0
        Dim ViewEndEnsCount As Integer = 0
        ' A reversed range is swapped, so start 80 and end 20 draw ensembles 20 to 80.
        If DrawEndEns < DrawStartEns Then
            ViewStartEnsCount = DrawEndEns
            ViewEndEnsCount = DrawStartEns
        Else
            ViewStartEnsCount = DrawStartEns
            ViewEndEnsCount = DrawEndEns
        End If
        ' Vector colour values come from the data type chosen in TrackVectorInfo, and the arrow
        ' direction from the east and north velocity components.
        Dim vectord(,) As Single = ClassGetData.GetVectorData(TrackVectorInfo.VectorColorDataType)
        Dim vec_e(,) As Single = ClassGetData.GetVelocityE()
        Dim vec_n(,) As Single = ClassGetData.GetVelocityN()
        Dim abtAve() As Single = ClassGetData.GetBtAve()
        Dim cd(,) As Single = ClassGetData.GetCellDepth()

        Dim abtAllList() As Single = Nothing
        ' Colour data type 3 switches cell 0 to the ABT vertical averages.
        If TrackVectorInfo.VectorColorDataType = 3 Then abtAllList = Pblc.ABTverticalAVE

        '回転行列用
        Dim wkY2 As Single = 0
        Dim wkTempY As Single = 0
        Dim wkY As Single = 0
        Dim wkX As Single = 0

        ' Unlike the track loop, this one includes the last index, so every ensemble in the range
        ' gets an arrow.
        For i = ViewStartEnsCount - 1 To ViewEndEnsCount - 1

            If (targetSource = 0) AndAlso Not (abtAllList Is Nothing) Then
                vel(i) = abtAllList(i)
            Else
                vel(i) = vectord(i, targetSource)
            End If

            vele(i) = vec_e(i, targetSource)
            veln(i) = vec_n(i, targetSource)

            col = GetColorInfoNormal(vel(i), TrackVectorInfo.VectorLineColorInfo)
            ' The file colour overrides the scale colour only when per-file colours are enabled
            ' and the track-and-vector option is selected.
            If TrackVectorInfo.CanUseTrackLineColor = True And cfgVectorDraw.Radio_TrackandVec.Checked = True Then
                Dim trackLine As TrackLineInfoClass = TrackLineInfoList.Find(Function(p) p.FileName = Bi_FileName)
                col.R = trackLine.UseColor.R
                col.G = trackLine.UseColor.G
                col.B = trackLine.UseColor.B
            End If

            Dim vb As Integer = TrackVectorInfo.VectorLineColorInfo.LineWidth

            ' Bottom-track arrow bases are rotated by MagneticWkValue when it is non-zero,
            ' matching the BT track.
            If MainFormInfo.BT AndAlso Not (Pblc.MagneticWkValue = 0) Then
                wkX = CalcRotateMatrixFromX(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
                wkY = CalcRotateMatrixFromY(sigmaDistanceEast(i), sigmaDistanceNorth(i), Pblc.MagneticWkValue)
            Else
                wkX = sigmaDistanceEast(i)
                wkY = sigmaDistanceNorth(i)
            End If

            ' Each arrow starts at the same transformed position as the track point for its
            ' ensemble.
            Dim wkX2 As Single = CalcRotateMatrixFromX((_startX + wkX), (_startY + wkY), TrackVectorInfo.VectorRotate, _centerX, _centerY)
            wkY2 = CalcRotateMatrixFromY((_startX + wkX), (_startY + wkY), TrackVectorInfo.VectorRotate, _centerX, _centerY)
            '回転行列値の保持
            Dim wkBeforeX As Single = wkX2 * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
            Dim wkBeforeY As Single = _vectorLinePicture.Height - wkY2 * _drawPitchY + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

            ' East components of 9999 or more are skipped as no-data markers.
            If vele(i) < 9999 Then
                Dim pen_arrow As New Pen(Color.FromArgb(255, CInt(col.R), CInt(col.G), CInt(col.B)), vb)
                If (isYabaneView = True) Then pen_arrow.CustomEndCap = New Drawing2D.AdjustableArrowCap(TrackVectorInfo.VectorArrowWidth, TrackVectorInfo.VectorArrowWidth, False) '横幅、縦の長さ

                ' Arrow scale K is 25 times the vector level, divided by the top colour-scale
                ' value. Level 2 with a top scale of 2 gives K = 25, so a 1.0 east component
                ' points 25 pixels right; a top scale of 0 is replaced by 1.
                Dim powerValue As Single = 25 * mdlData.VectorLineLevel
                Dim ScaleInfoValue As Single = TrackVectorInfo.VectorLineColorInfo.ColorInfos.Last().Scale
                If ScaleInfoValue = 0 Then ScaleInfoValue = 1
                Dim K As Single = powerValue / ScaleInfoValue    '増幅倍率

                ' Velocity components are rotated by the view angle without a centre, then Y is
                ' negated because image Y grows downward.
                Dim wkTempX As Single = CalcRotateMatrixFromX(CSng(vele(i)), CSng(veln(i)), TrackVectorInfo.VectorRotate)
                wkTempY = CalcRotateMatrixFromY(CSng(vele(i)), CSng(veln(i)), TrackVectorInfo.VectorRotate)
                Dim wkDstX As Single = wkTempX * K
                Dim wkDstY As Single = -wkTempY * K

                Dim X As Single = wkBeforeX + wkDstX
                Dim Y As Single = wkBeforeY + wkDstY

                ' Depth comes from column 2 of the cell-depth row for this cell; a negative cell
                ' index uses 0.
                If (targetSource < 0) Then
                    depthData = 0
                Else
                    depthData = cd(targetSource, 2)
                End If

                ' In text mode every arrow is drawn. Otherwise a cut of 6 with abtAve 10 draws
                ' only cells at depth 9.4 or shallower.
                If (_mdlClicAction.TextMode) Then
                    grf.DrawLine(pen_arrow, wkBeforeX, wkBeforeY, X, Y)
                Else
                    If (depthData <= abtAve(i) * (1 - (mdlData.cfg2.valSideLobeCut / 100))) Then
                        grf.DrawLine(pen_arrow, wkBeforeX, wkBeforeY, X, Y)
                    End If
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' ▼ベクトル線(Bedload)描画
    ''' </summary>
    ''' <param name="grf"></param>
    Private Shared Sub DrawBedloadVelVectorLine(ByRef grf As Graphics, targetSou As Integer)
        '2023/08/10　追加

        Dim vel(Pblc.TotalEnsNum - 1) As Double
        ' These arrays have TotalEnsNum elements, indices 0 to TotalEnsNum - 1.
        Dim vele(Pblc.TotalEnsNum - 1) As Double
        Dim veln(Pblc.TotalEnsNum - 1) As Double


        Dim i As Long
        Dim isYabaneView As Boolean = Pblc.MainFormInfo.YabaneHyozi
        Dim depthData As Double = 0
        Dim targetSource As Long = targetSou


        Dim sigmaDistanceNorth() As Single = Nothing
        Dim sigmaDistanceEast() As Single = Nothing

        ' Positions follow the tracking-source radio button. With bottom track selected none
        ' applies and both arrays stay Nothing.
        If (_MainForm.RadioButton_TrackingSource_OuterGGA.Checked) Then
            sigmaDistanceNorth = ClassGetData.GetSigmaGGADistanceN()
            sigmaDistanceEast = ClassGetData.GetSigmaGGADistanceE()
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            sigmaDistanceNorth = ClassGetData.GetSigmaInGGADistanceN()
            sigmaDistanceEast = ClassGetData.GetSigmaInGGADistanceE()
        ElseIf (_MainForm.RadioButton_TrackingSource_OuterVTG.Checked) Then
            sigmaDistanceNorth = ClassGetData.GetSigmaVTGDistanceN()
            sigmaDistanceEast = ClassGetData.GetSigmaVTGDistanceE()
        End If

        Dim col As ColorInfo = Nothing

        Dim ViewStartEnsCount As Integer = 0
        Dim ViewEndEnsCount As Integer = 0
        If DrawEndEns < DrawStartEns Then
            ViewStartEnsCount = DrawEndEns
            ViewEndEnsCount = DrawStartEns
        Else
            ViewStartEnsCount = DrawStartEns
            ViewEndEnsCount = DrawEndEns
        End If

        Dim vgbe() As Single = ClassGetData.GetBLV_E()
        Dim vgbn() As Single = ClassGetData.GetBLV_N()
        Dim vgb() As Single = ClassGetData.GetBLV()
        Dim abtAve() As Single = ClassGetData.GetBtAve()
        ' Despite its name, this array holds cell depths for the side-lobe test.
        Dim vectord(,) As Single = ClassGetData.GetCellDepth()

        Dim wkY2 As Single = 0
        Dim wkTempY As Single = 0


        For i = ViewStartEnsCount - 1 To ViewEndEnsCount - 1

            vel(i) = vgb(i)
            vele(i) = vgbe(i)
            veln(i) = vgbn(i)

            col = GetColorInfoNormal(vel(i), TrackVectorInfo.BedVectorLineColorInfo)

            If _MainForm.CheckBox_TextModeSelect.Checked AndAlso TrackVectorInfo.CanUseTrackLineColor = True Then
                Dim trackLine As TrackLineInfoClass = TrackLineInfoList.Find(Function(p) p.FileName = Bi_FileName)
                col.R = trackLine.UseColor.R
                col.G = trackLine.UseColor.G
                col.B = trackLine.UseColor.B
            End If

            Dim vb As Integer = TrackVectorInfo.BedVectorLineColorInfo.LineWidth

            '配列の座標移動20230805
            Dim wkX2 As Single = CalcRotateMatrixFromX((_startX + sigmaDistanceEast(i)), _startY + sigmaDistanceNorth(i), TrackVectorInfo.VectorRotate, _centerX, _centerY)
            wkY2 = CalcRotateMatrixFromY((_startX + sigmaDistanceEast(i)), _startY + sigmaDistanceNorth(i), TrackVectorInfo.VectorRotate, _centerX, _centerY)
            Dim wkBeforeX As Single = wkX2 * _drawPitchX + TrackVectorInfo.OffsetX + TrackVectorInfo.DragOffsetX
            Dim wkBeforeY As Single = _vectorLinePicture.Height - (wkY2 * _drawPitchY) + TrackVectorInfo.OffsetY + TrackVectorInfo.DragOffsetY

            ' Only an east component of exactly 9999 is skipped.
            If (Not (vele(i) = 9999)) Then
                Dim pen_arrow As New Pen(Color.FromArgb(255, CInt(col.R), CInt(col.G), CInt(col.B)), vb)
                If (isYabaneView = True) Then pen_arrow.CustomEndCap = New Drawing2D.AdjustableArrowCap(TrackVectorInfo.VectorArrowWidth, TrackVectorInfo.VectorArrowWidth, False) '横幅、縦の長さ

                ' Arrow length uses the bed-load level and the top of the bed-load colour scale,
                ' with 0 replaced by 1.
                Dim powerValue As Single = 25 * mdlData.BedloadVectorLineLevel
                Dim ScaleInfoValue As Single = TrackVectorInfo.BedVectorLineColorInfo.ColorInfos.Last().Scale
                If ScaleInfoValue = 0 Then ScaleInfoValue = 1
                Dim K As Single = powerValue / ScaleInfoValue    '増幅倍率

                Dim wkTempX As Single = CalcRotateMatrixFromX(CSng(vele(i)), CSng(veln(i)), TrackVectorInfo.VectorRotate)
                wkTempY = CalcRotateMatrixFromY(CSng(vele(i)), CSng(veln(i)), TrackVectorInfo.VectorRotate)
                Dim wkDstX As Single = wkTempX * K
                Dim wkDstY As Single = -wkTempY * K
                Dim X As Single = wkBeforeX + wkDstX
                Dim Y As Single = wkBeforeY + wkDstY

                If (targetSource < 0) Then
                    depthData = 0
                Else
                    depthData = vectord(targetSource, 2)
                End If
                ' The side-lobe depth test always applies here, text mode included.
                If depthData <= abtAve(i) * (1 - (mdlData.cfg2.valSideLobeCut / 100)) Then grf.DrawLine(pen_arrow, wkBeforeX, wkBeforeY, X, Y)

            End If
        Next
    End Sub

    ''' <summary>
    ''' ベクトル凡例描画
    ''' </summary>
    ''' <param name="grf"></param>
    Private Shared Sub DrawVectorLegend(ByRef grf As Graphics)
        ' Draws a horizontal colour bar near the bottom right, with 7 ticks, scale labels thinned
        ' to fit, and the unit caption at the right edge.
        Dim wkX As Single
        Dim wkY As Single
        Dim wkX2 As Single
        Dim wkY2 As Single
        Dim scaleX As Single
        Dim scaleY As Single
        Dim scaleX2 As Single
        Dim scaleY2 As Single
        Dim Value As String

        Dim legendVectorWidth As Integer = _vectorLinePicture.Width
        Dim legendVectorHeight As Integer = _vectorLinePicture.Height

        ' The bar length follows whichever vector level matches the current vector type.
        Dim VLL As Integer = 0
        If (_MainForm.CheckBox_BedloadVel.Checked = True) Then
            VLL = mdlData.BedloadVectorLineLevel
        Else
            VLL = mdlData.VectorLineLevel
        End If

        ' The bar is 25 pixels per level, so level 4 gives 100 pixels.
        Dim legendHeight As Double = Convert.ToDouble(25 * VLL)

        ' Origin X is the width minus the bar length minus 20, plus the user offset: 800 - 100 -
        ' 20 = 680.
        Dim cLegendOriginX As Single = legendVectorWidth - legendHeight - 20 + TrackVectorInfo.LegendPositionX
        ' 150 strips share the length, so a 100-pixel bar has strips about 0.667 pixels wide.
        Dim cLegendHeight As Single = legendHeight / (150)
        Const cLegendWidth As Single = 6

        Dim VectorLineColorInfo As CommonDrawInfoWithoutMinClass = Nothing
        If (_MainForm.CheckBox_BedloadVel.Checked = True) Then
            VectorLineColorInfo = TrackVectorInfo.BedVectorLineColorInfo
        Else
            VectorLineColorInfo = TrackVectorInfo.VectorLineColorInfo
        End If

        Dim Legendcolorinfo As ColorInfo = Nothing

        Dim txtColor As Color
        ' Labels are white over a background map and grey otherwise.
        If MainFormInfo.TrackVectorBackImage = True Then
            txtColor = Color.White
        Else
            txtColor = Color.Gray
        End If

        ' Strips 1 to 150 each get their colour from GetLegendColorInfo.
        For i As Integer = 1 To 150
            Legendcolorinfo = myFnc.GetLegendColorInfo(i, VectorLineColorInfo)
            Dim legendBrush As Brush = New SolidBrush(Color.FromArgb(255, Legendcolorinfo.R, Legendcolorinfo.G, Legendcolorinfo.B))

            wkX = (i - 1) * cLegendHeight + cLegendOriginX
            ' The bar sits 20 pixels above the bottom edge plus the user's vertical offset.
            wkY = legendVectorHeight - 20 + TrackVectorInfo.LegendPositionY
            wkX2 = cLegendHeight
            wkY2 = cLegendWidth
            Call grf.FillRectangle(legendBrush, wkX, wkY, wkX2, wkY2)

        Next

        'メモリをきざむ
        '文字幅
        Dim strSize As New Size
        ' The top scale value, with 0 replaced by 1, is measured as the widest expected label.
        Dim maxView As Single = VectorLineColorInfo.ColorInfos.Last().Scale
        If maxView = 0 Then maxView = 1
        Dim strSizeF1 As Size = System.Windows.Forms.TextRenderer.MeasureText(grf, maxView, _FontBold, New Drawing.Size(1000, 1000), System.Windows.Forms.TextFormatFlags.NoPadding)

        ' Seven ticks every 25 strips cover the bar from end to end, so the colour table needs at
        ' least 7 entries.
        For i As Integer = 0 To 6
            scaleX = i * 25 * cLegendHeight + cLegendOriginX
            scaleY = wkY - 2
            scaleX2 = i * 25 * cLegendHeight + cLegendOriginX
            scaleY2 = wkY + cLegendWidth

            Dim bcrPen As Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)

            Call grf.DrawLine(bcrPen, scaleX, scaleY, scaleX2, scaleY2)

            Value = VectorLineColorInfo.ColorInfos(i).Scale.ToString()
            strSize = System.Windows.Forms.TextRenderer.MeasureText(grf, Value, _FontBold, New Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)
            scaleX = scaleX - (strSize.Width / 2)
            scaleY = scaleY - strSize.Height - 1


            ' With a label width of 20, a 100-pixel bar is below 140, so only even ticks are
            ' labelled. Below 100 only ticks 0, 3 and 6 get labels; otherwise all are labelled.
            If legendHeight < strSizeF1.Width * 5 Then
                '多い 3個ごと
                Select Case i
                    Case 0, 3, 6
                    Case Else
                        Continue For
                End Select

                grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                System.Windows.Forms.TextRenderer.DrawText(grf, Value, _FontBold, New Drawing.Point(scaleX, scaleY), txtColor, TextFormatFlags.NoPadding)

            ElseIf legendHeight < strSizeF1.Width * 7 Then
                '中くらい 2個ごと
                Select Case i
                    Case 0, 2, 4, 6
                    Case Else
                        Continue For
                End Select

                grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                System.Windows.Forms.TextRenderer.DrawText(grf, Value, _FontBold, New Drawing.Point(scaleX, scaleY), txtColor, TextFormatFlags.NoPadding)
            Else
                '少ない　全部
                grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                System.Windows.Forms.TextRenderer.DrawText(grf, Value, _FontBold, New Drawing.Point(scaleX, scaleY), txtColor, TextFormatFlags.NoPadding)
            End If

        Next

        ' The unit caption sits 5 pixels from the right edge, one text height above the last tick
        ' label, since scaleY still holds that label's top.
        Dim kara As String = VectorLineColorInfo.UnitText
        '右下へ
        strSize = System.Windows.Forms.TextRenderer.MeasureText(grf, kara, _FontBold, New Drawing.Size(1000, 1000), System.Windows.Forms.TextFormatFlags.NoPadding)
        Const rightMargin As Integer = 5
        scaleX = legendVectorWidth - rightMargin - strSize.Width
        scaleY = scaleY - strSize.Height - 1
        grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        System.Windows.Forms.TextRenderer.DrawText(grf, kara, _FontBold, New Drawing.Point(scaleX, scaleY), txtColor, TextFormatFlags.NoPadding)

    End Sub

    ''' <summary>
    ''' 点群断面の深度表示(Pointcloud Section depth) add 20230314
    ''' </summary>
    ''' <param name="grf"></param>
    Private Shared Sub DrawPointCloudLegend(ByRef grf As Graphics)
        ' Draws a vertical depth colour bar near the bottom left with 7 labelled ticks and a
        ' caption above it. It needs depth colouring, because only then is the colour table set.
        Dim cLegendOriginY As Single = 30
        Dim cLegendOriginX As Single = 20
        Const cpictWidth As Single = 6
        Dim legendVectorWidth As Integer = _vectorLinePicture.Width
        Dim legendVectorHeight As Integer = _vectorLinePicture.Height

        Dim PCLL As Integer = 0
        ' A fixed level of 5 gives a 125-pixel bar.
        PCLL = 5

        Dim legendHeight As Double = Convert.ToDouble(25 * PCLL)

        Dim cLegendHeight As Single = legendHeight / (150)

        Dim PCColorInfo As CommonDrawInfoClass = Nothing

        ' Without depth colouring the table stays Nothing; the only caller checks PointCloud_Depth
        ' first.
        If (TrackVectorInfo.PointCloud_Depth = True) Then
            PCColorInfo = TrackVectorInfo.PointCloudColorInfo
        End If

        Dim Legendcolorinfo As ColorInfo = Nothing
        Dim txtColor As Color
        If MainFormInfo.TrackVectorBackImage = True Then
            txtColor = Color.White
        Else
            txtColor = Color.Gray
        End If

        Dim wkX As Single
        Dim wkY As Single
        Dim wkX2 As Single
        Dim wkY2 As Single


        For i As Integer = 1 To 150
            Legendcolorinfo = myFnc.GetLegendColorInfo(i, PCColorInfo)

            Dim legendBrush As Brush = New SolidBrush(Color.FromArgb(255, Legendcolorinfo.R, Legendcolorinfo.G, Legendcolorinfo.B))

            wkX = cLegendOriginX
            ' The bar runs from height - 125 - 30 downward: on a 600-pixel canvas, from y 445 to y
            ' 570.
            wkY = (i - 1) * cLegendHeight + legendVectorHeight - legendHeight - cLegendOriginY
            wkX2 = cpictWidth
            wkY2 = cLegendHeight
            Call grf.FillRectangle(legendBrush, wkX, wkY, wkX2, wkY2)
        Next

        'メモリをきざむ
        '文字幅
        Dim strSizeF1 As New Size
        Dim strSize As New Size
        Dim maxView As Single = PCColorInfo.ColorInfos.Last().Scale
        If maxView = 0 Then maxView = 1
        strSizeF1 = System.Windows.Forms.TextRenderer.MeasureText(grf, maxView, _normalFont, New Drawing.Size(1000, 1000), System.Windows.Forms.TextFormatFlags.NoPadding)

        ' Ticks every 25 strips from the bar's top, each labelled 4 pixels to its right and
        ' centred vertically on it.
        For i As Integer = 0 To 6
            wkX = cLegendOriginX
            wkY = i * 25 * cLegendHeight + legendVectorHeight - legendHeight - cLegendOriginY

            wkX2 = cLegendOriginX + cpictWidth + 3
            wkY2 = i * 25 * cLegendHeight + legendVectorHeight - legendHeight - cLegendOriginY

            Dim bcrPen As Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)
            Call grf.DrawLine(bcrPen, wkX, wkY, wkX2, wkY2)

            Dim Value As String = PCColorInfo.ColorInfos(i).Scale.ToString()
            strSize = System.Windows.Forms.TextRenderer.MeasureText(grf, Value, _FontBold, New Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)
            wkX = wkX2 + 4
            wkY = wkY - strSize.Height / 2

            grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            System.Windows.Forms.TextRenderer.DrawText(grf, Value, _FontBold, New Drawing.Point(wkX, wkY), txtColor, TextFormatFlags.NoPadding)

        Next

        ' The caption is placed two text heights above the top of the bar.
        Dim kara As String = "Depth " & PCColorInfo.UnitText
        Dim strSizeF2 As Size = System.Windows.Forms.TextRenderer.MeasureText(grf, kara, _FontBold, New Drawing.Size(1000, 1000), System.Windows.Forms.TextFormatFlags.NoPadding)
        wkX = cLegendOriginX
        wkY = (legendVectorHeight - legendHeight - cLegendOriginY - (strSizeF2.Height * 2))
        grf.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        System.Windows.Forms.TextRenderer.DrawText(grf, kara, _FontBold, New Drawing.Point(wkX, wkY), txtColor, TextFormatFlags.NoPadding)
    End Sub

#Region "メイン情報からスタート位置求める"
    ''' <summary>
    ''' スタート位置求める
    ''' </summary>
    ''' <returns></returns>
    Private Shared Sub GetTrackStartPosition()

        ' Does nothing unless the tracking-change flag is True, so the previous start and centre
        ' stay in use.
        If Not _mdlcalcTide.boo_trackingChangeDraw = True Then Exit Sub

        ' GGA geometry applies in GGA mode, or in VTG mode when GGA data exists. Or evaluates both
        ' sides.
        If _MainForm.RadioButtonDrawGGA.Checked Or (_MainForm.RadioButtonDrawVTG.Checked And HasGGAsomething = True) Then
            'GGA

            Dim Lat() As Double = Nothing
            Dim Lng() As Double = Nothing
            ' AndAlso binds tighter than OrElse: internal GGA is used when it is the only GGA, or
            ' when the internal source is selected.
            If Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData = True OrElse _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                Lat = Pblc.finalData.InternalGgaLat
                Lng = Pblc.finalData.InternalGgaLog
                _startLat = Lat.First()
                _startLng = Lng.First()
            Else
                If (_MainForm.RadioButtonDrawGGA.Checked = True) Or (_mdlClicAction.TextMode = True) Then
                    Lat = _mdlClicAction.GetGGALat()
                    Lng = _mdlClicAction.GetGGALog()
                    _startLat = Lat.First()
                    _startLng = Lng.First()

                ElseIf (_MainForm.RadioButtonDrawVTG.Checked = True) Then
                    Lat = _mdlClicAction.GetVTGLat()
                    Lng = _mdlClicAction.GetVTGLog()
                    _startLat = Lat.First()
                    _startLng = Lng.First()
                End If
            End If

            ' Start offsets are measured along the SW latitude and longitude in metres, before
            ' their sign is set.
            _startX = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, _startLng) * 1852
            _startY = GetDistance(nrLat_SW, nrLng_SW, _startLat, nrLng_SW) * 1852

            ' The midpoint is taken in decimal degrees and kept in degrees and minutes, as the nr
            ' corners are, then measured from the SW corner in metres.
            _centerLat = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(nrLat_SW) + myFnc.ConvertDegreesIrregularToRegular(nrLat_NE)) / 2)
            _centerLng = myFnc.ConvertDegreesRegularToIrregular((myFnc.ConvertDegreesIrregularToRegular(nrLng_SW) + myFnc.ConvertDegreesIrregularToRegular(nrLng_NE)) / 2)
            _centerX = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, _centerLng) * 1852
            _centerY = GetDistance(nrLat_SW, nrLng_SW, _centerLat, nrLng_SW) * 1852
            ' A start south or west of the SW corner becomes negative, so the track can begin
            ' off-canvas.
            If _startLat < nrLat_SW Then _startY *= -1
            If _startLng < nrLng_SW Then _startX *= -1
        Else
            'bottomtrack
            Dim wktex As String = _MainForm.TextBox_Y_SW.Text
            Dim wkValue As New Single
            ' TryParse writes 0 on failure, so reusing wkValue never carries the previous box's
            ' value into a blank or invalid one.
            Single.TryParse(wktex, wkValue)
            ' In bottom-track mode the corners are metre positions typed into the text boxes.
            nrY_SW = wkValue
            wktex = _MainForm.TextBox_Y_NE.Text
            Single.TryParse(wktex, wkValue)
            nrY_NE = wkValue
            wktex = _MainForm.TextBox_X_SW.Text
            Single.TryParse(wktex, wkValue)
            nrX_SW = wkValue
            wktex = _MainForm.TextBox_X_NE.Text
            Single.TryParse(wktex, wkValue)
            nrX_NE = wkValue

            ' The bottom-track track begins at its own origin, so a SW corner at x -100 puts the
            ' start 100 metres from the left edge.
            _startX = -nrX_SW
            _startY = -nrY_SW
            ' Here the centre fields hold metres, not degrees.
            _centerLat = (nrY_SW + nrY_NE) / 2
            _centerLng = (nrX_SW + nrX_NE) / 2
            ' GetBTDistance measures the pivot from the SW corner in the bottom-track coordinates.
            _centerX = GetBTDistance(nrY_SW, nrX_SW, nrY_SW, _centerLng)
            _centerY = GetBTDistance(nrY_SW, nrX_SW, _centerLat, nrX_SW)
        End If

    End Sub
#End Region


    ''' <summary>
    ''' 座標をセット(GGA:ベクトルの始点集計位置の設定)
    ''' </summary>
    ''' <returns></returns>
    Private Shared Sub CalcTrackMainLocation_GGA()

        ' Sets the start and centre from GGA positions whatever the draw mode and flag. Used by
        ' the full build when a map is shown.
        Dim Lat() As Double = Nothing
        Dim Lng() As Double = Nothing

        ' The internal-GGA rule is the same as in GetTrackStartPosition; text mode reads GetGGALat
        ' and GetGGALog instead.
        If Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData = True OrElse _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            If (_mdlClicAction.TextMode) Then
                Lat = _mdlClicAction.GetGGALat()
                Lng = _mdlClicAction.GetGGALog()
                _startLat = Lat.First()
                _startLng = Lng.First()
            Else
                Lat = Pblc.finalData.InternalGgaLat
                Lng = Pblc.finalData.InternalGgaLog
                _startLat = Lat.First()
                _startLng = Lng.First()
            End If
        Else
            Lat = _mdlClicAction.GetGGALat()
            Lng = _mdlClicAction.GetGGALog()
            _startLat = Lat.First()
            _startLng = Lng.First()
        End If

        ' Start offsets in metres from the SW corner, negated below when the start lies south or
        ' west of it.
        _startX = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, _startLng) * 1852
        _startY = GetDistance(nrLat_SW, nrLng_SW, _startLat, nrLng_SW) * 1852

        ' The midpoint is a straight average of the stored corner values.
        _centerLat = (nrLat_SW + nrLat_NE) / 2
        _centerLng = (nrLng_SW + nrLng_NE) / 2
        _centerX = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, _centerLng) * 1852
        _centerY = GetDistance(nrLat_SW, nrLng_SW, _centerLat, nrLng_SW) * 1852
        If _startLat < nrLat_SW Then _startY *= -1
        If _startLng < nrLng_SW Then _startX *= -1
    End Sub

    ''' <summary>
    ''' Midpoint of two positions: both are converted with dofunTOdo, averaged, and converted back
    ''' with doTOdofun into the ByRef outputs.
    ''' </summary>
    Private Shared Sub CalcCenterLocation(startLat As Double, startLog As Double, endLat As Double, endLog As Double, ByRef centerLat As Double, ByRef centerLog As Double)
        Dim kariLL As New LatiudeLongitudeInfoClass
        Dim NrLat_SW As Double = 0
        Dim NrLng_SW As Double = 0
        Dim NrLat_NE As Double = 0
        Dim NrLng_NE As Double = 0
        Call mdlZahyo.dofunTOdo(startLat, startLog, NrLat_SW, NrLng_SW)
        Call mdlZahyo.dofunTOdo(endLat, endLog, NrLat_NE, NrLng_NE)
        Dim midLat As Double = (NrLat_SW + NrLat_NE) / 2
        Dim midLng As Double = (NrLng_SW + NrLng_NE) / 2
        Call mdlZahyo.doTOdofun(midLat, midLng, centerLat, centerLog)

    End Sub

    ''' <summary>
    ''' 座標をセット(BT：ベクトルの始点集計位置の設定)
    ''' </summary>
    ''' <returns></returns>
    Private Shared Sub CalcTrackMainLocationByVectorText(index As Integer)
        ' Sets the start offset for one vector text file before its track is drawn.
        Dim vtData As VectorTextDataClass = VectorTextDataList(index)
        Dim Lat() As Double
        Dim Lng() As Double
        ' GGA files start at their first fix, measured from the SW corner in metres with sign.
        If HasGGAsomething = True Then
            Lat = vtData.GgaLat
            Lng = vtData.GgaLog
            _startLat = Lat.First()
            _startLng = Lng.First()
            _startX = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, _startLng) * 1852
            _startY = GetDistance(nrLat_SW, nrLng_SW, _startLat, nrLng_SW) * 1852
            If _startLat < nrLat_SW Then _startY *= -1
            If _startLng < nrLng_SW Then _startX *= -1
        Else
            ' Bottom-track files start at the text-box origin. nrX_SW and nrY_SW come from the
            ' last GetTrackStartPosition run.
            _startLat = vtData.BTdis_N.First()
            _startLng = vtData.BTdis_E.First()
            _startX = -nrX_SW
            _startY = -nrY_SW
        End If
    End Sub

    ''' <summary>
    ''' 距離とピッチ算出
    ''' </summary>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <returns></returns>
    Private Shared Sub CalcDistanceAndPitch(width As Integer, height As Integer)
        ' The pitch is pixels per metre. An 800-pixel canvas 2000 metres wide gives 0.4; a zero
        ' distance gives infinity rather than an exception.
        _kyoriX = Pblc.nowCanvasDistanceX
        _kyoriY = Pblc.nowCanvasDistanceY
        _drawPitchX = width / _kyoriX
        _drawPitchY = height / _kyoriY
    End Sub

    ''' <summary>
    ''' 選択セル番号の設定
    ''' </summary>
    ''' <returns></returns>
    Private Shared Sub CalcSelectBin()
        ' Depth-average mode uses column 0. Otherwise bNo is the combo index plus one: index 0
        ' gives 1, and no selection (-1) gives 0.
        If (Pblc.MainFormInfo.ZensoHeikin = True) Then
            bNo = 0
        Else
            bNo = _MainForm.ComboBox_SelectBin.SelectedIndex + 1
        End If
    End Sub

End Class
