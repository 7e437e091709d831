''' <summary>
''' Turns the decoded instrument records in Pblc.RawData into one processingDataClass and publishes
''' it as Pblc.finalData. Both entry points start from InitializeExchangeData, which sizes the
''' result from _TotalCellNum and clones raw velocities into the shared NormalVel, SurfaceVel and
''' FiveBeamVel. Processing1 then cleans those shared arrays in place, scales them and merges them
''' into the result, so that order must hold. GPS positions are gap-filled, offset-corrected and
''' turned into velocities, beam velocities are rotated into earth axes, and bottom-track or GPS
''' velocities are integrated into track distances. Throughout, 9999 marks an invalid value.
''' </summary>
Public Class Prcs1

#Region "DataProcess"
    ''' <summary>
    ''' Set from ClassGetData.GetBeamAngle just before beam conversion. BeamCordinate and
    ''' BTBeamCordinate choose their k1..k4 factors for 20, 25 or 30. Any other value leaves those
    ''' factors at zero, so the converted x, y and vertical components come out zero.
    ''' </summary>
    Public Shared beamAngle As Integer = 0
    Public Shared _ensembleCount As Integer = 0
    ''' <summary>
    ''' Cell count for the per-cell arrays. Processing1 sets it per ADCPType before
    ''' InitializeExchangeData, which sizes the cell dimension 0 to _TotalCellNum inclusive; the
    ''' real-time path sets 0, which gives a single column.
    ''' </summary>
    Public Shared _TotalCellNum As Integer = 0
    ''' <summary>
    ''' Layer thickness paired with _TotalCellNum: the averaging setting for types 1 and 2, the
    ''' header cell depth otherwise, and 0 in real-time mode.
    ''' </summary>
    Public Shared _layerDepth As Integer = 0
    Public Shared _btLostAddTime As Single = 0.0F

    Private Shared Dat2() As Single
    Public Shared N As Integer, ΣVel As Single, ΣVelErr As Single
    ''' <summary>
    ''' Per-ensemble totals, resized to Pblc.TotalEnsNum entries at the start of each Processing1
    ''' run; the resize discards earlier contents.
    ''' </summary>
    Public Shared VelE_TotalAve() As Double
    Public Shared VelN_TotalAve() As Double
    Public Shared X_() As Long
    ''' <summary>
    ''' Working copy of ID0100_Vel, indexed (beam 0-3, ensemble, cell). InitializeExchangeData
    ''' replaces it with a clone. The bad-value, correlation and unit steps then edit it in place
    ''' before CombCommonAndSurfaceCell copies it into Velocity, so the raw array keeps its original
    ''' values.
    ''' </summary>
    Public Shared NormalVel(,,) As Single
    ''' <summary>
    ''' Same role as NormalVel for the surface cells of ID0110_surVel, with the same index order.
    ''' </summary>
    Public Shared SurfaceVel(,,) As Single
    ''' <summary>
    ''' Working copy of ID0A00_SV_5thVel, indexed (ensemble, cell). Marker conversion and the
    ''' divide-by-10 step edit it in place.
    ''' </summary>
    Public Shared FiveBeamVel(,) As Single

    ''' <summary>
    ''' Batch pipeline. isInit only decides whether the measured track direction may overwrite
    ''' cfg2.valManualDir. Order matters here. Cell sizing comes before allocation. Marker
    ''' conversion comes before unit scaling, which skips 9999. Both come before
    ''' CombCommonAndSurfaceCell copies the shared arrays, and beamAngle is set before beam
    ''' conversion.
    ''' </summary>
    Public Shared Sub Processing1(Optional isInit As Boolean = True)
        Dim rtn As processingDataClass
        Select Case Pblc.ADCPType
            Case 1
                ' Type 1 groups raw cells into averaged layers of RRRPLayerThickness/10 cells.
                ' With 101 raw cells and a thickness of 30, (101-1)/3 = 33.3 rounds up to 34
                ' cells.
                _TotalCellNum = CInt(Math.Ceiling((Pblc.RawData.ID0100_Vel.GetLength(2) - 1) / (mdlData.cfg2.RRRPLayerThickness / 10.0R)))
                _layerDepth = mdlData.cfg2.RRRPLayerThickness

            Case 2
                ' 9999 means no minimum range has been set yet, so the header's bin 1 distance
                ' takes its place before the range is divided.
                If ClassDRead.RPMinRange = 9999 Then
                    ClassDRead.RPMinRange = Pblc.RawData.ID0000_Bin1Distance
                End If
                ' Type 2 divides the range span by the layer thickness and rounds a partial layer
                ' up. Max 500, min 50 and thickness 30 give 450/30 = 15 cells.
                _TotalCellNum = CInt(Math.Ceiling((ClassDRead.RPMaxRange - ClassDRead.RPMinRange) / mdlData.cfg2.RRRPLayerThickness))
                _layerDepth = mdlData.cfg2.RRRPLayerThickness

            Case Else
                ' Other instruments use the header's cell count and cell depth unchanged.
                _TotalCellNum = Pblc.RawData.ID0000_CellNumber
                _layerDepth = Pblc.RawData.ID0000_DepthCell

        End Select

        ReDim VelE_TotalAve(Pblc.TotalEnsNum - 1), VelN_TotalAve(Pblc.TotalEnsNum - 1), X_(Pblc.TotalEnsNum - 1)
        ' Must follow the Select above, because the per-cell arrays in the result are sized from
        ' _TotalCellNum.
        rtn = InitializeExchangeData()

        ' getHenkaku runs on the freshly built result, before any cleanup or conversion step.
        If My.Forms._MainForm.Check_HenkakuAuto.Checked Then
            Call _mdlClicAction.getHenkaku(rtn)
        End If

        ' Replaces -32768 velocities, out-of-range bottom-track values, zero pressures and
        ' low-correlation cells with 9999. CalcUnit skips exact 9999 values, so this call must
        ' come first; otherwise the raw markers would be divided by 10.
        Call ConvertBadToErrorValue(rtn)
        Call CalcUnit(rtn)
        Call CalcDepthfromPresure(rtn)
        ' Rebuilds Velocity, Echo and Corrilation from the cleaned shared arrays, with surface
        ' cells first and common cells after them. The layer averaging below reads these rebuilt
        ' arrays.
        Call CombCommonAndSurfaceCell(rtn)

        Select Case Pblc.ADCPType
            Case 1
                ' Averages raw cells into layers and overwrites Velocity, Corrilation, Echo,
                ' Bin1Distance, DepthCell and NumberCell.
                Call cellAve_RR600(rtn)
            Case 2
                Call ClassDRead.cellAve_RP1200(rtn)
            Case Else
                ' Without averaging, the header's cell count and depth describe the result
                ' directly.
                rtn.NumberCell = Pblc.RawData.ID0000_CellNumber
                rtn.DepthCell = Pblc.RawData.ID0000_DepthCell
        End Select

        ' Percent-good and echo averages read the arrays built by CombCommonAndSurfaceCell and
        ' loop over cells sized by _TotalCellNum.
        Call CalcPG4(rtn)
        Call CalcEIAve(rtn)

#Region "GGA"
        ' GPS work is skipped for Teiten data or oversized files. InitializeExchangeData does not
        ' allocate the GGA arrays in those cases either.
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            ' External GGA is gap-filled and shifted by the antenna offset before it is
            ' differentiated, so velocities come from corrected positions. VTGspeed is the
            ' fallback when no external GGA exists.
            If Pblc.HasExternalGGAData Then
                Call GGAhokan(rtn)
                Call CorrectGPSoffset(rtn)
                Call GGAspeed(rtn)
            ElseIf Pblc.HasAnyVTGData Then
                Call VTGspeed(rtn)
            End If
            ' Internal GGA is filled and differentiated independently of the external source.
            If Pblc.HasInternalGGAData Then
                Call InternalGGAhokan(rtn)
            End If
        End If

#End Region

        ' Sums are reset at the start of each run so values from a previous run do not carry over.
        N = 0
        ΣVel = 0
        ΣVelErr = 0

        ' beamAngle must be current before the beam conversions below, which choose their scaling
        ' factors from it.
        beamAngle = ClassGetData.GetBeamAngle
        ' In Beam mode the HADCP option converts water velocity from one beam pair per cell.
        ' Otherwise all four beams are rotated to earth axes for both water and bottom track.
        If mdlData.cfg1.EXMode = "Beam" Then
            If mdlData.cfg3.CalcHADCP Then
                Call CalcHADCP(rtn)
            Else
                Call ConvVelBeamToEarth(rtn)
                Call ConvBTVelBeamToEarth(rtn)
            End If
        End If

#Region "Tracking + Kouseki_Dir"
        If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
            ' calcBT_Tracking fills the per-ensemble and cumulative distances that the next lines
            ' read. In Beam mode it repeats the bottom-track beam conversion.
            Call calcBT_Tracking(rtn)

            '--- 2012.01.13 ------------------------+
            Dim xDistance As Double, yDistance As Double
            ' Net displacement from the first to the last ensemble. Cumulative east going 0 to 30
            ' and north going 0 to 40 give (30, 40), whose direction Fun_Ryuukou turns into
            ' Kouseki_Dir.
            xDistance = rtn.M_ΣBTdis_E(Pblc.TotalEnsNum - 1) - rtn.M_ΣBTdis_E(0)
            yDistance = rtn.M_ΣBTdis_N(Pblc.TotalEnsNum - 1) - rtn.M_ΣBTdis_N(0)
            rtn.Kouseki_Dir = CSng(Fun_Ryuukou(xDistance, yDistance))
            '--------------------------------------------------+

            If isInit AndAlso Pblc.InitialSettingsFormInfo.SettingsLock = False AndAlso _mdlClicAction._isUseSettings = False Then
                ' The measured direction is copied into the manual direction setting only on an
                ' initial run, with the settings unlocked and _mdlClicAction._isUseSettings false.
                mdlData.cfg2.valManualDir = rtn.Kouseki_Dir
            End If
        End If

#End Region
        ' With RTK_BTcombo on, GPS velocities are replaced by the bottom-track velocities that
        ' calcBT_Tracking has just produced, wherever the fix quality is not 4.
        If Pblc.MainFormInfo.RTK_BTcombo Then
            calcRTK_BTCombo(rtn)
        End If
        '------------------------------------------------------------------------+
        Pblc.finalData = rtn
        '------------------------------------------------------------------------+
    End Sub
    ''' <summary>
    ''' Starts at ensemble 1, so ensemble 0 keeps its GPS velocity. GgaVel row 2 is north and row 1
    ''' is east, matching calcBT_VelN and calcBT_VelE. GgaQuality must be allocated;
    ''' InitializeExchangeData does this only when GGA data exists.
    ''' </summary>
    Public Shared Sub calcRTK_BTCombo(ByRef prsGGA As processingDataClass)
        For ens As Integer = 1 To Pblc.TotalEnsNum - 1
            If prsGGA.GgaQuality(ens) <> 4 Then
                prsGGA.GgaVel(2, ens) = prsGGA.calcBT_VelN(ens)
                prsGGA.GgaVel(1, ens) = prsGGA.calcBT_VelE(ens)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reduced pipeline for real-time data. It has no marker cleanup, cell merge, layer averaging,
    ''' water-velocity conversion or VTG fallback. It adds AnalysisTrackDir, which may flip the
    ''' manual direction by 180 degrees.
    ''' </summary>
    Public Shared Sub Processing1_RealTimeMode(Optional isInit As Boolean = True)
        Dim rtn As processingDataClass
        ' Zero cells makes InitializeExchangeData allocate a single cell column at index 0.
        _TotalCellNum = 0
        _layerDepth = 0
        ReDim X_(Pblc.TotalEnsNum - 1)
        rtn = InitializeExchangeData()

        If My.Forms._MainForm.Check_HenkakuAuto.Checked Then
            Call _mdlClicAction.getHenkaku(rtn)
        End If
        Call CalcUnit(rtn)

#Region "GGA"
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            If Pblc.HasExternalGGAData Then
                Call GGAhokan(rtn)
                Call CorrectGPSoffset(rtn)
                Call GGAspeed(rtn)
            End If

            If Pblc.HasInternalGGAData Then
                Call InternalGGAhokan(rtn)
            End If
        End If

#End Region


        N = 0
        ΣVel = 0
        ΣVelErr = 0

        beamAngle = ClassGetData.GetBeamAngle
        If mdlData.cfg1.EXMode = "Beam" Then
            ' Only the bottom-track beams are converted here; water velocities stay in beam axes.
            Call ConvBTVelBeamToEarth(rtn)
        End If

#Region "Tracking + Kouseki_Dir"
        If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
            Call calcBT_Tracking(rtn)
            '--- 2012.01.13 ------------------------+
            Dim xDistance As Double, yDistance As Double
            xDistance = rtn.M_ΣBTdis_E(Pblc.TotalEnsNum - 1) - rtn.M_ΣBTdis_E(0)
            yDistance = rtn.M_ΣBTdis_N(Pblc.TotalEnsNum - 1) - rtn.M_ΣBTdis_N(0)
            rtn.Kouseki_Dir = CSng(Fun_Ryuukou(xDistance, yDistance))
            '--------------------------------------------------+

            If isInit AndAlso Pblc.InitialSettingsFormInfo.SettingsLock = False AndAlso _mdlClicAction._isUseSettings = False Then
                mdlData.cfg2.valManualDir = rtn.Kouseki_Dir
            End If
        End If

        If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
            ' Runs after valManualDir may have been overwritten above. It compares the track
            ' direction with the value shown on the main form.
            Call AnalysisTrackDir(rtn)
        End If
#End Region

        '------------------------------------------------------------------------+
        Pblc.finalData = rtn
        '------------------------------------------------------------------------+

    End Sub

    ''' <summary>
    ''' Turns bottom-track velocity into per-ensemble east/north distances, a direction and running
    ''' totals. In Beam mode velocities come from the earth-converted beams. Otherwise the raw BTVel
    ''' pair is rotated by cfg1.valHenkaku and, in earth mode, also by a heading. Each step is
    ''' velocity/100 times the ensemble's ProgTime_sec, marked (m) in the code.
    ''' </summary>
    Public Shared Sub calcBT_Tracking(ByRef tmpCalc As processingDataClass)
        ' HB holds this ensemble's BTDir1, the direction used to project BTdis back onto east and
        ' north.
        Dim HB(Pblc.TotalEnsNum) As Single
        Dim K_dir As Single
        ' Time from invalid ensembles, carried into the next valid one. With 1 s ensembles, two
        ' invalid ones followed by a valid 50 give 50/100*(1+2) = 1.5. Invalid values are replaced
        ' by the previous ensemble's values below, so only a leading run of invalid ensembles adds
        ' to this sum.
        Dim ayamariSum As Single
        Dim BTRadXtemp As Double
        Dim BTRadYtemp As Double
        Dim BTTemp As Double
        Dim ens As Integer
        Dim BT_X As Double
        Dim BT_Y As Double
        Dim HeadingValue As Double

        ayamariSum = 0

        ' Recomputed here with the sensor depth whatever LookingFirst is, overwriting the value
        ' InitializeExchangeData set.
        tmpCalc.Bin1Distance2 = CInt(tmpCalc.Bin1Distance + mdlData.cfg1.valSensorDepth)

#Region "DxDyDz"

        ' Beam mode reads BTBeamX/BTBeamY in the loop, so the conversion must run first. Ensembles
        ' outside the selected range read 0.
        If mdlData.cfg1.EXMode = "Beam" Then

            Call ConvBTVelBeamToEarth(tmpCalc)

        End If

        For ens = 0 To Pblc.TotalEnsNum - 1

            If mdlData.cfg1.EXMode = "Beam" Then
                tmpCalc.calcBT_VelE(ens) = tmpCalc.BTBeamX(ens)
                tmpCalc.calcBT_VelN(ens) = tmpCalc.BTBeamY(ens)
            Else
                If Pblc.RawData.ID0600_BT_Vel Is Nothing Then
                    BT_X = 9999.0
                    BT_Y = 9999.0
                Else
                    BT_X = tmpCalc.BTVel(0, ens)
                    BT_Y = tmpCalc.BTVel(1, ens)
                End If

                ' Splits the pair into magnitude and direction and rotates the direction by
                ' valHenkaku. It then projects back with east = |v|·sin and north = |v|·cos of the
                ' angle, converted from degrees to radians.
                BTTemp = Math.Sqrt(BT_X ^ 2 + BT_Y ^ 2)
                BTRadXtemp = Fun_HouiRotate(Fun_Ryuukou(BT_X, BT_Y), mdlData.cfg1.valHenkaku) 'x軸中心にしてベクトル座標へ変換
                BT_X = BTTemp * Math.Sin(BTRadXtemp * 0.017453292519943295) 'x軸中心にして回転の後、座標変換
                BT_Y = BTTemp * Math.Cos(BTRadXtemp * 0.017453292519943295) 'y軸中心にして回転の後、座標変換

                ' Earth mode also applies a heading to the already rotated direction. With
                ' useGNSSCompass on, it takes the GNSS compass heading from MsgID107, or ID2104 if
                ' that is absent; otherwise it uses the instrument heading.
                If mdlData.cfg1.convertEarthMode Then

                    If mdlData.cfg1.useGNSSCompass Then
                        If Pblc.RawData.MsgID107_HDT IsNot Nothing Then
                            HeadingValue = Pblc.RawData.MsgID107_HDT(ens)
                        Else
                            HeadingValue = Pblc.RawData.ID2104_HDT(ens)
                        End If
                    Else
                        HeadingValue = Pblc.RawData.ID0080_Heading(ens) '方位データ
                    End If
                    BTRadYtemp = Fun_HouiRotate(BTRadXtemp, HeadingValue) 'Heading補正
                    BT_X = BTTemp * Math.Sin(BTRadYtemp * 0.017453292519943295) 'x軸中心にして回転の後、座標変換
                    BT_Y = BTTemp * Math.Cos(BTRadYtemp * 0.017453292519943295) 'y軸中心にして回転の後、座標変換
                Else
                    ' Without earth mode the direction keeps only the valHenkaku rotation.
                    BTRadYtemp = BTRadXtemp
                End If

                tmpCalc.calcBT_VelN(ens) = CSng(BT_Y)
                tmpCalc.calcBT_VelE(ens) = CSng(BT_X)
            End If

            ' A component of magnitude 9999 or more takes the previous ensemble's pair, so an
            ' outage repeats the last good velocity. Ensemble 0 has no predecessor and gets 9999.
            If 9999 <= Math.Abs(tmpCalc.calcBT_VelN(ens)) OrElse 9999 <= Math.Abs(tmpCalc.calcBT_VelE(ens)) Then
                If ens <> 0 Then
                    tmpCalc.calcBT_VelE(ens) = tmpCalc.calcBT_VelE(ens - 1)
                    tmpCalc.calcBT_VelN(ens) = tmpCalc.calcBT_VelN(ens - 1)
                Else
                    tmpCalc.calcBT_VelE(ens) = 9999
                    tmpCalc.calcBT_VelN(ens) = 9999
                End If
            End If

            '地下流速の流向(ヘディング補正なし)
            If tmpCalc.calcBT_VelE(ens) = 9999 Or tmpCalc.calcBT_VelN(ens) = 9999 Then
                ' Invalid ensembles get direction 0; their step is zeroed below, so they add
                ' nothing to the totals.
                tmpCalc.BTDir1(ens) = 0
            Else
                tmpCalc.BTDir1(ens) = CSng(Fun_Ryuukou(tmpCalc.calcBT_VelE(ens), tmpCalc.calcBT_VelN(ens)))
            End If


            ' The step is velocity/100 times elapsed seconds, plus any time carried in ayamariSum
            ' from earlier invalid ensembles; ayamariSum is cleared once used.
            If Math.Abs(tmpCalc.calcBT_VelN(ens)) < 9999 AndAlso Math.Abs(tmpCalc.calcBT_VelE(ens)) < 9999 Then
                '●船速
                '  >> V ship (船速は地形の速度との差)

                '--- 2016.09.09 ------------------------------------------------------------------------------------+
                tmpCalc.M_BTdis_N(ens) = tmpCalc.calcBT_VelN(ens) / 100 * (tmpCalc.ProgTime_sec(ens) + ayamariSum)
                tmpCalc.M_BTdis_E(ens) = tmpCalc.calcBT_VelE(ens) / 100 * (tmpCalc.ProgTime_sec(ens) + ayamariSum)
                '---------------------------------------------------------------------------------------------------+
                ayamariSum = 0.0
            Else '最大値を超えた場合
                tmpCalc.M_BTdis_N(ens) = 0
                tmpCalc.M_BTdis_E(ens) = 0
                ' An invalid ensemble gives a zero step, and its time waits in ayamariSum for the
                ' next valid one.
                ayamariSum += tmpCalc.ProgTime_sec(ens)
            End If

            ' The step is reduced to its length and then re-projected along BTDir1, so the
            ' east/north split follows the velocity direction.
            tmpCalc.BTdis(ens) = CSng(Math.Sqrt(tmpCalc.M_BTdis_N(ens) ^ 2 + tmpCalc.M_BTdis_E(ens) ^ 2))
            HB(ens) = tmpCalc.BTDir1(ens)

            ' (dir+360) Mod 360 keeps the angle within 0-360 before the radian conversion; for
            ' example, -30 becomes 330.
            K_dir = CSng(CSng((HB(ens) + 360) Mod 360.0) * 0.017453292519943295)
            tmpCalc.M_BTdis_E(ens) = CSng(tmpCalc.BTdis(ens) * Math.Sin(K_dir)) '(m)
            tmpCalc.M_BTdis_N(ens) = CSng(tmpCalc.BTdis(ens) * Math.Cos(K_dir)) '(m)
            ' M_BTdis equals BTdis apart from Single rounding.
            tmpCalc.M_BTdis(ens) = CSng(Math.Sqrt(tmpCalc.M_BTdis_N(ens) ^ 2 + tmpCalc.M_BTdis_E(ens) ^ 2))

            ' Running totals add this step to the value GetPreviewValue gives for the same array
            ' at this index. M_ΣBTdis_org keeps a copy of the distance total, and ΣTime
            ' accumulates ProgTime_sec the same way.
            tmpCalc.M_ΣBTdis_E(ens) = GetPreviewValue(Of Single)(tmpCalc.M_ΣBTdis_E, ens) + tmpCalc.M_BTdis_E(ens)
            tmpCalc.M_ΣBTdis_N(ens) = GetPreviewValue(Of Single)(tmpCalc.M_ΣBTdis_N, ens) + tmpCalc.M_BTdis_N(ens)
            tmpCalc.M_ΣBTdis(ens) = GetPreviewValue(Of Single)(tmpCalc.M_ΣBTdis, ens) + tmpCalc.M_BTdis(ens)
            tmpCalc.M_ΣBTdis_org(ens) = tmpCalc.M_ΣBTdis(ens)
            tmpCalc.ΣTime(ens) = GetPreviewValue(Of Single)(tmpCalc.ΣTime, ens) + tmpCalc.ProgTime_sec(ens)
        Next
#End Region

    End Sub

    ''' <summary>
    ''' GPS counterpart of calcBT_Tracking. Steps come from GGA navigation velocity or VTG velocity
    ''' and are rotated by valHenkaku only. Unlike calcBT_Tracking, an invalid ensemble contributes
    ''' zero and no time is carried forward.
    ''' </summary>
    Public Shared Sub GPS_Tracking計算(ByRef exchangeData As processingDataClass)
        Dim HB(Pblc.TotalEnsNum - 1) As Single
        Dim K_dir_adcpGPS(Pblc.TotalEnsNum - 1) As Single
        Dim V_GPSVel_N(), V_GPSVel_E() As Single
        Dim V_VTGVel_N(), V_VTGVel_E() As Single

        exchangeData.Bin1Distance2 = CInt(exchangeData.Bin1Distance + mdlData.cfg1.valSensorDepth)

        ' Stores the chosen source in the shared mdlData flags; either GGA distance option selects
        ' GGA velocity.
        mdlData.GPSGGA_tr = mdlData.cfg4.selectExternalGGAdis OrElse mdlData.cfg4.selectInternalGGAdis
        mdlData.GPSVTG_tr = mdlData.cfg4.selectExternalVTGdis
        Dim tmpBT_N As Double
        Dim tmpBT_E As Double

        ' Without ID2000 navigation velocity the arrays are zero-filled, so choosing GGA yields
        ' zero steps.
        If Pblc.RawData.ID2000_NavVel_N IsNot Nothing Then
            V_GPSVel_N = Pblc.RawData.ID2000_NavVel_N
            V_GPSVel_E = Pblc.RawData.ID2000_NavVel_E
        Else
            ReDim V_GPSVel_N(Pblc.TotalEnsNum - 1)
            ReDim V_GPSVel_E(Pblc.TotalEnsNum - 1)
        End If
        ' VTG comes from MsgID105 if present, otherwise from ID2102.
        If Pblc.RawData.MsgID105_VTGVel_N IsNot Nothing Then
            V_VTGVel_N = Pblc.RawData.MsgID105_VTGVel_N
            V_VTGVel_E = Pblc.RawData.MsgID105_VTGVel_E
        Else
            V_VTGVel_N = Pblc.RawData.ID2102_VTGVel_N
            V_VTGVel_E = Pblc.RawData.ID2102_VTGVel_E
        End If
        tmpBT_N = 0
        tmpBT_E = 0

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1

            ' Select Case True takes the first true flag, so GGA wins when both are set. With
            ' neither set, both components stay at 0.
            Select Case True
                Case mdlData.GPSGGA_tr
                    tmpBT_N = V_GPSVel_N(ens)
                    tmpBT_E = V_GPSVel_E(ens)
                Case mdlData.GPSVTG_tr
                    tmpBT_N = V_VTGVel_N(ens)
                    tmpBT_E = V_VTGVel_E(ens)
            End Select

            ' The direction is computed from the raw components, before the range check.
            K_dir_adcpGPS(ens) = CSng(Fun_Ryuukou(tmpBT_E, tmpBT_N))

            ' Steps are velocity/100 times ProgTime_sec; a component of magnitude 9999 or more
            ' gives a zero step.
            If Math.Abs(tmpBT_N) < 9999 AndAlso Math.Abs(tmpBT_E) < 9999 Then
                exchangeData.M_BTdis_N(ens) = CSng(tmpBT_N / 100 * exchangeData.ProgTime_sec(ens))
                exchangeData.M_BTdis_E(ens) = CSng(tmpBT_E / 100 * exchangeData.ProgTime_sec(ens))
            Else '最大値を超えた場合
                exchangeData.M_BTdis_N(ens) = 0
                exchangeData.M_BTdis_E(ens) = 0

            End If

            exchangeData.BTdis(ens) = CSng(Math.Sqrt(exchangeData.M_BTdis_N(ens) ^ 2 + exchangeData.M_BTdis_E(ens) ^ 2))

            ' The direction is rotated by valHenkaku, and the step length is re-projected onto
            ' east and north.
            HB(ens) = CSng(Fun_HouiRotate(K_dir_adcpGPS(ens), mdlData.cfg1.valHenkaku))
            exchangeData.M_BTdis_E(ens) = CSng(exchangeData.BTdis(ens) * Math.Sin(HB(ens) * 0.017453292519943295)) '(m)
            exchangeData.M_BTdis_N(ens) = CSng(exchangeData.BTdis(ens) * Math.Cos(HB(ens) * 0.017453292519943295)) '(m)
            exchangeData.M_BTdis(ens) = CSng(Math.Sqrt(exchangeData.M_BTdis_N(ens) ^ 2 + exchangeData.M_BTdis_E(ens) ^ 2))

            ' Totals accumulate through GetPreviewValue, as in calcBT_Tracking.
            exchangeData.M_ΣBTdis_E(ens) = GetPreviewValue(Of Single)(exchangeData.M_ΣBTdis_E, ens) + exchangeData.M_BTdis_E(ens)
            exchangeData.M_ΣBTdis_N(ens) = GetPreviewValue(Of Single)(exchangeData.M_ΣBTdis_N, ens) + exchangeData.M_BTdis_N(ens)
            exchangeData.M_ΣBTdis(ens) = GetPreviewValue(Of Single)(exchangeData.M_ΣBTdis, ens) + exchangeData.M_BTdis(ens)
            exchangeData.M_ΣBTdis_org(ens) = exchangeData.M_ΣBTdis(ens)

            exchangeData.ΣTime(ens) = GetPreviewValue(Of Single)(exchangeData.ΣTime, ens) + exchangeData.ProgTime_sec(ens)
        Next ens

    End Sub

    Private Shared Function BeamVelX_Roll(ByVal V1 As Single, ByVal V2 As Single, ByVal angle As Integer, ByVal Roll_ As Single) As Single
        '受信強度によるビームVel選択格納
        BeamVelX_Roll = CSng((V1 - (V1 + V2) / 2) / Math.Sin(0.3490658503988659)) '20度のラジアン
    End Function
    ''' <summary>
    ''' Four-beam conversion for one water cell. It repairs at most one invalid beam and forms
    ''' instrument x, y, vertical and error components. These are rotated by heading, roll and a
    ''' roll-adjusted pitch into BeamX, BeamY, ww2 and dw1. Two or more invalid beams give 9999
    ''' outputs. For instruments that are not down-facing, X is mirrored and, when valid, the
    ''' vertical sign flips.
    ''' </summary>
    Private Shared Sub BeamCordinate(ByVal vf1 As Double, ByVal vf2 As Double, ByVal vf3 As Double, ByVal vf4 As Double,
       ByVal ptch As Single, ByVal rll As Single, ByVal hdng As Single,
       ByRef BeamX As Single, ByRef BeamY As Single, ByRef ww2 As Single, ByRef dw1 As Single,
       UpDown As PD0decord.Block0000_FixedReader.Enum_FacingBeam)

        'Heading補正を行わないので、ForceVelocity（強制ベクトル）は0になる。4ビームの場合より
        'この処理で4成分の座標変換（ビーム座標からEarth座標へ）を行う

        Dim vx1 As Single, vy1 As Single, ww1 As Single
        Dim tmpX As Single, tmpY As Single
        Dim PrcsErrFlg As Integer
        Dim OorY As Single 'ビーム柱が垂直から傾く角度
        Dim hcos, hsin, pcos, psin, rcos, rsin As Single
        Dim R11, R12, R13, R21, R22, R23, R31, R32, R33 As Single
        Dim kk As Single
        Dim k1, k2, k3, k4 As Single
        Dim velMagni As Single, velDir As Single

        ' Beam-geometry factors for the three handled angles; any other angle leaves them at zero.
        If beamAngle = 20 Then
            k1 = 1.4619
            k2 = 1.4619
            k3 = 0.266
            k4 = 1.0337
        ElseIf beamAngle = 30 Then
            k1 = 1.0
            k2 = 1.0
            k3 = 0.2887
            k4 = 0.7071
        ElseIf beamAngle = 25 Then
            k1 = 1.1831
            k2 = 1.1831
            k3 = 0.2758
            k4 = 0.8365
        End If

        ' kk is π stored as a Single and is used for every degree-to-radian conversion in this
        ' routine.
        kk = Math.PI

        '０データがありの場合、９９９９にする
        If vf1 = 0 Then vf1 = 9999 Else vf1 = vf1
        If vf2 = 0 Then vf2 = 9999 Else vf2 = vf2
        If vf3 = 0 Then vf3 = 9999 Else vf3 = vf3
        If vf4 = 0 Then vf4 = 9999 Else vf4 = vf4

        ' Counts invalid beams. Zeros were turned into 9999 just above, so they count as invalid
        ' too.
        PrcsErrFlg = 0
        If ValidateBeamValue(vf1) = False Then
            PrcsErrFlg += 1
        End If
        If ValidateBeamValue(vf2) = False Then
            PrcsErrFlg += 1
        End If
        If ValidateBeamValue(vf3) = False Then
            PrcsErrFlg += 1
        End If
        If ValidateBeamValue(vf4) = False Then
            PrcsErrFlg += 1
        End If
        If PrcsErrFlg >= 2 Then   '４ビームのうち２ビーム以上が不良の場合は、
            'ADCPクラスへ設定とEarth計算に９９９９（エラー値）を渡す
            vx1 = 9999 : vy1 = 9999 : ww1 = 9999 : dw1 = 9999
        Else '３ビーム以内の場合
            '不良データを補填する
            If ValidateBeamValue(vf1) = False Then
                ' A single bad beam is rebuilt so that vf1+vf2 = vf3+vf4. For example, vf2=10,
                ' vf3=20 and vf4=30 give vf1=40. The error term dw1 then comes out zero.
                vf1 = -vf2 + vf3 + vf4
            ElseIf ValidateBeamValue(vf2) = False Then
                vf2 = -vf1 + vf3 + vf4
            ElseIf ValidateBeamValue(vf3) = False Then
                vf3 = vf1 + vf2 - vf4
            ElseIf ValidateBeamValue(vf4) = False Then
                vf4 = vf1 + vf2 - vf3
            End If
            ' Instrument components: x from beams 1-2, y from beams 4-3, vertical from the sum of
            ' all four, and error from (1+2)-(3+4). Each is scaled by its own factor.
            vx1 = CSng((vf1 - vf2) * k1)  '（カタログ　ｐ　１４　（３）式）
            vy1 = CSng((vf4 - vf3) * k2)  '（カタログ　ｐ　１４　（４）式）
            ww1 = CSng((vf1 + vf2 + vf3 + vf4) * k3) 'vz1が-になっていることを確認********
            dw1 = CSng((vf1 + vf2 - vf3 - vf4) * k4)  '変位
        End If

        'Pitchによる傾きをRollで補正した角度
        OorY = CSng(Math.Atan(Math.Tan(ptch / 180 * kk) * Math.Cos(rll / 180 * kk)) * 180 / kk)

        ' OorY is pitch corrected for roll, atan(tan p·cos r). Pitch 10 with roll 0 gives 10;
        ' pitch 10 with roll 60 gives about 5.
        hcos = CSng(Math.Cos(hdng / 180 * kk))
        hsin = CSng(Math.Sin(hdng / 180 * kk))
        pcos = CSng(Math.Cos(OorY / 180 * kk))
        psin = CSng(Math.Sin(OorY / 180 * kk))
        rcos = CSng(Math.Cos(rll / 180 * kk))
        rsin = CSng(Math.Sin(rll / 180 * kk))

        'Heading, Pitch, Rollによる回転行列
        R11 = hcos * rcos + hsin * psin * rsin
        ' Rotation matrix from heading, OorY and roll. Rows 1-2 give earth X/Y and row 3 gives the
        ' vertical. With pitch and roll at 0 it reduces to X = cos h·x + sin h·y, Y = -sin h·x +
        ' cos h·y, Z = w.
        R12 = hsin * pcos
        R13 = hcos * rsin - hsin * psin * rcos
        R21 = -hsin * rcos + hcos * psin * rsin
        R22 = hcos * pcos
        R23 = -hsin * rsin - hcos * psin * rcos
        R31 = -pcos * rsin
        R32 = psin
        R33 = pcos * rcos

        ' vx1 = 9999 marks the two-bad-beam branch, so the error value passes through unrotated.
        If vx1 = 9999 Then
            tmpX = 9999
            tmpY = 9999
            ww2 = 9999
        Else
            tmpX = R11 * vx1 + R12 * vy1 + R13 * ww1
            tmpY = R21 * vx1 + R22 * vy1 + R23 * ww1
            ww2 = R31 * vx1 + R32 * vy1 + R33 * ww1
        End If

        ' Down-facing keeps X. Any other orientation mirrors X and keeps Y.
        If UpDown = PD0decord.Block0000_FixedReader.Enum_FacingBeam.DownFacing Then
            BeamX = tmpX
            BeamY = tmpY
        Else
            BeamX = -tmpX
            BeamY = tmpY
        End If

        ' For valid cells with BeamVelUsePitchRoll on, Fun_PitchRoll_Hosei recomputes the vertical
        ' and replaces the matrix result. Its inputs are ww1×10, the CInt-rounded angles, and the
        ' horizontal magnitude and direction.
        If vx1 <> 9999 Then
            velMagni = CSng(Math.Sqrt(BeamX ^ 2 + BeamY ^ 2))
            velDir = Fun_Ryuukou(BeamX, BeamY)
            If mdlData.cfg1.BeamVelUsePitchRoll Then
                ww2 = CSng(Fun_PitchRoll_Hosei(mdlData.cfg1.EXMode, ww1 * 10, CInt(ptch), CInt(rll), CInt(hdng), velDir, velMagni))
            End If
            ' Up-facing instruments flip the vertical sign after any correction.
            If UpDown = PD0decord.Block0000_FixedReader.Enum_FacingBeam.UpFacing Then
                ww2 = -ww2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns false for the four exact marker values. The check is exact Double equality, so a
    ''' nearby value such as 999.89 counts as valid.
    ''' </summary>
    Private Shared Function ValidateBeamValue(ByVal beam As Double) As Boolean
        If beam = -3276.8 OrElse beam = 999.9 OrElse beam = -32768 OrElse beam = 9999 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Bottom-track version of BeamCordinate, with the same factors, repair and rotation. Here only
    ''' 9999 marks a bad beam and zeros are kept. No facing-direction flip is applied, and only X/Y
    ''' are returned.
    ''' </summary>
    Private Shared Sub BTBeamCordinate(ByVal vf1 As Double, ByVal vf2 As Double, ByVal vf3 As Double, ByVal vf4 As Double,
        ByVal ptch As Double, ByVal rll As Double, ByVal hdng As Double, ByRef BeamX As Double, ByRef BeamY As Double)

        'Heading補正を行わないので、ForceVelocity（強制ベクトル）は0になる。4ビームの場合より
        'この処理で4成分の座標変換（ビーム座標からEarth座標へ）を行う

        Dim vx1, vy1, ww1 As Single
        Dim dw_ As Single '左右上下の差から高低差を求めてその差を平均化
        Dim tmpX, tmpY, tmpZ As Single
        Dim PrcsErrFlg As Integer
        Dim OorY As Single 'ビーム柱が垂直から傾く角度
        Dim hcos, hsin, pcos, psin, rcos, rsin As Single
        Dim R11, R12, R13, R21, R22, R23, R31, R32, R33 As Single
        Dim kk As Single
        Dim k1, k2, k3, k4 As Single

        If beamAngle = 20 Then
            k1 = 1.4619
            k2 = 1.4619
            k3 = 0.266
            k4 = 1.0337
        ElseIf beamAngle = 30 Then
            k1 = 1
            k2 = 1
            k3 = 0.2887
            k4 = 0.7071
        ElseIf beamAngle = 25 Then
            k1 = 1.1831
            k2 = 1.1831
            k3 = 0.2758
            k4 = 0.8365
        End If

        kk = Math.PI

        PrcsErrFlg = 0
        If vf1 = 9999 Then
            PrcsErrFlg += 1
        End If
        If vf2 = 9999 Then
            PrcsErrFlg += 1
        End If
        If vf3 = 9999 Then
            PrcsErrFlg += 1
        End If
        If vf4 = 9999 Then
            PrcsErrFlg += 1
        End If

        If PrcsErrFlg >= 2 Then   '４ビームのうち２ビーム以上が不良の場合は、
            'ADCPクラスへ設定とEarth計算に９９９９（エラー値）を渡す
            vx1 = 9999 : vy1 = 9999 : ww1 = 9999 : dw_ = 9999
        Else '３ビーム以内の場合
            '不良データを補填する
            If vf1 = 9999 Then
                vf1 = -vf2 + vf3 + vf4
            ElseIf vf2 = 9999 Then
                vf2 = -vf1 + vf3 + vf4
            ElseIf vf3 = 9999 Then
                vf3 = vf1 + vf2 - vf4
            ElseIf vf4 = 9999 Then
                vf4 = vf1 + vf2 - vf3
            End If

            vx1 = CSng((vf1 - vf2) * k1)  '（カタログ　ｐ　１４　（３）式）
            vy1 = CSng((vf4 - vf3) * k2)  '（カタログ　ｐ　１４　（４）式）
            ww1 = CSng((vf1 + vf2 + vf3 + vf4) * k3) 'vz1が-になっていることを確認********
            dw_ = CSng((vf1 + vf2 - vf3 - vf4) * k4)  '変位
        End If

        'Pitchによる傾きをRollで補正した角度
        OorY = CSng(Math.Atan(Math.Tan(ptch / 180 * kk) * Math.Cos(rll / 180 * kk)) * 180 / kk)

        hcos = CSng(Math.Cos(hdng / 180 * kk))
        hsin = CSng(Math.Sin(hdng / 180 * kk))
        pcos = CSng(Math.Cos(OorY / 180.0 * kk))
        psin = CSng(Math.Sin(OorY / 180.0 * kk))
        rcos = CSng(Math.Cos(rll / 180 * kk))
        rsin = CSng(Math.Sin(rll / 180 * kk))

        'Heading, Pitch, Rollによる回転行列
        R11 = hcos * rcos + hsin * psin * rsin
        R12 = hsin * pcos
        R13 = hcos * rsin - hsin * psin * rcos
        R21 = -hsin * rcos + hcos * psin * rsin
        R22 = hcos * pcos
        R23 = -hsin * rsin - hcos * psin * rcos
        R31 = -pcos * rsin
        R32 = psin
        R33 = pcos * rcos

        If vx1 = 9999 Then
            tmpX = 9999
            tmpY = 9999
            tmpZ = 9999
        Else
            tmpX = R11 * vx1 + R12 * vy1 + R13 * ww1
            tmpY = R21 * vx1 + R22 * vy1 + R23 * ww1
            tmpZ = R31 * vx1 + R32 * vy1 + R33 * ww1
        End If

        BeamX = tmpX
        BeamY = tmpY
    End Sub

