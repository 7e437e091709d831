Imports System.Windows.Forms

''' <summary>
''' A binary file is opened as a user does it, from the program's start: the folder is listed,
''' the file is selected and Read is pressed; the file info and parameter grids are filled, the
''' data are processed and the track/vector map and the contour are drawn.
''' </summary>
<Collection("MainForm")>
Public Class LoadTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtLoad_")
    End Sub

    ''' <summary>The toolbar's Recalc.: the open file is read again and processed with the window's settings.</summary>
    Private Sub Recalculate()
        _form.Controls.OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Find("ToolStripButton_ReCalculate", True)).First().PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ReadOpensABinaryFileIntoGridsDataAndPictures()
        ReadFile(New Pd0TestFile With {.Count = 12, .WithGga = True}, "survey.PD0")
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
        Assert.Equal(8, VAt.Pblc.finalData.NumberCell)
        Assert.Equal(8, Find(Of CheckedListBox)("CheckedListBox_SelectLayer").Items.Count)

        Dim fileInfo = Find(Of DataGridView)("DataGridView_FileInfo")
        Assert.Equal("12345", CStr(fileInfo(1, 1).Value))
        Assert.Equal("12", CStr(fileInfo(1, 8).Value))
        Assert.Equal("8", CStr(fileInfo(1, 9).Value))
        Assert.Equal("True", CStr(fileInfo(1, 12).Value))
        ' Mean velocity and maximum depth (m): the deepest bottom lies 8.2 m below the transducer.
        Dim parameters = Find(Of DataGridView)("DataGridView_ParametorInfo")
        Assert.False(String.IsNullOrEmpty(CStr(parameters(1, 0).Value)))
        Assert.InRange(CDbl(parameters(3, 0).Value), 8.0, 9.0)

        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_TrackVector").Image))
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_ConteHoppo").Image))

        ' GGA and HDT missing in the last 3 ensembles: they keep the last heading, 88 deg (the gap scan ended: NaN headings).
        ReadFile(New Pd0TestFile With {.Count = 12, .WithGga = True, .WithHdt = True, .HeadingDeg = Function(i) 80.0 + i,
            .EditBlocks = Sub(i, blocks) If i >= 9 Then blocks.RemoveAll(Function(b) {&H2101, &H2104}.Contains(BitConverter.ToUInt16(b, 0)))}, "gap.PD0")
        log = LogText()
        Assert.True(log = "", log)
        Assert.Equal({88.0F, 88.0F, 88.0F}, VAt.Pblc.RawData.ID2104_HDT.Skip(9))

        ' Side-lobe cut on: the last ensemble lost its bottom track, so no bottom limits its cells,
        ' down to 99 m as in the ensemble before (its marker 9999 was scaled into a limit of 90 m),
        ' averaged in boxes of 2 and not averaged.
        ReadFile(New Pd0TestFile With {.Count = 7, .WithGga = True, .Cells = 25, .CellSizeCm = 400, .DepthCm = Function(i) 15000,
            .EditBlocks = Sub(i, blocks) If i = 6 Then Array.Clear(blocks.Single(Function(b) BitConverter.ToUInt16(b, 0) = &H600), 16, 8)}, "deep.PD0")
        Find(Of CheckBox)("CheckBox_SideRobeCut").Checked = True
        Find(Of CheckBox)("CheckBox_Analysis_Average").Checked = True
        Find(Of TextBox)("TextBox_Average_Box").Text = "2"
        Recalculate()
        log = LogText()
        Assert.True(log = "", log)
        Dim averaged = VAt.Pblc.AverageData
        Assert.All(Enumerable.Range(1, 25), Sub(c) Assert.True(averaged.Vel(2, c) < 9999 AndAlso averaged.Vel(3, c) < 9999, CStr(c)))
        Find(Of CheckBox)("CheckBox_Analysis_Average").Checked = False
        Recalculate()
        Assert.All(Enumerable.Range(1, 25), Sub(c) Assert.True(VAt.Pblc.finalData.Vel(6, c) < 9999, CStr(c)))

        ' An up-looking sensor: each ensemble's depth average lies among its cells' 33-43 cm/s (it was always 9999).
        ReadFile(New Pd0TestFile With {.Count = 12, .WithGga = True, .UpLooking = True}, "up.PD0")
        Assert.All(Enumerable.Range(0, 12), Sub(e) Assert.InRange(VAt.Pblc.finalData.Vel(e, 0), 33.0F, 43.0F))
    End Sub

    ''' <summary>
    ''' The parameter grid has its four labelled rows from the start, and a recalculation of the
    ''' open file writes into it again (it had no rows, so both threw).
    ''' </summary>
    <Fact>
    Public Sub ParameterGridHasItsRowsForLoadAndRecalculation()
        Dim parameters = Find(Of DataGridView)("DataGridView_ParametorInfo")
        Assert.Equal(4, parameters.RowCount)
        Assert.Equal("Mean velocity (cm/s)", CStr(parameters(0, 0).Value))
        Assert.Equal("Max depth (m)", CStr(parameters(2, 0).Value))
        Assert.All(Enumerable.Range(0, 4), Sub(r) Assert.False(String.IsNullOrEmpty(CStr(parameters(2, r).Value))))

        ReadFile(New Pd0TestFile With {.Count = 8, .WithGga = True}, "survey.PD0")
        parameters(3, 0).Value = Nothing
        Recalculate()
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.False(String.IsNullOrEmpty(CStr(parameters(3, 0).Value)))
    End Sub

    ''' <summary>
    ''' A load starts from the settings that suit the file (unless they are locked): a moving
    ''' survey gets the contour by distance and the bottom-track reference. A contour on either X
    ''' axis records where its cells are drawn, for the selection overlay.
    ''' </summary>
    <Fact>
    Public Sub LoadSetsTheFilesDefaultsAndDrawsContoursOnBothAxes()
        Find(Of RadioButton)("RadioButton_ConterX_Jikan").Checked = True
        Find(Of RadioButton)("RadioButton_ConterX_Jikan_InMinutes").Checked = True
        ReadFile(New Pd0TestFile With {.Count = 10, .WithGga = True}, "survey.PD0")
        Assert.True(Find(Of RadioButton)("RadioButton_ConterX_Kyori").Checked)
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_Reference_BT").Checked)
        Assert.NotEmpty(VAt.Pblc.ConterLocationInfoLists(0))

        Find(Of RadioButton)("RadioButton_ConterX_Jikan").Checked = True
        Find(Of RadioButton)("RadioButton_ConterX_Jikan_Spaced").Checked = True
        Find(Of ComboBox)("ComboBox_ConterX_Jikan_SpacedCount").Text = "5"
        VAt.Pblc.ConterLocationInfoLists(0).Clear()
        VAt._mdlClicAction.DrawContour(0)
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.NotEmpty(VAt.Pblc.ConterLocationInfoLists(0))
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_ConteHoppo").Image))
    End Sub

    ''' <summary>
    ''' Files without GGA: the load puts the track map on bottom track, and a GNSS compass (from
    ''' HDT) with per-ensemble misalignment against GGA leaves the misalignment at 0.
    ''' </summary>
    <Fact>
    Public Sub FilesWithoutGgaLoad()
        ReadFile(New Pd0TestFile With {.Count = 6}, "bt.PD0")
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.True(Find(Of RadioButton)("RadioButtonDrawBT").Checked)
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_TrackVector").Image))

        ReadFile(New Pd0TestFile With {.Count = 6, .WithHdt = True}, "hdt.PD0")
        Assert.True(Find(Of RadioButton)("RadioButton_Settings_GNSSCompass").Enabled)
        Find(Of RadioButton)("RadioButton_Settings_GNSSCompass").Checked = True
        Find(Of RadioButton)("RadioButton_Settings_MisalignmentAnyEns").Checked = True
        Recalculate()
        log = LogText()
        Assert.True(log = "", log)
        Assert.NotNull(VAt.Pblc.finalData)
    End Sub

    ''' <summary>A file without bottom track or GGA (a fixed-point survey) that carries VTG loads.</summary>
    <Fact>
    Public Sub FixedPointFileWithVtgLoads()
        ReadFile(New Pd0TestFile With {.Count = 6, .WithVtg = True, .WithBottomTrack = False}, "vtg.PD0")
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_ConteHoppo").Image))
    End Sub

    ''' <summary>
    ''' A file with VTG and bottom track but no GGA loads: grids filled, track drawn. The VTG
    ''' (course 63.4 deg) is stored as east 100, north 50 cm/s; with the VTG reference (no
    ''' declination) the water velocity is the relative one (-70, -69) plus the VTG.
    ''' </summary>
    <Fact>
    Public Sub VtgFileWithoutGgaLoads()
        ReadFile(New Pd0TestFile With {.Count = 6, .WithVtg = True}, "vtg.PD0")
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.Equal("6", CStr(Find(Of DataGridView)("DataGridView_FileInfo")(1, 8).Value))
        Assert.False(String.IsNullOrEmpty(CStr(Find(Of DataGridView)("DataGridView_ParametorInfo")(3, 0).Value)))
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_TrackVector").Image))
        Assert.Equal(100.0, VAt.Pblc.RawData.ID2102_VTGVel_E(2), 1)

        Find(Of RadioButton)("RadioButton_Settings_Reference_OuterVTG").Checked = True
        Find(Of NumericUpDown)("Numeric_Henkaku").Value = 0
        Recalculate()
        log = LogText()
        Assert.True(log = "", log)
        Assert.Equal(30.0, VAt.Pblc.finalData.VelE(2, 1), 1)
        Assert.Equal(-19.0, VAt.Pblc.finalData.VelN(2, 1), 1)
    End Sub

    ''' <summary>
    ''' A survey in the south keeps its latitude sign, from the file's GGA and from an NMEA file of
    ''' the same fixes: 33 deg 30 min S is -33.30.
    ''' </summary>
    <Fact>
    Public Sub SouthernSurveyKeepsItsLatitudeSign()
        Dim f As New Pd0TestFile With {.Count = 6, .WithGga = True, .StartLatitude = -33.5}
        ReadFile(f, "south.PD0")
        Dim log = LogText()
        Assert.True(log = "", log)
        Assert.Equal(-33.3, VAt.Pblc.RawData.ID2101_GGA_Lat(0))

        ' The same fixes as an NMEA file, picked in SelectGGAForm (it lists the file's folder) with no time offset.
        File.WriteAllLines(Path.Combine(_dir, "data", "south.txt"), Enumerable.Range(0, 6).Select(Function(i) f.GgaSentence(i)))
        Dim picker As New Timer With {.Interval = 200}
        AddHandler picker.Tick,
            Sub()
                Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Name = "SelectGGAForm" AndAlso x.Visible)
                If dlg Is Nothing Then Return
                picker.Stop()
                For Each box In {"Text_AddHour", "Text_Addmin", "Text_Addsec"}
                    Child(Of TextBox)(dlg, box).Text = "0"
                Next
                Dim files = Child(Of ListBox)(dlg, "File1")
                files.SetSelected(files.Items.IndexOf("south.txt"), True)
                Child(Of Button)(dlg, "Command1").PerformClick()
            End Sub
        picker.Start()
        Click(Find(Of Button)("Button_Settings_Reference_ReadGga"))
        picker.Stop()
        log = LogText()
        Assert.True(log = "", log)
        Assert.Equal(-33.3, VAt.Pblc.RawData.MsgID104_GGA_Lat(0))
    End Sub

End Class
