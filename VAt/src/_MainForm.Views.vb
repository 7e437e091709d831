Option Explicit On

''' <summary>
''' The two views of the main window: the cross-section contour (its tabs, X axis by distance or
''' time, beams, percent-good choice and display check boxes) and the track/vector map (its
''' source, what it shows, zoom, vector length, the declination bar, the ruler and the line
''' pickers). A change the user makes is stored by MainFormAction.UI2Item (or in ConterInfo,
''' as cfgConterDraw does) and the view it belongs to is drawn again; changes made by code
''' (loading a file, Item2UI, another window) pass the guard IsUserSettingChange without acting.
''' </summary>
Partial Public Class _MainForm

#Region "Redraw of the views"
    ''' <summary>
    ''' True when a file is open whose track map can be drawn again from the layers already made
    ''' (as VecterDrawSettingsFormAction.RedrawTrackVector tests).
    ''' </summary>
    Private Function CanRedrawTrackVector() As Boolean
        Return (IsOpenBinaryFile OrElse (IsOpenTextFile AndAlso TextModeStyle = 2)) AndAlso
            classDrawTrackVector._trackLinePicture IsNot Nothing
    End Function

    ''' <summary>
    ''' Shows a track map rebuilt by one of classDrawTrackVector's partial updates.
    ''' </summary>
    Private Sub ShowTrackVectorPicture(picture As Image)
        PictureBox_TrackVector.Image = picture
    End Sub

    ''' <summary>
    ''' Draws the selected contour again, and the range bar over it.
    ''' </summary>
    Private Sub RedrawConterView()
        If _mdlClicAction.TextMode = False AndAlso IsOpenBinaryFile = False Then Exit Sub

        _mdlClicAction.DrawConterPicture()
        If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible Then _ensScrollForm.RedrawForm()
    End Sub

    ''' <summary>
    ''' The map shows another source (BT, GGA, VTG, combination): the canvas takes the whole track
    ''' of that source, as when the file was opened, and is drawn again.
    ''' </summary>
    Private Sub RedrawTrackVectorFromNewSource()
        If Not CanRedrawTrackVector() Then Exit Sub

        TrackVectorInfo.DragOffsetX = 0
        TrackVectorInfo.DragOffsetY = 0
        _mdlClicAction.Initialize_Canvas()
        MainFormAction.RedrawTrackVector()
    End Sub

    ''' <summary>
    ''' The contour's masking and line options go to ConterInfo, where classDrawConter reads
    ''' them, and to cfgConterDraw's twins while it is open.
    ''' </summary>
    Private Sub SetConterMaskingInfo()
        ConterInfo.CanDrawSidelobeLine = CheckBox_DisplaySidelobe.Checked
        ConterInfo.CanSidelobeDownCut = CheckBox_SideCut.Checked
        ConterInfo.CanDrawBottomLine = CheckBox_DisplayBottomLine.Checked
        ConterInfo.CanDrawBottomArea = CheckBox_DisplayBottomDraw.Checked
        ConterInfo.CanDrawSurfaceLine = CheckBox_DisplaySurfaceLine.Checked
        ConterInfo.CanDrawAirMasking = CheckBox_DisplayAirMasking.Checked

        If My.Forms.m_cfgConterDraw IsNot Nothing AndAlso cfgConterDraw.Visible Then
            cfgConterDraw.CheckBox_SideLobeByoga.Checked = ConterInfo.CanDrawSidelobeLine
            cfgConterDraw.CheckBox_SideLobeDeepCut.Checked = ConterInfo.CanSidelobeDownCut
            cfgConterDraw.CheckBox_BottomLineByoga.Checked = ConterInfo.CanDrawBottomLine
            cfgConterDraw.CheckBox_BottomDeepPaint.Checked = ConterInfo.CanDrawBottomArea
            cfgConterDraw.CheckBox_SurfaceLineByoga.Checked = ConterInfo.CanDrawSurfaceLine
            cfgConterDraw.CheckBox_AirPaintColor.Checked = ConterInfo.CanDrawAirMasking
        End If
    End Sub
