' Sets up and refreshes the main window's side panels. It fills the fixed label cells of the
' file-info and parameter grids, seeds the bin, grid-count and ensemble-range controls, and
' assigns every toolbar tooltip from resources. DisplaySelectFolerFiles lists the chosen folder's
' files whose extension fits the extension combo box, then may reload a saved layout from a Config
' subfolder; the _RTM variant refreshes the same list without resetting check marks or prompting.
' The remaining methods enable controls from radio-button state, show, place or hide the floating
' forms over the picture panes, enlarge the form to fit a background image, and build display text
' from data held in Pblc.
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Partial Public Class _MainForm
    Inherits System.Windows.Forms.Form

#Region "Data Sheet"
    ''' <summary>
    ''' Writes only the label column (column 0) of a fixed 20-row grid. RowCount, the labelled rows
    ''' and the height loop bound all assume 20 rows, so adding a label means raising all three
    ''' together.
    ''' </summary>
    Private Sub InitializeFileInfo()

        '   cellスタイル
        DataGridView_FileInfo.DefaultCellStyle.SelectionBackColor = Color.White
        ' Selection colours are set to look like an unselected cell, so clicking a cell shows no
        ' highlight.
        DataGridView_FileInfo.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText

        '   Row数
        DataGridView_FileInfo.RowCount = 20

        '   Top列
        DataGridView_FileInfo(0, 0).Value = My.Resources.TEXT_LABEL_FILEINFO_MACHINETYPE
        DataGridView_FileInfo(0, 1).Value = My.Resources.TEXT_LABEL_FILEINFO_SERIELNUMBER
        DataGridView_FileInfo(0, 2).Value = My.Resources.TEXT_LABEL_FILEINFO_FREQUENCY
        DataGridView_FileInfo(0, 3).Value = My.Resources.TEXT_LABEL_FILEINFO_FILESIZE
        DataGridView_FileInfo(0, 4).Value = My.Resources.TEXT_LABEL_FILEINFO_STARTDATETIME
        DataGridView_FileInfo(0, 5).Value = My.Resources.TEXT_LABEL_FILEINFO_ENDDATETIME
        DataGridView_FileInfo(0, 6).Value = My.Resources.TEXT_LABEL_FILEINFO_ELAPSEDTIME
        DataGridView_FileInfo(0, 7).Value = My.Resources.TEXT_LABEL_FILEINFO_OBSERVATIONPITCH
        DataGridView_FileInfo(0, 8).Value = My.Resources.TEXT_LABEL_FILEINFO_RECORDENSEMBLECOUNT
        DataGridView_FileInfo(0, 9).Value = My.Resources.TEXT_LABEL_FILEINFO_LAYERCOUNT
        DataGridView_FileInfo(0, 10).Value = My.Resources.TEXT_LABEL_FILEINFO_THICKNESS
        DataGridView_FileInfo(0, 11).Value = My.Resources.TEXT_LABEL_FILEINFO_BOTTOMTRACK
        DataGridView_FileInfo(0, 12).Value = My.Resources.TEXT_LABEL_FILEINFO_OUTERGGA
        DataGridView_FileInfo(0, 13).Value = My.Resources.TEXT_LABEL_FILEINFO_OUTERVTG
        DataGridView_FileInfo(0, 14).Value = My.Resources.TEXT_LABEL_FILEINFO_INNERGGA
        DataGridView_FileInfo(0, 15).Value = My.Resources.TEXT_LABEL_FILEINFO_OUTERCOMPASS
        DataGridView_FileInfo(0, 16).Value = My.Resources.TEXT_LABEL_FILEINFO_OBSERVATIONMODE
        DataGridView_FileInfo(0, 17).Value = My.Resources.TEXT_LABEL_FILEINFO_FIRSTLAYERDISTANCE
        DataGridView_FileInfo(0, 18).Value = My.Resources.TEXT_LABEL_FILEINFO_MAXDEPTH
        DataGridView_FileInfo(0, 19).Value = My.Resources.TEXT_LABEL_FILEINFO_OBSERVATIONDIRECTION

        ' Row height follows the display scale, and CInt rounds half to even: at DpiScale 1.5, 21
        ' * 1.5 = 31.5 gives 32 pixels.
        For i = 0 To 19
            DataGridView_FileInfo.Rows(i).Height = CInt(21 * DpiScale)
        Next

    End Sub

    ''' <summary>
    ''' Four rows: a label in columns 0 and 2, its value in columns 1 and 3 (written as the data
    ''' are processed: classNoise, DisplaySelectionDataInfo).
    ''' </summary>
    Private Sub InitializeParametorInfo()
        ' The indexer is (column, row). No label is placed at (0,0), (0,1) or (2,0) here.
        DataGridView_ParametorInfo.RowCount = 4
        DataGridView_ParametorInfo(0, 2).Value = My.Resources.TEXT_LABEL_PARAMETORINFO_AVERAGEDIRECTION
        DataGridView_ParametorInfo(0, 3).Value = My.Resources.TEXT_LABEL_PARAMETORINFO_LRSHORESTART
        DataGridView_ParametorInfo(2, 1).Value = My.Resources.TEXT_LABEL_PARAMETORINFO_HEADING
        DataGridView_ParametorInfo(2, 2).Value = My.Resources.TEXT_LABEL_PARAMETORINFO_TRACKDISTANCE
        DataGridView_ParametorInfo(2, 3).Value = My.Resources.TEXT_LABEL_PARAMETORINFO_CROSSSECTION
        DisplayVelocityUnitLabel()
        DisplayDistanceUnitLabel()
    End Sub

    Private Sub InitializeTrackVectorInfo()

        Dim i As Integer

        ' Adds 20 choices in steps of 0.25: i = 1 gives "0.25" and i = 20 gives "5.00".
        For i = 1 To 20
            ComboBox_SelectBin.Items.Add(String.Format("{0:0.00}", i * 0.25))
        Next

        ' The default matches the text of the first list item.
        ComboBox_SelectBin.Text = "0.25"

        ' Only 1, 2 or 4 are offered, with 4 as the default.
        ComboBox_GridCount.Items.Add("1")
        ComboBox_GridCount.Items.Add("2")
        ComboBox_GridCount.Items.Add("4")
        ComboBox_GridCount.Text = "4"

    End Sub

    Private Sub InitializeSelectLayerInfo()
        CheckedListBox_SelectLayer.Items.Clear()
    End Sub

    Private Sub InitializeSelectEnsembleStart()

        '   アンサンブル設定情報
        TextBox_Ensemble_Start.Text = "1"
        ' The date boxes show resource placeholder text rather than a real time.
        TextBox_Ensemble_Start_Year.Text = My.Resources.TEXT_ENSEMBLEDATE_YEAR
        TextBox_Ensemble_Start_Month.Text = My.Resources.TEXT_ENSEMBLEDATE_MONTH
        TextBox_Ensemble_Start_Day.Text = My.Resources.TEXT_ENSEMBLEDATE_DAY
        TextBox_Ensemble_Start_Hour.Text = My.Resources.TEXT_ENSEMBLEDATE_HOUR
        TextBox_Ensemble_Start_Minute.Text = My.Resources.TEXT_ENSEMBLEDATE_MINUTE
        TextBox_Ensemble_Start_Second.Text = My.Resources.TEXT_ENSEMBLEDATE_SECONDS

        ' Value is set before Maximum and stays in range either way.
        HScrollBar_Ensemble_Start.Value = 1
        ' A scrollbar's Value can only reach Maximum - LargeChange + 1, so this makes 100 the
        ' highest reachable position. For example, LargeChange 10 gives Maximum 109 and a top
        ' value of 100.
        HScrollBar_Ensemble_Start.Maximum = 100 + HScrollBar_Ensemble_Start.LargeChange - 1

        Label_RealEnsemble_Start.Text = "1"
    End Sub

    ''' <summary>
    ''' Mirrors InitializeSelectEnsembleStart for the end controls. It also resets the selection
    ''' count label and clears the selection time.
    ''' </summary>
    Private Sub InitializeSelectEnsembleEnd()
        '   アンサンブル設定情報
        TextBox_Ensemble_End.Text = "1"
        TextBox_Ensemble_End_Year.Text = My.Resources.TEXT_ENSEMBLEDATE_YEAR
        TextBox_Ensemble_End_Month.Text = My.Resources.TEXT_ENSEMBLEDATE_MONTH
        TextBox_Ensemble_End_Day.Text = My.Resources.TEXT_ENSEMBLEDATE_DAY
        TextBox_Ensemble_End_Hour.Text = My.Resources.TEXT_ENSEMBLEDATE_HOUR
        TextBox_Ensemble_End_Minute.Text = My.Resources.TEXT_ENSEMBLEDATE_MINUTE
        TextBox_Ensemble_End_Second.Text = My.Resources.TEXT_ENSEMBLEDATE_SECONDS

        HScrollBar_Ensemble_End.Value = 1
        ' Same reachable-maximum rule as the start scrollbar: the highest position the user can
        ' reach is 100.
        HScrollBar_Ensemble_End.Maximum = 100 + HScrollBar_Ensemble_End.LargeChange - 1

        Label_RealEnsemble_End.Text = "1"
        Label_SelectEnsemble.Text = "999"
        Label_SelectionTime.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Each tooltip comes from the resource entry of the same name, so the text follows the
    ''' resource culture.
    ''' </summary>
    Private Sub DisplayToolStripButton()
        ToolStripButton_InitSettings.ToolTipText = My.Resources.ToolStripButton_InitSettings
        ToolStripButton_ConterSettings.ToolTipText = My.Resources.ToolStripButton_ConterSettings
        ToolStripButton_VectorSettings.ToolTipText = My.Resources.ToolStripButton_VectorSettings
        ToolStripButton_PictureOutputSetting.ToolTipText = My.Resources.ToolStripButton_PictureOutputSetting
        ToolStripButton_ReadInfFile.ToolTipText = My.Resources.ToolStripButton_ReadInfFile
        ToolStripButton_OutputExecute.ToolTipText = My.Resources.ToolStripButton_OutputExecute
        ToolStripButton_BatchOutput.ToolTipText = My.Resources.ToolStripButton_BatchOutput
        ToolStripButton_PictureOutputExecute.ToolTipText = My.Resources.ToolStripButton_PictureOutputExecute
        ToolStripButton_SettingsPictureOutput.ToolTipText = My.Resources.ToolStripButton_SettingsPictureOutput
        ToolStripButton_ABTSettings.ToolTipText = My.Resources.ToolStripButton_ABTSettings
        ToolStripButton_PD0Combine.ToolTipText = My.Resources.ToolStripButton_PD0Combine
        ToolStripButton_Help.ToolTipText = My.Resources.ToolStripButton_Help
        ToolStripButton_VisibleTrack.ToolTipText = My.Resources.ToolStripButton_VisibleTrack
        ToolStripButton_VisibleConter.ToolTipText = My.Resources.ToolStripButton_VisibleConter
        ToolStripButton_VisibleAll.ToolTipText = My.Resources.ToolStripButton_VisibleAll
        ToolStripButton_TimeSeriesTrack.ToolTipText = My.Resources.ToolStripButton_TimeSeriesTrack
        Harmonic.ToolTipText = My.Resources.Harmonic
        Suisan.ToolTipText = My.Resources.Suisan
        ToolStripButton_VectorLineExtend.ToolTipText = My.Resources.ToolStripButton_VectorLineExtend
        ToolStripButton_VectorLineShrink.ToolTipText = My.Resources.ToolStripButton_VectorLineShrink
        ToolStripButton_ZoomUp.ToolTipText = My.Resources.ToolStripButton_ZoomUp
        ToolStripButton_ZoomDown.ToolTipText = My.Resources.ToolStripButton_ZoomDown
        ToolStripButton_SelectGoogleMap.ToolTipText = My.Resources.ToolStripButton_SelectGoogleMap
        ToolStripButton_SelectBackImageFile.ToolTipText = My.Resources.ToolStripButton_SelectBackImageFile
        ToolStripButton_Discharge.ToolTipText = My.Resources.ToolStripButton_Discharge
        ToolStripButton_ResetZoom.ToolTipText = My.Resources.ToolStripButton_ResetZoom
        ToolStripButton_UpWaterLevel.ToolTipText = My.Resources.ToolStripButton_UpWaterLevel
        ToolStripButton_DownWaterLevel.ToolTipText = My.Resources.ToolStripButton_DownWaterLevel
        ToolStripButton_Redraw.ToolTipText = My.Resources.ToolStripButton_Redraw
        ToolStripButton_ReCalculate.ToolTipText = My.Resources.ToolStripButton_ReCalculate

    End Sub

    ''' <summary>
    ''' Each input is enabled only while its own radio button is checked. Call this after either
    ''' radio button changes.
    ''' </summary>
    Private Sub ChangeConterXKyoriEnabled()
        ComboBox_ConterX_Kyori_SpacedCount.Enabled = RadioButton_ConterX_Kyori_Spaced.Checked
        TextBox_ConterX_Kyori_Picth.Enabled = RadioButton_ConterX_Kyori_Picth.Checked
    End Sub

    ''' <summary>
    ''' Three modes; only the control belonging to the checked mode is enabled.
    ''' </summary>
    Private Sub ChangeConterXJikanEnabled()
        ComboBox_ConterX_Jikan_SpacedCount.Enabled = RadioButton_ConterX_Jikan_Spaced.Checked
        Combo_CoX_Jikan_Daily.Enabled = RadioButton_ConterX_Jikan_Daily.Checked
        Combo_CoX_Jikan_Min.Enabled = RadioButton_ConterX_Jikan_InMinutes.Checked
    End Sub

