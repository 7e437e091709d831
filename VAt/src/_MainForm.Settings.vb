Option Explicit On

''' <summary>
''' The main window's file settings, units and HADCP tabs: a choice the user makes is stored with
''' MainFormAction.UI2Item, the controls that depend on it follow the Change* routines of
''' MainFormAction, and the loaded file is recalculated and redrawn with ReCalculateAction.
''' Changes made by code (loading a file, Item2UI, another window) pass the guards without acting.
''' </summary>
Partial Public Class _MainForm

#Region "Guards"
    ''' <summary>
    ''' True when the user changed this control on this window while no code fills the controls;
    ''' of a radio button pair, only the one that became checked.
    ''' </summary>
    Private Function IsUserSettingChange(sender As Object) As Boolean
        If Pblc.IsMainWorking OrElse Not myFnc.IsActiveControl(Me, sender) Then Return False
        Return Not (TypeOf sender Is RadioButton) OrElse CType(sender, RadioButton).Checked
    End Function
#End Region

#Region "Tracking source, reference, coordinates"
    Private Sub RadioButton_TrackingSource_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_TrackingSource_BottomTrack.CheckedChanged, RadioButton_TrackingSource_OuterGGA.CheckedChanged,
        RadioButton_TrackingSource_InnerGGA.CheckedChanged, RadioButton_TrackingSource_OuterVTG.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        ' The RTK/BT combination follows the outer GGA tracking selection, as the file load sets it.
        CheckBoxRTK_BTcombo.Enabled = RadioButton_TrackingSource_OuterGGA.Checked AndAlso HasGGAsomething
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub

    ''' <summary>
    ''' A new velocity reference also renews the maximum-velocity noise threshold (three sigma),
    ''' which ReCalculateAction does while IsChangeReference is set.
    ''' </summary>
    Private Sub RadioButton_Settings_Reference_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_Settings_Reference_BT.CheckedChanged, RadioButton_Settings_Reference_OuterGGA.CheckedChanged,
        RadioButton_Settings_Reference_None.CheckedChanged, RadioButton_Settings_Reference_OuterVTG.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        MainFormAction.UI2Item()
        Pblc.IsChangeReference = True
        Try
            _mdlClicAction.ReCalculateAction()
        Finally
            Pblc.IsChangeReference = False
        End Try
    End Sub

    Private Sub RadioButton_Settings_Location_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_Settings_Location_Earth.CheckedChanged, RadioButton_Settings_Location_Ship.CheckedChanged,
        RadioButton_Settings_Location_Machine.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        ' Earth coordinates give the N/E mesh outputs, machine or ship coordinates the X/Y ones.
        MainFormAction.ChangeMeshTcoXYEnabled()
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub
#End Region

#Region "Compass, declination, misalignment"
    Private Sub RadioButton_Settings_Compass_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_Settings_ADCPCompass.CheckedChanged, RadioButton_Settings_GNSSCompass.CheckedChanged,
        RadioButton_Settings_Magnetic.CheckedChanged, RadioButton_Settings_InnerCompassAuto.CheckedChanged,
        RadioButton_Settings_MisalignmentBulk.CheckedChanged, RadioButton_Settings_MisalignmentAnyEns.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        MainFormAction.ChangeSettingsCompassEnabled()
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub

    ''' <summary>
    ''' While the declination is stepped, the bottom-track line is only turned by the change since
    ''' the box was entered; the full recalculation waits for Validated.
    ''' </summary>
    Private Sub Numeric_Henkaku_ValueChanged(sender As Object, e As EventArgs) Handles Numeric_Henkaku.ValueChanged
        If Not IsUserSettingChange(sender) Then Exit Sub
        If IsOpenBinaryFile AndAlso Not CheckBox_TrackLinear.Checked Then
            MagneticWkValue = Convert.ToSingle(Numeric_Henkaku.Value - Numeric_Henkaku.BeforeValue)
            classDrawTrackVector.DrawTrackVector(False)
            If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then _trackPointForm.RedrawForm()
        End If
    End Sub

    Private Sub Numeric_Henkaku_Validated(sender As Object, e As EventArgs) Handles Numeric_Henkaku.Validated
        If Not Numeric_Henkaku.IsModified OrElse Not IsOpenBinaryFile Then Exit Sub
        MainFormAction.UI2Item()
        ' The preview turn is dropped so that it does not add to the recalculated track.
        MagneticWkValue = 0
        _mdlClicAction.ReCalculateAction()
    End Sub

    Private Sub Numeric_GNSScompas_Offset_Validated(sender As Object, e As EventArgs) Handles _
        Numeric_GNSScompas_Offset.Validated, NumericUpDown_Settings_MisAlignment.Validated

        If Not CType(sender, ModifiedNumericUpDown).IsModified Then Exit Sub
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub

    ''' <summary>
    ''' The misalignment of the GNSS compass from the bottom track against the GNSS track of the
    ''' ensembles shown; the file is recalculated with it.
    ''' </summary>
    Private Sub Button_Axis_Click(sender As Object, e As EventArgs) Handles Button_Axis.Click
        If Not IsOpenBinaryFile Then Exit Sub
        MainFormAction.CalcMisAlignment()
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub

    ''' <summary>
    ''' Opens the magnetic declination page: the national one for a position in Japan or when no
    ''' file is open, else a world one.
    ''' </summary>
    Private Sub LinkLabel_Settings_Magnetic_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Settings_Magnetic.LinkClicked
        Dim lat, lng As Double
        Double.TryParse(TextBoxLatSW.Text, lat)
        Double.TryParse(TextBoxLngSW.Text, lng)

        Dim locateSite As String
        If IsOpenBinaryFile AndAlso Not MainFormAction.ValidateJapanLocation(lat, lng) Then
            locateSite = "http://www.geosats.com/magdecli.html"
        Else
            locateSite = "https://vldb.gsi.go.jp/sokuchi/geomag/menu_04/index.html"
        End If
        System.Diagnostics.Process.Start(locateSite)
    End Sub
