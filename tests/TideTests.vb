Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Tidal-current prediction from the harmonic constants file the harmonic analysis writes
''' (toolbar Tide prediction -> configTide -> _mdlcalcTide -> *_Tide_NNN.Tvec, multi-load and time
''' series). Then the GNSS antenna offset calculator (Offset calculator... -> Form_Offset).
''' </summary>
<Collection("MainForm")>
Public Class TideTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtTide_", collectHandlerErrors:=True)
        ' A time series window of an earlier test that failed to draw does not close, and leaves
        ' its drawing flag set for the next one it makes.
        VAt._mdlClicAction.fragTSvector = False
    End Sub

    Public Overrides Sub Dispose()
        ' The tool windows are closed as the user closes them (the time series window clears its
        ' drawing state on closing) and disposed for the next test.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot _form AndAlso f.Owner IsNot _form Then
                f.Close()
                f.Dispose()
            End If
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    Private Shared Function OpenWindow(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single(Function(f) f.Visible)
    End Function

    ''' <summary>One layer's section of HarmoniALLoutput_harm.csv as the harmonic analysis writes
    ''' it: the analysed layer file's header less the keys it drops, the text file name, the
    ''' position, the file name line, then the 61 constituent rows. Only M2 (north component) and
    ''' the mean row hold values; a pressure-sensor station's file (metres) also has a water level
    ''' in cm, 400 + 50 M2 in the north component's phase.</summary>
    Private Shared Function HarmonicSection(layer As Integer, northM2 As Double, phaseM2 As Double, longitude As Double,
                                            Optional pressure As Boolean = False) As String
        Dim name = String.Format("site_{0:000}.Tvec", layer)
        Dim lines As New List(Of String) From {
            "$Header", "Harmonic analysis result", "Source file,site.PD0", "Text file," & name,
            "Output time,2024/05/20 12:00:00", "File type,Each layer data", "Instrument,WorkHorse",
            "Frequency,1200kHz", "Serial number,12345", "Number of cells,8", "Cell size,50",
            "Navigation data,Bottom track,External GGA", "Mode,Earth, Manual", "Bin 1 distance,100.00cm",
            "Looking direction,Down", "Sensor direction,Down", "Coordinate system,Earth",
            "Velocity reference,None", "Compass,ADCP-compass", "Magnetic declination,-7.00deg",
            If(pressure, "Depth source,Pressure sensor", "Depth source,BT 2-beam average"), "BT gap interpolation,Used", "Tilt correction,Used",
            "Side-lobe cut,Not used", "GNSS antenna offset,X:,Y:,Z:", "Y axis offset,",
            "Noise filter max velocity,173mm/s", "Noise filter percent good,100%",
            "Noise filter correlation,64counts", "Noise filter error velocity,32768mm/s",
            "Velocity gap interpolation,Used", "Averaging,Not used", "Moving average,Not used",
            "Velocity unit,cm/s", If(pressure, "Distance unit,m", "Distance unit,cm"), "Mean flow direction,232deg",
            String.Format("Cell depth,{0:0.00}cm", 100 + 50 * (layer - 1)),
            "Latitude and longitude format,Decimal degrees", "Latitude,34.5", "Longitude," & longitude,
            " " & name.PadRight(70), "", "$Data",
            ", , Water level, , North component, , East component",
            ", Constituent, Amplitude, Phase lag, Velocity, Phase lag, Velocity, Phase lag"}
        For row As Integer = 1 To 60
            If row = 31 Then
                lines.Add(String.Format("31,M2     ,{2:0.00},{1:0.00},{0:0.00},{1:0.00},0.00,0.00,", northM2, phaseM2, If(pressure, 50, 0)))
            Else
                lines.Add(String.Format("{0},C{0}     ,0,0,0,0,0,0", row))
            End If
        Next
        lines.Add(String.Format("61,A0     ,{0:0.00},,0.00,,0.00,,", If(pressure, 400, 0)))
        Return String.Join(Environment.NewLine, lines) & Environment.NewLine
    End Function

    ''' <summary>Writes HarmoniALLoutput_harm.csv with one section per layer (M2 north amplitude
    ''' 10 x layer) in Shift_JIS, as the analysis does.</summary>
    Private Function WriteHarmonicFile(layers As Integer, Optional longitude As Double = 139.7) As String
        Dim folder = Path.Combine(_dir, "harm")
        Directory.CreateDirectory(folder)
        Dim harm = Path.Combine(folder, "HarmoniALLoutput_harm.csv")
        Dim text = String.Concat(Enumerable.Range(1, layers).Select(Function(l) HarmonicSection(l, 10 * l, 120, longitude)))
        File.WriteAllText(harm, text, Encoding.GetEncoding(932))
        Return harm
    End Function

    ''' <summary>Text mode on, the toolbar's Tide prediction, and the file picked as Browse does it
    ''' after its dialog (the name into the box, then Run00_ReadJousuu).</summary>
    Private Function OpenTidePrediction(harm As String) As Form
        Child(Of CheckBox)(_form, "CheckBox_TextModeSelect").Checked = True
        Dim item = AllControls(_form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find("Suisan", True)).First()
        item.PerformClick()
        Application.DoEvents()
        Dim window = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "configTide" AndAlso f.Visible)
        Child(Of TextBox)(window, "TargetFileTextBox").Text = harm
        GetType(VAt._MainForm).Assembly.GetType("VAt._mdlcalcTide").GetMethod("Run00_ReadJousuu").Invoke(Nothing, New Object() {0})
        Return window
    End Function

    Private Shared Sub SetPeriod(window As Form, startDay As Integer, endDay As Integer)
        Child(Of TextBox)(window, "TextBox1").Text = "2024"
        Child(Of TextBox)(window, "TextBox2").Text = "6"
        Child(Of TextBox)(window, "TextBox3").Text = CStr(startDay)
        Child(Of TextBox)(window, "TextBox6").Text = "2024"
        Child(Of TextBox)(window, "TextBox5").Text = "6"
        Child(Of TextBox)(window, "TextBox4").Text = CStr(endDay)
    End Sub

    Private Shared Sub Press(window As Form, name As String)
        Child(Of Button)(window, name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The data rows of a written tide file, split into fields.</summary>
    Private Shared Function TideRows(tideFile As String) As String()()
        Return File.ReadAllLines(tideFile).Where(Function(l) l.StartsWith("2024/")).Select(Function(l) l.Split(","c)).ToArray()
    End Function
#End Region

    <Fact>
    Public Sub PredictionFromHarmonicConstantsWritesEachLayersTideFileAndLoadsThemBack()
        Dim harm = WriteHarmonicFile(3)
        Dim window = OpenTidePrediction(harm)
        Assert.Equal("3", Child(Of TextBox)(window, "TextBox7").Text)
        Assert.Equal("34.5", Child(Of TextBox)(window, "TextBox_Lat").Text)
        Assert.Equal("139.7", Child(Of TextBox)(window, "TextBox_Lng").Text)
        SetPeriod(window, 1, 2)
        Press(window, "ExecuteButton")

        Dim folder = Path.GetDirectoryName(harm)
        For layer As Integer = 1 To 3
            Dim tideFile = Path.Combine(folder, String.Format("site_Tide_{0:000}.Tvec", layer))
            Assert.True(File.Exists(tideFile), tideFile)
            Assert.Contains(String.Format("Cell depth,{0:0.00}cm", 100 + 50 * (layer - 1)), File.ReadAllLines(tideFile))
            ' Two days at 10 minutes from 00:00 of the first day.
            Dim rows = TideRows(tideFile)
            Assert.Equal(288, rows.Length)
            Assert.Equal("2024/06/01 00:00:00.00", rows(0)(0))
            Assert.Equal("2024/06/02 23:50:00.00", rows.Last()(0))
            ' Only the north component has a constituent: it swings with M2's amplitude (times the
            ' nodal factor) and the speed is its size.
            Dim north = rows.Select(Function(r) CDbl(r(8))).ToArray()
            Assert.InRange(north.Max(), 9.0 * layer, 11.0 * layer)
            Assert.InRange(north.Min(), -11.0 * layer, -9.0 * layer)
            Assert.All(rows, Sub(r) Assert.Equal(Math.Abs(CDbl(r(8))), CDbl(r(7)), 2))
            Assert.All(rows, Sub(r) Assert.Equal(0.0, CDbl(r(9))))
            ' A bottom-track station has no level: no depth (9999).
            Assert.All(rows, Sub(r) Assert.Equal("9999", r(5)))
        Next

        ' The tide files are listed and multi-loaded in text mode, and the time series opened.
        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        Assert.Equal({"site_Tide_001.Tvec", "site_Tide_002.Tvec", "site_Tide_003.Tvec"},
                     Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)))
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal(3, VAt.Pblc.VectorTextDataList.Count)
        Assert.Equal(288, VAt.Pblc.TotalEnsNum)
        ' Its vectors are drawn with the bottom fill on: the files give no bed to hide them. Each
        ' moving cell's arrow leaves colour next to its anchor (grid and frame are grey).
        Dim plot As New Drawing.Bitmap(Child(Of PictureBox)(OpenWindow(Of VAt.DrawTSVector)(), "PictureBox_TSVec").Image)
        Dim moving = VAt.Pblc.TSVectorLocationInfoLists.Where(Function(v) v.Value > 5).ToList()
        Assert.NotEmpty(moving)
        Assert.All(moving, Sub(v) Assert.Contains(Enumerable.Range(v.Y - 2, 5).Select(Function(y) plot.GetPixel(v.X, y)),
                                                  Function(c) c.R <> c.G OrElse c.G <> c.B))

        ' One of them opened on its own with Read.
        grid.CurrentCell = grid(0, 1)
        Child(Of Button)(_form, "Read").PerformClick()
        Application.DoEvents()
        Assert.Equal(Path.Combine(folder, "site_Tide_002.Tvec"), VAt.Pblc.LoadFilePath)
        Assert.Equal(288, VAt.Pblc.TotalEnsNum)
    End Sub

    <Fact>
    Public Sub PressureSensorStationsPredictedLevelIsTheDepthInTheHeadersUnit()
        Dim harm = Path.Combine(_dir, "site_harm.csv")
        File.WriteAllText(harm, HarmonicSection(1, 10, 120, 139.7, pressure:=True), Encoding.GetEncoding(932))
        Dim window = OpenTidePrediction(harm)
        SetPeriod(window, 1, 1)
        Press(window, "Button3")

        ' The level swings with M2 as the north component does, 5 cm of level per cm/s: in metres
        ' 4 + 0.05 north; read back as the pressure depth in mm.
        Dim rows = TideRows(Path.Combine(_dir, "site_Tide_001.Tvec"))
        Assert.All(rows, Sub(r) Assert.Equal(4 + 0.05 * CDbl(r(8)), CDbl(r(5)), 0.001))
        Assert.Equal(CDbl(rows(0)(5)) * 1000, VAt.Pblc.VectorTextDataList(0).Pressure(0), 0.01)
    End Sub

    <Fact>
    Public Sub LayersListedFromTheDeepestAreEachPredictedAndListed()
        Dim harm = WriteHarmonicFile(3)
        File.WriteAllText(harm, String.Concat({3, 2, 1}.Select(Function(l) HarmonicSection(l, 10 * l, 120, 139.7))), Encoding.GetEncoding(932))
        Dim window = OpenTidePrediction(harm)
        SetPeriod(window, 1, 1)
        Press(window, "ExecuteButton")

        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        Assert.Equal({"site_Tide_001.Tvec", "site_Tide_002.Tvec", "site_Tide_003.Tvec"},
                     Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)))
        Assert.Equal(3, VAt.Pblc.VectorTextDataList.Count)
    End Sub

    <Fact>
    Public Sub RedrawInTheTimeSeriesWindowDrawsEveryLoadedLayer()
        ' As at the program's start: no track map drawn yet (the tide files have no track).
        VAt.classDrawTrackVector._trackLinePicture = Nothing
        Dim window = OpenTidePrediction(WriteHarmonicFile(2))
        SetPeriod(window, 1, 1)
        Press(window, "ExecuteButton")
        Dim ts = OpenWindow(Of VAt.DrawTSVector)()

        Press(ts, "Button_Draw")
        Assert.Empty(_handlerErrors)
        ' Redraw reads the listed files together, so both layers hold vectors.
        Assert.Equal(2, VAt.Pblc.TSVectorLocationInfoLists.Where(Function(v) v.Value > 0).Select(Function(v) v.Y).Distinct().Count())
    End Sub

    <Fact>
    Public Sub OutputIntervalIsOneChoiceOfTenMinutesOrOneHour()
        Dim harm = WriteHarmonicFile(1)
        Dim window = OpenTidePrediction(harm)
        SetPeriod(window, 1, 1)
        Dim hourly = Child(Of RadioButton)(window, "Radio_1hr")
        Dim tenMinutes = Child(Of RadioButton)(window, "Radio_10min")
        Dim tideFile = Path.Combine(Path.GetDirectoryName(harm), "site_Tide_001.Tvec")

        hourly.PerformClick()
        Assert.False(tenMinutes.Checked)
        Press(window, "Button3")
        Assert.Equal(24, TideRows(tideFile).Length)

        tenMinutes.PerformClick()
        Assert.False(hourly.Checked)
        Press(window, "Button3")
        Assert.Equal(144, TideRows(tideFile).Length)
    End Sub

    <Fact>
    Public Sub APredictionListsOnlyTheFilesItWrote()
        Dim window = OpenTidePrediction(WriteHarmonicFile(2))
        SetPeriod(window, 1, 1)
        Press(window, "ExecuteButton")

        ' The next station's constants of its second layer, in another folder.
        Dim other = Path.Combine(_dir, "other")
        Directory.CreateDirectory(other)
        Dim harm = Path.Combine(other, "HarmoniALLoutput_harm.csv")
        File.WriteAllText(harm, HarmonicSection(2, 20, 0, 139.7), Encoding.GetEncoding(932))
        OpenTidePrediction(harm)
        Press(window, "Button3")

        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        Assert.Equal(1, grid.RowCount)
        Assert.Equal("site_Tide_002.Tvec", CStr(grid(1, 0).Value))
        Assert.Equal(other, CStr(grid(4, 0).Value))
        Assert.Equal(1, VAt.Pblc.VectorTextDataList.Count)
    End Sub

    <Fact>
    Public Sub StationLongitudeOfTheFileShiftsTheSemidiurnalPhaseByTwiceItself()
        ' M2 turns 28.9841042 degrees an hour; twice this longitude step is one 10-minute step.
        Dim lonStep = 28.9841042 / 12
        Dim tideFile = Path.Combine(_dir, "harm", "site_Tide_001.Tvec")
        Dim window = OpenTidePrediction(WriteHarmonicFile(1, 135.0))
        SetPeriod(window, 3, 3)
        Press(window, "Button3")
        Dim west = TideRows(tideFile).Select(Function(r) CDbl(r(8))).ToArray()

        OpenTidePrediction(WriteHarmonicFile(1, 135.0 + lonStep))
        Press(window, "Button3")
        Dim east = TideRows(tideFile).Select(Function(r) CDbl(r(8))).ToArray()

        For i As Integer = 0 To 142
            Assert.Equal(west(i + 1), east(i), 1)
        Next
    End Sub

    <Fact>
    Public Sub M1AndL2TakeTheirNodalAngleInDegreesAndItsQuadrant()
        ' M1 (north) and L2 (east), 10 cm/s at zero lag, on 1 June 2028: lunar perigee 159.6°,
        ' node 295.5°, so M1's angle is 174.4° (its cosine part is negative) and L2's 11.2°.
        Dim harm = Path.Combine(_dir, "site_harm.csv")
        File.WriteAllText(harm, HarmonicSection(1, 0, 0, 139.7).Replace("12,C12     ,0,0,0,0,0,0", "12,M1     ,0,0,10,0,0,0").
                          Replace("34,C34     ,0,0,0,0,0,0", "34,L2     ,0,0,0,0,10,0"), Encoding.GetEncoding(932))
        Dim window = OpenTidePrediction(harm)
        SetPeriod(window, 1, 1)
        Child(Of TextBox)(window, "TextBox1").Text = "2028"
        Child(Of TextBox)(window, "TextBox6").Text = "2028"
        Press(window, "Button3")

        ' At 00:00: 10 × 2.17 × cos(174.2°) and 10 × 0.71 × cos(15.8°).
        Dim first = File.ReadAllLines(Path.Combine(_dir, "site_Tide_001.Tvec")).First(Function(l) l.StartsWith("2028/06/01 00:00:00")).Split(","c)
        Assert.Equal(-21.6, CDbl(first(8)), 1)
        Assert.Equal(6.8, CDbl(first(9)), 1)
    End Sub

    <Fact>
    Public Sub OffsetCalculatorRotatesTheAntennaOffsetAndCopiesItToTheMainWindow()
        ' The button sits on the Settings tab of the file panel.
        Dim opener = Child(Of Button)(_form, "Button1")
        Dim p As Control = opener
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        Application.DoEvents()
        opener.PerformClick()
        Application.DoEvents()

        Dim window = OpenWindow(Of VAt.Form_Offset)()
        Child(Of TextBox)(window, "TextBox_Xspan").Text = "1.0"
        Child(Of TextBox)(window, "TextBox_Yspan").Text = "2.0"
        Child(Of TextBox)(window, "TextBox_Bhoui").Text = "90"
        Child(Of TextBox)(window, "TextBox_AntenaH").Text = "1.5"
        Press(window, "Button1")

        ' Left of the pair: (-0.5, -2.0) turned by 90 degrees.
        Assert.Equal("2.00", Child(Of TextBox)(window, "TextBox_trueX").Text)
        Assert.Equal("-0.50", Child(Of TextBox)(window, "TextBox_trueY").Text)
        Assert.Equal("1.50", Child(Of TextBox)(window, "TextBox_trueZ").Text)
        Assert.Equal("2.00", Child(Of TextBox)(_form, "TextBox_offsetX").Text)
        Assert.Equal("-0.50", Child(Of TextBox)(_form, "TextBox_offsetY").Text)
        Assert.Equal("1.50", Child(Of TextBox)(_form, "TextBox_offsetZ").Text)

        ' The other side is recalculated as it is chosen.
        Child(Of RadioButton)(window, "Radio_antenaRight").Checked = True
        Application.DoEvents()
        Assert.Equal("0.50", Child(Of TextBox)(_form, "TextBox_offsetY").Text)

        Press(window, "Button2")
        Assert.False(window.Visible)
        Assert.Empty(_handlerErrors)
    End Sub

End Class
