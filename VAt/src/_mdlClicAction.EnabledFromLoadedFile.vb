' Brings the main form's enabled and checked states in line with what the loaded observation file
' contains. ChangeEnabledFromLoadedFile reads flags and settings from the shared VAt.Pblc state
' and turns the matching controls on or off. The flags cover GGA, VTG, HDT and DBT data, bottom
' track, percent-good, the vertical, fifth and VADCP beams, the pressure sensor, beam coordinate
' mode, observation and device type, ensemble count and the ADCP clock. The method runs as one
' long sequence in which later blocks often overwrite a control set earlier, so the last
' assignment is the one that holds and moving a block changes the result. VAt.Pblc must already
' describe the loaded file when this is called.
Imports adcp_pd0

Partial Public Module _mdlClicAction

    ''' <summary>
    ''' targetForm gets most changes, but many blocks write to the default _MainForm or
    ''' My.Forms._MainForm instead. When targetForm is a different instance, those settings reach
    ''' the default form, not the one passed in. Of VAt.Pblc, only the two PictureOutputInfo flags
    ''' are written.
    ''' </summary>
    Public Sub ChangeEnabledFromLoadedFile(targetForm As VAt._MainForm)
        ' Counts how many of the three track sources (bottom track, GGA, VTG) are present. VB
        ' starts it at 0, and it decides the combined-track drawing option.
        Dim onlyOneDataCount As Integer

        ' GGA presence gates the location-related controls: lat/long output, its format group, map
        ' selection and the TcoX/TcoY mesh items. Several of these are set again later (GNSS
        ' compass by HDT, lat/long by bottom track and the GGA check below, TcoX/TcoY by beam
        ' mode), so the values here are provisional.
        If VAt.Pblc.HasGGAsomething Then
            targetForm.RadioButton_Settings_GNSSCompass.Enabled = True
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = True
            targetForm.GroupBox_SensorOutput_XYZData_LatLogFormat.Enabled = True
            targetForm.ToolStripButton_SelectGoogleMap.Enabled = True

            ' The moving-observation options need both GGA and observation data type value 0. With
            ' GGA but any other type they are turned off.
            If VAt.Pblc.ObservationDataType = 0 Then
                targetForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = True
                targetForm.CheckBox_MovingObserve_Axis.Enabled = True
                targetForm.CheckBox_MovingObserve_QuicksandAmount.Enabled = True
                targetForm.TextBox_MovingObserve_Axis.Enabled = True
                targetForm.TextBox_MovingObserve_AveParticleSize.Enabled = True
                targetForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Enabled = True
            Else
                targetForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = False
                targetForm.CheckBox_MovingObserve_Axis.Enabled = False
                targetForm.CheckBox_MovingObserve_QuicksandAmount.Enabled = False
                targetForm.TextBox_MovingObserve_Axis.Enabled = False
                targetForm.TextBox_MovingObserve_AveParticleSize.Enabled = False
                targetForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Enabled = False
            End If


            targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = True
            targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Enabled = True
        Else
            ' Without GGA the lat/long output is also unchecked, so a selection from a previous
            ' file does not survive into one with no positions.
            targetForm.RadioButton_Settings_GNSSCompass.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False
            targetForm.GroupBox_SensorOutput_XYZData_LatLogFormat.Enabled = False
            targetForm.ToolStripButton_SelectGoogleMap.Enabled = False
            targetForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = False
            targetForm.CheckBox_MovingObserve_Axis.Enabled = False
            targetForm.CheckBox_MovingObserve_QuicksandAmount.Enabled = False
            targetForm.TextBox_MovingObserve_Axis.Enabled = False
            targetForm.TextBox_MovingObserve_AveParticleSize.Enabled = False
            targetForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Enabled = False


            targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = False
            targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Enabled = False
        End If

        ' Comparing the flag to 0 tests for False. With no VTG data and outer VTG as the current
        ' tracking source, the selection moves to the first source found in the order bottom
        ' track, external GGA, internal GGA. If none is found it falls back to internal GGA even
        ' when that has no data.
        If VAt.Pblc.HasAnyVTGData = 0 Then
            If targetForm.RadioButton_TrackingSource_OuterVTG.Checked = True Then
                targetForm.RadioButton_TrackingSource_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData
                If VAt.Pblc.HasBottomTrackData = True Then
                    targetForm.RadioButton_TrackingSource_BottomTrack.Checked = True
                ElseIf VAt.Pblc.HasExternalGGAData = True Then
                    targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                ElseIf VAt.Pblc.HasInternalGGAData = True Then
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                Else
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                End If
            End If

            ' Inside this block the flag is False, so the outer VTG tracking radio ends disabled
            ' and unchecked here. Its Enabled state is set again from the flag near the end of the
            ' method.
            targetForm.RadioButton_TrackingSource_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData
            targetForm.RadioButton_TrackingSource_OuterVTG.Checked = VAt.Pblc.HasAnyVTGData
        End If

        ' GGA drawing needs GGA, while bedload velocity needs either GGA or VTG. The GGA test in
        ' the ElseIf is already implied by reaching it.
        If VAt.Pblc.HasGGAsomething = True Then
            targetForm.RadioButtonDrawGGA.Enabled = True
            targetForm.CheckBox_BedloadVel.Enabled = True
        ElseIf VAt.Pblc.HasAnyVTGData = True And VAt.Pblc.HasGGAsomething = False Then
            targetForm.RadioButtonDrawGGA.Enabled = False

            targetForm.CheckBox_BedloadVel.Enabled = True
        Else
            targetForm.RadioButtonDrawGGA.Enabled = False

            targetForm.CheckBox_BedloadVel.Enabled = False
        End If

        ' The RTK/bottom-track combination first requires both external GGA and bottom track. This
        ' is overwritten at the end of the method, where it follows the outer GGA tracking
        ' selection instead.
        If VAt.Pblc.HasExternalGGAData = True And VAt.Pblc.HasBottomTrackData = True Then
            targetForm.CheckBoxRTK_BTcombo.Enabled = True
        Else
            targetForm.CheckBoxRTK_BTcombo.Enabled = False
        End If

        ' These two blocks address the default _MainForm. The same radios are set several more
        ' times below, ending with lines tied directly to each flag.
        If VAt.Pblc.HasExternalGGAData = True Then
            _MainForm.RadioButton_TrackingSource_OuterGGA.Enabled = True
        Else
            _MainForm.RadioButton_TrackingSource_OuterGGA.Enabled = False
        End If

        If VAt.Pblc.HasInternalGGAData = True Then
            _MainForm.RadioButton_TrackingSource_InnerGGA.Enabled = True
        Else
            _MainForm.RadioButton_TrackingSource_InnerGGA.Enabled = False
        End If

        ' Worked example: bottom track and VTG present with GGA absent gives a count of 2, so
        ' combined drawing is enabled. A file with only GGA gives 1 and disables it.
        If VAt.Pblc.HasBottomTrackData = True Then
            onlyOneDataCount += 1
        End If
        If VAt.Pblc.HasGGAsomething = True Then
            onlyOneDataCount += 1
        End If

        If VAt.Pblc.HasAnyVTGData = True Then
            onlyOneDataCount += 1
        End If

        If onlyOneDataCount >= 2 Then
            targetForm.RadioButtonDrawCombo.Enabled = True
        Else
            targetForm.RadioButtonDrawCombo.Enabled = False
        End If

        If VAt.Pblc.HasBottomTrackData = True Then
            targetForm.RadioButton_Settings_Reference_BT.Enabled = True
            targetForm.CheckBox_SensorOutput_LocationData.Enabled = True
            ' The pressure-sensor block further down sets this checkbox in both of its
            ' branches, so the value set here and in the Else branch does not survive.
            targetForm.CheckBox_SensorOutput_WaterPressureSensorData.Enabled = False
            ' XYZ output is disabled only when the beam coordinate mode equals Instrument.
            targetForm.CheckBox_SensorOutput_XYZData.Enabled = If(VAt.Pblc.BeamMode = PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Instrument, False, True)

            ' The sub-items follow whether XYZ output is currently checked, not the Enabled value
            ' just assigned. A checked but disabled XYZ box therefore leaves its sub-items
            ' enabled. The lat/long item set here may still be cleared by the GGA check further
            ' down.
            Dim b As Boolean = targetForm.CheckBox_SensorOutput_XYZData.Checked
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = b
            targetForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = b
            targetForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Enabled = b
            targetForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Enabled = b
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Enabled = b
            targetForm.RadioButton_SensorOutput_XYZData_Z_Depth.Enabled = b
            targetForm.RadioButton_SensorOutput_XYZData_Z_Above.Enabled = b
            ' Bottom track also opens BT drawing, SIM output and the bottom-track tracking source.
            targetForm.RadioButtonDrawBT.Enabled = True
            targetForm.CheckBox_SIMoutput.Enabled = True
            targetForm.RadioButton_TrackingSource_BottomTrack.Enabled = True

        Else
            ' Without bottom track, every BT-dependent control is disabled, and the BT reference
            ' and SIM output are also unchecked.
            targetForm.RadioButton_Settings_Reference_BT.Enabled = False
            targetForm.RadioButton_Settings_Reference_BT.Checked = False
            targetForm.RadioButton_TrackingSource_BottomTrack.Enabled = False
            targetForm.CheckBox_SensorOutput_LocationData.Enabled = False
            targetForm.CheckBox_SensorOutput_WaterPressureSensorData.Enabled = True
            targetForm.CheckBox_SensorOutput_XYZData.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = False
            targetForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = False
            targetForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Enabled = False
            targetForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Enabled = False
            targetForm.RadioButton_SensorOutput_XYZData_Z_Depth.Enabled = False
            targetForm.RadioButton_SensorOutput_XYZData_Z_Above.Enabled = False
            targetForm.RadioButtonDrawBT.Enabled = False
            targetForm.CheckBox_SIMoutput.Enabled = False
            targetForm.CheckBox_SIMoutput.Checked = False
            ' If bottom track was the tracking source, the selection moves to external GGA, else
            ' to internal GGA. With neither, the now disabled bottom-track radio stays checked at
            ' this point.
            If targetForm.RadioButton_TrackingSource_BottomTrack.Checked = True Then
                If VAt.Pblc.HasExternalGGAData = True Then
                    targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                ElseIf VAt.Pblc.HasInternalGGAData = True Then
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                End If
            End If
        End If

        ' Mirrors the VTG handling above, this time for the reference setting. Outer VTG falls
        ' back to bottom track, then to the outer GGA radio when either kind of GGA exists, then
        ' to None. The VTG radio ends disabled and unchecked.
        If VAt.Pblc.HasAnyVTGData = 0 Then
            If targetForm.RadioButton_Settings_Reference_OuterVTG.Checked = True Then
                targetForm.RadioButton_Settings_Reference_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData
                If VAt.Pblc.HasBottomTrackData = True Then
                    targetForm.RadioButton_Settings_Reference_BT.Checked = True
                ElseIf VAt.Pblc.HasGGAsomething = True Then
                    targetForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
                Else
                    targetForm.RadioButton_Settings_Reference_None.Checked = True
                End If
            End If

            targetForm.RadioButton_Settings_Reference_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData
            targetForm.RadioButton_Settings_Reference_OuterVTG.Checked = VAt.Pblc.HasAnyVTGData
        End If

        ' Plane and lat/long location output need GGA positions. When none exist they are disabled
        ' and unchecked, overriding the values set in the bottom-track block.
        If VAt.Pblc.HasGGAsomething = False Then
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = False
            targetForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = False
            targetForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = False
            targetForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False
        End If

        ' Earth coordinates are always selectable. Ship and instrument coordinates depend on where
        ' BeamMode sits in the Enum_EXCoordinates ordering, so reordering that enum changes which
        ' radios open.
        targetForm.RadioButton_Settings_Location_Earth.Enabled = True
        targetForm.RadioButton_Settings_Location_Ship.Enabled = (VAt.Pblc.BeamMode <= PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Ship)
        targetForm.RadioButton_Settings_Location_Machine.Enabled = (VAt.Pblc.BeamMode <= PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Instrument)
        targetForm.RadioButton_PG1P4.Enabled = (VAt.Pblc.BeamMode <> 1)

        ' Reconciles the GGA radios. With external GGA, a tracking selection on inner moves to
        ' outer when inner data is missing. With only internal GGA, it moves from outer to inner.
        ' With neither, the outer radios are disabled, and a checked outer GGA reference switches
        ' to bottom track when that exists.
        If VAt.Pblc.HasExternalGGAData = True Then
            targetForm.RadioButton_Settings_Reference_OuterGGA.Enabled = True
            targetForm.RadioButton_TrackingSource_OuterGGA.Enabled = True
            If VAt.Pblc.HasInternalGGAData = False And targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True Then
                targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True
            End If
        Else
            If VAt.Pblc.HasInternalGGAData = True Then
                targetForm.RadioButton_TrackingSource_InnerGGA.Enabled = True
                targetForm.RadioButton_Settings_Reference_OuterGGA.Enabled = True
                If targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True Then
                    targetForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                End If
            Else
                targetForm.RadioButton_TrackingSource_OuterGGA.Enabled = False
                targetForm.RadioButton_Settings_Reference_OuterGGA.Enabled = False
                If targetForm.RadioButton_Settings_Reference_OuterGGA.Checked = True Then
                    If VAt.Pblc.HasBottomTrackData = True Then
                        targetForm.RadioButton_Settings_Reference_BT.Checked = True
                    End If
                End If
            End If
        End If

        ' From here the outer GGA tracking radio's Enabled state follows the external flag
        ' directly, replacing the values set for it above.
        targetForm.RadioButton_TrackingSource_OuterGGA.Enabled = VAt.Pblc.HasExternalGGAData
        ' Missing internal GGA also unchecks the inner radio. Unchecking a radio does not check
        ' another, so no tracking radio may be checked afterwards.
        If VAt.Pblc.HasInternalGGAData = False Then
            targetForm.RadioButton_TrackingSource_InnerGGA.Enabled = False
            targetForm.RadioButton_TrackingSource_InnerGGA.Checked = False
            If VAt.Pblc.HasExternalGGAData = True Then
                targetForm.RadioButton_TrackingSource_OuterGGA.Enabled = True

            End If
        End If


        ' Without bottom track, external GGA becomes the tracking source unconditionally,
        ' overriding any earlier selection.
        If VAt.Pblc.HasBottomTrackData = 0 And VAt.Pblc.HasExternalGGAData = True Then
            targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True
        End If

        ' No bottom track but some GGA: the reference is forced to outer GGA and the BT reference
        ' is disabled and cleared.
        If VAt.Pblc.HasBottomTrackData = 0 And VAt.Pblc.HasGGAsomething = True Then

            targetForm.RadioButton_Settings_Reference_OuterGGA.Enabled = True
            targetForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
            targetForm.RadioButton_Settings_Reference_BT.Enabled = False
            targetForm.RadioButton_Settings_Reference_BT.Checked = False

        End If
        ' Neither bottom track nor GGA: None is the only reference left, so it is enabled and
        ' checked.
        If VAt.Pblc.HasBottomTrackData = 0 And VAt.Pblc.HasGGAsomething = 0 Then

            targetForm.RadioButton_Settings_Reference_OuterGGA.Enabled = False
            targetForm.RadioButton_Settings_Reference_OuterGGA.Checked = False
            targetForm.RadioButton_Settings_Reference_BT.Enabled = False
            targetForm.RadioButton_Settings_Reference_BT.Checked = False
            targetForm.RadioButton_Settings_Reference_None.Enabled = True
            targetForm.RadioButton_Settings_Reference_None.Checked = True

        End If

        ' Final Enabled state for the inner GGA tracking radio, except in the bottom-track-only
        ' case below, which disables it.
        targetForm.RadioButton_TrackingSource_InnerGGA.Enabled = VAt.Pblc.HasInternalGGAData

        ' The orthogonal averaging modes need a track from bottom track or GGA. If either mode was
        ' selected without one, the selection falls back to the plain average radio.
        If VAt.Pblc.HasBottomTrackData = 0 And VAt.Pblc.HasGGAsomething = 0 Then
            _MainForm.RadioB_SW_EnsOrthogonal.Enabled = False
            _MainForm.RadioB_SW_sectionOrthogonal.Enabled = False

            If _MainForm.RadioB_SW_EnsOrthogonal.Checked = True Or _MainForm.RadioB_SW_sectionOrthogonal.Checked = True Then
                _MainForm.RadioButton_SW_Ave.Checked = True
            End If
        Else
            _MainForm.RadioB_SW_EnsOrthogonal.Enabled = True
            _MainForm.RadioB_SW_sectionOrthogonal.Enabled = True
        End If

        ' HDT data decides the GNSS compass options, replacing the GGA-based setting made at the
        ' top of the method.
        If VAt.Pblc.HasHDTData = True Then
            targetForm.Numeric_GNSScompas_Offset.Enabled = True
            targetForm.NumericUpDown_Settings_MisAlignment.Enabled = True
            targetForm.RadioButton_Settings_GNSSCompass.Enabled = True
        Else
            targetForm.Numeric_GNSScompas_Offset.Enabled = False
            targetForm.NumericUpDown_Settings_MisAlignment.Enabled = False
            targetForm.RadioButton_Settings_GNSSCompass.Enabled = False
        End If


        ' These three lines give the VTG controls their final Enabled state straight from the
        ' flag.
        targetForm.RadioButton_TrackingSource_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData
        targetForm.RadioButtonDrawVTG.Enabled = VAt.Pblc.HasAnyVTGData
        targetForm.RadioButton_Settings_Reference_OuterVTG.Enabled = VAt.Pblc.HasAnyVTGData

        targetForm.RadioButton_Settings_WaterCalculation_DBT.Enabled = VAt.Pblc.HasDBTData

        ' The vertical-beam water calculation needs both flags and at least one nonzero vertical
        ' bottom-track range. A range array of all zeros leaves it disabled.
        If VAt.Pblc.HasVerticalBeamRangeData = True AndAlso VAt.Pblc.HasBottomTrackData = True Then
            If VAt.Pblc.RawData.ID4100_VerticalBT_Range.Any(Function(p) p <> 0) = True Then
                targetForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = True
            Else
                targetForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = False
            End If
        Else
            targetForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = False
        End If
        targetForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Enabled = VAt.Pblc.IsVADCPUse

        ' Percent-good data enables the PG4 noise control and all five TPG mesh outputs together.
        If VAt.Pblc.HasPersentGoodData = True Then
            targetForm.Noise_PG4.Enabled = True
            targetForm.CheckBox_MeshOutput_TPG_PG1.Enabled = True
            targetForm.CheckBox_MeshOutput_TPG_PG2.Enabled = True
            targetForm.CheckBox_MeshOutput_TPG_PG3.Enabled = True
            targetForm.CheckBox_MeshOutput_TPG_PG4.Enabled = True
            targetForm.CheckBox_MeshOutput_TPG_PG1P4.Enabled = True
        Else
            targetForm.Noise_PG4.Enabled = False
            targetForm.CheckBox_MeshOutput_TPG_PG1.Enabled = False
            targetForm.CheckBox_MeshOutput_TPG_PG2.Enabled = False
            targetForm.CheckBox_MeshOutput_TPG_PG3.Enabled = False
            targetForm.CheckBox_MeshOutput_TPG_PG4.Enabled = False

            targetForm.CheckBox_MeshOutput_TPG_PG1P4.Enabled = False
        End If

        ' With a fifth beam, each Beam5 output is enabled only if its raw array exists. A Nothing
        ' array leaves that checkbox's Enabled state unchanged from before the call.
        If VAt.Pblc.IsSVBeam = True Then
            If VAt.Pblc.RawData.ID0B00_SV_5thCorri IsNot Nothing Then targetForm.CheckBox_MeshOutput_Tcor_Beam5.Enabled = True
            If VAt.Pblc.RawData.ID0C00_SV_5thEI IsNot Nothing Then targetForm.CheckBox_MeshOutput_TcoI_Beam5.Enabled = True
        Else
            targetForm.CheckBox_MeshOutput_Tcor_Beam5.Enabled = False
            targetForm.CheckBox_MeshOutput_TcoI_Beam5.Enabled = False
        End If

        If VAt.Pblc.IsVADCPUse = True Then
            _MainForm.CheckBox_MeshOutput_VSW_VSW1.Enabled = True
            _MainForm.CheckBox_MeshOutput_VSW_VSW2.Enabled = True
            _MainForm.CheckBox_MeshOutput_VSW_VSW3.Enabled = True
        Else
            _MainForm.CheckBox_MeshOutput_VSW_VSW1.Enabled = False
            _MainForm.CheckBox_MeshOutput_VSW_VSW2.Enabled = False
            _MainForm.CheckBox_MeshOutput_VSW_VSW3.Enabled = False
        End If

        ' The three branches reduce to one rule: the distance axis is enabled when bottom track or
        ' GGA is present.
        If (VAt.Pblc.HasBottomTrackData = 0 AndAlso VAt.Pblc.HasGGAsomething = 0) Then
            _MainForm.RadioButton_ConterX_Kyori.Enabled = False
        ElseIf VAt.Pblc.HasBottomTrackData = True Then
            _MainForm.RadioButton_ConterX_Kyori.Enabled = True
        ElseIf VAt.Pblc.HasGGAsomething = True Then
            _MainForm.RadioButton_ConterX_Kyori.Enabled = True

        End If

        ' Without a pressure sensor, the pressure-based water calculation, both water-type radios
        ' and the pressure output are disabled, and the output is also unchecked.
        If VAt.Pblc.IsPressureSensorUse = True Then
            targetForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled = True
            targetForm.RB_Freshwater.Enabled = True
            targetForm.RB_Seawater.Enabled = True
            targetForm.CheckBox_SensorOutput_WaterPressureSensorData.Enabled = True
        Else
            targetForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled = False
            targetForm.RB_Freshwater.Enabled = False
            targetForm.RB_Seawater.Enabled = False
            targetForm.CheckBox_SensorOutput_WaterPressureSensorData.Enabled = False
            targetForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked = False
        End If

        ' KML velocity, bedload and legend output depend only on GGA presence.
        If VAt.Pblc.HasGGAsomething = False Then
            targetForm.CheckBox_OutputKml_Velocity.Enabled = False
            targetForm.CheckBox_OutputKml_Bedload.Enabled = False
            targetForm.CheckBox_OutputKml_Legend.Enabled = False
        Else
            targetForm.CheckBox_OutputKml_Velocity.Enabled = True
            targetForm.CheckBox_OutputKml_Bedload.Enabled = True
            targetForm.CheckBox_OutputKml_Legend.Enabled = True
        End If
        ' The span runs from the first ADCP clock value to the second-to-last (index UBound - 1),
        ' so the array needs at least two entries. With one entry the index is -1 and the access
        ' throws.
        Dim lastday As TimeSpan = VAt.Pblc.RawData.ID0080_ADCPclock(UBound(VAt.Pblc.RawData.ID0080_ADCPclock) - 1) - (VAt.Pblc.RawData.ID0080_ADCPclock.First)


        ' TimeSpan.Days counts whole days, truncated. Example: a span of 12 days 3 hours gives 12,
        ' which is above 10, so only the monthly axis is offered. 20 hours gives 0, so only the
        ' minutes axis is offered. 5 days, or exactly 1 or 10, enables both.
        Dim LastDay_Double As Integer = lastday.Days
        If LastDay_Double > 10 Then
            targetForm.RadioButton_ConterX_Jikan_InMinutes.Enabled = False
            targetForm.RadioButton_ConterX_Jikan_Monthly.Enabled = True
            targetForm.ComboBox_ConterX_Jikan_Monthly.Enabled = True
        ElseIf LastDay_Double < 1 Then
            targetForm.RadioButton_ConterX_Jikan_InMinutes.Enabled = True
            targetForm.RadioButton_ConterX_Jikan_Monthly.Enabled = False
            targetForm.ComboBox_ConterX_Jikan_Monthly.Enabled = False
        Else
            targetForm.RadioButton_ConterX_Jikan_InMinutes.Enabled = True
            targetForm.RadioButton_ConterX_Jikan_Monthly.Enabled = True
            targetForm.ComboBox_ConterX_Jikan_Monthly.Enabled = True

        End If
        _MainForm.CheckBox_BTRangeInterPolate.Enabled = VAt.Pblc.HasBottomTrackData
        _MainForm.ComboBox_BTHokanType.Enabled = VAt.Pblc.HasBottomTrackData

        ' Non-ADCP data loses the bottom-track depth methods and is switched to the
        ' pressure-sensor calculation. The surface-offset check further down then sees that
        ' calculation as checked.
        If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
            _MainForm.RB_BT2BeamAve.Enabled = True
            _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = True
            _MainForm.CheckBox_BTrangeTiltHosei.Enabled = True
        Else
            _MainForm.RB_BT2BeamAve.Enabled = False
            _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = False
            _MainForm.CheckBox_BTrangeTiltHosei.Enabled = False
            _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = True

        End If
        ' Averaging needs more than one ensemble, and distance averaging also needs ADCP-type
        ' data. With a single ensemble every averaging control is disabled.
        If VAt.Pblc.TotalEnsNumNoAve > 1 Then
            _MainForm.CheckBox_Analysis_Average.Enabled = True

            _MainForm.RadioButton_Average_Box.Enabled = True

            _MainForm.RadioButton_Average_Time.Enabled = True
            _MainForm.RadioButton_Average_Time_Every.Enabled = True
            _MainForm.RadioButton_Average_Time_Start.Enabled = True


            _MainForm.TextBox_Average_Box.Enabled = True
            _MainForm.TextBox_Average_Time_Minute.Enabled = True
            _MainForm.TextBox_Average_Time_Second.Enabled = True

            _MainForm.CheckBox_Average_Move.Enabled = True
            _MainForm.TextBox_Average_MoveX.Enabled = True
            _MainForm.TextBox_Average_MoveY.Enabled = True


            If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
                _MainForm.RadioButton_Average_Distance.Enabled = True
                _MainForm.TextBox_Average_Distance.Enabled = True

            Else
                _MainForm.RadioButton_Average_Distance.Enabled = False
                _MainForm.TextBox_Average_Distance.Enabled = False


            End If
        Else
            _MainForm.CheckBox_Analysis_Average.Enabled = False
            _MainForm.RadioButton_Average_Box.Enabled = False
            _MainForm.RadioButton_Average_Distance.Enabled = False
            _MainForm.RadioButton_Average_Time.Enabled = False
            _MainForm.RadioButton_Average_Time_Every.Enabled = False
            _MainForm.RadioButton_Average_Time_Start.Enabled = False
            _MainForm.TextBox_Average_Box.Enabled = False
            _MainForm.TextBox_Average_Distance.Enabled = False
            _MainForm.TextBox_Average_Time_Minute.Enabled = False
            _MainForm.TextBox_Average_Time_Second.Enabled = False
            _MainForm.CheckBox_Average_Move.Enabled = False
            _MainForm.TextBox_Average_MoveX.Enabled = False
            _MainForm.TextBox_Average_MoveY.Enabled = False

        End If

        ' The manual fixed value is disabled for non-ADCP data but left unchanged for ADCP data.
        If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
            _MainForm.CheckBox_TrackLinear.Enabled = True
            _MainForm.RadioButton_TrackLinear_Auto.Enabled = True
            _MainForm.RadioButton_TrackLinear_Manual.Enabled = True
        Else
            _MainForm.CheckBox_TrackLinear.Enabled = False
            _MainForm.RadioButton_TrackLinear_Auto.Enabled = False
            _MainForm.RadioButton_TrackLinear_Manual.Enabled = False
            _MainForm.NumericUpDown_Linear_ManualFixed.Enabled = False
        End If

        ' Beam location outputs need 1 >= BeamMode. The TcoX, TcoY and TcoH outputs also exclude
        ' RiverPro and RiverRay data, and these lines give TcoX/TcoY their final state.
        targetForm.CheckBox_MeshOutput_BeamLocation_Beam1.Enabled = If(1 >= VAt.Pblc.BeamMode, True, False)
        targetForm.CheckBox_MeshOutput_BeamLocation_Beam2.Enabled = If(1 >= VAt.Pblc.BeamMode, True, False)
        targetForm.CheckBox_MeshOutput_BeamLocation_Beam3.Enabled = If(1 >= VAt.Pblc.BeamMode, True, False)
        targetForm.CheckBox_MeshOutput_BeamLocation_Beam4.Enabled = If(1 >= VAt.Pblc.BeamMode, True, False)
        targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = If(1 >= VAt.Pblc.BeamMode AndAlso (VAt.Pblc.IsRiverProData = False AndAlso VAt.Pblc.IsRiverRayData = False), True, False)
        targetForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Enabled = If(1 >= VAt.Pblc.BeamMode AndAlso (VAt.Pblc.IsRiverProData = False AndAlso VAt.Pblc.IsRiverRayData = False), True, False)
        targetForm.CheckBox_HadcpOutput_TcoH.Enabled = If(1 >= VAt.Pblc.BeamMode AndAlso (VAt.Pblc.IsRiverProData = False AndAlso VAt.Pblc.IsRiverRayData = False), True, False)

        ' For non-ADCP data the picture split collapses its first panel. The ADCP branch does not
        ' expand it again, so a collapse from an earlier load stays.
        If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
            targetForm.ToolStripButton_VisibleTrack.Enabled = True
            targetForm.ToolStripButton_VisibleConter.Enabled = True
            targetForm.ToolStripButton_VisibleAll.Enabled = True
        Else
            targetForm.SplitContainer_Picture.Panel1Collapsed = True
            targetForm.ToolStripButton_VisibleTrack.Enabled = False
            targetForm.ToolStripButton_VisibleConter.Enabled = False
            targetForm.ToolStripButton_VisibleAll.Enabled = False
        End If

        If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
            targetForm.ToolStripButton_VectorLineExtend.Enabled = True
            targetForm.ToolStripButton_VectorLineShrink.Enabled = True
            targetForm.ToolStripButton_ZoomUp.Enabled = True
            targetForm.ToolStripButton_ZoomDown.Enabled = True
            targetForm.ToolStripButton_SelectBackImageFile.Enabled = True
        Else
            targetForm.ToolStripButton_VectorLineExtend.Enabled = False
            targetForm.ToolStripButton_VectorLineShrink.Enabled = False
            targetForm.ToolStripButton_ZoomUp.Enabled = False
            targetForm.ToolStripButton_ZoomDown.Enabled = False
            targetForm.ToolStripButton_SelectBackImageFile.Enabled = False
        End If

        ' Discharge is provisionally allowed for observation type 0 with a downward sensor outside
        ' text mode, and TFLUX copies that state. Both are overwritten by the bottom-track block
        ' further down.
        Dim IsTextMode As Boolean = _MainForm.CheckBox_TextModeSelect.Checked

        _MainForm.ToolStripButton_Discharge.Enabled = If(VAt.Pblc.ObservationDataType = 0 AndAlso VAt.Pblc.MainFormInfo.UseSensorDirectionDown = True AndAlso IsTextMode = False, True, False)
        _MainForm.CheckBox_MeshOutput_TFLUX.Enabled = If(_MainForm.ToolStripButton_Discharge.Enabled = True, True, False)


        If VAt.Pblc.ObservationDataType = PD0decord.Block0000_FixedReader.Enum_EXdataType.ADCP Then
            _MainForm.CheckBox_AutoLRReverse.Enabled = True
            _MainForm.CheckBox_LRReverse.Enabled = True

        Else
            _MainForm.CheckBox_AutoLRReverse.Enabled = False
            _MainForm.CheckBox_LRReverse.Enabled = False

        End If

        ' RiverRay devices lose the layer-thickness choice and the bottom mask.
        targetForm.ComboBox_Analysis_Thickness.Enabled = If(VAt.Pblc.ADCPType <> PD0decord.Block0000_FixedReader.Enum_deviceType.RiverRay, True, False)
        targetForm.CheckBox_BottomMask.Enabled = If(VAt.Pblc.ADCPType <> PD0decord.Block0000_FixedReader.Enum_deviceType.RiverRay, True, False)

        ' Cutting the binary file needs more than one ensemble.
        targetForm.ToolStripButton_BinaryCut.Enabled = If(VAt.Pblc.TotalEnsNumNoAve > 1, True, False)


        ' Repeats the None reference selection for the case with neither GGA nor bottom track,
        ' after the controls above have been adjusted.
        If VAt.Pblc.HasGGAsomething = 0 And VAt.Pblc.HasBottomTrackData = 0 Then
            targetForm.RadioButton_Settings_Reference_None.Checked = True
        End If

        ' The surface offset is editable only while the pressure-sensor calculation is selected,
        ' which includes the case forced above for non-ADCP data.
        If My.Forms._MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked Then
            My.Forms._MainForm.TextBox_SurfaceOffset_m.Enabled = True
        Else
            My.Forms._MainForm.TextBox_SurfaceOffset_m.Enabled = False
        End If

        ' Select Case on the constant True runs the first case whose Checked value equals True. If
        ' neither direction radio is checked, nothing here changes. An upward sensor disables the
        ' installation offsets and bottom base and enables the bottom-up offset and surface base;
        ' a downward sensor does the reverse.
        Const IS_CHECKED As Boolean = True
        Select Case IS_CHECKED
            Case _MainForm.RadioButton_SensorDirection_Up.Checked
                My.Forms._MainForm.TextBox_kissui.Enabled = False
                My.Forms._MainForm.TextBox_offsetX.Enabled = False
                My.Forms._MainForm.TextBox_offsetY.Enabled = False
                My.Forms._MainForm.TextBox_offsetZ.Enabled = False
                My.Forms._MainForm.TextBox_BottomUpOffset.Enabled = True
                My.Forms._MainForm.Check_BottomBase.Enabled = False
                My.Forms._MainForm.Check_BottomBase.Checked = False

                My.Forms._MainForm.Check_SurfaceBase.Enabled = True

            Case _MainForm.RadioButton_SensorDirection_Down.Checked
                My.Forms._MainForm.TextBox_kissui.Enabled = True
                My.Forms._MainForm.TextBox_offsetX.Enabled = True
                My.Forms._MainForm.TextBox_offsetY.Enabled = True
                My.Forms._MainForm.TextBox_offsetZ.Enabled = True
                My.Forms._MainForm.TextBox_BottomUpOffset.Enabled = False
                My.Forms._MainForm.Check_SurfaceBase.Enabled = False
                My.Forms._MainForm.Check_SurfaceBase.Checked = False
                My.Forms._MainForm.Check_BottomBase.Enabled = True

        End Select
        ' Bottom track has the final say on discharge and flux. Without it, the TFLUX mesh output,
        ' both cfgOutput flux checkboxes and the matching PictureOutputInfo selections are
        ' cleared. Accessing My.Forms.cfgOutput creates that default form instance if it does not
        ' exist yet.
        If VAt.Pblc.HasBottomTrackData = True Then
            targetForm.ToolStripButton_Discharge.Enabled = True
            targetForm.CheckBox_MeshOutput_TFLUX.Enabled = True
            My.Forms.cfgOutput.CheckBox_ConFlux.Enabled = True
            My.Forms.cfgOutput.CheckBox_ConFluxFloat.Enabled = True
        Else
            targetForm.ToolStripButton_Discharge.Enabled = False
            targetForm.CheckBox_MeshOutput_TFLUX.Enabled = False
            targetForm.CheckBox_MeshOutput_TFLUX.Checked = False
            My.Forms.cfgOutput.CheckBox_ConFlux.Enabled = False
            My.Forms.cfgOutput.CheckBox_ConFlux.Checked = False
            My.Forms.cfgOutput.CheckBox_ConFluxFloat.Enabled = False
            My.Forms.cfgOutput.CheckBox_ConFluxFloat.Checked = False

            VAt.Pblc.PictureOutputInfo.IsSelectOutputConFlux = False
            VAt.Pblc.PictureOutputInfo.IsSelectOutputConFluxFloat = False
        End If

        ' When bottom track is the only source, it is forced as the tracking source and both GGA
        ' tracking radios are disabled.
        If VAt.Pblc.HasGGAsomething = 0 And VAt.Pblc.HasAnyVTGData = False And VAt.Pblc.HasBottomTrackData = True Then
            targetForm.RadioButton_TrackingSource_BottomTrack.Checked = True
            targetForm.RadioButton_TrackingSource_OuterGGA.Enabled = False
            targetForm.RadioButton_TrackingSource_InnerGGA.Enabled = False


        End If


        ' With no GGA, a tracking source or reference still on outer GGA moves to bottom track
        ' when bottom-track data exists. Otherwise it stays where it is.
        If Not VAt.Pblc.HasGGAsomething Then

            If My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True Then
                If VAt.Pblc.HasBottomTrackData = True Then My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True
            End If

            If My.Forms._MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True Then
                If VAt.Pblc.HasBottomTrackData = True Then
                    My.Forms._MainForm.RadioButton_Settings_Reference_BT.Checked = True
                End If
            End If

        End If


        ' Bedload velocity with external GGA prefers GGA tracking. A bottom-track selection moves
        ' to outer GGA, and the bottom-track radio is disabled so it cannot be chosen again.
        If targetForm.CheckBox_BedloadVel.Checked = True Then
            If VAt.Pblc.HasExternalGGAData = True Then
                If targetForm.RadioButton_TrackingSource_BottomTrack.Checked = True Then
                    targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                    targetForm.RadioButton_TrackingSource_BottomTrack.Enabled = False
                End If

            End If
        End If

        ' Outer GGA tracking without any GGA falls back to bottom track, whether or not
        ' bottom-track data exists.
        If targetForm.RadioButton_TrackingSource_OuterGGA.Checked = True Then
            If VAt.Pblc.HasGGAsomething = False Then
                targetForm.RadioButton_TrackingSource_BottomTrack.Checked = True
            End If
        End If

        ' Final state of the RTK/bottom-track combination: enabled only while outer GGA is the
        ' tracking source and GGA data exists. Without GGA it is also unchecked.
        targetForm.CheckBoxRTK_BTcombo.Enabled = targetForm.RadioButton_TrackingSource_OuterGGA.Checked

        If VAt.Pblc.HasGGAsomething = False Then
            targetForm.CheckBoxRTK_BTcombo.Enabled = False
            targetForm.CheckBoxRTK_BTcombo.Checked = False
        End If



    End Sub

End Module
