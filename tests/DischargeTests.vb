Imports System.Windows.Forms

''' <summary>
''' On a loaded moving-boat binary file with bottom track, the Discharge button opens
''' the discharge window, which computes the section's discharge, and its flux-graph button draws
''' the float, V and H graphs of that discharge.
''' </summary>
<Collection("MainForm")>
Public Class DischargeTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtDischarge_", collectHandlerErrors:=True)
    End Sub

    Public Overrides Sub Dispose()
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot _form).ToList()
            f.Hide()
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    Private Sub ClickItem(name As String)
        Dim item = AllControls(_form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First()
        Assert.True(item.Enabled, name & " is enabled")
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The shown window of that kind, opened without an error in its handlers or the log.</summary>
    Private Function OpenWindow(Of T As Form)() As T
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        Dim log = LogText()
        Assert.True(log = "", log)
        Return Application.OpenForms.OfType(Of T)().Single(Function(f) f.Visible)
    End Function

    ''' <summary>Writes the file, lists its folder and opens it as the Read button does; returns
    ''' the folder.</summary>
    Private Function Open(pd0 As Pd0TestFile) As String
        Dim folder = Path.Combine(_dir, "data")
        Directory.CreateDirectory(folder)
        pd0.Write(Path.Combine(folder, "survey.PD0"))
        _form.OpenDataFolder(folder)
        Find(Of TextBox)("TextBox_SelectFileName").Text = "survey.PD0"
        VAt.MainFormAction.LoadSelectFile()
        Application.DoEvents()
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Return folder
    End Function

    ''' <summary>
    ''' A boat running east at 1 m/s for 19 s over a flat 6.3 m deep bed (6 m below the 0.3 m
    ''' deep transducer), with bottom track, across water that flows north (to the boat's left) at
    ''' 0.5 m/s in every cell; 16 cells of 0.5 m reach the bed.
    ''' </summary>
    Private Shared Function Section(Optional northMmS As Double = 500.0) As Pd0TestFile
        Return New Pd0TestFile With {.Count = 20, .Cells = 16, .DepthCm = Function(i) 600,
            .BoatVelocity = Function(i) New Double() {1000.0, 0.0},
            .WaterVelocity = Function(i, c) New Double() {0.0, northMmS}}
    End Function

    ''' <summary>The value column of the discharge window's result grid for the label row.</summary>
    Private Shared Function Result(window As Form, column As Integer, row As Integer) As Double
        Dim grid = Child(Of DataGridView)(window, "DataGridView_CalcResult")
        Return CDbl(grid(column, row).Value)
    End Function

    ''' <summary>Opens the discharge window and from it the float/V/H graph window.</summary>
    Private Function OpenFloatGraph(Optional withGga As Boolean = False) As VAt.DrawFloatGraph
        Dim pd0 = Section()
        pd0.WithGga = withGga
        Open(pd0)
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        Child(Of Button)(window, "Button1").PerformClick()
        Application.DoEvents()
        Return OpenWindow(Of VAt.DrawFloatGraph)()
    End Function

    ''' <summary>Presses a discharge-window button; the flux graph is drawn anew.</summary>
    Private Sub AssertButtonRedrawsTheFluxGraph(flux As PictureBox, button As String)
        Dim shown = flux.Image
        Child(Of Button)(OpenWindow(Of VAt.cfgDischarge)(), button).PerformClick()
        Application.DoEvents()
        OpenWindow(Of VAt.DrawFloatGraph)()
        Assert.NotSame(shown, flux.Image)
        Assert.True(IsDrawn(flux.Image))
    End Sub

#End Region

    <Fact>
    Public Sub DischargeButtonComputesTheSectionsDischarge()
        Dim pd0 = Section()
        pd0.WithVtg = True
        Open(pd0)
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()

        ' 0.5 m/s across 19 m of track and 6.3 m of depth: about 60 m3/s, the water passing to the
        ' boat's left (the run starts at the left bank).
        Dim total = Result(window, 1, 6)
        Assert.InRange(total, 54.0, 66.0)
        Assert.Equal(total, Result(window, 1, 9) + Result(window, 1, 10) + Result(window, 1, 11), 1)
        Assert.InRange(Result(window, 3, 0), 18.5, 19.5)
        Assert.InRange(Result(window, 3, 1), 108.0, 132.0)

        ' Outer VTG tracking and distance averaging chosen on the window are kept with its settings
        ' (the track left unstraightened, nothing refills them from the main window).
        Child(Of CheckBox)(window, "CheckBox_TrackLinear").Checked = False
        Child(Of RadioButton)(window, "RadioButton_Q_OuterVTG").Checked = True
        Dim average = Child(Of CheckBox)(window, "CheckBox_Average")
        average.Checked = True
        Child(Of Button)(window, "Button_Recalculate").PerformClick()
        Dim kept = {VAt.Pblc.DischargeFormInfo.TrackDistanceOuterVTG, VAt.Pblc.DischargeFormInfo.AverageDistance}
        ' Averaging left ticked would hang the main window's close.
        average.Checked = False
        Assert.Equal({True, True}, kept)
    End Sub

    <Fact>
    Public Sub FluxGraphButtonDrawsTheFloatVAndHGraphs()
        Dim graph = OpenFloatGraph()
        Dim flux = Child(Of PictureBox)(graph, "PictureBox_FLUXFloat")
        Assert.True(IsDrawn(flux.Image))
        Assert.True(IsDrawn(Child(Of PictureBox)(graph, "PictureBox_VGraph").Image))
        Assert.True(IsDrawn(Child(Of PictureBox)(graph, "PictureBox_HGraph").Image))
        ' The selection overlay lies over the flux graph, its lines drawn.
        Dim overlay = OpenWindow(Of VAt.SelectBarFloatGraphForm)()
        Assert.Equal(flux.PointToScreen(New Drawing.Point(0, 0)), overlay.Location)
        Assert.True(IsDrawn(Child(Of PictureBox)(overlay, "TransparentSelectBar_backlayer").Image))
        ' A distance pitch of 0 on the main window still frames the flux graph.
        Find(Of RadioButton)("RadioButton_ConterX_Kyori_Picth").Checked = True
        Find(Of TextBox)("TextBox_ConterX_Kyori_Picth").Text = "0"
        AssertButtonRedrawsTheFluxGraph(flux, "Button1")
        ' A fixed V-graph maximum left blank still redraws the V-graph. The window is kept
        ' for the next tests, so its settings are put back.
        Dim vGraph = Child(Of PictureBox)(graph, "PictureBox_VGraph")
        Dim shown = vGraph.Image
        Try
            Child(Of TextBox)(graph, "TextBox2").Text = ""
            Child(Of RadioButton)(graph, "RadioButton_fix").Checked = True
            Application.DoEvents()
            OpenWindow(Of VAt.DrawFloatGraph)()
            Assert.NotSame(shown, vGraph.Image)
        Finally
            Child(Of TextBox)(graph, "TextBox2").Text = "100"
            Child(Of RadioButton)(graph, "RadioButton_max").Checked = True
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>The section bar (as the selection line drags it) picks the section the V-graph
    ''' draws: bar value 10 is section 9, 9 m along the 19 m run.</summary>
    <Fact>
    Public Sub SectionBarPicksTheVGraphsSection()
        Dim graph = OpenFloatGraph()
        Dim before = Pixels(Child(Of PictureBox)(graph, "PictureBox_VGraph").Image)
        Child(Of HScrollBar)(graph, "HScrollBar1").Value = 10
        Application.DoEvents()
        Assert.Equal("9", Child(Of TextBox)(graph, "TextBox_Ens").Text)
        Assert.Equal("9.0", Child(Of TextBox)(graph, "TextBox_kyori").Text)
        Assert.NotEqual(before, Pixels(Child(Of PictureBox)(graph, "PictureBox_VGraph").Image))
    End Sub

    ''' <summary>The H-graph's distance axis spans its own frame: nothing is drawn in the margin
    ''' right of the frame (the frame's edge and the last label's half left out).</summary>
    <Fact>
    Public Sub HGraphStaysInsideItsFrame()
        Dim img = New Drawing.Bitmap(Child(Of PictureBox)(OpenFloatGraph(), "PictureBox_HGraph").Image)
        Dim margin = img.Clone(New Drawing.Rectangle(img.Width - 60, 0, 60, img.Height - 50), img.PixelFormat)
        Assert.False(IsDrawn(margin))
    End Sub

    ''' <summary>A bank's velocities are fitted from the bank-side ensembles' own cells: a bad
    ''' ensemble beside them, or bad cells among them, leave the 10 m triangle edges' discharges
    ''' as they were (the bad cells left out of a fit whose points all follow it).</summary>
    <Fact>
    Public Sub BadCellsNearTheBanksLeaveTheEdgeDischarges()
        Dim edges = Function(water As Func(Of Integer, Integer, Double()))
                        Open(New Pd0TestFile With {.Count = 20, .Cells = 16, .DepthCm = Function(i) 600,
                            .BoatVelocity = Function(i) New Double() {1000.0, 0.0}, .WaterVelocity = water})
                        ClickItem("ToolStripButton_Discharge")
                        Dim window = OpenWindow(Of VAt.cfgDischarge)()
                        Dim kept = VAt.Pblc.DischargeFormInfo
                        VAt.Pblc.DischargeFormInfo = New VAt.DischargeFormInfoClass
                        Try
                            For Each side In {"Left", "Right"}
                                Child(Of TextBox)(window, "TextBox_" & side & "_HokanKyori").Text = "10"
                                Child(Of ComboBox)(window, "ComboBox_" & side & "HokanType").SelectedIndex = 0
                            Next
                            Child(Of Button)(window, "Button_Recalculate").PerformClick()
                            Return {Result(window, 1, 12), Result(window, 1, 13)}
                        Finally
                            VAt.Pblc.DischargeFormInfo = kept
                        End Try
                    End Function
        Dim bad = {Pd0TestFile.BAD + 1000.0, Pd0TestFile.BAD}
        ' The fits take the first and the last 5 ensembles; ensembles 5 and 14 lie beside them.
        Dim even = edges(Function(i, c) {0.0, 500.0})
        Dim beside = edges(Function(i, c) If(i = 5 Or i = 14, bad, {0.0, 500.0}))
        Assert.Equal(even(0), beside(0), 0.005)
        Assert.Equal(even(1), beside(1), 0.005)
        ' Velocities that grow with the root of the distance to the bank and differ from cell to
        ' cell; cell 6 is bad in 3 of the 5 ensembles of each fit.
        Dim shear As Func(Of Integer, Integer, Double()) =
            Function(i, c) {0.0, (200.0 + 100 * (c Mod 2)) * Math.Sqrt(10 + Math.Min(i, 19 - i))}
        Dim whole = edges(shear)
        Dim holes = edges(Function(i, c) If(c = 6 And {1, 2, 3, 16, 17, 18}.Contains(i), bad, shear(i, c)))
        Assert.Equal(whole(0), holes(0), 0.02)
        Assert.Equal(whole(1), holes(1), 0.02)
    End Sub

    ''' <summary>A section drawn from ensemble 6 to 15 (the time-series window's Draw takes the
    ''' main window's range) gets the uncertainty of the ensembles drawn: that of a file of those
    ''' ensembles alone.</summary>
    <Fact>
    Public Sub ADrawnRangeGetsTheUncertaintyOfItsOwnEnsembles()
        Dim uncertainty = Function(count As Integer, skipped As Integer, start As String, last As String)
                              Dim pd0 = Section()
                              pd0.Count = count
                              pd0.WaterVelocity = Function(i, c) {0.0, 400.0 + 60 * ((i + skipped) Mod 3)}
                              Open(pd0)
                              Find(Of TextBox)("TextBox_Ensemble_Start").Text = start
                              Find(Of TextBox)("TextBox_Ensemble_End").Text = last
                              ClickItem("ToolStripButton_TimeSeriesTrack")
                              Child(Of Button)(OpenWindow(Of VAt.DrawTSVector)(), "Button_Draw").PerformClick()
                              ClickItem("ToolStripButton_Discharge")
                              Dim window = OpenWindow(Of VAt.cfgDischarge)()
                              Child(Of Button)(window, "Button_Recalculate").PerformClick()
                              Return {Result(window, 1, 6), CDbl(CStr(Child(Of DataGridView)(window, "DataGridView_CalcResult")(1, 14).Value).Trim("±"c))}
                          End Function
        Assert.Equal(uncertainty(10, 5, "1", "10"), uncertainty(20, 0, "6", "15"))
    End Sub

#Region "Rules the discharge rests on"
    ''' <summary>A section file may hold more points than the survey has ensembles: read as the
    ''' section button does once its file dialog is answered, its 30 points are drawn over the
    ''' flux graph of 20 ensembles, frame and legend included.</summary>
    <Fact>
    Public Sub Rules_ASectionFileLongerThanTheSurveyIsDrawnOverTheFluxGraph()
        Dim flux = Child(Of PictureBox)(OpenFloatGraph(withGga:=True), "PictureBox_FLUXFloat")
        Dim sectionFile = Path.Combine(_dir, "section.csv")
        File.WriteAllLines(sectionFile, {"$Header", "Date,2024/01/01", "Site,S", "Start bank,0", "Left bank shape,0",
            "Right bank shape,0", "Left bank latitude,0", "Left bank longitude,0", "Right bank latitude,0",
            "Right bank longitude,0", "$Data", "Distance,Depth,Kind"}.Concat(
            Enumerable.Range(0, 30).Select(Function(i) $"{i * 19 / 29:0.00},6.3,P")))
        Dim danmen = GetType(VAt._MainForm).Assembly.GetType("VAt._mdlCalcDischarge")
        Dim read As Object() = {sectionFile, True}
        danmen.GetMethod("DanmenFileRead").Invoke(Nothing, read)
        Assert.True(CBool(read(1)))
        danmen.GetField("Frag28").SetValue(Nothing, True)
        ' The section's bank distances go into the window's settings; the next tests start from
        ' those held before.
        Dim kept = VAt.Pblc.DischargeFormInfo
        VAt.Pblc.DischargeFormInfo = New VAt.DischargeFormInfoClass
        Try
            ' Recalculate then draws the section's flux graph, as the button does after the read.
            AssertButtonRedrawsTheFluxGraph(flux, "Button_Recalculate")
        Finally
            ' The section is dropped again, as the next read of the button does first.
            danmen.GetMethod("ResetDamnen28").Invoke(Nothing, Nothing)
            VAt.Pblc.DischargeFormInfo = kept
        End Try
    End Sub

    ''' <summary>The window's close only hides it, and a hidden window is still recalculated
    ''' on the next load: the load refills it from the main window's settings (the negative cut
    ''' lifted there), not from what it held for the file before.</summary>
    <Fact>
    Public Sub HiddenWindowTakesTheNextFilesSettings()
        Open(Section())
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        window.Close()
        Find(Of CheckBox)("CheckMain_NegativeCut").Checked = False
        Dim other = Section(northMmS:=-500.0)
        other.WithGga = True
        Open(other)
        Assert.InRange(Result(window, 1, 6), -66.0, -54.0)
    End Sub

    ''' <summary>The sign follows the side of the track the water passes: flow to the boat's
    ''' right gives the same discharge negative.</summary>
    <Fact>
    Public Sub FlowToTheOtherSideGivesANegativeDischarge()
        ' Negative values are kept, not cut (the window starts with the cut ticked).
        Find(Of CheckBox)("CheckMain_NegativeCut").Checked = False
        Open(Section(northMmS:=-500.0))
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        Assert.InRange(Result(window, 1, 6), -66.0, -54.0)
        Assert.Equal(Result(window, 1, 6), Result(window, 1, 8), 2)
        Assert.Equal(0.0, Result(window, 1, 7))
    End Sub

    ''' <summary>Bank estimates treat both banks alike: on a flat section with the same bank
    ''' distance and shape on each side the two edge discharges are equal.</summary>
    <Fact>
    Public Sub MirroredBanksGiveEqualEdgeDischarges()
        Open(Section())
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        ' Track, area and discharge with the default edges (triangle, 0 m).
        Dim plain = {Result(window, 3, 0), Result(window, 3, 1), Result(window, 1, 6)}
        ' The recalculation keeps the window's settings for the next file; the next tests start
        ' from those held before.
        Dim kept = VAt.Pblc.DischargeFormInfo
        VAt.Pblc.DischargeFormInfo = New VAt.DischargeFormInfoClass
        Try
            For Each side In {"Left", "Right"}
                Child(Of TextBox)(window, "TextBox_" & side & "_HokanKyori").Text = "10"
                Child(Of ComboBox)(window, "ComboBox_" & side & "HokanType").SelectedIndex = 0
            Next
            Child(Of Button)(window, "Button_Recalculate").PerformClick()
            ' A 10 m triangle 6.3 m deep with 0.5 m/s at its edge carries well under 15.75 m3/s.
            Assert.InRange(Result(window, 1, 12), 5.0, 15.0)
            Assert.Equal(Result(window, 1, 12), Result(window, 1, 13))
            ' A 0 m rectangle adds nothing: the measured points keep their places.
            For Each side In {"Left", "Right"}
                Child(Of TextBox)(window, "TextBox_" & side & "_HokanKyori").Text = "0"
                Child(Of ComboBox)(window, "ComboBox_" & side & "HokanType").SelectedIndex = 1
            Next
            Child(Of Button)(window, "Button_Recalculate").PerformClick()
            Assert.Equal(plain, {Result(window, 3, 0), Result(window, 3, 1), Result(window, 1, 6)})
        Finally
            VAt.Pblc.DischargeFormInfo = kept
        End Try
    End Sub

    ''' <summary>
    ''' The discharge log is a licensed feature: with the licence refused (the key stand-in
    ''' always refuses) neither opening the window nor recalculating it writes one.
    ''' </summary>
    <Fact>
    Public Sub DischargeLogIsWrittenOnlyWhenLicensed()
        Dim folder = Open(Section())
        Assert.False(VAt._mdlClicAction.fragLisence)
        ClickItem("ToolStripButton_Discharge")
        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        window.ReCalculate()
        Assert.Equal(folder, VAt.Pblc.BinFPath)
        Assert.Empty(Directory.GetFiles(folder, "*.csv"))
    End Sub
#End Region
End Class
