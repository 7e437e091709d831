' Event handlers for the contour drawing settings form, partial class cfgConterDraw. Most handlers
' follow one path: read a control, then either write the value into the shared ConterInfo object
' or mirror a check state onto the matching _MainForm checkbox, and then ask _mdlClicAction to
' redraw, but only when TotalEnsNum is above zero. ComboBox_LabelPositionAdjustmentType's index
' chooses the target of the position and font handlers: 1 to 5 are the Y title, Y scale, X title,
' X scale and legend, and 0 means all five. Position buttons do nothing for index 0. The load
' handler snapshots ConterInfo into _backupConterInfo, and the save button refreshes that snapshot
' after it redraws.
Imports System.Runtime.Serialization.Formatters.Binary
Imports adcp_pd0
Imports ZedGraph
Imports System.Windows
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Windows.Forms.Control

Partial Public Class cfgConterDraw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ConterDrawSettingForms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' InitializeForm and Item2UI both run before the snapshot below, so _backupConterInfo
        ' holds ConterInfo exactly as it stood when the form opened.
        ConterDrawSettingsFormAction.InitializeForm()
        ConterDrawSettingsFormAction.Item2UI()
        ' A new instance is created on every load, so a snapshot from an earlier opening is never
        ' reused. The save button later copies into this same object with the same call.
        _backupConterInfo = New ConterPictureInfoClass
        myFnc.CopyClassAllData(ConterInfo, _backupConterInfo)
        ' Select Case True picks the first radio button that is checked. Up shows tab 1 and Down
        ' shows tab 0. If neither is checked, the sensor tab keeps its designer default.
        Select Case True
            Case _MainForm.RadioButton_SensorDirection_Up.Checked
                TabControl_SensorDirection.SelectedIndex = 1
            Case _MainForm.RadioButton_SensorDirection_Down.Checked
                TabControl_SensorDirection.SelectedIndex = 0
        End Select
        ' The colour tab follows the main form's contour tab. Changing SelectedIndex here raises
        ' this form's SelectedIndexChanged handler, which writes the same index back to the main
        ' form.
        TabControl_ColorSettings.SelectedIndex = _MainForm.TabControl_Conter.SelectedIndex
        ' Runs after the values are loaded into the controls and the tabs are chosen.
        myFnc.SetAllControlEventFromForm(Me)
        Dim endTime As Date = Date.Now
        ' Pumps pending window messages for about 100 ms before the TSVECTOR check and activation.
        ' The test reads the total elapsed milliseconds, so the wait ends once 100 ms have passed.
        While (Date.Now - endTime).TotalMilliseconds < 100
            Application.DoEvents()
        End While
        ' When frgConfig is "TSVECTOR", the label position and font group and the whole colour tab
        ' control are disabled for the life of this form.
        If frgConfig = "TSVECTOR" Then
            GroupBox_LabelPositionFontSettings.Enabled = False
            TabControl_ColorSettings.Enabled = False
        End If
        ' Activation comes after the wait, so this form ends up in front once pending messages
        ' have been handled.
        Me.Activate()
    End Sub

