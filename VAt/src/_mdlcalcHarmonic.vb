' Runs a least-squares tidal harmonic analysis on one or more exported text files of 10-minute
' records. For each file it writes a CSV of constituent amplitudes, phases and current-ellipse
' values, and it writes one combined CSV for all files. Harmonic_single and Harmonic_batch drive
' the flow: file names go into the 1-based chowaFilename/chowaFolderPath slots, TextReadforHarm
' parses a file into Pblc.finalData, HanteiHarm checks record count and timing, and ChowaBunkai
' samples every sixth record and calls RUN0 to RUN6 in that order. The RUN steps share module
' state that ChowaBunkai sets (_MM, _NW, _centerIndex, _analysisPattern) and write through
' _analysisResultFileWriter. The combined writer stays open across a batch and is closed after the
' last file or on failure.
Imports System.IO
Imports System.Text

Module _mdlcalcHarmonic

	'MM：分潮の数（サイズ）
	Private Const MM15 As Integer = 10

	'MM：分潮の数（サイズ）
	Private Const MM30 As Integer = 13

	'MM：分潮の数（サイズ）
	Private Const MM365 As Integer = 60

	''' <summary>
	''' Upper bound of the per-ensemble work arrays in ChowaBunkai; HanteiHarm requires one ensemble
	''' more than this (2166) for the 15-day case.
	''' </summary>
	Private Const NW15 As Integer = 2165

	''' <summary>
	''' Same role for the 30-day case, where HanteiHarm requires 4326 ensembles.
	''' </summary>
	Private Const NW30 As Integer = 4325

	''' <summary>
	''' Last ensemble index the sampling loop may reach; stepping by 6 from 0, the last index
	''' actually used is 2160.
	''' </summary>
	Private Const MAX_MINUTE_DATA_COUNT_15 As Integer = 2165

	Private Const MAX_MINUTE_DATA_COUNT_30 As Integer = 4325

	''' <summary>
	''' Number of samples taken at every sixth ensemble: 0, 6, ..., 2160 gives 2160 / 6 + 1 = 361,
	''' the N that RUN1 and RUN2 assume.
	''' </summary>
	Private Const MAX_HOUR_DATA_COUNT_15 As Integer = 361

	''' <summary>
	''' 30-day count: 0, 6, ..., 4320 gives 4320 / 6 + 1 = 721.
	''' </summary>
	Private Const MAX_HOUR_DATA_COUNT_30 As Integer = 721

	''' <summary>
	''' Values for the third analysis option; HanteiHarm has no count rule for it.
	''' </summary>
	Private Const NW365 As Integer = 53000

	Private Const MAX_MINUTE_DATA_COUNT_365 As Integer = 53000

	Private Const MAX_HOUR_DATA_COUNT_365 As Integer = 8784

	''' <summary>
	''' Middle of the 361 samples: index 181 has 180 samples on each side, so RUN1 and RUN2 work on
	''' times -180 to 180 steps, symmetric about zero.
	''' </summary>
	Private Const CENTER_INDEX_15 As Integer = 181

	''' <summary>
	''' Middle of 721 samples, 360 on each side.
	''' </summary>
	Private Const CENTER_INDEX_30 As Integer = 361

	''' <summary>
	''' Half of MAX_HOUR_DATA_COUNT_365.
	''' </summary>
	Private Const CENTER_INDEX_365 As Integer = 4392

	''' <summary>
	''' Degree-to-radian factor (π / 180): angles in this module are kept in degrees and multiplied
	''' by it just before Math.Sin or Math.Cos.
	''' </summary>
	Private Const PI As Single = 0.017453292F

	''' <summary>
	''' True only while TextReadforHarm is parsing; its Finally resets it even when parsing throws.
	''' </summary>
	Public _isLoading As Boolean = False

	''' <summary>
	''' MM：分潮の数（サイズ）
	''' </summary>
	''' <remarks></remarks>
	Private _MM As Integer = MM15

	''' <summary>
	''' NW: 計算に使うデータ数
	''' </summary>
	''' <remarks></remarks>
	Private _NW As Integer = NW15
	''' <summary>
	''' 読み込みファイル
	''' </summary>
	''' <remarks></remarks>
	Private _picthFileReader As StreamReader = Nothing

	''' <summary>
	''' 出力ファイル(結果)
	''' </summary>
	''' <remarks></remarks>
	Private _analysisResultFileWriter As StreamWriter = Nothing

	''' <summary>
	''' 出力ファイル(全結果)
	''' </summary>
	''' <remarks></remarks>
	Private _allAnalysisFileWriter As StreamWriter = Nothing

	''' <summary>
	''' ファイルの読込/書出し用エンコーディングオブジェクト
	''' </summary>
	''' <remarks></remarks>
	Private _sjisEncoding As Encoding = Encoding.GetEncoding("Shift_JIS")

	''' <summary>
	''' 解析する時間間隔
	''' </summary>
	''' <remarks></remarks>
	Private _analysisPattern As Integer = AnalysisCase.Harm15days

	''' <summary>
	''' 1-based index of the middle sample, set by ChowaBunkai from the analysis length; RUN0 takes
	''' the reference date from this sample and RUN1 measures time from it.
	''' </summary>
	Private _centerIndex As Integer = 0
	Private fragFinal As Boolean
	Private aveRX0 As Single
	Private aveRX1 As Double
	Private aveRX2 As Single
	''' <summary>
	''' aveP averages depth or pressure over every ensemble; aveN and aveE average only non-9999
	''' velocities, so their counts can be lower than the ensemble count.
	''' </summary>
	Private aveP As Single
	Private aveN As Single
	Private aveE As Single
	''' <summary>
	''' Cleared at the start of each TextReadforHarm call and set when it throws; both entry points
	''' test it before HanteiHarm, so a failed parse never reaches the analysis.
	''' </summary>
	Private _harmLoadFailed As Boolean = False

	''' <summary>
	''' Single-file path: the grid's current row becomes slot 1, so ChowaBunkai runs with index 1
	''' and isFinal True, which opens and closes the combined file within the one call.
	''' </summary>
	Public Sub Harmonic_single()
		' Filled by ChowaBunkai through ByRef with the combined-file path, then handed to
		' KanryoHarm.
		Dim ChowaAllOutfile As String = ""

		Readfilename()
		LoadSelectHarmFile()
		' OrElse skips HanteiHarm, and its message box, when the load failed.
		If _harmLoadFailed OrElse HanteiHarm() = False Then
			Exit Sub
		End If

		ChowaBunkai(ChowaAllOutfile, True, 1)
		KanryoHarm(ChowaAllOutfile, 1)

	End Sub

	''' <summary>
	''' Processes every listed file in grid order into one shared combined output; a failed load or
	''' check on any file stops the batch, and CSVs already written for earlier files remain.
	''' </summary>
	Public Sub Harmonic_batch()
		Dim ChowaAllOutfile As String = ""
		If Not MainFormAction.ValidateFileSelect() Then
			MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
			Exit Sub
		End If


		ReadALLfilename()
		IsOpenTextFile = True
		' The file count comes from the text box, not the grid row count; ReadALLfilename reads
		' the same box, so both loops agree.
		Dim filenunm As Integer = CSng(My.Forms._MainForm.TextBox_FileCount.Text)
		' True only on the last pass, so ChowaBunkai keeps the combined writer open between files
		' and closes it after the final one.
		Dim fragFinal As Boolean = False
		For iii = 1 To filenunm
			If iii = filenunm Then
				fragFinal = True
			End If
			' Each pass reloads Pblc.finalData and headerTexts, so ChowaBunkai always works on
			' file iii.
			LoadSelectHarmFileButch(iii)

			If _harmLoadFailed OrElse HanteiHarm() = False Then
				' The combined writer is left open between files, so it must be closed here when
				' the batch stops early.
				If _allAnalysisFileWriter IsNot Nothing Then
					_allAnalysisFileWriter.Close()
					_allAnalysisFileWriter = Nothing
				End If
				Exit Sub
			End If
			ChowaBunkai(ChowaAllOutfile, fragFinal, iii)


		Next
		' KanryoHarm gets the combined path set on the first pass and the number of files.
		KanryoHarm(ChowaAllOutfile, filenunm)
	End Sub

	''' <summary>
	''' Collects every failed rule into one message rather than stopping at the first: enough
	''' ensembles for the chosen length (more than 2165 for 15 days, more than 4325 for 30 days), 10
	''' minutes between the first two records, and a first record at exactly midnight. Only the
	''' first two timestamps are checked for spacing.
	''' </summary>
	Private Function HanteiHarm() As Boolean
		Dim fragH As Boolean = True
		Dim msgH As String = ""
		If cfgHarmonic.Harm15RadioButton.Checked = True Then
			If Pblc.TotalEnsNum < 2166 Then
				fragH = False
				msgH = String.Format(My.Resources.MSGBOX_Harmonic1, Pblc.TotalEnsNum) & vbNewLine & My.Resources.MSGBOX_Harmonic2
			End If
		ElseIf cfgHarmonic.Harm30RadioButton.Checked = True Then
			If Pblc.TotalEnsNum < 4326 Then
				fragH = False
				msgH = String.Format(My.Resources.MSGBOX_Harmonic1, Pblc.TotalEnsNum) & vbNewLine & My.Resources.MSGBOX_Harmonic3
			End If
		End If

		Dim msgT As String = ""
		' DateDiff "n" counts minute boundaries crossed; 00:00 to 00:10 gives 10 and passes, 00:00
		' to 00:05 gives 5 and fails.
		If DateDiff("n", Pblc.finalData.ADCPClock(0), Pblc.finalData.ADCPClock(1)) <> 10 Then
			fragH = False
			msgT = My.Resources.MSGBOX_Harmonic4
		End If

		Dim msgZ As String = ""
		' Any non-zero hour, minute or second fails, e.g. a first record at 00:10:00.
		If Pblc.finalData.ADCPClock(0).Hour <> 0 Or Pblc.finalData.ADCPClock(0).Minute <> 0 Or Pblc.finalData.ADCPClock(0).Second <> 0 Then
			fragH = False
			msgZ = My.Resources.MSGBOX_Harmonic5
		End If

		If fragH = False Then
			MsgBox(msgH & vbNewLine & msgT & vbNewLine & msgZ)
		End If

		Return fragH
	End Function
	''' <summary>
	''' On OK, opens the tide form filled from this run: the combined CSV path, the two coordinate
	''' boxes of the harmonic form, the first and last record dates of the last loaded file, and the
	''' number of files.
	''' </summary>
	Private Sub KanryoHarm(ChowaAllOutfile As String, filenunm As Integer)
		' Cancel only skips the tide form; the analysis files are already written by then.
		If MessageBox.Show(My.Resources.MSGBOX_Harmonic6 & vbNewLine & My.Resources.MSGBOX_Harmonic7, My.Resources.MSGBOX_Harmonic_caption, MessageBoxButtons.OKCancel) = DialogResult.OK Then
			configTide.Show()
			configTide.TargetFileTextBox.Text = ChowaAllOutfile
			' TextBox18 goes to the latitude box and TextBox15 to the longitude box, the same
			' pairing makeHeaderDAta writes into the header.
			configTide.TextBox_Lat.Text = cfgHarmonic.TextBox18.Text
			configTide.TextBox_Lng.Text = cfgHarmonic.TextBox15.Text
			configTide.TextBox1.Text = CInt(Pblc.finalData.ADCPClock(0).Year.ToString)
			configTide.TextBox2.Text = CInt(Pblc.finalData.ADCPClock(0).Month.ToString)
			configTide.TextBox3.Text = CInt(Pblc.finalData.ADCPClock(0).Day.ToString)
			configTide.TextBox6.Text = CInt(Pblc.finalData.ADCPClock.Last.Year.ToString)
			configTide.TextBox5.Text = CInt(Pblc.finalData.ADCPClock.Last.Month.ToString)
			configTide.TextBox4.Text = CInt(Pblc.finalData.ADCPClock.Last.Day.ToString)
			configTide.TextBox7.Text = filenunm
		End If
	End Sub
	''' <summary>
	''' 1-based slots: index 0 is never filled, and slot n holds grid row n - 1 (column 1 file name,
	''' column 4 folder).
	''' </summary>
	Dim chowaFilename(), chowaFolderPath() As String
	'単数の時はリストの今選択してる場所を入れる
	Sub Readfilename()
		ReDim chowaFilename(1)
		ReDim chowaFolderPath(1)
		If _MainForm.DataGridView_FileList.RowCount <> 0 Then
			Dim selectedRowIndex As Integer = _MainForm.DataGridView_FileList.CurrentRow.Index
			Dim selectedFilename As String = _MainForm.DataGridView_FileList(1, selectedRowIndex).Value.ToString()

			' LoadSelectHarmFile takes the file extension from this box.
			cfgHarmonic.TextBox_Harmfile.Text = selectedFilename
			chowaFolderPath(1) = _MainForm.DataGridView_FileList(4, selectedRowIndex).Value.ToString()
			chowaFilename(1) = _MainForm.DataGridView_FileList(1, selectedRowIndex).Value.ToString()
		End If
	End Sub
	'複数の時はリストのファイル数分入れる
	Sub ReadALLfilename()
		' ReDim to the count in the text box; the loop reads that many grid rows, so the grid must
		' have at least that many.
		Dim filenunm As Integer = CSng(My.Forms._MainForm.TextBox_FileCount.Text)
		ReDim chowaFilename(filenunm)
		ReDim chowaFolderPath(filenunm)

		If _MainForm.DataGridView_FileList.RowCount <> 0 Then
			For iii = 1 To filenunm
				' Grid row iii - 1 maps to slot iii, matching the 1-based index Harmonic_batch
				' passes on.
				chowaFolderPath(iii) = _MainForm.DataGridView_FileList(4, iii - 1).Value.ToString()
				chowaFilename(iii) = _MainForm.DataGridView_FileList(1, iii - 1).Value.ToString()
			Next

		End If
	End Sub
	'単数の時

	Public Sub LoadSelectHarmFile()
		' Only a file whose extension is TVEC, in any letter case, is read; for other extensions
		' nothing is parsed and Pblc.finalData keeps its earlier content. The open-file flags are
		' cleared first and set again only after a TVEC read.
		IsOpenBinaryFile = False
		IsOpenTextFile = False
		Dim selectedRowIndex As Integer = _MainForm.DataGridView_FileList.CurrentRow.Index
		Dim fileext As String = Path.GetExtension(My.Forms.cfgHarmonic.TextBox_Harmfile.Text)

		' Substring(1) drops the leading dot before the comparison.
		If fileext.Substring(1).ToUpper = "TVEC" Then
			TextMode = True
			MainFormAction.ChangeControlVisibleByFileType(False)
			TextReadforHarm(1)


			IsOpenTextFile = True
		End If

		My.Forms._MainForm.Activate()
	End Sub
	'複数の時
	Public Sub LoadSelectHarmFileButch(iii As Integer)
		IsOpenBinaryFile = False
		IsOpenTextFile = False
		Dim fileext As String = Path.GetExtension(My.Forms.cfgHarmonic.TextBox_Harmfile.Text)

		fileext.Substring(1).ToUpper()

		TextReadforHarm(iii)

		IsOpenTextFile = True


		My.Forms._MainForm.Activate()
	End Sub
	''' <summary>
	''' Parses one text file into a fresh processingDataClass. Only cell index 1 receives values,
	''' which are the ones the harmonic fit reads. It also stores the whole-record means of
	''' depth/pressure and north/east velocity that the max/min option in ChowaBunkai uses; there the
	''' velocity means also stand in for 9999 (missing) velocities, so no marker enters the fit.
	''' </summary>
	Public Sub TextReadforHarm(iii As Integer)
		' Running totals for the whole-record means stored in aveP, aveN and aveE after the loop.
		Dim aveP1, aveN1, aveE1 As Single
		Dim aveNCount, aveECount As Integer

		' Both flags are set before the Try, so the Finally and the callers always see values from
		' this call.
		_isLoading = True
		_harmLoadFailed = False
		Try
			' Clears the dataset flags from any earlier load so none carries over to this file.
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
			Dim filename As String = chowaFilename(iii)
			Dim FolderPath As String = chowaFolderPath(iii)
			headerTexts = Nothing
			Pblc.Bi_FileName = filename
			Dim filePath As String = Path.Combine(FolderPath, filename)

			' Code page 932 is Shift_JIS, the same encoding the output writers use.
			Dim SHIFT_JIS As Encoding = Encoding.GetEncoding(932)
			Dim filearray = File.ReadAllText(filePath, SHIFT_JIS)

			' For a file that starts with $Header, element 0 is the header block and element 1 the
			' data block.
			Dim splitboth As String() = filearray.Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)
			' Lines are split on Environment.NewLine, so the file's line breaks must match it.
			headerTexts = splitboth(0).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

			Dim readAllLine As String() = splitboth(1).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

			'ユニークスタイル用、空ラインが紛れる場合は排外する
			Dim newReadAllLine As String() = Nothing
			If readAllLine(0).Split(Char.Parse(","))(0) = "Ens" Then
				newReadAllLine = readAllLine
			Else
				Dim readAllLineCount As Integer = UBound(readAllLine)
				ReDim newReadAllLine((readAllLineCount - 1))
				For i As Integer = 0 To readAllLineCount - 1
					newReadAllLine(i) = readAllLine(i + 1)
				Next
			End If

			' Parsed values go into a new object; TotalEnsNum, set just below from the kept line
			' count, sizes every per-ensemble array and is what HanteiHarm checks.
			Dim newFinalldata As New processingDataClass
			Dim fileext As String = Path.GetExtension(filename)
			'ReadAllのデータをクラスに格納する。
			Pblc.TotalEnsNum = newReadAllLine.Length
			Pblc.TotalEnsNumNoAve = newReadAllLine.Length


			' Integer.Parse throws if the layer-count entry is missing or not a number, and the
			' Catch then marks the load as failed.
			Dim LayerCount As Integer = Integer.Parse(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LAYERCOUNT, headerTexts, False))
			newFinalldata.NumberCell = LayerCount
			SuisinMethod = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SuisinMethod, headerTexts, False)

			Dim VelCount As Integer = 0
			' For the exact-case ".Tvec" extension the count comes from the file-count box;
			' otherwise it is the first line's field count minus 7. LayerCount is raised to it so
			' the layer arrays are at least that wide.
			If fileext = ".Tvec" Then
				VelCount = My.Forms._MainForm.TextBox_FileCount.Text
			ElseIf newReadAllLine.Count > 0 Then
				VelCount = newReadAllLine.First.Split(","c).Length - 7
			End If
			If LayerCount < VelCount Then
				LayerCount = VelCount
			End If

			Dim start As Integer = 1
			Dim fragBT As Boolean = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerTexts, False).Contains("BT")
			Dim fragVM As String = String.Empty
			Dim MagFileName As String = Path.GetFileNameWithoutExtension(filePath)
			Dim loadFilename As String = If(String.IsNullOrEmpty(Pblc.LoadFilePath) = False, Path.GetFileNameWithoutExtension(Pblc.LoadFilePath), String.Empty)
			Dim fileextension As String = Path.GetExtension(filePath).Substring(1).ToUpper
			Dim textStyle As Integer = 1
			If fileextension = "TVEC" Then textStyle = 2
			Pblc.TextModeStyle = textStyle

			myFnc.ClearProcessingData(Pblc.finalData)
			Pblc.AverageData = Nothing
			abtdata = Nothing
			Pblc.ABTave = Nothing
			Pblc.ABTverticalAVE = Nothing


			Pblc.HasBottomTrackData = (GetHeaderTextValue(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, headerTexts, False).Contains(My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT))
			Dim directorKey As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, headerTexts, False)
			' An upward observation direction selects the time axis option and disables the
			' distance axis option on the main form.
			If directorKey = "Up" Then
				My.Forms._MainForm.RadioButton_ConterX_Jikan.Checked = True
				My.Forms._MainForm.RadioButton_ConterX_Kyori.Enabled = False
			End If

			' LookingFirst is 2 for an upward sensor and 1 otherwise; cfg2 gets the same choice as
			' a pair of opposite flags.
			Dim sensorDirectoruP As Boolean = If(GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SENSORDIRECTION, headerTexts, False) = "Up", True, False)
			If sensorDirectoruP Then
				My.Forms._MainForm.RadioButton_SensorDirection_Up.Checked = True
				newFinalldata.LookingFirst = 2
			Else
				My.Forms._MainForm.RadioButton_SensorDirection_Down.Checked = True
				newFinalldata.LookingFirst = 1
			End If
			'cfgには上向きか下向きかが入っているだけなので、元shiitaから移し替える。
			cfg2.SensorDirection_Up = sensorDirectoruP
			cfg2.SensorDirection_Down = Not sensorDirectoruP

			Dim VelCount2 As Integer = newReadAllLine(0).Split(Char.Parse(",")).Length
			Dim conVM As Single = 1
			Dim conMB As Single = 1
			' A distance unit of m sets both factors to 100, so depth or pressure 3.25 is stored
			' as 325.
			If GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, headerTexts, False).ToLower = "m" Then
				conVM = 100
				conMB = 100
			Else
				conMB = 1
			End If

			' Every layer is marked selected; only cell index 1 receives data later.
			ReDim newFinalldata.CellRange(LayerCount)
			ReDim newFinalldata.CellSelected(LayerCount - 1)
			start = 1
			For l = 0 To LayerCount - 1
				newFinalldata.CellSelected(l) = 1
			Next

			Dim Layer_str As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_BIN1DIS, headerTexts, False).Replace("cm", String.Empty).Replace("m", String.Empty)
			Dim D_Length As Single = Single.Parse(GetHeaderTextCellDepth(My.Resources.TEXT_OUTPUT_THICKNESS, headerTexts, True))
			ReDim newFinalldata.CellDepth(VelCount, 2)
			Dim firstLayeDepth As Single = (Single.Parse(Layer_str) * conVM / 100)
			Dim HalfLayeDepth As Single = (D_Length / 100 / 2)
			Dim FullLayeDepth As Single = (D_Length / 100)

			Dim conVelunit As Single = 1
			Dim velunit As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, headerTexts, False)
			' With knot as the unit, each valid velocity is divided by 0.01944, so 1.944 becomes
			' 100; 9999 markers are skipped so they can still be recognised.
			If velunit.ToLower = "knot" Then
				conVelunit = 0.01944
			End If

			Dim latFormat As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, headerTexts, False)
			Select Case latFormat
				Case My.Forms._MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Text
				Case My.Forms._MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Text
				Case My.Forms._MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Text
			End Select
			' Per-ensemble arrays have TotalEnsNum entries; two-dimensional ones get LayerCount +
			' 1 columns, so column index 1 is in range.
			ReDim newFinalldata.RealEns(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ADCPClock(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ProgTime_sec(Pblc.TotalEnsNum - 1)


			ReDim newFinalldata.ΣBTdis(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ΣBTdis_N(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ΣBTdis_E(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ΣGGAdis(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ΣGGAdis_N(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.ΣGGAdis_E(Pblc.TotalEnsNum - 1)


			ReDim newFinalldata.BTdis_N(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.BTdis_E(Pblc.TotalEnsNum - 1)

			ReDim newFinalldata.GGAdis_N(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.GGAdis_E(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.GgaLat(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.GgaLog(Pblc.TotalEnsNum - 1)

			ReDim newFinalldata.BT_Ave(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.Pressure(Pblc.TotalEnsNum - 1)

			ReDim newFinalldata.VelN(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.VelE(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.Vel(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.VelSW(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.VelSW2nd(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.VelZ(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.VelErr(Pblc.TotalEnsNum - 1, LayerCount)


			ReDim newFinalldata.BedLoadVel(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.BedLoadVel_N(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.BedLoadVel_E(Pblc.TotalEnsNum - 1)
			ReDim newFinalldata.Echo(3, Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.PersentGood(3, Pblc.TotalEnsNum - 1, LayerCount)
			ReDim newFinalldata.Corrilation(3, Pblc.TotalEnsNum - 1, LayerCount)

			ReDim newFinalldata.Ryukou(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim abtdata(3, Pblc.TotalEnsNum - 1, LayerCount)
			ReDim Pblc.ABTave(Pblc.TotalEnsNum - 1, LayerCount)
			ReDim Pblc.ABTverticalAVE(Pblc.TotalEnsNum - 1)

			ReDim newFinalldata.WaterFlux(Pblc.TotalEnsNum - 1, VelCount)
			Dim splitData As String() = Nothing
			Dim nowADCPClock As DateTime = Nothing
			Dim beforADCPClock As DateTime = Nothing
			MagFileName.Substring(MagFileName.Length - 3).ToUpper()

			' Fields used: 0 timestamp, 5 depth or pressure, 6 to 10 the Ryukou, speed, north,
			' east and vertical values, and 14 the abt value. A field that fails to parse leaves
			' 0, while a line with fewer than 15 fields throws and fails the whole load.
			For i As Integer = 0 To Pblc.TotalEnsNum - 1

				splitData = newReadAllLine(i).Split(Char.Parse(","))

				' When the text is not a date, TryParse stores DateTime.MinValue.
				DateTime.TryParse(splitData(0), newFinalldata.ADCPClock(i))
				'水深を単位をm→cmに変換する。
				If SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
					' Only one of Pressure and BT_Ave is filled per file, chosen by the header's
					' depth method; ChowaBunkai picks its depth series the same way.
					Single.TryParse(splitData(5), newFinalldata.Pressure(i))
					newFinalldata.Pressure(i) *= conMB
				Else
					Single.TryParse(splitData(5), newFinalldata.BT_Ave(i))
				End If


				Single.TryParse(splitData(6), newFinalldata.Ryukou(i, start))
				Single.TryParse(splitData(7), newFinalldata.Vel(i, start))

				Single.TryParse(splitData(8), newFinalldata.VelN(i, start))
				Single.TryParse(splitData(9), newFinalldata.VelE(i, start))


				Single.TryParse(splitData(10), newFinalldata.VelZ(i, start))

				' The 9999 test comes after parsing and before scaling, so a missing value stays
				' exactly 9999.
				If newFinalldata.Vel(i, start) <> 9999.0F Then
					newFinalldata.Vel(i, start) /= conVelunit
				End If
				If newFinalldata.VelN(i, start) <> 9999.0F Then
					newFinalldata.VelN(i, start) /= conVelunit
				End If
				If newFinalldata.VelE(i, start) <> 9999.0F Then
					newFinalldata.VelE(i, start) /= conVelunit
				End If
				If newFinalldata.VelZ(i, start) <> 9999.0F Then
					newFinalldata.VelZ(i, start) /= conVelunit
				End If

				' start is 1 here, so the abt value lands in ABTave column 0.
				If start = 0 Then
					Single.TryParse(splitData(14), Pblc.ABTverticalAVE(i))
				Else
					Single.TryParse(splitData(14), Pblc.ABTave(i, start - 1))
				End If


				Dim ParseNum As String = splitData(14)
				Single.TryParse(ParseNum, abtdata(0, i, start))

				' The first ensemble gets 0 elapsed time; each later one gets the gap from the
				' previous clock through myFnc.GetΔtime, with milliseconds passed divided by 10.
				If i = 0 Then
					newFinalldata.ProgTime_sec(i) = 0
				Else
					nowADCPClock = newFinalldata.ADCPClock(i)
					beforADCPClock = newFinalldata.ADCPClock(i - 1)
					newFinalldata.ProgTime_sec(i) = myFnc.GetΔtime(beforADCPClock.Hour, beforADCPClock.Minute, beforADCPClock.Second, beforADCPClock.Millisecond / 10, nowADCPClock.Hour, nowADCPClock.Minute, nowADCPClock.Second, nowADCPClock.Millisecond / 10)
				End If
				' conVM scales BT_Ave after parsing; under the pressure method BT_Ave was never
				' filled and stays 0.
				newFinalldata.BT_Ave(i) *= conVM

				'平均計算用変数に加算
				aveP1 += If(SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor, newFinalldata.Pressure(i), newFinalldata.BT_Ave(i))
				' The velocity sums skip 9999 and count what they add, while the depth sum above
				' includes every ensemble.
				If newFinalldata.VelN(i, start) <> 9999.0F Then aveN1 += newFinalldata.VelN(i, start) : aveNCount += 1
				If newFinalldata.VelE(i, start) <> 9999.0F Then aveE1 += newFinalldata.VelE(i, start) : aveECount += 1


			Next
			' These are means over all ensembles, not only over the analysed window; the velocity
			' means leave out the 9999 values.
			aveP = aveP1 / Pblc.TotalEnsNum
			aveN = aveN1 / aveNCount
			aveE = aveE1 / aveECount

			'外部GGAデータが存在するかどうか確認する
			Pblc.HasExternalGGAData = If(newFinalldata.GgaLat.Any(Function(p) p <> 0) AndAlso newFinalldata.GgaLog.Any(Function(p) p <> 0), True, False)

			' Assigned only after the whole file has parsed; on failure Pblc.finalData stays the
			' object ClearProcessingData was applied to.
			Pblc.finalData = newFinalldata

			' The draw range covers all ensembles, 1-based.
			Pblc.DrawStartEns = 1
			Pblc.DrawEndEns = Pblc.TotalEnsNum

			' These form updates sit inside the Try, so a failure in them also marks the load as
			' failed.
			DisplayLoadFileInfoFromText(headerTexts)

			My.Forms._MainForm.DisplaySelectBin()

			cfg2.valSideLobeCut = Convert.ToInt32(My.Forms._MainForm.valSideLobeCut.Value)


			MainFormAction.ChangeEnabledControlFromFileLoad(True)
			ChangeEnabledFromLoadTextFile(textStyle)
			Pblc.LoadFilePath = filePath

		Catch ex As Exception
			' Any exception is logged and reported through _harmLoadFailed, never rethrown.
			myFnc.WriteLog(ex)
			_harmLoadFailed = True
		Finally
			_isLoading = False
		End Try


		My.Forms._MainForm.Activate()
	End Sub

	''' <summary>
	''' Header lines of the last parsed file; makeHeaderDAta and RUN6 read it, so TextReadforHarm
	''' must run before ChowaBunkai.
	''' </summary>
	Dim headerTexts As String()

	''' <summary>
	''' Analyses the data now in Pblc.finalData, taking names from slot roopChowa: chooses the table
	''' set, samples every sixth record, runs RUN0 to RUN6 to write the per-file CSV, then appends
	''' this file's block to the combined CSV. ALLOUTFILE is set and the combined writer opened only
	''' when roopChowa is 1; later calls append to the same writer, which closes only when isFinal
	''' is true.
	''' </summary>
	Public Sub ChowaBunkai(ByRef ALLOUTFILE As String, isFinal As Boolean, roopChowa As Integer)
		Dim iikazu As DataGridView = _MainForm.DataGridView_FileList
		Dim foldar1 As String = chowaFolderPath(roopChowa)
		Dim filename1 As String = chowaFilename(roopChowa)
		Dim stficname As String = Path.GetFileNameWithoutExtension(filename1)


		' The third option stores the raw value 2, which AnalysisCase does not name.
		If cfgHarmonic.Harm15RadioButton.Checked Then
			_analysisPattern = AnalysisCase.Harm15days
		ElseIf cfgHarmonic.Harm30RadioButton.Checked Then
			_analysisPattern = AnalysisCase.Harm30days
		ElseIf cfgHarmonic.RadioButton1.Checked Then
			_analysisPattern = 2
		End If
		' TextBox15's value, as ido, is the longitude value RUN5 multiplies by each slot's species
		' number.
		Dim keido As Double = CDbl(cfgHarmonic.TextBox18.Text)
		Dim ido As Double = CDbl(cfgHarmonic.TextBox15.Text)

		Dim t0num As Integer
		Dim tday As Single
		Dim _ArgTime As Single
		Dim IRMAX As Integer
		Dim settings As Integer
		Dim _tideSumKei, _tideSumKeiBairitsu, _annualAve As Single
		Dim JOUSUU(,) As String
		Dim fileCount As Integer

		' _MM and _NW are module fields because the RUN routines size their loops from them; they
		' must be set before the local arrays below are dimensioned.
		Select Case _analysisPattern
			Case AnalysisCase.Harm15days
				_MM = MM15
				_NW = NW15
			Case AnalysisCase.Harm30days
				_MM = MM30
				_NW = NW30
			Case 2
				_MM = MM365
				_NW = NW365
		End Select

		'原流速成分データ
		Dim _timeData(,) As Single = Nothing
		' Local arrays are sized from _MM and _NW and used from index 1; the table arrays are
		' replaced below by literals for the chosen case.
		Dim _tideLev(_MM) As Single
		Dim _filterR(_MM, 4) As Single
		Dim _AaryX(_MM, 3) As Single
		Dim _AaryY(_MM, 4) As Single
		Dim _sokuteiData(2, _NW) As Single
		Dim _AverW(2, _MM) As Single
		Dim _AverD(2, _MM) As Single
		Dim _BnarryX(2, _MM) As Single
		Dim _BnarryY(2, _MM) As Single
		Dim _E(2, _MM) As Single
		Dim _DelT(_MM) As Single
		Dim _CterLev(_MM) As Single
		Dim _A0(2) As Single
		' Per series, RI holds the cosine projections in slots 1 to _MM - 2, the plain sum in _MM
		' - 1, and the sine projections in _MM to 2 * _MM - 3.
		Dim _RI(2, 2 * _MM + 1) As Single
		Dim _ARUFA(_MM, _MM) As Single
		Dim _BETA(_MM, _MM) As Single
		Dim _XA(2, _MM) As Single
		Dim _XB(2, _MM) As Single
		Dim _hight(2, _MM) As Single
		Dim _KA(2, _MM) As Single
		Dim _N(_MM) As Integer
		' Month lengths with index 0 unused; RUN0 changes February to 29 in this array for a year
		' divisible by 4.
		Dim _NDAY(12) As Integer
		Dim _dateData(5, _NW) As Integer
		Dim _Year(_NW) As Integer
		Dim _Month(_NW) As Integer
		Dim _Day(_NW) As Integer
		Dim _Hour(_NW) As Integer
		Dim _Minute(_NW) As Integer
		Dim staLon(3) As Integer
		Dim staLa(3) As Integer
		Dim _workData(_NW) As Single
		Dim _MTxt(_MM) As String
		Dim ALLDATA(100) As String
		Dim ALLDATA2(100) As String

		Dim _toTimeIndex As Integer = 0
		Dim hourDataCount As Integer = 0
		Dim NAME1 As String = "test"
		Dim NAME2 As String = "test2"
		Dim SOU As String = "1soume"
		Dim PDAY As String = "2015-2019"
		' Row numbers and names for the combined table, of which rows 1 to 61 are written;
		' nameNumber maps some of them to RUN6's rows, and the others are written as zeros.
		Dim _taikeiMei As String() = New String() {"", "1,Sa", "2,Ssa", "3,Mm", "4,MSf", "5,Mf", "6,2Q1", "7,σ1", "8,Q1", "9,ρ1", "10,O1", "11,MP1", "12,M1", "13,χ1", "14,π1", "15,P1", "16,S1", "17,K1", "18,ψ1", "19,φ1", "20,θ1", "21,J1", "22,SO1", "23,OO1", "24,OQ2", "25,MNS2", "26,2N2", "27,μ2", "28,N2", "29,ν2", "30,OP2", "31,M2", "32,MKS2", "33,λ2", "34,L2", "35,T2", "36,S2", "37,R2", "38,K2", "39,MSN2", "40,KJ2", "41,2SM2", "42,MO3", "43,M3", "44,SO3", "45,MK3", "46,SK3", "47,MN4", "48,M4", "49,SN4", "50,MS4", "51,MK4", "52,S4", "53,SK4", "54,2MN6", "55,M6", "56,MSN6", "57,2MS6", "58,2MK6", "59,2SM6", "60,MSK6", "61,A0", "62,Long"}

		' 1 takes each sixth value as it is, 2 averages the six values around it, and 3 takes the
		' window's max or min. With none of the three checked, settings stays 0 and no Case fills
		' _sokuteiData, so zeros are fitted.
		If cfgHarmonic.RadioButton2.Checked Then
			settings = 1
		ElseIf cfgHarmonic.RadioButton3.Checked Then
			settings = 2
		ElseIf cfgHarmonic.RadioButton4.Checked Then
			settings = 3
		End If

		_NDAY = New Integer() {0, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}

		Select Case _analysisPattern
			Case AnalysisCase.Harm15days
				' The cap stays 2165 in practice, because HanteiHarm requires at least 2166
				' ensembles for this case.
				_toTimeIndex = MAX_MINUTE_DATA_COUNT_15
				hourDataCount = MAX_HOUR_DATA_COUNT_15
				_centerIndex = CENTER_INDEX_15
				If Pblc.TotalEnsNum <= MAX_MINUTE_DATA_COUNT_15 Then
					_toTimeIndex = Pblc.TotalEnsNum
				End If
				' Sized to _NW here and trimmed to the sample count after the loop.
				ReDim _timeData(2, _NW)
				' Speed of each slot in degrees per sample step (one hour at 10-minute spacing),
				' since RUN1 multiplies it by the step offset. Slot 7 is twice slot 1 (2 x
				' 28.984104 = 57.968208), which RUN5 relies on.
				_tideLev = New Single() {0.0F, 28.984104F, 30.0F, 28.43973F, 15.041069F, 13.943035F, 13.398661F, 57.96821F, 58.984104F, 30.082138F, 14.958931F}
				' Per-slot multiplier of the longitude value in RUN5's phase.
				_N = New Integer() {0, 2, 2, 2, 1, 1, 1, 4, 4, 2, 1}
				' Rows are slots; columns 1 to 4 are the coefficients of 1, cos PR, cos 2PR and
				' cos 3PR in RUN5's factor FF. Rows of 999 belong to slots whose values RUN5
				' overwrites from slot 1.
				_filterR = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F},
					{0.0F, 1.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F},
					{0.0F, 1.006F, 0.115F, -0.0088F, 0.0006F},
					{0.0F, 1.0089F, 0.1871F, -0.0147F, 0.0014F},
					{0.0F, 1.0089F, 0.1871F, -0.0147F, 0.0014F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0241F, 0.2863F, 0.0083F, -0.0015F},
					{0.0F, 1.0F, 0.0F, 0.0F, 0.0F}}
				' Sine coefficients of PR, 2PR and 3PR for RUN5's angle correction UI; the 999
				' rows are overwritten there as well.
				_AaryX = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F},
					{0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F},
					{0.0F, -8.86F, 0.68F, -0.07F},
					{0.0F, 10.8F, -1.34F, 0.19F},
					{0.0F, 10.8F, -1.34F, 0.19F},
					{0.0F, 999.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F},
					{0.0F, -17.74F, 0.68F, -0.04F},
					{0.0F, 0.0F, 0.0F, 0.0F}}
				' Multipliers of RUN5's TF, PO and PE angles, plus a constant in degrees in column
				' 4, for the argument UU.
				_AaryY = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.0F, 2.0F, 0.0F, 0.0F},
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -3.0F, 2.0F, 1.0F, 0.0F},
					{0.0F, 0.0F, 1.0F, 0.0F, 90.0F},
					{0.0F, -2.0F, 1.0F, 0.0F, 270.0F},
					{0.0F, -3.0F, 1.0F, 1.0F, 270.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 0.0F, 2.0F, 0.0F, 0.0F},
					{0.0F, 0.0F, -1.0F, 0.0F, 270.0F}}
			' Same layout with three more slots; slot 10 has 999 factor rows because RUN5 computes
			' its factor and angle by a separate formula.
			Case AnalysisCase.Harm30days
				_toTimeIndex = MAX_MINUTE_DATA_COUNT_30
				hourDataCount = MAX_HOUR_DATA_COUNT_30
				_centerIndex = CENTER_INDEX_30
				If Pblc.TotalEnsNum <= MAX_MINUTE_DATA_COUNT_30 Then
					_toTimeIndex = Pblc.TotalEnsNum
				End If
				' Here _timeData is sized to the sample count directly and trimmed after the loop
				' as well.
				ReDim _timeData(2, hourDataCount)
				_tideLev = New Single() {0.0F, 28.984104F, 30.0F, 28.43973F, 15.041069F, 13.943035F, 13.398661F, 57.96821F, 58.984104F, 27.968208F, 29.528479F, 30.082138F, 14.958931F, 28.512583F}
				_N = New Integer() {0, 2, 2, 2, 1, 1, 1, 4, 4, 2, 2, 2, 1, 2}
				_filterR = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F},
					{0.0F, 1.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F},
					{0.0F, 1.006F, 0.115F, -0.0088F, 0.0006F},
					{0.0F, 1.0089F, 0.1871F, -0.0147F, 0.0014F},
					{0.0F, 1.0089F, 0.1871F, -0.0147F, 0.0014F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0241F, 0.2863F, 0.0083F, -0.0015F},
					{0.0F, 1.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 1.0004F, -0.0373F, 0.0002F, 0.0F}}
				_AaryX = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F},
					{0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F},
					{0.0F, -8.86F, 0.68F, -0.07F},
					{0.0F, 10.8F, -1.34F, 0.19F},
					{0.0F, 10.8F, -1.34F, 0.19F},
					{0.0F, 999.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F},
					{0.0F, -17.74F, 0.68F, -0.04F},
					{0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.14F, 0.0F, 0.0F}}
				_AaryY = New Single(,) {
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -2.0F, 2.0F, 0.0F, 0.0F},
					{0.0F, 0.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -3.0F, 2.0F, 1.0F, 0.0F},
					{0.0F, 0.0F, 1.0F, 0.0F, 90.0F},
					{0.0F, -2.0F, 1.0F, 0.0F, 270.0F},
					{0.0F, -3.0F, 1.0F, 1.0F, 270.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, 999.0F, 0.0F, 0.0F, 0.0F},
					{0.0F, -4.0F, 4.0F, 0.0F, 0.0F},
					{0.0F, -1.0F, 2.0F, -1.0F, 180.0F},
					{0.0F, 0.0F, 2.0F, 0.0F, 0.0F},
					{0.0F, 0.0F, -1.0F, 0.0F, 270.0F},
					{0.0F, -3.0F, 4.0F, -1.0F, 0.0F}}
		End Select

		Dim tempStr As String = String.Empty
		' One pass per call; both loops below use this count.
		fileCount = 1

		Try
			Dim i2 As Integer = 0
			Dim i3 As Integer = 0
			' One row per pass and columns 1 to _MM + 1, all filled by RUN6, the last one with the
			' constant term.
			ReDim JOUSUU(fileCount, _MM + 1)

			' Set on the first call only, where the combined file is opened in that file's
			' folder.
			If roopChowa = 1 Then
				ALLOUTFILE = foldar1 & "\" & "HarmoniALLoutput_harm.csv"
			End If
			' TextReadforHarm fills Pressure only for the pressure-sensor depth method and BT_Ave for
			' the others, so series 0 reads the one that the file's depth method fills.
			Dim depthData() As Single = If(SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor, Pblc.finalData.Pressure, Pblc.finalData.BT_Ave)
			' North and east velocities of the series, with the whole-record mean in place of a 9999
			' (missing) value, so no marker enters the fit.
			Dim velN() As Single = Enumerable.Range(0, Pblc.finalData.VelN.GetLength(0)).Select(Function(k) If(Pblc.finalData.VelN(k, 1) <> 9999.0F, Pblc.finalData.VelN(k, 1), aveN)).ToArray
			Dim velE() As Single = Enumerable.Range(0, Pblc.finalData.VelE.GetLength(0)).Select(Function(k) If(Pblc.finalData.VelE(k, 1) <> 9999.0F, Pblc.finalData.VelE(k, 1), aveE)).ToArray
			' Runs once per call and writes <name>_harm.csv next to the source file, replacing any
			' earlier one.
			For hh = 1 To fileCount
				Dim Akekka As String = foldar1 & "\" & stficname & "_harm.csv"
				_analysisResultFileWriter = New StreamWriter(Akekka, False, _sjisEncoding)


				Dim DPT_DIVIDED_DISTANCE As Integer = 0
				Dim BTVM_Sum1 As Single = 0
				Dim BTVNM_Sum1 As Single = 0
				Dim BTVEM_Sum1 As Single = 0
				Dim BTDenso_Sum1 As Single = 0
				Dim BTDensoN_Sum1 As Single = 0
				Dim BTDensoE_Sum1 As Single = 0
				i3 = 0
				' i2 steps 0, 6, 12, ... and i3 counts samples from 1, so sample i3 is ensemble 6
				' x (i3 - 1); with a cap of 2165 the last i2 is 2160 and i3 ends at 361.
				For i2 = 0 To _toTimeIndex Step 6
					If i2 >= Pblc.TotalEnsNum Then
						Exit For
					End If
					BTDenso_Sum1 = 0
					BTDensoN_Sum1 = 0
					BTDensoE_Sum1 = 0
					'BT平均データ計算
					Select Case settings
						Case 1
							_sokuteiData(0, i2) = depthData(i2)
							_sokuteiData(1, i2) = velN(i2)
							_sokuteiData(2, i2) = velE(i2)

						Case 2
							' The first and capped-end samples have no full window, so they take
							' their own value; elsewhere the window is i2 - 2 to i2 + 3, and since
							' DPT_DIVIDED_DISTANCE is 0 the divisor is 6.
							If i2 = 0 Or i2 = _toTimeIndex Then

								BTVM_Sum1 = depthData(i2)
								BTVNM_Sum1 = velN(i2)
								BTVEM_Sum1 = velE(i2)
								_sokuteiData(0, i2) = BTVM_Sum1
								_sokuteiData(1, i2) = BTVNM_Sum1
								_sokuteiData(2, i2) = BTVEM_Sum1
							Else
								For jj = -2 To 3
									BTVM_Sum1 += depthData(i2 + jj)
									BTVNM_Sum1 += velN(i2 + jj)
									BTVEM_Sum1 += velE(i2 + jj)
								Next
								_sokuteiData(0, i2) = BTVM_Sum1 / (6 - DPT_DIVIDED_DISTANCE)
								_sokuteiData(1, i2) = BTVNM_Sum1 / (6 - DPT_DIVIDED_DISTANCE)
								_sokuteiData(2, i2) = BTVEM_Sum1 / (6 - DPT_DIVIDED_DISTANCE)
							End If
							' Sums are reset after each sample so the next window starts from
							' zero.
							BTVM_Sum1 = 0
							DPT_DIVIDED_DISTANCE = 0
							BTVNM_Sum1 = 0
							BTVEM_Sum1 = 0
						Case 3
							' Keeps the window's extreme on the side of the record mean that the
							' window leans to: above the mean takes the max, otherwise the min.
							' E.g. depths 3, 4, 5, 6, 7, 8 with aveP 4 average 5.5, so 8 is kept.
							If i2 = 0 Or i2 = _toTimeIndex Then

								BTDenso_Sum1 = depthData(i2)
								BTDensoN_Sum1 = velN(i2)
								BTDensoE_Sum1 = velE(i2)
							Else
								Dim bind As Integer = 0
								Dim BTDenso(5) As Single
								Dim BTDensoN(5) As Single
								Dim BTDensoE(5) As Single

								For jj = -2 To 3
									BTDenso(bind) = depthData(i2 + jj)
									BTDensoN(bind) = velN(i2 + jj)
									BTDensoE(bind) = velE(i2 + jj)
									bind += 1
								Next
								If aveP < BTDenso.Average Then
									BTDenso_Sum1 = BTDenso.Max
								Else
									BTDenso_Sum1 = BTDenso.Min
								End If
								If aveN < BTDensoN.Average Then
									BTDensoN_Sum1 = BTDensoN.Max
								Else
									BTDensoN_Sum1 = BTDensoN.Min
								End If
								If aveE < BTDensoE.Average Then
									BTDensoE_Sum1 = BTDensoE.Max
								Else
									BTDensoE_Sum1 = BTDensoE.Min
								End If
							End If

							_sokuteiData(0, i2) = BTDenso_Sum1
							_sokuteiData(1, i2) = BTDensoN_Sum1
							_sokuteiData(2, i2) = BTDensoE_Sum1

							BTDenso_Sum1 = 0
							BTDensoN_Sum1 = 0
							BTDensoE_Sum1 = 0
					End Select
					i3 += 1

					' Date parts are stored per sample; RUN0 and RUN5 read them at _centerIndex.
					_Year(i3) = Pblc.finalData.ADCPClock(i2).Year.ToString
					_Month(i3) = Pblc.finalData.ADCPClock(i2).Month.ToString
					_Day(i3) = Pblc.finalData.ADCPClock(i2).Day.ToString
					_Hour(i3) = Pblc.finalData.ADCPClock(i2).Hour.ToString
					_Minute(i3) = Pblc.finalData.ADCPClock(i2).Minute.ToString
					_timeData(0, i3) = _sokuteiData(0, i2)
					_timeData(1, i3) = _sokuteiData(1, i2)
					_timeData(2, i3) = _sokuteiData(2, i2)
				Next

				Dim lastIndex As Integer = i2 - 1
				' After trimming, index 0 is unused and samples sit at 1 to i3, the layout RUN1
				' expects.
				ReDim Preserve _timeData(2, i3)

				ReDim Preserve _Year(i3)
				ReDim Preserve _Month(i3)
				ReDim Preserve _Day(i3)
				ReDim Preserve _Hour(i3)
				ReDim Preserve _Minute(i3)

				' Order matters: RUN0 finds the center sample's day of year, RUN1 the projections,
				' RUN2 the normal-equation matrices (zeroing _tideLev(_MM - 1)), RUN3 solves them,
				' RUN5 turns the solution into amplitudes and phases, and RUN6 writes the file.
				RUN0(_Year, _Month, _Day, _NDAY, t0num, tday)
				' hourDataCount, not i3, is passed as the sample count, so RUN1 and RUN2 assume a
				' full 361 or 721 samples.
				RUN1(hourDataCount, _timeData, _tideLev, _RI)
				RUN2(hourDataCount, _tideLev, _ARUFA, _BETA)
				RUN3(_RI, _ARUFA, _BETA, _XA, _XB)
				' The center sample's hour is the time origin that RUN5 multiplies by each slot's
				' speed.
				_ArgTime = Single.Parse(CStr(_Hour(t0num)))
				RUN5(_Year(_centerIndex), _ArgTime, tday, _tideLev, _N, _XA, _XB, _filterR, _AaryX, _AaryY, CSng(ido), _hight, _KA)
				' RUN6 writes through the writer opened above and fills row hh of JOUSUU.
				RUN6(NAME1, NAME2, SOU, _XA, _hight, _KA, _AverW, _AverD, staLon, staLa, PDAY, IRMAX, _BnarryX, _BnarryY, _E, _DelT, _CterLev, _A0, _tideSumKei, _tideSumKeiBairitsu, _annualAve, hh, fileCount, JOUSUU, filename1)
				_analysisResultFileWriter.Close()
				_analysisResultFileWriter = Nothing

			Next
			'出力結果を表にまとめる
			If roopChowa = 1 Then
				' Opened only for the first file; later files of a batch reuse this writer, so the
				' combined file grows by one block per file.
				_allAnalysisFileWriter = New StreamWriter(ALLOUTFILE, False, _sjisEncoding)
			End If

			Dim CSV_SOU As String = String.Empty
			Dim CSV_Name1 As String = String.Empty
			Dim nameNumber As Dictionary(Of Integer, Integer) = Nothing
			Select Case _analysisPattern
				Case AnalysisCase.Harm15days
					' Keys are _taikeiMei row numbers and values are RUN6 rows in JOUSUU: key 31
					' (M2) maps to row 1, whose CVEC name is also M2, and key 61 (A0) maps to row
					' 11 = _MM + 1, the constant term.
					nameNumber = New Dictionary(Of Integer, Integer) From {
								{8, 8},
								{10, 6},
								{15, 7},
								{17, 5},
								{28, 4},
								{31, 1},
								{36, 2},
								{38, 3},
								{48, 9},
								{50, 10},
								{61, 11}
							}
				Case AnalysisCase.Harm30days
					' Same mapping for the 13-row order of the 30-day case; key 61 maps to 14 =
					' _MM + 1.
					nameNumber = New Dictionary(Of Integer, Integer) From {
								{8, 11},
								{10, 9},
								{15, 10},
								{17, 8},
								{27, 7},
								{28, 4},
								{29, 6},
								{31, 1},
								{34, 5},
								{36, 2},
								{38, 3},
								{48, 12},
								{50, 13},
								{61, 14}
							}
			End Select
			Dim jikuMei() As String = Nothing
			Dim JoMei() As String = Nothing
			Dim arryStr As String = String.Empty
			For tt = 1 To fileCount
				' Each file adds its own $Header and $Data block, so the combined file holds one
				' block per file in processing order.
				_allAnalysisFileWriter.WriteLine("$Header")
				_allAnalysisFileWriter.WriteLine(My.Resources.TEXT_OUTPUT_Harmonic_header)
				'元データのヘッダー追記
				Dim LengthheaderTexts As Integer = UBound(headerTexts)
				Dim newheaderTexts As String() = Nothing
				makeHeaderDAta(newheaderTexts, filename1)

				Dim lastLine = UBound(newheaderTexts)

				For i2 = 0 To lastLine
					_allAnalysisFileWriter.WriteLine(newheaderTexts(i2))
				Next


				CSV_SOU = filename1
				' Pads to 70 Shift_JIS bytes, so a name with double-byte characters gets fewer
				' spaces.
				_allAnalysisFileWriter.WriteLine(Space(1) & PadRightByte(CSV_SOU, 70))
				_allAnalysisFileWriter.WriteLine("")
				_allAnalysisFileWriter.WriteLine("$Data")

				jikuMei = New String() {String.Empty, My.Resources.TEXT_OUTPUT_Harmonic_suii, My.Resources.TEXT_OUTPUT_Harmonic_toN, My.Resources.TEXT_OUTPUT_Harmonic_toE}
				JoMei = New String() {String.Empty, My.Resources.TEXT_OUTPUT_Harmonic_buntyo, My.Resources.TEXT_OUTPUT_Harmonic_shinpuku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku}


				arryStr = ", "
				_allAnalysisFileWriter.WriteLine(arryStr & arryStr & jikuMei(1) & arryStr & arryStr & jikuMei(2) & arryStr & arryStr & jikuMei(3))
				_allAnalysisFileWriter.WriteLine(arryStr & JoMei(1) & arryStr & JoMei(2) & arryStr & JoMei(3) & arryStr & JoMei(4) & arryStr & JoMei(5) & arryStr & JoMei(6) & arryStr & JoMei(7))
				' Each named row carries RUN6's formatted amplitude and phase triplets, or six
				' zeros when nameNumber has no entry for it.
				For l As Integer = 1 To 61
					If nameNumber.ContainsKey(l) Then
						CSV_Name1 = String.Format("{0}{1}", PadRightByte(_taikeiMei(l), 10), JOUSUU(tt, nameNumber(l)).Trim)
					Else
						CSV_Name1 = String.Format("{0},0,0,0,0,0,0", PadRightByte(_taikeiMei(l), 10))
					End If
					_allAnalysisFileWriter.WriteLine(CSV_Name1)
				Next
			Next
		Finally
			' The Finally closes the per-file writer even when a RUN step throws.
			If Not _picthFileReader Is Nothing Then
				_picthFileReader.Close()
				_picthFileReader = Nothing
			End If

			If Not _analysisResultFileWriter Is Nothing Then
				_analysisResultFileWriter.Close()
				_analysisResultFileWriter = Nothing
			End If
			' The combined writer closes only on the final file, so it stays open between the
			' files of a batch.
			If isFinal = True AndAlso _allAnalysisFileWriter IsNot Nothing Then
				_allAnalysisFileWriter.Close()
				_allAnalysisFileWriter = Nothing
			End If

		End Try
	End Sub
	' テトラカーブ分潮調和分解計算（解析対象日時の年月日座標（年月日の初期値））
	Private Sub RUN0(IYEA As Integer(), IMON As Integer(), IDAY As Integer(), NDAY As Integer(), ByRef T0NUM As Integer, ByRef TDAY As Single)
		' Returns the center sample index as T0NUM and its 0-based day of the year as TDAY. For a
		' center date of 2020-03-16: 31 + 29 (2020 is divisible by 4) = 60, plus 16 - 1, so TDAY
		' is 75. The leap rule is year Mod 4 only, and the change to NDAY lands in the caller's
		' array.
		Dim j As Integer = 0
		Dim n As Integer = 0

		T0NUM = _centerIndex
		j = IYEA(T0NUM)
		Dim m As Integer = IMON(T0NUM)
		If j Mod 4 = 0 Then NDAY(2) = 29
		For i As Integer = 1 To m - 1
			n = n + NDAY(i)
		Next i
		TDAY = Single.Parse(CStr(n + IDAY(T0NUM) - 1))
	End Sub


	' 講座１１−４
	Private Sub RUN1(N As Integer, VEL As Single(,), SIG As Single(), ByRef RI As Single(,))
		' Builds the right-hand sides of the fit for each series (k = 0 depth, 1 north, 2 east):
		' for slots 1 to _MM - 2 the sum of value x cos(speed x t), for slot _MM - 1 the plain
		' sum, and for slots _MM onward the sum of value x sin(speed x t), with t = m -
		' _centerIndex symmetric about zero. With _MM = 10, cosine sums fill 1 to 8, the sum fills
		' 9, and sine sums fill 10 to 17, slot 10 using the speed of slot 1.
		Dim m As Integer = 0
		Dim i As Integer = 0
		Dim k As Integer = 0
		' With KF at 1, one sample step is one unit of t.
		Dim KF As Single = 1.0F
		Dim T As Single = 0.0F
		Dim j As Integer = 0
		'CALC
		j = _MM - 1
		For k = 0 To 2
			For i = 1 To 2 * _MM - 3
				RI(k, i) = 0.0F
			Next
		Next
		'
		For k = 0 To 2
			For i = 1 To _MM - 2
				For m = 1 To N
					T = Single.Parse(CStr(m - _centerIndex)) * KF * PI
					RI(k, i) += VEL(k, m) * Math.Cos(SIG(i) * T)
				Next
			Next
		Next
		'
		For k = 0 To 2
			For m = 1 To N
				RI(k, j) += VEL(k, m)
			Next
		Next
		'
		For k = 0 To 2
			For i = _MM To 2 * _MM - 3
				For m = 1 To N
					T = Single.Parse(CStr(m - _centerIndex)) * KF * PI
					RI(k, i) += VEL(k, m) * Math.Sin(SIG(i - j) * T)
				Next
			Next
		Next
	End Sub


	' 講座１１−２、１１−３：関数ALFA、関数BETAの求積
	Private Sub RUN2(N As Integer, SIG As Single(), ByRef ARUFA As Single(,), ByRef BETA As Single(,))
		' Fills the normal-equation matrices in closed form instead of summing. Over N points
		' centred on zero (N odd: 361 or 721), the sum of cos(a t)cos(b t) is sin(N(a - b)/2) / (2
		' sin((a - b)/2)) + sin(N(a + b)/2) / (2 sin((a + b)/2)), which is ARUFA; BETA uses the
		' difference for sine products. Symmetry makes every cosine-by-sine sum zero, so cosine
		' and sine coefficients come from two separate systems.
		Dim i As Integer = 0
		Dim j As Integer = 0
		Dim K1 As Single = 0
		Dim K2 As Single = 0
		Dim K3 As Single = 0
		'CALC
		SIG(_MM - 1) = 0.0F
		K1 = Single.Parse(CStr(N))
		For i = 1 To _MM - 1
			For j = 1 To _MM - 1
				If i <> j Then
					K2 = (SIG(j) - SIG(i)) * 0.5
					K3 = (SIG(j) + SIG(i)) * 0.5
					ARUFA(i, j) = (CType(Math.Sin(K1 * K2 * PI) / (2.0R * Math.Sin(K2 * PI)) + Math.Sin(K1 * K3 * PI) / (2.0R * Math.Sin(K3 * PI)), Single))
				ElseIf i = _MM - 1 AndAlso j = _MM - 1 Then
					ARUFA(_MM - 1, _MM - 1) = K1
				Else
					' Diagonal: cos squared contributes N/2 plus the sum-frequency term.
					K3 = (SIG(j) + SIG(i)) * 0.5
					ARUFA(i, j) = (CType(K1 / 2.0F + Math.Sin(K1 * K3 * PI) / (2.0R * Math.Sin(K3 * PI)), Single))
				End If
			Next
		Next
		'
		For i = 1 To _MM - 2
			For j = 1 To _MM - 2
				If i <> j Then
					K2 = (SIG(j) - SIG(i)) * 0.5
					K3 = (SIG(j) + SIG(i)) * 0.5
					BETA(i, j) = (CType(Math.Sin(K1 * K2 * PI) / (2.0R * Math.Sin(K2 * PI)) - Math.Sin(K1 * K3 * PI) / (2.0R * Math.Sin(K3 * PI)), Single))
				Else
					K3 = (SIG(j) + SIG(i)) * 0.5
					' Diagonal of sin squared: N/2 minus the sum-frequency term.
					BETA(i, j) = (CType(K1 / 2.0F - Math.Sin(K1 * K3 * PI) / (2.0R * Math.Sin(K3 * PI)), Single))
				End If
			Next
		Next
	End Sub


	' 講座１１−１：分潮長さＨｐと分潮角度Ｋｐの求積
	' 中近文献[14-3])(21)式),[14-4](49)式)
	Private Sub RUN3(RI As Single(,), ARUFA As Single(,), BETA As Single(,),
	ByRef XA As Single(,), ByRef XB As Single(,))
		' For each series j, solves ARUFA x = cosine sums for XA (slots 1 to _MM - 1, the last
		' being the constant) and BETA x = sine sums for XB (slots 1 to _MM - 2). Each system goes
		' to RUN4 as an augmented matrix in ABTEMP, which is zeroed between the two.
		Dim i As Integer = 0
		Dim k As Integer = 0
		Dim j As Integer = 0
		Dim ABTEMP(_MM, _MM) As Single
		Dim l As Integer = 0

		For j = 0 To 2
			'cal xa
			For i = 1 To _MM - 1
				For k = 1 To _MM - 1
					ABTEMP(i, k) = ARUFA(i, k)
				Next
				' The right-hand side goes in column _MM, one past the _MM - 1 unknowns, which is
				' where RUN4 reads it.
				ABTEMP(i, _MM) = RI(j, i)
			Next

			l = _MM - 1
			RUN4(j, l, ABTEMP, XA)
			'cal xb
			For i = 1 To _MM
				For k = 1 To _MM
					ABTEMP(i, k) = 0.0F
				Next

			Next
			For i = 1 To _MM - 2
				For k = 1 To _MM - 2
					ABTEMP(i, k) = BETA(i, k)
				Next
			Next
			' Sine sums sit at RI slots _MM onward; k = i - (_MM - 1) moves them to rows 1 to _MM
			' - 2, and column _MM - 1 is the right-hand side of this smaller system.
			For i = _MM To 2 * _MM - 3
				k = i - (_MM - 1)
				ABTEMP(k, _MM - 1) = RI(j, i)
			Next
			l = _MM - 2
			RUN4(j, l, ABTEMP, XB)
		Next
	End Sub


	''' <summary>
	''' Gauss-Jordan elimination on an N x (N + 1) augmented matrix stored from index 1: each pivot
	''' row is divided by its diagonal, then that column is cleared from every other row, leaving
	''' the solution in column N + 1, copied to XA(KK, 1 to N). Rows are never swapped, so each
	''' diagonal met must be non-zero, and A is changed in place. E.g. rows [2, 0 | 4] and [0, 1 |
	''' 3] give 2 and 3.
	''' </summary>
	Private Sub RUN4(KK As Integer, N As Integer, A As Single(,),
	ByRef XA As Single(,))
		Dim i As Integer = 0
		Dim j As Integer = 0
		Dim k As Integer = 0
		Dim L1 As Integer = 0
		Dim A1 As Single = 0.0F
		Dim A2 As Single = 0.0F
		L1 = N + 1
		For k = 1 To N
			A1 = A(k, k)
			For j = k To L1
				A(k, j) = A(k, j) / A1
			Next
			For i = 1 To N
				If i <> k Then
					A2 = A(i, k)
					For j = k To L1
						A(i, j) = A(i, j) - A2 * A(k, j)
					Next
				End If
			Next
		Next
		For i = 1 To N
			XA(KK, i) = A(i, L1)
		Next
	End Sub


	'講座１１−５、１２−１２：水位予測値と朔望平均水位の計算
	Private Sub RUN5(IYEAR As Integer, TT0 As Single, TDY As Single,
	SIG As Single(), NT As Integer(), XA As Single(,), XB As Single(,),
	F As Single(,), U As Single(,), V As Single(,),
	RKEIDO As Single, ByRef HIGHT As Single(,), ByRef KA As Single(,))
		' Turns each slot's cosine and sine coefficients into an amplitude and phase for the
		' center sample's date. It derives four angles in degrees from the year and day of year,
		' builds each slot's factor FF, correction UI and argument UU from the tables, then
		' divides the fitted amplitude by FF and adds the corrections to the fitted phase,
		' wrapping to 0 to 360.
		Dim i As Integer = 0
		Dim k As Integer = 0

		Dim IY As Single = 0.0F
		Dim CHIKUU As Single = 0.0F
		Dim TF As Single = 0.0F
		Dim PO As Single = 0.0F
		Dim PE As Single = 0.0F
		Dim PR As Single = 0.0F
		Dim FF(_MM), UI(_MM), UU(_MM) As Single
		Dim TT As Single = 0.0F
		Dim BO As Single = 0.0F
		Dim BL As Single = 0.0F
		Dim CL As Single = 0.0F
		Dim DL As Single = 0.0F
		'CALC
		'
		IY = Single.Parse(CStr(Int((IYEAR + 3.0F) / 4.0F) - 500.0F))
		CHIKUU = Single.Parse(CStr(IYEAR))
		'
		'Node factor
		TF = CType(211.728 + 129.38471 * (CHIKUU - 2000.0) + 13.176396 * (TDY + IY), Single)
		' Mod on Single keeps the dividend's sign, so a negative result is raised by 360 into 0 to
		' 360.
		TF = TF Mod 360.0F
		If TF < 0.0F Then TF += 360.0F
		'
		'Mean longitude of the sun
		PO = CType(279.974 - 0.23871 * (CHIKUU - 2000.0) + 0.985647 * (TDY + IY), Single)
		PO = PO Mod 360.0F
		If PO < 0.0F Then PO += 360.0F
		'
		'the lunar perigee
		PE = CType(83.298 + 40.66229 * (CHIKUU - 2000.0) + 0.111404 * (TDY + IY), Single)
		PE = PE Mod 360.0F
		If PE < 0.0F Then PE += 360.0F

		'Mean longitude of the ascending node of the lunar orbit on the ecliptics
		PR = CType(125.071 - 19.32812 * (CHIKUU - 2000.0) - 0.052954 * (TDY + IY), Single)
		PR = PR Mod 360.0F
		If PR < 0.0F Then PR += 360.0F
		'
		'Wave factor:中近文献[15-8],(24)-(30)式、[15-11] 88-90式
		For i = 1 To _MM
			' In the 30-day set, slot 10 (MM15's value) takes its factor and angle from PE and PR
			' instead of its 999 table row: the angle from Atan of CL / BL, and FF from CL /
			' sin(UI).
			If _analysisPattern = AnalysisCase.Harm30days AndAlso i = MM15 Then
				BL = CType(1 - 0.2505 * Math.Cos(2.0F * PE * PI) - 0.1102 * Math.Cos((2.0F * PE - PR) * PI) - 0.0156 * Math.Cos((2.0F * PE - 2.0F * PR) * PI) - 0.037 * Math.Cos(PR * PI), Single)
				CL = CType(-0.2505 * Math.Sin(2.0F * PE * PI) - 0.1102 * Math.Sin((2.0F * PE - PR) * PI) - 0.0156 * Math.Sin((2.0F * PE - 2.0F * PR) * PI) - 0.037 * Math.Sin(PR * PI), Single)
				DL = CL / BL
				UI(i) = CType(Math.Atan(DL) / 0.01745329238474369, Single)
				FF(i) = CType(CL / Math.Sin(UI(i) * PI), Single)
			Else
				FF(i) = CType(F(i, 1) + F(i, 2) * Math.Cos(PR * PI) + F(i, 3) * Math.Cos(2.0F * PR * PI) + F(i, 4) * Math.Cos(3.0F * PR * PI), Single)
				UI(i) = CType(U(i, 1) * Math.Sin(PR * PI) + U(i, 2) * Math.Sin(2.0F * PR * PI) + U(i, 3) * Math.Sin(3.0F * PR * PI), Single)
			End If
			' Argument: table multipliers times the three angles plus the constant column, plus
			' the center hour times the slot's speed.
			UU(i) = (V(i, 1) * TF + V(i, 2) * PO + V(i, 3) * PE + V(i, 4) + TT0 * SIG(i))
			UU(i) = UU(i) Mod 360.0F
			If UU(i) < 0.0F Then UU(i) += 360.0F
		Next
		' Slot 7's speed is twice slot 1's, so its factor is squared and its angles doubled; slot
		' 8 takes slot 1's values. This replaces what the loop computed from the 999 rows.
		FF(7) = FF(1) * FF(1)
		FF(8) = FF(1)
		UI(7) = 2.0F * UI(1)
		UI(8) = UI(1)
		UU(7) = 2.0F * UU(1)
		UU(8) = UU(1)

		For k = 0 To 2
			For i = 1 To _MM - 2
				' Amplitude is the length of (XA, XB) divided by the factor, and the fitted phase
				' BO is Atan2(XB, XA) in degrees within 0 to 360.
				HIGHT(k, i) = CType((XA(k, i) ^ 2.0R + XB(k, i) ^ 2.0R) ^ 0.5R / FF(i), Single)
				TT = Single.Parse(CStr(NT(i))) * RKEIDO
				BO = CType(Math.Atan2(XB(k, i), XA(k, i)) / 0.01745329238474369, Single)
				If BO < 0.0F Then BO += 360.0F
				' Phase: argument, correction and fitted phase, plus the species number times
				' RKEIDO (TextBox15's value) and the slot's speed times -9.
				KA(k, i) = UU(i) + UI(i) + BO + TT + SIG(i) * -9.0F
				KA(k, i) = KA(k, i) Mod 360.0F
				If KA(k, i) < 0.0F Then KA(k, i) += 360.0F
			Next
		Next
	End Sub


	' 主要分潮の計算と結果の出力
	Private Sub RUN6(NAME1 As String, NAME2 As String, SOU As String, XA As Single(,), H As Single(,), KA As Single(,), RH As Single(,), RK As Single(,), LON As Integer(), LA As Integer(), PDAY As String, IRMAAX As Integer, THEL As Single(,), W As Single(,), DLAG As Single(,), RMH As Single(), RMK As Single(), C0 As Single(), STV As Single, STD As Single, RMAV As Single, NN2 As Integer, NN As Integer, jousuu As String(,), Readfilename As String)
		' Reorders amplitudes and phases into the CVEC rows, computes for each row the current
		' ellipse of the north and east series and the component along one mean axis, writes the
		' per-file CSV, and stores each row's formatted values in row NN2 of jousuu for the
		' combined table. STV, STD, RMAV and IRMAAX are ByVal, so values assigned to them stay in
		' this routine.
		Dim i As Integer = 0
		Dim j As Integer = 0
		Dim k As Integer = 0
		Dim CVEC(_MM) As String
		Dim DF(6) As String
		Dim SUM1 As Single = 0.0F
		Dim SUM2 As Single = 0.0F
		Dim SUM3 As Single = 0.0F
		Dim SUM4 As Single = 0.0F
		Dim dllag As Single = 0.0F
		Dim SUM5 As Single = 0.0F
		Dim SUM6 As Single = 0.0F
		Dim kds As Single = 0.0F
		Dim RMAVangle As Single = 0.0F
		Dim SUM6r As Single = 0.0F
		Dim M As Integer = 0
		Dim TORKA(_MM) As Integer
		Dim WERT(10) As String
		Dim TI As String

		' CVEC lists the output row names in order; its length minus 1 equals _MM (10 or 13).
		Select Case _analysisPattern
			Case AnalysisCase.Harm15days
				CVEC = New String() {String.Empty, "M2", "S2", "K2", "N2", "K1", "O1", "P1", "Q1", "M4", "MS4"}
			Case AnalysisCase.Harm30days
				CVEC = New String() {String.Empty, "M2", "S2", "K2", "N2", "L2", "ν2", "μ2", "K1", "O1", "P1", "Q1", "M4", "MS4"}
		End Select

		DF = New String() {String.Empty, My.Resources.TEXT_OUTPUT_Harmonic_header2_kaiiki, My.Resources.TEXT_OUTPUT_Harmonic_header2_sokuten, My.Resources.TEXT_OUTPUT_Harmonic_header2_keido, My.Resources.TEXT_OUTPUT_Harmonic_header2_ido, My.Resources.TEXT_OUTPUT_Harmonic_header2_kansokuso, My.Resources.TEXT_OUTPUT_Harmonic_header2_kansokukikan, My.Resources.TEXT_OUTPUT_Harmonic_header2_houi}

		_analysisResultFileWriter.WriteLine("$Header")
		_analysisResultFileWriter.WriteLine(My.Resources.TEXT_OUTPUT_Harmonic_header)
		Dim lengthheaderTexts As Integer = UBound(headerTexts)
		Dim newheaderTexts As String() = Nothing
		makeHeaderDAta(newheaderTexts, Readfilename)
		For i = 0 To UBound(newheaderTexts)
			_analysisResultFileWriter.WriteLine(newheaderTexts(i))
		Next
		_analysisResultFileWriter.WriteLine("")
		_analysisResultFileWriter.WriteLine("$Data")

		'新しい分潮の大きさ：
		For k = 0 To 2
			' Row 3 starts as a copy of slot 2 and is rescaled below; rows copied from one slot
			' (slot 4 to rows 5 and 7 in the 15-day case) share that slot's phase.
			RH(k, 1) = H(k, 1)
			RH(k, 2) = H(k, 2)
			RH(k, 3) = H(k, 2)
			RH(k, 4) = H(k, 3)
			RK(k, 1) = KA(k, 1)
			RK(k, 2) = KA(k, 2)
			RK(k, 3) = KA(k, 2)
			RK(k, 4) = KA(k, 3)
			Select Case _analysisPattern
				Case AnalysisCase.Harm15days
					RH(k, 5) = H(k, 4)
					RH(k, 6) = H(k, 5)
					RH(k, 7) = H(k, 4)
					RH(k, 8) = H(k, 6)
					RH(k, 9) = H(k, 7)
					RH(k, 10) = H(k, 8)
					RK(k, 5) = KA(k, 4)
					RK(k, 6) = KA(k, 5)
					RK(k, 7) = KA(k, 4)
					RK(k, 8) = KA(k, 6)
					RK(k, 9) = KA(k, 7)
					RK(k, 10) = KA(k, 8)
				Case AnalysisCase.Harm30days
					RH(k, 5) = H(k, 10)
					RH(k, 6) = H(k, 3)
					RH(k, 7) = H(k, 9)
					RH(k, 8) = H(k, 4)
					RH(k, 9) = H(k, 5)
					RH(k, 10) = H(k, 4)
					RH(k, 11) = H(k, 6)
					RH(k, 12) = H(k, 7)
					RH(k, 13) = H(k, 8)
					RK(k, 5) = KA(k, 10)
					RK(k, 6) = KA(k, 3)
					RK(k, 7) = KA(k, 9)
					RK(k, 8) = KA(k, 4)
					RK(k, 9) = KA(k, 5)
					RK(k, 10) = KA(k, 4)
					RK(k, 11) = KA(k, 6)
					RK(k, 12) = KA(k, 7)
					RK(k, 13) = KA(k, 8)
			End Select
			' Each series' constant term is the last XA slot.
			C0(k) = XA(k, _MM - 1)
		Next

		' SUM1 and SUM2 are the cos and sin parts of the north series, SUM3 and SUM4 those of
		' east. W(1) is the major and W(2) the minor half-axis, DLAG the phase of the maximum,
		' THEL the major axis angle from north toward east. North 10 at phase 0 with east 0 gives
		' SUM5 = 50, SUM6 = 50, W(1) = 10, W(2) = 0, THEL 0; east alone gives THEL 90.
		For i = 1 To _MM
			SUM1 = CType(RH(1, i) * Math.Cos(RK(1, i) * PI), Single)
			SUM2 = CType(RH(1, i) * Math.Sin(RK(1, i) * PI), Single)
			SUM3 = CType(RH(2, i) * Math.Cos(RK(2, i) * PI), Single)
			SUM4 = CType(RH(2, i) * Math.Sin(RK(2, i) * PI), Single)

			SUM5 = CType(0.5R * (SUM3 ^ 2.0R + SUM1 ^ 2.0R + SUM4 ^ 2.0R + SUM2 ^ 2.0R), Single)
			SUM6 = CType((0.25R * (SUM3 ^ 2.0R + SUM1 ^ 2.0R - SUM4 ^ 2.0R - SUM2 ^ 2.0R) ^ 2.0R + (SUM3 * SUM4 + SUM1 * SUM2) ^ 2.0R) ^ 0.5R, Single)
			DLAG(1, i) = CType(0.5R * Math.Atan2(2.0F * (SUM3 * SUM4 + SUM1 * SUM2), SUM3 ^ 2.0R + SUM1 ^ 2.0R - SUM4 ^ 2.0R - SUM2 ^ 2.0R) / 0.01745329238474369, Single)

			W(1, i) = CType((SUM5 + SUM6) ^ 0.5R, Single)

			' In exact arithmetic SUM6 never exceeds SUM5, so the minor half-axis is real.
			W(2, i) = CType((SUM5 - SUM6) ^ 0.5R, Single)
			dllag = DLAG(1, i) * PI
			If SUM3 * Math.Cos(dllag) + SUM4 * Math.Sin(dllag) <> 0 Then

				If SUM1 * Math.Cos(dllag) + SUM2 * Math.Sin(dllag) <> 0 Then
					THEL(1, i) = CType(Math.Atan2(SUM3 * Math.Cos(dllag) + SUM4 * Math.Sin(dllag), SUM1 * Math.Cos(dllag) + SUM2 * Math.Sin(dllag)) / 0.01745329238474369, Single)
				Else
					If 0 <= SUM3 * Math.Cos(dllag) + SUM4 * Math.Sin(dllag) Then
						THEL(1, i) = 90.0F
					Else
						THEL(1, i) = 270.0F
					End If
				End If
			Else
				THEL(1, i) = 0.0F
			End If

			DLAG(1, i) = DLAG(1, i) Mod 360.0R
			If DLAG(1, i) < 0.0R Then DLAG(1, i) += 360.0R

			kds = RK(1, i) - RK(2, i)

			If kds < 0.0R Then kds += 360.0R

			If THEL(1, i) < 0.0R Then
				THEL(1, i) += 360.0R
			End If
			' Angles between 90 and 270 are turned by 180, together with the phase, so the major
			' axis lies between 270 and 90 through north; e.g. 120 becomes 300.
			If 90.0R < THEL(1, i) AndAlso THEL(1, i) < 270.0R Then
				THEL(1, i) += 180.0R
				DLAG(1, i) += 180.0R
			End If

			If THEL(1, i) >= 360.0R Then
				THEL(1, i) -= 360.0R
			End If

			If DLAG(1, i) >= 360.0R Then
				DLAG(1, i) -= 360.0R
			End If
			' The minor axis lies 90 past the major; its phase is 90 ahead or behind depending on
			' whether the north phase leads the east by more than 180 (kds).
			THEL(2, i) = CType(THEL(1, i) + 90.0R, Single)
			If THEL(2, i) >= 360.0R Then
				THEL(2, i) -= 360.0R
			End If
			'
			If 180.0R < kds Then
				DLAG(2, i) = CType(DLAG(1, i) + 90.0R, Single)
			Else
				DLAG(2, i) = CType(DLAG(1, i) - 90.0R, Single)
			End If
			DLAG(2, i) = DLAG(2, i) Mod 360.0R
			If DLAG(2, i) < 0.0R Then DLAG(2, i) += 360.0R


		Next


		'定常成分の大きさ、角度
		STV = CType((C0(1) ^ 2.0R + C0(2) ^ 2.0R) ^ 0.5R, Single)
		STD = CType(Math.Atan2(C0(2), C0(1)) / 0.01745329238474369, Single)
		If STD < 0.0R Then STD += 360.0R

		M = CInt(Int(STD))

		' Row 3 is not fitted: its amplitude is 0.272 times row 2's, with row 2's phase copied
		' earlier. The same pattern gives rows 7 (15-day) and 10 (30-day) at 0.333 times the K1
		' row, and 30-day row 6 at 0.194 times row 4.
		RH(0, 3) = 0.272F * RH(0, 2) : RH(1, 3) = 0.272F * RH(1, 2) : RH(2, 3) = 0.272F * RH(2, 2) : W(0, 3) = 0.272F * W(0, 2) : W(1, 3) = 0.272F * W(1, 2) : W(2, 3) = 0.272F * W(2, 2)

		Select Case _analysisPattern
			Case AnalysisCase.Harm15days
				RH(0, 7) = 0.333F * RH(0, 5) : RH(1, 7) = 0.333F * RH(1, 5) : RH(2, 7) = 0.333F * RH(2, 5) : W(0, 7) = 0.333F * W(0, 5) : W(1, 7) = 0.333F * W(1, 5) : W(2, 7) = 0.333F * W(2, 5)

			Case AnalysisCase.Harm30days
				RH(0, 6) = CType(0.194 * RH(0, 4), Single) : RH(1, 6) = CType(0.194 * RH(1, 4), Single) : RH(2, 6) = CType(0.194 * RH(2, 4), Single) : W(0, 6) = CType(0.194 * W(0, 4), Single) : W(1, 6) = CType(0.194 * W(1, 4), Single) : W(2, 6) = CType(0.194 * W(2, 4), Single)


				RH(0, 10) = CType(0.333 * RH(0, 8), Single) : RH(1, 10) = CType(0.333 * RH(1, 8), Single) : RH(2, 10) = CType(0.333 * RH(2, 8), Single) : W(0, 10) = CType(0.333 * W(0, 8), Single) : W(1, 10) = CType(0.333 * W(1, 8), Single) : W(2, 10) = CType(0.333 * W(2, 8), Single)
		End Select

		' Mean axis: the amplitude-weighted mean of six rows' major-axis angles (M2, S2, K2, K1,
		' O1, P1 in both cases), each first folded to 0 to 180. W 10 at 30 and W 5 at 60, with the
		' rest 0, give (300 + 300) / 15 = 40.
		Dim theltable() As Single = Nothing
		Dim Wtable() As Single = Nothing
		Select Case _analysisPattern
			Case AnalysisCase.Harm15days
				theltable = New Single() {0.0F, THEL(1, 1), THEL(1, 2), THEL(1, 3), THEL(1, 5), THEL(1, 6), THEL(1, 7)}
				Wtable = New Single() {0.0F, W(1, 1), W(1, 2), W(1, 3), W(1, 5), W(1, 6), W(1, 7)}
				For i = 1 To theltable.Length - 1
					If 180.0R < theltable(i) Then theltable(i) -= 180.0R
				Next
			Case AnalysisCase.Harm30days
				theltable = New Single() {0.0F, THEL(1, 1), THEL(1, 2), THEL(1, 3), THEL(1, 8), THEL(1, 9), THEL(1, 10)}
				Wtable = New Single() {0.0F, W(1, 1), W(1, 2), W(1, 3), W(1, 8), W(1, 9), W(1, 10)}
				For i = 1 To theltable.Length - 1
					If 180.0R < theltable(i) Then theltable(i) -= 180.0R
				Next
		End Select
		Dim SUM5r As Single = Wtable(1) * theltable(1) + Wtable(2) * theltable(2) + Wtable(3) * theltable(3) + Wtable(4) * theltable(4) + Wtable(5) * theltable(5) + Wtable(6) * theltable(6)
		SUM6r = Wtable(1) + Wtable(2) + Wtable(3) + Wtable(4) + Wtable(5) + Wtable(6)
		RMAVangle = SUM5r / SUM6r
		IRMAAX = CInt(Int(RMAVangle))


		'合成分潮の計算
		Dim ARG1 As Single = 0.0F
		Dim ARG2 As Single = 0.0F
		' Projects each row onto the mean axis: north times cos plus east times sin of RMAVangle,
		' giving amplitude RMH and phase RMK within 0 to 360.
		For i = 1 To _MM
			RMH(i) = CType((RH(1, i) * Math.Cos(PI * RK(1, i)) * Math.Cos(RMAVangle * PI) + RH(2, i) * Math.Cos(PI * RK(2, i)) * Math.Sin(RMAVangle * PI)) ^ 2.0R + (RH(1, i) * Math.Sin(PI * RK(1, i)) * Math.Cos(RMAVangle * PI) + RH(2, i) * Math.Sin(PI * RK(2, i)) * Math.Sin(RMAVangle * PI)) ^ 2.0R, Single)

			RMH(i) ^= 0.5R
			ARG1 = CType(RH(1, i) * Math.Sin(PI * RK(1, i)) * Math.Cos(RMAVangle * PI) + RH(2, i) * Math.Sin(PI * RK(2, i)) * Math.Sin(RMAVangle * PI), Single)
			ARG2 = CType(RH(1, i) * Math.Cos(PI * RK(1, i)) * Math.Cos(RMAVangle * PI) + RH(2, i) * Math.Cos(PI * RK(2, i)) * Math.Sin(RMAVangle * PI), Single)

			Select Case _analysisPattern
				Case AnalysisCase.Harm15days
					' The 15-day case, like the 30-day case, uses Atan2 and covers the full
					' circle.
					RMK(i) = CType(Math.Atan2(ARG1, ARG2) / 0.01745329238474369, Single)
				Case AnalysisCase.Harm30days
					RMK(i) = CType(Math.Atan2(ARG1, ARG2) / 0.01745329238474369, Single)
			End Select


			If RMK(i) < 0.0F Then RMK(i) += 360.0F
			TORKA(i) = CInt(Int(RMK(i)))
		Next

		' The mean flow projected onto the same axis: its speed STV times the cosine of the angle
		' between the axis and its direction STD.
		RMAV = CType(STV * Math.Cos((RMAVangle - STD) * PI), Single)

		Dim tableMei() As String = Nothing
		Dim tableSi() As String = Nothing
		Dim tableCol As String = String.Empty
		tableMei = New String() {String.Empty, My.Resources.TEXT_OUTPUT_Harmonic_suii, My.Resources.TEXT_OUTPUT_Harmonic_toN, My.Resources.TEXT_OUTPUT_Harmonic_toE, My.Resources.TEXT_OUTPUT_Harmonic_daentaoyoso, My.Resources.TEXT_OUTPUT_Harmonic_syuryuko, My.Resources.TEXT_OUTPUT_Harmonic_tyojiku, My.Resources.TEXT_OUTPUT_Harmonic_tanjiku, "deg"}
		tableSi = New String() {String.Empty, My.Resources.TEXT_OUTPUT_Harmonic_buntyo, My.Resources.TEXT_OUTPUT_Harmonic_shinpuku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_hoko, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku, My.Resources.TEXT_OUTPUT_Harmonic_ryusoku, My.Resources.TEXT_OUTPUT_Harmonic_tikaku}

		' The heading, label and unit rows must stay in step with the data rows: a name, three
		' amplitude-phase pairs, two ellipse triplets and the projected pair, 15 columns in all.
		tableCol = ","
		'
		_analysisResultFileWriter.WriteLine(tableCol & tableMei(1) & tableCol & tableCol & tableMei(2) & tableCol & tableCol & tableMei(3) & tableCol & tableCol & tableMei(4) & tableCol & tableCol & tableCol & tableMei(4) & tableCol & tableCol & tableCol & tableMei(5) & tableCol & CStr(IRMAAX) & "゜")

		_analysisResultFileWriter.WriteLine(tableCol & tableCol & tableCol & tableCol & tableCol & tableCol & tableCol & tableMei(6) & tableCol & tableCol & tableCol & tableMei(7) & tableCol)
		'
		_analysisResultFileWriter.Write(tableSi(1) & tableCol)
		_analysisResultFileWriter.Write(tableSi(2) & tableCol)
		_analysisResultFileWriter.Write(tableSi(3) & tableCol)
		_analysisResultFileWriter.Write(tableSi(4) & tableCol)
		_analysisResultFileWriter.Write(tableSi(5) & tableCol)
		_analysisResultFileWriter.Write(tableSi(6) & tableCol)
		_analysisResultFileWriter.Write(tableSi(7) & tableCol)
		_analysisResultFileWriter.Write(tableSi(8) & tableCol)
		_analysisResultFileWriter.Write(tableSi(9) & tableCol)
		_analysisResultFileWriter.Write(tableSi(10) & tableCol)
		_analysisResultFileWriter.Write(tableSi(11) & tableCol)
		_analysisResultFileWriter.Write(tableSi(12) & tableCol)
		_analysisResultFileWriter.Write(tableSi(13) & tableCol)
		_analysisResultFileWriter.Write(tableSi(14) & tableCol)
		_analysisResultFileWriter.WriteLine(tableSi(15) & tableCol)
		_analysisResultFileWriter.Write(tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.Write("゜" & tableCol)
		_analysisResultFileWriter.Write("cm/s" & tableCol)
		_analysisResultFileWriter.WriteLine("゜" & tableCol)
		'
		For i = 1 To _MM
			'分潮名
			_analysisResultFileWriter.Write(CVEC(i) & tableCol)

			' Series 0 is depth or pressure, 1 north and 2 east, each written as amplitude then
			' phase.
			For j = 0 To 2
				_analysisResultFileWriter.Write(RH(j, i) & tableCol & RK(j, i) & tableCol)
			Next
			For k = 1 To 2
				_analysisResultFileWriter.Write(THEL(k, i) & tableCol & W(k, i) & tableCol & DLAG(k, i) & tableCol)
			Next

			'合成分潮の長さRMH(i)
			'合成分潮の角度RMK(i)
			_analysisResultFileWriter.WriteLine(RMH(i) & tableCol & RMK(i) & tableCol)
		Next

		'定常成分の出力
		'
		_analysisResultFileWriter.Write("A0" & tableCol & C0(0) & tableCol & tableCol & C0(1) & tableCol & tableCol & C0(2) & tableCol & tableCol & tableCol & STV & tableCol & M & tableCol & RMAV)

		' Rows 1 to _MM hold amplitude and phase to two decimals for the three series; row _MM + 1
		' holds the three constants with empty phase fields. ChowaBunkai finds these rows through
		' nameNumber.
		For n As Integer = 1 To _MM + 1
			If n = _MM + 1 Then
				WERT(1) = Format(C0(0), "0.00")
				WERT(2) = ""
				WERT(3) = Format(C0(1), "0.00")
				WERT(4) = ""
				WERT(5) = Format(C0(2), "0.00")
				WERT(6) = ""
			Else

				WERT(1) = Format(RH(0, n), "0.00")
				WERT(2) = Format(RK(0, n), "0.00")
				WERT(3) = Format(RH(1, n), "0.00")
				WERT(4) = Format(RK(1, n), "0.00")
				WERT(5) = Format(RH(2, n), "0.00")
				WERT(6) = Format(RK(2, n), "0.00")
			End If
			TI = RTrim("," & WERT(1)) & "," & RTrim(WERT(2)) & "," & RTrim(WERT(3)) & "," & RTrim(WERT(4)) & "," & RTrim(WERT(5)) & "," & RTrim(WERT(6)) & ","
			jousuu(NN2, n) = TI
		Next
	End Sub


	''' <summary>
	''' Returns length spaces; PadRight throws for a negative length.
	''' </summary>
	Private Function GetSpace(length As Integer) As String
		Return String.Empty.PadRight(length)
	End Function

	''' <summary>
	''' Copies the source header minus the listed keys, inserts the text-file name right after the
	''' binary-name line, and appends the lat/lon format line and two position lines. The output
	''' array is then cut to the lines written.
	''' </summary>
	Public Sub makeHeaderDAta(ByRef newheaderTexts As String(), readFilename As String)
		' The output array has room for three more entries than the source header has lines and is
		' trimmed at the end. Keys are compared on the text before the first comma.
		Dim lengthheaderTexts As Integer = UBound(headerTexts)
		Dim firstText As Object()
		Dim count As Integer = 0
		ReDim newheaderTexts(lengthheaderTexts + 3)
		Dim fileName As String = readFilename
		Dim keido, ido As String
		For l = 0 To lengthheaderTexts
			firstText = headerTexts(l).Split(Char.Parse(","))

			' The binary-name line is copied here, since the exclusion test below drops it, and
			' the text-file line follows it directly.
			If firstText(0) = My.Resources.TEXT_OUTPUT_BINARYNAME Then
				newheaderTexts(count) = headerTexts(l)
				count += 1
				newheaderTexts(count) = My.Resources.TEXT_OUTPUT_Harmonic_header3_txtfilename & "," & fileName
				count += 1
			End If
			If firstText(0) <> My.Resources.TEXT_OUTPUT_BINARYNAME And firstText(0) <> My.Resources.TEXT_OUTPUT_LINERUSE And firstText(0) <> My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE And firstText(0) <> My.Resources.TEXT_OUTPUT_LRSHORE And firstText(0) <> My.Resources.TEXT_OUTPUT_TRACKDIRECTION And firstText(0) <> My.Resources.TEXT_OUTPUT_LATLOGFORMAT Then
				newheaderTexts(count) = headerTexts(l)
				count += 1
			End If
		Next
		keido = cfgHarmonic.TextBox18.Text
		ido = cfgHarmonic.TextBox15.Text

		' The position lines always carry the decimal format label and the two coordinate boxes as
		' typed, TextBox18 on the latitude line and TextBox15 on the longitude line.
		newheaderTexts(count) = String.Format("{0},{1}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, My.Forms._MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Text)
		newheaderTexts(count + 1) = My.Resources.TEXT_LABEL_POSITION_LATITUDE & "," & keido
		newheaderTexts(count + 2) = My.Resources.TEXT_LABEL_POSITION_LONGITUDE & "," & ido
		' Trims to count + 3 entries, ending at the last index written.
		ReDim Preserve newheaderTexts(count + 2)
	End Sub


#Region "SJISバイト対応Stirngメソッド群"

	''' <summary>
	''' Cuts by Shift_JIS byte offset rather than by character index; a start at or past the byte
	''' length gives an empty string.
	''' </summary>
	Private Function SubStringByte(targetText As String, startIndex As Integer) As String
		Dim targetByte As Byte() = _sjisEncoding.GetBytes(targetText)

		If targetByte.Length < (startIndex + 1) Then
			Return String.Empty
		Else
			Dim resultLength As Integer = targetByte.Length - startIndex
			Return _sjisEncoding.GetString(targetByte, startIndex, resultLength)
		End If
	End Function

	''' <summary>
	''' Same cut, limited to length bytes, or fewer when the text ends first.
	''' </summary>
	Private Function SubStringByte(targetText As String, startIndex As Integer, length As Integer) As String
		Dim targetByte As Byte() = _sjisEncoding.GetBytes(targetText)

		If targetByte.Length < (startIndex + 1) Then
			Return String.Empty
		ElseIf targetByte.Length < (startIndex + length + 1) Then
			Dim resultLength As Integer = targetByte.Length - startIndex
			Return _sjisEncoding.GetString(targetByte, startIndex, resultLength)
		Else
			Return _sjisEncoding.GetString(targetByte, startIndex, length)
		End If
	End Function

	''' <summary>
	''' Pads so that the Shift_JIS byte length reaches length: each double-byte character counts as
	''' two, so one fewer space is added per such character.
	''' </summary>
	Private Function PadLeftByte(targetText As String, length As Integer) As String
		Dim targetByte As Byte() = _sjisEncoding.GetBytes(targetText)
		Dim resultLength As Integer = length - (targetByte.Length - targetText.Length)
		Return targetText.PadLeft(resultLength)
	End Function

	''' <summary>
	''' E.g. "あa" is 2 characters and 3 bytes, so with length 10 it is padded to 9 characters, which
	''' is 10 bytes.
	''' </summary>
	Public Function PadRightByte(targetText As String, length As Integer) As String
		Dim targetByte As Byte() = _sjisEncoding.GetBytes(targetText)
		Dim resultLength As Integer = length - (targetByte.Length - targetText.Length)
		Return targetText.PadRight(resultLength)
	End Function

#End Region


	''' <summary>
	''' Held in _analysisPattern; ChowaBunkai stores 2 for its third option, a value neither member
	''' has.
	''' </summary>
	Public Enum AnalysisCase
		Harm15days = 0
		Harm30days = 1
	End Enum

	''' <summary>
	''' Its values 1 to 3 are the same numbers ChowaBunkai's sampling Select uses for settings.
	''' </summary>
	Private Enum ArgorismPattern
		ZERO = 1
		AVERAGE = 2
		MAX = 3
	End Enum
End Module