#Region "GGA"
    ''' <summary>
    ''' Fills gaps in external GGA position and time, heading and VTG velocity. Each Object table
    ''' has one row per ensemble: column 1 is the bad flag, column 2 the previous index (0 for
    ''' ensemble 0), and column 3 the next good index. Gaps are filled in ensemble order, so a
    ''' filled ensemble becomes the start point for the next one.
    ''' </summary>
    Public Shared Sub GGAhokan(ByRef prsGGA As processingDataClass)

        Dim dummy(,) As Object = New Object(Pblc.TotalEnsNum - 1, 3) {}
        Dim dummyH(,) As Object = New Object(Pblc.TotalEnsNum - 1, 3) {}
        Dim dummy4(,) As Object = New Object(Pblc.TotalEnsNum - 1, 3) {}

        Dim BL_Head As Long
        Dim ntemp1, ntemp2 As Integer
        Dim timeMin, lat As Double
        Dim CourseDir As Single

        'HDT　方位データ
        Dim hdtData As Object
        ' Heading source order is MsgID107, then VmDas navigation heading, then ID2104. hdtData
        ' refers to that raw array, so filled headings are written into Pblc.RawData itself.
        If Pblc.RawData.MsgID107_HDT IsNot Nothing Then
            hdtData = Pblc.RawData.MsgID107_HDT
        ElseIf Pblc.HasVmDasData Then
            hdtData = Pblc.RawData.ID2000_NavHeading
        Else
            hdtData = Pblc.RawData.ID2104_HDT
        End If

        Dim vtgData1 As Object = Nothing
        Dim vtgData2 As Object = Nothing
        ' VTG is read from the MsgID105 arrays whenever any VTG data exists.
        If Pblc.HasAnyVTGData Then
            vtgData1 = Pblc.RawData.MsgID105_VTGVel_E
            vtgData2 = Pblc.RawData.MsgID105_VTGVel_N
        End If

        ' A zero latitude or longitude marks a missing fix. A zero heading marks a missing
        ' heading, and a zero east VTG velocity marks a missing VTG.
        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            '0データがあればerrフラグをたてる
            If prsGGA.GgaLat(ens) = 0 OrElse prsGGA.GgaLog(ens) = 0 Then
                dummy(ens, 1) = True
            Else
                dummy(ens, 1) = False
            End If

            'HDTがあればerrフラグをたてる
            If IsNothing(hdtData) = False Then
                If hdtData(ens) = 0 Then
                    dummyH(ens, 1) = True
                Else
                    dummyH(ens, 1) = False
                End If
            End If

            'VTGがあればerrフラグをたてる
            If IsNothing(vtgData1) = False Then
                If vtgData1(ens) = 0 Then
                    dummy4(ens, 1) = True
                Else
                    dummy4(ens, 1) = False
                End If
            End If

        Next

        Dim gar_cnt As Integer = 0
        Dim ens_next2_FragH As Integer = 0
        Dim ens_next2_Frag4 As Integer = 0

        Try
            For ens As Integer = 0 To Pblc.TotalEnsNum - 1
                'err_fragが立っていたら
                If dummy(ens, 1) = True Then
                    If ens = 0 Then   '最初の場合は0
                        dummy(ens, 2) = 0
                    Else            '普通の場合は＝－１を代入する
                        dummy(ens, 2) = ens - 1
                    End If
                    ' Searches forward for the next good ensemble: with 3 and 4 bad and 5 good,
                    ' both get target 5. If the run reaches the end, the target falls back to
                    ' column 2. With 10 ensembles and 7-9 bad, ensemble 7 gets 6 and ensemble 8
                    ' gets 7.
                    Do While dummy(ens + gar_cnt, 1) = True
                        gar_cnt += 1
                        If Pblc.TotalEnsNum - 1 < ens + gar_cnt Then
                            gar_cnt = CInt(dummy(ens, 2)) - ens
                            Exit Do
                        End If
                    Loop
                    dummy(ens, 3) = ens + gar_cnt
                    gar_cnt = 0
                End If


                If IsNothing(hdtData) = False Then
                    If dummyH(ens, 1) = True Then
                        If ens = 0 Then   '最初の場合は0
                            dummyH(ens, 2) = 0
                        Else            '普通の場合は＝－１を代入する
                            dummyH(ens, 2) = ens - 1
                        End If
                        ' Same forward search and end-of-data fallback for headings.
                        Do While dummyH(ens + ens_next2_FragH, 1) = True
                            ens_next2_FragH += 1
                            If Pblc.TotalEnsNum - 1 < ens + ens_next2_FragH Then
                                ens_next2_FragH = CInt(dummyH(ens, 2)) - ens
                                Exit Do
                            End If
                        Loop
                        dummyH(ens, 3) = ens + ens_next2_FragH
                        ens_next2_FragH = 0
                    End If
                End If

                'VTGがあればerrフラグをたてる
                If Pblc.HasAnyVTGData AndAlso dummy4(ens, 1) = True Then
                    If ens = 0 Then   '最初の場合は0
                        dummy4(ens, 2) = 0
                    Else            '普通の場合は＝－１を代入する
                        dummy4(ens, 2) = ens - 1
                    End If
                    ' Same forward search and end-of-data fallback for VTG.
                    Do While dummy4(ens + ens_next2_Frag4, 1) = True
                        ens_next2_Frag4 += 1
                        If Pblc.TotalEnsNum - 1 < ens + ens_next2_Frag4 Then
                            ens_next2_Frag4 = CInt(dummy4(ens, 2)) - ens
                            Exit Do
                        End If
                    Loop
                    dummy4(ens, 3) = ens + ens_next2_Frag4
                    ens_next2_Frag4 = 0
                End If

            Next
        Catch ex As Exception
            ' A failure is logged, and the remaining rows keep no indices.
            WriteLog(ex)
        End Try

        '最後のensの補間先がNothingの場合
        If IsNothing(dummy(Pblc.TotalEnsNum - 1, 3)) Then
            dummy(Pblc.TotalEnsNum - 1, 3) = dummy(Pblc.TotalEnsNum - 1, 2)
        End If

        If IsNothing(hdtData) = False AndAlso IsNothing(dummyH(Pblc.TotalEnsNum - 1, 3)) Then
            dummyH(Pblc.TotalEnsNum - 1, 3) = dummyH(Pblc.TotalEnsNum - 1, 2)
        End If

        'GGA　欠損であるデータのフラグが立っている場合 or HDT　欠損であるデータのフラグが立っている場合
        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            '補間
            If dummy(ens, 1) = True Then
                If ens = 0 Then 'ens=0　なら前　ならはGGA(0)
                    ' A gap at the start copies the first good fix, so the leading positions
                    ' repeat it.
                    BL_Head = dummy(ens, 3)
                    prsGGA.GgaLat(ens) = prsGGA.GgaLat(BL_Head)
                    prsGGA.GgaLog(ens) = prsGGA.GgaLog(BL_Head)
                    prsGGA.GgaTimeSec(ens) = prsGGA.GgaTimeSec(BL_Head)
                Else            '普通の場合
                    ntemp1 = dummy(ens, 2)    '欠損しているens-1　ならばens-1
                    ntemp2 = dummy(ens, 3)    '欠損していないens
                    ' Course and distance run from the previous index to the next good fix, and
                    ' the distance is split over the index span. With 2 and 5 good, ensemble 3
                    ' moves a third of the way from 2. Ensemble 4 then moves half the way from 3
                    ' to 5, which gives even steps.
                    CourseDir = CSng(Course(prsGGA.GgaLat(ntemp1), prsGGA.GgaLog(ntemp1), prsGGA.GgaLat(ntemp2), prsGGA.GgaLog(ntemp2))) 'intemp2まで
                    timeMin = CDbl(GetDistance(prsGGA.GgaLat(ntemp1), prsGGA.GgaLog(ntemp1), prsGGA.GgaLat(ntemp2), prsGGA.GgaLog(ntemp2), True)) 'intemp(2)まで
                    ' A zero span (trailing gap) gives a zero step, so the position repeats the
                    ' previous one.
                    If ntemp2 <> ntemp1 Then
                        lat = timeMin / (ntemp2 - ntemp1)
                    Else
                        lat = 0
                    End If

                    prsGGA.GgaLat(ens) = CDbl(DRlat1(prsGGA.GgaLat(ens - 1), CourseDir, lat, True))
                    prsGGA.GgaLog(ens) = CDbl(DRlong1(prsGGA.GgaLat(ens - 1), prsGGA.GgaLog(ens - 1), CourseDir, lat, True))
                    If ntemp2 <> ntemp1 Then
                        ' Time uses the same proportional step. Times of 100 at 2 and 130 at 5
                        ' give 110 at 3, then 120 at 4.
                        prsGGA.GgaTimeSec(ens) = CSng(((prsGGA.GgaTimeSec(ntemp2) - prsGGA.GgaTimeSec(ntemp1)) / (ntemp2 - ntemp1)) + prsGGA.GgaTimeSec(ntemp1))
                    Else
                        prsGGA.GgaTimeSec(ens) = prsGGA.GgaTimeSec(ens - 1)
                    End If

                    ' A negative result is recomputed with 86400 added.
                    If prsGGA.GgaTimeSec(ens) < 0 Then
                        prsGGA.GgaTimeSec(ens) = CSng(((prsGGA.GgaTimeSec(ntemp2) - prsGGA.GgaTimeSec(ntemp1)) / (ntemp2 - ntemp1)) + prsGGA.GgaTimeSec(ntemp1)) + 86400
                    End If
                    ' Height and geoid are copied from the previous ensemble, not interpolated.
                    prsGGA.GgaHightSea(ens) = prsGGA.GgaHightSea(ens - 1)
                    prsGGA.GgaGeoid(ens) = prsGGA.GgaGeoid(ens - 1)
                End If
            End If

            '補間　HDT
            If IsNothing(hdtData) = False AndAlso dummyH(ens, 1) = True Then
                If ens = 0 Then  'ens=0　なら前　ならはHDT(0)
                    BL_Head = dummyH(ens, 3)
                    hdtData(ens) = hdtData(BL_Head)
                Else            '普通の場合
                    ntemp1 = dummyH(ens, 2)    '欠損しているens-1　ならばens-1
                    ntemp2 = dummyH(ens, 3)    '欠損していないens
                    ' Headings are interpolated through their cosine and sine so they wrap
                    ' correctly; ens-ntemp1 is 1 because column 2 holds ens-1. With 350 at 2 and
                    ' 10 at 5, ensemble 3 gets sine about -0.06 and cosine 0.98. That points just
                    ' west of north rather than at a plain average of 180.
                    Dim cos1 As Single = CSng(Math.Cos(0.017453292519943295 * hdtData(ntemp1)))
                    Dim sin1 As Single = CSng(Math.Sin(0.017453292519943295 * hdtData(ntemp1)))
                    Dim cos2 As Single = CSng(Math.Cos(0.017453292519943295 * hdtData(ntemp2)))
                    Dim sin2 As Single = CSng(Math.Sin(0.017453292519943295 * hdtData(ntemp2)))
                    ' A trailing gap keeps the heading at the previous index.
                    If ntemp2 = ntemp1 Then
                        cos2 = 0
                        sin2 = 0
                    End If
                    Dim cosHokan As Single = (cos2 - cos1) / (ens - ntemp1) / (ntemp2 - ntemp1) + cos1
                    Dim sinHokan As Single = (sin2 - sin1) / (ens - ntemp1) / (ntemp2 - ntemp1) + sin1

                    hdtData(ens) = If(ntemp2 = ntemp1, hdtData(ntemp1), Fun_Ryuukou(sinHokan, cosHokan))  '補完された方位
                End If
            End If


            'VTG
            If Pblc.HasAnyVTGData AndAlso dummy4(ens, 1) = True Then
                If ens = 0 Then 'ens=0　なら前　ならはVTG(0)
                    BL_Head = dummy4(ens, 3)
                    vtgData1(ens) = vtgData1(BL_Head)
                    vtgData2(ens) = vtgData2(BL_Head)
                Else            '普通の場合
                    ntemp1 = dummy4(ens, 2)    '欠損しているens-1　ならばens-1
                    ntemp2 = dummy4(ens, 3)    '欠損していないens
                    ' VTG east/north use the same stepwise linear fill; a trailing gap repeats the
                    ' previous values.
                    Dim velE1 As Single = CSng(vtgData1(ntemp1))
                    Dim velN1 As Single = CSng(vtgData2(ntemp1))
                    Dim velE2 As Single = CSng(vtgData1(ntemp2))
                    Dim velN2 As Single = CSng(vtgData2(ntemp2))

                    If ntemp2 = ntemp1 Then
                        velN2 = 0
                        velE2 = 0
                    End If
                    Dim velEHokan As Single = (velE2 - velE1) / (ens - ntemp1) / (ntemp2 - ntemp1) + velE1
                    Dim velNHokan As Single = (velN2 - velN1) / (ens - ntemp1) / (ntemp2 - ntemp1) + velN1
                    vtgData1(ens) = If(ntemp2 = ntemp1, velE1, velEHokan)
                    vtgData2(ens) = If(ntemp2 = ntemp1, velN1, velNHokan)
                End If
            End If

        Next

        ' The filled VTG arrays replace the MsgID105 arrays in the raw data, so later readers in
        ' the run see them.
        If Pblc.HasAnyVTGData Then
            Pblc.RawData.MsgID105_VTGVel_E = vtgData1
            Pblc.RawData.MsgID105_VTGVel_N = vtgData2
        End If

    End Sub
    ''' <summary>
    ''' Moves each GGA fix by the configured GPS offset. The negated, 1/100-scaled offsets are
    ''' rotated through calcXYZ by the negated pitch, roll and heading. The horizontal part is
    ''' applied to latitude/longitude with the dead-reckoning helpers, and the vertical part is
    ''' stored in Pblc.HeaveHosei per ensemble.
    ''' </summary>
    Public Shared Sub CorrectGPSoffset(ByRef prsGGA As processingDataClass)

        '1 Adcp      あえて反対としてます
        Dim tmpGPSoffsetX As Single = CSng(-mdlData.cfg1.valGPSoffsetX)
        Dim tmpGPSoffsetY As Single = CSng(-mdlData.cfg1.valGPSoffsetY)
        Dim tmpGPSoffset_Z As Single = CSng(-mdlData.cfg1.valGPSoffsetZ)

        ' Sized to TotalEnsNum+1 entries; the loop fills indices 0 to TotalEnsNum-1.
        ReDim Pblc.HeaveHosei(Pblc.TotalEnsNum)

        '2ビーム
        '3航空   自分固有座標
        '5中心 地球座標
        Dim OffsetHgbX As Single = tmpGPSoffsetX / 100 '2ビーム

        Dim OffsetHgbY As Single = tmpGPSoffsetY / 100 '2ビーム
        Dim OffsetHgbZ As Single = tmpGPSoffset_Z / 100 '2ビーム
        Dim pp As Single, pr As Single, phdg As Single

        Dim PBy_ As Single, PBx_ As Single, PBz_ As Single         'Pointer

        Dim OffsetGpE_Magni As Single
        Dim OffsetGpE_Buff As Single
        Dim newLat As Double
        Dim newLog As Double

        For i As Integer = 0 To Pblc.TotalEnsNum - 1

            pp = Pblc.RawData.ID0080_Pitch(i)
            pr = Pblc.RawData.ID0080_Roll(i)
            ' GetCordinateHeadingValue returns 0 when earth mode is off, which leaves only pitch
            ' and roll in the rotation.
            phdg = CSng(GetCordinateHeadingValue(i))
            'LatLongで計算
            calcXYZ(OffsetHgbX, OffsetHgbY, -OffsetHgbZ, -pp, -pr, -phdg, PBx_, PBy_, PBz_) '2ビーム
            ' calcXYZ receives a negated Z, and the vertical result is negated again after the
            ' call.
            PBz_ = -PBz_
            ' Horizontal magnitude and direction of the rotated offset; the distance is divided by
            ' 1852 before dead reckoning.
            OffsetGpE_Magni = CSng(Math.Sqrt(PBx_ ^ 2 + PBy_ ^ 2))
            OffsetGpE_Buff = CSng(Fun_HouiRotate(Fun_Ryuukou(PBx_, PBy_), 360.0F))
            '=======================================================
            '発振SW On時の　GNSS　位置補正
            '=======================================================
            newLat = CDbl(DRlat1(prsGGA.GgaLat(i), OffsetGpE_Buff, OffsetGpE_Magni / 1852, True))
            newLog = CDbl(DRlong1(prsGGA.GgaLat(i), prsGGA.GgaLog(i), OffsetGpE_Buff, OffsetGpE_Magni / 1852, True))
            prsGGA.GgaLat(i) = newLat
            prsGGA.GgaLog(i) = newLog
            Pblc.HeaveHosei(i) = PBz_

        Next i

    End Sub

    ''' <summary>
    ''' Derives per-ensemble time steps and GGA velocities. VmDas files start at ensemble 0 and take
    ''' ID2000 navigation velocity divided by 10. Other files start at 1 and compute velocity from
    ''' the previous position to the current one over the time step, leaving ensemble 0 as it was.
    ''' </summary>
    Public Shared Sub GGAspeed(ByRef prsGGA As processingDataClass)
        'ens数が古い　と　新しい　では処理が異なる　ＤＢ名称：０と１
        Dim GpAlong0 As Double = 0
        Dim GpAlat0 As Double = 0
        ' Arrays are created here if InitializeExchangeData did not allocate them.
        If prsGGA.GgaProgTimeSec Is Nothing Then
            ReDim prsGGA.GgaProgTimeSec(Pblc.TotalEnsNum - 1)
        End If
        If prsGGA.GgaVel Is Nothing Then
            ReDim prsGGA.GgaVel(2, Pblc.TotalEnsNum - 1)
        End If
        Dim rangestart As Long
        Dim rangeEnd As Long
        Const VmDasNavDataIsTrue As Integer = 0

        If Pblc.HasVmDasData Then
            rangeEnd = Pblc.TotalEnsNum - 1
            rangestart = 0
        Else
            rangeEnd = Pblc.TotalEnsNum - 1
            rangestart = 1
        End If

        For n As Long = rangestart To rangeEnd
            ' Index 0 is reached only in the VmDas case and gets a zero time step.
            If n = VmDasNavDataIsTrue Then
                prsGGA.GgaProgTimeSec(CInt(n)) = 0
            Else
                ' Step = this GGA time minus the previous one; 100.5 after 99.5 gives 1.0.
                prsGGA.GgaProgTimeSec(CInt(n)) = prsGGA.GgaTimeSec(CInt(n)) - prsGGA.GgaTimeSec(CInt(n - 1))
            End If
            ' Start point of the segment ending at n, taken from GetPreviewValue.
            GpAlat0 = GetPreviewValue(Of Double)(prsGGA.GgaLat, CInt(n))
            GpAlong0 = GetPreviewValue(Of Double)(prsGGA.GgaLog, CInt(n))

            ' GGACpSPの挿入
            If Pblc.HasVmDasData Then
                prsGGA.GgaVel(2, CInt(n)) = Pblc.RawData.ID2000_NavVel_N(CInt(n)) / 10
                prsGGA.GgaVel(1, CInt(n)) = Pblc.RawData.ID2000_NavVel_E(CInt(n)) / 10
            Else
                prsGGA.GgaVel(2, CInt(n)) = CSng(calc_GPSvel_N(GpAlat0, GpAlong0, prsGGA.GgaLat(CInt(n)), prsGGA.GgaLog(CInt(n)), prsGGA.GgaProgTimeSec(CInt(n))))
                prsGGA.GgaVel(1, CInt(n)) = CSng(calc_GPSvel_E(GpAlat0, GpAlong0, prsGGA.GgaLat(CInt(n)), prsGGA.GgaLog(CInt(n)), prsGGA.GgaProgTimeSec(CInt(n))))
            End If

            ' VTG velocities are filled in the same pass when any VTG data exists.
            If Pblc.HasAnyVTGData Then SetVTGVel(prsGGA, CInt(n))

        Next

    End Sub
    ''' <summary>
    ''' Fallback when no external GGA exists: copies VTG velocity using the same start-index rule as
    ''' GGAspeed.
    ''' </summary>
    Public Shared Sub VTGspeed(ByRef prsGGA As processingDataClass)
        'ens数が古い　と　新しい　では処理が異なる　ＤＢ名称：０と１
        Dim rangestart As Long
        Dim rangeEnd As Long
        If Pblc.HasVmDasData Then
            rangeEnd = Pblc.TotalEnsNum - 1
            rangestart = 0
        Else
            rangeEnd = Pblc.TotalEnsNum - 1
            rangestart = 1
        End If

        For n As Long = rangestart To rangeEnd
            SetVTGVel(prsGGA, CInt(n))
        Next

    End Sub

    ''' <summary>The VTG velocity of ensemble n from the VTG block the file holds (WR or WH).</summary>
    Private Shared Sub SetVTGVel(ByRef prsGGA As processingDataClass, n As Integer)
        ' WR VTG wins over WH. With neither present, VTGVel is left untouched. Row 2 is north and
        ' row 1 is east.
        If Pblc.HasWrVTGData Then
            prsGGA.VTGVel(2, n) = Pblc.RawData.MsgID105_VTGVel_N(n)
            prsGGA.VTGVel(1, n) = Pblc.RawData.MsgID105_VTGVel_E(n)
        ElseIf Pblc.HasWHVTGData Then
            prsGGA.VTGVel(2, n) = Pblc.RawData.ID2102_VTGVel_N(n)
            prsGGA.VTGVel(1, n) = Pblc.RawData.ID2102_VTGVel_E(n)
        End If
    End Sub
    ''' <summary>
    ''' Internal GGA counterpart of GGAhokan, covering position and time only, followed by time
    ''' steps and velocities for every ensemble. Ensemble 0 gets a zero time step and zero velocity.
    ''' </summary>
    Private Shared Sub InternalGGAhokan(ByRef cvtGGAint As processingDataClass)

        Dim dummyGGA_INT(,) As Object = New Object(Pblc.TotalEnsNum - 1, 3) {}

        Dim BL_Head As Long
        Dim ntemp1, ntemp2 As Integer
        Dim timeMin, lat As Double
        Dim CourseDir As Single

        Dim gar_cnt As Integer = 0

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            '0データがあればerrフラグをたてる
            If cvtGGAint.InternalGgaLat(ens) = 0 Or cvtGGAint.InternalGgaLog(ens) = 0 Then
                ' gar_cnt counts bad fixes here, but it is reset to 0 before the gap search reuses
                ' it.
                gar_cnt += 1
                dummyGGA_INT(ens, 1) = True
            Else
                dummyGGA_INT(ens, 1) = False
            End If
        Next

        gar_cnt = 0
        Try
            For ens As Integer = 0 To Pblc.TotalEnsNum - 1
                'err_fragが立っていたら
                If dummyGGA_INT(ens, 1) = True Then
                    If ens = 0 Then   '最初の場合は0
                        dummyGGA_INT(ens, 2) = 0
                    Else            '普通の場合は＝－１を代入する
                        dummyGGA_INT(ens, 2) = ens - 1
                    End If
                    ' Same forward search and end-of-data fallback as in GGAhokan.
                    Do While dummyGGA_INT(ens + gar_cnt, 1) = True
                        gar_cnt += 1
                        If Pblc.TotalEnsNum - 1 < ens + gar_cnt Then
                            gar_cnt = CInt(dummyGGA_INT(ens, 2)) - ens
                            Exit Do
                        End If
                    Loop
                    dummyGGA_INT(ens, 3) = ens + gar_cnt
                    gar_cnt = 0
                End If
            Next
        Catch ex As Exception
            WriteLog(ex)
        End Try

        If IsNothing(dummyGGA_INT(Pblc.TotalEnsNum - 1, 3)) Then dummyGGA_INT(Pblc.TotalEnsNum - 1, 3) = dummyGGA_INT(Pblc.TotalEnsNum - 1, 2)

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            '補間
            If dummyGGA_INT(ens, 1) = True Then
                ' A leading gap copies the first good fix. Later gaps step evenly from the
                ' previous ensemble toward the next good fix, as in GGAhokan.
                If ens = 0 Then 'ens=0　なら前　ならはGGA(0)
                    BL_Head = dummyGGA_INT(ens, 3)
                    cvtGGAint.InternalGgaLat(ens) = cvtGGAint.InternalGgaLat(BL_Head)
                    cvtGGAint.InternalGgaLog(ens) = cvtGGAint.InternalGgaLog(BL_Head)
                    cvtGGAint.InternalGgaTimeSec(ens) = cvtGGAint.InternalGgaTimeSec(BL_Head)
                Else            '普通の場合
                    ntemp1 = dummyGGA_INT(ens, 2)    '欠損しているens-1　ならばens-1
                    ntemp2 = dummyGGA_INT(ens, 3)    '欠損していないens
                    CourseDir = CSng(Course(cvtGGAint.InternalGgaLat(ntemp1), cvtGGAint.InternalGgaLog(ntemp1), cvtGGAint.InternalGgaLat(ntemp2), cvtGGAint.InternalGgaLog(ntemp2))) 'intemp2まで
                    timeMin = CDbl(GetDistance(cvtGGAint.InternalGgaLat(ntemp1), cvtGGAint.InternalGgaLog(ntemp1), cvtGGAint.InternalGgaLat(ntemp2), cvtGGAint.InternalGgaLog(ntemp2), True)) 'intemp(2)まで

                    If ntemp2 <> ntemp1 Then
                        lat = timeMin / (ntemp2 - ntemp1)
                    Else
                        lat = 0
                    End If

                    cvtGGAint.InternalGgaLat(ens) = CDbl(DRlat1(cvtGGAint.InternalGgaLat(ens - 1), CourseDir, lat, True))
                    cvtGGAint.InternalGgaLog(ens) = CDbl(DRlong1(cvtGGAint.InternalGgaLat(ens - 1), cvtGGAint.InternalGgaLog(ens - 1), CourseDir, lat, True))
                    If ntemp2 <> ntemp1 Then
                        cvtGGAint.InternalGgaTimeSec(ens) = CSng(((cvtGGAint.InternalGgaTimeSec(ntemp2) - cvtGGAint.InternalGgaTimeSec(ntemp1)) / (ntemp2 - ntemp1)) + cvtGGAint.InternalGgaTimeSec(ntemp1))
                    Else
                        cvtGGAint.InternalGgaTimeSec(ens) = cvtGGAint.InternalGgaTimeSec(ens - 1)
                    End If

                    If cvtGGAint.InternalGgaTimeSec(ens) < 0 Then
                        cvtGGAint.InternalGgaTimeSec(ens) = CSng(((cvtGGAint.InternalGgaTimeSec(ntemp2) - cvtGGAint.InternalGgaTimeSec(ntemp1)) / (ntemp2 - ntemp1)) + cvtGGAint.InternalGgaTimeSec(ntemp1)) + 86400
                    End If
                End If
            End If
        Next


        Dim avly, avlx As Double


        avly = 0.0 : avlx = 0.0


        ' Each velocity uses the segment from the GetPreviewValue position to the current one over
        ' the internal time step; row 2 is north, row 1 east.
        For n As Integer = 0 To Pblc.TotalEnsNum - 1


            If 0 = n Then
                cvtGGAint.InternalGgaProgTimeSec(n) = 0
            Else
                cvtGGAint.InternalGgaProgTimeSec(n) = (cvtGGAint.InternalGgaTimeSec(n) - cvtGGAint.InternalGgaTimeSec(n - 1))
            End If
            avly = GetPreviewValue(Of Double)(cvtGGAint.InternalGgaLat, n)
            avlx = GetPreviewValue(Of Double)(cvtGGAint.InternalGgaLog, n)

            If 0 = n Then
                cvtGGAint.InternalGgaVel(2, n) = 0
                cvtGGAint.InternalGgaVel(1, n) = 0
            Else
                cvtGGAint.InternalGgaVel(2, n) = CSng(calc_GPSvel_N(avly, avlx, cvtGGAint.InternalGgaLat(n), cvtGGAint.InternalGgaLog(n), cvtGGAint.InternalGgaProgTimeSec(n)))
                cvtGGAint.InternalGgaVel(1, n) = CSng(calc_GPSvel_E(avly, avlx, cvtGGAint.InternalGgaLat(n), cvtGGAint.InternalGgaLog(n), cvtGGAint.InternalGgaProgTimeSec(n)))
            End If

        Next


    End Sub
