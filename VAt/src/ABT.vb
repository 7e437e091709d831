' Moves calibration settings between the shared Pblc.AbtFormInfo record and the controls of
' ABTForm, and writes and reads calibration and result text files. Item2UI pushes stored values
' into text boxes and then syncs each scroll bar from its text box. UI2Item pulls values back, but
' takes most numeric parameters from the scroll bars rather than the text, so text and bars must
' be kept in step. Read_CalFile fills the shared ReadCal array, GetCal turns it into a
' TSediviewConf, and SetCal shows that record on the form. Every file routine uses VB file number
' 2, so their calls must not overlap.
Option Explicit On
Imports System

''' <summary>
''' All members are Shared and work on the default ABTForm instance and the Pblc state, so nothing
''' is held per instance apart from the shared fields below.
''' </summary>
Public Class ABT
    ''' <summary>
    ''' One slot per calibration file value, indexes 0 to 40 in file order. Values are the strings
    ''' read by LineInput. The array is shared and cleared before each read, so a shorter file leaves
    ''' the later slots as Nothing.
    ''' </summary>
    Public Shared ReadCal(40) As Object
    ''' <summary>
    ''' Start of the range passed to ABTGraph_TS.TS_drawGraphAll when RedrawActiveABTGraph runs with
    ''' tab 2 selected.
    ''' </summary>
    Public Shared CaliStart As Integer = 0
    ''' <summary>
    ''' End of the same range; both values are 0 until something assigns them.
    ''' </summary>
    Public Shared CaliEnd As Integer = 0

    ''' <summary>
    ''' Picks the dialog filter from fileType: 0 or less gives the detail filter, 1 to 3 the multi
    ''' filter, and 4 to 6 the time-series filter. Values above 6 match no case, so filter keeps its
    ''' initial value.
    ''' </summary>
    Public Shared Function SelectWaterFile(fileType As Integer) As Boolean
        Dim filter As String = ""

        Select Case fileType
            Case Is <= 0
                filter = My.Resources.TEXT_FILTER_TURBIDITYFILE_DETAIL
            Case Is <= 3
                filter = My.Resources.TEXT_FILTER_TURBIDITYFILE_MULTI
            Case Is <= 6
                filter = My.Resources.TEXT_FILTER_TURBIDITYFILE_TIMESERIES
        End Select

        With ABTForm.OpenTurbidityFileDialog
            .Title = My.Resources.TEXT_TITLE_MESSAGEBOX_OPENTURBIDITYFILE
            .Filter = filter
        End With

        ' Cancel and Abort return False without touching My_Turbidityfile. Any other result stores
        ' the chosen path at index fileType, so fileType must be a valid index of that array.
        Select Case ABTForm.OpenTurbidityFileDialog.ShowDialog
            Case DialogResult.Cancel, DialogResult.Abort
                SelectWaterFile = False
            Case Else
                Pblc.My_Turbidityfile(fileType) = ABTForm.OpenTurbidityFileDialog.FileName
                ' Spins until timeGetTime has moved 100 past its start value, pumping window
                ' messages with DoEvents so the form can repaint before the caller goes on.
                Dim stime As Integer = mdlData.timeGetTime
                While (mdlData.timeGetTime - stime) < 100
                    Application.DoEvents()
                End While
                SelectWaterFile = True
        End Select
    End Function
    ''' <summary>
    ''' Copies Pblc.AbtFormInfo into ABTForm. Text boxes are filled first, and the scroll bars are
    ''' then derived from that text by TextBox2HScrollBar.
    ''' </summary>
    Public Shared Sub Item2UI()

        With Pblc.AbtFormInfo

            ' Direction 1 checks the UP radio and enables only the mount-depth box; direction 2
            ' does the reverse. Any other value leaves both radios and both boxes as they were.
            Select Case .Sensor_Hoko_Muki
                Case 1
                    ABTForm.Radio_sensorDW.Checked = False
                    ABTForm.Radio_sensorUP.Checked = True
                    ABTForm.Text_mountDep.Enabled = Not False
                    ABTForm.Text_bottomDep.Enabled = Not True
                Case 2
                    ABTForm.Radio_sensorUP.Checked = False
                    ABTForm.Radio_sensorDW.Checked = True
                    ABTForm.Text_mountDep.Enabled = Not True
                    ABTForm.Text_bottomDep.Enabled = Not False
            End Select

            ' These properties are nullable, and a nullable with no value gives an empty string
            ' from ToString, so the box shows blank.
            ABTForm.Text_mountDep.Text = .Sensor_Hoko_1someSuishin.ToString
            ABTForm.Text_bottomDep.Text = .Sensor_Hoko_MaxRange.ToString

            ABTForm.Text_0.Text = .Parametor_SuikaiKyushuHoseiko.ToString
            ABTForm.Text_1.Text = .Parametor_RayleighHoseiKeisu.ToString
            ABTForm.Text_2.Text = .Parametor_SystemTeisu.ToString
            ABTForm.Text_3.Text = .Parametor_SanranKeisu.ToString
            ABTForm.Text_4.Text = .Parametor_Ryushikei.ToString
            ABTForm.Text_5.Text = .Parametor_RSSI_B1.ToString
            ABTForm.Text_6.Text = .Parametor_RSSI_B2.ToString
            ABTForm.Text_7.Text = .Parametor_RSSI_B3.ToString
            ABTForm.Text_8.Text = .Parametor_RSSI_B4.ToString
            ABTForm.Text_ParamUserKeisuA.Text = .Parametor_UserKeisu.ToString
            ABTForm.Text_ParamOffset.Text = .Parametor_Offset.ToString
            ABTForm.Text_BackGround.Text = .Parametor_BackGround.ToString
            ABTForm.CheckBox_UseWqCommand.Checked = .Parametor_BinaryWqCommand

            ' Factor 1 means the bar holds the text value rounded away from zero, so 2.5 becomes
            ' 3.
            TextBox2HScrollBar(ABTForm.Text_0, ABTForm.HScrollBar0)
            TextBox2HScrollBar(ABTForm.Text_1, ABTForm.HScrollBar1)
            TextBox2HScrollBar(ABTForm.Text_2, ABTForm.HScrollBar2)
            TextBox2HScrollBar(ABTForm.Text_3, ABTForm.HScrollBar3)
            TextBox2HScrollBar(ABTForm.Text_4, ABTForm.HScrollBar4)

            ' Factor 1000 matches the division by 1000 in UI2Item. For example, text 0.5 sets the
            ' bar to 500, and UI2Item reads back 0.5.
            TextBox2HScrollBar(ABTForm.Text_5, ABTForm.HScrollBar5, 1000)
            TextBox2HScrollBar(ABTForm.Text_6, ABTForm.HScrollBar6, 1000)
            TextBox2HScrollBar(ABTForm.Text_7, ABTForm.HScrollBar7, 1000)
            TextBox2HScrollBar(ABTForm.Text_8, ABTForm.HScrollBar8, 1000)

            ' Factor 10 pairs with the division by 10 in UI2Item. Text 1.25 becomes 12.5, is
            ' rounded up to 13, and UI2Item then stores 1.3, so precision finer than one step of
            ' the bar is lost.
            TextBox2HScrollBar(ABTForm.Text_ParamUserKeisuA, ABTForm.HScrollBar9, 10)
            TextBox2HScrollBar(ABTForm.Text_ParamOffset, ABTForm.HScrollBar10, 10)
            TextBox2HScrollBar(ABTForm.Text_BackGround, ABTForm.HScrollBar14)

            '-----------------
            ABTForm.Check_XJikuJido.Checked = .Calibration_All_Check_XJikuJidoSettei

            ABTForm.Text_XJiku.Text = .Calibration_All_XJiku.ToString
            ' A missing X value puts the bar at 1. The sync further down can still override this.
            ABTForm.HScrollBar11.Value = If(
                (Not .Calibration_All_XJiku.HasValue), 1, .Calibration_All_XJiku.Value)

            ABTForm.Check_B1.Checked = .Calibration_All_Check_Beam1
            ABTForm.Check_B2.Checked = .Calibration_All_Check_Beam2
            ABTForm.Check_B3.Checked = .Calibration_All_Check_Beam3
            ABTForm.Check_B4.Checked = .Calibration_All_Check_Beam4
            ABTForm.Check_Ave.Checked = .Calibration_All_Check_BeamAverage
            ABTForm.Text_AdcpFileName.Text = .Calibration_All_AdcpFileName
            ABTForm.Text_CalFileName.Text = .Calibration_All_CalFileName

            ' An empty X box fails to parse, so TextBox2HScrollBar uses 0. If 0 lies inside the
            ' bar's range, the bar ends at 0 rather than the 1 set above.
            TextBox2HScrollBar(ABTForm.Text_XJiku, ABTForm.HScrollBar11)

            '-----------

            ABTForm.Text_Time0.Text = .Calibration_Detail_Time
            ABTForm.Text_SuishitsuFilePath.Text = .Calibration_Detail_SuishitsuFilePath
            ' The integer format columns are shown through a plain string conversion, so 0 shows
            ' as "0" rather than blank.
            ABTForm.Text_format1.Text = CType(.Calibration_Detail_SuishitsuFileFormat_Header, String)
            ABTForm.Text_format2.Text = CType(.Calibration_Detail_SuishitsuFileFormat_Suishin, String)
            ABTForm.Text_format3.Text = CType(.Calibration_Detail_SuishitsuFileFormat_Suion, String)
            ABTForm.Text_format4.Text = CType(.Calibration_Detail_SuishitsuFileFormat_Enbun, String)
            ABTForm.Text_format5.Text = CType(.Calibration_Detail_SuishitsuFileFormat_Dakudo, String)

            ABTForm.Text_Ans1.Text = .Calibration_Multi_Ensemble.ToString

            ' Only 1, 2 or 3 checks a radio; any other value leaves the current radio selection
            ' untouched.
            Select Case .Calibration_Multi_Radio_SelectCal
                Case 1
                    ABTForm.Radio_M1.Checked = True
                Case 2
                    ABTForm.Radio_M2.Checked = True
                Case 3
                    ABTForm.Radio_M3.Checked = True
            End Select

            ABTForm.Text_M1.Text = .Calibration_Multi_Cal1_Ensemble.ToString
            ABTForm.Text_Time1.Text = .Calibration_Multi_Cal1_Time
            ABTForm.Text_M4.Text = .Calibration_Multi_Cal1_SuishitsuFilePath

            ABTForm.Text_M2.Text = .Calibration_Multi_Cal2_Ensemble.ToString
            ABTForm.Text_Time2.Text = .Calibration_Multi_Cal2_Time
            ABTForm.Text_M5.Text = .Calibration_Multi_Cal2_SuishitsuFilePath

            ABTForm.Text_M3.Text = .Calibration_Multi_Cal3_Ensemble.ToString
            ABTForm.Text_Time3.Text = .Calibration_Multi_Cal3_Time
            ABTForm.Text_M6.Text = .Calibration_Multi_Cal3_SuishitsuFilePath

            ' Bar for the multi ensemble follows its text box, with factor 1.
            TextBox2HScrollBar(ABTForm.Text_Ans1, ABTForm.HScroll3)

            ABTForm.Text_S1.Text = .Calibration_Series_Ensemble_Begin.ToString
            ABTForm.Text_S2.Text = .Calibration_Series_Ensemble_End.ToString

            ABTForm.Text_tsformat1.Text = CType(.Calibration_Series_SuishitsuFileFormat_Header, String)
            ABTForm.Text_tsformat2.Text = CType(.Calibration_Series_SuishitsuFileFormat_Suishin, String)
            ABTForm.Text_tsformat3.Text = CType(.Calibration_Series_SuishitsuFileFormat_Suion, String)
            ABTForm.Text_tsformat4.Text = CType(.Calibration_Series_SuishitsuFileFormat_Enbun, String)
            ABTForm.Text_tsformat5.Text = CType(.Calibration_Series_SuishitsuFileFormat_Dakudo, String)

            ' The begin and end bars of the time-series section are synced last, after their text
            ' has been written.
            TextBox2HScrollBar(ABTForm.Text_S1, ABTForm.HScrollBar12)
            TextBox2HScrollBar(ABTForm.Text_S2, ABTForm.HScrollBar13)


        End With
    End Sub

    ''' <summary>
    ''' Reads ABTForm back into formInfo and assigns formInfo to Pblc.AbtFormInfo at the end.
    ''' Numeric parameters come from the scroll bars, so text typed into a parameter box counts only
    ''' once a sync has moved its bar.
    ''' </summary>
    Public Shared Sub UI2Item()
        Dim formInfo As AbtFormInfoClass = Pblc.AbtFormInfo
        With formInfo
            ' Select Case True takes the first checked radio. If neither is checked,
            ' Sensor_Hoko_Muki keeps its old value.
            Select Case True
                Case ABTForm.Radio_sensorUP.Checked = True
                    .Sensor_Hoko_Muki = 1
                Case ABTForm.Radio_sensorDW.Checked = True
                    .Sensor_Hoko_Muki = 2
            End Select

            ' Blank text clears the value to Nothing. Otherwise the property is given a value
            ' before it is passed ByRef to TryParse, which copies it into a Single and back. Text
            ' that does not parse, such as "abc", stores 0 and not Nothing.
            If String.IsNullOrWhiteSpace(ABTForm.Text_mountDep.Text) Then
                .Sensor_Hoko_1someSuishin = Nothing
            Else
                If Not .Sensor_Hoko_1someSuishin.HasValue Then .Sensor_Hoko_1someSuishin = 0
                Single.TryParse(ABTForm.Text_mountDep.Text.Trim, .Sensor_Hoko_1someSuishin)
            End If

            ' Same handling for the bottom-depth value: blank gives Nothing, and unparseable text
            ' gives 0.
            If String.IsNullOrWhiteSpace(ABTForm.Text_bottomDep.Text) Then
                .Sensor_Hoko_MaxRange = Nothing
            Else
                If Not .Sensor_Hoko_MaxRange.HasValue Then .Sensor_Hoko_MaxRange = 0
                Single.TryParse(ABTForm.Text_bottomDep.Text.Trim, .Sensor_Hoko_MaxRange)
            End If

            ' Bar positions are converted back with the inverse of the factors used by
            ' TextBox2HScrollBar. For example, an RSSI bar at 450 stores 0.45, and a user-factor
            ' bar at 13 stores 1.3.
            .Parametor_SuikaiKyushuHoseiko = ABTForm.HScrollBar0.Value
            .Parametor_RayleighHoseiKeisu = ABTForm.HScrollBar1.Value
            .Parametor_SystemTeisu = ABTForm.HScrollBar2.Value
            .Parametor_SanranKeisu = ABTForm.HScrollBar3.Value
            .Parametor_Ryushikei = ABTForm.HScrollBar4.Value
            .Parametor_RSSI_B1 = ABTForm.HScrollBar5.Value / 1000.0F
            .Parametor_RSSI_B2 = ABTForm.HScrollBar6.Value / 1000.0F
            .Parametor_RSSI_B3 = ABTForm.HScrollBar7.Value / 1000.0F
            .Parametor_RSSI_B4 = ABTForm.HScrollBar8.Value / 1000.0F
            .Parametor_UserKeisu = ABTForm.HScrollBar9.Value / 10.0F
            .Parametor_Offset = ABTForm.HScrollBar10.Value / 10.0F
            .Parametor_BackGround = ABTForm.HScrollBar14.Value
            .Parametor_BinaryWqCommand = ABTForm.CheckBox_UseWqCommand.Checked

            '-----------------
            .Calibration_All_Check_XJikuJidoSettei = ABTForm.Check_XJikuJido.Checked
            ' X is never cleared to Nothing, unlike the depths. Empty or bad text makes TryParse
            ' write 0.
            If Not .Calibration_All_XJiku.HasValue Then .Calibration_All_XJiku = 0
            Integer.TryParse(ABTForm.Text_XJiku.Text.Trim, .Calibration_All_XJiku)
            .Calibration_All_Check_Beam1 = ABTForm.Check_B1.Checked
            .Calibration_All_Check_Beam2 = ABTForm.Check_B2.Checked
            .Calibration_All_Check_Beam3 = ABTForm.Check_B3.Checked
            .Calibration_All_Check_Beam4 = ABTForm.Check_B4.Checked
            .Calibration_All_Check_BeamAverage = ABTForm.Check_Ave.Checked
            .Calibration_All_AdcpFileName = ABTForm.Text_AdcpFileName.Text.Trim
            .Calibration_All_CalFileName = ABTForm.Text_CalFileName.Text.Trim

            '-----------
            .Calibration_Detail_Time = ABTForm.Text_Time0.Text.Trim
            .Calibration_Detail_SuishitsuFilePath = ABTForm.Text_SuishitsuFilePath.Text.Trim
            ' A failed TryParse writes 0 into each format column, so blank boxes save as 0.
            Integer.TryParse(ABTForm.Text_format1.Text.Trim, .Calibration_Detail_SuishitsuFileFormat_Header)
            Integer.TryParse(ABTForm.Text_format2.Text.Trim, .Calibration_Detail_SuishitsuFileFormat_Suishin)
            Integer.TryParse(ABTForm.Text_format3.Text.Trim, .Calibration_Detail_SuishitsuFileFormat_Suion)
            Integer.TryParse(ABTForm.Text_format4.Text.Trim, .Calibration_Detail_SuishitsuFileFormat_Enbun)
            Integer.TryParse(ABTForm.Text_format5.Text.Trim, .Calibration_Detail_SuishitsuFileFormat_Dakudo)

            ' The multi ensemble is read from its scroll bar, not from Text_Ans1.
            .Calibration_Multi_Ensemble = ABTForm.HScroll3.Value
            ' As with the sensor radios, if none is checked the stored selection stays as it was.
            Select Case True
                Case ABTForm.Radio_M1.Checked = True
                    .Calibration_Multi_Radio_SelectCal = 1
                Case ABTForm.Radio_M2.Checked = True
                    .Calibration_Multi_Radio_SelectCal = 2
                Case ABTForm.Radio_M3.Checked = True
                    .Calibration_Multi_Radio_SelectCal = 3
            End Select

            Integer.TryParse(ABTForm.Text_M1.Text.Trim, .Calibration_Multi_Cal1_Ensemble)
            .Calibration_Multi_Cal1_Time = ABTForm.Text_Time1.Text.Trim
            .Calibration_Multi_Cal1_SuishitsuFilePath = ABTForm.Text_M4.Text.Trim

            Integer.TryParse(ABTForm.Text_M2.Text.Trim, .Calibration_Multi_Cal2_Ensemble)
            .Calibration_Multi_Cal2_Time = ABTForm.Text_Time2.Text.Trim
            .Calibration_Multi_Cal2_SuishitsuFilePath = ABTForm.Text_M5.Text.Trim

            Integer.TryParse(ABTForm.Text_M3.Text.Trim, .Calibration_Multi_Cal3_Ensemble)
            .Calibration_Multi_Cal3_Time = ABTForm.Text_Time3.Text.Trim
            .Calibration_Multi_Cal3_SuishitsuFilePath = ABTForm.Text_M6.Text.Trim

            ' SelectedIndex is -1 when a combo box has no selection, and that -1 is stored as is.
            .Calibration_Series_Series1_SelectKansokusoIndex = ABTForm.Combo_S1.SelectedIndex
            .Calibration_Series_Series2_SelectKansokusoIndex = ABTForm.Combo_S2.SelectedIndex
            .Calibration_Series_Series3_SelectKansokusoIndex = ABTForm.Combo_S3.SelectedIndex
            Integer.TryParse(ABTForm.Text_S1.Text.Trim, .Calibration_Series_Ensemble_Begin)
            Integer.TryParse(ABTForm.Text_S2.Text.Trim, .Calibration_Series_Ensemble_End)
            Integer.TryParse(ABTForm.Text_tsformat1.Text.Trim, .Calibration_Series_SuishitsuFileFormat_Header)
            Integer.TryParse(ABTForm.Text_tsformat2.Text.Trim, .Calibration_Series_SuishitsuFileFormat_Suishin)
            Integer.TryParse(ABTForm.Text_tsformat3.Text.Trim, .Calibration_Series_SuishitsuFileFormat_Suion)
            Integer.TryParse(ABTForm.Text_tsformat4.Text.Trim, .Calibration_Series_SuishitsuFileFormat_Enbun)
            Integer.TryParse(ABTForm.Text_tsformat5.Text.Trim, .Calibration_Series_SuishitsuFileFormat_Dakudo)
        End With
        Pblc.AbtFormInfo = formInfo
    End Sub

    ''' <summary>
    ''' Parses the box text; text that does not parse, or a negative value, becomes 1. The value is
    ''' multiplied by rate and applied only if it lies within the bar's Minimum and Maximum, which
    ''' is what the True result reports. CInt rounds halves to even, so 2.5 gives 2, whereas
    ''' TextBox2HScrollBar would give 3.
    ''' </summary>
    Public Shared Function SetTextValueToHScrollBarScroll(baseTextBox As TextBox, targetScrollBar As HScrollBar, Optional rate As Integer = 1) As Boolean
        SetTextValueToHScrollBarScroll = False
        Dim d As Single = 0
        If Not Single.TryParse(baseTextBox.Text.Trim, d) Then
            d = 1
        End If
        If (d < 0) Then
            d = 1
        End If
        d *= rate
        If targetScrollBar.Minimum <= d AndAlso d <= targetScrollBar.Maximum Then
            targetScrollBar.Value = CInt(d)
            SetTextValueToHScrollBarScroll = True
        End If
    End Function

    ''' <summary>
    ''' Redraws only the graph for the selected config tab (0, 1 or 2); other tab values draw
    ''' nothing. Any exception is written to the log and not rethrown, so the caller cannot tell
    ''' that the redraw failed.
    ''' </summary>
    Public Shared Sub RedrawActiveABTGraph(Optional isDrawTimeSeries As Boolean = False)
        Try
            Select Case Pblc.SelectAbtConfigTab
                Case 0
                    ABTGraph_main.RedrawAbtGraph()
                Case 1
                    ABTGraph_multi.MultiAll_REdrawGraph()
                Case 2
                    ABTGraph_TS.TS_drawGraphAll(CaliStart, CaliEnd)
            End Select
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills pData with one placeholder row per cell: salinity 0, temperature from the first Temp
    ''' entry, turbidity 50. Rows start at index 1, and each array is regrown with ReDim Preserve on
    ''' every pass. With 3 cells the arrays end with top index 3, lengn2 ends at 3 and TurbDataMax
    ''' at 3. With 0 cells lengn2 ends at 0, and TurbDataMax is only decremented from its previous
    ''' value.
    ''' </summary>
    Public Shared Sub ReadDummyTurbidityData()
        With mdlData.pData
            .lengn2 = 1
            For i As Integer = 1 To Pblc.finalData.NumberCell
                Select Case Pblc.finalData.LookingFirst
                    Case 1
                        ReDim Preserve .depth2(.lengn2)
                        ' LookingFirst 1 adds the sensor depth and the first-bin distance to the
                        ' cell offset. For example, sensor 50, bin1 100, cell 50 and i=3 give
                        ' (50+100+100)/100 = 2.5. Case 2 uses only the cell offset. Any other
                        ' value leaves depth2 unsized for that row.
                        .depth2(.lengn2) = (mdlData.cfg1.valSensorDepth + Pblc.finalData.Bin1Distance + (Pblc.finalData.DepthCell * (i - 1))) / 100
                    Case 2
                        ReDim Preserve .depth2(.lengn2)
                        .depth2(.lengn2) = (Pblc.finalData.DepthCell * (i - 1)) / 100
                End Select

                ReDim Preserve .sorg(.lengn2)
                .sorg(.lengn2) = 0
                ReDim Preserve .torg(.lengn2)
                .torg(.lengn2) = Pblc.finalData.Temp(0)
                ReDim Preserve .turb(.lengn2)
                .turb(.lengn2) = 50
                .lengn2 += 1

                ' 濁度欠測数の最大数にCELL数をセット
                Pblc.TurbDataMax = .lengn2
            Next i

            .lengn2 -= 1
        End With
        ' 濁度欠測数の最大数はセルの数と等しいので、末尾-1 = 配列の最大サイズとなる
        Pblc.TurbDataMax -= 1
    End Sub

    ''' <summary>
    ''' Writes 41 label and value pairs taken from the configuration that Step1_SetConf builds. The
    ''' file is an empty first line followed by alternating label and value lines. Read_CalFile
    ''' relies on exactly this layout.
    ''' </summary>
    Public Shared Sub AbtCaliFileSave(saveFilePath As String)

        Dim i As Short
        Dim strOutput As String = ""
        Dim outputCalib As New TSediviewConf


        ' （ＣＡＬＩブラケット中間ファイル
        ABTcalc.Step1_SetConf(outputCalib)

        ' OpenMode.Output creates the file, or empties an existing one, before anything is
        ' written.
        FileOpen(2, saveFilePath, OpenMode.Output)
        ' New Object(40) holds 41 entries, indexes 0 to 40, one label for each value below.
        Dim Calitem As Object = New Object(40) {My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_01, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_02, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_03, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_04, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_05, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_06, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_07, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_08, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_09, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_10, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_11, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_12, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_13, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_14, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_15, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_16, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_17, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_18, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_19, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_20, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_21, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_22, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_23, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_24, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_25, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_26, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_27, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_28, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_29, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_30, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_31, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_32, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_33, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_34, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_35, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_36, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_37, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_38, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_39, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_40, My.Resources.TEXT_OUTPUT_ABTCALIFILEITEM_41}
        With outputCalib
            ' The order here must match the ReadCal indexes used in GetCal; reordering either side
            ' would load values into the wrong fields.
            Dim Calidata As Object = New Object(40) {.IOTYPE, .CSVFILE1, .CSVFILE2, .αw, .vsa, .vsb, .vsc, .vsd, .PH, .TOKELVIN, .ADCPFREQ, .WF, .PulseLen, .WS, .PI, .Kc(0), .Kc(1), .Kc(2), .Kc(3), .Er(0), .Er(1), .Er(2), .Er(3), .Ka, .AsAs, .ROs, .ROw, .CALMAX, .CALFOCUS, .S, .DBN, .Ks, .vw, .Te, .Tr, .D, .UserFactor, .UserConstant, .WqProfileFormat, .WqTimeFormat, .Background}
            ' Each pass adds a line break, the label, another line break and the value. Values
            ' become text through &, and GetCal parses them back with CDbl.
            For i = 0 To 40
                strOutput = strOutput & vbCrLf & Calitem(i) & vbCrLf & Calidata(i)
            Next i
        End With
        ' Everything goes out in one PrintLine, which also adds the final line end.
        PrintLine(2, strOutput)
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Writes a six-pair information block in the same label and value layout, then a header line,
    ''' then one CSV row per cell. As a side effect it fills pData.MrResAve with the average over
    ''' the selected beams.
    ''' </summary>
    Public Shared Sub AbtCalResultFileSave(saveFilePath As String)

        '＜ファイルオープン＞
        Dim outputCalib As New TSediviewConf
        Dim strOutput As String = ""
        Dim cnt1 As Integer
        Dim strFormat As String
        Dim XML As String = ""
        Dim Direction As String = ""
        Dim MrRead(3) As Boolean
        Dim iCntAve As Integer
        Dim FileStr As String = ""
        Dim EnsInt As Integer
        Dim B1, B2, B3, B4 As String
        Dim beamFlags As String = ""
        Dim calc As Integer
        Dim i As Integer

        ' ReDim without Preserve resets every element to 0. The averaging below adds onto these
        ' entries, so this reset must happen first.
        ReDim pData.MrResAve(Pblc.finalData.NumberCell - 1)

        ' Direction stays empty for any value other than 1 or 2.
        Select Case Pblc.AbtFormInfo.Sensor_Hoko_Muki
            Case 1
                Direction = "Up"
            Case 2
                Direction = "Down"
        End Select

        ' These flags choose which of the four beams take part in the per-cell average.
        MrRead(0) = Pblc.AbtFormInfo.Calibration_All_Check_Beam1
        MrRead(1) = Pblc.AbtFormInfo.Calibration_All_Check_Beam2
        MrRead(2) = Pblc.AbtFormInfo.Calibration_All_Check_Beam3
        MrRead(3) = Pblc.AbtFormInfo.Calibration_All_Check_Beam4

        '超音波ｂｅａｍ状況
        strFormat = ""
        If Pblc.AbtFormInfo.Calibration_All_Check_Beam1 = True Then
            B1 = "B1=true"
        Else
            B1 = "B1=false"
        End If
        If Pblc.AbtFormInfo.Calibration_All_Check_Beam2 = True Then
            B2 = "B2=true"
        Else
            B2 = "B2=false"
        End If
        If Pblc.AbtFormInfo.Calibration_All_Check_Beam3 = True Then
            B3 = "B3=true"
        Else
            B3 = "B3=false"
        End If
        If Pblc.AbtFormInfo.Calibration_All_Check_Beam4 = True Then
            B4 = "B4=true"
        Else
            B4 = "B4=false"
        End If

        beamFlags = B1 & "," & B2 & "," & B3 & "," & B4

        ' Calibration_Multi_Ensemble must have a value, because .Value on an empty nullable
        ' throws.
        EnsInt = Pblc.AbtFormInfo.Calibration_Multi_Ensemble.Value

        ' The saved depth follows the direction: mount depth for 1, maximum range for 2, and empty
        ' otherwise.
        Select Case Pblc.AbtFormInfo.Sensor_Hoko_Muki
            Case 1
                FileStr = Pblc.AbtFormInfo.Sensor_Hoko_1someSuishin.ToString
            Case 2
                FileStr = Pblc.AbtFormInfo.Sensor_Hoko_MaxRange.ToString
        End Select

        FileOpen(2, saveFilePath, OpenMode.Output)
        Dim InfoItem As Object = New Object(5) {
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_01,
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_02,
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_03,
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_04,
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_05,
    My.Resources.TEXT_OUTPUT_ABTCALRESULTFILEITEM_06
}
        Dim InfoVal As Object = New Object(5) {
            Pblc.LoadFilePath,
            ABTForm.My_CalOpenfile,
            EnsInt,
            Direction,
            FileStr,
            beamFlags
            }


        ' Same pair layout as the calibration file: a line break, the label, a line break, the
        ' value.
        For ik As Short = 0 To 5
            strOutput = strOutput & vbCrLf & InfoItem(ik) & vbCrLf & InfoVal(ik)
        Next
        PrintLine(2, strOutput)



        strFormat = My.Resources.TEXT_FORMAT_HEADER_ABTCALRESULT
        PrintLine(2, strFormat)


        '＜データ出力＞

        With mdlData.pData

            ' Rows cover cells 1 to NumberCell-1, so cell 0 is never written. With NumberCell of 1
            ' or less, no rows are written at all.
            For cnt1 = 1 To (Pblc.finalData.NumberCell - 1)
                ' Depth is written as is, and the other seven values get two decimals, so 3.14159
                ' becomes "3.14".
                Dim ABTData As Object = New Object(7) {
                    .depth_ADCP(cnt1),
                    Format(.t(cnt1), "0.00"),
                    Format(.S(cnt1), "0.00"),
                    Format(.tur(cnt1), "0.00"),
                    Format(.MrRes(0, cnt1), "0.00"),
                    Format(.MrRes(1, cnt1), "0.00"),
                    Format(.MrRes(2, cnt1), "0.00"),
                    Format(.MrRes(3, cnt1), "0.00")
                 }
                ' Sums only the selected beams. For example, beams 1 and 3 selected with values 10
                ' and 20 give 30 over 2, so 15. With no beam selected the count stays 0, no
                ' division happens, and the average stays 0.
                For calc = 0 To 3
                    If MrRead(calc) = True Then
                        .MrResAve(cnt1) = .MrResAve(cnt1) + .MrRes(calc, cnt1)
                        iCntAve = iCntAve + 1
                    End If
                Next

                If iCntAve > 0 Then .MrResAve(cnt1) = .MrResAve(cnt1) / iCntAve
                ' The count is shared across rows, so it has to be reset before the next cell.
                iCntAve = 0

                ' Each of the eight fields is followed by a comma and the average comes last,
                ' giving nine fields per row. The average is not rounded.
                For i = 0 To 7
                    XML = XML & ABTData(i) & ","
                Next i
                XML &= .MrResAve(cnt1)

                PrintLine(2, XML)
                XML = ""

            Next cnt1
        End With

        FileClose(2)
    End Sub

    ''' <summary>
    ''' Lets the user pick a calibration file, records its path in My_CalOpenfile, loads it through
    ''' GetCal and SetCal, and shows the bare file name on the form. Any exception is logged and
    ''' returns False; Finally closes file 2 on every exit.
    ''' </summary>
    Public Shared Function Read_CalFile() As Boolean

        Dim i As Short
        Dim outputConf As New TSediviewConf

        Try
            With VAt.ABTForm.OpenCalibrationFileDialog
                .Title = My.Resources.TEXT_TITLE_MESSAGEBOX_OPENABTCALIFILE
                .Filter = My.Resources.TEXT_FILTER_ABTCALIFILE2
            End With

            ' Only Cancel leaves early here; every other dialog result goes on to read the file.
            If VAt.ABTForm.OpenCalibrationFileDialog.ShowDialog = DialogResult.Cancel Then Return False
            VAt.ABTForm.My_CalOpenfile = VAt.ABTForm.OpenCalibrationFileDialog.FileName
            Dim stime As Integer = mdlData.timeGetTime
            While (mdlData.timeGetTime - stime) < 100
                Application.DoEvents()
            End While

            ' File number 2 is the same one the save routines use, so no save may be open on it
            ' during this read.
            FileOpen(2, VAt.ABTForm.My_CalOpenfile, OpenMode.Input)

            ' Skips the empty first line that AbtCaliFileSave writes before the first label.
            LineInput(2)
            Array.Clear(ReadCal, 0, ReadCal.Length)

            ' For each slot the label line is discarded and the value line is kept. EOF stops the
            ' loop after the last value actually present. If the file ends between a label and its
            ' value, LineInput throws and the catch returns False.
            For i = 0 To 40
                LineInput(2)
                ReadCal(i) = LineInput(2)
                If EOF(2) Then Exit For
            Next

            ' コンフィグ
            GetCal(outputConf)
            ' Shows the loaded configuration on the form. Pblc.AbtFormInfo is updated only when
            ' UI2Item later reads the form back.
            SetCal(outputConf)

            Dim filename As String = System.IO.Path.GetFileName(VAt.ABTForm.My_CalOpenfile)
            VAt.ABTForm.Text_CalFileName.Text = filename


            Return True
        Catch ex As Exception
            myFnc.WriteLog(ex)
            Return False
        Finally
            FileClose(2)
        End Try

    End Function

    ''' <summary>
    ''' Starts from the values that Step1_SetConf sets, then overwrites them from ReadCal. Slots 0
    ''' to 35 are always converted. CDbl turns a missing value into 0 and throws on text that is not
    ''' a number, which reaches the catch in Read_CalFile.
    ''' </summary>
    Public Shared Sub GetCal(ByRef pConf As TSediviewConf)

        ' パラメータをセット
        ABTcalc.Step1_SetConf(pConf)

        With pConf
            ' IOTYPE, the two CSV names and CALMAX take the read value without an explicit
            ' conversion.
            .IOTYPE = ReadCal(0)
            .CSVFILE1 = ReadCal(1)
            .CSVFILE2 = ReadCal(2)
            .αw = CDbl(ReadCal(3))
            .vsa = CDbl(ReadCal(4))
            .vsb = CDbl(ReadCal(5))
            .vsc = CDbl(ReadCal(6))
            .vsd = CDbl(ReadCal(7))
            .PH = CDbl(ReadCal(8))
            .TOKELVIN = CDbl(ReadCal(9))
            .ADCPFREQ = CDbl(ReadCal(10))
            .WF = CDbl(ReadCal(11))
            .PulseLen = CDbl(ReadCal(12))
            .WS = CDbl(ReadCal(13))
            .PI = CDbl(ReadCal(14))
            .Kc(0) = CDbl(ReadCal(15))
            .Kc(1) = CDbl(ReadCal(16))
            .Kc(2) = CDbl(ReadCal(17))
            .Kc(3) = CDbl(ReadCal(18))
            .Er(0) = CDbl(ReadCal(19))
            .Er(1) = CDbl(ReadCal(20))
            .Er(2) = CDbl(ReadCal(21))
            .Er(3) = CDbl(ReadCal(22))
            .Ka = CDbl(ReadCal(23))
            .AsAs = CDbl(ReadCal(24))
            .ROs = CDbl(ReadCal(25))
            .ROw = CDbl(ReadCal(26))
            .CALMAX = ReadCal(27)
            .CALFOCUS = CDbl(ReadCal(28))
            .S = CDbl(ReadCal(29))
            .DBN = CDbl(ReadCal(30))
            .Ks = CDbl(ReadCal(31))
            .vw = CDbl(ReadCal(32))
            .Te = CDbl(ReadCal(33))
            .Tr = CDbl(ReadCal(34))
            .D = CDbl(ReadCal(35))
            ' Slots 36 to 40 are set only when present, so a shorter file keeps the Step1_SetConf
            ' values. A bad value here is logged, and the slots after it in this block keep their
            ' earlier values.
            Try
                If Not IsNothing(ReadCal(36)) Then
                    .UserFactor = CDbl(ReadCal(36))
                End If
                If Not IsNothing(ReadCal(37)) Then
                    .UserConstant = CDbl(ReadCal(37))
                End If
                If Not IsNothing(ReadCal(38)) Then
                    .WqProfileFormat = CType(ReadCal(38), String)
                End If
                If Not IsNothing(ReadCal(39)) Then
                    .WqTimeFormat = CType(ReadCal(39), String)
                End If
                If Not IsNothing(ReadCal(40)) Then
                    .Background = CType(ReadCal(40), Double)
                End If
            Catch ex As Exception
                myFnc.WriteLog(ex)
            End Try
        End With

    End Sub
    ''' <summary>
    ''' Puts a configuration onto ABTForm's text boxes and then syncs the scroll bars with the same
    ''' factors as Item2UI. Tr goes to Pblc.MainFormInfo instead of the ABT form.
    ''' </summary>
    Public Shared Sub SetCal(ByRef pConf As TSediviewConf)

        With pConf
            ' 与えられたコンフィグ情報をセット
            ' ＣＡＬＩ設定
            ABTForm.Text_5.Text = CType(.Kc(0), String)
            ABTForm.Text_6.Text = CType(.Kc(1), String)
            ABTForm.Text_7.Text = CType(.Kc(2), String)
            ABTForm.Text_8.Text = CType(.Kc(3), String)

            ' AsAs is scaled by 10^6 and D by 1000, and both are rounded to whole numbers by the
            ' "0" format. For example, AsAs 0.0000456 shows as 46.
            ABTForm.Text_4.Text = Format(.AsAs * (10 ^ 6), 0)
            ABTForm.Text_3.Text = CType(.S, String)
            ABTForm.Text_2.Text = CType(.Ks, String)
            Pblc.MainFormInfo.SettingsOffsetWaterValue = CType(.Tr, String)
            ABTForm.Text_1.Text = Format(.D * 1000, 0)
            ABTForm.Text_0.Text = CType(.αw, String)
            ABTForm.Text_ParamUserKeisuA.Text = CType(.UserFactor, String)
            ABTForm.Text_ParamOffset.Text = CType(.UserConstant, String)
            ABTForm.Text_BackGround.Text = CType(.Background, String)

            TextBox2HScrollBar(ABTForm.Text_0, ABTForm.HScrollBar0)
            TextBox2HScrollBar(ABTForm.Text_1, ABTForm.HScrollBar1)
            TextBox2HScrollBar(ABTForm.Text_2, ABTForm.HScrollBar2)
            TextBox2HScrollBar(ABTForm.Text_3, ABTForm.HScrollBar3)
            TextBox2HScrollBar(ABTForm.Text_4, ABTForm.HScrollBar4)

            TextBox2HScrollBar(ABTForm.Text_5, ABTForm.HScrollBar5, 1000)
            TextBox2HScrollBar(ABTForm.Text_6, ABTForm.HScrollBar6, 1000)
            TextBox2HScrollBar(ABTForm.Text_7, ABTForm.HScrollBar7, 1000)
            TextBox2HScrollBar(ABTForm.Text_8, ABTForm.HScrollBar8, 1000)

            TextBox2HScrollBar(ABTForm.Text_ParamUserKeisuA, ABTForm.HScrollBar9, 10)
            TextBox2HScrollBar(ABTForm.Text_ParamOffset, ABTForm.HScrollBar10, 10)
            TextBox2HScrollBar(ABTForm.Text_BackGround, ABTForm.HScrollBar14)

            Dim profileFormatParts() As String = Split(.WqProfileFormat, ",")
            Dim timeFormatParts() As String = Split(.WqTimeFormat, ",")
        End With

    End Sub
    ''' <summary>
    ''' Finds the 1-based ensemble number for an observation time. It compares that time with the
    ''' first and last ADCP clock entries, taken from the averaged data when the average box is
    ''' checked and from finalData otherwise. Both clock arrays must hold at least TotalEnsNum
    ''' entries.
    ''' </summary>
    Public Shared Sub seachAnsamble(
        ObYear,
        ObMon,
        ObDate,
        ObHour,
        ObMinute,
        ObSecond,
        ByRef ensabt
        )

        Dim counter As Integer
        Dim baseTime As DateTime = "00:00:00"
        Dim clockSpan As TimeSpan
        Dim sampleTime, firstEnsTime As DateTime
        Dim ADCPClockDef As DateTime()
        Dim ADCPst, ADCPed, dayDate, clockValue As DateTime

        If _MainForm.CheckBox_Analysis_Average.Checked = True Then
            ADCPClockDef = Pblc.AverageData.ADCPClock
            ADCPst = Pblc.AverageData.ADCPClock(1 - 1)
            ADCPed = Pblc.AverageData.ADCPClock(Pblc.TotalEnsNum - 1)
        Else
            ADCPClockDef = Pblc.finalData.ADCPClock
            ADCPst = Pblc.finalData.ADCPClock(1 - 1)
            ADCPed = Pblc.finalData.ADCPClock(Pblc.TotalEnsNum - 1)
        End If

        Dim ADCPyear As String
        ' Keeps the last two digits of the first clock's year and puts "20" in front, so 2019
        ' stays 2019. This year is used for both the observation time and the first-ensemble time.
        ADCPyear = "20" & Format(Convert.ToInt32(ADCPst.Year.ToString.Substring(2)), "00")

        dayDate = DateSerial(ADCPyear, ObMon, ObDate)
        clockValue = TimeSerial(ObHour, ObMinute, ObSecond)
        ' TimeSerial yields a time on the base date; subtracting baseTime turns it into a
        ' time-of-day span that can be added to the DateSerial date.
        clockSpan = clockValue.Subtract(baseTime)
        sampleTime = dayDate.Add(clockSpan)

        ' The first-ensemble time is rebuilt with that year so that it compares on the same
        ' footing as sampleTime.
        dayDate = DateSerial(ADCPyear, ADCPst.Month, ADCPst.Day)
        clockValue = TimeSerial(ADCPst.Hour, ADCPst.Minute, ADCPst.Second)
        clockSpan = clockValue.Subtract(baseTime)
        firstEnsTime = dayDate.Add(clockSpan)

        Dim dtEns As DateTime

        dtEns = Pblc.finalData.ADCPClock(Pblc.TotalEnsNum - 1)

        dayDate = DateSerial("20" & Format(dtEns, "00"), dtEns.Month, dtEns.Day)
        clockValue = TimeSerial(dtEns.Hour, dtEns.Minute, dtEns.Second)
        clockSpan = clockValue.Subtract(baseTime)


        ' A time at or before the first ensemble gives 1, and one after the last gives
        ' TotalEnsNum. A time exactly equal to the last clock matches no branch, so ensabt is left
        ' unchanged.
        If sampleTime <= firstEnsTime Then
            ensabt = 1
        ElseIf ADCPed < sampleTime Then
            ensabt = Pblc.TotalEnsNum

        ElseIf firstEnsTime < sampleTime AndAlso sampleTime < ADCPed Then

            ' Stops at the first clock later than the sample. For clocks 10:00, 10:01 and 10:02
            ' with a sample of 10:01:30, the loop exits at counter 3. The last clock lies after
            ' the sample in this branch, so the result never exceeds TotalEnsNum.
            For counter = 1 To Pblc.TotalEnsNum
                'ADCP測定値データ

                If CDate(ADCPClockDef(counter - 1)) > sampleTime Then Exit For
            Next counter
            ensabt = counter

        End If

    End Sub

    ''' <summary>
    ''' Base-10 logarithm by change of base, returned as Object; 1000 gives 3 up to rounding. Zero
    ''' gives negative infinity, and negative input gives NaN.
    ''' </summary>
    Private Shared Function Log10(ByRef px As Double)
        Dim w As Object
        w = Math.Log(px) / Math.Log(10)
        Log10 = w
    End Function

    ''' <summary>
    ''' Parses the text, using 0 when parsing fails, multiplies by magn and rounds away from zero,
    ''' so 1.25 times 10 gives 13 and -1.25 times 10 gives -13. Values outside the bar's range are
    ''' dropped silently. A product beyond the Integer range makes Convert.ToInt32 throw an
    ''' OverflowException.
    ''' </summary>
    Private Shared Sub TextBox2HScrollBar(ByRef baseTextBox As System.Windows.Forms.TextBox, ByRef destHScrollBar As System.Windows.Forms.HScrollBar, Optional magn As Single = 1)
        Dim fltText As Single = 0
        If Not Single.TryParse(baseTextBox.Text, fltText) Then
            fltText = 0
        End If

        fltText *= magn

        If fltText < 0 Then
            fltText = Math.Floor(fltText)
        Else
            fltText = Math.Ceiling(fltText)
        End If

        Dim newValue As Integer = Convert.ToInt32(fltText)

        If newValue >= destHScrollBar.Minimum AndAlso destHScrollBar.Maximum >= newValue Then
            destHScrollBar.Value = newValue
        End If
    End Sub

End Class
