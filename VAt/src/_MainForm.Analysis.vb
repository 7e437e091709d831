Option Explicit On

''' <summary>
''' The analysis tab of the main window (noise thresholds, averaging, interpolation, sensor
''' direction, track straightening, flow axis and TcoZ beams) and the recalculate and redraw
''' buttons. A change the user makes is stored by MainFormAction.UI2Item and, where it feeds the
''' processing (Prcs1-4, classNoise), the open binary file is recalculated with it. Changes made
''' by code (loading a file, Item2UI, another window) pass the guard IsUserSettingChange without
''' acting; a box acts when it is left with a new value.
''' </summary>
Partial Public Class _MainForm

    ''' <summary>
    ''' Stores the main window's settings and recalculates the open binary file with them;
    ''' ReCalculateAction does nothing without one, so the settings are only stored.
    ''' </summary>
    ''' <param name="isResetDrawEnsemble">True where the ensemble count may change (averaging),
    ''' so the drawn range follows the new count.</param>
    Private Sub ReCalculateFromAnalysis(Optional isResetDrawEnsemble As Boolean = False)
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction(isResetDrawEnsemble)
    End Sub

#Region "Recalculate and redraw"

    ''' <summary>
    ''' Recalculates the open binary file with the settings on the window.
    ''' </summary>
    Private Sub Button_ReCalculate_Click(sender As Object, e As EventArgs) Handles Button_ReCalculate.Click
        ReCalculateFromAnalysis(True)
    End Sub

    ''' <summary>
    ''' Reads the open binary file again and recalculates it with the settings on the window.
    ''' </summary>
    Private Sub ToolStripButton_ReCalculate_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ReCalculate.Click
        If _mdlClicAction.IsOpenBinaryFile = False Then Exit Sub

        _mdlClicAction.ReCalcRawDataAction()
        ReCalculateFromAnalysis(True)
    End Sub

    ''' <summary>
    ''' Redraws the track/vector map and the contour from the data as calculated.
    ''' </summary>
    Private Sub ToolStripButton_Redraw_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Redraw.Click
        reDrawMain()
    End Sub

#End Region

#Region "Noise thresholds"

    ''' <summary>
    ''' A noise threshold left with a new value: the noise filter runs again with it.
    ''' </summary>
    Private Sub Noise_Validated(sender As Object, e As EventArgs) Handles Noise_MaxVelocity.Validated, Noise_PG4.Validated, Noise_Corri.Validated, Noise_ErrorVel.Validated
        If CType(sender, ModifiedNumericUpDown).IsModified = False Then Exit Sub

        ReCalculateFromAnalysis()
    End Sub

#End Region

#Region "Averaging"

    Private Sub CheckBox_Analysis_Average_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Analysis_Average.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeDistanceAverageEnabled()
        ReCalculateFromAnalysis(True)
    End Sub

    ''' <summary>
    ''' Box, distance or time averaging; the data change only while averaging is on.
    ''' </summary>
    Private Sub RadioButton_Average_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Average_Box.CheckedChanged, RadioButton_Average_Distance.CheckedChanged, RadioButton_Average_Time.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeAnalysisAverageEnabled()
        MainFormAction.ChangeDistanceAverageEnabled()
        If CheckBox_Analysis_Average.Checked Then
            ReCalculateFromAnalysis(True)
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

    ''' <summary>
    ''' Time averaging from the first ensemble or on each whole interval.
    ''' </summary>
    Private Sub RadioButton_Average_Time_Start_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Average_Time_Start.CheckedChanged, RadioButton_Average_Time_Every.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        If CheckBox_Analysis_Average.Checked AndAlso RadioButton_Average_Time.Checked Then
            ReCalculateFromAnalysis(True)
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

    ''' <summary>
    ''' The box size, distance or time of the averaging left with a new value.
    ''' </summary>
    Private Sub TextBox_Average_Validated(sender As Object, e As EventArgs) Handles TextBox_Average_Box.Validated, TextBox_Average_Distance.Validated, TextBox_Average_Time_Minute.Validated, TextBox_Average_Time_Second.Validated
        If CType(sender, ModifiedTextBox).IsModified = False Then Exit Sub

        If CheckBox_Analysis_Average.Checked Then
            ReCalculateFromAnalysis(True)
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

    Private Sub CheckBox_Average_Move_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Average_Move.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeAnalysisMovingAverageEnabled()
        ReCalculateFromAnalysis(True)
    End Sub

    ''' <summary>
    ''' The moving-average window (ensembles by cells) left with a new value.
    ''' </summary>
    Private Sub TextBox_Average_Move_Validated(sender As Object, e As EventArgs) Handles TextBox_Average_MoveX.Validated, TextBox_Average_MoveY.Validated
        If CType(sender, ModifiedTextBox).IsModified = False Then Exit Sub

        If CheckBox_Average_Move.Checked Then
            ReCalculateFromAnalysis(True)
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

#End Region

#Region "Interpolation, negative cut and sensor direction"

    ''' <summary>
    ''' Interpolation of missing cells (Prcs2.NaisouHokan) and the cut of negative stream-wise
    ''' speeds (Prcs3.Calc_SW).
    ''' </summary>
    Private Sub CheckBox_Analysis_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_CurrentInterpolate.CheckedChanged, CheckMain_NegativeCut.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        ReCalculateFromAnalysis()
    End Sub

    Private Sub RadioButton_SensorDirection_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_SensorDirection_Up.CheckedChanged, RadioButton_SensorDirection_Down.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeHightOffsetEnabled()
        MainFormAction.ChangeEnabledControlFromSensorDirection()
        ReCalculateFromAnalysis()
    End Sub

#End Region

#Region "Track straightening"

    Private Sub CheckBox_TrackLinear_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_TrackLinear.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeTrackLinearEnabled()
        ReCalculateFromAnalysis()
    End Sub

    ''' <summary>
    ''' The straight line from the track itself or at the manual direction; the track changes only
    ''' while straightening is on.
    ''' </summary>
    Private Sub RadioButton_TrackLinear_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_TrackLinear_Auto.CheckedChanged, RadioButton_TrackLinear_Manual.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.ChangeTrackLinearEnabled()
        If CheckBox_TrackLinear.Checked Then
            ReCalculateFromAnalysis()
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

    Private Sub NumericUpDown_Linear_ManualFixed_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_Linear_ManualFixed.Validated
        If NumericUpDown_Linear_ManualFixed.IsModified = False Then Exit Sub

        If CheckBox_TrackLinear.Checked AndAlso RadioButton_TrackLinear_Manual.Checked Then
            ReCalculateFromAnalysis()
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

#End Region

#Region "Flow axis (stream-wise) and TcoZ"

    ''' <summary>
    ''' The flow axis of the stream-wise speed: per-ensemble or section orthogonal, mean flow
    ''' direction, manual, magnetic or the 0.2/0.8-depth method.
    ''' </summary>
    Private Sub RadioButton_SW_CheckedChanged(sender As Object, e As EventArgs) Handles RadioB_SW_EnsOrthogonal.CheckedChanged, RadioB_SW_sectionOrthogonal.CheckedChanged, RadioButton_SW_Ave.CheckedChanged, RadioButton_SW_ManualFix.CheckedChanged, RadioButton_SW_Mag.CheckedChanged, RadioButton_SW_28.CheckedChanged
        ' The manual value and its button follow the manual choice whoever set it.
        ChangeMeshTSWEnabled()

        If Not IsUserSettingChange(sender) Then Exit Sub

        ReCalculateFromAnalysis()
    End Sub

    Private Sub NumericUpDown_SW_ManualFixed_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_SW_ManualFixed.Validated
        If NumericUpDown_SW_ManualFixed.IsModified = False Then Exit Sub

        If RadioButton_SW_ManualFix.Checked Then
            ReCalculateFromAnalysis()
        Else
            MainFormAction.UI2Item()
        End If
    End Sub

    ''' <summary>
    ''' Sets the manual flow axis to the mean flow direction of the selected cells that pass the
    ''' noise thresholds in the data as calculated (Prcs3.CalcFlowManualFix), and recalculates with
    ''' it.
    ''' </summary>
    Private Sub Button_GetAverageFlow_Click(sender As Object, e As EventArgs) Handles Button_GetAverageFlow.Click
        If _mdlClicAction.IsOpenBinaryFile = False Then Exit Sub

        ' CalcFlowManualFix sums only while the stored choice is the manual axis.
        MainFormAction.UI2Item()
        NumericUpDown_SW_ManualFixed.Value = CDec(Prcs3.CalcFlowManualFix())
        ReCalculateFromAnalysis()
    End Sub

    ''' <summary>
    ''' The vertical speed from the four beams or from the fifth (vertical) beam: only the
    ''' contour that shows it is drawn again.
    ''' </summary>
    Private Sub RadioButton_MeshOutput_TcoZ_Beam_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_MeshOutput_TcoZ_4Beam.CheckedChanged, RadioButton_MeshOutput_TcoZ_5Beam.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        If _mdlClicAction.TextMode OrElse _mdlClicAction.IsOpenBinaryFile Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' Tilt correction of the fifth-beam speed (Prcs2).
    ''' </summary>
    Private Sub CheckBox_MeshOutput_TcoZ_TiltCorrection_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_MeshOutput_TcoZ_TiltCorrection.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        ReCalculateFromAnalysis()
    End Sub

#End Region

End Class
