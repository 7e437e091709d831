' When the close button is clicked, the dialog's values are written into Pblc.ConterInfo, the main
' form's check boxes are synced from them, and the contour picture and any visible scroll form are
' redrawn. The settings are then copied to a backup and back, the boxes are synced and the picture
' redrawn a second time, and finally the dialog closes and the main form is activated.
Partial Public Class cfgConterDraw
    Inherits System.Windows.Forms.Form

    Private Sub Button_Toziru_Click(sender As System.Object, e As System.EventArgs) Handles Button_Toziru.Click

        ' This must run first, because every line below reads Pblc.ConterInfo or this dialog's
        ' check boxes.
        ConterDrawSettingsFormAction.UI2Item() '値を更新

        '初期化
        _MainForm.CheckBox_LRReverse.Checked = Pblc.ConterInfo.CanXAxisReverse
        ' The two sidelobe boxes take this dialog's check box states rather than Pblc.ConterInfo;
        ' the second sync sets only the sidelobe box, from CanDrawSidelobeLine.
        _MainForm.CheckBox_DisplaySidelobe.Checked = CheckBox_SideLobeByoga.Checked
        _MainForm.CheckBox_SideCut.Checked = CheckBox_SideLobeDeepCut.Checked
        ' Disabled main-form boxes keep their current state; only enabled ones follow the
        ' settings.
        If _MainForm.CheckBox_DisplayBottomLine.Enabled Then _MainForm.CheckBox_DisplayBottomLine.Checked = Pblc.ConterInfo.CanDrawBottomLine
        If _MainForm.CheckBox_DisplayBottomDraw.Enabled Then _MainForm.CheckBox_DisplayBottomDraw.Checked = Pblc.ConterInfo.CanDrawBottomArea
        If _MainForm.CheckBox_DisplaySurfaceLine.Enabled Then _MainForm.CheckBox_DisplaySurfaceLine.Checked = Pblc.ConterInfo.CanDrawSurfaceLine
        If _MainForm.CheckBox_DisplayAirMasking.Enabled Then _MainForm.CheckBox_DisplayAirMasking.Checked = Pblc.ConterInfo.CanDrawAirMasking

        '戻して描画
        If IsOpenBinaryFile OrElse (IsOpenTextFile AndAlso _MainForm.PictureBox_ConterText.Image IsNot Nothing) Then
            ' This first redraw happens for an open binary file, or for a text file that already
            ' shows an image.
            DrawConterPicture()
            If _ensScrollForm IsNot Nothing Then
                If _ensScrollForm.Visible Then
                    _ensScrollForm.RedrawForm()
                End If
            End If
        End If

        'Mainフォームへコピー
        If _backupConterInfo Is Nothing Then _backupConterInfo = New ConterPictureInfoClass
        ' A backup is created if absent, filled from the current settings, copied back into them,
        ' and then dropped, so no backup outlives the close.
        CopyClassAllData(Of ConterPictureInfoClass)(Pblc.ConterInfo, _backupConterInfo)
        CopyClassAllData(Of ConterPictureInfoClass)(_backupConterInfo, Pblc.ConterInfo)
        _backupConterInfo = Nothing

        '初期化
        _MainForm.CheckBox_LRReverse.Checked = Pblc.ConterInfo.CanXAxisReverse
        _MainForm.CheckBox_DisplaySidelobe.Checked = Pblc.ConterInfo.CanDrawSidelobeLine
        If _MainForm.CheckBox_DisplayBottomLine.Enabled Then _MainForm.CheckBox_DisplayBottomLine.Checked = Pblc.ConterInfo.CanDrawBottomLine
        If _MainForm.CheckBox_DisplayBottomDraw.Enabled Then _MainForm.CheckBox_DisplayBottomDraw.Checked = Pblc.ConterInfo.CanDrawBottomArea
        If _MainForm.CheckBox_DisplaySurfaceLine.Enabled Then _MainForm.CheckBox_DisplaySurfaceLine.Checked = Pblc.ConterInfo.CanDrawSurfaceLine
        If _MainForm.CheckBox_DisplayAirMasking.Enabled Then _MainForm.CheckBox_DisplayAirMasking.Checked = Pblc.ConterInfo.CanDrawAirMasking

        '再描画
        If IsOpenBinaryFile OrElse (IsOpenTextFile AndAlso Pblc.TextModeStyle = 1) Then 'ver4.0.7.3以前のテキストファイルは再構成できない
            ' This second redraw accepts a text file only when TextModeStyle is 1, whether or not
            ' an image is shown.
            DrawConterPicture()
            If _ensScrollForm IsNot Nothing Then
                If _ensScrollForm.Visible Then
                    _ensScrollForm.RedrawForm()
                End If
            End If
        End If

        Call Me.Close()

        ' Focus goes back to the main form after the dialog has closed.
        _MainForm.Activate()

    End Sub


End Class
