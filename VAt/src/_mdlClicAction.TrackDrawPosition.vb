' Computes the data-unit window that the track plot in PictureBox_TrackVector shows, and applies
' depth cuts and averaging to the backscatter turbidity grid abtdata. The window routines take the
' min and max of a cumulative east/north distance series, turn the span into a pixels-per-unit
' scale through CalculateDrawScale, and return south-west and north-east corners centred on the
' data through ByRef arguments. The turbidity routines mark cells beyond a cut depth with 9999 in
' abtdata and AverageData.ABT, and CalculateAbtAverageData then averages the enabled beams per
' cell and per ensemble column. InitializeAbtALLData runs the output step before that averaging.
' The remaining helpers pick position arrays by a fixed source priority and release plot images.
Imports adcp_pd0

Partial Public Module _mdlClicAction

    ''' <summary>
    ''' Picks the east/north distance series from the track-source radio buttons (VTG first, then
    ''' internal GGA, otherwise external GGA). It returns the span through kousoukyoriX/Y and the
    ''' window corners through the Kiten arguments. The window is the drawing area divided by the
    ''' scale, so it is larger than the span by the margins: an 800x600 area with margins 40/40 and
    ''' spans 100 by 50 gives scale 7.6 and a window of about 105.26 by 78.95 units around the data
    ''' centre. An empty series makes Max throw.
    ''' </summary>
    Public Sub GetCoordinateXYFromΣGGAdis(ByRef kousoukyoriX As Single,
                                         ByRef kousoukyoriY As Single,
                                         ByRef KitenSW_Y As Double,
                                         ByRef KitenSW_X As Double,
                                         ByRef KitenNE_Y As Double,
                                         ByRef KitenNE_X As Double,
                                         ByRef boo_Resize As Boolean)

        'ΣGGAdis_N の最大、最小値を探す フルスケールへの変更
        Dim minEast As Double = 180
        ' Seeding min with 180/90 and max with 0 means the range always reaches 0 on the upper
        ' side: east data from -50 to -10 give minEast -50 and maxEast 0, a span of 50 rather than
        ' 40.
        Dim maxEast As Double = 0
        Dim minNorth As Double = 90
        Dim maxNorth As Double = 0
        Dim drawareaW As Single
        Dim drawareaH As Single

        drawareaW = _MainForm.PictureBox_TrackVector.ClientSize.Width
        drawareaH = _MainForm.PictureBox_TrackVector.ClientSize.Height
        ' The outputs are ByRef, so callers already see zero corners if a later step throws.
        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        Dim drawNData As Single() = Nothing
        Dim drawEData As Single() = Nothing

        Dim maxNorthData As Single = 0
        Dim minNorthData As Single = 180
        Dim maxEastData As Single = 0
        Dim minEastData As Single = 180

        If _MainForm.RadioButtonDrawVTG.Checked Then
            drawEData = finalData.ΣVTGdis_E
            drawNData = finalData.ΣVTGdis_N
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            drawEData = finalData.ΣInGGAdis_E
            drawNData = finalData.ΣInGGAdis_N
        Else
            drawEData = finalData.ΣGGAdis_E
            drawNData = finalData.ΣGGAdis_N
        End If
        maxEastData = drawEData.Max
        minEastData = drawEData.Min
        maxNorthData = drawNData.Max
        minNorthData = drawNData.Min

        If minEast > minEastData Then minEast = minEastData
        If maxEast < maxEastData Then maxEast = maxEastData
        If minNorth > minNorthData Then minNorth = minNorthData
        If maxNorth < maxNorthData Then maxNorth = maxNorthData

        kousoukyoriX = maxEast - minEast
        kousoukyoriY = maxNorth - minNorth

        ' The spans are passed as absolute values, and the smaller axis ratio comes back so the
        ' whole span fits both ways.
        Dim gScale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))

        Dim scaleCenter As Single
        If boo_Resize Then
            scaleCenter = GetZoomRateDistance()
            scaleCenter = 1
        Else
            scaleCenter = 1
        End If
        ' Half the drawing area is converted from pixels to data units; with scaleCenter at 1 only
        ' gScale matters.
        Dim halfAreaX As Double = drawareaW / 2 / gScale / scaleCenter 'ピクセル数
        Dim halfAreaY As Double = drawareaH / 2 / gScale / scaleCenter 'ピクセル数

        Dim centerY As Double = (maxNorth + minNorth) / 2
        Dim centerX As Double = (maxEast + minEast) / 2

        ' Corners are rounded to four decimals; the private BT and VTG versions below do not
        ' round.
        KitenSW_Y = Math.Round(centerY - halfAreaY, 4)
        KitenSW_X = Math.Round(centerX - halfAreaX, 4)
        KitenNE_Y = Math.Round(centerY + halfAreaY, 4)
        KitenNE_X = Math.Round(centerX + halfAreaX, 4)

    End Sub

    ''' <summary>
    ''' Same window computation as above, but the extents come straight from the supplied SW/NE
    ''' bounds instead of a data series. The window is centred on those bounds, kousoukyoriX/Y are
    ''' simply their differences, and the lat bounds feed the Y outputs while the lng bounds feed
    ''' the X outputs.
    ''' </summary>
    Public Sub GetCoordinateFromGGAdisXYMulti(ByRef kousoukyoriX As Single,
                                               ByRef kousoukyoriY As Single,
                                               KitenSW_lat As Double,
                                               KitenSW_lng As Double,
                                               KitenNE_lat As Double,
                                               KitenNE_lng As Double,
                                               ByRef KitenSW_Y As Double,
                                               ByRef KitenSW_X As Double,
                                               ByRef KitenNE_Y As Double,
                                               ByRef KitenNE_X As Double,
                                               ByRef boo_Resize As Boolean)

        Dim minEast As Double = KitenSW_lng
        Dim maxEast As Double = KitenNE_lng
        Dim minNorth As Double = KitenSW_lat
        Dim maxNorth As Double = KitenNE_lat
        Dim drawareaW As Single
        Dim drawareaH As Single

        drawareaW = _MainForm.PictureBox_TrackVector.ClientSize.Width
        drawareaH = _MainForm.PictureBox_TrackVector.ClientSize.Height
        KitenSW_Y = 0
        KitenSW_X = 0
        KitenNE_Y = 0
        KitenNE_X = 0

        kousoukyoriX = maxEast - minEast
        kousoukyoriY = maxNorth - minNorth

        Dim gScale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))

        Dim scaleCenter As Single = 1
        Dim halfAreaX As Double = drawareaW / 2 / gScale / scaleCenter 'ピクセル数
        Dim halfAreaY As Double = drawareaH / 2 / gScale / scaleCenter 'ピクセル数

        Dim centerY As Double = (maxNorth + minNorth) / 2
        Dim centerX As Double = (maxEast + minEast) / 2

        KitenSW_Y = Math.Round(centerY - halfAreaY, 4)
        KitenSW_X = Math.Round(centerX - halfAreaX, 4)
        KitenNE_Y = Math.Round(centerY + halfAreaY, 4)
        KitenNE_X = Math.Round(centerX + halfAreaX, 4)

    End Sub

