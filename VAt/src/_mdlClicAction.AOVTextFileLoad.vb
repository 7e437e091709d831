' Loads a comma-separated text file chosen in the main form's file list, turns it into a
' processingDataClass and resets the main form and its overlay forms to show it.
' AOVTextClickAction reads the file with code page 932 and takes the bin column layout from the
' first data row. It then parses each row's time, position and per-bin velocities, averages east
' and north velocity over the valid bins into column 0, and builds signed and cumulative GPS
' distances before publishing the result to Pblc.finalData. Any exception is logged and ends the
' load, and _isLoading is cleared in every case. selectTracking is a separate helper that sets the
' drawing radio buttons from a tracking-source label.
Option Strict Off
Option Explicit On
Imports adcp_pd0
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports ZedGraph
Imports System.Linq

Partial Module _mdlClicAction


    ''' <summary>
    ''' TRACKINGMODE has no declared type, so it is compared late-bound against the resource
    ''' strings. A value that matches none of them leaves every button unchanged.
    ''' </summary>
    Public Sub selectTracking(ByVal TRACKINGMODE)
        Select Case TRACKINGMODE
            ' In both GGA cases GGA drawing is checked and is the only draw option left enabled.
            Case My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA
                '外部GGA
                _MainForm.RadioButtonDrawGGA.Checked = True
                _MainForm.RadioButtonDrawGGA.Enabled = True
                _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                _MainForm.RadioButtonDrawBT.Enabled = False
                _MainForm.RadioButtonDrawVTG.Enabled = False
                _MainForm.RadioButtonDrawCombo.Enabled = False

            Case My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA
                '内部GGA
                _MainForm.RadioButtonDrawGGA.Checked = True
                _MainForm.RadioButtonDrawGGA.Enabled = True
                _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                _MainForm.RadioButtonDrawBT.Enabled = False
                _MainForm.RadioButtonDrawVTG.Enabled = False
                _MainForm.RadioButtonDrawCombo.Enabled = False

            Case My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG
                '外部VTG
                _MainForm.RadioButtonDrawVTG.Checked = True
                _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True

                _MainForm.RadioButtonDrawGGA.Enabled = False
                _MainForm.RadioButtonDrawBT.Enabled = False
                _MainForm.RadioButtonDrawVTG.Enabled = True
                _MainForm.RadioButtonDrawCombo.Enabled = False

            Case My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT
                'BT
                _MainForm.RadioButtonDrawBT.Checked = True
                _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True

                _MainForm.RadioButtonDrawGGA.Enabled = False
                _MainForm.RadioButtonDrawBT.Enabled = True
                _MainForm.RadioButtonDrawVTG.Enabled = False
                _MainForm.RadioButtonDrawCombo.Enabled = False

            ' The none case disables all four draw buttons but leaves their checked state as it
            ' was.
            Case My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_NONE
                'なし

                _MainForm.RadioButtonDrawGGA.Enabled = False
                _MainForm.RadioButtonDrawBT.Enabled = False
                _MainForm.RadioButtonDrawVTG.Enabled = False
                _MainForm.RadioButtonDrawCombo.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Expects a selected row in DataGridView_FileList, with the folder in column 4, the file name
    ''' in column 1 and an optional "x,y" offset in column 3. With no selection, SelectedRows(0)
    ''' throws, and the Catch block logs the error.
    ''' </summary>
    Public Sub AOVTextClickAction()
        Dim ii As Integer
        '.......................................................
        Dim aa() As String
        Dim nbin() As Integer
        Dim bb
        Dim splitHeader() As String
        Dim header1() As String
        Dim FileSorted As String
        Dim Encode As System.Text.Encoding
        Dim outputTrackingCondition As String

        '---流向を求める---
        Dim sumE As Double
        Dim sumN As Double
        Dim ensCalcNum As Integer
        '----クラス――
        Dim resultData As processingDataClass
        Dim outputFileName As String
        Dim BTmode As Integer
        '↓外部GGA用
        Dim ggaOffSetX As Integer = 0
        Dim ggaOffSetY As Integer = 0
        Dim ggaOffsetInfo As String = String.Empty

        '------------------------------
        Dim LookingFirst As Boolean

        Dim bmtAveMethod As Integer
        Dim classFileDir As String

        Dim ggaExternal As String

        ' This is set before the Try so that the Finally block clears it even when loading fails.
        _isLoading = True
        _MainForm.Refresh()
        _MainForm.ProgressBar_FileLoad.Value = 0
        _MainForm.ProgressBar_FileLoad.Update()

        Try

            ' Clears the data-presence flags and earlier results so that nothing from the
            ' previously loaded file carries over.
            Pblc.VectorTextDataList = Nothing

            Pblc.HasPersentGoodData = False
            Pblc.HasVmDasData = False
            Pblc.HasGPSWr2GGAData = False
            Pblc.HasGGAData = False
            Pblc.HasInternalGGAData = False
            Pblc.HasAnyVTGData = False
            Pblc.HasHDTData = False
            Pblc.HasDBTData = False

            Pblc.HasWqBackgroundData = False
            Pblc.HasVerticalBeamRangeData = False

            mdlData.nowZoomLevel = 0
            mdlData.FullScaleLevel = 0


            ' When settings are locked, the vector line levels keep their current values.
            ' Otherwise they return to 1.
            If Pblc.InitialSettingsFormInfo.SettingsLock = False Then
                mdlData.VectorLineLevel = 1
                mdlData.BedloadVectorLineLevel = 1
            End If

            'アクティブになっている行のフォルダパスとファイル名を取得する
            With _MainForm.DataGridView_FileList
                classFileDir = .Item(4, .SelectedRows(0).Index).Value.ToString
                FileSorted = CStr(.Item(1, .SelectedRows(0).Index).Value.ToString)
            End With
            Pblc.Bi_FileName = FileSorted

            '.........................................................

            '- （a） 読み込みAOVファイルの指定-

            '**************************************
            Dim inputFile As String = Path.Combine(classFileDir, FileSorted)
            '選択されたファイルが1つのはず

            Encode = System.Text.Encoding.GetEncoding(932)
            ' Splits on the "$Header" and "$Data" markers and drops empty pieces. Only the first
            ' non-empty piece is used after this.
            splitHeader = File.ReadAllText(inputFile, Encode).Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)
            header1 = splitHeader(0).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

            ' aa takes every line of that piece except the first. For example, a header line plus
            ' three rows gives three ensembles. With only one line, aa is empty and aa(0) below
            ' throws.
            ReDim aa(UBound(header1) - 1)
            For ii = 0 To UBound(aa)
                aa(ii) = header1(ii + 1)
            Next ii

            resultData = New processingDataClass()

            Dim ext As String = Path.GetExtension(FileSorted)
            ggaExternal = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA

            ' There is one ensemble per data row. No averaging happens, so both counts are the
            ' same.
            Pblc.TotalEnsNum = aa.Length
            Pblc.TotalEnsNumNoAve = aa.Length


            '****************
            Dim countCell As Integer = 0
            ' The column layout is read from the first row only and then applied to every row, so
            ' all rows must share it.
            bb = aa(0).Split(",")


            ' The loop stops one field before the end so that bb(ij + 1) exists. Any field
            ' containing "Bin" starts a bin block, and the field after it is that bin's range. A
            ' non-numeric value there makes CSng throw.
            For ij As Integer = 0 To UBound(bb) - 1

                If bb(ij).Contains("Bin") = True Then

                    ReDim Preserve nbin(countCell)

                    ' CellRange is 1-based: bin k sits at index k and index 0 is never filled.
                    ' nbin is 0-based and keeps the column index of each bin's "Bin" field.
                    ReDim Preserve resultData.CellRange(countCell + 1)
                    resultData.CellRange(countCell + 1) = CSng(bb(ij + 1))
                    nbin(countCell) = ij
                    countCell += 1
                End If
            Next ij
            ' CellSelected is 0-based with one entry per bin. If no bin was found, it becomes an
            ' empty array.
            ReDim resultData.CellSelected(countCell - 1)
            resultData.NumberCell = countCell

            '*******************

            BTmode = 0

            ' Text loads track by GGA only. Bottom track and internal GGA are switched off.
            BTtrack_text = False
            GGAtrack_text = True
            InGGAtrack_text = False


            outputTrackingCondition = String.Empty
            outputFileName = Path.GetFileNameWithoutExtension(inputFile)
            ' At this point Pblc.LoadFilePath still holds the path stored by the previous
            ' successful load, so that file's name is used when one exists.
            If Not String.IsNullOrEmpty(Pblc.LoadFilePath) Then outputFileName = Path.GetFileNameWithoutExtension(Pblc.LoadFilePath)
            Dim workFile As String

            '**************************
            workFile = Path.GetExtension(inputFile).Substring(1).ToUpper()
            ' The value is fixed at 2, so the ensemble-parsing branch below always runs. The same
            ' 2 goes to TextModeStyle and to ChangeEnabledFromLoadTextFile.
            bmtAveMethod = 2
            Pblc.TextModeStyle = bmtAveMethod

            myFnc.ClearProcessingData(Pblc.finalData)
            Pblc.AverageData = Nothing
            mdlData.abtdata = Nothing

            Pblc.ABTave = Nothing
            Pblc.ABTverticalAVE = Nothing


            Pblc.HasBottomTrackData = False

            _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True
            _MainForm.RadioButtonDrawGGA.Checked = True

            ' Both strings are fixed and differ, so the downward-looking branch is always taken.
            ' That branch checks the Down button, sets LookingFirst = 1 and sets cfg2 to down.
            Dim LOOK As String = "Down"
            Dim ReversLook As String = "Up"

            ''-----------------------------------------------------------------------------------------------------------------------

            If LOOK = ReversLook Then
                _MainForm.RadioButton_SensorDirection_Up.Checked = True
                resultData.LookingFirst = 2
                LookingFirst = True
            Else
                _MainForm.RadioButton_SensorDirection_Down.Checked = True
                resultData.LookingFirst = 1
                LookingFirst = False
            End If

            mdlData.cfg2.SensorDirection_Up = LookingFirst
            mdlData.cfg2.SensorDirection_Down = Not LookingFirst

            ''-----------------------------------------------------------------------------------------------------------------------

            Dim VelScale As Single
            VelScale = 1

            ' This second assignment sets the factor that is actually used, which is 100.
            VelScale = 100

            Dim binNum As String

            ' Every bin starts selected.
            For j As Integer = 0 To countCell - 1
                resultData.CellSelected(j) = 1
            Next


            binNum = resultData.CellRange(1)

            ' The difference between CellRange(2) and CellRange(1) serves as the cell spacing, and
            ' half of it sets the cell bounds.
            Dim timeInterval As Single = Single.Parse(CStr(resultData.CellRange(Math.Min(2, countCell)) - resultData.CellRange(1)))

            ' CellDepth rows run 1..countCell, with column 1 as the lower bound and column 2 as
            ' the upper bound. Row 0 and column 0 are not filled. With one bin, Math.Min makes the
            ' spacing CellRange(1) − CellRange(1) = 0.
            ReDim resultData.CellDepth(countCell, 2)

            Dim disFirstEns = resultData.CellRange(1)
            Dim ensCellHalf As Single = timeInterval / 2

            For mh As Integer = 1 To countCell
                If mh = 1 Then

                    ' Example: ranges 0.1 and 0.35 give a spacing of 0.25 and a half of 0.125. Bin
                    ' 1 would then span −0.025..0.225, so its lower bound is clamped to 0. Values
                    ' are rounded to three decimals by formatting.
                    resultData.CellDepth(mh, 1) = CSng(Format(resultData.CellRange(1) - ensCellHalf, "0.000"))
                    If resultData.CellDepth(mh, 1) < 0 Then resultData.CellDepth(mh, 1) = 0
                    resultData.CellDepth(mh, 2) = CSng(Format(resultData.CellRange(1) + ensCellHalf, "0.000"))
                Else
                    resultData.CellDepth(mh, 1) = CSng(Format(resultData.CellRange(mh) - ensCellHalf, "0.000"))
                    resultData.CellDepth(mh, 2) = CSng(Format(resultData.CellRange(mh) + ensCellHalf, "0.000"))
                End If
            Next mh

            'GPSwr2 GGA座標変更取り消し
            Dim gpsWr2Exists As Integer
            gpsWr2Exists = 0
            '***********************************************************************************************************************
            gpsWr2Exists = 2

            ' Per-ensemble arrays are 0-based by ensemble. The velocity matrices below use column
            ' 0 for the depth average and columns 1..countCell for the bins.
            ReDim resultData.RealEns(Pblc.TotalEnsNum - 1)
            ReDim resultData.ADCPClock(Pblc.TotalEnsNum - 1)
            ReDim resultData.ProgTime_sec(Pblc.TotalEnsNum - 1)

            ReDim resultData.ΣBTdis(Pblc.TotalEnsNum - 1)
            ReDim resultData.ΣBTdis_N(Pblc.TotalEnsNum - 1)
            ReDim resultData.ΣBTdis_E(Pblc.TotalEnsNum - 1)
            ReDim resultData.ΣGGAdis(Pblc.TotalEnsNum - 1)
            ReDim resultData.ΣGGAdis_N(Pblc.TotalEnsNum - 1)
            ReDim resultData.ΣGGAdis_E(Pblc.TotalEnsNum - 1)


            ReDim resultData.BTdis_N(Pblc.TotalEnsNum - 1)
            ReDim resultData.BTdis_E(Pblc.TotalEnsNum - 1)
            ReDim resultData.GGAdis_N(Pblc.TotalEnsNum - 1)
            ReDim resultData.GGAdis_E(Pblc.TotalEnsNum - 1)

            ReDim resultData.GgaLat(Pblc.TotalEnsNum - 1)
            ReDim resultData.GgaLog(Pblc.TotalEnsNum - 1)

            '.......................................
            ReDim resultData.BT_Ave(Pblc.TotalEnsNum - 1)

            ReDim resultData.Pressure(Pblc.TotalEnsNum - 1)

            ReDim resultData.VelN(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.VelE(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.Vel(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.VelSW(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.VelSW2nd(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.VelZ(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.VelErr(Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.BedLoadVel(Pblc.TotalEnsNum - 1)
            ReDim resultData.BedLoadVel_N(Pblc.TotalEnsNum - 1)
            ReDim resultData.BedLoadVel_E(Pblc.TotalEnsNum - 1)

            ' These arrays have four entries in the first dimension. They are only allocated here,
            ' so they stay zero for text data.
            ReDim resultData.Echo(3, Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.PersentGood(3, Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.Corrilation(3, Pblc.TotalEnsNum - 1, countCell)
            ReDim resultData.Ryukou(Pblc.TotalEnsNum - 1, countCell)

            ReDim mdlData.abtdata(3, Pblc.TotalEnsNum - 1, countCell)
            ReDim Pblc.ABTave(Pblc.TotalEnsNum - 1, countCell)

            ReDim Pblc.ABTverticalAVE(Pblc.TotalEnsNum - 1)


            '---------------------------------------
            Dim OuterGGA() As String = Nothing
            Dim ensTimeCurrent As DateTime = Nothing
            Dim ensTimeBefore As DateTime = Nothing
            Dim kj As Integer



            If bmtAveMethod = 2 Then
                '***********************************************************************************************************************
                For e As Integer = 0 To Pblc.TotalEnsNum - 1
                    ' Fields 2 and 3 carry the position text and field 4 the time. If the time
                    ' does not parse, TryParse leaves ADCPClock(e) at DateTime.MinValue.
                    OuterGGA = aa(e).Split(Char.Parse(","))

                    _MainForm.RadioButtonDrawGGA.Checked = True

                    '**********************************************

                    DateTime.TryParse(OuterGGA(4), resultData.ADCPClock(e))
                    ' The position fields are passed with gpsWr2Exists fixed at 2, together with
                    ' the GgaLat and GgaLog slots for ensemble e.
                    ConvertLatLog(gpsWr2Exists, OuterGGA(2), OuterGGA(3), resultData.GgaLat(e), resultData.GgaLog(e))

                    ' The sums and the count restart for each ensemble, so the average covers only
                    ' this row's bins.
                    sumE = 0
                    sumN = 0
                    ensCalcNum = 0

                    For kj = 0 To countCell - 1

                        Dim bmt As Integer = nbin(kj)

                        ' Relative to a bin's "Bin" column, offsets 2 to 7 hold direction, speed,
                        ' east, north, vertical and error velocity. A field that fails to parse
                        ' becomes 0.
                        Single.TryParse(OuterGGA(bmt + 2), resultData.Ryukou(e, kj + 1))
                        Single.TryParse(OuterGGA(bmt + 3), resultData.Vel(e, kj + 1))
                        Single.TryParse(OuterGGA(bmt + 4), resultData.VelE(e, kj + 1))
                        Single.TryParse(OuterGGA(bmt + 5), resultData.VelN(e, kj + 1))
                        Single.TryParse(OuterGGA(bmt + 6), resultData.VelZ(e, kj + 1))
                        Single.TryParse(OuterGGA(bmt + 7), resultData.VelErr(e, kj + 1))

                        ' A bin counts toward the average only when neither east nor north equals
                        ' 9999. Example: east values 0.2, 9999, 0.4 with north 0.1, 0.3, 0.1
                        ' average to east 0.3 and north 0.1 over two bins.
                        If Not resultData.VelE(e, kj + 1) = 9999 And Not resultData.VelN(e, kj + 1) = 9999 Then
                            sumE += resultData.VelE(e, kj + 1)
                            sumN += resultData.VelN(e, kj + 1)
                            ensCalcNum += 1
                        End If
                    Next kj

                    '-----2
                    Dim BT_VelE As Single
                    Dim BT_VeN As Single
                    Dim BT_Velo As Single
                    Dim BT_Ryuukou_ave As Single

                    ' A non-zero count is treated as True. When no bin is valid, column 0 keeps
                    ' the 0 it was allocated with, so there is no division by zero.
                    If ensCalcNum Then
                        BT_VelE = CSng(sumE / ensCalcNum)
                        BT_VeN = CSng(sumN / ensCalcNum)
                        ' This is the magnitude of the averaged vector. For example, east 0.3 and
                        ' north 0.4 give 0.5.
                        BT_Velo = CSng(Math.Sqrt(BT_VelE ^ 2 + BT_VeN ^ 2))
                        BT_Ryuukou_ave = CSng(myFnc.Fun_Ryuukou(BT_VelE, BT_VeN)) 'BT 流向
                        resultData.VelE(e, 0) = BT_VelE
                        resultData.VelN(e, 0) = BT_VeN
                        resultData.Vel(e, 0) = BT_Velo
                        resultData.Ryukou(e, 0) = BT_Ryuukou_ave

                    End If

                    ' The first ensemble is the reference, so its elapsed time and GPS steps are
                    ' 0.
                    If e = 0 Then
                        resultData.ProgTime_sec(e) = 0

                        resultData.GGAdis_E(e) = 0
                        resultData.GGAdis_N(e) = 0

                    Else
                        ensTimeCurrent = resultData.ADCPClock(e)
                        ensTimeBefore = resultData.ADCPClock(e - 1)

                        ' Both clock times are passed as hour, minute, second and hundredths, with
                        ' milliseconds divided by 10 (250 ms gives 25). The date part is not
                        ' passed.
                        resultData.ProgTime_sec(e) = myFnc.GetΔtime(ensTimeBefore.Hour, ensTimeBefore.Minute, ensTimeBefore.Second, CInt(ensTimeBefore.Millisecond / 10), ensTimeCurrent.Hour, ensTimeCurrent.Minute, ensTimeCurrent.Second, CInt(ensTimeCurrent.Millisecond / 10))
                        ' The east step is measured along the current latitude between the two
                        ' longitudes, and the north step along the current longitude between the
                        ' two latitudes. 1852 is metres per nautical mile.
                        ' A step from a measurement without a position (0) stays 0.
                        If resultData.GgaLat(e - 1) <> 0 And resultData.GgaLog(e - 1) <> 0 Then
                            resultData.GGAdis_E(e) = myFnc.GetDistance(resultData.GgaLat(e), resultData.GgaLog(e - 1), resultData.GgaLat(e), resultData.GgaLog(e), True) * 1852
                            resultData.GGAdis_N(e) = myFnc.GetDistance(resultData.GgaLat(e - 1), resultData.GgaLog(e), resultData.GgaLat(e), resultData.GgaLog(e), True) * 1852
                        End If
                        '-----GGAE----
                        If resultData.GgaLog(e) < resultData.GgaLog(e - 1) Then resultData.GGAdis_E(e) *= -1
                        ' Together with the longitude check before it, this gives each step a
                        ' sign. For example, latitude falling from 35.001 to 35.000 makes the
                        ' north step negative, and the running east and north totals then add the
                        ' signed steps.
                        If resultData.GgaLat(e) < resultData.GgaLat(e - 1) Then resultData.GGAdis_N(e) *= -1
                        resultData.ΣGGAdis_E(e) = resultData.ΣGGAdis_E(e - 1) + resultData.GGAdis_E(e)
                        ' The total path length that follows adds the straight-line length of each
                        ' step. For example, an east step of 3 and a north step of 4 add 5.
                        resultData.ΣGGAdis_N(e) = resultData.ΣGGAdis_N(e - 1) + resultData.GGAdis_N(e)

                        '-----GGA----
                        resultData.ΣGGAdis(e) = resultData.ΣGGAdis(e - 1) + CSng(Math.Sqrt((resultData.ΣGGAdis_N(e) - resultData.ΣGGAdis_N(e - 1)) ^ 2 + (resultData.ΣGGAdis_E(e) - resultData.ΣGGAdis_E(e - 1)) ^ 2))

                    End If

                    ' BT_Ave is only allocated above. This scales its entries by VelScale, which
                    ' is 100.
                    resultData.BT_Ave(e) *= VelScale
                Next e

                ' The external GGA flag is set when at least one latitude and at least one
                ' longitude are non-zero, even if they are in different rows.
                If resultData.GgaLat.Any(Function(p) p <> 0) AndAlso resultData.GgaLog.Any(Function(p) p <> 0) Then
                    Pblc.HasExternalGGAData = True
                Else
                    Pblc.HasExternalGGAData = False
                End If

                If Pblc.HasExternalGGAData Then Pblc.HasExternalGGAData = True

                ' From here on, Pblc.finalData holds the data just built from this file.
                Pblc.finalData = resultData

                '**********************************************************************************************************************
                Initialize_Canvas()
                ' The drawing range covers all ensembles and uses 1-based ensemble numbers.
                Pblc.DrawStartEns = 1
                Pblc.DrawEndEns = Pblc.TotalEnsNum

                '一旦クラス情報を受け渡し
                Pblc.ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                Pblc.ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                Pblc.ConterInfo.CanDrawBottomLine = _MainForm.CheckBox_DisplayBottomLine.Checked
                Pblc.ConterInfo.CanDrawBottomArea = _MainForm.CheckBox_DisplayBottomDraw.Checked

                _MainForm.DisplaySelectBin()

                ' After the bin loop, kj equals countCell, so with 20 bins index 19, the last bin,
                ' is chosen. kj stays 0 only when there are no bins or no rows. Steps further down
                ' then force the depth average and index 0.
                If Not kj = 0 Then
                    'ビン指定
                    _MainForm.CheckBox_ZensoHeikin.Checked = False
                    _MainForm.ComboBox_SelectBin.SelectedIndex = kj - 1
                Else
                    'ビン指定なし（全層平均）
                    _MainForm.CheckBox_ZensoHeikin.Checked = True
                    _MainForm.ComboBox_SelectBin.SelectedIndex = -1
                    _MainForm.ComboBox_SelectBin.Text = String.Empty
                End If


                ' A scroll bar's value can only reach Maximum − LargeChange + 1, so this lets
                ' Value reach TotalEnsNum. For example, 300 ensembles with a LargeChange of 10
                ' give a Maximum of 309.
                _MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
                _MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1

                _MainForm.HScrollBar_Ensemble_Start.Value = 1
                _MainForm.HScrollBar_Ensemble_End.Value = Pblc.TotalEnsNum


                ' When vectorLayer is "BED", bedload drawing is on and GGA is the only draw
                ' option.
                Dim BedloadEnabled As Boolean = (vectorLayer = "BED")

                _MainForm.CheckBox_BedloadVel.Checked = BedloadEnabled

                If BedloadEnabled Then
                    _MainForm.RadioButtonDrawBT.Enabled = False
                    _MainForm.RadioButtonDrawGGA.Enabled = True
                    _MainForm.RadioButtonDrawCombo.Enabled = False
                    _MainForm.RadioButtonDrawGGA.Checked = True
                Else

                    ' HasBottomTrackData was set False earlier in this load, so this branch
                    ' disables bottom-track and combined drawing.
                    _MainForm.RadioButtonDrawBT.Enabled = Pblc.HasBottomTrackData
                    _MainForm.RadioButtonDrawGGA.Enabled = Pblc.HasGGAsomething

                    _MainForm.RadioButtonDrawCombo.Enabled = Pblc.HasBottomTrackData AndAlso Pblc.HasGGAsomething
                End If


                '##ここにデータが入るときはテキストデータ##

                Dim filePathViewRowID As Integer = _MainForm.DataGridView_FileList.SelectedCells(0).RowIndex

                ' Column 3 holds the offset as "x,y". For example, "12,-5" gives X = 12 and Y =
                ' −5. Y is read only when X parses, and text without a comma leaves both at 0.
                If Not _MainForm.DataGridView_FileList.Item(3, filePathViewRowID).Value Is Nothing Then
                    ggaOffsetInfo = _MainForm.DataGridView_FileList.Item(3, filePathViewRowID).Value.ToString
                    If Not String.IsNullOrWhiteSpace(ggaOffsetInfo) Then
                        If 0 <= ggaOffsetInfo.IndexOf(",") Then
                            If Integer.TryParse(ggaOffsetInfo.Split(",")(0), ggaOffSetX) Then
                                Integer.TryParse(ggaOffsetInfo.Split(",")(1), ggaOffSetY)
                            End If

                        End If
                    End If
                End If

                Dim WorkTextDataHenkan As New VectorTextDataClass

                WorkTextDataHenkan.OffsetX = ggaOffSetX
                WorkTextDataHenkan.OffsetY = ggaOffSetY

                '------------------------------
                mdlData.cfg2.valSideLobeCut = Convert.ToInt32(_MainForm.valSideLobeCut.Value)

                ' This runs after the side-lobe cut value is copied into cfg2 and before the
                ' depth-average controls are set.
                MainFormAction.UI2Item()

                '全層平均を選択できるようにする
                _MainForm.CheckBox_ZensoHeikin.Enabled = True
                ' This overrides the bin chosen earlier: the depth average is forced on and the
                ' bin list is disabled at index 0.
                Pblc.MainFormInfo.ZensoHeikin = True
                _MainForm.CheckBox_ZensoHeikin.Checked = True
                _MainForm.ComboBox_SelectBin.Enabled = False
                _MainForm.ComboBox_SelectBin.SelectedIndex = 0

                '水路横断ベクトル図描画
                classDrawTrackVector.DrawTrackVector(True)

            End If


            MainFormAction.ChangeEnabledControlFromFileLoad(True)
            ChangeEnabledFromLoadTextFile(bmtAveMethod)

            'ボタン描画
            _MainForm.RadioButton_ConterX_Jikan.Enabled = True
            ' These settings come after both enabling calls. Whatever the branches above chose,
            ' GGA ends up as the only enabled draw option.
            _MainForm.RadioButtonDrawBT.Enabled = False
            _MainForm.RadioButtonDrawGGA.Enabled = True
            _MainForm.RadioButtonDrawCombo.Enabled = False

            '**********************************************************************************************************************
            _MainForm.EnsSelectStart()
            ' These calls run after the scroll bar values are set to the full range.
            _MainForm.EnsSelectEnd()
            _MainForm.DisplaySelectionTime()

            _trackPointForm.SelectStartValue = 1
            _trackPointForm.SelectEndValue = 1


            ' The overlay is shown only when the track panel is expanded and already has an image.
            ' It is laid over the picture box, moved right and narrowed by the width of the
            ' magnetic scroll bar when that bar is visible.
            If _MainForm.SplitContainer_Picture.Panel1Collapsed = False AndAlso Not _MainForm.PictureBox_TrackVector.Image Is Nothing Then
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

            ElseIf Not _trackPointForm Is Nothing AndAlso _trackPointForm.Visible Then
                ' Otherwise, an overlay left open from an earlier load is hidden.
                _trackPointForm.Hide()
            End If


            ' The ensemble scroll overlay covers the full range, 1..TotalEnsNum.
            _ensScrollForm.MaximumValue = Pblc.TotalEnsNum
            _ensScrollForm.SelectStartValue = 1
            _ensScrollForm.SelectEndValue = Pblc.TotalEnsNum

            If _MainForm.SplitContainer_Picture.Panel2Collapsed = False AndAlso Not _MainForm.PictureBox_ConterText.Image Is Nothing Then
                _ensScrollForm.Show()
                _ensScrollForm.Location = _MainForm.PictureBox_ConterText.PointToScreen(New Point(0, 0))
                _ensScrollForm.Size = _MainForm.PictureBox_ConterText.ClientSize
                _ensScrollForm.RedrawForm()

            ElseIf Not _ensScrollForm Is Nothing AndAlso _ensScrollForm.Visible Then
                _ensScrollForm.Hide()
            End If

            ' This is reached only when no exception occurred, so a failed load keeps the previous
            ' path.
            Pblc.LoadFilePath = inputFile

        Catch ex As Exception
            ' Any failure ends the load here after logging. Controls changed before the failure
            ' keep their new state.
            myFnc.WriteLog(ex)

        Finally
            _isLoading = False
        End Try

        ' This runs after both successful and failed loads.
        _MainForm.Activate()

    End Sub

End Module
