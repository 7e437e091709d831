Imports System.IO
Imports System.Text

Partial Public Module _mdlClicAction
#Region "text Methods"

    ''' <summary>
    ''' Loads every checked text vector file listed in the file grid and builds one data object per
    ''' file from its header and comma-separated lines. It then chooses which file's arrays become
    ''' Pblc.finalData and sets the drawing controls from the flags those files left behind. When
    ''' fragTSVECTOR is True, one object collects every file; otherwise each file gets its own
    ''' object. Any exception is logged and ends the load, and files read before it stay in the
    ''' list.
    ''' </summary>
    Public Sub TextMultiSelectAction(fragTSVECTOR As Boolean)

        ' _isLoading stays True for the whole load and is cleared in Finally, even after an error.
        _isLoading = True
        ' The form is repainted and the bar zeroed before the long synchronous read, which blocks
        ' painting.
        _MainForm.Refresh()
        _MainForm.ProgressBar_FileLoad.Value = 0
        _MainForm.ProgressBar_FileLoad.Update()

        Try
            ' The list is rebuilt on each call and gets one entry per loaded file, in grid order,
            ' so an entry's position equals that file's fileIndex.
            Pblc.VectorTextDataList = New List(Of VectorTextDataClass)

            ' Starts as Nothing. It is created when fileIndex is 0, and also for each file when
            ' fragTSVECTOR is False.
            Dim tempVectorTextData As VectorTextDataClass = Nothing

            ' These flags are reset so that data flags from a previous load do not carry over.
            Pblc.TotalEnsNum = 0
            Pblc.TotalEnsNumNoAve = 0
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

            ' Zoom and full-scale levels go back to 0 on every load, whatever the settings lock
            ' says.
            nowZoomLevel = 0
            FullScaleLevel = 0
            ' The vector line levels are kept when the settings are locked.
            If Pblc.InitialSettingsFormInfo.SettingsLock = False Then
                VectorLineLevel = 1
                BedloadVectorLineLevel = 1
            End If
            '-------------------------------------------- pd0ファイルごと
            '表示設定を初期化
            Dim myDGV As DataGridView = _MainForm.DataGridView_FileList
            ' fileIndex counts only rows whose file was actually read as TVEC. It starts at 0 and
            ' is incremented at the end of each such file. It decides first-file clearing,
            ' first-object creation and the index stored as VectorTextSelectIndex.
            Dim fileIndex As Integer
            ' Holds the line count of the file being read. It sizes the per-line arrays and bounds
            ' the line loop.
            Dim totlaEnsNum As Integer = 0
            ' Holds the raw text of grid column 3 for the current row. It is only used when it
            ' parses as "x,y".
            Dim offset As String = String.Empty

            Dim offsetX As Integer = 0
            Dim offsetY As Integer = 0

            ' The three per-file factors are reset from each file's header below, so a value left
            ' over from the previous file is overwritten before it is used.
            Dim velScaleFactor As Single = 1.0F
            Dim rangeScaleFactor As Single = 1.0F
            Dim latlogFormat As Integer = 0

            ' Holds the layer number taken from the last three characters of the file name, or 0
            ' when they are not numeric. It indexes the layer column of the per-layer arrays, and
            ' it is stored as CellNumber and in myCellNumber.
            Dim cntr As Integer

            With _MainForm.DataGridView_FileList
                Dim vaxxl As Object = CType(.Item(2, 0).Value, Object)

                Dim cllrng As Single
                Dim trackOutputText As String = String.Empty

                ' One slot per grid row, indexed by the row number. Rows that are unchecked or not
                ' TVEC keep 0.
                myCellNumber = New Integer(.RowCount - 1) {}

                For index1 As Integer = 0 To .RowCount - 1
                    cllrng = CSng(.Item(2, index1).Value)

                    If vaxxl <> cllrng Then
                    End If
                Next

                ' The grid columns used are 0 for the export check box, 1 for the file name, 3 for
                ' the "x,y" offset and 4 for the folder.
                For index1 = 0 To myDGV.RowCount - 1
                    ' Convert.ToBoolean returns False for an empty cell, so such a row is skipped.
                    If Convert.ToBoolean(myDGV.Item(0, index1).Value) Then '「書き出し」があったら
                        ' A checked row with an empty folder or file-name cell throws on ToString,
                        ' which ends the whole load in the Catch.
                        Dim folderPath As String = myDGV.Item(4, index1).Value.ToString
                        Dim fileName As String = myDGV.Item(1, index1).Value.ToString
                        Dim filePath As String = Path.Combine(folderPath, fileName)

                        ' A file without an extension makes Substring(1) throw and stops the load.
                        fileExt = Path.GetExtension(filePath).Substring(1).ToUpper

                        ' The extension is upper-cased, so "tvec" also matches. Rows with any
                        ' other extension are passed over without touching fileIndex or
                        ' myCellNumber.
                        If fileExt = "TVEC" Then
                            Pblc.TextModeStyle = 2

                            ' Code page 932 is Shift_JIS; on .NET Framework it is available
                            ' without registering an encoding provider.
                            Dim enc As Encoding = Encoding.GetEncoding(932)

                            ' Splitting on the "$Header" and "$Data" markers leaves the header as
                            ' element 0 and the data as element 1. A file missing either marker
                            ' has no element 1, throws below and stops the load for all remaining
                            ' files.
                            Dim fileAllText() As String =
                                File.ReadAllText(filePath, enc).
                            Split(New String() {"$Header", "$Data"},
                                      StringSplitOptions.RemoveEmptyEntries)

                            ' The header section is split into lines with blank lines removed.
                            ' Every GetHeaderTextValue call below searches this array.
                            Dim headerText() As String =
                                fileAllText(0).Split(New String() {System.Environment.NewLine},
                                                     StringSplitOptions.RemoveEmptyEntries)
                            ' bodyText starts as every data line and is then replaced by one of
                            ' the two choices below.
                            Dim bodyText() As String =
                                fileAllText(1).Split(New String() {System.Environment.NewLine},
                                                     StringSplitOptions.RemoveEmptyEntries)

                            ' The same data split is held in a separate array, so bodyText can be
                            ' rebuilt from it without the first line.
                            Dim devideint() As String =
                                fileAllText(1).Split(New String() {System.Environment.NewLine},
                                                     StringSplitOptions.RemoveEmptyEntries)

                            ' When the first data line starts with "Ens", every line is kept as a
                            ' measurement. Otherwise the first line is dropped. For example, 101
                            ' lines give UBound 100 and a bodyText of 100 lines.
                            If devideint(0).Split(New Char() {CChar(",")})(0) = "Ens" Then
                                bodyText = devideint
                            Else

                                ' With a single data line that is not an "Ens" line, lastLineIndex
                                ' is 0 and bodyText becomes empty. This makes totlaEnsNum 0, and
                                ' the line loop below does not run.
                                Dim lastLineIndex = UBound(devideint)
                                ReDim bodyText(lastLineIndex - 1)
                                ' Each kept line moves down by one slot, so bodyText(0) is the
                                ' second line of the data section.
                                For bbb = 0 To lastLineIndex - 1
                                    bodyText(bbb) = devideint(bbb + 1)
                                Next

                            End If
                            ' A new processing object is made for every file. It only reaches
                            ' Pblc.finalData when the storage condition further down holds.
                            Dim tempProcessingData As New processingDataClass

                            ' This is re-read for every file, so after the loop it holds the
                            ' tracking header of the last loaded file. The selections after the
                            ' loop depend on that.
                            trackOutputText = GetHeaderTextValue(
                                            My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE,
                                            headerText, False)

                            ' The count comes from bodyText after the header line has been
                            ' handled, so a dropped column-title line is not counted.
                            totlaEnsNum = bodyText.Length

                            ' Marks a file that raised the largest line count while not being on
                            ' grid row 0. Such a file is stored as finalData below.
                            Dim hokanFirst As Boolean = False

                            'パラメーターの統一
                            If Pblc.TotalEnsNum < totlaEnsNum Then
                                ' For example, files of 80, 120 and 100 lines on rows 0, 1 and 2
                                ' set the total to 80 and then 120. The third leaves it at 120,
                                ' and only the second file gets hokanFirst. The check uses the
                                ' grid row, so a first loaded file on row 1 or later also gets
                                ' hokanFirst.
                                Pblc.TotalEnsNum = totlaEnsNum 'pd0ファイルに含まれる最大エンスウンブル数
                                Pblc.TotalEnsNumNoAve = totlaEnsNum
                                If index1 <> 0 Then
                                    hokanFirst = True
                                End If

                                ' fileIndex counts loaded TVEC files, not grid rows, so this index
                                ' matches the position in VectorTextDataList.
                                Pblc.VectorTextSelectIndex = fileIndex
                            End If

                            ' Integer.Parse throws when the layer-count header is missing or not
                            ' numeric, which ends the load in the Catch.
                            Dim layerNum As Integer = Integer.Parse(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LAYERCOUNT, headerText, False))

                            ' Reset before the file-name parse below, which assigns cntr in both
                            ' of its branches.
                            cntr = 0

                            '追跡モードの指定
                            If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE,
                                                  headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT) Then
                            End If
                            If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE,
                                                  headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA) Then
                            End If

                            ' These module-level flags use substring tests on the tracking header,
                            ' so one header value can set more than one of them.
                            BTtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT)
                            GGAtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA)
                            InGGAtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA)
                            VTGtrack_text = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG)
                            ' Overwritten for each file, so after the loop it follows the last
                            ' loaded file, unless a later exact VTG match sets it again in the
                            ' line loop.
                            Pblc.HasAnyVTGData = VTGtrack_text
                            ' This reads a different header key from the four flags above. When it
                            ' contains the "none" tracking value, HasBottomTrackData is set to
                            ' False for a stored file.
                            Dim IssenTracktext As Boolean = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKINGMODE, headerText, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_NONE)

                            ' The last three characters of this name give the layer: digits for a
                            ' numbered layer, or "BED".
                            Dim fn As String = Path.GetFileNameWithoutExtension(filePath)

                            If String.IsNullOrEmpty(Pblc.LoadFilePath) = False Then
                                Dim aaapath As String = Path.GetFileNameWithoutExtension(Pblc.LoadFilePath)
                            End If

                            ' Earlier results are cleared only before the first loaded file, and
                            ' only when IsOpenTextFile is False.
                            If IsOpenTextFile = False Then
                                ' ClearProcessingData runs on the previous finalData before a
                                ' stored file replaces it. The module-level ABT arrays are set to
                                ' Nothing so they can be filled again from the new files.
                                If fileIndex = 0 Then
                                    ClearProcessingData(Pblc.finalData)
                                    Pblc.AverageData = Nothing
                                    abtdata = Nothing
                                    Pblc.ABTave = Nothing
                                    Pblc.ABTverticalAVE = Nothing
                                End If
                            End If

                            '---------------------------------------------- pd0内の表示データ
                            Dim ens() As String = Nothing
                            ' adcptime holds the current line's clock and aftertime the previous
                            ' line's. Both are used only to build the elapsed-time column.
                            Dim adcptime As DateTime = Nothing
                            Dim aftertime As DateTime = Nothing
                            ' Without fragTSVECTOR this object is replaced again in the Else
                            ' branch below. With it, this is the only place a new object is made.
                            If fileIndex = 0 Then
                                tempVectorTextData = New VectorTextDataClass
                            End If

                            If fragTSVECTOR = True Then
                                ' With fragTSVECTOR set, one object is reused for every file and
                                ' grown with ReDim Preserve. Values read from earlier files stay
                                ' in it. Only the last dimension of a multi-dimensional array may
                                ' change under Preserve, so VelN, Ryukou, AbtData and the rest
                                ' need every file to have the same line count. A file with a
                                ' different count throws and ends the whole load in the Catch.
                                ReDim Preserve tempVectorTextData.ADCPClock(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ProgTime_sec(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣBTdis(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣBTdis_N(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣBTdis_E(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣGGAdis(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣGGAdis_N(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.ΣGGAdis_E(totlaEnsNum - 1)

                                ReDim Preserve tempVectorTextData.BTdis_N(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.BTdis_E(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.GGAdis_N(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.GGAdis_E(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.GgaLat(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.GgaLog(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.BT_Ave(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.Pressure(totlaEnsNum - 1)

                                ' The second dimension runs from 0 to layerNum. Numbered layers
                                ' use columns 1 to layerNum, and a file without a layer number
                                ' writes column 0.
                                ReDim Preserve tempVectorTextData.VelN(totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.VelE(totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.Vel(totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.VelZ(totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.BedLoadVel(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.BedLoadVel_N(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.BedLoadVel_E(totlaEnsNum - 1)
                                ReDim Preserve tempVectorTextData.Ryukou(totlaEnsNum - 1, layerNum)
                                ' The first dimension has four slots (0 to 3). This method only
                                ' writes slot 0.
                                ReDim Preserve tempVectorTextData.AbtData(3, totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.ABTave(totlaEnsNum - 1, layerNum)
                                ReDim Preserve tempVectorTextData.ABTverticalAVE(totlaEnsNum - 1)

                                If VTGtrack_text = True Then

                                    ' These arrays are sized by the largest line count seen so far
                                    ' and are recreated without Preserve, so VTG sums start again
                                    ' for each file.
                                    ReDim tempVectorTextData.ΣVTGdis(Pblc.TotalEnsNum - 1)
                                    ReDim tempVectorTextData.ΣVTGdis_N(Pblc.TotalEnsNum - 1)
                                    ReDim tempVectorTextData.ΣVTGdis_E(Pblc.TotalEnsNum - 1)

                                    ' The step arrays use this file's own line count, while the
                                    ' cumulative VTG arrays above use the largest count seen so
                                    ' far.
                                    ReDim tempVectorTextData.VTGdis_N(totlaEnsNum - 1)
                                    ReDim tempVectorTextData.VTGdis_E(totlaEnsNum - 1)
                                End If

                            Else

                                ' A fresh object for each file, so entries already in
                                ' VectorTextDataList keep their own arrays.
                                tempVectorTextData = New VectorTextDataClass
                                ReDim tempVectorTextData.ADCPClock(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ProgTime_sec(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣBTdis(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣBTdis_N(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣBTdis_E(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣGGAdis(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣGGAdis_N(totlaEnsNum - 1)
                                ReDim tempVectorTextData.ΣGGAdis_E(totlaEnsNum - 1)

                                If VTGtrack_text = True Then
                                    ' Pblc.TotalEnsNum was raised to at least this file's count
                                    ' above, so these arrays are never shorter than the lines
                                    ' written into them.
                                    ReDim tempVectorTextData.ΣVTGdis(Pblc.TotalEnsNum - 1)
                                    ReDim tempVectorTextData.ΣVTGdis_N(Pblc.TotalEnsNum - 1)
                                    ReDim tempVectorTextData.ΣVTGdis_E(Pblc.TotalEnsNum - 1)

                                    ReDim tempVectorTextData.VTGdis_N(totlaEnsNum - 1)
                                    ReDim tempVectorTextData.VTGdis_E(totlaEnsNum - 1)
                                End If

                                ReDim tempVectorTextData.BTdis_N(totlaEnsNum - 1)
                                ReDim tempVectorTextData.BTdis_E(totlaEnsNum - 1)
                                ReDim tempVectorTextData.GGAdis_N(totlaEnsNum - 1)
                                ReDim tempVectorTextData.GGAdis_E(totlaEnsNum - 1)
                                ReDim tempVectorTextData.GgaLat(totlaEnsNum - 1)
                                ReDim tempVectorTextData.GgaLog(totlaEnsNum - 1)
                                ReDim tempVectorTextData.BT_Ave(totlaEnsNum - 1)
                                ReDim tempVectorTextData.Pressure(totlaEnsNum - 1)

                                ReDim tempVectorTextData.VelN(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.VelE(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.Vel(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.VelZ(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.BedLoadVel(totlaEnsNum - 1)
                                ReDim tempVectorTextData.BedLoadVel_N(totlaEnsNum - 1)
                                ReDim tempVectorTextData.BedLoadVel_E(totlaEnsNum - 1)
                                ReDim tempVectorTextData.Ryukou(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.AbtData(3, totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.ABTave(totlaEnsNum - 1, layerNum)
                                ReDim tempVectorTextData.ABTverticalAVE(totlaEnsNum - 1)

                            End If

                            ' Each file's name is written here. When the object is shared, only
                            ' the last file's name remains.
                            tempVectorTextData.FileName = fileName

                            If GetHeaderTextValue(
                                    My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, headerText, False).ToLower = "m" Then
                                ' The unit test is case-insensitive, so "M" and "m" both select
                                ' 100. Any other unit, including a missing one, gives 1.
                                rangeScaleFactor = 100
                            Else
                                rangeScaleFactor = 1.0F
                            End If

                            ' This has layerNum + 1 slots so that 1-based layer numbers can index
                            ' it directly.
                            ReDim tempVectorTextData.CellRange(layerNum)

                            'レイヤー番号
                            If Integer.TryParse(fn.Substring(fn.Length - 3), cntr) = True Then
                                Single.TryParse(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_CELLDEPTH,
                                                headerText, False).Replace("cm", String.Empty).Replace("m", String.Empty),
                                                tempVectorTextData.CellRange(cntr))
                                ' The value ends in metres either way. In a metre file "1.5m"
                                ' gives 1.5 / 100 × 100 = 1.5, and in a centimetre file "150cm"
                                ' gives 150 / 100 × 1 = 1.5.
                                tempVectorTextData.CellRange(cntr) /= 100
                                tempVectorTextData.CellRange(cntr) *= rangeScaleFactor
                            Else
                                cntr = 0
                            End If

                            Dim binOneDistanceTxt As String =
                                GetHeaderTextValue(My.Resources.TEXT_OUTPUT_BIN1DIS,
                                                   headerText, False).Replace("cm", String.Empty).Replace("m", String.Empty)
                            ' The "cm" is stripped before the "m"; the other order would leave a
                            ' stray "c" and make Single.Parse throw. In metre files the value is
                            ' scaled by 100, so "0.50m" becomes 50.
                            Dim binOneDistance As Single = Single.Parse(binOneDistanceTxt) * rangeScaleFactor

                            ' The thickness comes from a different helper from the other header
                            ' values. Single.Parse throws on non-numeric text, which ends the
                            ' load.
                            Dim cellThicknessText As String = GetHeaderTextCellDepth(My.Resources.TEXT_OUTPUT_THICKNESS, headerText, False)

                            Dim cellThicknessSingle As Single = 0

                            cellThicknessSingle = Single.Parse(cellThicknessText)

                            ' Row 0 and column 0 are not filled. Rows 1 to layerNum hold top (1)
                            ' and bottom (2).
                            tempVectorTextData.CellDepth = New Single(layerNum, 2) {}

                            ' Layers are 1-based. The centre is (bin-1 distance + thickness ×
                            ' (layer − 1)) / 100, and the top and bottom sit half a thickness
                            ' either side. For example, bin1 50, thickness 25, layer 3 gives 1.0,
                            ' with top 0.875 and bottom 1.125.
                            For lyr As Integer = 1 To layerNum
                                tempVectorTextData.CellRange(lyr) =
                            ((binOneDistance) + cellThicknessSingle * (lyr - 1)) / 100

                                tempVectorTextData.CellDepth(lyr, 1) = tempVectorTextData.CellRange(lyr) - cellThicknessSingle / 2 / 100  'CellTopDepth
                                tempVectorTextData.CellDepth(lyr, 2) = tempVectorTextData.CellRange(lyr) + cellThicknessSingle / 2 / 100  'CellBottomDepth

                            Next lyr

                            'tempVectorTextData.CellDepth(layerNumのカウント,1) = topdepth (layerNumのカウント,2) = bottomdepth

                            Dim exist As Boolean = False

                            ' Column 3 must hold "x,y" with both parts as integers. Anything else
                            ' gives a 0,0 offset, and fields after the second are ignored.
                            If myDGV.Item(3, index1).Value IsNot Nothing Then
                                offset = myDGV.Item(3, index1).Value.ToString()
                                If Not String.IsNullOrWhiteSpace(offset) AndAlso (0 <= offset.IndexOf(",")) Then
                                    ' For example, "10,-5" gives offset 10 and −5, while "10" has
                                    ' no comma and is skipped, and "a,5" fails the first parse.
                                    If Integer.TryParse(offset.Split(New Char() {CChar(",")})(0), offsetX) AndAlso Integer.TryParse(offset.Split(New Char() {CChar(",")})(1), offsetY) Then
                                        exist = True
                                    End If
                                End If
                            End If
                            If exist = True Then
                                tempVectorTextData.OffsetX = offsetX
                                tempVectorTextData.OffsetY = offsetY
                            Else
                                tempVectorTextData.OffsetX = 0
                                tempVectorTextData.OffsetY = 0
                            End If

                            If GetHeaderTextValue(
                                       My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, headerText, False).ToLower = "knot" Then
                                ' Velocities are divided by this factor below. For example, 1.944
                                ' knots becomes 100, while any other unit is left unchanged.
                                velScaleFactor = 0.01944F
                            Else
                                velScaleFactor = 1.0F
                            End If

                            ' The header value is compared exactly, so case or spacing differences
                            ' from the captions give format 0.
                            Dim lonlatformt As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, headerText, False)

                            ' The format is matched against the radio buttons' caption text, so
                            ' changing those captions changes how positions are read. An unmatched
                            ' value gives format 0.
                            If lonlatformt = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Text Then
                                latlogFormat = 1
                            ElseIf lonlatformt = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Text Then
                                latlogFormat = 2
                            ElseIf lonlatformt = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Text Then
                                latlogFormat = 3
                            Else
                                latlogFormat = 0
                            End If

                            ' Upper-casing makes a file ending in "bed" follow the bed-load branch
                            ' too.
                            Dim layer As String = fn.Substring(fn.Length - 3).ToUpper

                            ' Stored at module level and compared exactly with the pressure-sensor
                            ' resource for every line.
                            SuisinMethod = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SuisinMethod, headerText, False)

                            ' For example, a pressure of 2.5 becomes 2500 in a metre file and 25
                            ' otherwise. The range factor is set to 100 again here for metre
                            ' files, matching the earlier setting.
                            Dim presUnit As Single = 1.0F
                            If GetHeaderTextValue(
                                    My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, headerText, False).ToLower = "m" Then
                                rangeScaleFactor = 100
                                presUnit = 1000.0F
                            Else
                                presUnit = 10.0F
                            End If

                            ' Column layout: 0 time, 1 east, 2 north, 3 latitude, 4 longitude, 5
                            ' pressure or bottom-track depth, 6 direction, 7–10 speed, N, E and Z,
                            ' 14 ABT. A line with too few fields throws and ends the load. A field
                            ' that fails TryParse leaves 0.
                            For lineIndex = 0 To totlaEnsNum - 1

                                ' The split is a plain comma split with no quoting, so a field
                                ' containing a comma moves every later column one place to the
                                ' right.
                                ens = bodyText(lineIndex).Split(New Char() {CChar(",")})

                                '測定時刻の読み込み
                                DateTime.TryParse(ens(0), tempVectorTextData.ADCPClock(lineIndex))

                                ' This compares the whole header value exactly, while the
                                ' *_track_text flags above use Contains. A header that only
                                ' contains a mode name fills no cumulative columns here.
                                If trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_NONE Then
                                    'リスト表示
                                    ens = bodyText(lineIndex).Split(New Char() {CChar(",")})

                                ElseIf trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT Then

                                    '単位が㎝表記と仮定
                                    ens = bodyText(lineIndex).Split(New Char() {CChar(",")})

                                    ' Setting Checked on every line only changes the control on
                                    ' the first line, because the value stays True afterwards.
                                    _MainForm.RadioButtonDrawBT.Checked = True

                                    ' Column 1 is east and column 2 is north, and both are stored
                                    ' as running totals. The step values are taken from these by
                                    ' subtraction further down.
                                    Single.TryParse(ens(1), tempVectorTextData.ΣBTdis_E(lineIndex))
                                    Single.TryParse(ens(2), tempVectorTextData.ΣBTdis_N(lineIndex))

                                ElseIf trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA Or
                                        trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA Then

                                    ens = bodyText(lineIndex).Split(New Char() {CChar(",")})

                                    '単位が㎝表記と仮定
                                    _MainForm.RadioButtonDrawGGA.Checked = True

                                    ' GGA-tracked files also write columns 1 and 2 into the
                                    ' bottom-track totals. The GGA totals themselves are built
                                    ' from the latitude and longitude further down.
                                    Single.TryParse(ens(1), tempVectorTextData.ΣBTdis_E(lineIndex))
                                    Single.TryParse(ens(2), tempVectorTextData.ΣBTdis_N(lineIndex))
                                ElseIf trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG Then
                                    'VTG

                                    ens = bodyText(lineIndex).Split(New Char() {CChar(",")})

                                    _MainForm.RadioButtonDrawVTG.Checked = True

                                    ' These arrays exist here, because an exact match with the VTG
                                    ' value also makes the Contains test that allocated them
                                    ' succeed.
                                    Single.TryParse(ens(1), tempVectorTextData.ΣVTGdis_E(lineIndex))
                                    Single.TryParse(ens(2), tempVectorTextData.ΣVTGdis_N(lineIndex))
                                    Pblc.HasAnyVTGData = True
                                End If

                                ' Pressure is scaled by presUnit (1000 for metre files, 10
                                ' otherwise). BT_Ave is scaled later by rangeScaleFactor.
                                If SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
                                    Single.TryParse(ens(5), tempVectorTextData.Pressure(lineIndex))
                                    tempVectorTextData.Pressure(lineIndex) *= presUnit
                                Else
                                    ' In files that do not use the pressure sensor, column 5 is
                                    ' read as the bottom-track depth instead of pressure.
                                    Single.TryParse(ens(5), tempVectorTextData.BT_Ave(lineIndex))
                                End If

                                '単位を調べて緯度普通にしといて
                                ConvertLatLog(latlogFormat,
                                              ens(3),
                                              ens(4),
                                              tempVectorTextData.GgaLat(lineIndex),
                                              tempVectorTextData.GgaLog(lineIndex))

                                ' BED files have cntr 0, so direction goes to column 0. Bed-load
                                ' speeds are not divided by velScaleFactor.
                                If layer = "BED" Then
                                    '河床底質
                                    Single.TryParse(ens(6), tempVectorTextData.Ryukou(lineIndex, cntr))
                                    ' For bed-load files columns 7, 8 and 9 are speed, north and
                                    ' east. The layer velocity arrays stay unfilled for these
                                    ' files.
                                    Single.TryParse(ens(7), tempVectorTextData.BedLoadVel(lineIndex))
                                    Single.TryParse(ens(8), tempVectorTextData.BedLoadVel_N(lineIndex))
                                    Single.TryParse(ens(9), tempVectorTextData.BedLoadVel_E(lineIndex))

                                Else
                                    '流向
                                    Single.TryParse(ens(6), tempVectorTextData.Ryukou(lineIndex, cntr))

                                    '流速
                                    Single.TryParse(ens(7), tempVectorTextData.Vel(lineIndex, cntr))
                                    Single.TryParse(ens(8), tempVectorTextData.VelN(lineIndex, cntr))
                                    Single.TryParse(ens(9), tempVectorTextData.VelE(lineIndex, cntr))
                                    Single.TryParse(ens(10), tempVectorTextData.VelZ(lineIndex, cntr))

                                    'to cm/s
                                    If tempVectorTextData.Vel(lineIndex, cntr) <> 9999 Then
                                        tempVectorTextData.Vel(lineIndex, cntr) /= velScaleFactor
                                    End If
                                    If tempVectorTextData.VelN(lineIndex, cntr) <> 9999 Then
                                        tempVectorTextData.VelN(lineIndex, cntr) /= velScaleFactor
                                    End If
                                    If tempVectorTextData.VelE(lineIndex, cntr) <> 9999 Then
                                        tempVectorTextData.VelE(lineIndex, cntr) /= velScaleFactor
                                    End If
                                    If tempVectorTextData.VelZ(lineIndex, cntr) <> 9999 Then
                                        tempVectorTextData.VelZ(lineIndex, cntr) /= velScaleFactor
                                    End If

                                    ' Column 14 goes to ABTverticalAVE when the file has no layer
                                    ' number. For layer n it goes to ABTave column n − 1, and it
                                    ' also goes to AbtData(0, line, n).
                                    If cntr = 0 Then

                                        Single.TryParse(ens(14), tempVectorTextData.ABTverticalAVE(lineIndex))

                                    Else
                                        ' For example, layer 1 writes ABTave column 0 and layer 3
                                        ' writes column 2.
                                        Single.TryParse(ens(14), tempVectorTextData.ABTave(lineIndex, cntr - 1))
                                    End If

                                    Dim abtText As String = ens(14)
                                    Dim abtValue As Single = tempVectorTextData.AbtData(0, lineIndex, cntr)
                                    ' TryParse sets abtValue to 0 when the text does not parse, so
                                    ' a failed field writes 0 into the array rather than keeping
                                    ' its earlier value.
                                    Single.TryParse(abtText, abtValue)

                                    tempVectorTextData.AbtData(0, lineIndex, cntr) = abtValue

                                End If

                                ' The first line is the baseline, so its time and step distances
                                ' are zero.
                                If lineIndex = 0 Then

                                    tempVectorTextData.ProgTime_sec(lineIndex) = 0
                                    tempVectorTextData.BTdis_E(lineIndex) = 0
                                    tempVectorTextData.BTdis_N(lineIndex) = 0

                                    tempVectorTextData.GGAdis_E(lineIndex) = 0
                                    tempVectorTextData.GGAdis_N(lineIndex) = 0
                                Else

                                    ' From the second line on, each line is compared with the one
                                    ' before it, so the order of lines in the file is the time
                                    ' order.
                                    adcptime = tempVectorTextData.ADCPClock(lineIndex)

                                    aftertime = tempVectorTextData.ADCPClock(lineIndex - 1)

                                    ' Only hour, minute, second and hundredths are passed (250 ms
                                    ' becomes 25), so the date part of the clock is not used.
                                    tempVectorTextData.ProgTime_sec(lineIndex) =
                                        GetΔtime(
                                        aftertime.Hour, aftertime.Minute, aftertime.Second, aftertime.Millisecond / 10,
                                        adcptime.Hour, adcptime.Minute, adcptime.Second, adcptime.Millisecond / 10)

                                    ' The per-line step is the difference between consecutive
                                    ' cumulative values.
                                    tempVectorTextData.BTdis_E(lineIndex) = tempVectorTextData.ΣBTdis_E(lineIndex) - tempVectorTextData.ΣBTdis_E(lineIndex - 1)
                                    tempVectorTextData.BTdis_N(lineIndex) = tempVectorTextData.ΣBTdis_N(lineIndex) - tempVectorTextData.ΣBTdis_N(lineIndex - 1)

                                    ' btdis is the bottom-track step length and ryuuk its
                                    ' direction. Both are only filled when a missing fix has to be
                                    ' estimated.
                                    Dim btdis As Single
                                    Dim ryuuk As Single

                                    ' A line with a zero latitude or longitude is dead-reckoned
                                    ' from the previous position, using the bottom-track step
                                    ' length and direction. Each filled line becomes the
                                    ' "previous" for the next one, so a run of missing fixes is
                                    ' chained from the last real fix. If the previous position is
                                    ' also zero, the line stays at zero.
                                    If tempVectorTextData.GgaLat(lineIndex) = 0 Or tempVectorTextData.GgaLog(lineIndex) = 0 Then

                                        If tempVectorTextData.GgaLat(lineIndex - 1) <> 0 And tempVectorTextData.GgaLog(lineIndex - 1) <> 0 Then

                                            ' For example, an east step of 3 and a north step of 4
                                            ' give a length of 5, which is passed on as 5 / 1852.
                                            btdis = Math.Sqrt((tempVectorTextData.BTdis_E(lineIndex) ^ 2) + (tempVectorTextData.BTdis_N(lineIndex) ^ 2))
                                            ryuuk = Fun_Ryuukou(tempVectorTextData.BTdis_E(lineIndex), tempVectorTextData.BTdis_N(lineIndex))

                                            ' The new latitude uses only the previous latitude.
                                            ' The new longitude also needs the previous latitude,
                                            ' because both read from the previous line.
                                            tempVectorTextData.GgaLat(lineIndex) = DRlat1(tempVectorTextData.GgaLat(lineIndex - 1), ryuuk, btdis / 1852, True)
                                            tempVectorTextData.GgaLog(lineIndex) = DRlong1(tempVectorTextData.GgaLat(lineIndex - 1), tempVectorTextData.GgaLog(lineIndex - 1), ryuuk, btdis / 1852, True)
                                        Else

                                            tempVectorTextData.GgaLat(lineIndex) = 0
                                            tempVectorTextData.GgaLog(lineIndex) = 0
                                        End If

                                    End If

                                    ' The east part is measured along the current latitude between
                                    ' the two longitudes, and the north part along the current
                                    ' longitude between the two latitudes. The signs come from
                                    ' comparing coordinates below. The same 1852 factor as the
                                    ' dead reckoning above keeps both on one scale.
                                    If tempVectorTextData.GgaLat(lineIndex - 1) <> 0 And tempVectorTextData.GgaLog(lineIndex - 1) <> 0 Then
                                        ' The result is multiplied by the same 1852 that divided
                                        ' the step above. A drop in longitude or latitude then
                                        ' turns the east or north part negative.
                                        tempVectorTextData.GGAdis_E(lineIndex) = GetDistance(tempVectorTextData.GgaLat(lineIndex), tempVectorTextData.GgaLog(lineIndex - 1), tempVectorTextData.GgaLat(lineIndex), tempVectorTextData.GgaLog(lineIndex), True) * 1852
                                        tempVectorTextData.GGAdis_N(lineIndex) = GetDistance(tempVectorTextData.GgaLat(lineIndex - 1), tempVectorTextData.GgaLog(lineIndex), tempVectorTextData.GgaLat(lineIndex), tempVectorTextData.GgaLog(lineIndex), True) * 1852
                                        If tempVectorTextData.GgaLog(lineIndex) < tempVectorTextData.GgaLog(lineIndex - 1) Then
                                            tempVectorTextData.GGAdis_E(lineIndex) *= -1
                                        End If
                                        If tempVectorTextData.GgaLat(lineIndex) < tempVectorTextData.GgaLat(lineIndex - 1) Then
                                            tempVectorTextData.GGAdis_N(lineIndex) *= -1
                                        End If
                                    Else
                                        tempVectorTextData.GGAdis_E(lineIndex) = 0
                                        tempVectorTextData.GGAdis_N(lineIndex) = 0
                                    End If

                                    tempVectorTextData.ΣGGAdis_E(lineIndex) = tempVectorTextData.ΣGGAdis_E(lineIndex - 1) + tempVectorTextData.GGAdis_E(lineIndex)
                                    tempVectorTextData.ΣGGAdis_N(lineIndex) = tempVectorTextData.ΣGGAdis_N(lineIndex - 1) + tempVectorTextData.GGAdis_N(lineIndex)

                                    ' This adds step lengths, so it is path length and not
                                    ' straight-line distance. For example, steps of (3,4) and then
                                    ' (−3,−4) total 10, although the end point is back at the
                                    ' start.
                                    tempVectorTextData.ΣBTdis(lineIndex) = tempVectorTextData.ΣBTdis(lineIndex - 1) + Math.Sqrt(tempVectorTextData.BTdis_N(lineIndex) ^ 2 + tempVectorTextData.BTdis_E(lineIndex) ^ 2)
                                    tempVectorTextData.ΣGGAdis(lineIndex) = tempVectorTextData.ΣGGAdis(lineIndex - 1) + Math.Sqrt(tempVectorTextData.GGAdis_N(lineIndex) ^ 2 + tempVectorTextData.GGAdis_E(lineIndex) ^ 2)

                                    ' HasAnyVTGData was set from VTGtrack_text for this file in
                                    ' the header step. The VTG arrays were allocated under the
                                    ' same flag, so they exist whenever this runs.
                                    If Pblc.HasAnyVTGData = True Then

                                        ' The VTG steps come from the cumulative columns the same
                                        ' way as the bottom-track steps.
                                        tempVectorTextData.VTGdis_E(lineIndex) = tempVectorTextData.ΣVTGdis_E(lineIndex) - tempVectorTextData.ΣVTGdis_E(lineIndex - 1)
                                        tempVectorTextData.VTGdis_N(lineIndex) = tempVectorTextData.ΣVTGdis_N(lineIndex) - tempVectorTextData.ΣVTGdis_N(lineIndex - 1)

                                        tempVectorTextData.ΣVTGdis(lineIndex) = tempVectorTextData.ΣVTGdis(lineIndex - 1) + Math.Sqrt(tempVectorTextData.VTGdis_N(lineIndex) ^ 2 + tempVectorTextData.VTGdis_E(lineIndex) ^ 2)
                                    End If
                                End If

                                ' This runs for every line. In pressure-sensor files BT_Ave was
                                ' never filled, so it stays 0.
                                tempVectorTextData.BT_Ave(lineIndex) *= rangeScaleFactor

                            Next

                            ' The value stored is the layer number parsed from the file name, or 0
                            ' for bed and unnumbered files.
                            tempVectorTextData.CellNumber = cntr
                            'pd0データの格納
                            If hokanFirst = True Or index1 = myDGV.RowCount - 1 Or fileIndex = 0 Then

                                ' The layer count in the processing data comes from the header,
                                ' not from the number of files loaded.
                                tempProcessingData.NumberCell = layerNum

                                '追跡モード
                                If IssenTracktext = True Then

                                    Pblc.HasBottomTrackData = False

                                Else
                                    Pblc.HasBottomTrackData = True

                                End If

                                ' Only the exact value "Up" counts as up-looking. Any other value,
                                ' including a missing one, is treated as down, and LookingFirst
                                ' becomes 1.
                                If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, headerText, False) = "Up" Then
                                    _MainForm.RadioButton_ConterX_Jikan.Checked = True
                                    _MainForm.RadioButton_ConterX_Kyori.Enabled = False

                                End If

                                ' The up and down flags in cfg2 are always set as opposites from
                                ' this one header value.
                                Dim under As Boolean = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, headerText, False) = "Up"

                                If under Then
                                    _MainForm.RadioButton_SensorDirection_Up.Checked = True
                                    tempProcessingData.LookingFirst = 2
                                Else
                                    _MainForm.RadioButton_SensorDirection_Down.Checked = True
                                    tempProcessingData.LookingFirst = 1
                                End If
                                cfg2.SensorDirection_Up = under
                                cfg2.SensorDirection_Down = Not under

                                Dim tostol() As String = bodyText(0).Split(New Char() {CChar(",")})

                                ' Every layer starts selected, using indices 0 to layerNum − 1.
                                ReDim tempProcessingData.CellSelected(layerNum - 1)

                                For i4 As Integer = 0 To layerNum - 1
                                    tempProcessingData.CellSelected(i4) = 1
                                Next

                                ' Each file array is passed to CopyArrayData as the source, with
                                ' its processing-data counterpart as the destination.
                                CopyArrayData(tempVectorTextData.ADCPClock, tempProcessingData.ADCPClock)
                                CopyArrayData(tempVectorTextData.ΣBTdis, tempProcessingData.ΣBTdis)
                                CopyArrayData(tempVectorTextData.ΣBTdis_E, tempProcessingData.ΣBTdis_E)
                                CopyArrayData(tempVectorTextData.ΣBTdis_N, tempProcessingData.ΣBTdis_N)

                                CopyArrayData(tempVectorTextData.ΣVTGdis, tempProcessingData.ΣVTGdis)
                                CopyArrayData(tempVectorTextData.ΣVTGdis_E, tempProcessingData.ΣVTGdis_E)
                                CopyArrayData(tempVectorTextData.ΣVTGdis_N, tempProcessingData.ΣVTGdis_N)

                                CopyArrayData(tempVectorTextData.ΣGGAdis, tempProcessingData.ΣGGAdis)
                                CopyArrayData(tempVectorTextData.ΣGGAdis_E, tempProcessingData.ΣGGAdis_E)
                                CopyArrayData(tempVectorTextData.ΣGGAdis_N, tempProcessingData.ΣGGAdis_N)

                                CopyArrayData(tempVectorTextData.GgaLat, tempProcessingData.GgaLat)
                                CopyArrayData(tempVectorTextData.GgaLog, tempProcessingData.GgaLog)

                                CopyArrayData(tempVectorTextData.Vel, tempProcessingData.Vel)
                                CopyArrayData(tempVectorTextData.VelN, tempProcessingData.VelN)
                                CopyArrayData(tempVectorTextData.VelE, tempProcessingData.VelE)
                                CopyArrayData(tempVectorTextData.Ryukou, tempProcessingData.Ryukou)
                                CopyArrayData(tempVectorTextData.VelZ, tempProcessingData.VelZ)
                                '基本ここまで

                                CopyArrayData(tempVectorTextData.BedLoadVel, tempProcessingData.BedLoadVel)
                                CopyArrayData(tempVectorTextData.BedLoadVel_N, tempProcessingData.BedLoadVel_N)
                                CopyArrayData(tempVectorTextData.BedLoadVel_E, tempProcessingData.BedLoadVel_E)

                                '------------------------------- 追加 ADCP内平均処理 2015/06/24 
                                CopyArrayData(tempVectorTextData.ABTave, Pblc.ABTave)   'VB6_ABTave
                                CopyArrayData(tempVectorTextData.ABTverticalAVE, Pblc.ABTverticalAVE)   'VB6_ABTave
                                CopyArrayData(tempVectorTextData.AbtData, abtdata)   'VB6_abdata

                                CopyArrayData(tempVectorTextData.ProgTime_sec, tempProcessingData.ProgTime_sec)
                                CopyArrayData(tempVectorTextData.BTdis_E, tempProcessingData.BTdis_E)
                                CopyArrayData(tempVectorTextData.BTdis_N, tempProcessingData.BTdis_N)
                                CopyArrayData(tempVectorTextData.GGAdis_E, tempProcessingData.GGAdis_E)
                                CopyArrayData(tempVectorTextData.GGAdis_N, tempProcessingData.GGAdis_N)
                                CopyArrayData(tempVectorTextData.CellDepth, tempProcessingData.CellDepth)
                                CopyArrayData(tempVectorTextData.CellRange, tempProcessingData.CellRange)
                                CopyArrayData(tempVectorTextData.BT_Ave, tempProcessingData.BT_Ave)

                                CopyArrayData(tempVectorTextData.Pressure, tempProcessingData.Pressure)

                                ' This is true when any latitude and any longitude are nonzero,
                                ' even if they are on different lines.
                                Dim hasExternGGA As Boolean =
                                    tempProcessingData.GgaLat.Any(Function(lat) lat <> 0) AndAlso
                                    tempProcessingData.GgaLog.Any(Function(lon) lon <> 0)
                                Pblc.HasExternalGGAData = hasExternGGA

                                ' This is the point where a stored file's data becomes the current
                                ' data for the rest of the program.
                                Pblc.finalData = tempProcessingData

                                ' The drawing range is 1-based and runs to the largest line count
                                ' found so far.
                                Pblc.DrawStartEns = 1
                                Pblc.DrawEndEns = Pblc.TotalEnsNum

                                'under-ship
                                If _MainForm.RadioButton_SensorDirection_Down.Checked = True Then
                                    Pblc.ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                                    Pblc.ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                                    Pblc.ConterInfo.CanDrawBottomLine = _MainForm.CheckBox_DisplayBottomLine.Checked
                                    Pblc.ConterInfo.CanDrawBottomArea = _MainForm.CheckBox_DisplayBottomDraw.Checked
                                Else
                                    Pblc.ConterInfo.CanDrawSidelobeLine = _MainForm.CheckBox_DisplaySidelobe.Checked
                                    Pblc.ConterInfo.CanSidelobeDownCut = _MainForm.CheckBox_SideCut.Checked
                                    Pblc.ConterInfo.CanDrawSurfaceLine = _MainForm.CheckBox_DisplaySurfaceLine.Checked
                                    Pblc.ConterInfo.CanDrawAirMasking = _MainForm.CheckBox_DisplayAirMasking.Checked
                                End If

                                ' The header lines of the stored file are passed on for display.
                                DisplayLoadFileInfoFromText(headerText)

                                _MainForm.DisplaySelectBin()

                                ' A file without a layer number turns on the all-layer average.
                                If cntr <> 0 Then
                                    _MainForm.CheckBox_ZensoHeikin.Checked = False
                                Else
                                    _MainForm.CheckBox_ZensoHeikin.Checked = True
                                End If

                                ' The bin selector is cleared and locked after DisplaySelectBin
                                ' has filled it.
                                _MainForm.ComboBox_SelectBin.SelectedIndex = -1
                                _MainForm.ComboBox_SelectBin.Text = String.Empty
                                _MainForm.ComboBox_SelectBin.Enabled = False

                                '観測設定****************************************************

                                _MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
                                _MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1
                                _MainForm.TextBox_Ensemble_Start.Text = "1"
                                _MainForm.TextBox_Ensemble_End.Text = Pblc.TotalEnsNum.ToString
                                _MainForm.HScrollBar_Ensemble_Start.Value = 1
                                _MainForm.HScrollBar_Ensemble_End.Value = Pblc.TotalEnsNum

                                '初期表示は全層
                                Pblc.TsVectorFormInfo.StartLayer = DrawTSVector.ComboBox_VecStartSou.SelectedIndex
                                Pblc.TsVectorFormInfo.EndLayer = DrawTSVector.ComboBox_VecEndSou.SelectedIndex
                                ' Holds the path of the last stored file, which a later call reads
                                ' when it tests LoadFilePath.
                                Pblc.LoadFilePath = filePath

                            End If

                            ' With fragTSVECTOR set, this adds the same object once per file, so
                            ' every entry in the list refers to one shared instance. Otherwise
                            ' each file gets its own instance.
                            Pblc.VectorTextDataList.Add(tempVectorTextData)

                            'クリックアクション
                            myCellNumber(index1) = cntr

                            ' This is reached only for TVEC files that were read without an
                            ' exception.
                            fileIndex += 1
                        End If
                    End If
                Next

                ' The BED decision reads vectorLayer, not the per-file layer string used in the
                ' loop.
                Dim triBEDlayer As Boolean = vectorLayer = "BED"

                ' This is true when external GGA data exists or the layer is BED.
                Pblc.HasGGAsomething = If(Pblc.HasExternalGGAData, True, triBEDlayer)
                '毎度何かしらがある場合

                _MainForm.CheckBox_BedloadVel.Checked = triBEDlayer

                ' For bed-load data only GGA drawing stays enabled and is selected. The VTG
                ' button's enabled state is not changed in this branch.
                If triBEDlayer = True Then
                    _MainForm.RadioButtonDrawBT.Enabled = False
                    _MainForm.RadioButtonDrawGGA.Enabled = True
                    _MainForm.RadioButtonDrawCombo.Enabled = False

                    _MainForm.RadioButtonDrawGGA.Checked = True
                Else
                    ' Each drawing mode is enabled only when its data flag is set, so a flag left
                    ' False by the last relevant file disables that mode.
                    _MainForm.RadioButtonDrawBT.Enabled = Pblc.HasBottomTrackData
                    _MainForm.RadioButtonDrawGGA.Enabled = Pblc.HasExternalGGAData
                    _MainForm.RadioButtonDrawVTG.Enabled = Pblc.HasAnyVTGData

                    ' With no GGA source, bottom track becomes the selected drawing mode.
                    If Pblc.HasGGAsomething = False Then
                        _MainForm.RadioButtonDrawGGA.Checked = False
                        _MainForm.RadioButtonDrawBT.Checked = True
                    End If
                    ' Counts the tracking sources available. For example, bottom track plus GGA
                    ' gives 2, which enables the combined view.
                    Dim numTracking As Integer = 0

                    If Pblc.HasBottomTrackData Then
                        numTracking += 1
                    End If
                    If Pblc.HasGGAsomething Then
                        numTracking += 1
                    End If
                    If Pblc.HasAnyVTGData Then
                        numTracking += 1
                    End If

                    ' The combined view needs at least two tracking sources.
                    If 2 <= numTracking Then
                        _MainForm.RadioButtonDrawCombo.Enabled = True
                    Else
                        _MainForm.RadioButtonDrawCombo.Enabled = False
                    End If
                End If

                ' These selections follow the last loaded file's tracking header and run after the
                ' enabled states are set. They take precedence over the choice made in the
                ' branches above.
                If trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT Then
                    _MainForm.RadioButtonDrawBT.Checked = True
                End If
                If trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA Then
                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If
                If trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA Then

                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If
                If trackOutputText = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG Then

                    _MainForm.RadioButtonDrawVTG.Checked = True
                End If

                ' Called with the last loaded file's tracking header after the radio buttons are
                ' set.
                selectTracking(trackOutputText)

                ' The side-lobe cut value is copied from the form into cfg2 before the form state
                ' is pushed to the items.
                cfg2.valSideLobeCut = _MainForm.valSideLobeCut.Value

                ' Runs after the controls above have been set, so it sees their final states.
                MainFormAction.UI2Item()

                ' The multi-file canvas is only set up when IsTeiten is False.
                If Pblc.IsTeiten = False Then
                    Initialize_CanvasTextMulti()
                End If

            End With
            'ここまで**************************************************

        Catch ex As Exception
            '読み込みエラーの原因はファイルフォーマットにある i.e.表示を確認する。
            myFnc.WriteLog(ex)
        Finally
            ' This runs on success and on failure, so later calls never see a load that is stuck
            ' in progress.
            _isLoading = False
        End Try

    End Sub
#End Region
End Module
