' Turns decoded PD0decord ensembles into the per-ensemble, per-beam and per-cell arrays of a
' LoadRawDataClass, and into the Pblc flags the rest of the program reads. ReadRawData and
' ReadRawDataRealTimeMode first call ReadCommonRawData, which reads the fixed settings, sets the
' data-type flags and sizes the arrays. Those flags then pick one Conv* routine, readGPSdata adds
' the NMEA-derived values, and the filled object becomes Pblc.RawData. ConvRPPD0 leaves a per-cell
' depth table and depth limits in shared fields, and cellAve_RP1200 later uses them to average
' onto even layers. ReadNMEA and ReadDVLHeading match rows of external text files to the clock of
' an already loaded Pblc.RawData.
Imports PD0decord

Public Class ClassDRead

    ''' <summary>
    ''' Per-ensemble depth table filled by ConvRPPD0 and ConvRPPD0RealTimeMode and read by
    ''' cellAve_RP1200. The first index is the ensemble and the second is the cell, with surface
    ''' cells first from 1 and profile cells after them. The third index runs 1 to 4: cell position,
    ''' cell size, low edge (position minus half a size) and high edge (position plus half a size).
    ''' Slot 0 of the last two indices is never written.
    ''' </summary>
    Public Shared RP1200_CellDepthRange(,,) As Double


    ''' <summary>
    ''' Smallest low edge of any surface cell, found while the depth table is filled. Each RP
    ''' converter resets it to 9999, and cellAve_RP1200 falls back to prcData.Bin1Distance when no
    ''' surface cell has lowered it.
    ''' </summary>
    Public Shared RPMinRange% = 9999
    ''' <summary>
    ''' Largest high edge of a profile cell seen by the RP converters, which reset it to 0. With
    ''' bottom masking on, it only takes edges below the ensemble's deepest bottom-track value.
    ''' cellAve_RP1200 sizes its output from RPMaxRange − RPMinRange.
    ''' </summary>
    Public Shared RPMaxRange% = 0

    ''' <summary>
    ''' Last non-zero Navigation.ProgressTime, carried from one ensemble to the next so that a zero
    ''' ProgressTime reuses the one before it. ConvWHPD0, ConvDVLPD0 and ConvWHPD0RealTimeMode reset
    ''' it to 0 before their loops, so a value never carries over from an earlier call.
    ''' </summary>
    Private Shared _prevNavigationProgTimeSec% = 0

    ''' <summary>
    ''' Set by ReadRawDataRealTimeMode; False selects the Conv*RealTimeMode routines. ConvRRPD0 also
    ''' reads it. ReadRawData never sets it, so it runs with whatever value the last real-time call
    ''' left, which is True before any such call.
    ''' </summary>
    Public Shared ReadVelocity As Boolean = True

    ''' <summary>
    ''' Entry point for a loaded file. An empty array throws at the first .First call inside
    ''' ReadCommonRawData. Pblc.ADCPType records which layout the converter produced: 1 for
    ''' ConvRRPD0, 2 for ConvRPPD0, 3 for ConvDVLPD0 and 0 for ConvWHPD0.
    ''' </summary>
    Public Shared Sub ReadRawData(ensembleDataList() As Ensemble)
        ' ===================================================================================================
        '機種別読み込み処理
        ' ===================================================================================================
        Dim loadcls As New LoadRawDataClass
        ' ReadCommonRawData sets Pblc.IsAutoMode, IsRiverRayData, IsRiverProData and IsDVL, which
        ' the branches below read. It also allocates the arrays that the converter and readGPSdata
        ' fill, so it must stay first.
        ReadCommonRawData(ensembleDataList, loadcls)

        Dim firstEnsemble As PD0decord.Ensemble
        firstEnsemble = ensembleDataList.First

        ' In auto mode only the two flag cases convert anything. When neither flag is set, no
        ' converter runs, the cell arrays are not created and Pblc.ADCPType keeps its earlier
        ' value; readGPSdata still runs.
        If Pblc.IsAutoMode Then
            Select Case True
                Case Pblc.IsRiverRayData
                    ConvRRPD0(ensembleDataList, loadcls)
                    Pblc.ADCPType = 1
                Case Pblc.IsRiverProData
                    ConvRPPD0(ensembleDataList, loadcls)
                    Pblc.ADCPType = 2
                Case Else
            End Select
        Else
            ' Outside auto mode, data flagged IsRiverProData goes through ConvWHPD0 as layout 0,
            ' not through ConvRPPD0, so no surface cells and no RP1200_CellDepthRange are
            ' produced. IsDVL is tested only after the two model flags.
            If Pblc.IsRiverRayData Then
                '--------------------------------------------------------------------------------
                '　データタイプ：Rivelay_ADCP
                '--------------------------------------------------------------------------------
                ConvRRPD0(ensembleDataList, loadcls)
                Pblc.ADCPType = 1

            ElseIf Pblc.IsRiverProData Then
                '--------------------------------------------------------------------------------
                '　データタイプ：Rivelay_ProADCP
                '--------------------------------------------------------------------------------
                ConvWHPD0(ensembleDataList, loadcls)
                Pblc.ADCPType = 0

            ElseIf Pblc.IsDVL Then
                '--------------------------------------------------------------------------------
                '　データタイプ：Europa-S
                '--------------------------------------------------------------------------------
                ConvDVLPD0(ensembleDataList, loadcls)
                Pblc.ADCPType = 3

            Else
                ' Anything else, including data with none of the three flags, is read with
                ' ConvWHPD0 as layout 0.
                ConvWHPD0(ensembleDataList, loadcls)
                Pblc.ADCPType = 0

            End If

        End If

        ' Computed after the converter because ID0080_Pressure is filled there. The result is True
        ' if any ensemble's pressure is neither 0 nor 9999.0. When no converter ran, the array
        ' holds only the zeros from ReadCommonRawData and the result is False.
        Pblc.IsPressureSensorUse = loadcls.ID0080_Pressure.Any(Function(p) p <> 0 AndAlso p <> 9999.0)

        ' Runs after the converter and writes into the position arrays ReadCommonRawData sized,
        ' under the same IsTeiten and over-size rules that decided their allocation.
        readGPSdata(ensembleDataList, loadcls)

        ' Assigned last, so Pblc.RawData holds the previous object until every array here is
        ' filled. ReadNMEA and ReadDVLHeading later work on this object.
        Pblc.RawData = loadcls

    End Sub

    ''' <summary>
    ''' Same flow as ReadRawData for real-time use, with three differences: ReadVelocity picks
    ''' between the full converters and their RealTimeMode versions, there is no IsDVL branch, and
    ''' IsPressureSensorUse is not recomputed.
    ''' </summary>
    Public Shared Sub ReadRawDataRealTimeMode(ensembleDataList() As Ensemble)
        Dim mode = _mdlClicAction.boo_realtimemode
        ' When boo_realtimemode And RTM_bathyMode evaluates true, ReadVelocity becomes False and
        ' each branch below calls the RealTimeMode converter. ConvRRPD0RealTimeMode and
        ' ConvWHPD0RealTimeMode copy no cell values.
        If mode And _mdlClicAction.RTM_bathyMode Then
            ReadVelocity = False
        Else
            ReadVelocity = True
        End If


        ' ===================================================================================================
        '機種別読み込み処理
        ' ===================================================================================================
        Dim loadcls As New LoadRawDataClass
        ' The same ordering rule as ReadRawData applies: flags and arrays come from
        ' ReadCommonRawData before any converter runs.
        ReadCommonRawData(ensembleDataList, loadcls)

        Dim firstEnsemble As PD0decord.Ensemble
        firstEnsemble = ensembleDataList.First

        If Pblc.IsAutoMode Then
            Select Case True
                Case Pblc.IsRiverRayData
                    If ReadVelocity Then
                        ConvRRPD0(ensembleDataList, loadcls)
                    Else
                        ConvRRPD0RealTimeMode(ensembleDataList, loadcls)
                    End If
                    Pblc.ADCPType = 1
                Case Pblc.IsRiverProData
                    If ReadVelocity Then
                        ConvRPPD0(ensembleDataList, loadcls)
                    Else
                        ConvRPPD0RealTimeMode(ensembleDataList, loadcls)
                    End If
                    Pblc.ADCPType = 2
                Case Else
            End Select
        Else
            If Pblc.IsRiverRayData Then
                '--------------------------------------------------------------------------------
                '　データタイプ：Rivelay_ADCP
                '--------------------------------------------------------------------------------
                If ReadVelocity Then
                    ConvRRPD0(ensembleDataList, loadcls)
                Else
                    ConvRRPD0RealTimeMode(ensembleDataList, loadcls)
                End If


                Pblc.ADCPType = 1

            ElseIf Pblc.IsRiverProData Then
                '--------------------------------------------------------------------------------
                '　データタイプ：Rivelay_ProADCP
                '--------------------------------------------------------------------------------
                If ReadVelocity Then
                    ConvWHPD0(ensembleDataList, loadcls)
                Else
                    ConvWHPD0RealTimeMode(ensembleDataList, loadcls)
                End If
                Pblc.ADCPType = 0

            Else
                ' Here the final Else also receives data flagged IsDVL, which ReadRawData would
                ' send to ConvDVLPD0.
                If ReadVelocity Then
                    ConvWHPD0(ensembleDataList, loadcls)
                Else
                    ConvWHPD0RealTimeMode(ensembleDataList, loadcls)
                End If
                Pblc.ADCPType = 0

            End If

        End If

        ' IsPressureSensorUse keeps the value from the last ReadRawData call because this path
        ' does not set it.
        readGPSdata(ensembleDataList, loadcls)

        Pblc.RawData = loadcls

    End Sub

    ''' <summary>
    ''' Fills rawD's file-wide settings from the first ensemble, derives the Pblc availability and
    ''' model flags, and sizes the per-ensemble arrays. Most block checks look only at the first
    ''' ensemble. The GpsGga, GpsVtg and WR2 NMEA checks scan every ensemble, so a position block
    ''' that first appears later still gets its arrays. Every converter reads Pblc.IsTeiten,
    ''' HasVmDasData, IsSVBeam and flagAOV, which are set here.
    ''' </summary>
    Private Shared Sub ReadCommonRawData(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)
        Dim FirstEnsemble = ensembleArray.First
        Dim lastEnsemble = ensembleArray.Last

        '--------------------------------
        'ID0000_ 固定読み込み
        '--------------------------------
        rawD.ID0000_CPUver = FirstEnsemble.FixedLeader.CpuFwVer
        rawD.ID0000_NumofBeam = FirstEnsemble.FixedLeader.NumberOfBeams
        rawD.ID0000_PingperEnsemble = FirstEnsemble.FixedLeader.WP
        rawD.ID0000_DepthCell = FirstEnsemble.FixedLeader.WS
        rawD.ID0000_CellNumber = FirstEnsemble.FixedLeader.WN
        rawD.ID0000_WC = FirstEnsemble.FixedLeader.WC
        rawD.ID0000_BlankAfterTransmit = FirstEnsemble.FixedLeader.WF
        rawD.ID0000_WMmode = FirstEnsemble.FixedLeader.WM
        rawD.ID0000_TP_msec = FirstEnsemble.FixedLeader.TP.Hundredths
        rawD.ID0000_WA = FirstEnsemble.FixedLeader.WA
        rawD.ID0000_WE = FirstEnsemble.FixedLeader.WE
        rawD.ID0000_BeamAngle = FirstEnsemble.FixedLeader.SystemConfiguration.BeamAngle
        ' EX.B is a bit string. Convert.ToInt32(kk, 2) reads it in base 2, so "00011111" gives 31.
        ' Substring(3, 2) keeps the fourth and fifth characters, "11" in that example, which the
        ' .ENS check at the end of this method compares with 11.
        Dim kk = FirstEnsemble.FixedLeader.EX.B
        rawD.ID0000_EX = Convert.ToInt32(kk, 2)
        rawD.ID0000_EXbit = kk.Substring(3, 2)
        rawD.ID0000_EAHeadingAlign = FirstEnsemble.FixedLeader.EA
        rawD.ID0000_EBHenkaku = FirstEnsemble.FixedLeader.EB
        rawD.ID0000_Bin1Distance = FirstEnsemble.FixedLeader.Bin1Distance
        rawD.ID0000_Serial = FirstEnsemble.FixedLeader.SerialNumber
        rawD.ID0000_XmitPulseLength = FirstEnsemble.FixedLeader.WT

        '--------------------------------
        'ID0080_ 可変の内数
        '--------------------------------
        rawD.ID0080_Fugou_pogi = FirstEnsemble.VariableLeader.ADC.PRESSURE_PLUS
        rawD.ID0080_Fugou_nega = FirstEnsemble.VariableLeader.ADC.PRESSURE_MINUS
        ' ED is converted to Single and divided by 100, so 350 becomes 3.5.
        rawD.ID0080_DepthOfSensor = CSng(FirstEnsemble.VariableLeader.ED) / 100

        '--------------------------------
        'ID4401_Auto
        '--------------------------------
        rawD.ID4401_AutoMode = Not IsNothing(FirstEnsemble.AutomodeSetupFormat)

        '--------------------------------
        'ID7000_ Sentinel-V
        '--------------------------------
        rawD.ID7000_boo_sentinelV = Not IsNothing(FirstEnsemble.SentinelVAddress) AndAlso Not IsNothing(FirstEnsemble.SVConfig)
        ' The SV_ settings are read only when both SentinelVAddress and SVConfig are present. The
        ' same flag later switches the frequency table.
        If rawD.ID7000_boo_sentinelV Then
            rawD.ID7000_SV_NumberCell = FirstEnsemble.SVConfig.SV_NumberCell
            rawD.ID7000_SV_DepthCell = FirstEnsemble.SVConfig.SV_DepthCell
            rawD.ID7000_SV_FirstCellRange = FirstEnsemble.SVConfig.SV_FirstCellRange
            rawD.ID7000_SV_Vmode = FirstEnsemble.SVConfig.SV_Vmode
        End If

        ' Upper bound for the per-ensemble arrays: a VB array declared with it holds
        ' ensembleArray.Count entries, indexed 0..Count−1.
        Dim elementwidth As Int32 = (ensembleArray.Count - 1)

        ' BottomTrack, Navigation, Dbt, Hdt and the other block flags here test only the first
        ' ensemble.
        Dim boo_ID0600_BottomTrack As Boolean = Not (IsNothing(FirstEnsemble.BottomTrack))
        Dim boo_ID2000_Navigation As Boolean = Not IsNothing(FirstEnsemble.Navigation)

        Dim boo_ID2100_Dbt As Boolean = (Not IsNothing(FirstEnsemble.Dbt))

        'Latがとれるものは、何でもGGAとみなす
        Dim boo_GpsGga As Boolean = ensembleArray.Any(Function(p) Not IsNothing(p.GpsGga))
        Dim boo_GpsGga_Wr2Nmea As Boolean = ensembleArray.Any(Function(p1) Not IsNothing(p1.Wr2Nmea))
        ' boo_GPSGGAInternalMode starts as a copy of boo_GpsGga. Because it is a separate
        ' variable, the file-size rule below can clear it while boo_GpsGga keeps what was found.
        Dim boo_GPSGGAInternalMode As Boolean = False
        If boo_GpsGga = True Then
            boo_GPSGGAInternalMode = True
        End If

        Dim boo_ID2102_GpsVtg As Boolean = ensembleArray.Any(Function(p) Not IsNothing(p.GpsVtg))
        Dim boo_ID2104_GpsHdt As Boolean = (Not IsNothing(FirstEnsemble.Hdt))

        Dim boo_ID4000_VAdcpVBeam As Boolean = (Not IsNothing(FirstEnsemble.VAdcpVBeam))

        Dim boo_ID0102_VAdcpSteamWise As Boolean = (Not IsNothing(FirstEnsemble.VAdcpSteamWise))
        Dim boo_SVBeam As Boolean = (Not IsNothing(FirstEnsemble.VerticalBeam))

        Dim boo_5th = FirstEnsemble.FixedLeader.SystemConfiguration.BeamJanusConfig = Block0000_FixedReader.Enum_BeamJanusConfig.Is5Beam1Demod
        Dim boo_ID1A00_WqBackground = Not (IsNothing(FirstEnsemble.WQBackground))

        ' True when some ensemble's WR2 NMEA block has internal GGA data with at least one
        ' non-zero latitude, so lists holding only zero latitudes get no arrays. The lambdas for
        ' the external list and RiverrayGGAClassList below use the same test.
        Dim boo_ID7100_Wr2Nmea_GGA = ensembleArray.Any(Function(p1)
                                                           If (Not IsNothing(p1.Wr2Nmea)) AndAlso p1.Wr2Nmea.HasInternalGGAData = True Then
                                                               Dim lastInternalGGA = p1.Wr2Nmea.InternalGGAClassList
                                                               Return lastInternalGGA.Any(Function(p2) p2.Latitude <> 0.0)
                                                           End If
                                                           Return False
                                                       End Function)
        ' The VTG, DBT and HDT message flags need only the Has… property, with no latitude test.
        Dim boo_ID7101_Wr2Nmea_VTG = ensembleArray.Any(Function(p) (Not IsNothing(p.Wr2Nmea)) AndAlso p.Wr2Nmea.HasInternalVTGData = True)
        Dim boo_ID7104_Wr2Nmea_GGA = ensembleArray.Any(Function(p1)
                                                           If (Not IsNothing(p1.Wr2Nmea)) AndAlso p1.Wr2Nmea.HasExternalGGAData = True Then
                                                               Dim lastInternalGGA = p1.Wr2Nmea.ExternalGGAClassList
                                                               Return lastInternalGGA.Any(Function(p2) p2.Latitude <> 0.0)
                                                           End If
                                                           Return False
                                                       End Function)
        Dim boo_ID7105_Wr2Nmea_VTG = ensembleArray.Any(Function(p) (Not IsNothing(p.Wr2Nmea)) AndAlso p.Wr2Nmea.HasExternalVTGData = True)
        Dim boo_ID7106_Wr2Nmea_DBT = ensembleArray.Any(Function(p) (Not IsNothing(p.Wr2Nmea)) AndAlso p.Wr2Nmea.HasDBTData = True)
        Dim boo_ID7107_Wr2Nmea_HDT = ensembleArray.Any(Function(p) (Not IsNothing(p.Wr2Nmea)) AndAlso p.Wr2Nmea.HasHDTData = True)
        If rawD.ID2000_NavHeading IsNot Nothing Then boo_ID7107_Wr2Nmea_HDT = True

        Dim boo_ID7204_Wr2Nmea_GGA = ensembleArray.Any(Function(p1)
                                                           If (Not IsNothing(p1.Wr2Nmea)) AndAlso p1.Wr2Nmea.HasRiverRayGGAData = True Then
                                                               Dim lastInternalGGA = p1.Wr2Nmea.RiverrayGGAClassList
                                                               Return lastInternalGGA.Any(Function(p2) p2.Latitude <> 0.0)
                                                           End If
                                                           Return False
                                                       End Function)
        '--------------------------------------------------------------------------------
        '　ファイルサイズ超過時は、測位系のデータを読み込まない
        '--------------------------------------------------------------------------------
        If Pblc.IsOverFileSize Then
            ' Over the size limit, bottom track, navigation, GGA and VTG are turned off before the
            ' Pblc flags are derived, so their arrays are neither allocated nor filled. With all
            ' of these cleared, HasBottomTrackData and HasGGAsomething are both False, so the data
            ' is also marked IsTeiten below. DBT and HDT are kept.
            boo_ID0600_BottomTrack = False
            boo_ID2000_Navigation = False
            boo_GPSGGAInternalMode = False
            boo_ID7100_Wr2Nmea_GGA = False
            boo_ID7104_Wr2Nmea_GGA = False
            boo_ID2102_GpsVtg = False
            boo_ID7105_Wr2Nmea_VTG = False
            boo_ID7204_Wr2Nmea_GGA = False
        End If

        '--------------------------------------------------------------------------------
        'AOV Flag作成
        '--------------------------------------------------------------------------------
        Pblc.HasPersentGoodData = ensembleArray.First.PercentGood IsNot Nothing
        '--------------------------------------------------------------------------------
        '　HasVmDasData=存在しない、データの時にはもちろん表示させない
        '--------------------------------------------------------------------------------
        Pblc.HasVmDasData = boo_ID2000_Navigation
        Pblc.HasGPSWr2GGAData = boo_GPSGGAInternalMode
        ' If(a OrElse b, True, c) equals a OrElse b OrElse c. GGA counts as present when it
        ' appears in a GpsGga block, the external WR2 list or the RiverrayGGA list.
        Pblc.HasGGAData = If(boo_GPSGGAInternalMode OrElse boo_ID7104_Wr2Nmea_GGA, True, boo_ID7204_Wr2Nmea_GGA)
        Pblc.HasInternalGGAData = boo_ID7100_Wr2Nmea_GGA
        ' Also True when a Navigation block exists or GpsGga data was found, although neither of
        ' those fills the MsgID104 arrays.
        Pblc.HasExternalGGAData = If(boo_ID7104_Wr2Nmea_GGA OrElse boo_ID2000_Navigation OrElse boo_GPSGGAInternalMode, True, boo_ID7204_Wr2Nmea_GGA)
        Pblc.HasWrVTGData = boo_ID7105_Wr2Nmea_VTG
        Pblc.HasWHVTGData = boo_ID2102_GpsVtg
        Pblc.HasAnyVTGData = If(boo_ID2102_GpsVtg, True, boo_ID7105_Wr2Nmea_VTG)
        ' HDT counts from the first ensemble's Hdt block or from any WR2 HDT message. It is set
        ' True again at the end of the method when navigation heading was allocated.
        Pblc.HasHDTData = If(boo_ID2104_GpsHdt, True, boo_ID7107_Wr2Nmea_HDT)
        '--------------------------------------------------------------------------------
        '　DBTデータがあるかないかのチェック
        '--------------------------------------------------------------------------------
        Pblc.HasDBTData = boo_ID2100_Dbt
        ' Any GGA source or a Navigation block makes this True. Together with HasBottomTrackData
        ' it decides IsTeiten below.
        Pblc.HasGGAsomething = If(boo_GPSGGAInternalMode OrElse boo_ID7100_Wr2Nmea_GGA OrElse boo_ID7104_Wr2Nmea_GGA OrElse boo_ID7204_Wr2Nmea_GGA, True, boo_ID2000_Navigation)
        Pblc.HasBottomTrackData = boo_ID0600_BottomTrack
        Pblc.HasWqBackgroundData = boo_ID1A00_WqBackground
        Pblc.HasVerticalBeamRangeData = boo_SVBeam

        '測位データ無しの定点測量データ
        If Pblc.HasBottomTrackData = False AndAlso Pblc.HasGGAsomething = False Then
            ' With neither bottom track nor any position source, the data is marked IsTeiten with
            ' ObservationDataType 1. The converters and readGPSdata then skip bottom track,
            ' navigation and GNSS values, whose arrays are not allocated in that case.
            Pblc.ObservationDataType = 1
            Pblc.IsTeiten = True
        Else
            Pblc.ObservationDataType = 0
            Pblc.IsTeiten = False
        End If

        'ベクターの初期設定
        ReDim rawD.ID0000_Looking(elementwidth)
        ' The sensor arrays are always sized, one entry per ensemble. The position arrays below
        ' are sized only when their flag is set and the data is neither IsTeiten nor over size,
        ' and every writer checks those two conditions first.
        ReDim rawD.ID0080_Heading(elementwidth)
        ReDim rawD.ID0080_Pitch(elementwidth)
        ReDim rawD.ID0080_Roll(elementwidth)
        ReDim rawD.ID0080_Temp(elementwidth)
        ReDim rawD.ID0080_Current(elementwidth)
        ReDim rawD.ID0080_Voltage(elementwidth)
        ReDim rawD.ID0080_Pressure(elementwidth)
        ReDim rawD.ID0080_EnsNum(elementwidth)
        ' The clock array gets one slot beyond the last ensemble. The converters fill indices
        ' 0..Count−1, so the last slot keeps its default value.
        ReDim rawD.ID0080_ADCPclock(elementwidth + 1)
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            If boo_ID0600_BottomTrack = True Then
                ReDim rawD.ID0600_BT_Vel(3, elementwidth)
                ReDim rawD.ID0600_BT_Range(3, elementwidth)
            End If
            If boo_ID2000_Navigation = True Then
                ReDim rawD.ID2000_NavGGA_Lat(elementwidth)
                ReDim rawD.ID2000_NavGGA_Log(elementwidth)
                ReDim rawD.ID2000_ADCPNavTime(elementwidth)
                ReDim rawD.ID2000_NavAvrSpeed(elementwidth)
                ReDim rawD.ID2000_NavVel_N(elementwidth)
                ReDim rawD.ID2000_NavVel_E(elementwidth)
                ReDim rawD.ID2000_NavHeading(elementwidth)
                ReDim rawD.ID2000_NavDMG(elementwidth)
            End If
            If boo_ID2100_Dbt = True Then
                ReDim rawD.ID2100_DBT(elementwidth)
            End If

            If boo_GPSGGAInternalMode = True Then
                ReDim rawD.ID2101_GGA_Lat(elementwidth)
                ReDim rawD.ID2101_GGA_Lng(elementwidth)
                ReDim rawD.ID2101_GNSSTime(elementwidth)
                ReDim rawD.ID2101_GNSSquality(elementwidth)
                ReDim rawD.ID2101_Satellitenum(elementwidth)
                ReDim rawD.ID2101_Hightsea(elementwidth)
                ReDim rawD.ID2101_GPSgeoid(elementwidth)
            End If

            If boo_ID2102_GpsVtg = True Then
                ReDim rawD.ID2102_VTGVel_N(elementwidth)
                ReDim rawD.ID2102_VTGVel_E(elementwidth)
            End If

            If boo_ID2104_GpsHdt = True Then
                ReDim rawD.ID2104_HDT(elementwidth)
            End If

            If boo_ID7100_Wr2Nmea_GGA = True Then
                ReDim rawD.MsgID4_InternalGGA_Lat(elementwidth)
                ReDim rawD.MsgID4_InternalGGA_Lng(elementwidth)
                ReDim rawD.MsgID4_Internal_GNSSTime(elementwidth)
                ReDim rawD.MsgID4_internal_GPSquality(elementwidth)
                ReDim rawD.MsgID4_internal_Satellitenum(elementwidth)
                ReDim rawD.MsgID4_internal_Hightsea(elementwidth)

            End If

            If boo_ID7101_Wr2Nmea_VTG = True Then
                ReDim rawD.MsgID5_internal_VTGVel_N(elementwidth)
                ReDim rawD.MsgID5_internal_VTGVel_E(elementwidth)
            End If

            If boo_ID7104_Wr2Nmea_GGA = True Then
                ReDim rawD.MsgID104_GGA_Lat(elementwidth)
                ReDim rawD.MsgID104_GGA_Lng(elementwidth)
                ReDim rawD.MsgID104_GNSSTime(elementwidth)
                ReDim rawD.MsgID104_GNSSquality(elementwidth)
                ReDim rawD.MsgID104_Satellitenum(elementwidth)
                ReDim rawD.MsgID104_Hightsea(elementwidth)
                ReDim rawD.MsgID104_GPSgeoid(elementwidth)
            End If

            If boo_ID7105_Wr2Nmea_VTG = True Then
                ReDim rawD.MsgID105_VTGVel_N(elementwidth)
                ReDim rawD.MsgID105_VTGVel_E(elementwidth)
            End If

            If boo_ID7106_Wr2Nmea_DBT = True Then
                ReDim rawD.MsgID106_DBT(elementwidth)
            End If

            If boo_ID7107_Wr2Nmea_HDT = True Then
                ReDim rawD.MsgID107_HDT(elementwidth)
            End If

            If boo_ID7204_Wr2Nmea_GGA = True Then
                ReDim rawD.MsgID204_GGA_Lat(elementwidth)
                ReDim rawD.MsgID204_GGA_Lng(elementwidth)
                ReDim rawD.MsgID204_GNSSTime(elementwidth)
                ReDim rawD.MsgID204_GNSSquality(elementwidth)
                ReDim rawD.MsgID204_Satellitenum(elementwidth)
                ReDim rawD.MsgID204_Hightsea(elementwidth)
                ReDim rawD.MsgID204_GPSgeoid(elementwidth)
            End If

        End If

        ' Sized whenever the first ensemble has a VerticalBeam block, whether or not the data is
        ' IsTeiten.
        If boo_SVBeam = True Then
            ReDim rawD.ID4100_VerticalBT_Range(elementwidth)
        End If

        '--------------------------------
        'ID1A00_ Wq Background
        '--------------------------------
        If boo_ID1A00_WqBackground = True Then
            ' Rows 0..4 by ensembles. readGPSdata fills rows 1 to 4 and leaves row 0 at 0.
            ReDim rawD.WQBackground(4, elementwidth)
        End If

        '--------------------------------
        '機種識別フラグ作成
        '--------------------------------
        Pblc.IsAutoMode = rawD.ID4401_AutoMode


        ' The model flags are set only here, after the availability flags above, from the first
        ' ensemble's system configuration. 600 kHz together with beam angle Is20E marks
        ' IsRiverRayData.
        Pblc.IsRiverRayData = FirstEnsemble.FixedLeader.SystemConfiguration.kHz = Block0000_FixedReader.Enum_kHz.Is600kHz AndAlso
                                FirstEnsemble.FixedLeader.SystemConfiguration.BeamAngle = Block0000_FixedReader.Enum_BeamAngle.Is20E

        ' IsRiverProData needs a VerticalBeam block and 1200 kHz, so it and IsRiverRayData can
        ' never both be True.
        Pblc.IsRiverProData = Not IsNothing(FirstEnsemble.VerticalBeam) AndAlso
                                FirstEnsemble.FixedLeader.SystemConfiguration.kHz = Block0000_FixedReader.Enum_kHz.Is1200kHz

        ' IsSVBeam needs the five-beam Janus setting and neither model flag. When it is set,
        ' InitializeLayerListData creates the fifth-beam arrays and ConvWHPD0 fills them.
        Pblc.IsSVBeam = boo_5th AndAlso Pblc.IsRiverProData = False AndAlso Pblc.IsRiverRayData = False


        Pblc.BeamMode = ensembleArray.First.FixedLeader.EX.Coordinates

        ' True only when the first ensemble has both a VAdcpVBeam and a VAdcpSteamWise block. The
        ' line after the next comment sets IsDVL whenever the first ensemble has no Velocity
        ' block.
        Pblc.IsVADCPUse = If(boo_ID4000_VAdcpVBeam = False, False, boo_ID0102_VAdcpSteamWise)

        '--------------------------------
        'DVLは常に0102がある
        '--------------------------------
        Pblc.IsDVL = IsNothing(FirstEnsemble.Velocity)

        '--------------------------------
        '周波数設定　項目決定
        '--------------------------------

        Select Case ensembleArray.First.FixedLeader.SystemConfiguration.kHz
            ' Unknown gives 0. With ID7000_boo_sentinelV set, the three listed frequencies are
            ' remapped: 300 to 250, 600 to 500 and 1200 to 1000. Otherwise, and for every other
            ' member, GetFrequencyNumber parses the number from the enum name, so Is600kHz gives
            ' 600.
            Case Block0000_FixedReader.Enum_kHz.Unknown
                Pblc.AdcpFreq = 0
            Case Block0000_FixedReader.Enum_kHz.Is300kHz, Block0000_FixedReader.Enum_kHz.Is600kHz, Block0000_FixedReader.Enum_kHz.Is1200kHz
                If rawD.ID7000_boo_sentinelV Then
                    Select Case ensembleArray.First.FixedLeader.SystemConfiguration.kHz
                        Case Block0000_FixedReader.Enum_kHz.Is300kHz '250kHz
                            Pblc.AdcpFreq = 250
                        Case Block0000_FixedReader.Enum_kHz.Is600kHz
                            Pblc.AdcpFreq = 500
                        Case Block0000_FixedReader.Enum_kHz.Is1200kHz
                            Pblc.AdcpFreq = 1000
                    End Select
                Else
                    Pblc.AdcpFreq = GetFrequencyNumber(ensembleArray.First.FixedLeader.SystemConfiguration.kHz)
                End If
            Case Else
                Pblc.AdcpFreq = GetFrequencyNumber(ensembleArray.First.FixedLeader.SystemConfiguration.kHz)
        End Select

        ' This check comes after the allocation above, so navigation data, which allocates
        ' ID2000_NavHeading, makes HasHDTData True even without any HDT sentence.
        If Not IsNothing(rawD.ID2000_NavHeading) Then
            Pblc.HasHDTData = True
        End If

        'AOVのCHECK
        If System.IO.Path.GetExtension(MainForm.TextBox_SelectFileName.Text).Substring(1).ToUpper = "ENS" And rawD.ID0000_EXbit = 11 Then
            ' Needs an .ENS extension on MainForm.TextBox_SelectFileName (compared in upper case)
            ' and an EXbit of "11"; VB And evaluates both sides. This method only ever sets the
            ' flag to True. ConvWHPD0 reads it to rotate velocities.
            _mdlClicAction.flagAOV = True
        End If


    End Sub

    ''' <summary>
    ''' データを読み込み機種別に処理を分けて値を設定する.High Rezolutionも含む
    ''' </summary>
    ''' <param name="ensembleArray"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub ConvRRPD0(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' layerCount here is the last ensemble index (Count−1); in ConvWHPD0 it is the ensemble
        ' count. The method finds how many sub-cells of size 10 (in WS units) each ensemble's
        ' profile spans and sizes the cell arrays for the largest. It then copies each cell into
        ' as many consecutive sub-cells as its size covers, so ensembles with different cell sizes
        ' share one even grid.
        Dim layerCount = ensembleArray.Count - 1
        Dim FirstEnsemble As PD0decord.Ensemble = ensembleArray.First

        Dim boo_ID2100_Dbt As Boolean = (Not IsNothing(FirstEnsemble.Dbt))
        Dim boo_ID2101_GpsGga As Boolean = ensembleArray.Any(Function(p) (Not IsNothing(p.GpsGga)))
        Dim boo_ID2102_GpsVtg = ensembleArray.Any(Function(p) (Not IsNothing(p.GpsVtg)))
        Dim boo_ID2104_GpsHdt As Boolean = (Not IsNothing(FirstEnsemble.Hdt))

        Dim boo_ID4000_VAdcpVBeam As Boolean = (Not IsNothing(FirstEnsemble.VAdcpVBeam))

        '--------------------------------
        'ID0000_ Cenは、usecsvからProgressTime(エンセンブルのHnskLastDate)に
        'あるのだから、それで、Centryを設定しないと駄目
        '--------------------------------
        ''Usecsvがある場合、そちらを使用する
        If Pblc.HasVmDasData Then
            ' The century comes from the navigation UTC year when navigation data exists, with 0
            ' becoming 20. Otherwise it comes from the variable-leader year, where anything other
            ' than 20 or 21 becomes 19. The century times 100, such as 2000, is handed to
            ' VariableLeader.TS for every clock value below.
            rawD.ID0000_Centry = FirstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = FirstEnsemble.VariableLeader.TT.Year \ 100
            If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then rawD.ID0000_Centry = 19
        End If

        '--------------------------------
        'DepthCell
        '--------------------------------
        ReDim rawD.ID0000_RiverRayDepthCell(layerCount)
        Dim _maxCellnum = 0

        Dim ed As PD0decord.Ensemble = Nothing
        Dim C1_maxDepth As Int32 = 0
        Dim C2_maxDepth As Int32 = 0
        Dim C3_maxDepth As Int32 = 0
        Dim C4_maxDepth As Int32 = 0
        Dim temp_cellArray(layerCount) As Int32
        Dim temp_WN(layerCount) As Integer

        Dim _mm_PD0 = 100 '10, 20, 40,mm選択
        ' First pass: finds each ensemble's cell size and cell count and, if enabled, cuts the
        ' count at the bottom. It reads BottomTrack on every ensemble, so every ensemble here
        ' needs that block.
        For i = 0 To layerCount
            ed = ensembleArray(i)
            rawD.ID0000_RiverRayDepthCell(i) = ed.FixedLeader.WS
            Dim _wn = ed.FixedLeader.WN
            temp_WN(i) = _wn
            C1_maxDepth = ed.BottomTrack.BTDepth()(0)
            C2_maxDepth = ed.BottomTrack.BTDepth()(1)
            C3_maxDepth = ed.BottomTrack.BTDepth()(2)
            C4_maxDepth = ed.BottomTrack.BTDepth()(3)
            _maxCellnum = Math.Max(Math.Max(C1_maxDepth, C2_maxDepth), Math.Max(C3_maxDepth, C4_maxDepth))
            ' _maxCellnum ends up as the largest of the four beam bottom-track depths, the same
            ' value the Math.Max line above gives.
            _maxCellnum = ed.BottomTrack.BTDepth().Max()

            ' Bottom masking keeps only whole cells above the deepest beam. With WS 50, WN 30 and
            ' a deepest depth of 1230, 1230 \ 50 gives 24 cells. A depth of 0 keeps one cell, and
            ' a depth at or beyond WN × WS leaves WN unchanged.
            If mdlData.cfg2.useBottomMasking Then
                If _maxCellnum = 0 Then
                    temp_WN(i) = 1
                ElseIf _maxCellnum < (temp_WN(i) * rawD.ID0000_RiverRayDepthCell(i)) Then
                    temp_WN(i) = CInt((_maxCellnum \ rawD.ID0000_RiverRayDepthCell(i)))
                End If
            End If

            ' _mm_PD0 is set to 10 on every pass, so after the loop the Select and the surface
            ' test below always see 10. The sub-cell count is cell count × size / 10, so 24 × 50 /
            ' 10 = 120.
            _mm_PD0 = 10
            temp_cellArray(i) = CInt((temp_WN(i) * rawD.ID0000_RiverRayDepthCell(i)) / _mm_PD0)

        Next

        Dim numberOfCells As Integer
        ' Pblc.RRNumberCells receives this same array of per-ensemble sub-cell counts, and its
        ' largest value sets the array depth. When ReadVelocity is False, the count starts from 0
        ' instead.
        If ReadVelocity = True Then
            Pblc.RRNumberCells = temp_cellArray
            numberOfCells = temp_cellArray.Max
        Else
            temp_cellArray = Nothing
            numberOfCells = 0
        End If

        ' Every listed case adds 5, so with _mm_PD0 at 10 the depth is the largest sub-cell count
        ' plus 5, or 5 when ReadVelocity is False.
        Select Case _mm_PD0
            Case 80
                numberOfCells = numberOfCells + 5
            Case 20, 40
                numberOfCells = numberOfCells + 5
            Case 10
                numberOfCells = numberOfCells + 5
        End Select

        ' The bound passed is numberOfCells + 1, so 120 + 5 + 1 = 126 gives sub-cell indices
        ' 0..126. machineType 1 also makes InitializeLayerListData create 5-cell surface arrays
        ' when any ensemble has surface data.
        InitializeLayerListData(ensembleArray, numberOfCells + 1, 1, rawD)

        '--------------------------------
        '可変リーダー変換
        '--------------------------------
        ed = Nothing
        Dim _surfaceNumbercell(layerCount) As Int32
        Dim subCellIndex = 0
        Dim surData As Int32(,) = Nothing
        Dim surEcho As Int32(,) = Nothing
        For i = 0 To layerCount
            ed = ensembleArray(i)
            rawD.ID0080_Heading(i) = ed.VariableLeader.EH
            rawD.ID0080_Pitch(i) = ed.VariableLeader.EP
            rawD.ID0080_Roll(i) = ed.VariableLeader.ER
            rawD.ID0080_Temp(i) = ed.VariableLeader.ET
            rawD.ID0080_Current(i) = ed.VariableLeader.ADC.XMIT_CURRENT
            rawD.ID0080_Voltage(i) = ed.VariableLeader.ADC.XMIT_VOLTAGE
            rawD.ID0080_Pressure(i) = ed.VariableLeader.Pressure_Signed
            rawD.ID0080_ADCPclock(i) = ed.VariableLeader.TS(rawD.ID0000_Centry * 100)
            rawD.ID0080_EnsNum(i) = ed.VariableLeader.EnsNo

            ' Bottom-track values are copied only when their arrays were allocated (neither
            ' IsTeiten nor over size) and this ensemble has the block.
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False AndAlso IsNothing(ed.BottomTrack) = False Then   '定点測量判定
                Dim _depth = ed.BottomTrack.BTDepth
                rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(_depth(0))
                rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(_depth(1))
                rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(_depth(2))
                rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(_depth(3))
                Dim _velocity = ed.BottomTrack.BTVelocity
                rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(_velocity(0))
                rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(_velocity(1))
                rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(_velocity(2))
                rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(_velocity(3))
            End If
            If Not (IsNothing(ed.VerticalBeam)) Then
                ' The vertical-beam range is divided by 10 before it is stored, so 1234 becomes
                ' 123.4.
                rawD.ID4100_VerticalBT_Range(i) = ed.VerticalBeam.VerticalBTRange / 10
            End If

            ' Surface cells are copied only from ensembles with surId. The _mm_PD0 test always
            ' holds here because _mm_PD0 is 10.
            If Not (IsNothing(ed.surId)) AndAlso _mm_PD0 = 10 Then
                _surfaceNumbercell(i) = ed.surId.Surface_NumberCell
                ' At most 5 surface cells are kept, matching the 5 slots GetSurfaceLayerCount
                ' gives machineType 1. They go to indices 1..n and index 0 stays 0.
                If _surfaceNumbercell(i) > 5 Then
                    _surfaceNumbercell(i) = 5
                End If

                surData = ed.surVel.AllValues
                surEcho = ed.surEcho.AllValues

                For surlayerNum = 1 To _surfaceNumbercell(i)
                    rawD.ID0110_surVel(0, i, surlayerNum) = Convert.ToDouble(surData(surlayerNum - 1, 0))
                    rawD.ID0110_surVel(1, i, surlayerNum) = Convert.ToDouble(surData(surlayerNum - 1, 1))
                    rawD.ID0110_surVel(2, i, surlayerNum) = Convert.ToDouble(surData(surlayerNum - 1, 2))
                    rawD.ID0110_surVel(3, i, surlayerNum) = Convert.ToDouble(surData(surlayerNum - 1, 3))

                    rawD.ID0310_surEI(0, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 0))
                    rawD.ID0310_surEI(1, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 1))
                    rawD.ID0310_surEI(2, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 2))
                    rawD.ID0310_surEI(3, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 3))
                Next
            End If

            subCellIndex = 0
            ' Each block's WN is set to this ensemble's possibly masked cell count before
            ' AllValues is read. The loop below reads exactly that many rows, indexed (cell − 1,
            ' beam).
            ed.Velocity.WN = temp_WN(i)
            CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).WN = temp_WN(i)
            CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).WN = temp_WN(i)
            If Not ed.PercentGood Is Nothing Then
                CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).WN = temp_WN(i)
            End If

            Dim _velocList = ed.Velocity.AllValues
            Dim _corriList = CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            Dim _echoList = CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            ' _pgoodList stays Nothing without a PercentGood block, and the P_Good copy below sits
            ' under the same test.
            Dim _pgoodList As Byte(,) = Nothing
            If Not ed.PercentGood Is Nothing Then
                _pgoodList = CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            End If

            ' Profile cells fill sub-cells from index 0 upward. When WS / 10 is a whole number,
            ' subCellIndex ends equal to the ensemble's temp_cellArray entry, as in 24 cells × 5 =
            ' 120.
            For cellIndex = 1 To temp_WN(i)
                ' Each cell is repeated CInt(cellSize / 10) times, and subCellIndex keeps running
                ' across cells: cell size 50 writes cell 1 to 0..4 and cell 2 to 5..9. CInt(2.5)
                ' is 2 and CInt(3.5) is 4.
                For z = 1 To CInt(rawD.ID0000_RiverRayDepthCell(i) / _mm_PD0)
                    rawD.ID0100_Vel(0, i, subCellIndex) = Convert.ToDouble(_velocList(cellIndex - 1, 0))
                    rawD.ID0100_Vel(1, i, subCellIndex) = Convert.ToDouble(_velocList(cellIndex - 1, 1))
                    rawD.ID0100_Vel(2, i, subCellIndex) = Convert.ToDouble(_velocList(cellIndex - 1, 2))
                    rawD.ID0100_Vel(3, i, subCellIndex) = Convert.ToDouble(_velocList(cellIndex - 1, 3))

                    rawD.ID0200_Corri(0, i, subCellIndex) = Convert.ToDouble(_corriList(cellIndex - 1, 0))
                    rawD.ID0200_Corri(1, i, subCellIndex) = Convert.ToDouble(_corriList(cellIndex - 1, 1))
                    rawD.ID0200_Corri(2, i, subCellIndex) = Convert.ToDouble(_corriList(cellIndex - 1, 2))
                    rawD.ID0200_Corri(3, i, subCellIndex) = Convert.ToDouble(_corriList(cellIndex - 1, 3))

                    rawD.ID0300_EI(0, i, subCellIndex) = Convert.ToDouble(_echoList(cellIndex - 1, 0))
                    rawD.ID0300_EI(1, i, subCellIndex) = Convert.ToDouble(_echoList(cellIndex - 1, 1))
                    rawD.ID0300_EI(2, i, subCellIndex) = Convert.ToDouble(_echoList(cellIndex - 1, 2))
                    rawD.ID0300_EI(3, i, subCellIndex) = Convert.ToDouble(_echoList(cellIndex - 1, 3))

                    If Not (IsNothing(ed.PercentGood)) Then
                        rawD.ID0400_P_Good(0, i, subCellIndex) = Convert.ToDouble(_pgoodList(cellIndex - 1, 0))
                        rawD.ID0400_P_Good(1, i, subCellIndex) = Convert.ToDouble(_pgoodList(cellIndex - 1, 1))
                        rawD.ID0400_P_Good(2, i, subCellIndex) = Convert.ToDouble(_pgoodList(cellIndex - 1, 2))
                        rawD.ID0400_P_Good(3, i, subCellIndex) = Convert.ToDouble(_pgoodList(cellIndex - 1, 3))
                    End If

                    subCellIndex += 1
                Next

            Next

        Next
        ' Pblc.SurfaceNumberCells receives the per-ensemble surface counts, capped at 5.
        ' HasSurfaceData is True when any ensemble has a surId block.
        Pblc.SurfaceNumberCells = _surfaceNumbercell
        '--------------------------------------------------------------------------------
        'サーフェースデータの有無
        '--------------------------------------------------------------------------------
        Pblc.HasSurfaceData = ensembleArray.Any(Function(p) Not IsNothing(p.surId))

    End Sub

    ''' <summary>
    ''' PD0データを読み込み、Realtimeモードだった場合に機種別に処理を分けて値を設定する.High Rezolutionも含む
    ''' </summary>
    ''' <param name="ensembleArray"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub ConvRRPD0RealTimeMode(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' Real-time variant that copies only sensor angles, temperature, clock, ensemble number,
        ' bottom track and vertical-beam range. Current, voltage and pressure are not read. The
        ' cell arrays are created with upper bound 1 and stay 0. The century rule is the same as
        ' in ConvRRPD0.
        Dim layerCount = ensembleArray.Count - 1
        Dim FirstEnsemble As PD0decord.Ensemble = ensembleArray.First

        Dim boo_ID2100_Dbt As Boolean = (Not IsNothing(FirstEnsemble.Dbt))
        Dim boo_ID2101_GpsGga As Boolean = ensembleArray.Any(Function(p) (Not IsNothing(p.GpsGga)))
        Dim boo_ID2102_GpsVtg = ensembleArray.Any(Function(p) (Not IsNothing(p.GpsVtg)))
        Dim boo_ID2104_GpsHdt As Boolean = (Not IsNothing(FirstEnsemble.Hdt))

        Dim boo_ID4000_VAdcpVBeam As Boolean = (Not IsNothing(FirstEnsemble.VAdcpVBeam))

        Dim C1_maxDepth As Int32 = 0
        Dim C2_maxDepth As Int32 = 0
        Dim C3_maxDepth As Int32 = 0
        Dim C4_maxDepth As Int32 = 0
        Dim temp_cellArray(layerCount) As Int32
        Dim temp_WN(layerCount) As Integer

        '--------------------------------
        'ID0000_ Cenは、usecsvからProgressTime(エンセンブルのHnskLastDate)に
        'あるのだから、それで、Centryを設定しないと駄目
        '--------------------------------
        ''Usecsvがある場合、そちらを使用する
        If Pblc.HasVmDasData Then
            rawD.ID0000_Centry = FirstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = FirstEnsemble.VariableLeader.TT.Year \ 100
            If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then rawD.ID0000_Centry = 19
        End If

        '--------------------------------
        'DepthCell
        '--------------------------------
        ReDim rawD.ID0000_RiverRayDepthCell(layerCount)

        Dim ed As PD0decord.Ensemble = Nothing
        For i = 0 To layerCount
            ed = ensembleArray(i)
            C1_maxDepth = ed.BottomTrack.BTDepth()(0)
            C2_maxDepth = ed.BottomTrack.BTDepth()(1)
            C3_maxDepth = ed.BottomTrack.BTDepth()(2)
            C4_maxDepth = ed.BottomTrack.BTDepth()(3)
            Math.Max(Math.Max(C1_maxDepth, C2_maxDepth), Math.Max(C3_maxDepth, C4_maxDepth))
            ed.BottomTrack.BTDepth().Max()

        Next

        Dim numberOfCells As Integer = 0

        InitializeLayerListData(ensembleArray, numberOfCells + 1, 1, rawD)

        '--------------------------------
        '可変リーダー変換
        '--------------------------------
        ed = Nothing

        For i = 0 To layerCount
            ed = ensembleArray(i)
            rawD.ID0080_Heading(i) = ed.VariableLeader.EH
            rawD.ID0080_Pitch(i) = ed.VariableLeader.EP
            rawD.ID0080_Roll(i) = ed.VariableLeader.ER
            rawD.ID0080_Temp(i) = ed.VariableLeader.ET
            rawD.ID0080_ADCPclock(i) = ed.VariableLeader.TS(rawD.ID0000_Centry * 100)
            rawD.ID0080_EnsNum(i) = ed.VariableLeader.EnsNo

            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False AndAlso IsNothing(ed.BottomTrack) = False Then   '定点測量判定
                Dim _depth = ed.BottomTrack.BTDepth
                rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(_depth(0))
                rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(_depth(1))
                rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(_depth(2))
                rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(_depth(3))
                Dim _velocity = ed.BottomTrack.BTVelocity
                rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(_velocity(0))
                rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(_velocity(1))
                rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(_velocity(2))
                rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(_velocity(3))
            End If

            If Not (IsNothing(ed.VerticalBeam)) Then
                rawD.ID4100_VerticalBT_Range(i) = ed.VerticalBeam.VerticalBTRange / 10
            End If

        Next

    End Sub

    ''' <summary>
    ''' データを読み込み機種別に処理を分けて値を設定する.High Rezolutionも含む
    ''' </summary>
    ''' <param name="ensembleArray"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub ConvRPPD0(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' For ensembles that can carry a surface section ahead of the normal profile. Surface and
        ' profile values go into separate arrays but share one depth table, RP1200_CellDepthRange,
        ' with surface cells first. RPMinRange and RPMaxRange record the table's span for
        ' cellAve_RP1200. Profile values are stored from cell index 0 without resampling, and the
        ' century rule is the same as in ConvRRPD0.
        Dim layerCount = ensembleArray.Count - 1
        Dim FirstEnsemble As PD0decord.Ensemble = ensembleArray.First

        '--------------------------------
        'ID0000_ Cenは、usecsvからProgressTime(エンセンブルのHnskLastDate)に
        'あるのだから、それで、Centryを設定しないと駄目
        '--------------------------------
        ''Usecsvがある場合、そちらを使用する
        If Pblc.HasVmDasData Then
            rawD.ID0000_Centry = FirstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = FirstEnsemble.VariableLeader.TT.Year \ 100
            If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then rawD.ID0000_Centry = 19
        End If

        ' Reset on every call, so the span reflects only the ensembles passed in now.
        RPMinRange = 9999
        RPMaxRange = 0

        Dim cellEnsemble As PD0decord.Ensemble = Nothing
        Dim surfaceNumberCells(layerCount) As Int32
        Dim surfaceDepthCells(layerCount) As Int32
        Dim surfaceRanges(layerCount) As Int32
        Dim profileNumberCells(layerCount) As Int32
        Dim profileDepthCells(layerCount) As Int32
        Dim profileRanges(layerCount) As Int32
        Dim _maxCellNumber(layerCount) As Int32
        Dim temp_WN(layerCount) As Integer
        Dim boo_range() As Boolean
        ReDim boo_range(layerCount)

        ' First pass: records each ensemble's surface and profile cell counts, sizes and
        ' first-cell distances. An ensemble without surId counts as having 0 surface cells.
        For i = 0 To layerCount
            cellEnsemble = ensembleArray(i)
            If Not IsNothing(cellEnsemble.surId) Then
                surfaceNumberCells(i) = cellEnsemble.surId.Surface_NumberCell
                surfaceDepthCells(i) = cellEnsemble.surId.Surface_DepthCell
                surfaceRanges(i) = cellEnsemble.surId.Surface_Bin1Distance
            Else
                surfaceNumberCells(i) = 0
                surfaceDepthCells(i) = 0
                surfaceRanges(i) = 0
            End If


            profileNumberCells(i) = cellEnsemble.FixedLeader.WN
            profileDepthCells(i) = cellEnsemble.FixedLeader.WS
            profileRanges(i) = cellEnsemble.FixedLeader.Bin1Distance
            _maxCellNumber(i) = surfaceNumberCells(i) + profileNumberCells(i)
        Next

        ' _max, the largest surface-plus-profile count, bounds the depth table's cell index. The
        ' cell arrays only need the largest profile count, and machineType 2 sizes the surface
        ' arrays from the largest Surface_NumberCell.
        Dim _max = _maxCellNumber.Max

        InitializeLayerListData(ensembleArray, profileNumberCells.Max, 2, rawD)

        ' ReDim without Preserve discards any earlier table. The new one is ensembles × (_max + 1)
        ' × 5, with slot 0 of the last index unused.
        ReDim RP1200_CellDepthRange(layerCount, _max, 4)

        '--------------------------------
        '可変リーダー変換
        '--------------------------------
        Dim ed As PD0decord.Ensemble = Nothing
        Dim surVel As Int32(,) = Nothing
        Dim surCor As Int32(,) = Nothing
        Dim surEcho As Int32(,) = Nothing
        Dim surP_Good As Double(,) = Nothing
        Dim refbt = 0

        For i = 0 To layerCount
            ed = ensembleArray(i)
            rawD.ID0080_Heading(i) = ed.VariableLeader.EH
            rawD.ID0080_Pitch(i) = ed.VariableLeader.EP
            rawD.ID0080_Roll(i) = ed.VariableLeader.ER
            rawD.ID0080_Temp(i) = ed.VariableLeader.ET
            rawD.ID0080_Current(i) = ed.VariableLeader.ADC.XMIT_CURRENT
            rawD.ID0080_Voltage(i) = ed.VariableLeader.ADC.XMIT_VOLTAGE
            rawD.ID0080_Pressure(i) = ed.VariableLeader.Pressure_Signed
            rawD.ID0080_ADCPclock(i) = ed.VariableLeader.TS(rawD.ID0000_Centry * 100)
            rawD.ID0080_EnsNum(i) = ed.VariableLeader.EnsNo

            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False AndAlso IsNothing(ed.BottomTrack) = False Then   '定点測量判定
                Dim _depth = ed.BottomTrack.BTDepth
                rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(_depth(0))
                rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(_depth(1))
                rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(_depth(2))
                rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(_depth(3))
                Dim _velocity = ed.BottomTrack.BTVelocity
                rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(_velocity(0))
                rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(_velocity(1))
                rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(_velocity(2))
                rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(_velocity(3))
                ' refbt, the deepest of the four bottom-track values, is declared outside the
                ' loop. An ensemble without bottom track therefore keeps the previous value, and
                ' an IsTeiten run keeps 0. boo_range marks ensembles whose deepest value is below
                ' 12; with masking on, those add nothing to RPMaxRange.
                refbt = ed.BottomTrack.BTDepth().Max()
                boo_range(i) = refbt < 12
            End If

            If Not (IsNothing(ed.VerticalBeam)) Then
                rawD.ID4100_VerticalBT_Range(i) = ed.VerticalBeam.VerticalBTRange / 10
            End If

            If Not (IsNothing(ed.surId)) Then
                surVel = ed.surVel.AllValues
                surCor = ed.surCorre.AllValues
                surEcho = ed.surEcho.AllValues
                cellEnsemble = ed
                If Not (IsNothing(cellEnsemble.surPercentGood)) Then
                    surP_Good = ed.surPercentGood.AllValues
                End If

                ' Surface cell k gets position = first distance + size × (k − 1), then its size,
                ' low edge and high edge. A distance of 20, size 10 and k = 2 give 30, 10, 25 and
                ' 35.
                For surlayerNum = 1 To surfaceNumberCells(i)
                    '--------------------------------
                    ' 深さ方向のデータをRP1200で作成する.
                    '--------------------------------
                    RP1200_CellDepthRange(i, surlayerNum, 1) = (surfaceRanges(i) + surfaceDepthCells(i) * (surlayerNum - 1))
                    RP1200_CellDepthRange(i, surlayerNum, 2) = surfaceDepthCells(i)
                    RP1200_CellDepthRange(i, surlayerNum, 3) = RP1200_CellDepthRange(i, surlayerNum, 1) - (surfaceDepthCells(i) / 2)
                    RP1200_CellDepthRange(i, surlayerNum, 4) = RP1200_CellDepthRange(i, surlayerNum, 1) + (surfaceDepthCells(i) / 2)

                    ' Only surface cells can lower RPMinRange, so without surface data it stays
                    ' 9999. CInt rounds halves to even: 22.5 becomes 22.
                    If RPMinRange > RP1200_CellDepthRange(i, surlayerNum, 3) Then
                        RPMinRange = CInt(RP1200_CellDepthRange(i, surlayerNum, 3))
                    End If


                    rawD.ID0110_surVel(0, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 0))
                    rawD.ID0110_surVel(1, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 1))
                    rawD.ID0110_surVel(2, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 2))
                    rawD.ID0110_surVel(3, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 3))

                    rawD.ID0210_surCorri(0, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 0))
                    rawD.ID0210_surCorri(1, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 1))
                    rawD.ID0210_surCorri(2, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 2))
                    rawD.ID0210_surCorri(3, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 3))

                    rawD.ID0310_surEI(0, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 0))
                    rawD.ID0310_surEI(1, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 1))
                    rawD.ID0310_surEI(2, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 2))
                    rawD.ID0310_surEI(3, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 3))

                    ' surP_Good is reassigned only when this ensemble has surPercentGood, and the
                    ' copy below uses the same test.
                    If Not (IsNothing(cellEnsemble.surPercentGood)) Then
                        rawD.ID0410_surP_Good(0, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 0))
                        rawD.ID0410_surP_Good(1, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 1))
                        rawD.ID0410_surP_Good(2, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 2))
                        rawD.ID0410_surP_Good(3, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 3))
                    End If

                Next

            End If

            ' As in ConvRRPD0, each block's WN is set to the profile cell count before AllValues
            ' is read, and the loop reads rows 0..WN−1.
            ed.Velocity.WN = profileNumberCells(i)
            CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            If Not ed.PercentGood Is Nothing Then
                CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            End If

            Dim _velocity1 = ed.Velocity.AllValues
            Dim _corriList1 = CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            Dim _echoList1 = CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            Dim _pgoodList1 As Byte(,) = Nothing
            If Not ed.PercentGood Is Nothing Then
                _pgoodList1 = CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            End If

            Dim _index2 = 0

            ' Profile cells take depth-table indices after the surface cells but cell-array
            ' indices from 0 through _index2, so table index k matches array index k −
            ' surfaceNumberCells − 1. With 3 surface cells, distance 50 and size 20, the first
            ' profile cell sits at table index 4 with position 50 and edges 40 and 60.
            For cellIndex = surfaceNumberCells(i) + 1 To profileNumberCells(i) + surfaceNumberCells(i)
                '--------------------------------
                ' 深さ方向のデータをRP1200で作成する.
                '--------------------------------
                RP1200_CellDepthRange(i, cellIndex, 1) = (profileRanges(i) + profileDepthCells(i) * _index2)
                RP1200_CellDepthRange(i, cellIndex, 2) = profileDepthCells(i)
                RP1200_CellDepthRange(i, cellIndex, 3) = RP1200_CellDepthRange(i, cellIndex, 1) - (profileDepthCells(i) / 2)
                RP1200_CellDepthRange(i, cellIndex, 4) = RP1200_CellDepthRange(i, cellIndex, 1) + (profileDepthCells(i) / 2)

                ' Without masking, any higher profile edge raises RPMaxRange. With masking, only
                ' ensembles whose deepest bottom track is at least 12 count, and only edges below
                ' refbt. Position 110 and size 20 give edge 120, which is not taken when refbt is
                ' 115.
                If RPMaxRange < RP1200_CellDepthRange(i, cellIndex, 4) Then
                    If mdlData.cfg2.useBottomMasking Then
                        If boo_range(i) = False Then
                            If RP1200_CellDepthRange(i, cellIndex, 4) < refbt Then
                                RPMaxRange = CInt(RP1200_CellDepthRange(i, cellIndex, 4))
                            End If
                        End If
                    Else
                        RPMaxRange = CInt(RP1200_CellDepthRange(i, cellIndex, 4))
                    End If


                End If

                ' Profile values go to cell-array index _index2 and read source row _index2.
                rawD.ID0100_Vel(0, i, _index2) = Convert.ToDouble(_velocity1(_index2, 0))
                rawD.ID0100_Vel(1, i, _index2) = Convert.ToDouble(_velocity1(_index2, 1))
                rawD.ID0100_Vel(2, i, _index2) = Convert.ToDouble(_velocity1(_index2, 2))
                rawD.ID0100_Vel(3, i, _index2) = Convert.ToDouble(_velocity1(_index2, 3))

                rawD.ID0200_Corri(0, i, _index2) = Convert.ToDouble(_corriList1(_index2, 0))
                rawD.ID0200_Corri(1, i, _index2) = Convert.ToDouble(_corriList1(_index2, 1))
                rawD.ID0200_Corri(2, i, _index2) = Convert.ToDouble(_corriList1(_index2, 2))
                rawD.ID0200_Corri(3, i, _index2) = Convert.ToDouble(_corriList1(_index2, 3))

                rawD.ID0300_EI(0, i, _index2) = Convert.ToDouble(_echoList1(_index2, 0))
                rawD.ID0300_EI(1, i, _index2) = Convert.ToDouble(_echoList1(_index2, 1))
                rawD.ID0300_EI(2, i, _index2) = Convert.ToDouble(_echoList1(_index2, 2))
                rawD.ID0300_EI(3, i, _index2) = Convert.ToDouble(_echoList1(_index2, 3))

                If Not (IsNothing(ed.PercentGood)) Then
                    rawD.ID0400_P_Good(0, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 0))
                    rawD.ID0400_P_Good(1, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 1))
                    rawD.ID0400_P_Good(2, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 2))
                    rawD.ID0400_P_Good(3, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 3))
                End If

                _index2 += 1
            Next


        Next
        ' Unlike ConvRRPD0, this passes the surface counts on uncapped.
        Pblc.SurfaceNumberCells = surfaceNumberCells

        '--------------------------------------------------------------------------------
        'サーフェースデータの有無
        '--------------------------------------------------------------------------------
        Pblc.HasSurfaceData = ensembleArray.Any(Function(p) Not IsNothing(p.surId))

    End Sub

    ''' <summary>
    ''' データを読み込み機種別に処理を分けて値を設定する.High Rezolutionも含む
    ''' </summary>
    ''' <param name="ensembleArray"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub ConvRPPD0RealTimeMode(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' Its body matches ConvRPPD0 step for step, including the cell arrays, the surface arrays
        ' and the shared depth table. ReadRawDataRealTimeMode calls it in place of ConvRPPD0 when
        ' ReadVelocity is False.
        Dim layerCount = ensembleArray.Count - 1
        Dim FirstEnsemble As PD0decord.Ensemble = ensembleArray.First

        '--------------------------------
        'ID0000_ Cenは、usecsvからProgressTime(エンセンブルのHnskLastDate)に
        'あるのだから、それで、Centryを設定しないと駄目
        '--------------------------------
        ''Usecsvがある場合、そちらを使用する
        If Pblc.HasVmDasData Then
            rawD.ID0000_Centry = FirstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = FirstEnsemble.VariableLeader.TT.Year \ 100
            If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then rawD.ID0000_Centry = 19
        End If

        ' The same reset and span rules as in ConvRPPD0 apply here.
        RPMinRange = 9999
        RPMaxRange = 0

        Dim cellEnsemble As PD0decord.Ensemble = Nothing
        Dim surfaceNumberCells(layerCount) As Int32
        Dim surfaceDepthCells(layerCount) As Int32
        Dim surfaceRanges(layerCount) As Int32
        Dim profileNumberCells(layerCount) As Int32
        Dim profileDepthCells(layerCount) As Int32
        Dim profileRanges(layerCount) As Int32
        Dim _maxCellNumber(layerCount) As Int32
        Dim temp_WN(layerCount) As Integer
        Dim boo_range() As Boolean
        ReDim boo_range(layerCount)

        For i = 0 To layerCount
            cellEnsemble = ensembleArray(i)
            If Not IsNothing(cellEnsemble.surId) Then
                surfaceNumberCells(i) = cellEnsemble.surId.Surface_NumberCell
                surfaceDepthCells(i) = cellEnsemble.surId.Surface_DepthCell
                surfaceRanges(i) = cellEnsemble.surId.Surface_Bin1Distance
            Else
                surfaceNumberCells(i) = 0
                surfaceDepthCells(i) = 0
                surfaceRanges(i) = 0
            End If


            profileNumberCells(i) = cellEnsemble.FixedLeader.WN
            profileDepthCells(i) = cellEnsemble.FixedLeader.WS
            profileRanges(i) = cellEnsemble.FixedLeader.Bin1Distance
            _maxCellNumber(i) = surfaceNumberCells(i) + profileNumberCells(i)
        Next

        Dim _max = _maxCellNumber.Max

        InitializeLayerListData(ensembleArray, profileNumberCells.Max, 2, rawD)

        ' The shared depth table is rebuilt on every call, replacing the table from any earlier
        ' call.
        ReDim RP1200_CellDepthRange(layerCount, _max, 4)

        '--------------------------------
        '可変リーダー変換
        '--------------------------------
        Dim ed As PD0decord.Ensemble = Nothing
        Dim surVel As Int32(,) = Nothing
        Dim surCor As Int32(,) = Nothing
        Dim surEcho As Int32(,) = Nothing
        Dim surP_Good As Double(,) = Nothing
        Dim refbt = 0

        For i = 0 To layerCount
            ed = ensembleArray(i)
            rawD.ID0080_Heading(i) = ed.VariableLeader.EH
            rawD.ID0080_Pitch(i) = ed.VariableLeader.EP
            rawD.ID0080_Roll(i) = ed.VariableLeader.ER
            rawD.ID0080_Temp(i) = ed.VariableLeader.ET
            rawD.ID0080_Current(i) = ed.VariableLeader.ADC.XMIT_CURRENT
            rawD.ID0080_Voltage(i) = ed.VariableLeader.ADC.XMIT_VOLTAGE
            rawD.ID0080_Pressure(i) = ed.VariableLeader.Pressure_Signed
            rawD.ID0080_ADCPclock(i) = ed.VariableLeader.TS(rawD.ID0000_Centry * 100)
            rawD.ID0080_EnsNum(i) = ed.VariableLeader.EnsNo

            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False AndAlso IsNothing(ed.BottomTrack) = False Then   '定点測量判定
                Dim _depth = ed.BottomTrack.BTDepth
                rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(_depth(0))
                rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(_depth(1))
                rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(_depth(2))
                rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(_depth(3))
                Dim _velocity = ed.BottomTrack.BTVelocity
                rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(_velocity(0))
                rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(_velocity(1))
                rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(_velocity(2))
                rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(_velocity(3))
                refbt = ed.BottomTrack.BTDepth().Max()
                boo_range(i) = refbt < 12
            End If

            If Not (IsNothing(ed.VerticalBeam)) Then
                rawD.ID4100_VerticalBT_Range(i) = ed.VerticalBeam.VerticalBTRange / 10
            End If

            If Not (IsNothing(ed.surId)) Then
                surVel = ed.surVel.AllValues
                surCor = ed.surCorre.AllValues
                surEcho = ed.surEcho.AllValues
                cellEnsemble = ed
                If Not (IsNothing(cellEnsemble.surPercentGood)) Then
                    surP_Good = ed.surPercentGood.AllValues
                End If

                For surlayerNum = 1 To surfaceNumberCells(i)
                    '--------------------------------
                    ' 深さ方向のデータをRP1200で作成する.
                    '--------------------------------
                    RP1200_CellDepthRange(i, surlayerNum, 1) = (surfaceRanges(i) + surfaceDepthCells(i) * (surlayerNum - 1))
                    RP1200_CellDepthRange(i, surlayerNum, 2) = surfaceDepthCells(i)
                    RP1200_CellDepthRange(i, surlayerNum, 3) = RP1200_CellDepthRange(i, surlayerNum, 1) - (surfaceDepthCells(i) / 2)
                    RP1200_CellDepthRange(i, surlayerNum, 4) = RP1200_CellDepthRange(i, surlayerNum, 1) + (surfaceDepthCells(i) / 2)

                    If RPMinRange > RP1200_CellDepthRange(i, surlayerNum, 3) Then
                        RPMinRange = CInt(RP1200_CellDepthRange(i, surlayerNum, 3))
                    End If


                    rawD.ID0110_surVel(0, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 0))
                    rawD.ID0110_surVel(1, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 1))
                    rawD.ID0110_surVel(2, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 2))
                    rawD.ID0110_surVel(3, i, surlayerNum) = Convert.ToDouble(surVel(surlayerNum - 1, 3))

                    rawD.ID0210_surCorri(0, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 0))
                    rawD.ID0210_surCorri(1, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 1))
                    rawD.ID0210_surCorri(2, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 2))
                    rawD.ID0210_surCorri(3, i, surlayerNum) = Convert.ToDouble(surCor(surlayerNum - 1, 3))

                    rawD.ID0310_surEI(0, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 0))
                    rawD.ID0310_surEI(1, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 1))
                    rawD.ID0310_surEI(2, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 2))
                    rawD.ID0310_surEI(3, i, surlayerNum) = Convert.ToDouble(surEcho(surlayerNum - 1, 3))

                    If Not (IsNothing(cellEnsemble.surPercentGood)) Then
                        rawD.ID0410_surP_Good(0, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 0))
                        rawD.ID0410_surP_Good(1, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 1))
                        rawD.ID0410_surP_Good(2, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 2))
                        rawD.ID0410_surP_Good(3, i, surlayerNum) = CSng(surP_Good(surlayerNum - 1, 3))
                    End If

                Next

            End If

            ed.Velocity.WN = profileNumberCells(i)
            CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            If Not ed.PercentGood Is Nothing Then
                CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).WN = profileNumberCells(i)
            End If

            Dim _velocity1 = ed.Velocity.AllValues
            Dim _corriList1 = CType(ed.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            Dim _echoList1 = CType(ed.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            Dim _pgoodList1 As Byte(,) = Nothing
            If Not ed.PercentGood Is Nothing Then
                _pgoodList1 = CType(ed.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).AllValues
            End If

            Dim _index2 = 0

            For cellIndex = surfaceNumberCells(i) + 1 To profileNumberCells(i) + surfaceNumberCells(i)
                '--------------------------------
                ' 深さ方向のデータをRP1200で作成する.
                '--------------------------------
                RP1200_CellDepthRange(i, cellIndex, 1) = (profileRanges(i) + profileDepthCells(i) * _index2)
                RP1200_CellDepthRange(i, cellIndex, 2) = profileDepthCells(i)
                RP1200_CellDepthRange(i, cellIndex, 3) = RP1200_CellDepthRange(i, cellIndex, 1) - (profileDepthCells(i) / 2)
                RP1200_CellDepthRange(i, cellIndex, 4) = RP1200_CellDepthRange(i, cellIndex, 1) + (profileDepthCells(i) / 2)

                ' Same RPMaxRange rule as ConvRPPD0, including the bottom-masking limits from
                ' boo_range and refbt.
                If RPMaxRange < RP1200_CellDepthRange(i, cellIndex, 4) Then
                    If mdlData.cfg2.useBottomMasking Then
                        If boo_range(i) = False Then
                            If RP1200_CellDepthRange(i, cellIndex, 4) < refbt Then
                                RPMaxRange = CInt(RP1200_CellDepthRange(i, cellIndex, 4))
                            End If
                        End If
                    Else
                        RPMaxRange = CInt(RP1200_CellDepthRange(i, cellIndex, 4))
                    End If

                End If

                rawD.ID0100_Vel(0, i, _index2) = Convert.ToDouble(_velocity1(_index2, 0))
                rawD.ID0100_Vel(1, i, _index2) = Convert.ToDouble(_velocity1(_index2, 1))
                rawD.ID0100_Vel(2, i, _index2) = Convert.ToDouble(_velocity1(_index2, 2))
                rawD.ID0100_Vel(3, i, _index2) = Convert.ToDouble(_velocity1(_index2, 3))

                rawD.ID0200_Corri(0, i, _index2) = Convert.ToDouble(_corriList1(_index2, 0))
                rawD.ID0200_Corri(1, i, _index2) = Convert.ToDouble(_corriList1(_index2, 1))
                rawD.ID0200_Corri(2, i, _index2) = Convert.ToDouble(_corriList1(_index2, 2))
                rawD.ID0200_Corri(3, i, _index2) = Convert.ToDouble(_corriList1(_index2, 3))

                rawD.ID0300_EI(0, i, _index2) = Convert.ToDouble(_echoList1(_index2, 0))
                rawD.ID0300_EI(1, i, _index2) = Convert.ToDouble(_echoList1(_index2, 1))
                rawD.ID0300_EI(2, i, _index2) = Convert.ToDouble(_echoList1(_index2, 2))
                rawD.ID0300_EI(3, i, _index2) = Convert.ToDouble(_echoList1(_index2, 3))

                If Not (IsNothing(ed.PercentGood)) Then
                    rawD.ID0400_P_Good(0, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 0))
                    rawD.ID0400_P_Good(1, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 1))
                    rawD.ID0400_P_Good(2, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 2))
                    rawD.ID0400_P_Good(3, i, _index2) = Convert.ToDouble(_pgoodList1(_index2, 3))
                End If

                _index2 += 1
            Next


        Next
        Pblc.SurfaceNumberCells = surfaceNumberCells

        '--------------------------------------------------------------------------------
        'サーフェースデータの有無
        '--------------------------------------------------------------------------------
        Pblc.HasSurfaceData = ensembleArray.Any(Function(p) Not IsNothing(p.surId))

    End Sub

    Private Shared Sub ConvWHPD0(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' layerCount here is the ensemble count, so the loop runs to layerCount − 1. Cells are
        ' stored under their own 1-based number (cell k at index k), and index 0 of the cell
        ' dimension stays 0. This differs from the 0-based layout of ConvRRPD0 and ConvRPPD0.
        Dim layerCount As Int32 = ensembleArray.Count
        Dim firstEnsemble As Ensemble = ensembleArray.First

        '--------------------------------
        'ID4000_ Vadcp Vbeam
        '--------------------------------
        Dim boo_ID4000_VAdcpVBeam As Boolean = Not IsNothing(firstEnsemble.VAdcpVBeam)
        Dim boo_ID0102_VAdcpSteamWise As Boolean = Not IsNothing(firstEnsemble.VAdcpSteamWise)

        '--------------------------------
        'ID0000_ DepthCell
        '--------------------------------
        Dim _maxCell As Int32 = ensembleArray.Max(Function(p) p.FixedLeader.WN)
        ' The cell dimension is sized for the largest WN among all ensembles. machineType 0
        ' creates no surface arrays.
        InitializeLayerListData(ensembleArray, _maxCell, 0, rawD)
        '--------------------------------
        'ID4000_ Vadcp Vrange
        '--------------------------------
        If boo_ID4000_VAdcpVBeam = True Then
            ' Sized from Pblc.TotalEnsNum rather than from the array length. The loop writes up to
            ' index Count − 1, so TotalEnsNum has to cover every ensemble.
            ReDim rawD.ID4000_VADCP_Vrange(Pblc.TotalEnsNum - 1)
        End If
        '--------------------------------
        'ID0102_ StreamWise
        '--------------------------------
        If boo_ID0102_VAdcpSteamWise = True Then
            ' StreamWise is 3 components × (Count + 1) × (_maxCell + 1) and is filled at cell
            ' indices 1..WN like the other cell arrays.
            rawD.ID0102_StreamWise = New [Single](3, layerCount, _maxCell) {}
        End If

        ' Reset so that the zero-ProgressTime substitute starts fresh for this call.
        _prevNavigationProgTimeSec = 0

        Dim buffer As Ensemble = Nothing
        ' The century comes from the navigation UTC year when navigation exists, with 0 becoming
        ' 20, and otherwise from the variable-leader year.
        If Pblc.HasVmDasData Then
            rawD.ID0000_Centry = firstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = firstEnsemble.VariableLeader.TT.Year \ 100
        End If

        ' A century other than 20 or 21 is then replaced by 20 when the last two digits of the
        ' leader year are 82 or more, and by 19 otherwise. A year of 5 gives century 0, then 19.
        If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then
            If firstEnsemble.VariableLeader.TT.Year Mod 100 >= 82 Then
                rawD.ID0000_Centry = 20
            Else
                rawD.ID0000_Centry = 19
            End If

        End If

        ' ID0000_CellNumber, first read from the first ensemble's WN, is replaced by the largest
        ' WN so that it matches the array depth.
        rawD.ID0000_CellNumber = _maxCell

        Dim cdata2() As Integer = Nothing
        Dim cdata3() As Integer = Nothing
        Dim buffer0100 As Int16(,) = Nothing
        Dim buffer0200 As Byte(,) = Nothing
        Dim buffer0300 As Byte(,) = Nothing
        Dim buffer0400 As Byte(,) = Nothing
        Dim buffer0102 As Double(,) = Nothing
        Dim sdata0() As Integer = Nothing
        Dim sdata1() As Byte = Nothing
        Dim sdata2() As Byte = Nothing
        Dim sdata3() As Integer = Nothing
        Try

            For i = 0 To layerCount - 1
                buffer = ensembleArray(i)

                rawD.ID0080_Heading(i) = buffer.VariableLeader.EH
                rawD.ID0080_Pitch(i) = buffer.VariableLeader.EP
                rawD.ID0080_Roll(i) = buffer.VariableLeader.ER
                rawD.ID0080_Temp(i) = buffer.VariableLeader.ET
                rawD.ID0080_Current(i) = buffer.VariableLeader.ADC.XMIT_CURRENT
                rawD.ID0080_Voltage(i) = buffer.VariableLeader.ADC.XMIT_VOLTAGE
                rawD.ID0080_Pressure(i) = buffer.VariableLeader.Pressure_Signed
                rawD.ID0080_ADCPclock(i) = buffer.VariableLeader.TS(rawD.ID0000_Centry * 100)
                rawD.ID0080_EnsNum(i) = buffer.VariableLeader.EnsNo

                '--------------------------------
                'ID0600_ Bottom Track Vel-Beam
                '--------------------------------
                If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                    ' The vertical-beam range is stored only for ensembles that also have bottom
                    ' track, and only when the data is neither IsTeiten nor over size.
                    If IsNothing(buffer.BottomTrack) = False Then
                        cdata2 = buffer.BottomTrack.BTDepth
                        rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(cdata2(0))
                        rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(cdata2(1))
                        rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(cdata2(2))
                        rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(cdata2(3))
                        cdata3 = buffer.BottomTrack.BTVelocity
                        rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(cdata3(0))
                        rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(cdata3(1))
                        rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(cdata3(2))
                        rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(cdata3(3))

                        If Not buffer.VerticalBeam Is Nothing Then
                            rawD.ID4100_VerticalBT_Range(i) = CSng(buffer.VerticalBeam.VerticalBTRange / 10)
                        End If
                    End If

                    If Pblc.HasVmDasData Then
                        If IsNothing(buffer.Navigation) = False Then
                            '--------------------------------
                            'ID2000_Nav
                            '--------------------------------
                            Dim _progTimeSec = buffer.Navigation.ProgressTime
                            ' A zero ProgressTime falls back to the last non-zero one, which is
                            ' carried across ensembles in _prevNavigationProgTimeSec.
                            If _progTimeSec = 0 Then
                                _progTimeSec = _prevNavigationProgTimeSec
                            End If
                            _prevNavigationProgTimeSec = _progTimeSec
                            ' This converter stores the HnskLast… position and the recorded
                            ' SpeedMG velocities. ConvWHPD0RealTimeMode stores the HnskFirst…
                            ' position and computes the velocities from both ends instead.
                            rawD.ID2000_NavGGA_Lat(i) = buffer.Navigation.HnskLastLatitude
                            rawD.ID2000_NavGGA_Log(i) = buffer.Navigation.HnskLastLongitude
                            rawD.ID2000_ADCPNavTime(i) = buffer.Navigation.FirstUTCtime

                            rawD.ID2000_NavAvrSpeed(i) = buffer.Navigation.AvgSpeed
                            rawD.ID2000_NavVel_N(i) = buffer.Navigation.SpeedMGNorth
                            rawD.ID2000_NavVel_E(i) = buffer.Navigation.SpeedMGEast
                            rawD.ID2000_NavHeading(i) = buffer.Navigation.Heading
                            rawD.ID2000_NavDMG(i) = buffer.Navigation.DMG

                        End If

                    End If

                End If

                '--------------------------------
                'VADCP
                '--------------------------------
                If boo_ID4000_VAdcpVBeam = True Then
                    ' VbeamSurface is read for every ensemble once the first ensemble has a
                    ' VAdcpVBeam block. An ensemble without the block throws inside the Try and
                    ' ends the loop.
                    rawD.ID4000_VADCP_Vrange(i) = buffer.VAdcpVBeam.VbeamSurface
                End If

                '--------------------------------
                'ID0100_ Velocity
                '--------------------------------
                If Not buffer.Velocity Is Nothing Then

                    ' buffer0400, buffer0102 and the sdata arrays are reassigned only when their
                    ' block or flag is present. Each read of them below sits under the same test.
                    buffer0100 = buffer.Velocity.AllValues
                    buffer0200 = CType(buffer.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                    buffer0300 = CType(buffer.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                    If Not buffer.PercentGood Is Nothing Then
                        buffer0400 = CType(buffer.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                    End If
                    If boo_ID0102_VAdcpSteamWise Then
                        buffer0102 = buffer.VAdcpSteamWise.SteamWise
                    End If
                    If Pblc.IsSVBeam Then
                        sdata0 = buffer.SVEnchoku.SV5_Vel
                        sdata1 = buffer.SVCorri.SV5_Corri
                        sdata2 = buffer.SVEcho.SV5_Echo
                        If Not IsNothing(buffer.SVPGood) Then
                            sdata3 = buffer.SVPGood.SV5_PGood
                        End If
                    End If
                    ' Each ensemble is read up to its own cell count, and cells past it stay 0.
                    For num = 1 To buffer.FixedLeader.WN
                        rawD.ID0100_Vel(0, i, num) = Convert.ToDouble(buffer0100(num - 1, 0))
                        rawD.ID0100_Vel(1, i, num) = Convert.ToDouble(buffer0100(num - 1, 1))
                        rawD.ID0100_Vel(2, i, num) = Convert.ToDouble(buffer0100(num - 1, 2))
                        rawD.ID0100_Vel(3, i, num) = Convert.ToDouble(buffer0100(num - 1, 3))

                        '--------------------------------
                        ' AOV 偏角補正
                        '--------------------------------
                        If _mdlClicAction.flagAOV And rawD.ID0000_EBHenkaku <> 0 Then
                            ' With flagAOV set and EB not 0, beams 0 and 1 are treated as an x/y
                            ' pair and rotated by θ = EB × π / 180: x' = x cos θ − y sin θ and y'
                            ' = x sin θ + y cos θ. EB = 90 turns (1, 0) into (0, 1), up to
                            ' rounding. Both inputs come from buffer0100, so the first write does
                            ' not alter the second result.
                            Dim buf = Convert.ToDouble(buffer0100(num - 1, 0)) ' Velocity共用変数
                            Dim sokudou = Convert.ToDouble(buffer0100(num - 1, 1)) ' Velocity共用変数
                            Dim _deg = CType(-rawD.ID0000_EBHenkaku * (Math.PI / 180), Single)
                            rawD.ID0100_Vel(0, i, num) = CType(buf * Math.Cos(-_deg) - sokudou * Math.Sin(-_deg), Single)
                            rawD.ID0100_Vel(1, i, num) = CType(buf * Math.Sin(-_deg) + sokudou * Math.Cos(-_deg), Single)
                        End If

                        rawD.ID0200_Corri(0, i, num) = Convert.ToDouble(buffer0200(num - 1, 0))
                        rawD.ID0200_Corri(1, i, num) = Convert.ToDouble(buffer0200(num - 1, 1))
                        rawD.ID0200_Corri(2, i, num) = Convert.ToDouble(buffer0200(num - 1, 2))
                        rawD.ID0200_Corri(3, i, num) = Convert.ToDouble(buffer0200(num - 1, 3))

                        rawD.ID0300_EI(0, i, num) = Convert.ToDouble(buffer0300(num - 1, 0))
                        rawD.ID0300_EI(1, i, num) = Convert.ToDouble(buffer0300(num - 1, 1))
                        rawD.ID0300_EI(2, i, num) = Convert.ToDouble(buffer0300(num - 1, 2))
                        rawD.ID0300_EI(3, i, num) = Convert.ToDouble(buffer0300(num - 1, 3))

                        If Not buffer.PercentGood Is Nothing Then
                            rawD.ID0400_P_Good(0, i, num) = Convert.ToDouble(buffer0400(num - 1, 0))
                            rawD.ID0400_P_Good(1, i, num) = Convert.ToDouble(buffer0400(num - 1, 1))
                            rawD.ID0400_P_Good(2, i, num) = Convert.ToDouble(buffer0400(num - 1, 2))
                            rawD.ID0400_P_Good(3, i, num) = Convert.ToDouble(buffer0400(num - 1, 3))
                        End If

                        If boo_ID0102_VAdcpSteamWise = True Then
                            ' StreamWise holds three components per cell, taken from source
                            ' columns 0..2.
                            rawD.ID0102_StreamWise(0, i, num) = CSng(buffer0102(num - 1, 0))
                            rawD.ID0102_StreamWise(1, i, num) = CSng(buffer0102(num - 1, 1))
                            rawD.ID0102_StreamWise(2, i, num) = CSng(buffer0102(num - 1, 2))
                        End If

                        If Pblc.IsSVBeam = True Then
                            ' The fifth-beam arrays are two-dimensional, (ensemble, cell), with
                            ' cells from 1 as above.
                            rawD.ID0A00_SV_5thVel(i, num) = Convert.ToDouble(sdata0(num - 1))
                            rawD.ID0B00_SV_5thCorri(i, num) = Convert.ToDouble(sdata1(num - 1))
                            rawD.ID0C00_SV_5thEI(i, num) = Convert.ToDouble(sdata2(num - 1))
                            If Not IsNothing(buffer.SVPGood) Then
                                rawD.ID0D00_SV_5thP_Good(i, num) = Convert.ToDouble(sdata3(num - 1))
                            End If
                        End If

                    Next

                End If

            Next
            ' Set only after every ensemble has been converted; this layout never has surface
            ' cells.
            Pblc.HasSurfaceData = False
        Catch ex As Exception
            ' Any exception ends the loop at the failing ensemble and calls Debugger.Break. Later
            ' ensembles keep their zero values, and HasSurfaceData is not set.
            Debugger.Break()
        End Try

    End Sub

    Private Shared Sub ConvDVLPD0(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)


        ' Follows ConvWHPD0 for sensor values, bottom track and navigation but copies no cell
        ' data. Every cell 1.._maxCell gets velocity 9999 and correlation, echo and percent good
        ' of 0, with index 0 left at 0.
        Dim layerCount As Int32 = ensembleArray.Count
        Dim firstEnsemble As Ensemble = ensembleArray.First

        '--------------------------------
        'ID0000_ DepthCell
        '--------------------------------
        Dim _maxCell As Int32 = ensembleArray.Max(Function(p) p.FixedLeader.WN)
        InitializeLayerListData(ensembleArray, _maxCell, 0, rawD)

        _prevNavigationProgTimeSec = 0

        Dim buffer As Ensemble = Nothing
        ' The century comes from the variable-leader year only, with the same 82 rule as
        ' ConvWHPD0.
        rawD.ID0000_Centry = firstEnsemble.VariableLeader.TT.Year \ 100
        If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then
            If firstEnsemble.VariableLeader.TT.Year Mod 100 >= 82 Then
                rawD.ID0000_Centry = 20
            Else
                rawD.ID0000_Centry = 19
            End If
        End If

        rawD.ID0000_CellNumber = _maxCell

        Dim cdata2() As Integer = Nothing
        Dim cdata3() As Integer = Nothing
        Try
            For i = 0 To layerCount - 1
                buffer = ensembleArray(i)

                rawD.ID0080_Heading(i) = buffer.VariableLeader.EH
                rawD.ID0080_Pitch(i) = buffer.VariableLeader.EP
                rawD.ID0080_Roll(i) = buffer.VariableLeader.ER
                rawD.ID0080_Temp(i) = buffer.VariableLeader.ET
                rawD.ID0080_Current(i) = buffer.VariableLeader.ADC.XMIT_CURRENT
                rawD.ID0080_Voltage(i) = buffer.VariableLeader.ADC.XMIT_VOLTAGE
                rawD.ID0080_Pressure(i) = buffer.VariableLeader.Pressure_Signed
                rawD.ID0080_ADCPclock(i) = buffer.VariableLeader.TS(rawD.ID0000_Centry * 100)
                rawD.ID0080_EnsNum(i) = buffer.VariableLeader.EnsNo

                '--------------------------------
                'ID0600_ Bottom Track Vel-Beam
                '--------------------------------
                If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                    If IsNothing(buffer.BottomTrack) = False Then
                        cdata2 = buffer.BottomTrack.BTDepth
                        rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(cdata2(0))
                        rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(cdata2(1))
                        rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(cdata2(2))
                        rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(cdata2(3))
                        cdata3 = buffer.BottomTrack.BTVelocity

                        rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(cdata3(0))
                        rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(cdata3(1))
                        rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(cdata3(2))
                        rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(cdata3(3))

                        If Not buffer.VerticalBeam Is Nothing Then
                            rawD.ID4100_VerticalBT_Range(i) = CSng(buffer.VerticalBeam.VerticalBTRange / 10)
                        End If

                    End If

                    If Pblc.HasVmDasData Then
                        If IsNothing(buffer.Navigation) = False Then
                            '--------------------------------
                            'ID2000_Nav
                            '--------------------------------
                            Dim _progTimeSec = buffer.Navigation.ProgressTime
                            If _progTimeSec = 0 Then
                                _progTimeSec = _prevNavigationProgTimeSec
                            End If
                            _prevNavigationProgTimeSec = _progTimeSec
                            rawD.ID2000_NavGGA_Lat(i) = buffer.Navigation.HnskLastLatitude
                            rawD.ID2000_NavGGA_Log(i) = buffer.Navigation.HnskLastLongitude
                            rawD.ID2000_ADCPNavTime(i) = buffer.Navigation.FirstUTCtime

                            rawD.ID2000_NavAvrSpeed(i) = buffer.Navigation.AvgSpeed
                            rawD.ID2000_NavVel_N(i) = buffer.Navigation.SpeedMGNorth
                            rawD.ID2000_NavVel_E(i) = buffer.Navigation.SpeedMGEast
                            rawD.ID2000_NavHeading(i) = buffer.Navigation.Heading
                            rawD.ID2000_NavDMG(i) = buffer.Navigation.DMG

                        End If

                    End If

                End If

                ' Cells are filled up to the largest WN of all ensembles, not up to this
                ' ensemble's own WN as in ConvWHPD0.
                For num = 1 To _maxCell
                    rawD.ID0100_Vel(0, i, num) = 9999
                    rawD.ID0100_Vel(1, i, num) = 9999
                    rawD.ID0100_Vel(2, i, num) = 9999
                    rawD.ID0100_Vel(3, i, num) = 9999

                    rawD.ID0200_Corri(0, i, num) = 0
                    rawD.ID0200_Corri(1, i, num) = 0
                    rawD.ID0200_Corri(2, i, num) = 0
                    rawD.ID0200_Corri(3, i, num) = 0

                    rawD.ID0300_EI(0, i, num) = 0
                    rawD.ID0300_EI(1, i, num) = 0
                    rawD.ID0300_EI(2, i, num) = 0
                    rawD.ID0300_EI(3, i, num) = 0

                    ' Percent good is zeroed only for ensembles that have the block, although the
                    ' array always exists.
                    If buffer.PercentGood IsNot Nothing Then
                        rawD.ID0400_P_Good(0, i, num) = 0
                        rawD.ID0400_P_Good(1, i, num) = 0
                        rawD.ID0400_P_Good(2, i, num) = 0
                        rawD.ID0400_P_Good(3, i, num) = 0
                    End If

                Next

            Next
            Pblc.HasSurfaceData = False
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    Private Shared Sub ConvWHPD0RealTimeMode(ensembleArray() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' Real-time counterpart of ConvWHPD0. It copies sensor angles, temperature, clock,
        ' ensemble number, bottom track and navigation but writes no cell values, so the arrays
        ' sized here stay 0. Current, voltage and pressure are not read. The century rule matches
        ' ConvWHPD0.
        Dim layerCount As Int32 = ensembleArray.Count
        Dim firstEnsemble As Ensemble = ensembleArray.First

        '--------------------------------
        'ID0000_ DepthCell
        '--------------------------------
        Dim _maxCell As Int32 = ensembleArray.Max(Function(p) p.FixedLeader.WN)
        InitializeLayerListData(ensembleArray, _maxCell, 0, rawD)

        _prevNavigationProgTimeSec = 0

        Dim buffer As Ensemble = Nothing
        If Pblc.HasVmDasData Then
            rawD.ID0000_Centry = firstEnsemble.Navigation.UTC.Year \ 100
            If rawD.ID0000_Centry = 0 Then rawD.ID0000_Centry = 20
        Else
            rawD.ID0000_Centry = firstEnsemble.VariableLeader.TT.Year \ 100
        End If

        If rawD.ID0000_Centry <> 20 AndAlso rawD.ID0000_Centry <> 21 Then
            If firstEnsemble.VariableLeader.TT.Year Mod 100 >= 82 Then
                rawD.ID0000_Centry = 20
            Else
                rawD.ID0000_Centry = 19
            End If
        End If
        rawD.ID0000_CellNumber = _maxCell

        Dim cdata2() As Integer = Nothing
        Dim cdata3() As Integer = Nothing
        For i = 0 To layerCount - 1
            buffer = ensembleArray(i)

            rawD.ID0080_Heading(i) = buffer.VariableLeader.EH
            rawD.ID0080_Pitch(i) = buffer.VariableLeader.EP
            rawD.ID0080_Roll(i) = buffer.VariableLeader.ER
            rawD.ID0080_Temp(i) = buffer.VariableLeader.ET
            rawD.ID0080_ADCPclock(i) = buffer.VariableLeader.TS(rawD.ID0000_Centry * 100)
            rawD.ID0080_EnsNum(i) = buffer.VariableLeader.EnsNo

            '--------------------------------
            'ID0600_ Bottom Track Vel-Beam
            '--------------------------------
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                If IsNothing(buffer.BottomTrack) = False Then
                    cdata2 = buffer.BottomTrack.BTDepth
                    rawD.ID0600_BT_Range(0, i) = Convert.ToDouble(cdata2(0))
                    rawD.ID0600_BT_Range(1, i) = Convert.ToDouble(cdata2(1))
                    rawD.ID0600_BT_Range(2, i) = Convert.ToDouble(cdata2(2))
                    rawD.ID0600_BT_Range(3, i) = Convert.ToDouble(cdata2(3))
                    cdata3 = buffer.BottomTrack.BTVelocity
                    rawD.ID0600_BT_Vel(0, i) = Convert.ToSingle(cdata3(0))
                    rawD.ID0600_BT_Vel(1, i) = Convert.ToSingle(cdata3(1))
                    rawD.ID0600_BT_Vel(2, i) = Convert.ToSingle(cdata3(2))
                    rawD.ID0600_BT_Vel(3, i) = Convert.ToSingle(cdata3(3))

                    If Not buffer.VerticalBeam Is Nothing Then
                        rawD.ID4100_VerticalBT_Range(i) = CSng(buffer.VerticalBeam.VerticalBTRange / 10)
                    End If

                End If

                If Pblc.HasVmDasData Then
                    If IsNothing(buffer.Navigation) = False Then
                        '--------------------------------
                        'ID2000_Nav
                        '--------------------------------
                        Dim _progTimeSec = buffer.Navigation.ProgressTime
                        If _progTimeSec = 0 Then
                            _progTimeSec = _prevNavigationProgTimeSec
                        End If
                        _prevNavigationProgTimeSec = _progTimeSec
                        ' Positions are the first of the interval. The north and east velocities
                        ' come from myFnc.calc_GPSvel_N and calc_GPSvel_E, given the first and
                        ' last positions and _progTimeSec, where a zero ProgressTime has already
                        ' been replaced by the previous non-zero one.
                        rawD.ID2000_NavGGA_Lat(i) = buffer.Navigation.HnskFirstLatitude
                        rawD.ID2000_NavGGA_Log(i) = buffer.Navigation.HnskFirstLongitude
                        rawD.ID2000_ADCPNavTime(i) = buffer.Navigation.FirstUTCtime
                        rawD.ID2000_NavAvrSpeed(i) = buffer.Navigation.AvgSpeed
                        rawD.ID2000_NavVel_N(i) = myFnc.calc_GPSvel_N(buffer.Navigation.HnskFirstLatitude, buffer.Navigation.HnskFirstLongitude, buffer.Navigation.HnskLastLatitude, buffer.Navigation.HnskLastLongitude, _progTimeSec)
                        rawD.ID2000_NavVel_E(i) = myFnc.calc_GPSvel_E(buffer.Navigation.HnskFirstLatitude, buffer.Navigation.HnskFirstLongitude, buffer.Navigation.HnskLastLatitude, buffer.Navigation.HnskLastLongitude, _progTimeSec)
                        rawD.ID2000_NavHeading(i) = buffer.Navigation.Heading
                        rawD.ID2000_NavDMG(i) = buffer.Navigation.DMG

                    End If

                End If

            End If

            '--------------------------------
            'ID0100_ Velocity
            '--------------------------------
            If Not buffer.Velocity Is Nothing Then

                Dim buffer0100 = buffer.Velocity.AllValues
                Dim buffer0200 = CType(buffer.CorrelationMagnitude, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                Dim buffer0300 = CType(buffer.EchoIntensity, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                If Not buffer.PercentGood Is Nothing Then
                    Dim buffer0400 = CType(buffer.PercentGood, BlockBase_CorrelationM_EchoI_PercentG).AllValues
                End If
                If Pblc.IsSVBeam Then
                    Dim sdata0 = buffer.SVEnchoku.SV5_Vel
                    Dim sdata1 = buffer.SVCorri.SV5_Corri
                    Dim sdata2 = buffer.SVEcho.SV5_Echo
                    If Not IsNothing(buffer.SVPGood) Then
                        Dim sdata3 = buffer.SVPGood.SV5_PGood
                    End If
                End If

            End If

        Next

        ' HasSurfaceData is set False without any exception guard around the loop.
        Pblc.HasSurfaceData = False

    End Sub

    ''' <summary>
    ''' Reads the number out of an Enum_kHz member name of the form "Is" + digits + "kHz" by
    ''' dropping 2 leading and 3 trailing characters. Is600kHz (length 8) gives Substring(2, 3) =
    ''' "600", and Is1200kHz gives "1200". A name of any other shape makes Substring or
    ''' Integer.Parse throw; the caller handles Unknown before reaching here.
    ''' </summary>
    Private Shared Function GetFrequencyNumber(frequencyType As Block0000_FixedReader.Enum_kHz) As Integer
        Dim _name = frequencyType.ToString
        Dim _length = _name.Length - 5
        Return Integer.Parse(_name.Substring(2, _length))
    End Function

    ''' <summary>
    ''' 計測グループのエリア指定と機種別による初期サイズを設定する.
    ''' </summary>
    ''' <param name="ensembleDataList"></param>
    ''' <param name="layerCount"></param>
    ''' <param name="machineType"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub InitializeLayerListData(ensembleDataList() As Ensemble, layerCount As Int32, machineType As Int32, ByRef rawD As LoadRawDataClass)

        '層の数、初期化
        Dim NumberOfEnsembles = ensembleDataList.Count
        ' Creates the cell arrays for every converter. Velocity, correlation, echo and percent
        ' good are 4 beams × (ensemble count + 1) × (layerCount + 1), so layerCount is the highest
        ' valid cell index. Percent good is created even when no ensemble has a PercentGood block,
        ' and any earlier arrays on rawD are replaced.
        Dim firstEnsemble As Ensemble = ensembleDataList.First

        Dim boo_Vel = ensembleDataList.Any(Function(p) Not IsNothing(p.Velocity))
        Dim boo_CorrelationM = ensembleDataList.Any(Function(p) Not IsNothing(p.PercentGood))
        Dim boo_Surface = ensembleDataList.Any(Function(p) Not IsNothing(p.surId))
        Dim boo_SurperGood = ensembleDataList.Any(Function(p) Not IsNothing(p.surPercentGood))

        '--------------------------------
        'Dimしてエリア設定.
        '--------------------------------

        rawD.ID0100_Vel = New [Single](3, NumberOfEnsembles, (layerCount)) {}
        rawD.ID0200_Corri = New [Single](3, NumberOfEnsembles, (layerCount)) {}
        rawD.ID0300_EI = New [Single](3, NumberOfEnsembles, (layerCount)) {}
        rawD.ID0400_P_Good = New [Single](3, NumberOfEnsembles, (layerCount)) {}

        ' Surface arrays exist only for machineType 1 (the ConvRRPD0 routines) or 2 (the ConvRPPD0
        ' routines), and only when some ensemble has surId. GetSurfaceLayerCount gives their cell
        ' depth: 5 for type 1 and the largest Surface_NumberCell for type 2.
        If boo_Surface AndAlso machineType <> 0 Then

            '--------------------------------
            'ID0110_ surVel
            '--------------------------------
            Dim surfaceCount = GetSurfaceLayerCount(ensembleDataList, machineType)
            rawD.ID0110_surVel = New [Single](3, NumberOfEnsembles, surfaceCount) {}
            rawD.ID0310_surEI = New [Single](3, NumberOfEnsembles, surfaceCount) {}
            ' Only type 2 gets surface correlation, and surface percent good only when some
            ' ensemble has surPercentGood.
            If machineType = 2 Then
                '--------------------------------
                'WH1200だけ
                '--------------------------------
                rawD.ID0210_surCorri = New [Single](3, NumberOfEnsembles, surfaceCount) {}
                If boo_SurperGood Then
                    rawD.ID0410_surP_Good = New [Single](3, NumberOfEnsembles, surfaceCount) {}
                End If
            End If
        End If


        ' The fifth-beam arrays depend on Pblc.IsSVBeam, which ReadCommonRawData must already have
        ' set. They are (ensembles + 1) by (layerCount + 1).
        If Pblc.IsSVBeam Then
            rawD.ID0A00_SV_5thVel = New [Single](NumberOfEnsembles, layerCount) {}
            rawD.ID0C00_SV_5thEI = New [Single](NumberOfEnsembles, layerCount) {}
            rawD.ID0B00_SV_5thCorri = New [Single](NumberOfEnsembles, layerCount) {}
            rawD.ID0D00_SV_5thP_Good = New [Single](NumberOfEnsembles, layerCount) {}
        End If

    End Sub

    ''' <summary>
    ''' GPSデータを読み込み、値をセットする.
    ''' </summary>
    ''' <param name="ensembleDataList"></param>
    ''' <param name="rawD"></param>
    Private Shared Sub readGPSdata(ensembleDataList() As Ensemble, ByRef rawD As LoadRawDataClass)

        ' Second pass over all ensembles. It fills ID0000_Looking, the NMEA-derived arrays
        ' ReadCommonRawData allocated and the water-quality background. GGA, VTG, DBT and HDT
        ' blocks are handled here and WR2 NMEA messages by readID2022WR2NMEA. The GGA and VTG
        ' checks use Any and the DBT and HDT checks use the first ensemble, just as the allocation
        ' did.
        Dim firstEnsemble As Ensemble = ensembleDataList.First
        Dim boo_Dbt As Boolean = Not IsNothing(firstEnsemble.Dbt)
        Dim boo_GpsGga As Boolean = ensembleDataList.Any(Function(p) (Not IsNothing(p.GpsGga)))
        Dim boo_GpsVtg = ensembleDataList.Any(Function(p) (Not IsNothing(p.GpsVtg)))
        Dim boo_GpsHdt As Boolean = (Not IsNothing(firstEnsemble.Hdt))

        '--------------------------------
        'EnsembleListを舐める
        '--------------------------------
        Dim tagetEnsemble As Ensemble = Nothing

        Dim tmpVtg() As Double = Nothing
        Dim tmpWqbg() As Byte = Nothing
        For i = 0 To ensembleDataList.Count - 1
            tagetEnsemble = ensembleDataList(i)


            ' FacingBeam is converted to Int32 and stored for every ensemble, whatever the
            ' IsTeiten state.
            rawD.ID0000_Looking(i) = Convert.ToInt32(tagetEnsemble.FixedLeader.SystemConfiguration.FacingBeam)
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then '定点測量判定
                If boo_GpsGga = True Then

                    If Not IsNothing(tagetEnsemble.GpsGga) Then
                        ' Latitude is made negative for "S". A zero latitude or longitude after
                        ' the first ensemble repeats the previous ensemble's value, so 35.1, 0, 0
                        ' becomes 35.1, 35.1, 35.1. A zero on the first ensemble stays 0, and
                        ' longitude gets no E/W sign.
                        rawD.ID2101_GGA_Lat(i) = CDbl(tagetEnsemble.GpsGga.Latitude)
                        If tagetEnsemble.GpsGga.NS = "S" Then
                            rawD.ID2101_GGA_Lat(i) *= -1
                        End If
                        If rawD.ID2101_GGA_Lat(i) = 0.0 AndAlso i > 0 Then
                            rawD.ID2101_GGA_Lat(i) = rawD.ID2101_GGA_Lat(i - 1)
                        End If
                        rawD.ID2101_GGA_Lng(i) = CDbl(tagetEnsemble.GpsGga.Longitude)
                        If rawD.ID2101_GGA_Lng(i) = 0.0 AndAlso i > 0 Then
                            rawD.ID2101_GGA_Lng(i) = rawD.ID2101_GGA_Lng(i - 1)
                        End If
                        rawD.ID2101_GNSSTime(i) = CSng(tagetEnsemble.GpsGga.UTC_Sec)
                        rawD.ID2101_GNSSquality(i) = CSng(tagetEnsemble.GpsGga.Quality)
                        rawD.ID2101_Satellitenum(i) = CSng(tagetEnsemble.GpsGga.NmbSat)
                        rawD.ID2101_Hightsea(i) = CSng(tagetEnsemble.GpsGga.Altitude)
                        rawD.ID2101_GPSgeoid(i) = CSng(tagetEnsemble.GpsGga.Geoid)
                    Else
                        ' An ensemble without a GpsGga block gets GNSSTime 0, and its other GGA
                        ' slots keep 0 with no carry-over.
                        rawD.ID2101_GNSSTime(i) = 0
                    End If

                End If
                If boo_GpsVtg = True Then
                    If Not IsNothing(tagetEnsemble.GpsVtg) Then
                        tmpVtg = tagetEnsemble.GpsVtg.GPSVTG_VEL
                        ' Element 2 of GPSVTG_VEL is stored as the north component and element 1
                        ' as the east component.
                        rawD.ID2102_VTGVel_N(i) = CSng(tmpVtg(2))
                        rawD.ID2102_VTGVel_E(i) = CSng(tmpVtg(1))
                    End If


                End If

                If boo_Dbt = True Then
                    If Not IsNothing(tagetEnsemble.Dbt) Then
                        rawD.ID2100_DBT(i) = CSng(tagetEnsemble.Dbt.DBT)
                    End If
                End If

                If boo_GpsHdt = True Then
                    If Not IsNothing(tagetEnsemble.Hdt) Then
                        rawD.ID2104_HDT(i) = CSng(tagetEnsemble.Hdt.HDT)
                    End If

                End If

                If Not IsNothing(tagetEnsemble.Wr2Nmea) Then
                    ' The MsgID arrays readID2022WR2NMEA writes exist only under this same
                    ' IsTeiten and over-size guard.
                    readID2022WR2NMEA(tagetEnsemble, i, rawD)
                End If
            End If
            ' Needs Pblc.HasWqBackgroundData from ReadCommonRawData. Bytes 1 to 4 go to rows 1 to
            ' 4; byte 0 and row 0 are not used.
            If Pblc.HasWqBackgroundData AndAlso Not IsNothing(tagetEnsemble.WQBackground) Then
                tmpWqbg = tagetEnsemble.WQBackground.WQ_Background

                rawD.WQBackground(1, i) = Convert.ToInt32(tmpWqbg(1))
                rawD.WQBackground(2, i) = Convert.ToInt32(tmpWqbg(2))
                rawD.WQBackground(3, i) = Convert.ToInt32(tmpWqbg(3))
                rawD.WQBackground(4, i) = Convert.ToInt32(tmpWqbg(4))

            End If

        Next

    End Sub

    ''' <summary>
    ''' machineType 1 always gives 5, and 2 gives the largest Surface_NumberCell over ensembles with
    ''' surId, or 0 if there are none. Any other value gives 0.
    ''' </summary>
    Private Shared Function GetSurfaceLayerCount(ensembleDataList() As Ensemble, machineType As Integer) As Int32
        Dim surfaceCount As Int32 = 0

        Select Case machineType
            Case 1
                surfaceCount = 5
            Case 2
                surfaceCount = ensembleDataList.Max(Function(p) If(IsNothing(p.surId) = False, p.surId.Surface_NumberCell, 0))
        End Select

        Return surfaceCount
    End Function

    ''' <summary>
    ''' Copies one ensemble's WR2 NMEA messages into slot ensembleIndex of the MsgID arrays, always
    ''' taking the last entry of each message list. When called from readGPSdata, its presence tests
    ''' match the scans in ReadCommonRawData that allocated those arrays.
    ''' </summary>
    Public Shared Sub readID2022WR2NMEA(ensembleItem As Ensemble, ensembleIndex As Int32, ByRef rawD As LoadRawDataClass)

        If ensembleItem.Wr2Nmea.HasInternalGGAData Then

            Dim lastSection As List(Of NMEA004_InternalGGA) = ensembleItem.Wr2Nmea.InternalGGAClassList
            ' Internal GGA is used only when some entry has a non-zero latitude, but the values
            ' come from the last entry, whose latitude may itself be 0. Latitude is negated for
            ' "S".
            If lastSection.Any(Function(p) p.Latitude <> 0.0) Then
                rawD.MsgID4_InternalGGA_Lat(ensembleIndex) = CDbl(ensembleItem.Wr2Nmea.InternalGGAClassList.Last.Latitude)
                If ensembleItem.Wr2Nmea.InternalGGAClassList.Last.NS = "S" Then
                    rawD.MsgID4_InternalGGA_Lat(ensembleIndex) *= -1
                End If
                rawD.MsgID4_InternalGGA_Lng(ensembleIndex) = CDbl(ensembleItem.Wr2Nmea.InternalGGAClassList.Last.Longitude)
                rawD.MsgID4_Internal_GNSSTime(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.InternalGGAClassList.Last.UTC_Sec)
                rawD.MsgID4_internal_GPSquality(ensembleIndex) = ensembleItem.Wr2Nmea.InternalGGAClassList.Last.Quality
                rawD.MsgID4_internal_Satellitenum(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.InternalGGAClassList.Last.NmbSat)
                rawD.MsgID4_internal_Hightsea(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.InternalGGAClassList.Last.Altitude)
            End If

        End If

        ' VTG element 2 goes to north and element 1 to east, as in readGPSdata.
        If ensembleItem.Wr2Nmea.HasInternalVTGData Then
            Dim tmpVtg() As Double
            tmpVtg = ensembleItem.Wr2Nmea.InternalVTGClassList.Last.GPSVTG_VEL
            rawD.MsgID5_internal_VTGVel_N(ensembleIndex) = CSng(tmpVtg(2))
            rawD.MsgID5_internal_VTGVel_E(ensembleIndex) = CSng(tmpVtg(1))
        End If

        If ensembleItem.Wr2Nmea.HasExternalGGAData Then
            Dim lastSection As List(Of NMEA104_ExternalGGA) = ensembleItem.Wr2Nmea.ExternalGGAClassList
            If lastSection.Any(Function(p) p.Latitude <> 0.0) Then
                Dim utcOfNmea0104 = ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.UTC_Sec
                ' An external GGA whose last UTC seconds equal 8888.88 or 9999.99 is skipped, and
                ' this slot stays 0.
                If utcOfNmea0104 <> 8888.88 AndAlso utcOfNmea0104 <> 9999.99 Then
                    rawD.MsgID104_GGA_Lat(ensembleIndex) = CDbl(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.Latitude)
                    If ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.NS = "S" Then
                        rawD.MsgID104_GGA_Lat(ensembleIndex) *= -1
                    End If
                    rawD.MsgID104_GGA_Lng(ensembleIndex) = CDbl(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.Longitude)
                    rawD.MsgID104_GNSSTime(ensembleIndex) = CSng(utcOfNmea0104)
                    rawD.MsgID104_GNSSquality(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.Quality)
                    rawD.MsgID104_Satellitenum(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.NmbSat)
                    rawD.MsgID104_Hightsea(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.Altitude)
                    rawD.MsgID104_GPSgeoid(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.ExternalGGAClassList.Last.Geoid)
                    '前のエンセンブルと同じ位置の場合は0にする
                    If ensembleIndex >= 1 AndAlso (rawD.MsgID104_GGA_Lat(ensembleIndex) = rawD.MsgID104_GGA_Lat(ensembleIndex - 1) And
                       rawD.MsgID104_GGA_Lng(ensembleIndex) = rawD.MsgID104_GGA_Lng(ensembleIndex - 1)) Then
                        ' The comparison uses the previous slot's stored value, which may itself
                        ' have been zeroed. The same position three times in a row therefore gives
                        ' A, 0, A.
                        rawD.MsgID104_GGA_Lat(ensembleIndex) = 0
                        rawD.MsgID104_GGA_Lng(ensembleIndex) = 0
                    End If
                End If
            End If
        End If

        If ensembleItem.Wr2Nmea.HasExternalVTGData Then
            Dim tmpVtg() As Double = ensembleItem.Wr2Nmea.ExternalVTGClassList.Last.GPSVTG_VEL
            rawD.MsgID105_VTGVel_N(ensembleIndex) = CSng(tmpVtg(2))
            rawD.MsgID105_VTGVel_E(ensembleIndex) = CSng(tmpVtg(1))
        End If

        ' HDT and DBT take the last entry of their lists with no further checks.
        If ensembleItem.Wr2Nmea.HasHDTData Then
            rawD.MsgID107_HDT(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.HdtClassList.Last.HDT)
        End If

        If ensembleItem.Wr2Nmea.HasDBTData = True Then
            rawD.MsgID106_DBT(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.DbtClassList.Last.DBT)
        End If

        If ensembleItem.Wr2Nmea.HasRiverRayGGAData Then
            Dim lastSection As List(Of NMEA204_RiverRayGGA) = ensembleItem.Wr2Nmea.RiverrayGGAClassList
            ' RiverrayGGA follows the external-GGA rules for the latitude test and the skipped UTC
            ' values. A zero latitude or longitude, however, repeats the previous slot instead of
            ' a repeated position being zeroed.
            If lastSection.Any(Function(p) p.Latitude <> 0.0) Then
                Dim utc_sec = ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.UTC_Sec
                If utc_sec <> 8888.88 AndAlso utc_sec <> 9999.99 Then
                    rawD.MsgID204_GGA_Lat(ensembleIndex) = ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.Latitude
                    If ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.NS = "S" Then
                        rawD.MsgID204_GGA_Lat(ensembleIndex) *= -1
                    End If
                    If rawD.MsgID204_GGA_Lat(ensembleIndex) = 0 AndAlso ensembleIndex > 0 Then rawD.MsgID204_GGA_Lat(ensembleIndex) = rawD.MsgID204_GGA_Lat(ensembleIndex - 1)
                    rawD.MsgID204_GGA_Lng(ensembleIndex) = ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.Longitude

                    If rawD.MsgID204_GGA_Lng(ensembleIndex) = 0 AndAlso ensembleIndex > 0 Then rawD.MsgID204_GGA_Lng(ensembleIndex) = rawD.MsgID204_GGA_Lng(ensembleIndex - 1)
                    rawD.MsgID204_GNSSTime(ensembleIndex) = CSng(utc_sec)
                    rawD.MsgID204_GNSSquality(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.Quality)
                    rawD.MsgID204_Satellitenum(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.NmbSat)
                    rawD.MsgID204_Hightsea(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.Altitude)
                    rawD.MsgID204_GPSgeoid(ensembleIndex) = CSng(ensembleItem.Wr2Nmea.RiverrayGGAClassList.Last.Geoid)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-grids the RP cell data held in prcData onto even layers of cfg2.RRRPLayerThickness, using
    ''' RP1200_CellDepthRange, RPMinRange and RPMaxRange from the last RP converter. It reads
    ''' prcData at the depth table's cell index r. Each ensemble is first sampled every 2 depth
    ''' units from its own cells, then each layer averages RRRPLayerThickness / 2 consecutive
    ''' samples.
    ''' </summary>
    Public Shared Sub cellAve_RP1200(ByRef prcData As processingDataClass)
        Dim sw As New Diagnostics.Stopwatch()
        sw.Start()
        Dim n As Int32 = 0
        Dim ens As Int64 = Nothing
        Dim maxPdCell As Int32
        Dim r As Int64 = 1

        '--------------------------------
        ' 平均化後の先頭位置と層厚を設定する
        '--------------------------------
        If RPMinRange = 9999 Then
            ' With no surface cell seen, RPMinRange still holds its reset value 9999, so the
            ' current Bin1Distance becomes the top.
            RPMinRange = prcData.Bin1Distance
        End If
        ' The first layer sits half a layer below the top: a top of 25 and thickness 10 give
        ' Bin1Distance 30. CInt rounds halves to even.
        prcData.Bin1Distance = CInt(RPMinRange + mdlData.cfg2.RRRPLayerThickness / 2)
        prcData.DepthCell = mdlData.cfg2.RRRPLayerThickness

        Dim z As Int32
        Dim t As Int32 = 0
        Dim x As Int32 = 0
        Dim s As Double = 0.0
        Dim v1 As Single
        Dim s1 As Double = 0.0
        Dim v2 As Single
        Dim s2 As Double = 0.0
        Dim v3 As Single
        Dim s3 As Double = 0.0
        Dim v4 As Single
        Dim n1s As Int32 = 0
        Dim n2s As Int32 = 0
        Dim n3s As Int32 = 0
        Dim n4s As Int32 = 0
        Dim c1s As Int32 = 0
        Dim c2s As Int32 = 0
        Dim c3s As Int32 = 0
        Dim c4s As Int32 = 0
        Dim c1 As Int32
        Dim c2 As Int32
        Dim c3 As Int32
        Dim c4 As Int32
        Dim e1s As Int32 = 0
        Dim e2s As Int32 = 0
        Dim e3s As Int32 = 0
        Dim e4s As Int32 = 0
        Dim e1 As Int32
        Dim e2 As Int32
        Dim e3 As Int32
        Dim e4 As Int32
        Dim halfLayer As Int32
        Dim depthPos As Int32 = 0

        '--------------------------------
        ' 平均化後のサイズを決定
        '--------------------------------
        Dim NumberCell As Int32 = CInt(Math.Ceiling((RPMaxRange - RPMinRange) / mdlData.cfg2.RRRPLayerThickness))
        ' The layer count is the span divided by the thickness, rounded up. (125 − 25) / 10 gives
        ' 10 layers, and (128 − 25) / 10 = 10.3 gives 11.
        prcData.NumberCell = NumberCell

        ' The outputs are 4 beams × TotalEnsNum × (NumberCell + 1). Layers are written at indices
        ' 1..NumberCell, and index 0 stays 0.
        Dim Velocity(3, Pblc.TotalEnsNum - 1, NumberCell) As Single
        Dim PersentGood(3, Pblc.TotalEnsNum - 1, NumberCell) As Single
        Dim Echo(3, Pblc.TotalEnsNum - 1, NumberCell) As Single
        Dim Corrilation(3, Pblc.TotalEnsNum - 1, NumberCell) As Single
        Dim _RRrange() As Integer
        Dim maxDepth As Int32 = 0

        Try
            ' Number of 2-unit samples: layers × thickness / 2, which is 10 × 5 = 50 in the
            ' example. _RRrange(i) = top + 1 + 2 × (i − 1) places them at 26, 28, … 124, and index
            ' 0 is unused.
            maxPdCell = CInt(Math.Ceiling((RPMaxRange - RPMinRange) / mdlData.cfg2.RRRPLayerThickness) * (mdlData.cfg2.RRRPLayerThickness / 2))
            ReDim _RRrange(maxPdCell)
            For i As Integer = 1 To maxPdCell
                _RRrange(i) = RPMinRange + 1 + 2 * (i - 1)
            Next

            ' The sample buffers are created anew for each ensemble, so a sample that no cell
            ' covers stays 0.
            For ensIndex As Integer = 0 To Pblc.TotalEnsNum - 1

                Dim aveVel1 As Single() = New [Single](maxPdCell) {}
                Dim aveVel2 As Single() = New [Single](maxPdCell) {}
                Dim aveVel3 As Single() = New [Single](maxPdCell) {}
                Dim aveVel4 As Single() = New [Single](maxPdCell) {}
                Dim aveCorr1 As Single() = New [Single](maxPdCell) {}
                Dim aveCorr2 As Single() = New [Single](maxPdCell) {}
                Dim aveCorr3 As Single() = New [Single](maxPdCell) {}
                Dim aveCorr4 As Single() = New [Single](maxPdCell) {}
                Dim aveEcho1 As Single() = New [Single](maxPdCell) {}
                Dim aveEcho2 As Single() = New [Single](maxPdCell) {}
                Dim aveEcho3 As Single() = New [Single](maxPdCell) {}
                Dim aveEcho4 As Single() = New [Single](maxPdCell) {}

                '--------------------------------
                ' 2単位の深さ毎に該当するセルの値を取り出す
                '--------------------------------
                For n = 1 To maxPdCell
                    For r = 1 To RP1200_CellDepthRange.GetLength(1) - 1
                        ' A sample takes the values of the first cell whose range contains it, low
                        ' edge excluded and high edge included; sample 26 falls in a cell with
                        ' edges 25 and 35. Only velocity, correlation and echo are sampled.
                        If RP1200_CellDepthRange(ensIndex, r, 3) < _RRrange(n) AndAlso _RRrange(n) <= RP1200_CellDepthRange(ensIndex, r, 4) Then
                            aveVel1(n) = prcData.Velocity(0, ensIndex, r)
                            aveVel2(n) = prcData.Velocity(1, ensIndex, r)
                            aveVel3(n) = prcData.Velocity(2, ensIndex, r)
                            aveVel4(n) = prcData.Velocity(3, ensIndex, r)
                            aveCorr1(n) = prcData.Corrilation(0, ensIndex, r)
                            aveCorr2(n) = prcData.Corrilation(1, ensIndex, r)
                            aveCorr3(n) = prcData.Corrilation(2, ensIndex, r)
                            aveCorr4(n) = prcData.Corrilation(3, ensIndex, r)
                            aveEcho1(n) = prcData.Echo(0, ensIndex, r)
                            aveEcho2(n) = prcData.Echo(1, ensIndex, r)
                            aveEcho3(n) = prcData.Echo(2, ensIndex, r)
                            aveEcho4(n) = prcData.Echo(3, ensIndex, r)
                            If maxDepth < RP1200_CellDepthRange(ensIndex, r, 4) Then
                                maxDepth = CInt(RP1200_CellDepthRange(ensIndex, r, 4))
                            End If
                            Exit For
                        End If
                    Next
                Next

                '--------------------------------
                ' 層厚毎に平均する
                '--------------------------------
                While RPMaxRange > depthPos
                    ' Each pass builds layer t from the next halfLayer samples through the running
                    ' index x. The loop goes on while RPMaxRange is beyond top + t × thickness, so
                    ' in the example t runs 1..10 and x ends at 50.
                    halfLayer = CInt(mdlData.cfg2.RRRPLayerThickness / 2)
                    t += 1
                    For z = 1 To halfLayer
                        x += 1
                        ' Velocity samples equal to 9999 are counted in n1s..n4s and left out of
                        ' the sum. The mean divides by the remaining count, so 1, 2, 9999, 3, 4
                        ' gives 10 / 4 = 2.5, and a layer of all 9999 gets 9999. Unfilled samples
                        ' are 0 and count as ordinary values.
                        If aveVel1(x) <> 9999 Or aveVel1(x) = 0 Then
                            s += aveVel1(x)
                        Else
                            n1s += 1
                        End If
                        If aveVel2(x) <> 9999 Or aveVel2(x) = 0 Then
                            s1 += aveVel2(x)
                        Else
                            n2s += 1
                        End If
                        If aveVel3(x) <> 9999 Or aveVel3(x) = 0 Then
                            s2 += aveVel3(x)
                        Else
                            n3s += 1
                        End If
                        If aveVel4(x) <> 9999 Or aveVel4(x) = 0 Then
                            s3 += aveVel4(x)
                        Else
                            n4s += 1
                        End If
                        c1s += aveCorr1(x)
                        c2s += aveCorr2(x)
                        c3s += aveCorr3(x)
                        c4s += aveCorr4(x)
                        e1s += aveEcho1(x)
                        e2s += aveEcho2(x)
                        e3s += aveEcho3(x)
                        e4s += aveEcho4(x)
                    Next

                    If n1s = halfLayer Then
                        v1 = 9999
                    Else
                        v1 = CSng(s / (halfLayer - n1s))
                    End If
                    If n2s = halfLayer Then
                        v2 = 9999
                    Else
                        v2 = CSng(s1 / (halfLayer - n2s))
                    End If
                    If n3s = halfLayer Then
                        v3 = 9999
                    Else
                        v3 = CSng(s2 / (halfLayer - n3s))
                    End If
                    If n4s = halfLayer Then
                        v4 = 9999
                    Else
                        v4 = CSng(s3 / (halfLayer - n4s))
                    End If
                    ' Correlation and echo are plain means over all halfLayer samples, zeros
                    ' included, rounded by CInt to the nearest integer with halves to even.
                    c1 = CInt(c1s / halfLayer)
                    c2 = CInt(c2s / halfLayer)
                    c3 = CInt(c3s / halfLayer)
                    c4 = CInt(c4s / halfLayer)
                    e1 = CInt(e1s / halfLayer)
                    e2 = CInt(e2s / halfLayer)
                    e3 = CInt(e3s / halfLayer)
                    e4 = CInt(e4s / halfLayer)

                    Velocity(0, ensIndex, t) = v1
                    Velocity(1, ensIndex, t) = v2
                    Velocity(2, ensIndex, t) = v3
                    Velocity(3, ensIndex, t) = v4
                    Corrilation(0, ensIndex, t) = c1
                    Corrilation(1, ensIndex, t) = c2
                    Corrilation(2, ensIndex, t) = c3
                    Corrilation(3, ensIndex, t) = c4
                    Echo(0, ensIndex, t) = e1
                    Echo(1, ensIndex, t) = e2
                    Echo(2, ensIndex, t) = e3
                    Echo(3, ensIndex, t) = e4

                    s = 0
                    v1 = 0
                    n1s = 0
                    s1 = 0
                    v2 = 0
                    n2s = 0
                    s2 = 0
                    v3 = 0
                    n3s = 0
                    s3 = 0
                    v4 = 0
                    n4s = 0
                    c1 = 0
                    c2 = 0
                    c3 = 0
                    c4 = 0
                    c1s = 0
                    c2s = 0
                    c3s = 0
                    c4s = 0
                    e1 = 0
                    e2 = 0
                    e3 = 0
                    e4 = 0
                    e1s = 0
                    e2s = 0
                    e3s = 0
                    e4s = 0
                    ' depthPos moves to top + t × thickness, the far edge of the layer just
                    ' written.
                    depthPos = mdlData.cfg2.RRRPLayerThickness * t + RPMinRange
                End While
                ' t, x and depthPos restart for the next ensemble. ens keeps the index of the last
                ' finished ensemble for the error message.
                t = 0
                x = 0
                depthPos = 0
                ens = ensIndex
            Next
            ' prcData's arrays are replaced only after every ensemble is done, but Bin1Distance,
            ' DepthCell and NumberCell were already changed at the start.
            prcData.Velocity = Velocity
            prcData.Corrilation = Corrilation
            prcData.Echo = Echo
            prcData.PersentGood = PersentGood
            sw.Stop()
            sw.Elapsed.ToString()

        Catch ex As Exception
            ' On an exception the error is logged and prcData keeps its old arrays. The message
            ' shows ens, which is 0 or the last finished ensemble.
            myFnc.WriteLog(ex)
            MessageBox.Show(ens.ToString & My.Resources.TEXT_MESSAGE_ERROR_LOADRPFILE)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the external-GGA arrays (MsgID104) of Pblc.RawData and mdlData.fitGPSDateTime with
    ''' fixes from mdlData.NMEA_File, matched to each ensemble's ADCP clock. Pblc.RawData and
    ''' Pblc.TotalEnsNum must already be set by a load. Every $GPGGA line with 15 fields goes into
    ''' arrays indexed from 1, and then ensembles and fixes are walked together in time order.
    ''' </summary>
    Public Shared Sub ReadNMEA()
        Dim seg01 As String = String.Empty
        Dim nmeaDataLine() As String = Nothing
        Dim itemCount As Int32 = 0
        Dim gpsCount As Int64 = 0
        Dim h As Int32 = 0
        Dim m As Int32 = 0
        Dim s As Single = 0
        Dim recordtime2 As String = String.Empty
        Dim timeaddsec As Int64 = 0
        Dim targettime As Single() = Nothing
        Dim targetLatitude As Double() = Nothing
        Dim targetLongitude As Double() = Nothing
        Dim Quality As Double() = Nothing
        Dim buf_numsat1 As Double() = Nothing
        Dim altitude As Double() = Nothing
        Dim geoid As Double() = Nothing
        Dim maxLine As Int64 = 0
        Dim buf_fitGPSDateTime As DateTime() = Nothing
        Dim millisecond As String = String.Empty


        Dim nmeaFile = FreeFile()
        Dim nr As Int64 = 0
        Try

            ' Uses the VB file-number API; the file is closed on both the normal path and the
            ' error path.
            FileOpen(nmeaFile, mdlData.NMEA_File, OpenMode.Input)
            Do While Not EOF(nmeaFile)
                nmeaDataLine = Split(LineInput(nmeaFile), ",")
                itemCount = UBound(nmeaDataLine)
                ' Only $GPGGA sentences with exactly 15 comma-separated fields are used; other
                ' talker IDs such as $GNGGA are ignored.
                If nmeaDataLine(0) = "$GPGGA" AndAlso itemCount = 14 Then
                    gpsCount += 1
                    ' hhmmss.ss is split by position, so "123519.50" gives h 12, m 35 and s 19.5.
                    h = CInt(CDbl(Left(nmeaDataLine(1), 2)))
                    m = CInt(CDbl(Mid(nmeaDataLine(1), 3, 2)))
                    s = CSng(Mid(nmeaDataLine(1), 5, 5))
                    timeaddsec = mdlData.addHour * 3600 + mdlData.addminute * 60 + mdlData.addsec
                    ReDim Preserve targettime(gpsCount)
                    ' targettime is seconds of day plus the mdlData offset: 12 × 3600 + 35 × 60 +
                    ' 19.5 = 45319.5 before the offset is added.
                    targettime(gpsCount) = h * 3600 + m * 60 + s + timeaddsec
                    recordtime2 = Format(h, "00") & ":" & Format(m, "00") & ":" & Format(s, "00.00")
                    ReDim Preserve buf_fitGPSDateTime(gpsCount)
                    ' CDate of a bare time string gives that time on the default date.
                    buf_fitGPSDateTime(gpsCount) = CDate(recordtime2)
                    ' After the offset only the time of day is kept. The next lines rebuild the
                    ' value on the date of the first ensemble's ADCP clock, so an offset that
                    ' crosses midnight wraps the hour but leaves the date unchanged.
                    buf_fitGPSDateTime(gpsCount) = buf_fitGPSDateTime(gpsCount).AddSeconds(timeaddsec)
                    ' Milliseconds are printed as three digits and become the fraction after the
                    ' seconds point: 780 ms gives ".780" and 50 ms gives ".050".
                    millisecond = String.Format("{0:000}", buf_fitGPSDateTime(gpsCount).Millisecond)
                    buf_fitGPSDateTime(gpsCount) = DateTime.Parse(String.Format("{0:yyyy/MM/dd} {1:00}:{2:00}:{3:00}.{4}", Pblc.RawData.ID0080_ADCPclock.First, buf_fitGPSDateTime(gpsCount).Hour, buf_fitGPSDateTime(gpsCount).Minute, buf_fitGPSDateTime(gpsCount).Second, millisecond))
                    ReDim Preserve targetLatitude(gpsCount)
                    ' Degrees and minutes stay packed: 3540.1234 becomes 35.401234. South is
                    ' negative, as in the file's own GGA; the E/W field is not read.
                    targetLatitude(gpsCount) = CDbl(nmeaDataLine(2) / 100)
                    If nmeaDataLine(3) = "S" Then targetLatitude(gpsCount) *= -1
                    ReDim Preserve targetLongitude(gpsCount)
                    targetLongitude(gpsCount) = CDbl(nmeaDataLine(4) / 100)
                    ReDim Preserve Quality(gpsCount)
                    ' Quality, satellite count and altitude must parse as numbers; otherwise CDbl
                    ' throws and the Catch ends the whole read.
                    Quality(gpsCount) = CDbl(nmeaDataLine(6))
                    ReDim Preserve buf_numsat1(gpsCount)
                    buf_numsat1(gpsCount) = CDbl(nmeaDataLine(7))
                    ReDim Preserve altitude(gpsCount)
                    altitude(gpsCount) = CDbl(nmeaDataLine(9))
                    'GPGGAのジオイド高が空の場合は0とする
                    If nmeaDataLine(11) <> String.Empty Then
                        ReDim Preserve geoid(gpsCount)
                        geoid(gpsCount) = CDbl(nmeaDataLine(11))
                    Else
                        ReDim Preserve geoid(gpsCount)
                        geoid(gpsCount) = 0
                    End If


                End If
            Loop
            maxLine = gpsCount
            FileClose(nmeaFile)
            ' With no usable GGA line, a message is shown and nothing in Pblc.RawData changes.
            If maxLine = 0 Then
                MsgBox(My.Resources.TEXT_MESSAGE_ERROR_INCLUDE_GGA)
                Exit Sub
            End If
            ' These ReDims drop any external GGA read from the ensembles and size each array to
            ' TotalEnsNum. Ensembles without a match keep 0.
            ReDim Pblc.RawData.MsgID104_GNSSquality(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_Satellitenum(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_Hightsea(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_GPSgeoid(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_GNSSTime(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_GGA_Lat(Pblc.TotalEnsNum - 1)
            ReDim Pblc.RawData.MsgID104_GGA_Lng(Pblc.TotalEnsNum - 1)
            ReDim mdlData.fitGPSDateTime(Pblc.TotalEnsNum - 1)
            ' This is a single forward pass in which nr remembers the last match, so both the
            ' fixes and the ensemble clocks must be in ascending time order.
            For i = 0 To Pblc.TotalEnsNum - 1
                For j = nr To maxLine
                    If buf_fitGPSDateTime(j) >= Pblc.RawData.ID0080_ADCPclock(i) Then
                        ' An equal time takes fix j; a later one takes fix j − 1. When j is 1,
                        ' slot 0 is used, which holds zeros and a default DateTime. With no fix at
                        ' or after the clock, the ensemble keeps zeros and nr does not move.
                        If buf_fitGPSDateTime(j) = Pblc.RawData.ID0080_ADCPclock(i) Then
                            '時刻が一致した
                            Pblc.RawData.MsgID104_GNSSquality(i) = CSng(Quality(j))
                            Pblc.RawData.MsgID104_Satellitenum(i) = CSng(buf_numsat1(j))
                            Pblc.RawData.MsgID104_Hightsea(i) = CSng(altitude(j))
                            Pblc.RawData.MsgID104_GPSgeoid(i) = CSng(geoid(j))
                            Pblc.RawData.MsgID104_GNSSTime(i) = CSng(targettime(j))
                            Pblc.RawData.MsgID104_GGA_Lat(i) = CDbl(targetLatitude(j))
                            Pblc.RawData.MsgID104_GGA_Lng(i) = CDbl(targetLongitude(j))
                            mdlData.fitGPSDateTime(i) = buf_fitGPSDateTime(j)
                        Else
                            '1個前の時刻のデータを使用する
                            Pblc.RawData.MsgID104_GNSSquality(i) = CSng(Quality(j - 1))
                            Pblc.RawData.MsgID104_Satellitenum(i) = CSng(buf_numsat1(j - 1))
                            Pblc.RawData.MsgID104_Hightsea(i) = CSng(altitude(j - 1))
                            Pblc.RawData.MsgID104_GPSgeoid(i) = CSng(geoid(j - 1))
                            Pblc.RawData.MsgID104_GNSSTime(i) = CSng(targettime(j - 1))
                            Pblc.RawData.MsgID104_GGA_Lat(i) = CDbl(targetLatitude(j - 1))
                            Pblc.RawData.MsgID104_GGA_Lng(i) = CDbl(targetLongitude(j - 1))
                            mdlData.fitGPSDateTime(i) = buf_fitGPSDateTime(j - 1)

                        End If
                        ' nr stays on the matched fix, so two ensembles can match the same fix.
                        nr = j
                        Exit For
                    End If


                Next
            Next


        Catch ex As Exception
            ' A parse error is logged, the file is closed and the method returns without marking
            ' GGA as loaded.
            myFnc.WriteLog(ex)
            FileClose(nmeaFile)
            Exit Sub
        End Try

        ' Set only when the file was read without error and held a GGA line.
        Pblc.HasGGAsomething = True
        Pblc.HasExternalGGAData = True
        _mdlClicAction.ChangeEnabledFromLoadedFile(MainForm)

        ' The GGA drawing and combined drawing options become available, and both the drawing and
        ' the tracking source are switched to the external GGA.
        MainForm.RadioButtonDrawGGA.Enabled = True
        MainForm.RadioButtonDrawGGA.Checked = True
        MainForm.RadioButtonDrawCombo.Enabled = True
        MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True

    End Sub
    ''' <summary>
    ''' Loads heading values from the comma-separated file mdlData.DVL_Heading into
    ''' Pblc.RawData.ID2104_HDT, matching rows to ensemble clocks with the same forward walk as
    ''' ReadNMEA. Column numbers come from SelectHeadingForm as 1-based text. Only the heading and
    ''' the matched times are stored.
    ''' </summary>
    Public Shared Sub ReadDVLHeading()

        Dim nmeaFile = 0

        Dim seg01 = String.Empty  '      NMEA Sentence Identifier
        Dim nmeaDataLine() As String = Nothing ' NMEA Sentence
        Dim itemCount = 0 ' Wordsの数

        Dim gpsCount As Int64 = 0

        Dim h As Integer = 0
        Dim m As Integer = 0
        Dim s As Single = 0
        Dim recordtime2 = String.Empty
        Dim timeaddsec As Int64 = 0

        Dim timeColomn As Integer = 0
        Dim latitudeColomn As Integer = 0
        Dim longitudeColomn As Integer = 0
        Dim headingColomn As Integer = 0

        Dim targettime As Single() = Nothing
        Dim targetLatitude As Double() = Nothing
        Dim targetLongitude As Double() = Nothing
        Dim buf_cof As Double() = Nothing
        Dim buf_HDT As Double() = Nothing
        Dim maxLine As Int64 = 0
        Dim buf_fitGPSDateTime As DateTime() = Nothing
        Dim millisecond As String = String.Empty

        Dim itemNum As Integer = CInt(SelectHeadingForm.TextBox2.Text)
        ' The text boxes hold 1-based column numbers, which become 0-based indexes here.
        ' Non-numeric text makes CInt throw before the file is opened.
        timeColomn = CInt(SelectHeadingForm.TextBoxTime.Text) - 1
        latitudeColomn = CInt(SelectHeadingForm.TextBoxLat.Text) - 1
        longitudeColomn = CInt(SelectHeadingForm.TextBoxLng.Text) - 1
        headingColomn = CInt(SelectHeadingForm.TextBoxHeading.Text) - 1

        nmeaFile = FreeFile()
        Dim nr As Int64 = 0
        FileOpen(nmeaFile, mdlData.DVL_Heading, OpenMode.Input)
        ' The first line is a header, and its field count decides everything. Data rows are read
        ' only when it has 229 fields (UBound 228); any other header leaves maxLine at 0.
        nmeaDataLine = Split(LineInput(nmeaFile), ",")
        itemCount = UBound(nmeaDataLine)
        Try
            If itemCount = 228 Then
                Do While Not EOF(nmeaFile)
                    nmeaDataLine = Split(LineInput(nmeaFile), ",")
                    gpsCount += 1

                    ' The hour is characters 12–13 and the minute characters 15–16 of the time
                    ' field, and the seconds are its last two characters. A part that does not
                    ' parse becomes 0.
                    Double.TryParse(Mid(nmeaDataLine(timeColomn), 12, 2), h)  'Hour time
                    Double.TryParse(Mid(nmeaDataLine(timeColomn), 15, 2), m)  'Minute time
                    Double.TryParse(Right(nmeaDataLine(timeColomn), 2), s)  'Second time

                    timeaddsec = mdlData.addHour * 3600 + mdlData.addminute * 60 + mdlData.addsec
                    ReDim Preserve targettime(gpsCount)
                    targettime(gpsCount) = h * 3600 + m * 60 + s + timeaddsec
                    recordtime2 = Format(h, "00") & ":" & Format(m, "00") & ":" & Format(s, "00.00")
                    ReDim Preserve buf_fitGPSDateTime(gpsCount)
                    buf_fitGPSDateTime(gpsCount) = CDate(recordtime2)
                    buf_fitGPSDateTime(gpsCount) = buf_fitGPSDateTime(gpsCount).AddSeconds(timeaddsec)
                    ' The milliseconds are formatted with "00" and cut to the first two
                    ' characters, so 780 ms gives "78", read back as .78 s. Times built from whole
                    ' seconds have 0 ms and give ".00".
                    millisecond = String.Format("{0:00}", buf_fitGPSDateTime(gpsCount).Millisecond).Substring(0, 2)
                    buf_fitGPSDateTime(gpsCount) = DateTime.Parse(String.Format("{0:yyyy/MM/dd} {1:00}:{2:00}:{3:00}.{4}", Pblc.RawData.ID0080_ADCPclock.First, buf_fitGPSDateTime(gpsCount).Hour, buf_fitGPSDateTime(gpsCount).Minute, buf_fitGPSDateTime(gpsCount).Second, millisecond))
                    ReDim Preserve targetLatitude(gpsCount)
                    targetLatitude(gpsCount) = CDbl(nmeaDataLine(latitudeColomn) / 100)
                    ReDim Preserve targetLongitude(gpsCount)
                    targetLongitude(gpsCount) = CDbl(nmeaDataLine(longitudeColomn) / 100)

                    ReDim Preserve buf_cof(gpsCount)
                    buf_cof(gpsCount) = CDbl(nmeaDataLine(17))
                    ReDim Preserve buf_HDT(gpsCount)
                    buf_HDT(gpsCount) = CDbl(nmeaDataLine(headingColomn))
                    '999は欠測値
                    If gpsCount > 1 Then
                        ' A heading of 999 repeats the previous row's heading, or becomes 0 on the
                        ' first row, so 120, 999, 999 gives 120, 120, 120.
                        If buf_HDT(gpsCount) = 999 Then
                            buf_HDT(gpsCount) = buf_HDT(gpsCount - 1)
                        End If
                    Else
                        If buf_HDT(gpsCount) = 999 Then
                            buf_HDT(gpsCount) = 0
                        End If
                    End If
                Loop
            End If
            maxLine = gpsCount
        Finally
            ' The file is closed even when a row fails to parse. The exception then leaves this
            ' method, which has no Catch, before anything in Pblc.RawData has changed.
            FileClose(nmeaFile)
        End Try
        ' With no data row read, the method stops and changes nothing.
        If maxLine = 0 Then Exit Sub
        ' ID2104_HDT is replaced for all TotalEnsNum ensembles, and HasHDTData is not changed
        ' here.
        ReDim Pblc.RawData.ID2104_HDT(Pblc.TotalEnsNum - 1)
        ReDim mdlData.fitGPSDateTime(Pblc.TotalEnsNum - 1)
        For i = 0 To Pblc.TotalEnsNum - 1
            For j = nr To maxLine
                ' Matching works as in ReadNMEA: an equal time takes row j and a later one takes
                ' row j − 1. When j is 1, slot 0 gives heading 0.
                If buf_fitGPSDateTime(j) >= Pblc.RawData.ID0080_ADCPclock(i) Then
                    If buf_fitGPSDateTime(j) = Pblc.RawData.ID0080_ADCPclock(i) Then
                        '時刻が一致した
                        mdlData.fitGPSDateTime(i) = buf_fitGPSDateTime(j)
                        Pblc.RawData.ID2104_HDT(i) = CSng(buf_HDT(j))
                    Else
                        mdlData.fitGPSDateTime(i) = buf_fitGPSDateTime(j - 1)
                        Pblc.RawData.ID2104_HDT(i) = CSng(buf_HDT(j - 1))
                    End If
                    nr = j
                    Exit For
                End If
            Next
        Next

    End Sub


End Class
