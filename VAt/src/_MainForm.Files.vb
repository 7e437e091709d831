Option Explicit On

Imports System.IO
Imports System.Threading

''' <summary>
''' The main window's file side: the data folder and its file list, text mode and multi-load,
''' files dropped on the window, the ensemble range (scroll bars, number and date/time boxes), the
''' layer list and cell choice, and the real-time modes that follow the file being recorded.
''' Values that code writes into these controls (loading a file, Item2UI, the overlay windows) pass
''' the guards without acting.
''' </summary>
Partial Public Class _MainForm

#Region "Data folder and file list"
    Private Sub Button_SelectFolder_Click(sender As Object, e As EventArgs) Handles Button_SelectFolder.Click
        Using dialog As New FolderBrowserDialog
            If Directory.Exists(TextBox_FolderPath.Text) Then dialog.SelectedPath = TextBox_FolderPath.Text
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            OpenDataFolder(dialog.SelectedPath)
        End Using
    End Sub

    ''' <summary>
    ''' Makes the folder the data folder and lists its files by the chosen extension (with the
    ''' offer of its Config\MainForm.json); the file open from the former folder is closed, as when
    ''' the tide files are listed.
    ''' </summary>
    Public Sub OpenDataFolder(folderPath As String)
        TextBox_FolderPath.Text = folderPath
        BinFPath = folderPath
        DisplaySelectFolerFiles()
        ResetFileInfo()
        MainFormAction.ChangeEnabledControlFromFileLoad(False)
    End Sub

    Private Sub ComboBox_Extention_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Extention.SelectedIndexChanged
        If Pblc.IsMainWorking OrElse myFnc.IsActiveControl(Me, sender) = False Then Exit Sub
        DisplaySelectFolerFiles()
    End Sub

    Private Sub CheckBox_FileAllSelect_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_FileAllSelect.CheckedChanged
        ' DisplaySelectFolerFiles ticks the box itself after ticking every row.
        If myFnc.IsActiveControl(Me, sender) = False Then Exit Sub
        For row As Integer = 0 To DataGridView_FileList.RowCount - 1
            DataGridView_FileList(0, row).Value = CheckBox_FileAllSelect.Checked
        Next
    End Sub

    Private Sub TextBox_OutputSubtitle_Validated(sender As Object, e As EventArgs) Handles TextBox_OutputSubtitle.Validated
        If TextBox_OutputSubtitle.IsModified Then MainFormInfo.InitialSubFileName = TextBox_OutputSubtitle.Text
    End Sub

    Private Sub Button_FileDispose_Click(sender As Object, e As EventArgs) Handles Button_FileDispose.Click
        If MainFormAction.ValidateFileSelect() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
            Exit Sub
        End If
        MainFormAction.DisposeSelectFile()
    End Sub
#End Region

#Region "Text mode and multi-load"
    Private Sub CheckBox_TextModeSelect_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_TextModeSelect.CheckedChanged
        ' The open file belongs to the other mode. ResetFileInfo clears the info column of the new
        ' mode; binary mode gets its item names back, which a text file's header overwrote.
        ResetFileInfo()
        If CheckBox_TextModeSelect.Checked = False Then InitializeFileInfo()
        MainFormAction.ChangeEnabledControlFromFileLoad(False)
    End Sub

    Private Sub Button_MultiLoad_Click(sender As Object, e As EventArgs) Handles Button_MultiLoad.Click
        If CheckBox_TextModeSelect.Checked = False Then
            MsgBox(My.Resources.TEXT_MESSAGE_CAUTION_textmode2)
            Exit Sub
        End If
        If MainFormAction.ValidateFileSelect() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
            Exit Sub
        End If

        IsOpenBinaryFile = False
        TextMode = True
        IsOpenTextFile = True
        MainFormAction.ChangeControlVisibleByFileType(False)
        _mdlClicAction.TextMultiSelectAction(False)
        MainFormAction.ChangeEnabledControlFromFileLoad(True)
        classDrawTrackVector.DrawTrackVector(True)

        ' The ticked files are drawn together on the track map; as after one text file, its
        ' overlay covers the map and the contour overlay is put away.
        _mdlClicAction._ensScrollForm.Hide()
        _mdlClicAction._trackPointForm.SelectStartValue = 1
        _mdlClicAction._trackPointForm.SelectEndValue = 1
        If SplitContainer_Picture.Panel1Collapsed = False AndAlso PictureBox_TrackVector.Image IsNot Nothing Then
            _mdlClicAction._trackPointForm.Show()
            _mdlClicAction._trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New Point(0, 0))
            _mdlClicAction._trackPointForm.Size = PictureBox_TrackVector.ClientSize
            _mdlClicAction._trackPointForm.RedrawForm()
        End If
        Me.Activate()
    End Sub
