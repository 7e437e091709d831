' Keeps the main form's controls in step with the loaded data and selected options, and redraws
' the contour picture. ChangeEnabledFromAction runs a fixed series of enable-state updates, then
' decides which track-drawing radio buttons are available from the bedload checkbox and which
' position sources exist. DrawConterPicture redraws only when the picture panel is visible and
' hands the selected tab index to DrawContour. DrawContour picks the target PictureBox, may
' rebuild the float graphs, records the tab in SelectConterTabType and renders a bitmap with
' classDrawConterFlux or classDrawConter. DisposeUsedClass resets the processing fields held on
' Prcs1.
Imports ZedGraph
Imports PD0decord.Block0000_FixedReader

Partial Public Module _mdlClicAction


    ''' <summary>
    ''' 2019/08/23
    ''' ある条件に当てはまるときのComboBox_SelectBin.Enableを設定する処理
    ''' </summary>
    Public Sub ChangeEnabledFromAction(targetForm As _MainForm)
        ' The HADCP check and enable update runs only in Beam coordinate mode; in other modes
        ' those controls keep their current state.
        If BeamMode = Enum_EXCoordinates.Beam Then
            ChangeHAdcpCheckedAndEnabled()
        End If
        '距離平均
        ChangeDistanceAverageEnabled()
        'コンパスの設定
        ChangeSettingsCompassEnabled()
        'ハイトオフセット
        ChangeHightOffsetEnabled()
        'トラックポイントフィルター適用
        ChangeTrackLinearEnabled()
        '測位を補完のx,y
        ChangeMeshTcoXYEnabled()
        '測位を補完のz
        ChangeMeshTcoZEnabled()
        '流向流速を計算
        ChangeSensorXYZDataEnabled()
        'アンサンブルを使用の選択
        ChangeEnsembleSelectEnabled()
        'センサー方向
        ChangeEnabledControlFromSensorDirection()

        '2019.12.18
        Dim btnCounter As Integer
        ' With bedload velocity checked, bottom-track and combined drawing are disabled and the
        ' track source falls to GGA if present, else VTG; if neither exists, no radio button is
        ' checked here.
        If _MainForm.CheckBox_BedloadVel.Checked Then
            _MainForm.RadioButtonDrawBT.Enabled = False
            _MainForm.RadioButtonDrawCombo.Enabled = False
            If HasGGAsomething Then
                _MainForm.RadioButtonDrawGGA.Checked = True
            ElseIf HasAnyVTGData Then
                _MainForm.RadioButtonDrawVTG.Checked = True
            End If
        Else
            ' btnCounter starts at 0 on each call, and the combined button is enabled only when at
            ' least two of the three sources exist. For example, BT and VTG without GGA gives 2,
            ' so it is enabled; BT alone gives 1, so it is disabled.
            _MainForm.RadioButtonDrawBT.Enabled = HasBottomTrackData
            If HasBottomTrackData = True Then btnCounter += 1
            If HasGGAsomething = True Then btnCounter += 1
            If HasAnyVTGData = True Then btnCounter += 1
            If btnCounter >= 2 Then
                targetForm.RadioButtonDrawCombo.Enabled = True
            Else
                targetForm.RadioButtonDrawCombo.Enabled = False
            End If
        End If

        ' The zoom buttons are only ever disabled by this method; nothing here turns them back on
        ' when the checkboxes are cleared.
        If _MainForm.CheckBox_ZahyoRock.Checked AndAlso
           _MainForm.CheckBox_TrackVectorMap.Checked Then
            _MainForm.ToolStripButton_ZoomUp.Enabled = False
            _MainForm.ToolStripButton_ZoomDown.Enabled = False
        End If

        ' Bin selection is available only while ZensoHeikin is unchecked.
        _MainForm.ComboBox_SelectBin.Enabled = Not _MainForm.CheckBox_ZensoHeikin.Checked

    End Sub

    ''' <summary>
    ''' 2019.10.09
    ''' H-BT用Hcalcチェック時コントロールロック解除
    ''' </summary>
    Private Sub ChangeSelectHADCP()
        ' All three conditions must hold: the HADCP calc box is checked, the mode is Beam, and the
        ' machine type is Normal. Reference and location are then forced, and both noise
        ' thresholds are set to their upper limits.
        If _MainForm.CheckBox_Hadcp_CalcHadcp.Checked _
        AndAlso BeamMode = Enum_EXCoordinates.Beam _
        AndAlso ADCPType = MachineType.Normal Then
            _MainForm.RadioButton_Settings_Reference_None.Checked = True
            _MainForm.RadioButton_Settings_Location_Machine.Checked = True
            _MainForm.Noise_MaxVelocity.Value = _MainForm.Noise_MaxVelocity.Maximum
            _MainForm.Noise_ErrorVel.Value = _MainForm.Noise_ErrorVel.Maximum
            ' The 2to1 beam pair is chosen only when none of the four pairs is checked, so an
            ' existing user choice is kept.
            If Not _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked AndAlso
               Not _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked AndAlso
               Not _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked AndAlso
               Not _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked Then
                _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked = True
            End If
            '20191209 マニュアルより
            'サイドローブチェック不可の設定
            _MainForm.CheckBox_DisplaySidelobe.Checked = False
            _MainForm.CheckBox_SideCut.Checked = False

            '20191204
            'Hadcpの時ボトムラインを非表示に
            _MainForm.CheckBox_DisplayBottomLine.Checked = False
            _MainForm.CheckBox_DisplayBottomDraw.Checked = False
            'マッピングTABのサーフェースチェックボックスを非表示
            _MainForm.CheckBox_DisplaySurfaceLine.Checked = False
            _MainForm.CheckBox_DisplayAirMasking.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' 2019.11.14  'Hadcp用、チェックボックス制御&Beam5thフラグON
    ''' </summary>
    Public Sub SetBeamModeValue()
        ' In Beam mode the PG4 threshold is set to its minimum; other modes leave the value
        ' unchanged.
        If BeamMode = Enum_EXCoordinates.Beam Then
            'PG4を取得するために
            _MainForm.Noise_PG4.Value = _MainForm.Noise_PG4.Minimum
        End If
    End Sub

    '2019.08.30
    '20190828
    '再実行共通処理
    Public Sub DrawConterPicture()
        ' Nothing is drawn while Panel2 is collapsed, so the hidden contour area is not rendered.
        If _MainForm.SplitContainer_Picture.Panel2Collapsed = False Then
            DrawContour(_MainForm.TabControl_Conter.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' 2019.08.28
    ''' 再実行時に呼び出す処理
    ''' </summary>
    ''' <param name="conterTabType"></param>
    Public Sub DrawContour(conterTabType As Integer)
        Dim ctrPict As PictureBox = Nothing

        '釣り合わないものは排除
        If TextMode = False AndAlso _MainForm.TabControl_Conter.SelectedIndex = 10 AndAlso
            HasBottomTrackData = False And HasGGAsomething = False And HasAnyVTGData = False Then
            'チェックそのものが消えるか、何もない時0へ
            conterTabType = 0
            _MainForm.TabControl_Conter.SelectedIndex = 0
        End If

        'ピクチャーボックスを決定
        If _MainForm.CheckBox_TextModeSelect.Checked = False Then
            ' Indices 0 to 10 map to picture boxes; any other value returns early, without
            ' updating SelectConterTabType or drawing.
            Select Case conterTabType
                Case 0
                    ctrPict = _MainForm.PictureBox_ConteHoppo
                Case 1
                    ctrPict = _MainForm.PictureBox_ConteToho
                Case 2
                    ctrPict = _MainForm.PictureBox_ConteRyusoku
                Case 3
                    ctrPict = _MainForm.PictureBox_ConteRyukajiku
                Case 4
                    ctrPict = _MainForm.PictureBox_ConteVertical
                Case 5
                    ctrPict = _MainForm.PictureBox_ConteErrorVelocity
                Case 6
                    ctrPict = _MainForm.PictureBox_ContePersentGood
                Case 7
                    ctrPict = _MainForm.PictureBox_ConteCorrelation
                Case 8
                    ctrPict = _MainForm.PictureBox_ConteHansha
                Case 9
                    ctrPict = _MainForm.PictureBox_ConteABT
                    ' When abtdata is Nothing, TotalEnsNum is first set to the non-averaged count
                    ' and then InitializeAbtALLData runs. CalcDataCutFromAbtData runs on finalData
                    ' on every draw of tab 9.
                    If abtdata Is Nothing Then TotalEnsNum = TotalEnsNumNoAve
                    If abtdata Is Nothing Then InitializeAbtALLData()
                    CalcDataCutFromAbtData(finalData)
                Case 10
                    ctrPict = _MainForm.PictureBox_ConteWaterFlux
                Case Else
                    Return
            End Select
            ' When fragVGraph is set, the float graphs are rebuilt at their own picture box sizes;
            ' the flux float contour is skipped while fragSet28DAnmen is True.
            If fragVGraph Then
                Dim pctrFlux As PictureBox = Nothing
                pctrFlux = DrawFloatGraph.PictureBox_FLUXFloat
                Dim pctrVGraph As PictureBox = Nothing
                pctrVGraph = DrawFloatGraph.PictureBox_VGraph
                Dim pctrHGraph As PictureBox = Nothing
                pctrHGraph = DrawFloatGraph.PictureBox_HGraph
                If fragSet28DAnmen = False Then
                    classDrawFloatGraph.CreateFluxFloatContour(pctrFlux.Width, pctrFlux.Height)
                End If
                classDrawFloatGraph.CreateVGraph(pctrVGraph.Width, pctrVGraph.Height)
                classDrawFloatGraph.CreateHGraph(pctrHGraph.Width, pctrHGraph.Height)
                DrawFloatGraph.ResizeAction()
            End If

        Else
            'テキストモード
            ctrPict = _MainForm.PictureBox_ConterText
        End If

        ' This is stored after the fallback, so it holds the tab actually drawn. In text mode the
        ' index still selects what is rendered into the text picture box.
        SelectConterTabType = conterTabType
        Dim bm As Image = Nothing

        ' The flux renderer is used only for tab 10 once the water flux has been calculated.
        ' Otherwise the distance radio button chooses the tracking layout, and any other choice
        ' gives the TS layout.
        If conterTabType = 10 AndAlso IsCalculatedWaterFlux = True Then
            '2020.07.16
            If _MainForm._workerSyncMode = 1 Then Console.WriteLine($"Flux Draw - {Bi_FileName}")
            'bmの値を取得
            bm = classDrawConterFlux.CreateConter_Tracking(conterTabType, ctrPict.Width, ctrPict.Height)

        Else
            'bmの値を取得
            If _MainForm.RadioButton_ConterX_Kyori.Checked Then
                bm = classDrawConter.CreateConter_Tracking(conterTabType, ctrPict.Width, ctrPict.Height)
            Else
                bm = classDrawConter.CreateConter_TS(conterTabType, ctrPict.Width, ctrPict.Height)
            End If
        End If
        ctrPict.Image = bm

    End Sub

    Public Sub DisposeUsedClass()
        ' Each listed field on Prcs1 returns to zero or Nothing, including the running sums ΣVel
        ' and ΣVelErr and the ensemble and cell counts.
        Prcs1.beamAngle = 0
        Prcs1.N = 0
        Prcs1.VelN_TotalAve = Nothing
        Prcs1.VelN_TotalAve = Nothing
        Prcs1.VelE_TotalAve = Nothing
        Prcs1.VelE_TotalAve = Nothing
        Prcs1.X_ = Nothing
        Prcs1.X_ = Nothing
        Prcs1.ΣVel = 0.0F
        Prcs1.ΣVelErr = 0.0F
        Prcs1._btLostAddTime = 0.0F
        Prcs1._ensembleCount = 0
        Prcs1._TotalCellNum = 0
    End Sub


End Module
