Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Harmonic analysis of a 15/30-day series of exported vector files (toolbar Harmonic ->
''' cfgHarmonic -> _mdlcalcHarmonic -> *_harm.csv and HarmoniALLoutput_harm.csv). The series are
''' the tide prediction's own .Tvec files, so the analysis has to give back the constants they were
''' made from. Then the time-series vector window (toolbar Time series -> DrawTSVector,
''' ClassDrawTSVector, SelectBarTSActionForm) on a binary and a text file.
''' The analysis ends with a question box, so the tests run the steps of Harmonic_single and
''' Harmonic_batch before it.
''' </summary>
<Collection("MainForm")>
Public Class HarmonicTsTests
    Inherits MainWindowTestBase

    Private Shared ReadOnly Harm As Type = GetType(VAt._MainForm).Assembly.GetType("VAt._mdlcalcHarmonic")

    Public Sub New()
        MyBase.New("VAtHarm_", collectHandlerErrors:=True)
        ' A time series window of an earlier test that failed to draw does not close, and leaves
        ' its drawing flag set for the next one it makes.
        VAt._mdlClicAction.fragTSvector = False
    End Sub

    Public Overrides Sub Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot _form AndAlso f.Owner IsNot _form Then
                f.Close()
                f.Dispose()
            End If
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    Private Function OpenWindow(Of T As Form)() As T
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        Return Application.OpenForms.OfType(Of T)().Single(Function(f) f.Visible)
    End Function

    Private Sub ClickItem(name As String, Optional window As Form = Nothing)
        Dim item = AllControls(If(window, _form)).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First()
        item.PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub Press(window As Form, name As String)
        Child(Of Button)(window, name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Harmonic constants of one layer as the analysis writes them, with only M2 of the
    ''' north and east components set (the header the tide prediction copies into its files).</summary>
    Private Function WriteConstants(layers As Integer, north As Double, northPhase As Double, east As Double, eastPhase As Double) As String
        Dim folder = Path.Combine(_dir, "const")
        Directory.CreateDirectory(folder)
        Dim text As New StringBuilder()
        For layer As Integer = 1 To layers
            Dim name = String.Format("site_{0:000}.Tvec", layer)
            For Each l In {"$Header", "Harmonic analysis result", "Source file,site.PD0", "Text file," & name,
                "Output time,2024/05/20 12:00:00", "File type,Each layer data", "Instrument,WorkHorse",
                "Frequency,1200kHz", "Serial number,12345", "Number of cells,8", "Cell size,50",
                "Mode,Earth, Manual", "Bin 1 distance,100.00cm", "Looking direction,Down", "Sensor direction,Down",
                "Coordinate system,Earth", "Velocity reference,None", "Compass,ADCP-compass",
                "Depth source,BT 2-beam average", "Velocity unit,cm/s", "Distance unit,cm",
                String.Format("Cell depth,{0:0.00}cm", 100 + 50 * (layer - 1)),
                "Latitude and longitude format,Decimal degrees", "Latitude,34.5", "Longitude,139.7",
                " " & name.PadRight(70), "", "$Data",
                ", , Water level, , North component, , East component",
                ", Constituent, Amplitude, Phase lag, Velocity, Phase lag, Velocity, Phase lag"}
                text.AppendLine(l)
            Next
            For row As Integer = 1 To 60
                If row = 31 Then
                    text.AppendLine(String.Format("31,M2     ,0.00,0.00,{0:0.00},{1:0.00},{2:0.00},{3:0.00},", north * layer, northPhase, east, eastPhase))
                Else
                    text.AppendLine(String.Format("{0},C{0}     ,0,0,0,0,0,0", row))
                End If
            Next
            text.AppendLine("61,A0     ,0.00,,0.00,,0.00,,")
        Next
        Dim file = Path.Combine(folder, "HarmoniALLoutput_harm.csv")
        IO.File.WriteAllText(file, text.ToString(), Encoding.GetEncoding(932))
        Return file
    End Function

    ''' <summary>A 10-minute series of each layer from 00:00 of 1 June 2024 for the given days, made
    ''' by the tide prediction (text mode, toolbar Tide prediction, file chosen, Run) and listed in
    ''' the main window's file list. Returns the folder.</summary>
    Private Function MakeSeries(days As Integer, Optional layers As Integer = 1,
                                Optional north As Double = 40, Optional northPhase As Double = 120,
                                Optional east As Double = 20, Optional eastPhase As Double = 300) As String
        Dim constants = WriteConstants(layers, north, northPhase, east, eastPhase)
        Child(Of CheckBox)(_form, "CheckBox_TextModeSelect").Checked = True
        ClickItem("Suisan")
        Dim window = OpenWindow(Of VAt.configTide)()
        Child(Of TextBox)(window, "TargetFileTextBox").Text = constants
        GetType(VAt._MainForm).Assembly.GetType("VAt._mdlcalcTide").GetMethod("Run00_ReadJousuu").Invoke(Nothing, New Object() {0})
        Child(Of TextBox)(window, "TextBox1").Text = "2024"
        Child(Of TextBox)(window, "TextBox2").Text = "6"
        Child(Of TextBox)(window, "TextBox3").Text = "1"
        Dim last = New Date(2024, 6, 1).AddDays(days - 1)
        Child(Of TextBox)(window, "TextBox6").Text = CStr(last.Year)
        Child(Of TextBox)(window, "TextBox5").Text = CStr(last.Month)
        Child(Of TextBox)(window, "TextBox4").Text = CStr(last.Day)
        ' Run for the first layer, Run all layers for more.
        Press(window, If(layers = 1, "Button3", "ExecuteButton"))
        window.Hide()
        Return Path.GetDirectoryName(constants)
    End Function

    ''' <summary>Toolbar Harmonic, and the window's choices as the user makes them.</summary>
    Private Function OpenHarmonic(days15 As Boolean) As VAt.cfgHarmonic
        ClickItem("Harmonic")
        Dim window = OpenWindow(Of VAt.cfgHarmonic)()
        Child(Of RadioButton)(window, If(days15, "Harm15RadioButton", "Harm30RadioButton")).Checked = True
        Child(Of RadioButton)(window, "RadioButton2").Checked = True
        Child(Of TextBox)(window, "TextBox18").Text = "34.5"
        Child(Of TextBox)(window, "TextBox15").Text = "139.7"
        Return window
    End Function

    Private Shared Function CallHarm(name As String, ParamArray args() As Object) As Object
        Return Harm.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>Harmonic_single up to its closing question: the selected file is read, checked
    ''' and analysed. Returns the combined table's path.</summary>
    Private Function AnalyseSelected(row As Integer) As String
        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        grid.CurrentCell = grid(0, row)
        CallHarm("Readfilename")
        CallHarm("LoadSelectHarmFile")
        Assert.True(CBool(CallHarm("HanteiHarm")))
        Dim args = New Object() {"", True, 1}
        CallHarm("ChowaBunkai", args)
        Return CStr(args(0))
    End Function

    ''' <summary>The M2 row of each layer's section of a combined table: north amplitude and phase,
    ''' east amplitude and phase.</summary>
    Private Shared Function M2Rows(table As String) As Double()()
        Return File.ReadAllLines(table, Encoding.GetEncoding(932)).Where(Function(l) l.StartsWith("31,M2")).
            Select(Function(l) l.Split(","c).Skip(4).Take(4).Select(Function(v) CDbl(v)).ToArray()).ToArray()
    End Function

    Private Shared Sub AssertAngle(expected As Double, actual As Double)
        Dim d = Math.Abs((actual - expected + 540) Mod 360 - 180)
        Assert.True(d < 2, String.Format("phase {0}, expected {1}", actual, expected))
    End Sub
#End Region

    <Fact>
    Public Sub HarmonicAnalysisOfA15DaySeriesGivesBackItsM2Constants()
        Dim folder = MakeSeries(16)
        ' The series' depth column as a bottom-track file has it: 5 m of water, in its unit (cm).
        Dim series = Path.Combine(folder, "site_Tide_001.Tvec")
        File.WriteAllLines(series, File.ReadAllLines(series).Select(Function(l) If(l.StartsWith("2024/"),
            String.Join(",", l.Split(","c).Select(Function(v, i) If(i = 5, "500", v))), l)), Encoding.UTF8)
        OpenHarmonic(True)
        Dim table = AnalyseSelected(0)

        Assert.Equal(Path.Combine(folder, "HarmoniALLoutput_harm.csv"), table.Replace("\", Path.DirectorySeparatorChar))
        ' The file's own table: the M2 row has the fields of the headings two rows above it, north
        ' speed third after the name.
        Dim own = File.ReadAllLines(Path.Combine(folder, "site_Tide_001_harm.csv"), Encoding.GetEncoding(932))
        Dim at = Array.FindIndex(own, Function(l) l.StartsWith("M2"))
        Assert.Equal(own(at - 2).Split(","c).Length, own(at).Split(","c).Length)
        Assert.Equal(40.0, CDbl(own(at).Split(","c)(3)), 0)
        Dim m2 = M2Rows(table).Single()
        Assert.Equal(40.0, m2(0), 0)
        AssertAngle(120, m2(1))
        Assert.Equal(20.0, m2(2), 0)
        AssertAngle(300, m2(3))
        ' The water level's mean (A0) is the depth, also with a bottom-track depth method.
        Assert.Equal(500.0, CDbl(own.Single(Function(l) l.StartsWith("A0")).Split(","c)(1)), 0)
        ' Along the same axis (153°), phases whose mean-axis cosine term is negative: the mean-axis
        ' M2 phase (last field) is still the east one, not 180° off.
        MakeSeries(16, northPhase:=30, eastPhase:=210)
        AnalyseSelected(0)
        own = File.ReadAllLines(Path.Combine(folder, "site_Tide_001_harm.csv"), Encoding.GetEncoding(932))
        AssertAngle(210, CDbl(own.First(Function(l) l.StartsWith("M2")).Split(","c)(14)))
        Assert.Empty(_handlerErrors)
    End Sub

    <Fact>
    Public Sub MissingVelocitiesOfTheSeriesStayOutOfTheFit()
        ' Two ensembles lost, one on the hour: speed, north and east written as 9999, as the
        ' vector export writes a missing ensemble.
        Dim series = Path.Combine(MakeSeries(16), "site_Tide_001.Tvec")
        File.WriteAllLines(series, File.ReadAllLines(series).Select(Function(l) If(l.StartsWith("2024/06/05 06:00") OrElse l.StartsWith("2024/06/05 06:10"),
            String.Join(",", l.Split(","c).Select(Function(v, i) If(i >= 7 AndAlso i <= 9, "9999", v))), l)), Encoding.UTF8)
        OpenHarmonic(True)

        Dim m2 = M2Rows(AnalyseSelected(0)).Single()
        Assert.Equal(40.0, m2(0), 0)
        AssertAngle(120, m2(1))
        Assert.Equal(20.0, m2(2), 0)
        AssertAngle(300, m2(3))
    End Sub

#Region "Rules of the harmonic analysis"
    <Fact>
    Public Sub AFoldersLayerFilesAreListedInNameOrderForTheBatch()
        ' A batch analyses the list from the top and writes its sections in that order.
        Dim folder = Path.Combine(_dir, "layers")
        Directory.CreateDirectory(folder)
        Dim names = Enumerable.Range(1, 12).Select(Function(l) String.Format("site_{0:000}.Tvec", l)).ToArray()
        For Each n In names.Reverse()
            File.WriteAllText(Path.Combine(folder, n), "")
        Next
        Child(Of CheckBox)(_form, "CheckBox_TextModeSelect").Checked = True
        Child(Of ComboBox)(_form, "ComboBox_Extention").SelectedIndex = 6
        _form.OpenDataFolder(folder)

        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        Assert.Equal(names, Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)))
    End Sub

    <Fact>
    Public Sub ThirtyDayBatchAnalysesEveryListedLayerIntoOneTable()
        Dim folder = MakeSeries(31, 2)
        Dim window = OpenHarmonic(False)
        ' A file is selected (the batch button needs one), then Harmonic_batch up to its closing
        ' question.
        Press(window, "Button_SelectFile")
        Assert.Equal("site_Tide_001.Tvec", Child(Of TextBox)(window, "TextBox_Harmfile").Text)
        CallHarm("ReadALLfilename")
        Dim args As Object() = Nothing
        For i As Integer = 1 To 2
            CallHarm("LoadSelectHarmFileButch", i)
            Assert.True(CBool(CallHarm("HanteiHarm")))
            args = New Object() {If(args Is Nothing, "", args(0)), i = 2, i}
            CallHarm("ChowaBunkai", args)
        Next

        For layer As Integer = 1 To 2
            Assert.True(File.Exists(Path.Combine(folder, String.Format("site_Tide_{0:000}_harm.csv", layer))))
        Next
        ' One section per layer, in the list's order, with each layer's own M2.
        Dim m2 = M2Rows(CStr(args(0)))
        Assert.Equal(2, m2.Length)
        For layer As Integer = 1 To 2
            Assert.Equal(40.0 * layer, m2(layer - 1)(0), 0)
            AssertAngle(120, m2(layer - 1)(1))
        Next
    End Sub
#End Region

    <Fact>
    Public Sub TimeSeriesWindowDrawsALoadedFileAndItsVectorLengthButtonsRedraw()
        ' A binary file opened with Read.
        Dim folder = Path.Combine(_dir, "data")
        Directory.CreateDirectory(folder)
        Dim pd0 As New Pd0TestFile With {.Count = 30, .WithGga = True}
        pd0.Write(Path.Combine(folder, "survey.PD0"))
        _form.OpenDataFolder(folder)
        Dim grid = Child(Of DataGridView)(_form, "DataGridView_FileList")
        grid.CurrentCell = grid(0, 0)
        Child(Of Button)(_form, "Read").PerformClick()
        Application.DoEvents()
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)

        ClickItem("ToolStripButton_TimeSeriesTrack")
        Dim window = OpenWindow(Of VAt.DrawTSVector)()
        Dim picture = Child(Of PictureBox)(window, "PictureBox_TSVec")
        Assert.NotNull(picture.Image)
        Assert.NotEmpty(VAt.Pblc.TSVectorLocationInfoLists)
        ' The range bar lies over the picture with the main window's ensemble range.
        Dim bar = Application.OpenForms.OfType(Of VAt.SelectBarTSActionForm)().Single()
        Assert.True(bar.Visible)
        Assert.Same(window, bar.Owner)
        Assert.Equal(VAt.Pblc.TotalEnsNum, bar.MaximumValue)

        Dim level = VAt.Pblc.TsVectorFormInfo.VectorLineLevel
        Dim before = picture.Image
        ClickItem("ToolStripButton_VectorLineExtend", window)
        Assert.Equal(level + 1, VAt.Pblc.TsVectorFormInfo.VectorLineLevel)
        Assert.NotSame(before, picture.Image)
        ClickItem("ToolStripButton_VectorLineShrink", window)
        Assert.Equal(level, VAt.Pblc.TsVectorFormInfo.VectorLineLevel)

        ' Closing the window lets the next one draw again.
        window.Close()
        Application.DoEvents()
        Assert.False(VAt._mdlClicAction.fragTSvector)
        Assert.Empty(_handlerErrors)
    End Sub

    <Fact>
    Public Sub TimeSeriesOfAPressureSensorFileHidesOnlyTheCellsBelowItsPressureBed()
        ' A down-looking file exported with the pressure-sensor depth method: 3.06 m of water over
        ' cells at 1.0 to 4.5 m. Its layer files multi-loaded in text mode, fill below bed on.
        ReadFile(New Pd0TestFile With {.Count = 20, .WithGga = True, .PressureDaPa = Function(i) 3000}, "survey.PD0")
        Find(Of RadioButton)("RadioButton_Settings_WaterCalculation_WaterPressureSensor").Checked = True
        Find(Of CheckBox)("CheckBox_VectorOutput_MovingObserve_Layers").Checked = True
        Dim vector = Path.Combine(_form.ExecuteFileOutput(), "Vector")
        Find(Of CheckBox)("CheckBox_TextModeSelect").Checked = True
        Find(Of ComboBox)("ComboBox_Extention").SelectedIndex = 6
        _form.OpenDataFolder(vector)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        For r = 0 To grid.RowCount - 1
            grid(0, r).Value = True
        Next
        Find(Of Button)("Button_MultiLoad").PerformClick()
        ClickItem("ToolStripButton_TimeSeriesTrack")
        Dim window = OpenWindow(Of VAt.DrawTSVector)()
        Assert.True(VAt.Pblc.TsVectorFormInfo.DisplayBottomDraw)

        ' On the distance axis and on the time axis, each moving cell's arrow (top layer) leaves
        ' colour next to its anchor; the cells at 3.5 and 4 m lie in the bed's fill.
        For Each axis In {"RadioButton_ConterX_Kyori_TS", "RadioButton_ConterX_Jikan_TS"}
            Child(Of RadioButton)(window, axis).Checked = True
            Dim plot As New Drawing.Bitmap(Child(Of PictureBox)(window, "PictureBox_TSVec").Image)
            Dim bed = VAt.Pblc.ConterInfo.BottomAreaColor.ToArgb()
            Dim near = Function(v As VAt.VectorLocationInfoClass) Enumerable.Range(0, 25).Select(Function(k) plot.GetPixel(v.X - 2 + k Mod 5, v.Y - 2 + k \ 5))
            Dim moving = VAt.Pblc.TSVectorLocationInfoLists.Where(Function(v) v.Value > 5).ToList()
            Assert.NotEmpty(moving)
            Assert.All(moving, Sub(v) Assert.Contains(near(v), Function(c) c.ToArgb() <> bed AndAlso (c.R <> c.G OrElse c.G <> c.B)))
            Assert.All(VAt.Pblc.TSVectorLocationInfoLists.Where(Function(v) v.WaterDepth > 3.06 AndAlso v.WaterDepth < 4.5),
                       Sub(v) Assert.Contains(bed, near(v).Select(Function(c) c.ToArgb())))
        Next
    End Sub

End Class
