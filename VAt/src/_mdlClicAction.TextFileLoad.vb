' Loads the text export selected in the main form's file list into a new processingDataClass and
' sets up the form to show it. TextClickAction reads the file and splits it into header lines and
' data rows. It takes cell geometry, units, sensor direction and tracking source from header keys,
' then fills the arrays in one of two ways: as a contour grid (FileMode 1) or as one bin's vector
' series (FileMode 2, TVEC extension). The order matters. Shared flags are cleared first, arrays
' are sized from the ensemble and cell counts before the row loop, and drawing, scroll bars and
' overlay forms are set up only after Pblc.finalData is assigned.
Imports System.IO

Partial Public Module _mdlClicAction


    Public Sub TextClickAction()
        Dim TrackingID As String = String.Empty
        Dim OffsetX As Integer = 0
        Dim OffsetY As Integer = 0

        ' _isLoading stays True for the whole load and is reset in the Finally block. The Refresh
        ' paints the form before the file is read, which can take some time.
        _isLoading = True
        _MainForm.Refresh()

        _MainForm.ProgressBar_FileLoad.Value = 0
        _MainForm.ProgressBar_FileLoad.Update()

        Try

            ' Clears every data-availability flag so nothing from the previously loaded file
            ' survives into this one; the header and rows below set the relevant ones again.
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

            nowZoomLevel = 0
            FullScaleLevel = 0
            ' When the initial settings are locked, the user's vector line levels are kept across
            ' file loads; otherwise both reset to 1.
            If Not Pblc.InitialSettingsFormInfo.SettingsLock Then
                VectorLineLevel = 1
                BedloadVectorLineLevel = 1
            End If
            Dim FilePath As String
            With _MainForm.DataGridView_FileList
                ' The file list's column 4 holds the folder and column 1 the file name, so a row
                ' must be selected. With no selection, SelectedRows(0) throws, and the outer Catch
                ' logs it and ends the load.
                FilePath = .Item(4, .SelectedRows(0).Index).Value.ToString

                Dim BeforeFileName As String = .Item(1, .SelectedRows(0).Index).Value.ToString

                Pblc.Bi_FileName = BeforeFileName

                FilePath = Path.Combine(FilePath, BeforeFileName)


                ' Reads the file with code page 932 instead of the default UTF-8 decoding, so
                ' header keys compared against resource strings must match text decoded with that
                ' page.
                Dim encoding As Text.Encoding = Text.Encoding.GetEncoding(932)
                ' Splits the whole text on the "$Header" and "$Data" markers and drops empty
                ' pieces. For "$Header\r\nA\r\n$Data\r\nB" the result is {"\r\nA\r\n", "\r\nB"},
                ' so part 0 is the header block and part 1 is the data block. A file without a
                ' "$Data" marker leaves only one part, and the index 1 access throws.
                Dim loadTextData = System.IO.File.ReadAllText(FilePath, encoding).Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)
                ' Both blocks are split on Environment.NewLine with empty entries removed, so
                ' blank lines never count as header lines or as ensembles.
                Dim FileHeaderData() As String = loadTextData(0).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                Dim FileData() As String = loadTextData(1).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                Dim BeforeLine() As String = Nothing

                Dim NoExtentionFileName As String = String.Empty
                Dim BeforeNoExtentionFileName As String = String.Empty
                NoExtentionFileName = Path.GetFileNameWithoutExtension(FilePath)

                If Not String.IsNullOrEmpty(Pblc.LoadFilePath) Then
                    BeforeNoExtentionFileName = Path.GetFileNameWithoutExtension(Pblc.LoadFilePath)
                End If

                ' The extension is upper-cased without its dot; for example "run_001.tvec" gives
                ' "TVEC", which selects FileMode 2. A name with no extension makes Substring(1)
                ' throw on the empty string, which ends the load through the Catch.
                Dim SelectFileExntation As String = Path.GetExtension(FilePath).Substring(1).ToUpper

                Dim FileMode As Integer = 1

                If SelectFileExntation = "TVEC" Then
                    FileMode = 2
                End If

                ' If the first data row starts with "Ens" the rows are used as they are; otherwise
                ' the first row is dropped. In both cases BeforeLine(0) is then the row whose
                ' columns 7 onward give the cell ranges in FileMode 1.
                If FileData(0).Split(New Char() {Char.Parse(",")})(0) = "Ens" Then
                    BeforeLine = FileData
                Else
                    ReDim BeforeLine((UBound(FileData)) - 1)
                    For i = 0 To UBound(FileData) - 1
                        BeforeLine(i) = FileData(i + 1)
                    Next
                End If

                Dim processingData = New processingDataClass
                Dim ExtentionText As String = Path.GetExtension(BeforeFileName)
                Dim LoadFileTrackingMode As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False)
                If FileMode = 1 Then
                    ' In contour mode BeforeLine(0) is the column-header row, so the ensemble
                    ' count is one less than the row count and the row loop reads BeforeLine(i +
                    ' 1). TVEC rows have no such header row, so every row is an ensemble.
                    Pblc.TotalEnsNum = (BeforeLine.Length) - 1
                    Pblc.TotalEnsNumNoAve = (BeforeLine.Length) - 1
                Else
                    Pblc.TotalEnsNum = BeforeLine.Length
                    Pblc.TotalEnsNumNoAve = BeforeLine.Length
                End If

                ' The header's layer count is parsed with Integer.Parse, so a missing or
                ' non-numeric value throws and ends the load.
                Dim CellCountInHeader As Integer = Integer.Parse(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LAYERCOUNT, FileHeaderData, False))
                processingData.NumberCell = CellCountInHeader
                SuisinMethod = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SuisinMethod, FileHeaderData, False)
                Dim CellCountInData As Integer = 0
                ' This test compares the extension case-sensitively, unlike the upper-cased
                ' FileMode test. Only an exact ".Tvec" takes the cell count from the main form's
                ' text box. Otherwise the count is the first row's comma fields minus the seven
                ' fixed leading columns.
                If ExtentionText = ".Tvec" Then
                    CellCountInData = CInt(_MainForm.TextBox_FileCount.Text)
                ElseIf 0 < BeforeLine.Count Then
                    CellCountInData = BeforeLine.First.Split(New Char() {","c}).Length - 7
                End If

                ' When the data rows carry more cells than the header declares, the difference is
                ' kept in addcellForTextdata and the larger count is used to size the arrays. For
                ' example, a header count of 20 with 22 data cells gives addcellForTextdata = 2
                ' and CellCountInHeader = 22.
                If CellCountInHeader < CellCountInData Then
                    addcellForTextdata = CellCountInData - CellCountInHeader
                    CellCountInHeader = CellCountInData
                End If

                Dim selectbin As Integer = 0

                ' Each tracking flag is a substring test on the same header value, so a header
                ' naming several sources sets several flags. The row loop below gives bottom track
                ' priority, then external GGA, then VTG.
                BTtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT)
                GGAtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA)
                InGGAtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA)
                VTGtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG)

                HasAnyVTGData = VTGtrack_text

                Pblc.TextModeStyle = FileMode

                ClearProcessingData(Pblc.finalData)
                AverageData = Nothing


                abtdata = Nothing
                ABTave = Nothing
                ABTverticalAVE = Nothing

                HasBottomTrackData = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT)

                ' These four blocks run in order, so if the tracking value contains more than one
                ' source, the radio buttons set by the later blocks are applied last.
                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT) Then
                    _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True
                    _MainForm.RadioButtonDrawBT.Checked = True
                End If

                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA) Then
                    _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True
                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If

                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA) Then
                    _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True
                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If

                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileHeaderData, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG) Then
                    _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True
                    _MainForm.RadioButtonDrawVTG.Checked = True
                    HasAnyVTGData = True
                End If

                ' Only the exact value "Up" selects the upward-looking setup. That setup forces
                ' the time X axis, disables the distance axis and sets LookingFirst to 2; any
                ' other value, including an empty one, is treated as downward with LookingFirst 1.
                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, FileHeaderData, False) = "Up" Then
                    _MainForm.RadioButton_ConterX_Jikan.Checked = True
                    _MainForm.RadioButton_ConterX_Kyori.Enabled = False
                    _MainForm.RadioButton_SensorDirection_Up.Checked = True
                    processingData.LookingFirst = 2
                    cfg2.SensorDirection_Up = True
                    cfg2.SensorDirection_Down = False
                Else
                    _MainForm.RadioButton_SensorDirection_Down.Checked = True
                    processingData.LookingFirst = 1
                    cfg2.SensorDirection_Up = False
                    cfg2.SensorDirection_Down = True

                End If
                ' In contour mode this first row supplies the cell ranges read from columns 7
                ' onward in the FileMode 1 branch below.
                Dim headerColumns() As String = BeforeLine(0).Split(New Char() {Char.Parse(",")})
                Dim ChangeUnitMeter As Single = 1
                Dim changeUnitByvel As Single = 1
                ' The two factors depend on the distance unit. With "m" the ranges and averages
                ' are multiplied by 100 and pressure by 1000; with any other unit the ranges keep
                ' a factor of 1 and pressure is multiplied by 10.
                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, FileHeaderData, False).ToLower = "m" Then
                    ChangeUnitMeter = 100
                    changeUnitByvel = 1000
                Else
                    changeUnitByvel = 10
                End If


                ' CellRange gets CellCountInHeader + 1 slots so that cells can be indexed from 1,
                ' as in the contour loop, while CellSelected is 0-based with one flag per cell.
                processingData.CellRange = New Single(CellCountInHeader) {}
                processingData.CellSelected = New Integer(CellCountInHeader - 1) {}

                If FileMode = 1 Then
                    ' Every data cell takes its range from the header row's column i + 6, and
                    ' every cell is marked selected. A range that does not parse is left at 0 by
                    ' TryParse.
                    For i = 1 To CellCountInData
                        Single.TryParse(headerColumns(i + 6), processingData.CellRange(i))
                        processingData.CellSelected(i - 1) = 1
                    Next
                Else
                    ' A TVEC file names its bin with the last three characters of the file name;
                    ' for example "line_005" gives selectbin 5. A name ending in letters, such as
                    ' one ending "BED", leaves selectbin at 0, which the code below treats as the
                    ' depth-averaged layer.
                    If Integer.TryParse(NoExtentionFileName.Substring(NoExtentionFileName.Length - 3), selectbin) Then
                        ' "cm" is removed before "m" so that "250cm" becomes "250" and not "250c".
                        ' Both units end up on the same scale: "250cm" gives 250 / 100 * 1 = 2.5,
                        ' and "2.5m" gives 2.5 / 100 * 100 = 2.5.
                        Single.TryParse(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_CELLDEPTH, FileHeaderData, False).Replace("cm", String.Empty).Replace("m", String.Empty), processingData.CellRange(selectbin))
                        processingData.CellRange(selectbin) /= 100
                        processingData.CellRange(selectbin) *= ChangeUnitMeter
                    Else
                        selectbin = 0
                    End If

                    ' In TVEC mode every header cell is marked selected, whichever single bin the
                    ' file actually holds.
                    For i = 0 To CellCountInHeader - 1
                        processingData.CellSelected(i) = 1
                    Next
                End If


                ' The first-bin distance has the same unit suffixes removed as the cell depth. The
                ' Single.Parse calls below throw if what remains is not a number.
                Dim Bin1Distance As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_BIN1DIS, FileHeaderData, False).Replace("cm", String.Empty).Replace("m", String.Empty)
                Dim ThicknessString As String = GetHeaderTextCellDepth(My.Resources.TEXT_OUTPUT_THICKNESS, FileHeaderData, True)
                Dim ThicknessValue As Single = Single.Parse(ThicknessString)
                ReDim processingData.CellDepth(CellCountInData, 2)


                Dim bin1dis(2) As Single

                ' bin1dis(1) is half the cell thickness after dividing by 100. For example, a
                ' thickness of 50 gives 0.25 and a full thickness of 0.5. The loop below uses only
                ' the half thickness.
                bin1dis(0) = Single.Parse(Bin1Distance) * ChangeUnitMeter / 100
                bin1dis(1) = ThicknessValue / 100 / 2

                bin1dis(2) = ThicknessValue / 100

                ' Each cell's top is its range minus half a thickness and its bottom is its range
                ' plus half a thickness, rounded to three decimals through Format and CSng. With
                ' ranges 0.5 and 1.0 and a half thickness of 0.25, cell 1 spans 0.25 to 0.75, and
                ' cell 2 spans 0.75 to 1.25.
                For i = 1 To CellCountInData
                    ' Cell 1 takes its bottom from CellRange(2) minus half a thickness and clamps
                    ' its top at 0, so a first cell starting above the surface never gets a
                    ' negative depth.
                    If i = 1 Then
                        processingData.CellDepth(i, 1) = CSng(Format((processingData.CellRange(1) - bin1dis(1)), "0.000"))
                        If processingData.CellDepth(i, 1) < 0 Then
                            processingData.CellDepth(i, 1) = 0
                        End If
                        processingData.CellDepth(i, 2) = CSng(Format((processingData.CellRange(2) - bin1dis(1)), "0.000"))
                    Else
                        processingData.CellDepth(i, 1) = CSng(Format((processingData.CellRange(i) - bin1dis(1)), "0.000"))
                        processingData.CellDepth(i, 2) = CSng(Format((processingData.CellRange(i) + bin1dis(1)), "0.000"))
                    End If
                Next


                Dim timeScale As Single = 1
                ' Only the velocity unit "knot" changes the divisor; every velocity read below is
                ' divided by timeScale, which stays 1 for any other unit.
                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, FileHeaderData, False).ToLower = "knot" Then
                    timeScale = 0.01944
                End If

                Dim LatLogFormat As Integer = 0
                ' The header value is matched against the radio button captions. An unmatched
                ' value leaves LatLogFormat at 0, which is passed as is to ConvertLatLog for every
                ' row.
                Select Case GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, FileHeaderData, False)
                    Case _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Text
                        LatLogFormat = 1
                    Case _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Text
                        LatLogFormat = 2
                    Case _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Text
                        LatLogFormat = 3
                End Select

                ' Only flux exports (exact ".TFLUX") carry the velocity reference, the
                ' cross-section setting and the compass choice, and only for those are the
                ' matching radio buttons set here.
                If ExtentionText = ".TFLUX" Then
                    textSW = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SW, FileHeaderData, False)
                    Select Case GetHeaderTextValue(My.Resources.TEXT_OUTPUT_VELOCITYREFERENCE, FileHeaderData, False)
                        Case _MainForm.RadioButton_Settings_Reference_BT.Text
                            _MainForm.RadioButton_Settings_Reference_BT.Checked = True
                        Case _MainForm.RadioButton_Settings_Reference_OuterGGA.Text
                            _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
                        Case _MainForm.RadioButton_Settings_Reference_OuterVTG.Text
                            _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked = True
                    End Select


                    Select Case textSW
                        Case My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO
                            _MainForm.RadioB_SW_EnsOrthogonal.Checked = True
                        Case My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_ODANTYOKKO
                            _MainForm.RadioB_SW_sectionOrthogonal.Checked = True
                        Case My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_AveRyuko
                            _MainForm.RadioButton_SW_Ave.Checked = True
                        Case My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG
                            _MainForm.RadioButton_SW_Mag.Checked = True
                        Case My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28
                            _MainForm.RadioButton_SW_28.Checked = True
                        ' Any cross-section value that is not one of the named options is treated
                        ' as a user-fixed value: the user label is removed and the rest is parsed
                        ' as a number. A value the NumericUpDown refuses, such as one outside its
                        ' Minimum and Maximum, throws, and the empty Catch keeps the load going.
                        Case Else
                            _MainForm.RadioButton_SW_ManualFix.Checked = True
                            Try
                                Dim d As Single
                                If Single.TryParse(textSW.Replace(My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_User, ""), d) Then
                                    _MainForm.NumericUpDown_SW_ManualFixed.Value = CDec(d)
                                End If
                            Catch ex As Exception

                            End Try
                    End Select

                    Select Case GetHeaderTextValue(My.Resources.TEXT_OUTPUT_USECOMPASS, FileHeaderData, False)
                        Case _MainForm.RadioButton_Settings_ADCPCompass.Text
                            _MainForm.RadioButton_Settings_ADCPCompass.Checked = True
                        Case _MainForm.RadioButton_Settings_GNSSCompass.Text
                            _MainForm.RadioButton_Settings_GNSSCompass.Checked = True
                    End Select

                End If

                'コンポーネントの初期化
                ReDim processingData.RealEns(Pblc.TotalEnsNum - 1)
                ' ADCPClock has one more slot than the ensemble count; the contour branch writes
                ' the end time of the last ensemble into that extra slot after the row loop.
                ReDim processingData.ADCPClock(Pblc.TotalEnsNum)
                ReDim processingData.ProgTime_sec(Pblc.TotalEnsNum - 1)
                ReDim processingData.ΣBTdis(Pblc.TotalEnsNum - 1)
                ReDim processingData.ΣBTdis_N(Pblc.TotalEnsNum - 1)
                ReDim processingData.ΣBTdis_E(Pblc.TotalEnsNum - 1)


                ReDim processingData.ΣGGAdis(Pblc.TotalEnsNum - 1)
                ReDim processingData.ΣGGAdis_N(Pblc.TotalEnsNum - 1)
                ReDim processingData.ΣGGAdis_E(Pblc.TotalEnsNum - 1)
                ' The VTG distance sums are allocated only when the tracking value equals the VTG
                ' resource exactly, not when it merely contains it.
                If LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG Then
                    ReDim processingData.ΣVTGdis(Pblc.TotalEnsNum - 1)
                    ReDim processingData.ΣVTGdis_N(Pblc.TotalEnsNum - 1)
                    ReDim processingData.ΣVTGdis_E(Pblc.TotalEnsNum - 1)
                End If

                ReDim processingData.BTdis_N(Pblc.TotalEnsNum - 1)
                ReDim processingData.BTdis_E(Pblc.TotalEnsNum - 1)

                ReDim processingData.GGAdis_N(Pblc.TotalEnsNum - 1)
                ReDim processingData.GGAdis_E(Pblc.TotalEnsNum - 1)

                ReDim processingData.GgaLat(Pblc.TotalEnsNum - 1)
                ReDim processingData.GgaLog(Pblc.TotalEnsNum - 1)
                ReDim processingData.BT_Ave(Pblc.TotalEnsNum - 1)
                ReDim processingData.Pressure(Pblc.TotalEnsNum - 1)

                ' The per-cell arrays use 0 to CellCountInHeader in the second dimension so the
                ' contour loop can write cells from index 1. The beam arrays add a leading
                ' dimension of 0 to 3 for four beams.
                ReDim processingData.VelN(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.VelE(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.Vel(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.VelSW(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.VelSW2nd(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.VelZ(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.VelErr(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.BedLoadVel(Pblc.TotalEnsNum - 1)
                ReDim processingData.BedLoadVel_N(Pblc.TotalEnsNum - 1)
                ReDim processingData.BedLoadVel_E(Pblc.TotalEnsNum - 1)

                ReDim processingData.Echo(3, Pblc.TotalEnsNum - 1, CellCountInHeader)

                ReDim processingData.PersentGood(3, Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.Corrilation(3, Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim processingData.Ryukou(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim abtdata(3, Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim ABTave(Pblc.TotalEnsNum - 1, CellCountInHeader)
                ReDim ABTverticalAVE(Pblc.TotalEnsNum - 1)

                ' WaterFlux is sized by the data cell count, which is why flux files bound the
                ' cell loop by CellCountInData.
                ReDim processingData.WaterFlux(Pblc.TotalEnsNum - 1, CellCountInData)

                ' Only one of BeforeVels, BeforePGs and BeforeABTs is set below, according to the
                ' extension. Because arrays are reference types, it points at an array of
                ' processingData (or the shared abtdata), so writes through it fill that array
                ' directly.
                Dim changeBeams As Integer = 0
                Dim BeforeVels As Single(,) = Nothing
                Dim BeforePGs As Single(,,) = Nothing
                Dim BeforeABTs As Double(,,) = Nothing
                Dim BeforeGGALats() As String = Nothing
                Dim beforeADCPClock As DateTime = Nothing
                Dim beforeGGAtime As DateTime = Nothing
                Select Case FileMode
                    Case 1
                        IsOtherConterDraw = False
                        ' The extension decides which velocity, beam or flux array the data
                        ' columns fill and which contour tab is shown. Extensions that draw a
                        ' derived quantity also set IsOtherConterDraw.
                        Select Case SelectFileExntation
                            Case My.Resources.TEXT_EXTENTION_TcoN.ToUpper
                                fileType = ConterTabType.North
                                BeforeVels = processingData.VelN

                            Case My.Resources.TEXT_EXTENTION_TcoE.ToUpper
                                fileType = ConterTabType.East
                                BeforeVels = processingData.VelE
                            Case My.Resources.TEXT_EXTENTION_TcoX.ToUpper
                                fileType = ConterTabType.East
                                BeforeVels = processingData.VelE
                                IsOtherConterDraw = True
                            Case My.Resources.TEXT_EXTENTION_TcoY.ToUpper
                                fileType = ConterTabType.North
                                BeforeVels = processingData.VelN
                                IsOtherConterDraw = True
                            Case My.Resources.TEXT_EXTENTION_TSW.ToUpper
                                fileType = ConterTabType.Axis
                                BeforeVels = processingData.VelSW
                            Case My.Resources.TEXT_EXTENTION_TcoV.ToUpper
                                fileType = ConterTabType.Velocity
                                BeforeVels = processingData.Vel
                            Case My.Resources.TEXT_EXTENTION_TcoZ.ToUpper
                                fileType = ConterTabType.Vertical
                                BeforeVels = processingData.VelZ
                            Case My.Resources.TEXT_EXTENTION_TABT.ToUpper
                                fileType = ConterTabType.ABT
                                BeforeABTs = abtdata
                                changeBeams = 0
                                _MainForm.CheckBox_Beam1.Checked = True
                                _MainForm.CheckBox_Beam2.Checked = False
                                _MainForm.CheckBox_Beam3.Checked = False
                                _MainForm.CheckBox_Beam4.Checked = False
                            Case My.Resources.TEXT_EXTENTION_TErr.ToUpper
                                fileType = ConterTabType.ErrorVelocity
                                BeforeVels = processingData.VelErr
                            Case My.Resources.TEXT_EXTENTION_TFLUX.ToUpper
                                fileType = ConterTabType.FLUX
                                BeforeVels = processingData.WaterFlux
                                IsCalculatedWaterFlux = True
                            Case My.Resources.TEXT_EXTENTION_TSSF.ToUpper
                                fileType = ConterTabType.FLUX
                                BeforeVels = processingData.WaterFlux
                                IsCalculatedWaterFlux = True
                            Case My.Resources.TEXT_EXTENTION_TDir.ToUpper
                                fileType = ConterTabType.Velocity
                                BeforeVels = processingData.Vel
                                IsOtherConterDraw = True
                            Case My.Resources.TEXT_EXTENTION_TcoH.ToUpper
                                fileType = ConterTabType.Velocity
                                BeforeVels = processingData.Vel
                                IsOtherConterDraw = True
                            Case Else
                                ' Beam-specific correlation and intensity extensions are matched
                                ' as prefixes. The digits from the tenth character on give a
                                ' 1-based beam that becomes the 0-based changeBeams; for example,
                                ' a beam suffix of 3 gives changeBeams 2 and checks only Beam3.
                                ' Missing digits fall back to beam 1.
                                If SelectFileExntation Like $"{My.Resources.TEXT_EXTENTION_Tcor.ToUpper}*" Then
                                    fileType = ConterTabType.Correlation
                                    BeforePGs = processingData.Corrilation
                                    If Not Integer.TryParse(SelectFileExntation.Substring(9), changeBeams) Then
                                        changeBeams = 0
                                    Else
                                        changeBeams -= 1
                                    End If
                                    _MainForm.CheckBox_Beam1.Checked = False
                                    _MainForm.CheckBox_Beam2.Checked = False
                                    _MainForm.CheckBox_Beam3.Checked = False
                                    _MainForm.CheckBox_Beam4.Checked = False
                                    Select Case changeBeams
                                        Case 0
                                            _MainForm.CheckBox_Beam1.Checked = True
                                        Case 1
                                            _MainForm.CheckBox_Beam2.Checked = True
                                        Case 2
                                            _MainForm.CheckBox_Beam3.Checked = True
                                        Case 3
                                            _MainForm.CheckBox_Beam4.Checked = True
                                    End Select
                                ElseIf SelectFileExntation Like $"{My.Resources.TEXT_EXTENTION_TcoI.ToUpper}*" Then
                                    fileType = ConterTabType.Echo
                                    BeforePGs = processingData.Echo
                                    If Not Integer.TryParse(SelectFileExntation.Substring(9), changeBeams) Then
                                        changeBeams = 0
                                    Else
                                        changeBeams -= 1
                                    End If
                                    _MainForm.CheckBox_Beam1.Checked = False
                                    _MainForm.CheckBox_Beam2.Checked = False
                                    _MainForm.CheckBox_Beam3.Checked = False
                                    _MainForm.CheckBox_Beam4.Checked = False
                                    Select Case changeBeams
                                        Case 0
                                            _MainForm.CheckBox_Beam1.Checked = True
                                        Case 1
                                            _MainForm.CheckBox_Beam2.Checked = True
                                        Case 2
                                            _MainForm.CheckBox_Beam3.Checked = True
                                        Case 3
                                            _MainForm.CheckBox_Beam4.Checked = True
                                    End Select
                                ElseIf SelectFileExntation Like $"{My.Resources.TEXT_EXTENTION_TPG.ToUpper}*" Then
                                    fileType = ConterTabType.PercentGood
                                    BeforePGs = processingData.PersentGood
                                    ' For percent-good files the digits from the seventh character
                                    ' give the beam as above. With no beam number, the data still
                                    ' goes into beam index 0 but the combined PG1P4 option is
                                    ' selected.
                                    If Integer.TryParse(SelectFileExntation.Substring(6), changeBeams) Then
                                        changeBeams -= 1
                                        Select Case changeBeams
                                            Case 0
                                                _MainForm.RadioButton_PG1.Checked = True
                                            Case 1
                                                _MainForm.RadioButton_PG2.Checked = True
                                            Case 2
                                                _MainForm.RadioButton_PG3.Checked = True
                                            Case 3
                                                _MainForm.RadioButton_PG4.Checked = True
                                        End Select
                                    Else
                                        changeBeams = 0
                                        _MainForm.RadioButton_PG1P4.Checked = True
                                    End If
                                ElseIf SelectFileExntation Like $"{My.Resources.TEXT_EXTENTION_TB.ToUpper}*" Then
                                    fileType = ConterTabType.Velocity
                                    BeforeVels = processingData.Vel
                                    IsOtherConterDraw = True
                                ElseIf SelectFileExntation Like $"{My.Resources.TEXT_EXTENTION_VSW.ToUpper}*" Then
                                    fileType = ConterTabType.Velocity
                                    BeforeVels = processingData.Vel
                                    IsOtherConterDraw = True
                                End If
                        End Select


                        ' Flux files stop at the data cell count because WaterFlux has no room
                        ' beyond it; every other type uses the header count.
                        Dim chekcount As Integer = 0
                        If fileType = ConterTabType.FLUX Then
                            chekcount = CellCountInData
                        Else
                            chekcount = CellCountInHeader
                        End If

                        ' i is declared outside the loop so that, once the loop finishes, it
                        ' equals TotalEnsNum and indexes the extra ADCPClock slot used below.
                        Dim i As Long
                        For i = 0 To Pblc.TotalEnsNum - 1

                            ' Each ensemble is read from BeforeLine(i + 1) to skip the
                            ' column-header row. Columns 0 to 6 are the ensemble number, clock,
                            ' cumulative distance, latitude, longitude, average bottom depth and
                            ' pressure.
                            BeforeGGALats = BeforeLine(i + 1).Split(New Char() {Char.Parse(",")})

                            Integer.TryParse(BeforeGGALats(0), processingData.RealEns(i))
                            DateTime.TryParse(BeforeGGALats(1), processingData.ADCPClock(i))

                            ' Column 2 holds the cumulative distance of whichever tracking source
                            ' the header named, and is stored in that source's sum array.
                            If BTtrack_text Then
                                Single.TryParse(BeforeGGALats(2), processingData.ΣBTdis(i))
                            ElseIf GGAtrack_text Then
                                Single.TryParse(BeforeGGALats(2), processingData.ΣGGAdis(i))
                            ElseIf VTGtrack_text Then
                                Single.TryParse(BeforeGGALats(2), processingData.ΣVTGdis(i))
                            End If

                            Single.TryParse(BeforeGGALats(5), processingData.BT_Ave(i))
                            Single.TryParse(BeforeGGALats(6), processingData.Pressure(i))
                            processingData.Pressure(i) *= changeUnitByvel
                            ConvertLatLog(LatLogFormat, BeforeGGALats(3), BeforeGGALats(4), processingData.GgaLat(i), processingData.GgaLog(i))

                            ' ProgTime_sec holds the seconds since the previous ensemble. Only
                            ' hour, minute, second and hundredths are passed to GetΔtime, so
                            ' milliseconds are cut to hundredths (250 ms becomes 25) and the date
                            ' part is not used.
                            If i = 0 Then
                                processingData.ProgTime_sec(i) = 0
                            Else
                                Dim d As DateTime = processingData.ADCPClock(i)
                                Dim f As DateTime = processingData.ADCPClock(i - 1)
                                processingData.ProgTime_sec(i) = GetΔtime(f.Hour, f.Minute, f.Second, CInt(f.Millisecond / 10), d.Hour, d.Minute, d.Second, CInt(d.Millisecond / 10))

                            End If


                            ' The cell loop stops at whichever is smaller: the expected cell count
                            ' or the cells the row actually has. A row of 25 fields provides 18
                            ' cells. CSng throws on a non-numeric cell, which aborts the whole
                            ' load through the outer Catch.
                            For j = 1 To Math.Min(chekcount, BeforeGGALats.Length - 7)
                                ' Select Case True writes into the first non-Nothing target.
                                ' Velocity and beam arrays use the 1-based cell index j, while the
                                ' ABT array uses j - 1.
                                Select Case True
                                    Case BeforeVels IsNot Nothing
                                        BeforeVels(i, j) = CSng(BeforeGGALats(j + 6))
                                        ' Values equal to 9999 are left unscaled; every other
                                        ' velocity is divided by timeScale.
                                        If BeforeVels(i, j) <> 9999 Then
                                            BeforeVels(i, j) /= timeScale

                                        End If
                                    Case BeforePGs IsNot Nothing
                                        BeforePGs(changeBeams, i, j) = CSng(BeforeGGALats(j + 6))
                                    Case BeforeABTs IsNot Nothing
                                        BeforeABTs(changeBeams, i, j - 1) = CDbl(BeforeGGALats(j + 6))
                                End Select
                            Next


                            processingData.BT_Ave(i) *= ChangeUnitMeter
                        Next i

                        ' Fills the extra clock slot with the last clock plus the last step
                        ' interval. The following lines then replace it with the last clock plus
                        ' the time GetEnsembleWorkSec gives for the final ensemble, which also
                        ' becomes endDateTime.
                        processingData.ADCPClock(i) = DateAdd("s", processingData.ProgTime_sec(i - 1), processingData.ADCPClock(i - 1))

                        Dim time As TimeSpan = TimeSpan.FromSeconds(GetEnsembleWorkSec(processingData, CInt(i - 1)))
                        Dim 総程時間 As DateTime = processingData.ADCPClock(i - 1) + time


                        endDateTime = 総程時間
                        processingData.ADCPClock(i) = endDateTime

                        Dim ConterXScale As String() = ConterInfo.XAxisSeriesFormat.Split(New Char() {CChar(Space(1))})
                        Format(processingData.ADCPClock(i - 1), ConterXScale(0))
                        Format(processingData.ADCPClock(i), ConterXScale(0))

                        ' The filled data becomes the shared data only after every array is
                        ' complete, and the drawing calls below read it from Pblc.finalData.
                        Pblc.finalData = processingData


                        Pblc.DrawStartEns = 1
                        Pblc.DrawEndEns = Pblc.TotalEnsNum
                        cfg2.valSideLobeCut = Convert.ToInt32(_MainForm.valSideLobeCut.Value)
                        ' The form's current direction radio, set from the header above, decides
                        ' whether bottom-related or surface-related drawing options are copied
                        ' into ConterInfo.
                        If _MainForm.RadioButton_SensorDirection_Down.Checked Then
                            ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                            ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                            ConterInfo.CanDrawBottomLine = _MainForm.CheckBox_DisplayBottomLine.Checked
                            ConterInfo.CanDrawBottomArea = _MainForm.CheckBox_DisplayBottomDraw.Checked

                        Else
                            ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                            ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                            ConterInfo.CanDrawSurfaceLine = _MainForm.CheckBox_DisplaySurfaceLine.Checked
                            ConterInfo.CanDrawAirMasking = _MainForm.CheckBox_DisplayAirMasking.Checked
                        End If
                        DisplayLoadFileInfoFromText(FileHeaderData)
                        selectTracking(LoadFileTrackingMode)
                        ' A flux file resets the discharge settings and pushes the UI into the
                        ' items before discharge is recalculated. If the discharge form is already
                        ' open, it recalculates; otherwise the flux range covers all ensembles.
                        If fileType = ConterTabType.FLUX Then
                            DischargeFormInfo = Nothing
                            cfgDischarge.InitializeFormSettings()
                            MainFormAction.UI2Item()
                            calcDischarge(False)
                            If Application.OpenForms.OfType(Of cfgDischarge).Any Then
                                cfgDischarge.ReCalculate()
                                IsCalculatedWaterFlux = True
                            Else
                                DrawFluxStartEns = 1
                                DrawFluxEndEns = Pblc.TotalEnsNum
                            End If
                        End If

                        ' A WinForms scroll bar only reaches Maximum - LargeChange + 1 through
                        ' user input, so this Maximum lets the thumb reach the last ensemble; for
                        ' example, 200 ensembles with LargeChange 10 give Maximum 209.
                        _MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
                        _MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1

                        _MainForm.TextBox_Ensemble_Start.Text = "1"
                        _MainForm.TextBox_Ensemble_End.Text = Pblc.TotalEnsNum.ToString
                        _MainForm.HScrollBar_Ensemble_Start.Value = 1
                        _MainForm.HScrollBar_Ensemble_End.Value = Pblc.TotalEnsNum
                        DrawContour(fileType)
                        ' The tab index is the ConterTabType value itself, so the tab order must follow
                        ' the enum.
                        _MainForm.TabControl_Conter.SelectedIndex = fileType

                    ' TVEC rows have no header row and describe one bin per file. Columns 0 to 5
                    ' are the clock, cumulative east, cumulative north, latitude, longitude, and
                    ' pressure or bottom depth; the columns from 6 onward hold direction, speeds
                    ' and ABT.
                    Case 2 'TVEC

                        ' VectorLayer is the last three characters of the file name, upper-cased,
                        ' the same characters that selectbin was parsed from; "BED" selects the
                        ' bed-load column layout.
                        VectorLayer = NoExtentionFileName.Substring(NoExtentionFileName.Length - 3).ToUpper

                        For i = 0 To Pblc.TotalEnsNum - 1

                            BeforeGGALats = BeforeLine(i).Split(New Char() {Char.Parse(",")})
                            If LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_NONE Then
                                BeforeGGALats = BeforeLine(i).Split(New Char() {Char.Parse(",")})
                            ElseIf LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT Then
                                BeforeGGALats = BeforeLine(i).Split(New Char() {Char.Parse(",")})
                                _MainForm.RadioButtonDrawBT.Checked = True
                                Single.TryParse(BeforeGGALats(1), processingData.ΣBTdis_E(i))
                                Single.TryParse(BeforeGGALats(2), processingData.ΣBTdis_N(i))
                            ElseIf LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA Or LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA Then
                                BeforeGGALats = BeforeLine(i).Split(New Char() {Char.Parse(",")})
                                _MainForm.RadioButtonDrawGGA.Checked = True
                                Single.TryParse(BeforeGGALats(1), processingData.ΣBTdis_E(i))
                                Single.TryParse(BeforeGGALats(2), processingData.ΣBTdis_N(i))

                            ElseIf LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG Then
                                BeforeGGALats = BeforeLine(i).Split(New Char() {Char.Parse(",")})
                                _MainForm.RadioButtonDrawVTG.Checked = True
                                Single.TryParse(BeforeGGALats(1), processingData.ΣVTGdis_E(i))
                                Single.TryParse(BeforeGGALats(2), processingData.ΣVTGdis_N(i))
                                HasAnyVTGData = True
                            End If
                            Date.TryParse(BeforeGGALats(0), processingData.ADCPClock(i))
                            ' Column 5 is read as pressure when the header's depth method is the
                            ' pressure sensor, scaled like the contour branch; otherwise it is the
                            ' average bottom depth.
                            If SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
                                Single.TryParse(BeforeGGALats(5), processingData.Pressure(i))
                                processingData.Pressure(i) *= changeUnitByvel
                            Else
                                Single.TryParse(BeforeGGALats(5), processingData.BT_Ave(i))
                            End If
                            ConvertLatLog(LatLogFormat, BeforeGGALats(3), BeforeGGALats(4), processingData.GgaLat(i), processingData.GgaLog(i))
                            ' HasGGAsomething is set if any row has both coordinates non-zero; it
                            ' is overwritten from HasExternalGGAData after the loop.
                            If processingData.GgaLat(i) <> 0.0R And processingData.GgaLog(i) <> 0.0R Then
                                Pblc.HasGGAsomething = True
                            End If
                            ' A bed-load file has the bed-load speed and its north and east parts
                            ' in columns 7 to 9 instead of water velocities, so only the velocity
                            ' division runs for the selected bin.
                            If vectorLayer = "BED" Then
                                Single.TryParse(BeforeGGALats(6), processingData.Ryukou(i, selectbin))
                                Single.TryParse(BeforeGGALats(7), processingData.BedLoadVel(i))
                                Single.TryParse(BeforeGGALats(8), processingData.BedLoadVel_N(i))
                                Single.TryParse(BeforeGGALats(9), processingData.BedLoadVel_E(i))

                                processingData.Vel(i, selectbin) /= timeScale
                                processingData.VelN(i, selectbin) /= timeScale
                                processingData.VelE(i, selectbin) /= timeScale
                                processingData.VelZ(i, selectbin) /= timeScale
                            Else
                                Single.TryParse(BeforeGGALats(6), processingData.Ryukou(i, selectbin))
                                Single.TryParse(BeforeGGALats(7), processingData.Vel(i, selectbin))
                                Single.TryParse(BeforeGGALats(8), processingData.VelN(i, selectbin))
                                Single.TryParse(BeforeGGALats(9), processingData.VelE(i, selectbin))
                                Single.TryParse(BeforeGGALats(10), processingData.VelZ(i, selectbin))

                                ' As in contour mode, 9999 values keep their value and all other
                                ' velocities are divided by timeScale.
                                If processingData.Vel(i, selectbin) <> 9999 Then
                                    processingData.Vel(i, selectbin) /= timeScale
                                End If

                                If processingData.VelN(i, selectbin) <> 9999 Then
                                    processingData.VelN(i, selectbin) /= timeScale
                                End If

                                If processingData.VelE(i, selectbin) <> 9999 Then
                                    processingData.VelE(i, selectbin) /= timeScale
                                End If

                                If processingData.VelZ(i, selectbin) <> 9999 Then
                                    processingData.VelZ(i, selectbin) /= timeScale
                                End If

                                ' Column 14 goes to the depth-averaged ABT when selectbin is 0, or
                                ' to the 0-based bin slot selectbin - 1. It is also stored in beam
                                ' 0 of abtdata at the selectbin index.
                                If selectbin = 0 Then
                                    Single.TryParse(BeforeGGALats(14), ABTverticalAVE(i))
                                Else
                                    Single.TryParse(BeforeGGALats(14), ABTave(i, selectbin - 1))
                                End If


                                Single.TryParse(BeforeGGALats(14), abtdata(0, i, selectbin))
                            End If


                            ' The first ensemble has no predecessor, so its interval and all its
                            ' increments are zero. Every later value builds on it through the
                            ' differences and running sums below.
                            If i = 0 Then
                                processingData.ProgTime_sec(i) = 0
                                processingData.BTdis_E(i) = 0
                                processingData.BTdis_N(i) = 0
                                processingData.GGAdis_E(i) = 0
                                processingData.GGAdis_N(i) = 0
                            Else
                                Dim d As DateTime = processingData.ADCPClock(i)
                                Dim f As DateTime = processingData.ADCPClock(i - 1)

                                processingData.ProgTime_sec(i) = GetΔtime(f.Hour, f.Minute, f.Second, CInt(f.Millisecond / 10), d.Hour, d.Minute, d.Second, CInt(d.Millisecond / 10))

                                ' BT increments are differences of consecutive cumulative values;
                                ' for example, sums of 10 and 13 east give an increment of 3.
                                processingData.BTdis_E(i) = processingData.ΣBTdis_E(i) - processingData.ΣBTdis_E(i - 1)
                                processingData.BTdis_N(i) = processingData.ΣBTdis_N(i) - processingData.ΣBTdis_N(i - 1)

                                ' A missing position (either coordinate 0) is dead-reckoned from
                                ' the previous one using the BT step's length and direction,
                                ' scaled by 1/1852 before DRlat1 and DRlong1. Because a filled
                                ' position becomes the next row's predecessor, a run of gaps after
                                ' one valid fix is filled step by step.
                                If processingData.GgaLat(i) = 0.0R Or processingData.GgaLog(i) = 0.0R Then
                                    If processingData.GgaLat(i - 1) <> 0.0R And processingData.GgaLog(i - 1) <> 0.0R Then

                                        Dim btDistance As Single = CSng(Math.Sqrt((processingData.BTdis_E(i) ^ 2) + (processingData.BTdis_N(i) ^ 2)))
                                        Dim ryukou As Single = Fun_Ryuukou(processingData.BTdis_E(i), processingData.BTdis_N(i))
                                        processingData.GgaLat(i) = DRlat1(processingData.GgaLat(i - 1), ryukou, (btDistance / 1852), True)
                                        processingData.GgaLog(i) = DRlong1(processingData.GgaLat(i - 1), processingData.GgaLog(i - 1), ryukou, (btDistance / 1852), True)
                                    Else
                                        processingData.GgaLat(i) = 0.0R
                                        processingData.GgaLog(i) = 0.0R
                                    End If
                                End If


                                ' Without two valid positions the GGA step copies the BT step.
                                ' Otherwise east is the distance between the points that share the
                                ' current latitude and north is the distance between the points
                                ' that share the current longitude, both scaled by 1852.
                                If processingData.GgaLat(i) = 0.0R Or processingData.GgaLat(i - 1) = 0.0R Or processingData.GgaLog(i - 1) = 0.0R Or processingData.GgaLog(i) = 0.0R Then
                                    processingData.GGAdis_E(i) = processingData.BTdis_E(i)
                                    processingData.GGAdis_N(i) = processingData.BTdis_N(i)
                                Else
                                    processingData.GGAdis_E(i) = GetDistance(processingData.GgaLat(i), processingData.GgaLog(i - 1), processingData.GgaLat(i), processingData.GgaLog(i), True) * 1852
                                    processingData.GGAdis_N(i) = GetDistance(processingData.GgaLat(i - 1), processingData.GgaLog(i), processingData.GgaLat(i), processingData.GgaLog(i), True) * 1852
                                End If


                                ' The sign is set by comparing coordinates: a decrease in
                                ' longitude makes the east step negative and a decrease in
                                ' latitude makes the north step negative.
                                If processingData.GgaLog(i) < processingData.GgaLog(i - 1) Then
                                    processingData.GGAdis_E(i) *= -1
                                End If

                                If processingData.GgaLat(i) < processingData.GgaLat(i - 1) Then
                                    processingData.GGAdis_N(i) *= -1
                                End If

                                processingData.ΣGGAdis_E(i) = processingData.ΣGGAdis_E(i - 1) + processingData.GGAdis_E(i)
                                processingData.ΣGGAdis_N(i) = processingData.ΣGGAdis_N(i - 1) + processingData.GGAdis_N(i)

                                ' This adds the length of this step to the previous total. For
                                ' example, east 3 and north 4 add 5.
                                processingData.ΣGGAdis(i) = processingData.ΣGGAdis(i - 1) + Math.Sqrt(((processingData.ΣGGAdis_N(i) - processingData.ΣGGAdis_N(i - 1)) ^ 2) + ((processingData.ΣGGAdis_E(i) - processingData.ΣGGAdis_E(i - 1)) ^ 2))

                            End If
                            processingData.BT_Ave(i) *= ChangeUnitMeter
                        Next
                        ' Set if any latitude and any longitude are non-zero, not necessarily in
                        ' the same row. It decides below whether GNSS drawing and the combined
                        ' BT+GNSS drawing are offered.
                        HasExternalGGAData = processingData.GgaLat.Any(Function(f) f <> 0.0R) AndAlso processingData.GgaLog.Any(Function(f) f <> 0.0R)

                        Pblc.finalData = processingData

                        ' The canvas is reinitialised only when IsTeiten is False.
                        If Not IsTeiten Then
                            Initialize_Canvas()
                        End If
                        Pblc.DrawStartEns = 1
                        Pblc.DrawEndEns = Pblc.TotalEnsNum

                        If _MainForm.RadioButton_SensorDirection_Down.Checked Then
                            ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                            ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                            ConterInfo.CanDrawBottomLine = _MainForm.CheckBox_DisplayBottomLine.Checked
                            ConterInfo.CanDrawBottomArea = _MainForm.CheckBox_DisplayBottomDraw.Checked

                        Else
                            ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                            ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                            ConterInfo.CanDrawSurfaceLine = _MainForm.CheckBox_DisplaySurfaceLine.Checked
                            ConterInfo.CanDrawAirMasking = _MainForm.CheckBox_DisplayAirMasking.Checked
                        End If
                        DisplayLoadFileInfoFromText(FileHeaderData)
                        _MainForm.DisplaySelectBin()
                        ' A numbered bin selects its 0-based entry in the bin combo box; bin 0
                        ' checks the depth-averaged option and clears the combo box.
                        If selectbin <> 0 Then
                            _MainForm.CheckBox_ZensoHeikin.Checked = False
                            _MainForm.ComboBox_SelectBin.SelectedIndex = selectbin - 1
                        Else
                            _MainForm.CheckBox_ZensoHeikin.Checked = True
                            _MainForm.ComboBox_SelectBin.SelectedIndex = -1
                            _MainForm.ComboBox_SelectBin.Text = String.Empty
                        End If

                        _MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
                        _MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1
                        _MainForm.HScrollBar_Ensemble_Start.Value = 1
                        _MainForm.HScrollBar_Ensemble_End.Value = Pblc.TotalEnsNum


                        ' Bed-load files can only be drawn against the GNSS track, so bottom-track
                        ' and combined drawing are disabled. Otherwise each drawing option is
                        ' enabled only when its data is present.
                        Dim CheckBedloadVel As Boolean = VectorLayer = "BED"

                        _MainForm.CheckBox_BedloadVel.Checked = CheckBedloadVel
                        If CheckBedloadVel Then
                            _MainForm.RadioButtonDrawBT.Enabled = False
                            _MainForm.RadioButtonDrawGGA.Enabled = True
                            _MainForm.RadioButtonDrawCombo.Enabled = False
                            _MainForm.RadioButtonDrawGGA.Checked = True
                        Else
                            _MainForm.RadioButtonDrawBT.Enabled = HasBottomTrackData
                            _MainForm.RadioButtonDrawGGA.Enabled = HasExternalGGAData
                            _MainForm.RadioButtonDrawCombo.Enabled = (HasBottomTrackData AndAlso HasExternalGGAData)

                        End If
                        HasGGAsomething = HasExternalGGAData
                        ' Column 3 of the selected row may hold an "x,y" pixel offset; for example
                        ' "12,-5" gives OffsetX 12 and OffsetY -5. If the part before the comma is
                        ' not an integer, both stay 0, and a part after the comma that does not
                        ' parse sets OffsetY to 0.
                        Dim selectedRowIndex As Integer = .SelectedCells(0).RowIndex

                        If .Item(3, selectedRowIndex).Value IsNot Nothing Then
                            TrackingID = .Item(3, selectedRowIndex).Value.ToString
                            If Not String.IsNullOrWhiteSpace(TrackingID) Then
                                If 0 <= TrackingID.IndexOf(",") Then
                                    If Integer.TryParse(TrackingID.Split(New Char() {","c})(0), OffsetX) Then
                                        Integer.TryParse(TrackingID.Split(New Char() {","c})(1), OffsetY)
                                    End If
                                End If
                            End If
                        End If
                        Dim vdt As VectorTextDataClass = New VectorTextDataClass
                        vdt.OffsetX = OffsetX
                        vdt.OffsetY = OffsetY

                        cfg2.valSideLobeCut = Convert.ToInt32(_MainForm.valSideLobeCut.Value)
                        ' A bed-load file stays on the GNSS track even when it was written with bottom track.
                        selectTracking(If(CheckBedloadVel AndAlso LoadFileTrackingMode = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT, My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA, LoadFileTrackingMode))
                        MainFormAction.UI2Item()
                        classDrawTrackVector.DrawTrackVector(True)


                End Select
                ' Runs for both modes once the data is in place: the file-load control states are
                ' enabled, then the controls are adjusted for the loaded mode.
                MainFormAction.ChangeEnabledControlFromFileLoad(True)
                ChangeEnabledFromLoadTextFile(FileMode)
                ' Flux contours are drawn against distance only, so the time axis is disabled;
                ' every other type re-enables it.
                If fileType = ConterTabType.FLUX Then
                    _MainForm.RadioButton_ConterX_Kyori.Checked = True
                    _MainForm.RadioButton_ConterX_Jikan.Enabled = False
                Else
                    _MainForm.RadioButton_ConterX_Jikan.Enabled = True
                End If
                ' The bin selection was set from the file above and is now locked, because a
                ' loaded text file holds fixed data.
                _MainForm.CheckBox_ZensoHeikin.Enabled = False
                _MainForm.ComboBox_SelectBin.Enabled = False
                ' Discharge is offered only for a contour-mode flux file.
                _MainForm.ToolStripButton_Discharge.Enabled = (FileMode = 1 AndAlso fileType = ConterTabType.FLUX)
                InitializeAbtConfigItem()
                _MainForm.EnsSelectStart()
                _MainForm.EnsSelectEnd()
                _MainForm.DisplaySelectionTime()

                ' The track-point overlay is placed over the track picture only when that pane is
                ' visible and has an image. It is shifted right by the magnetic scroll bar's width
                ' when that bar is showing; otherwise it is hidden.
                _trackPointForm.SelectStartValue = 1
                _trackPointForm.SelectEndValue = 1
                If Not _MainForm.SplitContainer_Picture.Panel1Collapsed AndAlso
                    _MainForm.PictureBox_TrackVector.Image IsNot Nothing Then

                    _trackPointForm.Show()
                    If _MainForm.VScrollBar_Magnetic.Visible Then
                        _trackPointForm.Location = _MainForm.PictureBox_TrackVector.PointToScreen(New Point(_MainForm.VScrollBar_Magnetic.Width, 0))
                        With _trackPointForm
                            .Size = _MainForm.PictureBox_TrackVector.ClientSize
                            .Width -= _MainForm.VScrollBar_Magnetic.Width
                        End With
                    Else
                        _trackPointForm.Location = _MainForm.PictureBox_TrackVector.PointToScreen(New Point(0, 0))
                        _trackPointForm.Size = _MainForm.PictureBox_TrackVector.ClientSize
                    End If
                    _trackPointForm.RedrawForm()
                Else
                    If _trackPointForm IsNot Nothing AndAlso
                        _trackPointForm.Visible Then
                        _trackPointForm.Hide()
                    End If
                End If

                ' The ensemble-scroll overlay covers the contour picture and spans every ensemble,
                ' with the same visibility rule as the track overlay.
                _ensScrollForm.MaximumValue = Pblc.TotalEnsNum
                _ensScrollForm.SelectStartValue = 1
                _ensScrollForm.SelectEndValue = Pblc.TotalEnsNum

                If Not _MainForm.SplitContainer_Picture.Panel2Collapsed AndAlso
                    _MainForm.PictureBox_ConterText.Image IsNot Nothing Then

                    _ensScrollForm.Show()
                    _ensScrollForm.Location = _MainForm.PictureBox_ConterText.PointToScreen(New Point(0, 0))
                    _ensScrollForm.Size = _MainForm.PictureBox_ConterText.ClientSize
                    _ensScrollForm.RedrawForm()
                Else
                    If _ensScrollForm IsNot Nothing AndAlso
                        _ensScrollForm.Visible Then
                        _ensScrollForm.Hide()
                    End If
                End If
            End With
            ' The path is stored only after a load that did not throw; the next load reads it as
            ' the previous file.
            Pblc.LoadFilePath = FilePath

        Catch ex As Exception
            ' Any failure while reading, parsing or drawing is logged and not rethrown, so the
            ' form may keep the state from the steps already done, while Finally still clears
            ' _isLoading.
            Call myFnc.WriteLog(ex)
        Finally
            _isLoading = False
        End Try
        _MainForm.Activate()
    End Sub

End Module
