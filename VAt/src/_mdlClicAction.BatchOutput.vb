' Runs a batch over the file list: every row whose first-column check box is ticked is loaded,
' processed and drawn by BatchLoadFileAction, its outputs are written by ExecBatchFileOutput, and
' one CSV log row pairs the data file path with the picture paths produced. The shared
' MainFormInfo is snapshotted before the loop and restored and pushed back onto the window after
' each file, so every file starts from the same choices. Data moves through module-level state
' (LoadFilePath, finalData, TotalEnsNum, the Frag flags, IsTeiten) rather than parameters, so
' loading must finish before output, and the restore must follow output. The remaining helpers set
' the magnetic declination from GGA positions, copy the layer check list into finalData and fill
' the layer-thickness choices.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text


Partial Public Module _mdlClicAction

    ''' <summary>
    ''' 一括出力
    ''' </summary>
    Public Sub BatchOutputAction()


        Dim i As Integer
        ' cnt is the number of ticked rows and total the number handled so far; together they
        ' drive the progress bar and decide which file is first and which is last.
        Dim total As Integer
        Dim cnt As Integer

        _MainForm.Refresh()
        _MainForm.ProgressBar_FileLoad.Value = 0
        _MainForm.ProgressBar_FileLoad.Update()
        Try

            cnt = 0
            With _MainForm.DataGridView_FileList
                For i = 0 To .RowCount - 1
                    ' Convert.ToBoolean turns a Nothing cell value into False, so a row whose box
                    ' was never touched counts as unticked.
                    If Convert.ToBoolean(.Item(0, i).Value) Then
                        cnt += 1
                    End If
                Next
            End With

            ' The secondary forms are hidden only when at least one file will really be processed.
            If 0 < cnt Then
                If _ensScrollForm IsNot Nothing AndAlso _ensScrollForm.Visible Then
                    _ensScrollForm.Hide()
                End If
                If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then
                    _trackPointForm.Hide()
                End If

            End If

            ' Cleared here and set again by BatchLoadFileAction only when the discharge form is
            ' open during a load.
            IsCalculatedWaterFlux = False
            ' The snapshot restored after each file holds the output choices as they stand on the
            ' window, not only those stored so far.
            MainFormAction.UI2Item()
            Dim CopyClass As New MainFormInfoClass
            CopyClassAllData(MainFormInfo, CopyClass)


            Dim filePath As String = String.Empty

            total = 0
            ' The name is built from local time to the second, so two batches started within the
            ' same second produce the same log path.
            BatchLogFilePath = Path.Combine(BinFPath, String.Format("WriteLog_{0:yyyyMMddHHmmss}.csv", DateTime.Now))
            Dim csvData As New StringBuilder
            ' Each load may overwrite IsTeiten, so this flag remembers whether any file in the
            ' batch set it.
            Dim IsTeitenPast As Boolean = False

            With _MainForm.DataGridView_FileList
                For i = 0 To .RowCount - 1
                    ' Spins until the worker leaves the Working state. A cancel request is only
                    ' checked between files, so the file in progress always finishes.
                    Do While _MainForm._workerSyncMode = _MainForm.WorkerSyncModeType.Working
                    Loop
                    ' A stop request ends the loop, but the log rows of the files already finished
                    ' are still written after the loop.
                    If _MainForm._workerSyncMode = _MainForm.WorkerSyncModeType.StopWork Then
                        Exit For
                    End If
                    If Convert.ToBoolean(.Item(0, i).Value) Then
                        SelectFileListItem(i)
                        _MainForm.TextBox_SelectFileName.Text = .Item(1, i).Value.ToString
                        total += 1
                        ' For example, with cnt = 3 the bar shows 33, 67 and 100; CInt rounds
                        ' 66.67 to 67.
                        _MainForm.ProgressBar_FileLoad.Value = CInt(total / cnt * 100)
                        _MainForm.ProgressBar_FileLoad.Update()
                        filePath = Path.Combine(BinFPath, Convert.ToString(.Item(1, i).Value))
                        ' With cnt = 3 the first file gets FragLineAdd and the third gets
                        ' FragEndLineAdd. With cnt = 1 the first branch wins, so the only file
                        ' gets FragLineAdd and never FragEndLineAdd.
                        If total = 1 Then
                            FragLineAdd = True
                            FragEndLineAdd = False
                        ElseIf total = cnt Then
                            FragLineAdd = False
                            FragEndLineAdd = True
                        Else
                            FragLineAdd = False
                            FragEndLineAdd = False
                        End If

                        ' The load must come first: ExecBatchFileOutput and the cfg path below
                        ' read the module state it leaves behind.
                        BatchLoadFileAction(filePath)

                        ExecBatchFileOutput()
                        Dim picPath As String = String.Empty
                        ' When output is not possible, picPath stays empty and the log row becomes
                        ' the file path followed by a bare comma.
                        If CheckIsCanOutput() Then
                            picPath = String.Join(",", OutputPicturePathList.ToArray)
                        End If
                        If Not IsTeitenPast AndAlso IsTeiten Then
                            IsTeitenPast = True
                        End If

                        csvData.AppendFormat("{0},{1}{2}", filePath, picPath, Environment.NewLine)
                        ' The snapshot is copied back into MainFormInfo and onto the window so
                        ' that settings changed by this file's config do not carry over to the
                        ' next file.
                        CopyClassAllData(CopyClass, MainFormInfo)
                        MainFormAction.Item2UI()
                        ' LoadFilePath was set from filePath by BatchLoadFileAction, so the cfg
                        ' sits beside the data file in BinFPath under the same base name.
                        Dim cfgPath As String = Path.Combine(BinFPath, Path.GetFileNameWithoutExtension(LoadFilePath) & ".cfg")
                        ' Settings are written back when the lock box in the batch dialog is
                        ' ticked or when per-file config use is off.
                        If DialogBatchStart.CheckBox_SettingsLock.Checked Or Not cfgInitialSettings.RadioButton_UseConfig.Checked Then
                            SaveInfFile(cfgPath)
                        End If
                        If i = .RowCount - 2 Then
                            FragEndLineAdd = False
                        End If
                        Threading.Thread.Sleep(100) 'コレで排他処理うまくいきます！
                    End If
                Next
            End With
            ' After the batch, IsTeiten is true when any processed file set it.
            IsTeiten = IsTeitenPast
            Dim csvText As New StringBuilder
            csvText.AppendLine(GetPictureLogHeader(cnt))
            ' csvData already ends each row with a newline, so AppendLine leaves an empty last
            ' line in the log.
            csvText.AppendLine(csvData.ToString)
            _MainForm.ProgressBar_FileLoad.Value = 100
            _MainForm.ProgressBar_FileLoad.Update()

            If 0 < cnt Then
                ' No log file is created when no row was ticked.
                WriteDataFile(csvText, BatchLogFilePath)
            End If

            CopyClass = Nothing
            _MainForm.Activate()

        Finally
            ' There is no Catch, so an exception still propagates; this only makes sure the bar is
            ' reset either way.
            _MainForm.ProgressBar_FileLoad.Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' 一括出力時のファイル読み込み処理を行う
    ''' 開く処理を参考に新規
    ''' </summary>
    ''' <param name="filePath"></param>
    Public Sub BatchLoadFileAction(ByVal filePath As String)

        ' The previous file's processed data is cleared before any module state is switched to the
        ' new file.
        ClearProcessingData(finalData)

        LoadFilePath = filePath
        Bi_FileName = Path.GetFileNameWithoutExtension(LoadFilePath)
        Dim readFile As PD0decord.FileRead

        ' A fresh list, which FileRead fills with one index entry per ensemble it finds.
        EnsIndexList = New List(Of PD0decord.Index)

        readFile = New PD0decord.FileRead(LoadFilePath, Nothing, EnsIndexList, 4096)

        ' When the reader reports no update, nothing below runs: finalData stays cleared and
        ' LoadFilePath already points at the new file.
        If readFile.IsUpdated Then

            readFile.SyncLoad(5, 5)
            ' One Ensemble per index entry, all attached to the reader's single memory stream at
            ' that entry's file position; an empty list gives a zero-length array.
            Dim ENS(EnsIndexList.Count - 1) As PD0decord.Ensemble
            Dim idx As PD0decord.Index = Nothing
            Dim MS As IO.MemoryStream = Nothing

            For i As Integer = 0 To EnsIndexList.Count - 1
                idx = EnsIndexList(i)
                MS = readFile.MemoryStream
                ENS(i) = New PD0decord.Ensemble
                ENS(i).Attach(MS, idx.FilePos, True)
            Next

            TotalEnsNum = EnsIndexList.Count
            ' Both counts start at the raw ensemble count; TotalEnsNum may be replaced by the
            ' averaged count after FinalProcessing.
            TotalEnsNumNoAve = EnsIndexList.Count
            RRNumberCells = Nothing
            AverageData = Nothing
            abtdata = Nothing
            ABTave = Nothing
            ABTverticalAVE = Nothing

            fitGPSDateTime = Nothing


            ClassDRead.ReadRawData(ENS)

            ENS = Nothing

            ENS = Nothing
            readFile = Nothing

            ChangeEnabledFromLoadedFile(_MainForm)
            ChangeEnabledControlFromFileLoad(True)
            ChangeSelectHADCP()
            SetBeamModeValue()

            ' The window's current choices are written into MainFormInfo before a config file may
            ' overwrite them.
            MainFormAction.UI2Item()

            Dim IsFailure As Boolean = False

            ' Select Case True runs only the first true case, so UseConfig takes priority over
            ' SettingsLock; with both false neither branch runs.
            Select Case True
                Case InitialSettingsFormInfo.UseConfig
                    Dim cfgPath As String = Path.Combine(BinFPath, Bi_FileName & ".cfg")

                    If File.Exists(cfgPath) Then
                        LoadInfFile(cfgPath)
                        MainFormAction.Item2UI()
                        _isUseSettings = True
                    Else
                        InitializeAbtConfigItem()
                        SetEnabledCheckValue()
                    End If
                Case InitialSettingsFormInfo.SettingsLock
                    SetEnabledCheckValue()
            End Select

            ChangeEnabledFromAction(_MainForm)

            ' The processing steps run in a fixed order, each working on the data the previous one
            ' left in module state.
            GetMainConfig()
            Processing1(True)
            DisplayLoadFileInfoFromBinary()
            Processing2()

            ' Unless settings are locked, the maximum-velocity filter is reset from the noise
            ' class's three-sigma value. CInt rounds half to even, so 12.5 is stored as 12 in
            ' MainFormInfo while the window shows 12.5.
            If Not InitialSettingsFormInfo.SettingsLock AndAlso Not IsFailure Then
                cfg2.valfilterMaxVel = classNoise.GetTriSigma
                MainFormInfo.AnalysisNoiseMaxVelocityValue = CInt(cfg2.valfilterMaxVel)
                _MainForm.Noise_MaxVelocity.Value = CDec(cfg2.valfilterMaxVel)
            End If

            classNoise.NoiseFilter()


            ' Range interpolation runs only when the config enables it, after noise filtering and
            ' before Processing3.
            If cfg2.useRangeInterpolate Then
                NaisouHokan()

            End If

            Processing3()
            FinalProcessing()

            ' A positive ensemble count after averaging replaces the raw count; otherwise the raw
            ' count set above is kept.
            If AverageData IsNot Nothing AndAlso 0 < AverageData.reTotalEnsNum Then
                TotalEnsNum = AverageData.reTotalEnsNum
            End If

            Analysis2()
            InitializeAbtALLData()

            CalcDataCutFromAbtData(finalData)

            DisposeUsedClass()

            Dim strSelectDispayCellUnit As String = String.Empty

            _MainForm.CheckedListBox_SelectLayer.Items.Clear()

            ' One entry per cell, read from the 1-based CellRange and formatted with two decimals,
            ' so 0.5 becomes "0.50"; every layer starts ticked.
            For i As Integer = 1 To finalData.NumberCell
                strSelectDispayCellUnit = String.Format("{0:N2}", finalData.CellRange(i))
                _MainForm.CheckedListBox_SelectLayer.Items.Add(strSelectDispayCellUnit, True)
            Next

            _MainForm.EnsSelectStart()
            _MainForm.EnsSelectEnd()
            _MainForm.DisplaySelectionTime()
            _MainForm.DisplaySelectBin()

            TsVectorFormInfo.StartLayer = 0
            ' The vector view uses 0-based layer indexes, so with 20 cells it spans layers 0 to
            ' 19.
            TsVectorFormInfo.EndLayer = finalData.NumberCell - 1

            DrawStartEns = 1
            DrawEndEns = TotalEnsNum

            ' A scroll bar's largest reachable value is Maximum - LargeChange + 1, so with 200
            ' ensembles and LargeChange 10 the maximum becomes 209 and the bar can reach 200.
            _MainForm.HScrollBar_Ensemble_Start.Maximum = TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
            _MainForm.HScrollBar_Ensemble_End.Maximum = TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1

            _MainForm.HScrollBar_Ensemble_Start.Value = DrawStartEns
            _MainForm.HScrollBar_Ensemble_End.Value = DrawEndEns

            _MainForm.TextBox_Ensemble_Start.Text = CStr(DrawStartEns)
            _MainForm.TextBox_Ensemble_End.Text = CStr(DrawEndEns)

            DisplaySelectionDataInfo(True)

            ' The canvas and the full-scale zoom level are set up only when IsTeiten is false.
            If Not IsTeiten Then
                Initialize_Canvas()

                nowZoomLevel = GetNowZoomRate()
                FullScaleLevel = nowZoomLevel

            End If

            ' With bottom track but automatic depth judgement turned off, neither branch runs and
            ' the earlier CanAutoCalcMaxDepth values are kept.
            If HasBottomTrackData AndAlso InitialSettingsFormInfo.DepthAutoJudgement Then
                ConterInfo.CanAutoCalcMaxDepth = True
                TsVectorFormInfo.CanAutoCalcMaxDepth = True
            ElseIf Not HasBottomTrackData Then
                ConterInfo.CanAutoCalcMaxDepth = False
                TsVectorFormInfo.CanAutoCalcMaxDepth = False
                ConterInfo.CanDrawBottomLine = False
                ConterInfo.CanDrawBottomArea = False
            End If
            ' This and the following boxes share one rule: a disabled box is unchecked, an enabled
            ' one mirrors the matching ConterInfo flag.
            If Not _MainForm.CheckBox_DisplaySidelobe.Enabled Then
                _MainForm.CheckBox_DisplaySidelobe.Checked = False
            Else
                _MainForm.CheckBox_DisplaySidelobe.Checked = ConterInfo.CanDrawSidelobeLine
            End If
            If Not _MainForm.CheckBox_SideCut.Enabled Then
                _MainForm.CheckBox_SideCut.Checked = False
            Else
                _MainForm.CheckBox_SideCut.Checked = ConterInfo.CanSidelobeDownCut
            End If


            If Not _MainForm.CheckBox_DisplayBottomLine.Enabled Then
                _MainForm.CheckBox_DisplayBottomLine.Checked = False
            Else
                _MainForm.CheckBox_DisplayBottomLine.Checked = ConterInfo.CanDrawBottomLine
            End If

            If Not _MainForm.CheckBox_DisplayBottomDraw.Enabled Then
                _MainForm.CheckBox_DisplayBottomDraw.Checked = False
            Else
                _MainForm.CheckBox_DisplayBottomDraw.Checked = ConterInfo.CanDrawBottomArea
            End If


            If Not _MainForm.CheckBox_DisplaySurfaceLine.Enabled Then
                _MainForm.CheckBox_DisplaySurfaceLine.Checked = False
            Else
                _MainForm.CheckBox_DisplaySurfaceLine.Checked = ConterInfo.CanDrawSurfaceLine
            End If

            If Not _MainForm.CheckBox_DisplayAirMasking.Enabled Then
                _MainForm.CheckBox_DisplayAirMasking.Checked = False
            Else
                _MainForm.CheckBox_DisplayAirMasking.Checked = ConterInfo.CanDrawAirMasking
            End If

            If ObservationDataType = ObservationType.Tracking Then
                DrawTrackVector(True)
            End If

            ' The discharge result is recalculated only when its form is already open, and only
            ' then is the water-flux flag set.
            If Application.OpenForms.OfType(Of cfgDischarge).Any Then
                cfgDischarge.ReCalculate()
                IsCalculatedWaterFlux = True
            End If
            DrawConterPicture()
            Dim dateTimeNow As DateTime = DateTime.Now
            ' Window messages are pumped for about 100 ms so that pending redraws run before
            ' control returns to the batch loop.
            Do While (DateTime.Now - dateTimeNow).TotalMilliseconds < 100
                Application.DoEvents()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' GGAより位置情報を取得する
    ''' </summary>
    ''' <param name="prcData">処理済みデータ</param>
    Public Sub getHenkaku(ByVal prcData As processingDataClass)

        ' Without GGA or VmDas navigation data the declination controls are left untouched.
        If Pblc.HasGGAsomething OrElse Pblc.HasVmDasData Then

            Dim selectedHenkaku As Double = 0
            ' VmDas data takes priority and uses only its first latitude and longitude.
            If Pblc.HasVmDasData Then
                selectedHenkaku = calcHenkaku(Pblc.RawData.ID2000_NavGGA_Lat.First, Pblc.RawData.ID2000_NavGGA_Log.First)
            Else


                Dim ggaLatArray As Double() = GetProcessGGALat(prcData)
                Dim ggaLogArray As Double() = GetProcessGGALog(prcData)

                ' The first ensemble with both latitude and longitude nonzero is used. If that
                ' ensemble is the last one, or none qualifies, selectedHenkaku stays 0. Both
                ' arrays must hold at least TotalEnsNum entries.
                For i As Integer = 0 To TotalEnsNum - 1
                    If ggaLatArray(i) <> 0 AndAlso ggaLogArray(i) <> 0 Then
                        If i = TotalEnsNum - 1 Then
                            Exit For
                        End If
                        selectedHenkaku = calcHenkaku(ggaLatArray(i), ggaLogArray(i))
                        Exit For
                    End If
                Next
            End If

            ' The numeric box shows the negated value rounded to one decimal and the scroll bar
            ' holds tenths: 7.26 gives -7.3 and 73. Math.Round rounds half to even, so 7.25 gives
            ' -7.2 and 72.
            _MainForm.Numeric_Henkaku.Value = CDec(-Math.Round(selectedHenkaku, 1))
            _MainForm.VScrollBar_Magnetic.Value = CInt(Math.Round(selectedHenkaku, 1) * 10)
            ' SetHenkaku takes the negated value from the numeric box, not selectedHenkaku.
            MainFormInfo.SetHenkaku = CDbl(_MainForm.Numeric_Henkaku.Value)
            ' The config's declination is updated only when the ADCP compass is in use.
            If cfg1.useADCPCompass Then
                cfg1.valHenkaku = CSng(_MainForm.Numeric_Henkaku.Value)
            End If
        End If


    End Sub

    ''' <summary>
    ''' 選択されているセルのデータを取得する
    ''' </summary>
    Public Sub GetCellSelectValue()
        For i As Integer = 0 To _MainForm.CheckedListBox_SelectLayer.Items.Count - 1

            ' The loop stops at the shorter of the list and the CellSelected array, so extra
            ' entries on either side are ignored.
            If finalData.CellSelected.Length <= i Then
                Exit For
            End If

            If _MainForm.CheckedListBox_SelectLayer.GetItemChecked(i) Then

                ' A ticked layer is stored as 1 and an unticked one as 0, at the same index as the
                ' list item.
                finalData.CellSelected(i) = 1
            Else
                finalData.CellSelected(i) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' 層厚の選択肢を設定する
    ''' </summary>
    Public Sub showCellDepth()

        ' The thickness choices are managed only for data recorded in automatic mode.
        If RawData.ID4401_AutoMode Then

            ' The list is rebuilt when it is still empty or when settings are not locked; a
            ' locked, filled list is kept as it is.
            If _MainForm.ComboBox_Analysis_Thickness.Items.Count = 0 OrElse Not InitialSettingsFormInfo.SettingsLock Then

                Dim minCellDepth As Integer = _MainForm.GetMinDepthCell()

                ' Case False covers a disabled box, where the list is cleared before choices are
                ' added.
                Select Case _MainForm.ComboBox_Analysis_Thickness.Enabled
                    Case False
                        _MainForm.ComboBox_Analysis_Thickness.Items.Clear()
                        Select Case True
                            ' RiverPro data offers ten thicknesses from 2 to 48 and starts at the
                            ' smallest depth cell reported by the form.
                            Case IsRiverProData
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(2)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(4)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(6)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(8)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(12)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(14)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(24)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(48)
                                _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)

                            Case IsRiverRayData
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(30)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(40)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(50)
                                _MainForm.ComboBox_Analysis_Thickness.Items.Add(100)
                                ' For RiverRay data outside automatic mode, the text shows the
                                ' recorded depth cell instead of the minimum.
                                If Not IsAutoMode Then
                                    _MainForm.ComboBox_Analysis_Thickness.Text = CStr(RawData.ID0000_DepthCell)
                                Else
                                    _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)
                                End If

                            ' For any other data type the list stays empty and nothing is
                            ' selected.
                            Case Else
                                _MainForm.ComboBox_Analysis_Thickness.SelectedIndex = -1
                        End Select
                    Case Else
                        Select Case True
                            ' Case Not LayerThicknessFixed is tested first, so the Case True below
                            ' is reached only when the thickness is fixed.
                            Case Not InitialSettingsFormInfo.LayerThicknessFixed
                                _MainForm.ComboBox_Analysis_Thickness.Items.Clear()
                                ' The text is emptied, so for a data type that matches no case the
                                ' box ends up empty.
                                _MainForm.ComboBox_Analysis_Thickness.Text = String.Empty
                                Select Case True
                                    Case IsRiverProData
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(2)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(4)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(6)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(8)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(12)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(14)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(24)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(48)
                                        _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)

                                    Case IsRiverRayData
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(30)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(40)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(50)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(100)
                                        _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)

                                    Case Else
                                        _MainForm.ComboBox_Analysis_Thickness.SelectedIndex = -1
                                End Select
                            ' With a fixed thickness the list is cleared only inside the RiverPro
                            ' and RiverRay cases, and both start at the minimum depth cell.
                            Case True
                                Select Case True
                                    Case IsRiverProData
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Clear()
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(2)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(4)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(6)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(8)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(12)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(14)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(24)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(48)
                                        _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)

                                    Case IsRiverRayData
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Clear()
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(10)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(20)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(30)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(40)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(50)
                                        _MainForm.ComboBox_Analysis_Thickness.Items.Add(100)
                                        _MainForm.ComboBox_Analysis_Thickness.Text = CStr(minCellDepth)

                                    ' For other data types the existing items are kept and only
                                    ' the selection is removed.
                                    Case Else
                                        _MainForm.ComboBox_Analysis_Thickness.SelectedIndex = -1
                                End Select
                        End Select
                End Select
            End If
        End If

    End Sub

End Module
