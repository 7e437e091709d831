Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' On a loaded binary file, the contour view follows its tabs, X axis,
''' beams, percent good and display options; the track map follows its source and layers, zooms
''' and lengthens its vectors; the picture panels show and hide; the ruler and the line pickers
''' measure on the map. A user's change is made on the focused control, as the handlers only act
''' on those.
''' </summary>
<Collection("MainForm")>
Public Class ViewsTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtViews_")
    End Sub

    Public Overrides Sub Dispose()
        For Each f In Application.OpenForms.OfType(Of VAt.RulerInfoForm)().ToList()
            f.Close()
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    ''' <summary>The user brings the control's tab to the front and works it: ticks, picks or
    ''' selects.</summary>
    Private Sub UserSets(name As String, value As Object)
        Dim c = Find(Of Control)(name)
        Dim p As Control = c
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        _form.ActiveControl = c
        c.Focus()
        Application.DoEvents()
        Select Case True
            Case TypeOf c Is CheckBox : CType(c, CheckBox).Checked = CBool(value)
            Case TypeOf c Is RadioButton : CType(c, RadioButton).Checked = CBool(value)
            Case TypeOf c Is ComboBox : CType(c, ComboBox).SelectedIndex = CInt(value)
            Case TypeOf c Is TabControl : CType(c, TabControl).SelectedIndex = CInt(value)
        End Select
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a button or a toolbar button. The picture buttons take no focus, so
    ''' PerformClick passes them by; their click is raised as the mouse raises it.</summary>
    Private Overloads Sub Click(name As String)
        Dim c = _form.Controls.Find(name, True)
        If c.Length = 0 Then
            FindItem(name).PerformClick()
        ElseIf TypeOf c(0) Is VAt.PictureCheckButton Then
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c(0), New Object() {EventArgs.Empty})
        Else
            CType(c(0), Button).PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>The ruler's window, while it is open.</summary>
    Private Shared Function RulerWindow() As VAt.RulerInfoForm
        Return Application.OpenForms.OfType(Of VAt.RulerInfoForm)().FirstOrDefault()
    End Function

    Private Function ZoomLevel() As Integer
        Return CInt(Find(Of TextBox)("TextBox_NowZoomlevel_now").Text)
    End Function

    ''' <summary>The pixels of a picture, to tell two drawings apart.</summary>
    Private Function Shot(pictureName As String) As String
        Dim image = Find(Of PictureBox)(pictureName).Image
        Assert.NotNull(image)
        Return Pixels(image)
    End Function

    ''' <summary>Writes the file to a folder of its own and opens it as the Read button does.</summary>
    Private Sub Open(pd0 As Pd0TestFile)
        ReadFile(pd0, "survey.PD0")
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
    End Sub

    ''' <summary>The map is drawn at one scale: as many pixels per metre across as up.</summary>
    Private Shared Sub AssertOneScale()
        Assert.InRange(VAt.classDrawTrackVector._drawPitchY / VAt.classDrawTrackVector._drawPitchX, 0.99, 1.01)
    End Sub

    ''' <summary>A click, a move and a click on the map overlay: a line from one point to the
    ''' other.</summary>
    Private Shared Sub DrawLineOnMap(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim overlay = VAt._mdlClicAction._trackPointForm
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim down = GetType(VAt.SelectPointActionForm).GetMethod("MouseDownPicturebox", flags)
        Dim move = GetType(VAt.SelectPointActionForm).GetMethod("MouseMovePicturebox", flags)
        down.Invoke(overlay, New Object() {x1, y1})
        move.Invoke(overlay, New Object() {x2, y2})
        down.Invoke(overlay, New Object() {x2, y2})
        Application.DoEvents()
    End Sub

    ''' <summary>A press, a move and a release on the map overlay: a drag from one point to the
    ''' other.</summary>
    Private Shared Sub DragOnMap(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim overlay = VAt._mdlClicAction._trackPointForm
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(VAt.SelectPointActionForm).GetMethod("MouseDownPicturebox", flags).Invoke(overlay, New Object() {x1, y1})
        GetType(VAt.SelectPointActionForm).GetMethod("MouseMovePicturebox", flags).Invoke(overlay, New Object() {x2, y2})
        GetType(VAt.SelectPointActionForm).GetMethod("ViewForm_MouseUp", flags).Invoke(overlay, New Object() {Nothing, New MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0)})
    End Sub
#End Region

    <Fact>
    Public Sub ContourFollowsItsTabsXAxisBeamsAndDisplayOptions()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})

        ' Each tab shows its own quantity.
        UserSets("TabControl_Conter", VAt.Pblc.ConterTabType.Velocity)
        Dim magnitude = Shot("PictureBox_ConteRyusoku")
        UserSets("TabControl_Conter", VAt.Pblc.ConterTabType.PercentGood)
        Assert.Equal(CInt(VAt.Pblc.ConterTabType.PercentGood), VAt.Pblc.SelectConterTabType)
        Dim pg4 = Shot("PictureBox_ContePersentGood")

        ' Percent good of beam 1 (none in earth coordinates) instead of the four-beam one.
        UserSets("RadioButton_PG1", True)
        Assert.True(VAt.Pblc.MainFormInfo.UsePG1)
        Assert.NotEqual(pg4, Shot("PictureBox_ContePersentGood"))

        ' The echo averaged over the beams ticked: beam 1 is stronger than beam 4.
        UserSets("TabControl_Conter", VAt.Pblc.ConterTabType.Echo)
        Dim noBeam = Shot("PictureBox_ConteHansha")
        UserSets("CheckBox_Beam4", True)
        Assert.True(VAt.Pblc.MainFormInfo.UseBeam4)
        Assert.NotEqual(noBeam, Shot("PictureBox_ConteHansha"))
        Dim beam4 = VAt.ConterDrawSettingsFormAction.GetConterData(VAt.Pblc.ConterTabType.Echo)(0, 1)
        UserSets("CheckBox_Beam1", True)
        Assert.InRange(VAt.ConterDrawSettingsFormAction.GetConterData(VAt.Pblc.ConterTabType.Echo)(0, 1), beam4 + 0.1F, 255.0F)

        ' X axis by time, then by distance at a pitch.
        UserSets("TabControl_Conter", VAt.Pblc.ConterTabType.Velocity)
        Assert.Equal(magnitude, Shot("PictureBox_ConteRyusoku"))
        UserSets("RadioButton_ConterX_Jikan", True)
        Assert.True(VAt.Pblc.MainFormInfo.ConterXJikan)
        Dim byTime = Shot("PictureBox_ConteRyusoku")
        Assert.NotEqual(magnitude, byTime)
        UserSets("RadioButton_ConterX_Kyori", True)
        UserSets("RadioButton_ConterX_Kyori_Picth", True)
        Assert.True(Find(Of TextBox)("TextBox_ConterX_Kyori_Picth").Enabled)
        Assert.False(Find(Of ComboBox)("ComboBox_ConterX_Kyori_SpacedCount").Enabled)
        Assert.True(VAt.Pblc.MainFormInfo.ConterXKyoriPitch)
        ' A pitch of 0 is drawn as a pitch of 1, as unreadable text is, not as an axis without ticks.
        Dim pitches = {"1", "0"}.Select(Function(pitch)
                                             Find(Of TextBox)("TextBox_ConterX_Kyori_Picth").Text = pitch
                                             UserSets("RadioButton_ConterX_Kyori_Spaced", True)
                                             UserSets("RadioButton_ConterX_Kyori_Picth", True)
                                             Return Shot("PictureBox_ConteRyusoku")
                                         End Function).ToList()
        Assert.Equal(pitches(0), pitches(1))

        ' The bottom line is drawn or not, and the area below it goes with it; so does the cut
        ' below the side-lobe line with that line.
        UserSets("RadioButton_ConterX_Kyori_Spaced", True)
        Dim withBottom = Shot("PictureBox_ConteRyusoku")
        Assert.True(VAt.Pblc.ConterInfo.CanDrawBottomLine)
        Find(Of CheckBox)("CheckBox_DisplayBottomDraw").Checked = True
        UserSets("CheckBox_DisplayBottomLine", False)
        Assert.False(VAt.Pblc.ConterInfo.CanDrawBottomLine)
        Assert.False(VAt.Pblc.ConterInfo.CanDrawBottomArea)
        Assert.False(Find(Of CheckBox)("CheckBox_DisplayBottomDraw").Enabled)
        Assert.NotEqual(withBottom, Shot("PictureBox_ConteRyusoku"))
        UserSets("CheckBox_DisplayBottomLine", True)
        Assert.Equal(withBottom, Shot("PictureBox_ConteRyusoku"))
        Find(Of CheckBox)("CheckBox_SideCut").Checked = True
        UserSets("CheckBox_DisplaySidelobe", False)
        Assert.False(VAt.Pblc.ConterInfo.CanDrawSidelobeLine)
        Assert.False(VAt.Pblc.ConterInfo.CanSidelobeDownCut)
        Assert.False(Find(Of CheckBox)("CheckBox_SideCut").Enabled)

        ' Left-right reversal of the distance axis.
        UserSets("CheckBox_LRReverse", True)
        Assert.True(VAt.Pblc.ConterInfo.CanXAxisReverse)

        ' The colour scale of the shown tab follows its data.
        Dim scale = VAt.Pblc.ConterInfo.ConterMagnitudeInfo.ColorInfos
        scale(6).Scale = 12345
        Click("Button_Conter_AutoColorScale")
        Assert.InRange(scale(6).Scale, scale(0).Scale + 0.1F, 1000.0F)
    End Sub

    <Fact>
    Public Sub TrackMapFollowsItsSourceAndLayers()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True, .WithVtg = True})
        Dim startSource = If(Find(Of RadioButton)("RadioButtonDrawGGA").Checked, "RadioButtonDrawBT", "RadioButtonDrawGGA")
        Dim before = Shot("PictureBox_TrackVector")

        ' Another source: its whole track fills the canvas.
        UserSets(startSource, True)
        Assert.Equal(startSource = "RadioButtonDrawBT", VAt.Pblc.MainFormInfo.BT)
        Dim other = Shot("PictureBox_TrackVector")
        Assert.NotEqual(before, other)
        UserSets("RadioButtonDrawVTG", True)
        Assert.True(VAt.Pblc.MainFormInfo.VTG)
        UserSets("RadioButtonDrawCombo", True)
        Assert.True(VAt.Pblc.MainFormInfo.Combo)
        UserSets(startSource, True)
        Assert.Equal(other, Shot("PictureBox_TrackVector"))

        ' Each layer option changes the picture and is stored.
        For Each name In {"CheckBox_TrackHihyoji", "CheckBox_VectorHihyoji", "CheckBoxGrid", "CheckBox_ShowDirection", "CheckBox_TrackVectorLegend", "CheckBox_YabaneHyozi"}
            Dim box = Find(Of CheckBox)(name)
            Dim shown = Shot("PictureBox_TrackVector")
            UserSets(name, Not box.Checked)
            Assert.NotEqual(shown, Shot("PictureBox_TrackVector"))
            UserSets(name, Not box.Checked)
            Assert.Equal(shown, Shot("PictureBox_TrackVector"))
        Next
        Dim fourCells = Shot("PictureBox_TrackVector")
        UserSets("ComboBox_GridCount", 0)
        Assert.Equal(0, VAt.Pblc.MainFormInfo.GridSplitCount)
        Assert.NotEqual(fourCells, Shot("PictureBox_TrackVector"))
        UserSets("CheckBox_YabaneHyozi", False)
        Assert.False(VAt.Pblc.MainFormInfo.YabaneHyozi)
        Assert.False(VAt.Pblc.TrackVectorInfo.IsUseVectorArrow)
        UserSets("CheckBox_ZahyoRock", Not Find(Of CheckBox)("CheckBox_ZahyoRock").Checked)
        Assert.Equal(Find(Of CheckBox)("CheckBox_ZahyoRock").Checked, VAt.Pblc.MainFormInfo.ZahyoHozi)
        ' The point cloud is drawn before the vector settings window has ever been opened.
        Dim noCloud = Shot("PictureBox_TrackVector")
        UserSets("CheckBox_PointCloud", True)
        Assert.True(VAt.Pblc.MainFormInfo.PointCloud)
        Assert.NotEqual(noCloud, Shot("PictureBox_TrackVector"))

        ' Bed-load vectors need a GNSS track: the bottom-track source gives way.
        UserSets("RadioButtonDrawBT", True)
        UserSets("CheckBox_BedloadVel", True)
        Assert.True(VAt.Pblc.MainFormInfo.BedloadVel)
        Assert.False(Find(Of RadioButton)("RadioButtonDrawBT").Enabled)
        Assert.True(VAt.Pblc.MainFormInfo.GGA)
    End Sub

    <Fact>
    Public Sub PointCloudShowsInTheVtgViewOfADistanceAveragedSurvey()
        Open(New Pd0TestFile With {.Count = 20, .WithVtg = True})
        UserSets("RadioButtonDrawVTG", True)
        Find(Of TextBox)("TextBox_Average_Distance").Text = "2"
        Find(Of RadioButton)("RadioButton_Average_Distance").Checked = True
        UserSets("CheckBox_Analysis_Average", True)
        Dim noCloud = Shot("PictureBox_TrackVector")
        UserSets("CheckBox_PointCloud", True)
        Assert.NotEqual(noCloud, Shot("PictureBox_TrackVector"))
    End Sub

    <Fact>
    Public Sub TurnedTrackMapTurnsAboutItsCentre()
        ' The map's corners lie either side of 139 degrees east.
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        UserSets("RadioButtonDrawGGA", True)
        Dim middle = Function() New Drawing.Point((VAt.Pblc.TrackStartPoint.Value.X + VAt.Pblc.TrackEndPoint.Value.X) \ 2,
                                                 (VAt.Pblc.TrackStartPoint.Value.Y + VAt.Pblc.TrackEndPoint.Value.Y) \ 2)
        Dim unturned = middle()

        ' A quarter turn on the vector settings window keeps the track's middle where it was.
        Click("ToolStripButton_VectorSettings")
        Dim settings = Application.OpenForms.OfType(Of VAt.cfgVectorDraw)().Single()
        Dim turn = Child(Of NumericUpDown)(settings, "NumericUpDown_VectorRotate")
        turn.Value = 90
        Child(Of Button)(settings, "Button_Hozon").PerformClick()
        Dim turned = middle()
        turn.Value = 0
        Child(Of Button)(settings, "Button_Hozon").PerformClick()
        ' Hidden, it would keep this file's colour list for the next test.
        settings.Dispose()
        Assert.InRange(turned.X, unturned.X - 2, unturned.X + 2)
        Assert.InRange(turned.Y, unturned.Y - 2, unturned.Y + 2)
    End Sub

    <Fact>
    Public Sub ComboViewWithoutAGpsPositionDrawsInTheBottomTrackFrame()
        Open(New Pd0TestFile With {.Count = 20, .WithVtg = True})
        UserSets("RadioButtonDrawBT", True)
        Dim bottomTrack = Shot("PictureBox_TrackVector")

        ' The VTG track joins the bottom track's on the same canvas.
        UserSets("RadioButtonDrawCombo", True)
        Assert.Equal("", LogText())
        Assert.NotEqual(bottomTrack, Shot("PictureBox_TrackVector"))

        ' The Track, Contour and Both view buttons keep that frame.
        Dim frame = Function() String.Join(",", {"X_SW", "Y_SW", "X_NE", "Y_NE"}.Select(Function(n) Find(Of TextBox)("TextBox_" & n).Text))
        Dim combo = frame()
        Click("ToolStripButton_VisibleConter")
        AssertOneScale()
        Click("ToolStripButton_VisibleAll")
        Assert.Equal(combo, frame())

        ' The VTG view, too, is drawn at one scale on both axes in the taller picture.
        UserSets("RadioButtonDrawVTG", True)
        Click("ToolStripButton_VisibleConter")
        AssertOneScale()
    End Sub

    <Fact>
    Public Sub TrackMapZoomsAndLengthensItsVectors()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Dim level = ZoomLevel()
        Dim width = VAt.Pblc.nowCanvasDistanceX
        Dim whole = Shot("PictureBox_TrackVector")
        Assert.True(VAt.Pblc.MainFormInfo.BT)

        ' The first level up from the level shown at load can match the whole track's extent.
        ' In the bottom-track view the window, in metres, narrows about its centre.
        Dim centreX = Function() (CDbl(Find(Of TextBox)("TextBox_X_SW").Text) + CDbl(Find(Of TextBox)("TextBox_X_NE").Text)) / 2
        Dim centre = centreX()
        Click("ToolStripButton_ZoomUp")
        Click("ToolStripButton_ZoomUp")
        Assert.Equal(level + 2, ZoomLevel())
        Assert.InRange(VAt.Pblc.nowCanvasDistanceX, width / 2, width * 0.9)
        Assert.Equal(centre, centreX(), 2)
        Assert.NotEqual(whole, Shot("PictureBox_TrackVector"))
        Click("ToolStripButton_ZoomDown")
        Assert.Equal(level + 1, ZoomLevel())
        Click("ToolStripButton_ResetZoom")
        Assert.Equal(level, ZoomLevel())
        Assert.Equal(width, VAt.Pblc.nowCanvasDistanceX, 3)
        Assert.Equal(whole, Shot("PictureBox_TrackVector"))

        ' Twice as long, then back; a vector is never shorter than one step.
        Click("ToolStripButton_VectorLineExtend")
        Assert.NotEqual(whole, Shot("PictureBox_TrackVector"))
        Click("ToolStripButton_VectorLineShrink")
        Click("ToolStripButton_VectorLineShrink")
        Assert.Equal(whole, Shot("PictureBox_TrackVector"))

        ' Dragged 100 px to the right, the window moves west by 100 px of the map's scale.
        DragOnMap(100, 20, 200, 20)
        Assert.InRange(centreX() - centre + 100 / VAt.classDrawTrackVector._drawPitchX, -0.05, 0.05)
    End Sub

    <Fact>
    Public Sub FirstStartShowsTheDefaultDeclinationOnTheBarAndNoiseLimitsInCmPerSecond()
        Open(New Pd0TestFile With {.Count = 10, .WithGga = True})
        ' No saved settings: the bar holds the declination box's value in tenths, as Item2UI sets it.
        Assert.Equal(CInt(Find(Of NumericUpDown)("Numeric_Henkaku").Value * 10), Find(Of VScrollBar)("VScrollBar_Magnetic").Value)
        ' The speed limits act on velocities in cm/s.
        Assert.Equal("cm/s", Find(Of Label)("Label_Scan_NoiseFilter_MaxSpeed").Text)
        Assert.Equal("cm/s", Find(Of Label)("Label_Scan_NoiseFilter_ErrorSpeed").Text)
    End Sub

    <Fact>
    Public Sub DeclinationBarTurnsTheTrackThenRecalculates()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        UserSets("RadioButton_Settings_ADCPCompass", True)
        UserSets("RadioButton_Settings_Magnetic", True)
        UserSets("RadioButtonDrawBT", True)
        Dim shown = Shot("PictureBox_TrackVector")
        Dim data = VAt.Pblc.finalData
        Dim bar = Find(Of VScrollBar)("VScrollBar_Magnetic")
        Dim scroll = GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance)

        ' Dragged to 5.0 degrees: only the drawing turns.
        scroll.Invoke(bar, New Object() {New ScrollEventArgs(ScrollEventType.ThumbTrack, 50)})
        Application.DoEvents()
        Assert.Equal(5D, Find(Of NumericUpDown)("Numeric_Henkaku").Value)
        Assert.NotEqual(shown, Shot("PictureBox_TrackVector"))
        Assert.Same(data, VAt.Pblc.finalData)

        ' Let go: the file is recalculated with it.
        scroll.Invoke(bar, New Object() {New ScrollEventArgs(ScrollEventType.EndScroll, 50)})
        Application.DoEvents()
        Assert.Equal(5.0, VAt.Pblc.MainFormInfo.SetHenkaku)
        Assert.NotSame(data, VAt.Pblc.finalData)
    End Sub

    <Fact>
    Public Sub PanelsShowAndHide()
        Open(New Pd0TestFile With {.Count = 10, .WithGga = True, .WithVtg = True})
        Dim split = Find(Of SplitContainer)("SplitContainer_Picture")
        UserSets("RadioButtonDrawVTG", True)
        Dim vtg = Shot("PictureBox_TrackVector")

        ' The VTG view keeps one scale on both axes in the taller picture, and its track.
        Click("ToolStripButton_VisibleConter")
        AssertOneScale()
        Assert.True(split.Panel2Collapsed)
        Assert.False(VAt._mdlClicAction._ensScrollForm.Visible)
        Click("ToolStripButton_VisibleTrack")
        Assert.True(split.Panel1Collapsed)
        Assert.False(VAt._mdlClicAction._trackPointForm.Visible)
        Click("ToolStripButton_VisibleAll")
        Assert.False(split.Panel1Collapsed)
        Assert.False(split.Panel2Collapsed)
        Assert.True(VAt._mdlClicAction._trackPointForm.Visible)
        Assert.True(VAt._mdlClicAction._ensScrollForm.Visible)
        Assert.Equal(vtg, Shot("PictureBox_TrackVector"))

        ' When the panels are painted again the map's overlay lies over the map, right of the
        ' declination bar that covers the map's left edge.
        Dim map = Find(Of PictureBox)("PictureBox_TrackVector")
        Assert.True(map.Bounds.Contains(Find(Of VScrollBar)("VScrollBar_Magnetic").Bounds))
        Dim bar = Find(Of VScrollBar)("VScrollBar_Magnetic").Width
        VAt._mdlClicAction._trackPointForm.Size = New Drawing.Size(50, 50)
        split.Invalidate()
        For i = 1 To 5
            Application.DoEvents()
        Next
        Dim over = map.RectangleToScreen(map.ClientRectangle)
        Assert.Equal(New Drawing.Rectangle(over.X + bar, over.Y, over.Width - bar, over.Height), VAt._mdlClicAction._trackPointForm.Bounds)
    End Sub

    <Fact>
    Public Sub RulerMeasuresOnTheMap()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Dim ruler = Find(Of VAt.PictureCheckButton)("Button_ShowRuler")

        ' After a recalculation too, the overlay covers the map right of the declination bar
        ' that lies over its left edge: a line measures what the map's scale gives.
        Click("ToolStripButton_ReCalculate")
        Click("Button_ShowRuler")
        Assert.True(ruler.Checked)
        Dim window = RulerWindow()
        Assert.True(window IsNot Nothing AndAlso window.Visible)
        DrawLineOnMap(20, 50, 220, 50)
        ' A line to the right of the screen runs east.
        Assert.Equal(90.0, CDbl(window.Controls.Find("TextBox_Degree", True).Single().Text), 0)
        Dim onMap = 200 / VAt.classDrawTrackVector._drawPitchX
        Assert.InRange(CDbl(window.Controls.Find("TextBox_Distance", True).Single().Text), onMap - 0.01, onMap + 0.01)

        Click("Button_ShowRuler")
        Assert.False(ruler.Checked)
        Assert.Null(RulerWindow())
    End Sub

    <Fact>
    Public Sub StartHandleShowsAfterTheReadAndIsDraggedFromWhereItIsDrawn()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})
        Dim overlay = VAt._mdlClicAction._trackPointForm
        Assert.True(IsDrawn(CType(overlay.Controls.Find("TransparentPictureBox_TrackPoint", True).Single(), PictureBox).Image))

        ' The overlay starts right of the declination bar, so a map point is drawn the bar's width
        ' to the left: the start handle is pressed there and let go over the tenth point.
        Dim bar = Find(Of VScrollBar)("VScrollBar_Magnetic").Width
        Dim points = VAt.Pblc.TrackVectorLocationInfoList
        DragOnMap(CInt(points(0).X) - bar, CInt(points(0).Y), CInt(points(9).X) - bar, CInt(points(9).Y))
        Assert.Equal(points(9).EnsNo, Find(Of HScrollBar)("HScrollBar_Ensemble_Start").Value)
    End Sub

    <Fact>
    Public Sub LinePickersSetTheTrackAndFlowAxisBearings()
        Open(New Pd0TestFile With {.Count = 20, .WithGga = True})

        Click("Button_TrackLinear_ForMap")
        Assert.True(Find(Of VAt.PictureCheckButton)("Button_TrackLinear_ForMap").Checked)
        DrawLineOnMap(20, 60, 120, 60)
        Assert.Equal(90.0, CDbl(Find(Of NumericUpDown)("NumericUpDown_Linear_ManualFixed").Value), 0)
        Click("Button_TrackLinear_ForMap")
        Assert.False(Find(Of VAt.PictureCheckButton)("Button_TrackLinear_ForMap").Checked)

        Click("Button_AxisFlow_ForMap")
        ' A line going as far up the screen as to the right runs north-east.
        DrawLineOnMap(60, 150, 160, 50)
        Assert.Equal(45.0, CDbl(Find(Of NumericUpDown)("NumericUpDown_SW_ManualFixed").Value), 1)
        Click("Button_AxisFlow_ForMap")
    End Sub

    <Fact>
    Public Sub ChangesMadeByCodeDoNotRedrawAndAFixedPointSurveyHasNoFluxTab()
        Open(New Pd0TestFile With {.Count = 10, .WithGga = True})
        Dim shown = Shot("PictureBox_TrackVector")
        Dim hidden = Find(Of CheckBox)("CheckBox_TrackHihyoji")
        hidden.Checked = Not hidden.Checked
        Application.DoEvents()
        Assert.NotEqual(hidden.Checked, VAt.Pblc.MainFormInfo.TrackHihyoji)
        Assert.Equal(shown, Shot("PictureBox_TrackVector"))

        ' Without bottom track or GNSS there is no section to take the flux of.
        Open(New Pd0TestFile With {.Count = 10, .WithBottomTrack = False})
        UserSets("TabControl_Conter", VAt.Pblc.ConterTabType.FLUX)
        Assert.NotEqual(CInt(VAt.Pblc.ConterTabType.FLUX), Find(Of TabControl)("TabControl_Conter").SelectedIndex)
    End Sub

End Class
