' Each method reads the current selections and the data flags (HasGGAsomething,
' HasBottomTrackData, HasExternalGGAData, HasInternalGGAData, TotalEnsNum, BeamMode,
' ObservationDataType), then sets Enabled and sometimes Checked on _MainForm controls so the
' options offered match the loaded data and the chosen mode. The methods share no state of their
' own; all their state lives in the form's controls and those module-level flags.
' ChangeSensorXYZDataEnabled and ChangeEnabledControlFromSensorDirection both write the XYZ output
' controls, so the order in which callers run them decides which settings remain. Where one
' control's Enabled is computed from another's, that other control is always assigned first.
Imports System.Drawing.Drawing2D
Partial Public Module MainFormAction

    ''' <summary>Sensor出力データの変更のセットで制御変更</summary>
    Public Sub ChangeSensorXYZDataEnabled()

        ' checkOn takes its value from the master XYZ output checkbox, and every dependent control
        ' below follows it.
        Dim checkOn As Boolean

        checkOn = _MainForm.CheckBox_SensorOutput_XYZData.Checked

        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = checkOn
        _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Enabled = checkOn
        _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = checkOn
        _MainForm.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Enabled = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Enabled = checkOn
        _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Enabled = checkOn
        _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Enabled = checkOn
        _MainForm.CheckBox_SIMoutput.Enabled = checkOn
        _MainForm.TextBox_SIMoffset.Enabled = checkOn

        ' Of the output items, only XYLocation is checked whenever the master is turned on. The
        ' plane, survey and lat/lon items keep the user's choice when turning on and are cleared
        ' only when turning off.
        _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked = checkOn

        If checkOn = False Then _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = False
        If checkOn = False Then _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = False
        If checkOn = False Then _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False

        ' The beam and correction items are all re-checked whenever the master is turned on, so
        ' any earlier deselection by the user is lost.
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked = checkOn
        _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = checkOn

        'GPSなし制御
        If HasGGAsomething = False Then
            ' This block runs after the checkOn assignments, so it overrides them: with
            ' HasGGAsomething False, the positional and SIM items are disabled and cleared even
            ' when the master is on. Z_Depth is not disabled here; it stays enabled per checkOn
            ' and is forced checked, while Z_Above is unchecked.
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = False
            _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = False
            _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Enabled = False
            _MainForm.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = False
            _MainForm.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.Enabled = False
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = False
            _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Enabled = False
            _MainForm.CheckBox_SIMoutput.Enabled = False
            _MainForm.TextBox_SIMoffset.Enabled = False
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = False
            _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = False
            _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False
            ' Depth is forced on even when checkOn is False, so the Z selection is never left
            ' empty after this path.
            _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Checked = True
            _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Checked = False
            _MainForm.CheckBox_SIMoutput.Checked = False
        End If

    End Sub

    ''' <summary>計測方向がUpになると機能を制限する[HADCP計算 MTに関連する全部？]</summary>
    Public Sub ChangeHAdcpCheckedAndEnabled()

        'ADCPモードは制限なし
        If _MainForm.CheckBox_Hadcp_CalcHadcp.Checked = False Then
            '基準速度 BottomTrack
            _MainForm.RadioButton_Settings_Reference_BT.Enabled = HasBottomTrackData
            '基準速度 外部GPS/GGA
            If HasExternalGGAData = True Or HasInternalGGAData = True Then
                ' The GGA reference is offered when either an external or an internal GGA source
                ' exists. BottomTrack follows HasBottomTrackData, and the Ship location is enabled
                ' only for BeamMode 3 or less, for example 2 enables it and 4 does not.
                _MainForm.RadioButton_Settings_Reference_OuterGGA.Enabled = True
            Else
                _MainForm.RadioButton_Settings_Reference_OuterGGA.Enabled = False
            End If
            '流速表示位置 コンパス基準 
            _MainForm.RadioButton_Settings_Location_Earth.Enabled = True
            '流速表示位置 船体移動 
            _MainForm.RadioButton_Settings_Location_Ship.Enabled = (BeamMode <= 3)
            '計測方向が上向きの時は、下記は制限
        Else
            '基準速度 BottomTrack
            _MainForm.RadioButton_Settings_Reference_BT.Enabled = False
            '基準速度 外部GPS/GGA
            _MainForm.RadioButton_Settings_Reference_OuterGGA.Enabled = False
            '流速表示位置 コンパス基準 
            _MainForm.RadioButton_Settings_Location_Earth.Enabled = False
            '流速表示位置 船体移動 
            _MainForm.RadioButton_Settings_Location_Ship.Enabled = False

            ' With CalcHadcp checked, all four reference and location choices are disabled. The
            ' selection is forced to None and Machine so that no disabled option is left selected.
            _MainForm.RadioButton_Settings_Reference_None.Checked = True
            _MainForm.RadioButton_Settings_Location_Machine.Checked = True

        End If


    End Sub

    ''' <summary>測定方位取得がADCPコンパスかGNSS-IMUのコンパスかで制限変更</summary>
    Public Sub ChangeSettingsCompassEnabled()

        'ADCPコンパスか否か
        Dim checkADCPCompass As Boolean
        ' The ADCP and GNSS groups are computed independently. If neither radio is checked, both
        ' groups end up disabled.
        checkADCPCompass = _MainForm.RadioButton_Settings_ADCPCompass.Checked

        _MainForm.RadioButton_Settings_Magnetic.Enabled = checkADCPCompass
        ' Numeric_Henkaku and CheckBox1 need both the ADCP compass and Magnetic checked.
        ' Magnetic.Checked is read even after Magnetic was just disabled, but AndAlso with a False
        ' checkADCPCompass still yields False.
        _MainForm.Numeric_Henkaku.Enabled = checkADCPCompass AndAlso _MainForm.RadioButton_Settings_Magnetic.Checked
        _MainForm.CheckBox1.Enabled = checkADCPCompass AndAlso _MainForm.RadioButton_Settings_Magnetic.Checked
        ' InnerCompassAuto is enabled only when the ADCP compass is selected, bottom track data
        ' exists and HasGGAsomething is True. The trailing AndAlso True does not change the
        ' result.
        _MainForm.RadioButton_Settings_InnerCompassAuto.Enabled = checkADCPCompass AndAlso HasBottomTrackData AndAlso HasGGAsomething AndAlso True

        'GNSS-IMUコンパスか否か
        Dim checkGNSSCompass As Boolean
        checkGNSSCompass = _MainForm.RadioButton_Settings_GNSSCompass.Checked

        _MainForm.RadioButton_Settings_MisalignmentBulk.Enabled = checkGNSSCompass
        _MainForm.RadioButton_Settings_MisalignmentAnyEns.Enabled = checkGNSSCompass
        _MainForm.Numeric_GNSScompas_Offset.Enabled = checkGNSSCompass
        ' The misalignment value is editable only with the GNSS compass and the Bulk option.
        ' Choosing AnyEns leaves it disabled.
        _MainForm.NumericUpDown_Settings_MisAlignment.Enabled = checkGNSSCompass AndAlso _MainForm.RadioButton_Settings_MisalignmentBulk.Checked

    End Sub

    ''' <summary>計測方向で高さの基準が異なる</summary>
    ''' <remarks>計測方向と水底検出結果で高さを変換してる</remarks>
    Public Sub ChangeHightOffsetEnabled()

        Dim CheckUp As Boolean '定数の変換がすでにされてるのでこれでOK

        ' Because CheckUp is fixed to True, each If below amounts to testing that radio's Checked
        ' directly.
        CheckUp = True

        ' Up is tested first. If neither direction radio is checked, no control changes.
        If CheckUp = _MainForm.RadioButton_SensorDirection_Up.Checked Then   '上向きの時
            _MainForm.TextBox_kissui.Enabled = False
            _MainForm.TextBox_offsetZ.Enabled = False
            _MainForm.TextBox_BottomUpOffset.Enabled = True
            ' Up disables and clears BottomBase and enables SurfaceBase. Down does the mirror
            ' image, so after either branch at most one of the two base checkboxes is enabled.
            _MainForm.Check_BottomBase.Enabled = False
            _MainForm.Check_BottomBase.Checked = False
            _MainForm.Check_SurfaceBase.Enabled = True
        ElseIf CheckUp = _MainForm.RadioButton_SensorDirection_Down.Checked Then  '下向きの時
            _MainForm.TextBox_kissui.Enabled = True
            _MainForm.TextBox_offsetZ.Enabled = True
            _MainForm.TextBox_BottomUpOffset.Enabled = False
            _MainForm.Check_SurfaceBase.Enabled = False
            _MainForm.Check_SurfaceBase.Checked = False
            _MainForm.Check_BottomBase.Enabled = True
        End If

    End Sub

    ''' <summary>流速分布表示のアンサンブル制限</summary>
    Public Sub ChangeEnsembleSelectEnabled()

        Dim checkTimeSeries As Boolean
        ' Tab index 10 is treated as the time-series tab. While it is selected, the four ensemble
        ' range controls are disabled whatever the draw mode.
        checkTimeSeries = _MainForm.TabControl_Conter.SelectedIndex = 10

        Dim checkUseEnsNum As Boolean
        ' On any other tab the range controls are enabled only when RadioButtonDrawCombo is
        ' unchecked. For example, tab 3 with DrawCombo unchecked enables them, and tab 3 with
        ' DrawCombo checked disables them.
        checkUseEnsNum = Not _MainForm.RadioButtonDrawCombo.Checked

        _MainForm.HScrollBar_Ensemble_Start.Enabled = If(checkTimeSeries, False, checkUseEnsNum)
        _MainForm.HScrollBar_Ensemble_End.Enabled = If(checkTimeSeries, False, checkUseEnsNum)
        _MainForm.TextBox_Ensemble_Start.Enabled = If(checkTimeSeries, False, checkUseEnsNum)
        _MainForm.TextBox_Ensemble_End.Enabled = If(checkTimeSeries, False, checkUseEnsNum)

    End Sub

    ''' <summary>
    ''' コンタ図のマスキング項目の有効無効
    ''' </summary>
    Public Sub ChangeConterMaskingEnabled()

        ' A TotalEnsNum above 0 is taken as data loaded. Zero or a negative count falls through to
        ' the fixed defaults in the Else branch.
        If 0 < TotalEnsNum Then   'データ読込ありの時

            Dim CheckUp As Boolean
            CheckUp = True
            ' Up is checked before Down, using the same fixed-True comparison. When neither is
            ' checked, the masking controls keep their state, but SideCut at the end is still
            ' updated.
            If CheckUp = _MainForm.RadioButton_SensorDirection_Up.Checked Then
                '上向き観測の時
                If ObservationDataType = 0 Then
                    'めぐるの時 【最終項目】
                    _MainForm.CheckBox_DisplaySidelobe.Enabled = HasBottomTrackData
                    _MainForm.CheckBox_DisplayBottomLine.Enabled = HasBottomTrackData
                    ' BottomDraw reads BottomLine's Enabled value set on the line above, so these
                    ' two lines must stay in this order.
                    _MainForm.CheckBox_DisplayBottomDraw.Enabled = _MainForm.CheckBox_DisplayBottomLine.Enabled AndAlso _MainForm.CheckBox_DisplayBottomLine.Checked
                    _MainForm.CheckBox_DisplaySurfaceLine.Enabled = False
                    _MainForm.CheckBox_DisplayAirMasking.Enabled = False
                Else
                    '阿蘇、DOEの時
                    _MainForm.CheckBox_DisplaySidelobe.Enabled = True
                    ' For any nonzero ObservationDataType with upward sensing, surface and air
                    ' masking are offered instead of the bottom line and bottom draw.
                    _MainForm.CheckBox_DisplayBottomLine.Enabled = False
                    _MainForm.CheckBox_DisplayBottomDraw.Enabled = False
                    _MainForm.CheckBox_DisplaySurfaceLine.Enabled = True
                    _MainForm.CheckBox_DisplayAirMasking.Enabled = True
                End If

            ElseIf CheckUp = _MainForm.RadioButton_SensorDirection_Down.Checked Then
                '下向き観測の時
                _MainForm.CheckBox_DisplaySidelobe.Enabled = HasBottomTrackData
                _MainForm.CheckBox_DisplayBottomLine.Enabled = HasBottomTrackData
                _MainForm.CheckBox_DisplayBottomDraw.Enabled = _MainForm.CheckBox_DisplayBottomLine.Enabled AndAlso _MainForm.CheckBox_DisplayBottomLine.Checked
                _MainForm.CheckBox_DisplaySurfaceLine.Enabled = False
                _MainForm.CheckBox_DisplayAirMasking.Enabled = False
            Else
                ' 未選択時は何もしない
            End If

        Else   'データ読込なしの時
            ' Without loaded data, sidelobe and bottom line are enabled unconditionally, and
            ' surface and air masking are disabled, matching the downward case.
            _MainForm.CheckBox_DisplaySidelobe.Enabled = True
            _MainForm.CheckBox_DisplayBottomLine.Enabled = True
            _MainForm.CheckBox_DisplayBottomDraw.Enabled = _MainForm.CheckBox_DisplayBottomLine.Enabled AndAlso _MainForm.CheckBox_DisplayBottomLine.Checked
            _MainForm.CheckBox_DisplaySurfaceLine.Enabled = False
            _MainForm.CheckBox_DisplayAirMasking.Enabled = False

        End If
        ' SideCut follows sidelobe's Checked state, not its Enabled state, and runs after every
        ' branch. A disabled but still checked sidelobe therefore leaves SideCut enabled.
        _MainForm.CheckBox_SideCut.Enabled = _MainForm.CheckBox_DisplaySidelobe.Checked

    End Sub

    ''' <summary>計測方向による入力項目の有効性</summary>
    Public Sub ChangeEnabledControlFromSensorDirection()

        ' Same loaded-data test as the masking method. Without data, the Else branch applies fixed
        ' defaults.
        If 0 < TotalEnsNum Then   'データ読込ありの時

            Dim CheckUp As Boolean
            CheckUp = True
            ' Down is tested first here. With Down, XYZ output requires bottom track data and a
            ' BeamMode other than 2, while discharge, TFLUX and the moving-observation items
            ' require only bottom track data.
            If CheckUp = _MainForm.RadioButton_SensorDirection_Down.Checked Then
                '下向き観測の時
                '流量算出
                _MainForm.CheckBox_MeshOutput_TFLUX.Enabled = HasBottomTrackData
                'UpODVtoENUの算出の制限
                _MainForm.CheckBox_SensorOutput_XYZData.Enabled = HasBottomTrackData AndAlso BeamMode <> 2      '4ビームのときのみ出力可能とする
                '流量算出
                _MainForm.ToolStripButton_Discharge.Enabled = HasBottomTrackData
                'LR逆転
                _MainForm.CheckBox_LRReverse.Enabled = (ObservationDataType = 0)

                ' These three moving-observation items are handled only in the Down branch. The Up
                ' branch and the no-data branch leave them as they are.
                _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = HasBottomTrackData
                _MainForm.CheckBox_MovingObserve_Axis.Enabled = HasBottomTrackData
                _MainForm.CheckBox_MovingObserve_QuicksandAmount.Enabled = HasBottomTrackData

                ' The backing field m_cfgConterDraw is tested instead of cfgConterDraw, because
                ' reading the My.Forms default instance would create the form. The open form is
                ' updated only when it is visible.
                If My.Forms.m_cfgConterDraw IsNot Nothing Then
                    If cfgConterDraw.Visible Then
                        '開いている画面の項目も無効化
                        cfgConterDraw.CheckBox_LRReverse.Enabled = _MainForm.CheckBox_LRReverse.Enabled
                    End If
                End If
            ElseIf CheckUp = _MainForm.RadioButton_SensorDirection_Up.Checked Then
                '上向き観測の時
                '流量算出
                _MainForm.CheckBox_MeshOutput_TFLUX.Enabled = False
                ' Upward sensing clears TFLUX as well as disabling it, so no hidden TFLUX
                ' selection remains.
                _MainForm.CheckBox_MeshOutput_TFLUX.Checked = False
                'UpODVtoENUの算出の制限
                _MainForm.CheckBox_SensorOutput_XYZData.Enabled = False
                ' Every XYZ child control is disabled and cleared directly here, independent of
                ' ChangeSensorXYZDataEnabled. A later call to that method with the master
                ' unchecked keeps them disabled.
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Enabled = False
                _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Enabled = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Enabled = False

                _MainForm.CheckBox_SensorOutput_XYZData.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = False
                _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked = False
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked = False
                ' Unlike its siblings, TiltCorrection is left checked while disabled.
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = True

                ' The Z radios are disabled, but their Checked values are kept.
                _MainForm.RadioButton_SensorOutput_XYZData_Z_Depth.Enabled = False
                _MainForm.RadioButton_SensorOutput_XYZData_Z_Above.Enabled = False
                '流量算出
                _MainForm.ToolStripButton_Discharge.Enabled = False
                'LR逆転
                _MainForm.CheckBox_LRReverse.Enabled = False
                ' LRReverse is cleared here, and the same is done in the open cfgConterDraw form
                ' below, so the two forms agree.
                _MainForm.CheckBox_LRReverse.Checked = False

                If My.Forms.m_cfgConterDraw IsNot Nothing Then
                    If cfgConterDraw.Visible Then
                        '開いている画面の項目も無効化
                        cfgConterDraw.CheckBox_LRReverse.Enabled = False
                        cfgConterDraw.CheckBox_LRReverse.Checked = False
                    End If
                End If
            Else
                ' 未選択時は何もしない
            End If
        Else
            ' Without data, TFLUX and LRReverse are enabled unconditionally, while XYZ output and
            ' discharge still follow HasBottomTrackData. The XYZ child controls are not touched.
            _MainForm.CheckBox_MeshOutput_TFLUX.Enabled = True
            _MainForm.CheckBox_SensorOutput_XYZData.Enabled = HasBottomTrackData
            _MainForm.ToolStripButton_Discharge.Enabled = HasBottomTrackData
            _MainForm.CheckBox_LRReverse.Enabled = True
            If My.Forms.m_cfgConterDraw IsNot Nothing Then
                If cfgConterDraw.Visible Then
                    '開いている画面の項目も無効化
                    cfgConterDraw.CheckBox_LRReverse.Enabled = True
                End If
            End If
        End If

    End Sub


End Module