#End Region

    Public Sub DisplaySelectFolerFiles()

        ' A missing or empty path clears the list and folder label, and returns before the Config
        ' check.
        If Directory.Exists(TextBox_FolderPath.Text) = False Then
            DataGridView_FileList.RowCount = 0
            Label_FolderName.Text = String.Empty
            Exit Sub
        End If

        Dim pCurrentDir As New DirectoryInfo(TextBox_FolderPath.Text)
        Label_FolderName.Text = pCurrentDir.Name

        Dim regexKeyName As String = String.Empty

        ' The pattern is matched against the upper-cased extension and is not anchored, so it can
        ' match anywhere inside it. Index 0 accepts either of two alternatives; index 6's "\.*"
        ' can match zero characters, so it matches every extension, including none.
        Select Case ComboBox_Extention.SelectedIndex
            Case 0
                regexKeyName = "\.PD0|\.000"
            Case 1
                regexKeyName = "\.STA"
            Case 2
                regexKeyName = "\.LTA"
            Case 3
                regexKeyName = "\.ENX"
            Case 4
                regexKeyName = "\.ENS"
            Case 5
                regexKeyName = "\.ENR"
            Case 6
                regexKeyName = "\.*"
        End Select
        Dim fileList() As String
        Dim lineCount As Integer
        Dim fileItem As FileInfo
        fileList = Directory.GetFiles(TextBox_FolderPath.Text)
        ' Listed in name order, as AddFileList does; the file system's order differs by platform.
        Array.Sort(fileList)
        lineCount = 0
        fileItem = Nothing

        ' Setting 0 first drops the old rows. The grid is then sized to the total file count as an
        ' upper bound; matches fill rows from the top and the surplus is trimmed after the loop.
        ' For example, 10 files with 3 matches fill rows 0 to 2, then RowCount becomes 3.
        DataGridView_FileList.RowCount = 0
        DataGridView_FileList.RowCount = fileList.Count

        Dim i As Integer
        For i = 0 To fileList.Count - 1

            fileItem = New FileInfo(fileList(i))

            If Regex.IsMatch(fileItem.Extension.ToUpper, regexKeyName) Then
                lineCount += 1
                ' lineCount counts matches only, so a skipped file leaves no gap. Column 3 is not
                ' written.
                DataGridView_FileList(0, lineCount - 1).Value = True
                DataGridView_FileList(1, lineCount - 1).Value = fileItem.Name
                ' Size in kilobytes, rounded to a whole number: 1536 bytes is 1.5 and shows as 2;
                ' 300 bytes shows as 0.
                DataGridView_FileList(2, lineCount - 1).Value = (fileItem.Length / 1024).ToString("#,##0")
                DataGridView_FileList(4, lineCount - 1).Value = fileItem.Directory.FullName
            End If
        Next

        ' Every listed row was checked in column 0, so the select-all box is set to match.
        CheckBox_FileAllSelect.Checked = True
        DataGridView_FileList.RowCount = lineCount
        TextBox_FileCount.Text = lineCount.ToString

        ' A saved layout is looked for at Config\MainForm.json inside the listed folder.
        Dim outputfolder = Path.Combine(TextBox_FolderPath.Text, "Config")
        If Directory.Exists(outputfolder) = True Then
            Dim iniFileName = Path.Combine(outputfolder, "MainForm.json")
            If File.Exists(iniFileName) = True Then
                ' Any answer other than No loads the file. File2Item must run before Item2UI,
                ' which pushes the loaded items into the controls.
                If MessageBox.Show(My.Resources.TEXT_MESSAGE_CONFIRM_USE_INIFILE, My.Resources.TEXT_TITLE_MESSAGEBOX_CONFIRM, MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.No Then
                    myFnc.File2Item(iniFileName)
                    MainFormAction.Item2UI()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike DisplaySelectFolerFiles, this does not clear the grid first; it only adds rows when
    ''' the grid holds fewer rows than there are files in the folder. It leaves column 0
    ''' untouched and never asks about the saved layout.
    ''' </summary>
    Public Sub DisplaySelectFolerFiles_RTM()

        ' Same empty-path handling as DisplaySelectFolerFiles, so both leave the grid and label in
        ' the same state.
        If Directory.Exists(TextBox_FolderPath.Text) = False Then
            DataGridView_FileList.RowCount = 0
            Label_FolderName.Text = String.Empty
            Exit Sub
        End If

        Dim pCurrentDir As New DirectoryInfo(TextBox_FolderPath.Text)
        Label_FolderName.Text = pCurrentDir.Name

        Dim regexKeyName As String = String.Empty
        ' Same extension patterns as DisplaySelectFolerFiles; the two lists must be changed
        ' together.
        Select Case ComboBox_Extention.SelectedIndex
            Case 0
                regexKeyName = "\.PD0|\.000"
            Case 1
                regexKeyName = "\.STA"
            Case 2
                regexKeyName = "\.LTA"
            Case 3
                regexKeyName = "\.ENX"
            Case 4
                regexKeyName = "\.ENS"
            Case 5
                regexKeyName = "\.ENR"
            Case 6
                regexKeyName = "\.*"
        End Select
        Dim fileList() As String
        Dim lineCount As Integer
        Dim fileItem As FileInfo
        fileList = Directory.GetFiles(TextBox_FolderPath.Text)
        Array.Sort(fileList)
        lineCount = 0
        fileItem = Nothing

        Dim fileCount As Integer = fileList.Count
        ' The grid only grows here, never shrinks. Rows that keep their index keep their column 0
        ' and column 3 values, so check marks stay with row positions rather than with file names.
        ' For example, a 12-row grid and a 10-file folder keep 12 rows until the trim below.
        If DataGridView_FileList.RowCount < fileCount Then
            DataGridView_FileList.RowCount = fileCount
        End If

        For i = 0 To fileList.Count - 1

            fileItem = New FileInfo(fileList(i))

            If Regex.IsMatch(fileItem.Extension.ToUpper, regexKeyName) Then
                lineCount += 1
                DataGridView_FileList(1, lineCount - 1).Value = fileItem.Name
                DataGridView_FileList(2, lineCount - 1).Value = (fileItem.Length / 1024).ToString("#,##0")
                DataGridView_FileList(4, lineCount - 1).Value = fileItem.Directory.FullName
            End If
        Next
        ' The grid is trimmed to the number of matches, dropping any rows left over from a longer
        ' earlier list.
        DataGridView_FileList.RowCount = lineCount
        TextBox_FileCount.Text = lineCount.ToString
    End Sub

    ''' <summary>
    ''' The average-flow button and the manual value are usable only in manual-fix mode.
    ''' </summary>
    Private Sub ChangeMeshTSWEnabled()
        Button_GetAverageFlow.Enabled = RadioButton_SW_ManualFix.Checked
        NumericUpDown_SW_ManualFixed.Enabled = RadioButton_SW_ManualFix.Checked
    End Sub

    Private Sub ChangePicturePanelVisible()
        ' The background-map button is enabled only while the track pane (Panel1) is shown.
        ToolStripButton_SelectGoogleMap.Enabled = SplitContainer_Picture.Panel1Collapsed = False

        ' The floating forms are handled only when a file is open in text or binary mode;
        ' otherwise only the button state above changes.
        If _mdlClicAction.TextMode = True OrElse _mdlClicAction.IsOpenBinaryFile = True Then

            If SplitContainer_Picture.Panel1Collapsed = True Then
                _mdlClicAction._trackPointForm.Hide()
            Else
                '   フォーム全体描画されていた場合      Updateしていた場合はBMPの変換が行われるため
                If fragPaneFull = True Then
                    _mdlClicAction.Initialize_Canvas()
                Else
                    _mdlClicAction.update_Canvas(True)
                End If

                ' The track vector is drawn before the overlay form is shown, so the form redraws
                ' over the finished picture.
                classDrawTrackVector.DrawTrackVector(True)

                _mdlClicAction._trackPointForm.Show()
                ' The overlay is placed in screen coordinates over the picture box. When the
                ' vertical scrollbar is visible, the overlay is shifted right and narrowed by its
                ' width so the scrollbar stays uncovered.
                If VScrollBar_Magnetic.Visible = True Then
                    _mdlClicAction._trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New Point(VScrollBar_Magnetic.Width, 0))
                    _mdlClicAction._trackPointForm.Size = PictureBox_TrackVector.ClientSize
                    _mdlClicAction._trackPointForm.Width -= VScrollBar_Magnetic.Width
                Else
                    _mdlClicAction._trackPointForm.Location = PictureBox_TrackVector.PointToScreen(New Point(0, 0))
                    _mdlClicAction._trackPointForm.Size = PictureBox_TrackVector.ClientSize
                End If
                _mdlClicAction._trackPointForm.RedrawForm()
            End If

            If SplitContainer_Picture.Panel2Collapsed = True Then
                _mdlClicAction._ensScrollForm.Hide()
            Else
                _mdlClicAction.DrawConterPicture()
                _mdlClicAction._ensScrollForm.Show()
                ' The overlay is placed over the first control of the selected contour tab, which
                ' must have at least one control.
                _mdlClicAction._ensScrollForm.Location = TabControl_Conter.SelectedTab.Controls.Item(0).PointToScreen(New Point(0, 0))
                _mdlClicAction._ensScrollForm.Size = TabControl_Conter.SelectedTab.Controls.Item(0).ClientSize
                _mdlClicAction._ensScrollForm.RedrawForm()
            End If
        End If
    End Sub

    Public Sub ClearLatLng()
    End Sub

    ''' <summary>
    ''' Grows the form so the picture box can show the background image at full size, then redraws
    ''' the track over it and stores canvas distances.
    ''' </summary>
    Public Sub DrawTrackVectorGoogleMapPicture(ByRef kousoukyoriX As Single, ByRef kousoukyoriY As Single)
        CheckBox_TrackVectorMap.Checked = True
        MainFormInfo.TrackVectorBackImage = True

        If CheckBox_ZahyoRock.Enabled = True Then
            CheckBox_ZahyoRock.Checked = True
            MainFormInfo.ZahyoHozi = True
        End If
        If HasGGAsomething = True Then
            ToolStripButton_ZoomUp.Enabled = False
            ToolStripButton_ZoomDown.Enabled = False
        End If

        Dim La1, Lo1, La2, Lo2 As Double
        Dim x1, y1, x2, y2 As Single
        Dim BX, BY, BX2, BY2 As Double

        ' These differences can be negative, which shrinks the form instead.
        Dim HLW As Integer = (Pblc.TrackVectorBackImage.Width - PictureBox_TrackVector.ClientSize.Width)
        Dim VLW As Integer = (Pblc.TrackVectorBackImage.Height - PictureBox_TrackVector.ClientSize.Height)

        Me.Width += HLW

        ' cy is the largest splitter distance that still leaves Panel2 its minimum height. The
        ' form grows only by the overshoot: a client height of 800, Panel2MinSize 200 and
        ' SplitterWidth 4 give cy = 596; SplitterDistance 500 with VLW 150 gives py = 650, so the
        ' height grows by 54.
        Dim cy As Integer = SplitContainer_Picture.ClientSize.Height - SplitContainer_Picture.Panel2MinSize - SplitContainer_Picture.SplitterWidth
        Dim py As Integer = SplitContainer_Picture.SplitterDistance + VLW
        Dim HLH As Integer = 0
        If cy < py Then
            HLH = py - cy
        End If

        Me.Height += HLH

        ' The height is raised first, so the container has room for the larger splitter distance.
        SplitContainer_Picture.SplitterDistance += VLW

        Dim bmp As Image = Nothing

        ' With no ensembles the bare background image is shown and no coordinates are computed.
        If TotalEnsNum < 1 Then
            bmp = Pblc.TrackVectorBackImage
        Else
            If Pblc.TrackVectorBackImageInfo IsNot Nothing Then
                ' Corner coordinates are read from the map, written to the canvas as lat/lng,
                ' converted to canvas XY, and written back as XY, in that order.
                classDrawTrackVector.getCoordinateFromMap(kousoukyoriX, kousoukyoriY, La1, Lo1, La2, Lo2)

                _mdlClicAction.WriteGGA_LatLngCoordinatetoCanvas(La1, Lo1, La2, Lo2)
                _mdlClicAction.getXYfromCanvasLatLng(La1, Lo1, La2, Lo2, x1, y1, x2, y2)

                _mdlClicAction.WriteBT_XYCoordinatetoCanvas(x1, y1, x2, y2)

                ' Full-scale distances come from bottom-track positions or GPS, as chosen by the
                ' radio button. X varies only the second coordinate and Y only the first.
                If RadioButtonDrawBT.Checked = True Then
                    _mdlClicAction.GetFullsizeFromBT(BX, BY, BX2, BY2)
                    FullScaleDistanceX = CDbl(myFnc.GetBTDistance(BX, BY, BX, BY2))
                    FullScaleDistanceY = CDbl(myFnc.GetBTDistance(BX, BY, BX2, BY))
                Else
                    _mdlClicAction.getFullSizeFromGPS(BX, BY, BX2, BY2)
                    FullScaleDistanceX = CDbl(myFnc.GetDistance(BX, BY, BX, BY2, True) * 1852)
                    FullScaleDistanceY = CDbl(myFnc.GetDistance(BX, BY, BX2, BY, True) * 1852)
                End If

            End If

            bmp = classDrawTrackVector.CreateTrackVectorPicture(PictureBox_TrackVector.ClientSize.Width, PictureBox_TrackVector.ClientSize.Height)

        End If

        PictureBox_TrackVector.Image = bmp

        If _mdlClicAction._trackPointForm IsNot Nothing AndAlso _mdlClicAction._trackPointForm.Visible = True Then
            _mdlClicAction._trackPointForm.RedrawForm()
        End If
        ' If no coordinates were computed above, La1 to Lo2 keep their default 0. X holds La1
        ' fixed and spans Lo1 to Lo2; Y holds Lo1 fixed and spans La1 to La2.
        nowCanvasDistanceX = CDbl(myFnc.GetDistance(La1, Lo1, La1, Lo2, True) * 1852)
        nowCanvasDistanceY = CDbl(myFnc.GetDistance(La1, Lo1, La2, Lo1, True) * 1852)

    End Sub

    ''' <summary>
    ''' Checks run in order and the first hit wins. When the flag is set, only the three listed
    ''' frequencies return early; for example, a frequency of 700 falls through to the later checks.
    ''' </summary>
    Public Function GetMachineName() As String

        If Pblc.RawData.ID7000_boo_sentinelV = True Then
            Select Case Pblc.AdcpFreq
                Case 250
                    Return "SV100"
                Case 500
                    Return "SV50"
                Case 1000
                    Return "SV20"
            End Select
        End If

        If Pblc.HasVmDasData = True Then
            Return "VmDas"
        End If

        ' Select Case True takes the first true flag, so the river-ray check wins if both flags
        ' are set.
        Select Case True
            Case Pblc.IsRiverRayData
                Return "RR600"
            Case Pblc.IsRiverProData
                Return "RP1200"
            Case Else
                Return "WorkHorse"
        End Select
    End Function

    Public Function GetkhzText() As String
        ' For example, 600 gives "600kHz".
        Return String.Format("{0}kHz", Pblc.AdcpFreq)
    End Function

    Public Function GetDepthCellRange() As String

        Dim result As String = String.Empty

        ' With automatic mode off, the result is the single final depth cell size.
        If Pblc.RawData.ID4401_AutoMode = False Then
            result = Pblc.finalData.DepthCell.ToString
        Else

            Select Case Pblc.ADCPType
                Case 1
                    Dim cellList As New List(Of Integer)
                    ' The fixed checks keep the output ascending whatever order the raw values
                    ' appear in. For example, raw values {40, 10, 40} give "10,40 ,ave=" followed
                    ' by the average.
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 10) Then cellList.Add(10)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 20) Then cellList.Add(20)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 40) Then cellList.Add(40)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 80) Then cellList.Add(80)

                    result = String.Format("{0} ,ave={1}",
                                           String.Join(",", cellList),
                                           Pblc.finalData.DepthCell)

                Case 2
                    Dim cellList As New List(Of Integer)
                    ' Scans slot 2 of every (i, j) entry. Sizes are added in order of first
                    ' appearance, not sorted, and any other value is ignored. With no match the
                    ' list part is empty and the text starts with " ,ave=".
                    For i = 0 To ClassDRead.RP1200_CellDepthRange.GetLength(0) - 1
                        For j = 0 To ClassDRead.RP1200_CellDepthRange.GetLength(1) - 1
                            Dim chk As Double = ClassDRead.RP1200_CellDepthRange(i, j, 2)
                            ' Exact Double comparison, so only stored values equal to these whole
                            ' numbers are counted.
                            If chk = 2 Then
                                If Not cellList.Contains(2) Then cellList.Add(2)
                            ElseIf chk = 6 Then
                                If Not cellList.Contains(6) Then cellList.Add(6)
                            ElseIf chk = 12 Then
                                If Not cellList.Contains(12) Then cellList.Add(12)
                            ElseIf chk = 24 Then
                                If Not cellList.Contains(24) Then cellList.Add(24)
                            ElseIf chk = 48 Then
                                If Not cellList.Contains(48) Then cellList.Add(48)
                            ElseIf chk = 96 Then
                                If Not cellList.Contains(96) Then cellList.Add(96)
                            End If

                        Next
                    Next

                    result = String.Format("{0} ,ave={1}",
                                           String.Join(",", cellList),
                                           Pblc.finalData.DepthCell)
                Case Else
                    result = Pblc.finalData.DepthCell.ToString
            End Select

        End If

        Return result
    End Function

End Class
