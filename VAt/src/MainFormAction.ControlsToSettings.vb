' Copies the main window's current control states into the shared MainFormInfo settings object,
' and copies the negative-value cut into DischargeFormInfo as well. Data flows one way only: each
' call reads check states, radio selections, combo indexes or text, numeric values and text-box
' strings, and overwrites the matching fields. Nothing is validated or written back to the
' controls. Most text values are stored as raw strings. The exceptions are the SIM offset and two
' moving-observe values, which are parsed to numbers. Anything that reads MainFormInfo sees the
' window's state only as of the most recent call.
Partial Public Module MainFormAction
    ''' <summary>
    ''' Copies every setting from the main window's controls into MainFormInfo, plus the
    ''' negative-value cut into DischargeFormInfo. It reads WinForms controls, so call it on the UI
    ''' thread. Several fields are assigned more than once, and the last assignment in this method
    ''' decides what is stored. SIM offset text that does not parse leaves that field holding its
    ''' previous value.
    ''' </summary>
    Public Sub UI2Item()
        ' Path, extension and subtitle are stored as the raw Text strings, so an empty or
        ' nonexistent path is kept as typed. ComboBox.Text is used here, so a value typed into the
        ' extension box is stored even if it is not one of the list items.
        MainFormInfo.InitialFolderPath = _MainForm.TextBox_FolderPath.Text
        MainFormInfo.InitialExtention = _MainForm.ComboBox_Extention.Text
        MainFormInfo.InitialSubFileName = _MainForm.TextBox_OutputSubtitle.Text

        ' Each check box maps to one Boolean flag, copying its Checked state directly.
        MainFormInfo.AnalysisMissingCompletion = _MainForm.CheckBox_CurrentInterpolate.Checked
        MainFormInfo.AnalysisBTRangeCompletion = _MainForm.CheckBox_BTRangeInterPolate.Checked

        ' SelectedIndex is stored unchanged, so an empty selection stores -1. GridSplitCount is
        ' treated differently: it maps -1 to 1.
        MainFormInfo.BTHokanType = _MainForm.ComboBox_BTHokanType.SelectedIndex

        ' Both X-axis mode flags are read again from the same radio buttons further down. The
        ' re-read happens within the same call, so the later assignment stores the same value.
        MainFormInfo.ConterXJikan = _MainForm.RadioButton_ConterX_Jikan.Checked
        MainFormInfo.ConterXKyori = _MainForm.RadioButton_ConterX_Kyori.Checked

        ' The sensor-output category flags are independent check boxes, so any combination can be
        ' stored, including none.
        MainFormInfo.SensorOutputAttitudeData =
            _MainForm.CheckBox_SensorOutput_AttitudeData.Checked
        MainFormInfo.SensorOutputBasicData =
            _MainForm.CheckBox_SensorOutput_BasicData.Checked
        MainFormInfo.SensorOutputLocationData =
            _MainForm.CheckBox_SensorOutput_LocationData.Checked
        MainFormInfo.SensorOutputWaterPressureSensorData =
            _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked
        MainFormInfo.SensorOutputXYZData =
            _MainForm.CheckBox_SensorOutput_XYZData.Checked

        ' These output-item flags are plain Checked copies. The survey item is read from the box
        ' whose name is spelled with YXZ, as the control is named.
        MainFormInfo.SensorOutputXYZDataOutputItemLatLogLocation =
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked
        MainFormInfo.SensorOutputXYZDataOutputItemPlaneLocationMath =
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked
        MainFormInfo.SensorOutputXYZDataOutputItemPlaneLocationSurvey =
            _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked
        MainFormInfo.SensorOutputXYZDataOutputItemXYLocation =
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked

        ' Beam and derived-coordinate selections are independent check boxes, so several can be
        ' stored as True together.
        MainFormInfo.SensorOutputXYZDataXYZBeam1 =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked
        MainFormInfo.SensorOutputXYZDataXYZBeam2 =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked
        MainFormInfo.SensorOutputXYZDataXYZBeam3 =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked
        MainFormInfo.SensorOutputXYZDataXYZBeam4 =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked
        MainFormInfo.SensorOutputXYZDataXYZFourPointSpace =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked
        MainFormInfo.SensorOutputXYZDataXYZTiltCorrection =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked
        MainFormInfo.SensorOutputXYZDataXYZVerticalBeam =
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked

        ' Both combo indexes are stored raw, so an empty selection stores -1.
        MainFormInfo.SensorOutputXYZDataGeodeticType =
            _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.SelectedIndex
        MainFormInfo.SensorOutputXYZDataSystemNumber =
            _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.SelectedIndex

        MainFormInfo.SensorOutputSIM =
            _MainForm.CheckBox_SIMoutput.Checked

        ' The text is parsed with the current culture. Empty or non-numeric text, for example ""
        ' or "1,2.3", leaves the previous offset in place.
        Dim simOffset As Single
        ' TryParse sets simOffset to 0 when parsing fails. The If guard is what keeps that 0 from
        ' being written over the stored offset.
        If Single.TryParse(_MainForm.TextBox_SIMoffset.Text, simOffset) Then
            MainFormInfo.SensorOutputSIMoffset = simOffset
        End If

        ' The two misalignment modes come from separate radio buttons, and each is stored as its
        ' own Boolean.
        MainFormInfo.SettingsMisAlignmentBulk =
            _MainForm.RadioButton_Settings_MisalignmentBulk.Checked
        MainFormInfo.SettingsMisAlignmentAnyEns =
            _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked

        ' The bottom-base and surface-base flags come from separate check boxes, so both can be
        ' True at the same time.
        MainFormInfo.SettingsWaterCalculationBottomPosition =
            _MainForm.Check_BottomBase.Checked
        MainFormInfo.SettingsWaterCalculationSurfacePosition =
            _MainForm.Check_SurfaceBase.Checked

        MainFormInfo.SettingsWaterCalculationTiltCorrection =
            _MainForm.CheckBox_BTrangeTiltHosei.Checked

        ' The surface offset is copied straight from the text box with no parse step. This differs
        ' from the SIM offset above, which only changes when the text parses.
        MainFormInfo.SettingsSurfaceOffset_m =
            _MainForm.TextBox_SurfaceOffset_m.Text

        ' TrackLinear is read again from the same check box alongside the linear-type settings, so
        ' both assignments store the same value.
        MainFormInfo.TrackLinear = _MainForm.CheckBox_TrackLinear.Checked
        MainFormInfo.TrackVectorBackImage = _MainForm.CheckBox_TrackVectorMap.Checked
        MainFormInfo.TrackVectorLegend = _MainForm.CheckBox_TrackVectorLegend.Checked
        MainFormInfo.YabaneHyozi = _MainForm.CheckBox_YabaneHyozi.Checked

        MainFormInfo.ZahyoHozi = _MainForm.CheckBox_ZahyoRock.Checked
        MainFormInfo.ShowDirection = _MainForm.CheckBox_ShowDirection.Checked
        MainFormInfo.ZensoHeikin = _MainForm.CheckBox_ZensoHeikin.Checked
        ' SelectBin is whatever GetSelectBinIndexFromComboBox returns. This method adds no range
        ' check.
        MainFormInfo.SelectBin = GetSelectBinIndexFromComboBox()
        MainFormInfo.Grid = _MainForm.CheckBoxGrid.Checked

        ' The grid combo index becomes a split count. No selection (-1) gives 1. Otherwise the
        ' count is index × 2: index 0 → 0, 1 → 2, 2 → 4, 3 → 6. So the first list item and an
        ' empty selection give different counts.
        If _MainForm.ComboBox_GridCount.SelectedIndex < 0 Then
            MainFormInfo.GridSplitCount = 1
        Else
            MainFormInfo.GridSplitCount = (_MainForm.ComboBox_GridCount.SelectedIndex) * 2
        End If

        'Trackの表示設定
        MainFormInfo.TrackHihyoji = _MainForm.CheckBox_TrackHihyoji.Checked
        ' The vector flag sits beside the track flag and is copied the same way, from its own
        ' check box.
        MainFormInfo.VectorHihyoji = _MainForm.CheckBox_VectorHihyoji.Checked

        ' The distance and velocity unit choices are stored as one Boolean per radio button, not
        ' as a single enum. A consumer has to test each flag.
        MainFormInfo.AnalysisUnitDistanceCm = _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked
        MainFormInfo.AnalysisUnitDistanceM = _MainForm.RadioButton_Analysis_Unit_Distance_M.Checked
        MainFormInfo.AnalysisUnitVelocityCm = _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked
        MainFormInfo.AnalysisUnitVelocityK = _MainForm.RadioButton_Analysis_Unit_Velocity_K.Checked
        ' The averaging switch and the averaging method flags are stored separately. The method
        ' values in the text boxes are copied as strings further down.
        MainFormInfo.UseAverage = _MainForm.CheckBox_Analysis_Average.Checked
        MainFormInfo.AverageBox = _MainForm.RadioButton_Average_Box.Checked
        MainFormInfo.AverageDistance = _MainForm.RadioButton_Average_Distance.Checked
        MainFormInfo.AverageMove = _MainForm.CheckBox_Average_Move.Checked
        MainFormInfo.AverageTime = _MainForm.RadioButton_Average_Time.Checked
        MainFormInfo.AverageTimeEvery = _MainForm.RadioButton_Average_Time_Every.Checked
        MainFormInfo.AverageTimeStart = _MainForm.RadioButton_Average_Time_Start.Checked
        ' The daily, in-minutes and monthly flags are assigned again, from the same controls, in
        ' the time-settings block below. The stored values are therefore the same either way.
        MainFormInfo.ConterXJikanDaily = _MainForm.RadioButton_ConterX_Jikan_Daily.Checked
        MainFormInfo.ConterXJikanInMinutes = _MainForm.RadioButton_ConterX_Jikan_InMinutes.Checked
        MainFormInfo.ConterXJikanMonthly = _MainForm.RadioButton_ConterX_Jikan_Monthly.Checked
        ' This field is overwritten later in this method from RadioButton_ConterX_Kyori_Spaced.
        ' Only that later value survives. Example: with Kyori checked and Kyori_Spaced unchecked,
        ' this line stores True, but the field ends as False.
        MainFormInfo.ConterXKyoriEvenlySpaced = _MainForm.RadioButton_ConterX_Kyori.Checked

        ' Tracking source for moving observation: one flag per radio button, bottom track or one
        ' of the GGA/VTG sources.
        MainFormInfo.MeshOutputMovingObserveBottomTrack = _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
        MainFormInfo.MeshOutputMovingObserveInnerGGA = _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
        MainFormInfo.MeshOutputMovingObserveOuterGGA = _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
        MainFormInfo.MeshOutputMovingObserveOuterVTG = _MainForm.RadioButton_TrackingSource_OuterVTG.Checked

        ' The 4-beam and 5-beam choices are separate flags. The tilt correction is an independent
        ' check box.
        MainFormInfo.MeshOutputTcoZ4Beam = _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
        MainFormInfo.MeshOutputTcoZ5Beam = _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
        MainFormInfo.MeshOutputTcoZTiltCorrection = _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked

        ' Lat/long format and Z direction are each stored as one Boolean per radio button.
        MainFormInfo.SensorOutputXYZDataLatLogFormatDecimal = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Checked
        MainFormInfo.SensorOutputXYZDataLatLogFormatDegreesSeconds = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Checked
        MainFormInfo.SensorOutputXYZDataLatLogFormatIrregular60Digit = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked
        MainFormInfo.SensorOutputXYZDataZAbove = _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Checked
        MainFormInfo.SensorOutputXYZDataZDepth = _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Checked
        ' Compass source, location frame and reference each come from their own radio-button set,
        ' one field per button.
        MainFormInfo.SettingsADCPCompass = _MainForm.RadioButton_Settings_ADCPCompass.Checked
        MainFormInfo.SettingsGNSSCompass = _MainForm.RadioButton_Settings_GNSSCompass.Checked
        MainFormInfo.SettingsMagnetic = _MainForm.RadioButton_Settings_Magnetic.Checked
        MainFormInfo.SettingsInnerCompass = _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
        MainFormInfo.SettingsLocationEarth = _MainForm.RadioButton_Settings_Location_Earth.Checked
        MainFormInfo.SettingsLocationMachine = _MainForm.RadioButton_Settings_Location_Machine.Checked
        MainFormInfo.SettingsLocationShip = _MainForm.RadioButton_Settings_Location_Ship.Checked
        MainFormInfo.SettingsReferenceBT = _MainForm.RadioButton_Settings_Reference_BT.Checked
        MainFormInfo.SettingsReferenceNone = _MainForm.RadioButton_Settings_Reference_None.Checked
        MainFormInfo.SettingsReferenceOuterGGA = _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked
        MainFormInfo.SettingsReferenceOuterVTG = _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked
        ' Water-calculation method flags, read from radio buttons. The 2-beam option uses the
        ' control named RB_BT2BeamAve. The fresh/sea water type uses RB_Freshwater and
        ' RB_Seawater.
        MainFormInfo.SettingsWaterCalculationBT2BeamAverage = _MainForm.RB_BT2BeamAve.Checked
        MainFormInfo.SettingsWaterCalculationBT4BeamAverage = _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked
        MainFormInfo.SettingsWaterCalculationVerticalBeam = _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked
        MainFormInfo.SettingsWaterCalculationDBT = _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked
        MainFormInfo.SettingsWaterCalculationVADCPBeam = _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked
        MainFormInfo.SettingsWaterCalculationHydraulicSensor = _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked
        MainFormInfo.SettingsWaterCalculationWaterTypeFresh = _MainForm.RB_Freshwater.Checked
        MainFormInfo.SettingsWaterCalculationWaterTypeSea = _MainForm.RB_Seawater.Checked
        ' TrackLinear was already set from this same check box above, so this repeat does not
        ' change the stored value.
        MainFormInfo.TrackLinear = _MainForm.CheckBox_TrackLinear.Checked
        MainFormInfo.TrackLinearTypeAuto = _MainForm.RadioButton_TrackLinear_Auto.Checked
        MainFormInfo.TrackLinearTypeManual = _MainForm.RadioButton_TrackLinear_Manual.Checked
        ' NumericUpDown.Value is a Decimal that the control keeps within its own Minimum and
        ' Maximum. The stored fixed value therefore stays within that range.
        MainFormInfo.AnalysisLinearManualFixedValue = _MainForm.NumericUpDown_Linear_ManualFixed.Value
        ' The transverse-direction options are separate radio flags. The manual value comes from a
        ' NumericUpDown, bounded by that control's range.
        MainFormInfo.TSWEnsembleNonstop = _MainForm.RadioB_SW_EnsOrthogonal.Checked
        MainFormInfo.TSWCrossDir = _MainForm.RadioB_SW_sectionOrthogonal.Checked
        MainFormInfo.TSWAveDir = _MainForm.RadioButton_SW_Ave.Checked
        MainFormInfo.TSWManualFix = _MainForm.RadioButton_SW_ManualFix.Checked
        MainFormInfo.TSWManualFixValue = _MainForm.NumericUpDown_SW_ManualFixed.Value
        MainFormInfo.TSWMag = _MainForm.RadioButton_SW_Mag.Checked
        MainFormInfo.TSW28 = _MainForm.RadioButton_SW_28.Checked
        ' The draw source (BT, combo, GGA, VTG) is stored as four Booleans.
        MainFormInfo.BT = _MainForm.RadioButtonDrawBT.Checked
        MainFormInfo.Combo = _MainForm.RadioButtonDrawCombo.Checked
        MainFormInfo.GGA = _MainForm.RadioButtonDrawGGA.Checked
        MainFormInfo.VTG = _MainForm.RadioButtonDrawVTG.Checked
        ' Averaging parameters are copied as raw text, so empty or non-numeric entries are stored
        ' unchanged.
        MainFormInfo.AverageBoxValue = _MainForm.TextBox_Average_Box.Text
        MainFormInfo.AverageDistanceValue = _MainForm.TextBox_Average_Distance.Text
        MainFormInfo.AverageMoveXValue = _MainForm.TextBox_Average_MoveX.Text
        MainFormInfo.AverageMoveYValue = _MainForm.TextBox_Average_MoveY.Text
        MainFormInfo.AverageTimeMinuteValue = _MainForm.TextBox_Average_Time_Minute.Text
        MainFormInfo.AverageTimeSecondValue = _MainForm.TextBox_Average_Time_Second.Text
        ' These three combo texts are copied again later from the same controls, so the later
        ' copies store the same strings.
        MainFormInfo.ConterXJikanDailyValue = _MainForm.Combo_CoX_Jikan_Daily.Text
        MainFormInfo.ConterXJikanInMinutesValue = _MainForm.Combo_CoX_Jikan_Min.Text
        MainFormInfo.ConterXJikanMonthlyValue = _MainForm.ComboBox_ConterX_Jikan_Monthly.Text
        ' Sensor and water offsets are kept as the text boxes' strings, with no numeric conversion
        ' here.
        MainFormInfo.SettingsOffsetSensorValue = _MainForm.TextBox_kissui.Text
        MainFormInfo.SettingsOffsetWaterValueX = _MainForm.TextBox_offsetX.Text
        MainFormInfo.SettingsOffsetWaterValueY = _MainForm.TextBox_offsetY.Text
        MainFormInfo.SettingsOffsetWaterValue = _MainForm.TextBox_offsetZ.Text
        MainFormInfo.SettingsOffsetfromBottom = _MainForm.TextBox_BottomUpOffset.Text
        ' The vector-output flags are independent check boxes.
        MainFormInfo.VectorOutputMovingObserveLayers = _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked
        MainFormInfo.VectorOutputMovingObserveMovingHorizontalMesure = _MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Checked
        MainFormInfo.VectorOutputMovingObserveQuicksandSpeed = _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked
        MainFormInfo.VectorOutputMovingObserveVerticalAverage = _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked
        MainFormInfo.VectorOutputMovingObserveQuicksandAxis = _MainForm.CheckBox_MovingObserve_Axis.Checked
        ' The trimmed text is parsed straight into the stored field with the current culture.
        ' Unlike the SIM offset, unparseable text is not guarded against: "" or "abc" makes
        ' TryParse write 0 into the field.
        Double.TryParse(_MainForm.TextBox_MovingObserve_Axis.Text.Trim(), MainFormInfo.VectorOutputMovingObserveQuicksandAxisValue)
        MainFormInfo.VectorOutputMovingObserveQuicksandAmount = _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked
        ' Same pattern as the axis value: trimmed text is parsed into the field, and a failed
        ' parse stores 0.
        Double.TryParse(_MainForm.TextBox_MovingObserve_AveParticleSize.Text.Trim(), MainFormInfo.VectorOutputMovingObserveQuicksandAvePerticleSize)
        ' Declination, GNSS compass offset and misalignment come from NumericUpDown controls. Each
        ' is a Decimal held within its control's range.
        MainFormInfo.SetHenkaku = _MainForm.Numeric_Henkaku.Value
        MainFormInfo.SettingsOffsetValue = _MainForm.Numeric_GNSScompas_Offset.Value
        MainFormInfo.SettingsMissAlignmentValue = _MainForm.NumericUpDown_Settings_MisAlignment.Value
        ' The noise thresholds for max velocity, percent-good, correlation and error velocity are
        ' read the same way, from NumericUpDown values.
        MainFormInfo.AnalysisNoiseMaxVelocityValue = _MainForm.Noise_MaxVelocity.Value
        MainFormInfo.AnalysisNoisePercentGoodFourValue = _MainForm.Noise_PG4.Value
        MainFormInfo.AnalysisNoiseCorrilationValue = _MainForm.Noise_Corri.Value
        MainFormInfo.AnalysisNoiseErrorVerocityValue = _MainForm.Noise_ErrorVel.Value
        ' The HADCP velocity switch and the beam-pair choice are copied as flags, one per radio
        ' button.
        MainFormInfo.HadcpSelectHadcpVelocity = _MainForm.CheckBox_Hadcp_CalcHadcp.Checked
        MainFormInfo.HadcpBeamSelect2to1 = _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked
        MainFormInfo.HadcpBeamSelect2to3 = _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked
        MainFormInfo.HadcpBeamSelect3to1 = _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked
        MainFormInfo.HadcpBeamSelect3to4 = _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked
        ' The HADCP beam angle is stored as text with no parsing.
        MainFormInfo.HadcpBeamSelectBeamAngleValue = _MainForm.TextBox_Hadcp_BeamSelect_BeamAngle.Text
        MainFormInfo.HadcpBeamSelectXPlusMinus = _MainForm.CheckBox_Hadcp_BeamSelect_XPlusMinus.Checked
        ' The mesh-output selections are independent check boxes. Each mesh field mirrors one box.
        MainFormInfo.MeshOutputBeamLocationBeam1 = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked
        MainFormInfo.MeshOutputBeamLocationBeam2 = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked
        MainFormInfo.MeshOutputBeamLocationBeam3 = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked
        MainFormInfo.MeshOutputBeamLocationBeam4 = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked
        MainFormInfo.MeshOutputEarthLocationTcoE = _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked
        MainFormInfo.MeshOutputEarthLocationTcoN = _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked
        MainFormInfo.MeshOutputMachineShipLocationTcoX = _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked
        MainFormInfo.MeshOutputMachineShipLocationTcoY = _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked
        MainFormInfo.MeshOutputSWSW1 = _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked
        MainFormInfo.MeshOutputSWSW2 = _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked
        MainFormInfo.MeshOutputSWSW3 = _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked
        MainFormInfo.MeshOutputTABT = _MainForm.CheckBox_MeshOutput_TABT.Checked
        MainFormInfo.MeshOutputTSW = _MainForm.CheckBox_MeshOutput_TSW.Checked
        MainFormInfo.MeshOutputTcoV = _MainForm.CheckBox_MeshOutput_TcoV.Checked
        MainFormInfo.MeshOutputTcoZ = _MainForm.CheckBox_MeshOutput_TcoZ.Checked
        MainFormInfo.MeshOutputTErr = _MainForm.CheckBox_MeshOutput_TErr.Checked
        MainFormInfo.MeshOutputTErr = _MainForm.CheckBox_MeshOutput_TErr.Checked
        MainFormInfo.MeshOutputTFLUX = _MainForm.CheckBox_MeshOutput_TFLUX.Checked
        MainFormInfo.MeshOutputTDir = _MainForm.CheckBox_MeshOutput_TDir.Checked
        MainFormInfo.MeshOutputTcoIBeam1 = _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked
        MainFormInfo.MeshOutputTcoIBeam2 = _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked
        MainFormInfo.MeshOutputTcoIBeam3 = _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked
        MainFormInfo.MeshOutputTcoIBeam4 = _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked
        MainFormInfo.MeshOutputTcoIBeam5 = _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked
        MainFormInfo.MeshOutputTcoIBeamAverage = _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked
        MainFormInfo.MeshOutputTcorBeam1 = _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked
        MainFormInfo.MeshOutputTcorBeam2 = _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked
        MainFormInfo.MeshOutputTcorBeam3 = _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked
        MainFormInfo.MeshOutputTcorBeam4 = _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked
        MainFormInfo.MeshOutputTcorBeam5 = _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked
        MainFormInfo.MeshOutputTcorBeamAverage = _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked
        MainFormInfo.MeshOutputTPGPG1 = _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked
        MainFormInfo.MeshOutputTPGPG1P4 = _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked
        MainFormInfo.MeshOutputTPGPG2 = _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked
        MainFormInfo.MeshOutputTPGPG3 = _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked
        MainFormInfo.MeshOutputTPGPG4 = _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked
        ' TcoH is a mesh-output field, but it is taken from the HADCP-output check box.
        MainFormInfo.MeshOutputTcoH = _MainForm.CheckBox_HadcpOutput_TcoH.Checked
        ' KML velocity, bedload and legend outputs are each a separate flag.
        MainFormInfo.KmlOutputVelocityData = _MainForm.CheckBox_OutputKml_Velocity.Checked
        MainFormInfo.KmlOutputBedloadData = _MainForm.CheckBox_OutputKml_Bedload.Checked
        MainFormInfo.KmlOutputLegendData = _MainForm.CheckBox_OutputKml_Legend.Checked
        MainFormInfo.BedloadVel = _MainForm.CheckBox_BedloadVel.Checked
        MainFormInfo.PointCloud = _MainForm.CheckBox_PointCloud.Checked
        ' The beam-use flags are independent check boxes. The percent-good choice that follows
        ' comes from radio buttons, one flag per option.
        MainFormInfo.UseBeam1 = _MainForm.CheckBox_Beam1.Checked
        MainFormInfo.UseBeam2 = _MainForm.CheckBox_Beam2.Checked
        MainFormInfo.UseBeam3 = _MainForm.CheckBox_Beam3.Checked
        MainFormInfo.UseBeam4 = _MainForm.CheckBox_Beam4.Checked
        MainFormInfo.UsePG1 = _MainForm.RadioButton_PG1.Checked
        MainFormInfo.UsePG2 = _MainForm.RadioButton_PG2.Checked
        MainFormInfo.UsePG3 = _MainForm.RadioButton_PG3.Checked
        MainFormInfo.UsePG4 = _MainForm.RadioButton_PG4.Checked
        MainFormInfo.UsePG1P4 = _MainForm.RadioButton_PG1P4.Checked
        ' The data-cut switch comes from CheckBox_SideRobeCut. Its amount comes from the
        ' valSideLobeCut control's Value.
        MainFormInfo.UseDataCut = _MainForm.CheckBox_SideRobeCut.Checked
        MainFormInfo.DataCutValue = _MainForm.valSideLobeCut.Value
        ' Sensor direction up and down are stored as two separate Booleans.
        MainFormInfo.UseSensorDirectionUp = _MainForm.RadioButton_SensorDirection_Up.Checked
        MainFormInfo.UseSensorDirectionDown = _MainForm.RadioButton_SensorDirection_Down.Checked
        MainFormInfo.CanAutoLRReverse = _MainForm.CheckBox_AutoLRReverse.Checked
        MainFormInfo.ConterXKyori = _MainForm.RadioButton_ConterX_Kyori.Checked      '距離等間隔を取得
        MainFormInfo.ConterXKyoriEvenlySpaced = _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked
        ' The spaced count is the combo's Text, so a typed value is stored as-is.
        MainFormInfo.ConterXKyoriEvenlySpacedCount = _MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text
        ' The pitch value is copied as raw text. Its unit is a combo SelectedIndex, so an empty
        ' selection stores -1.
        MainFormInfo.ConterXKyoriPitch = _MainForm.RadioButton_ConterX_Kyori_Picth.Checked
        MainFormInfo.ConterXKyoriPitchValue = _MainForm.TextBox_ConterX_Kyori_Picth.Text
        MainFormInfo.ConterXKyoriPitchType = _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex

        ' The max-distance check box drives ConterXScaleFixed. The box's name does not match the
        ' field name.
        MainFormInfo.ConterXScaleFixed = _MainForm.CheckBox_ConterX_Kyori_MaxDistance.Checked      '距離の最大固定有無取得

        '時間の設定を取得
        MainFormInfo.ConterXJikan = _MainForm.RadioButton_ConterX_Jikan.Checked
        ' The time-axis spaced flag and its count come from their own radio button and combo, and
        ' the count is stored as the combo's Text.
        MainFormInfo.ConterXJikanEvenlySpaced = _MainForm.RadioButton_ConterX_Jikan_Spaced.Checked              '時間等間隔を取得
        MainFormInfo.ConterXJikanEvenlySpacedCount = _MainForm.ComboBox_ConterX_Jikan_SpacedCount.Text
        ' These repeat the earlier daily, monthly and in-minutes reads from the same controls, so
        ' the stored flags and texts do not change.
        MainFormInfo.ConterXJikanDaily = _MainForm.RadioButton_ConterX_Jikan_Daily.Checked
        MainFormInfo.ConterXJikanDailyValue = _MainForm.Combo_CoX_Jikan_Daily.Text
        MainFormInfo.ConterXJikanMonthly = _MainForm.RadioButton_ConterX_Jikan_Monthly.Checked
        MainFormInfo.ConterXJikanMonthlyValue = _MainForm.ComboBox_ConterX_Jikan_Monthly.Text
        MainFormInfo.ConterXJikanInMinutes = _MainForm.RadioButton_ConterX_Jikan_InMinutes.Checked
        MainFormInfo.ConterXJikanInMinutesValue = _MainForm.Combo_CoX_Jikan_Min.Text


        ' Display overlay options are independent check boxes.
        MainFormInfo.DisplaySidelobe = _MainForm.CheckBox_DisplaySidelobe.Checked
        MainFormInfo.SideCut = _MainForm.CheckBox_SideCut.Checked
        MainFormInfo.DisplayBottomLine = _MainForm.CheckBox_DisplayBottomLine.Checked
        MainFormInfo.DisplayBottomDraw = _MainForm.CheckBox_DisplayBottomDraw.Checked
        MainFormInfo.DisplaySurfaceLine = _MainForm.CheckBox_DisplaySurfaceLine.Checked
        MainFormInfo.DisplayAirMasking = _MainForm.CheckBox_DisplayAirMasking.Checked
        ' The RTK/bottom-track combination flag is read from its own check box.
        MainFormInfo.RTK_BTcombo = _MainForm.CheckBoxRTK_BTcombo.Checked

        ' The same check box feeds both settings objects, so the main and discharge negative-value
        ' cuts match after every call.
        MainFormInfo.CanNegativeValueCut = _MainForm.CheckMain_NegativeCut.Checked
        DischargeFormInfo.CanNegativeValueCut = _MainForm.CheckMain_NegativeCut.Checked
    End Sub

End Module