#Region "コンター図設定"

    ''' <summary>
    ''' Y軸縮尺フォーカス移動中
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TextBox_YScaleInterval_Validated(sender As Object, e As EventArgs) Handles TextBox_YScaleInterval.Validated

        '値を変更された時だけ変更
        If TextBox_YScaleInterval.IsModified Then
            ' The text is trimmed only for parsing. A valid value such as " 5 " passes, and the
            ' box keeps its spaces.
            Dim text As String = Me.TextBox_YScaleInterval.Text.Trim
            Dim interval As Integer
            ' Anything that is not a positive integer, for example "0", "-3" or "abc", is replaced
            ' with "1" before UI2Item reads the box.
            If Integer.TryParse(text, interval) = False OrElse interval <= 0 Then TextBox_YScaleInterval.Text = "1"
            ConterDrawSettingsFormAction.UI2Item()
            ' UI2Item runs before the redraw in every path of this handler, including when the
            ' text has just been reset to "1".
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 位置調整上ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_LabelPositionAdjustment_Up_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Up.Click
        ' Up subtracts 1 from the chosen label's Y offset. For example, a LegendPositionY of 3
        ' becomes 2. Index 0 or -1 matches no case, and the picture is still redrawn.
        Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
            Case 1
                ConterInfo.YTitleLabelPositionY -= 1
            Case 2
                ConterInfo.YScaleLabelPositionY -= 1
            Case 3
                ConterInfo.XTitleLabelPositionY -= 1
            Case 4
                ConterInfo.XScaleLabelPositionY -= 1
            Case 5
                ConterInfo.LegendPositionY -= 1
        End Select
        ' These position handlers change ConterInfo directly without calling UI2Item, so the
        ' redraw uses the new offset at once.
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 位置調整左ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_LabelPositionAdjustment_Left_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Left.Click
        ' Left subtracts 1 from the chosen label's X offset. For example, an XScaleLabelPositionX
        ' of 0 becomes -1. No lower limit is applied.
        Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
            Case 1
                ConterInfo.YTitleLabelPositionX -= 1
            Case 2
                ConterInfo.YScaleLabelPositionX -= 1
            Case 3
                ConterInfo.XTitleLabelPositionX -= 1
            Case 4
                ConterInfo.XScaleLabelPositionX -= 1
            Case 5
                ConterInfo.LegendPositionX -= 1
        End Select
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 位置調整右ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_LabelPositionAdjustment_Right_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Right.Click
        ' Right adds 1 to the chosen label's X offset, mirroring the Left handler, so one Left
        ' click followed by one Right click restores the original value.
        Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
            Case 1
                ConterInfo.YTitleLabelPositionX += 1
            Case 2
                ConterInfo.YScaleLabelPositionX += 1
            Case 3
                ConterInfo.XTitleLabelPositionX += 1
            Case 4
                ConterInfo.XScaleLabelPositionX += 1
            Case 5
                ConterInfo.LegendPositionX += 1
        End Select
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 位置調整下ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_LabelPositionAdjustment_Down_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionAdjustment_Down.Click
        ' Down adds 1 to the chosen label's Y offset, the reverse of the Up handler.
        Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
            Case 1
                ConterInfo.YTitleLabelPositionY += 1
            Case 2
                ConterInfo.YScaleLabelPositionY += 1
            Case 3
                ConterInfo.XTitleLabelPositionY += 1
            Case 4
                ConterInfo.XScaleLabelPositionY += 1
            Case 5
                ConterInfo.LegendPositionY += 1
        End Select
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 位置リセットボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_LabelPositionReset_Click(sender As Object, e As EventArgs) Handles Button_LabelPositionReset.Click
        ' Both offsets of the chosen label return to 0. Index 0 ("all") matches no case here, so
        ' it resets nothing.
        Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
            Case 1
                ConterInfo.YTitleLabelPositionX = 0
                ConterInfo.YTitleLabelPositionY = 0
            Case 2
                ConterInfo.YScaleLabelPositionX = 0
                ConterInfo.YScaleLabelPositionY = 0
            Case 3
                ConterInfo.XTitleLabelPositionX = 0
                ConterInfo.XTitleLabelPositionY = 0
            Case 4
                ConterInfo.XScaleLabelPositionX = 0
                ConterInfo.XScaleLabelPositionY = 0
            Case 5
                ConterInfo.LegendPositionX = 0
                ConterInfo.LegendPositionY = 0
        End Select
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 左右反転チェックボックス変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_LRReverse_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_LRReverse.CheckedChanged
        ' The state is read before the gate. The main form and ConterInfo are updated only when
        ' myFnc.IsActiveControl accepts this sender.
        Dim isChecked As Boolean = Me.CheckBox_LRReverse.Checked
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_LRReverse.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' サイドローブ描画チェックボックス変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_SideLobeByoga_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SideLobeByoga.CheckedChanged
        ' The deep-cut box is enabled only while side lobe drawing is checked.
        Dim isChecked As Boolean = Me.CheckBox_SideLobeByoga.Checked
        Me.CheckBox_SideLobeDeepCut.Enabled = isChecked
        ' When side lobe drawing is unchecked, both the local deep-cut box and the main form's
        ' SideCut box are cleared, even if the gate below rejects the event. Clearing the local
        ' box raises its own CheckedChanged handler.
        If isChecked = False Then Me.CheckBox_SideLobeDeepCut.Checked = False : _MainForm.CheckBox_SideCut.Checked = False
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_DisplaySidelobe.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' サイドローブ線色設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_SideLobeLineColor_Click(sender As Object, e As EventArgs) Handles Button_SideLobeLineColor.Click
        ' The button's BackColor both supplies the starting colour and stores the result. Whatever
        ' srccolor holds after SelectedColor returns becomes the button colour.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' サイドローブ線幅設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NumericUpDown_SideLobeLineWidth_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_SideLobeLineWidth.Validated
        ' UI2Item and the redraw run only when the width is reported as modified, so tabbing
        ' through the control without editing it costs nothing.
        If Me.NumericUpDown_SideLobeLineWidth.IsModified Then
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' サイドローブ深慮描画変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_SideLobeDeepCut_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SideLobeDeepCut.CheckedChanged
        ' Mirrors the deep-cut state onto the main form's SideCut box only when the gate accepts
        ' the sender.
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_SideCut.Checked = CheckBox_SideLobeDeepCut.Checked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 河底線描画チェックボックス変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_BottomLineByoga_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_BottomLineByoga.CheckedChanged
        ' Same pattern as side lobe drawing: deep painting is available only while the bottom line
        ' is drawn.
        Dim isChecked As Boolean = Me.CheckBox_BottomLineByoga.Checked
        Me.CheckBox_BottomDeepPaint.Enabled = isChecked
        ' Unchecking the bottom line clears the local deep-paint box and the main form's
        ' DisplayBottomDraw box before the gate is checked.
        If isChecked = False Then Me.CheckBox_BottomDeepPaint.Checked = False : _MainForm.CheckBox_DisplayBottomDraw.Checked = False
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_DisplayBottomLine.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 河底線描画色設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_BottomLineColor_Click(sender As Object, e As EventArgs) Handles Button_BottomLineColor.Click
        ' The colour is taken back from srccolor. UI2Item then runs before the redraw.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        ConterDrawSettingsFormAction.UI2Item()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 河底線描画線幅設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NumericUpDown_BottomLineWidth_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_BottomLineWidth.Validated
        ' No modification check is made here, so every validation of this control runs UI2Item and
        ' may redraw.
        ConterDrawSettingsFormAction.UI2Item()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 河底深部描画チェックボックス変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_BottomDeepPaint_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_BottomDeepPaint.CheckedChanged
        ' Mirrors onto the main form's DisplayBottomDraw box, and only when the gate accepts the
        ' sender.
        Dim isChecked As Boolean = Me.CheckBox_BottomDeepPaint.Checked
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_DisplayBottomDraw.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If

    End Sub

    ''' <summary>
    ''' 河底深部描画色設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_BottomPaintColor_Click(sender As Object, e As EventArgs) Handles Button_BottomPaintColor.Click
        ' The deep-area paint colour is stored in the button's BackColor, then UI2Item runs before
        ' the redraw.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        ConterDrawSettingsFormAction.UI2Item()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 気泡分を着色するチェック変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_AirPaintColor_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_AirPaintColor.CheckedChanged
        ' Mirrors the air-colouring state onto the main form's DisplayAirMasking box when the gate
        ' passes.
        Dim isChecked As Boolean = Me.CheckBox_AirPaintColor.Checked
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_DisplayAirMasking.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 気泡分着色色設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_AirPaintColor_Click(sender As Object, e As EventArgs) Handles Button_AirPaintColor.Click
        ' Same colour flow as the other colour buttons: the choice goes into BackColor, then
        ' UI2Item runs, then the redraw.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        ConterDrawSettingsFormAction.UI2Item()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 水面線描画チェック変化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox_SurfaceLineByoga_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SurfaceLineByoga.CheckedChanged
        ' Mirrors the surface line state onto the main form's DisplaySurfaceLine box when the gate
        ' passes.
        Dim isChecked As Boolean = Me.CheckBox_SurfaceLineByoga.Checked
        If myFnc.IsActiveControl(Me, sender) Then
            _MainForm.CheckBox_DisplaySurfaceLine.Checked = isChecked
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 水面線描画色設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_SurfaceLineColor_Click(sender As Object, e As EventArgs) Handles Button_SurfaceLineColor.Click
        ' The surface line colour is stored in the button's BackColor before UI2Item and the
        ' redraw.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        ConterDrawSettingsFormAction.UI2Item()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' 水面線描画線幅設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NumericUpDown_SurfaceLineWidth_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_SurfaceLineWidth.Validated
        ' Like the side lobe width, this runs only when the value is reported as modified.
        If Me.NumericUpDown_SurfaceLineWidth.IsModified Then
            ConterDrawSettingsFormAction.UI2Item()
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
    End Sub

    ''' <summary>
    ''' 等値線描画色設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_ConterLineColor_Click(sender As Object, e As EventArgs) _
        Handles Button_ConterLineColor1.Click,
                Button_ConterLineColor7.Click,
                Button_ConterLineColor6.Click,
                Button_ConterLineColor5.Click,
                Button_ConterLineColor4.Click,
                Button_ConterLineColor3.Click,
                Button_ConterLineColor2.Click

        ' One handler serves all seven contour line colour buttons. The sender tells which button
        ' receives the colour, and the redraw follows directly.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' フォント選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox_FontType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_FontType.SelectedIndexChanged
        ' Runs only when myFnc.IsCanExecuteEvent accepts the sender. A SelectedIndex of -1, from a
        ' cleared selection, is skipped.
        If myFnc.IsCanExecuteEvent(Me, sender, False, False) Then
            If ComboBox_FontType.SelectedIndex >= 0 Then
                ' Index 0 applies the font to all five labels. Any of 1 to 5 changes only that
                ' label, so index 3 changes XTitleLabelFontName alone.
                Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
                    Case 0
                        ConterInfo.YTitleLabelFontName = ComboBox_FontType.Text
                        ConterInfo.YScaleLabelFontName = ComboBox_FontType.Text
                        ConterInfo.XTitleLabelFontName = ComboBox_FontType.Text
                        ConterInfo.XScaleLabelFontName = ComboBox_FontType.Text
                        ConterInfo.LegendLabelFontName = ComboBox_FontType.Text
                    Case 1
                        ConterInfo.YTitleLabelFontName = ComboBox_FontType.Text
                    Case 2
                        ConterInfo.YScaleLabelFontName = ComboBox_FontType.Text
                    Case 3
                        ConterInfo.XTitleLabelFontName = ComboBox_FontType.Text
                    Case 4
                        ConterInfo.XScaleLabelFontName = ComboBox_FontType.Text
                    Case 5
                        ConterInfo.LegendLabelFontName = ComboBox_FontType.Text
                End Select
                If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
            End If
        End If
    End Sub

    ''' <summary>
    ''' フォントサイズ選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox_FontSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_FontSize.SelectedIndexChanged
        ' Uses the same gate and index rules as the font name handler.
        If myFnc.IsCanExecuteEvent(Me, sender, False, False) Then
            If ComboBox_FontSize.SelectedIndex >= 0 Then
                Select Case ComboBox_LabelPositionAdjustmentType.SelectedIndex
                    Case 0
                        ' Text is parsed with Integer.Parse, so each entry in the size list must
                        ' be integer text, such as 12.
                        ConterInfo.YTitleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                        ConterInfo.YScaleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                        ConterInfo.XTitleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                        ConterInfo.XScaleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                        ConterInfo.LegendLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                    Case 1
                        ConterInfo.YTitleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                    Case 2
                        ConterInfo.YScaleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                    Case 3
                        ConterInfo.XTitleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                    Case 4
                        ConterInfo.XScaleLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                    Case 5
                        ConterInfo.LegendLabelFontSize = Integer.Parse(ComboBox_FontSize.Text)
                End Select
                ' A size change also redraws the ensemble scroll form when it exists and is
                ' visible, so both views show the new size.
                If TotalEnsNum > 0 Then
                    _mdlClicAction.DrawConterPicture()
                    If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible Then
                        _ensScrollForm.RedrawForm()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' コンターカラーパターン変更ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_ColorPattern_Click(sender As Object, e As EventArgs) Handles _
        Button_Color1_N.Click, Button_Color2_N.Click, Button_Color3_N.Click, Button_Color4_N.Click, Button_Color5_N.Click, Button_Color6_N.Click, Button_Color7_N.Click, Button_ColorMax_N.Click, Button_ColorMin_N.Click, Button_ColorBad_N.Click,
        Button_Color1_ABT.Click, Button_Color2_ABT.Click, Button_Color3_ABT.Click, Button_Color4_ABT.Click, Button_Color5_ABT.Click, Button_Color6_ABT.Click, Button_Color7_ABT.Click, Button_ColorMax_ABT.Click, Button_ColorMin_ABT.Click, Button_ColorBad_ABT.Click,
        Button_Color1_EI.Click, Button_Color2_EI.Click, Button_Color3_EI.Click, Button_Color4_EI.Click, Button_Color5_EI.Click, Button_Color6_EI.Click, Button_Color7_EI.Click, Button_ColorMax_EI.Click, Button_ColorMin_EI.Click, Button_ColorBad_EI.Click,
        Button_Color1_SW.Click, Button_Color2_SW.Click, Button_Color3_SW.Click, Button_Color4_SW.Click, Button_Color5_SW.Click, Button_Color6_SW.Click, Button_Color7_SW.Click, Button_ColorMax_SW.Click, Button_ColorMin_SW.Click, Button_ColorBad_SW.Click,
        Button_Color1_E.Click, Button_Color2_E.Click, Button_Color3_E.Click, Button_Color4_E.Click, Button_Color5_E.Click, Button_Color6_E.Click, Button_Color7_E.Click, Button_ColorMax_E.Click, Button_ColorMin_E.Click, Button_ColorBad_E.Click,
        Button_Color1_Mag.Click, Button_Color2_Mag.Click, Button_Color3_Mag.Click, Button_Color4_Mag.Click, Button_Color5_Mag.Click, Button_Color6_Mag.Click, Button_Color7_Mag.Click, Button_ColorMax_Mag.Click, Button_ColorMin_Mag.Click, Button_ColorBad_Mag.Click,
        Button_Color1_PG.Click, Button_Color2_PG.Click, Button_Color3_PG.Click, Button_Color4_PG.Click, Button_Color5_PG.Click, Button_Color6_PG.Click, Button_Color7_PG.Click, Button_ColorMax_PG.Click, Button_ColorMin_PG.Click, Button_ColorBad_PG.Click,
        Button_Color1_COR.Click, Button_Color2_COR.Click, Button_Color3_COR.Click, Button_Color4_COR.Click, Button_Color5_COR.Click, Button_Color6_COR.Click, Button_Color7_COR.Click, Button_ColorMax_COR.Click, Button_ColorMin_COR.Click, Button_ColorBad_COR.Click,
        Button_Color1_ERR.Click, Button_Color2_ERR.Click, Button_Color3_ERR.Click, Button_Color4_ERR.Click, Button_Color5_ERR.Click, Button_Color6_ERR.Click, Button_Color7_ERR.Click, Button_ColorMax_ERR.Click, Button_ColorMin_ERR.Click, Button_ColorBad_ERR.Click,
        Button_Color1_Vertical.Click, Button_Color2_Vertical.Click, Button_Color3_Vertical.Click, Button_Color4_Vertical.Click, Button_Color5_Vertical.Click, Button_Color6_Vertical.Click, Button_Color7_Vertical.Click, Button_ColorMax_Vertical.Click, Button_ColorMin_Vertical.Click, Button_ColorBad_Vertical.Click,
        Button_Color1_FLUX.Click, Button_Color2_FLUX.Click, Button_Color3_FLUX.Click, Button_Color4_FLUX.Click, Button_Color5_FLUX.Click, Button_Color6_FLUX.Click, Button_Color7_FLUX.Click, Button_ColorMax_FLUX.Click, Button_ColorMin_FLUX.Click, Button_ColorBad_FLUX.Click

        ' One handler serves 110 buttons: ten per pattern (colours 1 to 7, Max, Min, Bad) on each
        ' of eleven pattern tabs. The selected tab index identifies the pattern, so it assumes the
        ' clicked button is on the visible tab.
        Dim btn As Button = CType(sender, Button)
        Dim srccolor As System.Drawing.Color = btn.BackColor
        ' The colour is written back to the button in every case, but the rest runs only when
        ' SelectedColor returns True.
        Dim f As Boolean = myFnc.SelectedColor(srccolor)
        btn.BackColor = srccolor
        If f Then
            ' Buttons named Button_ColorBad_* do not redraw the gradation preview. Every other
            ' colour of the selected tab does.
            If CType(sender, Button).Name.StartsWith("Button_ColorBad_") = False Then
                ConterDrawSettingsFormAction.DrawConterColorGradationPicture(TabControl_ColorSettings.SelectedIndex)
            End If
            If TotalEnsNum > 0 Then
                ' SetColorInfo for the selected tab runs before the contour redraw, and only when
                ' data is loaded.
                ConterDrawSettingsFormAction.SetColorInfo(TabControl_ColorSettings.SelectedIndex)
                _mdlClicAction.DrawConterPicture()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 自動スケール設定ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_AutoColorScale_All_Click(sender As Object, e As EventArgs) Handles Button_AutoColorScale_All.Click
        ' Without data, a message is shown and nothing is computed. After this guard the later
        ' TotalEnsNum test always passes.
        If TotalEnsNum <= 0 Then MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CANTAUTOSCALE) : Exit Sub
        ' The scales for all patterns are calculated first, and then their values are pushed to
        ' the UI.
        ConterDrawSettingsFormAction.CalcuteAutoColorScaleAll()
        ConterDrawSettingsFormAction.ScaleValue2UIAll()
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' Eleven per-tab auto-scale buttons share this handler. The selected tab index picks which
    ''' pattern is calculated by MainFormAction and then shown with ScaleValue2UI.
    ''' </summary>
    Private Sub Button_AutoColorScale_Click(sender As Object, e As EventArgs) Handles _
        Button_AutoColorScale_N.Click, Button_AutoColorScale_ABT.Click, Button_AutoColorScale_EI.Click, Button_AutoColorScale_SW.Click, Button_AutoColorScale_E.Click, Button_AutoColorScale_Mag.Click, Button_AutoColorScale_PG.Click, Button_AutoColorScale_COR.Click, Button_AutoColorScale_ERR.Click, Button_AutoColorScale_Vertical.Click, Button_AutoColorScale_FLUX.Click
        If TotalEnsNum <= 0 Then MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CANTAUTOSCALE) : Exit Sub
        MainFormAction.CalcuteAutoColorScale(TabControl_ColorSettings.SelectedIndex)
        ConterDrawSettingsFormAction.ScaleValue2UI(TabControl_ColorSettings.SelectedIndex)
        If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
    End Sub


    ''' <summary>
    ''' フォーム上の等深線設定一覧ダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ListBox_ConterLineSettings_DoubleClick(sender As Object, e As EventArgs) Handles ListBox_ConterLineSettings.DoubleClick
        ' An empty list is ignored. With items present but none selected, SelectedIndex is passed
        ' as -1.
        If Me.ListBox_ConterLineSettings.Items.Count > 0 Then
            ConterDrawSettingsFormAction.GetConterLineInfo(Me.ListBox_ConterLineSettings.SelectedIndex)
            ' Called after GetConterLineInfo, so the visibility change is applied once the chosen
            ' entry has been read.
            ConterDrawSettingsFormAction.ChangeConterlineSettingsVisible()
        End If
    End Sub

    ''' <summary>
    ''' 等深線設定本数選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox_ConterLineCount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_ConterLineCount.SelectedIndexChanged
        ' Only the visibility of the contour line settings changes here. ConterInfo is not updated
        ' and no redraw occurs.
        If myFnc.IsCanExecuteEvent(Me, sender, False, False) Then
            ConterDrawSettingsFormAction.ChangeConterlineSettingsVisible()
        End If
    End Sub

    ''' <summary>
    ''' 等深線設定保存ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_SaveConterLineSettings_Click(sender As Object, e As EventArgs) Handles Button_SaveConterLineSettings.Click
        ConterDrawSettingsFormAction.SaveConterlineSettings()
    End Sub

    ''' <summary>
    ''' 等深線設定削除ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_DeleteConterLineSettings_Click(sender As Object, e As EventArgs) Handles Button_DeleteConterLineSettings.Click
        ConterDrawSettingsFormAction.DeleteConterlineSettings()
    End Sub

    ''' <summary>
    ''' フォーム上のカラーパターン選択直前
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TabControl_ColorSettings_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl_ColorSettings.Selecting
        ' When SelectedIndex reads 11, the change is always cancelled. At 10, it is cancelled only
        ' when ObservationDataType is 1.
        If TabControl_ColorSettings.SelectedIndex = 11 Then e.Cancel = True : Exit Sub
        If TabControl_ColorSettings.SelectedIndex = 10 Then
            If ObservationDataType = 1 Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' フォーム上のカラーパターン選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TabControl_ColorSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_ColorSettings.SelectedIndexChanged
        ' The main form's tab is set only if that index exists there. For example, with 10 main
        ' tabs, index 10 leaves the main form unchanged.
        If _MainForm.TabControl_Conter.TabCount > TabControl_ColorSettings.SelectedIndex Then
            _MainForm.TabControl_Conter.SelectedIndex = TabControl_ColorSettings.SelectedIndex
            ' Focus returns to this form after the main form's tab changes.
            Me.Focus()
        End If

    End Sub

    ''' <summary>
    ''' 凡例選択ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_HanreiSentaku_Click(sender As Object, e As EventArgs) Handles Button_HanreiSentaku.Click
        Dim filename As String = ""
        ' The Using block disposes of the dialog. Cancelling it loads nothing and skips the
        ' redraw.
        Using ofd As New OpenFileDialog
        ofd.InitialDirectory = ConterColorFolderPath
        ofd.Title = My.Resources.TEXT_TITLE_MESSAGEBOX_HANREISENTAKU
        ofd.Filter = My.Resources.TEXT_FILTER_HANREI
        If ofd.ShowDialog() = DialogResult.OK Then
            filename = ofd.FileName
            ' The chosen file is applied to the currently selected colour tab.
            CommonColorAction.File2Hanrei(TabControl_ColorSettings.SelectedTab, filename)
            If TotalEnsNum > 0 Then _mdlClicAction.DrawConterPicture()
        End If
        End Using
    End Sub

    ''' <summary>
    ''' 凡例保存ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_HanreiHozon_Click(sender As Object, e As EventArgs) Handles Button_HanreiHozon.Click
        ' The file name for the legend comes from the selected tab, and the image is saved under
        ' ConterColorFolderPath as that name plus ".png".
        Dim commoncolorname As String = CommonColorAction.GetCFilename(TabControl_ColorSettings.SelectedTab)
        Dim spic As PictureBox = Me.PictureBox_ColorPattern_N
        ' The loop does not stop early, so the last control whose name starts with "PictureBox"
        ' wins. If none matches, the N pattern picture is used.
        For Each cn As Control In TabControl_ColorSettings.SelectedTab.Controls
            If cn.Name.IndexOf("PictureBox") = 0 Then
                spic = CType(cn, PictureBox)
            End If
        Next
        ' A clone is saved and then disposed, so the image shown on screen is not disposed. The
        ' chosen PictureBox must already hold an image.
        Dim scln_bit As Bitmap = CType(spic.Image.Clone(), Bitmap)
        Dim filename As String = String.Format("{0}\{1}.png", ConterColorFolderPath, commoncolorname)
        scln_bit.Save(filename, System.Drawing.Imaging.ImageFormat.Png)
        scln_bit.Dispose()
        MsgBox(My.Resources.TEXT_MESSAGE_INFO_COMPLETESAVE_HANREI, , My.Resources.TEXT_LABEL_HANREIHOZON)
    End Sub

    ''' <summary>
    ''' 凡例関連の保存ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_Hozon_Click(sender As Object, e As EventArgs) Handles Button_Hozon.Click
        ' UI2Item runs first, so the main form checkboxes below are set from ConterInfo after it
        ' reflects this form's controls.
        ConterDrawSettingsFormAction.UI2Item()

        '表示ONになっているものOFFにするチェックボックスを表示と同期
        _MainForm.CheckBox_LRReverse.Checked = ConterInfo.CanXAxisReverse
        _MainForm.CheckBox_DisplaySidelobe.Checked = CheckBox_SideLobeByoga.Checked
        _MainForm.CheckBox_SideCut.Checked = CheckBox_SideLobeDeepCut.Checked
        ' Disabled main form checkboxes are left untouched. Only enabled ones are synced from
        ' ConterInfo.
        If _MainForm.CheckBox_DisplayBottomLine.Enabled Then _MainForm.CheckBox_DisplayBottomLine.Checked = ConterInfo.CanDrawBottomLine
        If _MainForm.CheckBox_DisplayBottomDraw.Enabled Then _MainForm.CheckBox_DisplayBottomDraw.Checked = ConterInfo.CanDrawBottomArea
        If _MainForm.CheckBox_DisplaySurfaceLine.Enabled Then _MainForm.CheckBox_DisplaySurfaceLine.Checked = ConterInfo.CanDrawSurfaceLine
        If _MainForm.CheckBox_DisplayAirMasking.Enabled Then _MainForm.CheckBox_DisplayAirMasking.Checked = ConterInfo.CanDrawAirMasking

        ' This redraw gate differs from the TotalEnsNum test elsewhere. It needs a binary file
        ' open, or a text file open with a contour image already present.
        If IsOpenBinaryFile OrElse (IsOpenTextFile AndAlso _MainForm.PictureBox_ConterText.Image IsNot Nothing) Then
            _mdlClicAction.DrawConterPicture()
            If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible Then
                _ensScrollForm.RedrawForm()
            End If
        End If
        ' The snapshot is refreshed after the redraw, creating it first if it is Nothing, so it
        ' matches the settings just saved.
        If _backupConterInfo Is Nothing Then _backupConterInfo = New ConterPictureInfoClass
        myFnc.CopyClassAllData(ConterInfo, _backupConterInfo)
    End Sub

#End Region

End Class
