' Copies the current state of the main form's controls into the shared configuration objects cfg1
' through cfg6 and cfgMain, and into the globals Vunit and NegativeValueCut. Most values flow one
' way, from the form into the configuration. The point-cloud checkbox is the exception: its state
' is written back to the form. Text fields are parsed with TryParse, and several lengths are
' scaled by 100. The configuration reflects the form only as it was at the moment of the call, so
' later edits on the form take effect only after the method runs again. Any exception is logged
' and swallowed, so fields assigned before the failing line hold new values while the rest keep
' their old ones.
Partial Public Module _mdlClicAction
    Public Sub GetMainConfig()

        Try

            '条件設定
            cfg1.selectBTRef = _MainForm.RadioButton_Settings_Reference_BT.Checked
            cfg1.selectGPSRef = _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked
            cfg1.selectNoneRef = _MainForm.RadioButton_Settings_Reference_None.Checked
            cfg1.selectVTGRef = _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked
            cfg1.selectEarthMode = _MainForm.RadioButton_Settings_Location_Earth.Checked
            cfg1.selectShipMode = _MainForm.RadioButton_Settings_Location_Ship.Checked
            cfg1.selectInstMode = _MainForm.RadioButton_Settings_Location_Machine.Checked
            ' Pitch and roll are used for beam velocities only in the earth or ship coordinate
            ' modes; the instrument mode leaves this flag False.
            cfg1.BeamVelUsePitchRoll = _MainForm.RadioButton_Settings_Location_Earth.Checked OrElse _MainForm.RadioButton_Settings_Location_Ship.Checked

            ' EXMode holds "V-ADCP" when the V-ADCP flag is set; otherwise it holds the text of
            ' Pblc.BeamMode. The comparison just below depends on that text.
            If Pblc.IsVADCPUse = True Then
                cfg1.EXMode = "V-ADCP"
            Else
                cfg1.EXMode = Pblc.BeamMode.ToString
            End If

            ' Data whose mode text is already "Earth" is never converted. For any other mode,
            ' conversion is requested only when the Earth location radio button is checked. For
            ' example, mode text "Beam" with Earth selected gives True.
            If cfg1.EXMode = "Earth" Then
                cfg1.convertEarthMode = False
            Else
                cfg1.convertEarthMode = _MainForm.RadioButton_Settings_Location_Earth.Checked
            End If
            cfg1.useADCPCompass = _MainForm.RadioButton_Settings_ADCPCompass.Checked
            cfg1.useGNSSCompass = _MainForm.RadioButton_Settings_GNSSCompass.Checked
            cfg1.useHensa = _MainForm.RadioButton_Settings_Magnetic.Checked

            ' This flag is stored independently of the two compass choices above and is consulted
            ' only inside the ADCP-compass case below.
            cfg1.useInnerCompass = _MainForm.RadioButton_Settings_InnerCompassAuto.Checked

            '---------add 2023/10/12---------------------------
            Select Case True
                ' With Select Case True, the first case whose expression is True runs. The ADCP
                ' compass therefore wins if both compass flags are set. If neither is set,
                ' valHenkaku keeps whatever value it had before this call.
                Case cfg1.useADCPCompass
                    ' Whether or not automatic inner-compass mode is chosen, the angle comes from
                    ' Numeric_Henkaku, converted from Decimal to Single.
                    If cfg1.useInnerCompass Then
                        cfg1.valHenkaku = Convert.ToSingle(_MainForm.Numeric_Henkaku.Value)
                    Else
                        cfg1.valHenkaku = Convert.ToSingle(_MainForm.Numeric_Henkaku.Value)
                    End If
                Case cfg1.useGNSSCompass
                    ' For the GNSS compass the angle is the offset plus the misalignment. For
                    ' example, an offset of 1.5 and a misalignment of 0.5 give 2.0.
                    cfg1.valHenkaku = Convert.ToSingle(_MainForm.Numeric_GNSScompas_Offset.Value)
                    cfg1.valHenkaku += Convert.ToSingle(_MainForm.NumericUpDown_Settings_MisAlignment.Value)
            End Select
            ' These two values are always stored as Double, whatever compass is selected, so later
            ' code can use them separately from the combined valHenkaku.
            cfg1.valHDTOffset = Convert.ToDouble(_MainForm.Numeric_GNSScompas_Offset.Value)
            cfg1.valHDTMissAlignment = Convert.ToDouble(_MainForm.NumericUpDown_Settings_MisAlignment.Value)

            cfg1.selectAutoMissAlignment = _MainForm.RadioButton_Settings_MisalignmentBulk.Checked
            cfg1.selectMisAlignmentAnyEns = _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked

            cfg1.useBT2BeamAve = _MainForm.RB_BT2BeamAve.Checked
            cfg1.useBT4BeamAve = _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked
            cfg1.useBTVBeam = _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked
            cfg1.useDBT = _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked
            cfg1.useVADCPBeam = _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked
            cfg1.usePressureSensor = _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked
            cfg1.BTRangeUseTiltPitch = _MainForm.CheckBox_BTrangeTiltHosei.Checked
            cfg1.ConvertBottomPosition = _MainForm.Check_BottomBase.Checked

            cfg1.useFreshwater = _MainForm.RB_Freshwater.Checked
            cfg1.useSeawater = _MainForm.RB_Seawater.Checked

            ' The outer case runs when any of the six water-calculation options is enabled. The
            ' checked option then sets BTcase to 1, 2, 5, 6, 7 or 8. If all six are disabled,
            ' BTcase is 0. If some are enabled but none is checked, BTcase keeps its previous
            ' value.
            Select Case True
                Case _MainForm.RB_BT2BeamAve.Enabled OrElse _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled OrElse
                    _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled OrElse _MainForm.RadioButton_Settings_WaterCalculation_DBT.Enabled OrElse
                    _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Enabled OrElse _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled

                    Select Case True
                        Case _MainForm.RB_BT2BeamAve.Checked
                            cfg1.BTcase = 1
                        Case _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked
                            cfg1.BTcase = 2
                        Case _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked
                            cfg1.BTcase = 5
                        Case _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked
                            cfg1.BTcase = 6
                        Case _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked
                            cfg1.BTcase = 7
                        Case _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked
                            cfg1.BTcase = 8
                    End Select
                Case Else
                    cfg1.BTcase = 0
            End Select

            'standard offset
            Double.TryParse(_MainForm.TextBox_offsetX.Text, cfg1.valGPSoffsetX)
            Double.TryParse(_MainForm.TextBox_offsetY.Text, cfg1.valGPSoffsetY)
            Double.TryParse(_MainForm.TextBox_offsetZ.Text, cfg1.valGPSoffsetZ)
            cfg1.valGPSoffsetX *= 100.0
            cfg1.valGPSoffsetY *= 100.0
            cfg1.valGPSoffsetZ *= 100.0

            'sensor depth offset
            Double.TryParse(_MainForm.TextBox_kissui.Text, cfg1.valSensorDepth)
            Double.TryParse(_MainForm.TextBox_BottomUpOffset.Text, cfg1.valBottomDepth)
            cfg1.valSensorDepth *= 100.0
            cfg1.valBottomDepth *= 100.0

            'filter
            cfg2.valfilterMaxVel = Convert.ToDouble(_MainForm.Noise_MaxVelocity.Value)

            'filter
            cfg2.valfilterPG4 = Convert.ToInt32(_MainForm.Noise_PG4.Value)

            cfg2.valfilterCorri = Convert.ToDouble(_MainForm.Noise_Corri.Value)

            cfg2.valfilterErrorVel = Convert.ToInt32(_MainForm.Noise_ErrorVel.Value)


            '平均化設定
            cfg2.selectAve = _MainForm.CheckBox_Analysis_Average.Checked


            'box
            cfg2.AveBox = _MainForm.RadioButton_Average_Box.Checked
            ' The box size is stored whether or not box averaging is selected. Unparsable text
            ' sets numDataAve to 0.
            Int32.TryParse(_MainForm.TextBox_Average_Box.Text, cfg2.numDataAve)

            'distance
            cfg2.AveDistance = _MainForm.RadioButton_Average_Distance.Checked
            ' Unparsable distance text sets AverageDistancePitch to 0.
            Single.TryParse(_MainForm.TextBox_Average_Distance.Text, cfg2.AverageDistancePitch)

            'time
            cfg2.AveTime = _MainForm.RadioButton_Average_Time.Checked
            ' Minutes and seconds are kept as separate integers, and each falls to 0 on invalid
            ' text.
            Int32.TryParse(_MainForm.TextBox_Average_Time_Minute.Text, cfg2.AveTimeMinValue)
            Int32.TryParse(_MainForm.TextBox_Average_Time_Second.Text, cfg2.AveTimeSecValue)
            cfg2.AveStartImmediately = _MainForm.RadioButton_Average_Time_Start.Checked
            cfg2.AveEveryHourly = _MainForm.RadioButton_Average_Time_Every.Checked


            '移動平均
            cfg2.AveMove = _MainForm.CheckBox_Average_Move.Checked
            ' Unlike the other averaging fields, the moving-average window sizes fall back to 1 on
            ' unparsable text rather than 0. For example, an empty box gives numAveMoveX = 1.
            If Integer.TryParse(_MainForm.TextBox_Average_MoveX.Text, cfg2.numAveMoveX) = False Then cfg2.numAveMoveX = 1
            If Integer.TryParse(_MainForm.TextBox_Average_MoveY.Text, cfg2.numAveMoveY) = False Then cfg2.numAveMoveY = 1

            'keizyou
            cfg2.selectTrackLinearization = _MainForm.CheckBox_TrackLinear.Checked

            ' The Decimal value of the control is assigned directly, relying on an implicit
            ' conversion to the field's type.
            cfg2.valManualDir = _MainForm.NumericUpDown_Linear_ManualFixed.Value

            '単位
            cfg2.Unit_cms = _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked
            cfg2.Unit_knot = _MainForm.RadioButton_Analysis_Unit_Velocity_K.Checked

            ' Vunit receives the display text of the checked velocity-unit button. If neither
            ' button is checked, Vunit is left unchanged.
            Select Case True
                Case _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked
                    Vunit = _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Text
                Case _MainForm.RadioButton_Analysis_Unit_Velocity_K.Checked
                    Vunit = _MainForm.RadioButton_Analysis_Unit_Velocity_K.Text
            End Select

            cfg2.UnitDepth_cm = _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked
            cfg2.UnitDepth_m = _MainForm.RadioButton_Analysis_Unit_Distance_M.Checked


            '補間
            cfg2.useRangeInterpolate = _MainForm.CheckBox_CurrentInterpolate.Checked

            cfg2.useBTRangeInterpolate = _MainForm.CheckBox_BTRangeInterPolate.Checked
            ' SelectedIndex is -1 when the combo box has no selection, and that value is stored as
            ' is.
            cfg2.BTHokanType = _MainForm.ComboBox_BTHokanType.SelectedIndex

            ' The layer thickness is parsed from the combo box text, not its index. Non-integer
            ' text such as "10.5" fails the parse and stores 0.
            Int32.TryParse(_MainForm.ComboBox_Analysis_Thickness.Text, cfg2.RRRPLayerThickness)

            '限界depth
            cfg2.useBottomMasking = _MainForm.CheckBox_BottomMask.Checked

            'サイドローブカット
            cfg2.useSideRobeCut = _MainForm.CheckBox_SideRobeCut.Checked
            ' Convert.ToInt32 rounds the Decimal with ties to even, as with the filter values
            ' above.
            cfg2.valSideLobeCut = Convert.ToInt32(_MainForm.valSideLobeCut.Value)

            'flow dir
            cfg2.SensorDirection_Up = _MainForm.RadioButton_SensorDirection_Up.Checked
            cfg2.SensorDirection_Down = _MainForm.RadioButton_SensorDirection_Down.Checked

            '水平ADCP計算
            cfg3.HBeam2to1 = _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked
            cfg3.HBeam3to1 = _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked
            cfg3.HBeam2to3 = _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked
            cfg3.HBeam3to4 = _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked

            'doitsu dis hi wo kaizen
            Single.TryParse(_MainForm.TextBox_Hadcp_BeamSelect_BeamAngle.Text.Trim, cfg3.HBeamAngle)

            cfg3.BeamSelectXPlusMinus = _MainForm.CheckBox_Hadcp_BeamSelect_XPlusMinus.Checked
            cfg3.CalcHADCP = _MainForm.CheckBox_Hadcp_CalcHadcp.Checked

            'Mesh output
            cfg4.selectBTdis = _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
            cfg4.selectExternalGGAdis = _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
            cfg4.selectExternalVTGdis = _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
            cfg4.selectInternalGGAdis = _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
            cfg4.Output_Bm1vel = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked
            cfg4.Output_Bm2vel = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked
            cfg4.Output_Bm3vel = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked
            cfg4.Output_Bm4vel = _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked

            cfg4.OutputCOX = _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked
            cfg4.OutputCOY = _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked
            cfg4.OutputCOE = _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked
            cfg4.OutputCON = _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked
            cfg4.OutputCOZ = _MainForm.CheckBox_MeshOutput_TcoZ.Checked
            cfg4.use4BeamforCOZ = _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
            cfg4.use5thBeamforCOZ = _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
            cfg4.TPCorrect5BforCOZ = _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked

            cfg4.OutputCOV = _MainForm.CheckBox_MeshOutput_TcoV.Checked
            cfg4.OutpuSW = _MainForm.CheckBox_MeshOutput_TSW.Checked

            cfg4.Output_Mesh_Dir = _MainForm.CheckBox_MeshOutput_TDir.Checked

            cfg4.SW_Type1 = _MainForm.RadioB_SW_EnsOrthogonal.Checked
            cfg4.SW_Type2 = _MainForm.RadioB_SW_sectionOrthogonal.Checked
            cfg4.SW_Type3 = _MainForm.RadioButton_SW_Ave.Checked
            '2022 7/27
            cfg4.SW_Type4 = _MainForm.RadioButton_SW_ManualFix.Checked
            ' The manual value is stored even when manual mode is not selected.
            cfg4.valSW_Type4 = Convert.ToDouble(_MainForm.NumericUpDown_SW_ManualFixed.Value)
            cfg4.SW_Type5 = _MainForm.RadioButton_SW_Mag.Checked
            cfg4.SW_Type6 = _MainForm.RadioButton_SW_28.Checked

            cfg4.OutputErrVel = _MainForm.CheckBox_MeshOutput_TErr.Checked

            'add 2018/8/4
            cfg4.OutputCON_ABT = _MainForm.CheckBox_MeshOutput_TABT.Checked

            cfg4.Output_SW1 = _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked
            cfg4.Output_SW2 = _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked
            cfg4.Output_SW3 = _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked

            cfg4.Output_corBm1 = _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked
            cfg4.Output_corBm2 = _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked
            cfg4.Output_corBm3 = _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked
            cfg4.Output_corBm4 = _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked
            cfg4.Output_corBm5 = _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked

            cfg4.Output_corAve = _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked


            ' OutputCOI is True when any of the five per-beam checkboxes or the average checkbox
            ' is checked. The individual flags that follow record which ones.
            cfg4.OutputCOI = _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked OrElse
                _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked OrElse
                _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked OrElse _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked
            cfg4.Output_coIBm1 = _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked
            cfg4.Output_coIBm2 = _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked
            cfg4.Output_coIBm3 = _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked
            cfg4.Output_coIBm4 = _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked
            cfg4.Output_coIBm5 = _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked

            cfg4.Output_coIAve = _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked

            cfg4.Output_PG1 = _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked
            cfg4.Output_PG2 = _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked
            cfg4.Output_PG3 = _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked
            cfg4.Output_PG4 = _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked

            cfg4.Output_PG1_4 = _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked

            cfg4.Output_TCOH = _MainForm.CheckBox_HadcpOutput_TcoH.Checked

            'Vector output
            cfg5.OutputVec = _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked
            cfg5.OutputAvelayer = _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked
            cfg5.OutputMovingbed = _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked

            'add_2020/3/10
            cfg5.OutputFlowAxis = _MainForm.CheckBox_MovingObserve_Axis.Checked
            Double.TryParse(_MainForm.TextBox_MovingObserve_Axis.Text, cfg5.valFlowAxis)
            cfg5.OutputQuickSandAmount = _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked
            Double.TryParse(_MainForm.TextBox_MovingObserve_AveParticleSize.Text, cfg5.valAverageParticleDiameter)


            cfg5.OutputHorizon = _MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Checked


            'sensor output
            cfg6.Output_SensorStatus = _MainForm.CheckBox_SensorOutput_BasicData.Checked
            cfg6.Output_InternalSensor = _MainForm.CheckBox_SensorOutput_AttitudeData.Checked
            cfg6.Output_TrackingData = _MainForm.CheckBox_SensorOutput_LocationData.Checked
            cfg6.Output_PressureSensor = _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked

            'experiment
            cfg6.OutputXYZdata = _MainForm.CheckBox_SensorOutput_XYZData.Checked

            cfg6.output1_XYZ = _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked
            cfg6.output2_IRIC = _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked
            cfg6.output3_RectangularPlane = _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked
            cfg6.geodeticReference = _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.SelectedIndex

            ' Adding 1 makes the first list item give 1. With no selection, SelectedIndex is -1,
            ' so Kei becomes 0.
            cfg6.Kei = _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.SelectedIndex + 1
            cfg6.output4_idokeido = _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked
            cfg6.latlog_do = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Checked
            cfg6.latlog_dofun = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked
            cfg6.latlog_dofunbyou = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Checked
            cfg6.Zdata_depth = _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Checked
            cfg6.Zdata_TP = _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Checked

            cfg6.Output_XYZ_Bm1 = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked
            cfg6.Output_XYZ_Bm2 = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked
            cfg6.Output_XYZ_Bm3 = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked
            cfg6.Output_XYZ_Bm4 = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked
            cfg6.Output_XYZInterpolate = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked
            cfg6.Output_XYZ_Bm5 = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked

            cfg6.XYZkeishahosei = _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked

            'グローバル変数
            cfgMain.FilePath = _MainForm.TextBox_SelectFileName.Text
            cfgMain.selectedFileName = _MainForm.TextBox_SelectFileName.Text
            cfgMain.outputSubtitle = _MainForm.TextBox_OutputSubtitle.Text
            ' The ensemble range is reset to the full span, from 1 through Pblc.TotalEnsNum, on
            ' every call. Any narrower range set earlier is discarded.
            cfgMain.selectedEnsHead = 1
            cfgMain.selectedEnsLast = Pblc.TotalEnsNum
            ' The reset flag is cleared on every call.
            cfgMain.BTReset = False

            cfgMain.drawingBTtracking = _MainForm.RadioButtonDrawBT.Checked
            cfgMain.drawingGPSGGAtracking = _MainForm.RadioButtonDrawGGA.Checked
            cfgMain.drawingBTGPScombo = _MainForm.RadioButtonDrawCombo.Checked

            cfgMain.drawingVector = _MainForm.CheckBox_VectorHihyoji.Checked
            cfgMain.drawingArrow = _MainForm.CheckBox_YabaneHyozi.Checked
            cfgMain.drawingAveAll = _MainForm.CheckBox_ZensoHeikin.Checked
            cfgMain.drawingGrid = _MainForm.CheckBoxGrid.Checked
            cfgMain.BedloadVel = _MainForm.CheckBox_BedloadVel.Checked

            '2022 7/26
            If _MainForm.CheckBox_Analysis_Average.Checked = True Then
                _MainForm.CheckBox_PointCloud.Checked = False
                _MainForm.CheckBox_PointCloud.Enabled = False
            Else
                _MainForm.CheckBox_PointCloud.Enabled = True
            End If

            'グローバル変数(Discharge)
            NegativeValueCut = cfgDischarge.CheckBox_NegativeCut.Checked

        Catch ex As Exception
            ' The exception is only logged, not rethrown, so callers cannot tell that the read
            ' stopped partway.
            WriteLog(ex)
        End Try

    End Sub

End Module