#End Region

#Region "Contour tabs"
    ''' <summary>
    ''' The newly shown tab is drawn and the range bar moves over it; the flux tab (10), like the
    ''' combined track, locks the ensemble range (ChangeEnsembleSelectEnabled).
    ''' </summary>
    Private Sub TabControl_Conter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_Conter.SelectedIndexChanged
        MainFormAction.ChangeEnsembleSelectEnabled()
        If _mdlClicAction.TextMode = False AndAlso IsOpenBinaryFile = False Then Exit Sub

        _mdlClicAction.DrawConterPicture()
        If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible AndAlso TabControl_Conter.SelectedTab IsNot Nothing Then
            _ensScrollForm.Location = TabControl_Conter.SelectedTab.Controls.Item(0).PointToScreen(New Point(0, 0))
            _ensScrollForm.Size = TabControl_Conter.SelectedTab.Controls.Item(0).ClientSize
            _ensScrollForm.RedrawForm()
        End If
    End Sub

    ''' <summary>
    ''' A binary file without bottom track, GGA or VTG (a fixed-point survey) has no flux
    ''' section: its tab is not offered (DrawContour would fall back to the first tab).
    ''' </summary>
    Private Sub TabControl_Conter_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl_Conter.Selecting
        If IsOpenBinaryFile AndAlso _mdlClicAction.TextMode = False AndAlso e.TabPageIndex = ConterTabType.FLUX AndAlso
            HasBottomTrackData = False AndAlso HasGGAsomething = False AndAlso HasAnyVTGData = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the colour scale of the shown tab from the range of its data.
    ''' </summary>
    Private Sub Button_Conter_AutoColorScale_Click(sender As Object, e As EventArgs) Handles Button_Conter_AutoColorScale.Click
        If TotalEnsNum <= 0 Then MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CANTAUTOSCALE) : Exit Sub

        MainFormAction.CalcuteAutoColorScale(TabControl_Conter.SelectedIndex)
        If My.Forms.m_cfgConterDraw IsNot Nothing AndAlso cfgConterDraw.Visible Then
            ConterDrawSettingsFormAction.ScaleValue2UI(TabControl_Conter.SelectedIndex)
        End If
        RedrawConterView()
    End Sub
#End Region

#Region "Contour X axis (distance or time)"
    Private Sub RadioButton_ConterX_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton_ConterX_Kyori.CheckedChanged, RadioButton_ConterX_Jikan.CheckedChanged,
        RadioButton_ConterX_Kyori_Spaced.CheckedChanged, RadioButton_ConterX_Kyori_Picth.CheckedChanged,
        RadioButton_ConterX_Jikan_Spaced.CheckedChanged, RadioButton_ConterX_Jikan_Daily.CheckedChanged,
        RadioButton_ConterX_Jikan_Monthly.CheckedChanged, RadioButton_ConterX_Jikan_InMinutes.CheckedChanged

        ' The box of each spacing follows its choice whoever set it.
        ChangeConterXKyoriEnabled()
        ChangeConterXJikanEnabled()
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        RedrawConterView()
    End Sub

    Private Sub ComboBox_ConterX_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        ComboBox_ConterX_Kyori_SpacedCount.SelectedIndexChanged, ComboBox_ConterX_Kyori_PicthUnit.SelectedIndexChanged,
        ComboBox_ConterX_Jikan_SpacedCount.SelectedIndexChanged, ComboBox_ConterX_Jikan_Monthly.SelectedIndexChanged,
        Combo_CoX_Jikan_Daily.SelectedIndexChanged, Combo_CoX_Jikan_Min.SelectedIndexChanged

        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        RedrawConterView()
    End Sub

    ''' <summary>
    ''' The distance pitch left with a new value.
    ''' </summary>
    Private Sub TextBox_ConterX_Kyori_Picth_Validated(sender As Object, e As EventArgs) Handles TextBox_ConterX_Kyori_Picth.Validated
        If TextBox_ConterX_Kyori_Picth.IsModified = False Then Exit Sub

        MainFormAction.UI2Item()
        RedrawConterView()
    End Sub

    ''' <summary>
    ''' Only stored (MainFormInfo.ConterXScaleFixed); as on the time-series window, no drawing
    ''' reads it.
    ''' </summary>
    Private Sub CheckBox_ConterX_Kyori_MaxDistance_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConterX_Kyori_MaxDistance.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
    End Sub
