Imports System.Windows.Forms

''' <summary>
''' The ABT calibration window and the noise-removal analysis window, run as a user does on a
''' loaded binary file; the file dialogs of the save buttons are replaced by the routines behind
''' them.
''' </summary>
<Collection("MainForm")>
Public Class AbtNoiseTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtAbtNoise_")
    End Sub

    Public Overrides Sub Dispose()
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot _form).ToList()
            f.Close()
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    ''' <summary>A survey whose speeds spread over several bins and whose error velocity varies.</summary>
    Private Shared Function Survey() As Pd0TestFile
        Return New Pd0TestFile With {.Count = 12, .Cells = 20, .WithGga = True,
            .WaterVelocity = Function(i, c) New Double() {200.0 + 40 * c + 15 * (i Mod 5), -100.0 + 20 * (i Mod 7)}}
    End Function
#End Region

    <Fact>
    Public Sub AbtWindowComputesTheCalibrationAndWritesItsFiles()
        ' Beam 2 recorded no echo (a count of 0) in cell 4.
        Dim pd0 = Survey()
        pd0.EditBlocks = Sub(i, b) b.Single(Function(x) x(0) = 0 AndAlso x(1) = 3)(2 + 3 * 4 + 1) = 0
        ReadFile(pd0, "survey.PD0")
        Dim loadLog = LogText()
        ' The system constant as a user calibrates it for this instrument.
        VAt.Pblc.AbtFormInfo.Parametor_SystemTeisu = 70
        FindItem("ToolStripButton_ABTSettings").PerformClick()
        Application.DoEvents()
        Assert.Single(Application.OpenForms.OfType(Of VAt.ABTForm)())

        ' Save calibration and Save result, past their file dialogs.
        Dim calFile = Path.Combine(_dir, "abt.cal")
        Dim resultFile = Path.Combine(_dir, "abt_result.csv")
        VAt.ABT.UI2Item()
        VAt.ABT.AbtCaliFileSave(calFile)
        VAt.ABT.AbtCalResultFileSave(resultFile)
        Dim log = LogText().Substring(loadLog.Length)
        Assert.True(log = "", log)

        Dim cal = File.ReadAllLines(calFile)
        Assert.Equal("70", cal(Array.IndexOf(cal, "Ks") + 1))
        Assert.Equal("1200", cal(Array.IndexOf(cal, "ADCP frequency") + 1))
        ' One row per cell but the last: depth, temperature, salinity, turbidity, four beams, mean;
        ' the beams' concentrations are solved (inside the search range, falling with the echo).
        Dim rows = File.ReadAllLines(resultFile).Where(Function(l) l.Split(","c).Length = 9 AndAlso Char.IsDigit(l(0))).ToList()
        Assert.Equal(19, rows.Count)
        Dim beam1 = rows.Select(Function(r) CDbl(r.Split(","c)(4))).ToList()
        Assert.All(beam1, Sub(v) Assert.InRange(v, 0.001, 99999.0))
        Assert.True(beam1.First() > beam1.Last(), String.Join(" ", beam1))
        ' The beam without echo in cell 4 gets 0, not a solved value at the top of the search range.
        Assert.Equal("0.00", rows(3).Split(","c)(5))

        ' With no beam ticked, the beam average is 0, not NaN.
        Dim window = Application.OpenForms.OfType(Of VAt.ABTForm)().Single()
        For Each b In {"Check_B1", "Check_B2", "Check_B3", "Check_B4"}
            Child(Of CheckBox)(window, b).Checked = False
        Next
        VAt.ABT.UI2Item()
        VAt.ABT.AbtCalResultFileSave(resultFile)
        Dim averages = File.ReadAllLines(resultFile).Where(Function(l) l.Split(","c).Length = 9 AndAlso Char.IsDigit(l(0))).Select(Function(l) l.Split(","c)(8))
        Assert.Equal(Enumerable.Repeat("0", 19), averages)
    End Sub

    ''' <summary>
    ''' A water-quality file drawn as the multi-point and the main select buttons draw it: in each
    ''' graph a turbidity step at a labelled depth lies on that label's tick, for a downward sensor with
    ''' a range of 8.3 m (a label every metre) and an upward one 7.2 m above the bottom (a label every
    ''' 0.5 m).
    ''' </summary>
    <Fact>
    Public Sub AbtGraphsPlotTheTurbidityOnTheirDepthLabels()
        Dim turbFile = Path.Combine(_dir, "turb.csv")
        For Each t In {(Up:=False, Range:="8.3", StepDepth:="8.0", Label:=8), (Up:=True, Range:="7.2", StepDepth:="7.0", Label:=14)}
            Dim pd0 = Survey()
            pd0.UpLooking = t.Up
            ReadFile(pd0, If(t.Up, "up.PD0", "down.PD0"))
            Dim loadLog = LogText()
            FindItem("ToolStripButton_ABTSettings").PerformClick()
            Application.DoEvents()
            Dim window = Application.OpenForms.OfType(Of VAt.ABTForm)().Single()
            Child(Of TextBox)(window, If(t.Up, "Text_mountDep", "Text_bottomDep")).Text = t.Range
            Child(Of TextBox)(window, "Text_M1").Text = "3"
            VAt.ABT.UI2Item()
            ' Depth, temperature, salinity, turbidity: 15 and 10 down to the step, then 20 along it.
            File.WriteAllLines(turbFile, {"depth,temp,sal,turb", "1.0,15,30,10", t.StepDepth & ",15,30,10", t.StepDepth & ",20,30,20"})
            VAt.Pblc.My_Turbidityfile(1) = turbFile
            VAt.ABTGraph_multi.Multi_drawGraph(1)
            VAt.Pblc.My_Turbidityfile(0) = turbFile
            Child(Of TextBox)(window, "Text_SuishitsuFilePath").Text = turbFile
            VAt.ABT.UI2Item()
            VAt.ABTGraph_main.DrawGraph()
            Application.DoEvents()
            Dim log = LogText().Substring(loadLog.Length)
            Assert.True(log = "", log)

            ' The label ticks left of each frame and the purple (red in the temperature graph) step
            ' across it, as rows.
            For Each p In {(Name:="Picture_M1", TickX:=37, StepX:=100), (Name:="Picture_D1", TickX:=77, StepX:=200), (Name:="Picture_D2", TickX:=47, StepX:=125)}
                Dim bmp As New Drawing.Bitmap(Child(Of PictureBox)(window, p.Name).Image)
                Dim tickRows = Enumerable.Range(60, 280).Where(Function(y) bmp.GetPixel(p.TickX, y).GetBrightness() < 0.3).ToList()
                Dim ticks = tickRows.Where(Function(y) Not tickRows.Contains(y - 1)).Select(Function(y0) tickRows.Where(Function(y) y >= y0 AndAlso y <= y0 + 3).Average()).ToList()
                Dim stepRow = Enumerable.Range(80, 260).Where(Function(y)
                                                                 Dim c = bmp.GetPixel(p.StepX, y)
                                                                 Return c.G < 100 AndAlso c.R > 60
                                                             End Function).Average()
                Assert.True(Math.Abs(stepRow - ticks(t.Label)) <= 1.5, $"{p.Name}: step at row {stepRow}, label tick at {ticks(t.Label)}")
            Next
            window.Close()
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub NoiseWindowFillsTheHistogramsAndAThresholdMovesTheRemovedCount()
        ' A first start shows an error-velocity limit of 0 (its saved setting starts empty), which
        ' removes every sample; the user sets one first.
        Find(Of NumericUpDown)("Noise_ErrorVel").Value = 20
        ' An error velocity of 5 cm/s whose sign alternates by ensemble.
        Dim pd0 = Survey()
        pd0.EditBlocks = Sub(i, b)
                             Dim vel = b.Single(Function(x) BitConverter.ToUInt16(x, 0) = &H100)
                             For c = 0 To pd0.Cells - 1
                                 Pd0TestFile.Put16(vel, 8 + 8 * c, If(i Mod 2 = 0, 50, -50))
                             Next
                         End Sub
        ReadFile(pd0, "survey.PD0")
        Dim loadLog = LogText()
        Click(Find(Of Button)("Button_Analysis_Noise_ShowFilter"))
        Dim noise = Application.OpenForms.OfType(Of VAt.Noise_removal)().Single()
        Application.DoEvents()
        Dim log = LogText().Substring(loadLog.Length)
        Dim data = VAt.Pblc.finalData
        Assert.True(log = "", log)

        Assert.True(data.Hindo.Sum() > 0)
        Assert.True(data.E_Hindo.Sum() > 0)
        Assert.True(Child(Of ZedGraph.ZedGraphControl)(noise, "ZedGraph_VelMag").GraphPane.CurveList(0).Points.Count > 1)
        Assert.True(Child(Of ZedGraph.ZedGraphControl)(noise, "ZedGraph_VelErr").GraphPane.CurveList(0).Points.Count > 0)
        ' Its magnitudes are all 5, so their three sigma is 5.
        Assert.Equal("5.00", Child(Of TextBox)(noise, "TextBox_ErrorVelThreeSigma").Text.Trim())

        Dim removed = Child(Of TextBox)(noise, "TextBox_JyokyoMaxVel")
        Dim before = CInt(removed.Text)
        Dim bar = Child(Of TrackBar)(noise, "TrackBar_MaxVel")
        bar.Value = bar.Maximum \ 2
        Application.DoEvents()
        Assert.Equal(CStr(bar.Value), Child(Of TextBox)(noise, "TextBox_MaxVel").Text)
        Assert.True(CInt(removed.Text) > before, before & " -> " & removed.Text)
    End Sub

#Region "Noise window: rules"
    ''' <summary>
    ''' The window's limits are the main window's noise thresholds: a %Good threshold of 50 shows
    ''' as the limit and counts the cells below it (those past the bottom record 0); at 0 none.
    ''' A maximum velocity shows as entered and counts the samples at or above it.
    ''' </summary>
    <Fact>
    Public Sub NoiseWindowTakesTheMainWindowsThresholds()
        ' A discharge window that an earlier test only hid would recalculate its own file's
        ' discharge on every load of this one.
        For Each leftOver In Application.OpenForms.OfType(Of VAt.cfgDischarge)().ToList()
            leftOver.Dispose()
        Next
        Find(Of NumericUpDown)("Noise_ErrorVel").Value = 20
        ReadFile(Survey(), "survey.PD0")
        For Each limit In {0, 50}
            Find(Of NumericUpDown)("Noise_PG4").Value = limit
            Click(Find(Of Button)("Read"))
            Application.DoEvents()
            Click(Find(Of Button)("Button_Analysis_Noise_ShowFilter"))
            Application.DoEvents()
            Dim noise = Application.OpenForms.OfType(Of VAt.Noise_removal)().Single()
            Assert.Equal(CStr(limit), Child(Of TextBox)(noise, "TextBox_PG14").Text)
            Dim removed = CInt(Child(Of TextBox)(noise, "TextBox_JyokyoPG14").Text)
            If limit = 0 Then Assert.Equal(0, removed) Else Assert.True(removed > 0)
            noise.Close()
            Application.DoEvents()
        Next

        ' A maximum velocity entered and recalculated (a Read sets the three sigma): the filter
        ' keeps the samples at the limit, which the window counts; one runs at 48 (cell 8 of
        ' ensemble 5), none at 72, above the fastest kept (70.3).
        For Each t In {(Limit:=48, Removed:=1), (Limit:=72, Removed:=0)}
            Find(Of NumericUpDown)("Noise_MaxVelocity").Value = t.Limit
            Click(Find(Of Button)("Button_ReCalculate"))
            Click(Find(Of Button)("Button_Analysis_Noise_ShowFilter"))
            Application.DoEvents()
            Dim noise = Application.OpenForms.OfType(Of VAt.Noise_removal)().Single()
            Assert.Equal(CStr(t.Limit), Child(Of TextBox)(noise, "TextBox_MaxVel").Text)
            Assert.Equal(CStr(t.Removed), Child(Of TextBox)(noise, "TextBox_JyokyoMaxVel").Text)
            noise.Close()
            Application.DoEvents()
        Next
    End Sub
#End Region

End Class
