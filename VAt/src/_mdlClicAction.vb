' Loads a binary ensemble file picked in the main form's file list, processes it, and draws its
' first views. BinaryClickAction drives the sequence: an optional cross-section reset, then
' ReadBynaryFirst to decode the ensembles, then a choice of settings (cfg file, locked settings or
' file defaults), then DataShori for processing, SetmainForm for the ensemble range,
' GetConfigfromMainform for display checkboxes and DrawFirst for drawing. The steps share module
' fields and project globals. _isUseSettings is set during the settings choice and read afterwards
' by DataShori and SetmainForm, so that choice must come before them.
Option Strict Off
Option Explicit On

Imports adcp_pd0.PD0decord
Imports adcp_pd0.PD0CodeNew
Imports System.Drawing.Drawing2D
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.VisualBasic.CompilerServices
Imports System.IO.Path
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Module _mdlClicAction

    Public finalStep As Boolean = False
    Public myCellNumber As Integer()
    Public addcellForTextdata As Integer
    Public fragMainStartup As Object = False
    Public frgConfig As String = ""
    Public fragTSvector As Boolean = False
    Public TextMode As Boolean = False
    ''' <summary>
    ''' When False, BinaryClickAction calls DemoMode after every load attempt, whether or not the
    ''' load succeeded.
    ''' </summary>
    Public fragLisence As Boolean = False
    Public SuisinMethod As String = ""
    Public vectorLayer As String
    Public fragVGraph As Boolean = False
    Public RTM_Discharge As Boolean = False
    Public RTM_bathyMode As Boolean = False
    ''' <summary>
    ''' Read by SetmainForm: when True, the initial selection can be cut to the last Text_KoshinEns
    ''' ensembles instead of the whole file.
    ''' </summary>
    Public boo_realtimemode As Boolean = False
    Public fileExt As String
    Public textMultmode As Boolean = False
    Public Frag_VectorDrawSettingsForm As Boolean = False
    Public fileType As Integer = 0
    Public BTtrack_text As Boolean
    Public GGAtrack_text As Boolean
    Public VTGtrack_text As Boolean
    Public InGGAtrack_text As Boolean
    Public flagAOV As Boolean
    Public endDateTime As DateTime
    Public textSW As String
    ''' <summary>
    ''' アンサンブル画像スクロールフォーム
    ''' </summary>
    ''' <remarks></remarks>
    Public _ensScrollForm As SelectBarActionForm = Nothing

    ''' <summary>
    ''' 流向・流速フォーム
    ''' </summary>
    ''' <remarks></remarks>
    Public _trackPointForm As SelectPointActionForm = Nothing
    ''' <summary>
    ''' TSVecrotorフォーム
    ''' </summary>
    ''' <remarks></remarks>
    Public _tsVectorEnsembleScrollForm As SelectBarTSActionForm = Nothing

    ''' <summary>
    ''' ファイル読み込み後にtrue
    ''' </summary>
    ''' <remarks></remarks>
    Public IsOpenBinaryFile As Boolean = False

    ''' <summary>
    ''' ファイル読み込み後にtrue
    ''' </summary>
    ''' <remarks></remarks>
    Public IsOpenTextFile As Boolean = False

    ''' <summary>
    ''' バイナリファイルを読み込む場合にTrueにする
    ''' </summary>
    ''' <remarks></remarks>
    Private _isLoading As Boolean = False

    ''' <summary>
    ''' Reset to False on every load and set True only when a cfg file was actually read. When True,
    ''' DataShori keeps the loaded noise velocity limit and skips CalcFlowManualFix, and SetmainForm
    ''' skips the initial selection values and distance-average defaults.
    ''' </summary>
    Public _isUseSettings As Boolean = False

    ''' <summary>
    ''' 設定を客観しますか？の選択フォームを時に立てるフラグ（Trueの時に出しません）
    ''' </summary>
    ''' <remarks></remarks>
    Public Frag_ImportingCfg As Boolean = False
    ''' <summary>
    ''' Used as the cfg path instead of the file's own "&lt;name&gt;.cfg" only while
    ''' Frag_ImportingCfg is True.
    ''' </summary>
    Public ImportCfgpath As String = Nothing

    ''' <summary>
    ''' Full load sequence for the selected binary file. Any exception is logged, not rethrown, and
    ''' the progress bar and _isLoading are restored in Finally.
    ''' </summary>
    Public Sub BinaryClickAction()

        ' Clears the state of an earlier cross-section calculation before new data replaces it.
        ' Frag_resetaction is True only for the duration of the reset.
        If Frag28 = True Then
            Frag_resetaction = True
            resetDanmen()
            Frag_resetaction = False
        End If

        ' Stays True until the Finally block, so the loading state is cleared on failure as well.
        _isLoading = True
        _MainForm.Refresh()
        _MainForm.ProgressBar_FileLoad.Value = 0
        _MainForm.ProgressBar_FileLoad.Update()
        Try
            ReadBynaryFirst()
            _MainForm.ProgressBar_FileLoad.Value = 0
            _MainForm.ProgressBar_FileLoad.Update()
            ' Zoom always restarts from the unzoomed level for a new file.
            nowZoomLevel = 0
            FullScaleLevel = 0
            ' With SettingsLock on, the user's vector line levels carry over between files.
            If (InitialSettingsFormInfo.SettingsLock = False) Then
                VectorLineLevel = 1
                BedloadVectorLineLevel = 1
            End If
            TrackVectorLocationInfoList.Clear()
            If (InitialSettingsFormInfo.SettingsLock = False) Then
                ' The looking direction comes from the first ensemble: 2 checks Up, 1 checks Down,
                ' and any other value leaves both unchecked.
                _MainForm.RadioButton_SensorDirection_Up.Checked = (RawData.ID0000_Looking.First = 2)
                _MainForm.RadioButton_SensorDirection_Down.Checked = (RawData.ID0000_Looking.First = 1)
            End If
            showCellDepth()
            ' The HADCP beam selection is cleared unless settings are locked, the data is neither
            ' IsRiverProData nor IsRiverRayData, and BeamMode is 1.
            If (InitialSettingsFormInfo.SettingsLock = False OrElse IsRiverProData OrElse IsRiverRayData OrElse BeamMode <> 1) Then
                _MainForm.RadioButton_Hadcp_BeamSelect_2to1.Checked = False
                _MainForm.RadioButton_Hadcp_BeamSelect_2to3.Checked = False
                _MainForm.RadioButton_Hadcp_BeamSelect_3to1.Checked = False
                _MainForm.RadioButton_Hadcp_BeamSelect_3to4.Checked = False
                _MainForm.CheckBox_Hadcp_CalcHadcp.Checked = False
                If (InitialSettingsFormInfo.SettingsLock = False) Then
                    _MainForm.RadioButton_Settings_Location_Earth.Checked = True
                End If
            End If
            ChangeEnabledFromLoadedFile(_MainForm)
            MainFormAction.ChangeEnabledControlFromFileLoad(True)
            ChangeSelectHADCP()
            SetBeamModeValue()
            ' Must be reset here so a cfg file read for an earlier file does not mark this one as
            ' configured.
            _isUseSettings = False
            ' The first true case wins. With UseConfig set, the SettingsLock case is never
            ' evaluated. With neither set, the settings start from the defaults that suit the file.
            Select Case True
                Case InitialSettingsFormInfo.UseConfig
                    ' The cfg path is the data file name without extension plus ".cfg", e.g.
                    ' "run01.000" gives "run01.cfg" in Pblc.BinFPath.
                    Dim cfgFile As String = IO.Path.Combine(Pblc.BinFPath, Pblc.Bi_FileName & ".cfg")
                    If Frag_ImportingCfg = True Then cfgFile = ImportCfgpath
                    If (IO.File.Exists(cfgFile)) Then
                        '   すでに設定ファイルがあり，設定を読み込む必要がある
                        myFnc.LoadInfFile(cfgFile)
                        MainFormAction.Item2UI()
                        _isUseSettings = True
                    Else
                        '    初期設定ファイル取得
                        myFnc.InitializeAbtConfigItem()
                        ' With UseConfig set but no cfg file present, defaults are initialized
                        ' instead and _isUseSettings stays False.
                        SetEnabledCheckValue()
                    End If
                Case InitialSettingsFormInfo.SettingsLock
                    SetEnabledCheckValue()
                Case Else
                    SetLoadingInitializeValue()

            End Select
            ChangeEnabledFromAction(_MainForm)
            ' Captured before UI2Item, GetMainConfig and DataShori run, and later passed to
            ' SetmainForm.
            Dim tmpBoolCnf As Boolean = Not _MainForm.CheckBox_ZahyoRock.Checked
            MainFormAction.UI2Item()
            GetMainConfig()
            ' Must run before the scroll bar maximums are set, because DataShori can replace
            ' TotalEnsNum with the averaged ensemble count.
            DataShori()

            _MainForm.ProgressBar_FileLoad.Value = 100
            _MainForm.ProgressBar_FileLoad.Update()
            _MainForm.ProgressBar_FileLoad.Value = 0
            _MainForm.ProgressBar_FileLoad.Update()

            ' Without the coordinate lock, the old background map belongs to the previous file's
            ' coordinates, so it is disposed and the map display is switched off.
            If _MainForm.CheckBox_ZahyoRock.Checked = False Then
                If TrackVectorBackImage IsNot Nothing Then
                    TrackVectorBackImage.Dispose()
                    TrackVectorBackImage = Nothing
                End If
                _MainForm.CheckBox_TrackVectorMap.Checked = False
            End If
            _MainForm.ProgressBar_FileLoad.Value = 20
            Dim depth As String = String.Empty
            _MainForm.CheckedListBox_SelectLayer.Items.Clear()
            ' One checked entry is added per cell, numbered from 1, formatted with two decimals
            ' and group separators (1.5 gives "1.50"). The list stays empty when
            ' checkButton_ZidoSelf is checked.
            If _MainForm.checkButton_ZidoSelf.Checked = False Then
                For k = 1 To finalData.NumberCell
                    depth = String.Format("{0:N2}", finalData.CellRange(k))
                    _MainForm.CheckedListBox_SelectLayer.Items.Add(depth, True)
                Next
            End If
            _MainForm.ProgressBar_FileLoad.Value = 40

            ' A WinForms scroll bar's Value can only reach Maximum - LargeChange + 1, so adding
            ' LargeChange - 1 lets it reach TotalEnsNum. For example, 500 ensembles with
            ' LargeChange 10 give Maximum 509.
            _MainForm.HScrollBar_Ensemble_Start.Maximum = TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
            _MainForm.HScrollBar_Ensemble_End.Maximum = TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1

            SetmainForm(tmpBoolCnf)
            GetConfigfromMainform()
            DrawFirst()

            ' Pumps window messages for about 100 ms so pending repaints and the overlay forms
            ' shown by DrawFirst are processed before the form is activated.
            Dim st As DateTime = DateTime.Now
            Do While (DateTime.Now - st).TotalMilliseconds < 100
                System.Windows.Forms.Application.DoEvents()
            Loop

            _MainForm.ProgressBar_FileLoad.Value = 100
            _MainForm.ProgressBar_FileLoad.Update()

            _MainForm.Activate()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _MainForm.ProgressBar_FileLoad.Value = 0
            _isLoading = False
        End Try
        If fragLisence = False Then
            DemoMode()
        End If
        _MainForm.Activate()
    End Sub

    ''' <summary>
    ''' Returns the cross-section buttons on DrawFloatGraph to unchecked with their default colours,
    ''' and disables the report output button.
    ''' </summary>
    Public Sub resetDanmen()
        ResetDamnen28()
        DrawFloatGraph.Button_kubun.Enabled = False
        DrawFloatGraph.Button_gaibu.Enabled = False
        DrawFloatGraph.Button_kubun28ave.Enabled = False
        DrawFloatGraph.Button_kubun.BackColor = Color.FromArgb(255, 224, 192)
        DrawFloatGraph.Button_28hou.BackColor = Color.Yellow
        DrawFloatGraph.Button_gaibu.BackColor = Color.FromArgb(255, 128, 0)
        DrawFloatGraph.Button_kubun28ave.BackColor = Color.FromArgb(255, 192, 128)
        DrawFloatGraph.Button_kubun.Checked = False
        DrawFloatGraph.Button_gaibu.Checked = False
        DrawFloatGraph.Button_28hou.Checked = False
        DrawFloatGraph.Button_kubun28ave.Checked = False

        ' While Frag28 is True, left/right reversal is forced off and locked on both the main form
        ' and cfgDischarge.
        If Frag28 = True Then
            _MainForm.CheckBox_LRReverse.Checked = False
            _MainForm.CheckBox_LRReverse.Enabled = False
            cfgDischarge.CheckBox_LRShore_Reverse.Enabled = False
            cfgDischarge.CheckBox_LRShore_Reverse.Checked = False
        Else
            _MainForm.CheckBox_LRReverse.Enabled = True
            cfgDischarge.CheckBox_LRShore_Reverse.Enabled = True
        End If
        DrawFloatGraph.Button_TyouhyouOut.Enabled = False
        DrawFloatGraph.Button_TyouhyouOut.BackColor = Color.White


    End Sub

    ''' <summary>
    ''' Decodes the selected file into ensembles and passes them to ReadRawData. Data from the
    ''' previous file and its overlay forms are cleared first, even if the new file then fails to
    ''' decode.
    ''' </summary>
    Public Sub ReadBynaryFirst()


        ClearProcessingData(finalData)
        ClearAllPictureData()
        If _ensScrollForm IsNot Nothing Then
            If _ensScrollForm.Visible = True Then _ensScrollForm.Hide()
        End If

        If _trackPointForm IsNot Nothing Then
            If _trackPointForm.Visible = True Then _trackPointForm.Hide()
        End If

        ' Column 4 of the row the file was picked from holds its own folder (a dropped file's may
        ' differ from the data folder).
        With _MainForm.DataGridView_FileList
            BinFPath = .Item(4, .CurrentRow.Index).Value.ToString
        End With
        ' The file name comes from the text box, while the folder comes from the current grid row,
        ' so the two must refer to the same entry.
        LoadFilePath = IO.Path.Combine(BinFPath, _MainForm.TextBox_SelectFileName.Text)
        Pblc.Bi_FileName = GetFileNameWithoutExtension(LoadFilePath)
        Dim rawBytes As Byte() = System.IO.File.ReadAllBytes(LoadFilePath)
        EnsIndexList = New List(Of PD0decord.Index)
        ' EnsIndexList is filled by the reader with one index per ensemble, and its count becomes
        ' the ensemble total.
        Dim fileReader As PD0decord.FileRead = New PD0decord.FileRead(LoadFilePath, Nothing, EnsIndexList, 4096)
        ' When the reader reports no update, nothing below runs. The previous data has already
        ' been cleared and the totals keep their old values.
        If fileReader.IsUpdated Then
            fileReader.SyncLoad(5, 5)
            _MainForm.ProgressBar_FileLoad.Value = 100
            Dim files(EnsIndexList.Count - 1) As PD0decord.Ensemble
            Dim ensindex As PD0decord.Index = Nothing
            Dim buf As IO.MemoryStream = Nothing
            _MainForm.ProgressBar_FileLoad.ForeColor = Color.Salmon
            For k = 0 To EnsIndexList.Count - 1
                ensindex = EnsIndexList(k)
                buf = fileReader.MemoryStream
                files(k) = New PD0decord.Ensemble()
                ' Each ensemble attaches to the reader's shared memory stream at its own file
                ' position rather than copying the whole file.
                files(k).Attach(buf, ensindex.FilePos, True)

                ' With a single ensemble, the loop stops after attaching it and skips the progress
                ' calculation, which would otherwise divide by one entry.
                If (EnsIndexList.Count - 1 <= 0) Then
                    Exit For
                Else
                    ' The percentage is rounded up, and the bar moves only on multiples of 10. For
                    ' example, k = 30 of 300 gives 10, while k = 45 gives 15 and is skipped.
                    Dim kankoPercent As Single = CSng(Math.Ceiling(k / EnsIndexList.Count * 100))
                    If kankoPercent Mod 10 = 0 Then
                        _MainForm.ProgressBar_FileLoad.Value = CType(kankoPercent, Integer)
                    End If
                End If
            Next
            RealTimeLastEnsamble = EnsIndexList.Count
            _MainForm.ProgressBar_FileLoad.ForeColor = Color.CadetBlue

            ' Both totals start at the raw count; DataShori may later overwrite TotalEnsNum with
            ' an averaged count, but TotalEnsNumNoAve keeps the raw count.
            TotalEnsNum = EnsIndexList.Count
            TotalEnsNumNoAve = EnsIndexList.Count

            ' Results derived from the previous file are dropped so the processing steps rebuild
            ' them from the new raw data.
            RRNumberCells = Nothing
            AverageData = Nothing
            ABTdata = Nothing
            ABTave = Nothing
            ABTverticalAVE = Nothing
            FitGPSDateTime = Nothing
            IsCalculatedWaterFlux = False

            ' The size in megabytes is computed as a Double and rounded to the nearest integer
            ' with banker's rounding, e.g. 2.5 MB gives 2 and 3.6 MB gives 4.
            Dim fsize As Integer = CType(New IO.FileInfo(LoadFilePath).Length / 1024 / 1024, Integer)

            IsOverFileSize = (InitialSettingsFormInfo.FileLimitSize < fsize)
            ReadRawData(files)
            _MainForm.ProgressBar_FileLoad.Value = 100
            _MainForm.ProgressBar_FileLoad.Update()
            Erase files
            Erase files
            fileReader = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies each saved display option from ConterInfo into its checkbox, but forces the checkbox
    ''' off whenever the control is disabled for this file.
    ''' </summary>
    Public Sub GetConfigfromMainform()
        If _MainForm.CheckBox_DisplaySidelobe.Enabled = False Then
            _MainForm.CheckBox_DisplaySidelobe.Checked = False
        Else
            _MainForm.CheckBox_DisplaySidelobe.Checked = ConterInfo.CanDrawSidelobeLine
        End If

        If _MainForm.CheckBox_SideCut.Enabled = False Then
            _MainForm.CheckBox_SideCut.Checked = False
        Else
            _MainForm.CheckBox_SideCut.Checked = ConterInfo.CanSidelobeDownCut
        End If

        If _MainForm.CheckBox_DisplayBottomLine.Enabled = False Then
            _MainForm.CheckBox_DisplayBottomLine.Checked = False
        Else
            _MainForm.CheckBox_DisplayBottomLine.Checked = ConterInfo.CanDrawBottomLine
        End If

        If _MainForm.CheckBox_DisplayBottomDraw.Enabled = False Then
            _MainForm.CheckBox_DisplayBottomDraw.Checked = False
        Else
            _MainForm.CheckBox_DisplayBottomDraw.Checked = ConterInfo.CanDrawBottomArea
        End If

        If _MainForm.CheckBox_DisplaySurfaceLine.Enabled = False Then
            _MainForm.CheckBox_DisplaySurfaceLine.Checked = False
        Else
            _MainForm.CheckBox_DisplaySurfaceLine.Checked = ConterInfo.CanDrawSurfaceLine
        End If

        If _MainForm.CheckBox_DisplayAirMasking.Enabled = False Then
            _MainForm.CheckBox_DisplayAirMasking.Checked = False
        Else
            _MainForm.CheckBox_DisplayAirMasking.Checked = ConterInfo.CanDrawAirMasking
        End If

    End Sub


    ''' <summary>
    ''' Draws the track vectors, discharge results, contours and TS vectors for the loaded range,
    ''' and lays the selection overlay forms over their picture boxes.
    ''' </summary>
    Public Sub DrawFirst()

        Dim boo_draw28 As Boolean = False

        '各種ベクトル，コンター描画
        If _MainForm.TextBox_Ensemble_Start.Visible = True Then
            ' On unparsable text, TryParse sets the range values to 0, replacing the full range
            ' set by SetmainForm.
            Integer.TryParse(_MainForm.TextBox_Ensemble_Start.Text, DrawStartEns)
            Integer.TryParse(_MainForm.TextBox_Ensemble_End.Text, DrawEndEns)
        End If

        ' Discharge recalculation runs only when a cfgDischarge window is already open.
        If Application.OpenForms.OfType(Of cfgDischarge).Any Then
            boo_draw28 = True
        Else
            boo_draw28 = False
        End If
        If HasBottomTrackData = True OrElse HasGGAsomething = True Then
            classDrawTrackVector.DrawTrackVector(True)
        End If

        If boo_draw28 = True Then
            ' With Frag28 set, the bank assignment is reset and re-evaluated around
            ' ReCalculateAction before the discharge form recalculates.
            If Frag28 = True Then
                SaUganReset()
                configDischargeAction.UI2Item()
                SaUganhantei()
                ReCalculateAction(False)
                SaUgan()
                cfgDischarge.ReCalculate()

            Else
                cfgDischarge.ReCalculate()
            End If
            IsCalculatedWaterFlux = True
        End If
        DrawContour(_MainForm.TabControl_Conter.SelectedIndex)

        _MainForm.CheckBox_DisplayEnsembleSelect.Checked = True
        ' The selection always restarts as the whole file, from ensemble 1 to TotalEnsNum.
        _trackPointForm.SelectStartValue = 1
        _trackPointForm.SelectEndValue = TotalEnsNum

        ' The overlay forms are placed in screen coordinates over the picture boxes. When the
        ' magnetic scroll bar is visible, the track overlay is shifted right and narrowed by the
        ' scroll bar's width so it does not cover it.
        If _MainForm.SplitContainer_Picture.Panel1Collapsed = False Then
            _trackPointForm.Show()
            If _MainForm.VScrollBar_Magnetic.Visible = True Then
                _trackPointForm.Location = _MainForm.PictureBox_TrackVector.PointToScreen(New Point(_MainForm.VScrollBar_Magnetic.Width, 0))
                _trackPointForm.Size = _MainForm.PictureBox_TrackVector.ClientSize
                _trackPointForm.Width -= _MainForm.VScrollBar_Magnetic.Width
            Else
                _trackPointForm.Location = _MainForm.PictureBox_TrackVector.PointToScreen(New Point(0, 0))
                _trackPointForm.Size = _MainForm.PictureBox_TrackVector.ClientSize
            End If

            _trackPointForm.RedrawForm()
        Else
            If _trackPointForm IsNot Nothing Then
                If _trackPointForm.Visible = True Then _trackPointForm.Hide()
            End If
        End If

        _ensScrollForm.MaximumValue = TotalEnsNum
        _ensScrollForm.SelectStartValue = 1
        _ensScrollForm.SelectEndValue = TotalEnsNum

        If _MainForm.SplitContainer_Picture.Panel2Collapsed = False Then
            _ensScrollForm.Show()
            ' The ensemble overlay covers the first control of the selected contour tab.
            _ensScrollForm.Location = _MainForm.TabControl_Conter.SelectedTab.Controls(0).PointToScreen(New Point(0, 0))
            _ensScrollForm.Size = _MainForm.TabControl_Conter.SelectedTab.Controls(0).ClientSize
            _ensScrollForm.RedrawForm()
        Else
            If _ensScrollForm IsNot Nothing Then
                If _ensScrollForm.Visible = True Then _ensScrollForm.Hide()
            End If

        End If
        If boo_draw28 = True Then
            cfgDischarge.Activate()
        End If

        ' An open TS vector window is redrawn, by distance (BT) or by section (TS) according to
        ' its radio button.
        If DrawTSVector.Visible = True Then
            Dim TsVector_Picturebox As PictureBox = Nothing
            TsVector_Picturebox = DrawTSVector.PictureBox_TSVec

            If DrawTSVector.RadioButton_ConterX_Kyori_TS.Checked = True Then
                ClassDrawTSVector.CreateVector_BT(TsVector_Picturebox.Width, TsVector_Picturebox.Height)
            Else
                '断面ベクトル
                ClassDrawTSVector.CreateVector_TS(TsVector_Picturebox.Width, TsVector_Picturebox.Height)
            End If
        End If
        _MainForm.ProgressBar_FileLoad.Value = 100
    End Sub
    ''' <summary>
    ''' Sets the initial ensemble selection on the scroll bars, text boxes and labels, then resets
    ''' the canvas, draw range and depth flags. The isChangeLocation argument is not read here.
    ''' </summary>
    Public Sub SetmainForm(ByVal isChangeLocation As Object)

        ' CInt throws on non-numeric text; the exception reaches BinaryClickAction's handler,
        ' which stops the remaining load steps.
        Dim kosinEns As Integer = CInt(_MainForm.Text_KoshinEns.Text)

        If boo_realtimemode = True Then
            If kosinEns = 0 Then
                _MainForm.HScrollBar_Ensemble_Start.Value = 1
                _MainForm.HScrollBar_Ensemble_End.Value = TotalEnsNum
                _MainForm.TextBox_Ensemble_Start.Text = _MainForm.HScrollBar_Ensemble_Start.Value.ToString()
                _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString()
                _MainForm.Label_RealEnsemble_Start.Text = RawData.ID0080_EnsNum.First.ToString()
                _MainForm.Label_RealEnsemble_End.Text = RawData.ID0080_EnsNum.Last.ToString()
                _MainForm.Label_SelectEnsemble.Text = TotalEnsNum.ToString()
            Else
                ' In real-time mode only the newest kosinEns ensembles are selected. For example,
                ' 1000 ensembles with kosinEns 200 give cut = 801 and a selection of 801 to 1000,
                ' and the real start label shows the first ensemble number + 800.
                If kosinEns < TotalEnsNum Then
                    Dim cut As Integer = TotalEnsNum - kosinEns + 1
                    _MainForm.HScrollBar_Ensemble_Start.Value = cut
                    _MainForm.HScrollBar_Ensemble_End.Value = TotalEnsNum
                    _MainForm.TextBox_Ensemble_Start.Text = cut
                    _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString()
                    _MainForm.Label_RealEnsemble_Start.Text = (RawData.ID0080_EnsNum.First + cut - 1).ToString()
                    _MainForm.Label_RealEnsemble_End.Text = RawData.ID0080_EnsNum.Last.ToString()
                    _MainForm.Label_SelectEnsemble.Text = TotalEnsNum.ToString()
                Else
                    _MainForm.HScrollBar_Ensemble_Start.Value = 1
                    _MainForm.HScrollBar_Ensemble_End.Value = TotalEnsNum
                    _MainForm.TextBox_Ensemble_Start.Text = _MainForm.HScrollBar_Ensemble_Start.Value.ToString()
                    _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString()
                    _MainForm.Label_RealEnsemble_Start.Text = RawData.ID0080_EnsNum.First.ToString()
                    _MainForm.Label_RealEnsemble_End.Text = RawData.ID0080_EnsNum.Last.ToString()
                    _MainForm.Label_SelectEnsemble.Text = TotalEnsNum.ToString()
                End If
            End If
        Else
            _MainForm.HScrollBar_Ensemble_Start.Value = 1
            _MainForm.HScrollBar_Ensemble_End.Value = TotalEnsNum
            _MainForm.TextBox_Ensemble_Start.Text = _MainForm.HScrollBar_Ensemble_Start.Value.ToString()
            _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString()
            _MainForm.Label_RealEnsemble_Start.Text = RawData.ID0080_EnsNum.First.ToString()
            _MainForm.Label_RealEnsemble_End.Text = RawData.ID0080_EnsNum.Last.ToString()
            _MainForm.Label_SelectEnsemble.Text = TotalEnsNum.ToString()
            _MainForm.ProgressBar_FileLoad.Value = 60
        End If

        _MainForm.EnsSelectStart()
        _MainForm.EnsSelectEnd()
        _MainForm.DisplaySelectionTime()
        _MainForm.DisplaySelectBin()
        ' Default selection values are applied only when neither locked settings nor a cfg file
        ' supplied them.
        DisplaySelectionDataInfo(Not InitialSettingsFormInfo.SettingsLock AndAlso Not _isUseSettings)

        If IsTeiten = False Then
            Initialize_Canvas()
        End If

        If (Not InitialSettingsFormInfo.SettingsLock AndAlso Not _isUseSettings) Then CalcDistanceAverageInitValue()
        ' The draw range always covers every ensemble, whatever range is selected on the scroll
        ' bars.
        DrawStartEns = 1
        DrawEndEns = TotalEnsNum

        TsVectorFormInfo.StartLayer = 9999
        TsVectorFormInfo.EndLayer = 9999

        ' Automatic maximum depth needs bottom-track data. With bottom track present but
        ' DepthAutoJudgement off, the existing flags are left unchanged. Without bottom track, the
        ' bottom line and area are also turned off.
        If HasBottomTrackData = True AndAlso InitialSettingsFormInfo.DepthAutoJudgement Then
            ConterInfo.CanAutoCalcMaxDepth = True
            TsVectorFormInfo.CanAutoCalcMaxDepth = True
        ElseIf HasBottomTrackData = False Then
            ConterInfo.CanAutoCalcMaxDepth = False
            TsVectorFormInfo.CanAutoCalcMaxDepth = False
            ConterInfo.CanDrawBottomLine = False
            ConterInfo.CanDrawBottomArea = False
        End If
        If _MainForm.checkButton_ZidoSelf.Checked = False Then
            _MainForm.ProgressBar_FileLoad.Value = 80
        End If
    End Sub

    ''' <summary>
    ''' Runs the processing stages in a fixed order, each building on the previous stage:
    ''' Processing1, Processing2, noise filtering, Processing3, optional up/down conversion,
    ''' FinalProcessing and Analysis2. It then releases the temporary classes.
    ''' </summary>
    Public Sub DataShori()
        '12月28日地点
        Processing1(True)
        _MainForm.ProgressBar_FileLoad.Value = 20
        DisplayLoadFileInfoFromBinary()
        Processing2()
        _MainForm.ProgressBar_FileLoad.Value = 30
        If (Not InitialSettingsFormInfo.SettingsLock AndAlso Not _isUseSettings) Then
            ' For new settings only, the noise maximum velocity defaults to GetTriSigma and is
            ' written to cfg2, MainFormInfo and the UI control, so all three agree before
            ' NoiseFilter runs.
            cfg2.valfilterMaxVel = GetTriSigma()
            MainFormInfo.AnalysisNoiseMaxVelocityValue = cfg2.valfilterMaxVel
            _MainForm.Noise_MaxVelocity.Value = cfg2.valfilterMaxVel
        End If
        NoiseFilter()
        _MainForm.ProgressBar_FileLoad.Value = 40

        _MainForm.ProgressBar_FileLoad.Value = 50
        ' The manual flow correction is recalculated only when no cfg file was loaded.
        If _isUseSettings = False Then CalcFlowManualFix()
        Processing3()
        _MainForm.ProgressBar_FileLoad.Value = 60

        ' The conversion runs if either the surface-base or bottom-base reference is checked.
        If _MainForm.Check_SurfaceBase.Checked Or _MainForm.Check_BottomBase.Checked Then
            convertUpDown(finalData)
        End If

        FinalProcessing()
        _MainForm.ProgressBar_FileLoad.Value = 80

        ' After averaging, the ensemble count becomes the averaged count if it is positive. For
        ' example, 600 raw ensembles averaged into 120 give TotalEnsNum = 120, while
        ' TotalEnsNumNoAve stays 600.
        If AverageData IsNot Nothing Then
            If 0 < AverageData.reTotalEnsNum Then
                TotalEnsNum = AverageData.reTotalEnsNum
            End If
        End If
        Analysis2()

        DisposeUsedClass()

    End Sub
End Module
