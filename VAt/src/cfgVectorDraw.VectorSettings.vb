' Edits the vector drawing settings kept in the shared TrackVectorInfo object and redraws the
' track vectors as they change. Most handlers follow the same order:
' VecterDrawSettingsFormAction.UI2Item copies control values into TrackVectorInfo, then
' RedrawTrackVector repaints. Numeric controls react only on Validated, when IsModified is set and
' TotalEnsNum is positive. On load, save and point-size changes, a copy of TrackVectorInfo is
' written to _backupVectorInfo. The arrow checkbox is mirrored to the main form, and column 2 of
' the main form's file list is painted from column 1 of DataGridView_FileColorSelect.
Partial Public Class cfgVectorDraw
    Inherits System.Windows.Forms.Form

    'ｉ戻すときの比較用

    Private Sub VectorDrawSettingsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' フラグチェック

        If _mdlRealTimeMode.FragconfigVec = False Then
            ' When FragconfigVec is False the form closes at once and the Return skips everything
            ' below, so no initialization, backup, event wiring or Frag_VectorDrawSettingsForm
            ' flag happens for that opening.
            Me.Close()

            Return
        End If

        ' InitializeForm runs before Item2UI so the controls exist and are set up before they are
        ' filled from the stored settings.
        VecterDrawSettingsFormAction.InitializeForm()
        VecterDrawSettingsFormAction.Item2UI()

        ' Index 1 is the tab the legend handlers treat as "Bed", so the form opens on it when the
        ' main form's bedload checkbox is ticked.
        If My.Forms._MainForm.CheckBox_BedloadVel.Checked Then
            Me.TabControl_ColorSettings.SelectedIndex = 1

        End If

        ' バックアップをとる
        _backupVectorInfo = New TrackVectorPictureInfoClass
        ' The snapshot is taken after Item2UI, so it matches the values the controls were just
        ' filled with.
        CopyClassAllData(Of TrackVectorPictureInfoClass)(TrackVectorInfo, _backupVectorInfo)


        ' イベントの登録
        SetAllControlEventFromForm(Me)

        ' A PointSize of 0 is treated as unset and the control keeps its own value; assigning
        ' Value here can raise ValueChanged, whose handler returns early while the form is not
        ' visible.
        If TrackVectorInfo.PointSize <> 0 Then
            Me.NumericUpDown_PointCloudSize.Value = TrackVectorInfo.PointSize
        End If

        ' フラグ設定

        Frag_VectorDrawSettingsForm = True
    End Sub

    ''' <summary>
    ''' Applies the edited settings, redraws, then refreshes the snapshot so it now holds the
    ''' applied values rather than those from load.
    ''' </summary>
    Private Sub Button_Hozon_Click(sender As Object, e As EventArgs) Handles Button_Hozon.Click
        ' コントロールからデータを取り込む

        VecterDrawSettingsFormAction.UI2Item()

        'チェックをメインフォームに反映
        My.Forms._MainForm.CheckBox_YabaneHyozi.Checked = CheckBox_DisplayVectorLineArrow.Checked
        ' MainFormInfo.YabaneHyozi is kept in step with the main form's checkbox so both hold the
        ' same arrow state.
        MainFormInfo.YabaneHyozi = CheckBox_DisplayVectorLineArrow.Checked

        Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        ' バックアップをとる
        _backupVectorInfo = New TrackVectorPictureInfoClass
        CopyClassAllData(Of TrackVectorPictureInfoClass)(TrackVectorInfo, _backupVectorInfo)

        '------------------------------------------------------------------
        With My.Forms._MainForm.DataGridView_FileList
            ' Indexes DataGridView_FileColorSelect with the main list's row count, so the color
            ' grid needs at least as many rows as the file list.
            Dim DisplayCount As Integer = .Rows.Count
            ' Checked copies each file's chosen color into column 2 of the main list; unchecked
            ' resets every row of that column to white.
            If Me.CheckBox_UseTrackColor.Checked = True Then
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = DataGridView_FileColorSelect.Item(1, cnt).Style.BackColor
                Next
            Else
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = Color.White
                Next
            End If
        End With
        '------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Applies the settings like Button_Hozon, then hides the form instead of closing it, so the
    ''' instance and its control values remain for the next showing.
    ''' </summary>
    Private Sub Button_Toziru_Click(sender As Object, e As EventArgs) Handles Button_Toziru.Click

        ' コントロールからデータを取り込む
        VecterDrawSettingsFormAction.UI2Item()

        'チェックをメインフォームに反映
        My.Forms._MainForm.CheckBox_YabaneHyozi.Checked = CheckBox_DisplayVectorLineArrow.Checked
        ' The main form's checkbox and MainFormInfo.YabaneHyozi are set from the control here,
        ' then set again below from TrackVectorInfo after the restore.
        MainFormInfo.YabaneHyozi = CheckBox_DisplayVectorLineArrow.Checked


        VecterDrawSettingsFormAction.RedrawTrackVector(True)
        ' バックアップをとる
        _backupVectorInfo = New TrackVectorPictureInfoClass
        ' The snapshot is taken from the settings just applied and immediately copied back, so
        ' TrackVectorInfo ends holding the applied values; the backup reference is then released.
        CopyClassAllData(Of TrackVectorPictureInfoClass)(TrackVectorInfo, _backupVectorInfo)
        ' 前データを復元
        CopyClassAllData(Of TrackVectorPictureInfoClass)(_backupVectorInfo, TrackVectorInfo)
        _backupVectorInfo = Nothing

        ' The arrow flag is read back from TrackVectorInfo.IsUseVectorArrow, so the main form
        ' reflects the stored setting rather than the checkbox directly.
        MainFormInfo.YabaneHyozi = TrackVectorInfo.IsUseVectorArrow
        My.Forms._MainForm.CheckBox_YabaneHyozi.Checked = MainFormInfo.YabaneHyozi

        '------------------------------------------------------------------
        With My.Forms._MainForm.DataGridView_FileList
            Dim DisplayCount As Integer = .Rows.Count
            If Me.CheckBox_UseTrackColor.Checked = True Then
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = DataGridView_FileColorSelect.Item(1, cnt).Style.BackColor
                Next
            Else
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = Color.White
                Next
            End If
        End With
        '------------------------------------------------------------------


        VecterDrawSettingsFormAction.RedrawTrackVector(True)

        ' Hide keeps the form alive; Button1 closes it instead.
        Me.Hide()

        ' Activating the main form returns focus there after the settings window disappears.
        My.Forms._MainForm.Activate()
    End Sub

    ''' <summary>
    ''' Validated fires when focus leaves the control; IsModified limits the redraw to user edits,
    ''' and no redraw happens while TotalEnsNum is zero or less.
    ''' </summary>
    Private Sub NumericUpDown_VectorRotate_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_VectorRotate.Validated
        If NumericUpDown_VectorRotate.IsModified AndAlso TotalEnsNum > 0 Then
            ' 値が変わっているとき
            VecterDrawSettingsFormAction.UI2Item()
            ' Rotation redraws with True, while the width handlers below pass False.
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    ''' <summary>
    ''' Updates the arrow setting immediately on each toggle instead of waiting for save.
    ''' </summary>
    Private Sub CheckBox_DisplayVectorLineArrow_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_DisplayVectorLineArrow.CheckedChanged
        '----- ActiveControlチェック

        If IsActiveControl(Me, sender) = False Then
            ' Leaves without doing anything when IsActiveControl(Me, sender) is False.
            Exit Sub
        End If

        'チェックをメインフォームに反映
        My.Forms._MainForm.CheckBox_YabaneHyozi.Checked = CheckBox_DisplayVectorLineArrow.Checked
        VecterDrawSettingsFormAction.UI2Item()

        ' The flag is read from TrackVectorInfo after UI2Item, not from the checkbox itself.
        MainFormInfo.YabaneHyozi = TrackVectorInfo.IsUseVectorArrow


        ' Settings are still stored without data, but the redraw only runs when TotalEnsNum is
        ' positive.
        If TotalEnsNum > 0 Then
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    ''' <summary>
    ''' Same guard as the rotation handler; the redraw flag passed here is False.
    ''' </summary>
    Private Sub NumericUpDown_VectorLineArrowWidth_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_VectorLineArrowWidth.Validated
        If NumericUpDown_VectorLineArrowWidth.IsModified AndAlso TotalEnsNum > 0 Then
            ' 値が変わっているときの処理
            VecterDrawSettingsFormAction.UI2Item()
            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    ''' <summary>
    ''' Each click changes OffsetY by one unit (Up subtracts, Down adds) directly in
    ''' TrackVectorInfo, without UI2Item, and the text box is rewritten to show the new value.
    ''' </summary>
    Private Sub Button_LabelPositionAdjustment_Up_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Up.Click
        TrackVectorInfo.OffsetY -= 1

        Me.TextBox_OffsetY.Text = TrackVectorInfo.OffsetY.ToString

        If TotalEnsNum > 0 Then
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    ''' <summary>
    ''' Left subtracts one from OffsetX and Right adds one; for example OffsetX 3 becomes 2 after
    ''' Left, and the text box shows "2".
    ''' </summary>
    Private Sub Button_LabelPositionAdjustment_Left_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Left.Click
        TrackVectorInfo.OffsetX -= 1

        Me.TextBox_OffsetX.Text = TrackVectorInfo.OffsetX.ToString

        If TotalEnsNum > 0 Then
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    Private Sub Button_LabelPositionAdjustment_Right_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Right.Click
        TrackVectorInfo.OffsetX += 1
        Me.TextBox_OffsetX.Text = TrackVectorInfo.OffsetX.ToString

        If TotalEnsNum > 0 Then
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    Private Sub Button_LabelPositionAdjustment_Down_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Down.Click
        TrackVectorInfo.OffsetY += 1
        Me.TextBox_OffsetY.Text = TrackVectorInfo.OffsetY.ToString

        If TotalEnsNum > 0 Then
            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    ''' <summary>
    ''' The picker is seeded with the button's current color; Color is a structure, so the chosen
    ''' color reaches PickedColor only because SelectedColor takes it by reference.
    ''' </summary>
    Private Sub Button_TrackLineColorBT_Click(sender As Object, e As EventArgs) Handles Button_TrackLineColorBT.Click
        Dim PickedButton As Button = DirectCast(sender, Button)
        Dim PickedColor As Color = PickedButton.BackColor
        Call SelectedColor(PickedColor)

        ' The button's BackColor is the stored color; UI2Item later reads it from the button into
        ' TrackVectorInfo.
        PickedButton.BackColor = PickedColor

        If TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    Private Sub NumericUpDown_LineWidth_Vec_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_LineWidth_Vec.Validated
        If NumericUpDown_LineWidth_Vec.IsModified AndAlso TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    Private Sub NumericUpDown_LineWidth_Bed_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_LineWidth_Bed.Validated
        If NumericUpDown_LineWidth_Bed.IsModified AndAlso TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    Private Sub NumericUpDown_TrackLineWidthBT_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_TrackLineWidthBT.Validated
        If NumericUpDown_TrackLineWidthBT.IsModified AndAlso TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the BT track line color button, applied to the GGA track line.
    ''' </summary>
    Private Sub Button_TrackLineColorGGA_Click(sender As Object, e As EventArgs) Handles Button_TrackLineColorGGA.Click
        Dim PickedButton As Button = DirectCast(sender, Button)
        Dim PickedColor As Color = PickedButton.BackColor
        Call SelectedColor(PickedColor)

        PickedButton.BackColor = PickedColor

        If TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
        End If
    End Sub

    Private Sub NumericUpDown_TrackLineWidthGGA_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_TrackLineWidthGGA.Validated
        If NumericUpDown_TrackLineWidthGGA.IsModified AndAlso TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    Private Sub NumericUpDown_LineWidth_T_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_LineWidth_T.Validated
        If NumericUpDown_LineWidth_T.IsModified AndAlso TotalEnsNum > 0 Then
            VecterDrawSettingsFormAction.UI2Item()

            Call VecterDrawSettingsFormAction.RedrawTrackVector(False)
        End If
    End Sub

    Private Sub TabControl_ColorSettings_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl_ColorSettings.Selecting

    End Sub


    ''' <summary>
    ''' One handler serves every gradation, bad-value and point color button on all tabs; the
    ''' clicked button's BackColor always takes the picked color.
    ''' </summary>
    Private Sub Button_ColorPattern_Click(sender As Object, e As EventArgs) Handles _
        Button_ColorMax_Vec.Click, Button_ColorMin_Vec.Click,
        Button_Color7_Vec.Click, Button_Color6_Vec.Click, Button_Color5_Vec.Click, Button_Color4_Vec.Click, Button_Color3_Vec.Click, Button_Color2_Vec.Click, Button_Color1_Vec.Click,
        Button_ColorBad_Vec.Click,
        Button_ColorMax_Bed.Click, Button_ColorMin_Bed.Click,
        Button_Color7_Bed.Click, Button_Color6_Bed.Click, Button_Color5_Bed.Click, Button_Color4_Bed.Click, Button_Color3_Bed.Click, Button_Color2_Bed.Click, Button_Color1_Bed.Click,
        Button_ColorBad_Bed.Click,
        Button_ColorMax_T.Click, Button_ColorMin_T.Click,
        Button_Color7_T.Click, Button_Color6_T.Click, Button_Color5_T.Click, Button_Color4_T.Click, Button_Color3_T.Click, Button_Color2_T.Click, Button_Color1_T.Click,
        Button_ColorBad_T.Click,
        Button_ColorMax_Point.Click, Button_ColorMin_Point.Click,
        Button_Color7_Point.Click, Button_Color6_Point.Click, Button_Color5_Point.Click, Button_Color4_Point.Click, Button_Color3_Point.Click, Button_Color2_Point.Click, Button_Color1_Point.Click, Button_Point_single.Click, Button_Point_B0.Click, Button_Point_B1.Click, Button_Point_B2.Click, Button_Point_B3.Click, Button_Point_B4.Click, Button_Point_B5.Click
        Dim PickedButton As Button = DirectCast(sender, Button)
        Dim PickedColor As Color = PickedButton.BackColor

        ' SelectedColor's Boolean result gates the gradation and redraw below; the button color is
        ' written back either way.
        Dim SelectedFrag As Boolean = SelectedColor(PickedColor)

        PickedButton.BackColor = PickedColor

        ' Buttons named Button_ColorBad_ or Button_Point_ only change their own color; for example
        ' Button_Color3_Bed redraws the gradation and track, Button_ColorBad_T does not.
        If SelectedFrag AndAlso
            DirectCast(sender, Button).Name.StartsWith("Button_ColorBad_") = False AndAlso
            DirectCast(sender, Button).Name.StartsWith("Button_Point_") = False Then
            ' The gradation picture is regenerated for whichever tab is selected, even when no
            ' data is loaded.
            Call VecterDrawSettingsFormAction.DrawColorGradationPicture(Me.TabControl_ColorSettings.SelectedIndex)
            If TotalEnsNum > 0 Then
                VecterDrawSettingsFormAction.UI2Item()

                Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Auto scaling needs data, so with TotalEnsNum zero or less only an error message is shown.
    ''' </summary>
    Private Sub Button_AutoColorScale_Click(sender As Object, e As EventArgs) Handles Button_AutoColorScale_Vec.Click, Button_AutoColorScale_Bed.Click, Button_AutoColorScale_Point.Click
        If TotalEnsNum <= 0 Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CANTAUTOSCALE)
            Exit Sub
        End If

        ' Tab 2 has no auto-scale branch, and in text mode neither does tab 3; those cases still
        ' fall through to UI2Item and a redraw.
        If TextMode = False Then
            Select Case Me.TabControl_ColorSettings.SelectedIndex
                Case 0
                    ' Vec
                    Call VecterDrawSettingsFormAction.CalcAutoColorScale()
                Case 1
                    ' Bed
                    Call VecterDrawSettingsFormAction.CalcAutoColorScaleBed()
                Case 3
                    ' Point
                    Call VecterDrawSettingsFormAction.CalcAutoColorScalePoint()
            End Select
        Else
            Select Case Me.TabControl_ColorSettings.SelectedIndex
                Case 0
                    ' Vec
                    Call VecterDrawSettingsFormAction.CalcuteTextAutoColorScale()
                Case 1
                    ' Bed
                    Call VecterDrawSettingsFormAction.CalcuteTextAutoColorScaleBed()
            End Select
        End If

        ' Runs after the scale calculation, so the computed scale must already be in the controls
        ' for UI2Item to store it.
        VecterDrawSettingsFormAction.UI2Item()

        Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
    End Sub


    ''' <summary>
    ''' Copies color settings with CopyColorInfoConterABTToVectorABT, reloads them through
    ''' GetColorInfo(2), then redraws.
    ''' </summary>
    Private Sub Button_SameAsABT_Click(sender As Object, e As EventArgs) Handles Button_SameAsABT.Click
        VecterDrawSettingsFormAction.CopyColorInfoConterABTToVectorABT()
        VecterDrawSettingsFormAction.GetColorInfo(2)
        Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
    End Sub

    ''' <summary>
    ''' Loads a legend file from VectorColorFolderPath into the controls of the selected tab.
    ''' </summary>
    Private Sub Button_HanreiSentaku_Click(sender As Object, e As EventArgs) Handles Button_HanreiSentaku.Click
        Dim FileName As String = String.Empty
        Dim FileSelectDialog As New OpenFileDialog
        FileSelectDialog.InitialDirectory = VectorColorFolderPath
        FileSelectDialog.Title = My.Resources.TEXT_TITLE_MESSAGEBOX_HANREISENTAKU
        FileSelectDialog.Filter = My.Resources.TEXT_FILTER_HANREI

        If FileSelectDialog.ShowDialog() = DialogResult.OK Then
            FileName = FileSelectDialog.FileName
        Else
            ' On cancel the dialog is disposed and nothing else changes.
            FileSelectDialog.Dispose()
            Exit Sub
        End If

        FileSelectDialog.Dispose()

        Dim CurrentName As String = String.Empty
        ' Tab index maps to the name suffix: 0 Vec, 1 Bed, 2 T, 3 Point; any other index leaves
        ' the name empty.
        Select Case TabControl_ColorSettings.SelectedIndex
            Case 0
                CurrentName = "Vec"
            Case 1
                CurrentName = "Bed"
            Case 2
                CurrentName = "T"
            Case 3
                CurrentName = "Point"
        End Select

        ' The selected tab page is passed so File2Hanrei works on that tab's controls, with
        ' CurrentName identifying which set.
        Call CommonColorAction.File2Hanrei(Me.TabControl_ColorSettings.SelectedTab, FileName, CurrentName)

        Call VecterDrawSettingsFormAction.RedrawTrackVector(True)
    End Sub

    ''' <summary>
    ''' Saves the selected tab's gradation picture as a PNG legend under the default name from
    ''' GetCFilename.
    ''' </summary>
    Private Sub Button_HanreiHozon_Click(sender As Object, e As EventArgs) Handles Button_HanreiHozon.Click
        Dim CurrentName As String = String.Empty
        Select Case TabControl_ColorSettings.SelectedIndex
            Case 0
                CurrentName = "Vec"
            Case 1
                CurrentName = "Bed"
            Case 2
                CurrentName = "T"
            Case 3
                CurrentName = "Point"
        End Select
        ' 既定のファイル名取得
        Dim DefaultFileName As String = CommonColorAction.GetCFilename(Me.TabControl_ColorSettings.SelectedTab, CurrentName)

        ' Starts from the Vec picture box as a fallback; the loop replaces it with the last
        ' control on the tab whose name begins with "PictureBox".
        Dim CurrentPictureBox As PictureBox = PictureBox_ColorPattern_Vec
        For Each cntCtrl As Control In Me.TabControl_ColorSettings.SelectedTab.Controls
            ' ピクチャーボックスを見つける
            If cntCtrl.Name.IndexOf("PictureBox") = 0 Then
                ' ピクチャーボックス
                CurrentPictureBox = DirectCast(cntCtrl, PictureBox)
            End If
        Next

        ' 画像保存

        Dim CurrentImage As Bitmap = DirectCast(CurrentPictureBox.Image.Clone, Bitmap)
        ' With folder F and default name N the file becomes "F\N.png"; Bitmap.Save replaces an
        ' existing file of that name.
        Dim FileName As String = String.Format("{0}\{1}.png", VectorColorFolderPath, DefaultFileName)
        CurrentImage.Save(FileName, Drawing.Imaging.ImageFormat.Png)
        ' The clone is saved and disposed, so the picture box keeps its own image untouched.
        CurrentImage.Dispose()
        MsgBox(My.Resources.TEXT_MESSAGE_INFO_COMPLETESAVE_HANREI, , My.Resources.TEXT_LABEL_HANREIHOZON)
    End Sub


    ''' <summary>
    ''' Column 1 only shows colors, so selecting it moves the current cell to column 0 of the same
    ''' row; colors are set through the palette picture instead.
    ''' </summary>
    Private Sub DataGridView_FileColorSelect_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView_FileColorSelect.SelectionChanged
        If DataGridView_FileColorSelect.SelectedCells.Count = 0 Then
            Exit Sub
        End If

        If DataGridView_FileColorSelect.SelectedCells.Item(0).ColumnIndex = 1 Then
            Dim CurrentMoveRowX As Integer = DataGridView_FileColorSelect.SelectedCells(0).RowIndex
            DataGridView_FileColorSelect.CurrentCell = DataGridView_FileColorSelect.Item(0, CurrentMoveRowX)
        End If

    End Sub



    ''' <summary>
    ''' Picks a color from the palette image at the click point and assigns it to the selected file
    ''' row.
    ''' </summary>
    Private Sub PictureBox_ColorSelect_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_ColorSelect.MouseClick
        With DataGridView_FileColorSelect
            If .SelectedCells Is Nothing OrElse
                .SelectedCells.Count <= 0 OrElse
                .SelectedCells.Item(0).RowIndex < 0 Then
                ' Nothing happens unless a row is selected.
                Return
            End If

            ' 白は除外
            Dim PickupColor As Color = DirectCast(PictureBox_ColorSelect.Image, Bitmap).GetPixel(e.X, e.Y)
            ' White, black and any gray pixel are rejected; ValidateOutsideColor alone already
            ' catches white and black, since their three channels are equal.
            If ValidateSameColor(PickupColor, Color.White) OrElse
                ValidateSameColor(PickupColor, Color.Black) OrElse
                ValidateOutsideColor(PickupColor) Then
                Exit Sub
            End If

            ' 選択セルへ色設定
            .Item(1, .SelectedCells.Item(0).RowIndex).Style.BackColor = PickupColor

            ' Moves selection down one row so successive clicks color files in order; with 5 rows,
            ' row 2 moves to row 3, while row 4 (the last) stays.
            If .SelectedCells.Item(0).RowIndex < .RowCount - 1 Then
                ' 中間の場合、下へ下げる
                Dim NewRow As Integer = .SelectedCells.Item(0).RowIndex + 1
                DataGridView_FileColorSelect.CurrentCell = DataGridView_FileColorSelect.Item(0, NewRow)
            End If
        End With

    End Sub


    ''' <summary>
    ''' 同色のときTRUE
    ''' </summary>
    Private Function ValidateSameColor(targetColor1 As Color, targetColor2 As Color) As Boolean

        ' Color.Name differs between named and unnamed colors: a pixel from GetPixel is unnamed
        ' and its Name is a hex ARGB string, while Color.White.Name is "White", so the ARGB
        ' comparison below decides such cases.
        If targetColor1.Name = targetColor2.Name Then
            ' 同色の場合
            ValidateSameColor = True

        ElseIf targetColor1.A = targetColor2.A AndAlso targetColor1.R = targetColor2.R AndAlso targetColor1.G = targetColor2.G AndAlso targetColor1.B = targetColor2.B Then
            ' R,G,Bが一致するならTrue
            ValidateSameColor = True

        Else

            ' 異なる色のとき
            ValidateSameColor = False

        End If
    End Function

    ''' <summary>
    ''' 外色のときTRUE
    ''' </summary>
    Private Function ValidateOutsideColor(targetColor As Color) As Boolean

        ' True when R, G and B are equal, whatever the alpha; for example (128,128,128) is true
        ' and (128,128,129) false.
        If targetColor.R = targetColor.G AndAlso
            targetColor.G = targetColor.B Then

            '外色の場合
            ValidateOutsideColor = True

        Else
            ValidateOutsideColor = False

        End If

    End Function

    ''' <summary>
    ''' ポイントクラウドの大きさの設定
    ''' </summary>
    Private Sub NumericUpDown_PointCloudSize_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_PointCloudSize.ValueChanged
        ' Skips value changes made while the form is hidden; otherwise the size is written
        ' straight to TrackVectorInfo without UI2Item, redrawn and snapshotted.
        If Me.Visible = False Then Exit Sub

        TrackVectorInfo.PointSize = CInt(Me.NumericUpDown_PointCloudSize.Value)

        'チェックをメインフォームに反映
        My.Forms._MainForm.CheckBox_YabaneHyozi.Checked = CheckBox_DisplayVectorLineArrow.Checked
        MainFormInfo.YabaneHyozi = CheckBox_DisplayVectorLineArrow.Checked

        VecterDrawSettingsFormAction.RedrawTrackVector(True)
        ' バックアップをとる
        _backupVectorInfo = New TrackVectorPictureInfoClass
        CopyClassAllData(Of TrackVectorPictureInfoClass)(TrackVectorInfo, _backupVectorInfo)
    End Sub

    Private Sub CheckBox_UseTrackColor_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_UseTrackColor.CheckedChanged

        ' Returns while the color grid is hidden; otherwise repaints the main file list like the
        ' save handler.
        If DataGridView_FileColorSelect.Visible = False Then Exit Sub


        '------------------------------------------------------------------
        With My.Forms._MainForm.DataGridView_FileList
            Dim DisplayCount As Integer = .Rows.Count
            If Me.CheckBox_UseTrackColor.Checked = True Then
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = DataGridView_FileColorSelect.Item(1, cnt).Style.BackColor
                Next
            Else
                For cnt = 0 To DisplayCount - 1
                    .Item(2, cnt).Style.BackColor = Color.White
                Next
            End If
        End With
        '------------------------------------------------------------------


    End Sub


    ''' <summary>
    ''' Closes the form, unlike Button_Toziru, which applies the settings and only hides it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
