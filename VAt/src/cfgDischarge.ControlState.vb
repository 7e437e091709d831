' Keeps the discharge settings form in step with the main form and with what the loaded data
' contains. CopyFormSettingsFromMainForm reads the main form's controls into DischargeFormInfo,
' and InitializeControlEnabled then enables this form's controls through one of two paths. In text
' mode most controls are disabled. In binary mode a broad enable is narrowed in turn by the
' data-presence flags, by the compass choice and by the non-measured-zone choices. ReCalculate
' refills the form with its change handlers held off, reapplies those states and recomputes the
' discharge. The event handlers push this form's choices back to the main form and recalculate or
' redraw.
Imports adcp_pd0.PD0

Partial Public Class cfgDischarge
    Inherits System.Windows.Forms.Form

#Region "フォームコントロールの表示状況の更新"

    ''' <summary>
    ''' メインフォームの設定をコピー
    ''' </summary>
    Private Sub CopyFormSettingsFromMainForm()
        ' An exception at any assignment below ends the copy at that point: the fields after it
        ' keep their previous values, and the empty Catch lets the caller carry on as if the copy
        ' had finished.
        Try

            With DischargeFormInfo
                .VelocityReferenceBT = _MainForm.RadioButton_Settings_Reference_BT.Checked             '速度参照
                .VelocityReferenceOuterGGA = _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked
                .VelocityReferenceOuterVTG = _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked

                ' At least one velocity reference must be set, so BT becomes the default when the
                ' main form has none of the three checked. For example, if BT, OuterGGA and
                ' OuterVTG are all False, BT becomes True and the other two stay False.
                If Not (.VelocityReferenceBT Or .VelocityReferenceOuterGGA Or .VelocityReferenceOuterVTG) Then
                    .VelocityReferenceBT = True
                End If

                .TrackDistanceBottomTrack = _MainForm.RadioButton_TrackingSource_BottomTrack.Checked 'トラッキング参照
                .TrackDistanceOuterGGA = _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                .TrackDistanceInnerGGA = _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                .TrackDistanceOuterVTG = _MainForm.RadioButton_TrackingSource_OuterVTG.Checked

                .CompassSourceADCPCompass = _MainForm.RadioButton_Settings_ADCPCompass.Checked               '方位参照　flagADCPCompassはCheckBoxのTagです　2017.12.7
                .CompassSourceGNSSCompass = _MainForm.RadioButton_Settings_GNSSCompass.Checked
                .CompassSourceMagnetic = _MainForm.RadioButton_Settings_Magnetic.Checked


                ' The NumericUpDown values are Decimal and are widened to Double here; no range
                ' check is made beyond the control's own limits.
                .CompassSourceMagneticValue = CDbl(_MainForm.Numeric_Henkaku.Value)

                .CompassSourceInnerCompass = _MainForm.RadioButton_Settings_InnerCompassAuto.Checked

                .CompassSourceOffsetValue = CDbl(_MainForm.Numeric_GNSScompas_Offset.Value)

                .CompassSourceMisAlignmentBulk = _MainForm.RadioButton_Settings_MisalignmentBulk.Checked
                .CompassSourceMisAlignmentAnyEns = _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked
                .CompassSourceMisAlignmentValue = CDbl(_MainForm.NumericUpDown_Settings_MisAlignment.Value)
                ' The sensor height offset is copied as raw text with no parsing, so whatever is
                ' typed, including an empty string, reaches DischargeFormInfo unchanged.
                .HeightOffsetSensorValue = _MainForm.TextBox_kissui.Text

                ' CInt on a Decimal rounds half to even. For example, a filter value of 2.5 gives
                ' 2 and 3.5 gives 4, so fractional settings on these controls can shift by one.
                .NoiseFilterMaxVelocityValue = CInt(_MainForm.Noise_MaxVelocity.Value)       'ノイズフィルタの値
                .NoiseFilterPercentGoodFourValue = CInt(_MainForm.Noise_PG4.Value)
                .NoiseFilterCorrilationValue = CInt(_MainForm.Noise_Corri.Value)
                .NoiseFilterErrorVerocityValue = CInt(_MainForm.Noise_ErrorVel.Value)

                .TrackLinear = _MainForm.CheckBox_TrackLinear.Checked  '距離補正する。
                .LinearTypeAuto = _MainForm.RadioButton_TrackLinear_Auto.Checked       '距離補正タイプ
                .LinearTypeManual = _MainForm.RadioButton_TrackLinear_Manual.Checked
                .LinearManualFixedValue = CDbl(_MainForm.NumericUpDown_Linear_ManualFixed.Value)    'VBAとのデータのやり取り用

                If TextMode Then
                    If textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28 Then
                        _MainForm.RadioButton_SW_28.Checked = True
                    ElseIf textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG Then
                        _MainForm.RadioButton_SW_Mag.Checked = True
                    End If
                End If

                .FallingAxisEnsembleNonstop = _MainForm.RadioB_SW_EnsOrthogonal.Checked
                .FallingAxisDirectionNonstop = _MainForm.RadioB_SW_sectionOrthogonal.Checked
                .FallingAxisAverageDirection = _MainForm.RadioButton_SW_Ave.Checked
                .FallingAxisManualFix = _MainForm.RadioButton_SW_ManualFix.Checked
                .FallingAxisManualFixValue = CDbl(_MainForm.NumericUpDown_SW_ManualFixed.Value)

                .FallingAxisMag = _MainForm.RadioButton_SW_Mag.Checked
                .FallingAxisMag_28 = _MainForm.RadioButton_SW_28.Checked
                .CalculateItemQuicksandAmount = _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked
                .CalculateItemAverageParticleSize = _MainForm.TextBox_MovingObserve_AveParticleSize.Text

                '平均処理
                .AverageDistance = _MainForm.CheckBox_Analysis_Average.Checked AndAlso _MainForm.RadioButton_Average_Distance.Checked
                ' AverageDistance above is True only when both the averaging checkbox and the
                ' distance radio button are checked. The distance text is copied in either case.
                .AverageDistanceValue = _MainForm.TextBox_Average_Distance.Text

                .BTRange2BAve = _MainForm.RB_BT2BeamAve.Checked                              '２ビーム流向流速を採用
                .BTRange4BAve = _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked                               '4ビームを採用
                .VerticalBeam = _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked
                .DBT = _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked
                .BTrangeKeishaHosei = _MainForm.CheckBox_BTrangeTiltHosei.Checked                '傾斜補正

                .CurrentInterpolate = _MainForm.CheckBox_CurrentInterpolate.Checked         '電流不安定区間補正

                .BTRangeInterpolate = _MainForm.CheckBox_BTRangeInterPolate.Checked      '不良水深区間補正
                .SidelobeDataCut = _MainForm.CheckBox_SideRobeCut.Checked
                ' The side-lobe cut area is rounded to an integer by CInt, with the same
                ' half-to-even rule as the noise filter values.
                .SidelobeCutArea = CInt(_MainForm.valSideLobeCut.Value)
                .LRShoreAutoReverse = _MainForm.CheckBox_AutoLRReverse.Checked                            '左右岸自動反転
                .LRShoreReverse = _MainForm.CheckBox_LRReverse.Checked

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The order of the binary-mode calls matters. The binary method enables broadly, and each
    ''' later call can only narrow that. For example, the inner-compass radio is set True, then
    ''' False in the load step when no GGA data exists, then set to follow the ADCP compass choice,
    ''' then forced False again for missing GGA. Calling the broad enable last would undo all of
    ''' that narrowing.
    ''' </summary>
    Private Sub InitializeControlEnabled()

        ' The mode is read from the main form's checkbox, not from this form. Text mode returns
        ' early, so none of the binary-mode narrowing runs there.
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            ChangeControlEnabledForTextFile()
            Return
        End If

        ChangeControlEnabledForBinaryFile()
        ChangeControlEnabledForLoadFile()
        ChangeCompassSourceControlEnabled()
        ChangeSurfaceBottomNonMesureComplementControlEnabled()

    End Sub

    ''' <summary>
    ''' テキストモードでのフォームコントロールの表示状況の更新
    ''' </summary>
    Private Sub ChangeControlEnabledForTextFile()
        ' 速度参照
        Me.RadioButton_Q_Reference_BT.Enabled = False
        ' Velocity references cannot be chosen for text input, so all three are disabled whatever
        ' data flags are set.
        Me.RadioButton_Q_Reference_OuterGGA.Enabled = False
        Me.RadioButton_Q_Reference_OuterVTG.Enabled = False

        ' 川幅測定ボート
        Me.RadioButton_Q_BottomTrack.Enabled = False
        Me.RadioButton_Q_OuterGGA.Enabled = False
        Me.RadioButton_Q_InnerGGA.Enabled = False
        Me.RadioButton_Q_OuterVTG.Enabled = False

        ' 方位参照
        Me.RadioButton_Settings_ADCPCompass.Enabled = False
        Me.RadioButton_Settings_InnerCompass.Enabled = False
        Me.RadioButton_Settings_GNSSCompass.Enabled = False
        Me.GroupBox_Settings_ADCP.Enabled = False
        Me.GroupBox_Settings_GNSS.Enabled = False

        ' ADCP取り付け高さ
        Me.TextBox_Settings_Offset_Sensor.Enabled = False

        ' ノイズフィルタ設定
        Button_ShowNoiseFilter.Enabled = False

        ' 距離補正
        Me.CheckBox_TrackLinear.Enabled = False                             ' 距離補正する
        Me.NumericUpDown_Linear_ManualFixed.Enabled = False                 ' 手動補正用テキスト
        Me.RadioButton_TrackLinear_Auto.Enabled = False                     ' 距離補正タイプ（自動）
        Me.RadioButton_TrackLinear_Manual.Enabled = False                   ' 距離補正タイプ（手動）
        Me.Button_Linear_ForMap.Enabled = False                             ' 距離補正分布図参照

        ' 表面流向・流速比図
        Me.NumericUpDown_TSW_ManualFixed.Enabled = False                    ' 手動補正用テキスト
        Me.RadioButton_SW_orthogonalEns.Enabled = False                     ' アンサンブル別流向直交
        Me.RadioButton_SW_orthogonal.Enabled = False                        ' 流向直交
        Me.RadioButton_SW_AveDir.Enabled = False                            ' 測線平均流向
        Me.RadioButton_SW_ManualFix.Enabled = False                         ' 手動補正
        Me.Button_AxisFlow_ForMap.Enabled = False                           ' 表面流向流速比図参照
        Me.RadioButton_SW_Mag.Enabled = False                               ' SW値、偏差値を採用
        Me.RadioButton_SW_28.Enabled = False                                ' SW値、移流値を採用

        ' 流量算定設定
        Me.CheckBox_SSFlux.Enabled = False                                  ' 浮遊砂量を計算する
        Me.CheckBox_BedLoadDischarge.Enabled = False                        ' 掃流砂量を計算する
        Me.TextBox_AverageParticleSize.Enabled = False                      ' 平均粒径を入力する・しない

        '平均処理
        Me.CheckBox_Average.Enabled = False
        Me.TextBox_Average_Distance.Enabled = False

        ' 流速測定レンジ
        Me.RB_BT2BeamAve.Enabled = False
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = False
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = False
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.Enabled = False

        ' サイドロープカット
        Me.CheckBox_SidelobeCut.Enabled = False
        Me.SideLobeCut.Enabled = False

        ' 負値カット
        Me.CheckBox_NegativeCut.Enabled = False

        ' 不良データ区間補完
        Me.CheckBox_Analysis_MissingCompletion.Enabled = True
        ' Of the controls set in this method, the missing-data completion checkbox above is the
        ' only one left enabled. The non-measured-zone controls, the shore interpolation fields
        ' and Qmesh_Output are not touched here, so they keep whatever state they had before.
        Me.CheckBox_Analysis_BottomMissingCompletion.Enabled = False

        ' 岸沖分布図

        Me.CheckBox_GetLeftShoreLineForMap.Enabled = False                    ' 岸沖分布図（左岸）
        Me.CheckBox_GetRightShoreLineForMap.Enabled = False                   ' 岸沖分布図（右岸）

        If finalData.RealEns.Contains(9999) Then

        End If

    End Sub

    ''' <summary>
    ''' バイナリモードでのフォームコントロールの表示状況の更新
    ''' </summary>
    Private Sub ChangeControlEnabledForBinaryFile()
        ' 速度参照
        Me.RadioButton_Q_Reference_BT.Enabled = HasBottomTrackData
        ' The GGA reference is offered when either GGA source exists. For example, internal GGA
        ' alone still enables the button named OuterGGA. The load step later overwrites this with
        ' HasGGAsomething.
        If HasExternalGGAData Or HasInternalGGAData Then
            Me.RadioButton_Q_Reference_OuterGGA.Enabled = True
        Else
            Me.RadioButton_Q_Reference_OuterGGA.Enabled = False
        End If

        ' A single VTG flag covers both the velocity reference and the track source, unlike GGA,
        ' which is split into external and internal for tracking.
        Me.RadioButton_Q_Reference_OuterVTG.Enabled = HasAnyVTGData

        ' 川幅測定ボート
        Me.RadioButton_Q_BottomTrack.Enabled = HasBottomTrackData
        ' Each track-distance source is enabled only by its own flag, so having external GGA does
        ' not enable the internal GGA track button.
        Me.RadioButton_Q_OuterGGA.Enabled = HasExternalGGAData
        Me.RadioButton_Q_InnerGGA.Enabled = HasInternalGGAData

        Me.RadioButton_Q_OuterVTG.Enabled = HasAnyVTGData

        ' 方位参照
        Me.RadioButton_Settings_ADCPCompass.Enabled = True
        ' The compass controls are enabled unconditionally here. The load step and
        ' ChangeCompassSourceControlEnabled then disable the ones that the data or the current
        ' selection cannot support.
        Me.RadioButton_Settings_InnerCompass.Enabled = True
        Me.RadioButton_Settings_GNSSCompass.Enabled = True
        Me.GroupBox_Settings_ADCP.Enabled = True
        Me.GroupBox_Settings_GNSS.Enabled = True

        ' ADCP取り付け高さ
        Me.TextBox_Settings_Offset_Sensor.Enabled = True

        ' ノイズフィルタ設定
        Button_ShowNoiseFilter.Enabled = True

        ' 距離補正
        Me.CheckBox_TrackLinear.Enabled = True                             ' 距離補正する
        Me.NumericUpDown_Linear_ManualFixed.Enabled = True                ' 手動補正用テキスト
        Me.RadioButton_TrackLinear_Auto.Enabled = True                     ' 距離補正タイプ（自動）
        Me.RadioButton_TrackLinear_Manual.Enabled = True                   ' 距離補正タイプ（手動）
        Me.Button_Linear_ForMap.Enabled = True                             ' 距離補正分布図参照

        ' 表面流向・流速比図
        Me.NumericUpDown_TSW_ManualFixed.Enabled = True               ' 手動補正用テキスト
        Me.RadioButton_SW_orthogonalEns.Enabled = True                    ' アンサンブル別流向直交
        Me.RadioButton_SW_orthogonal.Enabled = True                       ' 流向直交
        Me.RadioButton_SW_AveDir.Enabled = True                            ' 測線平均流向
        Me.RadioButton_SW_ManualFix.Enabled = True                        ' 手動補正
        Me.Button_AxisFlow_ForMap.Enabled = True                          ' 表面流向流速比図参照
        Me.RadioButton_SW_Mag.Enabled = True                               ' SW値、偏差値を採用
        Me.RadioButton_SW_28.Enabled = True                              ' SW値、移流値を採用

        ' 流量算定設定
        Me.CheckBox_SSFlux.Enabled = True                                ' 浮遊砂量を計算する
        Me.CheckBox_BedLoadDischarge.Enabled = True                        ' 掃流砂量を計算する
        Me.TextBox_AverageParticleSize.Enabled = True                           ' 平均粒径を入力する・しない

        '平均処理
        CheckBox_Average.Enabled = True
        Me.TextBox_Average_Distance.Enabled = True

        ' 流速測定レンジ
        Me.RB_BT2BeamAve.Enabled = True
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = True
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = True
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.Enabled = True

        ' サイドロープカット
        Me.CheckBox_SidelobeCut.Enabled = True
        Me.SideLobeCut.Enabled = True

        ' 負値カット
        Me.CheckBox_NegativeCut.Enabled = True

        ' 不良データ区間補完
        Me.CheckBox_Analysis_MissingCompletion.Enabled = True
        Me.CheckBox_Analysis_BottomMissingCompletion.Enabled = True

        ' 非計測域の補完
        Me.CheckBox_NonMesureBottomComplement.Enabled = True
        ' The non-measured-zone controls are all enabled here, although their checkboxes may be
        ' unchecked. ChangeSurfaceBottomNonMesureComplementControlEnabled runs afterwards in
        ' InitializeControlEnabled and disables them according to the current checks and combo
        ' indexes.
        Me.ComboBox_NonMesureBottomComplement.Enabled = True
        Me.CheckBox_NonMesureSurfaceComplement.Enabled = True
        Me.ComboBox_NonMesureSurfaceComplement.Enabled = True
        Me.TextBox_PeakDepthRatio.Enabled = True
        Me.Combo_NumSurfaceHokan.Enabled = True
        Me.Combo_NumBottomHokan.Enabled = True

        ' 岸沖分布図
        Me.CheckBox_GetLeftShoreLineForMap.Enabled = True                   ' 岸沖分布図（左岸）
        Me.CheckBox_GetRightShoreLineForMap.Enabled = True                  ' 岸沖分布図（右岸）

        Me.TextBox_Left_HokanKyori.Enabled = True
        Me.ComboBox_LeftHokanType.Enabled = True
        Me.ComboBox_LeftShoreLayerCount.Enabled = True
        Me.TextBox_Right_HokanKyori.Enabled = True
        Me.ComboBox_RightHokanType.Enabled = True
        Me.ComboBox_RightShoreLayerCount.Enabled = True

        ' This output control is enabled only on the binary path; the text path leaves its state
        ' unchanged.
        Me.Qmesh_Output.Enabled = True
    End Sub

    ''' <summary>
    ''' ファイル読込時のフォームコントロールの表示状況の更新
    ''' </summary>
    Private Sub ChangeControlEnabledForLoadFile()
        ' When no binary file is open, the states set by the binary method stand as they are,
        ' without any data-based narrowing.
        If IsOpenBinaryFile = False Then
            Return
        End If


        Me.RadioButton_Q_Reference_BT.Enabled = HasBottomTrackData
        ' This replaces the external-or-internal GGA test of the binary method with the single
        ' HasGGAsomething flag.
        Me.RadioButton_Q_Reference_OuterGGA.Enabled = HasGGAsomething
        Me.RadioButton_Q_Reference_OuterVTG.Enabled = HasAnyVTGData

        Me.RadioButton_Q_OuterGGA.Enabled = HasExternalGGAData
        Me.RadioButton_Q_InnerGGA.Enabled = HasInternalGGAData
        Me.RadioButton_Q_OuterVTG.Enabled = HasAnyVTGData

        ' With no GGA data, per-ensemble misalignment is switched off in the settings object
        ' itself, not only in the UI. Calculations therefore cannot use it even when a saved
        ' setting had it on.
        If Not HasGGAsomething Then
            DischargeFormInfo.CompassSourceMisAlignmentAnyEns = False
            Me.RadioButton_Settings_InnerCompass.Enabled = False

        End If

        ' GNSS compass is offered only when HDT data is present.
        Me.RadioButton_Settings_GNSSCompass.Enabled = HasHDTData

        ' Bed-load discharge is allowed with either GGA or VTG data, but the particle-size box
        ' below needs GGA. With VTG alone, the checkbox is enabled while the particle-size box is
        ' disabled.
        If HasGGAsomething Then
            Me.CheckBox_BedLoadDischarge.Enabled = True
        ElseIf HasAnyVTGData Then
            Me.CheckBox_BedLoadDischarge.Enabled = True
        Else
            Me.CheckBox_BedLoadDischarge.Enabled = False
        End If

        Me.TextBox_AverageParticleSize.Enabled = HasGGAsomething

        ' Vertical-beam availability copies the main form's enabled state, so this form never
        ' offers vertical beam when the main form does not.
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled
    End Sub

    ''' <summary>
    ''' Depends on this form's current Checked states, so it must run after they are filled.
    ''' Example: with ADCP compass checked and magnetic unchecked, the magnetic radio is enabled and
    ''' its numeric box is disabled. With GNSS compass checked, the magnetic and inner-compass
    ''' controls are disabled and the offset box is enabled.
    ''' </summary>
    Private Sub ChangeCompassSourceControlEnabled()
        ' Any exception leaves the remaining states unchanged and is swallowed by the empty Catch.
        Try
            '********************************************************
            ' 方位参照
            ' ADCPコンパス
            Dim enabled As Boolean = RadioButton_Settings_ADCPCompass.Checked
            Me.RadioButton_Settings_Magnetic.Enabled = enabled
            Me.NumericUpDown_Settings_Magnetic.Enabled = enabled AndAlso Me.RadioButton_Settings_Magnetic.Checked
            Me.RadioButton_Settings_InnerCompass.Enabled = enabled

            ' GNSSコンパス
            enabled = Me.RadioButton_Settings_GNSSCompass.Checked

            Me.NumericUpDown_Settings_Offset.Enabled = enabled

            If HasGGAsomething = False Then
                If _mdlCalcDischarge.FragOpecDischage Then

                    DischargeFormInfo.CompassSourceMisAlignmentAnyEns = False

                End If

                Me.RadioButton_Settings_InnerCompass.Enabled = False

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 非計測域の補間範囲、泉補正に関する入力項目の状態を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeSurfaceBottomNonMesureComplementControlEnabled()
        ' 水面部での状態
        Dim surfaceEnabled = Me.CheckBox_NonMesureSurfaceComplement.Checked
        ' Each combo follows only its own checkbox. The index thresholds below count only while
        ' that checkbox is checked, so a high index with the box unchecked enables nothing. A
        ' SelectedIndex of -1 (no selection) stays below both thresholds.
        Me.ComboBox_NonMesureSurfaceComplement.Enabled = surfaceEnabled

        ' 河床部での状態
        Dim bottomEnabled = Me.CheckBox_NonMesureBottomComplement.Checked
        Me.ComboBox_NonMesureBottomComplement.Enabled = bottomEnabled

        ' 補間範囲
        Dim numHokanEnabled As Boolean = False
        Dim numBotHokanEnabled As Boolean = False
        If surfaceEnabled Then
            ' An index of 2 or more enables the matching count combo. For example, surface index 2
            ' enables Combo_NumSurfaceHokan, while bottom index 1 leaves Combo_NumBottomHokan
            ' disabled.
            If Me.ComboBox_NonMesureSurfaceComplement.SelectedIndex >= 2 Then
                numHokanEnabled = True
            End If
        End If
        If bottomEnabled Then
            If Me.ComboBox_NonMesureBottomComplement.SelectedIndex >= 2 Then
                numBotHokanEnabled = True
            End If
        End If
        Me.Combo_NumSurfaceHokan.Enabled = numHokanEnabled
        Me.Combo_NumBottomHokan.Enabled = numBotHokanEnabled

        ' 泉補正
        Dim peakDepthEnabled As Boolean = False
        If surfaceEnabled Then
            ' The peak-depth ratio box is shared by both zones and needs index 3 or more on either
            ' side. For example, surface index 3 with bottom index 2 enables it; both at index 2
            ' do not.
            If Me.ComboBox_NonMesureSurfaceComplement.SelectedIndex >= 3 Then
                peakDepthEnabled = True
            End If
        End If
        If bottomEnabled Then
            If Me.ComboBox_NonMesureBottomComplement.SelectedIndex >= 3 Then
                peakDepthEnabled = True
            End If
        End If
        Me.TextBox_PeakDepthRatio.Enabled = peakDepthEnabled
    End Sub

    ''' <summary>
    ''' An unchecked box always gets ControlLight, whatever colour is passed in, so only checked
    ''' boxes show the chosen highlight.
    ''' </summary>
    Private Sub ChangeCheckBoxBackColor(ByVal target As CheckBox, ByVal selectColor As Color)
        If target.Checked Then
            target.BackColor = selectColor
        Else
            target.BackColor = System.Drawing.SystemColors.ControlLight
        End If
    End Sub

    ''' <summary>
    ''' Builds a read-only grid of 4 columns by 18 rows, with labels in columns 0 and 2 only.
    ''' ColumnCount must be set before Columns(i) is used, and RowCount before Item(c, r) is used;
    ''' otherwise those indexes are out of range. Columns 1 and 3 are left empty here, and column 2
    ''' has 17 labels, so its row 17 stays blank.
    ''' </summary>
    Private Sub QCalcInfo()
        Dim dg As DataGridView = DataGridView_CalcResult
        With dg
            .ColumnCount = 4
            .ColumnHeadersVisible = False
            .AutoGenerateColumns = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            .Columns(0).Width = 124
            .Columns(1).Width = 135
            .Columns(2).Width = 124
            .Columns(3).Width = 85

            ' With the selection colours set to white and normal text, a selected cell looks the
            ' same as an unselected one.
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText

            Dim i As Integer
            For i = 0 To .ColumnCount - 1
                .Columns(i).ReadOnly = True
                .Columns(i).Resizable = DataGridViewTriState.False
            Next

            .RowCount = 18

            .RowHeadersVisible = False


            Dim c As Integer
            c = 0


            .Item(c, 0).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_01
            .Item(c, 1).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_02
            .Item(c, 2).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_03
            .Item(c, 3).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_04
            .Item(c, 4).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_05
            .Item(c, 5).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_06
            .Item(c, 6).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_07
            .Item(c, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_08
            .Item(c, 8).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_09
            .Item(c, 9).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_10
            .Item(c, 10).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_11
            .Item(c, 11).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_12
            .Item(c, 12).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_13
            .Item(c, 13).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_14
            .Item(c, 14).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_15
            .Item(c, 15).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_16
            .Item(c, 16).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_17
            .Item(c, 17).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_18

            ' Column 2 holds the second set of labels, continuing the resource numbering from item
            ' 19 where column 0 stopped at 18.
            c = 2
            .Item(c, 0).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_19
            .Item(c, 1).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_20
            .Item(c, 2).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_21
            .Item(c, 3).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_22
            .Item(c, 4).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_23
            .Item(c, 5).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_24
            .Item(c, 6).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_25
            .Item(c, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_26
            .Item(c, 8).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_27
            .Item(c, 9).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_28
            .Item(c, 10).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_29
            .Item(c, 11).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_30
            .Item(c, 12).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_31
            .Item(c, 13).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_32
            .Item(c, 14).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_33
            .Item(c, 15).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_34
            .Item(c, 16).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_35

        End With

        ' Called only after the grid size and labels are in place, since it writes into the same
        ' grid.
        DisplayQCalc()

    End Sub
#End Region

    Public Sub ReCalculate()

        InitializeFormSettings()
        InitializeCalcValue()

        ' Array data is copied only in binary mode, and each copy is skipped when its data object
        ' is Nothing. For example, when no averaged data exists, only finalData is copied.
        If Not _MainForm.CheckBox_TextModeSelect.Checked Then
            If finalData IsNot Nothing Then
                CopyArrayData(finalData.VelSW, finalData.WaterFlux)
            End If
            If AverageData IsNot Nothing Then
                CopyArrayData(AverageData.VelSW, AverageData.WaterFlux)
            End If
        End If

        ' InitializeControlEnabled reads Checked and SelectedIndex values on this form, so it
        ' comes after Item2UI. The fill runs as in Load, with the change handlers held off.
        Dim isInitialize = _isInitialize
        ' Saving and restoring the flag keeps the caller's value. If ReCalculate runs while
        ' loading with the flag already True, it stays True afterwards instead of being reset to
        ' False.
        _isInitialize = True
        configDischargeAction.Item2UI()
        _isInitialize = isInitialize
        InitializeControlEnabled()

        configDischargeAction.DisplayQuayDistance(1)
        configDischargeAction.DisplayQuayDistance(2)

        configDischargeAction.CalcQuayCrossPoint()
        ' The discharge is recomputed only after the control states, the quay distances and the
        ' cross point have been refreshed.
        calcDischarge(True)

        ' The log is written only while this form is visible and at least one ensemble exists;
        ' zero ensembles skips it.
        If Me.Visible AndAlso 0 < TotalEnsNum Then configDischargeAction.OutputDischargeLog()

    End Sub

    Private Sub CheckBox_NegativeCut_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_NegativeCut.CheckedChanged
        ' Skips the handler while the form is being filled in code, such as during Item2UI in
        ' ReCalculate, so that loading does not start a recalculation.
        If _isInitialize Then Return

        ' The form's state is copied into the settings before the main form and the recalculation
        ' read it.
        configDischargeAction.UI2Item()

        _MainForm.CheckMain_NegativeCut.Checked = CheckBox_NegativeCut.Checked

        ' Switches the main form to its tab at index 2 before recalculating. Activate then brings
        ' this form back to the front.
        _MainForm.TabControl_FileList.SelectedIndex = 2
        ReCalculateAction(False)
        Activate()
    End Sub

    'Fluxグラフ(Fluxグラフ)
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' On first display, a new scroll overlay is created and placed over the flux picture box.
        ' It is shown owned by the graph window, so it stays in front of it; its location is in
        ' screen coordinates and its size matches that box's client area.
        If DrawFloatGraph.Visible = False Then
            ' On first display the graph window is shown before the overlay. The overlay needs an
            ' owner that is already visible, and screen coordinates that are valid for
            ' PointToScreen.
            DrawFloatGraph.Show()
            _VgaraphScrollForm = New SelectBarFloatGraphForm
            _VgaraphScrollForm.Show(DrawFloatGraph)
            _VgaraphScrollForm.Location = DrawFloatGraph.PictureBox_FLUXFloat.PointToScreen(New Point(0, 0))
            _VgaraphScrollForm.Size = DrawFloatGraph.PictureBox_FLUXFloat.ClientSize

            _VgaraphScrollForm.RedrawForm()

        ElseIf _MainForm.CheckBox_TextModeSelect.Checked = False Then

            ' The graphs are rebuilt only when the window is already visible and binary mode is
            ' active. Text mode or first display skips the rebuild.
            Dim pic As PictureBox = Nothing
            pic = DrawFloatGraph.PictureBox_FLUXFloat

            Dim pictureVGraph As PictureBox = Nothing
            pictureVGraph = DrawFloatGraph.PictureBox_VGraph

            Dim pictureHGraph As PictureBox = Nothing
            pictureHGraph = DrawFloatGraph.PictureBox_HGraph

            ' Frag28 selects the alternative contour builder. Both builders take the flux picture
            ' box's current size.
            If Frag28 = True Then
                classDrawFloatGraph.CreateFluxFloatContour28(pic.Width, pic.Height)
            Else
                classDrawFloatGraph.CreateFluxFloatContour(pic.Width, pic.Height)
            End If

            classDrawFloatGraph.CreateVGraph(pictureVGraph.Width, pictureVGraph.Height)
            classDrawFloatGraph.CreateHGraph(pictureHGraph.Width, pictureHGraph.Height)
        End If

        ' Runs in every case, so a second click at least brings the graph window to the front.
        DrawFloatGraph.Show()
        DrawFloatGraph.Activate()

    End Sub

    Private Sub CheckBox_LRShore_Reverse_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_LRShore_Reverse.CheckedChanged

        ' Both guards must pass before anything changes. Importing a configuration also leaves the
        ' reversal untouched.
        If IsCanExecuteEvent(Me, sender, True, True) = False Then Return

        If Frag_ImportingCfg Then Return

        ' The contour axis setting is updated before the open-form test, so it changes even when
        ' no discharge form is open.
        ConterInfo.CanXAxisReverse = CheckBox_LRShore_Reverse.Checked

        ' Tests whether any cfgDischarge is open; this form counts when it is open itself. Only
        ' then is the main form's checkbox mirrored and everything recalculated.
        If Application.OpenForms.OfType(Of cfgDischarge)().Any Then

            _MainForm.CheckBox_LRReverse.Checked = CheckBox_LRShore_Reverse.Checked

            ReCalculate()

        End If

        ' The contour settings form is kept in step only while it exists and is visible.
        If cfgConterDraw IsNot Nothing AndAlso cfgConterDraw.Visible Then
            cfgConterDraw.CheckBox_LRReverse.Checked = CheckBox_LRShore_Reverse.Checked

        End If

        ' A redraw happens for binary files, or for text files with TextModeStyle 1; other text
        ' styles skip both the contour drawing and the ensemble-scroll redraw.
        If IsOpenBinaryFile OrElse (IsOpenTextFile AndAlso TextModeStyle = 1) Then

            DrawConterPicture()

            If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible Then
                _ensScrollForm.RedrawForm()
            End If
        End If

    End Sub

End Class
