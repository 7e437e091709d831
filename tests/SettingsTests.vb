Imports System.Windows.Forms

''' <summary>
''' The main window's file settings, units and HADCP tabs from its start, on a loaded file: each
''' setting the user changes is recalculated into the result it governs, GGA and heading
''' files picked in SelectGGAForm / SelectHeadingForm give the track and the GNSS compass,
''' Button_Axis gives the GNSS compass misalignment; then the rules the settings rest on.
''' The handlers act only on what the user does, so changes are made as the user makes them.
''' </summary>
<Collection("MainForm")>
Public Class SettingsTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtSettings_")
    End Sub

    Private Sub ShowTabOf(control As Control)
        Dim p As Control = control.Parent
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        Application.DoEvents()
    End Sub

    ''' <summary>Shows the tab page holding the control and gives it the focus.</summary>
    Private Sub Focus(control As Control)
        ShowTabOf(control)
        _form.ActiveControl = control
        control.Focus()
        Application.DoEvents()
    End Sub

    Private Sub UserClicks(name As String)
        Dim button = Find(Of Button)(name)
        Focus(button)
        button.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A mouse click on a check box or radio button: the mouse goes down on it, which the program
    ''' notes as the user's, and the click checks it. (A radio button given the focus without the
    ''' mouse checks itself before the program sees the user on it, as when tabbing into its group.)
    ''' </summary>
    Private Sub UserChecks(name As String)
        Dim button = Find(Of ButtonBase)(name)
        ShowTabOf(button)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnMouseDown", flags).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        If TypeOf button Is RadioButton Then CType(button, RadioButton).Checked = True Else CType(button, CheckBox).Checked = Not CType(button, CheckBox).Checked
        GetType(Control).GetMethod("OnMouseUp", flags).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, -5, -5, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the button whose dialog lists the data folder; there the user fills in the boxes
    ''' ("name=value"), picks the file and presses OK. The dialog is closed whatever happens.
    ''' </summary>
    Private Sub UserPicksFileIn(buttonName As String, dialogName As String, fileName As String, ParamArray boxes() As String)
        Dim picker As New Timer With {.Interval = 200}
        AddHandler picker.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Name <> dialogName OrElse Not f.Visible Then Continue For
                    picker.Stop()
                    Try
                        For Each box In boxes
                            f.Controls.Find(box.Split("="c)(0), True).Single().Text = box.Split("="c)(1)
                        Next
                        Dim files = CType(f.Controls.Find("File1", True).Single(), ListBox)
                        files.SetSelected(files.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToList().IndexOf(fileName), True)
                        CType(f.Controls.Find("Command1", True).Single(), Button).PerformClick()
                    Finally
                        If f.Visible Then f.Close()
                    End Try
                Next
            End Sub
        picker.Start()
        UserClicks(buttonName)
        picker.Stop()
    End Sub

    ''' <summary>Types a value into a number box and leaves it, which validates it.</summary>
    Private Sub UserEnters(name As String, value As Decimal)
        Dim box = Find(Of NumericUpDown)(name)
        Focus(box)
        box.Value = value
        Focus(Find(Of Control)("Button_ReCalculate"))
        _form.Validate()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A ship-coordinate file with bottom track, GGA, HDT and pressure, heading 90 degrees; its
    ''' percent good holds the 4-beam solutions, as a ship-coordinate ADCP writes it.
    ''' </summary>
    Private Function ShipFile() As Pd0TestFile
        Dim f As New Pd0TestFile With {.Count = 20, .CoordinateBits = 2, .WithGga = True, .WithHdt = True}
        f.EditBlocks = Sub(i, list)
                           Dim pg = list.Single(Function(b) b(0) = 0 AndAlso b(1) = 4)
                           For k = 2 To pg.Length - 1
                               pg(k) = If((k - 2) Mod 4 = 3, CByte(100), CByte(0))
                           Next
                       End Sub
        Return f
    End Function

    ''' <summary>Lists the folder and opens the file with the Read button.</summary>
    Private Sub OpenBinaryFile(file As Pd0TestFile, fileName As String)
        file.Write(Path.Combine(_dir, fileName))
        _form.OpenDataFolder(_dir)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim row = Enumerable.Range(0, grid.RowCount).First(Function(r) CStr(grid(1, r).Value) = fileName)
        grid.CurrentCell = grid(0, row)
        Find(Of Button)("Read").PerformClick()
        Application.DoEvents()
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
    End Sub

    Private Shared Function FinalData() As VAt.processingDataClass
        Return VAt.Pblc.finalData
    End Function

    ' ---- settings the user changes -------------------------------------------------------------

    <Fact>
    Public Sub EachSettingChangesItsResultOnTheLoadedFile()
        OpenBinaryFile(ShipFile(), "ship.PD0")
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_Location_Earth").Checked)
        ' Cells against the stream-wise axis are kept, so turning the velocities keeps them all.
        Find(Of CheckBox)("CheckMain_NegativeCut").Checked = False

        ' Earth turns the ship-coordinate velocities by the heading; ship coordinates leave them.
        Dim earthE = FinalData().VelE(5, 2), earthN = FinalData().VelN(5, 2)
        UserChecks("RadioButton_Settings_Location_Ship")
        Assert.True(VAt.Pblc.MainFormInfo.SettingsLocationShip)
        Assert.Equal(CDbl(earthN), CDbl(-FinalData().VelE(5, 2)), 2)
        Assert.Equal(CDbl(earthE), CDbl(FinalData().VelN(5, 2)), 2)

        ' Sea water is denser: the depth from the pressure sensor is smaller.
        Dim fresh = FinalData().Pressure(0)
        UserChecks("RB_Seawater")
        Assert.Equal(fresh / 1.025, CDbl(FinalData().Pressure(0)), 2)

        ' A declination turns the velocities by that many degrees.
        UserChecks("RadioButton_Settings_Location_Earth")
        UserChecks("RadioButton_Settings_Magnetic")
        Dim declination = Find(Of NumericUpDown)("Numeric_Henkaku").Value
        Dim dirBefore = Math.Atan2(FinalData().VelE(5, 2), FinalData().VelN(5, 2)) * 180 / Math.PI
        UserEnters("Numeric_Henkaku", declination + 10D)
        Dim dirAfter = Math.Atan2(FinalData().VelE(5, 2), FinalData().VelN(5, 2)) * 180 / Math.PI
        Assert.Equal(10.0, (dirAfter - dirBefore + 360) Mod 360, 1)

        ' The tracking source: the distance along the section comes from the GGA track.
        UserChecks("RadioButton_TrackingSource_OuterGGA")
        Assert.True(VAt.Pblc.MainFormInfo.MeshOutputMovingObserveOuterGGA)
        Assert.Same(FinalData().ΣGGAdis, VAt.classDrawConter.GetSigmaDistance())
        UserChecks("RadioButton_TrackingSource_BottomTrack")
        Assert.Same(FinalData().ΣBTdis, VAt.classDrawConter.GetSigmaDistance())
    End Sub

    <Fact>
    Public Sub UnitsAndFormatsApplyToTheExportedValues()
        OpenBinaryFile(ShipFile(), "ship.PD0")
        UserChecks("RadioButton_Analysis_Unit_Velocity_K")
        Assert.True(VAt.Pblc.MainFormInfo.AnalysisUnitVelocityK)
        Assert.Equal(Find(Of RadioButton)("RadioButton_Analysis_Unit_Velocity_K").Text, CStr(VAt.FileOutput.GetUnitTypeVelocityText()))
        Assert.Equal(1.944, CDbl(VAt.FileOutput.ConvertVelocityData(New Single(,) {{100.0F}})(0, 0)), 3)

        UserChecks("RadioButton_Analysis_Unit_Distance_M")
        Assert.Equal(2.5, CDbl(VAt.FileOutput.ConvertUnit_DepthRange(250.0F)), 3)
        UserChecks("RadioButton_Analysis_Unit_Distance_Cm")
        Assert.Equal(250.0, CDbl(VAt.FileOutput.ConvertUnit_DepthRange(250.0F)), 3)

        UserChecks("RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds")
        Assert.True(VAt.Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDegreesSeconds)
        Assert.False(VAt.Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDecimal)
    End Sub

    <Fact>
    Public Sub GgaAndHeadingFilesPickedInTheListGiveTheTrackAndTheCompass()
        Dim bare = ShipFile()
        bare.WithGga = False
        bare.WithHdt = False
        OpenBinaryFile(bare, "ship.PD0")
        Find(Of CheckBox)("CheckMain_NegativeCut").Checked = False

        ' GGA sentences of the same track, one per ensemble, on a clock one hour early; the dialog's
        ' offset of one hour brings them to the ensembles.
        Dim withGga As New Pd0TestFile With {.Count = 20, .StartTime = bare.StartTime.AddHours(-1)}
        File.WriteAllLines(Path.Combine(_dir, "track.txt"), Enumerable.Range(0, 20).Select(Function(i) withGga.GgaSentence(i)))
        UserPicksFileIn("Button_Settings_Reference_ReadGga", "SelectGGAForm", "track.txt", "Text_AddHour=1")

        Assert.True(Find(Of RadioButton)("RadioButton_TrackingSource_OuterGGA").Checked)
        ' Each ensemble takes the fix of its own time, kept as degrees and minutes (ddmm.mm / 100).
        Dim lat = withGga.PositionOf(7)(0)
        Assert.Equal((Math.Floor(lat) * 100 + (lat - Math.Floor(lat)) * 60) / 100, VAt.Pblc.RawData.MsgID104_GGA_Lat(7), 6)
        ' The map is fitted to the new track at once (its bounds were 9999 without one).
        Assert.InRange(VAt.Pblc.RawData.MsgID104_GGA_Lat(7), CDbl(Find(Of TextBox)("TextBoxLatSW").Text), CDbl(Find(Of TextBox)("TextBoxLatNE").Text))
        Assert.Same(FinalData().ΣGGAdis, VAt.classDrawConter.GetSigmaDistance())
        Assert.True(FinalData().ΣGGAdis(19) > 0)

        ' A heading file (a header of 229 columns; time, latitude, longitude, heading in the
        ' columns named on the dialog), two minutes early, with that offset on the dialog: heading
        ' 100 + i at ensemble i.
        Dim rows As New List(Of String) From {String.Join(",", Enumerable.Range(0, 229).Select(Function(k) "c" & k))}
        For i = 0 To 19
            Dim cols = Enumerable.Repeat("0", 229).ToArray()
            cols(0) = bare.TimeOf(i).AddMinutes(-2).ToString("yyyy/MM/dd HH:mm:ss")
            cols(1) = "3500.0" : cols(2) = "13900.0" : cols(3) = (100 + i).ToString()
            rows.Add(String.Join(",", cols))
        Next
        File.WriteAllLines(Path.Combine(_dir, "heading.csv"), rows)
        Assert.False(Find(Of RadioButton)("RadioButton_Settings_GNSSCompass").Enabled)
        UserPicksFileIn("Button_Settings_Compass_ReadHdt", "SelectHeadingForm", "heading.csv",
                        "TextBox2=1", "TextBoxTime=1", "TextBoxLat=2", "TextBoxLng=3", "TextBoxHeading=4", "Text_Addmin=2")

        ' The GNSS compass turns the velocities by its heading (105 at ensemble 5) instead of the
        ' ADCP's (90) with its declination.
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_GNSSCompass").Enabled)
        Dim declination = CDbl(Find(Of NumericUpDown)("Numeric_Henkaku").Value)
        Dim adcpDir = Math.Atan2(FinalData().VelE(5, 2), FinalData().VelN(5, 2)) * 180 / Math.PI
        UserChecks("RadioButton_Settings_GNSSCompass")
        Dim gnssDir = Math.Atan2(FinalData().VelE(5, 2), FinalData().VelN(5, 2)) * 180 / Math.PI
        Assert.Equal((105 - 90 - declination + 360) Mod 360, (gnssDir - adcpDir + 360) Mod 360, 1)
    End Sub

    <Fact>
    Public Sub AxisButtonGivesTheMisalignmentOfTheGnssCompass()
        OpenBinaryFile(ShipFile(), "ship.PD0")
        Dim misalignment = Find(Of NumericUpDown)("NumericUpDown_Settings_MisAlignment")
        Assert.Equal(0D, misalignment.Value)

        UserClicks("Button_Axis")

        Assert.NotEqual(0D, misalignment.Value)
        Assert.Equal(CDbl(misalignment.Value), VAt.Pblc.MainFormInfo.SettingsMissAlignmentValue)
    End Sub

    ' ---- rules ---------------------------------------------------------------------------------

    <Fact>
    Public Sub Rules_DependentControlsFollowTheChoice()
        OpenBinaryFile(ShipFile(), "ship.PD0")

        ' Compass: the declination needs the ADCP compass and the magnetic option, the offset and
        ' misalignment the GNSS compass, the misalignment value also the bulk option.
        UserChecks("RadioButton_Settings_Magnetic")
        Assert.True(Find(Of NumericUpDown)("Numeric_Henkaku").Enabled)
        UserChecks("RadioButton_Settings_GNSSCompass")
        Assert.False(Find(Of NumericUpDown)("Numeric_Henkaku").Enabled)
        Assert.True(Find(Of NumericUpDown)("Numeric_GNSScompas_Offset").Enabled)
        UserChecks("RadioButton_Settings_MisalignmentBulk")
        Assert.True(Find(Of NumericUpDown)("NumericUpDown_Settings_MisAlignment").Enabled)
        UserChecks("RadioButton_Settings_MisalignmentAnyEns")
        Assert.False(Find(Of NumericUpDown)("NumericUpDown_Settings_MisAlignment").Enabled)
        UserChecks("RadioButton_Settings_ADCPCompass")
        Assert.False(Find(Of NumericUpDown)("Numeric_GNSScompas_Offset").Enabled)

        ' Coordinates: earth gives the N/E mesh outputs, ship coordinates the X/Y ones.
        UserChecks("RadioButton_Settings_Location_Ship")
        Assert.False(Find(Of CheckBox)("CheckBox_MeshOutput_EarthLocation_TcoN").Enabled)
        Assert.True(Find(Of CheckBox)("CheckBox_MeshOutput_MachineShipLocation_TcoX").Checked)
        UserChecks("RadioButton_Settings_Location_Earth")
        Assert.True(Find(Of CheckBox)("CheckBox_MeshOutput_EarthLocation_TcoN").Checked)
        Assert.False(Find(Of CheckBox)("CheckBox_MeshOutput_MachineShipLocation_TcoX").Enabled)

        ' The RTK/BT combination is offered with the outer GGA tracking source only.
        UserChecks("RadioButton_TrackingSource_OuterGGA")
        Assert.True(Find(Of CheckBox)("CheckBoxRTK_BTcombo").Enabled)
        UserChecks("RadioButton_TrackingSource_BottomTrack")
        Assert.False(Find(Of CheckBox)("CheckBoxRTK_BTcombo").Enabled)
    End Sub

    <Fact>
    Public Sub Rules_ANewReferenceRenewsTheVelocityThresholdAndCodeMadeChangesWait()
        OpenBinaryFile(ShipFile(), "ship.PD0")
        Dim maxVelocity = Find(Of NumericUpDown)("Noise_MaxVelocity")
        Dim before = maxVelocity.Value
        ' The load chose bottom track; the user picks no reference.
        UserChecks("RadioButton_Settings_Reference_None")
        Assert.NotEqual(before, maxVelocity.Value)
        Assert.Equal(CInt(maxVelocity.Value), VAt.Pblc.MainFormInfo.AnalysisNoiseMaxVelocityValue)

        ' A choice set by code, not on the focused control, is neither stored nor recalculated.
        Dim fresh = FinalData().Pressure(0)
        Focus(Find(Of Control)("Button_ReCalculate"))
        Find(Of RadioButton)("RB_Seawater").Checked = True
        Application.DoEvents()
        Assert.Equal(fresh, FinalData().Pressure(0))
        Assert.False(VAt.Pblc.MainFormInfo.SettingsWaterCalculationWaterTypeSea)
    End Sub

    <Fact>
    Public Sub Rules_HadcpLimitsTheReferenceAndCoordinatesOfABeamFile()
        OpenBinaryFile(New Pd0TestFile With {.Count = 20, .CoordinateBits = 0}, "beam.PD0")
        UserChecks("CheckBox_Hadcp_CalcHadcp")

        Assert.True(VAt.Pblc.MainFormInfo.HadcpSelectHadcpVelocity)
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_Reference_None").Checked)
        Assert.False(Find(Of RadioButton)("RadioButton_Settings_Reference_BT").Enabled)
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_Location_Machine").Checked)
        Assert.False(Find(Of RadioButton)("RadioButton_Settings_Location_Earth").Enabled)
        Assert.True(Find(Of CheckBox)("CheckBox_MeshOutput_MachineShipLocation_TcoX").Checked)

        ' Without a beam pair there is no horizontal velocity; with one there is.
        Assert.Equal(0.0F, FinalData().VelE(5, 2))
        UserChecks("RadioButton_Hadcp_BeamSelect_2to1")
        Assert.True(VAt.Pblc.MainFormInfo.HadcpBeamSelect2to1)
        Assert.NotEqual(0.0F, FinalData().VelE(5, 2))
    End Sub

End Class
