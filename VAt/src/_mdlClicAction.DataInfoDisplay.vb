' Fills the main form's file-information and parameter-information grids from the loaded data held
' in Pblc. DisplayLoadFileInfoFromBinary works out start time, end time and per-ensemble duration
' from the clock array and writes one value per fixed row; DisplayLoadFileInfoFromText lists
' non-empty header lines instead. DisplaySelectionDataInfo is the entry point for the selected
' ensemble range: it writes max depth and the Kouseki_Dir angle, may rerun the max-velocity
' calculation, then calls the shore-start, track-direction and track-distance displays in that
' order. Each range-based method reads the start and end scroll bars as 1-based ensemble numbers,
' turns them into 0-based indices and caps them at the last data index.
Imports System.IO

Partial Public Module _mdlClicAction

    ''' <summary>
    ''' Expects finalData.ADCPClock to hold at least one entry, since First throws on an empty
    ''' array. The method also changes that array (see below), so running it again extends from the
    ''' already rewritten last entry's neighbour, not from the recorded value.
    ''' </summary>
    Public Sub DisplayLoadFileInfoFromBinary()

        Dim rawData As LoadRawDataClass = Pblc.RawData
        Dim finalData As processingDataClass = Pblc.finalData

        Dim starttime As Date = finalData.ADCPClock.First
        Dim DiffTimeSpan As New TimeSpan
        ' With one ensemble or fewer the per-ensemble duration is zero; otherwise it is the
        ' working seconds that GetEnsembleWorkSec gives for index 1.
        If Pblc.TotalEnsNumNoAve <= 1 Then
            DiffTimeSpan = TimeSpan.FromSeconds(0)
        Else
            DiffTimeSpan = TimeSpan.FromSeconds(myFnc.GetEnsembleWorkSec(finalData, 1))
        End If

        If UBound(finalData.ADCPClock) < 1 Then
            endDateTime = starttime
        Else
            Dim DiffTimeSpanLast As TimeSpan = TimeSpan.FromSeconds(myFnc.GetEnsembleWorkSec(finalData, UBound(finalData.ADCPClock) - 1))
            ' The end time is the second-to-last clock plus that ensemble's working seconds, and it
            ' overwrites the last clock entry. Later reads of the last ADCPClock element get this end
            ' time, not the recorded value. Example: 10:00:00 plus 2.5 s gives 10:00:02.5. With a
            ' single element the end time is the start time.
            endDateTime = finalData.ADCPClock(UBound(finalData.ADCPClock) - 1) + DiffTimeSpanLast
            finalData.ADCPClock(UBound(finalData.ADCPClock)) = endDateTime  'what is this for?? to prevent out of range error?
        End If

        Dim tempStrings() = Pblc.ConterInfo.XAxisSeriesFormat.Split(CChar(Space(1)))
        Dim DateString = Format(endDateTime, tempStrings(0))

        ' Total span runs from the first clock to the computed end time; for example, 10:00:00 to
        ' 10:00:02.5 shows on row 6 as 0days_0hours_0min_2.500sec.
        Dim AllTimeSpan As TimeSpan = endDateTime - starttime

        Dim outFileInfo As New FileInfo(Pblc.LoadFilePath)

        ' All values go into column 1 and the row index alone gives each value its meaning, so the
        ' grid must already have rows 0 to 19 in this order. Rows 11 to 15 must stay the Boolean
        ' flags, because the loop below colours exactly those rows.
        _MainForm.DataGridView_FileInfo.Item(1, 0).Value = _MainForm.GetMachineName
        _MainForm.DataGridView_FileInfo.Item(1, 1).Value = rawData.ID0000_Serial.ToString 'serial no
        _MainForm.DataGridView_FileInfo.Item(1, 2).Value = _MainForm.GetkhzText
        _MainForm.DataGridView_FileInfo.Item(1, 3).Value = String.Format("{0:#,##0}byte", outFileInfo.Length)
        _MainForm.DataGridView_FileInfo.Item(1, 4).Value = starttime.ToString
        _MainForm.DataGridView_FileInfo.Item(1, 5).Value = endDateTime.ToString
        _MainForm.DataGridView_FileInfo.Item(1, 6).Value = String.Format("{0}days_{1}hours_{2}min_{3}.{4:D3}sec", AllTimeSpan.Days, AllTimeSpan.Hours, AllTimeSpan.Minutes, AllTimeSpan.Seconds, AllTimeSpan.Milliseconds)
        ' A 2.5 s ensemble shows here as 0h_0min_2.500sec.
        _MainForm.DataGridView_FileInfo.Item(1, 7).Value = String.Format("{0}h_{1}min_{2}.{3:D3}sec", DiffTimeSpan.Hours, DiffTimeSpan.Minutes, DiffTimeSpan.Seconds, DiffTimeSpan.Milliseconds) '1Ensあたりの時間
        _MainForm.DataGridView_FileInfo.Item(1, 8).Value = Pblc.TotalEnsNum.ToString 'total ens number
        _MainForm.DataGridView_FileInfo.Item(1, 9).Value = finalData.NumberCell.ToString 'cell number
        _MainForm.DataGridView_FileInfo.Item(1, 10).Value = _MainForm.GetDepthCellRange
        _MainForm.DataGridView_FileInfo.Item(1, 11).Value = Pblc.HasBottomTrackData.ToString   'BT Exist True & False
        _MainForm.DataGridView_FileInfo.Item(1, 12).Value = Pblc.HasExternalGGAData.ToString   'External GGA Exist True & False
        _MainForm.DataGridView_FileInfo.Item(1, 13).Value = Pblc.HasAnyVTGData.ToString  'VTG Exist True & False
        _MainForm.DataGridView_FileInfo.Item(1, 14).Value = Pblc.HasInternalGGAData.ToString     'Internal GGA Exist True & False
        _MainForm.DataGridView_FileInfo.Item(1, 15).Value = Pblc.HasHDTData.ToString    'HDT EXIST TRUE & FALSE
        _MainForm.DataGridView_FileInfo.Item(1, 16).Value = _MainForm.GetObservationMode 'Fixed Mode or Moving Mode
        _MainForm.DataGridView_FileInfo.Item(1, 17).Value = finalData.Bin1Distance.ToString 'bin status
        _MainForm.DataGridView_FileInfo.Item(1, 18).Value = String.Format("{0:0.00}", _MainForm.GetMaxDepthRange(finalData)) 'max depth
        _MainForm.DataGridView_FileInfo.Item(1, 19).Value = MainFormAction.GetLookingText()  'looking
        ' Rows 11 to 15 hold Boolean.ToString results, so "True" turns blue and any other text
        ' turns red.
        For i = 11 To 15
            If (_MainForm.DataGridView_FileInfo.Item(1, i).Value = Boolean.TrueString) Then
                _MainForm.DataGridView_FileInfo.Item(1, i).Style.ForeColor = Color.Blue
            Else
                _MainForm.DataGridView_FileInfo.Item(1, i).Style.ForeColor = Color.Red
            End If
        Next

    End Sub
    ''' <summary>
    ''' The grid is first sized to every header line and then shrunk to the number kept. Only lines
    ''' that still have non-whitespace text once commas are removed are written, packed upward into
    ''' column 0. For example, {"A,B", ",,", "C"} leaves two rows, "A,B" and "C"; an empty array
    ''' leaves no rows.
    ''' </summary>
    Public Sub DisplayLoadFileInfoFromText(headerTexts() As String)
        _MainForm.DataGridView_FileInfo.RowCount = headerTexts.Count
        Dim counter As Integer = 0
        For i = 0 To headerTexts.Count - 1
            If Not String.IsNullOrWhiteSpace(headerTexts(i).Replace(",", String.Empty)) Then
                _MainForm.DataGridView_FileInfo.Item(0, counter).Value = headerTexts(i)
                counter += 1
            End If
        Next
        _MainForm.DataGridView_FileInfo.RowCount = counter

    End Sub

    Public Sub DisplaySelectionDataInfo(Optional isUpdateAnalysis As Boolean = False)
        DisplaySelectionDataMaxDepth()
        ' Row 1 of column 3 gets Kouseki_Dir rounded to one decimal. DisplayTrackDirection clears
        ' this same cell later when ObservationDataType is 1.
        _MainForm.DataGridView_ParametorInfo.Item(3, 1).Value = CStr(Math.Round(Pblc.finalData.Kouseki_Dir, 1))

        ' When isUpdateAnalysis is set, the manual angle control is first set to Kouseki_Dir.
        ' DisplayTrackDirection may then overwrite it with the computed track direction.
        If isUpdateAnalysis Then
            _MainForm.NumericUpDown_Linear_ManualFixed.Value = Pblc.finalData.Kouseki_Dir
        End If

        ' The max-velocity calculation runs only while IsOverFileSize is False.
        If Pblc.IsOverFileSize = False Then
            '最大流速を計算
            classNoise.平均流向最大流速の計算(isUpdateAnalysis)
        End If
        DisplayLRShoreStart()
        DisplayTrackDirection(isUpdateAnalysis)
        DisplayTrackDistance()

    End Sub

    ''' <summary>
    ''' Depth comes from the bottom-track average when the sensor looks down or GGA or bottom-track
    ''' data exist; otherwise it comes from pressure, which is divided by 10 first. Both are then
    ''' divided by 100. For example, a pressure peak of 1234 gives 1234 / 10 / 100 = 1.234, shown as
    ''' "1.23", and a bottom-track peak of 850 shows as "8.50".
    ''' </summary>
    Public Sub DisplaySelectionDataMaxDepth()

        '最大水深を計算
        Dim MaxDepth = 0.0F

        Dim depthdata() As Single = ClassGetData.GetBtAve()
        Dim cmValue As Single = 0

        'PressureしかないADCPdataのため圧力データを代用
        If (Pblc.MainFormInfo.UseSensorDirectionDown OrElse Pblc.HasGGAsomething OrElse Pblc.HasBottomTrackData) Then
            depthdata = ClassGetData.GetBtAve()
            cmValue = 1
        Else
            depthdata = ClassGetData.GetPressure()
            cmValue = 10
        End If

        ' Both indices are capped at the last index, and they are swapped if the end comes before
        ' the start, so the loop always runs upward.
        Dim kaverageCount As Integer = depthdata.Count() - 1
        Dim startNum As Integer = _MainForm.HScrollBar_Ensemble_Start.Value - 1
        Dim endNum As Integer = _MainForm.HScrollBar_Ensemble_End.Value - 1

        If (kaverageCount < startNum) Then
            startNum = kaverageCount
        End If
        If (kaverageCount < endNum) Then
            endNum = kaverageCount
        End If

        If (endNum < startNum) Then
            Dim temp = startNum
            startNum = endNum
            endNum = temp
        End If

        For i = startNum To endNum

            ' Entries equal to 9999.0 are left out. Because MaxDepth starts at 0, a range with
            ' only excluded or negative values shows 0.00.
            If depthdata(i) <> 9999.0 Then
                If MaxDepth < depthdata(i) Then
                    MaxDepth = depthdata(i)
                End If
            End If
        Next

        MaxDepth = MaxDepth / cmValue

        MaxDepth = MaxDepth / 100    '[cm]から[m]に変換する
        _MainForm.DataGridView_ParametorInfo.Item(3, 0).Value = String.Format("{0:0.00}", MaxDepth)


    End Sub

    ''' <summary>
    ''' Picks cumulative east and north distance arrays by the checked radio button; Combo uses the
    ''' same bottom-track arrays as BT. The direction comes from the net displacement between the
    ''' capped start and end indices only. It is pushed to the manual angle control only when the
    ''' linear-track box is unchecked or isUpdateAnalysis is set, and only while the map button is
    ''' unchecked.
    ''' </summary>
    Public Sub DisplayTrackDirection(Optional isUpdateAnalysis As Boolean = False)
        If Pblc.ObservationDataType = 1 Then
            _MainForm.DataGridView_ParametorInfo.Item(3, 1).Value = String.Empty
            Exit Sub
        End If

        Dim targetDataX() As Single = Nothing
        Dim targetDataY() As Single = Nothing

        Select Case True
            Case _MainForm.RadioButtonDrawBT.Checked       'BT

                targetDataX = ClassGetData.GetSigmaBTDistanceE()
                targetDataY = ClassGetData.GetSigmaBTDistanceN()
            Case _MainForm.RadioButtonDrawGGA.Checked 'GGA

                ' Internal GGA is used when it is the only GGA present or when
                ' cfg4.selectInternalGGAdis forces it; otherwise external GGA is used.
                If (Pblc.HasExternalGGAData <> True AndAlso Pblc.HasInternalGGAData = True) OrElse mdlData.cfg4.selectInternalGGAdis = True Then
                    targetDataY = ClassGetData.GetSigmaInGGADistanceN()
                    targetDataX = ClassGetData.GetSigmaInGGADistanceE()
                Else
                    targetDataX = ClassGetData.GetSigmaGGADistanceE()
                    targetDataY = ClassGetData.GetSigmaGGADistanceN()
                End If
            Case _MainForm.RadioButtonDrawCombo.Checked 'Combo
                targetDataX = ClassGetData.GetSigmaBTDistanceE()
                targetDataY = ClassGetData.GetSigmaBTDistanceN()
            Case _MainForm.RadioButtonDrawVTG.Checked
                targetDataX = ClassGetData.GetSigmaVTGDistanceE()
                targetDataY = ClassGetData.GetSigmaVTGDistanceN()
        End Select

        Dim ryuukou As Single = 0
        ' When IsTeiten or IsOverFileSize is set, ryuukou stays 0, and that 0 can still be written
        ' into the manual angle control below.
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            Dim kaverageCount As Integer = targetDataX.Count() - 1
            Dim startNum As Integer = _MainForm.HScrollBar_Ensemble_Start.Value - 1
            Dim endNum As Integer = _MainForm.HScrollBar_Ensemble_End.Value - 1

            If (kaverageCount < startNum) Then
                startNum = kaverageCount
            End If
            If (kaverageCount < endNum) Then
                endNum = kaverageCount
            End If

            ' Only the two endpoints matter: E going from 0 to 30 and N from 0 to 40 gives e2 = 30
            ' and n2 = 40, which are passed to Fun_Ryuukou.
            Dim e2 As Single = targetDataX(endNum) - targetDataX(startNum)
            Dim n2 As Single = targetDataY(endNum) - targetDataY(startNum)
            ryuukou = myFnc.Fun_Ryuukou(e2, n2)
        End If

        '自動的に確定にしない 2021.01.24---------------------------------
        If _MainForm.CheckBox_TrackLinear.Checked = False OrElse isUpdateAnalysis Then
            If _MainForm.Button_TrackLinear_ForMap.Checked = False Then
                _MainForm.NumericUpDown_Linear_ManualFixed.Value = ryuukou
            End If
        End If
        '/------------------------------------------------------------------


    End Sub

    ''' <summary>
    ''' In TextMode, and when Combo is checked, the method returns without touching row 2. The
    ''' distance is the absolute difference of the cumulative distance at the two capped indices;
    ''' for example, 12.5 and 140.0 give "127.50".
    ''' </summary>
    Public Sub DisplayTrackDistance()
        If TextMode = True Then Exit Sub
        If Pblc.ObservationDataType = 1 Then
            _MainForm.DataGridView_ParametorInfo.Item(3, 2).Value = String.Empty
            Exit Sub
        End If

        If _MainForm.RadioButtonDrawCombo.Checked = True Then Exit Sub
        'Track Distance

        Dim targetData() As Single = Nothing

        Select Case True
            Case _MainForm.RadioButtonDrawBT.Checked       'BT
                targetData = ClassGetData.GetSigmaBTDistance()
            Case _MainForm.RadioButtonDrawGGA.Checked 'GGA

                If (Pblc.HasExternalGGAData <> True AndAlso Pblc.HasInternalGGAData = True) OrElse mdlData.cfg4.selectInternalGGAdis = True Then
                    targetData = ClassGetData.GetSigmaInGGADistance()
                Else

                    targetData = ClassGetData.GetSigmaGGADistance()
                End If

            Case _MainForm.RadioButtonDrawVTG.Checked 'VTG
                If Pblc.HasAnyVTGData Then
                    targetData = ClassGetData.GetSigmaVTGDistance()
                Else
                    targetData = ClassGetData.GetSigmaVTGDistance()
                End If

            Case Else

                ' Reached when no listed radio button is checked, and then uses the same
                ' internal/external GGA choice as the GGA case.
                If (Pblc.HasExternalGGAData <> True AndAlso Pblc.HasInternalGGAData = True) OrElse mdlData.cfg4.selectInternalGGAdis = True Then
                    targetData = ClassGetData.GetSigmaInGGADistance()
                Else

                    targetData = ClassGetData.GetSigmaGGADistance()
                End If
        End Select

        Dim aryDistance = 0.0F
        ' A Nothing array, IsTeiten, or an oversized file leaves the distance at 0 and shows
        ' "0.00".
        If targetData IsNot Nothing Then
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then

                Dim startNum As Integer = _MainForm.HScrollBar_Ensemble_Start.Value - 1
                Dim endNum As Integer = _MainForm.HScrollBar_Ensemble_End.Value - 1
                Dim kaverageCount As Integer = targetData.Count() - 1
                If (kaverageCount < startNum) Then
                    startNum = kaverageCount
                End If
                If (kaverageCount < endNum) Then
                    endNum = kaverageCount
                End If
                aryDistance = Math.Abs(targetData(endNum) - targetData(startNum))
            End If
        End If

        _MainForm.DataGridView_ParametorInfo.Item(3, 2).Value = String.Format("{0:0.00}", aryDistance)

    End Sub

    ''' <summary>
    ''' Adding 360 before Mod keeps the angle between Kouseki_Dir and AverageDirection in 0 to 360
    ''' for ordinary differences. For example, 100 and 10 give 90, so the start is Left; 10 and 100
    ''' give 270, so the start is Right. The bounds 45, 135, 225 and 315 are inclusive. Other angles
    ''' set StartBank to "Known".
    ''' </summary>
    Public Sub DisplayLRShoreStart()

        Dim textData As String = String.Empty

        '岸の位置LEFT/RIGHTの記載
        Dim Tempkaba As Single = (Pblc.finalData.Kouseki_Dir - Pblc.AverageDirection + 360) Mod 360
        If Pblc.ObservationDataType = 0 Then

            If Tempkaba >= 45 And Tempkaba <= 135 Then
                textData = My.Resources.TEXT_OUTPUT_LRSTART_LEFT
                Pblc.StartBank = "Left"
            ElseIf Tempkaba >= 225 And Tempkaba <= 315 Then
                textData = My.Resources.TEXT_OUTPUT_LRSTART_RIGHT
                Pblc.StartBank = "Right"
            Else
                textData = My.Resources.TEXT_OUTPUT_LRSTART_UNKNOWN
                Pblc.StartBank = "Known"
            End If
        Else
            'ADVの場合は、流速ベクトルのみなのでLRSTARTは計算できない
            textData = String.Empty
            Pblc.StartBank = "Known"
        End If

        _MainForm.DataGridView_ParametorInfo.Item(1, 3).Value = textData

        ' Automatic reversal applies only for non-binary input when CanAutoLRReverse is on and the
        ' checkbox is enabled. A Right start reverses the X axis unless manual linear-track mode
        ' is active. In every other case CanXAxisReverse follows the checkbox.
        If IsOpenBinaryFile = False AndAlso Pblc.MainFormInfo.CanAutoLRReverse AndAlso _MainForm.CheckBox_LRReverse.Enabled Then
            If Pblc.StartBank = "Right" Then
                If _MainForm.RadioButton_TrackLinear_Manual.Checked And _MainForm.CheckBox_TrackLinear.Checked Then
                    _MainForm.CheckBox_LRReverse.Checked = False
                    Pblc.ConterInfo.CanXAxisReverse = False
                Else
                    _MainForm.CheckBox_LRReverse.Checked = True
                    Pblc.ConterInfo.CanXAxisReverse = True
                End If
            Else
                _MainForm.CheckBox_LRReverse.Checked = False
                Pblc.ConterInfo.CanXAxisReverse = False
            End If
        Else
            Pblc.ConterInfo.CanXAxisReverse = _MainForm.CheckBox_LRReverse.Checked
        End If

    End Sub

End Module
