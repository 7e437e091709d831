' Loads the settings held in Pblc.MainFormInfo into the main form's controls in one pass. Most
' lines are direct copies: booleans go into Checked, numbers into Value or SelectedIndex, and
' values into Text. Pblc.IsMainWorking is True from the first assignment to the last, marking the
' fill as one bulk operation. A few values are derived rather than copied: the folder path falls
' back to the text box when the stored folder is missing, and VScrollBar_Magnetic takes tenths of
' SetHenkaku. The draw-source buttons are picked from the tracking-source flags, and the bin
' selector is cleared when ZensoHeikin is set. Some controls are assigned more than once, so
' statement order decides what the user finally sees.
Imports System.IO

Partial Public Module MainFormAction

    ''' <summary>
    ''' プロジェクト情報から、フォームの全てのコントロールに数字や文字を変換し代入する。
    ''' </summary>
    Public Sub Item2UI()
        ' Raised before any control changes and lowered only at the last statement. There is no
        ' Try/Finally, so if an assignment below throws (for example, a NumericUpDown value
        ' outside its Minimum..Maximum), the method exits with the flag still True.
        Pblc.IsMainWorking = True

        ' The stored folder is shown only if it exists on disk at this moment. Otherwise the
        ' stored path is overwritten with whatever the text box already holds, so a missing folder
        ' is dropped from the settings instead of being displayed. This is the only statement here
        ' that writes into MainFormInfo.
        If Directory.Exists(Pblc.MainFormInfo.InitialFolderPath) Then _MainForm.TextBox_FolderPath.Text = Pblc.MainFormInfo.InitialFolderPath Else Pblc.MainFormInfo.InitialFolderPath = _MainForm.TextBox_FolderPath.Text
        _MainForm.ComboBox_Extention.Text = Pblc.MainFormInfo.InitialExtention
        _MainForm.TextBox_OutputSubtitle.Text = Pblc.MainFormInfo.InitialSubFileName

        ' These four reference-source buttons are set one after another from independent flags.
        ' Where radio buttons share a container, WinForms unchecks the siblings when one becomes
        ' checked. So if more than one flag is True, the last True assignment wins, and if all are
        ' False, none of the buttons is left checked.
        _MainForm.RadioButton_Settings_Reference_BT.Checked = Pblc.MainFormInfo.SettingsReferenceBT
        _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = Pblc.MainFormInfo.SettingsReferenceOuterGGA
        _MainForm.RadioButton_Settings_Reference_None.Checked = Pblc.MainFormInfo.SettingsReferenceNone
        _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked = Pblc.MainFormInfo.SettingsReferenceOuterVTG

        _MainForm.RadioButton_Settings_Location_Earth.Checked = Pblc.MainFormInfo.SettingsLocationEarth
        _MainForm.RadioButton_Settings_Location_Ship.Checked = Pblc.MainFormInfo.SettingsLocationShip
        _MainForm.RadioButton_Settings_Location_Machine.Checked = Pblc.MainFormInfo.SettingsLocationMachine
        ' Compass source and misalignment mode follow the same rule as the reference buttons: each
        ' button takes its own flag, so the form shows a single clear choice only when exactly one
        ' flag per group is True.
        _MainForm.RadioButton_Settings_ADCPCompass.Checked = Pblc.MainFormInfo.SettingsADCPCompass
        _MainForm.RadioButton_Settings_GNSSCompass.Checked = Pblc.MainFormInfo.SettingsGNSSCompass
        _MainForm.RadioButton_Settings_Magnetic.Checked = Pblc.MainFormInfo.SettingsMagnetic
        _MainForm.RadioButton_Settings_InnerCompassAuto.Checked = Pblc.MainFormInfo.SettingsInnerCompass
        _MainForm.RadioButton_Settings_MisalignmentBulk.Checked = Pblc.MainFormInfo.SettingsMisAlignmentBulk
        _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked = Pblc.MainFormInfo.SettingsMisAlignmentAnyEns

        ' NumericUpDown.Value throws ArgumentOutOfRangeException for a value outside the control's
        ' Minimum..Maximum, so each stored number must fit the range set on its control. CDec
        ' converts the stored number to Decimal before the range check happens.
        _MainForm.Numeric_Henkaku.Value = CDec(Pblc.MainFormInfo.SetHenkaku)
        _MainForm.Numeric_GNSScompas_Offset.Value = CDec(Pblc.MainFormInfo.SettingsOffsetValue)
        _MainForm.NumericUpDown_Settings_MisAlignment.Value = CDec(Pblc.MainFormInfo.SettingsMissAlignmentValue)

        ' The scroll bar works in tenths, so the stored value is multiplied by 10 and converted
        ' with CInt, which rounds half to even. For example, 7.3 gives 73, -5.6 gives -56, and
        ' 7.25 gives 72.5, which becomes 72.
        Dim vb As Integer = CInt(Pblc.MainFormInfo.SetHenkaku * 10)
        ' Unlike the NumericUpDown assignments above, an out-of-range value is not forced in here.
        ' The scroll bar keeps its previous position, so it and Numeric_Henkaku can then show
        ' different values.
        If _MainForm.VScrollBar_Magnetic.Minimum <= vb AndAlso vb <= _MainForm.VScrollBar_Magnetic.Maximum Then _MainForm.VScrollBar_Magnetic.Value = vb

        _MainForm.RB_BT2BeamAve.Checked = Pblc.MainFormInfo.SettingsWaterCalculationBT2BeamAverage '水深2ビーム平均
        ' The depth-source buttons, and the freshwater/seawater pair further down, follow the same
        ' last-True-wins behaviour wherever they share a container.
        _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked = Pblc.MainFormInfo.SettingsWaterCalculationBT4BeamAverage
        _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked = Pblc.MainFormInfo.SettingsWaterCalculationVerticalBeam
        _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked = Pblc.MainFormInfo.SettingsWaterCalculationDBT
        _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked = Pblc.MainFormInfo.SettingsWaterCalculationVADCPBeam '水深VADCPビーム補正
        _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = Pblc.MainFormInfo.SettingsWaterCalculationHydraulicSensor '水深水圧補正
        _MainForm.RB_Freshwater.Checked = Pblc.MainFormInfo.SettingsWaterCalculationWaterTypeFresh
        _MainForm.RB_Seawater.Checked = Pblc.MainFormInfo.SettingsWaterCalculationWaterTypeSea
        ' Check boxes are independent of each other, so every combination of these flags is
        ' reproduced exactly as stored.
        _MainForm.CheckBox_BTrangeTiltHosei.Checked = Pblc.MainFormInfo.SettingsWaterCalculationTiltCorrection
        _MainForm.Check_BottomBase.Checked = Pblc.MainFormInfo.SettingsWaterCalculationBottomPosition
        _MainForm.Check_SurfaceBase.Checked = Pblc.MainFormInfo.SettingsWaterCalculationSurfacePosition
        _MainForm.CheckBox_BTRangeInterPolate.Checked = Pblc.MainFormInfo.AnalysisBTRangeCompletion '水深補完
        ' ComboBox.SelectedIndex accepts -1 (no selection) or an index below the item count; any
        ' other value throws ArgumentOutOfRangeException. So BTHokanType must index an item
        ' already loaded into the list when this runs.
        _MainForm.ComboBox_BTHokanType.SelectedIndex = Pblc.MainFormInfo.BTHokanType '水深補完タイプ
        ' The offset boxes receive the stored values as text. Nothing here checks or parses them,
        ' so whatever is stored appears unchanged in the box.
        _MainForm.TextBox_SurfaceOffset_m.Text = Pblc.MainFormInfo.SettingsSurfaceOffset_m 'オフセット
        _MainForm.TextBox_kissui.Text = Pblc.MainFormInfo.SettingsOffsetSensorValue
        _MainForm.TextBox_offsetX.Text = Pblc.MainFormInfo.SettingsOffsetWaterValueX
        _MainForm.TextBox_offsetY.Text = Pblc.MainFormInfo.SettingsOffsetWaterValueY
        _MainForm.TextBox_offsetZ.Text = Pblc.MainFormInfo.SettingsOffsetWaterValue
        _MainForm.TextBox_BottomUpOffset.Text = Pblc.MainFormInfo.SettingsOffsetfromBottom

        ' The four noise thresholds go through the same Decimal conversion and range rule as the
        ' numeric controls above. A single out-of-range value stops the method before any later
        ' control is filled.
        _MainForm.Noise_MaxVelocity.Value = CDec(Pblc.MainFormInfo.AnalysisNoiseMaxVelocityValue)
        _MainForm.Noise_PG4.Value = CDec(Pblc.MainFormInfo.AnalysisNoisePercentGoodFourValue)
        _MainForm.Noise_Corri.Value = CDec(Pblc.MainFormInfo.AnalysisNoiseCorrilationValue)
        _MainForm.Noise_ErrorVel.Value = CDec(Pblc.MainFormInfo.AnalysisNoiseErrorVerocityValue)

        _MainForm.CheckBox_CurrentInterpolate.Checked = Pblc.MainFormInfo.AnalysisMissingCompletion
        _MainForm.CheckBox_SideRobeCut.Checked = Pblc.MainFormInfo.UseDataCut
        _MainForm.valSideLobeCut.Value = CDec(Pblc.MainFormInfo.DataCutValue)
        ' The up/down pair is set from two separate flags; if both are False, neither direction is
        ' shown as chosen.
        _MainForm.RadioButton_SensorDirection_Up.Checked = Pblc.MainFormInfo.UseSensorDirectionUp
        _MainForm.RadioButton_SensorDirection_Down.Checked = Pblc.MainFormInfo.UseSensorDirectionDown
        _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked = Pblc.MainFormInfo.MeshOutputTcoZ4Beam
        _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked = Pblc.MainFormInfo.MeshOutputTcoZ5Beam
        _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked = Pblc.MainFormInfo.MeshOutputTcoZTiltCorrection
        _MainForm.CheckBox_TrackLinear.Checked = Pblc.MainFormInfo.TrackLinear
        ' The auto/manual buttons and the manual fixed value are copied even when TrackLinear is
        ' False, so these sub-options keep their stored state whether or not the check box is on.
        _MainForm.RadioButton_TrackLinear_Auto.Checked = Pblc.MainFormInfo.TrackLinearTypeAuto
        _MainForm.RadioButton_TrackLinear_Manual.Checked = Pblc.MainFormInfo.TrackLinearTypeManual
        _MainForm.NumericUpDown_Linear_ManualFixed.Value = CDec(Pblc.MainFormInfo.AnalysisLinearManualFixedValue)

        ' The four TSW direction buttons are set in sequence. The manual fixed value is copied
        ' regardless of which direction mode is chosen, and it is subject to the NumericUpDown
        ' range rule.
        _MainForm.RadioB_SW_EnsOrthogonal.Checked = Pblc.MainFormInfo.TSWEnsembleNonstop
        _MainForm.RadioB_SW_sectionOrthogonal.Checked = Pblc.MainFormInfo.TSWCrossDir
        _MainForm.RadioButton_SW_Ave.Checked = Pblc.MainFormInfo.TSWAveDir
        _MainForm.RadioButton_SW_ManualFix.Checked = Pblc.MainFormInfo.TSWManualFix

        _MainForm.NumericUpDown_SW_ManualFixed.Value = CDec(Pblc.MainFormInfo.TSWManualFixValue)
        _MainForm.RadioButton_SW_Mag.Checked = Pblc.MainFormInfo.TSWMag
        _MainForm.RadioButton_SW_28.Checked = Pblc.MainFormInfo.TSW28

        _MainForm.CheckBox_Hadcp_CalcHadcp.Checked = Pblc.MainFormInfo.HadcpSelectHadcpVelocity
        ' Only one beam pair should end up checked. If several pair flags are True and the buttons
        ' share a container, the last True assignment decides.
        _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked = Pblc.MainFormInfo.HadcpBeamSelect2to1
        _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked = Pblc.MainFormInfo.HadcpBeamSelect2to3
        _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked = Pblc.MainFormInfo.HadcpBeamSelect3to1
        _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked = Pblc.MainFormInfo.HadcpBeamSelect3to4
        ' The beam angle is restored as text without validation, the same as the offset boxes.
        _MainForm.TextBox_Hadcp_BeamSelect_BeamAngle.Text = Pblc.MainFormInfo.HadcpBeamSelectBeamAngleValue
        _MainForm.CheckBox_Hadcp_BeamSelect_XPlusMinus.Checked = Pblc.MainFormInfo.HadcpBeamSelectXPlusMinus

        ' Each output check box maps one flag to one control, with no dependency between them, so
        ' the order of these lines does not matter.
        _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked = Pblc.MainFormInfo.MeshOutputBeamLocationBeam1
        _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked = Pblc.MainFormInfo.MeshOutputBeamLocationBeam2
        _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked = Pblc.MainFormInfo.MeshOutputBeamLocationBeam3
        _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked = Pblc.MainFormInfo.MeshOutputBeamLocationBeam4
        _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked = Pblc.MainFormInfo.MeshOutputEarthLocationTcoE
        _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked = Pblc.MainFormInfo.MeshOutputEarthLocationTcoN
        _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked = Pblc.MainFormInfo.MeshOutputMachineShipLocationTcoX
        _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked = Pblc.MainFormInfo.MeshOutputMachineShipLocationTcoY
        _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked = Pblc.MainFormInfo.MeshOutputSWSW1
        _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked = Pblc.MainFormInfo.MeshOutputSWSW2
        _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked = Pblc.MainFormInfo.MeshOutputSWSW3
        _MainForm.CheckBox_MeshOutput_TSW.Checked = Pblc.MainFormInfo.MeshOutputTSW
        _MainForm.CheckBox_MeshOutput_TcoV.Checked = Pblc.MainFormInfo.MeshOutputTcoV
        _MainForm.CheckBox_MeshOutput_TcoZ.Checked = Pblc.MainFormInfo.MeshOutputTcoZ
        _MainForm.CheckBox_MeshOutput_TErr.Checked = Pblc.MainFormInfo.MeshOutputTErr
        _MainForm.CheckBox_MeshOutput_TABT.Checked = Pblc.MainFormInfo.MeshOutputTABT
        _MainForm.CheckBox_MeshOutput_TFLUX.Checked = Pblc.MainFormInfo.MeshOutputTFLUX
        _MainForm.CheckBox_MeshOutput_TDir.Checked = Pblc.MainFormInfo.MeshOutputTDir

        _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeam1
        _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeam2
        _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeam3
        _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeam4
        _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeam5
        _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked = Pblc.MainFormInfo.MeshOutputTcoIBeamAverage
        _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked = Pblc.MainFormInfo.MeshOutputTcorBeam1
        _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked = Pblc.MainFormInfo.MeshOutputTcorBeam2
        _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked = Pblc.MainFormInfo.MeshOutputTcorBeam3
        _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked = Pblc.MainFormInfo.MeshOutputTcorBeam4
        _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked = Pblc.MainFormInfo.MeshOutputTcorBeam5
        _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked = Pblc.MainFormInfo.MeshOutputTcorBeamAverage
        _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked = Pblc.MainFormInfo.MeshOutputTPGPG1
        _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked = Pblc.MainFormInfo.MeshOutputTPGPG1P4
        _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked = Pblc.MainFormInfo.MeshOutputTPGPG2
        _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked = Pblc.MainFormInfo.MeshOutputTPGPG3
        _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked = Pblc.MainFormInfo.MeshOutputTPGPG4
        _MainForm.CheckBox_HadcpOutput_TcoH.Checked = Pblc.MainFormInfo.MeshOutputTcoH
        _MainForm.CheckBox_SensorOutput_AttitudeData.Checked = Pblc.MainFormInfo.SensorOutputAttitudeData
        _MainForm.CheckBox_SensorOutput_BasicData.Checked = Pblc.MainFormInfo.SensorOutputBasicData
        _MainForm.CheckBox_SensorOutput_LocationData.Checked = Pblc.MainFormInfo.SensorOutputLocationData
        _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked = Pblc.MainFormInfo.SensorOutputWaterPressureSensorData
        _MainForm.CheckBox_SensorOutput_XYZData.Checked = Pblc.MainFormInfo.SensorOutputXYZData
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = Pblc.MainFormInfo.SensorOutputXYZDataOutputItemLatLogLocation
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = Pblc.MainFormInfo.SensorOutputXYZDataOutputItemPlaneLocationMath
        _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = Pblc.MainFormInfo.SensorOutputXYZDataOutputItemPlaneLocationSurvey
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked = Pblc.MainFormInfo.SensorOutputXYZDataOutputItemXYLocation
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZBeam1
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZBeam2
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZBeam3
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZBeam4
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZFourPointSpace
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZTiltCorrection
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked = Pblc.MainFormInfo.SensorOutputXYZDataXYZVerticalBeam
        ' Both combo boxes follow the SelectedIndex rule: -1 clears the selection, and an index
        ' past the item list throws.
        _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.SelectedIndex = Pblc.MainFormInfo.SensorOutputXYZDataGeodeticType
        _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.SelectedIndex = Pblc.MainFormInfo.SensorOutputXYZDataSystemNumber

        _MainForm.CheckBox_SIMoutput.Checked = Pblc.MainFormInfo.SensorOutputSIM
        _MainForm.TextBox_SIMoffset.Text = Pblc.MainFormInfo.SensorOutputSIMoffset

        _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveLayers
        _MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveMovingHorizontalMesure
        _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandSpeed
        _MainForm.CheckBox_MovingObserve_Axis.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAxis
        ' The two numeric values are turned into text with ToString, which formats using the
        ' current culture. For example, 0.5 shows as "0,5" where the decimal separator is a comma.
        _MainForm.TextBox_MovingObserve_Axis.Text = Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAxisValue.ToString
        _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAmount
        _MainForm.TextBox_MovingObserve_AveParticleSize.Text = Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAvePerticleSize.ToString
        _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked = Pblc.MainFormInfo.VectorOutputMovingObserveVerticalAverage

        _MainForm.CheckBox_OutputKml_Velocity.Checked = Pblc.MainFormInfo.KmlOutputVelocityData
        _MainForm.CheckBox_OutputKml_Bedload.Checked = Pblc.MainFormInfo.KmlOutputBedloadData
        _MainForm.CheckBox_OutputKml_Legend.Checked = Pblc.MainFormInfo.KmlOutputLegendData

        _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked = Pblc.MainFormInfo.AnalysisUnitDistanceCm
        _MainForm.RadioButton_Analysis_Unit_Distance_M.Checked = Pblc.MainFormInfo.AnalysisUnitDistanceM
        _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked = Pblc.MainFormInfo.AnalysisUnitVelocityCm
        _MainForm.RadioButton_Analysis_Unit_Velocity_K.Checked = Pblc.MainFormInfo.AnalysisUnitVelocityK
        _MainForm.CheckBox_Analysis_Average.Checked = Pblc.MainFormInfo.UseAverage
        _MainForm.RadioButton_Average_Box.Checked = Pblc.MainFormInfo.AverageBox
        ' The box, distance, time and move values are copied into their text boxes whichever
        ' averaging mode is selected, so switching modes later shows the stored numbers.
        _MainForm.TextBox_Average_Box.Text = Pblc.MainFormInfo.AverageBoxValue
        _MainForm.TextBox_Average_Distance.Text = Pblc.MainFormInfo.AverageDistanceValue
        _MainForm.RadioButton_Average_Distance.Checked = Pblc.MainFormInfo.AverageDistance
        _MainForm.RadioButton_Average_Time.Checked = Pblc.MainFormInfo.AverageTime
        _MainForm.RadioButton_Average_Time_Every.Checked = Pblc.MainFormInfo.AverageTimeEvery
        _MainForm.RadioButton_Average_Time_Start.Checked = Pblc.MainFormInfo.AverageTimeStart
        _MainForm.TextBox_Average_Time_Minute.Text = Pblc.MainFormInfo.AverageTimeMinuteValue
        _MainForm.TextBox_Average_Time_Second.Text = Pblc.MainFormInfo.AverageTimeSecondValue
        _MainForm.CheckBox_Average_Move.Checked = Pblc.MainFormInfo.AverageMove
        _MainForm.TextBox_Average_MoveX.Text = Pblc.MainFormInfo.AverageMoveXValue
        _MainForm.TextBox_Average_MoveY.Text = Pblc.MainFormInfo.AverageMoveYValue

        ' The four tracking-source buttons take their flags directly; the same flags are then
        ' reused to pick a draw button.
        _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = Pblc.MainFormInfo.MeshOutputMovingObserveBottomTrack
        _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = Pblc.MainFormInfo.MeshOutputMovingObserveInnerGGA
        _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = Pblc.MainFormInfo.MeshOutputMovingObserveOuterGGA
        _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = Pblc.MainFormInfo.MeshOutputMovingObserveOuterVTG
        ' RadioButtonDrawBT first takes the bottom-track flag. The block below may then check a
        ' different draw button.
        _MainForm.RadioButtonDrawBT.Checked = Pblc.MainFormInfo.MeshOutputMovingObserveBottomTrack
        ' Picks one draw button from the tracking flags in priority order: GGA (inner or outer),
        ' then VTG, then bottom track. For example, if InnerGGA and BottomTrack are both True,
        ' DrawBT is set True above, then DrawGGA is checked here.
        If Pblc.MainFormInfo.MeshOutputMovingObserveOuterGGA Or Pblc.MainFormInfo.MeshOutputMovingObserveInnerGGA Then
            _MainForm.RadioButtonDrawGGA.Checked = True
        ElseIf Pblc.MainFormInfo.MeshOutputMovingObserveOuterVTG Then
            _MainForm.RadioButtonDrawVTG.Checked = True
        ElseIf Pblc.MainFormInfo.MeshOutputMovingObserveBottomTrack Then
            _MainForm.RadioButtonDrawBT.Checked = True
        End If

        _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Checked = Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDecimal
        _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Checked = Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDegreesSeconds
        _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked = Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatIrregular60Digit
        _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Checked = Pblc.MainFormInfo.SensorOutputXYZDataZAbove
        _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Checked = Pblc.MainFormInfo.SensorOutputXYZDataZDepth

        _MainForm.CheckBox_ZahyoRock.Checked = Pblc.MainFormInfo.ZahyoHozi
        _MainForm.CheckBox_TrackVectorLegend.Checked = Pblc.MainFormInfo.TrackVectorLegend
        _MainForm.CheckBox_TrackHihyoji.Checked = Pblc.MainFormInfo.TrackHihyoji
        _MainForm.CheckBox_VectorHihyoji.Checked = Pblc.MainFormInfo.VectorHihyoji
        _MainForm.CheckBox_YabaneHyozi.Checked = Pblc.MainFormInfo.YabaneHyozi
        _MainForm.CheckBox_BedloadVel.Checked = Pblc.MainFormInfo.BedloadVel
        _MainForm.CheckBox_PointCloud.Checked = Pblc.MainFormInfo.PointCloud
        ' RadioButtonDrawBT, RadioButtonDrawCombo and RadioButtonDrawGGA are assigned again from
        ' their own flags. For those three, these lines decide the final state and replace what
        ' the tracking-source block set. For example, OuterGGA True but GGA False gets DrawGGA
        ' checked by the block, then unchecked here. RadioButtonDrawVTG is not assigned here, so
        ' it keeps the block's result unless a sibling in its container becomes checked.
        _MainForm.RadioButtonDrawBT.Checked = Pblc.MainFormInfo.BT
        _MainForm.RadioButtonDrawCombo.Checked = Pblc.MainFormInfo.Combo
        _MainForm.RadioButtonDrawGGA.Checked = Pblc.MainFormInfo.GGA

        _MainForm.CheckBox_ShowDirection.Checked = Pblc.MainFormInfo.ShowDirection
        _MainForm.CheckBox_ZensoHeikin.Checked = Pblc.MainFormInfo.ZensoHeikin
        ' When ZensoHeikin is True, the bin list is cleared with -1 and the stored SelectBin is
        ' ignored. Otherwise SelectBin must be a valid index, or the assignment throws.
        If Pblc.MainFormInfo.ZensoHeikin = True Then
            _MainForm.ComboBox_SelectBin.SelectedIndex = -1
        Else
            _MainForm.ComboBox_SelectBin.SelectedIndex = Pblc.MainFormInfo.SelectBin
        End If
        ' Runs after the index is settled on either branch, so it always receives the final
        ' selection, including the empty one.
        myFnc.DisplayComboBoxSelectedText(_MainForm.ComboBox_SelectBin)
        _MainForm.CheckBoxGrid.Checked = Pblc.MainFormInfo.Grid
        ' The grid count and the ConterX counts and values are restored through Text rather than
        ' SelectedIndex. So, unlike the index assignments, a stored value that matches no list
        ' item does not throw here.
        _MainForm.ComboBox_GridCount.Text = Pblc.MainFormInfo.GridSplitCount
        _MainForm.CheckBox_Beam1.Checked = Pblc.MainFormInfo.UseBeam1
        _MainForm.CheckBox_Beam2.Checked = Pblc.MainFormInfo.UseBeam2
        _MainForm.CheckBox_Beam3.Checked = Pblc.MainFormInfo.UseBeam3
        _MainForm.CheckBox_Beam4.Checked = Pblc.MainFormInfo.UseBeam4
        ' The five PG buttons follow the last-True-wins behaviour if they share a container; the
        ' four beam check boxes above are independent.
        _MainForm.RadioButton_PG1.Checked = Pblc.MainFormInfo.UsePG1
        _MainForm.RadioButton_PG2.Checked = Pblc.MainFormInfo.UsePG2
        _MainForm.RadioButton_PG3.Checked = Pblc.MainFormInfo.UsePG3
        _MainForm.RadioButton_PG4.Checked = Pblc.MainFormInfo.UsePG4
        _MainForm.RadioButton_PG1P4.Checked = Pblc.MainFormInfo.UsePG1P4
        _MainForm.CheckBox_AutoLRReverse.Checked = Pblc.MainFormInfo.CanAutoLRReverse

        ' The distance-axis options are copied from independent flags. The pitch value and spaced
        ' count are restored whichever option is active.
        _MainForm.RadioButton_ConterX_Kyori.Checked = Pblc.MainFormInfo.ConterXKyori
        _MainForm.RadioButton_ConterX_Kyori_Spaced.Checked = Pblc.MainFormInfo.ConterXKyoriEvenlySpaced
        _MainForm.ComboBox_ConterX_Kyori_SpacedCount.Text = Pblc.MainFormInfo.ConterXKyoriEvenlySpacedCount
        _MainForm.RadioButton_ConterX_Kyori_Picth.Checked = Pblc.MainFormInfo.ConterXKyoriPitch
        _MainForm.TextBox_ConterX_Kyori_Picth.Text = Pblc.MainFormInfo.ConterXKyoriPitchValue
        ' This follows the same pattern as the bin selector: set the index (which must be -1 or in
        ' range), then call DisplayComboBoxSelectedText with the control so it sees the settled
        ' selection.
        _MainForm.ComboBox_ConterX_Kyori_PicthUnit.SelectedIndex = Pblc.MainFormInfo.ConterXKyoriPitchType
        myFnc.DisplayComboBoxSelectedText(_MainForm.ComboBox_ConterX_Kyori_PicthUnit)

        _MainForm.CheckBox_ConterX_Kyori_MaxDistance.Checked = Pblc.MainFormInfo.ConterXScaleFixed

        ' The time-axis options mirror the distance-axis ones. Each option's value is restored as
        ' text alongside its button, whether or not that button ends up checked.
        _MainForm.RadioButton_ConterX_Jikan.Checked = Pblc.MainFormInfo.ConterXJikan
        _MainForm.RadioButton_ConterX_Jikan_Spaced.Checked = Pblc.MainFormInfo.ConterXJikanEvenlySpaced
        _MainForm.ComboBox_ConterX_Jikan_SpacedCount.Text = Pblc.MainFormInfo.ConterXJikanEvenlySpacedCount
        _MainForm.RadioButton_ConterX_Jikan_Daily.Checked = Pblc.MainFormInfo.ConterXJikanDaily
        _MainForm.Combo_CoX_Jikan_Daily.Text = Pblc.MainFormInfo.ConterXJikanDailyValue
        _MainForm.RadioButton_ConterX_Jikan_Monthly.Checked = Pblc.MainFormInfo.ConterXJikanMonthly
        _MainForm.ComboBox_ConterX_Jikan_Monthly.Text = Pblc.MainFormInfo.ConterXJikanMonthlyValue
        _MainForm.RadioButton_ConterX_Jikan_InMinutes.Checked = Pblc.MainFormInfo.ConterXJikanInMinutes
        _MainForm.Combo_CoX_Jikan_Min.Text = Pblc.MainFormInfo.ConterXJikanInMinutesValue

        ' These display and cut check boxes are independent flags copied one to one.
        _MainForm.CheckBox_DisplaySidelobe.Checked = Pblc.MainFormInfo.DisplaySidelobe
        _MainForm.CheckBox_SideCut.Checked = Pblc.MainFormInfo.SideCut
        _MainForm.CheckBox_DisplayBottomLine.Checked = Pblc.MainFormInfo.DisplayBottomLine
        _MainForm.CheckBox_DisplayBottomDraw.Checked = Pblc.MainFormInfo.DisplayBottomDraw
        _MainForm.CheckBox_DisplaySurfaceLine.Checked = Pblc.MainFormInfo.DisplaySurfaceLine
        _MainForm.CheckBox_DisplayAirMasking.Checked = Pblc.MainFormInfo.DisplayAirMasking
        _MainForm.CheckBoxRTK_BTcombo.Checked = Pblc.MainFormInfo.RTK_BTcombo
        _MainForm.CheckMain_NegativeCut.Checked = Pblc.MainFormInfo.CanNegativeValueCut

        ' Lowered only after the last control is filled; any early exit above leaves it set.
        Pblc.IsMainWorking = False
    End Sub

End Module