#End Region

#Region "Contour beams, percent good, left-right and masking"
    ''' <summary>
    ''' The beams averaged on the correlation and echo tabs and the percent good shown on its tab.
    ''' </summary>
    Private Sub BeamAndPG_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_Beam1.CheckedChanged, CheckBox_Beam2.CheckedChanged, CheckBox_Beam3.CheckedChanged, CheckBox_Beam4.CheckedChanged,
        RadioButton_PG1.CheckedChanged, RadioButton_PG2.CheckedChanged, RadioButton_PG3.CheckedChanged, RadioButton_PG4.CheckedChanged,
        RadioButton_PG1P4.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        RedrawConterView()
    End Sub

    ''' <summary>
    ''' Reverses the distance axis of the contour (ConterInfo.CanXAxisReverse), as cfgConterDraw's
    ''' twin does.
    ''' </summary>
    Private Sub CheckBox_LRReverse_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_LRReverse.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        ConterInfo.CanXAxisReverse = CheckBox_LRReverse.Checked
        If My.Forms.m_cfgConterDraw IsNot Nothing AndAlso cfgConterDraw.Visible Then
            cfgConterDraw.CheckBox_LRReverse.Checked = CheckBox_LRReverse.Checked
        End If
        RedrawConterView()
    End Sub

    ''' <summary>
    ''' Whether a text file's axis is reversed by the bank it starts from; applied when the next
    ''' text file is opened.
    ''' </summary>
    Private Sub CheckBox_AutoLRReverse_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_AutoLRReverse.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
    End Sub

    ''' <summary>
    ''' The side-lobe line (and the cut below it), the bottom line (and the area below it), the
    ''' surface line and the air masking of the contour. The cut and the area need their line:
    ''' unticking a line unticks them too, whoever did it.
    ''' </summary>
    Private Sub ConterMasking_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_DisplaySidelobe.CheckedChanged, CheckBox_SideCut.CheckedChanged,
        CheckBox_DisplayBottomLine.CheckedChanged, CheckBox_DisplayBottomDraw.CheckedChanged,
        CheckBox_DisplaySurfaceLine.CheckedChanged, CheckBox_DisplayAirMasking.CheckedChanged

        If sender Is CheckBox_DisplaySidelobe AndAlso CheckBox_DisplaySidelobe.Checked = False Then CheckBox_SideCut.Checked = False
        If sender Is CheckBox_DisplayBottomLine AndAlso CheckBox_DisplayBottomLine.Checked = False Then CheckBox_DisplayBottomDraw.Checked = False
        If sender Is CheckBox_DisplaySidelobe OrElse sender Is CheckBox_DisplayBottomLine Then MainFormAction.ChangeConterMaskingEnabled()
        If Not IsUserSettingChange(sender) Then Exit Sub

        SetConterMaskingInfo()
        MainFormAction.UI2Item()
        RedrawConterView()
    End Sub
#End Region