#End Region

#Region "Files dropped on the window"
    Private Sub MainForm_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub MainForm_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim dropPaths() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        If dropPaths IsNot Nothing AndAlso 0 < dropPaths.Length Then AddDropItems(dropPaths)
    End Sub

    ''' <summary>
    ''' A dropped folder becomes the data folder (binary mode only). Dropped files join the list:
    ''' the first drop into an empty window takes any binary file and gives the data folder; later
    ''' drops take the chosen extension and are refused whole when a name is already listed.
    ''' </summary>
    Public Sub AddDropItems(dropPaths() As String)
        Dim folderPath As String = dropPaths.FirstOrDefault(Function(p) Directory.Exists(p))
        If folderPath IsNot Nothing Then
            If CheckBox_TextModeSelect.Checked Then
                MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_CANTDROPFOLDER_TEXT)
            Else
                OpenDataFolder(folderPath)
            End If
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(TextBox_FolderPath.Text) Then
            TextBox_FolderPath.Text = Path.GetDirectoryName(dropPaths(0))
            BinFPath = TextBox_FolderPath.Text
            Label_FolderName.Text = New DirectoryInfo(TextBox_FolderPath.Text).Name
            AddBinaryFileList(dropPaths, 0)
        Else
            If CheckDupulicateFileName(dropPaths) Then Exit Sub
            AddFileList(dropPaths, DataGridView_FileList.RowCount)
        End If
        TextBox_FileCount.Text = DataGridView_FileList.RowCount.ToString
    End Sub
#End Region

#Region "Ensemble range"
    Private Sub HScrollBar_Ensemble_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar_Ensemble_Start.ValueChanged, HScrollBar_Ensemble_End.ValueChanged
        If myFnc.IsActiveControl(Me, sender) = False Then Exit Sub
        ChangeSelectEnsemble()
    End Sub

    ''' <summary>
    ''' A number typed in the start or end box moves its scroll bar, and the range follows it.
    ''' </summary>
    Private Sub TextBox_Ensemble_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Ensemble_Start.TextChanged, TextBox_Ensemble_End.TextChanged
        If myFnc.IsActiveControl(Me, sender) = False OrElse TotalEnsNum <= 0 Then Exit Sub
        Dim selectEns As Integer = 0
        If Integer.TryParse(CType(sender, TextBox).Text.Trim, selectEns) = False Then Exit Sub
        If selectEns < 1 OrElse TotalEnsNum < selectEns Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_RANGEOVER_ENSEMBLE)
            Exit Sub
        End If
        If sender Is TextBox_Ensemble_Start Then
            HScrollBar_Ensemble_Start.Value = selectEns
        Else
            HScrollBar_Ensemble_End.Value = selectEns
        End If
        ChangeSelectEnsemble()
    End Sub

    ''' <summary>
    ''' The date/time boxes are shown, not typed in (EnsSelectStart/EnsSelectEnd write them); the
    ''' length of the selection follows them, also when an overlay window moves the range.
    ''' </summary>
    Private Sub TextBox_Ensemble_DateTime_TextChanged(sender As Object, e As EventArgs) Handles _
        TextBox_Ensemble_Start_Year.TextChanged, TextBox_Ensemble_Start_Month.TextChanged, TextBox_Ensemble_Start_Day.TextChanged,
        TextBox_Ensemble_Start_Hour.TextChanged, TextBox_Ensemble_Start_Minute.TextChanged, TextBox_Ensemble_Start_Second.TextChanged,
        TextBox_Ensemble_End_Year.TextChanged, TextBox_Ensemble_End_Month.TextChanged, TextBox_Ensemble_End_Day.TextChanged,
        TextBox_Ensemble_End_Hour.TextChanged, TextBox_Ensemble_End_Minute.TextChanged, TextBox_Ensemble_End_Second.TextChanged

        If finalData Is Nothing OrElse TotalEnsNum <= 0 Then Exit Sub
        DisplaySelectionTime()
    End Sub

    ''' <summary>
    ''' Shows the range of the scroll bars in the boxes and on the overlay windows, as a range
    ''' dragged on an overlay does (EnsembleChangeBackActionFromConter); the drawn range is kept.
    ''' </summary>
    Private Sub ChangeSelectEnsemble()
        If finalData Is Nothing OrElse TotalEnsNum <= 0 Then Exit Sub
        Dim tmpStartEns As Integer = DrawStartEns
        Dim tmpEndEns As Integer = DrawEndEns

        EnsSelectStart()
        EnsSelectEnd()
        DisplaySelectEnsemble()
        DisplaySelectionTime()
        RedrawEnsembleSelectForms()
        If IsOpenBinaryFile Then DisplaySelectionDataInfo(False)

        DrawStartEns = tmpStartEns
        DrawEndEns = tmpEndEns
    End Sub

    ''' <summary>
    ''' The overlay windows that are shown take the range of the scroll bars and draw it again.
    ''' </summary>
    Private Sub RedrawEnsembleSelectForms()
        If _mdlClicAction._trackPointForm IsNot Nothing AndAlso _mdlClicAction._trackPointForm.Visible Then
            _mdlClicAction._trackPointForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
            _mdlClicAction._trackPointForm.SelectEndValue = HScrollBar_Ensemble_End.Value
            _mdlClicAction._trackPointForm.RedrawForm()
        End If
        If _mdlClicAction._ensScrollForm IsNot Nothing AndAlso _mdlClicAction._ensScrollForm.Visible Then
            _mdlClicAction._ensScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
            _mdlClicAction._ensScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
            _mdlClicAction._ensScrollForm.RedrawForm()
        End If
        If _mdlClicAction._tsVectorEnsembleScrollForm IsNot Nothing AndAlso _mdlClicAction._tsVectorEnsembleScrollForm.Visible Then
            _mdlClicAction._tsVectorEnsembleScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
            _mdlClicAction._tsVectorEnsembleScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
            _mdlClicAction._tsVectorEnsembleScrollForm.RedrawForm()
        End If
    End Sub

    ''' <summary>
    ''' The overlay windows draw the selected range only while this box is ticked.
    ''' </summary>
    Private Sub CheckBox_DisplayEnsembleSelect_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_DisplayEnsembleSelect.CheckedChanged
        If myFnc.IsActiveControl(Me, sender) = False OrElse TotalEnsNum <= 0 Then Exit Sub
        RedrawEnsembleSelectForms()
    End Sub
