''' <summary>
''' Runs a WinForms window that draws a vector plot into PictureBox_TSVec and redraws it whenever a
''' display option changes. Most handlers follow the same path: they call
''' TSVectorDrawFormAction.UI2Item, then call ClassDrawTSVector.CreateVector_BT when
''' RadioButton_ConterX_Kyori_TS is checked, or CreateVector_TS otherwise, passing the picture box
''' size. Load sets up the controls, draws once, and opens a SelectBarTSActionForm overlay that the
''' Move, Resize and Draw handlers keep aligned with the picture box and with the main form's
''' ensemble scroll bars. The shared flag fragTSvector is set True late in Load and False in
''' Closing, and the axis handlers do nothing unless it is True. _isInitialize keeps resize redraws
''' off until Load has finished.
''' </summary>
Public Class DrawTSVector
    '初期化中
    Dim _isInitialize As Boolean = True
    ''' <summary>
    ''' Runs in this order: size and position, control setup, first draw, ensemble overlay, then
    ''' event wiring. Load has no Catch, so an exception still reaches the caller, but the Finally
    ''' block clears _isInitialize either way so later resizes can redraw.
    ''' </summary>
    Private Sub TimeSeriesTrackForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Restores the size saved by FormClosing. The saved location is not reused, because
            ' the next lines recompute it.
            Me.Size = Pblc.TsVectorFormInfo.FormSize
            Dim desktopHeight As Integer = Screen.PrimaryScreen.Bounds.Height
            Dim desktopWidth As Integer = Screen.PrimaryScreen.Bounds.Width
            ' Centers the form on the primary screen. On a 1920x1080 screen with a 1200x860 form,
            ' X = (1920-1200)/2 = 360 and Y = (1080-860)/2 = 110. CInt rounds halves to the even
            ' number, so a half-pixel remainder such as 360.5 becomes 360.
            Pblc.TsVectorFormInfo.StartLocation.X = CInt((desktopWidth - Me.Size.Width) / 2)
            Pblc.TsVectorFormInfo.StartLocation.Y = CInt((desktopHeight - Me.Size.Height) / 2)
            Me.Location = Pblc.TsVectorFormInfo.StartLocation

            Me.MinimumSize = New Size(1200, 860)

            ' 初期設定
            Call TSVectorDrawFormAction.InitializeLayerCombobox()
            Call TSVectorDrawFormAction.InitializeLabel()
            Call TSVectorDrawFormAction.Item2UI()
            ' 初期描画
            Dim p As PictureBox = Nothing
            p = PictureBox_TSVec
            ' With neither bottom-track nor GGA data, the Kyori axis cannot be used, so the Jikan
            ' axis is forced on and the Kyori button is disabled. No redraw happens here because
            ' fragTSvector is still False.
            If Pblc.HasBottomTrackData = False And Pblc.HasGGAsomething = False Then
                RadioButton_ConterX_Jikan_TS.Checked = True
                RadioButton_ConterX_Kyori_TS.Enabled = False
            End If
            ' Brings the enabled state of the two interval groups in line with whichever axis
            ' button is now checked, before anything is drawn.
            Call ChangeConterXJikanEnabled()

            ' From here on, the axis and interval handlers below respond to changes. Before this
            ' line, the setup above can change radio buttons and combo boxes without starting a
            ' redraw.
            fragTSvector = True

            ' Outside text mode, all four vector types can be chosen. In text mode, only
            ' FlowVelocity stays selectable, and the layer combo boxes are rebuilt and set back to
            ' the stored start and end layers before the first draw.
            If Not _MainForm.CheckBox_TextModeSelect.Checked Then
                RadioButton_VectorType_Vertical.Enabled = True
                RadioButton_VectorType_SW.Enabled = True
                RadioButton_VectorType_SW2nd.Enabled = True

                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(p.Width, p.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(p.Width, p.Height)
                End If
            Else
                RadioButton_VectorType_Vertical.Enabled = False
                RadioButton_VectorType_SW.Enabled = False
                RadioButton_VectorType_SW2nd.Enabled = False
                RadioButton_VectorType_FlowVelocity.Checked = True
                Call TSVectorDrawFormAction.InitializeLayerCombobox()
                ' SelectedIndex must lie within the items that InitializeLayerCombobox has just
                ' loaded. Otherwise assigning StartLayer or EndLayer throws, and Load stops here.
                ComboBox_VecStartSou.SelectedIndex = Pblc.TsVectorFormInfo.StartLayer
                ComboBox_VecEndSou.SelectedIndex = Pblc.TsVectorFormInfo.EndLayer
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(p.Width, p.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(p.Width, p.Height)
                End If
            End If

            ' The check box state is set only for a binary file, or when no text file is open.
            ' When a text file is open without a binary file, it keeps the state it already had.
            If IsOpenBinaryFile OrElse (IsOpenTextFile = False) Then
                CheckBox_AutoCalcMaxDepth.Enabled = Pblc.HasBottomTrackData
            End If

            ' Clamps the main form's scroll bar range to the current draw range. For example,
            ' scroll bars at 5..500 with DrawStartEns = 10 and DrawEndEns = 300 give an overlay
            ' selection of 10..300.
            Dim startEns As Integer = _MainForm.HScrollBar_Ensemble_Start.Value
            Dim endEns As Integer = _MainForm.HScrollBar_Ensemble_End.Value
            If startEns < Pblc.DrawStartEns Then startEns = Pblc.DrawStartEns
            If endEns > Pblc.DrawEndEns Then endEns = Pblc.DrawEndEns

            ' 選択枠
            _tsVectorEnsembleScrollForm = New SelectBarTSActionForm
            ' Owning the overlay keeps it above this form and lets it minimize and close along
            ' with this form, as the WinForms Owner property does.
            _tsVectorEnsembleScrollForm.Owner = Me
            '最大表示数
            _tsVectorEnsembleScrollForm.MaximumValue = Pblc.TotalEnsNum
            _tsVectorEnsembleScrollForm.SelectStartValue = startEns
            _tsVectorEnsembleScrollForm.SelectEndValue = endEns
            ' Show comes first, as the existing comment below notes, so that the screen
            ' coordinates and size taken from the picture box apply to a window that already
            ' exists.
            _tsVectorEnsembleScrollForm.Show()
            ' The overlay is a separate window laid exactly over the picture box: its top-left is
            ' the box's client origin in screen coordinates, and its size is the box's client
            ' size.
            _tsVectorEnsembleScrollForm.Location = PictureBox_TSVec.PointToScreen(New Point(0, 0))
            _tsVectorEnsembleScrollForm.Size = PictureBox_TSVec.ClientSize
            '表示の際の座標等の初期化は表示してから
            _tsVectorEnsembleScrollForm.RedrawForm()

            '全てのコントロールへイベントを設定
            Call myFnc.SetAllControlEventFromForm(Me)

            Dim DelayTime As DateTime = DateTime.Now
            ' Pumps pending window messages for about 100 ms so that layout and painting queued by
            ' Show and the selector setup run while _isInitialize is still True. Resizes in this
            ' window skip the redraw. The test uses the total elapsed milliseconds, so the wait
            ' ends once 100 ms have passed.
            Do While (DateTime.Now - DelayTime).TotalMilliseconds < 100
                System.Windows.Forms.Application.DoEvents()
            Loop

            ' Returns focus to this form after the owned overlay window has been shown.
            Activate()
        Finally
            ''初期化関連終了
            _isInitialize = False
        End Try

    End Sub


    ''' <summary>
    ''' 横軸=距離（BottomTrackより）のときの表示選択
    ''' </summary>
    Private Sub ChangeConterXKyoriEnabled()
        '横軸条件に応じてコントロールのEnable変更
        If RadioButton_ConterX_Jikan_TS.Checked Then
            '時間間隔の設定
            RadioButton_ConterX_Jikan_Spaced_TS.Enabled = True
            RadioButton_ConterX_Jikan_Monthly_TS.Enabled = True
            RadioButton_ConterX_Jikan_Daily_TS.Enabled = True
            RadioButton_ConterX_Jikan_InMinutes_TS.Enabled = True

            ComboBox_ConterX_Jikan_SpacedCount_TS.Enabled = True

            Combo_CoX_Jikan_Daily_TS.Enabled = True
            Combo_CoX_Jikan_Min_TS.Enabled = True

            '距離間隔の設定
            ComboBox_ConterX_Kyori_SpacedCount_TS.Enabled = False
            TextBox_ConterX_Kyori_Picth_TS.Enabled = False
            ComboBox_ConterX_Kyori_PicthUnit_TS.Enabled = False

            RadioButton_ConterX_Kyori_Spaced_TS.Enabled = False
            RadioButton_ConterX_Kyori_Picth_TS.Enabled = False

        ElseIf RadioButton_ConterX_Kyori_TS.Checked Then
            '時間間隔の設定
            RadioButton_ConterX_Jikan_Spaced_TS.Enabled = False
            RadioButton_ConterX_Jikan_Monthly_TS.Enabled = False
            RadioButton_ConterX_Jikan_Daily_TS.Enabled = False
            RadioButton_ConterX_Jikan_InMinutes_TS.Enabled = False

            ComboBox_ConterX_Jikan_SpacedCount_TS.Enabled = False

            Combo_CoX_Jikan_Daily_TS.Enabled = False
            Combo_CoX_Jikan_Min_TS.Enabled = False

            '距離間隔の設定
            ComboBox_ConterX_Kyori_SpacedCount_TS.Enabled = True
            TextBox_ConterX_Kyori_Picth_TS.Enabled = True
            ComboBox_ConterX_Kyori_PicthUnit_TS.Enabled = True

            RadioButton_ConterX_Kyori_Spaced_TS.Enabled = True
            RadioButton_ConterX_Kyori_Picth_TS.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' 横軸=時間（Gga,Vtgより）のときの表示選択
    ''' </summary>
    Private Sub ChangeConterXJikanEnabled()
        '横軸条件に応じてコントロールのEnable変更
        If RadioButton_ConterX_Jikan_TS.Checked Then
            '時間間隔の設定
            RadioButton_ConterX_Jikan_Spaced_TS.Enabled = True
            RadioButton_ConterX_Jikan_Monthly_TS.Enabled = True
            RadioButton_ConterX_Jikan_Daily_TS.Enabled = True
            RadioButton_ConterX_Jikan_InMinutes_TS.Enabled = True

            ComboBox_ConterX_Jikan_SpacedCount_TS.Enabled = True

            Combo_CoX_Jikan_Daily_TS.Enabled = True
            Combo_CoX_Jikan_Min_TS.Enabled = True

            '距離間隔の設定
            ComboBox_ConterX_Kyori_SpacedCount_TS.Enabled = False
            TextBox_ConterX_Kyori_Picth_TS.Enabled = False
            ComboBox_ConterX_Kyori_PicthUnit_TS.Enabled = False

            RadioButton_ConterX_Kyori_Spaced_TS.Enabled = False
            RadioButton_ConterX_Kyori_Picth_TS.Enabled = False

        ElseIf RadioButton_ConterX_Kyori_TS.Checked Then
            '時間間隔の設定
            RadioButton_ConterX_Jikan_Spaced_TS.Enabled = False
            RadioButton_ConterX_Jikan_Monthly_TS.Enabled = False
            RadioButton_ConterX_Jikan_Daily_TS.Enabled = False
            RadioButton_ConterX_Jikan_InMinutes_TS.Enabled = False

            ComboBox_ConterX_Jikan_SpacedCount_TS.Enabled = False

            Combo_CoX_Jikan_Daily_TS.Enabled = False
            Combo_CoX_Jikan_Min_TS.Enabled = False

            '距離間隔の設定
            ComboBox_ConterX_Kyori_SpacedCount_TS.Enabled = True
            TextBox_ConterX_Kyori_Picth_TS.Enabled = True
            ComboBox_ConterX_Kyori_PicthUnit_TS.Enabled = True

            RadioButton_ConterX_Kyori_Spaced_TS.Enabled = True
            RadioButton_ConterX_Kyori_Picth_TS.Enabled = True

        End If

    End Sub


    ''' <summary>
    ''' フォームサイズ、場所等の移動
    ''' </summary>
    Private Sub DrawTSVector_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move
        ' The overlay is a separate top-level window, so it does not move with this form by
        ' itself. Its position is set again on each move, but only while it exists and is visible.
        If _tsVectorEnsembleScrollForm IsNot Nothing Then
            If _tsVectorEnsembleScrollForm.Visible Then
                _tsVectorEnsembleScrollForm.Location = PictureBox_TSVec.PointToScreen(New Point(0, 0))
            End If
        End If
    End Sub
    ''' <summary>
    ''' フォームサイズ、場所等の変更
    ''' </summary>
    Private Sub DrawTSVector_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' A small state machine in Pblc.IsResize_DrawTSVector avoids redrawing on every step of a
        ' border drag. Dragging in the Normal state only records ResizeNormal, and ResizeEnd then
        ' redraws once. Maximizing redraws at once and records Resize, so the later restore to
        ' Normal redraws again and records ResizeEnd. Minimizing only records Resize, so restoring
        ' redraws.
        Select Case Me.WindowState
            Case FormWindowState.Minimized
                Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.Resize
            Case FormWindowState.Normal
                If Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.Resize Then
                    Call DrawTSVector_ResizeEvent()
                    Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.ResizeEnd
                Else
                    Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.ResizeNormal
                End If
            Case FormWindowState.Maximized
                Call DrawTSVector_ResizeEvent()
                Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.Resize
        End Select
    End Sub
    Private Sub DrawTSVector_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        ' Redraws once when the user releases the border after a drag. It is skipped when the
        ' Normal branch of Resize has already redrawn and recorded ResizeEnd.
        If Pblc.IsResize_DrawTSVector <> Pblc.FormReSizeType.ResizeEnd Then
            Call DrawTSVector_ResizeEvent()
            Pblc.IsResize_DrawTSVector = Pblc.FormReSizeType.ResizeEnd
        End If
    End Sub
    Private Sub DrawTSVector_ResizeEvent()
        ' During Load, the first draw is made by Load itself, so resize events raised by Show and
        ' by DoEvents do nothing here.
        If _isInitialize Then
            '初期化中は何もしない
        Else
            Dim s As Size = PictureBox_TSVec.ClientSize
            ' A zero client width or height, as happens for example when the form is minimized,
            ' would give the drawing code an empty area, so the redraw is skipped.
            If s.Width = 0 OrElse s.Height = 0 Then
                Return
            End If

            ' Uses ClientSize, unlike the click handlers, which pass Width and Height. The overlay
            ' is then moved and resized to match the new box.
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(s.Width, s.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(s.Width, s.Height)
            End If
            If _tsVectorEnsembleScrollForm IsNot Nothing Then
                If _tsVectorEnsembleScrollForm.Visible Then
                    _tsVectorEnsembleScrollForm.Location = PictureBox_TSVec.PointToScreen(New Point(0, 0))
                    _tsVectorEnsembleScrollForm.Size = PictureBox_TSVec.ClientSize
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' フォームを閉じる
    ''' </summary>
    Private Sub DrawTSVector_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves size and location for the next Load. Load reuses the size, but it overwrites
        ' StartLocation with a centered position.
        Pblc.TsVectorFormInfo.FormSize = Me.Size
        Pblc.TsVectorFormInfo.StartLocation = Me.Location
    End Sub

    ''' <summary>
    ''' toolstrip１つめのボタン　矢印線を長く
    ''' </summary>
    Private Sub ToolStripButton_VectorLineExtend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_VectorLineExtend.Click
        ' VectorLineLevel has no upper limit here; each click adds one and redraws with the
        ' current axis.
        Pblc.TsVectorFormInfo.VectorLineLevel += 1
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If
    End Sub
    ''' <summary>
    ''' toolstrip２つめのボタン　矢印線を短く
    ''' </summary>
    Private Sub ToolStripButton_VectorLineShrink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_VectorLineShrink.Click
        Pblc.TsVectorFormInfo.VectorLineLevel -= 1
        ' Keeps the level at 1 or more. A click at 2 gives 1; a click at 1 gives 0, which is set
        ' back to 1, so the redraw shows no change.
        If Pblc.TsVectorFormInfo.VectorLineLevel <= 1 Then
            Pblc.TsVectorFormInfo.VectorLineLevel = 1
        End If
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If

    End Sub

    Private Sub ToolStripButton_VisibleVectorArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_VisibleVectorArrow.Click
        ' Flips whether vector arrows are drawn, then redraws at the current picture box size.
        Pblc.TsVectorFormInfo.IsUseVectorArrow = Not Pblc.TsVectorFormInfo.IsUseVectorArrow
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If
    End Sub

    Private Sub CheckBox_DisplaySidelobe_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_DisplaySidelobe.CheckedChanged
        ' SideCut can only be used while side lobes are displayed. Unchecking the side-lobe box
        ' also clears SideCut, which raises SideCut's own CheckedChanged before the code below
        ' runs.
        CheckBox_SideCut.Enabled = CheckBox_DisplaySidelobe.Checked
        If CheckBox_DisplaySidelobe.Checked = False Then
            CheckBox_SideCut.Checked = False
        End If

        ' The redraw runs only when myFnc.IsActiveControl returns True for this sender, so changes
        ' made in code, such as the ones above, do not redraw through this path unless that check
        ' passes.
        If myFnc.IsActiveControl(Me, sender) Then

            Call TSVectorDrawFormAction.UI2Item()
            If _MainForm.CheckBox_TextModeSelect.Checked Then
            End If
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub CheckBox_SideCut_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SideCut.CheckedChanged

        ' Goes through the same IsActiveControl gate, UI2Item and redraw steps as the side-lobe
        ' handler.
        If myFnc.IsActiveControl(Me, sender) Then

            Call TSVectorDrawFormAction.UI2Item()
            If _MainForm.CheckBox_TextModeSelect.Checked Then
            End If
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub CheckBox_DisplayBottomLine_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_DisplayBottomLine.CheckedChanged
        ' BottomDraw depends on BottomLine in the same way that SideCut depends on the side-lobe
        ' box: it is disabled and cleared when BottomLine is unchecked.
        CheckBox_DisplayBottomDraw.Enabled = CheckBox_DisplayBottomLine.Checked
        If CheckBox_DisplayBottomLine.Checked = False Then
            CheckBox_DisplayBottomDraw.Checked = False
        End If

        ' Both text-mode branches make the same BT-or-TS choice from the Kyori button.
        If myFnc.IsActiveControl(Me, sender) Then
            Call TSVectorDrawFormAction.UI2Item()
            If Not _MainForm.CheckBox_TextModeSelect.Checked Then
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            Else
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If

        End If
    End Sub

    Private Sub CheckBox_DisplayBottomDraw_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_DisplayBottomDraw.CheckedChanged

        ' Redraws with the same choice as the BottomLine handler once IsActiveControl passes.
        If myFnc.IsActiveControl(Me, sender) Then
            Call TSVectorDrawFormAction.UI2Item()
            If Not _MainForm.CheckBox_TextModeSelect.Checked Then
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            Else
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: UI2Item first, then the text-mode selection, then the ensemble range from the
    ''' main form's text boxes. Only after those does the redraw run, so the new range is used.
    ''' </summary>
    Private Sub Button_Draw_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Draw.Click
        Call TSVectorDrawFormAction.UI2Item()

        If _MainForm.CheckBox_TextModeSelect.Checked Then
            Call TextMultiSelectAction(True)
        End If
        If _MainForm.TextBox_Ensemble_Start.Visible Then
            ' This is the ensemble range typed on the main form. When the text is not a whole
            ' number, the current draw start or end is kept.
            Dim parsedEns As Integer
            ' When only one of the two boxes parses, only that end changes. For example, "20" and
            ' "x" set DrawStartEns to 20 and keep the old DrawEndEns.
            If Integer.TryParse(_MainForm.TextBox_Ensemble_Start.Text, parsedEns) Then Pblc.DrawStartEns = parsedEns
            If Integer.TryParse(_MainForm.TextBox_Ensemble_End.Text, parsedEns) Then Pblc.DrawEndEns = parsedEns
        End If
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If

        ' The overlay is synced from the main form's scroll bars, not from the numbers just parsed
        ' from the text boxes. The main form is then redrawn, and focus comes back here.
        If _tsVectorEnsembleScrollForm IsNot Nothing Then
            If _tsVectorEnsembleScrollForm.Visible Then
                _tsVectorEnsembleScrollForm.SelectStartValue = _MainForm.HScrollBar_Ensemble_Start.Value
                _tsVectorEnsembleScrollForm.SelectEndValue = _MainForm.HScrollBar_Ensemble_End.Value
                _tsVectorEnsembleScrollForm.RedrawForm()
            End If
        End If

        Call _MainForm.reDrawMain()
        Activate()
    End Sub

    Private Sub CheckBox_AutoCalcMaxDepth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_AutoCalcMaxDepth.CheckedChanged
        ' Uses myFnc.IsCanExecuteEvent as the gate here, instead of IsActiveControl. IsValueChange
        ' starts as False under VB defaults when it is passed to TextMultiSelectAction.
        If myFnc.IsCanExecuteEvent(Me, sender, True, True) Then
            Dim IsValueChange As Boolean
            Call TSVectorDrawFormAction.UI2Item()
            If _MainForm.CheckBox_TextModeSelect.Checked Then
                Call TextMultiSelectAction(IsValueChange)
            End If
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four vector-type buttons. Switching type raises CheckedChanged on
    ''' both the old and the new button, and the Checked test lets only the newly checked one
    ''' redraw, so each switch draws once.
    ''' </summary>
    Private Sub RadioButton_VectorType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton_VectorType_Vertical.CheckedChanged, RadioButton_VectorType_FlowVelocity.CheckedChanged, RadioButton_VectorType_SW.CheckedChanged, RadioButton_VectorType_SW2nd.CheckedChanged
        If myFnc.IsActiveControl(Me, sender) Then
            If CType(sender, RadioButton).Checked Then
                Dim IsValueChange As Boolean
                Dim IsValueChange2 As Boolean
                Call TSVectorDrawFormAction.UI2Item()
                If _MainForm.CheckBox_TextModeSelect.Checked Then
                    Call TextMultiSelectAction(IsValueChange)
                End If
                If _MainForm.CheckBox_TextModeSelect.Checked Then
                    Call TextMultiSelectAction(IsValueChange2)
                End If

                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validated fires when focus leaves the control after validation passes, so spinning the value
    ''' redraws nothing until the user moves on.
    ''' </summary>
    Private Sub NumericUpDown_ManualLocate_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown_ManualLocate.Validated
        Call TSVectorDrawFormAction.UI2Item()
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If
    End Sub

    ''' <summary>
    ''' Serves ten color buttons. The color is picked from and stored in each button's BackColor
    ''' through myFnc.SelectedColor.
    ''' </summary>
    Private Sub Button_ColorPattern_Click(ByVal sender As Object, ByVal e As EventArgs) _
Handles Button_ColorBad_Vec.Click, Button_ColorMax_Vec.Click, Button_ColorMin_Vec.Click, Button_Color1_Vec.Click, Button_Color2_Vec.Click, Button_Color3_Vec.Click, Button_Color4_Vec.Click, Button_Color5_Vec.Click, Button_Color6_Vec.Click, Button_Color7_Vec.Click
        '色の設定
        Dim eButton As Button = CType(sender, Button)
        ' AndAlso evaluates left to right, so SelectedColor runs for the Bad button too. Only the
        ' other nine go on to rebuild the gradation picture, call UI2Item and redraw, and only
        ' when SelectedColor returns True.
        If myFnc.SelectedColor(eButton.BackColor) AndAlso eButton.Name <> Button_ColorBad_Vec.Name Then
            Call TSVectorDrawFormAction.DrawColorGradationPicture()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub NumericUpDown_LineWidth_Vec_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown_LineWidth_Vec.Validated
        Call TSVectorDrawFormAction.UI2Item()
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        End If
    End Sub

    Private Sub Button_AutoColorScale_Vec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_AutoColorScale_Vec.Click
        ' With zero or fewer ensembles there is nothing to scale from, so a message is shown and
        ' nothing is recalculated or drawn.
        If Pblc.TotalEnsNum <= 0 Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CANTAUTOSCALE)
            Exit Sub
        End If

        ' The scale is computed, written back into the UI, then drawn. The redraw picks BT for
        ' Kyori, and TS only when Jikan is checked, so it is skipped when neither axis button is
        ' checked.
        Call TSVectorDrawFormAction.CalcAutoColorScale()
        Call TSVectorDrawFormAction.ScaleValue2UI()
        If RadioButton_ConterX_Kyori_TS.Checked Then
            Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
        Else
            If RadioButton_ConterX_Jikan_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub TextBox_ColorScale7_Vec_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_ColorScale7_Vec.TextChanged
        ' Mirrors the seventh scale value into TextBox_ColorScale7_VecCopy only while
        ' RadioButton_VectorVelocity is checked. At other times the copy keeps its last text.
        If RadioButton_VectorVelocity.Checked Then
            TextBox_ColorScale7_VecCopy.Text = TextBox_ColorScale7_Vec.Text
        End If
    End Sub

    Private Sub RadioButton_ConterX_Kyori_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_ConterX_Kyori_TS.CheckedChanged
        If fragTSvector Then
            ' Reacts only when the Kyori button becomes checked. Unchecking it is handled through
            ' the Jikan button's own event, so b is True inside this branch and the panel and unit
            ' combo box are enabled here.
            If CType(sender, RadioButton).Checked Then
                Dim b As Boolean = RadioButton_ConterX_Kyori_TS.Checked
                Panel_ConterX_Kyori.Enabled = b
                ComboBox_ConterX_Kyori_PicthUnit_TS.Enabled = b
                Call ChangeConterXKyoriEnabled()
                Call TSVectorDrawFormAction.UI2Item()
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    Private Sub RadioButton_ConterX_Kyori_Group_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RadioButton_ConterX_Kyori_Spaced_TS.CheckedChanged, RadioButton_ConterX_Kyori_Picth_TS.CheckedChanged
        ' Only the newly checked button of the Kyori interval pair redraws, for the same reason as
        ' the vector-type handler.
        If fragTSvector Then
            If CType(sender, RadioButton).Checked Then
                Call ChangeConterXKyoriEnabled()
                Call TSVectorDrawFormAction.UI2Item()
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    Private Sub ComboBox_ConterX_Kyori_SpacedCount_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ComboBox_ConterX_Kyori_SpacedCount_TS.SelectedIndexChanged
        ' Redraws on each selection change after Load has set fragTSvector, even when the Jikan
        ' axis is active and this combo box is disabled.
        If fragTSvector Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub
    Private Sub TextBox_ConterX_Kyori_Picth_Validated(sender As Object, e As EventArgs) Handles TextBox_ConterX_Kyori_Picth_TS.Validated
        If fragTSvector Then
            ' IsModified is True only when the user has edited the text. Tabbing through the box
            ' without changes does not redraw.
            If TextBox_ConterX_Kyori_Picth_TS.IsModified Then
                Call ChangeConterXKyoriEnabled()
                Call TSVectorDrawFormAction.UI2Item()
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    Private Sub ComboBox_ConterX_Kyori_PicthUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_ConterX_Kyori_PicthUnit_TS.SelectedIndexChanged
        ' Redraws on each selection change once fragTSvector is set, like the other interval combo
        ' boxes.
        If fragTSvector Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub
    Private Sub RadioButton_ConterX_jikan_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_ConterX_Jikan_TS.CheckedChanged
        If fragTSvector Then
            ' Reacts only when Jikan becomes checked. The enabled states are set again from the
            ' axis buttons before UI2Item and the TS redraw.
            If CType(sender, RadioButton).Checked Then
                Call ChangeConterXKyoriEnabled()
                Call TSVectorDrawFormAction.UI2Item()
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    Private Sub RadioButton_ConterX_Jikan_Group_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RadioButton_ConterX_Jikan_Spaced_TS.CheckedChanged, RadioButton_ConterX_Jikan_Monthly_TS.CheckedChanged, RadioButton_ConterX_Jikan_Daily_TS.CheckedChanged, RadioButton_ConterX_Jikan_InMinutes_TS.CheckedChanged
        If fragTSvector Then
            ' The extra Jikan check stops redraws when one of these interval buttons changes while
            ' the Kyori axis is active.
            If CType(sender, RadioButton).Checked AndAlso RadioButton_ConterX_Jikan_TS.Checked Then
                Call ChangeConterXKyoriEnabled()
                Call TSVectorDrawFormAction.UI2Item()
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            End If
        End If
    End Sub

    Private Sub ComboBox_ConterX_Jikan_SpacedCount_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ComboBox_ConterX_Jikan_SpacedCount_TS.SelectedIndexChanged
        ' Follows the same fragTSvector gate as the other interval combo boxes, then redraws.
        If fragTSvector = True Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub ComboBox_ConterX_Jikan_Monthly_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_ConterX_Jikan_Monthly_TS.SelectedIndexChanged
        ' Redraws after a month-interval selection change once fragTSvector is set.
        If fragTSvector Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub Combo_CoX_Jikan_Daily_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_CoX_Jikan_Daily_TS.SelectedIndexChanged
        ' Redraws after a day-interval selection change once fragTSvector is set.
        If fragTSvector Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub
    Private Sub Combo_CoX_Jikan_Min_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_CoX_Jikan_Min_TS.SelectedIndexChanged
        ' Redraws after a minute-interval selection change once fragTSvector is set.
        If fragTSvector Then
            Call ChangeConterXKyoriEnabled()
            Call TSVectorDrawFormAction.UI2Item()
            If RadioButton_ConterX_Kyori_TS.Checked Then
                Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            Else
                Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
            End If
        End If
    End Sub

    Private Sub CheckBox_ConterX_Kyori_MaxDistance_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConterX_Kyori_MaxDistance_TS.CheckedChanged
    End Sub

    Private Sub DrawTSVector_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Clearing the flag first stops the fragTSvector-gated handlers from redrawing while the
        ' form closes. UI2Item then runs on the final control values.
        fragTSvector = False

        Call TSVectorDrawFormAction.UI2Item()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '色の設定へ
        cfgConterDraw.Show()
    End Sub

    Private Sub CheckBox_2ndFlowFlip_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_2ndFlowFlip.CheckedChanged
        If myFnc.IsActiveControl(Me, sender) Then
            ' Copies the flip setting to the main form's LRReverse check box before UI2Item and
            ' the redraw.
            _MainForm.CheckBox_LRReverse.Checked = CheckBox_2ndFlowFlip.Checked
            Call TSVectorDrawFormAction.UI2Item()
            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If
            Else
                If RadioButton_ConterX_Kyori_TS.Checked Then
                    Call ClassDrawTSVector.CreateVector_BT(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                Else
                    Call ClassDrawTSVector.CreateVector_TS(PictureBox_TSVec.Width, PictureBox_TSVec.Height)
                End If

            End If

            ' After the flip, the overlay selection is set again from the main form's scroll bars
            ' and redrawn, as in Button_Draw_Click.
            If _tsVectorEnsembleScrollForm IsNot Nothing Then
                If _tsVectorEnsembleScrollForm.Visible Then
                    _tsVectorEnsembleScrollForm.SelectStartValue = _MainForm.HScrollBar_Ensemble_Start.Value
                    _tsVectorEnsembleScrollForm.SelectEndValue = _MainForm.HScrollBar_Ensemble_End.Value
                    _tsVectorEnsembleScrollForm.RedrawForm()
                End If
            End If

        End If
    End Sub
End Class