#Region "Track map source"
    Private Sub RadioButtonDraw_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButtonDrawBT.CheckedChanged, RadioButtonDrawGGA.CheckedChanged,
        RadioButtonDrawVTG.CheckedChanged, RadioButtonDrawCombo.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        RedrawTrackVectorFromNewSource()
    End Sub

    ''' <summary>
    ''' Bed-load velocity vectors instead of the current's: they need a GNSS or VTG track, so the
    ''' map's sources follow (ChangeEnabledFromAction) and the map is drawn again.
    ''' </summary>
    Private Sub CheckBox_BedloadVel_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_BedloadVel.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        Dim isSameSource As Boolean = MainFormInfo.BT = RadioButtonDrawBT.Checked AndAlso MainFormInfo.GGA = RadioButtonDrawGGA.Checked AndAlso
            MainFormInfo.VTG = RadioButtonDrawVTG.Checked AndAlso MainFormInfo.Combo = RadioButtonDrawCombo.Checked
        _mdlClicAction.ChangeEnabledFromAction(Me)
        isSameSource = isSameSource AndAlso MainFormInfo.BT = RadioButtonDrawBT.Checked AndAlso MainFormInfo.GGA = RadioButtonDrawGGA.Checked AndAlso
            MainFormInfo.VTG = RadioButtonDrawVTG.Checked AndAlso MainFormInfo.Combo = RadioButtonDrawCombo.Checked
        MainFormAction.UI2Item()
        If isSameSource Then
            If CanRedrawTrackVector() Then MainFormAction.RedrawTrackVector()
        Else
            RedrawTrackVectorFromNewSource()
        End If
    End Sub
#End Region

