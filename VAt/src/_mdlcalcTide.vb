' Predicts the tide level and the current from harmonic constants read from a text file. It writes
' each result as a vector data file, and the main form then loads those files. Run0_checkFilenum
' counts the $Header/$Data sections in the file. For each section, Run1_readJousuu fills
' TideHeader, targetCell and the table buntyou, Run2_calcTide turns that table into series in
' sumTide2 and TideADCPClock, and Run3_TideOutput writes them to a .Tvec file whose path goes into
' Tidefilepath. ReadMainForm then lists those paths and resets the form's per-file state, so the
' steps must run in this order for every section because they share module fields.
Imports System.IO
Imports System.Text
Imports VAt.Pblc
Imports System.Math
Imports ZedGraph
Imports VAt.MainFormControl
Imports VAt.MainFormAction

Module _mdlcalcTide
    ''' <summary>
    ''' Constant table of the current section, indexed (field, row), with eight text fields for each
    ''' data row. Run2_calcTide reads rows 0–59 as the 60 constituents kihon(1..60) in that order.
    ''' It reads fields 2–7 as three amplitude/phase pairs, and the first field of each pair in row
    ''' 60 as the mean value.
    ''' </summary>
    Private buntyou As Object(,)
    ''' <summary>
    ''' Header values of the current section in slots 1–15, which OutputTideHeaderText writes back
    ''' out. Slot 13 keeps the last header line, which names the output file. Slots 14 and 15 keep
    ''' the position that is copied into the config form.
    ''' </summary>
    Public TideHeader(15) As String
    ''' <summary>
    ''' Longitude in degrees, read from the config text box; Run2_calcTide multiplies it by 0, 1, 2,
    ''' 3, 4 or 6 according to the constituent index.
    ''' </summary>
    Private Longdegree As Double
    ''' <summary>
    ''' Predicted series, indexed (component, step). Component 0 is the level and components 1 and 2
    ''' are the two current components. Steps start at 1, so column 0 holds no result.
    ''' </summary>
    Private sumTide2 As Single(,)
    ''' <summary>
    ''' Layer number of the current section, taken from the last header line; it chooses the output
    ''' slot and the three-digit file suffix.
    ''' </summary>
    Private targetCell As Integer
    ''' <summary>
    ''' Clock time of each step, zero-based: entry k belongs to sumTide2 column k + 1.
    ''' </summary>
    Private TideADCPClock As DateTime()
    ''' <summary>
    ''' Paths written by the current run, one slot per layer (bin - 1); emptied when a run starts,
    ''' so files of an earlier run are not listed with them.
    ''' </summary>
    Private Tidefilepath() As String = Nothing


    Public boo_trackingChangeDraw As Boolean = True


    ''' <summary>
    ''' Computes and writes only the first section of the file, then shows the result.
    ''' Run1_readJousuu fills the longitude box from the section's header before Longdegree is read
    ''' from it, so this path uses the longitude given in the file.
    ''' </summary>
    Public Sub calcTide_single()
        Tidefilepath = Nothing

        Call Run1_readJousuu(0)
        Longdegree = CDbl(configTide.TextBox_Lng.Text)
        Call Run2_calcTide()
        Call Run3_TideOutput()

        Call ReadMainForm()

        ' PerformClick raises these Click handlers one after the other, after ReadMainForm has
        ' already listed the written files.
        _MainForm.Button_MultiLoad.PerformClick()
        _MainForm.ToolStripButton_TimeSeriesTrack.PerformClick()

    End Sub
    ''' <summary>
    ''' Reads, computes and writes once per $Header/$Data section, so each section produces its own
    ''' layer file, and then lists all of them together.
    ''' </summary>
    Public Sub calcTide_ALL()
        Dim TideNum As Integer
        Tidefilepath = Nothing
        Call Run0_checkFilenum(TideNum)
        ' Read once, before any section is read, so every section uses the longitude the box holds
        ' at this moment; the values Run1_readJousuu writes to the box during the loop are not
        ' read back here.
        Longdegree = CDbl(configTide.TextBox_Lng.Text)
        ' Each pass overwrites buntyou, TideHeader, targetCell and the series, so each section's
        ' file is written before the next section is read.
        For i = 0 To TideNum - 1
            Call Run1_readJousuu(i)
            Call Run2_calcTide()
            Call Run3_TideOutput()
        Next

        Call ReadMainForm()


        _MainForm.Button_MultiLoad.PerformClick()
        _MainForm.ToolStripButton_TimeSeriesTrack.PerformClick()

    End Sub

    ''' <summary>
    ''' Reads section ii the same way Run1_readJousuu does. It also sets up the main form's one-cell
    ''' file info grid and the location column of the file list, and shows the section's header
    ''' lines there.
    ''' </summary>
    Public Sub Run00_ReadJousuu(ii As Integer)
        Dim minn As Integer
        Dim tidefilepath = configTide.TargetFileTextBox.Text
        Dim DirName As String = Path.GetDirectoryName(tidefilepath)
        Dim fileName As String = Path.GetFileName(tidefilepath)
        Dim LineBuffer As Object = Nothing
        Dim CombinedPath = Path.Combine(DirName, fileName)
        Dim utf As Encoding = System.Text.Encoding.GetEncoding(932) '文字コード932(Shift-JIS)を取得
        Dim textsplit As String() = File.ReadAllText(tidefilepath, utf) _
    .Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)
        ' Two pieces make one section, so a file with three sections splits into six pieces and
        ' gives 3.
        Dim minnhantei = CInt((UBound(textsplit) + 1) / 2)
        configTide.TextBox7.Text = minnhantei
        ii = ii * 2
        LineBuffer = textsplit(ii).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim TextData = textsplit(ii + 1).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        targetCell = Microsoft.VisualBasic.Right(System.IO.Path.GetFileNameWithoutExtension(LineBuffer(UBound(LineBuffer))), 3)

        Dim NewTextData As String() = Nothing
        If TextData(0).Split(New Char() {Char.Parse(",")})(0) = "Ens" Then
            NewTextData = TextData
        Else

            minn = UBound(TextData)

            ReDim NewTextData(minn)

        End If

        ' Parsed to Integer, so a layer count that is not a number throws here; the number is
        ' stored back as text.
        TideHeader(1) = Integer.Parse((GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LAYERCOUNT, LineBuffer, False)))
        TideHeader(2) = GetHeaderTextCellDepth(My.Resources.TEXT_OUTPUT_THICKNESS, LineBuffer, True)
        TideHeader(3) = "なし"
        ' The unit letters are removed so the value can be formatted as a number later. "cm" is
        ' removed before "m", so "50cm" becomes "50" and not "50c".
        TideHeader(4) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_BIN1DIS, LineBuffer, False).Replace("cm", String.Empty).Replace("m", String.Empty)
        TideHeader(5) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SuisinMethod, LineBuffer, False)
        TideHeader(6) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, LineBuffer, False)
        TideHeader(7) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, LineBuffer, False)
        TideHeader(8) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, LineBuffer, False)
        TideHeader(9) = "None"
        TideHeader(10) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, LineBuffer, False)
        TideHeader(11) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SENSORDIRECTION, LineBuffer, False)
        TideHeader(12) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_CELLDEPTH, LineBuffer, False).Replace("cm", String.Empty).Replace("m", String.Empty)
        ' The last header line names a file; slot 13 keeps it whole so the output file name can be
        ' built from it.
        TideHeader(13) = Trim(LineBuffer(UBound(LineBuffer)))
        TideHeader(14) = GetHeaderTextValue(My.Resources.TEXT_LABEL_POSITION_LATITUDE, LineBuffer, False)   '20230414 20230508
        TideHeader(15) = GetHeaderTextValue(My.Resources.TEXT_LABEL_POSITION_LONGITUDE, LineBuffer, False)   '20230414  20230508
        Dim AA1(minn) As Object


        ReDim buntyou(7, minn - 2)

        For i = 2 To minn

            NewTextData(i) = TextData(i)

            AA1(i) = NewTextData(i).Split(New Char() {","c})
            For ix = 0 To 7
                ' Only the first eight fields of a line are kept; a line with fewer fields raises
                ' IndexOutOfRangeException.
                buntyou(ix, i - 2) = AA1(i)(ix)
            Next ix
        Next
        ' Switches text mode on so that AddTideFileList and ResetTideFileInfo take their text-mode
        ' branches.
        _MainForm.CheckBox_TextModeSelect.Checked = True

        _MainForm.DataGridView_FileInfo.RowCount = 1
        _MainForm.DataGridView_FileInfo.ColumnCount = 1
        _MainForm.DataGridView_FileInfo.Columns(0).Width = (332)
        _MainForm.DataGridView_FileInfo.ScrollBars = ScrollBars.Both


        ' Column 3 becomes the editable location column; in text mode AddTideFileList writes "0,0"
        ' into it.
        _MainForm.DataGridView_FileList.Columns(3).HeaderText = My.Resources.TEXT_LABEL_FILELIST_COLMUNTITLE_LOCATION
        _MainForm.DataGridView_FileList.Columns(3).ReadOnly = False

        DisplayLoadFileInfoFromText(LineBuffer)

        ' The section's position goes to the config form, where calcTide_single reads the
        ' longitude back.
        configTide.TextBox_Lat.Text = TideHeader(14)
        configTide.TextBox_Lng.Text = TideHeader(15)
    End Sub

    ''' <summary>
    ''' Counts the sections without reading them: the count is half the pieces left after splitting
    ''' on the $Header and $Data markers. It is returned through TideNum and shown in TextBox7.
    ''' </summary>
    Public Sub Run0_checkFilenum(ByRef TideNum As Integer)
        Dim tidefilepath = configTide.TargetFileTextBox.Text
        Dim DirName As String = Path.GetDirectoryName(tidefilepath)
        Dim fileName As String = Path.GetFileName(tidefilepath)
        Dim CombinedPath = Path.Combine(DirName, fileName)
        Dim utf As Encoding = System.Text.Encoding.GetEncoding(932) '文字コード932(Shift-JIS)を取得
        Dim textsplit As String() = File.ReadAllText(tidefilepath, utf) _
    .Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)

        ' A well-formed file gives an even piece count, which divides exactly; for example, 4
        ' pieces give 2.
        TideNum = (UBound(textsplit) + 1) / 2
        configTide.TextBox7.Text = TideNum

    End Sub
    ''' <summary>
    ''' Loads section ii of the constants file into TideHeader, targetCell and buntyou, and copies
    ''' the section's position into the config form. Run2_calcTide works only on what this call
    ''' leaves behind.
    ''' </summary>
    Public Sub Run1_readJousuu(ii As Integer)
        Dim minn As Integer
        Dim tidefilepath = configTide.TargetFileTextBox.Text
        Dim DirName As String = Path.GetDirectoryName(tidefilepath)
        Dim fileName As String = Path.GetFileName(tidefilepath)
        Dim LineBuffer As Object = Nothing
        Dim CombinedPath = Path.Combine(DirName, fileName)
        Dim utf As Encoding = System.Text.Encoding.GetEncoding(932) '文字コード932(Shift-JIS)を取得
        ' Splitting on both markers with empty pieces removed gives header, data, header, data and
        ' so on. So section ii is pieces 2·ii and 2·ii + 1; for example, ii = 1 gives pieces 2 and
        ' 3.
        Dim textsplit As String() = File.ReadAllText(tidefilepath, utf) _
    .Split(New String() {"$Header", "$Data"}, StringSplitOptions.RemoveEmptyEntries)
        Dim minnhantei = CInt((UBound(textsplit) + 1) / 2)
        configTide.TextBox7.Text = minnhantei
        ii = ii * 2
        ' Empty lines are dropped, so the blank lines around the markers are not counted as header
        ' entries or data rows.
        LineBuffer = textsplit(ii).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim TextData = textsplit(ii + 1).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' The last three characters of the file name in the last header entry, which the harmonic
        ' analysis writes after the header lines, become the layer number ("..._005" gives 5);
        ' non-digits there raise an InvalidCastException.
        targetCell = Microsoft.VisualBasic.Right(System.IO.Path.GetFileNameWithoutExtension(LineBuffer(UBound(LineBuffer))), 3)

        Dim NewTextData As String() = Nothing
        ' Same layout choice as in Run00_ReadJousuu; only the branch for a first field other than
        ' "Ens" sets minn, which sizes the table below.
        If TextData(0).Split(New Char() {Char.Parse(",")})(0) = "Ens" Then
            NewTextData = TextData
        Else

            minn = UBound(TextData)

            ReDim NewTextData(minn)

        End If

        TideHeader(1) = Integer.Parse((GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LAYERCOUNT, LineBuffer, False)))
        TideHeader(2) = GetHeaderTextCellDepth(My.Resources.TEXT_OUTPUT_THICKNESS, LineBuffer, True)
        TideHeader(3) = "なし"
        TideHeader(4) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_BIN1DIS, LineBuffer, False).Replace("cm", String.Empty).Replace("m", String.Empty)
        TideHeader(5) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SuisinMethod, LineBuffer, False)
        TideHeader(6) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, LineBuffer, False)
        TideHeader(7) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, LineBuffer, False)
        TideHeader(8) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, LineBuffer, False)
        TideHeader(9) = "None"
        TideHeader(10) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, LineBuffer, False)
        TideHeader(11) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_SENSORDIRECTION, LineBuffer, False)
        TideHeader(12) = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_CELLDEPTH, LineBuffer, False).Replace("cm", String.Empty).Replace("m", String.Empty)
        ' Kept whole, because OutputTideVectorData builds the output file name from it.
        TideHeader(13) = Trim(LineBuffer(UBound(LineBuffer)))
        TideHeader(14) = GetHeaderTextValue(My.Resources.TEXT_LABEL_POSITION_LATITUDE, LineBuffer, False)   '20230414 20230508
        TideHeader(15) = GetHeaderTextValue(My.Resources.TEXT_LABEL_POSITION_LONGITUDE, LineBuffer, False)   '20230414 20230508
        Dim AA1(minn) As Object


        ReDim buntyou(7, minn - 2)

        For i = 2 To minn

            NewTextData(i) = TextData(i)

            AA1(i) = NewTextData(i).Split(New Char() {","c})
            For ix = 0 To 7
                buntyou(ix, i - 2) = AA1(i)(ix)
            Next ix
        Next
        _MainForm.CheckBox_TextModeSelect.Checked = True

        ' Run2_calcTide does not read these boxes, but calcTide_single reads the longitude box
        ' right after this call.
        configTide.TextBox_Lat.Text = TideHeader(14)
        configTide.TextBox_Lng.Text = TideHeader(15)

    End Sub
    ''' <summary>
    ''' Predicts three series from 60 constituents. For each step, a component's value is its mean
    ''' from row 60 plus, for every constituent, f·H·cos(V0 + u + k·longitude − 9·speed + speed·t −
    ''' κ). H and κ come from buntyou, and t is the hours since that day's midnight. The arguments
    ''' s, H, P and N come from the step's year and day count, and the factors f and corrections u
    ''' come from N. Dates and the interval come from the config form, and the results go to
    ''' sumTide2 and TideADCPClock.
    ''' </summary>
    Public Sub Run2_calcTide()


        Dim dattime As DateTime
        Dim jibou1(60) As Single
        Dim jibou2(60) As Single

        Dim SDate As Date
        Dim fmon0 As Integer
        Dim fday0 As Integer
        Dim fyear0 As Integer
        Dim eDate As Date
        Dim iv As Integer

        Dim jj As Integer
        Dim jikan As Double = 0

        Dim yy As Integer
        Dim mm As Integer
        Dim dd As Integer

        Dim hh0 As Integer
        Dim Ndays As Integer
        Dim TIMESERIES() As String

        Dim a1 As Boolean = configTide.Radio_10min.Checked
        Dim a2 As Boolean = configTide.Radio_1hr.Checked

        ' Constituent names, with index 0 as a placeholder; index i here matches spd(i), V0(i),
        ' u0(i), j1(i) and buntyou row i − 1.
        Dim kihon() As String = {"0", "Sa", "Ssa", "Mm", "MSf", "Mf", "2Q1", "σ1", "Q1", "ρ1", "O1", "MP1", "M1", "χ1", "π1", "P1", "S1", "K1", "ψ1", "φ1", "θ1", "J1", "SO1", "OO1", "OQ2", "MNS2", "2N2", "μ2", "N2", "ν2", "OP2", "M2", "MKS2", "λ2", "L2", "T2", "S2", "R2", "K2", "MSN2", "KJ2", "2SM2", "MO3", "M3", "SO3", "MK3", "SK3", "MN4", "M4", "SN4", "MS4", "MK4", "S4", "SK4", "2MN6", "M6", "MSN6", "2MS6", "2MK6", "2SM6", "MSK6"} '基本構成

        ' Angular speed of each constituent in degrees per hour; for example, spd(31) = 28.9841042
        ' for M2. It is multiplied by hours in the phase below.
        Dim spd() As Double = {0.0, 0.0410686, 0.0821373, 0.5443747, 1.0158958, 1.0980331, 12.8542862, 12.9271398, 13.3986609, 13.4715145, 13.9430356, 14.0251729, 14.4920521, 14.5695476, 14.9178647, 14.9589314, 15.0, 15.0410686, 15.0821353, 15.1232059, 15.5125897, 15.5854433, 16.0569644, 16.1391017, 27.3416964, 27.4238337, 27.8953548, 27.9682084, 28.4397295, 28.5125831, 28.9019669, 28.9841042, 29.0662415, 29.4556253, 29.5284789, 29.9589333, 30.0, 30.0410667, 30.0821373, 30.5443747, 30.626512, 31.0158958, 42.9271398, 43.4761563, 43.9430356, 44.0251729, 45.0410686, 57.4238337, 57.9682084, 58.4397295, 58.9841042, 59.0662415, 60.0, 60.0821373, 86.407938, 86.9523127, 87.4238337, 87.9682084, 88.0503457, 88.9841042, 89.0662415} '角速度


        ' The start date comes from boxes 1–3 (year, month, day) and the end date from boxes 6, 5
        ' and 4 (year, month, day); text that is not a number throws on conversion.
        yy = configTide.TextBox1.Text
        mm = configTide.TextBox2.Text

        dd = configTide.TextBox3.Text
        SDate = DateSerial(yy, mm, dd)

        fyear0 = configTide.TextBox6.Text
        fmon0 = configTide.TextBox5.Text
        fday0 = configTide.TextBox4.Text
        eDate = DateSerial(fyear0, fmon0, fday0)
        Dim a3 = configTide.Radio_10min.Checked
        ' Both end dates count, so 1 March to 3 March gives 3 days.
        Ndays = DateDiff("d", SDate, eDate) + 1

        Dim sN As Integer
        Dim ii As Integer
        ' The interval sets minutes per step (iv), steps per day (hh0) and hours per step (jikan):
        ' 1 hour gives 60, 24 and 1, and 10 minutes give 10, 144 and 1/6. For example, 2 days at
        ' 10 minutes give sN = 288 steps. If neither option is checked, hh0 stays 0 and no step is
        ' computed.
        If a2 = True Then
            iv = 60 : sN = (Ndays * 24) : hh0 = 24 : jikan = 1 : sN = (Ndays * hh0)
        ElseIf a1 = True Then
            iv = 10 : sN = (Ndays * 144) : hh0 = 144 : jikan = 1 / 6 : sN = (Ndays * hh0)
        End If


        dattime = SDate

        ' Columns 0..sN. Preserve keeps older values, but steps 1..sN are all rewritten below and
        ' column 0 is not used.
        ReDim Preserve sumTide2(2, sN)

        ReDim TIMESERIES(sN)

        ' One clock entry per step, at index jj − 1.
        ReDim TideADCPClock((Ndays * hh0) - 1)

        ' Component loop: 0 is the level, and 1 and 2 are the current components, each using its
        ' own amplitude/phase pair of fields in buntyou.
        For ii = 0 To 2
            ' Data rows 0..59 map to constituents 1..60, so the file must list them in kihon
            ' order. Field ii·2 + 2 is the amplitude and field ii·2 + 3 is the phase lag in
            ' degrees.
            For ik = 0 To 59
                jibou1(ik + 1) = buntyou(ii * 2 + 2, ik)
                jibou2(ik + 1) = buntyou(ii * 2 + 3, ik)

            Next ik


            ' Row 60, the row after the 60 constituents, holds the mean that is added to every
            ' step of this component.
            Dim H0 As Single = buntyou(ii * 2 + 2, 60)

            For d = 1 To Ndays
                For ih = 1 To hh0

                    ' jj counts steps across all days (1, 2, …, Ndays·hh0) and is reset after each
                    ' component, so all three components fill the same columns.
                    jj = jj + 1


                    Dim aa As Single = -jikan

                    ' aa is the number of hours since the day's midnight and restarts every day,
                    ' while the arguments below are computed per day. At 10 minutes, step 145 is
                    ' on day 2 with aa = 0.
                    aa = (ih - 1) * jikan
                    ' Clock time of step jj is SDate plus iv·(jj − 1) minutes; for example, jj =
                    ' 145 at 10 minutes is SDate + 1440 minutes, the next midnight.
                    dattime = DateAdd("n", iv * (jj - 1), SDate)

                    Dim tukibun As Single
                    Dim uDay As Single
                    Dim dattime01 As Date


                    ' tukibun adds a leap-day correction to the day count; for 2024 it is Int(2027
                    ' / 4) − 500 = 6. uDay counts whole calendar days from 1 January of the start
                    ' year and keeps growing past a year end, because yy stays the start year.
                    tukibun = Int((yy + 3) / 4) - 500
                    dattime01 = DateSerial(yy, 1, 1)
                    uDay = DateDiff("d", dattime01, dattime)


                    ' Number of whole 360° turns in each argument. The +360 lifts a slightly
                    ' negative sum, and VB's \ rounds the Double to a whole number before
                    ' dividing. For 1 January 2024 the first sum is 3756.02, which gives 10 turns.
                    Dim SNNN As Integer = (211.728 + 129.38471 * (yy - 2000) + 13.1764 * (uDay + tukibun) + 360) \ 360
                    Dim HNNN As Integer = (279.974 - 0.23871 * (yy - 2000) + 0.985674 * (uDay + tukibun) + 360) \ 360
                    Dim PNNN As Integer = (83.298 + 40.66229 * (yy - 2000) + 0.111404 * (uDay + tukibun) + 360) \ 360
                    Dim NNNN As Integer = (125.071 - 19.32812 * (yy - 2000) - 0.052954 * (uDay + tukibun) + 360) \ 360

                    ' The arguments in degrees with those turns removed; continuing the example, s
                    ' = 3756.02 − 3600 = 156.02°.
                    Dim s = 211.728 + 129.38471 * (yy - 2000) + 13.1764 * (uDay + tukibun) + 360 - 360 * SNNN
                    Dim H = 279.974 - 0.23871 * (yy - 2000) + 0.985674 * (uDay + tukibun) + 360 - 360 * HNNN
                    Dim P = 83.298 + 40.66229 * (yy - 2000) + 0.111404 * (uDay + tukibun) + 360 - 360 * PNNN
                    Dim N = 125.071 - 19.32812 * (yy - 2000) - 0.052954 * (uDay + tukibun) + 360 - 360 * NNNN

                    ' π / 180, used to convert degrees to radians.
                    Dim sDeg As Double = ((4 * Atan(1)) / 180)

                    Dim sinn = Sin(sDeg * N)
                    Dim sin2N = Sin(2 * sDeg * N)
                    Dim sin_N = Sin(3 * sDeg * N)
                    Dim cosN = Cos(sDeg * N)
                    Dim cos2N = Cos(2 * sDeg * N)
                    Dim cos_N = Cos(3 * sDeg * N)

                    ' F11/F12 and F61/F62 are the cosine and sine parts of two combined factors.
                    ' Their length (G1, G6) becomes the amplitude factor, and their Atan2 angle
                    ' (fAng1, fAng6) becomes the phase correction, of constituents 34 and 12.
                    Dim F11 = 1 - 0.2505 * Cos(2 * sDeg * P) - 0.1102 * Cos((2 * P - N) * sDeg) - 0.0156 * Cos((2 * P - 2 * N) * sDeg) - 0.0370 * Cos((N) * sDeg)
                    Dim F12 = 0 - 0.2505 * Sin(2 * P * sDeg) - 0.1102 * Sin((2 * P - N) * sDeg) - 0.0156 * Sin((2 * P - 2 * N) * sDeg) - 0.0370 * Sin((N) * sDeg)

                    Dim F61 = 2 * Cos(P * sDeg) + 0.4 * Cos((P - N) * sDeg)
                    Dim F62 = 0 + Sin(P * sDeg) + 0.2 * Sin((P - N) * sDeg)

                    ' Phase corrections in degrees, written as sine series in N; F01 has all-zero
                    ' coefficients, so it is always 0.
                    Dim F01 = 0 + 0.0 * sinn + 0.0 * sin2N + 0.0 * sin_N
                    Dim F02 = -23.74 * sinn + 2.68 * sin2N - 0.38 * sin_N
                    Dim F21 = 10.8 * sinn - 1.34 * sin2N + 0.19 * sin_N
                    Dim F22 = -8.86 * sinn + 0.68 * sin2N - 0.07 * sin_N
                    Dim F41 = -12.94 * sinn + 1.34 * sin2N - 0.19 * sin_N
                    Dim F42 = -36.68 * sinn + 4.02 * sin2N - 0.57 * sin_N
                    Dim F51 = -2.14 * sinn + 0 * sin2N + 0 * sin_N
                    Dim F52 = -17.74 * sinn + 0.68 * sin2N - 0.04 * sin_N


                    Dim fAng1 = Atan2(F12, F11) / sDeg
                    Dim fAng6 = Atan2(F62, F61) / sDeg

                    ' Amplitude factors written as cosine series in N, each close to 1; for
                    ' example, F14 at N = 0 is 1.0004 − 0.0373 + 0.0002 = 0.9633.
                    Dim F1 = 1 - 0.13 * cosN + 0.0013 * cos2N + 0.0 * cos_N
                    Dim F6 = 1.0429 + 0.4135 * cosN - 0.004 * cos2N + 0.0 * cos_N
                    Dim F7 = 1.0089 + 0.1871 * cosN - 0.0147 * cos2N + 0.0014 * cos_N
                    Dim F8 = 1.006 + 0.115 * cosN - 0.0088 * cos2N + 0.0006 * cos_N
                    Dim F9 = 1.0129 + 0.1676 * cosN - 0.017 * cos2N + 0.0016 * cos_N
                    Dim F13 = 1.1027 + 0.6504 * cosN + 0.0317 * cos2N - 0.0014 * cos_N
                    Dim F14 = 1.0004 - 0.0373 * cosN + 0.0002 * cos2N + 0.0 * cos_N
                    Dim F19 = 1.0241 + 0.2863 * cosN + 0.0083 * cos2N - 0.0015 * cos_N

                    Dim G1 = Sqrt(F11 ^ 2 + F12 ^ 2)
                    Dim G6 = Sqrt(F61 ^ 2 + F62 ^ 2)


                    ' V0(i) is the day's argument for constituent i, built from s, H and P with
                    ' multiples of 90° and fixed offsets; index 0 is not set.
                    Dim V0(60) As Double

                    V0(1) = s
                    V0(2) = 2 * H
                    V0(3) = s - P
                    V0(4) = 2 * s - 2 * H
                    V0(5) = 2 * s
                    V0(6) = -4 * s + H + 2 * P + 3 * 90
                    V0(7) = -4 * s + 3 * H + 3 * 90
                    V0(8) = -3 * s + H + P + 3 * 90
                    V0(9) = -3 * s + 3 * H - P + 3 * 90
                    V0(10) = -2 * s + H + 3 * 90
                    V0(11) = -2 * s + 2 * H - (-H + 3 * 90)
                    V0(12) = -s + H + 1 * 90
                    V0(13) = -s + 3 * H - P + 1 * 90
                    V0(14) = -2 * H + 193
                    V0(15) = -H + 3 * 90
                    V0(16) = 2 * 90
                    V0(17) = H + 1 * 90
                    V0(18) = 2 * H + 167
                    V0(19) = 3 * H + 1 * 90
                    V0(20) = s - H + P + 1 * 90
                    V0(21) = s + H - P + 1 * 90
                    V0(22) = 2 * s - H + 1 * 90
                    V0(23) = 2 * s + H + 1 * 90
                    V0(24) = -5 * s + 2 * H + P + 2 * 90
                    V0(25) = -5 * s + 4 * H + P
                    V0(26) = -4 * s + 2 * H + 2 * P
                    V0(27) = -4 * s + 4 * H
                    V0(28) = -3 * s + 2 * H + P
                    V0(29) = -3 * s + 4 * H - P
                    V0(30) = -2 * s + 2 * 90
                    V0(31) = -2 * s + 2 * H
                    V0(32) = -2 * s + 4 * H
                    V0(33) = -s + P + 2 * 90
                    V0(34) = -s + 2 * H - P + 2 * 90
                    V0(35) = -H + 283
                    V0(36) = 0
                    V0(37) = H + 257
                    V0(38) = 2 * H
                    V0(39) = -2 * s + 2 * H - (-3 * s + 2 * H + P)
                    V0(40) = s + 2 * H - P + 2 * 90
                    V0(41) = -(-2 * s + 2 * H)
                    V0(42) = -4 * s + 3 * H + 3 * 90
                    V0(43) = -3 * s + 3 * H + 2 * 90
                    V0(44) = -2 * s + H + 3 * 90 + 3 * 90
                    V0(45) = -2 * s + 3 * H + 1 * 90
                    V0(46) = H + 1 * 90 + 1 * 90
                    V0(47) = -5 * s + 4 * H + P
                    V0(48) = -4 * s + 4 * H
                    V0(49) = -3 * s + 2 * H + P
                    V0(50) = -2 * s + 2 * H
                    V0(51) = -2 * s + 2 * H + 2 * H
                    V0(52) = 0
                    V0(53) = 2 * H
                    V0(54) = 2 * (-2 * s + 2 * H) + (-3 * s + 2 * H + P)
                    V0(55) = 3 * (-2 * s + 2 * H)
                    V0(56) = -2 * s + 2 * H + (-3 * s + 2 * H + P)
                    V0(57) = 2 * (-2 * s + 2 * H)
                    V0(58) = 2 * (-2 * s + 2 * H) + 2 * H
                    V0(59) = -2 * s + 2 * H
                    V0(60) = -2 * s + 2 * H + 2 * H

                    ' u0(i) is the phase correction for constituent i, taken from the F series
                    ' above; it is 0 where no correction applies.
                    Dim u0(60) As Double

                    u0(1) = 0
                    u0(2) = 0
                    u0(3) = F01
                    u0(4) = -F51
                    u0(5) = F02
                    u0(6) = F21
                    u0(7) = F21
                    u0(8) = F21
                    u0(9) = F21
                    u0(10) = F21
                    u0(11) = F51
                    u0(12) = fAng6
                    u0(13) = F41
                    u0(14) = 0
                    u0(15) = 0
                    u0(16) = 0
                    u0(17) = F22
                    u0(18) = 0
                    u0(19) = 0
                    u0(20) = F41
                    u0(21) = F41
                    u0(22) = -F21
                    u0(23) = F42
                    u0(24) = 2 * F21
                    u0(25) = 2 * F51
                    u0(26) = F51
                    u0(27) = F51
                    u0(28) = F51
                    u0(29) = F51
                    u0(30) = F21
                    u0(31) = F51
                    u0(32) = F51 + F52
                    u0(33) = F51
                    u0(34) = fAng1
                    u0(35) = 0
                    u0(36) = 0
                    u0(37) = 0
                    u0(38) = F52
                    u0(39) = 2 * F51
                    u0(40) = F22 + F41
                    u0(41) = -F51
                    u0(42) = F51 + F21
                    u0(43) = 1.5 * F51
                    u0(44) = F21
                    u0(45) = F51 + F22
                    u0(46) = F22
                    u0(47) = 2 * F51
                    u0(48) = 2 * F51
                    u0(49) = F51
                    u0(50) = F51
                    u0(51) = F51 + F52
                    u0(52) = 0
                    u0(53) = F52
                    u0(54) = 3 * F51
                    u0(55) = 3 * F51
                    u0(56) = 2 * F51
                    u0(57) = 2 * F51
                    u0(58) = 2 * F51 + F52
                    u0(59) = F51
                    u0(60) = F51 + F52

                    Dim U(60) As Double
                    Dim CC As Single
                    For i = 1 To 60
                        U(i) = V0(i) + u0(i)
                        ' Only M2 (index 31) has its whole turns removed; for example, 1000.4
                        ' gives CC = 2 and U = 280.4. The other entries keep their whole turns,
                        ' which the cosine below ignores.
                        If i = 31 Then CC = U(i) \ 360 : U(i) = U(i) - 360 * CC
                    Next

                    ' The longitude is multiplied by 0 for indices 1–5, 1 for 6–23, 2 for 24–41, 3
                    ' for 42–46, 4 for 47–53 and 6 for 54–60.
                    Dim lambda0(60) As Double

                    lambda0(1) = 0 * Longdegree
                    lambda0(2) = 0 * Longdegree
                    lambda0(3) = 0 * Longdegree
                    lambda0(4) = 0 * Longdegree
                    lambda0(5) = 0 * Longdegree
                    lambda0(6) = 1 * Longdegree
                    lambda0(7) = 1 * Longdegree
                    lambda0(8) = 1 * Longdegree
                    lambda0(9) = 1 * Longdegree
                    lambda0(10) = 1 * Longdegree
                    lambda0(11) = 1 * Longdegree
                    lambda0(12) = 1 * Longdegree
                    lambda0(13) = 1 * Longdegree
                    lambda0(14) = 1 * Longdegree
                    lambda0(15) = 1 * Longdegree
                    lambda0(16) = 1 * Longdegree
                    lambda0(17) = 1 * Longdegree
                    lambda0(18) = 1 * Longdegree
                    lambda0(19) = 1 * Longdegree
                    lambda0(20) = 1 * Longdegree
                    lambda0(21) = 1 * Longdegree
                    lambda0(22) = 1 * Longdegree
                    lambda0(23) = 1 * Longdegree
                    lambda0(24) = 2 * Longdegree
                    lambda0(25) = 2 * Longdegree
                    lambda0(26) = 2 * Longdegree
                    lambda0(27) = 2 * Longdegree
                    lambda0(28) = 2 * Longdegree
                    lambda0(29) = 2 * Longdegree
                    lambda0(30) = 2 * Longdegree
                    lambda0(31) = 2 * Longdegree
                    lambda0(32) = 2 * Longdegree
                    lambda0(33) = 2 * Longdegree
                    lambda0(34) = 2 * Longdegree
                    lambda0(35) = 2 * Longdegree
                    lambda0(36) = 2 * Longdegree
                    lambda0(37) = 2 * Longdegree
                    lambda0(38) = 2 * Longdegree
                    lambda0(39) = 2 * Longdegree
                    lambda0(40) = 2 * Longdegree
                    lambda0(41) = 2 * Longdegree
                    lambda0(42) = 3 * Longdegree
                    lambda0(43) = 3 * Longdegree
                    lambda0(44) = 3 * Longdegree
                    lambda0(45) = 3 * Longdegree
                    lambda0(46) = 3 * Longdegree
                    lambda0(47) = 4 * Longdegree
                    lambda0(48) = 4 * Longdegree
                    lambda0(49) = 4 * Longdegree
                    lambda0(50) = 4 * Longdegree
                    lambda0(51) = 4 * Longdegree
                    lambda0(52) = 4 * Longdegree
                    lambda0(53) = 4 * Longdegree
                    lambda0(54) = 6 * Longdegree
                    lambda0(55) = 6 * Longdegree
                    lambda0(56) = 6 * Longdegree
                    lambda0(57) = 6 * Longdegree
                    lambda0(58) = 6 * Longdegree
                    lambda0(59) = 6 * Longdegree
                    lambda0(60) = 6 * Longdegree

                    Dim th_lambda0(60) As Double

                    ' Each phase is moved back by the angle the constituent turns in 9 hours; for
                    ' M2 that is −9 × 28.9841042 = −260.86°.
                    For i = 1 To 60
                        th_lambda0(i) = (-9 * (spd(i)))

                    Next

                    Dim v_u_th(60) As Double

                    For i = 1 To 60

                        v_u_th(i) = U(i) + lambda0(i) + th_lambda0(i)

                    Next

                    Dim G_kaku(60) As Double

                    For i = 1 To 60

                        ' Subtracting the file's phase lag leaves this constituent's angle at the
                        ' day's midnight.
                        G_kaku(i) = v_u_th(i) - jibou2(i)

                    Next

                    ' j1(i) is the amplitude factor of constituent i, and 1 where no factor
                    ' applies. Products and powers are used for combined constituents, for example
                    ' j1(24) = F7² and j1(43) = F14^1.5.
                    Dim j1(60) As Double

                    j1(1) = 1
                    j1(2) = 1
                    j1(3) = F1
                    j1(4) = F14
                    j1(5) = F6
                    j1(6) = F7
                    j1(7) = F7
                    j1(8) = F7
                    j1(9) = F7
                    j1(10) = F7
                    j1(11) = F14
                    j1(12) = G6
                    j1(13) = F9
                    j1(14) = 1
                    j1(15) = 1
                    j1(16) = 1
                    j1(17) = F8
                    j1(18) = 1
                    j1(19) = 1
                    j1(20) = F9
                    j1(21) = F9
                    j1(22) = F7
                    j1(23) = F13
                    j1(24) = (F7) ^ 2
                    j1(25) = (F14) ^ 2
                    j1(26) = F14
                    j1(27) = F14
                    j1(28) = F14
                    j1(29) = F14
                    j1(30) = F7
                    j1(31) = F14
                    j1(32) = F14 * F19
                    j1(33) = F14
                    j1(34) = G1
                    j1(35) = 1
                    j1(36) = 1
                    j1(37) = 1
                    j1(38) = F19
                    j1(39) = (F14) ^ 2
                    j1(40) = F8 * F9
                    j1(41) = F14
                    j1(42) = F14 * F7
                    j1(43) = (F14) ^ 1.5
                    j1(44) = F7
                    j1(45) = F14 * F8
                    j1(46) = F8
                    j1(47) = (F14) ^ 2
                    j1(48) = (F14) ^ 2
                    j1(49) = F14
                    j1(50) = F14
                    j1(51) = F14 * F19
                    j1(52) = 1
                    j1(53) = F19
                    j1(54) = (F14) ^ 3
                    j1(55) = (F14) ^ 3
                    j1(56) = (F14) ^ 2
                    j1(57) = (F14) ^ 2
                    j1(58) = (F14) ^ 2 * F19
                    j1(59) = F14
                    j1(60) = F14 * F19

                    Dim FF(60) As Double

                    For i = 1 To 60 '結果はd,Fで
                        FF(i) = j1(i) * jibou1(i)
                    Next
                    Dim ansX(60) As Single

                    For i = 1 To 60

                        ' spd(i)·aa adds the angle turned since midnight; for example, M2 at aa =
                        ' 2 h adds 57.97°.
                        ansX(i) = FF(i) * Cos(sDeg * (G_kaku(i) + (spd(i)) * aa)) '水位変動
                    Next


                    Dim bb As Single

                    For i = 1 To 60
                        bb = bb + ansX(i)

                    Next
                    ' The step's value is the mean plus the sum of all 60 terms.
                    sumTide2(ii, jj) = bb + H0

                    ' The clock time passes through text, so it keeps whole seconds only; every
                    ' component writes the same times into the same slots.
                    TIMESERIES(jj) = Format((dattime), "yyyy/MM/dd HH:mm:ss")
                    TideADCPClock(jj - 1) = DateTime.Parse(TIMESERIES(jj))
                    ' This reset is needed: VB does not re-zero bb at its Dim on the next pass, so
                    ' without it each step would add onto the previous step's sum.
                    bb = 0
                Next ih
            Next d
            jj = 0

        Next ii



    End Sub

    ''' <summary>
    ''' Writes the current section's series as the layer file numbered targetCell, and records its
    ''' path in Tidefilepath.
    ''' </summary>
    Public Sub Run3_TideOutput()


        Call OutputTideVectorData(targetCell, Tidefilepath)
    End Sub


    ''' <summary>
    ''' Points the main form at the folder of the written files, lists them from row 0, and resets
    ''' the per-file state and controls. It reads Tidefilepath(0) before AddTideFileList sorts that
    ''' same array in place.
    ''' </summary>
    Public Sub ReadMainForm()
        Dim fileNames(UBound(Tidefilepath)) As String
        fileNames(0) = System.IO.Path.GetFileName(Tidefilepath(0))

        _MainForm.TextBox_FolderPath.Text = Path.GetDirectoryName(fileNames(0))

        ' Folder of the first written path; every file of a run is written to the input file's
        ' folder.
        Pblc.BinFPath = System.IO.Path.GetDirectoryName(Tidefilepath(0))
        _MainForm.TextBox_FolderPath.Text = Pblc.BinFPath

        Dim num = _MainForm.DataGridView_FileList.RowCount
        ' Starts at row 0, since AddTideFileList clears the grid before inserting rows.
        num = 0
        Call AddTideFileList(Tidefilepath, num)

        ' Uses the row count after listing, so the Nothing slots of layers that were not written
        ' are not counted.
        _MainForm.TextBox_FileCount.Text = CStr(_MainForm.DataGridView_FileList.RowCount)
        Call ResetTideFileInfo()

        Call MainFormAction.ChangeEnabledControlFromFileLoad(False)

        Call _MainForm.DataGridView_FileList.Select()
    End Sub

    ''' <summary>
    ''' Clears the file list grid, then adds one row for each non-empty path, starting at row
    ''' startIndex. Empty and Nothing entries are skipped and only counted (in VB, Nothing = "" is
    ''' True), so the rows stay contiguous. For {Nothing, "a", Nothing, "b"}, rows 0 and 1 get "a"
    ''' and "b".
    ''' </summary>
    Public Sub AddTideFileList(filePaths As String(), startIndex As Integer, _
                               Optional isSelect As Boolean = True)

        Dim fi As System.IO.FileInfo = Nothing
        Dim validFileCnt As Integer = 0
        Dim fileCount As Integer = 0

        ' Sorts the caller's array itself, not a copy. Nothing entries go first, so Tidefilepath
        ' no longer holds one slot per layer in order after this call.
        Array.Sort(filePaths)

        _MainForm.DataGridView_FileList.RowCount = 0

        For i As Integer = 0 To filePaths.Count - 1
            If filePaths(i) = "" Then

                fileCount += 1

            Else
                _MainForm.DataGridView_FileList.Rows.Insert(startIndex + validFileCnt, 1)
                fi = New System.IO.FileInfo(filePaths(i))

                _MainForm.DataGridView_FileList(0, startIndex + validFileCnt).Value = isSelect
                _MainForm.DataGridView_FileList(1, startIndex + validFileCnt).Value = fi.Name
                ' Size in KB; for example, 2,048,000 bytes are shown as "2,000" with the current
                ' culture's group separator.
                _MainForm.DataGridView_FileList(2, startIndex + validFileCnt).Value = (fi.Length / 1024).ToString("#,##0")


                'フォルダパス
                _MainForm.DataGridView_FileList(4, startIndex + validFileCnt).Value = fi.Directory.FullName
                ' In text mode, writes a placeholder location of "0,0" and makes sure the shared
                ' track line list exists.
                If _MainForm.CheckBox_TextModeSelect.Checked = True Then
                    _MainForm.DataGridView_FileList(3, startIndex + validFileCnt).Value = "0,0"
                    If Pblc.TrackLineInfoList Is Nothing Then
                        Pblc.TrackLineInfoList = New List(Of TrackLineInfoClass)
                    End If
                End If
                validFileCnt += 1

            End If

        Next
    End Sub

    ''' <summary>
    ''' Empties the folder box, the file list, the count, the folder label and the selected-file
    ''' name, and clears Pblc.BinFPath through the emptied text box.
    ''' </summary>
    Private Sub InitializeFileList()
        _MainForm.TextBox_FolderPath.Text = String.Empty

        Pblc.BinFPath = _MainForm.TextBox_FolderPath.Text
        _MainForm.DataGridView_FileList.RowCount = 0
        _MainForm.TextBox_FileCount.Text = CStr(_MainForm.DataGridView_FileList.RowCount)
        _MainForm.Label_FolderName.Text = String.Empty

        _MainForm.TextBox_SelectFileName.Text = My.Resources.TEXT_SELECTFILE_INITIAL

    End Sub


    ''' <summary>
    ''' Returns the main form to a state with no file loaded. It clears the grid values, layer and
    ''' thickness choices, background image info and shared counters and flags, hides the two helper
    ''' forms, and then calls ClearAllProcessingData. ReadMainForm calls it after listing, so the
    ''' TotalEnsNum set by OutputTideVectorData is back at 0 afterwards.
    ''' </summary>
    Public Sub ResetTideFileInfo()
        '設定ファイル名
        _MainForm.TextBox_SelectFileName.Text = My.Resources.TEXT_SELECTFILE_INITIAL

        'パラメータ・表示形式初期化
        For i As Integer = 0 To _MainForm.DataGridView_ParametorInfo.RowCount - 1 Step 1
            _MainForm.DataGridView_ParametorInfo(1, i).Value = String.Empty
            _MainForm.DataGridView_ParametorInfo(3, i).Value = String.Empty
        Next

        ' In text mode, the header sits in column 0, the single column Run00_ReadJousuu sets up;
        ' in other modes column 1 is cleared instead.
        For i As Integer = 0 To _MainForm.DataGridView_FileInfo.RowCount - 1 Step 1
            If _MainForm.CheckBox_TextModeSelect.Checked = True Then
                _MainForm.DataGridView_FileInfo(0, i).Value = String.Empty
            Else
                '断面開始終了インデックス
                _MainForm.DataGridView_FileInfo(1, i).Value = String.Empty
            End If
        Next

        _MainForm.CheckBox_TrackVectorMap.Checked = False
        _MainForm.CheckedListBox_SelectLayer.Items.Clear()
        _MainForm.ComboBox_Analysis_Thickness.Items.Clear()
        _MainForm.ComboBox_Analysis_Thickness.Text = String.Empty

        If Not TrackVectorBackImageInfo Is Nothing Then
            TrackVectorBackImageInfo = Nothing
        End If


        ' The form is hidden, not closed, so it can be shown again later.
        If Not Nothing Is _trackPointForm AndAlso _trackPointForm.Visible = True Then
            _trackPointForm.Hide()
        End If


        If Not _ensScrollForm Is Nothing AndAlso _ensScrollForm.Visible = True Then
            _ensScrollForm.Hide()
        End If

        IsOpenBinaryFile = False
        IsOpenTextFile = False

        TextModeStyle = Nothing
        TotalEnsNum = 0
        TotalEnsNumNoAve = 0
        IsCalculatedWaterFlux = False
        VectorTextDataList = Nothing

        ClearAllProcessingData()

    End Sub


    ''' <summary>
    ''' Writes one layer file: the header from OutputTideHeaderText, the $Data marker and column
    ''' titles, then one line per step. Each line has the time, four zero fields, level, direction,
    ''' speed, the two components and five 9999 fields. Tidefilepath is passed ByRef, so the ReDim
    ''' below replaces the caller's array, and the parameter shadows the module field of the same
    ''' name.
    ''' </summary>
    Private Sub OutputTideVectorData(bin As Integer, ByRef Tidefilepath As String())

        Dim dirPath = String.Empty

        Dim wkDat = New System.Text.StringBuilder()

        wkDat.AppendLine(OutputTideHeaderText(My.Resources.TEXT_OUTPUT_EACHLAYERDATA, bin))

        wkDat.AppendLine("")

        wkDat.AppendLine("$Data")

        wkDat.Append(My.Resources.TEXT_FORMAT_HEADER_VECTORDATA)
        wkDat.AppendFormat("{0}", Environment.NewLine)

        Dim adcpClock As DateTime() = Nothing
        adcpClock = TideADCPClock

        Dim setCount As Integer = 0
        Dim staffCount As Integer = 0

        Dim wkDataFormatError As String = String.Empty
        Dim wkInconsistentPitchCount As String = String.Empty

        Dim velocity As Single = Nothing
        Dim direction As Single = Nothing

        ' The step count sN is the array's last bound; it is stored in Pblc.TotalEnsNum, shared
        ' state that ResetTideFileInfo sets back to 0.
        Pblc.TotalEnsNum = UBound(sumTide2, 2)

        For wkEnsNum As Integer = 1 To Pblc.TotalEnsNum
            GetNonAveEnsNum(wkEnsNum, setCount, staffCount)
            ' Step k prints TideADCPClock(k − 1), which is the time of sumTide2 column k.
            wkDat.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", adcpClock(wkEnsNum - 1))
            wkDat.AppendFormat(",{0}", "0.0000")
            wkDat.AppendFormat(",{0}", "0.0000")
            wkDat.AppendFormat(",{0}", "0.0000")
            wkDat.AppendFormat(",{0}", "0.0000")
            ' Speed is the length of components 1 and 2; for example, 3 and 4 give 5. The
            ' direction comes from myFnc.Fun_Ryuukou, with component 2 passed first.
            velocity = Sqrt(sumTide2(1, wkEnsNum) ^ 2 + sumTide2(2, wkEnsNum) ^ 2)
            direction = myFnc.Fun_Ryuukou(sumTide2(2, wkEnsNum), sumTide2(1, wkEnsNum))
            ' The predicted level (cm) of a pressure-sensor station, in the header's distance unit;
            ' other stations have no level, and 9999 marks it missing, as the reader and the plot's
            ' bottom mask take it.
            wkDat.AppendFormat(",{0}", If(TideHeader(5) = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor, sumTide2(0, wkEnsNum) / If(TideHeader(7).ToLower = "m", 100, 1), 9999))
            wkDat.AppendFormat(",{0}", direction, 9, 2)
            wkDat.AppendFormat(",{0}", myFnc.Fun_Format(velocity, 9, 2))
            wkDat.AppendFormat(",{0}", myFnc.Fun_Format(sumTide2(1, wkEnsNum), 9, 2))
            wkDat.AppendFormat(",{0}", myFnc.Fun_Format(sumTide2(2, wkEnsNum), 9, 2))

            wkDat.AppendFormat(",{0}", 9999, 9, 2)
            wkDat.AppendFormat(",{0}", 9999, 9, 0)

            wkDat.AppendFormat(",{0}", 9999, 9, 0)
            wkDat.AppendFormat(",{0}", 9999, 9, 0)
            wkDat.AppendFormat(",{0}", 9999, 9, 0)
            wkDat.AppendFormat("{0}", Environment.NewLine)
        Next
        Dim ss As String
        ' The output folder is the folder of the input constants file.
        ss = Path.GetDirectoryName(configTide.TargetFileTextBox.Text)
        dirPath = ss & "\"


        ' Grows the list to this layer number and keeps earlier entries; a lower bin after a
        ' higher one leaves its length. Slots for unwritten layers stay Nothing.
        If Tidefilepath Is Nothing OrElse Tidefilepath.Length < bin Then ReDim Preserve Tidefilepath(bin - 1)

        ' The name stem is the last header entry's file name up to its last underscore, so
        ' "obs_005.txt" with bin 5 gives "obs_Tide_005.Tvec". A name with no underscore gives
        ' Cutnum −1, and Left then throws ArgumentException.
        Dim fnamehen = Path.GetFileNameWithoutExtension(TideHeader(13))
        Dim Cutnum As Integer = fnamehen.LastIndexOf("_")
        Dim fnamehen2 = Microsoft.VisualBasic.Left(fnamehen, Cutnum)
        Tidefilepath(bin - 1) = String.Format("{0}{1}{2:000}.{3}", dirPath, fnamehen2 + "_Tide_", bin, "Tvec")
        WriteDataFile(wkDat, Tidefilepath(bin - 1))

    End Sub

    ''' <summary>
    ''' Builds the $Header block of a layer file from TideHeader as "label,value" lines, adding the
    ''' cell depth line only for bin &gt; 0. TideHeader(4) is text, so the 0.00 format leaves it as
    ''' stored before the unit text. The depth, by contrast, is converted with CSng and shown with
    ''' two decimals, so "1.5" becomes 1.50.
    ''' </summary>
    Private Function OutputTideHeaderText(styleName As String, Optional bin As Integer = 0) As String

        Dim ret = New System.Text.StringBuilder()

        ret.AppendLine("$Header")
        ret.AppendFormat("{0},{1}{2}", "ファイルの種類", "推算潮流計算結果", Environment.NewLine)
        ' Stamped with the current local time.
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OUTPUTDATETIME, String.Format("{0:yyyy/MM/dd HH:mm:ss}", DateTime.Now), Environment.NewLine)

        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FILETYPE, styleName, Environment.NewLine)

        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LAYERCOUNT, TideHeader(1), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_THICKNESS, TideHeader(2), Environment.NewLine)


        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKINGMODE, My.Resources.TEXT_OUTPUT_UNUSED_HIRA, Environment.NewLine)


        ret.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_BIN1DIS, TideHeader(4), GetUnitTypeDistanceText(), Environment.NewLine)

        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SuisinMethod, TideHeader(5), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, TideHeader(6), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, TideHeader(7), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, TideHeader(8), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, TideHeader(9), Environment.NewLine)

        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, TideHeader(10), Environment.NewLine)
        ret.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SENSORDIRECTION, TideHeader(11), Environment.NewLine)

        If 0 < bin Then
            Dim wkDepth As Single = 0

            ' CSng throws on text that is not a number; the unit letters were removed when the
            ' header was read.
            wkDepth = CSng(TideHeader(12))

            ret.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_CELLDEPTH, wkDepth, GetUnitTypeDistanceText(), Environment.NewLine)

        End If

        Return ret.ToString

    End Function

End Module
