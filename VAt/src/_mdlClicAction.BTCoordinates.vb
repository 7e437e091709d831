' Computes the visible window of the track-vector picture box as a south-west and a north-east
' corner. The corners are either in latitude/longitude or in the east/north distance sums held in
' finalData and ClassGetData. Most routines follow one pattern: find the track's extent, get a
' Scale from CalculateDrawScale or CalculateDrawScale_NoMargin, divide half the picture's client
' width and height by that Scale, and lay those half extents around the track's centre so the
' window keeps the picture's aspect. getXYfromCanvasLatLng then turns a lat/lng window into metre
' offsets from the first GPS fix, and the CalcDiff helpers give the shift between GGA and BT
' centres. All of them read shared state: _MainForm controls, finalData, the GGA availability
' flags, cfg4.selectInternalGGAdis and TrackVectorInfo.VectorRotate.
Imports System.Windows.Forms

Partial Public Module _mdlClicAction

    'textデータ解析用変数

#Region "座標を求める関数"
    '''' <summary>GPSの範囲とBTの座標情報を合わせる</summary>
    Public Sub getXYfromCanvasLatLng(ByVal KitenSW_lat As Double, ByVal KitenSW_lng As Double, ByVal KitenNE_lat As Double, ByRef KitenNE_lng As Double, ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        Dim TestLat() As Double 'Lat用配列
        Dim TestLng() As Double 'Lng用配列
        ' When HasGGAsomething is False nothing is computed, and the four ByRef corner outputs
        ' keep whatever values the caller passed in.
        If HasGGAsomething Then 'GGAが１つでもあれば入って処理
            ' Data read from a text file always takes its track from the external GGA getters; a
            ' loaded project instead picks the source from the tracking-source radio buttons.
            If TextMode Then  'TEXTファイルから読み込んだ
                'GPSトラック座標抽出
                TestLat = GetGGALat()
                TestLng = GetGGALog()
            Else  '保存プロジェクトから読み込んだ
                'GPSトラック座標抽出
                If _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                    TestLat = GetGGALat()
                    TestLng = GetGGALog()
                ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                    TestLat = finalData.InternalGgaLat
                    TestLng = finalData.InternalGgaLog
                ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                    ' In bottom-track mode the GPS reference still comes from GGA, preferring
                    ' external GGA and falling back to the internal GGA arrays in finalData.
                    If HasExternalGGAData Then
                        TestLat = GetGGALat()
                        TestLng = GetGGALog()

                    ElseIf HasInternalGGAData Then
                        TestLat = finalData.InternalGgaLat
                        TestLng = finalData.InternalGgaLog

                    End If
                ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                    TestLat = GetVTGLat
                    TestLng = GetVTGLog
                End If
            End If

            ' Only the first fix of the chosen track is used; it becomes the origin (0, 0) of the
            ' metre frame in which the corners are expressed.
            Dim latestLat_GPS As Double = TestLat(0)
            Dim latestLng_GPS As Double = TestLng(0)

            'Y座標の点、船の左上の経緯度と右上の経緯度からY用座標間の距離を求める。
            KitenSW_Y = -GetDistance(KitenSW_lat, KitenSW_lng, latestLat_GPS, KitenSW_lng, True) * 1852
            'Y用座標の左上,右上の点必要な方を選択
            If latestLat_GPS < KitenSW_lat Then
                KitenSW_Y = KitenSW_Y * -1
            End If
            'X座標の点、船の左上の経緯度と左下の経緯度からX用座標間の距離を求める
            KitenSW_X = -GetDistance(KitenSW_lat, KitenSW_lng, KitenSW_lat, latestLng_GPS, True) * 1852
            'X用座標の左上,左下の点必要な方を選択
            If latestLng_GPS < KitenSW_lng Then
                KitenSW_X = KitenSW_X * -1
            End If

            '左下と同様の処理
            KitenNE_Y = GetDistance(KitenNE_lat, KitenNE_lng, latestLat_GPS, KitenNE_lng, True) * 1852
            KitenNE_X = GetDistance(KitenNE_lat, KitenNE_lng, KitenNE_lat, latestLng_GPS, True) * 1852
        End If
    End Sub


    '''' <summary>テキスト用のメソッド、マルチプロフィール探索用</summary>
    Public Sub CalcLatLngGPSfromTEXT(ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)

        ' These hold the bounds of the data set handled in the current pass; CalcLatLngGps fills
        ' them and they are then merged into the ByRef outputs.
        Dim MargeSW_lat As Double = 0
        Dim MargeSW_lng As Double = 0
        Dim MargeNE_lat As Double = 0
        Dim MargeNE_lng As Double = 0

        '除算回避。BTがない場合は、単発モードとする。
        Dim boo_SingleMode As Boolean
        Dim incontrollerModel As Integer
        ' With no text list, the loop runs once on the data already being processed. With an empty
        ' list, Count - 1 is -1, the loop body never runs, and the ByRef outputs are left
        ' unchanged.
        If VectorTextDataList Is Nothing Then
            boo_SingleMode = True
            incontrollerModel = 0
        Else
            incontrollerModel = VectorTextDataList.Count - 1
        End If

        For t As Integer = 0 To incontrollerModel

            'テキストの特定ファイルをチェック
            If boo_SingleMode = False Then
                ' Each entry must be made the processing data before CalcLatLngGps reads it;
                ' otherwise every pass would measure the same set.
                SetTextToProcessingData(t)
            End If

            CalcLatLngGps(MargeSW_lat, MargeSW_lng, MargeNE_lat, MargeNE_lng)

            ' The first pass seeds the outputs, so the values passed in play no part. Later passes
            ' only widen the box by taking the smaller SW and the larger NE values. Example: SW
            ' latitudes 35.10 and 35.02 with NE latitudes 35.30 and 35.25 merge to 35.02 and
            ' 35.30.
            If t = 0 Then
                KitenSW_lat = MargeSW_lat
                KitenSW_lng = MargeSW_lng
                KitenNE_lat = MargeNE_lat
                KitenNE_lng = MargeNE_lng
            Else
                If MargeSW_lat < KitenSW_lat Then
                    KitenSW_lat = MargeSW_lat
                End If
                If MargeSW_lng < KitenSW_lng Then
                    KitenSW_lng = MargeSW_lng
                End If
                If KitenNE_lat < MargeNE_lat Then
                    KitenNE_lat = MargeNE_lat
                End If
                If KitenNE_lng < MargeNE_lng Then
                    KitenNE_lng = MargeNE_lng
                End If
            End If
        Next
    End Sub

    Private Sub CalcLatLngBTMulti(ByRef KousoukyoriX As Single, ByRef KousoukyoriY As Single, ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        ' Takes an existing SW/NE box in the metre frame and refits it to the picture's aspect
        ' around the same centre; the box's extents are written back through KousoukyoriX and
        ' KousoukyoriY.
        Dim MargeSW_X As Double = KitenSW_X
        Dim MargeNE_X As Double = KitenNE_X
        Dim MargeSW_Y As Double = KitenSW_Y '南>0 
        Dim MargeNE_Y As Double = KitenNE_Y '南>0 

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        KousoukyoriX = MargeNE_X - MargeSW_X
        KousoukyoriY = MargeNE_Y - MargeSW_Y

        ' CalculateDrawScale_NoMargin turns the extents into the Scale by which half the picture
        ' size is divided below.
        Dim Scale As Single = CalculateDrawScale_NoMargin(KousoukyoriX, KousoukyoriY)
        Dim zooRatiodata As Single = 1  '１ズーム

        Dim scaleX As Double
        Dim scaleY As Double
        ' These are the half extents of the new window. A picture of 800 x 600 with Scale 2 gives
        ' scaleX 200 and scaleY 150, so a box centred on (10, 20) becomes SW (-190, -130) and NE
        ' (210, 170). A Scale of 0 makes these floating-point divisions non-finite rather than
        ' raising an exception.
        scaleX = PicWidth / 2 / Scale * zooRatiodata
        scaleY = PicHeight / 2 / Scale * zooRatiodata

        Dim centerlat As Double = (MargeSW_Y + MargeNE_Y) / 2
        Dim centerlng As Double = (MargeSW_X + MargeNE_X) / 2

        KitenSW_Y = centerlat - scaleY
        KitenSW_X = centerlng - scaleX
        KitenNE_Y = centerlat + scaleY
        KitenNE_X = centerlng + scaleX
    End Sub

    Private Sub CalcLatLngGpsMulti(ByRef KousoukyoriX As Single, ByRef KousoukyoriY As Single, ByVal track_SW_Lat As Double, ByVal track_SW_Lng As Double, ByVal track_NE_Lat As Double, ByVal track_NE_Lng As Double, ByRef KitenSW_lat As Double, ByRef KitenSW_lng As Double, ByRef KitenNE_lat As Double, ByRef KitenNE_lng As Double)

        ' Same refit as CalcLatLngBTMulti, but here the box arrives as latitude/longitude and the
        ' result is returned as latitude/longitude.
        Dim MargeSW_Lng As Double = track_SW_Lng
        Dim MargeNE_Lng As Double = track_NE_Lng
        Dim MargeSW_Lat As Double = track_SW_Lat '南>0 
        Dim MargeNE_Lat As Double = track_NE_Lat '南>0 

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        'Lngに対して、左下と右上でとり、距離を求める。真南から計算している
        KousoukyoriX = GetDistance(MargeSW_Lat, MargeSW_Lng, MargeSW_Lat, MargeNE_Lng, True) * 1852

        'Latに対して同様の処理。真西から計算してる
        KousoukyoriY = GetDistance(MargeSW_Lat, MargeSW_Lng, MargeNE_Lat, MargeSW_Lng, True) * 1852

        Dim Scale As Single = CalculateDrawScale(KousoukyoriX, KousoukyoriY)
        Dim zooRatiodata As Single = 1  '１ズーム

        Dim scaleX As Double
        Dim scaleY As Double
        scaleX = PicWidth / 2 / Scale * zooRatiodata
        scaleY = PicHeight / 2 / Scale * zooRatiodata
        ' The centre is found by converting each bound with ConvertDegreesIrregularToRegular,
        ' averaging, and converting the mean back, rather than averaging the stored values
        ' directly.
        Dim centerlat As Double = ConvertDegreesRegularToIrregular((ConvertDegreesIrregularToRegular(MargeSW_Lat) + ConvertDegreesIrregularToRegular(MargeNE_Lat)) / 2)
        Dim centerlng As Double = ConvertDegreesRegularToIrregular((ConvertDegreesIrregularToRegular(MargeSW_Lng) + ConvertDegreesIrregularToRegular(MargeNE_Lng)) / 2)

        ' DRlat1 and DRlong1 place the corners from the centre, using bearings 180 and 270 for SW
        ' and 0 and 90 for NE. Dividing by 1852 turns the metre half extents back into the unit
        ' GetDistance was scaled from, and both longitude calls use the centre latitude.
        KitenSW_lat = DRlat1(centerlat, 180, scaleY / 1852, True)
        KitenSW_lng = DRlong1(centerlat, centerlng, 270, scaleX / 1852, True)
        KitenNE_lat = DRlat1(centerlat, 0, scaleY / 1852, True)
        KitenNE_lng = DRlong1(centerlat, centerlng, 90, scaleX / 1852, True)
    End Sub

    Private Function CalcDiffBTCenterX() As Single
        Dim BT_ESum() As Single = finalData.ΣBTdis_E
        Dim BT_NSum() As Single = finalData.ΣBTdis_N
        Dim GGA_ESum() As Single = Nothing
        Dim GGA_NSum() As Single = Nothing
        ' The internal GGA sums are used when there is internal but no external GGA, or whenever
        ' cfg4.selectInternalGGAdis is set; otherwise the external sums are used. Every
        ' GGA-versus-BT helper here applies this same rule.
        If (Not HasExternalGGAData AndAlso HasInternalGGAData) OrElse cfg4.selectInternalGGAdis Then
            GGA_ESum = finalData.ΣInGGAdis_E
            GGA_NSum = finalData.ΣInGGAdis_N
        Else
            GGA_ESum = finalData.ΣGGAdis_E
            GGA_NSum = finalData.ΣGGAdis_N
        End If
        ' Min and Max are LINQ calls, so an empty array throws InvalidOperationException and a
        ' Nothing array throws ArgumentNullException.
        Dim BT_MinE As Single = BT_ESum.Min
        Dim BT_MaxE As Single = BT_ESum.Max
        Dim BT_MinN As Single = BT_NSum.Min
        Dim BT_MaxN As Single = BT_NSum.Max
        Dim GGA_MinE As Single = GGA_ESum.Min
        Dim GGA_MaxE As Single = GGA_ESum.Max
        Dim GGA_MinN As Single = GGA_NSum.Min
        Dim GGA_MaxN As Single = GGA_NSum.Max
        Dim BT_CenterX As Single = (BT_MinE + BT_MaxE) / 2

        ' Returns how far the GGA east centre sits from the BT east centre. For example, BT from
        ' -10 to 30 (centre 10) and GGA from 0 to 60 (centre 30) give 20.
        Return ((GGA_MinE + GGA_MaxE) / 2) - BT_CenterX

    End Function

    Private Function CalcDiffBTCenterY() As Single
        Dim BT_ESum() As Single = finalData.ΣBTdis_E
        Dim BT_NSum() As Single = finalData.ΣBTdis_N
        Dim GGA_ESum() As Single = Nothing
        Dim GGA_NSum() As Single = Nothing
        If (Not HasExternalGGAData AndAlso HasInternalGGAData) OrElse cfg4.selectInternalGGAdis Then
            GGA_ESum = finalData.ΣInGGAdis_E
            GGA_NSum = finalData.ΣInGGAdis_N
        Else
            GGA_ESum = finalData.ΣGGAdis_E
            GGA_NSum = finalData.ΣGGAdis_N
        End If
        Dim BT_MinE As Single = BT_ESum.Min
        Dim BT_MaxE As Single = BT_ESum.Max
        Dim BT_MinN As Single = BT_NSum.Min
        Dim BT_MaxN As Single = BT_NSum.Max
        Dim GGA_MinE As Single = GGA_ESum.Min
        Dim GGA_MaxE As Single = GGA_ESum.Max
        Dim GGA_MinN As Single = GGA_NSum.Min
        Dim GGA_MaxN As Single = GGA_NSum.Max
        Dim BT_CenterY As Single = (BT_MinN + BT_MaxN) / 2

        ' North counterpart of CalcDiffBTCenterX: BT north from 5 to 15 (centre 10) and GGA from
        ' 20 to 40 (centre 30) give 20.
        Return ((GGA_MinN + GGA_MaxN) / 2) - BT_CenterY

    End Function

    ''' <summary>GGAとBTの範囲統合、注目用</summary>
    Private Sub CalcComboDistance(ByRef distanceX As Single, ByRef distanceY As Single)
        ' Reads the sums through ClassGetData rather than finalData, and returns the size of the
        ' box that holds both the BT and the GGA tracks.
        Dim BT_ESum() As Single = ClassGetData.GetSigmaBTDistanceE
        Dim BT_NSum() As Single = ClassGetData.GetSigmaBTDistanceN
        Dim GGA_ESum() As Single = Nothing
        Dim GGA_NSum() As Single = Nothing

        If (Not HasExternalGGAData AndAlso HasInternalGGAData) OrElse cfg4.selectInternalGGAdis Then
            GGA_ESum = ClassGetData.GetSigmaInGGADistanceE
            GGA_NSum = ClassGetData.GetSigmaInGGADistanceN
        Else
            GGA_ESum = ClassGetData.GetSigmaGGADistanceE
            GGA_NSum = ClassGetData.GetSigmaGGADistanceN
        End If
        Dim BT_MinE As Single = BT_ESum.Min
        Dim GGA_MinE As Single = GGA_ESum.Min

        Dim BT_MaxE As Single = BT_ESum.Max
        Dim GGA_MaxE As Single = GGA_ESum.Max

        Dim BT_MinN As Single = BT_NSum.Min
        Dim GGA_MinN As Single = GGA_NSum.Min

        Dim BT_MaxN As Single = BT_NSum.Max
        Dim GGA_MaxN As Single = GGA_NSum.Max
        Dim canvasSW_E As Single = 0
        Dim canvasNE_E As Single = 0
        Dim canvasSW_N As Single = 0
        Dim canvasNE_N As Single = 0

        '最大、最小の統合値抽出
        If BT_MinE < GGA_MinE Then
            canvasSW_E = BT_MinE
        Else
            canvasSW_E = GGA_MinE
        End If
        If BT_MaxE < GGA_MaxE Then
            canvasNE_E = GGA_MaxE
        Else
            canvasNE_E = BT_MaxE
        End If
        If BT_MinN < GGA_MinN Then
            canvasSW_N = BT_MinN
        Else
            canvasSW_N = GGA_MinN
        End If
        If BT_MaxN < GGA_MaxN Then
            canvasNE_N = GGA_MaxN
        Else
            canvasNE_N = BT_MaxN
        End If
        ' Only the SW and NE corners of the combined box are rotated by
        ' TrackVectorInfo.VectorRotate, so the results are the spans between those two rotated
        ' points.
        Dim SWx As Single = CalcRotateMatrixFromX(canvasSW_E, canvasSW_N, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEx As Single = CalcRotateMatrixFromX(canvasNE_E, canvasNE_N, TrackVectorInfo.VectorRotate, 0, 0)
        Dim SWy As Single = CalcRotateMatrixFromY(canvasSW_E, canvasSW_N, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEy As Single = CalcRotateMatrixFromY(canvasNE_E, canvasNE_N, TrackVectorInfo.VectorRotate, 0, 0)
        ' Abs keeps the distances positive whichever way the rotation leaves the two corners
        ' relative to each other.
        distanceX = Math.Abs(NEx - SWx)
        distanceY = Math.Abs(NEy - SWy)
    End Sub

    ''' <summary>
    ''' Returns how far the GGA east centre sits from the centre of the combined BT and GGA east
    ''' range.
    ''' </summary>
    Private Function CalcDiffComboCenterX() As Single
        Dim BT_ESum() As Single = ClassGetData.GetSigmaBTDistanceE
        Dim GGA_ESum() As Single = Nothing
        If (Not HasExternalGGAData AndAlso HasInternalGGAData) OrElse cfg4.selectInternalGGAdis Then
            GGA_ESum = ClassGetData.GetSigmaInGGADistanceE
        Else
            GGA_ESum = ClassGetData.GetSigmaGGADistanceE
        End If
        Dim BT_MinE As Single = BT_ESum.Min
        Dim BT_MaxE As Single = BT_ESum.Max
        Dim GGA_MinE As Single = GGA_ESum.Min
        Dim GGA_MaxE As Single = GGA_ESum.Max
        Dim canvasSW_E As Single = 0
        Dim canvasNE_E As Single = 0
        If BT_MinE < GGA_MinE Then
            canvasSW_E = BT_MinE
        Else
            canvasSW_E = GGA_MinE
        End If
        If BT_MaxE < GGA_MaxE Then
            canvasNE_E = GGA_MaxE
        Else
            canvasNE_E = BT_MaxE
        End If
        Dim CenterE As Single = (canvasSW_E + canvasNE_E) / 2
        ' Example: BT east from -10 to 30 and GGA from 0 to 60 combine to -10..60, centre 25. The
        ' GGA centre is 30, so 5 is returned, and the result is 0 whenever the GGA range already
        ' contains the BT range symmetrically.
        Return ((GGA_MinE + GGA_MaxE) / 2) - CenterE
    End Function

    Private Function CalcDiffComboCenterY() As Single
        ' The BT north sums here come from ClassGetData.GetSigmaDistanceN(0), not from
        ' GetSigmaBTDistanceN as in CalcComboDistance.
        Dim BT_NSum() As Single = ClassGetData.GetSigmaDistanceN(0)
        Dim GGA_NSum() As Single = Nothing
        If (Not HasExternalGGAData AndAlso HasInternalGGAData) OrElse cfg4.selectInternalGGAdis Then
            GGA_NSum = ClassGetData.GetSigmaInGGADistanceN
        Else
            GGA_NSum = ClassGetData.GetSigmaGGADistanceN
        End If
        Dim BT_MinN As Single = BT_NSum.Min
        Dim BT_MaxN As Single = BT_NSum.Max
        Dim GGA_MinN As Single = GGA_NSum.Min
        Dim GGA_MaxN As Single = GGA_NSum.Max
        Dim canvasSW_N As Single = 0
        Dim canvasNE_N As Single = 0
        If BT_MinN < GGA_MinN Then
            canvasSW_N = BT_MinN
        Else
            canvasSW_N = GGA_MinN
        End If
        If BT_MaxN < GGA_MaxN Then
            canvasNE_N = GGA_MaxN
        Else
            canvasNE_N = BT_MaxN
        End If
        Dim CenterN As Single = (canvasSW_N + canvasNE_N) / 2
        ' Same as the east case: BT north 0..40 and GGA 10..20 combine to 0..40 (centre 20). The
        ' GGA centre is 15, so the result is -5.
        Return ((GGA_MinN + GGA_MaxN) / 2) - CenterN
    End Function

    ''' <summary>BTの範囲から描画座標を求める</summary>
    Public Sub GetCoordinateFromBT(ByRef kousoukyoriX As Single, ByRef kousoukyoriY As Single, ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double, ByRef boo_Resize As Boolean)
        ' These seeds are compared against the BT sums below. Each bound only moves outward from
        ' its seed, so maxE and maxN never fall below 0 and minE and minN never rise above 180 and
        ' 90. A track lying wholly at negative east values therefore still gets a box reaching to
        ' E = 0.
        Dim minE As Double = 180
        Dim maxE As Double = 0
        Dim minN As Double = 90
        Dim maxN As Double = 0

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        ' The outputs are zeroed first, so earlier values are discarded even if a later step
        ' throws.
        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        Dim SumE() As Single = Nothing
        Dim SumE_Max As Single = 0
        Dim SumE_Min As Single = 180
        Dim SumN_Max As Single = 0
        Dim SumN_Min As Single = 180

        SumE = finalData.ΣBTdis_E
        Dim SumN() As Single = finalData.ΣBTdis_N
        SumE_Max = SumE.Max
        SumE_Min = SumE.Min
        SumN_Max = SumN.Max
        SumN_Min = SumN.Min

        If minE > SumE_Min Then
            minE = SumE_Min
        End If
        If maxE < SumE_Max Then
            maxE = SumE_Max
        End If
        If minN > SumN_Min Then
            minN = SumN_Min
        End If
        If maxN < SumN_Max Then
            maxN = SumN_Max
        End If

        ' The extents here come from the unrotated sums, whereas the initial and full-size
        ' variants rotate the corners first.
        kousoukyoriX = Math.Abs(maxE - minE)
        kousoukyoriY = Math.Abs(maxN - minN)

        Dim Scale As Single
        ' A non-empty canvas-scale text box overrides the computed Scale. Its text is converted
        ' with CSng, so non-numeric text raises an exception.
        If _MainForm.TextBox_canvasScale.Text = "" Then
            Scale = CalculateDrawScale(kousoukyoriX, kousoukyoriY)
        Else
            Scale = CSng(_MainForm.TextBox_canvasScale.Text)
        End If

        Dim zoomRate As Single
        If boo_Resize Then
            zoomRate = MainFormAction.GetZoomRateDistance()
            zoomRate = 1
        Else
            zoomRate = 1
        End If

        ' With zoomRate 1, a 600 x 400 picture with Scale 4 gives half extents of 75 and 50. A BT
        ' box from (0, 0) to (100, 40) then yields SW (-25, -30) and NE (125, 70).
        Dim scaleX As Double = PicWidth / 2 / Scale / zoomRate
        Dim scaleY As Double = PicHeight / 2 / Scale / zoomRate
        Dim centerY As Double = (minN + maxN) / 2
        Dim centerX As Double = (minE + maxE) / 2

        ' The corners are rounded to four decimal places.
        KitenSW_Y = Math.Round(centerY - scaleY, 4)
        KitenSW_X = Math.Round(centerX - scaleX, 4)
        KitenNE_Y = Math.Round(centerY + scaleY, 4)
        KitenNE_X = Math.Round(centerX + scaleX, 4)
    End Sub

    ''' <summary>BTまたはVTGの範囲から初期の描画座標を求める</summary>
    Public Sub GetCoordinateFromBT_initial(ByRef kousoukyoriX As Single, ByRef kousoukyoriY As Single, ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double, ByRef boo_Resize As Boolean)
        ' Same seeding as GetCoordinateFromBT, so when all data are negative the box still reaches
        ' E = 0 and N = 0 on its upper side.
        Dim minE As Double = 180
        Dim maxE As Double = 0
        Dim minN As Double = 90
        Dim maxN As Double = 0

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        Dim SumE() As Single = Nothing
        Dim SumN() As Single = Nothing
        Dim SumE_Max As Single = 0
        Dim SumE_Min As Single = 180
        Dim SumN_Max As Single = 0
        Dim SumN_Min As Single = 180

        ' One of RadioButtonDrawBT, RadioButtonDrawCombo (no GPS position) or RadioButtonDrawVTG
        ' must be checked. Otherwise SumE stays Nothing and the Max call below throws.
        If _MainForm.RadioButtonDrawBT.Checked Or _MainForm.RadioButtonDrawCombo.Checked Then
            ' BT drawing and combo drawing both frame the BT sums, while VTG drawing frames the
            ' VTG sums.
            SumE = finalData.ΣBTdis_E
            SumN = finalData.ΣBTdis_N
        ElseIf _MainForm.RadioButtonDrawVTG.Checked Then
            SumE = finalData.ΣVTGdis_E
            SumN = finalData.ΣVTGdis_N
        End If

        SumE_Max = SumE.Max
        SumE_Min = SumE.Min
        SumN_Max = SumN.Max
        SumN_Min = SumN.Min

        If minE > SumE_Min Then
            minE = SumE_Min
        End If
        If maxE < SumE_Max Then
            maxE = SumE_Max
        End If
        If minN > SumN_Min Then
            minN = SumN_Min
        End If
        If maxN < SumN_Max Then
            maxN = SumN_Max
        End If

        ' The extents that feed Scale come from the SW and NE corners rotated by
        ' TrackVectorInfo.VectorRotate, while the centre below still comes from the unrotated
        ' min/max.
        Dim SWx As Single = CalcRotateMatrixFromX(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEx As Single = CalcRotateMatrixFromX(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim SWy As Single = CalcRotateMatrixFromY(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEy As Single = CalcRotateMatrixFromY(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)

        kousoukyoriX = Math.Abs(NEx - SWx)
        kousoukyoriY = Math.Abs(NEy - SWy)

        Dim Scale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))
        Scale = CalculateDrawScale(kousoukyoriX, kousoukyoriY)

        Dim zoomRate As Single
        ' GetZoomRateDistance affects the result only when boo_Resize is set. A zoom rate of 2
        ' halves both half extents, narrowing the window around the same centre.
        If boo_Resize Then
            zoomRate = MainFormAction.GetZoomRateDistance()
        Else
            zoomRate = 1
        End If

        ' Example: a 400 x 300 picture with Scale 2 and zoom 1 gives half extents of 100 and 75
        ' around the unrotated centre.
        Dim scaleX As Double = PicWidth / 2 / Scale / zoomRate
        Dim scaleY As Double = PicHeight / 2 / Scale / zoomRate
        Dim centerY As Double = (minN + maxN) / 2
        Dim centerX As Double = (minE + maxE) / 2

        KitenSW_Y = Math.Round(centerY - scaleY, 4)
        KitenSW_X = Math.Round(centerX - scaleX, 4)
        KitenNE_Y = Math.Round(centerY + scaleY, 4)
        KitenNE_X = Math.Round(centerX + scaleX, 4)
    End Sub

    ''' <summary>テキスト用、マルチプロフィールの描画座標を求める</summary>
    Public Sub GetCoordinateFromBT_TextMulti(ByRef kousoukyoriX As Single, ByRef kousoukyoriY As Single, ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double, ByVal boo_Resize As Boolean)
        Dim minE As Double = 180
        Dim maxE As Double = 0
        Dim minN As Double = 90
        Dim maxN As Double = 0

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        ' The incoming ByRef corners are the input box; they are read here before being
        ' overwritten with the refitted window.
        Dim SWx As Single = CSng(KitenSW_X)
        Dim SWy As Single = CSng(KitenSW_Y)
        Dim NEx As Single = CSng(KitenNE_X)
        Dim NEy As Single = CSng(KitenNE_Y)

        kousoukyoriX = Math.Abs(NEx - SWx)
        kousoukyoriY = Math.Abs(NEy - SWy)

        Dim Scale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))
        Scale = CalculateDrawScale(kousoukyoriX, kousoukyoriY)

        Dim zoomRate As Single = 1

        Dim scaleX As Double = PicWidth / 2 / Scale / zoomRate
        Dim scaleY As Double = PicHeight / 2 / Scale / zoomRate
        ' The window is refitted around the centre of the incoming box with zoom fixed at 1. For
        ' example, a box from (0, 0) to (200, 100) in a 400 x 400 picture, where Scale comes out
        ' as 2, gives SW (0, -50) and NE (200, 150).
        Dim centerY As Double = (KitenSW_Y + KitenNE_Y) / 2
        Dim centerX As Double = (KitenSW_X + KitenNE_X) / 2

        KitenSW_Y = Math.Round(centerY - scaleY, 4)
        KitenSW_X = Math.Round(centerX - scaleX, 4)
        KitenNE_Y = Math.Round(centerY + scaleY, 4)
        KitenNE_X = Math.Round(centerX + scaleX, 4)
    End Sub

    ''' <summary>BTの全体表示用座標を求める</summary>
    Public Sub GetFullsizeFromBT(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        ' Frames the whole BT track with the same steps as GetCoordinateFromBT_initial in BT mode,
        ' but the extents are not returned and zoom is fixed at 1, so the current zoom does not
        ' affect the result.
        Dim minE As Double = 180
        Dim maxE As Double = 0
        Dim minN As Double = 90
        Dim maxN As Double = 0

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        Dim SumE() As Single = Nothing
        Dim SumE_Max As Single = 0
        Dim SumE_Min As Single = 180
        Dim SumN_Max As Single = 0
        Dim SumN_Min As Single = 180

        SumE = finalData.ΣBTdis_E
        Dim SumN() As Single = finalData.ΣBTdis_N
        SumE_Max = SumE.Max
        SumE_Min = SumE.Min
        SumN_Max = SumN.Max
        SumN_Min = SumN.Min

        If minE > SumE_Min Then
            minE = SumE_Min
        End If
        If maxE < SumE_Max Then
            maxE = SumE_Max
        End If
        If minN > SumN_Min Then
            minN = SumN_Min
        End If
        If maxN < SumN_Max Then
            maxN = SumN_Max
        End If

        ' The corners are rotated by TrackVectorInfo.VectorRotate before their spans are measured,
        ' so Scale follows the rotated extents.
        Dim SWx As Single = CalcRotateMatrixFromX(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEx As Single = CalcRotateMatrixFromX(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim SWy As Single = CalcRotateMatrixFromY(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEy As Single = CalcRotateMatrixFromY(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim distanceX As Single = NEx - SWx
        Dim distanceY As Single = NEy - SWy

        ' Abs is applied here because distanceX and distanceY keep the sign of NE minus SW after
        ' rotation.
        Dim Scale As Single = CalculateDrawScale(Math.Abs(distanceX), Math.Abs(distanceY))
        Dim zoomRate As Single = MainFormAction.GetZoomRateDistance()
        zoomRate = 1

        Dim scaleX As Double = PicWidth / 2 / Scale / zoomRate
        Dim scaleY As Double = PicHeight / 2 / Scale / zoomRate
        Dim centerY As Double = (minN + maxN) / 2
        Dim centerX As Double = (minE + maxE) / 2

        ' These are the unrotated centre plus or minus the half extents, rounded to four places,
        ' as in the other framing routines.
        KitenSW_Y = Math.Round(centerY - scaleY, 4)
        KitenSW_X = Math.Round(centerX - scaleX, 4)
        KitenNE_Y = Math.Round(centerY + scaleY, 4)
        KitenNE_X = Math.Round(centerX + scaleX, 4)
    End Sub

    ''' <summary>VTGの全体表示用座標を求める</summary>
    Public Sub GetFullsizeFromVTG(ByRef KitenSW_Y As Double, ByRef KitenSW_X As Double, ByRef KitenNE_Y As Double, ByRef KitenNE_X As Double)
        ' VTG counterpart of GetFullsizeFromBT: it frames finalData.ΣVTGdis_E and ΣVTGdis_N with
        ' the same seeds, rotation and zoom of 1.
        Dim minE As Double = 180
        Dim maxE As Double = 0
        Dim minN As Double = 90
        Dim maxN As Double = 0

        Dim PicWidth As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim PicHeight As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height

        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        Dim SumE() As Single = Nothing
        Dim SumE_Max As Single = 0
        Dim SumE_Min As Single = 180
        Dim SumN_Max As Single = 0
        Dim SumN_Min As Single = 180

        SumE = finalData.ΣVTGdis_E
        Dim SumN() As Single = finalData.ΣVTGdis_N
        SumE_Max = SumE.Max
        SumE_Min = SumE.Min
        SumN_Max = SumN.Max
        SumN_Min = SumN.Min

        If minE > SumE_Min Then
            minE = SumE_Min
        End If
        If maxE < SumE_Max Then
            maxE = SumE_Max
        End If
        If minN > SumN_Min Then
            minN = SumN_Min
        End If
        If maxN < SumN_Max Then
            maxN = SumN_Max
        End If

        ' As in the BT full-size case, only the min and max corners are rotated to size the
        ' window.
        Dim SWx As Single = CalcRotateMatrixFromX(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEx As Single = CalcRotateMatrixFromX(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim SWy As Single = CalcRotateMatrixFromY(minE, minN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim NEy As Single = CalcRotateMatrixFromY(maxE, maxN, TrackVectorInfo.VectorRotate, 0, 0)
        Dim distanceX As Single = NEx - SWx
        Dim distanceY As Single = NEy - SWy

        ' Abs keeps Scale's inputs non-negative whatever sign the rotated spans carry.
        Dim Scale As Single = CalculateDrawScale(Math.Abs(distanceX), Math.Abs(distanceY))
        Dim zoomRate As Single = MainFormAction.GetZoomRateDistance()
        zoomRate = 1

        Dim scaleX As Double = PicWidth / 2 / Scale / zoomRate
        Dim scaleY As Double = PicHeight / 2 / Scale / zoomRate
        Dim centerY As Double = (minN + maxN) / 2
        Dim centerX As Double = (minE + maxE) / 2

        ' Example: VTG sums spanning 0..80 east and 0..60 north, with half extents of 50 and 40,
        ' give SW (-10, -10) and NE (90, 70).
        KitenSW_Y = Math.Round(centerY - scaleY, 4)
        KitenSW_X = Math.Round(centerX - scaleX, 4)
        KitenNE_Y = Math.Round(centerY + scaleY, 4)
        KitenNE_X = Math.Round(centerX + scaleX, 4)
    End Sub

#End Region
End Module