#Region "Track map layers"
    ''' <summary>
    ''' Hides or shows the track line: only the layers are put together again.
    ''' </summary>
    Private Sub CheckBox_TrackHihyoji_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_TrackHihyoji.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        If CanRedrawTrackVector() Then ShowTrackVectorPicture(classDrawTrackVector.UpdateVectorPictureOnlyBackImage())
    End Sub

    ''' <summary>
    ''' Vectors hidden or shown, their arrowheads and their legend: the vector layer is drawn
    ''' again. The arrowheads follow cfgVectorDraw's twin (TrackVectorInfo.IsUseVectorArrow).
    ''' </summary>
    Private Sub VectorLayer_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_VectorHihyoji.CheckedChanged, CheckBox_YabaneHyozi.CheckedChanged, CheckBox_TrackVectorLegend.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        If sender Is CheckBox_YabaneHyozi Then
            TrackVectorInfo.IsUseVectorArrow = CheckBox_YabaneHyozi.Checked
            If My.Forms.m_cfgVectorDraw IsNot Nothing AndAlso cfgVectorDraw.Visible Then
                cfgVectorDraw.CheckBox_DisplayVectorLineArrow.Checked = CheckBox_YabaneHyozi.Checked
            End If
        End If
        If CanRedrawTrackVector() Then ShowTrackVectorPicture(classDrawTrackVector.UpdateVectorPictureOnlyVectorLine())
    End Sub

    ''' <summary>
    ''' The grid, its division and the north arrow lie on the grid layer.
    ''' </summary>
    Private Sub GridLayer_Changed(sender As Object, e As EventArgs) Handles _
        CheckBoxGrid.CheckedChanged, ComboBox_GridCount.SelectedIndexChanged, CheckBox_ShowDirection.CheckedChanged

        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        If CanRedrawTrackVector() Then ShowTrackVectorPicture(classDrawTrackVector.UpdateVectorPictureOnlyGridLine())
    End Sub

    Private Sub CheckBox_PointCloud_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_PointCloud.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        VecterDrawSettingsFormAction.RedrawTrackVector(False)
    End Sub

    ''' <summary>
    ''' The background map under the track: its corners give the canvas when it is shown.
    ''' </summary>
    Private Sub CheckBox_TrackVectorMap_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_TrackVectorMap.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
        If CanRedrawTrackVector() Then
            classDrawTrackVector.DrawTrackVector(True)
            If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then _trackPointForm.RedrawForm()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the map's coordinates (and its background) for the next file opened
    ''' (checkFragZahyoRock, LoadSelectFile).
    ''' </summary>
    Private Sub CheckBox_ZahyoRock_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ZahyoRock.CheckedChanged
        If Not IsUserSettingChange(sender) Then Exit Sub

        MainFormAction.UI2Item()
    End Sub
#End Region

#Region "Track map zoom and vector length"
    ''' <summary>
    ''' One zoom step of the track map, as the mouse wheel on the map does (SelectPointActionForm):
    ''' levels run from 4 to 69, and the map does not zoom while its background is shown.
    ''' </summary>
    Private Sub ZoomTrackVector(isZoomIn As Boolean)
        If Not CanRedrawTrackVector() OrElse CheckBox_TrackVectorMap.Checked Then Exit Sub

        Integer.TryParse(TextBox_NowZoomlevel_now.Text, mdlData.nowZoomLevel)
        Integer.TryParse(TextBox_FullScaleLavel.Text, mdlData.FullScaleLevel)
        If isZoomIn Then
            If 69 <= mdlData.nowZoomLevel Then Exit Sub
            mdlData.nowZoomLevel += 1
            If MainFormAction.SetZoomLatLng() = False Then
                mdlData.nowZoomLevel -= 1
                Exit Sub
            End If
        Else
            If mdlData.nowZoomLevel <= 4 Then Exit Sub
            mdlData.nowZoomLevel -= 1
            MainFormAction.SetZoomLatLng()
        End If
        VecterDrawSettingsFormAction.RedrawTrackVector(True)
    End Sub

    Private Sub ToolStripButton_ZoomUp_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ZoomUp.Click
        ZoomTrackVector(True)
    End Sub

    Private Sub ToolStripButton_ZoomDown_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ZoomDown.Click
        ZoomTrackVector(False)
    End Sub

    ''' <summary>
    ''' Back to the whole track, undragged, as when the file was opened.
    ''' </summary>
    Private Sub ToolStripButton_ResetZoom_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ResetZoom.Click
        RedrawTrackVectorFromNewSource()
    End Sub

    ''' <summary>
    ''' Lengthens or shortens the map's vectors one step (25 px per step for the top of the
    ''' scale), the bed-load ones while they are shown; as on the time-series window, not below 1.
    ''' </summary>
    Private Sub ChangeVectorLineLevel(stepLevel As Integer)
        If CheckBox_BedloadVel.Checked Then
            mdlData.BedloadVectorLineLevel = Math.Max(1, mdlData.BedloadVectorLineLevel + stepLevel)
        Else
            mdlData.VectorLineLevel = Math.Max(1, mdlData.VectorLineLevel + stepLevel)
        End If
        If CanRedrawTrackVector() Then ShowTrackVectorPicture(classDrawTrackVector.UpdateVectorPictureOnlyVectorLine())
    End Sub

    Private Sub ToolStripButton_VectorLineExtend_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VectorLineExtend.Click
        ChangeVectorLineLevel(1)
    End Sub

    Private Sub ToolStripButton_VectorLineShrink_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VectorLineShrink.Click
        ChangeVectorLineLevel(-1)
    End Sub
#End Region

#Region "Declination bar"
    ''' <summary>
    ''' The bar beside the map holds the magnetic declination in tenths of a degree (Item2UI) and
    ''' sets Numeric_Henkaku, whose use it follows: while it is dragged the bottom-track line is
    ''' only turned by the change from the stored declination, and when it is let go the file is
    ''' recalculated with the new one.
    ''' </summary>
    Private Sub VScrollBar_Magnetic_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar_Magnetic.Scroll
        If Not IsOpenBinaryFile OrElse Not Numeric_Henkaku.Enabled Then Exit Sub

        Numeric_Henkaku.Value = CDec(e.NewValue / 10)
        If e.Type = ScrollEventType.EndScroll Then
            MainFormAction.UI2Item()
            MagneticWkValue = 0
            _mdlClicAction.ReCalculateAction()
        ElseIf Not CheckBox_TrackLinear.Checked Then
            MagneticWkValue = Convert.ToSingle(Numeric_Henkaku.Value - CDec(MainFormInfo.SetHenkaku))
            classDrawTrackVector.DrawTrackVector(False)
            If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then _trackPointForm.RedrawForm()
        End If
    End Sub