#End Region

#Region "External NMEA files"
    ''' <summary>
    ''' GGA positions from an NMEA file: ReadNMEA gives them to the ensembles and makes the outer
    ''' GGA the tracking source, then the file is recalculated and the map fitted to the new track.
    ''' </summary>
    Private Sub Button_Settings_Reference_ReadGga_Click(sender As Object, e As EventArgs) Handles Button_Settings_Reference_ReadGga.Click
        If SelectGGAForm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ClassDRead.ReadNMEA()
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
        RedrawTrackVectorFromNewSource()
    End Sub

    ''' <summary>
    ''' Headings from a file whose columns are set on SelectHeadingForm; the GNSS compass uses them.
    ''' </summary>
    Private Sub Button_Settings_Compass_ReadHdt_Click(sender As Object, e As EventArgs) Handles Button_Settings_Compass_ReadHdt.Click
        If SelectHeadingForm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ClassDRead.ReadDVLHeading()
        ' The headings read are HDT data, so the GNSS compass is offered as for a file holding HDT;
        ' a heading file that gave no rows leaves that as it was.
        HasHDTData = HasHDTData Or Pblc.RawData.ID2104_HDT IsNot Nothing
        _mdlClicAction.ChangeEnabledFromLoadedFile(Me)
        MainFormAction.ChangeSettingsCompassEnabled()
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub
#End Region

#Region "Water depth"
    Private Sub RadioButton_Settings_WaterCalculation_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RB_BT2BeamAve.CheckedChanged, RadioButton_Settings_WaterCalculation_BT4BeamAverage.CheckedChanged,
        RadioButton_Settings_WaterCalculation_VerticalBeam.CheckedChanged, RadioButton_Settings_WaterCalculation_DBT.CheckedChanged,
        RadioButton_Settings_WaterCalculation_VADCPBeam.CheckedChanged, RadioButton_Settings_WaterCalculation_WaterPressureSensor.CheckedChanged,
        RB_Freshwater.CheckedChanged, RB_Seawater.CheckedChanged,
        CheckBox_BTRangeInterPolate.CheckedChanged, ComboBox_BTHokanType.SelectedIndexChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        MainFormAction.UI2Item()
        _mdlClicAction.ReCalculateAction()
    End Sub
#End Region

#Region "Units and output formats"
    ''' <summary>
    ''' Units and the latitude/longitude format apply to the exported files, which read them from
    ''' MainFormInfo; nothing is recalculated.
    ''' </summary>
    Private Sub RadioButton_Analysis_Unit_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_Analysis_Unit_Distance_Cm.CheckedChanged, RadioButton_Analysis_Unit_Distance_M.CheckedChanged,
        RadioButton_Analysis_Unit_Velocity_Cm.CheckedChanged, RadioButton_Analysis_Unit_Velocity_K.CheckedChanged,
        RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.CheckedChanged,
        RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.CheckedChanged,
        RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        MainFormAction.UI2Item()
    End Sub
#End Region

#Region "HADCP"
    ''' <summary>
    ''' Horizontal ADCP velocities from a beam pair. In beam coordinates the HADCP choice limits the
    ''' reference and coordinate choices, as on loading a file; while IsChangeHADCP is set the
    ''' recalculation keeps the contour display boxes as the user left them.
    ''' </summary>
    Private Sub CheckBox_Hadcp_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_Hadcp_CalcHadcp.CheckedChanged, CheckBox_Hadcp_BeamSelect_XPlusMinus.CheckedChanged,
        RadioButton_Hadcp_BeamSelect_2to1.CheckedChanged, RadioButton_Hadcp_BeamSelect_2to3.CheckedChanged,
        RadioButton_Hadcp_BeamSelect_3to1.CheckedChanged, RadioButton_Hadcp_BeamSelect_3to4.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub
        If sender Is CheckBox_Hadcp_CalcHadcp AndAlso BeamMode = PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam Then
            MainFormAction.ChangeHAdcpCheckedAndEnabled()
            MainFormAction.ChangeMeshTcoXYEnabled()
        End If
        ReCalculateHadcp()
    End Sub

    Private Sub TextBox_Hadcp_BeamSelect_BeamAngle_Validated(sender As Object, e As EventArgs) Handles TextBox_Hadcp_BeamSelect_BeamAngle.Validated
        If Not TextBox_Hadcp_BeamSelect_BeamAngle.IsModified Then Exit Sub
        ReCalculateHadcp()
    End Sub

    Private Sub ReCalculateHadcp()
        MainFormAction.UI2Item()
        Pblc.IsChangeHADCP = True
        Try
            _mdlClicAction.ReCalculateAction()
        Finally
            Pblc.IsChangeHADCP = False
        End Try
    End Sub
#End Region

End Class
