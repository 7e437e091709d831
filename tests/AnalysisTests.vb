Imports System.Windows.Forms

''' <summary>
''' The analysis tab: on a loaded binary file, each analysis choice changes what it governs
''' after recalculation, the recalculate buttons run it, and Redraw draws again without it. A
''' user's change is made on the focused control, as the handlers only act on those.
''' </summary>
<Collection("MainForm")>
Public Class AnalysisTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtAnalysis_")
    End Sub

#Region "helpers"
    ''' <summary>Brings the tab that holds the control to the front and gives the control the
    ''' focus, as the user's click or tab does.</summary>
    Private Sub Focus(control As Control)
        Dim p As Control = control
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        _form.ActiveControl = control
        control.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>The user ticks or picks the control.</summary>
    Private Sub Check(Of T As ButtonBase)(name As String, value As Boolean)
        Dim c = Find(Of T)(name)
        Focus(c)
        If TypeOf c Is CheckBox Then CType(CObj(c), CheckBox).Checked = value Else CType(CObj(c), RadioButton).Checked = value
        Application.DoEvents()
    End Sub

    ''' <summary>The user types a new value into the box and leaves it.</summary>
    Private Sub Edit(name As String, value As Decimal)
        Dim box = Find(Of NumericUpDown)(name)
        Focus(box)
        box.Value = value
        Leave(box)
    End Sub

    Private Sub Edit(name As String, value As String)
        Dim box = Find(Of TextBox)(name)
        Focus(box)
        box.Text = value
        Leave(box)
    End Sub

    ''' <summary>Focus moves on to the nearest other box, which validates the one left.</summary>
    Private Sub Leave(box As Control)
        Dim level = box.Parent
        Dim other As Control = Nothing
        While other Is Nothing
            other = AllControls(level).FirstOrDefault(Function(c) c IsNot box AndAlso Not box.Contains(c) AndAlso
                                                          c.CanSelect AndAlso TypeOf c IsNot ButtonBase)
            level = level.Parent
        End While
        Focus(other)
    End Sub

    ''' <summary>Writes the file to a folder of its own and opens it as the Read button does.</summary>
    Private Function Open(pd0 As Pd0TestFile, Optional name As String = "survey.PD0") As String
        ReadFile(pd0, name)
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Return Path.Combine(_dir, "data", name)
    End Function

    ''' <summary>A boat at anchor over water that flows to the north-east (45 degrees) in every
    ''' cell, faster with depth.</summary>
    Private Shared Function NorthEastFlow() As Pd0TestFile
        Return New Pd0TestFile With {.Count = 10, .WithGga = True, .BoatVelocity = Function(i) New Double() {0.0, 0.0},
                                     .WaterVelocity = Function(i, c) New Double() {300.0 + 10 * c, 300.0 + 10 * c}}
    End Function

    ''' <summary>The first cell of the first ensemble that holds a speed.</summary>
    Private Shared Function ValidCell() As Integer
        Dim d = VAt.Pblc.finalData
        Return Enumerable.Range(1, d.NumberCell).First(Function(c) Math.Abs(d.Vel(0, c)) < 9999)
    End Function

    Private Shared Function ValidCells() As List(Of Single)
        Dim d = VAt.Pblc.finalData
        Dim result As New List(Of Single)
        For ens = 0 To VAt.Pblc.TotalEnsNumNoAve - 1
            For cell = 1 To d.NumberCell
                If Math.Abs(d.Vel(ens, cell)) < 9999 Then result.Add(Math.Abs(d.Vel(ens, cell)))
            Next
        Next
        Return result
    End Function
#End Region

    <Fact>
    Public Sub TighterNoiseThresholdRemovesMoreCells()
        ' Speeds differ from cell to cell, so a maximum between them cuts the faster cells; with
        ' interpolation off, a cut cell stays missing.
        Find(Of CheckBox)("CheckBox_CurrentInterpolate").Checked = False
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Dim before = ValidCells()
        Assert.NotEmpty(before)

        Dim limit = CDec(Math.Floor(before.OrderBy(Function(v) v).ElementAt(before.Count \ 2)))
        Edit("Noise_MaxVelocity", limit)

        Dim after = ValidCells()
        Assert.InRange(after.Count, 1, before.Count - 1)
        Assert.All(after, Sub(v) Assert.True(v < limit))
        Assert.Equal(limit, CDec(VAt.Pblc.MainFormInfo.AnalysisNoiseMaxVelocityValue))
    End Sub

    <Fact>
    Public Sub AveragingReducesTheEnsembleCountAndUnaveragingRestoresIt()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Find(Of TextBox)("TextBox_Average_Box").Text = "5"
        Find(Of RadioButton)("RadioButton_Average_Box").Checked = True
        Dim endBar = Find(Of HScrollBar)("HScrollBar_Ensemble_End")
        Assert.Equal(20, VAt.Pblc.TotalEnsNum)

        Check(Of CheckBox)("CheckBox_Analysis_Average", True)
        Assert.Equal(4, VAt.Pblc.TotalEnsNum)
        Assert.Equal(4, endBar.Value)

        ' A new box size takes effect once the box is left.
        Edit("TextBox_Average_Box", "10")
        Assert.Equal(2, VAt.Pblc.TotalEnsNum)

        ' The drawn range that reached the last ensemble follows the count back up.
        Check(Of CheckBox)("CheckBox_Analysis_Average", False)
        Assert.Equal(20, VAt.Pblc.TotalEnsNum)
        Assert.Equal(20, endBar.Value)
    End Sub

    <Fact>
    Public Sub ManualFlowAxisTurnsTheStreamwiseSpeed()
        Open(NorthEastFlow())
        Check(Of RadioButton)("RadioButton_SW_ManualFix", True)
        Assert.True(Find(Of NumericUpDown)("NumericUpDown_SW_ManualFixed").Enabled)
        Dim cell = ValidCell()
        Dim flow = Math.Round(CDec(VAt.Pblc.finalData.Ryukou(0, cell)), 2)

        ' Along the flow the stream-wise speed is the whole speed.
        Edit("NumericUpDown_SW_ManualFixed", flow)
        Assert.Equal(CDbl(flow), VAt.Pblc.MainFormInfo.TSWManualFixValue)
        Dim d = VAt.Pblc.finalData
        Assert.InRange(d.Vel(0, cell), 10.0F, 9998.0F)
        Assert.Equal(d.Vel(0, cell), d.VelSW(0, cell), 1)

        ' At 60 degrees to the flow it is half.
        Edit("NumericUpDown_SW_ManualFixed", flow + 60D)
        d = VAt.Pblc.finalData
        Assert.InRange(d.Vel(0, cell), 10.0F, 9998.0F)
        Assert.Equal(d.Vel(0, cell) / 2, d.VelSW(0, cell), 1)
    End Sub

    <Fact>
    Public Sub MeanFlowButtonSetsTheManualAxisToTheMeanFlowDirection()
        Open(NorthEastFlow())
        Check(Of RadioButton)("RadioButton_SW_ManualFix", True)
        Edit("NumericUpDown_SW_ManualFixed", 0D)
        Dim cell = ValidCell()
        ' Every cell flows the same way (45 degrees, turned by the declination of the place).
        Dim flow = VAt.Pblc.finalData.Ryukou(0, cell)
        Assert.InRange(flow, 1.0F, 89.0F)

        Find(Of Button)("Button_GetAverageFlow").PerformClick()
        Application.DoEvents()

        Assert.Equal(flow, CDbl(Find(Of NumericUpDown)("NumericUpDown_SW_ManualFixed").Value), 1)
        Assert.Equal(flow, VAt.Pblc.MainFormInfo.TSWManualFixValue, 1)
        Dim d = VAt.Pblc.finalData
        Assert.Equal(d.Vel(0, cell), d.VelSW(0, cell), 1)
    End Sub

    <Fact>
    Public Sub OuterVtgTrackingSourceGivesTheVtgCourseAndKeepsTheCells()
        ' The boat heads north-east (45 degrees, the same whichever way VTG east and north are
        ' read) over water that flows nearly north, so only an axis across the VTG course keeps
        ' the cells.
        Open(New Pd0TestFile With {.Count = 10, .WithVtg = True, .BoatVelocity = Function(i) New Double() {700.0, 700.0},
                                   .WaterVelocity = Function(i, c) New Double() {200.0, 1000.0}})
        Check(Of RadioButton)("RadioButton_TrackingSource_OuterVTG", True)

        Assert.Equal("45", CStr(Find(Of DataGridView)("DataGridView_ParametorInfo").Item(3, 1).Value))
        ' The first ensemble, whose VTG step is zero, borrows the next one's course; the
        ' uncertainty pass projects on the same VTG course.
        Dim d = VAt.Pblc.finalData
        Dim cell = ValidCell()
        Assert.Equal(d.VelSW(1, cell), d.VelSW(0, cell), 1)
        Assert.Equal(d.VelSW(1, cell), VAt.Prcs3.VelRSU(1, cell), 1)

        ' Straightened due north every course is 0; the last ensemble, which has no next one to
        ' borrow from, keeps its own and is computed like the others.
        Find(Of CheckBox)("CheckBox_TrackLinear").Checked = True
        Find(Of RadioButton)("RadioButton_TrackLinear_Manual").Checked = True
        Find(Of NumericUpDown)("NumericUpDown_Linear_ManualFixed").Value = 0D
        Click(Find(Of Button)("Button_ReCalculate"))
        d = VAt.Pblc.finalData
        Assert.Equal("", LogText())
        Assert.NotEqual(0.0F, d.VelSW(9, cell))
        Assert.Equal(d.VelSW(8, cell), d.VelSW(9, cell), 1)
    End Sub

    <Fact>
    Public Sub StraighteningKeepsTheUnstraightenedGgaTotals()
        ' Straightened due north, the GGA track's unstraightened east and north totals (the
        ' course the RSU projection turns from) stay those of the track as it ran.
        Open(New Pd0TestFile With {.Count = 10, .WithGga = True})
        Dim east = VAt.Pblc.finalData.ΣGGAdis_E(9), north = VAt.Pblc.finalData.ΣGGAdis_N(9)
        Find(Of CheckBox)("CheckBox_TrackLinear").Checked = True
        Find(Of RadioButton)("RadioButton_TrackLinear_Manual").Checked = True
        Find(Of NumericUpDown)("NumericUpDown_Linear_ManualFixed").Value = 0D
        Click(Find(Of Button)("Button_ReCalculate"))
        Assert.InRange(VAt.Pblc.finalData.ΣGGAdis_E_org(9) - east, -0.1F, 0.1F)
        Assert.InRange(VAt.Pblc.finalData.ΣGGAdis_N_org(9) - north, -0.1F, 0.1F)
    End Sub

    <Fact>
    Public Sub DepthGapToTheLastEnsembleHoldsTheLastDepth()
        ' The bottom is lost for the last two ensembles; gap filling holds the last depth found,
        ' as a gap at the start takes the first one.
        Open(New Pd0TestFile With {.Count = 10, .DepthCm = Function(i) If(i >= 8, 0, 600 + 20 * i)})
        Check(Of CheckBox)("CheckBox_BTRangeInterPolate", True)
        Dim d = VAt.Pblc.finalData
        Assert.InRange(d.BT_Ave(7), 700.0F, 900.0F)
        Assert.Equal(d.BT_Ave(7), d.BT_Ave(8))
        Assert.Equal(d.BT_Ave(7), d.BT_Ave(9))
    End Sub

    <Fact>
    Public Sub TiltCorrectedVerticalBeamWithoutBottomIsMissing()
        ' The vertical beam finds no bottom in ensemble 5; with a sensor depth set, its depth is
        ' still missing.
        Open(New Pd0TestFile With {.Count = 10, .ExtraBlocks = Function(i)
                                                                    Dim b = Pd0TestFile.NewBlock(&H4100, 9)
                                                                    Pd0TestFile.Put32(b, 4, If(i = 5, 0, (600 + 20 * i) * 10))
                                                                    Return {b}
                                                                End Function})
        Find(Of TextBox)("TextBox_kissui").Text = "0.3"
        Find(Of CheckBox)("CheckBox_BTrangeTiltHosei").Checked = True
        Check(Of RadioButton)("RadioButton_Settings_WaterCalculation_VerticalBeam", True)
        Dim d = VAt.Pblc.finalData
        Assert.InRange(d.BT_Ave(4), 700.0F, 800.0F)
        Assert.Equal(9999.0F, d.BT_Ave(5))
    End Sub

    <Fact>
    Public Sub BlankSounderDepthIsMissing()
        ' The sounder reads no depth in ensemble 5 (DBT 0); that depth is missing, not 0.
        Open(New Pd0TestFile With {.Count = 10, .WithDbt = True, .DepthCm = Function(i) If(i = 5, 0, 600 + 20 * i)})
        Check(Of RadioButton)("RadioButton_Settings_WaterCalculation_DBT", True)
        Dim d = VAt.Pblc.finalData
        Assert.InRange(d.BT_Ave(4), 600.0F, 800.0F)
        Assert.Equal(9999.0F, d.BT_Ave(5))
    End Sub

    <Fact>
    Public Sub ReCalculateButtonsAndRedraw()
        Dim filePath = Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Dim track = Find(Of PictureBox)("PictureBox_TrackVector")

        ' Redraw draws the views again from the data as they stand.
        Dim data = VAt.Pblc.finalData
        Dim total = VAt.Pblc.TotalEnsNum
        track.Image = Nothing
        FindItem("ToolStripButton_Redraw").PerformClick()
        Application.DoEvents()
        Assert.NotNull(track.Image)
        Assert.Same(data, VAt.Pblc.finalData)
        Assert.Equal(total, VAt.Pblc.TotalEnsNum)

        ' The recording goes on: the analysis tab's button recalculates the data in memory, the
        ' toolbar's reads the file again.
        Dim longer As New Pd0TestFile With {.Count = 30}
        longer.Write(filePath)
        Click(Find(Of Button)("Button_ReCalculate"))
        Assert.NotSame(data, VAt.Pblc.finalData)
        Assert.Equal(20, VAt.Pblc.TotalEnsNum)

        FindItem("ToolStripButton_ReCalculate").PerformClick()
        Application.DoEvents()
        Assert.Equal(30, VAt.Pblc.TotalEnsNum)
        Assert.Equal(30, VAt.Pblc.finalData.Vel.GetLength(0))
    End Sub

    <Fact>
    Public Sub ChangesMadeByCodeOrLeftUnchangedDoNotRecalculate()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Find(Of TextBox)("TextBox_Average_Box").Text = "5"
        Find(Of RadioButton)("RadioButton_Average_Box").Checked = True
        Dim data = VAt.Pblc.finalData

        ' Another window or a settings file sets the box: nothing is recalculated.
        Find(Of CheckBox)("CheckBox_Analysis_Average").Checked = True
        Application.DoEvents()
        Assert.Same(data, VAt.Pblc.finalData)
        Assert.Equal(20, VAt.Pblc.TotalEnsNum)

        ' A threshold box entered and left as it was.
        Dim box = Find(Of NumericUpDown)("Noise_Corri")
        Focus(box)
        Leave(box)
        Assert.Same(data, VAt.Pblc.finalData)
    End Sub

End Class
