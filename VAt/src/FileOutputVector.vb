' Builds vector text files and a bed-load CSV from processed ensemble data, choosing which ones to
' write from check boxes on the main form. OutputVectorData and OutputBatchVectorData set the
' shared _outputFilePath base, then call the per-output writers, which add their own suffix and
' extension to that base, so it must be set before any writer runs. Every writer fills one
' StringBuilder with a header from GetHeaderText, a $Data marker, a column header taken from
' resources and one comma-separated row per ensemble, then passes it to FileOutput.WriteDataFile.
' Positions come from GetLatitude and GetLongitude, or from CalcHorizonLatLog for per-layer files.
' Bed speeds feed CalcBlDis through calcBedLoadDischarge.
Imports System.Text

Public Class FileOutputVector
    ''' <summary>
    ''' Base path without suffix or extension, read by every writer. It keeps the last value
    ''' assigned, so a direct call to a public writer reuses whatever base the previous run left.
    ''' </summary>
    Private Shared _outputFilePath As String = String.Empty
    ''' <summary>
    ''' Writes each selected output straight into the vector folder under one base name. It adds one
    ''' progress step per output written, and an unchecked output adds none.
    ''' </summary>
    Public Shared Sub OutputVectorData()
        ' Here the files differ only by suffix (base_001.Tvec, base_ave.Tvec, base_Bed.Tvec), so
        ' all of them can share one folder.
        _outputFilePath = IO.Path.Combine(FileOutput.VectorOutputFolderPath, FileOutput.OutputFileNameBase)
        If _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked = True Then
            OutputVectorData_Moving_LayersData()
            FileOutput.AddMainProgress()
        End If

        If _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked = True Then
            OutputVectorData_Moving_VerticalAverage()
            FileOutput.AddMainProgress()
        End If
        If _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = True Then
            OutputVectorData_Moving_BedLoad()
            FileOutput.AddMainProgress()
        End If
    End Sub
    ''' <summary>
    ''' Batch variant: each output type gets its own subfolder, created when it is absent, and no
    ''' progress is reported. The layer folder nests one more level named after the base, so layer 3
    ''' lands in the each-layer folder under base\base_003.Tvec. The averages go to
    ''' AVE\base_ave.Tvec and the bed speeds to BED\base_Bed.Tvec.
    ''' </summary>
    Public Shared Sub OutputBatchVectorData()
        Dim outFolder As String = String.Empty
        If _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked = True Then
            outFolder = IO.Path.Combine(FileOutput.VectorOutputFolderPath, My.Resources.TEXT_OUTPUT_EACHLAYER)
            outFolder = IO.Path.Combine(outFolder, FileOutput.OutputFileNameBase)
            If IO.Directory.Exists(outFolder) = False Then
                IO.Directory.CreateDirectory(outFolder)
            End If
            ' _outputFilePath is reassigned just before each writer runs, so each writer sees only
            ' the folder set in its own block.
            _outputFilePath = IO.Path.Combine(outFolder, FileOutput.OutputFileNameBase)
            OutputVectorData_Moving_LayersData()
        End If
        If _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked = True Then
            outFolder = IO.Path.Combine(FileOutput.VectorOutputFolderPath, "AVE")
            If IO.Directory.Exists(outFolder) = False Then
                IO.Directory.CreateDirectory(outFolder)
            End If
            _outputFilePath = IO.Path.Combine(outFolder, FileOutput.OutputFileNameBase)
            OutputVectorData_Moving_VerticalAverage()
        End If
        If _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = True Then
            outFolder = IO.Path.Combine(FileOutput.VectorOutputFolderPath, "BED")
            If IO.Directory.Exists(outFolder) = False Then
                IO.Directory.CreateDirectory(outFolder)
            End If
            _outputFilePath = IO.Path.Combine(outFolder, FileOutput.OutputFileNameBase)
            OutputVectorData_Moving_BedLoad()
        End If
    End Sub
    ''' <summary>
    ''' Writes one file per layer, for bins 1 through NumberCell, and a NumberCell of zero writes
    ''' nothing. A failure in one bin ends the loop: files for earlier bins stay on disk and later
    ''' bins are skipped.
    ''' </summary>
    Private Shared Sub OutputVectorData_Moving_LayersData()
        Try
            Dim columnCount As Integer = finalData.NumberCell
            For col As Integer = 1 To columnCount
                WriteVectorLayersDataFile(col)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Shared Sub OutputVectorData_Moving_VerticalAverage()
        WriteVectorVerticalAverageDataFile()
    End Sub
    ''' <summary>
    ''' Writes the bed-speed vector file first. When the amount check box is set, it then runs
    ''' calcBedLoadDischarge with writing enabled, which produces the bed-load CSV. The total
    ''' returned by reference is not used afterwards.
    ''' </summary>
    Private Shared Sub OutputVectorData_Moving_BedLoad()
        Dim sb As New StringBuilder
        Dim calcMode As Boolean = True
        WriteVectorBedLoadDataFile()
        Dim totalBlDis As Single
        If _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked = True Then
            calcBedLoadDischarge(totalBlDis, calcMode)
        End If
    End Sub
    ''' <summary>
    ''' bin is the 1-based layer number. It serves as the column into the per-cell grids and as the
    ''' three-digit suffix of the file name.
    ''' </summary>
    Private Shared Sub WriteVectorLayersDataFile(ByVal bin As Integer)
        Dim sb As New StringBuilder
        sb.AppendLine(GetHeaderText(My.Resources.TEXT_OUTPUT_EACHLAYERDATA, bin))
        sb.AppendLine("$Data")
        sb.Append(My.Resources.TEXT_FORMAT_HEADER_VECTORDATA)
        sb.AppendFormat("{0}", Environment.NewLine)
        Dim clockData() As Date = ClassGetData.GetADCPClock()
        Dim lats() As Double = Nothing
        Dim logs() As Double = Nothing
        ' With averaged data, positions come from the source that cfg4 selects. Without averaging,
        ' the horizon setting plus no internal fix lets CalcHorizonLatLog shift each fix to this
        ' layer. In every other case the same source as the averaged case is used.
        If AverageData IsNot Nothing Then
            lats = GetLatitude(cfg4.selectInternalGGAdis)
            logs = GetLongitude(cfg4.selectInternalGGAdis)
        ElseIf cfg5.OutputHorizon = True AndAlso HasInternalGGAData = False Then
            CalcHorizonLatLog(bin, lats, logs)
        Else
            lats = GetLatitude(cfg4.selectInternalGGAdis)
            logs = GetLongitude(cfg4.selectInternalGGAdis)
        End If
        Dim ΔBTdisN() As Single = Nothing
        Dim ΔBTdisE() As Single = Nothing
        ' With IsTeiten set, both distance columns are zero-filled arrays of TotalEnsNum entries.
        ' Otherwise a short fetched array is lengthened: an upper bound of 99 with TotalEnsNum 100
        ' grows to 100, and the new entry reads 0.
        If IsTeiten = True Then
            ReDim ΔBTdisN(TotalEnsNum - 1)
            ReDim ΔBTdisE(TotalEnsNum - 1)
        Else
            ΔBTdisN = ClassGetData.GetSigmaBTDistanceN()
            ΔBTdisE = ClassGetData.GetSigmaBTDistanceE()
            If UBound(ΔBTdisE) < TotalEnsNum Then
                ReDim Preserve ΔBTdisN(TotalEnsNum)
                ReDim Preserve ΔBTdisE(TotalEnsNum)
            End If
        End If
        Dim vels(,) As Single = ClassGetData.GetVelocity()
        Dim velN(,) As Single = ClassGetData.GetVelocityN()
        Dim velE(,) As Single = ClassGetData.GetVelocityE()
        Dim velU(,) As Single = ClassGetData.GetVelocityVertical()


        ' Each velocity grid is replaced by its converted form before formatting. The grids are
        ' indexed as (ensemble, bin).
        vels = FileOutput.ConvertVelocityData(vels)
        velN = FileOutput.ConvertVelocityData(velN)
        velE = FileOutput.ConvertVelocityData(velE)
        velU = FileOutput.ConvertVelocityData(velU)
        Dim ryukous(,) As Single = ClassGetData.GetRyukou()
        Dim echoDatas(,) As Single = FileOutput.GetEchoDataFromBeamAverage()
        Dim perGoods(,) As Single = FileOutput.GetPersentGoodDataFromBeam1Plus4()
        Dim correlations(,) As Single = FileOutput.GetCorrilationDataFromBeamAverage()
        Dim abts(,) As Single = FileOutput.GetAbtDataFromBeamAverage()
        Dim suisins() As Single
        ' Pressure-sensor mode takes the depth column from GetSuisin, and any other mode takes it
        ' from GetBtAve. Both pass through ConvertUnit_mcm and are appended without Fun_Format.
        If _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = True Then
            suisins = ClassGetData.GetSuisin()
            suisins = FileOutput.ConvertUnit_mcm(suisins)
        Else
            suisins = FileOutput.ConvertUnit_mcm(ClassGetData.GetBtAve())
        End If
        Dim ensNum As Integer = 0
        Dim nonAveEns As Integer = 0
        Dim latstr As String = String.Empty
        Dim logstr As String = String.Empty
        ' Any failure inside this block, including a non-numeric ensemble end text or an index
        ' past an array end, is passed on to the caller. No file is written for this bin.
        Try
            ' The row count comes from the ensemble-end text box, not from TotalEnsNum, so rows
            ' run from ensemble 0 to that number minus one.
            For ens As Integer = 0 To CInt(_MainForm.TextBox_Ensemble_End.Text) - 1
                ' nonAveEns, set by GetNonAveEnsNum, indexes only the position arrays. Every other
                ' array is indexed by ens.
                GetNonAveEnsNum(ens, nonAveEns, ensNum)
                ' latstr and logstr are filled by reference for this row only.
                FileOutput.ConvertLatLogData(lats(nonAveEns), logs(nonAveEns), latstr, logstr)
                ' Time is printed with hundredths of a second after the seconds field.
                sb.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", clockData(ens))
                sb.AppendFormat(",{0}", Fun_Format(ΔBTdisE(ens), 12, 2))
                sb.AppendFormat(",{0}", Fun_Format(ΔBTdisN(ens), 12, 2))
                sb.AppendFormat(",{0}", latstr)
                sb.AppendFormat(",{0}", logstr)
                sb.AppendFormat(",{0}", suisins(ens))
                sb.AppendFormat(",{0}", Fun_Format(ryukous(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(vels(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(velN(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(velE(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(velU(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(echoDatas(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(perGoods(ens, bin), 9, 2))
                sb.AppendFormat(",{0}", Fun_Format(correlations(ens, bin), 9, 2))
                ' The ABT grid is read with a 0-based cell column, so bin 1 reads column 0. This
                ' matches the cel - 1 reads in the vertical average.
                sb.AppendFormat(",{0}", Fun_Format(abts(ens, bin - 1), 9, 2))
                sb.AppendFormat("{0}", Environment.NewLine)
            Next
            ' The bin is added as at least three digits: base with bin 7 gives base_007.Tvec, and
            ' a bin of 1000 or more prints all of its digits.
            Dim tmpOutputFilePath As String = String.Format("{0}_{1:000}.{2}", _outputFilePath, bin, "Tvec")
            FileOutput.WriteDataFile(sb, tmpOutputFilePath)
        Catch ex As Exception
            Throw
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Moves each raw, non-averaged fix to one layer by passing it to DRlat1 and DRlong1 with a
    ''' direction and a range. The results replace the caller's lats and logs through ByRef and have
    ''' TotalEnsNumNoAve entries.
    ''' </summary>
    Private Shared Sub CalcHorizonLatLog(ByVal bin As Integer, ByRef lats() As Double, ByRef logs() As Double)
        Dim latsOrg() As Double = GetLatitude(False)
        Dim logsOrg() As Double = GetLongitude(False)
        Dim latsNew(TotalEnsNumNoAve - 1) As Double
        Dim logsNew(TotalEnsNumNoAve - 1) As Double
        ' The range grows by DepthCell for each bin. For example, Bin1Distance 50, valSensorDepth
        ' 30 and DepthCell 25 give (50 + 30 + 25 × 2) / 100 = 1.3 for bin 3.
        Dim distance As Double = (finalData.Bin1Distance + cfg1.valSensorDepth + finalData.DepthCell * (bin - 1)) / 100
        Dim distanceM As Double = distance / 1852
        Dim hdt() As Single = Nothing
        ' HDT comes from MsgID107_HDT when that array exists and from ID2104_HDT otherwise. It is
        ' indexed by the same non-averaged i as the fixes.
        If RawData.MsgID107_HDT IsNot Nothing Then
            hdt = RawData.MsgID107_HDT
        Else
            hdt = RawData.ID2104_HDT
        End If
        Dim headings() As Single = RawData.ID0080_Heading
        ' In distance-averaging mode, hdt and distance go straight to DRlat1 and DRlong1. Every
        ' other mode passes a direction rotated by Fun_HouiRotate together with distanceM.
        If _MainForm.CheckBox_Analysis_Average.Checked AndAlso _MainForm.RadioButton_Average_Distance.Checked Then
            For i As Integer = 0 To TotalEnsNumNoAve - 1
                latsNew(i) = DRlat1(latsOrg(i), hdt(i), distance, True)
                logsNew(i) = DRlong1(latsOrg(i), logsOrg(i), hdt(i), distance, True)
            Next
        Else
            Dim radDif As Double = 0
            For i As Integer = 0 To TotalEnsNumNoAve - 1
                ' A GNSS-compass setup rotates hdt by valHDTOffset. Any other setup rotates the
                ' ID0080 heading by valHenkaku.
                If cfg1.useGNSSCompass = True Then
                    radDif = Fun_HouiRotate(cfg1.valHDTOffset, hdt(i))
                Else
                    radDif = Fun_HouiRotate(cfg1.valHenkaku, headings(i))
                End If
                latsNew(i) = DRlat1(latsOrg(i), radDif, distanceM, True)
                logsNew(i) = DRlong1(latsOrg(i), logsOrg(i), radDif, distanceM, True)
            Next
        End If
        lats = latsNew
        logs = logsNew
    End Sub
    ''' <summary>
    ''' Writes one row per ensemble, 0 to TotalEnsNum - 1, for the whole water column. The current,
    ''' direction and velocity columns come from column 0 of each grid. Echo, percent-good,
    ''' correlation and ABT are averaged over the selected, non-null cells of that ensemble.
    ''' </summary>
    Private Shared Sub WriteVectorVerticalAverageDataFile()
        Dim sb As New StringBuilder
        sb.AppendLine(GetHeaderText(My.Resources.TEXT_OUTPUT_VERTICALAVE))
        sb.AppendLine("$Data")
        sb.Append(My.Resources.TEXT_FORMAT_HEADER_VECTORDATA)
        sb.AppendFormat("{0}", Environment.NewLine)
        Dim clockData() As Date = ClassGetData.GetADCPClock()
        Dim lats() As Double = GetLatitude(cfg4.selectInternalGGAdis)
        Dim logs() As Double = GetLongitude(cfg4.selectInternalGGAdis)
        Dim ΔBTdisN() As Single = Nothing
        Dim ΔBTdisE() As Single = Nothing
        If IsTeiten = True Then
            ReDim ΔBTdisN(TotalEnsNum - 1)
            ReDim ΔBTdisE(TotalEnsNum - 1)
        Else
            ' Outer-VTG tracking takes the distance columns from the VTG-based sums instead. The
            ' padding below applies to either source.
            If _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True Then
                ΔBTdisN = ClassGetData.GetSigmaVTGDistanceN()
                ΔBTdisE = ClassGetData.GetSigmaVTGDistanceE()
            Else
                ΔBTdisN = ClassGetData.GetSigmaBTDistanceN()
                ΔBTdisE = ClassGetData.GetSigmaBTDistanceE()
            End If
            If UBound(ΔBTdisE) < TotalEnsNum Then
                ReDim Preserve ΔBTdisN(TotalEnsNum)
                ReDim Preserve ΔBTdisE(TotalEnsNum)
            End If
        End If
        Dim vels(,) As Single = ClassGetData.GetVelocity()
        Dim velN(,) As Single = ClassGetData.GetVelocityN()
        Dim velE(,) As Single = ClassGetData.GetVelocityE()
        Dim velU(,) As Single = ClassGetData.GetVelocityVertical()
        vels = FileOutput.ConvertVelocityData(vels)
        velN = FileOutput.ConvertVelocityData(velN)
        velE = FileOutput.ConvertVelocityData(velE)
        FileOutput.ConvertVelocityData(velU)
        Dim ryukous(,) As Single = ClassGetData.GetRyukou()
        Dim echoDatas(,) As Single = FileOutput.GetEchoDataFromBeamAverage()
        Dim perGoods(,) As Single = FileOutput.GetPersentGoodDataFromBeam1Plus4()
        Dim correlations(,) As Single = FileOutput.GetCorrilationDataFromBeamAverage()
        Dim abts(,) As Single = FileOutput.GetAbtDataFromBeamAverage()
        Dim suisins() As Single
        If _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = True Then
            suisins = ClassGetData.GetSuisin()
            suisins = FileOutput.ConvertUnit_mcm(suisins)
        Else
            suisins = FileOutput.ConvertUnit_mcm(ClassGetData.GetBtAve())
        End If
        Dim echoDatasTotal As Single = 0
        Dim perGoodsTotal As Single = 0
        Dim correlationsTotal As Single = 0
        Dim abtsTotal As Single = 0
        Dim echoDatasAverage As Single = 0
        Dim perGoodsAverage As Single = 0
        Dim correlationsAverage As Single = 0
        Dim abtsAverage As Single = 0
        Dim ctr As Integer = 0
        Dim usebleCellCount As Integer = 0
        Dim nullCellCount As Integer = 0
        Dim ensNum As Integer = 0
        Dim nonAveEns As Integer = 0
        Dim latstr As String = String.Empty
        Dim logstr As String = String.Empty
        ' Totals and counters restart for every ensemble, so each row averages only its own cells.
        For ens As Integer = 0 To TotalEnsNum - 1
            GetNonAveEnsNum(ens, nonAveEns, ensNum)
            echoDatasTotal = 0
            perGoodsTotal = 0
            correlationsTotal = 0
            abtsTotal = 0
            ctr = 0
            nullCellCount = 0
            For cel As Integer = 1 To finalData.NumberCell
                ' CellSelected is 0-based, while the grids use cell columns 1 to NumberCell.
                ' Unselected cells are not counted at all.
                If finalData.CellSelected(cel - 1) <> 0 Then
                    ctr = ctr + 1
                    ' A selected cell whose north velocity reads 9999 or exactly 0 counts as null
                    ' and stays out of the sums.
                    If velN(ens, cel) = 9999 OrElse velN(ens, cel) = 0 Then
                        nullCellCount = nullCellCount + 1
                    Else
                        echoDatasTotal = echoDatasTotal + echoDatas(ens, cel)
                        perGoodsTotal = perGoodsTotal + perGoods(ens, cel)
                        correlationsTotal = correlationsTotal + correlations(ens, cel)
                        abtsTotal = abtsTotal + abts(ens, cel - 1)
                    End If
                End If
            Next
            ' For example, 5 selected cells with 2 null leave 3 usable cells, so an echo total of
            ' 180 averages to 60. With no usable cells, every average becomes 9999 instead of
            ' dividing by zero.
            usebleCellCount = ctr - nullCellCount
            If usebleCellCount = 0 Then
                echoDatasAverage = 9999
                perGoodsAverage = 9999
                correlationsAverage = 9999
                abtsAverage = 9999
            Else
                echoDatasAverage = echoDatasTotal / usebleCellCount
                perGoodsAverage = perGoodsTotal / usebleCellCount
                correlationsAverage = correlationsTotal / usebleCellCount
                abtsAverage = abtsTotal / usebleCellCount
            End If
            FileOutput.ConvertLatLogData(lats(nonAveEns), logs(nonAveEns), latstr, logstr)
            sb.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", clockData(ens))
            sb.AppendFormat(",{0}", Fun_Format(ΔBTdisE(ens), 12, 2))
            sb.AppendFormat(",{0}", Fun_Format(ΔBTdisN(ens), 12, 2))
            sb.AppendFormat(",{0}", latstr)
            sb.AppendFormat(",{0}", logstr)
            sb.AppendFormat(",{0}", suisins(ens))
            sb.AppendFormat(",{0}", Fun_Format(ryukous(ens, 0), 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(vels(ens, 0), 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(velN(ens, 0), 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(velE(ens, 0), 9, 2))
            ' In this file the vertical-velocity column is always written as 9999.
            sb.AppendFormat(",{0}", Fun_Format(9999.0, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(echoDatasAverage, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(perGoodsAverage, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(correlationsAverage, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(abtsAverage, 9, 2))
            sb.AppendFormat("{0}", Environment.NewLine)
        Next
        ' Each run produces one file here, named with the base plus _ave.Tvec.
        Dim tmpOutputFilePath As String = String.Format("{0}_ave.{1}", _outputFilePath, "Tvec")
        FileOutput.WriteDataFile(sb, tmpOutputFilePath)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes per-ensemble bed speeds with a direction from Fun_Ryuukou, optionally projected onto
    ''' the configured flow axis. Depth always comes from GetBtAve here, whatever the
    ''' water-calculation setting. The method is public and reads the shared _outputFilePath, so a
    ''' direct caller must set that field first.
    ''' </summary>
    Public Shared Sub WriteVectorBedLoadDataFile()
        Dim sb As New StringBuilder
        sb.AppendLine(GetHeaderText(My.Resources.TEXT_OUTPUT_BEDLOADVEL))
        sb.AppendLine("$Data")
        sb.Append(My.Resources.TEXT_FORMAT_HEADER_VECTORDATA)
        sb.AppendFormat("{0}", Environment.NewLine)
        Dim clockData() As Date = ClassGetData.GetADCPClock()
        Dim lats() As Double = GetLatitude(cfg4.selectInternalGGAdis)
        Dim logs() As Double = GetLongitude(cfg4.selectInternalGGAdis)
        Dim ΔBTdisN() As Single = Nothing
        Dim ΔBTdisE() As Single = Nothing
        If IsTeiten = True Then
            ReDim ΔBTdisN(TotalEnsNum - 1)
            ReDim ΔBTdisE(TotalEnsNum - 1)
        Else
            ΔBTdisN = ClassGetData.GetSigmaBTDistanceN()
            ΔBTdisE = ClassGetData.GetSigmaBTDistanceE()
            If UBound(ΔBTdisE) < TotalEnsNum Then
                ReDim Preserve ΔBTdisN(TotalEnsNum)
                ReDim Preserve ΔBTdisE(TotalEnsNum)
            End If
        End If
        Dim suisins() As Single = ClassGetData.GetBtAve()
        suisins = FileOutput.ConvertUnit_mcm(suisins)
        Dim βVel() As Single = ClassGetData.GetBLV()
        Dim βVelE() As Single = ClassGetData.GetBLV_E()
        Dim βVelN() As Single = ClassGetData.GetBLV_N()
        Dim ryukou As Single = 0
        Dim βVelNew As Single = 0
        Dim βVelENew As Single = 0
        Dim βVelNNew As Single = 0
        Dim tmpRadian As Single = 0
        Dim ensNum As Integer = 0
        Dim nonAveEns As Integer = 0
        Dim latstr As String = String.Empty
        Dim logstr As String = String.Empty
        Dim ensLimit As Long = 0
        ' Rows follow the averaged ensembles when AverageData exists and the non-averaged ones
        ' otherwise. The last index is TotalEnsNum - 1 or TotalEnsNumNoAve - 1.
        If AverageData IsNot Nothing Then
            ensLimit = TotalEnsNum - 1
        Else
            ensLimit = TotalEnsNumNoAve - 1
        End If
        For ens As Integer = 0 To CInt(ensLimit)
            GetNonAveEnsNum(ens, nonAveEns, ensNum)
            ' The first row always prints zero speed, zero components and zero direction. The bed
            ' arrays are read only from ensemble 1 on.
            If ens = 0 Then
                βVelNew = 0
                βVelENew = 0
                βVelNNew = 0
                ryukou = 0
            Else
                βVelNNew = βVelN(ens)
                βVelENew = βVelE(ens)
                βVelNew = βVel(ens)
                ryukou = Fun_Ryuukou(βVelENew, βVelNNew)
                ' Example: with valFlowAxis 90, direction 60 and speed 10, the gap is 30 (held in
                ' degrees and converted when used). The speed becomes 10 × cos 30° ≈ 8.66, and the
                ' components are rebuilt on the axis as north 8.66 × cos 90° = 0 and east 8.66 ×
                ' sin 90° = 8.66.
                If cfg5.OutputFlowAxis = True Then
                    tmpRadian = CSng(Math.Abs(cfg5.valFlowAxis - ryukou))
                    βVelNew = CSng(βVelNew * Math.Cos(tmpRadian / (180 / Math.PI)))
                    ryukou = CSng(cfg5.valFlowAxis)
                    βVelNNew = CSng(βVelNew * Math.Cos(ryukou / (180 / Math.PI)))
                    βVelENew = CSng(βVelNew * Math.Sin(ryukou / (180 / Math.PI)))
                End If
                ' A speed above 500 after projection marks the row as missing: the speed and both
                ' components become 9999 and the direction becomes 0.
                If 500 < βVelNew Then
                    βVelNew = 9999
                    βVelENew = 9999
                    βVelNNew = 9999
                    ryukou = 0
                End If
            End If
            FileOutput.ConvertLatLogData(lats(nonAveEns), logs(nonAveEns), latstr, logstr)
            sb.AppendFormat("{0:yyyy/MM/dd HH:mm:ss.ff}", clockData(ens))
            sb.AppendFormat(",{0}", Fun_Format(ΔBTdisE(ens), 12, 2))
            sb.AppendFormat(",{0}", Fun_Format(ΔBTdisN(ens), 12, 2))
            sb.AppendFormat(",{0}", latstr)
            sb.AppendFormat(",{0}", logstr)
            sb.AppendFormat(",{0}", suisins(ens))
            sb.AppendFormat(",{0}", Fun_Format(ryukou, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(βVelNew, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(βVelNNew, 9, 2))
            sb.AppendFormat(",{0}", Fun_Format(βVelENew, 9, 2))
            ' The last column of each bed-speed row is always written as 9999.
            sb.AppendFormat(",{0}", Fun_Format(9999.0, 9, 2))
            sb.AppendFormat("{0}", Environment.NewLine)
        Next
        ' This output is written as base_Bed.Tvec.
        Dim tmpOutputFilePath As String = String.Format("{0}_Bed.{1}", _outputFilePath, "Tvec")
        FileOutput.WriteDataFile(sb, tmpOutputFilePath)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Builds a CSV of per-ensemble bed-load values and returns their sum in ΣBLdis. When Frag is
    ''' False, no file is written but the sum is still computed. Distances come from the GGA-based
    ''' bed-load sums, and every ensemble after the first adds the bedLoadDis value that CalcBlDis
    ''' returns for its speed and distance step.
    ''' </summary>
    Public Shared Sub calcBedLoadDischarge(ByRef ΣBLdis As Double, ByVal Frag As Boolean)
        Dim sb As New StringBuilder
        sb.AppendLine(GetHeaderText(My.Resources.TEXT_OUTPUT_BEDLOADAMOUNT))
        sb.AppendLine("$Data")
        sb.Append(My.Resources.TEXT_FORMAT_HEADER_BEDLOADVECTORDATA)
        sb.AppendFormat("{0}", Environment.NewLine)
        Dim Dis() As Single = ClassGetData.GetSigmaGGADistance_BL()
        Dim DisN() As Single = ClassGetData.GetSigmaGGADistanceN_BL()
        Dim DisE() As Single = ClassGetData.GetSigmaGGADistanceE_BL()
        Dim βVel() As Single = ClassGetData.GetBLV()
        Dim βVelN() As Single = ClassGetData.GetBLV_N()
        Dim βVelE() As Single = ClassGetData.GetBLV_E()
        Dim ryukou As Single = 0
        Dim βVelNew As Single = 0
        Dim βVelENew As Single = 0
        Dim βVelNNew As Single = 0
        Dim tmpRadian As Single = 0
        Dim ΔBTdis As Single = 0
        Dim α_PM As Double = 0
        Dim u_PM As Double = 0
        Dim Ustar_PM As Double = 0
        Dim τstar_PM As Double = 0
        Dim hs_d_PM As Double = 0
        Dim hs_m_PM As Double = 0
        Dim βVelencu As Double = 0
        Dim ensNum As Integer = 0
        Dim nonAveEns As Integer = 0
        ΣBLdis = 0
        ' Ensemble 0 adds nothing to the sum. Its row prints the zero-initialised locals,
        ' including a ΔBTdis of 0.
        For ens As Integer = 0 To TotalEnsNum - 1
            GetNonAveEnsNum(ens, nonAveEns, ensNum)
            If ens = 0 Then
                βVelNew = 0
                ryukou = 0
            Else
                ΔBTdis = Dis(ens) - Dis(ens - 1)
                βVelNNew = βVelN(ens)
                βVelENew = βVelE(ens)
                βVelNew = βVel(ens)
                ryukou = Fun_Ryuukou(βVelENew, βVelNNew)
                ' Unlike the bed-speed file, only the speed and direction are projected here. The
                ' components are not rebuilt, because only βVelNew reaches CalcBlDis.
                If cfg5.OutputFlowAxis = True Then
                    tmpRadian = CSng(Math.Abs(cfg5.valFlowAxis - ryukou))
                    βVelNew = CSng(βVelNew * Math.Cos(tmpRadian / (180 / Math.PI)))
                    ryukou = CSng(cfg5.valFlowAxis)
                End If
                ' A speed above 500 becomes 9999, which CalcBlDis turns into zero discharge.
                If 500 < βVelNew Then
                    βVelNew = 9999
                    ryukou = 0
                End If
                ' ΔBTdis is the step between cumulative distances; for example, Dis values of 10.0
                ' then 12.5 give 2.5. CalcBlDis writes into locals that carry over to later rows.
                ' A 9999 speed resets only α_PM and βVelencu, so on that row u_PM through hs_m_PM
                ' repeat the last computed values.
                CalcBlDis(βVelNew, ΔBTdis, α_PM, u_PM, Ustar_PM, τstar_PM, hs_d_PM, hs_m_PM, βVelencu)
                ΣBLdis = ΣBLdis + βVelencu
            End If
            ' The two distance columns are formatted with Fun_Format. The step, the speed and the
            ' CalcBlDis results are appended in their default text form.
            sb.AppendFormat("{0}", Fun_Format(DisE(ens), 12, 2))
            sb.AppendFormat(",{0}", Fun_Format(DisN(ens), 12, 2))
            sb.AppendFormat(",{0}", ΔBTdis)
            sb.AppendFormat(",{0}", βVelNew)
            sb.AppendFormat(",{0}", u_PM)
            sb.AppendFormat(",{0}", Ustar_PM)
            sb.AppendFormat(",{0}", τstar_PM)
            sb.AppendFormat(",{0}", hs_d_PM)
            sb.AppendFormat(",{0}", hs_m_PM)
            sb.AppendFormat(",{0}", α_PM)
            sb.AppendFormat(",{0}", βVelencu)
            sb.AppendFormat("{0}", Environment.NewLine)
        Next
        ' Three trailer lines follow the rows: the particle diameter, then the fixed flow
        ' direction or the word variable, then the total.
        sb.AppendFormat("particle size(mm):{0}{1}", cfg5.valAverageParticleDiameter, Environment.NewLine)
        If cfg5.OutputFlowAxis = True Then
            sb.AppendFormat("flowDir(deg):{0}{1}", cfg5.valFlowAxis, Environment.NewLine)
        Else
            sb.AppendFormat("flowDir(deg):{0}{1}", " variable", Environment.NewLine)
        End If
        sb.AppendFormat("TotalBedLoadDischarge(m3/s):{0}{1}", ΣBLdis, Environment.NewLine)
        If Frag = True Then
            ' This output is written as base_BedLoad.csv.
            Dim tmpOutputFilePath As String = String.Format("{0}_BedLoad.{1}", _outputFilePath, "csv")
            FileOutput.WriteDataFile(sb, tmpOutputFilePath)
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Computes bed-load quantities for one bed speed. The speed's absolute value is rounded to two
    ''' decimals, and α = vel × 0.65 / 100, so 20 gives 0.13, which is also returned as us. R =
    ''' (2.65 − 1) / 1 = 1.65, and a particle diameter of 2 gives dStar 0.002. A negative speed
    ''' flips the sign of qb, and bedLoadDis is qb times the distance step.
    ''' </summary>
    Private Shared Sub CalcBlDis(ByVal strBedVel As Single, ByVal ΔBTdis_ As Single, ByRef bedLoadDisqb As Double, ByRef us As Double, ByRef Ustar As Double, ByRef τstar As Double, ByRef hs_d As Double, ByRef hs_m As Double, ByRef bedLoadDis As Double)
        Dim α0 As Single = 0.65
        Dim A As Single = 0.0828
        Dim e As Single = 0.85
        Dim ρs As Single = 2.65
        Dim ρw As Single = 1
        Dim Bb As Single = 0.16
        Dim ϕ As Single = 34
        Dim dStar As Single = CSng(cfg5.valAverageParticleDiameter / 1000)
        Dim g As Single = 9.8
        Dim PI_RADIAN As Double = 180 / Math.PI
        ' A 9999 speed sets bedLoadDisqb and bedLoadDis to zero and returns. us, Ustar, τstar,
        ' hs_d and hs_m keep whatever values the caller passed in.
        If strBedVel = 9999 Then
            bedLoadDisqb = 0
            bedLoadDis = 0
            Exit Sub
        End If
        Dim R As Double = (ρs - ρw) / ρw
        Dim ε As Double = 0.3
        Dim ψ1 As Double = (A * (1 - e ^ 2) * (ρs / ρw)) * ε ^ (1 / 3)
        Dim ψ2 As Double = Bb * (1 - ε) ^ (5 / 3) * ε ^ (-2 / 3)
        ' tanΦ holds 1 / tan(34°) ≈ 1.483 and is used only inside C1. hs_d and hs_m divide by
        ' tan(34°) directly.
        Dim tanΦ As Double = 1 / Math.Tan(ϕ / PI_RADIAN)
        Dim _1Perε As Double = 1 / ε
        ' The exponents use floating division, so ψ1 ≈ 0.0408, ψ2 ≈ 0.197 and C1 ≈ 2.70. These
        ' values are the same on every call.
        Dim C1 As Double = 4 * tanΦ * _1Perε / 15 / Math.Sqrt(ψ1 + ψ2)
        Dim vel As Double = CDbl(Format(Math.Abs(strBedVel), "0.00"))
        Dim α As Double = vel * α0 / 100
        us = α
        ' Continuing the example with α 0.13 and dStar 0.002: Ustar is the cube root of 1.65 × 9.8
        ' × 0.002 × 0.13 / 2.70 ≈ 0.001557, about 0.116. τstar ≈ 0.415, hs_d ≈ 2.05, hs_m ≈
        ' 0.0041, and qb ≈ 0.13 × 0.0041 × 0.3 ≈ 0.00016.
        Ustar = (R * g * dStar * α / C1) ^ (1 / 3)
        τstar = Ustar ^ 2 / (R * g * dStar)
        hs_d = τstar / ε / Math.Tan(ϕ / PI_RADIAN)
        hs_m = dStar * τstar / ε / Math.Tan(ϕ / PI_RADIAN)
        bedLoadDisqb = α * hs_m * ε
        If strBedVel < 0 Then
            bedLoadDisqb = -bedLoadDisqb
        End If
        bedLoadDis = bedLoadDisqb * ΔBTdis_

    End Sub
    ''' <summary>
    ''' Returns finalData's internal fix array when useInternal is True and GetGGALat otherwise.
    ''' GetLongitude makes the same choice, so callers pass one flag to both to keep latitude and
    ''' longitude from the same source.
    ''' </summary>
    Private Shared Function GetLatitude(ByVal useInternal As Boolean) As Double()
        '緯度データ
        Dim lats() As Double = Nothing
        If useInternal = True Then
            lats = finalData.InternalGgaLat
        Else
            lats = ClassGetData.GetGGALat()
        End If
        Return lats
    End Function
    Private Shared Function GetLongitude(ByVal useInternal As Boolean) As Double()
        'GGA経度データ
        Dim logs() As Double
        If useInternal = True Then
            logs = finalData.InternalGgaLog
        Else
            logs = ClassGetData.GetGGALog()
        End If
        Return logs
    End Function
    ''' <summary>
    ''' Builds the $Header block shared by every output file, one label,value line per setting. The
    ''' labels come from resources and the values from the main form and FileOutput helpers, read at
    ''' call time, so each header reflects the form's current state and the moment DateTime.Now
    ''' gives.
    ''' </summary>
    Public Shared Function GetHeaderText(ByVal styleName As String, Optional bin As Integer = 0) As String
        Dim sb As New StringBuilder
        sb.AppendLine("$Header")
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_BINARYNAME, IO.Path.GetFileName(LoadFilePath), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OUTPUTDATETIME, String.Format("{0:yyyy/MM/dd HH:mm:ss}", DateTime.Now), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FILETYPE, styleName, Environment.NewLine)
        ' FileInfo cells are read from column 1 at fixed rows (0, 2, 1, 9, 10, 16, 17, 19), so
        ' reordering that grid's rows changes what these lines contain.
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MACHINETYPE, _MainForm.DataGridView_FileInfo(1, 0).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FREQUENCY, _MainForm.DataGridView_FileInfo(1, 2).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SERIALNUMBER, _MainForm.DataGridView_FileInfo(1, 1).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LAYERCOUNT, _MainForm.DataGridView_FileInfo(1, 9).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_THICKNESS, _MainForm.DataGridView_FileInfo(1, 10).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKINGMODE, FileOutput.GetGroundModeText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONMODE, _MainForm.DataGridView_FileInfo(1, 16).Value, Environment.NewLine)
        ' The bin-1 distance converts grid row 17 with CSng, which throws when the cell text is
        ' not numeric.
        sb.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_BIN1DIS, FileOutput.ConvertUnit_DepthRange(CSng(_MainForm.DataGridView_FileInfo(1, 17).Value)), FileOutput.GetUnitTypeDistanceText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, _MainForm.DataGridView_FileInfo(1, 19).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SENSORDIRECTION, FileOutput.GetSensorDirectionText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LOCATIONTYPE, FileOutput.GetLocationTypeText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_VELOCITYREFERENCE, FileOutput.GetVelocityReferenceText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, FileOutput.GetTrackingResouceText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_USECOMPASS, FileOutput.GetUseCompassText(), Environment.NewLine)
        Dim a As Boolean = True
        ' Select Case on True takes the first Case whose Checked is True. ADCPCompass prints the
        ' deviation line, while GNSSCompass prints the offset and then the alignment line. Inside
        ' each, Magnetic prints a number and InnerCompassAuto prints the per-ensemble text, and no
        ' line appears when neither of those is checked.
        Select Case a
            Case _MainForm.RadioButton_Settings_ADCPCompass.Checked
                Select Case True
                    Case _MainForm.RadioButton_Settings_Magnetic.Checked
                        sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, _MainForm.Numeric_Henkaku.Value, Environment.NewLine)
                    Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
                        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION_EachEns, Environment.NewLine)
                End Select
            Case _MainForm.RadioButton_Settings_GNSSCompass.Checked
                sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_3beam, _MainForm.Numeric_GNSScompas_Offset.Value, Environment.NewLine)
                Select Case True
                    Case _MainForm.RadioButton_Settings_Magnetic.Checked
                        sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, _MainForm.NumericUpDown_Settings_MisAlignment.Value, Environment.NewLine)
                    Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
                        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, My.Resources.TEXT_OUTPUT_GNSScompass_each, Environment.NewLine)
                End Select
        End Select
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SuisinMethod, FileOutput.GetBottomCalculateText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_BT, FileOutput.GetTFText(_MainForm.CheckBox_BTRangeInterPolate.Checked), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_Tiltcorrection, FileOutput.GetTFText(_MainForm.CheckBox_BTrangeTiltHosei.Checked), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SIDELOBECUT, FileOutput.GetSidelobeCutText(), Environment.NewLine)
        sb.AppendFormat("{0},X:{1},Y:{2},Z:{3}{4}", My.Resources.TEXT_OUTPUT_GNSSoffset, _MainForm.TextBox_offsetX.Text, _MainForm.TextBox_offsetY.Text, _MainForm.TextBox_offsetZ.Text, Environment.NewLine)
        Dim d As Boolean = True
        ' An If chain with the same effect: Up prints the bottom-up offset, Down prints the kissui
        ' text, and neither prints nothing.
        If d = _MainForm.RadioButton_SensorDirection_Up.Checked Then
            sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_BottomUpOffset.Text, Environment.NewLine)
        ElseIf d = _MainForm.RadioButton_SensorDirection_Down.Checked Then
            sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_kissui.Text, Environment.NewLine)
        End If
        sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY, _MainForm.Noise_MaxVelocity.Value, _MainForm.Label_Scan_NoiseFilter_MaxSpeed.Text, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD, _MainForm.Noise_PG4.Value, _MainForm.Label_Scan_NoiseFilter_PG4.Text, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_CORRILATION, _MainForm.Noise_Corri.Value, _MainForm.Label_Scan_NoiseFilter_Corrilation.Text, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY, _MainForm.Noise_ErrorVel.Value, _MainForm.Label_Scan_NoiseFilter_ErrorSpeed.Text, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE, FileOutput.GetRealRangeComplementText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LINERUSE, FileOutput.GetTFText(_MainForm.CheckBox_TrackLinear.Checked), Environment.NewLine)
        ' The linear-style line appears only when linear tracking is checked.
        If _MainForm.CheckBox_TrackLinear.Checked = True Then
            sb.AppendFormat("{0}{1}", FileOutput.GetLinerStyleText(), Environment.NewLine)
        End If
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGECONDITIONS, FileOutput.GetAverageConditionText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGEMOVING, FileOutput.GetAverageMovingText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, FileOutput.GetUnitTypeVelocityText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, FileOutput.GetUnitTypeDistanceText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, FileOutput.GetLatLogFormatText(), Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LRSHORE, _MainForm.DataGridView_ParametorInfo(1, 3).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_AVERAGEFLOW, _MainForm.DataGridView_ParametorInfo(1, 2).Value, Environment.NewLine)
        sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_TRACKDIRECTION, _MainForm.DataGridView_ParametorInfo(3, 1).Value, Environment.NewLine)
        ' Only the per-layer writer passes bin, so only those files get the cell-depth line.
        ' CellRange(bin) is multiplied by 100 before the unit conversion.
        If 0 < bin Then
            sb.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_CELLDEPTH, FileOutput.ConvertUnit_DepthRange(finalData.CellRange(bin) * 100), FileOutput.GetUnitTypeDistanceText(), Environment.NewLine)
        End If

        Return sb.ToString
    End Function
End Class
