''' <summary>
''' Turns the processed ensemble data held in shared module state (finalData, RawData, mdlData) and
''' the choices on the main form into text files. The files are per-ensemble CSV/TXT tables of
''' clock, temperature, attitude, position, bottom-track and pressure values, point-group files of
''' beam footprints, and a cross-section SIM file. OutputSensorInfo writes every selected output
''' into one folder and advances the main progress, while OutputBatchSensorInfo routes each kind
''' into its own subfolder. Both entry points set the shared _outputFilePath before each writer, and
''' every writer names its file from that prefix plus a fixed suffix. Heights are corrected through
''' GetGeoidHeight, a bilinear lookup in a grid file, and most writers begin with the $Header block
''' from GetHeaderText.
''' </summary>
Public Class FileOutputSensor
    ''' <summary>
    ''' Row layout for the plane-coordinate point files: a leading space, the point id, two plane
    ''' coordinates, Z and the line break. Ids 1 to 4 mark the four slanted beams, 5 the
    ''' interpolated centre point and 6 the vertical beam, in both plane-coordinate forms written by
    ''' WriteXYZData.
    ''' </summary>
    Private Const TEXT_FORMAT_PATTERN_HEIMEN As String = " {0},{1},{2},{3}{4}"

    ''' <summary>
    ''' Path prefix (folder plus base file name, no suffix or extension) read by every writer, which
    ''' appends "_Suffix.ext" to it. Both entry points overwrite it before each writer runs, so
    ''' whichever assignment came last decides where the next file goes; a writer called without a
    ''' fresh assignment would reuse the previous folder.
    ''' </summary>
    Private Shared _outputFilePath As String = System.String.Empty

    ''' <summary>
    ''' Non-batch export: all selected outputs land in SensorOutputFolderPath under the same base
    ''' name, told apart only by their suffixes (_Temp, _Atti, _BT, _Suii, _XYZ, _PDS, _YXZ,
    ''' _LatLog, _CrossSection). Each written table except the SIM file takes one progress step, so
    ''' the number of steps equals the number of those boxes that are checked.
    ''' </summary>
    Public Shared Sub OutputSensorInfo()
        ' Has to come first: every writer below builds its output path from this prefix.
        _outputFilePath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, FileOutput.OutputFileNameBase)

        If _MainForm.CheckBox_SensorOutput_BasicData.Checked Then
            'センサー情報のファイルの取得
            Call OutputSensorInfo_BasicInfo()
            ' One progress step per finished output, taken after the writer returns.
            FileOutput.AddMainProgress()
        End If
        If _MainForm.CheckBox_SensorOutput_AttitudeData.Checked Then
            'センサー姿勢情報のファイルの取得
            Call OutputSensorInfo_AttitudeInfo()
            FileOutput.AddMainProgress()
        End If
        If _MainForm.CheckBox_SensorOutput_LocationData.Checked Then
            'センサー位置情報のファイルの取得
            Call OutputSensorInfo_LocationInfo()
            FileOutput.AddMainProgress()
        End If
        If _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked Then
            'センサー水圧情報の取得
            Call OutputSensorInfo_WaterPressureSensor()
            FileOutput.AddMainProgress()
        End If

        ' The four point-group outputs sit under the XYZ master box; with it unchecked their own
        ' boxes are ignored. Each calls WriteXYZData with a different type code, so four boxes
        ' mean four passes over all ensembles.
        If _MainForm.CheckBox_SensorOutput_XYZData.Checked Then
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked Then
                Call OutputSensorInfo_XYZPoingGroup_XYRelativeLocation()
                FileOutput.AddMainProgress()
            End If

            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked Then
                Call OutputSensorInfo_XYZPoingGroup_PlaneRightAngleCoordinates_Math()
                FileOutput.AddMainProgress()
            End If
            If _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked Then
                Call OutputSensorInfo_YXZPoingGroup_PlaneRightAngleCoordinates_Survey()
                FileOutput.AddMainProgress()
            End If
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked Then
                Call OutputSensorInfo_XYZPoingGroup_LatLogLocation()
                FileOutput.AddMainProgress()
            End If
        End If

        ' The cross-section file is written last and takes no progress step.
        If _MainForm.CheckBox_SIMoutput.Checked Then
            Call OutputSensorInfo_SIM()
        End If
    End Sub
    ''' <summary>
    ''' Builds a two-column cross-section file: per ensemble an along-track distance X and an
    ''' elevation Z. X comes from the cumulative track picked by the tracking-source buttons plus a
    ''' shift, Z from the geoid-corrected GNSS height plus the Z offset minus the averaged bottom
    ''' depth. Rows run first to last, or last to first with distances counted from the far end when
    ''' the left/right reverse box is checked. The layout is G00, I00 and I01 lines, one I02 row per
    ''' ensemble and a closing I99.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_SIM()
        Dim fileExt As String = "SIM"

        Dim ggaQuality As Single = 0
        Dim ggaHightsea As Single = 0
        Dim ggaGeoid As Single = 0
        Dim alinment_Height As Single = 0
        Dim GGA_h0 As Single = 0
        Dim GGA_h As Single = 0
        Dim calcGeoid As Single = 0

        ' Positions per ensemble; a zero latitude or longitude suppresses the height update for
        ' that ensemble.
        Dim lat() As Double = ClassGetData.GetGGALat()
        Dim log() As Double = ClassGetData.GetGGALog()

        ' The text box value becomes a Single by implicit conversion, so it must hold a number;
        ' text that cannot convert raises an exception before any file is written.
        alinment_Height = _MainForm.TextBox_offsetZ.Text
        Dim dist() As Single = Nothing
        ' The checked tracking-source button picks which cumulative distance series supplies X;
        ' the same choice drives the east/north series in the location and point-group writers.
        If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            dist = ClassGetData.GetSigmaBTDistance
        ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            dist = ClassGetData.GetSigmaGGADistance
        ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            dist = ClassGetData.GetSigmaInGGADistance
        ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            dist = ClassGetData.GetSigmaVTGDistance
        End If
        ' Pads the distance series to TotalEnsNum entries so the loop can index every ensemble;
        ' ReDim Preserve keeps existing values and fills new slots with 0. Example: 98 values
        ' (UBound 97) with TotalEnsNum 100 become 100 values, the last two being 0. An array
        ' already holding TotalEnsNum values is redimensioned to the same size.
        If UBound(dist) < TotalEnsNum Then
            ReDim Preserve dist(TotalEnsNum - 1)
        End If
        ' Averaged bottom depth, converted by ConvertUnit_mcm and later divided by 100 before it
        ' is subtracted from the height.
        Dim DepthAve() As Single = ClassGetData.GetBtAve()
        DepthAve = FileOutput.ConvertUnit_mcm(DepthAve)
        ' Same padding for the depth series; its upper bound, not that of dist, then fixes how
        ' many rows are written.
        If UBound(DepthAve) < TotalEnsNum Then
            ReDim Preserve DepthAve(TotalEnsNum - 1)
        End If

        ' Last loop index, so rows run from 0 to datalength inclusive: 100 depth values give 100
        ' I02 rows.
        Dim datalength As Long = UBound(DepthAve)
        Dim fileText As New System.Text.StringBuilder
        fileText.AppendLine("G00,04,,")
        fileText.AppendLine("I00,0,ADCP,")

        Dim FileName As String = FileOutput.GetOutputFileName
        ' The I01 line carries the output file name from FileOutput followed by three fixed zero
        ' fields.
        Dim Line As String = String.Format("I01,{0},0.000,0.000,0.000,", FileName)
        fileText.AppendLine(Line)
        Dim str As String

        ' Row tag; with the comma written before each value, every row reads like
        ' "I02,,12.35,7.70," with an empty field after the tag and a trailing comma.
        str = "I02,"
        Dim X As Single
        Dim Z As Single

        ' Horizontal shift added to every X; like the Z offset it is converted implicitly from the
        ' text box and must be numeric.
        Dim offset As Single = _MainForm.TextBox_SIMoffset.Text
        Dim Path As String
        If _MainForm.CheckBox_LRReverse.Checked = False Then
            For i As Integer = 0 To datalength
                ' Each missing GGA array (Nothing) contributes 0 in place of its value for the
                ' ensemble.
                If Not (finalData.GgaQuality Is Nothing) Then
                    ggaQuality = finalData.GgaQuality(i)
                Else
                    ggaQuality = 0
                End If
                If Not (finalData.GgaHightSea Is Nothing) Then
                    ggaHightsea = finalData.GgaHightSea(i)
                Else
                    ggaHightsea = 0
                End If
                If Not (finalData.GgaGeoid Is Nothing) Then
                    ggaGeoid = finalData.GgaGeoid(i)
                Else
                    ggaGeoid = 0
                End If
                ' When the previous ensemble's quality starts with the digit 4 and the current one
                ' is not 4, the current quality gets a leading 4 and the stored sea-level height
                ' of the previous ensemble replaces the current one. The digit count comes from
                ' ToString("0"): quality 1 becomes 4*10^1+1 = 41, quality 0 becomes 40. Since 41
                ' and 40 also start with 4, a whole run of following non-4 ensembles is marked.
                If Not (finalData.GgaQuality Is Nothing) AndAlso i <> 0 AndAlso ggaQuality <> 4 Then
                    If finalData.GgaQuality(i - 1).ToString.Substring(0, 1) = "4" Then
                        ggaQuality = 4 * 10 ^ ggaQuality.ToString("0").Length + ggaQuality
                        ggaHightsea = finalData.GgaHightSea(i - 1)
                    End If
                End If
                ' Heights are updated only when both coordinates are non-zero; otherwise GGA_h
                ' keeps the value of the last ensemble that had a position (0 before any).
                If lat(i) <> 0 AndAlso log(i) <> 0 Then
                    ' Quality 40 (a 0 following a marked ensemble) does not use the current height
                    ' and holds GGA_h0, the last height computed in the branch below.
                    If ggaQuality = 40 Then
                        GGA_h = GGA_h0
                    Else
                        '高さの補正
                        calcGeoid = GetGeoidHeight(lat(i), log(i))
                        ' 999 is the lookup's failure marker (negative coordinates, no grid file,
                        ' a zero or missing corner, a read error); the raw sea-level height is
                        ' then used and calcGeoid falls back to the receiver's geoid. Otherwise
                        ' the height is moved from the receiver's geoid to the grid's: sea-level
                        ' 10.00, receiver geoid 36.50, grid 36.80 gives 9.70.
                        If calcGeoid = 999 Then
                            GGA_h = ggaHightsea
                            calcGeoid = ggaGeoid
                        Else
                            GGA_h = ggaHightsea + ggaGeoid - calcGeoid
                        End If
                        ' Kept so later quality-40 ensembles can reuse this height.
                        GGA_h0 = GGA_h
                    End If
                End If

                X = dist(i) + offset
                ' Example: GGA_h 9.70, Z offset 0.50, depth 250 gives 9.70 + 0.50 - 2.50 = 7.70.
                Z = GGA_h + alinment_Height - DepthAve(i) / 100

                fileText.AppendFormat(str)
                ' Format already returns a string, so the N2 specifier has no effect; the two
                ' decimals come from "0.00".
                fileText.AppendFormat(",{0:N2}", Format(X, "0.00"))
                fileText.AppendFormat(",{0:N2}", Format(Z, "0.00"))
                fileText.AppendFormat(",{0}", System.Environment.NewLine)
            Next
        ElseIf _MainForm.CheckBox_LRReverse.Checked = True Then
            For i As Integer = datalength To 0 Step -1
                If Not (finalData.GgaQuality Is Nothing) Then
                    ggaQuality = finalData.GgaQuality(i)
                Else
                    ggaQuality = 0
                End If
                If Not (finalData.GgaHightSea Is Nothing) Then
                    ggaHightsea = finalData.GgaHightSea(i)
                Else
                    ggaHightsea = 0
                End If
                If Not (finalData.GgaGeoid Is Nothing) Then
                    ggaGeoid = finalData.GgaGeoid(i)
                Else
                    ggaGeoid = 0
                End If
                If lat(i) <> 0 AndAlso log(i) <> 0 Then
                    If ggaQuality = 40 Then
                        GGA_h = GGA_h0
                    Else
                        '高さの補正
                        calcGeoid = GetGeoidHeight(lat(i), log(i))
                        If calcGeoid = 999 Then
                            GGA_h = ggaHightsea
                            calcGeoid = ggaGeoid
                        Else
                            GGA_h = ggaHightsea + ggaGeoid - calcGeoid
                        End If
                        GGA_h0 = GGA_h
                    End If
                End If

                ' Distance is measured back from the last ensemble's cumulative distance, so the
                ' first row written has X equal to the shift. Example: last cumulative 50.0,
                ' dist(i) 20.0, shift 1.5 gives X = 31.5.
                X = dist(CInt(datalength)) - dist(i) + offset
                Z = GGA_h + alinment_Height - DepthAve(i) / 100

                fileText.AppendFormat(str)
                fileText.AppendFormat(",{0:N2}", Format(X, "0.00"))
                fileText.AppendFormat(",{0:N2}", Format(Z, "0.00"))
                fileText.AppendFormat(",{0}", System.Environment.NewLine)
            Next
        End If
        ' Closing record; the file name gets the "_CrossSection.SIM" suffix.
        fileText.AppendLine("I99,")
        Path = $"{_outputFilePath}_CrossSection.{fileExt}"
        Call FileOutput.WriteDataFile(fileText, Path)
    End Sub
    ''' <summary>
    ''' Batch variant: each selected output goes into its own subfolder of SensorOutputFolderPath,
    ''' created when missing, and _outputFilePath is reset to that folder plus the base name just
    ''' before its writer runs. No progress steps are taken and no SIM file is written here.
    ''' </summary>
    Public Shared Sub OutputBatchSensorInfo()
        Dim dirPath As String = System.String.Empty

        If _MainForm.CheckBox_SensorOutput_BasicData.Checked Then
            'センサー情報のファイルの取得
            dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "Head")
            ' Directory.CreateDirectory also creates any missing parent folders, so
            ' SensorOutputFolderPath itself need not exist yet.
            If Not (IO.Directory.Exists(dirPath)) Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If
            _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

            Call OutputSensorInfo_BasicInfo()
        End If
        If _MainForm.CheckBox_SensorOutput_AttitudeData.Checked Then
            'センサー姿勢情報のファイルの取得
            dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "Atti")
            If Not (IO.Directory.Exists(dirPath)) Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If
            _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

            Call OutputSensorInfo_AttitudeInfo()
        End If
        If _MainForm.CheckBox_SensorOutput_LocationData.Checked Then
            'センサー位置情報のファイルの取得
            dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "BT")
            If Not (IO.Directory.Exists(dirPath)) Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If
            _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

            Call OutputSensorInfo_LocationInfo()
        End If
        If _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked Then
            'センサー水圧情報の取得
            dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "Pressure")
            If Not (IO.Directory.Exists(dirPath)) Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If
            _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

            Call OutputSensorInfo_WaterPressureSensor()
        End If

        If _MainForm.CheckBox_SensorOutput_XYZData.Checked Then
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked Then
                dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "XYZ")
                If Not (IO.Directory.Exists(dirPath)) Then
                    System.IO.Directory.CreateDirectory(dirPath)
                End If
                _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)
                Call OutputSensorInfo_XYZPoingGroup_XYRelativeLocation()
            End If
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked Then
                dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "PDS")
                If Not (IO.Directory.Exists(dirPath)) Then
                    System.IO.Directory.CreateDirectory(dirPath)
                End If
                _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)
                Call OutputSensorInfo_XYZPoingGroup_PlaneRightAngleCoordinates_Math()
            End If
            If _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked Then
                ' Path.Combine with an empty second part returns the first path unchanged, so this
                ' output is written straight into the sensor output folder rather than into a
                ' subfolder.
                dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "")
                If Not (IO.Directory.Exists(dirPath)) Then
                    System.IO.Directory.CreateDirectory(dirPath)
                End If
                _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

                Call OutputSensorInfo_YXZPoingGroup_PlaneRightAngleCoordinates_Survey()
            End If
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked Then
                dirPath = IO.Path.Combine(FileOutput.SensorOutputFolderPath, "LatLog")
                If Not (IO.Directory.Exists(dirPath)) Then
                    System.IO.Directory.CreateDirectory(dirPath)
                End If
                _outputFilePath = IO.Path.Combine(dirPath, FileOutput.OutputFileNameBase)

                Call OutputSensorInfo_XYZPoingGroup_LatLogLocation()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes "_Temp.csv": one row per ensemble (TotalEnsNumNoAve rows) holding the ADCP clock,
    ''' temperature, current, voltage, cumulative elapsed seconds, looking direction and ensemble
    ''' number.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_BasicInfo()
        Dim styleName As String = My.Resources.TEXT_FILETYPE_BASICINFO
        Dim fileExt As String = "csv"
        Dim fileText As New System.Text.StringBuilder

        'ヘッダー情報の出力
        fileText.AppendLine(GetHeaderText(styleName))

        '列見出し
        fileText.AppendLine("$Data")
        ' Column titles come from resources and must match the seven values appended per row
        ' below.
        fileText.AppendLine(My.Resources.TEXT_FORMAT_HEADER_BASICINFODATA)

        '基礎的なデータ
        Dim adcpClock() As Date = finalData.ADCPClock
        Dim workADCPClock As Date = Nothing
        Dim workErrCode As Single = 0
        Dim workPressure As Single = 0
        Dim workDepth As Single = 0
        Dim workHeading As Single = 0
        Dim workPitch As Single = 0
        Dim workRoll As Single = 0
        Dim workTemp As Single = 0
        Dim WorkcCurrrent As Single = 0
        Dim WorkVoltage As Single = 0
        Dim workProgtime As Single = 0
        Dim workFormerTime As Single = 0
        Dim workADCPLooking As String = String.Empty
        Dim workensNum As Integer = 0
        For ens As Integer = 0 To TotalEnsNumNoAve - 1
            workADCPClock = adcpClock(ens)

            workHeading = RawData.ID0080_Heading(ens)
            workPitch = RawData.ID0080_Pitch(ens)
            workRoll = RawData.ID0080_Roll(ens)
            workTemp = RawData.ID0080_Temp(ens)
            WorkcCurrrent = RawData.ID0080_Current(ens)
            WorkVoltage = RawData.ID0080_Voltage(ens)
            workensNum = RawData.ID0080_EnsNum(ens)
            ' Elapsed time starts at 0 and sums ProgTime_sec from the second ensemble on, so the
            ' first entry of ProgTime_sec never counts. Example: ProgTime_sec {5, 1.0, 1.2} gives
            ' 0, 1.0, 2.2.
            If ens = 0 Then
                workProgtime = 0.0
            Else
                workProgtime += finalData.ProgTime_sec(ens)
            End If
            ' Code 1 is written as "Down" and 2 as "Up"; any other code leaves the text of the
            ' previous row in place (empty on the first row).
            Select Case RawData.ID0000_Looking(ens)
                Case 1
                    workADCPLooking = "Down"
                Case 2
                    workADCPLooking = "Up"
            End Select


            ' Clock with hundredths of a second, the same timestamp pattern used by every
            ' per-ensemble table in this class.
            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", workADCPClock)
            fileText.AppendFormat(",{0}", Fun_Format(workTemp, 8, 2))
            fileText.AppendFormat(",{0}", Fun_Format(WorkcCurrrent, 8, 2))
            fileText.AppendFormat(",{0}", Fun_Format(WorkVoltage, 8, 2))
            fileText.AppendFormat(",{0}", workProgtime)
            fileText.AppendFormat(",{0}", workADCPLooking)
            ' The ensemble number goes through the same Fun_Format width and decimals as the
            ' measured values.
            fileText.AppendFormat(",{0}", Fun_Format(workensNum, 8, 2))
            fileText.AppendFormat("{0}", System.Environment.NewLine)
        Next

        Dim path = $"{_outputFilePath}_Temp.{fileExt}"
        Call FileOutput.WriteDataFile(fileText, path)
    End Sub
    ''' <summary>
    ''' Writes "_Atti.csv": per ensemble the heading, an optional external heading, pitch, roll, a
    ''' combined tilt angle and two values derived through Fun_Ryuukou and Fun_HouiRotate. Any
    ''' exception inside is logged, and because the write call sits in the same Try, the file is
    ''' then not written at all.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_AttitudeInfo()
        Dim styleName As String = My.Resources.TEXT_FILETYPE_ATTITUDEINFO
        Dim fileExt As String = "csv"
        Dim fileText As New System.Text.StringBuilder

        'ヘッダー情報の出力
        fileText.AppendLine(GetHeaderText(styleName))

        '列見出し
        fileText.AppendLine("$Data")
        ' The header variant and the extra heading column in each row both follow HasHDTData,
        ' which keeps titles and values aligned.
        If HasHDTData Then
            fileText.AppendLine(My.Resources.TEXT_FORMAT_HEADER_ATTITUDEINFODATA1)
        Else
            fileText.AppendLine(My.Resources.TEXT_FORMAT_HEADER_ATTITUDEINFODATA2)
        End If
        '基礎的なデータ
        Dim adcpClock() As Date = finalData.ADCPClock
        Dim workADCPClock As Date = Nothing
        Dim workErrCode As Single = 0
        Dim workPressure As Single = 0
        Dim workDepth As Single = 0
        Dim workHeading As Single = 0
        Dim workPitch As Single = 0
        Dim workRoll As Single = 0
        Dim workTemp As Single = 0
        Dim workTilt As Single
        Dim WorkRyuukou As Single
        Dim WorkHouiRotated As Single

        Try
            Dim ComTestf As Integer = 0
            Dim ComTestCor As Integer = 0
            Dim ComErrf As Integer = 0
            Dim ComErrCor As Integer = 0

            For ens As Integer = 0 To TotalEnsNumNoAve - 1
                workADCPClock = adcpClock(ens)

                workHeading = RawData.ID0080_Heading(ens)
                workPitch = RawData.ID0080_Pitch(ens)
                workRoll = RawData.ID0080_Roll(ens)
                ' Combined tilt in degrees: atan(sqrt(tan²pitch + tan²roll)). Example: pitch 3°,
                ' roll 4° give tangents 0.0524 and 0.0699, root of the squares 0.0874, atan about
                ' 5.0°.
                workTilt = Math.Atan(Math.Sqrt((Math.Tan(workPitch * (Math.PI / 180)) ^ 2.0#) + ((Math.Tan(workRoll * (Math.PI / 180))) ^ 2.0#))) / (Math.PI / 180)

                ' The signs of the tangent inputs flip with the first looking direction: 1 passes
                ' (-tan roll, tan pitch), 2 passes (tan roll, -tan pitch). Any other value leaves
                ' WorkRyuukou from the previous ensemble.
                Select Case finalData.LookingFirst
                    Case 1
                        WorkRyuukou = Fun_Ryuukou(-Math.Tan(workRoll * (Math.PI / 180)), Math.Tan(workPitch * (Math.PI / 180)))
                    Case 2
                        WorkRyuukou = Fun_Ryuukou(Math.Tan(workRoll * (Math.PI / 180)), -Math.Tan(workPitch * (Math.PI / 180)))
                End Select
                ' The Fun_Ryuukou result is combined with the compass heading by Fun_HouiRotate
                ' before output.
                WorkHouiRotated = Fun_HouiRotate(WorkRyuukou, workHeading)

                fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", workADCPClock)
                fileText.AppendFormat(",{0}", Fun_Format(workHeading, 8, 2))
                If HasHDTData = True Then
                    ' GetExHeadingValue returns 9999 when a reading is missing; that marker is
                    ' written as is.
                    fileText.AppendFormat(",{0}", Fun_Format(GetExHeadingValue(ens), 8, 2))
                End If
                fileText.AppendFormat(",{0}", Fun_Format(workPitch, 8, 2))
                fileText.AppendFormat(",{0}", Fun_Format(workRoll, 8, 2))
                fileText.AppendFormat(",{0}", Fun_Format(workTilt, 8, 2))
                fileText.AppendFormat(",{0}", Fun_Format(WorkRyuukou, 8, 2))
                fileText.AppendFormat(",{0}", Fun_Format(WorkHouiRotated, 8, 2))
                fileText.AppendFormat("{0}", System.Environment.NewLine)
            Next

            Dim path = $"{_outputFilePath}_Atti.{fileExt}"
            Call FileOutput.WriteDataFile(fileText, path)
        Catch ex As Exception
            Call WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes "_BT.csv", the widest per-ensemble table: clock, position, cumulative east/north
    ''' track, corrected height, geoid, GGA quality and satellite count, averaged depth,
    ''' bottom-track ranges, sonar depth, bottom-track velocities, Z offset, track length and two
    ''' derived elevations, then optional inner position, water-quality background and fitted GPS
    ''' time. Header fragments and row columns follow the same flags (HasBottomTrackData, BeamMode,
    ''' isOuterGga, HasWqBackgroundData), so a change to one side needs the same change to the
    ''' other.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_LocationInfo()
        Dim styleName As String = My.Resources.TEXT_FILETYPE_LOCATIONINFO
        Dim fileExt As String = "csv"
        Dim fileText As New System.Text.StringBuilder

        'ヘッダー情報の出力
        fileText.AppendLine(GetHeaderText(styleName))

        '列見出し
        fileText.AppendLine("$Data")
        ' The column line is assembled from resource fragments: one of A1 (beam coordinates), A2
        ' (other coordinates) or A3 (no bottom track), then B and C when their data exist.
        Dim header As String = My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_MAIN
        If HasBottomTrackData Then
            If BeamMode = PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam Then
                header &= My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A1
            Else
                header &= My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A2
            End If
        Else
            header &= My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A3
        End If
        ' True only when both IsRiverProData and HasInternalGGAData hold; it gates the inner
        ' latitude/longitude columns.
        Dim isOuterGga As Boolean = (IsRiverProData AndAlso HasInternalGGAData)
        If isOuterGga Then
            header &= My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_B
        End If
        If HasWqBackgroundData Then
            header &= My.Resources.TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_C
        End If
        fileText.AppendLine(header)

        '基礎的なデータ
        Dim strAdcpClock As String = System.String.Empty
        Dim strOuterLatLog As String = System.String.Empty
        Dim strSonarDepth As String = System.String.Empty
        Dim strInnerLatLog As String = System.String.Empty
        Dim strWqBackground As String = System.String.Empty
        Dim workDepth As Single = 0
        Dim workRngUpper As Integer = 0
        Dim workRngEns As Integer = 0
        Dim workRngAve As Integer = 0
        Dim workRngUnder As Integer = 0
        Dim workRngVerticalBT As Integer = 0
        Dim workVelUVW0 As Single = 0
        Dim workVelUVW1 As Single = 0
        Dim workVelUVW2 As Single = 0
        Dim workVelUVW3 As Single = 0
        Dim workVelX0 As Single = 0
        Dim workVelY0 As Single = 0
        Dim ggaquality As Single = 0
        Dim ggahightSea As Single = 0
        Dim ggaGeoid As Single = 0
        Dim ggaSatellitenum As Single = 0
        Dim GGA_h0 As Single = 0
        Dim GGA_h As Single = 0
        Dim calcGeoid As Single = 0
        Dim offset_risedown As Single = 0
        Dim offset_z As Single = 0
        Dim SonarDepth As Single = 0

        Dim lat() As Double = ClassGetData.GetGGALat()
        Dim log() As Double = ClassGetData.GetGGALog()
        Dim adcpClock() As Date = finalData.ADCPClock
        Dim tmpDepth() As Single = finalData.BT_Ave
        tmpDepth = FileOutput.ConvertUnit_mcm(tmpDepth)
        Dim bm1() As Single = Nothing
        Dim bm2() As Single = Nothing

        ' Select Case True takes the first checked tracking source; bm1 and bm2 are its cumulative
        ' east and north series.
        Select Case True
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                bm1 = finalData.ΣBTdis_E
                bm2 = finalData.ΣBTdis_N
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                bm1 = finalData.ΣGGAdis_E
                bm2 = finalData.ΣGGAdis_N
            Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                bm1 = finalData.ΣInGGAdis_E
                bm2 = finalData.ΣInGGAdis_N
            Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                bm1 = finalData.ΣVTGdis_E
                bm2 = finalData.ΣVTGdis_N
        End Select

        Dim bm1_lat As String = String.Empty
        Dim bm1_log As String = String.Empty
        Dim InnerLat As String = String.Empty
        Dim InnerLog As String = String.Empty
        For ens As Integer = 0 To TotalEnsNumNoAve - 1
            workDepth = tmpDepth(ens)
            strAdcpClock = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", adcpClock(ens))
            ' Fills bm1_lat and bm1_log with the formatted position text for this ensemble.
            FileOutput.ConvertLatLogData(lat(ens), log(ens), bm1_lat, bm1_log)
            strOuterLatLog = String.Format("{0},{1}", bm1_lat, bm1_log)
            ' Inner position text is set only when isOuterGga; otherwise strInnerLatLog stays
            ' empty and its columns are left out of every row.
            If isOuterGga Then
                FileOutput.ConvertLatLogData(finalData.InternalGgaLat(ens), finalData.InternalGgaLog(ens), InnerLat, InnerLog)
                strInnerLatLog = String.Format("{0},{1}", InnerLat, InnerLog)
            End If
            If HasWqBackgroundData Then
                ' Water-quality background channels 1 to 4 for this ensemble, comma-joined into
                ' one field group.
                strWqBackground = String.Format("{0},{1},{2},{3}", RawData.WQBackground(1, ens), RawData.WQBackground(2, ens), RawData.WQBackground(3, ens), RawData.WQBackground(4, ens))
            End If
            workRngUpper = CInt(finalData.BT_Range2(1, ens))
            workRngEns = CInt(finalData.BT_Range2(2, ens))
            workRngAve = CInt(finalData.BT_Range2(3, ens))
            workRngUnder = CInt(finalData.BT_Range2(4, ens))
            ' Sonar depth: at the first ensemble a missing value becomes 0; from the third
            ' ensemble on a zero is replaced by the raw previous value; at the second ensemble a
            ' zero is kept. Only one step back is taken, so the second of two zeros in a row stays
            ' 0.
            If HasDBTData Then
                If ens = 0 AndAlso RawData.ID2100_DBT(ens) = 0 Then
                    SonarDepth = 0
                ElseIf 1 < ens AndAlso RawData.ID2100_DBT(ens) = 0 Then
                    '欠測の場合には前のデータを利用する
                    SonarDepth = RawData.ID2100_DBT(ens - 1)
                Else
                    SonarDepth = RawData.ID2100_DBT(ens)
                End If
            Else
                SonarDepth = 0
            End If
            ' Same zero defaults and leading-4 quality marking as in the SIM writer; with no GGA
            ' data at all every GGA field is written as 0.
            If HasGGAsomething Then
                'GGA確認
                If Not (finalData.GgaQuality Is Nothing) Then
                    ggaquality = finalData.GgaQuality(ens)
                Else
                    ggaquality = 0
                End If
                If Not (finalData.GgaHightSea Is Nothing) Then
                    ggahightSea = finalData.GgaHightSea(ens)
                Else
                    ggahightSea = 0
                End If

                If Not (finalData.GgaGeoid Is Nothing) Then
                    ggaGeoid = finalData.GgaGeoid(ens)
                Else
                    ggaGeoid = 0
                End If

                If Not (finalData.GgaSatellitenum Is Nothing) Then
                    ggaSatellitenum = finalData.GgaSatellitenum(ens)
                Else
                    ggaSatellitenum = 0
                End If

                If Not (finalData.GgaQuality Is Nothing) AndAlso ens <> 0 AndAlso ggaquality <> 4 Then
                    If finalData.GgaQuality(ens - 1).ToString.Substring(0, 1) = "4" Then
                        ggaquality = 4 * 10 ^ ggaquality.ToString("0").Length + ggaquality
                        ggahightSea = finalData.GgaHightSea(ens - 1)
                    End If
                End If
            Else
                ggaquality = 0
                ggahightSea = 0
                ggaGeoid = 0
                ggaSatellitenum = 0
            End If


            ' Read from the text box on every ensemble; it must hold a number.
            offset_z = _MainForm.TextBox_offsetZ.Text

            ' Same height correction and quality-40 hold as in the SIM writer; GGA_h and calcGeoid
            ' carry over from the previous ensemble when the position is zero.
            If lat(ens) <> 0 AndAlso log(ens) <> 0 Then
                If ggaquality = 40 Then
                    GGA_h = GGA_h0
                Else
                    '高さの補正
                    calcGeoid = GetGeoidHeight(lat(ens), log(ens))
                    If calcGeoid = 999 Then
                        GGA_h = ggahightSea
                        calcGeoid = ggaGeoid
                    Else
                        GGA_h = ggahightSea + ggaGeoid - calcGeoid
                    End If
                    GGA_h0 = GGA_h
                End If
            End If
            ' Height minus Z offset minus the depth below the configured sensor depth in metres.
            ' Example: GGA_h 9.70, offset 0.50, depth 250, sensor depth 30 gives 9.70 - 0.50 -
            ' 2.20 = 7.00.
            offset_risedown = GGA_h - offset_z - (tmpDepth(ens) - mdlData.cfg1.valSensorDepth) / 100

            Dim workSonarDepthBilateral As Single = 0
            If SonarDepth <> 0 Then
                ' Elevation from the sonar depth: GGA_h 9.70, offset 0.50, sonar 300 gives 7.20. A
                ' zero sonar depth writes 9999 instead.
                workSonarDepthBilateral = GGA_h + offset_z - SonarDepth / 100
            Else
                workSonarDepthBilateral = 9999
            End If

            strSonarDepth = String.Format("{0}", SonarDepth)

            Dim btVelE As Single = 0
            Dim btVelN As Single = 0
            ' Beam coordinates give four beam velocities; any other mode gives two, written as
            ' index 1 then index 0.
            If HasBottomTrackData Then
                If BeamMode = PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam Then
                    workVelUVW0 = finalData.BTVel(0, ens)
                    workVelUVW1 = finalData.BTVel(1, ens)
                    workVelUVW2 = finalData.BTVel(2, ens)
                    workVelUVW3 = finalData.BTVel(3, ens)
                Else

                    workVelY0 = finalData.BTVel(1, ens)
                    workVelX0 = finalData.BTVel(0, ens)
                End If
            End If
            ' Vertical-beam range is row 5 of BT_Range2 when that data exists, otherwise 0.
            If HasVerticalBeamRangeData Then
                workRngVerticalBT = CInt(finalData.BT_Range2(5, ens))
            Else
                workRngVerticalBT = 0
            End If


            Dim sigmaBtVelE As Single = 0
            Dim sigmaBtVelN As Single = 0
            Dim sigmaBtVel As Single = 0
            sigmaBtVelE = bm1(ens)
            sigmaBtVelN = bm2(ens)
            ' Straight-line distance from the start of the cumulative track: east 30, north 40
            ' gives 50.
            sigmaBtVel = Math.Sqrt(sigmaBtVelE ^ 2.0# + sigmaBtVelN ^ 2.0#)


            fileText.AppendFormat("{0}", strAdcpClock)
            fileText.AppendFormat(",{0}", strOuterLatLog)
            fileText.AppendFormat(",{0}", Fun_Format(sigmaBtVelE, 12, 2))
            fileText.AppendFormat(",{0}", Fun_Format(sigmaBtVelN, 12, 2))
            fileText.AppendFormat(",{0}", GGA_h)
            fileText.AppendFormat(",{0}", calcGeoid)
            fileText.AppendFormat(",{0}", ggaquality)
            fileText.AppendFormat(",{0}", ggaSatellitenum)
            fileText.AppendFormat(",{0:0.00}", workDepth)
            fileText.AppendFormat(",{0:0}", workRngUpper)
            fileText.AppendFormat(",{0:0}", workRngEns)
            fileText.AppendFormat(",{0:0}", workRngAve)
            fileText.AppendFormat(",{0:0}", workRngUnder)
            fileText.AppendFormat(",{0:0}", workRngVerticalBT)
            fileText.AppendFormat(",{0}", strSonarDepth)
            If HasBottomTrackData Then
                If BeamMode = PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam Then
                    fileText.AppendFormat(",{0:0.00}", workVelUVW0)
                    fileText.AppendFormat(",{0:0.00}", workVelUVW1)
                    fileText.AppendFormat(",{0:0.00}", workVelUVW2)
                    fileText.AppendFormat(",{0:0.00}", workVelUVW3)
                Else
                    fileText.AppendFormat(",{0:0.00}", workVelY0)
                    fileText.AppendFormat(",{0:0.00}", workVelX0)
                End If
            End If
            fileText.AppendFormat(",{0}", offset_z)
            fileText.AppendFormat(",{0}", sigmaBtVel)
            fileText.AppendFormat(",{0}", offset_risedown)
            fileText.AppendFormat(",{0}", workSonarDepthBilateral)
            ' Optional columns follow the fixed ones in this order: inner position, water-quality
            ' background, fitted GPS time.
            If Not (String.IsNullOrEmpty(strInnerLatLog)) Then
                fileText.AppendFormat(",{0}", strInnerLatLog)
            End If
            If Not (String.IsNullOrEmpty(strWqBackground)) Then
                fileText.AppendFormat(",{0}", strWqBackground)
            End If
            If mdlData.fitGPSDateTime Is Nothing = False Then
                fileText.AppendFormat(",{0:yyyy/MM/dd HH:mm:ss.ff}", mdlData.fitGPSDateTime(ens))
            End If
            fileText.AppendFormat("{0}", System.Environment.NewLine)
        Next

        Dim path = $"{_outputFilePath}_BT.{fileExt}"
        Call FileOutput.WriteDataFile(fileText, path)

    End Sub

    ''' <summary>
    ''' Writes "_Suii.txt": the clock and the converted pressure value per ensemble, with the column
    ''' line chosen by whether the distance unit is centimetres.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_WaterPressureSensor()
        Dim styleName As String = My.Resources.TEXT_FILETYPE_WATERPRESSURESENSOR
        Dim fileExt As String = "txt"

        Select Case True
            Case finalData.LookingFirst = 1
                Dim scfg = mdlData.cfg1
            Case finalData.LookingFirst = 2
                Dim scfg = mdlData.cfg1
        End Select

        '基礎的なデータ
        Dim adcpClock() As Date = finalData.ADCPClock
        Dim workADCPClock As Date = Nothing
        Dim workErrCode As Single = 0
        ' The pressure depth is held in mm, which ConvertUnit_SurfacePressure takes.
        Dim workPressure() As Single = finalData.Pressure
        Dim workPressure_1 As Single = 0

        'ヘッダー情報の出力
        '列見出し
        Dim fileText As New System.Text.StringBuilder
        fileText.AppendLine(GetHeaderText(styleName))
        fileText.AppendLine("$Data")
        If _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked = True Then
            fileText.AppendLine(My.Resources.TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA)
        Else
            fileText.AppendLine(My.Resources.TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA_m)

        End If

        workADCPClock = Nothing
        For ens As Integer = 0 To TotalEnsNumNoAve - 1
            '水圧センサーの値の取得
            workADCPClock = adcpClock(ens)
            ' Each raw pressure value passes through ConvertUnit_SurfacePressure before it is
            ' written.
            workPressure_1 = FileOutput.ConvertUnit_SurfacePressure(workPressure(ens))

            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", workADCPClock)
            fileText.AppendFormat(",{0}", workPressure_1)
            fileText.AppendFormat("{0}", System.Environment.NewLine)
        Next

        Dim path = $"{_outputFilePath}_Suii.{fileExt}"

        Call FileOutput.WriteDataFile(fileText, path)
    End Sub

#Region "XYZ形式"

    ''' <summary>
    ''' The four wrappers pass 0 to 3, which equal the ordinal values of XYZPointGroupType compared
    ''' in WriteXYZData; reordering the enum would change which file each wrapper produces.
    ''' </summary>
    Private Shared Sub OutputSensorInfo_XYZPoingGroup_XYRelativeLocation()
        WriteXYZData(0)
    End Sub
    Private Shared Sub OutputSensorInfo_XYZPoingGroup_PlaneRightAngleCoordinates_Math()
        '複数直角 数学
        WriteXYZData(1)
    End Sub
    Private Shared Sub OutputSensorInfo_YXZPoingGroup_PlaneRightAngleCoordinates_Survey()
        '複数直角 水工
        WriteXYZData(2)
    End Sub
    Private Shared Sub OutputSensorInfo_XYZPoingGroup_LatLogLocation()
        WriteXYZData(3)
    End Sub
    ''' <summary>
    ''' Point-group kinds; their values 0 to 3, in declaration order, select the branch in
    ''' WriteXYZData, the extension and the suffix (_XYZ.csv, _PDS.txt, _YXZ.csv, _LatLog.csv).
    ''' </summary>
    Private Enum XYZPointGroupType
        XYSoutai
        HeimenSugaku
        HeimenSokuryo
        LatLog
    End Enum
    ''' <summary>
    ''' For every ensemble, places the four slanted beams and the vertical beam on the bottom from
    ''' their ranges, heading and optionally pitch/roll, adds the cumulative east/north track,
    ''' derives a Z per beam and an interpolated centre Z, then writes the points in the chosen
    ''' form. Form 0 writes track-relative positions, forms 1 and 2 plane coordinates from
    ''' bltoxy2000 or bltoxy, form 3 latitude/longitude. Missing ranges carry the 9999 marker
    ''' through, and such points are skipped.
    ''' </summary>
    Private Shared Sub WriteXYZData(ByVal fileType As Integer)
        Dim styleName As String = System.String.Empty
        Dim fileExt As String = System.String.Empty
        Dim dirName As String = System.String.Empty
        Dim fileText As New System.Text.StringBuilder
        Dim adcpClock() As Date = finalData.ADCPClock


        ' Form 1 gets no $Header or $Data block; its file starts directly with point rows.
        Select Case fileType
            Case XYZPointGroupType.XYSoutai
                styleName = My.Resources.TEXT_FILETYPE_XYZDATA_XYSOUTAI
                fileExt = "csv"
                dirName = "XYZ"
                fileText.AppendLine(GetHeaderText(styleName))
                fileText.AppendLine("$Data")
            Case XYZPointGroupType.HeimenSugaku
                styleName = My.Resources.TEXT_FILETYPE_XYZDATA_HEIMENSUGAKU
                fileExt = "txt"
                dirName = "PDS"
            Case XYZPointGroupType.HeimenSokuryo
                styleName = My.Resources.TEXT_FILETYPE_XYZDATA_HEIMENSOKURYO
                fileExt = "csv"
                dirName = "YXZ"
                fileText.AppendLine(GetHeaderText(styleName))
                fileText.AppendLine("$Data")
            Case XYZPointGroupType.LatLog
                styleName = My.Resources.TEXT_FILETYPE_XYZDATA_LATLOG
                fileExt = "csv"
                dirName = "LatLog"
                fileText.AppendLine(GetHeaderText(styleName))
                fileText.AppendLine("$Data")
        End Select

        Dim sin As Double = 0
        Dim cos As Double = 0.0

        Dim EDres As Integer = 0
        Dim DEres As Integer = 0
        Dim NDres As Integer = 0
        Dim DNres As Integer = 0
        Dim workADCPLooking As String = String.Empty
        Dim B1 As Double = 0.0
        Dim B2 As Double = 0.0
        Dim B3 As Double = 0.0
        Dim B4 As Double = 0.0
        Dim B5 As Double = 0.0
        Dim lengthB1 As Double = 0.0
        Dim lengthB2 As Double = 0.0
        Dim lengthB3 As Double = 0.0
        Dim lengthB4 As Double = 0.0
        Dim lengthB5 As Double = 0.0
        Dim B1x As Double = 0.0
        Dim B1y As Double = 0.0
        Dim B2x As Double = 0.0
        Dim B2y As Double = 0.0
        Dim B3x As Double = 0.0
        Dim B3y As Double = 0.0
        Dim B4x As Double = 0.0
        Dim B4y As Double = 0.0
        Dim B5x As Double = 0.0
        Dim B5y As Double = 0.0
        Dim DN1 As Double = 0.0
        Dim DN2 As Double = 0.0
        Dim DN3 As Double = 0.0
        Dim DN4 As Double = 0.0
        Dim DN5 As Double = 0.0
        Dim ED1 As Double = 0.0
        Dim ED2 As Double = 0.0
        Dim ED3 As Double = 0.0
        Dim ED4 As Double = 0.0
        Dim ED5 As Double = 0.0
        Dim ND1 As Double = 0.0
        Dim ND2 As Double = 0.0
        Dim ND3 As Double = 0.0
        Dim ND4 As Double = 0.0
        Dim ND5 As Double = 0.0
        Dim LengthED5 As Double = 0
        Dim LengthND5 As Double = 0
        Dim LengthED4 As Double = 0.0
        Dim LengthND4 As Double = 0.0
        Dim LengthED3 As Double = 0.0
        Dim LengthND3 As Double = 0.0
        Dim LengthND2 As Double = 0.0
        Dim LengthED2 As Double = 0.0
        Dim LengthED1 As Double = 0.0
        Dim LengthND1 As Double = 0.0
        Dim lat1 As Double = 0.0
        Dim long1 As Double = 0.0
        Dim lat2 As Double = 0.0
        Dim long2 As Double = 0.0
        Dim lat3 As Double = 0.0
        Dim long3 As Double = 0.0
        Dim lat4 As Double = 0.0
        Dim long4 As Double = 0.0
        Dim lat5 As Double = 0.0
        Dim long5 As Double = 0.0
        Dim B1avex As Double = 0.0
        Dim B1avey As Double = 0.0
        Dim B2avex As Double = 0.0
        Dim B2avey As Double = 0.0
        Dim B3avex As Double = 0.0
        Dim B3avey As Double = 0.0
        Dim B4avex As Double = 0.0
        Dim B4avey As Double = 0.0
        Dim B5avex As Double = 0.0
        Dim B5avey As Double = 0.0
        Dim ggaquality As Single = 0
        Dim ggahightSea As Single = 0
        Dim ggaGeoid As Single = 0
        Dim GGA_h As Single = 0
        Dim calcGeoid As Single = 0
        Dim ggaKaisuu As Long = 0
        Dim kari_ggahightSea As Single = 0
        Dim workClock As DateTime

        ' Cumulative east/north track of the checked source; the beam offsets are added to it, so
        ' form 0 points share the track's origin.
        Dim EastMove() As Single = Nothing
        Dim NorthMove() As Single = Nothing
        Select Case True
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                EastMove = Pblc.finalData.ΣBTdis_E
                NorthMove = Pblc.finalData.ΣBTdis_N
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                EastMove = Pblc.finalData.ΣGGAdis_E
                NorthMove = Pblc.finalData.ΣGGAdis_N
            Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                EastMove = Pblc.finalData.ΣInGGAdis_E
                NorthMove = Pblc.finalData.ΣInGGAdis_N
            Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                EastMove = Pblc.finalData.ΣVTGdis_E
                NorthMove = Pblc.finalData.ΣVTGdis_N
        End Select

        ' Centre latitude/longitude per ensemble, the start point from which DRlat1/DRlong1 move
        ' each beam.
        Dim centerLat() As Double = ClassGetData.GetLatSelection()
        Dim centerLog() As Double = ClassGetData.GetLogSelection()
        Dim BEAMTHETA As Integer = ClassGetData.GetBeamAngle()
        For ens As Integer = 0 To TotalEnsNumNoAve - 1

            ' Heading comes from Prcs1.GetCordinateHeadingValue, while pitch and roll are the raw
            ' values.
            Dim workHeading As Double = Prcs1.GetCordinateHeadingValue(ens)
            Dim workPitch As Double = RawData.ID0080_Pitch(ens)
            Dim workRoll As Double = RawData.ID0080_Roll(ens)

            ' Bottom-track ranges of beams 1 to 4 (indices 0 to 3); the vertical range is read
            ' only when that array exists and is 0 otherwise.
            Dim wideRange As Integer = RawData.ID0600_BT_Range(0, ens)
            Dim wideRangeSei As Integer = RawData.ID0600_BT_Range(1, ens)
            Dim wideRangeHoku As Integer = RawData.ID0600_BT_Range(2, ens)
            Dim wideRangeToh As Integer = RawData.ID0600_BT_Range(3, ens)
            Dim wideRangeVerticle As Integer

            If RawData.ID4100_VerticalBT_Range Is Nothing Then
                wideRangeVerticle = 0
            Else
                wideRangeVerticle = RawData.ID4100_VerticalBT_Range(ens)
            End If

            ' Any range of 0 or less becomes 9999, the missing marker checked by the later steps:
            ' the matching Z becomes 9999, its row is not written, and the interpolation returns
            ' 9999 if any slanted Z is 9999.
            If wideRange <= 0 Then
                wideRange = 9999
            End If
            If wideRangeSei <= 0 Then
                wideRangeSei = 9999
            End If
            If wideRangeHoku <= 0 Then
                wideRangeHoku = 9999
            End If
            If wideRangeToh <= 0 Then
                wideRangeToh = 9999
            End If

            If wideRangeVerticle <= 0 Then
                wideRangeVerticle = 9999
            End If
            ' With tilt correction off, only the heading turns the beam footprints.
            If _MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = False Then
                workPitch = 0.0
                workRoll = 0.0
            End If

            ' sin holds the tangent of the beam angle, so range times it is each beam's horizontal
            ' reach; at 20° a range of 1000 reaches about 364 in the same units.
            sin = Math.Tan(BEAMTHETA * (Math.PI / 180))

            ' Footprints in the instrument frame: beam 1 on -x, beam 2 on +x, beam 3 on +y, beam 4
            ' on -y, the vertical beam at the origin.
            B1x = 0.0 - (wideRange * sin)
            B1y = 0.0
            B2x = wideRangeSei * sin
            B2y = 0.0
            B3x = 0.0
            B3y = wideRangeHoku * sin
            B4x = 0.0
            B4y = 0.0 - (wideRangeToh * sin)
            B5x = 0.0
            B5y = 0
            Dim Z1, Z2, Z3, Z4, Z5 As Single
            ' Angles are passed negated; the last three arguments are read afterwards as the east
            ' offset, the north offset and the vertical length of each beam.
            Call calcXYZ(B1x, B1y, wideRange, -workPitch, -workRoll, -workHeading, ED1, ND1, LengthED1)
            Call calcXYZ(B2x, B2y, wideRangeSei, -workPitch, -workRoll, -workHeading, ED2, ND2, LengthED2)
            Call calcXYZ(B3x, B3y, wideRangeHoku, -workPitch, -workRoll, -workHeading, ED3, ND3, LengthED3)
            Call calcXYZ(B4x, B4y, wideRangeToh, -workPitch, -workRoll, -workHeading, ED4, ND4, LengthED4)
            Call calcXYZ(B5x, B5y, wideRangeVerticle, -workPitch, -workRoll, -workHeading, ED5, ND5, LengthED5)

            ' Offsets are divided by 100 before they are added to the track. Example: east track
            ' 12.00 and ED1 -364 give 12.00 - 3.64 = 8.36.
            B1avex = EastMove(ens) + (ED1 / 100)
            B1avey = NorthMove(ens) + (ND1 / 100)

            B2avex = EastMove(ens) + (ED2 / 100)
            B2avey = NorthMove(ens) + (ND2 / 100)

            B3avex = EastMove(ens) + (ED3 / 100)
            B3avey = NorthMove(ens) + (ND3 / 100)

            B4avex = EastMove(ens) + (ED4 / 100)
            B4avey = NorthMove(ens) + (ND4 / 100)

            B5avex = EastMove(ens) + (ED5 / 100)
            B5avey = NorthMove(ens) + (ND5 / 100)

            ' Atan2(east, north) gives each beam's bearing in degrees, e.g. equal positive ED and
            ' ND give 45°. When none of the three cfg4 flags is set, the bearings keep the
            ' previous ensemble's values (0 at first).
            Select Case True
                Case mdlData.cfg4.selectBTdis
                    B1 = Math.Atan2(ED1, ND1) / (Math.PI / 180)
                    B2 = Math.Atan2(ED2, ND2) / (Math.PI / 180)
                    B3 = Math.Atan2(ED3, ND3) / (Math.PI / 180)
                    B4 = Math.Atan2(ED4, ND4) / (Math.PI / 180)
                    B5 = Math.Atan2(ED5, ND5) / (Math.PI / 180)
                Case mdlData.cfg4.selectExternalGGAdis
                    B1 = Math.Atan2(ED1, ND1) / (Math.PI / 180)
                    B2 = Math.Atan2(ED2, ND2) / (Math.PI / 180)
                    B3 = Math.Atan2(ED3, ND3) / (Math.PI / 180)
                    B4 = Math.Atan2(ED4, ND4) / (Math.PI / 180)
                    B5 = Math.Atan2(ED5, ND5) / (Math.PI / 180)
                Case mdlData.cfg4.selectInternalGGAdis
                    ' Same bearing as above, clockwise from north.
                    B1 = Math.Atan2(ED1, ND1) / (Math.PI / 180)
                    B2 = Math.Atan2(ED2, ND2) / (Math.PI / 180)
                    B3 = Math.Atan2(ED3, ND3) / (Math.PI / 180)
                    B4 = Math.Atan2(ED4, ND4) / (Math.PI / 180)
                    B5 = Math.Atan2(ED5, ND5) / (Math.PI / 180)
            End Select


            ' The offset length is divided by 100 and by 1852 before DRlat1/DRlong1 move the
            ' centre position along the bearing. Without GGA data the beam positions keep earlier
            ' values (0 at first).
            If HasGGAsomething Then
                lengthB1 = Math.Sqrt(ED1 ^ 2 + ND1 ^ 2)
                lat1 = DRlat1(centerLat(ens), B1, lengthB1 / 1852 / 100, True)
                long1 = DRlong1(centerLat(ens), centerLog(ens), B1, lengthB1 / 1852 / 100, True)

                lengthB2 = Math.Sqrt(ED2 ^ 2 + ND2 ^ 2)
                lat2 = DRlat1(centerLat(ens), B2, lengthB2 / 1852 / 100, True)
                long2 = DRlong1(centerLat(ens), centerLog(ens), B2, lengthB2 / 1852 / 100, True)

                lengthB3 = Math.Sqrt(ED3 ^ 2 + ND3 ^ 2)
                lat3 = DRlat1(centerLat(ens), B3, lengthB3 / 1852 / 100, True)
                long3 = DRlong1(centerLat(ens), centerLog(ens), B3, lengthB3 / 1852 / 100, True)

                lengthB4 = Math.Sqrt(ED4 ^ 2 + ND4 ^ 2)
                lat4 = DRlat1(centerLat(ens), B4, lengthB4 / 1852 / 100, True)
                long4 = DRlong1(centerLat(ens), centerLog(ens), B4, lengthB4 / 1852 / 100, True)

                lengthB5 = Math.Sqrt(ED5 ^ 2 + ND5 ^ 2)
                lat5 = DRlat1(centerLat(ens), B5, lengthB5 / 1852 / 100, True)
                long5 = DRlong1(centerLat(ens), centerLog(ens), B5, lengthB5 / 1852 / 100, True)
            End If

            If HasGGAsomething Then
                If Not (finalData.GgaQuality Is Nothing) Then
                    ggaquality = finalData.GgaQuality(ens)
                Else
                    ggaquality = 0
                End If
                If Not (finalData.GgaHightSea Is Nothing) Then
                    ggahightSea = finalData.GgaHightSea(ens)
                Else
                    ggahightSea = 0
                End If

                If Not (finalData.GgaGeoid Is Nothing) Then
                    ggaGeoid = finalData.GgaGeoid(ens)
                Else
                    ggaGeoid = 0
                End If

                ' Quality marking here differs from the other writers: every non-4 quality after
                ' the first ensemble gets the leading 4, and ggaKaisuu counts the run. The first
                ' ensemble of a run keeps its own sea-level height and stores the previous
                ' ensemble's; later ones use the stored height. Quality 4 resets the count.
                ' Example: qualities 4, 1, 1, 4 become 4, 41, 41, 4, the third ensemble using the
                ' first one's height.
                If Not (finalData.GgaQuality Is Nothing) AndAlso ens <> 0 Then
                    If ggaquality <> 4 Then
                        ggaKaisuu += 1
                        ggaquality = 4 * 10 ^ ggaquality.ToString("0").Length + ggaquality

                        If 1 < ggaKaisuu Then
                            ggahightSea = kari_ggahightSea
                        Else
                            kari_ggahightSea = finalData.GgaHightSea(ens - 1)
                        End If
                    Else
                        ggaKaisuu = 0

                    End If
                End If
            Else
                ggaquality = 0
                ggahightSea = 0
                ggaGeoid = 0

            End If

            Dim offset_z As Single = _MainForm.TextBox_offsetZ.Text

            ' No quality-40 hold here: GGA_h is recomputed at every ensemble with a non-zero
            ' centre position and kept otherwise.
            If HasGGAsomething Then
                If centerLat(ens) <> 0 AndAlso centerLog(ens) <> 0 Then

                    calcGeoid = GetGeoidHeight(centerLat(ens), centerLog(ens))
                    If calcGeoid = 999 Then
                        GGA_h = ggahightSea
                        calcGeoid = ggaGeoid
                    Else
                        GGA_h = ggahightSea + ggaGeoid - calcGeoid
                    End If

                End If
            End If
            ' Z per beam in one of two modes: depth mode adds the sensor depth to the vertical
            ' length; TP mode subtracts length/100 from the height plus HeaveHosei. A beam with
            ' the 9999 range gets Z 9999.
            Dim factor As Single = 1.0
            Select Case True
                Case mdlData.cfg6.Zdata_depth = True
                    If wideRange <> 9999 Then
                        Z1 = LengthED1 + mdlData.cfg1.valSensorDepth
                    Else
                        Z1 = 9999
                    End If
                    If wideRangeSei <> 9999 Then
                        Z2 = LengthED2 + mdlData.cfg1.valSensorDepth
                    Else
                        Z2 = 9999
                    End If
                    If wideRangeHoku <> 9999 Then
                        Z3 = LengthED3 + mdlData.cfg1.valSensorDepth
                    Else
                        Z3 = 9999
                    End If
                    If wideRangeToh <> 9999 Then
                        Z4 = LengthED4 + mdlData.cfg1.valSensorDepth
                    Else
                        Z4 = 9999
                    End If
                    If wideRangeVerticle <> 9999 Then
                        Z5 = LengthED5 + mdlData.cfg1.valSensorDepth
                    Else
                        Z5 = 9999
                    End If
                Case mdlData.cfg6.Zdata_TP = True
                    If wideRange <> 9999 Then
                        Z1 = GGA_h + HeaveHosei(ens) - LengthED1 / 100
                    Else
                        Z1 = 9999
                    End If
                    If wideRangeSei <> 9999 Then
                        Z2 = GGA_h + HeaveHosei(ens) - LengthED2 / 100
                    Else
                        Z2 = 9999
                    End If
                    If wideRangeHoku <> 9999 Then
                        Z3 = GGA_h + HeaveHosei(ens) - LengthED3 / 100
                    Else
                        Z3 = 9999
                    End If
                    If wideRangeToh <> 9999 Then
                        Z4 = GGA_h + HeaveHosei(ens) - LengthED4 / 100
                    Else
                        Z4 = 9999
                    End If
                    If wideRangeVerticle <> 9999 Then
                        Z5 = GGA_h + HeaveHosei(ens) - LengthED5 / 100
                    Else
                        Z5 = 9999
                    End If
            End Select
            ' Interpolated centre Z at the track position from the four slanted beams only; the
            ' vertical beam takes no part in it.
            Dim interpolationValue As Single = GetZinterpolation(B4avex, B4avey, B2avex, B2avey, B1avex, B1avey, B3avex, B3avey, EastMove(ens), NorthMove(ens), Z4, Z2, Z1, Z3)

            Select Case fileType
                Case XYZPointGroupType.XYSoutai
                    ' Depth-mode Z is scaled by 0.01 for output; TP-mode Z is written unchanged.
                    If mdlData.cfg6.Zdata_depth Then
                        factor = 0.01
                    Else
                        factor = 1
                    End If

                    If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                        If wideRange < 9999 Then
                            fileText.AppendFormat("{0},{1},{2}{3}", B1avex, B1avey, Z1 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                        If wideRangeSei < 9999 Then
                            fileText.AppendFormat("{0},{1},{2}{3}", B2avex, B2avey, Z2 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                        If wideRangeHoku < 9999 Then
                            fileText.AppendFormat("{0},{1},{2}{3}", B3avex, B3avey, Z3 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                        If wideRangeToh < 9999 Then
                            fileText.AppendFormat("{0},{1},{2}{3}", B4avex, B4avey, Z4 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                        ' The vertical beam is written only when its Z lies within half its own
                        ' magnitude of the interpolated value. Example: Z5 1000 with interpolation
                        ' 1200 differs by 200 < 500 and is written; with 1600 it differs by 600
                        ' and is dropped.
                        If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                            If wideRangeVerticle < 9999 Then
                                fileText.AppendFormat("{0},{1},{2}{3}", B5avex, B5avey, Z5 * factor, System.Environment.NewLine)
                            End If
                        End If
                    End If
                    ' The interpolated point is placed at the track position itself.
                    If mdlData.cfg6.Output_XYZInterpolate = True Then
                        If interpolationValue < 9999 Then
                            fileText.AppendFormat("{0},{1},{2}{3}", EastMove(ens), NorthMove(ens), interpolationValue * factor, System.Environment.NewLine)
                        End If
                    End If
                Case XYZPointGroupType.HeimenSugaku

                    ' Output sign: depth mode writes -Z × 0.01 (Z 250 gives -2.5); the other mode
                    ' writes -Z × -1, i.e. Z unchanged.
                    If mdlData.cfg6.Zdata_depth Then
                        factor = 0.01
                    Else
                        factor = -1
                    End If

                    'Geodetic
                    Dim Y1_1 As Double = 0.0
                    Dim X1_1 As Double = 0.0
                    Dim Y2_1 As Double = 0.0
                    Dim X2_1 As Double = 0.0
                    Dim Y3_1 As Double = 0.0
                    Dim X3_1 As Double = 0.0
                    Dim Y4_1 As Double = 0.0
                    Dim X4_1 As Double = 0.0
                    Dim Y5_1 As Double = 0.0
                    Dim X5_1 As Double = 0.0
                    Dim Y6_1 As Double = 0.0
                    Dim X6_1 As Double = 0.0

                    ' geodeticReference 0 selects bltoxy2000, any other value bltoxy; the result
                    ' of argument 1 is written first and that of argument 0 second, for beams 1 to
                    ' 5 and the centre.
                    If mdlData.cfg6.geodeticReference = 0 Then
                        Y1_1 = bltoxy2000(lat1, long1, mdlData.cfg6.Kei, 1)
                        X1_1 = bltoxy2000(lat1, long1, mdlData.cfg6.Kei, 0)
                        Y2_1 = bltoxy2000(lat2, long2, mdlData.cfg6.Kei, 1)
                        X2_1 = bltoxy2000(lat2, long2, mdlData.cfg6.Kei, 0)
                        Y3_1 = bltoxy2000(lat3, long3, mdlData.cfg6.Kei, 1)
                        X3_1 = bltoxy2000(lat3, long3, mdlData.cfg6.Kei, 0)
                        Y4_1 = bltoxy2000(lat4, long4, mdlData.cfg6.Kei, 1)
                        X4_1 = bltoxy2000(lat4, long4, mdlData.cfg6.Kei, 0)
                        Y5_1 = bltoxy2000(lat5, long5, mdlData.cfg6.Kei, 1)
                        X5_1 = bltoxy2000(lat5, long5, mdlData.cfg6.Kei, 0)
                        Y6_1 = bltoxy2000(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 1)
                        X6_1 = bltoxy2000(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 0)

                    Else
                        Y1_1 = bltoxy(lat1, long1, mdlData.cfg6.Kei, 1)
                        X1_1 = bltoxy(lat1, long1, mdlData.cfg6.Kei, 0)
                        Y2_1 = bltoxy(lat2, long2, mdlData.cfg6.Kei, 1)
                        X2_1 = bltoxy(lat2, long2, mdlData.cfg6.Kei, 0)
                        Y3_1 = bltoxy(lat3, long3, mdlData.cfg6.Kei, 1)
                        X3_1 = bltoxy(lat3, long3, mdlData.cfg6.Kei, 0)
                        Y4_1 = bltoxy(lat4, long4, mdlData.cfg6.Kei, 1)
                        X4_1 = bltoxy(lat4, long4, mdlData.cfg6.Kei, 0)
                        Y5_1 = bltoxy(lat5, long5, mdlData.cfg6.Kei, 1)
                        X5_1 = bltoxy(lat5, long5, mdlData.cfg6.Kei, 0)
                        Y6_1 = bltoxy(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 1)
                        X6_1 = bltoxy(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 0)
                    End If

                    ' Each row here starts with the ensemble clock and a comma, before the
                    ' pattern's leading space.
                    workClock = CDate(adcpClock(ens))
                    If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                        If wideRange < 9999 Then
                            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 1, Y1_1, X1_1, -Z1 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                        If wideRangeSei < 9999 Then
                            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 2, Y2_1, X2_1, -Z2 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                        If wideRangeHoku < 9999 Then
                            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 3, Y3_1, X3_1, -Z3 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                        If wideRangeToh < 9999 Then
                            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 4, Y4_1, X4_1, -Z4 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                        If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                            If wideRangeVerticle < 9999 Then
                                fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                                fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 6, Y5_1, X5_1, -Z5 * factor, System.Environment.NewLine)
                            End If
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZInterpolate = True Then
                        If interpolationValue < 9999 Then
                            fileText.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}{1}", workClock, ",")
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 5, Y6_1, X6_1, -interpolationValue * factor, System.Environment.NewLine)
                        End If
                    End If

                ' Same conversion, but the argument-0 result is written before the argument-1
                ' result, the reverse of form 1; no clock is written, and the centre row (5) comes
                ' before the vertical-beam row (6).
                Case XYZPointGroupType.HeimenSokuryo
                    Dim line1 As Double = 0.0
                    Dim line2 As Double = 0.0
                    Dim line3 As Double = 0.0
                    Dim line4 As Double = 0.0
                    Dim line5 As Double = 0.0
                    Dim line6 As Double = 0.0
                    Dim line7 As Double = 0.0
                    Dim line8 As Double = 0.0
                    Dim line9 As Double = 0.0
                    Dim line10 As Double = 0.0
                    Dim line11 As Double = 0.0
                    Dim line12 As Double = 0.0

                    If mdlData.cfg6.Zdata_depth Then
                        factor = 0.01
                    Else
                        factor = 1
                    End If

                    If mdlData.cfg6.geodeticReference = 0 Then
                        line2 = bltoxy2000(lat1, long1, mdlData.cfg6.Kei, 1)
                        line1 = bltoxy2000(lat1, long1, mdlData.cfg6.Kei, 0)

                        line4 = bltoxy2000(lat2, long2, mdlData.cfg6.Kei, 1)
                        line3 = bltoxy2000(lat2, long2, mdlData.cfg6.Kei, 0)

                        line6 = bltoxy2000(lat3, long3, mdlData.cfg6.Kei, 1)
                        line5 = bltoxy2000(lat3, long3, mdlData.cfg6.Kei, 0)

                        line8 = bltoxy2000(lat4, long4, mdlData.cfg6.Kei, 1)
                        line7 = bltoxy2000(lat4, long4, mdlData.cfg6.Kei, 0)

                        line10 = bltoxy2000(lat5, long5, mdlData.cfg6.Kei, 1)
                        line9 = bltoxy2000(lat5, long5, mdlData.cfg6.Kei, 0)

                        line12 = bltoxy2000(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 1)
                        line11 = bltoxy2000(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 0)
                    Else
                        line2 = bltoxy(lat1, long1, mdlData.cfg6.Kei, 1)
                        line1 = bltoxy(lat1, long1, mdlData.cfg6.Kei, 0)

                        line4 = bltoxy(lat2, long2, mdlData.cfg6.Kei, 1)
                        line3 = bltoxy(lat2, long2, mdlData.cfg6.Kei, 0)

                        line6 = bltoxy(lat3, long3, mdlData.cfg6.Kei, 1)
                        line5 = bltoxy(lat3, long3, mdlData.cfg6.Kei, 0)

                        line8 = bltoxy(lat4, long4, mdlData.cfg6.Kei, 1)
                        line7 = bltoxy(lat4, long4, mdlData.cfg6.Kei, 0)

                        line10 = bltoxy(lat5, long5, mdlData.cfg6.Kei, 1)
                        line9 = bltoxy(lat5, long5, mdlData.cfg6.Kei, 0)

                        line12 = bltoxy(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 1)
                        line11 = bltoxy(centerLat(ens), centerLog(ens), mdlData.cfg6.Kei, 0)
                    End If


                    If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                        If wideRange < 9999 Then
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 1, line1, line2, Z1 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                        If wideRangeSei < 9999 Then
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 2, line3, line4, Z2 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                        If wideRangeHoku < 9999 Then
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 3, line5, line6, Z3 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                        If wideRangeToh < 9999 Then
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 4, line7, line8, Z4 * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZInterpolate = True Then
                        If interpolationValue < 9999 Then
                            fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 5, line11, line12, interpolationValue * factor, System.Environment.NewLine)
                        End If
                    End If
                    If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                        If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                            If wideRangeVerticle < 9999 Then
                                fileText.AppendFormat(TEXT_FORMAT_PATTERN_HEIMEN, 6, line9, line10, Z5 * factor, System.Environment.NewLine)
                            End If
                        End If
                    End If

                Case XYZPointGroupType.LatLog

                    If mdlData.cfg6.Zdata_depth Then
                        factor = 0.01
                    Else
                        factor = 1
                    End If


                    ' Three latitude/longitude styles, picked by the first true cfg6 flag:
                    ' latlog_do converts through dofunTOdo, latlog_dofun writes the values as
                    ' held, latlog_dofunbyou converts through dofunTOdofunbyou. With no flag set
                    ' nothing is written for the ensemble.
                    Select Case True
                        Case mdlData.cfg6.latlog_do
                            Dim line1 As Double
                            Dim line2 As Double
                            Dim line3 As Double
                            Dim line4 As Double
                            Dim line5 As Double
                            Dim line6 As Double
                            Dim line7 As Double
                            Dim line8 As Double
                            Dim line9 As Double
                            Dim line10 As Double
                            Dim line11 As Double
                            Dim line12 As Double

                            Call dofunTOdo(lat1, long1, line1, line2)
                            Call dofunTOdo(lat2, long2, line3, line4)
                            Call dofunTOdo(lat3, long3, line5, line6)
                            Call dofunTOdo(lat4, long4, line7, line8)
                            Call dofunTOdo(centerLat(ens), centerLog(ens), line9, line10)


                            If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                                If wideRange < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line1, line2, Z1 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                                If wideRangeSei < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line3, line4, Z2 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                                If wideRangeHoku < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line5, line6, Z3 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                                If wideRangeToh < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line7, line8, Z4 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                                If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                                    If wideRangeVerticle < 9999 Then
                                        ' The vertical-beam position is converted only when its
                                        ' row will be written.
                                        Call dofunTOdo(lat5, long5, line11, line12)
                                        fileText.AppendFormat("{0},{1},{2}{3}", line11, line12, Z5 * factor, System.Environment.NewLine)
                                    End If
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZInterpolate = True Then
                                If interpolationValue < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line9, line10, interpolationValue * factor, System.Environment.NewLine)
                                End If
                            End If

                        Case mdlData.cfg6.latlog_dofun

                            If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                                If wideRange < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", lat1, long1, Z1 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                                If wideRangeSei < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", lat2, long2, Z2 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                                If wideRangeHoku < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", lat3, long3, Z3 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                                If wideRangeToh < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", lat4, long4, Z4 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                                If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                                    If wideRangeVerticle < 9999 Then
                                        fileText.AppendFormat("{0},{1},{2}{3}", lat5, long5, Z5 * factor, System.Environment.NewLine)
                                    End If
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZInterpolate = True Then
                                If interpolationValue < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", centerLat(ens), centerLog(ens), interpolationValue * factor, System.Environment.NewLine)
                                End If
                            End If

                        Case mdlData.cfg6.latlog_dofunbyou
                            Dim line1 As Double
                            Dim line2 As Double
                            Dim line3 As Double
                            Dim line4 As Double
                            Dim line5 As Double
                            Dim line6 As Double
                            Dim line7 As Double
                            Dim line8 As Double
                            Dim line9 As Double
                            Dim line10 As Double
                            Dim line11 As Double
                            Dim line12 As Double

                            Call dofunTOdofunbyou(lat1, long1, line1, line2)
                            Call dofunTOdofunbyou(lat2, long2, line3, line4)
                            Call dofunTOdofunbyou(lat3, long3, line5, line6)
                            Call dofunTOdofunbyou(lat4, long4, line7, line8)
                            Call dofunTOdofunbyou(centerLat(ens), centerLog(ens), line9, line10)

                            If mdlData.cfg6.Output_XYZ_Bm1 = True Then
                                If wideRange < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line1, line2, Z1 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm2 = True Then
                                If wideRangeSei < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line3, line4, Z2 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm3 = True Then
                                If wideRangeHoku < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line5, line6, Z3 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm4 = True Then
                                If wideRangeToh < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line7, line8, Z4 * factor, System.Environment.NewLine)
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZ_Bm5 = True Then
                                If Math.Abs(interpolationValue - Z5) < Math.Abs(Z5 * 0.5) Then
                                    If wideRangeVerticle < 9999 Then
                                        Call dofunTOdofunbyou(lat5, long5, line11, line12)
                                        fileText.AppendFormat("{0},{1},{2}{3}", line11, line12, Z5 * factor, System.Environment.NewLine)
                                    End If
                                End If
                            End If
                            If mdlData.cfg6.Output_XYZInterpolate = True Then
                                If interpolationValue < 9999 Then
                                    fileText.AppendFormat("{0},{1},{2}{3}", line9, line10, interpolationValue * factor, System.Environment.NewLine)
                                End If
                            End If
                    End Select
            End Select
        Next

        ' The suffix follows dirName, which matches the batch subfolder name for every form except
        ' form 2, whose batch output lands in the base folder with suffix _YXZ.
        Dim path = $"{_outputFilePath}_{dirName}.{fileExt}"
        Call FileOutput.WriteDataFile(fileText, path)
    End Sub
#End Region
    ''' <summary>
    ''' Builds the $Header block: "label,value" lines with labels from resources and values from the
    ''' loaded file name, the current time, column 1 of the main form's info grid, the form's
    ''' settings and FileOutput text helpers. Every line ends in NewLine and callers add the block
    ''' with AppendLine, so one blank line follows it. Because of the output time, two runs never
    ''' give identical headers.
    ''' </summary>
    Private Shared Function GetHeaderText(ByVal styleName As String) As String
        Dim fileText As New System.Text.StringBuilder

        fileText.AppendLine("$Header")
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_BINARYNAME, System.IO.Path.GetFileName(Pblc.LoadFilePath), System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OUTPUTDATETIME, String.Format("{0:yyyy/MM/dd HH:mm:ss}", DateTime.Now), System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FILETYPE, styleName, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MACHINETYPE, _MainForm.DataGridView_FileInfo(1, 0).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FREQUENCY, _MainForm.DataGridView_FileInfo(1, 2).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SERIALNUMBER, _MainForm.DataGridView_FileInfo(1, 1).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LAYERCOUNT, _MainForm.DataGridView_FileInfo(1, 9).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_THICKNESS, _MainForm.DataGridView_FileInfo(1, 10).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKINGMODE, FileOutput.GetGroundModeText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONMODE, _MainForm.DataGridView_FileInfo(1, 16).Value, System.Environment.NewLine)
        ' The bin-1 distance is converted by ConvertUnit_DepthRange, shown with two decimals and
        ' followed by the distance unit text.
        fileText.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_BIN1DIS, FileOutput.ConvertUnit_DepthRange(_MainForm.DataGridView_FileInfo(1, 17).Value), FileOutput.GetUnitTypeDistanceText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, _MainForm.DataGridView_FileInfo(1, 19).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SENSORDIRECTION, FileOutput.GetSensorDirectionText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LOCATIONTYPE, FileOutput.GetLocationTypeText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_VELOCITYREFERENCE, FileOutput.GetVelocityReferenceText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileOutput.GetTrackingResouceText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_USECOMPASS, FileOutput.GetUseCompassText, System.Environment.NewLine)
        ' Compass lines: the ADCP compass writes the magnetic deviation (a number or an
        ' each-ensemble note); the GNSS compass writes its offset and then a misalignment line,
        ' fixed or each-ensemble. With no matching button no line is added.
        Select Case True
            'ADCPコンパス
            Case _MainForm.RadioButton_Settings_ADCPCompass.Checked
                Select Case True
                    '磁針コンパス
                    Case _MainForm.RadioButton_Settings_Magnetic.Checked
                        fileText.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, _MainForm.Numeric_Henkaku.Value, System.Environment.NewLine)
                    Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
                        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION_EachEns, System.Environment.NewLine)
                End Select

            'GNSSコンパス
            Case _MainForm.RadioButton_Settings_GNSSCompass.Checked
                fileText.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_3beam, _MainForm.Numeric_GNSScompas_Offset.Value, System.Environment.NewLine)
                Select Case True
                    '方位ずれ補正
                    Case _MainForm.RadioButton_Settings_Magnetic.Checked
                        fileText.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, _MainForm.NumericUpDown_Settings_MisAlignment.Value, System.Environment.NewLine)
                        '自動
                    Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
                        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, My.Resources.TEXT_OUTPUT_GNSScompass_each, System.Environment.NewLine)
                End Select
        End Select


        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SuisinMethod, FileOutput.GetBottomCalculateText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_BT, FileOutput.GetTFText(_MainForm.CheckBox_BTRangeInterPolate.Checked), System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_Tiltcorrection, FileOutput.GetTFText(_MainForm.CheckBox_BTrangeTiltHosei.Checked), System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SIDELOBECUT, FileOutput.GetSidelobeCutText, System.Environment.NewLine)
        fileText.AppendFormat("{0},X:{1},Y:{2},Z:{3}{4}", My.Resources.TEXT_OUTPUT_GNSSoffset, _MainForm.TextBox_offsetX.Text, _MainForm.TextBox_offsetY.Text, _MainForm.TextBox_offsetZ.Text, System.Environment.NewLine)
        ' The Y-axis offset is taken from a different text box depending on whether the sensor
        ' looks up or down.
        Select Case True
            Case _MainForm.RadioButton_SensorDirection_Up.Checked
                fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_BottomUpOffset.Text, System.Environment.NewLine)
            Case _MainForm.RadioButton_SensorDirection_Down.Checked
                fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_kissui.Text, System.Environment.NewLine)
        End Select

        fileText.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY, _MainForm.Noise_MaxVelocity.Value, _MainForm.Label_Scan_NoiseFilter_MaxSpeed.Text, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD, _MainForm.Noise_PG4.Value, _MainForm.Label_Scan_NoiseFilter_PG4.Text, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_CORRILATION, _MainForm.Noise_Corri.Value, _MainForm.Label_Scan_NoiseFilter_Corrilation.Text, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY, _MainForm.Noise_ErrorVel.Value, _MainForm.Label_Scan_NoiseFilter_ErrorSpeed.Text, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE, FileOutput.GetRealRangeComplementText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LINERUSE, FileOutput.GetTFText(_MainForm.CheckBox_TrackLinear.Checked), System.Environment.NewLine)
        ' The linear-style line has no label, only the helper's text.
        If _MainForm.CheckBox_TrackLinear.Checked Then
            fileText.AppendFormat("{0}{1}", FileOutput.GetLinerStyleText, System.Environment.NewLine)
        End If
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGECONDITIONS, FileOutput.GetAverageConditionText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGEMOVING, FileOutput.GetAverageMovingText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, FileOutput.GetUnitTypeVelocityText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, FileOutput.GetUnitTypeDistanceText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, FileOutput.GetLatLogFormatText, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LRSHORE, _MainForm.DataGridView_ParametorInfo(1, 3).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_AVERAGEFLOW, _MainForm.DataGridView_ParametorInfo(1, 2).Value, System.Environment.NewLine)
        fileText.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_TRACKDIRECTION, _MainForm.DataGridView_ParametorInfo(3, 1).Value, System.Environment.NewLine)
        Return fileText.ToString()
    End Function

    ''' <summary>
    ''' Returns the external heading of one ensemble. MsgID107_HDT is preferred and NaN becomes
    ''' 9999; otherwise ID2104_HDT is read without a NaN check; with neither array a heading of 0
    ''' goes through the rotation. The HDT offset is applied through Fun_HouiRotate only when the
    ''' GNSS compass is in use, and 9999 passes through unrotated.
    ''' </summary>
    Private Shared Function GetExHeadingValue(ByVal ens As Integer) As Single
        Dim value As Single = 0

        Dim rawHead As Double = 0
        If RawData.MsgID107_HDT IsNot Nothing Then
            If Single.IsNaN(RawData.MsgID107_HDT(ens)) = False Then
                rawHead = RawData.MsgID107_HDT(ens)
            Else
                rawHead = 9999
            End If
        Else
            If RawData.ID2104_HDT IsNot Nothing Then
                rawHead = RawData.ID2104_HDT(ens)
            Else
                rawHead = 0
            End If
        End If

        Dim ofset As Double = 0
        If mdlData.cfg1.useGNSSCompass Then
            ofset = mdlData.cfg1.valHDTOffset
        End If
        If rawHead = 9999 Then
            value = 9999
        Else
            value = Fun_HouiRotate(ofset, rawHead)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Inverse-distance weighted Z at (CX, CY) from the four beam points, each weight being
    ''' 1/distance. Example: distances 1, 1, 2, 2 with Z 10, 10, 20, 20 give weights 1, 1, 0.5, 0.5
    ''' and (10 + 10 + 10 + 10) / 3 = 13.33. Any Z of 9999 makes the result 9999.
    ''' </summary>
    Public Shared Function GetZinterpolation(ByVal X4 As Double, ByVal Y4 As Double,
                                             ByVal X2 As Double, ByVal Y2 As Double,
                                             ByVal X1 As Double, ByVal Y1 As Double,
                                             ByVal X3 As Double, ByVal Y3 As Double,
                                             ByVal CX As Double, ByVal CY As Double,
                                             ByVal Z4 As Double, ByVal Z2 As Double,
                                             ByVal Z1 As Double, ByVal Z3 As Double) As Double
        Dim value As Double
        If (Z1 <> 9999) And (Z2 <> 9999) And (Z3 <> 9999) And (Z4 <> 9999) Then
            'cx,cy:中心座標
            Dim R1 As Double = 1 / Math.Sqrt((CX - X4) ^ 2.0 + (CY - Y4) ^ 2.0)
            Dim R2 As Double = 1 / Math.Sqrt((CX - X3) ^ 2.0 + (CY - Y3) ^ 2.0)
            Dim R3 As Double = 1 / Math.Sqrt((CX - X2) ^ 2.0 + (CY - Y2) ^ 2.0)
            Dim R4 As Double = 1 / Math.Sqrt((CX - X1) ^ 2.0 + (CY - Y1) ^ 2.0)
            value = (R1 * Z4 + R2 * Z3 + R3 * Z2 + R4 * Z1) / (R1 + R2 + R3 + R4)
            ' A beam point exactly at the centre gives an infinite weight, which turns the
            ' quotient into NaN; that case also returns 9999.
            If Double.IsNaN(value) Then
                value = 9999
            End If
        Else
            value = 9999
            If Z1 = 9999 Then
                Z1 = 9999
            End If
            If Z2 = 9999 Then
                Z2 = 9999
            End If

            If Z3 = 9999 Then
                Z3 = 9999
            End If
            If Z4 = 9999 Then
                Z4 = 9999
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' Returns the geoid height at a position by bilinear interpolation on a grid file beside the
    ''' executable. It returns 999 for negative coordinates, a missing file, a zero or missing grid
    ''' corner, or any read or parse error, which is logged. Arguments are Single, so Double
    ''' coordinates are narrowed on the way in, and the file is opened and closed on every call.
    ''' </summary>
    Private Shared Function GetGeoidHeight(ByVal Lat As Single, ByVal Lag As Single) As Double
        Dim geoidHeight As Double
        If Lat < 0 OrElse Lag < 0 Then
            geoidHeight = 999.0
            Return geoidHeight
        End If

        Dim geoidFilePath As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\gsigeo2011_ver2_1_y.asc"
        Dim fs As System.IO.FileStream = Nothing
        Try
            If Not System.IO.File.Exists(geoidFilePath) Then
                geoidHeight = 999.0
                Exit Try
            End If
            Dim StartLatDeg, StartLogDeg As Double
            StartLatDeg = 20.0 '# 使用するジオイドデータ範囲の開始緯度（度単位）
            StartLogDeg = 120.0 '   # 使用するジオイドデータ範囲の開始経度（度単位）

            '↓分解能:緯度1分、経度1.5分
            Dim dLatDeg, dLogDeg As Double
            ' The fdms/deg round trip snaps each step to whole arc units: 0.016667 becomes
            ' 0.01000012 in fdms, rounds to 0.0100, and deg returns exactly 1/60; 0.025 becomes
            ' 0.013 and returns as 0.025.
            dLatDeg = 0.016667
            dLatDeg = deg(Int(fdms(dLatDeg) * 10000.0 + 0.5) / 10000)
            dLogDeg = 0.025
            dLogDeg = deg(Int(fdms(dLogDeg) * 10000.0 + 0.5) / 10000)

            ' Records per latitude row; one row north adds this to the record index.
            Dim xNum As Integer = 1201

            Dim version As String = "ver2.1"
            Dim VerNum As Double
            VerNum = Trim(InStr(version, "."))

            version = Left(version, VerNum - 1) & Mid(version, VerNum + 1, 5)
            Dim lLat1 As Double
            Dim lLog1 As Double

            ' Converted to decimal degrees by degLat and degLag before indexing.
            lLat1 = degLat(Lat)
            lLog1 = degLag(Lag)
            Dim workData As Double
            Dim workLat1 As Double
            Dim workLog1 As Double
            workLat1 = lLat1 - StartLatDeg
            workLog1 = lLog1 - StartLogDeg

            Dim rec As Integer
            ' Record index of the south-west corner. Example: 35.652°, 139.755° give row
            ' int(15.652 × 60) = 939 and column int(19.755 / 0.025) = 790, so index 939 × 1201 +
            ' 790 = 1128529.
            rec = Int(workLat1 / dLatDeg) * xNum + Int(workLog1 / dLogDeg)

            ' Nine bytes (upper bound 8): each record is nine characters of fixed-width text, so
            ' record n starts at byte n × 9.
            Dim aByte() As Byte = New Byte(8) {}

            Dim charactorCodeAscii As System.Text.Encoding = System.Text.Encoding.ASCII
            fs = New System.IO.FileStream(
                geoidFilePath,
                System.IO.FileMode.Open,
                System.IO.FileAccess.Read)

            'ランダムアクセス
            fs.Seek(rec * 9, System.IO.SeekOrigin.Begin)
            fs.Read(aByte, 0, aByte.Length)
            ' Single.Parse reads the nine characters with the current culture; a malformed record
            ' throws and ends in the 999 result of the Catch.
            Dim data1 As Single = Single.Parse(charactorCodeAscii.GetString(aByte))
            Dim geoidHeight_ll As Double
            ' A stored 999 is read as 0, and any zero corner makes the whole result 999 below, so
            ' a true zero value counts as missing too.
            If data1 = 999 Then
                geoidHeight_ll = 0
            Else
                geoidHeight_ll = data1
            End If

            ' Next column east in the same row.
            fs.Seek((rec + 1) * 9, System.IO.SeekOrigin.Begin)
            fs.Read(aByte, 0, aByte.Length)
            Dim data2 As Single = Single.Parse(charactorCodeAscii.GetString(aByte))
            Dim geoidHeight_lu As Double
            If data2 = 999 Then
                geoidHeight_lu = 0
            Else
                geoidHeight_lu = data2
            End If

            ' Same column one row north.
            fs.Seek((rec + xNum) * 9, System.IO.SeekOrigin.Begin)
            fs.Read(aByte, 0, aByte.Length)
            Dim data3 As Single = Single.Parse(charactorCodeAscii.GetString(aByte))
            Dim geoidHeight_rl As Double
            If data3 = 999 Then
                geoidHeight_rl = 0
            Else
                geoidHeight_rl = data3
            End If

            ' North-east corner of the cell.
            fs.Seek((rec + xNum + 1) * 9, System.IO.SeekOrigin.Begin)
            fs.Read(aByte, 0, aByte.Length)
            Dim data4 As Single = Single.Parse(charactorCodeAscii.GetString(aByte))
            Dim geoidHeight_ru As Double
            If data4 = 999 Then
                geoidHeight_ru = 0
            Else
                geoidHeight_ru = data4
            End If

            If (Not geoidHeight_ll = 0) And (Not geoidHeight_lu = 0) And (Not geoidHeight_rl = 0) And (Not geoidHeight_ru = 0) Then
                Dim workLat2, workLog2 As Double
                Dim workDistU, workDistV As Double
                workLat2 = Int(workLat1 / dLatDeg) * dLatDeg + StartLatDeg
                workLog2 = Int(workLog1 / dLogDeg) * dLogDeg + StartLogDeg

                ' Fractions within the cell, V along latitude and U along longitude, each from 0
                ' to 1. In the example above V = 0.12 and U = 0.2, so the corners weigh 0.704,
                ' 0.176, 0.096 and 0.024.
                workDistV = (lLat1 - workLat2) / dLatDeg
                workDistU = (lLog1 - workLog2) / dLogDeg

                geoidHeight = (1.0 - workDistV) * (1.0 - workDistU) * geoidHeight_ll + (1.0 - workDistV) * workDistU * geoidHeight_lu _
                         + workDistV * (1.0 - workDistU) * geoidHeight_rl + workDistV * workDistU * geoidHeight_ru
            Else
                geoidHeight = 999.0
            End If

            fs.Close()

        Catch ex As Exception
            WriteLog(ex)
            geoidHeight = 999.0
            Exit Try
        Finally
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
        Return geoidHeight
    End Function
    ''' <summary>
    ''' Reads the first two characters of the number's text as degrees and the rest as minutes in
    ''' the fraction: 35.3912 gives 35 + 0.3912 × 100 / 60 = 35.652.
    ''' </summary>
    Private Shared Function degLat(ByVal dat As Double) As Double
        Dim deg As Double
        Dim Yd As Double = Left(dat, 2)
        Dim Ym As Double = (dat - Yd) * 100 / 60
        deg = Yd + Ym
        Return deg
    End Function
    ''' <summary>
    ''' Same with three degree digits: 139.4530 gives 139 + 45.30 / 60 = 139.755.
    ''' </summary>
    Private Shared Function degLag(ByVal dat As Double) As Double
        Dim deg As Double
        Dim Yd As Double = Left(dat, 3)
        Dim Ym As Double = (dat - Yd) * 100 / 60
        deg = Yd + Ym
        Return deg
    End Function

    ' 10進数の「度」単位の値を60進数「度. 分 秒」単位の値に変換する
    Private Shared Function fdms(ByVal A As Double) As Double
        Dim B As Double
        Dim Sgn As Double
        Sgn = 1
        If A < 0 Then
            Sgn = -1
            A = Math.Abs(A)
        End If
        Dim D, M, S As Double
        ' Example: 0.025 gives D 0, minutes part 0.015, S 0.01, remainder 0.003, so 0.013. A
        ' result above 360 is reduced by 360 once.
        D = Int(A)
        M = (A - D) * 0.6
        S = Int(M * 100) / 100
        M = (M - S) * 0.6
        A = D + S + M
        A *= Sgn
        If A > 360.0 Then
            A = A - 360.0
        End If
        B = A
        Return B
    End Function
    ''' <summary>
    ''' Inverse of fdms: reads D.MMSS and returns decimal degrees with the original sign. Example:
    ''' 0.013 gives d 0, m 1, s 30, so 90 / 3600 = 0.025. A small 0.000001 is added before the
    ''' minutes are taken.
    ''' </summary>
    Private Shared Function deg(ByVal dm As Double) As Double
        Dim fDeg As Double
        Dim fSgn As Double
        Dim d As Double
        Dim m As Double
        Dim s As Double
        fSgn = Math.Sign(dm)
        dm = Math.Abs(dm)
        d = CInt(dm)
        m = CInt((dm - d + 0.000001) * 100.0)
        s = (dm - d - m / 100.0) * 10000.0
        fDeg = ((d * 3600.0) + (m * 60.0) + s) / 3600.0 * fSgn
        Return fDeg
    End Function
End Class
