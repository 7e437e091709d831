' Rebuilds the loaded measurement data and refreshes the main window from it. ReCalcRawDataAction
' indexes the ensembles of the binary file at Pblc.LoadFilePath, attaches each one to a
' PD0decord.Ensemble, clears earlier derived results and hands the array to
' ClassDRead.ReadRawData. ReCalculateAction reads Pblc.RawData, which it does not fill itself,
' runs the processing chain from Prcs1 through Prcs4 into finalData, then clamps the ensemble
' ranges and redraws. All state is shared through Pblc, MainForm and module fields, and _isLoading
' plus Pblc.IsDataWorking mark a recalculation in progress. checkAOV reports whether the file
' selected in the file list starts with the field "ADCP".
Option Explicit On

Partial Public Module _mdlClicAction

    ''' <summary>
    ''' Raw statistics
    ''' </summary>
    Public Sub ReCalcRawDataAction()
        ' Any exception is written to the log and not rethrown, so Pblc fields that were already
        ' reset keep their new values.
        Try

            '' Read binary file to memory.
            Dim mem = IO.File.ReadAllBytes(Pblc.LoadFilePath)

            '' Create Indexer of ensemble
            Pblc.EnsIndexList = New List(Of PD0decord.Index)
            ' The index list is created empty just before this, so FileRead fills it with this
            ' file's ensembles only.
            Dim fileRead As New PD0decord.FileRead(LoadFilePath, Nothing, Pblc.EnsIndexList, 4096)

            ' When FileRead reports no update, the method returns with the new empty index list in
            ' place and none of the other fields reset.
            If Not fileRead.IsUpdated Then
                Return
            End If

            fileRead.SyncLoad(5, 5)

            MainForm.ProgressBar_FileLoad.Value = 10

            '' Create Ensemble's data.
            Dim ensList(Pblc.EnsIndexList.Count - 1) As PD0decord.Ensemble
            Dim eachIndex As PD0decord.Index = Nothing
            Dim eachMem As System.IO.MemoryStream = Nothing
            Dim pr As Integer = 0
            ' Every ensemble attaches to the same MemoryStream and differs only by its FilePos
            ' offset, so the array holds views into one shared buffer.
            For i As Integer = 0 To Pblc.EnsIndexList.Count - 1
                eachIndex = Pblc.EnsIndexList(i)
                eachMem = fileRead.MemoryStream

                ensList(i) = New PD0decord.Ensemble()
                ensList(i).Attach(eachMem, eachIndex.FilePos, True)

                ' Progress scales to 90 so the bar never completes inside the loop; with 200
                ' ensembles and i = 99 it is (100 / 200) * 90 = 45.
                pr = CInt(((i + 1) / Pblc.EnsIndexList.Count) * 90)
                MainForm.ProgressBar_FileLoad.Value = pr
            Next
            ' Both totals start at the raw count, and the derived results are cleared so later
            ' steps recompute them instead of reusing values from the previous file.
            Pblc.TotalEnsNum = Pblc.EnsIndexList.Count
            Pblc.TotalEnsNumNoAve = Pblc.EnsIndexList.Count
            Pblc.RRNumberCells = Nothing
            Pblc.AverageData = Nothing
            ABTdata = Nothing
            ABTave = Nothing
            ABTverticalAVE = Nothing
            fitGPSDateTime = Nothing
            Pblc.IsCalculatedWaterFlux = False

            '============================================================================================
            '' check file size and ensemble number
            Dim fileSizeMB As Integer = CInt(New System.IO.FileInfo(Pblc.LoadFilePath).Length / 1024 / 1024)


            ' The comparison is strict, so a file exactly at the limit is not flagged.
            Pblc.IsOverFileSize = CBool(InitialSettingsFormInfo.FileLimitSize < fileSizeMB)

            '============================================================================================

            ClassDRead.ReadRawData(ensList)

        Catch ex As Exception
            myFnc.WriteLog(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Returns without doing anything while a load is running, when no binary file is open, or
    ''' while main work is in progress.
    ''' </summary>
    Public Sub ReCalculateAction(Optional isResetDrawEnsemble As Boolean = False)
        If _isLoading Then
            Exit Sub
        End If
        If IsOpenBinaryFile = False Then
            Exit Sub
        End If
        If Pblc.IsMainWorking Then
            Exit Sub
        End If

        ' Both flags are set before the Try, and the Finally block clears them even when a step
        ' throws.
        _isLoading = True
        Pblc.IsDataWorking = True
        MainForm.ProgressBar_FileLoad.Value = 10

        Try
            '' Set Real data processing function. 
            Dim startTime As DateTime = DateTime.Now

            '---------------------------------------------------

            MainForm.ProgressBar_FileLoad.Value = 20
            MainForm.ProgressBar_FileLoad.Refresh()
            ' Pumps window messages for about 100 ms so the progress bar can paint, and _isLoading
            ' keeps any nested call from starting a second recalculation meanwhile.
            While ((DateTime.Now - startTime).TotalMilliseconds < 100)
                Application.DoEvents()
            End While
            '---------------------------------------------------
            Dim oldTotalEns As Integer = Pblc.TotalEnsNum

            Pblc.TotalEnsNum = Pblc.RawData.ID0000_Looking.GetLength(0)

            Dim oldCellSelect() As Integer = Nothing
            ' The cell selection is copied before ClearProcessingData resets finalData, so it
            ' survives into the new results.
            myFnc.CopyArrayData(Pblc.finalData.CellSelected, oldCellSelect)

            myFnc.ClearProcessingData(Pblc.finalData)

            Pblc.TrackVectorLocationInfoList.Clear()

            Pblc.AverageData = Nothing

            If Not Frag_ImportingCfg Then
                MainFormAction.UI2Item()
            End If

            GetMainConfig()
            Pblc.LowerLoadIndex = 0
            Pblc.UpperLoadIndex = 0

            '' Processing 1
            Prcs1.Processing1(False)

            '' CellSelect for Import *.cfg
            If oldCellSelect.Length = Pblc.finalData.CellSelected.Length Then
                myFnc.CopyArrayData(oldCellSelect, Pblc.finalData.CellSelected)
            End If

            DisplayLoadFileInfoFromBinary()

            oldCellSelect = Nothing
            oldCellSelect = Nothing

            '' Processing 2
            Prcs2.Processing2()

            '------------------------
            If Pblc.IsChangeReference Then
                '' M: auto check coef 
                cfg2.valfilterMaxVel = classNoise.GetTriSigma()
                MainFormInfo.AnalysisNoiseMaxVelocityValue = CInt(cfg2.valfilterMaxVel)
                MainForm.Noise_MaxVelocity.Value = CDec(cfg2.valfilterMaxVel)
            End If

            '' set bin list
            Dim binListItem As String = String.Empty
            MainForm.CheckedListBox_SelectLayer.Items.Clear()
            For i = 1 To finalData.NumberCell
                ' CellRange is read from index 1 while CellSelected is read from index 0, so item
                ' i pairs CellRange(i) with CellSelected(i - 1); a range of 1.5 shows as "1.50"
                ' and is checked when its flag equals 1.
                binListItem = String.Format("{0:N2}", finalData.CellRange(i))

                MainForm.CheckedListBox_SelectLayer.Items.Add(binListItem, finalData.CellSelected(i - 1) = 1)
            Next

            '' Noice Filter
            classNoise.NoiseFilter()

            '' In-situ's hokan
            If cfg2.useRangeInterpolate Then
                ' Interpolation runs only when cfg2.useRangeInterpolate is set, and it runs after
                ' the noise filter.
                Prcs2.NaisouHokan()
            End If

            '' Processing 3
            Prcs3.Processing3()


            ' The conversion runs before FinalProcessing, and only when the surface or bottom base
            ' box is checked.
            If (MainForm.Check_SurfaceBase.Checked = True) Or (MainForm.Check_BottomBase.Checked = True) Then Prcs4.convertUpDown(finalData)

            '' Processing 4
            Prcs4.FinalProcessing()

            '''
            If Not Pblc.AverageData Is Nothing Then
                ' Averaging can change the ensemble count, so only a positive reTotalEnsNum
                ' replaces the total.
                If 0 < Pblc.AverageData.reTotalEnsNum Then
                    Pblc.TotalEnsNum = Pblc.AverageData.reTotalEnsNum
                End If
            End If

            '' M2 after processing ---------------------------------
            Prcs1.Analysis2()

            DisposeUsedClass()

            '---------------------------------------------------

            Dim ds As Single = 0.0F
            ' Sums the first bin distance, half a cell and the remaining cells, then divides by
            ' 100; with Bin1Distance 50, DepthCell 20 and 10 cells this gives (50 + 10 + 180) /
            ' 100 = 2.4.
            ds = ((finalData.Bin1Distance) + (finalData.DepthCell / 2.0F) + (finalData.DepthCell * (finalData.NumberCell - 1))) / 100
            MainForm.DataGridView_ParametorInfo.Item(3, 0).Value = ds
            ' A WinForms scroll bar can reach at most Maximum - LargeChange + 1, so adding
            ' LargeChange - 1 makes TotalEnsNum the largest reachable Value.
            MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
            MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + MainForm.HScrollBar_Ensemble_End.LargeChange - 1

            Dim dispayEnsStartNum As Integer = MainForm.HScrollBar_Ensemble_Start.Value
            Dim dispayEnsEndNum As Integer = MainForm.HScrollBar_Ensemble_End.Value
            ' Display positions beyond the new total are clamped; if the total drops from 500 to
            ' 200, a start of 350 becomes 200.
            If Pblc.TotalEnsNum < dispayEnsStartNum Then
                dispayEnsStartNum = Pblc.TotalEnsNum
            End If
            If Pblc.TotalEnsNum < dispayEnsEndNum Then
                dispayEnsEndNum = Pblc.TotalEnsNum
            End If

            If Pblc.TotalEnsNum < Pblc.DrawStartEns Then
                Pblc.DrawStartEns = Pblc.TotalEnsNum
            End If
            If Pblc.TotalEnsNum < Pblc.DrawEndEns Then
                Pblc.DrawEndEns = Pblc.TotalEnsNum
            End If
            ' A draw range that ended at the old total follows the new one; with an old total of
            ' 500, DrawEndEns 500 and a new total of 600, DrawEndEns becomes 600.
            If Pblc.TotalEnsNum < Pblc.DrawStartEns OrElse Pblc.DrawStartEns = oldTotalEns Then
                Pblc.DrawStartEns = Pblc.TotalEnsNum
            End If
            If Pblc.TotalEnsNum < Pblc.DrawEndEns OrElse Pblc.DrawEndEns = oldTotalEns Then
                Pblc.DrawEndEns = Pblc.TotalEnsNum
            End If

            ' The draw range is saved here and written back after the display calls below, so
            ' whatever those calls set does not persist.
            Dim savedDrawStartEns As Integer = Pblc.DrawStartEns
            Dim savedDrawEndEns As Integer = Pblc.DrawEndEns
            ' When a reset is requested, the scroll bars take the draw range instead of keeping
            ' their current positions.
            If isResetDrawEnsemble Then
                dispayEnsStartNum = Pblc.DrawStartEns
                dispayEnsEndNum = Pblc.DrawEndEns
            End If

            MainForm.HScrollBar_Ensemble_Start.Value = dispayEnsStartNum
            MainForm.HScrollBar_Ensemble_End.Value = dispayEnsEndNum

            MainForm.EnsSelectStart()
            MainForm.EnsSelectEnd()
            MainForm.DisplaySelectBin()
            MainForm.DisplaySelectEnsemble()
            MainForm.DisplaySelectionTime()

            ' The manual linear value is saved and written back around DisplaySelectionDataInfo,
            ' so that call cannot leave it changed.
            Dim linearFix As Single = CSng(MainForm.NumericUpDown_Linear_ManualFixed.Value)
            DisplaySelectionDataInfo(False)
            MainForm.NumericUpDown_Linear_ManualFixed.Value = CDec(linearFix)

            MainForm.NumericUpDown_SW_ManualFixed.Value = CDec(MainFormInfo.TSWManualFixValue)

            Pblc.DrawStartEns = savedDrawStartEns
            Pblc.DrawEndEns = savedDrawEndEns

            '' Edit for display changing of SideCut
            Dim conterTabIndex As Integer = MainForm.TabControl_Conter.SelectedIndex
            MainForm.TabControl_Conter.SelectedIndex = conterTabIndex

            ' For each display box the rule is the same: disabled forces unchecked, enabled
            ' without an HADCP change takes the ConterInfo value, and enabled with an HADCP change
            ' keeps its current state.
            If Not (MainForm.CheckBox_DisplaySidelobe.Enabled) Then
                MainForm.CheckBox_DisplaySidelobe.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_DisplaySidelobe.Checked = Pblc.ConterInfo.CanDrawSidelobeLine
            End If
            If Not (MainForm.CheckBox_SideCut.Enabled) Then
                MainForm.CheckBox_SideCut.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_SideCut.Checked = Pblc.ConterInfo.CanSidelobeDownCut
            End If
            If Not (MainForm.CheckBox_DisplayBottomLine.Enabled) Then
                MainForm.CheckBox_DisplayBottomLine.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_DisplayBottomLine.Checked = Pblc.ConterInfo.CanDrawBottomLine
            End If
            If Not (MainForm.CheckBox_DisplayBottomDraw.Enabled) Then
                MainForm.CheckBox_DisplayBottomDraw.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_DisplayBottomDraw.Checked = Pblc.ConterInfo.CanDrawBottomArea
            End If
            If Not (MainForm.CheckBox_DisplaySurfaceLine.Enabled) Then
                MainForm.CheckBox_DisplaySurfaceLine.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_DisplaySurfaceLine.Checked = Pblc.ConterInfo.CanDrawSurfaceLine
            End If
            If Not (MainForm.CheckBox_DisplayAirMasking.Enabled) Then
                MainForm.CheckBox_DisplayAirMasking.Checked = False
            ElseIf Not Pblc.IsChangeHADCP Then
                MainForm.CheckBox_DisplayAirMasking.Checked = Pblc.ConterInfo.CanDrawAirMasking
            End If

            '' Redraw all function! 20120814
            If (Pblc.HasBottomTrackData = True) Or (Pblc.HasGGAsomething = True) Then
                ' The track vector is redrawn only when bottom-track or GGA data exists.
                classDrawTrackVector.DrawTrackVector(False)
            End If


            ' When water flux has already been calculated and no other main work is running, the
            ' discharge is recomputed first, and the contour is skipped while externalChange is
            ' set; in every other case the contour is always drawn.
            If Pblc.IsCalculatedWaterFlux AndAlso
                Not Pblc.IsOtherMainWorking Then

                cfgDischarge.ReCalculate()

                ' With fragSet28DAnmen set, both branches turn off the X flip before any drawing.
                If fragSet28DAnmen Then
                    classDrawFloatGraph.Xflip = False
                    Pblc.ConterInfo.CanXAxisReverse = False
                End If
                If Not externalChange Then '' M add external change is true when *.wy4 loading... 3/30.2021
                    DrawContour(MainForm.TabControl_Conter.SelectedIndex)
                End If

            Else
                If fragSet28DAnmen Then
                    classDrawFloatGraph.Xflip = False
                    Pblc.ConterInfo.CanXAxisReverse = False
                End If
                DrawContour(MainForm.TabControl_Conter.SelectedIndex)
            End If

            If MainForm.CheckBox_DisplayEnsembleSelect.Checked Then

                _trackPointForm.SelectStartValue = dispayEnsStartNum
                _trackPointForm.SelectEndValue = dispayEnsEndNum

                If MainForm.SplitContainer_Picture.Panel1Collapsed = False Then
                    _trackPointForm.Show()

                    If MainForm.VScrollBar_Magnetic.Visible = True Then
                        ' The overlay is placed over the track picture and narrowed by the width
                        ' of the magnetic scroll bar when that bar is visible.
                        _trackPointForm.Location = MainForm.PictureBox_TrackVector.PointToScreen(New System.Drawing.Point(MainForm.VScrollBar_Magnetic.Width, 0))
                        _trackPointForm.Size = MainForm.PictureBox_TrackVector.ClientSize
                        _trackPointForm.Width -= MainForm.VScrollBar_Magnetic.Width
                    Else
                        _trackPointForm.Location = MainForm.PictureBox_TrackVector.PointToScreen(New System.Drawing.Point(0, 0))
                        _trackPointForm.Size = MainForm.PictureBox_TrackVector.ClientSize
                    End If

                    _trackPointForm.RedrawForm()
                End If

                ' The ensemble scroll overlay is skipped only when flux has been calculated and
                ' tab 10 is selected.
                If Not Pblc.IsCalculatedWaterFlux OrElse MainForm.TabControl_Conter.SelectedIndex <> 10 Then
                    _ensScrollForm.MaximumValue = Pblc.TotalEnsNum
                    _ensScrollForm.SelectStartValue = dispayEnsStartNum
                    _ensScrollForm.SelectEndValue = dispayEnsEndNum

                    If MainForm.SplitContainer_Picture.Panel2Collapsed = False Then
                        _ensScrollForm.Show()
                        _ensScrollForm.Location = MainForm.TabControl_Conter.SelectedTab.Controls(0).PointToScreen(New System.Drawing.Point(0, 0))
                        _ensScrollForm.Size = MainForm.TabControl_Conter.SelectedTab.Controls(0).ClientSize

                        _ensScrollForm.RedrawForm()
                    End If
                End If


            End If

            '' set MaxValue
            MainForm.ProgressBar_FileLoad.Value = 100

            '---------------------------------------------------
            startTime = DateTime.Now
            While ((DateTime.Now - startTime).TotalMilliseconds < 100)
                Application.DoEvents()
            End While

        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            ' The Finally block resets the progress bar and both work flags whether processing
            ' succeeded or not.
            MainForm.ProgressBar_FileLoad.Value = 0

            _isLoading = False

            Pblc.IsDataWorking = False
        End Try

    End Sub

    '======================================================================

    Public Function checkAOV()

        ' Uses the first selected row, with the folder in column 4 and the file name in column 1;
        ' with no row selected, SelectedRows(0) throws and nothing here catches it.
        Dim dgc As DataGridView = MainForm.DataGridView_FileList
        Dim dirPath As String = dgc.Item(4, dgc.SelectedRows(0).Index).Value.ToString
        Dim filePath As String = dgc.Item(1, dgc.SelectedRows(0).Index).Value.ToString

        '' Save file name
        Pblc.Bi_FileName = filePath
        ' The bare file name is stored in Bi_FileName before it is joined with the folder.
        filePath = System.IO.Path.Combine(dirPath, filePath)

        Dim enc = System.Text.Encoding.GetEncoding(932)

        ' The whole file is read with code page 932 and split on commas with empty entries
        ' dropped; an empty file leaves no element for st(0).
        Dim st = System.IO.File.ReadAllText(filePath, enc).Split(New String() {","}, System.StringSplitOptions.RemoveEmptyEntries)

        Dim retValue As Boolean = False

        ' The match is exact and case-sensitive, and it sets flagAOV; a non-match returns False
        ' and leaves flagAOV as it was.
        If st(0) = "ADCP" Then
            retValue = True
            flagAOV = True ''' 2014/09/19
        Else
            retValue = False
        End If

        Return retValue

    End Function


End Module
