' Handlers on this form keep its calculation settings in step with the matching controls on
' _MainForm. A typical handler copies the chosen value to the main form, calls
' configDischargeAction.UI2Item to store the dialog's state, switches a main-form tab and calls
' Activate so this form takes focus again. These steps are skipped while _isInitialize is True,
' and many handlers also pass through IsCanExecuteEvent first. Recalculate and Output share one
' sequence: UI2Item, then a re-cut and optional re-averaging of the data when CheckBox_SSFlux is
' checked, then calcDischarge(True), then log or mesh output. InitializeFormSettings builds the
' DischargeFormInfo defaults only while that field is Nothing, and then copies settings from the
' main form.
Partial Public Class cfgDischarge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Six radio buttons share this handler, and a switch raises CheckedChanged on both the button
    ''' losing its check and the one gaining it.
    ''' </summary>
    Private Sub RadioButton_SW_EnsembleNonstop_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            RadioButton_SW_ManualFix.CheckedChanged,
            RadioButton_SW_AveDir.CheckedChanged,
            RadioButton_SW_orthogonal.CheckedChanged,
            RadioButton_SW_orthogonalEns.CheckedChanged,
            RadioButton_SW_Mag.CheckedChanged,
            RadioButton_SW_28.CheckedChanged

        ' Only the newly checked button passes, so one switch runs the body once, not twice.
        If DirectCast(sender, RadioButton).Checked Then

            ' The checked button is mirrored to the main form only while this dialog is visible;
            ' when it is hidden, setFromMain is called instead.
            If Visible Then

                ' Select Case True runs the first Case whose expression is True, so the first
                ' checked button in the listed order picks the main-form button to check.
                Select Case True

                    Case RadioButton_SW_orthogonalEns.Checked

                        _MainForm.RadioB_SW_EnsOrthogonal.Checked = True

                    Case RadioButton_SW_orthogonal.Checked

                        _MainForm.RadioB_SW_sectionOrthogonal.Checked = True

                    Case RadioButton_SW_AveDir.Checked

                        _MainForm.RadioButton_SW_Ave.Checked = True

                    Case RadioButton_SW_ManualFix.Checked

                        _MainForm.RadioButton_SW_ManualFix.Checked = True

                    Case RadioButton_SW_Mag.Checked

                        _MainForm.RadioButton_SW_Mag.Checked = True

                    Case RadioButton_SW_28.Checked

                        _MainForm.RadioButton_SW_28.Checked = True

                End Select

            Else

                Call setFromMain()
            End If

            If Not _isInitialize Then

                ' Of the six modes, only RadioButton_SW_28 triggers ReCalculate from here; the
                ' others just store the settings.
                If RadioButton_SW_28.Checked Then Call ReCalculate()

                configDischargeAction.UI2Item()
                _MainForm.TabControl_FileList.SelectedIndex = 2
                ' Both float-graph radios are assigned from this group, so choosing AveDir sets
                ' Radio_Zetai and Radio_Tyokou both to False.
                If DrawFloatGraph.Visible Then
                    DrawFloatGraph.Radio_Zetai.Checked = RadioButton_SW_Mag.Checked
                    DrawFloatGraph.Radio_Tyokou.Checked = RadioButton_SW_orthogonal.Checked
                End If

                Activate()

            End If
        End If

    End Sub

    Private Sub NumericUpDown_TSW_ManualFixed_Enter(sender As Object, e As EventArgs) _
        Handles _
                NumericUpDown_TSW_ManualFixed.Enter

        ' Entering the box copies nothing; it only brings main-form tab 2 forward and reactivates
        ' this form.
        If Not _isInitialize Then

            _MainForm.TabControl_FileList.SelectedIndex = 2

            Activate()

        End If

    End Sub

    Private Sub NumericUpDown_TSW_ManualFixed_ValueChanged(sender As Object, e As EventArgs) _
        Handles _
            NumericUpDown_TSW_ManualFixed.ValueChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            ' The value reaches the main form before the _isInitialize test, so the copy also
            ' happens during initialization whenever IsCanExecuteEvent allows it.
            _MainForm.NumericUpDown_SW_ManualFixed.Value = NumericUpDown_TSW_ManualFixed.Value

            If Not _isInitialize Then

                configDischargeAction.UI2Item()
                _MainForm.TabControl_FileList.SelectedIndex = 2
                Activate()

            End If
        End If

    End Sub

    Private Sub Button_AxisFlow_ForMap_Click(sender As Object, e As EventArgs) _
        Handles _
            Button_AxisFlow_ForMap.Click

        ' Each click flips the button's own Checked state. Checked starts axis-flow line selection
        ' on the track point form, and unchecked ends it.
        Button_AxisFlow_ForMap.Checked = Not Button_AxisFlow_ForMap.Checked

        If Button_AxisFlow_ForMap.Checked Then
            _mdlClicAction._trackPointForm.BeginAxisFlowLineSelect(True)
        Else
            _mdlClicAction._trackPointForm.EndAxisFlowLineSelect(True)
        End If

        If Not _isInitialize Then
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Activate()
        End If

    End Sub

    Private Sub CheckBox_SSFlux_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_SSFlux.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            If Not _isInitialize Then

                configDischargeAction.UI2Item()

            End If

        End If

    End Sub


    ''' <summary>
    ''' This handler is wired to CheckBox_BedLoadDischarge. Its state is mirrored to the main form,
    ''' and checking it also enables and checks the quicksand-speed output.
    ''' </summary>
    Private Sub CheckBox_QuicksandAmount_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_BedLoadDischarge.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked = CheckBox_BedLoadDischarge.Checked

            ' Unchecking the box leaves the speed output and the tracking source as they were.
            If CheckBox_BedLoadDischarge.Checked Then

                _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Enabled = True
                _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = True

                ' The tracking source is picked by priority: external GGA, then internal GGA, then
                ' VTG. If none of these data exist, the source is left unchanged.
                If HasExternalGGAData Then

                    _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True

                ElseIf HasInternalGGAData Then

                    _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True

                ElseIf HasAnyVTGData Then

                    _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True

                End If

            End If
            ' Unlike most handlers, this tab switch and Activate run even while _isInitialize is
            ' True, and they target TabControl_FileInfo instead of TabControl_FileList.
            _MainForm.TabControl_FileInfo.SelectedIndex = 2
            Activate()

        End If

    End Sub

    Private Sub TextBox_AverageParticleSize_Enter(sender As Object, e As EventArgs) _
        Handles _
            TextBox_AverageParticleSize.Enter

        If Not _isInitialize Then

            _MainForm.TabControl_FileInfo.SelectedIndex = 2

            Activate()

        End If

    End Sub

    Private Sub TextBox_AverageParticleSize_TextChanged(sender As Object, e As EventArgs) _
        Handles _
            TextBox_AverageParticleSize.TextChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            ' Every text change is copied to the main form at once, but the settings are stored
            ' only in the Validated handler.
            _MainForm.TextBox_MovingObserve_AveParticleSize.Text = TextBox_AverageParticleSize.Text

            If Not _isInitialize Then
                _MainForm.TabControl_FileInfo.SelectedIndex = 2
                Activate()
            End If
        End If

    End Sub

    Private Sub TextBox_AverageParticleSize_Validated(sender As Object, e As EventArgs) _
        Handles _
            TextBox_AverageParticleSize.Validated

        ' The flag stays True for the whole body, and Finally resets it even when the early Exit
        ' Sub is taken or a step throws.
        IsOtherMainWorking = True

        Try

            ' Unless IsModified reports a change, leaving the box stores nothing.
            If Not TextBox_AverageParticleSize.IsModified Then Exit Sub

            ' The dialog's values are stored first, then the main form's, and only then is the
            ' main configuration read back through GetMainConfig.
            configDischargeAction.UI2Item()

            MainFormAction.UI2Item()

            _mdlClicAction.GetMainConfig()

        Finally
            IsOtherMainWorking = False
        End Try

    End Sub

    Private Sub CheckBox_Average_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_Average.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            ' Checking the box forces distance-based averaging on the main form. Unchecking it
            ' only clears CheckBox_Analysis_Average and leaves the averaging-type radios alone.
            If CheckBox_Average.Checked Then

                _MainForm.RadioButton_Average_Distance.Checked = True

            End If
            _MainForm.CheckBox_Analysis_Average.Checked = CheckBox_Average.Checked

            If Not _isInitialize Then

                configDischargeAction.UI2Item()
                _MainForm.TabControl_FileList.SelectedIndex = 2

                Activate()

            End If
        End If

    End Sub

    Private Sub TextBox_Average_Distance_Enter(sender As Object, e As EventArgs) Handles TextBox_Average_Distance.Enter

        If Not _isInitialize Then

            _MainForm.TabControl_FileList.SelectedIndex = 2
            Activate()

        End If

    End Sub

    Private Sub TextBox_Average_Distance_TextChanged(sender As Object, e As EventArgs) _
        Handles _
            TextBox_Average_Distance.TextChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            ' While _isInitialize is False, every keystroke runs the full store and recalculation
            ' sequence below.
            _MainForm.TextBox_Average_Distance.Text = TextBox_Average_Distance.Text

            If Not _isInitialize Then

                configDischargeAction.UI2Item()

                MainFormAction.UI2Item()

                _mdlClicAction.GetMainConfig()

                ' Setting 1 and Integer.MaxValue opens the drawing range to every ensemble before
                ' the recalculation.
                DrawStartEns = 1
                DrawEndEns = Integer.MaxValue

                ' ReCalculateAction is called with True here, but with False from the side-lobe
                ' Validated handler and from SetMainFormDischargePattern.
                Call _mdlClicAction.ReCalculateAction(True)

                _MainForm.TabControl_FileList.SelectedIndex = 2
                Activate()

            End If

        End If

    End Sub

    Private Sub RadioButton_BottomCalculate_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_Settings_WaterCalculation_BT4BeamAverage.CheckedChanged,
        RadioButton_Settings_WaterCalculation_VerticalBeam.CheckedChanged,
        RB_BT2BeamAve.CheckedChanged

        ' The same filter as the SW group applies, but there is no Visible test and no setFromMain
        ' path, and the tab switched to is index 1.
        If DirectCast(sender, RadioButton).Checked Then

            If Not _isInitialize Then

                Select Case True

                    Case RB_BT2BeamAve.Checked

                        _MainForm.RB_BT2BeamAve.Checked = True

                    Case RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked

                        _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked = True

                    Case RadioButton_Settings_WaterCalculation_VerticalBeam.Checked

                        _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked = True

                End Select

                configDischargeAction.UI2Item()
                _MainForm.TabControl_FileList.SelectedIndex = 1

                Activate()

            End If
        End If

    End Sub


    Private Sub CheckBox_Settings_WaterCalculation_TiltCorrection_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_Settings_WaterCalculation_TiltCorrection.CheckedChanged

        ' No IsCanExecuteEvent gate is used here. UI2Item runs before the main-form checkbox is
        ' updated.
        If Not _isInitialize Then

            configDischargeAction.UI2Item()
            _MainForm.CheckBox_BTrangeTiltHosei.Checked = CheckBox_Settings_WaterCalculation_TiltCorrection.Checked
            _MainForm.TabControl_FileList.SelectedIndex = 1

            Activate()

        End If

    End Sub

    Private Sub CheckBox_SidelobeCut_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_SidelobeCut.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            _MainForm.CheckBox_SideRobeCut.Checked = CheckBox_SidelobeCut.Checked

            If Not _isInitialize Then

                configDischargeAction.UI2Item()
                _MainForm.TabControl_FileList.SelectedIndex = 2

                Activate()

            End If

        End If

    End Sub

    Private Sub NumericUpDown_SideLobeDeepCut_Enter(sender As Object, e As EventArgs) Handles SideLobeCut.Enter

        If Not _isInitialize Then

            _MainForm.TabControl_FileList.SelectedIndex = 2

            Activate()

        End If

    End Sub

    ''' <summary>
    ''' ValueChanged only copies the value. The store and recalculation wait for Validated, so
    ''' spinning through several values recalculates once, when focus leaves.
    ''' </summary>
    Private Sub NumericUpDown_SideLobeDeepCut_ValueChanged(sender As Object, e As EventArgs) Handles SideLobeCut.ValueChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            _MainForm.valSideLobeCut.Value = SideLobeCut.Value

            If Not _isInitialize Then

                _MainForm.TabControl_FileList.SelectedIndex = 2

                Activate()

            End If

        End If

    End Sub

    Private Sub NumericUpDown_SideLobeDeepCut_Validated(sender As Object, e As EventArgs) Handles SideLobeCut.Validated

        ' The value is copied again here with no IsCanExecuteEvent gate, so the main form holds
        ' the final value before the recalculation.
        _MainForm.valSideLobeCut.Value = SideLobeCut.Value

        If Not _isInitialize Then

            configDischargeAction.UI2Item()
            Call _mdlClicAction.ReCalculateAction(False)

            _MainForm.TabControl_FileList.SelectedIndex = 2

            Activate()

        End If

    End Sub

    Private Sub CheckBox_Analysis_MissingCompletion_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_Analysis_MissingCompletion.CheckedChanged

        If Not _isInitialize Then

            ' UI2Item runs only when a cfgDischarge form is in Application.OpenForms and
            ' FragOpecDischage is True. The main-form checkbox is copied in either case.
            If _
                System.Windows.Forms.Application.OpenForms().OfType(Of cfgDischarge)().Any AndAlso FragOpecDischage _
                Then configDischargeAction.UI2Item()

            ' The box is mirrored to the main form's CheckBox_CurrentInterpolate.
            _MainForm.CheckBox_CurrentInterpolate.Checked = CheckBox_Analysis_MissingCompletion.Checked
            _MainForm.TabControl_FileList.SelectedIndex = 2

            Activate()

        End If

    End Sub

    Private Sub CheckBox_Analysis_BottomMissingCompletion_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_Analysis_BottomMissingCompletion.CheckedChanged

        If Not _isInitialize Then

            configDischargeAction.UI2Item()

            _MainForm.CheckBox_BTRangeInterPolate.Checked = CheckBox_Analysis_BottomMissingCompletion.Checked
            _MainForm.TabControl_FileList.SelectedIndex = 1

            Activate()

        End If
    End Sub

    Private Sub CheckBox_NonMesureSurfaceComplement_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_NonMesureSurfaceComplement.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            configDischargeAction.UI2Item()
            ' The enabled state is recomputed after storing, because the complement controls
            ' depend on the two checkboxes and combos.
            ChangeSurfaceBottomNonMesureComplementControlEnabled()

        End If
    End Sub

    Private Sub CheckBox_NonMesureBottomComplement_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_NonMesureBottomComplement.CheckedChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            configDischargeAction.UI2Item()
            ChangeSurfaceBottomNonMesureComplementControlEnabled()

        End If

    End Sub

    Private Sub ComboBox_NonMesureSurfaceComplement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        ComboBox_NonMesureSurfaceComplement.SelectedIndexChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            ' Choosing surface index 3 or 4 forces the bottom combo to the same index. For
            ' example, surface 3 sets bottom to 3, while surface 2 leaves bottom as it was. A
            ' changed bottom index raises its own SelectedIndexChanged handler.
            If (ComboBox_NonMesureSurfaceComplement.SelectedIndex = 3) _
                Or (ComboBox_NonMesureSurfaceComplement.SelectedIndex = 4) _
                Then ComboBox_NonMesureBottomComplement.SelectedIndex = ComboBox_NonMesureSurfaceComplement.SelectedIndex

            ' Here the enabled state is updated before UI2Item, which is the reverse of the order
            ' used in the other complement handlers.
            ChangeSurfaceBottomNonMesureComplementControlEnabled()
            configDischargeAction.UI2Item()

        End If

    End Sub

    Private Sub ComboBox_NonMesureBottomComplement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        ComboBox_NonMesureBottomComplement.SelectedIndexChanged

        If IsCanExecuteEvent(Me, sender, False, False) Then

            configDischargeAction.UI2Item()
            ChangeSurfaceBottomNonMesureComplementControlEnabled()

        End If

    End Sub

    Private Sub CheckBox_GetLeftShoreLineForMap_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_GetLeftShoreLineForMap.CheckedChanged

        ' The back colour is set before the gate, so it follows every change of Checked, including
        ' ones the gate suppresses. The gate is called with True as its third argument here.
        ChangeCheckBoxBackColor(DirectCast(sender, CheckBox), Color.Cyan)

        If IsCanExecuteEvent(Me, sender, True, False) Then

            If CheckBox_GetLeftShoreLineForMap.Checked Then

                _mdlClicAction._trackPointForm.BeginQuayLineSelectFromLeftShore()
            Else
                _mdlClicAction._trackPointForm.EndQuayLineSelectFromLeftShore()

            End If
        End If

    End Sub

    Private Sub CheckBox_GetRightShoreLineForMap_CheckedChanged(sender As Object, e As EventArgs) _
        Handles _
            CheckBox_GetRightShoreLineForMap.CheckedChanged

        ' The right-shore box uses Purple, against Cyan for the left one, with the same begin and
        ' end pattern on the track point form.
        ChangeCheckBoxBackColor(DirectCast(sender, CheckBox), Color.Purple)

        If IsCanExecuteEvent(Me, sender, True, False) Then

            If CheckBox_GetRightShoreLineForMap.Checked Then

                _mdlClicAction._trackPointForm.BeginQuayLineSelectFromRightShore()
            Else
                _mdlClicAction._trackPointForm.EndQuayLineSelectFromRightShore()

            End If

        End If

    End Sub

    Private Sub Button_OpenFile_Click(sender As Object, e As EventArgs) _
        Handles _
            Button_OpenFile.Click

        ' Only opens the discharge log through configDischargeAction; no settings are stored
        ' first.
        configDischargeAction.OpenDischargeLog()

    End Sub

    Private Sub Button_Output_Click(sender As Object, e As EventArgs) _
        Handles _
            Qmesh_Output.Click

        ' With no ensembles loaded, the output stops after a caution message, before any settings
        ' are stored.
        If TotalEnsNum <= 0 Then

            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_CANT_OUTPUT)
            Exit Sub

        End If
        configDischargeAction.UI2Item()

        ' With SSFlux, TotalEnsNum is reset to the un-averaged count and the data are
        ' re-initialized and cut into finalData. If selectAve or AveMove is set, the data are
        ' averaged again.
        If CheckBox_SSFlux.Checked Then

            TotalEnsNum = TotalEnsNumNoAve
            _mdlClicAction.InitializeAbtALLData()
            _mdlClicAction.CalcDataCutFromAbtData(finalData)

            If (cfg2.selectAve) OrElse (cfg2.AveMove) Then

                Call Prcs4.CalcAverageData(finalData)
                ' The averaged count replaces TotalEnsNum only when it is positive. For example,
                ' 500 raw ensembles averaged to 50 give 50, while an averaged count of 0 keeps
                ' 500.
                If Not AverageData Is Nothing AndAlso 0 < AverageData.reTotalEnsNum Then TotalEnsNum = AverageData.reTotalEnsNum

            End If

        End If

        Call calcDischarge(True)

        configDischargeAction.OutputDischargeLog()

        ' The returned mesh path is used only to open its folder when the user answers Yes.
        Dim fpath = FileOutputMesh.OutputSingleTFLUXMeshData()

        If MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_INFO_COMPLETEOUTPUT, Environment.NewLine),
                           String.Empty,
                           MessageBoxButtons.YesNo) = DialogResult.Yes Then Process.Start(IO.Path.GetDirectoryName(fpath))

    End Sub

    Private Sub Button_Recalculate_Click(sender As Object, e As EventArgs) Handles Button_Recalculate.Click

        ' This follows the same store, re-cut and average steps as Output, but has no guard on the
        ' ensemble count.
        configDischargeAction.UI2Item()

        If CheckBox_SSFlux.Checked Then

            TotalEnsNum = TotalEnsNumNoAve
            _mdlClicAction.InitializeAbtALLData()
            _mdlClicAction.CalcDataCutFromAbtData(finalData)

            If (cfg2.selectAve) OrElse (cfg2.AveMove) Then

                Call Prcs4.CalcAverageData(finalData)
                If Not AverageData Is Nothing AndAlso 0 < AverageData.reTotalEnsNum Then TotalEnsNum = AverageData.reTotalEnsNum

            End If

        End If

        Call calcDischarge(True)

        ' The log is written only for a positive ensemble count, yet IsCalculatedWaterFlux is set
        ' True in every case.
        If 0 < TotalEnsNum Then

            configDischargeAction.OutputDischargeLog()
        End If

        IsCalculatedWaterFlux = True


        ' The graphs are rebuilt at the picture boxes' current pixel sizes only when fragVGraph is
        ' True. Frag28 chooses the 28 contour variant.
        If _mdlClicAction.fragVGraph = True Then
            Dim PictureBox_FLUXFloat As PictureBox = Nothing
            PictureBox_FLUXFloat = DrawFloatGraph.PictureBox_FLUXFloat

            Dim Draw_VGraph As PictureBox = Nothing
            Draw_VGraph = DrawFloatGraph.PictureBox_VGraph

            Dim Draw_HGraph As PictureBox = Nothing
            Draw_HGraph = DrawFloatGraph.PictureBox_HGraph

            If Frag28 = True Then
                classDrawFloatGraph.CreateFluxFloatContour28(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
            Else
                classDrawFloatGraph.CreateFluxFloatContour(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
            End If
            classDrawFloatGraph.CreateVGraph(Draw_VGraph.Width, Draw_VGraph.Height)
            classDrawFloatGraph.CreateHGraph(Draw_HGraph.Width, Draw_HGraph.Height)
        End If
    End Sub

    Private Sub SetMainFormDischargePattern()

        Try

            ' The main-form defaults are forced only while SettingsLock is False.
            ' IsOtherMainWorking is raised only in that branch, but Finally always clears it.
            If InitialSettingsFormInfo.SettingsLock = False Then

                IsOtherMainWorking = True

                _MainForm.CheckBox_BTRangeInterPolate.Checked = True
                _MainForm.CheckBox_CurrentInterpolate.Checked = True
                _MainForm.CheckBox_TrackLinear.Checked = True
                _MainForm.CheckBox_SideRobeCut.Checked = True
                _MainForm.CheckBox_SideCut.Checked = False

                ConterInfo.CanSidelobeDownCut = False
                ' CanAutoCalcMaxDepth is set True only when bottom track data exist; otherwise it
                ' keeps its previous value.
                If HasBottomTrackData Then ConterInfo.CanAutoCalcMaxDepth = True

            End If

            ' The recalculation runs whether or not the settings were locked.
            Call _mdlClicAction.ReCalculateAction(False)

        Finally
            IsOtherMainWorking = False
        End Try

    End Sub

    Public Sub InitializeFormSettings()

        ' Defaults are built only while DischargeFormInfo is Nothing, so a later call keeps the
        ' current settings and only copies again from the main form.
        If DischargeFormInfo Is Nothing Then SetFormSettingsDefineData()

        CopyFormSettingsFromMainForm()

    End Sub

    Private Sub SetFormSettingsDefineData()

        Try
            Dim _oneForm As New DischargeFormInfoClass


            ' In text mode, completion and both non-measured complements are turned off. The two
            ' shore distance boxes are enabled and set to 0, which becomes the text "0" through
            ' implicit conversion.
            If _mdlClicAction.TextMode Then

                CheckBox_Analysis_MissingCompletion.Checked = False
                CheckBox_NonMesureSurfaceComplement.Checked = False
                CheckBox_NonMesureBottomComplement.Checked = False
                TextBox_Right_HokanKyori.Enabled = True
                TextBox_Left_HokanKyori.Enabled = True
                TextBox_Right_HokanKyori.Text = 0
                TextBox_Left_HokanKyori.Text = 0

            End If

            If _mdlClicAction.TextMode Then

                ' textSW is compared with each resource label in turn, and the first match checks
                ' the matching SW radio on the main form. If nothing matches, the radios are left
                ' unchanged.
                If _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28 Then

                    _MainForm.RadioButton_SW_28.Checked = True

                ElseIf _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG Then

                    _MainForm.RadioButton_SW_Mag.Checked = True

                ElseIf _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_AveRyuko Then

                    _MainForm.RadioButton_SW_Ave.Checked = True

                ElseIf _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO Then

                    _MainForm.RadioB_SW_EnsOrthogonal.Checked = True

                ElseIf _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_ODANTYOKKO Then

                    _MainForm.RadioB_SW_sectionOrthogonal.Checked = True

                ElseIf _mdlClicAction.textSW = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_User Then

                    _MainForm.RadioButton_SW_ManualFix.Checked = True

                End If

            End If

            ' Surface and bottom complement both default to on, with type 2 and count 4.
            _oneForm.CanSurfaceComplement = True
            _oneForm.SurfaceComplementType = 2
            _oneForm.SurfaceComplementNum = 4

            _oneForm.CanBottomComplement = True
            _oneForm.BottomComplementType = 2
            _oneForm.BottomComplementNum = 4

            _oneForm.PeakDepthRatio = 0.1

            ' With the main form's text-mode checkbox checked, both complements are switched off
            ' again, whatever the defaults above set.
            If _MainForm.CheckBox_TextModeSelect.Checked Then

                _oneForm.CanSurfaceComplement = False
                _oneForm.CanBottomComplement = False

            End If

            _oneForm.LeftShoreComplementType = 2
            _oneForm.RightShoreComplementType = 2
            _oneForm.LRShoreComplementDistanceType = 1
            _oneForm.LeftShoreComplementLayerCount = 5
            _oneForm.RightShoreComplementLayerCount = 5
            _oneForm.LeftShoreComplementDistance = 0.0
            _oneForm.RightShoreComplementDistance = 0.0
            _oneForm.ShoreLineStartPointComplementDistance = 1.0
            _oneForm.ShoreLineEndPointComplementDistance = 1.0
            _oneForm.LeftShoreLatitudeComplementDistance = 0.0
            _oneForm.LeftShoreLongitudeComplementDistance = 0.0
            _oneForm.RightShoreLatitudeComplementDistance = 0.0
            _oneForm.RightShoreLongitudeComplementDistance = 0.0
            ' SW takes textSW whether or not text mode is active.
            _oneForm.SW = _mdlClicAction.textSW

            ' The new object is stored only at the end. If any earlier step throws, the empty
            ' Catch leaves DischargeFormInfo as Nothing, and the next InitializeFormSettings call
            ' builds the defaults again.
            DischargeFormInfo = _oneForm

        Catch
        End Try

    End Sub

End Class
