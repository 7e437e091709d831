' Real-time display of data files: a toggle button loads the last file in the chosen folder, then
' a timer reloads it at a fixed interval. One toggle drives a WinForms timer (RealTimeTimer1) and
' the other a System.Threading.Timer (mtimer), whose callback runs the read on the UI thread
' through Invoke. Both toggles first ask, in a realtimemode dialog, for discharge or bathymetry
' mode and call CallDataRead once. When switched off, each waits for its in-progress flag to clear
' before stopping the timer. Every read refreshes the folder listing, makes the grid's last row
' the current file in Bi_FileName and TextBox_SelectFileName, then calls startRealTimeMode.
Imports System.Threading
Imports System.IO

Imports VB = Microsoft.VisualBasic

Partial Public Class _MainForm
    Inherits Form

    Private Interval As Long
    ''' <summary>
    ''' When the WinForms-timer mode is switched off, the code spins while this is True, so a tick
    ''' that is still running can finish before RealTimeTimer1 stops.
    ''' </summary>
    Private RealTimeTimer1_OnTick As Boolean

#Region "button check"

    ''' <summary>
    ''' Returns True only when the file's extension matches the type selected in ComboBox_Extention.
    ''' The mapping is PD0/000 to 0, STA to 1, LTA to 2, ENX to 3, ENS to 4 and ENR to 5. For
    ''' example, "run.sta" passes with index 1 and fails with index 0. Text mode skips the check
    ''' entirely.
    ''' </summary>
    Public Function ValidateFileExtention(ByVal filePath As String) As Boolean
        '拡張子チェック
        If CheckBox_TextModeSelect.Checked = True Then
            '文字データはチェックしない
            Return True
        End If
        ' Index 6 accepts any file, whatever its extension, so the Select below only runs for
        ' indexes 0 to 5.
        If ComboBox_Extention.SelectedIndex = 6 Then
            Return True
        End If
        ' TrimStart drops the leading dot (no extension gives an empty string), and ToUpper makes
        ' the match case-insensitive.
        Dim str_extention As String = Path.GetExtension(filePath).TrimStart("."c).ToUpper()
        ' Each case rejects the file when the selected index differs from that case's index. An
        ' unrecognised extension reaches Case Else, where index 6 can no longer occur, so it
        ' yields False.
        Select Case str_extention
            Case "PD0", "000"
                If ComboBox_Extention.SelectedIndex <> 0 Then
                    Return False
                End If
            Case "STA"
                If ComboBox_Extention.SelectedIndex <> 1 Then
                    Return False
                End If
            Case "LTA"
                If ComboBox_Extention.SelectedIndex <> 2 Then
                    Return False
                End If
            Case "ENX"
                If ComboBox_Extention.SelectedIndex <> 3 Then
                    Return False
                End If
            Case "ENS"
                If ComboBox_Extention.SelectedIndex <> 4 Then
                    Return False
                End If
            Case "ENR"
                If ComboBox_Extention.SelectedIndex <> 5 Then
                    Return False
                End If
            Case Else
                If ComboBox_Extention.SelectedIndex <> 6 Then
                    Return False
                End If
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Unlike ValidateFileExtention, the selected index matters here only through the index 6
    ''' shortcut. Any recognised extension passes whichever type is selected: "a.ENR" with index 0
    ''' gives True, while "a.txt" with index 0 gives False.
    ''' </summary>
    Public Function ValidateBinaryFileExtention(ByVal filePath As String) As Boolean
        '拡張子チェック
        If CheckBox_TextModeSelect.Checked = True Then
            '文字データはチェックしない
            Return True
        End If
        If ComboBox_Extention.SelectedIndex = 6 Then
            Return True
        End If
        Dim str_extention As String = Path.GetExtension(filePath).TrimStart("."c).ToUpper()
        ' The starting value is always replaced, because every branch of the Select, Case Else
        ' included, assigns one.
        Dim intExtention As Integer = 1
        Select Case str_extention
            Case "PD0", "000"
                intExtention = 0
            Case "STA"
                intExtention = 1
            Case "LTA"
                intExtention = 2
            Case "ENX"
                intExtention = 3
            Case "ENS"
                intExtention = 4
            Case "ENR"
                intExtention = 5
            Case Else
                intExtention = 6
        End Select
        ' Only Case Else sets 6, so this is True exactly when the extension is one of the seven
        ' known ones.
        If intExtention <> 6 Then
            Return True
        End If
        Return False
    End Function
#End Region
#Region "Ensembleの範囲が適正かどうか"

#End Region


#Region "ラジオボタンのクリック"

#End Region

#Region "商用周波数"


#End Region


#Region "リアルタイムモード"

#End Region

    ''' <summary>
    ''' loadFilePath is split on commas. When the file name of the first field is exactly
    ''' "Googlemap_N_", fields 1, 3, 5 and 7 are read as the bottom-left and top-right latitude and
    ''' longitude. With fewer than eight fields, or a non-numeric one, this throws before any image
    ''' is loaded.
    ''' </summary>
    Public Sub LoadTrackVectorBackImageFile(ByVal loadFilePath As String)
        Dim loadFile() As String = Split(loadFilePath, ",")

        'XY座標の名前があった場合
        Dim loadBgPicFileName As String = loadFile(0)
        ' GetFileName drops the directory, so only the last part of the first field is compared,
        ' and an extension or suffix on it makes the test fail.
        Dim loadbgPath As String = IO.Path.GetFileName(loadBgPicFileName)
        If loadbgPath = "Googlemap_N_" Then
            Dim ll_x As Double = Convert.ToDouble(loadFile(1))
            Dim ll_y As Double = Convert.ToDouble(loadFile(3))
            Dim ru_x As Double = Convert.ToDouble(loadFile(5))
            Dim ru_y As Double = Convert.ToDouble(loadFile(7))
            ' A new info object replaces the previous one on every geo-referenced load, and any
            ' other name leaves TrackVectorBackImageInfo as Nothing.
            TrackVectorBackImageInfo = New TrackVectorBackImageInfoClass
            TrackVectorBackImageInfo.BottomLeftLatLng.Latitude = ll_x
            TrackVectorBackImageInfo.BottomLeftLatLng.Longitude = ll_y
            TrackVectorBackImageInfo.TopRightLatLng.Latitude = ru_x
            TrackVectorBackImageInfo.TopRightLatLng.Longitude = ru_y
        Else
            '使わない
            TrackVectorBackImageInfo = Nothing
        End If
        Thread.Sleep(100)
        '########################################################
        Using inputImage As Bitmap = CType(System.Drawing.Image.FromFile(loadFilePath), Bitmap)
            Dim bmpWidth As Integer = 0
            Dim bmpHeight As Integer = 0
            Dim f As Double = 0
            Dim scale As Double = 0
            ' With f at 1.0 the scale is 1, so the copy keeps the source size; an 800x600 file
            ' gives an 800x600 bitmap.
            f = 1.0 '縮小率
            scale = 1 * f
            bmpWidth = CType(inputImage.Width * scale, Integer)
            bmpHeight = CType(inputImage.Height * scale, Integer)
            ' The file is drawn into a fresh bitmap and then cloned, so TrackVectorBackImage
            ' outlives both Using blocks. Disposing inputImage also releases the lock that
            ' Image.FromFile holds on the file.
            Using outputImage As Bitmap = New Bitmap(bmpWidth, bmpHeight)
                Using g As Graphics = Graphics.FromImage(outputImage)
                    g.DrawImage(inputImage, 0, 0, bmpWidth, bmpHeight)
                End Using
                TrackVectorBackImage = CType(outputImage.Clone, Image)
            End Using
        End Using
        '###############################################
    End Sub
    Private Sub ReCaluculateAllData()
        Prcs1.Processing1(True)
        classDrawTrackVector.DrawTrackVector(True)
        _mdlClicAction.DrawConterPicture()
    End Sub

    ''' <summary>
    ''' The range is inclusive, and the visible scrollbar decides which pair applies: the display
    ''' range when HScrollBar_Ensemble_Start is shown, otherwise the flux range. With start 10 and
    ''' end 20, both 10 and 20 pass and 21 fails. If start exceeds end, every ensemble fails.
    ''' </summary>
    Private Function ValidateRangeEnsemble(ByVal targetEnsemble As Integer) As Boolean
        Dim _start As Integer = 0
        Dim _end As Integer = 0
        If HScrollBar_Ensemble_Start.Visible = True Then
            '流速表示選択時
            _start = DrawStartEns
            _end = DrawEndEns
        Else
            '噴流流量解析時
            _start = DrawFluxStartEns
            _end = DrawFluxEndEns
        End If
        If _start <= targetEnsemble AndAlso targetEnsemble <= _end Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Walks the whole control tree depth-first, recursing into any control with children before
    ''' testing its type.
    ''' </summary>
    Private Sub ChangeCheckBoxChecked(ByVal baseControl As Control, ByVal check As Boolean)

        Dim x As CheckBox = Nothing
        For Each ctrl As Control In baseControl.Controls

            'このコントロール内のすべてのコントロールについて循環する
            If ctrl.HasChildren = True Then
                '再起処理
                ChangeCheckBoxChecked(ctrl, check)
            End If
            If TypeOf ctrl Is CheckBox Then
                '子コントロールがCheckBoxなら
                'CheckBoxのプロパティなどを使用する
                x = CType(ctrl, CheckBox)
                ' Checking affects only enabled boxes, but unchecking applies to all of them, so a
                ' disabled box can be cleared yet never set.
                If x.Enabled = True OrElse check = False Then
                    x.Checked = check
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The drag offsets are zeroed first, so the next file is not drawn with the previous drag
    ''' offset.
    ''' </summary>
    Private Sub Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Read.Click
        ' 2015.11.10 追加
        TrackVectorInfo.DragOffsetX = 0
        TrackVectorInfo.DragOffsetY = 0

        ' With no rows, CurrentRow would be Nothing, so the method stops here before indexing the
        ' grid.
        If DataGridView_FileList.RowCount = 0 Then
            Exit Sub
        End If
        Dim n As Integer = DataGridView_FileList.CurrentRow.Index
        ' Column 1 of the current row supplies the file name, which is written to
        ' TextBox_SelectFileName before LoadSelectFile runs.
        Dim a_filename As String = DataGridView_FileList.Item(1, n).Value.ToString()
        TextBox_SelectFileName.Text = a_filename
        MainFormAction.LoadSelectFile()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Opens the tide form only in text mode, otherwise showing a caution message. Setting TopMost
    ''' on and then off brings the window to the front without keeping it above other windows.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Suisan.Click

        If CheckBox_TextModeSelect.Checked = False Then
            Dim cmsg As String = My.Resources.TEXT_MESSAGE_CAUTION_textmode2
            MsgBox(cmsg)
            Exit Sub
        End If
        configTide.Show()
        configTide.TopMost = True
        configTide.TopMost = False
    End Sub

    ''' <summary>
    ''' Same text-mode requirement and bring-to-front step as the handler above, applied to
    ''' cfgHarmonic.
    ''' </summary>
    Private Sub Suisann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Harmonic.Click
        If CheckBox_TextModeSelect.Checked = False Then
            Dim cmsg As String = My.Resources.TEXT_MESSAGE_CAUTION_textmode2
            MsgBox(cmsg)
            Exit Sub
        End If
        cfgHarmonic.Show()
        cfgHarmonic.TopMost = True
        cfgHarmonic.TopMost = False
    End Sub


    ''' <summary>
    ''' The listing is refreshed first, then TextBox_FileCount is converted with CType, which throws
    ''' on non-numeric text. The last grid row, index count minus 1, becomes the current cell and
    ''' the file handed to startRealTimeMode.
    ''' </summary>
    Private Sub RealTimeDataRead(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BinFPath = TextBox_FolderPath.Text
        Dim a_filename As String = TextBox_SelectFileName.Text
        DisplaySelectFolerFiles()
        Dim cFilecount As Integer = CType(TextBox_FileCount.Text, Integer)
        If cFilecount = 0 Then
            'リストにファイルがない場合
            Exit Sub
        End If

        a_filename = DataGridView_FileList(1, (cFilecount - 1)).Value
        DataGridView_FileList.CurrentCell = DataGridView_FileList.Rows(cFilecount - 1).Cells(0)
        Bi_FileName = a_filename
        TextBox_SelectFileName.Text = a_filename
        DataGridView_FileList.Select()
        startRealTimeMode()
    End Sub


    ''' <summary>
    ''' Each time the button is turned on, a new realtimemode dialog is shown. Cancel sets Checked
    ''' back to False, which raises this handler again; that nested call finds oldChecked equal to
    ''' the new state and returns, and then the outer call exits.
    ''' </summary>
    Private Sub CheckButton_RealTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkButton_ZidoKoshin.CheckedChanged
        '2019/01/21 追加　
        'リアルタイムデータのファイルチェック
        Dim cfrm As New realtimemode

        If checkButton_ZidoKoshin.Checked Then
            cfrm.ShowDialog(Me)
            ' The OK branch is empty, so any result other than Cancel continues as if OK had been
            ' chosen.
            If cfrm.DialogResult = DialogResult.OK Then
            ElseIf cfrm.DialogResult = DialogResult.Cancel Then
                '「キャンセル」が選択された時の処理
                checkButton_ZidoKoshin.Checked = False
                cfrm.Dispose()
                Exit Sub
            End If
            ' Discharge mode shows vectors and bathymetry mode hides them. If neither radio button
            ' is checked, the mode flags keep their previous values.
            If cfrm.Radio_RTM_Dischage.Checked = True Then
                _mdlClicAction.RTM_Discharge = True
                _mdlClicAction.RTM_bathyMode = False
                CheckBox_VectorHihyoji.Checked = False
            End If
            If cfrm.Radio_RTM_Bathy.Checked = True Then
                _mdlClicAction.RTM_Discharge = False
                _mdlClicAction.RTM_bathyMode = True
                CheckBox_VectorHihyoji.Checked = True
            End If
            boo_realtimemode = True
            ' Track-line colouring is switched off whenever real-time mode starts.
            If cfgVectorDraw.CheckBox_UseTrackColor.Checked = True Then
                cfgVectorDraw.CheckBox_UseTrackColor.Checked = False
                TrackVectorInfo.CanUseTrackLineColor = False
            End If
            cfrm.Dispose()
        Else
            cfrm.Dispose()
            boo_realtimemode = False
        End If

        ' These Static locals keep their values between calls of this handler. oldChecked makes a
        ' repeated event with an unchanged state do nothing.
        Static oldChecked As Boolean = False
        Dim nowChecked As Boolean = checkButton_ZidoKoshin.Checked
        If oldChecked = nowChecked Then
            Exit Sub
        End If


        ' Guards against the handler re-entering while it is still running, for example when
        ' Checked is reset during the ctime check.
        Static bo_Flag As Boolean = False
        If bo_Flag Then
            Exit Sub
        End If
        bo_Flag = True

        If nowChecked Then

            ' The yellow background marks the interval fields while real-time mode is running, and
            ' the White resets undo it.
            Text_KoshinByosu.BackColor = Color.Yellow
            Text_KoshinEns.BackColor = Color.Yellow
            CheckedListBox_SelectLayer.Items.Clear()

        End If
        If nowChecked Then
            '画面が変わったらデータ処理を止める？
            CallDataRead(sender, e)
            Dim ctime As Integer
            ' The interval must be a positive whole number of seconds; 5 gives a timer interval of
            ' 5000 ms. Text such as "0" or "abc" restores the colours and unchecks the button,
            ' whose nested event returns early.
            If Not Integer.TryParse(Text_KoshinByosu.Text.Trim, ctime) OrElse ctime <= 0 Then
                bo_Flag = False
                Text_KoshinByosu.BackColor = Color.White
                Text_KoshinEns.BackColor = Color.White
                checkButton_ZidoKoshin.Checked = False
                Exit Sub
            End If
            'リアルタイムデータの更新時間を秒単位で取得
            'タイマーインターバルを設定
            RealTimeTimer1.Interval = ctime * 1000

            'mTimerの動作を開始する
            RealTimeTimer1.Start()
        Else

            '動作停止しないようにする
            While RealTimeTimer1_OnTick = True
                ' DoEvents keeps the message loop running while the code waits for the tick flag
                ' to clear.
                Thread.Sleep(1)
                Application.DoEvents()
            End While

            'タイマーの停止
            RealTimeTimer1.Stop()
            Call MsgBox(My.Resources.TEXT_MESSAGE_CAUTION_realtimemode, MsgBoxStyle.Information, Me.Text)
            Text_KoshinByosu.BackColor = Color.White
            Text_KoshinEns.BackColor = Color.White
        End If

        'ダイアログの再表示防止
        oldChecked = checkButton_ZidoKoshin.Checked
        bo_Flag = False
    End Sub


    ''' <summary>
    ''' Uses the RTM folder listing, selects the last row and then calls Read_Click. Read_Click
    ''' reads DataGridView_FileList.CurrentRow, which was just set, so it loads that last file.
    ''' </summary>
    Private Sub CallDataRead(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BinFPath = TextBox_FolderPath.Text
        Dim a_filename As String = TextBox_SelectFileName.Text
        DisplaySelectFolerFiles_RTM()
        Dim cFilecount As Integer = CType(TextBox_FileCount.Text, Integer)
        If cFilecount = 0 Then
            'リストにファイルがない場合
            Exit Sub
        End If

        a_filename = DataGridView_FileList(1, (cFilecount - 1)).Value
        DataGridView_FileList.CurrentCell = DataGridView_FileList.Rows(cFilecount - 1).Cells(0)
        Bi_FileName = a_filename
        TextBox_SelectFileName.Text = a_filename
        DataGridView_FileList.Select()

        Read_Click(sender, e)

        ' The track-point form is given the full ensemble range, 1 to TotalEnsNum.
        _trackPointForm.SelectStartValue = 1
        _trackPointForm.SelectEndValue = TotalEnsNum
        ' The form is placed over PictureBox_TrackVector in screen coordinates. When the magnetic
        ' scrollbar is visible, the form is shifted right by the scrollbar's width and narrowed by
        ' the same amount; for a 600-wide client and a 17-wide bar, it sits at x=17 with width
        ' 583.
        If SplitContainer_Picture.Panel1Collapsed = False Then
            _trackPointForm.Show()
            If VScrollBar_Magnetic.Visible Then
                _trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New System.Drawing.Point(VScrollBar_Magnetic.Width, 0))
                _trackPointForm.Size = PictureBox_TrackVector.ClientSize
                _trackPointForm.Width -= VScrollBar_Magnetic.Width
            Else
                _trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New System.Drawing.Point(0, 0))
                _trackPointForm.Size = PictureBox_TrackVector.ClientSize
            End If
            _trackPointForm.RedrawForm()
        Else
            ' When the picture panel is collapsed, the overlay is hidden instead of shown.
            If _trackPointForm IsNot Nothing Then
                If _trackPointForm.Visible = True Then
                    _trackPointForm.Hide()
                End If
            End If
        End If
    End Sub


#Region "ズーム操作"

    ''' <summary>
    ''' Moving the mouse over this button activates the main form.
    ''' </summary>
    Private Sub Button_Analysis_Noise_ShowFilter_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button_Analysis_Noise_ShowFilter.MouseMove
        Me.Activate()
    End Sub

#End Region


    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Form_Offset.Show()
    End Sub

    ''' <summary>
    ''' Same flow as the WinForms-timer toggle, but the reads run from a System.Threading.Timer.
    ''' Here a ctime of 0 is also accepted.
    ''' </summary>
    Private Sub checkButton_ZidoThreadingTimer_CheckedChanged(sender As Object, e As EventArgs) Handles checkButton_ZidoThreadingTimer.CheckedChanged
        '2019/01/21 追加　
        'リアルタイムデータのファイルチェック
        Dim cfrm As New realtimemode

        If checkButton_ZidoThreadingTimer.Checked Then
            cfrm.ShowDialog(Me)
            If cfrm.DialogResult = DialogResult.OK Then
            ElseIf cfrm.DialogResult = DialogResult.Cancel Then
                '「キャンセル」が選択された時の処理
                checkButton_ZidoThreadingTimer.Checked = False
                cfrm.Dispose()
                Exit Sub
            End If
            If cfrm.Radio_RTM_Dischage.Checked = True Then
                _mdlClicAction.RTM_Discharge = True
                _mdlClicAction.RTM_bathyMode = False
                CheckBox_VectorHihyoji.Checked = False
            End If
            If cfrm.Radio_RTM_Bathy.Checked = True Then
                _mdlClicAction.RTM_Discharge = False
                _mdlClicAction.RTM_bathyMode = True
                CheckBox_VectorHihyoji.Checked = True
            End If
            boo_realtimemode = True
            If cfgVectorDraw.CheckBox_UseTrackColor.Checked = True Then
                cfgVectorDraw.CheckBox_UseTrackColor.Checked = False
                TrackVectorInfo.CanUseTrackLineColor = False
            End If
            cfrm.Dispose()
        Else
            cfrm.Dispose()
            boo_realtimemode = False
        End If

        Static oldChecked As Boolean = False
        Dim nowChecked As Boolean = checkButton_ZidoThreadingTimer.Checked
        If oldChecked = nowChecked Then
            Exit Sub
        End If


        Static bo_Flag As Boolean = False
        If bo_Flag Then
            Exit Sub
        End If
        bo_Flag = True

        If nowChecked Then

            Text_KoshinByosu.BackColor = Color.Yellow
            Text_KoshinEns.BackColor = Color.Yellow
            CheckedListBox_SelectLayer.Items.Clear()

        End If
        If nowChecked Then
            '画面が変わったらデータ処理を止める？
            CallDataRead(sender, e)
            Dim ctime As Integer
            If Not Integer.TryParse(Text_KoshinByosu.Text.Trim, ctime) OrElse ctime < 0 Then
                bo_Flag = False
                Text_KoshinByosu.BackColor = Color.White
                Text_KoshinEns.BackColor = Color.White
                checkButton_ZidoThreadingTimer.Checked = False
                Exit Sub
            End If
            'リアルタイムデータの更新時間を秒単位で取得
            'タイマーインターバルを設定

            Dim callback As TimerCallback = AddressOf TimerEvent
            ' Due time 0 runs the first read at once on a thread-pool thread, then every ctime
            ' seconds, e.g. 5 gives 5000 ms. A ctime of 0 makes the period 0, so the callback runs
            ' only once; a negative or non-numeric value is refused above.
            mtimer = New System.Threading.Timer(callback, Nothing, 0, ctime * 1000)
        Else

            '動作停止しないようにする
            While mtimer_OnTick = True
                ' The callback blocks in Me.Invoke until the UI thread runs its delegate. DoEvents
                ' pumps those messages, so a callback already in progress can complete and clear
                ' mtimer_OnTick.
                Thread.Sleep(1)
                Application.DoEvents()
            End While

            'タイマーの停止
            mtimer.Change(-1, -1)
            mtimer.Dispose()
            Call MsgBox(My.Resources.TEXT_MESSAGE_CAUTION_realtimemode, MsgBoxStyle.Information, Me.Text)
            Text_KoshinByosu.BackColor = Color.White
            Text_KoshinEns.BackColor = Color.White

        End If

        'ダイアログの再表示防止
        oldChecked = checkButton_ZidoThreadingTimer.Checked
        bo_Flag = False
    End Sub
    ''' <summary>
    ''' The field keeps the timer referenced while it runs, since a System.Threading.Timer with no
    ''' remaining reference can be collected and stop firing.
    ''' </summary>
    Dim mtimer As System.Threading.Timer
    ''' <summary>
    ''' Set by TimerEvent for the whole duration of a read, and polled by the UI thread when the
    ''' mode is switched off.
    ''' </summary>
    Dim mtimer_OnTick As Boolean
    ''' <summary>
    ''' Runs on a thread-pool thread. If a previous read is still running, for example because it
    ''' takes longer than the period, this callback returns without doing anything.
    ''' </summary>
    Private Sub TimerEvent(state As Object)
        Dim s = VB.Now.ToString("hh:mm:ss")

        '動作停止しないようにする
        If mtimer_OnTick = True Then
            Exit Sub
        End If
        mtimer_OnTick = True

        ThreadingRealTimeDataRead()
        mtimer_OnTick = False

    End Sub


    Private Sub ThreadingRealTimeDataRead()
        ' Invoke runs the delegate on the UI thread and waits for it to finish, so mtimer_OnTick
        ' stays True for the whole read. Exit Sub inside the lambda leaves only the lambda.
        Me.Invoke(New Action(Sub()
                                 BinFPath = TextBox_FolderPath.Text
                                 Dim a_filename As String = TextBox_SelectFileName.Text
                                 DisplaySelectFolerFiles()
                                 Dim cFilecount As Integer = CType(TextBox_FileCount.Text, Integer)
                                 If cFilecount = 0 Then
                                     'リストにファイルがない場合
                                     Exit Sub
                                 End If
                                 a_filename = DataGridView_FileList(1, (cFilecount - 1)).Value
                                 DataGridView_FileList.CurrentCell = DataGridView_FileList.Rows(cFilecount - 1).Cells(0)
                                 Bi_FileName = a_filename
                                 TextBox_SelectFileName.Text = a_filename
                                 DataGridView_FileList.Select()
                                 startRealTimeMode()
                             End Sub))
    End Sub
    ''' <summary>
    ''' Same steps as ThreadingRealTimeDataRead, plus one extra: when Check_overwrite is unchecked,
    ''' the track line, point cloud and vector layers go to InitializeBitmap at the picture box's
    ''' current size before startRealTimeMode runs.
    ''' </summary>
    Private Sub ThreadingRealTimeNewDataRead()
        Me.Invoke(New Action(Sub()
                                 BinFPath = TextBox_FolderPath.Text
                                 Dim a_filename As String = TextBox_SelectFileName.Text
                                 DisplaySelectFolerFiles()
                                 Dim cFilecount As Integer = CType(TextBox_FileCount.Text, Integer)
                                 If cFilecount = 0 Then
                                     'リストにファイルがない場合
                                     Exit Sub
                                 End If
                                 a_filename = DataGridView_FileList(1, (cFilecount - 1)).Value
                                 DataGridView_FileList.CurrentCell = DataGridView_FileList.Rows(cFilecount - 1).Cells(0)
                                 Bi_FileName = a_filename
                                 TextBox_SelectFileName.Text = a_filename
                                 DataGridView_FileList.Select()
                                 If Check_overwrite.Checked = False Then '---上書きしないなら 追記する
                                     myFnc.InitializeBitmap(classDrawTrackVector._trackLinePicture, PictureBox_TrackVector.Width, PictureBox_TrackVector.Height)
                                     myFnc.InitializeBitmap(classDrawTrackVector._PointCloudPicture, PictureBox_TrackVector.Width, PictureBox_TrackVector.Height)
                                     myFnc.InitializeBitmap(classDrawTrackVector._vectorLinePicture, PictureBox_TrackVector.Width, PictureBox_TrackVector.Height)
                                 End If
                                 startRealTimeMode()
                             End Sub))
    End Sub


    ''' <summary>
    ''' Same steps as ThreadingRealTimeDataRead, with no bitmap reset.
    ''' </summary>
    Private Sub ThreadingRTM_ChangeDataRead()
        Me.Invoke(New Action(Sub()
                                 BinFPath = TextBox_FolderPath.Text
                                 Dim a_filename As String = TextBox_SelectFileName.Text
                                 DisplaySelectFolerFiles()
                                 Dim cFilecount As Integer = CType(TextBox_FileCount.Text, Integer)
                                 If cFilecount = 0 Then
                                     'リストにファイルがない場合
                                     Exit Sub
                                 End If
                                 a_filename = DataGridView_FileList(1, (cFilecount - 1)).Value
                                 DataGridView_FileList.CurrentCell = DataGridView_FileList.Rows(cFilecount - 1).Cells(0)
                                 Bi_FileName = a_filename
                                 TextBox_SelectFileName.Text = a_filename
                                 DataGridView_FileList.Select()
                                 startRealTimeMode()
                             End Sub))
    End Sub

End Class