#End Region

#Region "Ruler and line pickers"
    ''' <summary>
    ''' Measures distance and bearing between two clicks on the map; RulerInfoForm shows them, and
    ''' closing it ends the ruler as this button does.
    ''' </summary>
    Private Sub Button_ShowRuler_Click(sender As Object, e As EventArgs) Handles Button_ShowRuler.Click
        If _trackPointForm Is Nothing Then Exit Sub

        Button_ShowRuler.Checked = Not Button_ShowRuler.Checked
        If Button_ShowRuler.Checked Then
            _trackPointForm.BeginRulerLineSelect()
            RulerInfoForm.Show(Me)
        ElseIf My.Forms.m_RulerInfoForm IsNot Nothing AndAlso RulerInfoForm.Visible Then
            RulerInfoForm.Close()
        Else
            _trackPointForm.EndRulerLineSelect()
        End If
    End Sub

    ''' <summary>
    ''' Picks the straight line of the track on the map: its bearing goes to
    ''' NumericUpDown_Linear_ManualFixed (cfgDischarge's Button_Linear_ForMap is the twin).
    ''' </summary>
    Private Sub Button_TrackLinear_ForMap_Click(sender As Object, e As EventArgs) Handles Button_TrackLinear_ForMap.Click
        If _trackPointForm Is Nothing Then Exit Sub

        Button_TrackLinear_ForMap.Checked = Not Button_TrackLinear_ForMap.Checked
        If Button_TrackLinear_ForMap.Checked Then
            _trackPointForm.BeginTrackLinearLineSelect(False)
        Else
            _trackPointForm.EndTrackLinearLineSelect(False)
        End If
    End Sub

    ''' <summary>
    ''' Picks the cross-section line on the map: its bearing goes to NumericUpDown_SW_ManualFixed
    ''' (cfgDischarge's Button_AxisFlow_ForMap is the twin).
    ''' </summary>
    Private Sub Button_AxisFlow_ForMap_Click(sender As Object, e As EventArgs) Handles Button_AxisFlow_ForMap.Click
        If _trackPointForm Is Nothing Then Exit Sub

        Button_AxisFlow_ForMap.Checked = Not Button_AxisFlow_ForMap.Checked
        If Button_AxisFlow_ForMap.Checked Then
            _trackPointForm.BeginAxisFlowLineSelect(False)
        Else
            _trackPointForm.EndAxisFlowLineSelect(False)
        End If
    End Sub
#End Region

#Region "Picture panels"
    ''' <summary>
    ''' The overlays are windows of their own: when the picture panels are painted (moved, resized,
    ''' the splitter dragged) they are put back over the map and the shown contour.
    ''' </summary>
    Private Sub SplitContainer_Picture_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer_Picture.Paint
        If _mdlClicAction.TextMode = False AndAlso IsOpenBinaryFile = False Then Exit Sub

        If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then
            Dim left As Integer = If(VScrollBar_Magnetic.Visible, VScrollBar_Magnetic.Width, 0)
            _trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New Point(left, 0))
            _trackPointForm.Size = New Size(PictureBox_TrackVector.ClientSize.Width - left, PictureBox_TrackVector.ClientSize.Height)
        End If
        If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible AndAlso TabControl_Conter.SelectedTab IsNot Nothing Then
            _ensScrollForm.Location = TabControl_Conter.SelectedTab.Controls.Item(0).PointToScreen(New Point(0, 0))
            _ensScrollForm.Size = TabControl_Conter.SelectedTab.Controls.Item(0).ClientSize
        End If
    End Sub
#End Region

End Class