#Region "Draw Tracking position"

    ''' <summary>
    ''' Builds the plot window from the bottom-track distance series whatever the source radio
    ''' buttons say. The scale comes from the span after CalcBTDistanceNE replaces it with a signed,
    ''' rotated extent, while the centre still uses the unrotated min/max. A rotation therefore
    ''' changes the zoom but not the centre, and the corners are left unrounded.
    ''' </summary>
    Private Sub CalcXYBT(ByRef KitenSW_Y As Double,
                                     ByRef KitenSW_X As Double,
                                     ByRef KitenNE_Y As Double,
                                     ByRef KitenNE_X As Double)

        'ΣBTdis_N の最大、最小値を探す フルスケールへの変更
        Dim minEast As Double = 180
        Dim maxEast As Double = 0
        Dim minNorth As Double = 90
        Dim maxNorth As Double = 0
        Dim drawareaW As Single
        Dim drawareaH As Single

        drawareaW = _MainForm.PictureBox_TrackVector.ClientSize.Width
        drawareaH = _MainForm.PictureBox_TrackVector.ClientSize.Height

        Dim drawNData As Single() = Nothing
        Dim drawEData As Single() = Nothing

        Dim maxNorthData As Single = 0
        Dim minNorthData As Single = 180
        Dim maxEastData As Single = 0
        Dim minEastData As Single = 180

        'VTGも GGAも、まとめて、BTに統一する。
        drawEData = finalData.ΣBTdis_E
        drawNData = finalData.ΣBTdis_N
        maxEastData = drawEData.Max
        minEastData = drawEData.Min
        maxNorthData = drawNData.Max
        minNorthData = drawNData.Min

        If minEast > minEastData Then minEast = minEastData
        If maxEast < maxEastData Then maxEast = maxEastData
        If minNorth > minNorthData Then minNorth = minNorthData
        If maxNorth < maxNorthData Then maxNorth = maxNorthData

        Dim kousoukyoriX As Single = (maxEast - minEast)
        Dim kousoukyoriY As Single = (maxNorth - minNorth)

        ' Overwrites both spans in place; their sign only matters until CalculateDrawScale
        ' receives the absolute values.
        CalcBTDistanceNE(kousoukyoriX, kousoukyoriY)

        Dim gScale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))

        Dim scaleCenter As Single = 1
        Dim halfAreaX As Double = drawareaW / 2 / gScale / scaleCenter
        Dim halfAreaY As Double = drawareaH / 2 / gScale / scaleCenter

        Dim centerY As Double = (maxNorth + minNorth) / 2
        Dim centerX As Double = (maxEast + minEast) / 2

        KitenSW_Y = centerY - halfAreaY
        KitenSW_X = centerX - halfAreaX
        KitenNE_Y = centerY + halfAreaY
        KitenNE_X = centerX + halfAreaX

    End Sub

    ''' <summary>
    ''' Same flow as CalcXYBT, but on the VTG distance series with CalcVTGDistanceNE supplying the
    ''' rotated span.
    ''' </summary>
    Private Sub CalcXYVTG(ByRef KitenSW_Y As Double,
                                     ByRef KitenSW_X As Double,
                                     ByRef KitenNE_Y As Double,
                                     ByRef KitenNE_X As Double)

        'ΣVTGdis_N の最大、最小値を探す フルスケールへの変更
        Dim minEast As Double = 180
        Dim maxEast As Double = 0
        Dim minNorth As Double = 90
        Dim maxNorth As Double = 0
        Dim drawareaW As Single
        Dim drawareaH As Single

        drawareaW = _MainForm.PictureBox_TrackVector.ClientSize.Width
        drawareaH = _MainForm.PictureBox_TrackVector.ClientSize.Height

        Dim drawNData As Single() = Nothing
        Dim drawEData As Single() = Nothing

        Dim maxNorthData As Single = 0
        Dim minNorthData As Single = 180
        Dim maxEastData As Single = 0
        Dim minEastData As Single = 180

        drawEData = finalData.ΣVTGdis_E
        drawNData = finalData.ΣVTGdis_N
        maxEastData = drawEData.Max
        minEastData = drawEData.Min
        maxNorthData = drawNData.Max
        minNorthData = drawNData.Min

        If minEast > minEastData Then minEast = minEastData
        If maxEast < maxEastData Then maxEast = maxEastData
        If minNorth > minNorthData Then minNorth = minNorthData
        If maxNorth < maxNorthData Then maxNorth = maxNorthData

        Dim kousoukyoriX As Single = (maxEast - minEast)
        Dim kousoukyoriY As Single = (maxNorth - minNorth)

        CalcVTGDistanceNE(kousoukyoriX, kousoukyoriY)

        Dim gScale As Single = CalculateDrawScale(Math.Abs(kousoukyoriX), Math.Abs(kousoukyoriY))

        Dim scaleCenter As Single = 1
        Dim halfAreaX As Double = drawareaW / 2 / gScale / scaleCenter
        Dim halfAreaY As Double = drawareaH / 2 / gScale / scaleCenter

        Dim centerY As Double = (maxNorth + minNorth) / 2
        Dim centerX As Double = (maxEast + minEast) / 2

        KitenSW_Y = centerY - halfAreaY
        KitenSW_X = centerX - halfAreaX
        KitenNE_Y = centerY + halfAreaY
        KitenNE_X = centerX + halfAreaX

    End Sub

    ''' <summary>
    ''' BT N/E のデータから、NE距離を計算する。
    ''' </summary>
    ''' <remarks>回転補正を後でしないとmax/min演算ができないので、処理を追加</remarks>
    Private Sub CalcBTDistanceNE(ByRef distanceX As Single, ByRef distanceY As Single)

        ' Repeats the min/max scan of the caller so the span is computed here from finalData; the
        ' incoming ByRef values are ignored and overwritten.
        Dim minEast As Double = 180
        Dim maxEast As Double = 0
        Dim minNorth As Double = 90
        Dim maxNorth As Double = 0

        Dim drawNData As Single() = Nothing
        Dim drawEData As Single() = Nothing

        Dim maxNorthData As Single = 0
        Dim minNorthData As Single = 180
        Dim maxEastData As Single = 0
        Dim minEastData As Single = 180

        drawEData = finalData.ΣBTdis_E
        drawNData = finalData.ΣBTdis_N
        maxEastData = drawEData.Max
        minEastData = drawEData.Min
        maxNorthData = drawNData.Max
        minNorthData = drawNData.Min

        If minEast > minEastData Then minEast = minEastData
        If maxEast < maxEastData Then maxEast = maxEastData
        If minNorth > minNorthData Then minNorth = minNorthData
        If maxNorth < maxNorthData Then maxNorth = maxNorthData

        distanceX = maxEast - minEast
        distanceY = maxNorth - minNorth

        '原点より最大値,最小値が小さい場合、全て負の場合、距離もマイナスにする。
        If minEast <= 0 AndAlso maxEast <= 0 Then distanceX *= -1
        If minNorth <= 0 AndAlso maxNorth <= 0 Then distanceY *= -1

        '回転補正 Y = x sinθ + y cosθ 'X = x cosθ - y sinθ
        Dim unrotatedX As Double = distanceX
        Dim unrotatedY As Double = distanceY
        distanceX = myFnc.CalcRotateMatrixFromX(unrotatedX, unrotatedY, TrackVectorInfo.VectorRotate, 0, 0)
        distanceY = myFnc.CalcRotateMatrixFromY(unrotatedX, unrotatedY, TrackVectorInfo.VectorRotate, 0, 0)

    End Sub

    ''' <summary>
    ''' VTG N/E のデータから、NE距離を計算する。
    ''' </summary>
    Private Sub CalcVTGDistanceNE(ByRef distanceX As Single, ByRef distanceY As Single)

        ' Same as CalcBTDistanceNE on the VTG series, including the sign flip for all-negative
        ' data and the rotation by VectorRotate.
        Dim minEast As Double = 180
        Dim maxEast As Double = 0
        Dim minNorth As Double = 90
        Dim maxNorth As Double = 0

        Dim drawNData As Single() = Nothing
        Dim drawEData As Single() = Nothing

        Dim maxNorthData As Single = 0
        Dim minNorthData As Single = 180
        Dim maxEastData As Single = 0
        Dim minEastData As Single = 180

        drawEData = finalData.ΣVTGdis_E
        drawNData = finalData.ΣVTGdis_N
        maxEastData = drawEData.Max
        minEastData = drawEData.Min
        maxNorthData = drawNData.Max
        minNorthData = drawNData.Min

        If minEast > minEastData Then minEast = minEastData
        If maxEast < maxEastData Then maxEast = maxEastData
        If minNorth > minNorthData Then minNorth = minNorthData
        If maxNorth < maxNorthData Then maxNorth = maxNorthData

        distanceX = maxEast - minEast
        distanceY = maxNorth - minNorth

        '原点より最大値,最小値が小さい場合、全て負の場合、距離もマイナスにする。
        If minEast <= 0 AndAlso maxEast <= 0 Then distanceX *= -1
        If minNorth <= 0 AndAlso maxNorth <= 0 Then distanceY *= -1

        '回転補正 Y = x sinθ + y cosθ 'X = x cosθ - y sinθ
        Dim unrotatedX As Double = distanceX
        Dim unrotatedY As Double = distanceY
        distanceX = myFnc.CalcRotateMatrixFromX(unrotatedX, unrotatedY, TrackVectorInfo.VectorRotate, 0, 0)
        distanceY = myFnc.CalcRotateMatrixFromY(unrotatedX, unrotatedY, TrackVectorInfo.VectorRotate, 0, 0)

    End Sub

#End Region

    ''' <summary>
    ''' Returns pixels per data unit as the smaller of the width and height ratios after subtracting
    ''' the margins, so the relatively larger span decides: 760/100 = 7.6 against 560/50 = 11.2
    ''' gives 7.6. No return type is declared, so the Double comes back as Object and the caller
    ''' converts it. A zero span gives an infinite ratio on that axis, leaving the other axis to
    ''' decide.
    ''' </summary>
    Public Function CalculateDrawScale(KyoriX As Double, KyoriY As Double)
        '距離の大きい方で、描画サイズを決める。
        Dim ScaleKyori As Double = 0
        Dim DrawAreaWid As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim DrawAreaHgt As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height
        Dim MargineLR As Single = TrackVectorInfo.MarginLR
        Dim MargineUD As Single = TrackVectorInfo.MarginUD
        Dim tempOX As Single = (DrawAreaWid - MargineLR) / KyoriX
        Dim tempOY As Single = (DrawAreaHgt - MargineUD) / KyoriY
        If tempOX < tempOY Then
            ScaleKyori = tempOX
        Else
            ScaleKyori = tempOY
        End If

        Return ScaleKyori
    End Function

    ''' <summary>
    ''' Same ratio without subtracting margins, so the span fills the whole client area; 800/100 = 8
    ''' and 600/50 = 12 give 8.
    ''' </summary>
    Public Function CalculateDrawScale_NoMargin(KyoriX As Double, KyoriY As Double)
        '距離の大きい方で、描画サイズを決める。
        Dim ScaleKyori As Double = 0
        Dim DrawAreaWid As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim DrawAreaHgt As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height
        Dim tempOX As Single = (DrawAreaWid) / KyoriX
        Dim tempOY As Single = (DrawAreaHgt) / KyoriY
        If tempOX < tempOY Then
            ScaleKyori = tempOX
        Else
            ScaleKyori = tempOY
        End If

        Return ScaleKyori
    End Function

    ''' <summary>
    ''' The ratios use the full client width and height, giving the same figure as
    ''' CalculateDrawScale_NoMargin for the same inputs.
    ''' </summary>
    Public Function CalculateDrawScale_First(KyoriX As Double, KyoriY As Double)
        '距離の大きい方で、描画サイズを決める。
        Dim ScaleKyori As Double = 0
        Dim DrawAreaWid As Single = _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim DrawAreaHgt As Single = _MainForm.PictureBox_TrackVector.ClientSize.Height
        Dim MargineLR As Single = TrackVectorInfo.MarginLR
        Dim MargineUD As Single = TrackVectorInfo.MarginUD
        Dim tempOX As Single = (DrawAreaWid) / KyoriX
        Dim tempOY As Single = (DrawAreaHgt) / KyoriY
        If tempOX < tempOY Then
            ScaleKyori = tempOX
        Else
            ScaleKyori = tempOY
        End If

        Return ScaleKyori
    End Function