#End Region

#Region "Layers and cell"
    ''' <summary>
    ''' The ticked layers are taken when the list is left; the file is recalculated and both views
    ''' drawn again with them (untaken layers are left out of the processing and the depth average,
    ''' and drawn in the bad colour).
    ''' </summary>
    Private Sub CheckedListBox_SelectLayer_Leave(sender As Object, e As EventArgs) Handles CheckedListBox_SelectLayer.Leave
        If IsOpenBinaryFile = False OrElse finalData Is Nothing OrElse finalData.CellSelected Is Nothing Then Exit Sub
        Dim oldCellSelect() As Integer = CType(finalData.CellSelected.Clone, Integer())
        _mdlClicAction.GetCellSelectValue()
        If oldCellSelect.SequenceEqual(finalData.CellSelected) Then Exit Sub
        _mdlClicAction.ReCalculateAction()
    End Sub

    Private Sub CheckedListBox_SelectLayer_MouseMove(sender As Object, e As MouseEventArgs) Handles CheckedListBox_SelectLayer.MouseMove
        ' As over the noise filter button: the main window takes the first click back from an
        ' overlay window, so that click ticks a layer.
        Me.Activate()
    End Sub

    Private Sub CheckBox_ZensoHeikin_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ZensoHeikin.CheckedChanged
        If myFnc.IsActiveControl(Me, sender) = False Then Exit Sub
        ' The vectors show the depth average, or the cell chosen in the combo box.
        ComboBox_SelectBin.Enabled = Not CheckBox_ZensoHeikin.Checked
        MainFormInfo.ZensoHeikin = CheckBox_ZensoHeikin.Checked
        MainFormInfo.SelectBin = MainFormAction.GetSelectBinIndexFromComboBox()
        If 0 < TotalEnsNum Then MainFormAction.RedrawTrackVector()
    End Sub

    Private Sub ComboBox_SelectBin_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_SelectBin.SelectedIndexChanged
        If myFnc.IsActiveControl(Me, sender) = False Then Exit Sub
        MainFormInfo.SelectBin = MainFormAction.GetSelectBinIndexFromComboBox()
        If 0 < TotalEnsNum Then MainFormAction.RedrawTrackVector()
    End Sub

    ''' <summary>
    ''' Bottom masking cuts the cells when the raw data is read, so the file is read again and
    ''' recalculated.
    ''' </summary>
    Private Sub CheckBox_BottomMask_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_BottomMask.CheckedChanged
        If myFnc.IsActiveControl(Me, sender) = False OrElse IsOpenBinaryFile = False Then Exit Sub
        _mdlClicAction.GetMainConfig()
        _mdlClicAction.ReCalcRawDataAction()
        _mdlClicAction.ReCalculateAction()
    End Sub
#End Region

#Region "Real-time mode"
    Private _fileWatcher As FileSystemWatcher = Nothing
    ''' <summary>The button (self update or file check) whose real-time mode runs RealTimeTimer1.</summary>
    Private _realTimeTimerButton As CheckBox = Nothing

    Private Sub RealTimeTimer1_Tick(sender As Object, e As EventArgs) Handles RealTimeTimer1.Tick
        ' As TimerEvent does for the threading timer: a tick that comes while the last read still
        ' runs is skipped, and stopping waits for the read to end.
        If RealTimeTimer1_OnTick Then Exit Sub
        RealTimeTimer1_OnTick = True
        Try
            RealTimeDataRead(sender, e)
        Finally
            RealTimeTimer1_OnTick = False
        End Try
    End Sub

    ''' <summary>
    ''' Self update and file check: real-time mode read again by the window's own timer at the
    ''' interval of Text_KoshinByosu, as checkButton_ZidoKoshin does (self update also keeps the
    ''' layer list empty and, for bathymetry, the contour panel closed).
    ''' </summary>
    Private Sub checkButton_ZidoTimer_CheckedChanged(sender As Object, e As EventArgs) Handles checkButton_ZidoSelf.CheckedChanged, checkButton_ZidoFileChk.CheckedChanged
        Dim button As CheckBox = CType(sender, CheckBox)
        If button.Checked Then
            If BeginRealTimeMode(button, sender, e) = False Then Exit Sub
            Dim ctime As Integer
            If Not Integer.TryParse(Text_KoshinByosu.Text.Trim, ctime) OrElse ctime <= 0 Then
                _realTimeTimerButton = button
                button.Checked = False
                Exit Sub
            End If
            RealTimeTimer1.Interval = ctime * 1000
            RealTimeTimer1.Start()
            _realTimeTimerButton = button
        ElseIf button Is _realTimeTimerButton Then
            While RealTimeTimer1_OnTick = True
                Thread.Sleep(1)
                Application.DoEvents()
            End While
            RealTimeTimer1.Stop()
            _realTimeTimerButton = Nothing
            EndRealTimeMode()
        End If
    End Sub

    ''' <summary>
    ''' File watcher: real-time mode read again whenever the folder's files change (a new file is
    ''' read with ThreadingRealTimeNewDataRead, a file that grows with ThreadingRTM_ChangeDataRead).
    ''' ClassFileWatcher.StartWatching waits on the console, so it runs on a thread of its own.
    ''' </summary>
    Private Sub checkButton_ZidoFileWatcher_CheckedChanged(sender As Object, e As EventArgs) Handles checkButton_ZidoFileWatcher.CheckedChanged
        If checkButton_ZidoFileWatcher.Checked Then
            If BeginRealTimeMode(checkButton_ZidoFileWatcher, sender, e) = False Then Exit Sub
            Dim watcher As New FileSystemWatcher(TextBox_FolderPath.Text)
            AddHandler watcher.Created, Sub(s As Object, a As FileSystemEventArgs) ThreadingRealTimeNewDataRead()
            AddHandler watcher.Changed, Sub(s As Object, a As FileSystemEventArgs) ThreadingRTM_ChangeDataRead()
            _fileWatcher = watcher
            Dim watchThread As New Thread(Sub() ClassFileWatcher.StartWatching(watcher))
            watchThread.IsBackground = True
            watchThread.Start()
        ElseIf _fileWatcher IsNot Nothing Then
            ClassFileWatcher.StopWatching(_fileWatcher)
            _fileWatcher = Nothing
            EndRealTimeMode()
        End If
    End Sub

    ''' <summary>
    ''' The start that checkButton_ZidoKoshin makes: the mode dialog (discharge or bathymetry), the
    ''' real-time flags and the first read of the newest file. False when the dialog is cancelled;
    ''' the button is then unticked.
    ''' </summary>
    Private Function BeginRealTimeMode(button As CheckBox, sender As Object, e As EventArgs) As Boolean
        Using cfrm As New realtimemode
            If cfrm.ShowDialog(Me) = DialogResult.Cancel Then
                button.Checked = False
                Return False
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
        End Using
        boo_realtimemode = True
        If cfgVectorDraw.CheckBox_UseTrackColor.Checked = True Then
            cfgVectorDraw.CheckBox_UseTrackColor.Checked = False
            TrackVectorInfo.CanUseTrackLineColor = False
        End If

        Text_KoshinByosu.BackColor = Color.Yellow
        Text_KoshinEns.BackColor = Color.Yellow
        CheckedListBox_SelectLayer.Items.Clear()
        CallDataRead(sender, e)
        Return True
    End Function

    Private Sub EndRealTimeMode()
        boo_realtimemode = False
        MsgBox(My.Resources.TEXT_MESSAGE_CAUTION_realtimemode, MsgBoxStyle.Information, Me.Text)
        Text_KoshinByosu.BackColor = Color.White
        Text_KoshinEns.BackColor = Color.White
    End Sub
#End Region

End Class
