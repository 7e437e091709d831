' Resets the main form's settings controls to defaults after data is loaded, based on which data
' the load found (bottom track, internal or external GGA, observation type) and on which controls
' are currently enabled. Most radio groups use Select Case True to check the first enabled option
' in a fixed order of preference, and leave the group unchanged when no option is enabled. Output
' checkboxes whose controls are disabled are unchecked so no hidden option stays selected. The
' track-priority block near the end runs last on purpose and can override the reference and
' tracking-source choices made earlier. The Enabled states of the controls must already be set for
' the loaded data before this runs.
Partial Public Module _mdlClicAction
    Private Sub SetLoadingInitializeValue()
        'Reference 
        If Pblc.ObservationDataType = 1 Then
            _MainForm.RadioButton_Settings_Reference_None.Checked = True
        Else
            If Pblc.HasBottomTrackData = True Then
                _MainForm.RadioButton_Settings_Reference_BT.Checked = True
            Else
                _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
            End If
        End If

        ' Select Case True runs only the first case whose test is True, so the order here is the
        ' order of preference: Earth, then Ship, then Machine. Checking one radio button unchecks
        ' its siblings in the same container.
        Select Case True
            Case _MainForm.RadioButton_Settings_Location_Earth.Enabled = True
                _MainForm.RadioButton_Settings_Location_Earth.Checked = True
            Case _MainForm.RadioButton_Settings_Location_Ship.Enabled = True
                _MainForm.RadioButton_Settings_Location_Ship.Checked = True
            Case _MainForm.RadioButton_Settings_Location_Machine.Enabled = True
                _MainForm.RadioButton_Settings_Location_Machine.Checked = True
        End Select

        ' If none of the three data kinds is present, the tracking source keeps whatever was
        ' checked before. The track-priority block below may still replace this choice.
        If Pblc.HasBottomTrackData = True Then
            _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True
        ElseIf Pblc.HasExternalGGAData = True Then
            _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True
        ElseIf Pblc.HasInternalGGAData = True Then
            _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True
        End If

        ' Each heading choice also sets a paired option: the ADCP compass comes with Magnetic, and
        ' the GNSS compass comes with MisalignmentBulk. If neither is enabled, neither group is
        ' touched.
        Select Case True
            Case _MainForm.RadioButton_Settings_ADCPCompass.Enabled = True
                _MainForm.RadioButton_Settings_ADCPCompass.Checked = True
                _MainForm.RadioButton_Settings_Magnetic.Checked = True
            Case _MainForm.RadioButton_Settings_GNSSCompass.Enabled = True
                _MainForm.RadioButton_Settings_GNSSCompass.Checked = True
                _MainForm.RadioButton_Settings_MisalignmentBulk.Checked = True

        End Select

        ' Preference runs from the BT 2-beam average down to the pressure sensor. Only the
        ' pressure-sensor case also sets the Freshwater option.
        Select Case True
            Case _MainForm.RB_BT2BeamAve.Enabled = True
                _MainForm.RB_BT2BeamAve.Checked = True
            Case _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = True
                _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked = True
            Case _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = True
                _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked = True
            Case _MainForm.RadioButton_Settings_WaterCalculation_DBT.Enabled = True
                _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked = True
            Case _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Enabled = True
                _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked = True
            Case _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled = True
                _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = True
                _MainForm.RB_Freshwater.Checked = True
        End Select

        '   底層フィルター
        _MainForm.CheckBox_BTrangeTiltHosei.Checked = False
        '   DBT水深範囲内(内埋め)
        _MainForm.CheckBox_BTRangeInterPolate.Checked = False

        'CKeckBoxをfalseに
        _MainForm.Check_BottomBase.Checked = False
        ' These filter and interpolation options are cleared unconditionally, whatever data was
        ' loaded.
        _MainForm.CheckBox_CurrentInterpolate.Checked = False

        '   直線補間はマニュアル設定
        _MainForm.CheckBox_TrackLinear.Checked = False
        ' Manual mode is preselected while linear interpolation is off, so turning it on starts
        ' from Manual.
        _MainForm.RadioButton_TrackLinear_Manual.Checked = True

        '船速補正
        Select Case True
            ' Ship-speed correction prefers ensemble-orthogonal, then section-orthogonal, average,
            ' manual fix and finally Mag. Nothing changes if all five are disabled.
            Case _MainForm.RadioB_SW_EnsOrthogonal.Enabled = True
                _MainForm.RadioB_SW_EnsOrthogonal.Checked = True
            Case _MainForm.RadioB_SW_sectionOrthogonal.Enabled = True
                _MainForm.RadioB_SW_sectionOrthogonal.Checked = True
            Case _mainform.RadioButton_SW_Ave.Enabled = True
                _mainform.RadioButton_SW_Ave.Checked = True
            Case _mainform.RadioButton_SW_ManualFix.Enabled = True
                _mainform.RadioButton_SW_ManualFix.Checked = True
            Case _MainForm.RadioButton_SW_Mag.Enabled = True
                _MainForm.RadioButton_SW_Mag.Checked = True

        End Select

        '4ビームに変換
        Select Case True
            Case _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Enabled = True
                _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked = True
            Case _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Enabled = True
                _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked = True
        End Select

        'チルト補正をfalseに
        _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked = False

        '平均化のチェックをはずす
        _MainForm.CheckBox_Analysis_Average.Checked = False
        ' The averaging sub-options are given defaults even though averaging itself is unchecked,
        ' so re-enabling it starts from Box and time-start.
        _MainForm.RadioButton_Average_Box.Checked = True
        _MainForm.RadioButton_Average_Time_Start.Checked = True

        _MainForm.CheckBox_Average_Move.Checked = False

        '横断解析の全てチェックをはずした状態
        _MainForm.CheckBox_SideRobeCut.Checked = False

        '速度単位の選択をcm/sにする
        _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked = True

        '距離単位の選択をcmにする
        _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked = True

        '緯度・経度出力の60桁をデフォルトとする。
        _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked = True

        '流速ベクトルの各ビームによるH-ADCP計算を無効になっていたら解除する
        If _MainForm.CheckBox_Hadcp_CalcHadcp.Enabled = False Then
            ' Clearing Checked on the beam-select radio buttons leaves none of them selected.
            ' Setting one to True would instead check it and clear its siblings.
            _MainForm.CheckBox_Hadcp_CalcHadcp.Checked = False

            _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked = False
            _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked = False
            _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked = False
            _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked = False

            _MainForm.CheckBox_Hadcp_BeamSelect_XPlusMinus.Checked = False
        End If

        '機械・船位置が無効だったら
        If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = False Then
            'チェックを外す
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked = False
            ' Both the X and Y location boxes depend on the Enabled state of the X box alone.
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked = False
        End If

        'ビーム5のT-CORは無効だったら外す
        If myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_Tcor_Beam5) = True Then _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked = False

        'ビーム5の船速コンターは無効だったら外す
        If myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TcoI_Beam5) = True Then _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked = False

        'PGデータのチェックボックスが無効ならチェックを外す
        If _MainForm.CheckBox_MeshOutput_TPG_PG1.Enabled = False Then
            ' The PG1 box's Enabled state stands for the whole PG group, including the PG1P4
            ' conversion box.
            _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked = False
            _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked = False
            _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked = False
            _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked = False

            '4ビームに変換
            _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked = False
        End If

        'メッシュデータのビーム位置のチェックボックスが無効ならチェックを外す
        If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Enabled = False Then
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked = False
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked = False
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked = False
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked = False
        End If

        '船速修正補正のチェックボックスが無効ならチェックを外す
        If _MainForm.CheckBox_MeshOutput_VSW_VSW1.Enabled = False Then
            _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked = False
            _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked = False
            _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked = False
        End If

        '   流速ベクトル
        If myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_HadcpOutput_TcoH) = True Then _MainForm.CheckBox_HadcpOutput_TcoH.Checked = False

        '   移動観測
        If _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = False Then
            'チェックをはずす
            _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = False
            '移動観測の計算に使用する軸パラメータチェックをはずす
            _MainForm.CheckBox_MovingObserve_Axis.Checked = False
            '移動観測の計算に使用する流砂量パラメータチェックをはずす
            _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked = False
        End If
        '横断方向流速が無効ならチェックを消す
        If myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure) = True Then _MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Checked = False

        '   Google Earth データ
        If _MainForm.CheckBox_OutputKml_Velocity.Enabled = False Then
            ' Velocity's Enabled state governs the bedload and legend KML boxes too.
            _MainForm.CheckBox_OutputKml_Velocity.Checked = False
            _MainForm.CheckBox_OutputKml_Bedload.Checked = False
            _MainForm.CheckBox_OutputKml_Legend.Checked = False
        End If

        '   XYZデータが無効になっている場合、チェックを解除する
        If _MainForm.CheckBox_SensorOutput_XYZData.Enabled = False Then
            ' The XYZ box is cleared first so that the next block also clears its sub-items. That
            ' block runs whenever XYZ is unchecked, for whatever reason.
            _MainForm.CheckBox_SensorOutput_XYZData.Checked = False
        End If

        If _MainForm.CheckBox_SensorOutput_XYZData.Checked = False Then
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = False
            _mainform.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False

            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked = False
            ' Every XYZ sub-item is cleared except tilt correction, which is set to True, so
            ' re-enabling XYZ output starts with tilt correction on.
            _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = True

        End If

        '   追跡優先
        '   追跡優先順位　0:BT 1:GGA
        Select Case Pblc.InitialSettingsFormInfo.TrackPriority
            ' A priority of 0 forces bottom track for drawing, tracking source and reference, but
            ' only when the BT draw option is enabled. Otherwise only the GGA draw option changes,
            ' and the earlier choices stand. Any priority other than 0 or 1 changes nothing here.
            Case 0 'BT
                If _MainForm.RadioButtonDrawBT.Enabled = True Then
                    _MainForm.RadioButtonDrawBT.Checked = True
                    _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True
                    _MainForm.RadioButton_Settings_Reference_BT.Checked = True
                Else
                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If
            Case 1 'GGA
                ' Example: with bottom track present and priority 1, the tracking source checked
                ' earlier as BottomTrack is switched to OuterGGA when GPSWr2 GGA data exists. This
                ' branch also updates the initial-settings form's priority buttons, which the BT
                ' branch above does not.
                If Pblc.HasGPSWr2GGAData = True Then
                    cfgInitialSettings.RadioButton_TrackPriority_GGA.Checked = True
                    _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                    _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
                ElseIf Pblc.HasGPSWr2GGAData = False And Pblc.HasInternalGGAData Then
                    cfgInitialSettings.RadioButton_TrackPriority_GGA.Checked = True
                    _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                    _MainForm.RadioButton_Settings_Reference_BT.Checked = True

                Else
                    ' With no usable GGA, the initial-settings priority falls back to BT, and
                    ' tracking and reference follow it.
                    cfgInitialSettings.RadioButton_TrackPriority_BT.Checked = True
                    _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True
                    _MainForm.RadioButton_Settings_Reference_BT.Checked = True
                End If
        End Select

        '   BedLoadの流速出力無効の場合はチェックを外す
        If myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_BedloadVel) = True Then _mainform.CheckBox_BedloadVel.Checked = False

        '   測線間隔距離基準
        '       一般ADCP(ADCP PD0) (0x7F) 　観測時間基準
        '       H-ADCP(Horizontal-ADCP PD0) (0x28) 　観測距離基準
        If Pblc.ObservationDataType = 1 Then
            ' This uses the same ObservationDataType = 1 test as the reference choice at the top:
            ' type 1 gets the time-based X axis, and any other type gets the distance-based one.
            _mainform.RadioButton_ConterX_Jikan.Checked = True
        Else
            _mainform.RadioButton_ConterX_Kyori.Checked = True
        End If

        '   パターン(PG)
        If myFnc.IsDisabledRadioButtonChecked(_mainform.RadioButton_PG1P4) = True Then _MainForm.RadioButton_PG1.Checked = True

        '       無効な時間指定が選択されている場合は、均等間隔を選択
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Jikan_Monthly) = True) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Jikan_InMinutes) = True) Then
            ' OrElse skips the second helper call when the monthly test already returns True.
            ' Either case falls back to the evenly spaced option.
            _MainForm.RadioButton_ConterX_Jikan_Spaced.Checked = True
        End If

    End Sub
End Module