#End Region

    ''' <summary>
    ''' Post-processing on Pblc.finalData: updates the ABT sensor settings. It rebuilds ABT-based
    ''' data when ABT data is loaded, vector colour type 3 or the ABT track line is chosen, or tab
    ''' index 9 is selected.
    ''' </summary>
    Public Shared Sub Analysis2()

        Dim tmp1 As processingDataClass = Pblc.finalData

        Call SetAbtSensorMuki(tmp1)

        '''ABTのデータ時刻を基にGGA,VelNav,Track,Dir2,Dir4の数値データを作成するための処理
        If mdlData.abtdata IsNot Nothing OrElse Pblc.TrackVectorInfo.VectorColorDataType = 3 OrElse Pblc.TrackVectorInfo.IsUseTrackLineABT OrElse My.Forms._MainForm.TabControl_Conter.SelectedIndex = 9 Then
            _mdlClicAction.InitializeAbtALLData()
            _mdlClicAction.CalcDataCutFromAbtData(tmp1)
        End If

    End Sub

    ''' <summary>
    ''' LookingFirst 1 sets orientation 2 and a maximum range of (instrument depth + configured
    ''' sensor depth + bin 1 + (NumberCell-1)·DepthCell)/100. LookingFirst 2 sets orientation 1 and
    ''' a cell span of (NumberCell-1)·DepthCell/100; for example, 11 cells of 50 give 5. Other
    ''' values change nothing.
    ''' </summary>
    Private Shared Sub SetAbtSensorMuki(ByRef exchangeData As processingDataClass)
        Dim wScHndist As Double = 0.0
        Select Case exchangeData.LookingFirst
            Case 1
                wScHndist = CDbl((Pblc.RawData.ID0080_DepthOfSensor + mdlData.cfg1.valSensorDepth + exchangeData.Bin1Distance + ((exchangeData.NumberCell - 1) * exchangeData.DepthCell)) / 100.0)
                Pblc.AbtFormInfo.Sensor_Hoko_Muki = 2 '音響測深器の向き
                Pblc.AbtFormInfo.Sensor_Hoko_1someSuishin = Nothing '標準セル間隔
                Pblc.AbtFormInfo.Sensor_Hoko_MaxRange = CSng(wScHndist) '最大測深範囲
            Case 2
                wScHndist = CDbl(((exchangeData.NumberCell - 1) * exchangeData.DepthCell) / 100.0F)
                Pblc.AbtFormInfo.Sensor_Hoko_Muki = 1 '音響測深器の向き
                Pblc.AbtFormInfo.Sensor_Hoko_1someSuishin = CSng(wScHndist) '標準セル間隔
                Pblc.AbtFormInfo.Sensor_Hoko_MaxRange = Nothing '最大測深範囲
        End Select
    End Sub

    ''' <summary>
    ''' Creates the result for one run. It allocates per-ensemble and per-cell arrays and copies raw
    ''' blocks into them and into the shared velocity arrays. It then computes time steps and
    ''' external GGA and sets orientation, header values and pressure. _TotalCellNum must already be
    ''' set.
    ''' </summary>
    Private Shared Function InitializeExchangeData() As processingDataClass
        Dim rtn As New processingDataClass

        ' The cell dimension runs 0 to _TotalCellNum inclusive, one more column than the cell
        ' count.
        ReDim rtn.Vel(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.VelE(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.VelN(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.Ryukou(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.P_Good4(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.Echo_Ave(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.CellDepth(_TotalCellNum, 2)
        ReDim rtn.Pressure(_TotalCellNum)
        ReDim rtn.VelSW(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.VelSW2nd(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.WaterFlux(Pblc.TotalEnsNum - 1, _TotalCellNum)
        ReDim rtn.ΣTime(Pblc.TotalEnsNum - 1)
        ReDim rtn.ProgTime_sec(Pblc.TotalEnsNum - 1)
        ReDim rtn.ADCPClock(Pblc.TotalEnsNum - 1)
        ReDim rtn.RealEns(Pblc.TotalEnsNum - 1)

#Region "GGA"
        ' Navigation and track arrays exist only outside the Teiten and oversize cases; the later
        ' GPS and tracking steps check the same flags.
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            If Pblc.HasGGAsomething Then
                ReDim rtn.GgaLat(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaLog(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaTimeSec(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaProgTimeSec(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaHightSea(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaGeoid(Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaVel(2, Pblc.TotalEnsNum - 1)
                ReDim rtn.GgaQuality(Pblc.TotalEnsNum - 1)
            End If

            If Pblc.HasAnyVTGData Then
                ReDim rtn.VTGVel(2, Pblc.TotalEnsNum - 1)
            End If

            ' Internal GGA arrays are allocated only when the raw block contains internal
            ' latitude.
            If Pblc.RawData.MsgID4_InternalGGA_Lat IsNot Nothing Then
                ReDim rtn.InternalGgaLat(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaLog(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaTimeSec(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaProgTimeSec(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaHightSea(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaGeoid(Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaVel(2, Pblc.TotalEnsNum - 1)
                ReDim rtn.InternalGgaQuality(Pblc.TotalEnsNum - 1)
            End If

            ReDim rtn.BTdis(Pblc.TotalEnsNum - 1)
            ReDim rtn.BTdis_N(Pblc.TotalEnsNum - 1)
            ReDim rtn.BTdis_E(Pblc.TotalEnsNum - 1)
            ReDim rtn.ΣBTdis(Pblc.TotalEnsNum - 1)
            ReDim rtn.ΣBTdis_org(Pblc.TotalEnsNum - 1)
            ReDim rtn.ΣBTdis_N(Pblc.TotalEnsNum - 1)
            ReDim rtn.ΣBTdis_E(Pblc.TotalEnsNum - 1)
            ReDim rtn.calcBT_VelN(Pblc.TotalEnsNum - 1), rtn.calcBT_VelE(Pblc.TotalEnsNum - 1)
            ReDim rtn.BTDir1(Pblc.TotalEnsNum - 1), rtn.BTDir2(Pblc.TotalEnsNum - 1), rtn.BTDir3(Pblc.TotalEnsNum - 1)
            ReDim rtn.GGADir1(Pblc.TotalEnsNum - 1), rtn.GGADir3(Pblc.TotalEnsNum - 1)
            ReDim rtn.VTGDir1(Pblc.TotalEnsNum - 1), rtn.VTGDir3(Pblc.TotalEnsNum - 1)
            ReDim rtn.InGGADir1(Pblc.TotalEnsNum - 1), rtn.InGGADir3(Pblc.TotalEnsNum - 1)

            ReDim rtn.M_BTdis(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_BTdis_N(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_BTdis_E(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_ΣBTdis(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_ΣBTdis_N(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_ΣBTdis_E(Pblc.TotalEnsNum - 1)
            ReDim rtn.M_ΣBTdis_org(Pblc.TotalEnsNum - 1)
        End If
#End Region

        Dim row As Integer
        Dim col As Integer

        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            If Pblc.RawData.MsgID4_InternalGGA_Lat IsNot Nothing Then
                CopyArrayData(Pblc.RawData.MsgID4_InternalGGA_Lat, rtn.InternalGgaLat)
                CopyArrayData(Pblc.RawData.MsgID4_InternalGGA_Lng, rtn.InternalGgaLog)
                CopyArrayData(Pblc.RawData.MsgID4_Internal_GNSSTime, rtn.InternalGgaTimeSec)
                CopyArrayData(Pblc.RawData.MsgID4_internal_Hightsea, rtn.InternalGgaHightSea)
            End If

            If Pblc.HasBottomTrackData Then
                CopyArrayData(Pblc.RawData.ID0600_BT_Vel, rtn.BTVel)
            End If
        End If

        ' Clones replace the shared arrays, so later in-place edits do not reach Pblc.RawData. A
        ' missing block leaves the shared array as it was.
        If Pblc.RawData.ID0100_Vel IsNot Nothing Then CopyArrayData(Pblc.RawData.ID0100_Vel, NormalVel)
        If Pblc.RawData.ID0110_surVel IsNot Nothing Then CopyArrayData(Pblc.RawData.ID0110_surVel, SurfaceVel)
        If Pblc.RawData.ID0A00_SV_5thVel IsNot Nothing Then CopyArrayData(Pblc.RawData.ID0A00_SV_5thVel, FiveBeamVel)

        If Pblc.RawData.ID0102_StreamWise IsNot Nothing Then

            ' V-ADCP only: streamwise components are copied for cells 1 to _TotalCellNum, and
            ' column 0 stays at 0.
            If Pblc.IsVADCPUse = True Then
                '2014.12.15------------------------------------------------------+
                ReDim rtn.tmpSteamWise1(Pblc.TotalEnsNum - 1, _TotalCellNum)
                ReDim rtn.tmpSteamWise2(Pblc.TotalEnsNum - 1, _TotalCellNum)
                ReDim rtn.tmpSteamWise3(Pblc.TotalEnsNum - 1, _TotalCellNum)
                '--------------------------------------------------------------+

                For row = 0 To Pblc.TotalEnsNum - 1

                    For col = 1 To _TotalCellNum
                        rtn.tmpSteamWise1(row, col) = Pblc.RawData.ID0102_StreamWise(0, row, col)
                        rtn.tmpSteamWise2(row, col) = Pblc.RawData.ID0102_StreamWise(1, row, col)
                        rtn.tmpSteamWise3(row, col) = Pblc.RawData.ID0102_StreamWise(2, row, col)
                    Next col

                Next row

            End If
        End If

        ' Ensemble numbers and clock are copied before the time-step and GGA calculations that
        ' follow.
        CopyArrayData(Pblc.RawData.ID0080_EnsNum, rtn.RealEns)
        CopyArrayData(Pblc.RawData.ID0080_ADCPclock, rtn.ADCPClock)
        ' ProgTime_sec is filled here; the tracking routines multiply velocities by it.
        CalculateProgramTimeData(rtn)
        ' External GGA replaces the arrays allocated above with clones of the raw ones.
        CalculateExternalGgaInfo(rtn)

        rtn.Vmax = 0.0 '絶対流速Vmax
        rtn.Vave = 0.0 '絶対流速Vave
        rtn.E_Vmax = 0.0 'Vmax(Earth)
        rtn.E_Vave = 0.0 'Vave(Earth)
        rtn.DegS_hold = 180 'DegS_hold:+180度のUdef
        rtn.STD = 0.0 'STD
        rtn.E_STD = 0.0 'E_STD
        rtn.Max_ = 0 '地形Cell
        rtn.DegNoise_Max = 0 'ノイズレベルの最高Cell
        rtn.E_Max_ = 0 'ボトムのCell
        rtn.TotalData = 0 'TotalData


        ' Comparing True with each flag tests that flag. Up-facing gives LookingFirst 1 when
        ' surface-based, otherwise 2. Down-facing gives 2 when bottom-based, otherwise 1. With
        ' neither flag set, LookingFirst is left unchanged.
        Dim udfFlg As Boolean = True
        If udfFlg = mdlData.cfg2.SensorDirection_Up Then
            If My.Forms._MainForm.Check_SurfaceBase.Checked Then
                rtn.LookingFirst = 1
            Else
                rtn.LookingFirst = 2
            End If
        ElseIf udfFlg = mdlData.cfg2.SensorDirection_Down Then
            If My.Forms._MainForm.Check_BottomBase.Checked Then
                rtn.LookingFirst = 2
            Else
                rtn.LookingFirst = 1
            End If
        End If


        rtn.WA = Pblc.RawData.ID0000_WA
        rtn.WC = Pblc.RawData.ID0000_WC
        rtn.WE = Pblc.RawData.ID0000_WE
        rtn.BlankAfterTransmit = Pblc.RawData.ID0000_BlankAfterTransmit
        rtn.XmitPulseLength = Pblc.RawData.ID0000_XmitPulseLength
        CopyArrayData(Pblc.RawData.ID0080_Temp, rtn.Temp)

        rtn.DepthOfSensor = Pblc.RawData.ID0080_DepthOfSensor
        rtn.Bin1Distance = Pblc.RawData.ID0000_Bin1Distance

        ' Bin 1 distance plus sensor depth for LookingFirst 1, plus bottom depth otherwise;
        ' calcBT_Tracking later recomputes it with sensor depth.
        If rtn.LookingFirst = 1 Then
            rtn.Bin1Distance2 = CInt(rtn.Bin1Distance + mdlData.cfg1.valSensorDepth)
        Else
            rtn.Bin1Distance2 = CInt(rtn.Bin1Distance + mdlData.cfg1.valBottomDepth)
        End If

        ' The surface offset text must parse as a number. CSng throws on other text, and the run
        ' stops there.
        Prcs4.WaterLevelOffset_m = CSng(DirectCast(My.Forms._MainForm.TextBox_SurfaceOffset_m, TextBox).Text)

        If Pblc.IsVADCPUse = True Then
            CopyArrayData(Pblc.RawData.ID4000_VADCP_Vrange, rtn.Pressure)
        Else
            'Add 2011.05.30 :Mesured column and Pressure column------------------------+
            CopyArrayData(Pblc.RawData.ID0080_Pressure, rtn.Pressure)

            ' Each pressure is scaled, raised by the surface offset times 1000, and divided again
            ' for seawater. Pressure 5000 with offset 0.2 gives 5000·1.019716+200 = 5298.6, or
            ' 5169.3 for seawater.
            For row = 0 To rtn.Pressure.Length - 1
                rtn.Pressure(row) *= 1.019716
                rtn.Pressure(row) += (Prcs4.WaterLevelOffset_m * 1000) '水位サーフェスオフセット
                If mdlData.cfg1.useSeawater = True Then
                    rtn.Pressure(row) /= 1.025
                End If
            Next row
        End If

        ' All cells start selected; the beam conversions read CellSelected(bat-1) to decide which
        ' cells to convert.
        rtn.CellSelected = New Integer(_TotalCellNum) {}
        For col = 0 To _TotalCellNum
            rtn.CellSelected(col) = 1
        Next col
        '---------------------------------------------------------------------
        Return rtn

    End Function

    ''' <summary>
    ''' ProgTime_sec(ens) comes from GetEnsembleWorkSec, one value per ensemble.
    ''' </summary>
    Private Shared Sub CalculateProgramTimeData(ByRef exchangeData As processingDataClass)
        '1Program Time[sec]1（各ens毎に計算）.ProgTime_sec
        For ens As Long = 0 To Pblc.TotalEnsNum - 1
            exchangeData.ProgTime_sec(CInt(ens)) = CSng(GetEnsembleWorkSec(exchangeData, CInt(ens)))
        Next ens

    End Sub

    ''' <summary>
    ''' Takes the first GGA block present, in the order MsgID204, MsgID104, ID2101; comparing True
    ''' with IsNot Nothing is a presence test. If ID2000 navigation data exists, it then overrides
    ''' velocity, latitude, longitude and time. GgaVel must already be allocated for that.
    ''' </summary>
    Private Shared Sub CalculateExternalGgaInfo(ByRef exchangeData As processingDataClass)
        Dim getGGAStatus As Boolean = True

        If getGGAStatus = (Pblc.RawData.MsgID204_GGA_Lat IsNot Nothing) Then
            CopyArrayData(Pblc.RawData.MsgID204_GGA_Lat, exchangeData.GgaLat)
            CopyArrayData(Pblc.RawData.MsgID204_GGA_Lng, exchangeData.GgaLog)
            CopyArrayData(Pblc.RawData.MsgID204_GNSSTime, exchangeData.GgaTimeSec)
            CopyArrayData(Pblc.RawData.MsgID204_Hightsea, exchangeData.GgaHightSea)
            CopyArrayData(Pblc.RawData.MsgID204_GPSgeoid, exchangeData.GgaGeoid)
            CopyArrayData(Pblc.RawData.MsgID204_GNSSquality, exchangeData.GgaQuality)
            CopyArrayData(Pblc.RawData.MsgID204_Satellitenum, exchangeData.GgaSatellitenum)

        ElseIf getGGAStatus = (Pblc.RawData.MsgID104_GGA_Lat IsNot Nothing) Then
            CopyArrayData(Pblc.RawData.MsgID104_GGA_Lat, exchangeData.GgaLat)
            CopyArrayData(Pblc.RawData.MsgID104_GGA_Lng, exchangeData.GgaLog)
            CopyArrayData(Pblc.RawData.MsgID104_GNSSTime, exchangeData.GgaTimeSec)
            CopyArrayData(Pblc.RawData.MsgID104_Hightsea, exchangeData.GgaHightSea)
            CopyArrayData(Pblc.RawData.MsgID104_GPSgeoid, exchangeData.GgaGeoid)
            CopyArrayData(Pblc.RawData.MsgID104_GNSSquality, exchangeData.GgaQuality)
            CopyArrayData(Pblc.RawData.MsgID104_Satellitenum, exchangeData.GgaSatellitenum)

        ElseIf getGGAStatus = (Pblc.RawData.ID2101_GGA_Lat IsNot Nothing) Then
            CopyArrayData(Pblc.RawData.ID2101_GGA_Lat, exchangeData.GgaLat)
            CopyArrayData(Pblc.RawData.ID2101_GGA_Lng, exchangeData.GgaLog)
            CopyArrayData(Pblc.RawData.ID2101_GNSSTime, exchangeData.GgaTimeSec)
            CopyArrayData(Pblc.RawData.ID2101_Hightsea, exchangeData.GgaHightSea)
            CopyArrayData(Pblc.RawData.ID2101_GPSgeoid, exchangeData.GgaGeoid)
            CopyArrayData(Pblc.RawData.ID2101_GNSSquality, exchangeData.GgaQuality)
            CopyArrayData(Pblc.RawData.ID2101_Satellitenum, exchangeData.GgaSatellitenum)

        End If
        'Add 2024.1.20 :NavVelの取り込み-----------------------------------------------------+
        If Pblc.RawData.ID2000_NavVel_N IsNot Nothing Then
            For ens As Integer = 0 To Pblc.TotalEnsNum - 1
                exchangeData.GgaVel(1, ens) = Pblc.RawData.ID2000_NavVel_E(ens)
                exchangeData.GgaVel(2, ens) = Pblc.RawData.ID2000_NavVel_N(ens)
            Next
            CopyArrayData(Pblc.RawData.ID2000_NavGGA_Lat, exchangeData.GgaLat)
            CopyArrayData(Pblc.RawData.ID2000_NavGGA_Log, exchangeData.GgaLog)
            CopyArrayData(Pblc.RawData.ID2000_ADCPNavTime, exchangeData.GgaTimeSec)
        End If

    End Sub
    ''' <summary>
    ''' A missing source leaves the destination as it was. Otherwise the destination becomes a new
    ''' array with the source's shape and contents, replacing any array allocated beforehand.
    ''' </summary>
    Private Shared Sub CopyArrayData(baseArray As Array, ByRef desArray As Array)
        If baseArray IsNot Nothing Then
            desArray = CType(baseArray.Clone(), Array)
            Array.Copy(baseArray, desArray, baseArray.LongLength)
        End If
    End Sub

    ''' <summary>
    ''' Marker conversion per ensemble, done in place on the result and the shared velocity arrays;
    ''' it must run before CalcUnit.
    ''' </summary>
    Private Shared Sub ConvertBadToErrorValue(ByRef exchangeData As processingDataClass)
        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            Call ConvertBadPressureValue(ens, exchangeData)
            Call ConvertBadBTValue(ens, exchangeData)
            Call ConvertBadVelocityValue(ens, exchangeData)
            Call ConvertBadCorrelationValue(ens, exchangeData)
        Next
    End Sub

    ''' <summary>
    ''' Pressure is indexed by ensemble here, and a zero reading becomes 9999.
    ''' </summary>
    Private Shared Sub ConvertBadPressureValue(ens As Integer, ByRef exchangeData As processingDataClass)
        If exchangeData.Pressure(ens) = 0 Then
            exchangeData.Pressure(ens) = 9999.0F
        End If
    End Sub

    Private Shared Sub ConvertBadBTValue(ens As Integer, ByRef exchangeData As processingDataClass)
        For btNumber As Integer = 0 To 3
            ' Runs only when bottom-track range data exists. Magnitudes of 9999 or more are
            ' clamped to exactly 9999, so the later equality checks catch them.
            If Pblc.RawData.ID0600_BT_Range IsNot Nothing Then
                exchangeData.BTVel(btNumber, ens) = CSng(ConvertBTBadToErrorValue(exchangeData.BTVel(btNumber, ens)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' 速度の不正データを補正
    ''' </summary>
    ''' <param name="ens"></param>
    ''' <param name="exchangeData"></param>
    Private Shared Sub ConvertBadVelocityValue(ens As Integer, ByRef exchangeData As processingDataClass)
        Dim batnum As Integer = 0 'Cell数
        Dim surBat As Integer = 0 '表面流速用
        Dim FiveBeam As Integer = 0 ' 5BeamArray
        Dim bmidx As Integer = 0

        ' For each of the four beams, -32768 in common and surface cells becomes 9999. The
        ' five-beam array is checked once per ensemble, outside the beam loop.
        For bmidx = 0 To 3

            If Pblc.RawData.ID0100_Vel IsNot Nothing Then

                For batnum = 0 To Pblc.RawData.ID0100_Vel.GetLength(2) - 1
                    NormalVel(bmidx, ens, batnum) = CSng(ConvertVelocityBadToErrorValue(NormalVel(bmidx, ens, batnum)))
                Next
            End If

            If Pblc.RawData.ID0110_surVel IsNot Nothing Then
                For surBat = 0 To Pblc.RawData.ID0110_surVel.GetLength(2) - 1
                    SurfaceVel(bmidx, ens, surBat) = CSng(ConvertVelocityBadToErrorValue(SurfaceVel(bmidx, ens, surBat)))
                Next
            End If
        Next

        If Pblc.RawData.ID0A00_SV_5thVel IsNot Nothing Then
            For FiveBeam = 0 To Pblc.RawData.ID0A00_SV_5thVel.GetLength(1) - 1
                FiveBeamVel(ens, FiveBeam) = CSng(ConvertVelocityBadToErrorValue(FiveBeamVel(ens, FiveBeam)))
            Next
        End If

    End Sub

    Private Shared Sub ConvertBadCorrelationValue(ens As Integer, ByRef exchangeData As processingDataClass)
        Dim batnum As Integer = 0 'Cell数
        Dim surBat As Integer = 0

        If Pblc.RawData.ID0100_Vel IsNot Nothing Then
            For batnum = 0 To NormalVel.GetLength(2) - 1
                ' A cell whose averaged correlation is below cfg2.valfilterCorri has all four
                ' beams set to 9999. This applies to common cells and, when surface correlation
                ' exists, to surface cells.
                If CalcRawCorrilationAve(exchangeData, ens, batnum) < mdlData.cfg2.valfilterCorri Then
                    NormalVel(0, ens, batnum) = 9999.0
                    NormalVel(1, ens, batnum) = 9999.0
                    NormalVel(2, ens, batnum) = 9999.0
                    NormalVel(3, ens, batnum) = 9999.0
                End If
            Next
        End If

        If Pblc.RawData.ID0210_surCorri IsNot Nothing Then
            For surBat = 0 To Pblc.RawData.ID0110_surVel.GetLength(2) - 1
                If CalcRawSurCorrilationAve(exchangeData, ens, surBat) < mdlData.cfg2.valfilterCorri Then
                    SurfaceVel(0, ens, surBat) = 9999.0
                    SurfaceVel(1, ens, surBat) = 9999.0
                    SurfaceVel(2, ens, surBat) = 9999.0
                    SurfaceVel(3, ens, surBat) = 9999.0
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Averages raw cells into layers of RRRPLayerThickness/10 cells per ensemble. Raw cell indices
    ''' start at 1 and run on continuously. Velocity averages skip 9999, and a layer with no valid
    ''' value gets 9999. Correlation and echo sums are divided by the nominal layer size. With
    ''' thickness 30 and 7 cells, the layers cover 1-3, 4-6 and 7-9, capped at the last raw index.
    ''' </summary>
    Private Shared Sub cellAve_RR600(ByRef prcData As processingDataClass)
        Dim ens As Integer = 0 'Cell数
        Dim i As Integer
        Dim j As Integer

        Dim RRPLayerThicknessTmp As Double = mdlData.cfg2.RRRPLayerThickness / 10.0
        Dim AvecellD As Integer = CInt(RRPLayerThicknessTmp * 10)

        Dim num As Integer = Pblc.RawData.ID0100_Vel.GetLength(2) - 1

        Dim sumB11 As Single = 0
        Dim sumB12 As Single = 0
        Dim sumB13 As Single = 0
        Dim sumB14 As Single = 0

        Dim NumV1 As Integer = 0
        Dim NumV2 As Integer = 0
        Dim NumV3 As Integer = 0
        Dim NumV4 As Integer = 0

        Dim cel As Integer = 0
        Dim celp As Integer = 0

        Dim sumC1 As Integer = 0
        Dim sumC2 As Integer = 0
        Dim sumC3 As Integer = 0
        Dim sumC4 As Integer = 0

        Dim sumEM1 As Single = 0
        Dim sumEM2 As Single = 0
        Dim sumEM3 As Single = 0
        Dim sumEM4 As Single = 0

        ' Number of layer slots allocated: ceiling of the last raw index divided by the cells per
        ' layer.
        Dim AvecellN As Integer = CInt(Math.Ceiling(num / RRPLayerThicknessTmp))

        Dim NormalVelTMP(3, Pblc.TotalEnsNum - 1, AvecellN) As Single
        Dim EINormalTmp(3, Pblc.TotalEnsNum - 1, AvecellN) As Single
        Dim CorrilationTmp(3, Pblc.TotalEnsNum - 1, AvecellN) As Single

        Dim ii As Integer
        Try
            For ens = 0 To Pblc.TotalEnsNum - 1
                ' The layers used for this ensemble come from its own RRNumberCells, so ensembles
                ' can fill different numbers of layers.
                ii = CInt(Math.Ceiling(Pblc.RRNumberCells(ens) / RRPLayerThicknessTmp))
                cel = 0
                For i = 1 To ii
                    cel += 1
                    For j = 1 To CInt(RRPLayerThicknessTmp)
                        celp += 1
                        If num < celp Then Exit For
                        If prcData.Velocity(0, ens, celp) <> 9999 Then
                            sumB11 += prcData.Velocity(0, ens, celp)
                            NumV1 += 1
                        End If
                        If prcData.Velocity(1, ens, celp) <> 9999 Then
                            sumB12 += prcData.Velocity(1, ens, celp)
                            NumV2 += 1
                        End If
                        If prcData.Velocity(2, ens, celp) <> 9999 Then
                            sumB13 += prcData.Velocity(2, ens, celp)
                            NumV3 += 1
                        End If
                        If prcData.Velocity(3, ens, celp) <> 9999 Then
                            sumB14 += prcData.Velocity(3, ens, celp)
                            NumV4 += 1
                        End If
                        sumC1 = CInt(sumC1 + prcData.Corrilation(0, ens, celp))
                        sumC2 = CInt(sumC2 + prcData.Corrilation(1, ens, celp))
                        sumC3 = CInt(sumC3 + prcData.Corrilation(2, ens, celp))
                        sumC4 = CInt(sumC4 + prcData.Corrilation(3, ens, celp))
                        sumEM1 += prcData.Echo(0, ens, celp)
                        sumEM2 += prcData.Echo(1, ens, celp)
                        sumEM3 += prcData.Echo(2, ens, celp)
                        sumEM4 += prcData.Echo(3, ens, celp)

                    Next
                    If num < cel Then num = cel
                    If NumV1 = 0 Then
                        NormalVelTMP(0, ens, cel) = 9999
                    Else
                        NormalVelTMP(0, ens, cel) = CSng(sumB11 / NumV1)
                    End If
                    If NumV2 = 0 Then
                        NormalVelTMP(1, ens, cel) = 9999
                    Else
                        NormalVelTMP(1, ens, cel) = CSng(sumB12 / NumV2)
                    End If
                    If NumV3 = 0 Then
                        NormalVelTMP(2, ens, cel) = 9999
                    Else
                        NormalVelTMP(2, ens, cel) = CSng(sumB13 / NumV3)
                    End If
                    If NumV4 = 0 Then
                        NormalVelTMP(3, ens, cel) = 9999
                    Else
                        NormalVelTMP(3, ens, cel) = CSng(sumB14 / NumV4)
                    End If
                    ' Dividing by the nominal size lowers the average of a short final layer: two
                    ' cells of 90 give 60 with three cells per layer.
                    CorrilationTmp(0, ens, cel) = CSng(sumC1 / RRPLayerThicknessTmp)
                    CorrilationTmp(1, ens, cel) = CSng(sumC2 / RRPLayerThicknessTmp)
                    CorrilationTmp(2, ens, cel) = CSng(sumC3 / RRPLayerThicknessTmp)
                    CorrilationTmp(3, ens, cel) = CSng(sumC4 / RRPLayerThicknessTmp)
                    EINormalTmp(0, ens, cel) = CSng(sumEM1 / RRPLayerThicknessTmp)
                    EINormalTmp(1, ens, cel) = CSng(sumEM2 / RRPLayerThicknessTmp)
                    EINormalTmp(2, ens, cel) = CSng(sumEM3 / RRPLayerThicknessTmp)
                    EINormalTmp(3, ens, cel) = CSng(sumEM4 / RRPLayerThicknessTmp)

                    NumV1 = 0
                    NumV2 = 0
                    NumV3 = 0
                    NumV4 = 0

                    sumB11 = 0
                    sumB12 = 0
                    sumB13 = 0
                    sumB14 = 0
                    sumC1 = 0
                    sumC2 = 0
                    sumC3 = 0
                    sumC4 = 0
                    sumEM1 = 0
                    sumEM2 = 0
                    sumEM3 = 0
                    sumEM4 = 0

                Next i
                celp = 0
            Next ens

            ' Replaces the merged arrays with the averaged ones and updates the geometry.
            ' Thickness 30 gives DepthCell 30 and Bin1Distance 20+15 = 35.
            prcData.Velocity = NormalVelTMP
            prcData.Corrilation = CorrilationTmp
            prcData.Echo = EINormalTmp

            prcData.Bin1Distance = CInt(20 + (RRPLayerThicknessTmp * 10.0 / 2))
            prcData.DepthCell = AvecellD
            prcData.NumberCell = AvecellN
        Catch ex As Exception
            WriteLog(ex)
            System.Windows.Forms.MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_LOADRRFILE)

        End Try
    End Sub
    ''' <summary>
    ''' Builds Velocity, Echo, Corrilation and, when present, PersentGood per ensemble. Each
    ''' ensemble's surface cells come first and common cells follow, so a common cell's index
    ''' depends on that ensemble's surface count. DatFile data sizes the cell dimension from
    ''' _TotalCellNum; other types use the raw cell count plus the largest surface count.
    ''' </summary>
    Private Shared Sub CombCommonAndSurfaceCell(ByRef exchangeData As processingDataClass)

        Dim cellDimension As Integer = 0
        If Pblc.ADCPType = mdlData.MachineTypeEnum.DatFile Then
            cellDimension = _TotalCellNum
        Else

            '_TotalCellNum bin1から算出されるCell数（10[mm]精度で）
            cellDimension = Pblc.RawData.ID0100_Vel.GetLength(2)

            If (Pblc.HasSurfaceData AndAlso Pblc.SurfaceNumberCells IsNot Nothing) Then
                cellDimension += Pblc.SurfaceNumberCells.Max()
            End If
        End If
        exchangeData.Velocity = Nothing
        exchangeData.Echo = Nothing
        exchangeData.Corrilation = Nothing
        exchangeData.Velocity = New Single(3, Pblc.TotalEnsNum - 1, cellDimension) {}
        exchangeData.Echo = New Single(3, Pblc.TotalEnsNum - 1, cellDimension) {}
        exchangeData.Corrilation = New Single(3, Pblc.TotalEnsNum - 1, cellDimension) {}

        ' PersentGood is rebuilt only when raw percent-good exists. Otherwise it keeps its earlier
        ' value, and CalcPG4 may exit on Nothing.
        If Pblc.RawData.ID0400_P_Good IsNot Nothing Then
            exchangeData.PersentGood = Nothing
            exchangeData.PersentGood = New Single(3, Pblc.TotalEnsNum - 1, cellDimension) {}
        End If

        Dim surBin0Cnt As Integer = 0

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            surBin0Cnt = 0

            '表面流速を足しこむ
            If (Pblc.HasSurfaceData AndAlso Pblc.SurfaceNumberCells IsNot Nothing) Then
                ' The loop is inclusive and bounded by the surface array length. A surface count
                ' of 2 copies surface cells 0-2 and puts common cell 0 at index 3.
                For sur As Integer = 0 To Pblc.SurfaceNumberCells(ens)
                    If SurfaceVel.GetLength(2) > sur Then
                        '---sur===============================================================
                        exchangeData.Velocity(0, ens, sur) = SurfaceVel(0, ens, sur)
                        exchangeData.Velocity(1, ens, sur) = SurfaceVel(1, ens, sur)
                        exchangeData.Velocity(2, ens, sur) = SurfaceVel(2, ens, sur)
                        exchangeData.Velocity(3, ens, sur) = SurfaceVel(3, ens, sur)

                        exchangeData.Echo(0, ens, sur) = Pblc.RawData.ID0310_surEI(0, ens, sur)
                        exchangeData.Echo(1, ens, sur) = Pblc.RawData.ID0310_surEI(1, ens, sur)
                        exchangeData.Echo(2, ens, sur) = Pblc.RawData.ID0310_surEI(2, ens, sur)
                        exchangeData.Echo(3, ens, sur) = Pblc.RawData.ID0310_surEI(3, ens, sur)

                        If Pblc.RawData.ID0210_surCorri IsNot Nothing Then
                            exchangeData.Corrilation(0, ens, sur) = Pblc.RawData.ID0210_surCorri(0, ens, sur)
                            exchangeData.Corrilation(1, ens, sur) = Pblc.RawData.ID0210_surCorri(1, ens, sur)
                            exchangeData.Corrilation(2, ens, sur) = Pblc.RawData.ID0210_surCorri(2, ens, sur)
                            exchangeData.Corrilation(3, ens, sur) = Pblc.RawData.ID0210_surCorri(3, ens, sur)
                        End If
                        If Pblc.RawData.ID0410_surP_Good IsNot Nothing Then
                            exchangeData.PersentGood(0, ens, sur) = Pblc.RawData.ID0410_surP_Good(0, ens, sur)
                            exchangeData.PersentGood(1, ens, sur) = Pblc.RawData.ID0410_surP_Good(1, ens, sur)
                            exchangeData.PersentGood(2, ens, sur) = Pblc.RawData.ID0410_surP_Good(2, ens, sur)
                            exchangeData.PersentGood(3, ens, sur) = Pblc.RawData.ID0410_surP_Good(3, ens, sur)
                        End If
                        surBin0Cnt += 1

                    End If
                Next sur
            End If

            '共通のデータをつける
            If Pblc.RawData.ID0100_Vel IsNot Nothing Then
                ' Common cells take the next free indices after the surface cells. Correlation,
                ' echo and percent-good come straight from raw data; velocity comes from the
                ' cleaned NormalVel.
                For bb As Integer = 0 To NormalVel.GetLength(2) - 1
                    Try

                        exchangeData.Velocity(0, ens, surBin0Cnt) = NormalVel(0, ens, bb)
                        exchangeData.Velocity(1, ens, surBin0Cnt) = NormalVel(1, ens, bb)
                        exchangeData.Velocity(2, ens, surBin0Cnt) = NormalVel(2, ens, bb)
                        exchangeData.Velocity(3, ens, surBin0Cnt) = NormalVel(3, ens, bb)

                        exchangeData.Corrilation(0, ens, surBin0Cnt) = Pblc.RawData.ID0200_Corri(0, ens, bb)
                        exchangeData.Corrilation(1, ens, surBin0Cnt) = Pblc.RawData.ID0200_Corri(1, ens, bb)
                        exchangeData.Corrilation(2, ens, surBin0Cnt) = Pblc.RawData.ID0200_Corri(2, ens, bb)
                        exchangeData.Corrilation(3, ens, surBin0Cnt) = Pblc.RawData.ID0200_Corri(3, ens, bb)

                        exchangeData.Echo(0, ens, surBin0Cnt) = Pblc.RawData.ID0300_EI(0, ens, bb)
                        exchangeData.Echo(1, ens, surBin0Cnt) = Pblc.RawData.ID0300_EI(1, ens, bb)
                        exchangeData.Echo(2, ens, surBin0Cnt) = Pblc.RawData.ID0300_EI(2, ens, bb)
                        exchangeData.Echo(3, ens, surBin0Cnt) = Pblc.RawData.ID0300_EI(3, ens, bb)

                        If Pblc.RawData.ID0400_P_Good IsNot Nothing Then
                            exchangeData.PersentGood(0, ens, surBin0Cnt) = Pblc.RawData.ID0400_P_Good(0, ens, bb)
                            exchangeData.PersentGood(1, ens, surBin0Cnt) = Pblc.RawData.ID0400_P_Good(1, ens, bb)
                            exchangeData.PersentGood(2, ens, surBin0Cnt) = Pblc.RawData.ID0400_P_Good(2, ens, bb)
                            exchangeData.PersentGood(3, ens, surBin0Cnt) = Pblc.RawData.ID0400_P_Good(3, ens, bb)
                        End If
                        surBin0Cnt += 1
                    Catch ex As Exception
                        Throw
                    End Try
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Divides valid velocities by 10 in place: 1234 becomes 123.4, and 9999 stays. The loop runs
    ''' to the larger of the normal and surface cell counts, with each array checked against its own
    ''' length. Streamwise values are divided without a 9999 check.
    ''' </summary>
    Private Shared Sub CalcUnit(ByRef exchangeData As processingDataClass)
        Dim magnification51 As Double = 10
        Dim ens As Integer
        Dim ensMaxCount As Integer = GetNormalLayerCount(exchangeData)

        For ens = 0 To Pblc.TotalEnsNum - 1
            ' Bottom-track scaling runs per ensemble, and only when raw bottom-track velocity
            ' exists.
            If Pblc.RawData.ID0600_BT_Vel IsNot Nothing Then
                CalculateUnitSpeedBTVelocityValue(ens, magnification51, exchangeData)
            End If

            'コモン及び表面流速の単位換算をする
            For bat As Integer = 0 To ensMaxCount - 1

                If Pblc.RawData.ID0100_Vel IsNot Nothing AndAlso bat < Pblc.RawData.ID0100_Vel.GetLength(2) Then

                    CalculateUnitSpeedNormalVelocityValue(ens, bat, magnification51, exchangeData)
                End If

                If Pblc.RawData.ID0110_surVel IsNot Nothing AndAlso bat < Pblc.RawData.ID0110_surVel.GetLength(2) Then

                    CalculateUnitSpeedSurfaceVelocityValue(ens, bat, magnification51, exchangeData)
                End If
                If Pblc.RawData.ID0A00_SV_5thVel IsNot Nothing AndAlso bat < Pblc.RawData.ID0A00_SV_5thVel.GetLength(1) Then
                    If FiveBeamVel(ens, bat) <> 9999 Then
                        FiveBeamVel(ens, bat) /= magnification51
                    End If
                End If

                If Pblc.RawData.ID0102_StreamWise IsNot Nothing AndAlso exchangeData.tmpSteamWise1 IsNot Nothing Then
                    exchangeData.tmpSteamWise1(ens, bat) /= magnification51
                    exchangeData.tmpSteamWise2(ens, bat) /= magnification51
                    exchangeData.tmpSteamWise3(ens, bat) /= magnification51
                End If

            Next

        Next
    End Sub
    ''' <summary>
    ''' V-ADCP pressure values are multiplied by 10, one per ensemble index.
    ''' </summary>
    Private Shared Sub CalcDepthfromPresure(ByRef exchangeData As processingDataClass)

        If Pblc.IsVADCPUse Then
            For ens As Integer = 0 To Pblc.TotalEnsNum - 1
                exchangeData.Pressure(ens) *= 10
            Next
        End If

    End Sub

    ''' <summary>
    ''' Divides the four beams of one cell by magnification, skipping 9999.
    ''' </summary>
    Private Shared Sub CalculateUnitSpeedNormalVelocityValue(ens As Integer, bat As Integer, magnification As Double, ByRef exchangeData As processingDataClass)
        For Whitch As Integer = 0 To 3
            If NormalVel(Whitch, ens, bat) <> 9999 Then
                NormalVel(Whitch, ens, bat) /= magnification
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same rule for the four beams of one surface cell.
    ''' </summary>
    Private Shared Sub CalculateUnitSpeedSurfaceVelocityValue(ens As Integer, bat As Integer, magnification As Double, ByRef exchangeData As processingDataClass)
        Try
            For Whitch As Integer = 0 To 3
                If SurfaceVel(Whitch, ens, bat) <> 9999 Then
                    SurfaceVel(Whitch, ens, bat) /= magnification
                End If
            Next

        Catch ex As Exception

            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for the four bottom-track beams of one ensemble.
    ''' </summary>
    Private Shared Sub CalculateUnitSpeedBTVelocityValue(ens As Integer, magnification As Double, ByRef exchangeData As processingDataClass)
        For batnum As Integer = 0 To 3
            If exchangeData.BTVel(batnum, ens) <> 9999 Then
                exchangeData.BTVel(batnum, ens) /= magnification
            End If
        Next
    End Sub


    ''' <summary>
    ''' Converts selected cells 1 to _TotalCellNum for ensembles selectedEnsHead to selectedEnsLast,
    ''' which are 1-based (hence ens-1). It writes Vel_X, Vel_Y, BeamZ, BeamErr and the horizontal
    ''' magnitude HVel. Unselected cells and ensembles outside the range stay 0.
    ''' </summary>
    Private Shared Sub ConvVelBeamToEarth(ByRef exchangeData As processingDataClass)

        Dim ens As Long = 0
        Dim bat As Integer = 0

        ReDim exchangeData.Vel_X(Pblc.TotalEnsNum - 1, _TotalCellNum), exchangeData.Vel_Y(Pblc.TotalEnsNum - 1, _TotalCellNum),
                exchangeData.HVel(Pblc.TotalEnsNum - 1, _TotalCellNum), exchangeData.HRyukou(Pblc.TotalEnsNum - 1, _TotalCellNum)

        ReDim exchangeData.BeamZ(Pblc.TotalEnsNum - 1, _TotalCellNum), exchangeData.BeamErr(Pblc.TotalEnsNum - 1, _TotalCellNum)

        Dim pitch As Double = 0.0
        Dim roll As Double = 0.0
        Dim hdg As Double = 0.0

        Try
            For bat = 1 To _TotalCellNum
                ' The selection flag for cell bat is read at index bat-1.
                If exchangeData.CellSelected(bat - 1) = 1 Then
                    For ens = mdlData.cfgMain.selectedEnsHead To mdlData.cfgMain.selectedEnsLast

                        'Heading, Pitch, Roll値の決定
                        hdg = GetCordinateHeadingValue(CInt(ens - 1))
                        pitch = GetCordinatePitchValue(CInt(ens - 1))
                        roll = GetCordinateRollValue(CInt(ens - 1))

                        BeamCordinate(exchangeData.Velocity(0, ens - 1, bat), exchangeData.Velocity(1, ens - 1, bat),
                                      exchangeData.Velocity(2, ens - 1, bat), exchangeData.Velocity(3, ens - 1, bat),
                                      CSng(pitch), CSng(roll), CSng(hdg),
                                      exchangeData.Vel_X(ens - 1, bat), exchangeData.Vel_Y(ens - 1, bat),
                                      exchangeData.BeamZ(ens - 1, bat), exchangeData.BeamErr(ens - 1, bat),
                                      Pblc.RawData.ID0000_Looking(ens - 1))

                        exchangeData.HVel(ens - 1, bat) = CSng(Math.Sqrt(exchangeData.Vel_X(ens - 1, bat) * exchangeData.Vel_X(ens - 1, bat) + exchangeData.Vel_Y(ens - 1, bat) * exchangeData.Vel_Y(ens - 1, bat)))

                    Next ens
                End If
            Next bat

        Catch ex As Exception
            ' A failure is logged, and the remaining cells stay 0.
            WriteLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reallocates the converted bottom-track arrays, so each call resets them. It fills only the
    ''' selected ensemble range, leaving the others 0. It runs only when bottom-track data exists
    ''' outside the Teiten and oversize cases.
    ''' </summary>
    Private Shared Sub ConvBTVelBeamToEarth(ByRef exchangeData As processingDataClass)
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then


            ReDim exchangeData.BTBeamX(Pblc.TotalEnsNum - 1), exchangeData.BTBeamY(Pblc.TotalEnsNum - 1)
            ReDim exchangeData.BTBeamVel(Pblc.TotalEnsNum - 1), exchangeData.BTBeamRyukou(Pblc.TotalEnsNum - 1)

            Dim ens As Long = 0
            Dim pitch As Double = 0.0
            Dim roll As Double = 0.0
            Dim hdg As Double = 0.0

            If Pblc.HasBottomTrackData Then

                Try
                    For ens = mdlData.cfgMain.selectedEnsHead To mdlData.cfgMain.selectedEnsLast
                        hdg = GetCordinateHeadingValue(CInt(ens - 1))
                        pitch = GetCordinatePitchValue(CInt(ens - 1))
                        roll = GetCordinateRollValue(CInt(ens - 1))

                        BTBeamCordinate(exchangeData.BTVel(0, ens - 1), exchangeData.BTVel(1, ens - 1),
                                        exchangeData.BTVel(2, ens - 1), exchangeData.BTVel(3, ens - 1),
                                        pitch, roll, hdg,
                                        exchangeData.BTBeamX(ens - 1), exchangeData.BTBeamY(ens - 1))
                    Next
                Catch ex As Exception

                    WriteLog(ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Heading used for earth conversion, 0 unless earth mode is on. Otherwise it takes the GNSS
    ''' compass heading (a NaN from MsgID107 becomes 0) or the instrument heading, combined with
    ''' cfg1.valHenkaku by Fun_HouiRotate.
    ''' </summary>
    Public Shared Function GetCordinateHeadingValue(ens As Integer) As Double
        Dim rtn As Double = 0.0
        Dim heading As Double = 0.0

        If mdlData.cfg1.convertEarthMode Then
            If mdlData.cfg1.useGNSSCompass Then
                If Pblc.RawData.MsgID107_HDT IsNot Nothing Then
                    heading = Pblc.RawData.MsgID107_HDT(ens)
                    If Double.IsNaN(heading) Then
                        heading = 0.0
                    End If
                Else
                    heading = Pblc.RawData.ID2104_HDT(ens)
                End If
                rtn = Fun_HouiRotate(CDbl(mdlData.cfg1.valHenkaku), heading)
            Else
                heading = Pblc.RawData.ID0080_Heading(ens) '方位データ
                rtn = Fun_HouiRotate(CDbl(mdlData.cfg1.valHenkaku), heading)
            End If
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' Pitch is 0 unless BeamVelUsePitchRoll is on, which reduces the rotation in BeamCordinate to
    ''' heading only.
    ''' </summary>
    Private Shared Function GetCordinatePitchValue(ens As Integer) As Double
        Dim rtn As Double = 0.0
        If mdlData.cfg1.BeamVelUsePitchRoll Then
            rtn = Pblc.RawData.ID0080_Pitch(ens)
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Roll follows the same switch as pitch.
    ''' </summary>
    Private Shared Function GetCordinateRollValue(ens As Integer) As Double
        Dim rtn As Double = 0.0
        If mdlData.cfg1.BeamVelUsePitchRoll Then
            rtn = Pblc.RawData.ID0080_Roll(ens)
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Wraps the difference between the track direction and the displayed manual direction into
    ''' -180..180. It flips cfg2.valManualDir by 180 when the magnitude exceeds 90. Track 10 with
    ''' manual 200 gives 170, so it flips; track 10 with manual 350 gives 20, so it stays.
    ''' </summary>
    Public Shared Sub AnalysisTrackDir(ByRef exchangeData As processingDataClass)
        '航跡方向と手動設定方向が90度以上離れている場合は反転する
        Dim trackDir As Single = CSng((exchangeData.Kouseki_Dir + 360.0) Mod 360.0)
        Dim manualDir As Single = CSng((CDbl(My.Forms._MainForm.NumericUpDown_Linear_ManualFixed.Text) + 360.0) Mod 360.0)

        If 90.0 < Math.Abs(((trackDir - manualDir + 540.0) Mod 360.0) - 180.0) Then
            mdlData.cfg2.valManualDir = CSng((mdlData.cfg2.valManualDir + 180.0) Mod 360.0)
        Else
            mdlData.cfg2.valManualDir = mdlData.cfg2.valManualDir
        End If
    End Sub

    ''' <summary>
    ''' P_Good4 per cell: beam 0 when V-ADCP range data exists. In V-ADCP or Beam mode, it is the
    ''' rounded four-beam sum divided by 4; 90+95+100+99 = 384 gives 96. Otherwise beams 0 and 3 are
    ''' added when their sum is at most 100, else the cell is left at 0. An exception ends the fill
    ''' silently.
    ''' </summary>
    Private Shared Sub CalcPG4(ByRef exchangeData As processingDataClass)
        'V5.2------------------------------+
        If exchangeData.PersentGood Is Nothing Then Exit Sub

        Try
            For ens As Integer = 0 To Pblc.TotalEnsNum - 1
                For col As Integer = 0 To _TotalCellNum
                    'V5.2-----------------------------------------------------------------------------------------------+
                    If Pblc.RawData.ID4000_VADCP_Vrange IsNot Nothing Then
                        exchangeData.P_Good4(ens, col) = exchangeData.PersentGood(0, ens, col)
                    ElseIf mdlData.cfg1.EXMode = "V-ADCP" OrElse mdlData.cfg1.EXMode = "Beam" Then
                        exchangeData.P_Good4(ens, col) = CSng(Math.Round(exchangeData.PersentGood(0, ens, col) + exchangeData.PersentGood(1, ens, col) + exchangeData.PersentGood(2, ens, col) + exchangeData.PersentGood(3, ens, col)) / 4)
                    ElseIf exchangeData.PersentGood(0, ens, col) + exchangeData.PersentGood(3, ens, col) <= 100 Then
                        exchangeData.P_Good4(ens, col) = exchangeData.PersentGood(0, ens, col) + exchangeData.PersentGood(3, ens, col)
                    End If
                    '---------------------------------------------------------------------------------------------------+
                Next col
            Next ens
        Catch ex As Exception

        End Try
        '---------------------------------------------------------------------------------+
    End Sub

    ''' <summary>
    ''' Mean echo of the four beams for cells 0 to _TotalCellNum-1.
    ''' </summary>
    Private Shared Sub CalcEIAve(ByRef exchangeData As processingDataClass)
        '5-------------------------------------------+
        For ens As Integer = 0 To Pblc.TotalEnsNum - 1
            For bat As Integer = 0 To _TotalCellNum - 1
                exchangeData.Echo_Ave(ens, bat) = CSng((exchangeData.Echo(0, ens, bat) + exchangeData.Echo(1, ens, bat) + exchangeData.Echo(2, ens, bat) + exchangeData.Echo(3, ens, bat)) / 4)
            Next bat
        Next ens
        '-------------------------------------------+
    End Sub

    ''' <summary>
    ''' Smallest angle between two directions, in the range 0-180: 350 and 10 differ by 340, which
    ''' folds to 20. A value of 360 or more counts as undefined and returns 0.
    ''' </summary>
    Private Shared Function CalculateRyukoDiff(ryukou1 As Double, ryukou2 As Integer) As Double
        Dim ryukoDif As Double = 0.0
        If ryukou1 >= 360 OrElse ryukou2 >= 360 Then
            'Not Defined
            Return 0
        End If

        Dim tmpDif As Double = Math.Abs(ryukou1 - ryukou2)
        If tmpDif > 180 Then
            ryukoDif = Math.Abs(tmpDif - 360)
        Else
            ryukoDif = tmpDif
        End If

        Return ryukoDif
    End Function

    ''' <summary>
    ''' Only -32768 is treated as the raw bad-velocity marker here.
    ''' </summary>
    Private Shared Function ConvertVelocityBadToErrorValue(velocity As Double) As Double
        If velocity = -32768 Then
            Return 9999.0
        Else
            Return velocity
        End If
    End Function

    ''' <summary>
    ''' Magnitudes of 9999 or more collapse to exactly 9999, negatives included.
    ''' </summary>
    Private Shared Function ConvertBTBadToErrorValue(bt As Double) As Double
        If Math.Abs(bt) >= 9999 Then
            Return 9999.0
        Else
            Return bt
        End If
    End Function

#End Region

#Region "Handle 4Beam"
    ''' <summary>
    ''' The larger of the common and surface cell counts, or 0 when neither exists; CalcUnit loops
    ''' up to it.
    ''' </summary>
    Private Shared Function GetNormalLayerCount(prcData As processingDataClass) As Integer
        Dim count As Integer = 0
        If Pblc.RawData.ID0100_Vel IsNot Nothing Then
            count = Pblc.RawData.ID0100_Vel.GetLength(2)
        End If

        If Pblc.RawData.ID0110_surVel IsNot Nothing AndAlso count < Pblc.RawData.ID0110_surVel.GetLength(2) Then
            count = Pblc.RawData.ID0110_surVel.GetLength(2)
        End If
        Return count
    End Function
    ''' <summary>
    ''' IP instruments report 5 surface layers. NB takes the largest Surface_NumberCell across
    ''' ensembles, counting 0 for ensembles without a surface block. Other types give 0.
    ''' </summary>
    Private Shared Function GetSurfaceLayerCount(ensembleDataList() As PD0decord.Ensemble, machineType As Integer) As Integer
        Dim count As Integer = 0
        Select Case machineType
            Case mdlData.MachineTypeEnum.IP
                count = 5
            Case mdlData.MachineTypeEnum.NB
                count = Aggregate ens As PD0decord.Ensemble In ensembleDataList Into Max(If(ens.surId IsNot Nothing, ens.surId.Surface_NumberCell, 0))
        End Select
        Return count
    End Function
#End Region

#Region "HADCP"
    ''' <summary>
    ''' For each selected cell 1 to _TotalCellNum-1 and each selected ensemble, takes the beam pair
    ''' named by the first true HBeam option. The pair becomes Vel_X and Vel_Y using the configured
    ''' beam angle. With no option set, the values stay 0.
    ''' </summary>
    Private Shared Sub CalcHADCP(ByRef HData As processingDataClass)
        Dim ens As Long = 0
        Dim bat As Integer = 0
        ReDim HData.Vel_X(Pblc.TotalEnsNum - 1, _TotalCellNum), HData.Vel_Y(Pblc.TotalEnsNum - 1, _TotalCellNum),
                  HData.HVel(Pblc.TotalEnsNum - 1, _TotalCellNum), HData.HRyukou(Pblc.TotalEnsNum - 1, _TotalCellNum)

        Try
            For bat = 1 To _TotalCellNum - 1
                If HData.CellSelected(bat - 1) = 1 Then
                    For ens = mdlData.cfgMain.selectedEnsHead To mdlData.cfgMain.selectedEnsLast
                        Select Case True
                            Case mdlData.cfg3.HBeam2to1
                                HData.Vel_X(ens - 1, bat) = BeamVelX(HData.Velocity(1, ens - 1, bat), HData.Velocity(0, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                                HData.Vel_Y(ens - 1, bat) = BeamVelY(HData.Velocity(1, ens - 1, bat), HData.Velocity(0, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                            Case mdlData.cfg3.HBeam3to1
                                HData.Vel_X(ens - 1, bat) = BeamVelX(HData.Velocity(2, ens - 1, bat), HData.Velocity(0, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                                HData.Vel_Y(ens - 1, bat) = BeamVelY(HData.Velocity(2, ens - 1, bat), HData.Velocity(0, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                            Case mdlData.cfg3.HBeam2to3
                                HData.Vel_X(ens - 1, bat) = BeamVelX(HData.Velocity(1, ens - 1, bat), HData.Velocity(2, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                                HData.Vel_Y(ens - 1, bat) = BeamVelY(HData.Velocity(1, ens - 1, bat), HData.Velocity(2, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                            Case mdlData.cfg3.HBeam3to4
                                HData.Vel_X(ens - 1, bat) = BeamVelX(HData.Velocity(2, ens - 1, bat), HData.Velocity(3, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                                HData.Vel_Y(ens - 1, bat) = BeamVelY(HData.Velocity(2, ens - 1, bat), HData.Velocity(3, ens - 1, bat), mdlData.cfg3.HBeamAngle)
                        End Select

                    Next
                End If
            Next
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' (V1 - mean)/sin(angle) equals (V1-V2)/(2·sin(angle)). V1 10, V2 -10 and angle 20 give about
    ''' 29.2; BeamSelectXPlusMinus flips the sign.
    ''' </summary>
    Private Shared Function BeamVelX(ByRef V1 As Single, ByRef V2 As Single, ByRef angle As Single) As Single
        If mdlData.cfg3.BeamSelectXPlusMinus Then
            BeamVelX = CSng(-(V1 - ((V1 + V2) / 2)) / Math.Sin(angle * 0.017453292519943295))
        Else
            BeamVelX = CSng((V1 - ((V1 + V2) / 2)) / Math.Sin(angle * 0.017453292519943295))
        End If

    End Function
    ''' <summary>
    ''' Minus the pair's mean over cos(angle): V1 10, V2 6 and angle 20 give -8/0.94 ≈ -8.5.
    ''' </summary>
    Private Shared Function BeamVelY(ByRef V1 As Single, ByRef V2 As Single, ByRef angle As Single) As Single
        BeamVelY = CSng(-((V1 + V2) / 2) / Math.Cos(angle * 0.017453292519943295))
    End Function
#End Region

#Region "ベクトルクラス対応後不必要になったもの（Prcs1)"
    ''' <summary>
    ''' Releases the shared velocity copies. The next InitializeExchangeData clones them again from
    ''' raw data when the blocks exist.
    ''' </summary>
    Public Shared Sub ClearClassVelocityData()
        'Add 2023.2.13 Vectorクラスへインスタンス生成後，必要なくなったPrcs1のデータエリアクリア---------+
        If NormalVel IsNot Nothing Then
            Erase NormalVel
            NormalVel = Nothing
        End If
        If SurfaceVel IsNot Nothing Then
            Erase SurfaceVel
            SurfaceVel = Nothing
        End If
        If FiveBeamVel IsNot Nothing Then
            Erase FiveBeamVel
            FiveBeamVel = Nothing
        End If
        '---------------------------------------------------------------+
    End Sub
#End Region

End Class
