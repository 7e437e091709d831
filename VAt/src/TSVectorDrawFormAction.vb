''' <summary>
''' Moves settings between the shared TsVectorFormInfo object and the controls of the DrawTSVector
''' form, and computes automatic color scale boundaries. Item2UI pushes stored values into the
''' controls and UI2Item reads them back. Both go through GetColorInfo or SetColorInfo for the color
''' group box, whose controls are found by name prefix with the suffix "Vec". CalcAutoColorScale
''' writes seven scale steps, taken from the selected layers' data, into VectorLineColorInfo only;
''' ScaleValue2UI is what copies them into the text boxes. InitializeLayerCombobox has to fill the
''' layer lists before Item2UI selects indexes in them.
''' </summary>
Public Module TSVectorDrawFormAction

    ''' <summary>
    ''' Fills both layer comboboxes with one label per cell and settles the stored start and end
    ''' layers. Layer i (1-based) lands at combobox index i-1, which is the 0-based index kept in
    ''' StartLayer and EndLayer.
    ''' </summary>
    Public Sub InitializeLayerCombobox()

        ' Clearing first keeps repeated calls from appending a second copy of every label.
        DrawTSVector.ComboBox_VecStartSou.Items.Clear()
        DrawTSVector.ComboBox_VecEndSou.Items.Clear()

        DrawTSVector.ComboBox_VecStartSou.Text = String.Empty
        DrawTSVector.ComboBox_VecEndSou.Text = String.Empty

        Dim layerLabel As String = String.Empty

        If _MainForm.CheckBox_TextModeSelect.Checked Then
            For i As Integer = 1 To finalData.NumberCell
                ' Label is the 3-digit cell number plus the cell range with two decimals. For
                ' example, i = 3 with CellRange(3) = 2.5 gives "003_2.50m".
                layerLabel = String.Format("{0:000}_{1:N2}m", i, finalData.CellRange(i))
                DrawTSVector.ComboBox_VecStartSou.Items.Add(layerLabel)
                DrawTSVector.ComboBox_VecEndSou.Items.Add(layerLabel)
            Next
        Else
            For i As Integer = 1 To finalData.NumberCell
                layerLabel = String.Format("{0:000}_{1:N2}m", i, finalData.CellRange(i))
                DrawTSVector.ComboBox_VecStartSou.Items.Add(layerLabel)
                DrawTSVector.ComboBox_VecEndSou.Items.Add(layerLabel)
            Next
        End If

        '初回起動時
        Dim startIndex As Integer = 0
        Dim endIndex As Integer = 0

        ' In list mode, the default range runs from the first checked layer to the last checked
        ' layer in the main form.
        If Not _MainForm.CheckBox_TextModeSelect.Checked Then
            For i As Integer = 0 To finalData.NumberCell - 1
                If Convert.ToBoolean(_MainForm.CheckedListBox_SelectLayer.GetItemChecked(i)) Then
                    startIndex = i
                    Exit For
                End If
            Next

            ' Scans backwards so the first hit is the highest checked index.
            For i As Integer = finalData.NumberCell - 1 To 0 Step -1
                If Convert.ToBoolean(_MainForm.CheckedListBox_SelectLayer.GetItemChecked(i)) Then
                    endIndex = i
                    Exit For
                End If
            Next

            ' 9999 marks a start layer not chosen yet. Any earlier choice is kept and only the
            ' sentinel is replaced.
            If TsVectorFormInfo.StartLayer = 9999 Then
                TsVectorFormInfo.StartLayer = startIndex
            End If
            If TsVectorFormInfo.EndLayer = 9999 Then
                TsVectorFormInfo.EndLayer = endIndex
            End If
        Else
            ' In text mode the range is always reset to every cell and shown at once, regardless
            ' of earlier choices.
            TsVectorFormInfo.StartLayer = 0
            TsVectorFormInfo.EndLayer = finalData.NumberCell - 1
            DrawTSVector.ComboBox_VecEndSou.SelectedIndex = TsVectorFormInfo.EndLayer
            DrawTSVector.ComboBox_VecStartSou.SelectedIndex = TsVectorFormInfo.StartLayer
        End If

    End Sub

    ''' <summary>
    ''' Bottom-track data selects the bottom-line captions; without it, the same two checkboxes get
    ''' the surface and air captions.
    ''' </summary>
    Public Sub InitializeLabel()

        If HasBottomTrackData Then
            DrawTSVector.CheckBox_DisplayBottomLine.Text = My.Resources.TEXT_LABEL_BOTTOMLINE
            DrawTSVector.CheckBox_DisplayBottomDraw.Text = My.Resources.TEXT_LABEL_DRAWBOTTOM
        Else
            DrawTSVector.CheckBox_DisplayBottomLine.Text = My.Resources.TEXT_LABEL_SURFACELINE
            DrawTSVector.CheckBox_DisplayBottomDraw.Text = My.Resources.TEXT_LABEL_DRAWAIR
        End If
    End Sub

    ''' <summary>
    ''' Copies every stored setting into its control. Assigning Checked or SelectedIndex may raise
    ''' the controls' change events while this runs.
    ''' </summary>
    Public Sub Item2UI()
        DrawTSVector.CheckBox_DisplaySidelobe.Checked = TsVectorFormInfo.DisplaySidelobe
        DrawTSVector.CheckBox_SideCut.Checked = TsVectorFormInfo.SideCut
        DrawTSVector.CheckBox_DisplayBottomLine.Checked = TsVectorFormInfo.DisplayBottomLine
        DrawTSVector.CheckBox_DisplayBottomDraw.Checked = TsVectorFormInfo.DisplayBottomDraw

        DrawTSVector.NumericUpDown_ManualLocate.Value = TsVectorFormInfo.VectorRotate

        ' Throws if the stored index is outside the items added by InitializeLayerCombobox.
        DrawTSVector.ComboBox_VecStartSou.SelectedIndex = TsVectorFormInfo.StartLayer
        DrawTSVector.ComboBox_VecEndSou.SelectedIndex = TsVectorFormInfo.EndLayer
        ' LayerPitch is stored 1-based and the combobox is 0-based, so a pitch of 1 selects the
        ' first item.
        DrawTSVector.ComboBox_VecDrawPitch.SelectedIndex = TsVectorFormInfo.LayerPitch - 1

        DrawTSVector.CheckBox_AutoCalcMaxDepth.Checked = TsVectorFormInfo.CanAutoCalcMaxDepth

        DrawTSVector.TextBox_YJikuTitle.Text = TsVectorFormInfo.YAxisTitle


        ' Only values 0 to 3 map to a radio button; any other value leaves the current selection
        ' unchanged.
        Select Case TsVectorFormInfo.VectorDataType
            Case 0
                DrawTSVector.RadioButton_VectorType_FlowVelocity.Checked = True
            Case 1
                DrawTSVector.RadioButton_VectorType_Vertical.Checked = True
            Case 2
                DrawTSVector.RadioButton_VectorType_SW.Checked = True
            Case 3
                DrawTSVector.RadioButton_VectorType_SW2nd.Checked = True
        End Select

        ' The flip checkbox is seeded from the main form's left/right reverse checkbox, not from
        ' the stored LRFlip that UI2Item writes.
        DrawTSVector.CheckBox_2ndFlowFlip.Checked = _MainForm.CheckBox_LRReverse.Checked

        ' Only color data types 0 and 3 have a radio button here; other values leave the buttons
        ' as they are.
        Select Case TsVectorFormInfo.VectorColorDataType
            Case 0
                DrawTSVector.RadioButton_VectorVelocity.Checked = True
            Case 3
                DrawTSVector.RadioButton_VectorAbtFlux.Checked = True
        End Select

        ' Fills the color buttons, scale boxes, unit and line width, and ends by redrawing the
        ' gradation bar.
        GetColorInfo()

        DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked = TsVectorFormInfo.ConterXKyori
        DrawTSVector.RadioButton_ConterX_Kyori_Spaced_TS.Checked = TsVectorFormInfo.ConterXKyoriEvenlySpaced
        DrawTSVector.ComboBox_ConterX_Kyori_SpacedCount_TS.Text = TsVectorFormInfo.ConterXKyoriEvenlySpacedCount
        DrawTSVector.RadioButton_ConterX_Kyori_Picth_TS.Checked = TsVectorFormInfo.ConterXKyoriPitch
        DrawTSVector.TextBox_ConterX_Kyori_Picth_TS.Text = TsVectorFormInfo.ConterXKyoriPitchValue
        DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS.SelectedIndex = TsVectorFormInfo.ConterXKyoriPitchType
        myFnc.DisplayComboBoxSelectedText(DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS)
        DrawTSVector.CheckBox_ConterX_Kyori_MaxDistance_TS.Checked = TsVectorFormInfo.ConterXScaleFixed
        DrawTSVector.RadioButton_ConterX_Jikan_TS.Checked = TsVectorFormInfo.ConterXJikan
        DrawTSVector.RadioButton_ConterX_Jikan_Spaced_TS.Checked = TsVectorFormInfo.ConterXJikanEvenlySpaced
        DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text = TsVectorFormInfo.ConterXJikanEvenlySpacedCount
        DrawTSVector.RadioButton_ConterX_Jikan_Daily_TS.Checked = TsVectorFormInfo.ConterXJikanDaily
        DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text = TsVectorFormInfo.ConterXJikanDailyValue
        DrawTSVector.RadioButton_ConterX_Jikan_Monthly_TS.Checked = TsVectorFormInfo.ConterXJikanMonthly
        ' The monthly value box is usable only while the monthly option is the stored choice.
        DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Enabled = TsVectorFormInfo.ConterXJikanMonthly
        DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Text = TsVectorFormInfo.ConterXJikanMonthlyValue
        DrawTSVector.RadioButton_ConterX_Jikan_InMinutes_TS.Checked = TsVectorFormInfo.ConterXJikanInMinutes
        DrawTSVector.Combo_CoX_Jikan_Min_TS.Text = TsVectorFormInfo.ConterXJikanInMinutesValue

    End Sub

    ''' <summary>
    ''' Reverse of Item2UI: reads each control back into TsVectorFormInfo. Nothing here validates
    ''' the text fields; they are stored as typed.
    ''' </summary>
    Public Sub UI2Item()

        TsVectorFormInfo.VectorRotate = CType(DrawTSVector.NumericUpDown_ManualLocate.Value, Double)

        TsVectorFormInfo.StartLayer = DrawTSVector.ComboBox_VecStartSou.SelectedIndex
        TsVectorFormInfo.EndLayer = DrawTSVector.ComboBox_VecEndSou.SelectedIndex
        ' Converts the 0-based combobox index back to the 1-based pitch.
        TsVectorFormInfo.LayerPitch = DrawTSVector.ComboBox_VecDrawPitch.SelectedIndex + 1

        TsVectorFormInfo.CanAutoCalcMaxDepth = DrawTSVector.CheckBox_AutoCalcMaxDepth.Checked

        TsVectorFormInfo.YAxisTitle = DrawTSVector.TextBox_YJikuTitle.Text

        ' Select Case True takes the first checked button. If none is checked, VectorDataType
        ' keeps its previous value.
        Select Case True
            Case DrawTSVector.RadioButton_VectorType_FlowVelocity.Checked
                TsVectorFormInfo.VectorDataType = 0
            Case DrawTSVector.RadioButton_VectorType_Vertical.Checked
                TsVectorFormInfo.VectorDataType = 1
            Case DrawTSVector.RadioButton_VectorType_SW.Checked
                TsVectorFormInfo.VectorDataType = 2
            Case DrawTSVector.RadioButton_VectorType_SW2nd.Checked
                TsVectorFormInfo.VectorDataType = 3
        End Select

        TsVectorFormInfo.LRFlip = DrawTSVector.CheckBox_2ndFlowFlip.Checked

        ' As above, the previous color data type is kept when neither button is checked.
        Select Case True
            Case DrawTSVector.RadioButton_VectorVelocity.Checked
                TsVectorFormInfo.VectorColorDataType = 0
            Case DrawTSVector.RadioButton_VectorAbtFlux.Checked
                TsVectorFormInfo.VectorColorDataType = 3
        End Select

        ' Stores button colors, the scale texts, the filter, the unit and the line width into
        ' VectorLineColorInfo.
        SetColorInfo()

        TsVectorFormInfo.ConterXJikan = DrawTSVector.RadioButton_ConterX_Jikan_TS.Checked
        TsVectorFormInfo.ConterXKyori = DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked

        TsVectorFormInfo.ConterXJikanDaily = DrawTSVector.RadioButton_ConterX_Jikan_Daily_TS.Checked
        TsVectorFormInfo.ConterXJikanInMinutes = DrawTSVector.RadioButton_ConterX_Jikan_InMinutes_TS.Checked
        TsVectorFormInfo.ConterXJikanMonthly = DrawTSVector.RadioButton_ConterX_Jikan_Monthly_TS.Checked

        ' Several ConterX fields are assigned more than once in this method; the last assignment
        ' to each field, in the block from ConterXKyoriEvenlySpaced onward, is what remains
        ' stored.
        TsVectorFormInfo.ConterXKyoriEvenlySpaced = DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked
        TsVectorFormInfo.ConterXJikanDailyValue = DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text

        TsVectorFormInfo.ConterXJikanInMinutesValue = DrawTSVector.Combo_CoX_Jikan_Min_TS.Text
        TsVectorFormInfo.ConterXJikanMonthlyValue = DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Text
        TsVectorFormInfo.ConterXKyori = DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked

        TsVectorFormInfo.ConterXKyoriEvenlySpaced = DrawTSVector.RadioButton_ConterX_Kyori_Spaced_TS.Checked
        TsVectorFormInfo.ConterXKyoriEvenlySpacedCount = DrawTSVector.ComboBox_ConterX_Kyori_SpacedCount_TS.Text
        TsVectorFormInfo.ConterXKyoriPitch = DrawTSVector.RadioButton_ConterX_Kyori_Picth_TS.Checked
        TsVectorFormInfo.ConterXKyoriPitchValue = DrawTSVector.TextBox_ConterX_Kyori_Picth_TS.Text
        TsVectorFormInfo.ConterXKyoriPitchType = DrawTSVector.ComboBox_ConterX_Kyori_PicthUnit_TS.SelectedIndex
        TsVectorFormInfo.ConterXScaleFixed = DrawTSVector.CheckBox_ConterX_Kyori_MaxDistance_TS.Checked

        TsVectorFormInfo.ConterXJikan = DrawTSVector.RadioButton_ConterX_Jikan_TS.Checked
        TsVectorFormInfo.ConterXJikanEvenlySpaced = DrawTSVector.RadioButton_ConterX_Jikan_Spaced_TS.Checked
        TsVectorFormInfo.ConterXJikanEvenlySpacedCount = DrawTSVector.ComboBox_ConterX_Jikan_SpacedCount_TS.Text
        TsVectorFormInfo.ConterXJikanDaily = DrawTSVector.RadioButton_ConterX_Jikan_Daily_TS.Checked
        TsVectorFormInfo.ConterXJikanDailyValue = DrawTSVector.Combo_CoX_Jikan_Daily_TS.Text
        TsVectorFormInfo.ConterXJikanMonthly = DrawTSVector.RadioButton_ConterX_Jikan_Monthly_TS.Checked
        TsVectorFormInfo.ConterXJikanMonthlyValue = DrawTSVector.ComboBox_ConterX_Jikan_Monthly_TS.Text
        TsVectorFormInfo.ConterXJikanInMinutes = DrawTSVector.RadioButton_ConterX_Jikan_InMinutes_TS.Checked
        TsVectorFormInfo.ConterXJikanInMinutesValue = DrawTSVector.Combo_CoX_Jikan_Min_TS.Text

        ' Display flags are read last; nothing above depends on them.
        TsVectorFormInfo.DisplaySidelobe = DrawTSVector.CheckBox_DisplaySidelobe.Checked
        TsVectorFormInfo.SideCut = DrawTSVector.CheckBox_SideCut.Checked
        TsVectorFormInfo.DisplayBottomLine = DrawTSVector.CheckBox_DisplayBottomLine.Checked
        TsVectorFormInfo.DisplayBottomDraw = DrawTSVector.CheckBox_DisplayBottomDraw.Checked

    End Sub
    ''' <summary>
    ''' Loads VectorLineColorInfo into the color group box. Every control is looked up by name, and
    ''' a missing control is skipped, except in the gradation redraw at the end.
    ''' </summary>
    Private Sub GetColorInfo()

        Dim commonInfo As CommonDrawInfoClass = TsVectorFormInfo.VectorLineColorInfo
        Dim colorInfo As ColorInfo = Nothing

        Dim ladd As String = String.Empty
        Dim typeName As String = "Vec"
        Dim colorButton As Button = Nothing
        Dim groupBox As GroupBox = DrawTSVector.GroupBox_ColorSettings
        Dim comName As String
        Dim control As Control
        Dim tb As TextBox
        Dim inCon As String
        Dim tcon As Control
        Dim unitName As String
        Dim ucon As Control

        ' Indexes 0 to 9 map to color slots: 0 is Min, 1 to 7 are ColorInfos(0) to ColorInfos(6),
        ' 8 is Max, and 9 is Bad.
        For i As Integer = 0 To 9

            Select Case i
                Case 0
                    ladd = "Min"
                    colorInfo = commonInfo.MinColorInfo
                Case 8
                    ladd = "Max"
                    colorInfo = commonInfo.MaxColorInfo
                Case 9
                    ladd = "Bad"
                    colorInfo = commonInfo.BadColorInfo
                Case Else
                    ' Assigning the integer gives its digits as the button label part; for
                    ' example, i = 3 targets "Button_Color3_Vec" with ColorInfos(2).
                    ladd = i
                    colorInfo = commonInfo.ColorInfos(i - 1)
            End Select


            colorButton = GetGroupBoxColorButton(groupBox, ladd, typeName)
            If Not IsNothing(colorButton) Then
                ' Alpha is forced to 255, so the buttons always show opaque colors whatever else
                ' the stored color holds.
                colorButton.BackColor = Color.FromArgb(255, colorInfo.R, colorInfo.G, colorInfo.B)

            End If
        Next

        '最大フィルター
        comName = String.Format("TextBox_ColorScaleMax_{0}", typeName)
        control = groupBox.Controls.Find(comName, False).FirstOrDefault()
        If control IsNot Nothing Then
            ' The filter value shown in the max text box is the BadColorFilter that
            ' CalcAutoColorScale uses as its upper cut-off.
            control.Text = commonInfo.BadColorFilter.ToString
        End If

        '18-> 階調...
        tb = Nothing
        inCon = String.Empty
        ' Seven scale boxes, one per ColorInfos entry, matched by the prefix
        ' "TextBox_ColorScale{i}_".
        For i As Integer = 1 To 7
            inCon = String.Format("TextBox_ColorScale{0}_", i)
            ' When several controls share a prefix, the last one found in Controls order wins.
            For Each con As Control In groupBox.Controls
                If con.Name.StartsWith(inCon) Then
                    tb = CType(con, TextBox)
                End If
            Next

            If tb IsNot Nothing Then
                tb.Text = commonInfo.ColorInfos(i - 1).Scale.ToString
            End If
        Next

        '単位
        comName = String.Format("TextBox_Unit_{0}", typeName)
        tcon = groupBox.Controls.Find(comName, False).FirstOrDefault()
        If tcon IsNot Nothing Then
            tcon.Text = commonInfo.UnitText
        End If

        '線幅
        unitName = String.Format("NumericUpDown_LineWidth_{0}", typeName)
        ucon = groupBox.Controls.Find(unitName, False).FirstOrDefault()

        If ucon IsNot Nothing Then
            Dim nc As NumericUpDown = CType(ucon, NumericUpDown)

            ' NumericUpDown throws if the stored width is outside the control's Minimum and
            ' Maximum.
            nc.Value = CType(commonInfo.LineWidth, Decimal)

        End If

        ' Runs after the buttons are colored because the bar is built from the buttons' BackColor.
        DrawColorGradationPicture()

    End Sub

    ''' <summary>
    ''' Rebuilds the color bar from the nine button colors (Min, 1 to 7, Max); the Bad color is not
    ''' part of the bar. All nine buttons must exist, since a missing one returns Nothing and its
    ''' BackColor is then read.
    ''' </summary>
    Public Sub DrawColorGradationPicture()

        Dim groupBox As GroupBox = DrawTSVector.GroupBox_ColorSettings
        Dim typeName As String = "Vec"

        Dim colorButtonColorList As New List(Of Color)
        For i As Integer = 0 To 8
            Dim label As String = i
            If i = 0 Then label = "Min"
            If i = 8 Then label = "Max"
            colorButtonColorList.Add(GetGroupBoxColorButton(groupBox, label, typeName).BackColor)
        Next

        ' The button colors are passed on with the gradation list produced from them.
        Dim ks As List(Of Color) = myFnc.CreateGradationList(colorButtonColorList)

        Dim pictureBox As PictureBox = Nothing

        For Each con As Control In groupBox.Controls
            If con.Name.StartsWith("PictureBox_ColorPattern_") Then
                pictureBox = CType(con, PictureBox)
            End If
        Next

        If Not pictureBox Is Nothing Then
            ' The bitmap is created once at the box's current size and then reused; later calls
            ' draw into the same image.
            If pictureBox.Image Is Nothing Then
                pictureBox.Image = New Bitmap(pictureBox.Width, pictureBox.Height)
            End If
            myFnc.CreateColorBar(True, colorButtonColorList, ks, pictureBox.Image)
            ' Refresh is needed because drawing into the existing Image does not repaint the box
            ' by itself.
            pictureBox.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Builds the name "Button_Color{ladd}_{typeName}" and returns the first direct child whose
    ''' name starts with it, or Nothing.
    ''' </summary>
    Private Function GetGroupBoxColorButton(colorGroupBox As GroupBox, ladd As String, typeName As String) As Button
        Dim contName As String = $"Button_Color{ladd}_{typeName}"
        Dim control As Control = GetControlFromGroupbox(colorGroupBox, contName)
        ' CType throws InvalidCastException if the matched control is not a Button.
        If Not IsNothing(control) Then
            Return CType(control, Button)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches only the group box's direct children, not nested containers, and returns the first
    ''' prefix match in Controls order.
    ''' </summary>
    Private Function GetControlFromGroupbox(baseGroupBox As GroupBox, controlName As String) As Control

        For Each cont As Control In baseGroupBox.Controls
            If cont.Name.StartsWith(controlName) Then
                Return cont
            End If
        Next

        ' Nothing tells callers that no control matched the prefix.
        Return Nothing
    End Function


    ''' <summary>
    ''' Reverse of GetColorInfo. It reads all ten color buttons, so every one of them must exist,
    ''' then reads the filter, scales, unit and width text.
    ''' </summary>
    Private Sub SetColorInfo()

        Dim commonInfo As CommonDrawInfoClass = TsVectorFormInfo.VectorLineColorInfo
        Dim typeName As String = "Vec"
        Dim groupBox As GroupBox = DrawTSVector.GroupBox_ColorSettings

        Dim colorButtonColorList As New List(Of Color)
        ' List positions follow GetColorInfo's slots: 0 Min, 1 to 7 steps, 8 Max, 9 Bad.
        For i As Integer = 0 To 9
            Dim label As String = i
            If i = 0 Then label = "Min"
            If i = 8 Then label = "Max"
            If i = 9 Then label = "Bad"

            colorButtonColorList.Add(GetGroupBoxColorButton(groupBox, label, typeName).BackColor)
        Next

        commonInfo.MinColorInfo.R = colorButtonColorList(0).R
        commonInfo.MinColorInfo.G = colorButtonColorList(0).G
        commonInfo.MinColorInfo.B = colorButtonColorList(0).B

        commonInfo.MaxColorInfo.R = colorButtonColorList(8).R
        commonInfo.MaxColorInfo.G = colorButtonColorList(8).G
        commonInfo.MaxColorInfo.B = colorButtonColorList(8).B

        commonInfo.BadColorInfo.R = colorButtonColorList(9).R
        commonInfo.BadColorInfo.G = colorButtonColorList(9).G
        commonInfo.BadColorInfo.B = colorButtonColorList(9).B

        ' Button position i feeds ColorInfos(i - 1), so the seven middle buttons fill entries 0 to
        ' 6.
        For i As Integer = 1 To 7
            commonInfo.ColorInfos(i - 1).R = colorButtonColorList(i).R
            commonInfo.ColorInfos(i - 1).G = colorButtonColorList(i).G
            commonInfo.ColorInfos(i - 1).B = colorButtonColorList(i).B
        Next

        '最大フィルター
        Dim comName As String = String.Format("TextBox_ColorScaleMax_{0}", typeName)
        Dim control As Control = groupBox.Controls.Find(comName, False).FirstOrDefault()
        If Not IsNothing(control) Then
            ' Single.TryParse stores 0 when the text is not a number, which then also changes
            ' what CalcAutoColorScale keeps. A decimal such as 2.5 is stored rounded (2).
            Single.TryParse(control.Text, commonInfo.BadColorFilter)
        End If

        '18-> 階調
        Dim tb As TextBox = Nothing
        Dim inCon As String = String.Empty
        For i As Integer = 1 To 7
            inCon = String.Format("TextBox_ColorScale{0}_", i)
            For Each con As Control In groupBox.Controls
                If con.Name.StartsWith(inCon) Then
                    tb = CType(con, TextBox)
                End If
            Next

            If tb IsNot Nothing Then
                ' TryParse writes 0 on failure, so a non-numeric box resets that scale step to 0.
                Single.TryParse(tb.Text, commonInfo.ColorInfos(i - 1).Scale)
            End If
        Next

        '単位
        Dim unitName As String = String.Format("TextBox_Unit_{0}", typeName)
        Dim tcon As Control = groupBox.Controls.Find(unitName, False).FirstOrDefault()
        If Not IsNothing(tcon) Then
            commonInfo.UnitText = tcon.Text
        End If

        '線幅
        Dim lineWidthContol As String = String.Format("NumericUpDown_LineWidth_{0}", typeName)
        Dim ucon As Control = groupBox.Controls.Find(lineWidthContol, False).FirstOrDefault()
        If Not IsNothing(ucon) Then
            ' Converting Decimal to Integer rounds half to even, so a width of 2.5 is stored as 2
            ' and 3.5 as 4.
            commonInfo.LineWidth = CType(CType(ucon, NumericUpDown).Value, Integer)
        End If

    End Sub

    ''' <summary>
    ''' Same color copy as SetColorInfo, with the filter read from a control whose name ends in the
    ''' group box caption.
    ''' </summary>
    Private Sub SetColorValue()
        Dim commonInfo As CommonDrawInfoClass = TsVectorFormInfo.VectorLineColorInfo
        Dim groupBox As GroupBox = DrawTSVector.GroupBox_ColorSettings

        Dim colorButtonColorList As New List(Of Color)
        For i As Integer = 0 To 9
            Dim label As String = i
            If i = 0 Then label = "Min"
            If i = 8 Then label = "Max"
            If i = 9 Then label = "Bad"
            colorButtonColorList.Add(GetGroupBoxColorButton(groupBox, label, "Vec").BackColor)
        Next

        commonInfo.MinColorInfo.R = colorButtonColorList(0).R
        commonInfo.MinColorInfo.G = colorButtonColorList(0).G
        commonInfo.MinColorInfo.B = colorButtonColorList(0).B

        commonInfo.MaxColorInfo.R = colorButtonColorList(8).R
        commonInfo.MaxColorInfo.G = colorButtonColorList(8).G
        commonInfo.MaxColorInfo.B = colorButtonColorList(8).B

        commonInfo.BadColorInfo.R = colorButtonColorList(9).R
        commonInfo.BadColorInfo.G = colorButtonColorList(9).G
        commonInfo.BadColorInfo.B = colorButtonColorList(9).B

        For i As Integer = 1 To 7
            commonInfo.ColorInfos(i - 1).R = colorButtonColorList(i).R
            commonInfo.ColorInfos(i - 1).G = colorButtonColorList(i).G
            commonInfo.ColorInfos(i - 1).B = colorButtonColorList(i).B
        Next

        '値もえる
        Dim guroupBoxName As String = groupBox.Text
        Dim comName As String = String.Format("TextBox_ColorScaleMax_{0}", guroupBoxName)
        ' First() throws InvalidOperationException when no control has that name.
        Integer.TryParse(groupBox.Controls.Find(comName, False).First().Text, commonInfo.BadColorFilter)

    End Sub
    ''' <summary>
    ''' Reads only the seven scale text boxes into ColorInfos, leaving the colors, filter, unit and
    ''' width untouched.
    ''' </summary>
    Private Sub UI2ScaleValue()

        Dim commonInfo As CommonDrawInfoClass = TsVectorFormInfo.VectorLineColorInfo
        Dim groupBox As GroupBox = DrawTSVector.GroupBox_ColorSettings

        '18-> 階調
        Dim tb As TextBox = Nothing
        Dim inCon As String = String.Empty
        For i As Integer = 1 To 7
            inCon = String.Format("TextBox_ColorScale{0}_", i)
            For Each con As Control In groupBox.Controls
                If con.Name.StartsWith(inCon) Then
                    tb = CType(con, TextBox)
                End If
            Next

            ' Exits only while no scale box has been found yet, since tb keeps the last match
            ' across iterations.
            If tb Is Nothing Then Exit For

            Single.TryParse(tb.Text, commonInfo.ColorInfos(i - 1).Scale)

        Next

    End Sub

    ''' <summary>
    ''' Sets ColorInfos(0 to 6).Scale from the values of the selected layers, ignoring 9999, 999.9
    ''' and anything above BadColorFilter. If no value is left, both ends stay 0 and every step
    ''' becomes 0.
    ''' </summary>
    Public Sub CalcAutoColorScale()

        Dim commonInfo As CommonDrawInfoClass = TsVectorFormInfo.VectorLineColorInfo
        Dim fd As Single(,) = Nothing
        Dim adj As Integer = 0
        ' adj is a column offset into the data array. Column m + 1 is read instead of m when adj
        ' is 1, which happens for every type except flow velocity with a color type other than 0.
        If DrawTSVector.RadioButton_VectorType_FlowVelocity.Checked Then
            fd = ClassGetData.GetVectorData(TsVectorFormInfo.VectorColorDataType)
            If TsVectorFormInfo.VectorColorDataType = 0 Then
                adj = 1
            End If
        ElseIf DrawTSVector.RadioButton_VectorType_Vertical.Checked Then
            fd = ClassGetData.GetVelocityVertical()
            adj = 1
        ElseIf DrawTSVector.RadioButton_VectorType_SW.Checked Then
            fd = ClassGetData.GetVelocitySW()
            adj = 1
        ElseIf DrawTSVector.RadioButton_VectorType_SW2nd.Checked Then
            fd = ClassGetData.GetVelocitySW2nd()
            adj = 1
        End If

        Dim layerValues As New List(Of Single)
        ' Uses the comboboxes' current selection, not the stored StartLayer and EndLayer, so the
        ' scale follows unsaved edits.
        Dim sta As Integer = DrawTSVector.ComboBox_VecStartSou.SelectedIndex
        Dim ed As Integer = DrawTSVector.ComboBox_VecEndSou.SelectedIndex
        For m As Integer = sta To ed
            ' Layers not selected in finalData are left out of the range.
            If finalData.CellSelected(m) = 0 Then
                Continue For
            End If

            For n As Integer = 0 To TotalEnsNum - 1
                ' Rows are ensembles and columns are layers; every ensemble of every used layer is
                ' pooled into one list.
                layerValues.Add(fd(n, adj + m))
            Next
        Next
        Dim filtervalue As Double = commonInfo.BadColorFilter

        Dim vel As IEnumerable(Of Single) = layerValues.Where(Function(p) p <> 9999 AndAlso p <> 999.9F AndAlso p <= filtervalue)
        Dim vmin As Single = 0.0F
        Dim vmax As Single = 0.0F

        If Not vel Is Nothing AndAlso vel.Any Then
            vmin = vel.Min()
            vmax = vel.Max()
        End If

        ' Flow velocity is treated as a magnitude, so its lower end is pinned at 0.
        If DrawTSVector.RadioButton_VectorType_FlowVelocity.Checked Then
            vmin = 0
        Else
            ' For mixed signs, the range is made symmetric about 0 using the larger magnitude. For
            ' example, -3.2 and 5.4 become -5.4 and 5.4.
            If (vmin < 0 AndAlso 0 < vmax) OrElse (0 < vmin AndAlso vmax < 0) Then
                '符号が異なる時
                If Math.Abs(vmin) < Math.Abs(vmax) Then
                    vmin = -vmax
                Else
                    vmax = Math.Abs(vmin)
                End If
            End If
        End If

        ' Rounds the ends outward: to whole units below 10 and to tens from 10 upward. Continuing
        ' the example, -5.4 and 5.4 become -6 and 6; a flow maximum of 37.2 becomes 40.
        If vmax < 10 Then
            If vmax < 0 Then
                vmax = CType(Math.Floor(vmax / 1.0) * 1.0, Single)
            Else
                vmax = CType(Math.Ceiling(vmax / 1.0) * 1.0, Single)
            End If

            If vmin < 0 Then
                vmin = CType(Math.Floor(vmin / 1.0) * 1.0, Single)
            Else
                vmin = CType(Math.Ceiling(vmin / 1.0) * 1.0, Single)
            End If
        Else
            If vmax < 0 Then
                vmax = CType(Math.Floor(vmax / 10.0) * 10.0, Single)
            Else
                vmax = CType(Math.Ceiling(vmax / 10.0) * 10.0, Single)
            End If

            If vmin < 0 Then
                vmin = CType(Math.Floor(vmin / 10.0) * 10.0, Single)
            Else
                vmin = CType(Math.Ceiling(vmin / 10.0) * 10.0, Single)
            End If
        End If

        ' Six equal intervals between the seven boundaries; -6 to 6 gives a step of 2.
        Dim vstep As Single = (vmax - vmin) / 6.0F

        Dim sstep As Single = 0.0F

        ' The ends are stored exactly; only the five inner steps are rounded to one decimal.
        commonInfo.ColorInfos(0).Scale = vmin
        commonInfo.ColorInfos(6).Scale = vmax

        For i As Integer = 1 To 5
            sstep = vmin + vstep * i
            ' Rounds away from 0 to one decimal. For example, 0 to 40 has a step of 6.667, so the
            ' first inner boundary becomes 6.7; -6 to 6 gives -4, -2, 0, 2 and 4.
            If sstep < 0 Then
                sstep = CType(Math.Floor(sstep * 10.0) / 10.0, Single)
            Else
                sstep = CType(Math.Ceiling(sstep * 10.0) / 10.0, Single)
            End If
            commonInfo.ColorInfos(i).Scale = sstep
        Next
    End Sub

    Public Sub ScaleValue2UI()

        ' Shows the scale steps from VectorLineColorInfo in the vector color group box.
        CommonScaleValue2UI(DrawTSVector.GroupBox_ColorSettings, TsVectorFormInfo.VectorLineColorInfo)

    End Sub

    ''' <summary>
    ''' Writes the seven scale values into the group's scale text boxes. It stops early only when no
    ''' box with prefix 1 exists.
    ''' </summary>
    Public Sub CommonScaleValue2UI(ByRef targetGroupBox As GroupBox, drawInfo As CommonDrawInfoClass)

        Dim tb As TextBox = Nothing
        Dim tbStr As String = String.Empty
        For i As Integer = 1 To 7
            tbStr = String.Format("TextBox_ColorScale{0}_", i)
            For Each con As Control In targetGroupBox.Controls
                If con.Name.StartsWith(tbStr) Then
                    tb = CType(con, TextBox)
                End If
            Next

            If tb Is Nothing Then
                Exit For
            End If

            ' Uses the default ToString, so the displayed text follows the current culture's
            ' number format.
            tb.Text = drawInfo.ColorInfos(i - 1).Scale.ToString

        Next

    End Sub

    ''' <summary>
    ''' Redraws the vector picture at its current size, then keeps the ensemble scroll form in step
    ''' with the main form's range.
    ''' </summary>
    Public Sub RedrawForm()
        Dim pic As PictureBox = DrawTSVector.PictureBox_TSVec
        ' The distance option selects the distance-based drawing; any other X-axis option draws
        ' against time.
        If DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked Then
            ClassDrawTSVector.CreateVector_BT(DrawTSVector.PictureBox_TSVec.Width, DrawTSVector.PictureBox_TSVec.Height)
        Else
            ClassDrawTSVector.CreateVector_TS(DrawTSVector.PictureBox_TSVec.Width, DrawTSVector.PictureBox_TSVec.Height)
        End If

        'ベクトル図が変更された場合にas時系列連動が動いている場合は再描画

        If _tsVectorEnsembleScrollForm IsNot Nothing AndAlso _tsVectorEnsembleScrollForm.Visible Then
            ' The scroll form is given the main form's current ensemble start and end before it
            ' redraws, so both views show the same span.
            _tsVectorEnsembleScrollForm.SelectStartValue = _MainForm.HScrollBar_Ensemble_Start.Value
            _tsVectorEnsembleScrollForm.SelectEndValue = _MainForm.HScrollBar_Ensemble_End.Value
            _tsVectorEnsembleScrollForm.RedrawForm()
        End If

    End Sub


End Module