#Region "Turbidity"

    ''' <summary>
    ''' 1つのアンサンブルデータに サンプルデータを当てはめる
    ''' </summary>
    Public Sub InitializeAbtData()
        Call ABT.ReadDummyTurbidityData()
        Call ABTcalc.ABT_1dataOutput(pConf, pData, 1)
    End Sub

    ''' <summary>
    ''' 全アンサンブルデータに サンプルデータを当てはめる
    ''' </summary>
    Public Sub InitializeAbtALLData()
        ' The dummy data is loaded first, and the averaging over abtdata runs last, after the
        ' all-ensemble output step.
        Call ABT.ReadDummyTurbidityData()
        Call ABTcalc_Alldata.ABT_ALLOutput(pConf, pData)
        Call CalculateAbtAverageData()
    End Sub

    ''' <summary>
    ''' A cut is applied only when the side-lobe option is on. An upward-looking sensor without
    ''' bottom-track data is cut from the mean depth plus per-ensemble pressure, and every other
    ''' case from the bottom-track depth series.
    ''' </summary>
    Public Sub CalcDataCutFromAbtData(ByRef prcData As processingDataClass)
        If cfg2.useSideRobeCut Then
            If (cfg2.SensorDirection_Up AndAlso Not HasBottomTrackData) Then
                Call SurfaceCutAbtData(prcData)
            Else
                Call CalcSidelobeCutDataFromAbtData(prcData)
            End If
        End If
    End Sub

    '海底がない場合の上面カット
    Private Sub SurfaceCutAbtData(ByRef prcData As processingDataClass)

        ' For each ensemble the limit is the configured mean depth plus pressure/1000, scaled by
        ' cutDepthCoeff. With valSideLobeCut 15 the coefficient is 0.85, so a total of 20 gives
        ' 17. The smaller of this ensemble's and the next ensemble's limit is used, and the last
        ' ensemble compares with itself.
        Dim waterDepth As Single = cfg1.valBottomDepth 'm 取得済み平均水深
        Dim cutDepthCoeff As Single = (1 - cfg2.valSideLobeCut / 100)
        Dim cutDepthMax As Single = 0 'm 法面深度の計算
        Dim cutDepthMin As Single = 0 'm 法面深度の計算
        Dim cutDepth As Single = 0

        ' Runs over TotalEnsNum, so prcData.Pressure and abtdata must hold at least that many
        ' ensembles.
        For ens = 0 To TotalEnsNum - 1

            cutDepthMax = Math.Abs(Math.Abs(waterDepth + (1 * prcData.Pressure(ens) / 1000)) * cutDepthCoeff)

            If ens = TotalEnsNum - 1 Then
                cutDepthMin = Math.Abs(waterDepth + (1 * prcData.Pressure(ens) / 1000))
            Else
                cutDepthMin = Math.Abs(waterDepth + (1 * prcData.Pressure(ens + 1) / 1000))
            End If

            'MinDepthを 鉛直に換算する。
            cutDepthMin = Math.Abs(cutDepthMin * cutDepthCoeff)

            ' Cells are 1-based in CellDepth but 0-based in abtdata, hence the Z - 1 on the
            ' writes.
            For Z As Integer = 1 To prcData.NumberCell

                'z層の中央水深 m
                Dim zLayer As Single = (prcData.Bin1Distance + _layerDepth * Z) / 100

                'z層の最上面深度
                Dim zLayerCellTopDepth As Single = (prcData.CellDepth(Z, 2))

                cutDepth = Math.Min(cutDepthMax, cutDepthMin)

                'ビットマップ描画領域にデータを詰め込む
                If zLayerCellTopDepth > cutDepth Then
                    abtdata(0, ens, Z - 1) = 9999
                    abtdata(1, ens, Z - 1) = 9999
                    abtdata(2, ens, Z - 1) = 9999
                    abtdata(3, ens, Z - 1) = 9999
                    abtdata(4, ens, Z - 1) = 9999
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' sidelobeをカットする
    ''' sideからの入射角を求めるのに、データが必要だった
    ''' 今は、それがないので、水深からの傾き角度で取得
    ''' </summary>
    ''' <remarks>本来は水深から求めた傾き角のため、水深データがない場合でも必要な機能。</remarks>
    Private Sub CalcSidelobeCutDataFromAbtData(ByRef prcData As processingDataClass)
        Dim zLayerCellTopDepth As Single = 0

        '法面深度
        Dim cutDepth As Single = 0

        ' With analysis averaging checked, the averaged bottom series and count are used;
        ' otherwise finalData.BT_Ave with TotalEnsNumNoAve. ensLen holds the last index, not a
        ' length.
        Dim valueBTs() As Single
        Dim ensLen As Long
        If _MainForm.CheckBox_Analysis_Average.Checked Then
            ensLen = AverageData.reTotalEnsNum - 1 'reTotalEnsNumは１から始まる
            valueBTs = AverageData.BT_Ave
        Else
            ensLen = TotalEnsNumNoAve - 1
            valueBTs = finalData.BT_Ave
        End If

        For ens = 0 To CInt(ensLen)

            Dim valueBT1 As Single = valueBTs(ens)

            ' The next ensemble's bottom is compared too, so a cell is cut when either
            ' neighbouring bottom is shallower; the last ensemble compares with itself.
            Dim valueBT2 As Single
            If ens = ensLen Then
                valueBT2 = valueBTs(ens)
            Else
                valueBT2 = valueBTs(ens + 1)
            End If

            Dim valueBT As Single = Math.Min(valueBT1, valueBT2)

            ' The factor is (100 - cut) / 10000: with valSideLobeCut 15 and a bottom value of 2000
            ' the cut depth is 2000 × 0.0085 = 17. A 9999 bottom yields a 9999 cut depth, so cells
            ' survive unless their top reaches 9999.
            If valueBT <> 9999 Then
                cutDepth = valueBT * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            Else
                cutDepth = 9999
            End If

            For Z As Integer = 1 To prcData.NumberCell
                zLayerCellTopDepth = prcData.CellDepth(Z, 2)

                'ビットマップ描画領域にデータを詰め込む
                If cutDepth <= zLayerCellTopDepth Then
                    abtdata(0, ens, Z - 1) = 9999
                    abtdata(1, ens, Z - 1) = 9999
                    abtdata(2, ens, Z - 1) = 9999
                    abtdata(3, ens, Z - 1) = 9999
                    abtdata(4, ens, Z - 1) = 9999

                    ' AverageData.ABT is indexed by the 1-based Z and only planes 0 to 3 are
                    ' written. It is skipped when averaging has not produced it.
                    If AverageData IsNot Nothing AndAlso AverageData.ABT IsNot Nothing Then
                        AverageData.ABT(0, ens, Z) = 9999
                        AverageData.ABT(1, ens, Z) = 9999
                        AverageData.ABT(2, ens, Z) = 9999
                        AverageData.ABT(3, ens, Z) = 9999
                    End If
                End If

            Next
        Next


    End Sub

    ''' <summary>
    ''' Fills ABTave with the mean of the enabled beams for each ensemble and selected cell.
    ''' ABTverticalAVE gets the mean of those cell values above the per-ensemble cut depth, or 9999
    ''' when none qualify. The cut depth uses the same (100 - valSideLobeCut)/10000 factor and
    ''' next-ensemble minimum as CalcSidelobeCutDataFromAbtData, and nothing happens when abtdata
    ''' has not been created.
    ''' </summary>
    Public Sub CalculateAbtAverageData()

        ''''''''''''''''''''''''''''''''
        '粒径別の平滑データの計算***
        ''''''''''''''''''''''''''''''''
        Dim validDataCounts As Long = 0
        If abtdata Is Nothing Then Exit Sub

        Dim bReadStatus(3) As Boolean
        Dim tempdata(3) As Single
        Dim Gouseidata As Double = 0
        Dim Verticalave As Single = 0
        Dim Cutdata As Single = 0
        Dim nextCutDepth As Single = 0

        Dim tempkari As Single() = Nothing

        ' The ensemble count and bottom series follow the averaging checkbox.
        Dim lastEnsIndex As Long
        If _MainForm.CheckBox_Analysis_Average.Checked = False Then
            lastEnsIndex = TotalEnsNum - 1
            tempkari = finalData.BT_Ave
        Else
            lastEnsIndex = AverageData.reTotalEnsNum - 1
            tempkari = AverageData.BT_Ave
        End If
        ' ReDim upper bounds are inclusive, so ABTave has NumberCell + 1 cell columns, and any
        ' previous contents are discarded.
        ReDim ABTave(lastEnsIndex, (finalData.NumberCell))
        ReDim ABTverticalAVE(lastEnsIndex)

        For ens As Integer = 0 To CInt(lastEnsIndex)
            Dim zLayerCellTopDepth_Min As Single = tempkari(ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            If ens <> lastEnsIndex Then
                nextCutDepth = tempkari(ens + 1) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            Else
                nextCutDepth = tempkari(ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100)
            End If
            Cutdata = System.Math.Min(zLayerCellTopDepth_Min, nextCutDepth)

            For layer = 0 To finalData.NumberCell - 1
                ' Cells count only when selected and at or beyond WaterCutLayerCount, so the first
                ' WaterCutLayerCount layers never enter the averages and keep 0 in ABTave.
                If finalData.CellSelected(layer) <> 0 Then
                    If ConterInfo.WaterCutLayerCount <= layer Then
                        'Bottomを計算の基に
                        tempdata(0) = abtdata(0, ens, layer)
                        tempdata(1) = abtdata(1, ens, layer)
                        tempdata(2) = abtdata(2, ens, layer)
                        tempdata(3) = abtdata(3, ens, layer)

                        bReadStatus(0) = MainFormInfo.UseBeam1
                        bReadStatus(1) = MainFormInfo.UseBeam2
                        bReadStatus(2) = MainFormInfo.UseBeam3
                        bReadStatus(3) = MainFormInfo.UseBeam4

                        ' In VB a Dim without initializer inside a loop keeps its value between
                        ' passes, so the reset after the division is what keeps the count per
                        ' cell. With beams 1, 2 and 4 enabled and values 10, 20 and 30 the cell
                        ' mean is 60 / 3 = 20.
                        Dim validbeam As Integer 'ビーム位置での使用ビームの数をカウントしtempdataを加算する
                        For beam = 0 To 3
                            If bReadStatus(beam) = True Then
                                Gouseidata += tempdata(beam)
                                validbeam += 1
                            End If
                        Next
                        ABTave(ens, layer) = Gouseidata / validbeam
                        validbeam = 0

                        '海底以上のデータ有効にするとき,レイヤーが海底かどうか判断  
                        If finalData.CellDepth(layer + 1, 2) < Cutdata Then
                            Verticalave += ABTave(ens, layer)
                            validDataCounts += 1
                        End If
                    End If
                    ' Gouseidata is reset only for selected cells, the only ones that add to it.
                    Gouseidata = 0
                End If

            Next
            If validDataCounts = 0 Then
                ABTverticalAVE(ens) = 9999
            Else
                ABTverticalAVE(ens) = Verticalave / validDataCounts
            End If
            ' Both accumulators are reset per ensemble, so each column's mean starts from zero.
            validDataCounts = 0
            Verticalave = 0
        Next
    End Sub

    ''' <summary>
    ''' Empties the seven turbidity file entries and the Detail and Multi_Cal1 to Cal3 calibration
    ''' times and file paths.
    ''' </summary>
    Private Sub ClearAbtFileData()
        For Indexi = 0 To 6
            My_Turbidityfile(Indexi) = String.Empty
        Next
        AbtFormInfo.Calibration_Detail_Time = String.Empty
        AbtFormInfo.Calibration_Detail_SuishitsuFilePath = String.Empty

        AbtFormInfo.Calibration_Multi_Cal1_Time = String.Empty
        AbtFormInfo.Calibration_Multi_Cal1_SuishitsuFilePath = String.Empty
        AbtFormInfo.Calibration_Multi_Cal2_Time = String.Empty
        AbtFormInfo.Calibration_Multi_Cal2_SuishitsuFilePath = String.Empty
        AbtFormInfo.Calibration_Multi_Cal3_Time = String.Empty
        AbtFormInfo.Calibration_Multi_Cal3_SuishitsuFilePath = String.Empty
    End Sub

#End Region

    ''' <summary>
    ''' Select Case True takes the first case that is True: raw VmDas navigation latitude, then
    ''' finalData.GgaLat, else a zero-filled array of TotalEnsNum entries. Any exception is
    ''' swallowed, and the function then returns Nothing, because GetGGALat was never assigned.
    ''' </summary>
    Public Function GetGGALat() As Double()
        Dim lat() As Double

        Try
            Select Case True
                Case HasVmDasData
                    lat = RawData.ID2000_NavGGA_Lat
                Case finalData.GgaLat IsNot Nothing
                    lat = finalData.GgaLat
                Case Else
                    ReDim lat(TotalEnsNum - 1)
            End Select

            GetGGALat = lat

        Catch
        End Try
    End Function
    ''' <summary>
    ''' Returns finalData.VTGLat only when HasAnyVTGData is set; otherwise lat is never assigned and
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetVTGLat() As Double()
        Dim lat() As Double

        Try
            Select Case True
                Case HasAnyVTGData
                    lat = finalData.VTGLat
            End Select

            GetVTGLat = lat

        Catch
        End Try
    End Function
    ''' <summary>
    ''' Longitude counterpart of GetGGALat, with the same source order and zero-filled fallback.
    ''' </summary>
    Public Function GetGGALog() As Double()
        Dim lon() As Double

        Try
            Select Case True
                Case HasVmDasData
                    lon = RawData.ID2000_NavGGA_Log
                Case finalData.GgaLog IsNot Nothing
                    lon = finalData.GgaLog
                Case Else
                    ReDim lon(TotalEnsNum - 1)
            End Select

            GetGGALog = lon

        Catch
        End Try
    End Function
    ''' <summary>
    ''' Returns finalData.VTGLog when it exists and Nothing otherwise, without checking
    ''' HasAnyVTGData.
    ''' </summary>
    Public Function GetVTGLog() As Double()
        Dim lon() As Double

        Try
            If finalData.VTGLog IsNot Nothing Then lon = finalData.VTGLog

            GetVTGLog = lon

        Catch

        End Try
    End Function

    ''' <summary>
    ''' Source priority for a given processing set: VmDas navigation, external GGA when flagged and
    ''' present, internal GGA, VTG when flagged and present, else a zero array sized by
    ''' TotalEnsNumNoAve. Unlike GetGGALat there is no Try, so exceptions reach the caller.
    ''' </summary>
    Public Function GetProcessGGALat(prcData As processingDataClass) As Double()
        Dim lat() As Double

        Select Case True
            Case HasVmDasData
                lat = RawData.ID2000_NavGGA_Lat
            Case HasExternalGGAData AndAlso prcData.GgaLat IsNot Nothing
                lat = prcData.GgaLat
            Case prcData.InternalGgaLat IsNot Nothing
                lat = prcData.InternalGgaLat
            Case HasAnyVTGData AndAlso prcData.VTGLat IsNot Nothing
                lat = prcData.VTGLat
            Case Else
                ReDim lat(TotalEnsNumNoAve - 1)
        End Select

        Return lat

    End Function
    ''' <summary>
    ''' Longitude counterpart of GetProcessGGALat, with the same order and fallback.
    ''' </summary>
    Public Function GetProcessGGALog(prcData As processingDataClass) As Double()
        Dim log() As Double

        Select Case True
            Case HasVmDasData
                log = RawData.ID2000_NavGGA_Log
            Case HasExternalGGAData AndAlso prcData.GgaLog IsNot Nothing
                log = prcData.GgaLog
            Case prcData.InternalGgaLog IsNot Nothing
                log = prcData.InternalGgaLog
            Case HasAnyVTGData AndAlso prcData.VTGLog IsNot Nothing
                log = prcData.VTGLog
            Case Else
                ReDim log(TotalEnsNumNoAve - 1)
        End Select

        Return log

    End Function

    ''' <summary>
    ''' 加工済みデータと読込Rawデータをすべてクリア
    ''' </summary>
    Public Sub ClearAllProcessingData()
        Call myFnc.ClearProcessingData(finalData)
        Call myFnc.ClearLoadRawData(RawData)
    End Sub

    ''' <summary>
    ''' すべてのコンターPictureBoxのイメージデータを破棄
    ''' </summary>
    Public Sub ClearAllPictureData()
        ClearPictureData(_MainForm.PictureBox_ConteHoppo)
        ClearPictureData(_MainForm.PictureBox_ConteToho)
        ClearPictureData(_MainForm.PictureBox_ConteRyusoku)
        ClearPictureData(_MainForm.PictureBox_ConteRyukajiku)
        ClearPictureData(_MainForm.PictureBox_ConteVertical)
        ClearPictureData(_MainForm.PictureBox_ConteErrorVelocity)
        ClearPictureData(_MainForm.PictureBox_ConteCorrelation)
        ClearPictureData(_MainForm.PictureBox_ContePersentGood)
        ClearPictureData(_MainForm.PictureBox_ConteHansha)
        ClearPictureData(_MainForm.PictureBox_ConteABT)
        ClearPictureData(_MainForm.PictureBox_ConteWaterFlux)
        ClearPictureData(_MainForm.PictureBox_ConterText)

        ' Checking the My.Forms backing field avoids creating the TS vector form just to test it,
        ' since reading DrawTSVector would create its default instance.
        If My.Forms.m_DrawTSVector IsNot Nothing AndAlso DrawTSVector.Visible Then
            ClearPictureData(DrawTSVector.PictureBox_TSVec)
        End If

    End Sub

    Public Sub ClearPictureData(control As PictureBox)

        ' Disposing frees the image's GDI resources at once, and setting Image to Nothing
        ' afterwards keeps the control from painting a disposed image. A box with no image is left
        ' alone.
        If control.Image IsNot Nothing Then
            control.Image.Dispose()
            control.Image = Nothing
        End If

    End Sub


End Module
