''' <summary>
''' Moves vector and track drawing settings between the shared TrackVectorInfo object and the
''' controls of the cfgVectorDraw form, and computes automatic color-scale ticks. Item2UI fills the
''' form and UI2Item reads it back. Both walk the four color tabs through GetColorInfo and
''' SetColorInfo, which find controls by names built from a per-tab suffix (Vec, Bed, T, Point).
''' GetPositionData and SetPositionData snapshot and restore label positions and fonts through
''' module fields. The CalcAuto and CalcuteAuto routines filter loaded data, round a maximum, split
''' the range into six steps and write seven ticks into the selected tab through ScaleValue2UI. The
''' per-file color grid and TrackLineInfoList must be built together, by SetColorFileSelect or
''' Item2UI, before UI2Item copies grid rows into the list by index.
''' </summary>
Public Module VecterDrawSettingsFormAction

#Region "パブリック関数"

    Dim _conterlineInfoList As List(Of ConterLineInfoClass) = Nothing

    ''' <summary>
    ''' Prepares the form by rebuilding the per-file color grid and TrackLineInfoList from the main
    ''' form's file list.
    ''' </summary>
    Public Sub InitializeForm()
        SetColorFileSelect()
    End Sub

    ''' <summary>
    ''' ファイル選択
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetColorFileSelect()
        Dim dataGridView As DataGridView = cfgVectorDraw.DataGridView_FileColorSelect
        ' The rows are cleared and the data source is detached so that RowCount can be set by hand
        ' further down. WinForms does not allow manual row changes on a bound grid.
        dataGridView.Rows.Clear()
        dataGridView.DataSource = Nothing

        ' The list is replaced rather than cleared, so any colors picked earlier are dropped. Each
        ' file is then given a fresh entry below.
        TrackLineInfoList = Nothing
        TrackLineInfoList = New List(Of TrackLineInfoClass)

        ' With no files, both the grid and the list stay empty, and Item2UI later shows zero rows.
        If _MainForm.DataGridView_FileList.RowCount < 1 Then
            Exit Sub
        End If

        ' The row count is matched to the main list so that index i refers to the same file in
        ' both grids and in TrackLineInfoList.
        dataGridView.RowCount = _MainForm.DataGridView_FileList.RowCount

        Dim iTotal As Integer = _MainForm.DataGridView_FileList.Rows.Count
        Dim iZ As Integer = dataGridView.Rows.Count

        Dim cellfilename(iTotal - 1) As String

        ' iZ is read after RowCount was set, so this branch adds rows only if the grid still ended
        ' up shorter than the main list.
        If iTotal > iZ Then
            For ii As Integer = iZ To -1 + iTotal
                dataGridView.Rows.Add()
            Next
        End If

        ' Column 1 of the main list supplies the file name. Here, column 1 only shows a swatch
        ' through its back color: yellow on screen, while the list entry starts as red. UI2Item
        ' copies the cell color into the list when track colors are enabled.
        For i As Integer = 0 To dataGridView.RowCount - 1
            dataGridView(0, i).Value = _MainForm.DataGridView_FileList(1, i).Value.ToString
            dataGridView(1, i).Style.BackColor = Color.Yellow
            ' The name is read back from the cell just written, so list entry i and grid row i
            ' always carry the same file name.
            TrackLineInfoList.Add(New TrackLineInfoClass(cfgVectorDraw.DataGridView_FileColorSelect(0, i).Value.ToString(), Color.Red))
        Next

    End Sub

    ''' <summary>
    ''' Pushes TrackVectorInfo into the form's controls, the reverse of UI2Item. Assigning a
    ''' NumericUpDown.Value throws if the stored value lies outside that control's Minimum and
    ''' Maximum, so stored settings must fit the control ranges.
    ''' </summary>
    Public Sub Item2UI()
        Dim vectorInfo As TrackVectorPictureInfoClass = TrackVectorInfo

        With cfgVectorDraw
            ' Arrow
            .NumericUpDown_VectorRotate.Value = vectorInfo.VectorRotate

            .CheckBox_DisplayVectorLineArrow.Checked = vectorInfo.IsUseVectorArrow
            .NumericUpDown_VectorLineArrowWidth.Value = vectorInfo.VectorArrowWidth
            .NumericUpDown_VectorLineArrowDegrees.Value = vectorInfo.VectorArrowDegrees

            .TextBox_OffsetX.Text = vectorInfo.OffsetX.ToString
            .TextBox_OffsetY.Text = vectorInfo.OffsetY.ToString
            .TextBox_MarginUD.Text = vectorInfo.MarginUD.ToString
            .TextBox_MarginLR.Text = vectorInfo.MarginLR.ToString
            .Button_TrackLineColorBT.BackColor = vectorInfo.TrackLineColorBT
            .NumericUpDown_TrackLineWidthBT.Value = vectorInfo.TrackLineWidthBT
            .Button_TrackLineColorGGA.BackColor = vectorInfo.TrackLineColorGGA
            .Check_RTKfix.Checked = vectorInfo.UseTrackLineNotRTK
            .NumericUpDown_TrackLineWidthGGA.Value = vectorInfo.TrackLineWidthGGA
            .CheckBox_TrackColorSetting.Checked = vectorInfo.IsUseTrackLineABT

            ' The VTG color and width are overwritten with fixed values (RGB 0,192,0 and width 2)
            ' before being shown, so each call to Item2UI replaces whatever was stored for them.
            vectorInfo.TrackLineColorVTG = Color.FromArgb(0, 192, 0)
            vectorInfo.TrackLineWidthVTG = 2
            .Button_TrackLineColorVTG.BackColor = vectorInfo.TrackLineColorVTG
            .NumericUpDown_TrackLineWidthVTG.Value = vectorInfo.TrackLineWidthVTG
            ' Only true flags are applied. Radio buttons in one container uncheck each other, so
            ' if several flags are true the last one applied wins, in the order Depth, then Beam,
            ' then Mono. If all flags are false, the radios keep their current state.
            If (vectorInfo.PointCloud_Mono = True) Then
                .Radio_PointCloud_Mono.Checked = True
            End If
            If (vectorInfo.PointCloud_Beam = True) Then
                .Radio_PointCloud_Beam.Checked = True
            End If
            If (vectorInfo.PointCloud_Depth = True) Then
                .Radio_PointCloud_Depth.Checked = True
            End If
        End With

        '補正色
        For ii As TrackVectorSettingsTabType = TrackVectorSettingsTabType.VectorColor To TrackVectorSettingsTabType.TrackColorPoint
            ' The loop steps through the enum values from VectorColor to TrackColorPoint, covering
            ' the four color tabs. Each GetColorInfo call fills one tab and redraws its gradation
            ' bar.
            GetColorInfo(ii)
        Next


        ' The codes 0 to 3 select the velocity, N, E or ABT flux radio. Any other value leaves the
        ' radios unchanged.
        Select Case vectorInfo.VectorColorDataType
            Case 0
                cfgVectorDraw.RadioButton_VectorVelocity.Checked = True
            Case 1
                cfgVectorDraw.RadioButton_VectorN.Checked = True
            Case 2
                cfgVectorDraw.RadioButton_VectorE.Checked = True
            Case 3
                cfgVectorDraw.RadioButton_VectorAbtFlux.Checked = True
        End Select

        With cfgVectorDraw

            .CheckBox_UseTrackColor.Checked = vectorInfo.CanUseTrackLineColor
            ' The grid is rebuilt from TrackLineInfoList, so the names and swatch colors shown
            ' come from the list and not from the main file grid.
            If TrackLineInfoList Is Nothing Then
                .DataGridView_FileColorSelect.RowCount = 0
            Else
                .DataGridView_FileColorSelect.RowCount = TrackLineInfoList.Count
                For nn As Integer = 0 To TrackLineInfoList.Count - 1
                    .DataGridView_FileColorSelect(0, nn).Value = TrackLineInfoList(nn).FileName
                    .DataGridView_FileColorSelect(1, nn).Style.BackColor = TrackLineInfoList(nn).UseColor
                Next
            End If

            ' 点群データ
            .NumericUpDown_PointCloudSize.Value = vectorInfo.PointSize
            .TextBox_Unit_PointCloud.Text = vectorInfo.PointUnit

            ' ColorInfosB is addressed with indexes 0 to 5, giving six beam colors. UI2Item writes
            ' back to the same indexes from the same buttons.
            .Button_Point_single.BackColor = TrackVectorInfo.PointCloudColorInfo.MonoColorInfo

            .Button_Point_B1.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(1)
            .Button_Point_B2.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(2)
            .Button_Point_B3.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(3)
            .Button_Point_B4.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(4)
            .Button_Point_B5.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(5)
            .Button_Point_B0.BackColor = TrackVectorInfo.PointCloudColorInfo.ColorInfosB(0)

            ' The arrow check box is set again here from MainFormInfo.YabaneHyozi, which overrides
            ' the IsUseVectorArrow value assigned near the start.
            .CheckBox_DisplayVectorLineArrow.Checked = MainFormInfo.YabaneHyozi

        End With
    End Sub

    ''' <summary>
    ''' Reads the form back into TrackVectorInfo. NumericUpDown.Value is a Decimal and is converted
    ''' implicitly to each property's type.
    ''' </summary>
    Public Sub UI2Item()
        Dim vectorInfo As TrackVectorPictureInfoClass = TrackVectorInfo

        With cfgVectorDraw

            ' Arrow
            vectorInfo.VectorRotate = .NumericUpDown_VectorRotate.Value

            vectorInfo.IsUseVectorArrow = .CheckBox_DisplayVectorLineArrow.Checked
            vectorInfo.VectorArrowWidth = .NumericUpDown_VectorLineArrowWidth.Value
            vectorInfo.VectorArrowDegrees = .NumericUpDown_VectorLineArrowDegrees.Value
            ' Integer.TryParse writes 0 when the text is not a whole number. A blank box or text
            ' such as 1.5 therefore stores 0 for the offset or margin instead of keeping the
            ' previous value.
            Integer.TryParse(.TextBox_OffsetX.Text.Trim, vectorInfo.OffsetX)
            Integer.TryParse(.TextBox_OffsetY.Text.Trim, vectorInfo.OffsetY)
            Integer.TryParse(.TextBox_MarginUD.Text.Trim, vectorInfo.MarginUD)
            Integer.TryParse(.TextBox_MarginLR.Text.Trim, vectorInfo.MarginLR)
            vectorInfo.TrackLineColorBT = .Button_TrackLineColorBT.BackColor
            vectorInfo.TrackLineWidthBT = .NumericUpDown_TrackLineWidthBT.Value
            vectorInfo.TrackLineColorGGA = .Button_TrackLineColorGGA.BackColor
            vectorInfo.TrackLineWidthGGA = .NumericUpDown_TrackLineWidthGGA.Value
            vectorInfo.IsUseTrackLineABT = .CheckBox_TrackColorSetting.Checked
            vectorInfo.UseTrackLineNotRTK = .Check_RTKfix.Checked

            vectorInfo.TrackLineColorVTG = .Button_TrackLineColorVTG.BackColor
            vectorInfo.TrackLineWidthVTG = .NumericUpDown_TrackLineWidthVTG.Value
        End With


        '補正色
        For ii As TrackVectorSettingsTabType = TrackVectorSettingsTabType.VectorColor To TrackVectorSettingsTabType.TrackColorPoint
            ' This uses the same four-tab enum range as Item2UI. Each SetColorInfo call reads one
            ' tab's buttons, cut value, scales, unit and width into its CommonDrawInfoClass.
            SetColorInfo(ii)
        Next

        ' 色設定変数
        Dim select_colorType As Boolean = True

        ' 比較する
        Select Case select_colorType
            ' （V）
            Case cfgVectorDraw.RadioButton_VectorVelocity.Checked
                ' Select Case on True runs the first Case whose radio is checked, in the listed
                ' order. If none is checked, VectorColorDataType keeps its previous value. The
                ' codes 0 to 3 are the ones Item2UI maps back to the radios.
                vectorInfo.VectorColorDataType = 0
            ' （N）
            Case cfgVectorDraw.RadioButton_VectorN.Checked
                vectorInfo.VectorColorDataType = 1
            ' （E）
            Case cfgVectorDraw.RadioButton_VectorE.Checked
                vectorInfo.VectorColorDataType = 2
            ' （ABTフラックス）
            Case cfgVectorDraw.RadioButton_VectorAbtFlux.Checked
                vectorInfo.VectorColorDataType = 3
        End Select

        ' ファイル選択
        vectorInfo.CanUseTrackLineColor = cfgVectorDraw.CheckBox_UseTrackColor.Checked
        ' Grid rows are copied only when track colors are enabled. Row nn writes
        ' TrackLineInfoList(nn), so the list must have at least as many entries as the grid has
        ' rows. SetColorFileSelect and Item2UI both leave the two sizes equal.
        If vectorInfo.CanUseTrackLineColor Then
            If 0 < cfgVectorDraw.DataGridView_FileColorSelect.RowCount Then
                For nn As Integer = 0 To cfgVectorDraw.DataGridView_FileColorSelect.RowCount - 1
                    TrackLineInfoList(nn).FileName = cfgVectorDraw.DataGridView_FileColorSelect(0, nn).Value.ToString
                    TrackLineInfoList(nn).UseColor = cfgVectorDraw.DataGridView_FileColorSelect(1, nn).Style.BackColor
                Next
            End If
        End If

        ' 点群データ
        Dim pointGroup As Boolean = True

        ' 比較する
        Select Case pointGroup
            ' 単色
            Case cfgVectorDraw.Radio_PointCloud_Mono.Checked
                ' The same first-checked-radio pattern applies here: 0 for single color, 1 for
                ' beam pattern, 2 for depth. With none checked, the old code stays.
                vectorInfo.PointColorDataType = 0
            ' BeamPattern
            Case cfgVectorDraw.Radio_PointCloud_Beam.Checked
                vectorInfo.PointColorDataType = 1
            ' Depth
            Case cfgVectorDraw.Radio_PointCloud_Depth.Checked
                vectorInfo.PointColorDataType = 2
        End Select

        vectorInfo.PointSize = cfgVectorDraw.NumericUpDown_PointCloudSize.Value
        vectorInfo.PointUnit = cfgVectorDraw.TextBox_Unit_PointCloud.Text
        ' The three flags are stored separately from PointColorDataType because Item2UI restores
        ' the radios from these flags, not from the code.
        vectorInfo.PointCloud_Mono = cfgVectorDraw.Radio_PointCloud_Mono.Checked
        vectorInfo.PointCloud_Beam = cfgVectorDraw.Radio_PointCloud_Beam.Checked
        vectorInfo.PointCloud_Depth = cfgVectorDraw.Radio_PointCloud_Depth.Checked

        ' 目盛り
        cfgVectorDraw.TextBox_ColorScale1_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(0).Scale
        ' Scale boxes 1 to 7 of the point tab are written here from ColorInfos(0) to (6).
        ' SetColorInfo parsed those values from these same boxes just before, so the text is
        ' replaced by the stored number (0 where parsing failed).
        cfgVectorDraw.TextBox_ColorScale2_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(1).Scale
        cfgVectorDraw.TextBox_ColorScale3_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(2).Scale
        cfgVectorDraw.TextBox_ColorScale4_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(3).Scale
        cfgVectorDraw.TextBox_ColorScale5_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(4).Scale
        cfgVectorDraw.TextBox_ColorScale6_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(5).Scale
        cfgVectorDraw.TextBox_ColorScale7_Point.Text = vectorInfo.PointCloudColorInfo.ColorInfos(6).Scale

        ' The single color and the six beam colors come from button back colors, using the same
        ' ColorInfosB indexes 0 to 5 that Item2UI fills.
        TrackVectorInfo.PointCloudColorInfo.MonoColorInfo = cfgVectorDraw.Button_Point_single.BackColor

        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(1) = cfgVectorDraw.Button_Point_B1.BackColor
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(2) = cfgVectorDraw.Button_Point_B2.BackColor
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(3) = cfgVectorDraw.Button_Point_B3.BackColor
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(4) = cfgVectorDraw.Button_Point_B4.BackColor
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(5) = cfgVectorDraw.Button_Point_B5.BackColor
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(0) = cfgVectorDraw.Button_Point_B0.BackColor

    End Sub

    ''' <summary>
    ''' This is a module-level snapshot of the label and legend positions and fonts. GetPositionData
    ''' fills it and SetPositionData writes it back. Only one snapshot exists, so a second
    ''' GetPositionData overwrites the first.
    ''' </summary>
    Dim _xScaleLabelPositionX As Integer = 0
    Dim _xScaleLabelPositionY As Integer = 0
    Dim _yTitleLabelPositionX As Integer = 0
    Dim _yTitleLabelPositionY As Integer = 0
    Dim _yScaleLabelPositionX As Integer = 0
    Dim _yScaleLabelPositionY As Integer = 0
    Dim _legendPositionX As Integer = 0
    Dim _legendPositionY As Integer = 0

    Dim _xScaleLabelFontName As String = String.Empty
    Dim _xScaleLabelFontSize As Integer = 0
    Dim _yTitleLabelFontName As String = String.Empty
    Dim _yTitleLabelFontSize As Integer = 0
    Dim _yScaleLabelFontName As String = String.Empty
    Dim _yScaleLabelFontSize As Integer = 0
    Dim _legendLabelFontName As String = String.Empty
    Dim _legendLabelFontSize As Integer = 0

    ''' <summary>
    ''' Copies the current positions and fonts from TrackVectorInfo into the snapshot fields. It
    ''' should run before SetPositionData; otherwise SetPositionData writes the initial defaults
    ''' back.
    ''' </summary>
    Public Sub GetPositionData()
        _xScaleLabelPositionX = TrackVectorInfo.XScaleLabelPositionX
        _xScaleLabelPositionY = TrackVectorInfo.XScaleLabelPositionY
        _yScaleLabelPositionX = TrackVectorInfo.YScaleLabelPositionX
        _yScaleLabelPositionY = TrackVectorInfo.YScaleLabelPositionY
        _yTitleLabelPositionX = TrackVectorInfo.YTitleLabelPositionX
        _yTitleLabelPositionY = TrackVectorInfo.YTitleLabelPositionY
        _legendPositionX = TrackVectorInfo.LegendPositionX
        _legendPositionY = TrackVectorInfo.LegendPositionY

        _xScaleLabelFontName = TrackVectorInfo.XScaleLabelFontName
        _yScaleLabelFontName = TrackVectorInfo.YScaleLabelFontName
        _yTitleLabelFontName = TrackVectorInfo.YTitleLabelFontName
        _legendLabelFontName = TrackVectorInfo.LegendLabelFontName

        _xScaleLabelFontSize = TrackVectorInfo.XScaleLabelFontSize
        _yScaleLabelFontSize = TrackVectorInfo.YScaleLabelFontSize
        _yTitleLabelFontSize = TrackVectorInfo.YTitleLabelFontSize
        _legendLabelFontSize = TrackVectorInfo.LegendLabelFontSize
    End Sub

    ''' <summary>
    ''' Restores the snapshot into TrackVectorInfo, the exact reverse of GetPositionData, field by
    ''' field.
    ''' </summary>
    Public Sub SetPositionData()
        TrackVectorInfo.XScaleLabelPositionX = _xScaleLabelPositionX
        TrackVectorInfo.XScaleLabelPositionY = _xScaleLabelPositionY
        TrackVectorInfo.YScaleLabelPositionX = _yScaleLabelPositionX
        TrackVectorInfo.YScaleLabelPositionY = _yScaleLabelPositionY
        TrackVectorInfo.YTitleLabelPositionX = _yTitleLabelPositionX
        TrackVectorInfo.YTitleLabelPositionY = _yTitleLabelPositionY
        TrackVectorInfo.LegendPositionX = _legendPositionX
        TrackVectorInfo.LegendPositionY = _legendPositionY

        TrackVectorInfo.XScaleLabelFontName = _xScaleLabelFontName
        TrackVectorInfo.YScaleLabelFontName = _yScaleLabelFontName
        TrackVectorInfo.YTitleLabelFontName = _yTitleLabelFontName
        TrackVectorInfo.LegendLabelFontName = _legendLabelFontName

        TrackVectorInfo.XScaleLabelFontSize = _xScaleLabelFontSize
        TrackVectorInfo.YScaleLabelFontSize = _yScaleLabelFontSize
        TrackVectorInfo.YTitleLabelFontSize = _yTitleLabelFontSize
        TrackVectorInfo.LegendLabelFontSize = _legendLabelFontSize
    End Sub

    ''' <summary>
    ''' Fills one color tab from its CommonDrawInfoClass: ten color buttons, the cut value, seven
    ''' scale boxes, the unit and the line width. It then redraws the gradation bar. Each control is
    ''' located by a name built from typeName, and any control that is not found is skipped.
    ''' </summary>
    Public Sub GetColorInfo(tabType As Integer)
        Dim vectorDrawInfo As CommonDrawInfoClass = GetVectorDrawInfo(tabType)

        Dim colorInfo As ColorInfo = Nothing
        Dim labelAdd As String = String.Empty
        Dim colorBtn As Button = Nothing
        Dim typeName As String = String.Empty

        ' typeName is the suffix that every control name on this tab ends with. For example, the
        ' Min button on the vector tab is named Button_ColorMin_Vec.
        Select Case tabType
            Case TrackVectorSettingsTabType.VectorColor
                typeName = "Vec"
            Case TrackVectorSettingsTabType.BedVectorColor
                typeName = "Bed"
            Case TrackVectorSettingsTabType.TrackColorABT
                typeName = "T"
            Case TrackVectorSettingsTabType.TrackColorPoint
                typeName = "Point"
        End Select

        ' The tab is fetched by index, so each enum value must equal its tab's position in
        ' TabControl_ColorSettings.
        Dim colorTab As TabPage = _
            cfgVectorDraw.TabControl_ColorSettings.TabPages(tabType)

        ' There are ten slots: 0 is Min, 1 to 7 map to ColorInfos(0) to (6), 8 is Max and 9 is
        ' Bad. For example, ii = 3 looks up Button_Color3_<suffix> and reads ColorInfos(2).
        For ii As Integer = 0 To 9
            Select Case ii
                Case 0
                    labelAdd = "Min"
                    colorInfo = vectorDrawInfo.MinColorInfo
                Case 8
                    labelAdd = "Max"
                    colorInfo = vectorDrawInfo.MaxColorInfo
                Case 9
                    labelAdd = "Bad"
                    colorInfo = vectorDrawInfo.BadColorInfo
                Case Else
                    ' The integer is converted to text, so the button name carries the plain
                    ' digit, for example Button_Color5_Bed.
                    labelAdd = ii
                    colorInfo = vectorDrawInfo.ColorInfos(ii - 1)
            End Select

            colorBtn = GetTabColorButton(colorTab, labelAdd, typeName)
            If colorBtn IsNot Nothing Then

                ' Alpha is forced to 255 so the button always shows an opaque color built from the
                ' stored R, G and B.
                colorBtn.BackColor = Color.FromArgb(255, colorInfo.R, colorInfo.G, colorInfo.B)
            End If
        Next

        ' Cutの値
        Dim badColorScaleBox As Control =
            colorTab.Controls.Find("TextBox_ColorScaleMax_" & typeName, False).FirstOrDefault
        ' The cut value lives in the box named TextBox_ColorScaleMax_<suffix>. Find is called with
        ' False, so only direct children of the tab page are searched.
        If badColorScaleBox IsNot Nothing Then
            badColorScaleBox.Text = vectorDrawInfo.BadColorFilter.ToString
        End If

        '目盛 
        Dim scaleBox As TextBox = Nothing
        Dim scaleControlName As String = String.Empty

        ' Scale boxes are matched by the prefix TextBox_ColorScale{n}_, so any suffix is accepted.
        ' If several controls match, the last one in the tab's Controls order is used.
        For ii As Integer = 1 To 7
            scaleControlName = String.Format("TextBox_ColorScale{0}_", ii)
            For Each ctrl As Control In colorTab.Controls
                If ctrl.Name.StartsWith(scaleControlName) Then
                    scaleBox = CType(ctrl, TextBox)
                End If
            Next
            If scaleBox IsNot Nothing Then
                scaleBox.Text = vectorDrawInfo.ColorInfos(ii - 1).Scale.ToString
            End If
        Next

        '単位
        Dim unitControlName As String = String.Format("TextBox_Unit_{0}", typeName)

        Dim unitControl As Control =
            colorTab.Controls.Find(unitControlName, False).FirstOrDefault
        If unitControl IsNot Nothing Then
            unitControl.Text = vectorDrawInfo.UnitText
        End If


        '線幅
        Dim lineWidthControlName As String = String.Format("NumericUpDown_LineWidth_{0}", typeName)
        ' Assigning Value throws if LineWidth lies outside the NumericUpDown range.
        Dim LineWidthControl As Control = colorTab.Controls.Find(lineWidthControlName, False).FirstOrDefault
        If LineWidthControl IsNot Nothing Then
            CType(LineWidthControl, NumericUpDown).Value = vectorDrawInfo.LineWidth
        End If

        ' カラーグラデーションの描画
        DrawColorGradationPicture(tabType)

    End Sub

    ''' <summary>
    ''' The reverse of GetColorInfo: reads colors, the cut value, scales, the unit and the line
    ''' width from one tab into its CommonDrawInfoClass. Both methods use the same slot layout (0
    ''' Min, 1 to 7 ColorInfos, 8 Max, 9 Bad), so they must change together.
    ''' </summary>
    Public Sub SetColorInfo(tabType As Integer)
        Dim vectorDrawInfo As CommonDrawInfoClass = GetVectorDrawInfo(tabType)

        Dim typeName As String = String.Empty

        Select Case tabType
            Case TrackVectorSettingsTabType.VectorColor
                typeName = "Vec"
            Case TrackVectorSettingsTabType.BedVectorColor
                typeName = "Bed"
            Case TrackVectorSettingsTabType.TrackColorABT
                typeName = "T"
            Case TrackVectorSettingsTabType.TrackColorPoint
                typeName = "Point"
        End Select

        Dim colorTab As TabPage =
            cfgVectorDraw.TabControl_ColorSettings.TabPages(tabType)

        Dim indexColors As New List(Of Color)
        Dim colorInfoType As String
        ' myFnc.GetIdxColor receives the tab, the slot label and the suffix. The position in
        ' indexColors equals indexNum, which the assignments below rely on.
        For indexNum As Integer = 0 To 9
            ' The number becomes its text (for example "4"), and slots 0, 8 and 9 are then renamed
            ' to Min, Max and Bad.
            colorInfoType = indexNum
            If indexNum = 0 Then
                colorInfoType = "Min"
            End If
            If indexNum = 8 Then
                colorInfoType = "Max"
            End If
            If indexNum = 9 Then
                colorInfoType = "Bad"
            End If
            indexColors.Add(myFnc.GetIdxColor(colorTab, colorInfoType, typeName))
        Next

        ' Only R, G and B are stored. The alpha of the button color is not kept, and GetColorInfo
        ' restores it as 255.
        vectorDrawInfo.MinColorInfo.R = indexColors(0).R
        vectorDrawInfo.MinColorInfo.G = indexColors(0).G
        vectorDrawInfo.MinColorInfo.B = indexColors(0).B
        vectorDrawInfo.MaxColorInfo.R = indexColors(8).R
        vectorDrawInfo.MaxColorInfo.G = indexColors(8).G
        vectorDrawInfo.MaxColorInfo.B = indexColors(8).B
        vectorDrawInfo.BadColorInfo.R = indexColors(9).R
        vectorDrawInfo.BadColorInfo.G = indexColors(9).G
        vectorDrawInfo.BadColorInfo.B = indexColors(9).B

        ' Slot ii maps to ColorInfos(ii - 1): indexColors(1) fills ColorInfos(0), up to
        ' indexColors(7) filling ColorInfos(6).
        For ii As Integer = 1 To 7
            vectorDrawInfo.ColorInfos(ii - 1).R = indexColors(ii).R
            vectorDrawInfo.ColorInfos(ii - 1).G = indexColors(ii).G
            vectorDrawInfo.ColorInfos(ii - 1).B = indexColors(ii).B
        Next

        ' Cutの値
        Dim cutScaleValue As String = String.Format("TextBox_ColorScaleMax_{0}", typeName)
        Dim paramControlsCutValue As Control =
            colorTab.Controls.Find(cutScaleValue, False).FirstOrDefault
        If paramControlsCutValue IsNot Nothing Then
            ' Single.TryParse writes 0 when the text does not parse. A decimal cut value such as
            ' 2.5 is read and stored rounded (2), since BadColorFilter holds whole numbers.
            Single.TryParse(paramControlsCutValue.Text, vectorDrawInfo.BadColorFilter)
        End If

        '目盛 
        Dim scaleBox As TextBox = Nothing
        Dim scaleControlName As String = String.Empty

        ' Single.TryParse stores 0 for a scale step whose text does not parse, such as an empty
        ' box.
        For ii As Integer = 1 To 7
            scaleControlName = String.Format("TextBox_ColorScale{0}_", ii)
            For Each ctrl As Control In colorTab.Controls
                If ctrl.Name.StartsWith(scaleControlName) Then
                    scaleBox = CType(ctrl, TextBox)
                End If
            Next
            If scaleBox IsNot Nothing Then
                Single.TryParse(scaleBox.Text, vectorDrawInfo.ColorInfos(ii - 1).Scale)
            End If
        Next

        '単位
        Dim unitControlName As String =
            String.Format("TextBox_Unit_{0}", typeName)

        Dim unitControl As Control =
            colorTab.Controls.Find(unitControlName, False).FirstOrDefault
        If unitControl IsNot Nothing Then
            vectorDrawInfo.UnitText = unitControl.Text
        End If

        '線幅
        Dim lineWidthControlName As String =
            String.Format("NumericUpDown_LineWidth_{0}", typeName)

        Dim lineWidthControl As Control =
            colorTab.Controls.Find(lineWidthControlName, False).FirstOrDefault
        ' NumericUpDown.Value is a Decimal and is converted implicitly to LineWidth's type.
        If lineWidthControl IsNot Nothing Then
            vectorDrawInfo.LineWidth =
                    CType(lineWidthControl, NumericUpDown).Value
        End If

    End Sub

    ''' <summary>
    ''' Reads only the ten colors and the cut value of one tab. GetIdxColor is called without a
    ''' suffix here, and the cut box name is built from the tab caption instead of typeName.
    ''' </summary>
    Public Sub SetColorValue(conterTabType As Integer)
        Dim vectorDrawInfo As CommonDrawInfoClass = GetVectorDrawInfo(conterTabType)
        Dim colorTab As TabPage =
            cfgVectorDraw.TabControl_ColorSettings.TabPages(conterTabType)

        Dim indexColors As New List(Of Color)
        Dim colorInfoType As String
        For indexNum As Integer = 0 To 9
            colorInfoType = indexNum
            If indexNum = 0 Then colorInfoType = "Min"
            If indexNum = 8 Then colorInfoType = "Max"
            If indexNum = 9 Then colorInfoType = "Bad"
            indexColors.Add(myFnc.GetIdxColor(colorTab, colorInfoType))
        Next

        vectorDrawInfo.MinColorInfo.R = indexColors(0).R
        vectorDrawInfo.MinColorInfo.G = indexColors(0).G
        vectorDrawInfo.MinColorInfo.B = indexColors(0).B
        vectorDrawInfo.MaxColorInfo.R = indexColors(8).R
        vectorDrawInfo.MaxColorInfo.G = indexColors(8).G
        vectorDrawInfo.MaxColorInfo.B = indexColors(8).B
        vectorDrawInfo.BadColorInfo.R = indexColors(9).R
        vectorDrawInfo.BadColorInfo.G = indexColors(9).G
        vectorDrawInfo.BadColorInfo.B = indexColors(9).B

        For ii As Integer = 1 To 7
            vectorDrawInfo.ColorInfos(ii - 1).R = indexColors(ii).R
            vectorDrawInfo.ColorInfos(ii - 1).G = indexColors(ii).G
            vectorDrawInfo.ColorInfos(ii - 1).B = indexColors(ii).B
        Next

        ' Cutの値
        Dim currentTabName As String = colorTab.Text
        Dim cutScaleValue As String = String.Format("TextBox_ColorScaleMax_{0}", currentTabName)
        ' First throws InvalidOperationException when no control has the name, unlike the
        ' FirstOrDefault lookups in SetColorInfo. The tab caption must therefore equal the suffix
        ' of its cut box.
        Dim paramControlsCutValue As Control =
            colorTab.Controls.Find(cutScaleValue, False).First
        ' Integer.TryParse stores 0 when the text is empty or has a fraction, such as 2.5.
        Integer.TryParse(paramControlsCutValue.Text, vectorDrawInfo.BadColorFilter)
    End Sub

    ''' <summary>
    ''' Reads only the seven scale boxes of one tab into ColorInfos(0) to (6), parsing with
    ''' Single.TryParse (0 on failure). If no box matches step 1, the loop stops and nothing is
    ''' read.
    ''' </summary>
    Public Sub SetScaleValue(conterTabType As Integer)
        Dim vectorDrawInfo As CommonDrawInfoClass =
            GetVectorDrawInfo(conterTabType)
        Dim colorTab As TabPage =
            cfgVectorDraw.TabControl_ColorSettings.TabPages(conterTabType)
        Dim scaleBox As TextBox = Nothing
        Dim scaleControlName As String = String.Empty
        For ii As Integer = 1 To 7
            scaleControlName = String.Format("TextBox_ColorScale{0}_", ii)
            For Each ctrl As Control In colorTab.Controls
                If ctrl.Name.StartsWith(scaleControlName) Then
                    scaleBox = CType(ctrl, TextBox)
                End If
            Next
            If scaleBox Is Nothing Then Exit For
            Single.TryParse(scaleBox.Text, vectorDrawInfo.ColorInfos(ii - 1).Scale)
        Next

    End Sub

    ''' <summary>
    ''' Copies the ABT contour palette into the track-line ABT palette field by field: Min, Max and
    ''' Bad colors, the cut value, the seven colors with their scales, and the unit. Values are
    ''' written into the existing track object rather than replacing its reference. LineWidth is not
    ''' copied.
    ''' </summary>
    Public Sub CopyColorInfoConterABTToVectorABT()
        Dim trackDrawInfo As CommonDrawInfoClass =
            TrackVectorInfo.TrackLineColorInfoABT
        Dim conterDrawInfo As CommonDrawInfoClass =
            ConterInfo.ConterABTInfo

        trackDrawInfo.MinColorInfo.R = conterDrawInfo.MinColorInfo.R
        trackDrawInfo.MinColorInfo.G = conterDrawInfo.MinColorInfo.G
        trackDrawInfo.MinColorInfo.B = conterDrawInfo.MinColorInfo.B
        trackDrawInfo.MaxColorInfo.R = conterDrawInfo.MaxColorInfo.R
        trackDrawInfo.MaxColorInfo.G = conterDrawInfo.MaxColorInfo.G
        trackDrawInfo.MaxColorInfo.B = conterDrawInfo.MaxColorInfo.B
        trackDrawInfo.BadColorInfo.R = conterDrawInfo.BadColorInfo.R
        trackDrawInfo.BadColorInfo.G = conterDrawInfo.BadColorInfo.G
        trackDrawInfo.BadColorInfo.B = conterDrawInfo.BadColorInfo.B

        trackDrawInfo.BadColorFilter = conterDrawInfo.BadColorFilter

        ' Scale is copied together with each color, so the track legend uses the same tick values
        ' as the contour legend.
        For ii As Integer = 1 To 7
            trackDrawInfo.ColorInfos(ii - 1).R = conterDrawInfo.ColorInfos(ii - 1).R
            trackDrawInfo.ColorInfos(ii - 1).G = conterDrawInfo.ColorInfos(ii - 1).G
            trackDrawInfo.ColorInfos(ii - 1).B = conterDrawInfo.ColorInfos(ii - 1).B
            trackDrawInfo.ColorInfos(ii - 1).Scale = conterDrawInfo.ColorInfos(ii - 1).Scale
        Next

        '単位
        trackDrawInfo.UnitText = conterDrawInfo.UnitText
    End Sub

    ''' <summary>
    ''' Redraws only when a binary file is open, or a text file is open with TextModeStyle equal to
    ''' 2; otherwise it does nothing. When hasSubForm is True, it also redraws the track point form
    ''' if that form exists and is visible.
    ''' </summary>
    Public Sub RedrawTrackVector(hasSubForm As Boolean)
        If IsOpenBinaryFile OrElse
               (IsOpenTextFile AndAlso TextModeStyle = 2) Then
            classDrawTrackVector.DrawTrackVector(False)

            If hasSubForm AndAlso _trackPointForm IsNot Nothing AndAlso _
                    _trackPointForm.Visible Then
                _trackPointForm.RedrawForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a tab type to the CommonDrawInfoClass inside TrackVectorInfo that the tab edits. For
    ''' any value outside the four tab types it returns Nothing.
    ''' </summary>
    Public Function GetVectorDrawInfo(conterTabType As Integer) As CommonDrawInfoClass
        Dim vectorDrawInfo As CommonDrawInfoClass = Nothing
        Select Case conterTabType
            Case TrackVectorSettingsTabType.VectorColor
                vectorDrawInfo = TrackVectorInfo.VectorLineColorInfo
            Case TrackVectorSettingsTabType.BedVectorColor
                vectorDrawInfo = TrackVectorInfo.BedVectorLineColorInfo
            Case TrackVectorSettingsTabType.TrackColorABT
                vectorDrawInfo = TrackVectorInfo.TrackLineColorInfoABT
            Case TrackVectorSettingsTabType.TrackColorPoint
                vectorDrawInfo = TrackVectorInfo.PointCloudColorInfo
        End Select
        Return vectorDrawInfo
    End Function

    ''' <summary>
    ''' Builds the color bar for one tab from nine button colors (Min, 1 to 7, Max; Bad is
    ''' excluded). myFnc.CreateGradationList interpolates them and myFnc.CreateColorBar paints into
    ''' the tab's pattern PictureBox. Because it reads the buttons rather than stored settings, it
    ''' reflects picks not yet saved by SetColorInfo.
    ''' </summary>
    Public Sub DrawColorGradationPicture(tabIndex As Integer)
        Dim colorTab As TabPage =
            cfgVectorDraw.TabControl_ColorSettings.TabPages(tabIndex)
        Dim typeName As String = String.Empty

        Select Case tabIndex
            Case TrackVectorSettingsTabType.VectorColor
                typeName = "Vec"
            Case TrackVectorSettingsTabType.BedVectorColor
                typeName = "Bed"
            Case TrackVectorSettingsTabType.TrackColorABT
                typeName = "T"
            Case TrackVectorSettingsTabType.TrackColorPoint
                typeName = "Point"
        End Select

        Dim originalColors As New List(Of Color)
        Dim colorInfoType As String
        For indexNum As Integer = 0 To 8
            colorInfoType = indexNum
            If indexNum = 0 Then
                colorInfoType = "Min"
            End If
            If indexNum = 8 Then
                colorInfoType = "Max"
            End If
            originalColors.Add(myFnc.GetIdxColor(colorTab, colorInfoType, typeName))
        Next

        Dim graColorList As List(Of Color) = myFnc.CreateGradationList(originalColors)

        ' 画像描画
        Dim colorPatternBox As PictureBox = Nothing
        For Each targetControl As Control In colorTab.Controls
            If targetControl.Name.StartsWith("PictureBox_ColorPattern_") Then
                colorPatternBox = CType(targetControl, PictureBox)
            End If
        Next

        If colorPatternBox IsNot Nothing Then
            ' A bitmap sized to the box is created only once and then reused. If the box is
            ' resized later, the bitmap keeps its original size.
            If colorPatternBox.Image Is Nothing Then
                colorPatternBox.Image =
                    New System.Drawing.Bitmap(colorPatternBox.Width, _
                                              colorPatternBox.Height)
            End If
            myFnc.CreateColorBar(True, originalColors, graColorList, _
                                    colorPatternBox.Image)
            ' Drawing into the Image object does not repaint the PictureBox by itself, so Refresh
            ' forces the new bar to show.
            colorPatternBox.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Auto-scales the vector color tab. It picks data by the checked vector radio (velocity, N, E
    ''' or ABT flux), drops the 9999 and 999.9 markers and any value above the cut, rounds the top
    ''' to a multiple of 6, and writes seven evenly spaced ticks starting from 0.
    ''' </summary>
    Public Sub CalcAutoColorScale()
        Dim badColorFilter As Single = _
            TrackVectorInfo.VectorLineColorInfo.BadColorFilter
        Dim minVel As Single = 0.0
        Dim maxVel As Single = 0.0
        Dim scaleW As Single = 0.0
        Dim allDataArray(,) As Single = Nothing
        Dim filerData_V() As Single = Nothing
        Dim filerData_AbtFlux() As Single = Nothing

        ' 色設定変数
        Dim select_colorType As Boolean = True

        ' 比較する
        Select Case select_colorType
            ' （V）
            Case cfgVectorDraw.RadioButton_VectorVelocity.Checked
                ' With Select Case on True, the first checked radio decides the source. If none is
                ' checked, both data variables stay Nothing and no ticks are written.
                allDataArray = ClassGetData.GetVelocity()
            ' （N）
            Case cfgVectorDraw.RadioButton_VectorN.Checked
                allDataArray = ClassGetData.GetVelocityN()
            ' （E）
            Case cfgVectorDraw.RadioButton_VectorE.Checked
                allDataArray = ClassGetData.GetVelocityE()
            ' （ABTフラックス）
            Case cfgVectorDraw.RadioButton_VectorAbtFlux.Checked
                ' ABT data is built on demand when none exists. The ensemble count is reset to the
                ' unaveraged total, and the data is then averaged if either averaging box on the
                ' main form is checked. The reduced count is adopted only when it is positive.
                If mdlData.abtdata Is Nothing Then
                    ' 無いときは、その場で作成する。
                    Pblc.TotalEnsNum = Pblc.TotalEnsNumNoAve

                    InitializeAbtALLData()

                    ' ABTデータを作成
                    CalcDataCutFromAbtData(Pblc.finalData)
                    If _MainForm.CheckBox_Analysis_Average.Checked OrElse _
                            _MainForm.CheckBox_Average_Move.Checked Then
                        Prcs4.CalcAverageData(Pblc.finalData)
                        If Pblc.AverageData IsNot Nothing AndAlso _
                                0 < Pblc.AverageData.reTotalEnsNum Then
                            Pblc.TotalEnsNum = Pblc.AverageData.reTotalEnsNum
                        End If
                    End If
                End If
                ' The two-dimensional ABTave grid is used for binary files, or for text files
                ' whose ABTave has at least one non-zero value. Otherwise the one-dimensional
                ' vertical average is used directly, without the cell filter.
                If IsOpenBinaryFile OrElse _
                        (IsOpenTextFile AndAlso Pblc.ABTave IsNot Nothing AndAlso _
                        Pblc.ABTave.Cast(Of Single)().Where(Function(p) p <> 0.0).Any) Then
                    allDataArray = Pblc.ABTave
                Else
                    filerData_AbtFlux = Pblc.ABTverticalAVE
                End If
        End Select

        If allDataArray IsNot Nothing Then
            ' MainFormAction.CalcFilterData_true turns the two-dimensional grid into the
            ' one-dimensional values filtered below.
            filerData_V = MainFormAction.CalcFilterData_true(allDataArray)
        End If

        If filerData_V IsNot Nothing OrElse filerData_AbtFlux IsNot Nothing Then
            badColorFilter = TrackVectorInfo.VectorLineColorInfo.BadColorFilter

            Dim targetData As IEnumerable(Of Single) = Nothing
            If filerData_V IsNot Nothing Then
                ' The values 9999 and 999.9 are skipped as markers. Values above the cut are
                ' dropped too, so they cannot raise the top tick.
                targetData = filerData_V.Cast(Of Single) _
                       .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                    p <= badColorFilter))
            Else
                targetData = filerData_AbtFlux.Cast(Of Single) _
                       .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                    p <= badColorFilter))
            End If

            minVel = 0.0
            ' Max throws InvalidOperationException if filtering leaves no values.
            maxVel = targetData.Max()
            ' Any cut other than the 9999 sentinel becomes the top tick outright, replacing the
            ' data maximum.
            If badColorFilter <> 9999 Then
                maxVel = badColorFilter
            End If
            ' The top is rounded away from zero to a multiple of 6, so each of the six steps is
            ' whole. For example, 13.2 gives 13.2 / 6 = 2.2, the ceiling is 3, times 6 is 18, so
            ' the step is 3 and the ticks are 0, 3, 6, up to 18.
            If maxVel < 0.0 Then
                maxVel = Math.Floor(maxVel / 6) * 6
            Else
                maxVel = Math.Ceiling(maxVel / 6) * 6
            End If

            scaleW = (maxVel - minVel) / 6.0

            ' scales(0) is never used. Indexes 1 to 7 line up with the seven scale boxes that
            ' ScaleValue2UI fills.
            Dim scales(7) As Single
            Dim scale As Single = 0.0
            scales(1) = minVel
            scales(7) = maxVel
            ' Inner ticks are rounded to one decimal, upward for positive values and downward for
            ' negative ones, so a tick never falls between the shown tenths.
            For ii As Integer = 2 To 6
                scale = minVel + (scaleW * (ii - 1))
                If scale < 0.0 Then
                    scale = Math.Floor(scale * 10.0) / 10
                Else
                    scale = Math.Ceiling(scale * 10.0) / 10
                End If
                scales(ii) = scale
            Next

            ' The ticks are written into whichever color tab is currently selected, so the vector
            ' tab must be the selected one.
            ScaleValue2UI(scales)
        End If
    End Sub

    ''' <summary>
    ''' Flattens an ensemble-by-cell array into one list. Cell 0 is skipped unless ABT flux is
    ''' selected. The loop bounds come from Pblc.TotalEnsNum and finalData.NumberCell rather than
    ''' from the array's own size.
    ''' </summary>
    Private Function CalcFilterData(baseData(,) As Single) As Single()
        Dim datas As New List(Of Single)

        Dim startCell As Integer = 1
        If cfgVectorDraw.RadioButton_VectorAbtFlux.Checked Then
            startCell = 0
        End If

        For nn As Integer = 0 To Pblc.TotalEnsNum - 1
            For mm As Integer = startCell To Pblc.finalData.NumberCell - 1

                datas.Add(baseData(nn, mm))
            Next
        Next

        Return datas.ToArray
    End Function

    ''' <summary>
    ''' Auto-scales the bed vector tab from ClassGetData.GetBLV. Values are filtered as in
    ''' CalcAutoColorScale but against the bed cut value, and the top is rounded to a tenth instead
    ''' of a multiple of 6.
    ''' </summary>
    Public Sub CalcAutoColorScaleBed()
        Dim allDataArray() As Single = ClassGetData.GetBLV()
        Dim Range As Single = _
            TrackVectorInfo.BedVectorLineColorInfo.BadColorFilter
        Dim targetData As IEnumerable(Of Single) =
                    allDataArray.Cast(Of Single) _
                    .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                  p <= Range))

        Dim minVel As Single = 0.0
        Dim maxVel As Single = targetData.Max()
        ' When the bed cut is not 9999, it becomes the top tick in place of the data maximum.
        If Range <> 9999 Then
            maxVel = Range
        End If
        ' Example: a maximum of 1.23 becomes ceiling(12.3) / 10 = 1.3. The step is then 1.3 / 6,
        ' about 0.217, and after rounding up to tenths the inner ticks are 0.3, 0.5, 0.7, 0.9 and
        ' 1.1.
        If maxVel < 0.0 Then
            maxVel = Math.Floor(maxVel * 10.0) / 10
        Else
            maxVel = Math.Ceiling(maxVel * 10.0) / 10
        End If


        Dim scaleW As Single = (maxVel - minVel) / 6.0

        Dim scales(7) As Single
        Dim scale As Single = 0.0
        scales(1) = minVel
        scales(7) = maxVel

        For ii As Integer = 2 To 6
            scale = minVel + (scaleW * (ii - 1))

            If scale < 0 Then
                scale = Math.Floor(scale * 10.0) / 10
            Else
                scale = Math.Ceiling(scale * 10.0) / 10
            End If

            scales(ii) = scale
        Next

        ScaleValue2UI(scales)
    End Sub

    ''' <summary>
    ''' Auto-scales the point-cloud tab from the per-beam arrays B1 to B5 in finalData. The cut
    ''' comes from the point tab's Max box, or from the stored filter when that text does not parse.
    ''' The bottom tick is the smallest per-beam minimum and the top tick is the largest per-beam
    ''' maximum, or the cut when it is not 9999.
    ''' </summary>
    Public Sub CalcAutoColorScalePoint()
        Dim B1() As Double = Pblc.finalData.B1point
        Dim B2() As Double = Pblc.finalData.B2point
        Dim B3() As Double = Pblc.finalData.B3point
        Dim B4() As Double = Pblc.finalData.B4point
        Dim B5() As Double = Pblc.finalData.B5point

        ' 色設定
        Dim good_filter As Single
        If Not Single.TryParse(cfgVectorDraw.TextBox_ColorScaleMax_Point.Text, good_filter) Then
            good_filter = TrackVectorInfo.PointCloudColorInfo.BadColorFilter
        End If

        ' Each beam is filtered against the 9999 marker and the cut. Min or Max throws
        ' InvalidOperationException if a beam has no value left.
        Dim targetData1 As IEnumerable(Of Double) =
                    B1.Cast(Of Double) _
                    .Where(Function(p As Double) p <> 9999 AndAlso
                                                  p <= good_filter)
        Dim targetData2 As IEnumerable(Of Double) =
                    B2.Cast(Of Double) _
                    .Where(Function(p As Double) p <> 9999 AndAlso
                                                  p <= good_filter)
        Dim targetData3 As IEnumerable(Of Double) =
                    B3.Cast(Of Double) _
                    .Where(Function(p As Double) p <> 9999 AndAlso
                                                  p <= good_filter)
        Dim targetData4 As IEnumerable(Of Double) =
                    B4.Cast(Of Double) _
                    .Where(Function(p As Double) p <> 9999 AndAlso
                                                  p <= good_filter)
        Dim targetData5 As IEnumerable(Of Double) =
                    B5.Cast(Of Double) _
                    .Where(Function(p As Double) p <> 9999 AndAlso
                                                  p <= good_filter)

        Dim maxVels_B(4) As Double
        Dim minVels_B(4) As Double

        maxVels_B(0) = targetData1.Max
        minVels_B(0) = targetData1.Min
        minVels_B(1) = targetData2.Min
        maxVels_B(1) = targetData2.Max
        minVels_B(2) = targetData3.Min
        maxVels_B(2) = targetData3.Max
        minVels_B(3) = targetData4.Min
        maxVels_B(3) = targetData4.Max

        ' Beam 5 is included only when ID4100_VerticalBT_Range exists. Otherwise both arrays
        ' shrink to four entries, so the unfilled fifth slot, which holds 0, cannot enter Max or
        ' Min.
        If Pblc.RawData.ID4100_VerticalBT_Range IsNot Nothing Then
            minVels_B(4) = targetData5.Min
            maxVels_B(4) = targetData5.Max
        Else
            ReDim Preserve maxVels_B(3)
            ReDim Preserve minVels_B(3)
        End If

        ' As assigned, minVels_B_max holds the largest maximum (the top tick) and maxVels_B_max
        ' holds the smallest minimum (the bottom tick).
        Dim minVels_B_max As Single = maxVels_B.Max
        Dim maxVels_B_max As Single = minVels_B.Min

        ' Example: an upper value of 2.97 rounds up to 3.0 in steps of 0.1, and a lower value of
        ' -0.37 floors to -0.4 and is then clamped to 0. The step is 0.5, giving ticks 0, 0.5,
        ' 1.0, up to 3.0.
        If good_filter <> 9999 Then
            minVels_B_max = good_filter
        End If

        ' 0.1で
        maxVels_B_max = Math.Floor(maxVels_B_max / 0.1) * 0.1
        minVels_B_max = Math.Ceiling(minVels_B_max / 0.1) * 0.1

        If maxVels_B_max < 0 Then
            maxVels_B_max = 0
        End If

        ' 6分割したものを表示
        Dim scaleW As Single = (minVels_B_max - maxVels_B_max) / 6.0

        Dim scales(7) As Single
        Dim scale As Single = 0.0
        scales(1) = maxVels_B_max
        scales(7) = minVels_B_max

        For ii As Integer = 2 To 6
            scale = maxVels_B_max + (scaleW * (ii - 1))

            If scale < 0.0 Then
                scale = Math.Floor(scale * 10.0) / 10
            Else
                scale = Math.Ceiling(scale * 10.0) / 10
            End If

            scales(ii) = scale
        Next

        ScaleValue2UI(scales)
    End Sub


    ''' <summary>
    ''' Scales from GetBLV bed values and the bed cut like CalcAutoColorScaleBed, but always uses
    ''' the data maximum without substituting the cut, and rounds it to a multiple of 10.
    ''' </summary>
    Public Sub CalcuteAutoColorScalePoint()
        Dim allDataArray() As Single = ClassGetData.GetBLV()
        Dim Range As Single = _
            TrackVectorInfo.BedVectorLineColorInfo.BadColorFilter
        Dim targetData As IEnumerable(Of Single) =
                    allDataArray.Cast(Of Single) _
                    .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                  p <= Range))

        Dim minVel As Single = 0.0
        Dim maxVel As Single = targetData.Max()
        ' Example: a maximum of 23 becomes ceiling(2.3) * 10 = 30. The step is then 5 and the
        ' ticks are 0, 5, 10, up to 30.
        If maxVel < 0.0 Then
            maxVel = Math.Floor(maxVel / 10.0) * 10
        Else
            maxVel = Math.Ceiling(maxVel / 10.0) * 10
        End If


        Dim scaleW As Single = (maxVel - minVel) / 6.0

        Dim scales(7) As Single
        Dim scale As Single = 0.0
        scales(1) = minVel
        scales(7) = maxVel

        For ii As Integer = 2 To 6
            scale = minVel + (scaleW * (ii - 1))

            If scale < 0.0 Then
                scale = Math.Floor(scale * 10.0) / 10
            Else
                scale = Math.Ceiling(scale * 10.0) / 10
            End If

            scales(ii) = scale
        Next

        ScaleValue2UI(scales)
    End Sub

    ''' <summary>
    ''' Vector auto-scale for text-mode data. It computes a rounded maximum for each loaded text
    ''' data set and keeps the largest, so a single scale covers every set. When VectorTextDataList
    ''' is Nothing, it runs once on the current velocity data.
    ''' </summary>
    Public Sub CalcuteTextAutoColorScale()
        Dim badColorFilter As Single = _
            TrackVectorInfo.VectorLineColorInfo.BadColorFilter

        Dim minVel As Single = 0.0
        Dim maxVel As Single = 0.0
        Dim maxVel_Max As Single = 0.0
        Dim scaleW As Single = 0.0

        Dim allDataArray(,) As Single = Nothing
        Dim nowVectorTextinfo As VectorTextDataClass

        Dim textCountLast As Integer = 0
        Dim baseMode As Boolean = False

        If Pblc.VectorTextDataList Is Nothing Then
            baseMode = True
        Else
            textCountLast = Pblc.VectorTextDataList.Count - 1
        End If
        ' In base mode, textCountLast stays 0, so the loop runs exactly once.
        For nn As Integer = 0 To textCountLast
            If baseMode = True Then
                allDataArray = ClassGetData.GetVelocity()
            Else
                nowVectorTextinfo = Pblc.VectorTextDataList(nn)

                ' 平均化処理された内容を描画
                myFnc.SetTextToProcessingData(nn)

                ' Set nn is loaded through SetTextToProcessingData just before GetVelocity is
                ' read, so each pass measures a different data set.
                allDataArray = ClassGetData.GetVelocity()
            End If

            maxVel = allDataArray.Cast(Of Single) _
                   .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                 p <= badColorFilter)).Max

            ' Positive maxima round up to a multiple of 0.6. For example, 1.0 gives ceiling(10 /
            ' 6) = 2, then 2 * 6 / 10 = 1.2, a step of 0.2. Negative maxima use multiples of 6.
            If maxVel < 0.0 Then
                maxVel = Math.Floor(maxVel / 6) * 6
            Else
                maxVel = Math.Ceiling(maxVel * 10 / 6) * 6 / 10
            End If

            ' maxVel_Max starts at 0, so if every set's maximum is negative, the top tick stays 0.
            If maxVel_Max < maxVel Then
                maxVel_Max = maxVel
            End If
        Next

        ' The selected set is loaded again after the loop, because the loop left the last set in
        ' the processing data.
        If Pblc.VectorTextDataList IsNot Nothing Then
            ' 平均化処理された内容を描画
            myFnc.SetTextToProcessingData(Pblc.VectorTextSelectIndex)
        End If

        scaleW = (maxVel_Max - minVel) / 6.0

        Dim scales(7) As Single
        Dim scale As Single = 0.0
        scales(1) = minVel
        scales(7) = maxVel_Max

        For ii As Integer = 2 To 6
            scale = minVel + (scaleW * (ii - 1))
            If scale < 0.0 Then
                scale = Math.Floor(scale * 10.0) / 10
            Else
                scale = Math.Ceiling(scale * 10.0) / 10
            End If
            scales(ii) = scale
        Next

        ScaleValue2UI(scales)
    End Sub

    ''' <summary>
    ''' Bed-vector counterpart for text mode. It reads GetBLV for each set, rounds each maximum to a
    ''' multiple of 10, keeps the largest, and then reloads the selected set. It has no single-pass
    ''' fallback, so VectorTextDataList must already be loaded.
    ''' </summary>
    Public Sub CalcuteTextAutoColorScaleBed()
        Dim badColorFilter As Single = _
            TrackVectorInfo.BedVectorLineColorInfo.BadColorFilter

        Dim minVel As Single = 0.0
        Dim maxVel As Single = 0.0
        Dim maxVel_Max As Single = 0.0
        Dim scaleW As Single = 0.0

        Dim allDataArray() As Single = Nothing
        Dim nowVectorTextinfo As VectorTextDataClass

        For nn As Integer = 0 To Pblc.VectorTextDataList.Count - 1
            nowVectorTextinfo = Pblc.VectorTextDataList(nn)

            ' 平均化処理された内容を描画
            myFnc.SetTextToProcessingData(nn)

            allDataArray = ClassGetData.GetBLV()

            maxVel = allDataArray.Cast(Of Single) _
                   .Where(Function(p As Single) (p <> 9999 AndAlso p <> 999.9F AndAlso _
                                                 p <= badColorFilter)).Max

            ' Example: a set maximum of 23.4 becomes ceiling(2.34) * 10 = 30. The largest such
            ' value across the sets becomes the top tick.
            If maxVel < 0.0 Then
                maxVel = Math.Floor(maxVel / 10.0) * 10
            Else
                maxVel = Math.Ceiling(maxVel / 10.0) * 10
            End If

            If maxVel_Max < maxVel Then
                maxVel_Max = maxVel
            End If
        Next

        ' 平均化処理された内容を描画
        myFnc.SetTextToProcessingData(Pblc.VectorTextSelectIndex)

        ' The step is one sixth of the top tick. With a top of 30, the inner ticks are 5, 10, 15,
        ' 20 and 25.
        scaleW = (maxVel_Max - minVel) / 6.0

        Dim scales(7) As Single
        Dim scale As Single = 0.0
        scales(1) = minVel
        scales(7) = maxVel_Max

        For ii As Integer = 2 To 6
            scale = minVel + (scaleW * (ii - 1))
            If scale < 0.0 Then
                scale = Math.Floor(scale * 10.0) / 10
            Else
                scale = Math.Ceiling(scale * 10.0) / 10
            End If
            scales(ii) = scale
        Next

        ScaleValue2UI(scales)
    End Sub

    ''' <summary>
    ''' Writes scales(1) to scales(7) into the seven TextBox_ColorScale{n}_ boxes of the currently
    ''' selected color tab. scales(0) is ignored, so the array needs at least eight entries. Filling
    ''' stops at the first step for which no box has been found yet.
    ''' </summary>
    Public Sub ScaleValue2UI(scales() As Single)
        Dim scaleBox As TextBox = Nothing
        Dim scaleControlName As String = String.Empty

        For ii As Integer = 1 To 7
            scaleControlName = String.Format("TextBox_ColorScale{0}_", ii)
            For Each ctrl As Control In cfgVectorDraw.TabControl_ColorSettings. _
                    SelectedTab.Controls
                If ctrl.Name.StartsWith(scaleControlName) Then
                    scaleBox = CType(ctrl, TextBox)
                End If
            Next
            If scaleBox Is Nothing Then
                Exit For
            End If
            scaleBox.Text = scales(ii).ToString
        Next
    End Sub

    ''' <summary>
    ''' Averages ABT across the enabled beams for each ensemble and cell, with abtData indexed as
    ''' (beam, ensemble, cell) and beams 0 to 3. For example, beams 1 and 3 enabled with values 40
    ''' and 60 give 50. With no beam enabled, every cell is 9999, the marker the scale routines
    ''' skip.
    ''' </summary>
    Public Function GetABTValue() As Single(,)
        Dim abtData(,,) As Double = ClassGetData.GetAbtData()


        ' GetLength minus 1 gives the last index, which serves as the upper bound both of aveAbt
        ' and of the loops.
        Dim ensNum As Integer = abtData.GetLength(1) - 1
        Dim cellNume As Integer = abtData.GetLength(2) - 1

        Dim aveAbt(ensNum, cellNume) As Single

        Dim total As Double = 0.0
        Dim count As Double = 0.0

        For nn As Integer = 0 To ensNum
            For mm As Integer = 0 To cellNume

                ' Inside this branch at least one beam is counted, so count is never 0 when
                ' dividing.
                If MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse _
                   MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4 Then

                    total = 0.0
                    count = 0.0

                    If MainFormInfo.UseBeam1 Then
                        total += abtData(0, nn, mm)
                        count += 1
                    End If

                    If MainFormInfo.UseBeam2 Then
                        total += abtData(1, nn, mm)
                        count += 1
                    End If

                    If MainFormInfo.UseBeam3 Then
                        total += abtData(2, nn, mm)
                        count += 1
                    End If

                    If MainFormInfo.UseBeam4 Then
                        total += abtData(3, nn, mm)
                        count += 1
                    End If

                    aveAbt(nn, mm) = CSng(total / count)
                Else
                    aveAbt(nn, mm) = 9999.0
                End If

            Next
        Next

        Return aveAbt
    End Function

    ''' <summary>
    ''' Builds Button_Color{slot}_{suffix}, for example Button_ColorMax_Bed, and returns the first
    ''' control on the tab whose name starts with it, cast to Button, or Nothing. CType throws if a
    ''' control that is not a button matches.
    ''' </summary>
    Public Function GetTabColorButton( _
            colorTab As TabPage, ladd As String, typeName As String) As Button

        Dim colorButtonName As String = String.Format("Button_Color{0}_{1}",
                                                      ladd, typeName)
        Dim colorBtnControl As Control =
            GetControlFromTabPage(colorTab, colorButtonName)

        Dim colorBtn As Button = Nothing
        If colorBtnControl IsNot Nothing Then
            colorBtn = CType(colorBtnControl, Button)
        Else
            colorBtn = Nothing
        End If
        Return colorBtn
    End Function

    ''' <summary>
    ''' Searches only the tab's direct children, in Controls order, using a prefix match.
    ''' Button_Color1_Vec would therefore also match a control named Button_Color1_Vec2 if that one
    ''' came first.
    ''' </summary>
    Public Function GetControlFromTabPage(
            baseTab As TabPage, controlName As String) As Control
        For Each ctrl As Control In baseTab.Controls
            If ctrl.Name.StartsWith(controlName) Then
                Return ctrl
            End If
        Next
        Return Nothing
    End Function

#End Region

End Module
