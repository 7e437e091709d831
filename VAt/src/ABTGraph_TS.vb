''' <summary>
''' Draws calibration charts into three picture boxes on ABTForm. Each chart shows per-beam ABT
''' values for one bin over an ensemble range, together with a turbidity time series read from a
''' comma-separated file. TS_drawGraph(fileType) handles one series: it reads the file through
''' TS_ReadTurbData, sizes the turbidity axis with TS_axisTurbidityValue, and passes the series
''' number to the drawing overload, which picks the bin and calls TS_Graph_ABT. TS_drawGraphAll
''' calls TS_Graph_ABT for all three series, and TS_Redraw_ABT draws the same layout from other
''' sources. Each drawing routine first calls TS_axisABTValue on sPara, then reads the turbidity
''' axis fields of sPara as they stand. Series 1 to 3 match file types 4 to 6 and Picture_S1 to
''' Picture_S3.
''' </summary>
Public Class ABTGraph_TS
    ''' <summary>
    ''' 合計グラフでのXYの軸を探し、設定する
    ''' </summary>
    ''' <param name="sData"></param>
    ''' <param name="sPara"></param>
    ''' <remarks></remarks>
    Public Shared Sub TS_axisABTValue(ByRef sData As TSediviewData_Series, ByRef sPara As WaterCalpara_Series, ByVal selectBin As Integer)
        ' Scans every ensemble of the chosen bin in beam slots 0 to 3 and keeps each beam's
        ' largest value below 9999. It takes the largest of the four as ABTmax, caps it at 300,
        ' and turns it into an axis top that is a multiple of 5. Values of 9999 or more are
        ' skipped. Values at or below zero never raise a maximum, because each maximum starts at
        ' 0.
        Dim i As Integer
        Dim abt(,,) As Double

        With sPara

            .B1Max = 0
            .B2Max = 0
            .B3Max = 0
            .B4Max = 0
            .ABTmax = 0

            ' abt is indexed (beam slot, ensemble, bin). Only slots 0 to 3 are read here; slot 4
            ' is written by the beam-average drawing code.
            abt = ClassGetData.GetAbtData()

            With sPara
                ' Pblc.TotalEnsNum bounds the scan, so the maxima cover the whole record and not
                ' only the CaliStart to CaliEnd range that is drawn later.
                For i = 0 To Pblc.TotalEnsNum - 1
                    If .B1Max < abt(0, i, selectBin) And abt(0, i, selectBin) < 9999 Then
                        .B1Max = abt(0, i, selectBin)
                    End If
                    If .B2Max < abt(1, i, selectBin) And abt(1, i, selectBin) < 9999 Then
                        .B2Max = abt(1, i, selectBin)
                    End If
                    If .B3Max < abt(2, i, selectBin) And abt(2, i, selectBin) < 9999 Then
                        .B3Max = abt(2, i, selectBin)
                    End If
                    If .B4Max < abt(3, i, selectBin) And abt(3, i, selectBin) < 9999 Then
                        .B4Max = abt(3, i, selectBin)
                    End If
                Next

                .ABTmax = .B1Max
                If .ABTmax < .B2Max Then .ABTmax = .B2Max
                If .ABTmax < .B3Max Then .ABTmax = .B3Max
                If .ABTmax < .B4Max Then .ABTmax = .B4Max

                ' With the cap, the auto axis tops out at 310. For ABTmax 300 the loop stops at
                ' ABT_j 61 (305), and the extra step gives ABT_j 62 and a top of 310.
                If .ABTmax > 300 Then .ABTmax = 300

            End With

            ' ABT_j counts 5-unit steps, and both branches keep ABTAxisMax equal to 5 * ABT_j. The
            ' tick code divides the plot height by ABT_j and labels ticks with ABT_j * 5, so it
            ' relies on that ratio.
            .ABT_j = 0
            .ABTAxisMax = 5

            ' In auto mode the loop stops at the first multiple of 5 above ABTmax, and one more
            ' step is added as headroom. For ABTmax 12 the loop reaches 15 (ABT_j 3), and the
            ' extra step gives ABT_j 4 and a top of 20. For ABTmax 0 the loop does not run, giving
            ' ABT_j 1 and a top of 5.
            If Pblc.AbtFormInfo.Calibration_All_Check_XJikuJidoSettei Then
                '自動設定
                Do Until .ABTmax < .ABTAxisMax
                    .ABT_j = .ABT_j + 1
                    .ABTAxisMax = 5 * .ABT_j
                Loop
                .ABT_j = .ABT_j + 1
                .ABTAxisMax = 5 * .ABT_j
            Else
                '手動設定
                .ABTAxisMax = ABTForm.Text_XJiku.Text
                ' Manual mode takes the top from the Text_XJiku box through implicit conversion
                ' and derives the step count from it. For example, 40 gives ABT_j 8. Text that
                ' does not convert to a number throws here.
                .ABT_j = .ABTAxisMax / 5
            End If
        End With

    End Sub

    ''' <summary>
    ''' 濁度の軸に最大値を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub TS_axisTurbidityValue(ByRef sData, ByRef sPara, ByVal index)

        ' Raises sPara.turbmax to the largest turbidity stored for series 1, 2 or 3, then sizes
        ' the turbidity axis the same way as the ABT axis. turbmax is only ever raised here, so it
        ' keeps any larger value it held before the call. The scan starts at row 1, so row 0 does
        ' not count. An index outside 1 to 3 scans nothing. The parameters are untyped, so member
        ' access is resolved at run time.
        Dim i As Integer

        With sPara

            If index = 1 Then
                For i = 1 To sData.lengn2_series1 - 1
                    If .turbmax < sData.turb_Series1(i) Then .turbmax = sData.turb_Series1(i)
                Next i
            ElseIf index = 2 Then
                For i = 1 To sData.lengn2_series2 - 1
                    If .turbmax < sData.turb_Series2(i) Then .turbmax = sData.turb_Series2(i)
                Next i
            ElseIf index = 3 Then
                For i = 1 To sData.lengn2_series3 - 1
                    If .turbmax < sData.turb_Series3(i) Then .turbmax = sData.turb_Series3(i)
                Next i
            End If

        End With

        With sPara

            .turb_j = 0
            .turbAxisMax = 0
            ' In auto mode the search starts at 0, stops at the first multiple of 5 above turbmax,
            ' and adds one step. turbmax 12 gives 15 after the loop, then turb_j 4 and a top of
            ' 20. turbmax 0 fails the 0 < 0 test once, so the loop gives 5 and the extra step
            ' gives 10 (turb_j 2).
            If Pblc.AbtFormInfo.Calibration_All_Check_XJikuJidoSettei Then
                .turbAxisMax = 0
                Do Until .turbmax < .turbAxisMax
                    .turb_j = .turb_j + 1
                    .turbAxisMax = 5 * .turb_j
                Loop
                .turb_j = .turb_j + 1
                .turbAxisMax = 5 * .turb_j
            Else
                ' Manual mode reads the same Text_XJiku box as the ABT axis, so in that mode both
                ' axes share one top value.
                .turbAxisMax = ABTForm.Text_XJiku.Text
                .turb_j = .turbAxisMax / 5
            End If

        End With

        Exit Sub

    End Sub

    ''' <summary>
    ''' 濁度の値を読み込む
    ''' </summary>
    ''' <param name="sData"></param>
    ''' <param name="sPara"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TS_ReadTurbData(ByRef sData As TSediviewData_Series, ByRef sPara As WaterCalpara_Series, ByVal fileType As Integer) As Boolean

        ' Reads one turbidity file, chosen by fileType 4, 5 or 6 from Pblc.My_Turbidityfile. For
        ' each row it appends the time stamp and three configured columns to the arrays of series
        ' 1, 2 or 3. Column numbers in the form settings are 1-based, hence the - 1 when indexing
        ' the split fields. It returns True only when every row is read. A short row, an
        ' unparsable time or any exception returns False and shows one message from the Finally
        ' block. Rows read before a failure stay stored, and the counter matches them.
        Dim pstrSplit() As String
        Dim myDate As Date
        Dim myTime As Date
        Dim myTimeSpan As TimeSpan

        ' maxItemLength becomes the largest of the configured column numbers, so every row must
        ' have at least that many fields before a column is indexed.
        Dim maxItemLength As Integer = 0
        Dim isWarning As Boolean = False
        Dim ret As Boolean = False

        ' For example, time column 1, Suion 3, Enbun 4 and Dakudo 6 give maxItemLength 6.
        If maxItemLength < Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.Value Then
            maxItemLength = Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.Value
        End If

        If maxItemLength < Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.Value Then
            maxItemLength = Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.Value
        End If

        If maxItemLength < Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.Value Then
            maxItemLength = Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.Value
        End If

        If maxItemLength < Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.Value Then
            maxItemLength = Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.Value
        End If

        Dim i As Integer
        Dim iNum_Kennum As Integer = 0

        Try
            ' FreeFile gives an unused file number. The Finally block closes it on every exit,
            ' including Exit Try.
            iNum_Kennum = FreeFile()

            FileOpen(iNum_Kennum, Pblc.My_Turbidityfile(fileType), OpenMode.Input)

            With sData

                ' Only the counter of the target series is cleared; the other two series keep
                ' their rows. A fileType outside 4 to 6 still reads and checks every row but
                ' stores none, and the function returns True.
                Select Case fileType
                    Case 4
                        .lengn2_series1 = 0
                    Case 5
                        .lengn2_series2 = 0
                    Case 6
                        .lengn2_series3 = 0
                End Select

                '先頭行分カット
                For i = 1 To Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Header.Value
                    ' Header lines are read and discarded. The count comes from the form settings;
                    ' with 0, nothing is skipped.
                    LineInput(iNum_Kennum)
                Next

                '濁度読み込み
                Do Until EOF(iNum_Kennum)

                    ' The split is on a plain comma, so a quoted field that holds a comma becomes
                    ' extra fields.
                    pstrSplit = Split(LineInput(iNum_Kennum), ",")

                    ' UBound + 1 is the field count: "a,b,c" gives UBound 2, so 3 fields.
                    If UBound(pstrSplit) + 1 < maxItemLength Then
                        isWarning = True
                        ret = False
                        Exit Try
                    End If

                    ' TryParse only checks that the time field parses. A failed check ends the
                    ' read with the warning, instead of DateValue and TimeValue throwing below.
                    If DateTime.TryParse(pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.Value - 1), myDate) = False Then
                        isWarning = True
                        ret = False
                        Exit Try
                    End If

                    '時間の減算作業
                    Dim t1 As Date = CDate("00:00:00")

                    ' DateValue keeps only the date part and TimeValue only the time of day.
                    ' Adding the time's span since t1 (midnight) back onto the date rebuilds one
                    ' DateTime. A field holding a date with 12:30:00 gives that date at midnight
                    ' plus a 12:30:00 span.
                    myDate = DateValue(pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.Value - 1))
                    myTime = TimeValue(pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.Value - 1))
                    myTimeSpan = myTime.Subtract(t1)

                    Select Case fileType
                        Case 4
                            ' Each array is grown by one with ReDim Preserve before the row is
                            ' stored at the counter, so all four arrays of a series stay the same
                            ' length. The value columns are assigned as strings, so any conversion
                            ' to the element type is implicit and can throw into the Catch.
                            ReDim Preserve sData.myDateTime1(sData.lengn2_series1)
                            sData.myDateTime1(sData.lengn2_series1) = myDate.Add(myTimeSpan)
                            ReDim Preserve sData.sorg_Series1(sData.lengn2_series1)
                            sData.sorg_Series1(sData.lengn2_series1) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.Value - 1)
                            ReDim Preserve sData.torg_Series1(sData.lengn2_series1)
                            sData.torg_Series1(sData.lengn2_series1) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.Value - 1)
                            ReDim Preserve sData.turb_Series1(sData.lengn2_series1)
                            sData.turb_Series1(sData.lengn2_series1) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.Value - 1)

                            ' The counter is the next free index and ends equal to the number of
                            ' rows stored. It is cleared before the read, so a second read
                            ' replaces the earlier rows.
                            sData.lengn2_series1 += 1
                            ' TurbDataMaxTs takes the count of whichever series was read last, not
                            ' the largest of the three.
                            Pblc.TurbDataMaxTs = sData.lengn2_series1
                        Case 5
                            ReDim Preserve sData.myDateTime2(sData.lengn2_series2)
                            sData.myDateTime2(sData.lengn2_series2) = myDate.Add(myTimeSpan)
                            ReDim Preserve sData.sorg_Series2(sData.lengn2_series2)
                            sData.sorg_Series2(sData.lengn2_series2) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.Value - 1)
                            ReDim Preserve sData.torg_Series2(sData.lengn2_series2)
                            sData.torg_Series2(sData.lengn2_series2) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.Value - 1)
                            ReDim Preserve sData.turb_Series2(sData.lengn2_series2)
                            sData.turb_Series2(sData.lengn2_series2) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.Value - 1)

                            sData.lengn2_series2 += 1
                            Pblc.TurbDataMaxTs = sData.lengn2_series2
                        Case 6
                            ReDim Preserve sData.myDateTime3(sData.lengn2_series3)
                            sData.myDateTime3(sData.lengn2_series3) = myDate.Add(myTimeSpan)
                            ReDim Preserve sData.sorg_Series3(sData.lengn2_series3)
                            sData.sorg_Series3(sData.lengn2_series3) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.Value - 1)
                            ReDim Preserve sData.torg_Series3(sData.lengn2_series3)
                            sData.torg_Series3(sData.lengn2_series3) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.Value - 1)
                            ReDim Preserve sData.turb_Series3(sData.lengn2_series3)
                            sData.turb_Series3(sData.lengn2_series3) = pstrSplit(Pblc.AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.Value - 1)

                            sData.lengn2_series3 += 1
                            Pblc.TurbDataMaxTs = sData.lengn2_series3
                    End Select

                Loop

            End With

            ' This is reached only when the loop ran to end of file, so a successful read clears
            ' the warning state.
            isWarning = False
            ret = True

        Catch ex As Exception
            ' Any exception, such as a missing file or a value that does not convert into an
            ' array, is logged and reported with the same file-type message.
            WriteLog(ex)
            isWarning = True
            ret = False
        Finally
            FileClose(iNum_Kennum)
            If isWarning Then
                MsgBox(My.Resources.TEXT_MESSAGE_ERROR_NOTMATCH_FILETYPE)
            End If
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 濁度の値を読み込む
    ''' </summary>
    ''' <param name="fileType">濁度のシリーズIndex</param>
    ''' <remarks></remarks>
    Public Shared Sub TS_drawGraph(ByVal fileType As Integer)

        ' Reads the file into sData and sPara, maps file type 4, 5 or 6 to series 1, 2 or 3, sizes
        ' the turbidity axis, then draws. A failed read stops here and leaves the picture box as
        ' it was. Any other file type maps to series 0, so no turbidity rows are scanned.
        If TS_ReadTurbData(sData, sPara, fileType) = False Then
            Exit Sub
        End If

        Dim i As Integer = 0
        Select Case fileType
            Case 4
                i = 1
            Case 5
                i = 2
            Case 6
                i = 3
        End Select
        TS_axisTurbidityValue(sData, sPara, i)

        ' This call goes to the overload that takes (series, sData, sPara). It is not a recursive
        ' call on the file type.
        TS_drawGraph(i, sData, sPara)
    End Sub

    ''' <summary>
    ''' グラフを連続描画
    ''' </summary>
    ''' <param name="CaliStart">範囲開始インデックス</param>
    ''' <param name="CaliEnd">範囲終了インデックス</param>
    ''' <remarks></remarks>
    Public Shared Sub TS_drawGraphAll(ByVal CaliStart As Integer, ByVal CaliEnd As Integer)

        ' Draws all three series over one ensemble range. Each series' SelectKansokusoIndex is
        ' passed unchanged as selectBin, whereas TS_drawGraph adds 1 first. Nothing here reads
        ' files or resizes the turbidity axis, so the turbidity ticks use whatever sPara already
        ' holds.
        Dim findKansokuIndex As Integer = 0
        For i As Integer = 1 To 3
            Select Case i
                Case 1
                    findKansokuIndex = AbtFormInfo.Calibration_Series_Series1_SelectKansokusoIndex
                Case 2
                    findKansokuIndex = AbtFormInfo.Calibration_Series_Series2_SelectKansokusoIndex
                Case 3
                    findKansokuIndex = AbtFormInfo.Calibration_Series_Series3_SelectKansokusoIndex
            End Select
            TS_Graph_ABT(sData, sPara, pConf, findKansokuIndex, i, CaliStart, CaliEnd)
        Next

    End Sub

    ''' <summary>
    ''' Filtered経過時間-ABTグラフの描画
    '''   1つのグラフを描画する
    ''' </summary>
    ''' <param name="sData">時系列データ構造体</param>
    ''' <param name="sPara">較正に必要なデータを格納した構造体</param>
    ''' <param name="pConf">各種フォームの情報を格納した構造体</param>
    ''' <param name="selectBin"></param>
    ''' <param name="selectCombo"></param>
    ''' <remarks></remarks>
    Public Shared Sub TS_Redraw_ABT(ByVal sData As TSediviewData_Series, ByVal sPara As WaterCalpara_Series, ByVal pConf As TSediviewConf, ByVal selectBin As Integer, ByVal selectCombo As Integer)
        'Graphicsオブジェクトを取得

        Dim prt_series As Integer = selectCombo
        ' Draws the same layout as TS_Graph_ABT into the picture box for selectCombo. The layout
        ' is a white background, a 350 by 80 plot at (80, 15), ABT ticks on its left edge,
        ' turbidity ticks 35 px further left, beam lines, start and end time labels, then the
        ' turbidity curve. The ensemble range comes from CaliStart and CaliEnd and the clock from
        ' Pblc.finalData.ADCPClock, not from parameters.
        Dim g As Graphics = Nothing
        'ペン、ブラシ、フォントの作成
        Dim pn As New System.Drawing.Pen(Color.Black, 3)
        Dim br As New SolidBrush(Color.Black)
        Dim fnt As New Font("MS Gothic", 8, FontStyle.Regular)


        Dim axisg_x As Single = 80
        Dim axisg_y As Single = 15
        Dim axisg_w As Single = 350
        Dim axisg_h As Single = 80

        'ABT描画エリア背景をクリア
        br.Color = Color.White

        Dim i As Integer
        Dim j As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim xx1 As Single
        Dim xx2 As Single
        Dim y1 As Single
        Dim y2 As Single


        Dim width As Integer
        Dim height As Integer

        If selectCombo = 1 Then
            ' A new bitmap of the client size replaces the image on each call, and g draws into
            ' it. The background fill uses the control's full Width and Height.
            ABTForm.Picture_S1.Image = New Bitmap(ABTForm.Picture_S1.ClientSize.Width, ABTForm.Picture_S1.ClientSize.Height)
            g = Graphics.FromImage(ABTForm.Picture_S1.Image)
            width = ABTForm.Picture_S1.Width
            height = ABTForm.Picture_S1.Height
        ElseIf selectCombo = 2 Then
            ABTForm.Picture_S2.Image = New Bitmap(ABTForm.Picture_S2.ClientSize.Width, ABTForm.Picture_S2.ClientSize.Height)
            g = Graphics.FromImage(ABTForm.Picture_S2.Image)
            width = ABTForm.Picture_S2.Width
            height = ABTForm.Picture_S2.Height
        ElseIf selectCombo = 3 Then
            ABTForm.Picture_S3.Image = New Bitmap(ABTForm.Picture_S3.ClientSize.Width, ABTForm.Picture_S3.ClientSize.Height)
            g = Graphics.FromImage(ABTForm.Picture_S3.Image)
            width = ABTForm.Picture_S3.Width
            height = ABTForm.Picture_S3.Height
        End If


        g.FillRectangle(br, 0, 0, width, height)

        ' Axis sizing runs before any tick or scale is computed, since both depend on ABT_j and
        ' ABTAxisMax.
        TS_axisABTValue(sData, sPara, selectBin)

        g.DrawRectangle(Pens.Black, axisg_x, axisg_y, axisg_w, axisg_h)

        With g
            'ABT描画エリア背景をWhiteSmokeでクリア
            br.Color = Color.WhiteSmoke
            .FillRectangle(br, axisg_x, axisg_y, axisg_w, axisg_h)

            '軸の描画
            .DrawLine(Pens.Black, axisg_x, axisg_y, axisg_x + axisg_w, axisg_y)
            .DrawLine(Pens.Black, axisg_x, axisg_y, axisg_x, axisg_y + axisg_h)
            .DrawLine(Pens.Black, axisg_x - 35, axisg_y, axisg_x - 35, axisg_y + axisg_h)

            '軸の項目名
            br.Color = Color.FromArgb(128, 0, 128)
            ' The ABT title sits over the ABT axis and the turbidity title 40 px further left. The
            ' time title goes below the plot at x = (80 + 350) / 2 = 215.
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_ABT, fnt, br, axisg_x - 20, axisg_y - 10)
            br.Color = Color.FromArgb(128, 0, 128)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_TURBIDITY, fnt, br, axisg_x - 60, axisg_y - 10)
            br.Color = Color.FromArgb(0, 0, 142)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_TS, fnt, br, (axisg_x + axisg_w) / 2, axisg_y + axisg_h + 15)

        End With

        'Beam1から測定不能Beamのabtグラフ計算用
        Dim x As Single
        Dim y As Single
        Dim xi As Single
        Dim yi As Single


        ' x is pixels per ensemble: for CaliStart 1 and CaliEnd 10 it is 350 / 10 = 35. y is
        ' pixels per ABT unit: a top of 20 gives 80 / 20 = 4.
        x = axisg_w / (CaliEnd - CaliStart + 1)
        y = axisg_h / sPara.ABTAxisMax

        'abt軸の目盛り
        If sPara.ABT_j <= 6 Then
            For i = 0 To sPara.ABT_j
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        ElseIf sPara.ABT_j > 6 And sPara.ABT_j <= 31 Then
            For i = 0 To sPara.ABT_j Step 2
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        ElseIf sPara.ABT_j > 31 Then
            For i = 0 To sPara.ABT_j Step 5
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        End If

        Try

            'abt(x,y,z) 1行, 時間。列番号はBeamNo(1～5)。3列目はレイヤー番号(Index値なので上*-1する)
            Dim abt(,,) As Double
            abt = ClassGetData.GetAbtData()

            '濁度
            If 0 < sPara.turb_j And sPara.turb_j <= 6 Then
                For i = 0 To sPara.turb_j
                    y1 = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + y1, axisg_x - 35, axisg_y + y1)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + y1)
                Next
            ElseIf sPara.turb_j > 6 And sPara.turb_j <= 31 Then
                For i = 0 To sPara.turb_j Step 2
                    y1 = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + y1, axisg_x - 35, axisg_y + y1)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + y1)
                Next
            ElseIf sPara.turb_j > 31 Then
                For i = 0 To sPara.turb_j Step 5
                    y1 = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + y1, axisg_x - 35, axisg_y + y1)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + y1)
                Next
            End If

            'abtの描画
            xx1 = 0
            xx2 = 0

            ' selected(0) to selected(3) map the four beam check boxes to beam slots 0 to 3 of
            ' abt, and colorList gives each slot its color.
            Dim selected(3) As Boolean
            selected(0) = AbtFormInfo.Calibration_All_Check_Beam1
            selected(1) = AbtFormInfo.Calibration_All_Check_Beam2
            selected(2) = AbtFormInfo.Calibration_All_Check_Beam3
            selected(3) = AbtFormInfo.Calibration_All_Check_Beam4

            'xi, yiは、graph.Drawlineのバッファーとして使用する
            If AbtFormInfo.Calibration_All_Check_BeamAverage = False Then

                Dim colorList(3) As Color
                colorList(0) = Color.FromArgb(255, 0, 0)
                colorList(1) = Color.FromArgb(255, 160, 0)
                colorList(2) = Color.FromArgb(0, 255, 0)
                colorList(3) = Color.FromArgb(0, 140, 255)

                For i = 0 To selected.Length - 1
                    If selected(i) Then
                        pn.Color = colorList(i)
                        pn.Width = 2
                        xi = 0
                        ' Segments join ensemble j to j + 1 for zero-based j from CaliStart - 1 to
                        ' CaliEnd - 2. So n = CaliEnd - CaliStart + 1 points give n - 1 segments:
                        ' with n 10 and x 35, the line ends at 315 px.
                        For j = CaliStart - 1 To CaliEnd - 2

                            xi = xi + 1
                            x1 = (xi - 1) * x
                            ' Screen y grows downward, so a value rises from the plot bottom at 15
                            ' + 80 = 95. With y 4, a value of 10 lands at 95 - 40 = 55.
                            y1 = axisg_y + axisg_h - abt(i, j, selectBin) * y
                            x2 = xi * x
                            y2 = axisg_y + axisg_h - abt(i, j + 1, selectBin) * y
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        Next
                    End If
                Next

            Else

                pn.Color = Color.Black
                pn.Width = 2

                Dim cnt As Integer = 0
                Dim sum As Double = 0

                For j = CaliStart - 1 To CaliEnd - 2
                    'beam使う数、指定された分をテスト
                    sum = 0
                    cnt = 0
                    For i = 0 To selected.Length - 1
                        If selected(i) Then
                            sum = sum + abt(i, j, selectBin)
                            cnt = cnt + 1
                        End If
                    Next

                    ' Each ensemble's mean over the checked beams is written into slot 4 of abt
                    ' and drawn below as one black line. For example, beams 1 and 3 checked with
                    ' 10 and 14 give 12.
                    abt(4, j, selectBin) = sum / cnt

                    cnt = 0

                Next

                xi = 0
                For j = CaliStart - 1 To CaliEnd - 2

                    xi = xi + 1
                    x1 = (xi - 1) * x
                    y1 = axisg_y + axisg_h - abt(4, j, selectBin) * y
                    x2 = xi * x
                    y2 = axisg_y + axisg_h - abt(4, j + 1, selectBin) * y
                    g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                Next

            End If

            '時間の減算作業
            Dim fnt1 As Font          '軸表示用
            Dim br1 As SolidBrush    '軸表示用
            Dim ww2 As Single        '軸表示用
            Dim hh2 As Single        '軸表示用
            Dim rect As RectangleF
            Dim pn1 As New System.Drawing.Pen(Color.Black)    '軸表示用
            Dim sf As New StringFormat()    '軸表示用
            '開始時間
            fnt1 = New Font("Arial", 7)    '軸フォント
            br1 = New SolidBrush(Color.Black)    '軸フォント色
            ww2 = 60        '座標データ幅
            hh2 = 20        '座標データ幅

            ' t1 is midnight of the default date. Subtracting it from a TimeSerial value gives the
            ' time of day as a span to add to a date.
            Dim t1 As Date = "00:00:00"

            Dim myTimeSpan1 As TimeSpan
            Dim sDT As Date = Pblc.finalData.ADCPClock(0)
            ' The start label takes its year from the first clock entry, and its month, day and
            ' time from entry CaliStart - 1.
            Dim dk1 As Date = DateSerial(
                "20" & Format(Integer.Parse(sDT.Year.ToString().Substring(2)), "00"),
                Pblc.finalData.ADCPClock(CaliStart - 1).Month,
                Pblc.finalData.ADCPClock(CaliStart - 1).Day)
            Dim myTime1 As Date = TimeSerial(Pblc.finalData.ADCPClock(CaliStart - 1).Hour, Pblc.finalData.ADCPClock(CaliStart - 1).Minute, Pblc.finalData.ADCPClock(CaliStart - 1).Second)
            myTimeSpan1 = myTime1.Subtract(t1)

            Dim g1 As Date = dk1.Add(myTimeSpan1)

            Dim stime As String
            Dim sdate As String

            sdate = Format(g1, "yyyy/MM/dd")
            stime = Format(g1, "HH:mm:ss")

            g.DrawLine(Pens.Black, axisg_x, axisg_y + axisg_h, axisg_x, axisg_y + axisg_h + 5)

            ' Each label is a two-line date and time string in a 60 by 20 box under its tick. The
            ' start box is shifted 20 px left of the axis, and the end box 25 px left of the
            ' plot's right edge.
            rect.X = axisg_x - 20
            rect.Y = axisg_y + axisg_h + 5
            rect.Width = ww2
            rect.Height = hh2
            sf.Alignment = StringAlignment.Near
            g.DrawString(sdate & vbCrLf & stime, fnt1, br1, rect, sf)



            '終了時間
            Dim myTimeSpan2 As TimeSpan
            Dim myTime2 As Date = TimeSerial(Pblc.finalData.ADCPClock(CaliEnd - 1).Hour, Pblc.finalData.ADCPClock(CaliEnd - 1).Minute, Pblc.finalData.ADCPClock(CaliEnd - 1).Second)
            dk1 = DateSerial("20" & Format(Integer.Parse(Pblc.finalData.ADCPClock(CaliEnd - 1).Year.ToString().Substring(2)), "00"), Pblc.finalData.ADCPClock(CaliEnd - 1).Month, Pblc.finalData.ADCPClock(CaliEnd - 1).Day)
            myTimeSpan2 = myTime2.Subtract(t1)


            Dim g2 As Date = dk1.Add(myTimeSpan2)

            sdate = Format(g2, "yyyy/MM/dd")
            stime = Format(g2, "HH:mm:ss")

            g.DrawLine(Pens.Black, axisg_x + axisg_w, axisg_y + axisg_h, axisg_x + axisg_w, axisg_y + axisg_h + 5)

            rect.X = axisg_x + axisg_w - 25
            rect.Y = axisg_y + axisg_h + 5
            rect.Width = ww2
            rect.Height = hh2
            sf.Alignment = StringAlignment.Near
            g.DrawString(sdate & vbCrLf & stime, fnt1, br1, rect, sf)

            'データが無い場合
            If prt_series <> 1 And prt_series <> 2 And prt_series <> 3 Then Exit Sub

            '濁度の描画
            Dim TS_sec As Long
            Dim TS_x As Double


            ' TS_x is pixels per second across the labelled range. A span of 3600 s gives 350 /
            ' 3600, about 0.097, so a sample 1800 s after g1 sits near x 175.
            TS_sec = DateDiff(DateInterval.Second, g1, g2)
            TS_x = axisg_w / TS_sec

            Dim k As Long
            Dim kk As Long
            Dim k1 As Integer
            Dim k2 As Long

            With sData

                '1系列目
                If prt_series = 1 Then
                    ' A segment joins row k to row k + 1 for k from 1 to count - 2. It is drawn
                    ' only when row k + 1 falls strictly between g1 and g2. Row k is not tested,
                    ' so its offset kk is negative when it precedes g1.
                    k1 = .lengn2_series1 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime1(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime1(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime1(k + 1)) < 0 And System.DateTime.Compare(.myDateTime1(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            ' Turbidity heights here are multiplied by y, the ABT pixels-per-unit
                            ' factor computed above.
                            y1 = axisg_y + axisg_h - .turb_Series1(k) * y
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series1(k + 1) * y
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If
                    Next
                ElseIf prt_series = 2 Then
                    '2系列目
                    k1 = .lengn2_series2 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime2(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime2(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime2(k + 1)) < 0 And System.DateTime.Compare(.myDateTime2(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            y1 = axisg_y + axisg_h - .turb_Series2(k) * y
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series2(k + 1) * y
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If
                    Next
                ElseIf prt_series = 3 Then
                    '3系列目
                    k1 = .lengn2_series3 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime3(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime3(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime3(k + 1)) < 0 And System.DateTime.Compare(.myDateTime3(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            y1 = axisg_y + axisg_h - .turb_Series3(k) * y
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series3(k + 1) * y
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If

                    Next
                End If

            End With

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filtered経過時間-濁度グラフの描画
    '''   1つのグラフを描画する
    ''' </summary>
    ''' <param name="selectCombo"></param>
    ''' <param name="sData"></param>
    ''' <param name="sPara"></param>
    ''' <remarks></remarks>
    Public Shared Sub TS_drawGraph(ByVal selectCombo As Integer, ByVal sData As TSediviewData_Series, ByVal sPara As WaterCalpara_Series)


        ' Looks up the selected index of the chosen series, adds 1, and passes the result as the
        ' bin to TS_Graph_ABT, with CaliStart and CaliEnd taken from outside the parameters. A
        ' selectCombo outside 1 to 3 gives bin 1.
        Dim findKansokuIndex As Integer = 0
        Select Case selectCombo
            Case 1
                findKansokuIndex = AbtFormInfo.Calibration_Series_Series1_SelectKansokusoIndex
            Case 2
                findKansokuIndex = AbtFormInfo.Calibration_Series_Series2_SelectKansokusoIndex
            Case 3
                findKansokuIndex = AbtFormInfo.Calibration_Series_Series3_SelectKansokusoIndex
        End Select

        findKansokuIndex = findKansokuIndex + 1

        TS_Graph_ABT(sData, sPara, pConf, findKansokuIndex, selectCombo, CaliStart, CaliEnd)

    End Sub

    ''' <summary>
    ''' Filtered経過時間-ABTグラフの描画
    '''   1つのグラフを描画する
    ''' </summary>
    ''' <param name="sData">時系列データ構造体</param>
    ''' <param name="sPara">較正に必要なデータを格納した構造体</param>
    ''' <param name="pConf">各種フォームの情報を格納した構造体</param>
    ''' <param name="selectBin"></param>
    ''' <param name="selectCombo"></param>
    ''' <remarks></remarks>
    Public Shared Sub TS_Graph_ABT(ByVal sData As TSediviewData_Series, ByVal sPara As WaterCalpara_Series, ByVal pConf As TSediviewConf, ByVal selectBin As Integer, ByVal selectCombo As Integer, ByVal CaliStart As Integer, CaliEnd As Integer)

        ' Draws one series' chart into Picture_S1, S2 or S3. It replaces the image with a fresh
        ' bitmap, sizes the ABT axis, and draws the frame and both tick scales. It then draws the
        ' beam lines for bin selectBin over ensembles CaliStart to CaliEnd, the start and end
        ' labels from ClassGetData.GetADCPClock, and the turbidity curve on the turbidity scale.
        ' Points at or above 9999 break the beam lines. The Finally block disposes the pen, brush,
        ' font and Graphics, and it also runs on the early Exit Sub.
        Dim prt_series As Integer = selectCombo
        Dim x As Integer
        Dim y As Integer
        Dim pictureABT As PictureBox = Nothing

        Select Case selectCombo
            Case 1
                pictureABT = ABTForm.Picture_S1
            Case 2
                pictureABT = ABTForm.Picture_S2
            Case 3
                pictureABT = ABTForm.Picture_S3
        End Select

        ' The new bitmap is assigned before the old one is disposed, so the picture box is never
        ' left holding a disposed image.
        Dim oldImage As Image = pictureABT.Image
        pictureABT.Image = New Bitmap(pictureABT.ClientSize.Width, pictureABT.ClientSize.Height)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        x = pictureABT.Width
        y = pictureABT.Height
        'Graphicsオブジェクトを取得
        Dim g As Graphics = Graphics.FromImage(pictureABT.Image)
        'ペン、ブラシ、フォントの作成
        Dim pn As New System.Drawing.Pen(Color.Black, 3)
        Dim br As New SolidBrush(Color.Black)
        Dim fnt As New Font("MS Gothic", 8, FontStyle.Regular)


        Dim axisg_x As Single = 80
        Dim axisg_y As Single = 15
        Dim axisg_w As Single = 350
        Dim axisg_h As Single = 80

        'ABT描画エリア背景をクリア
        br.Color = Color.White

        ' x and y here are the control's pixel size and serve only the background fill. The plot
        ' scales are xr and yr below.
        g.FillRectangle(br, 0, 0, x, y)

        TS_axisABTValue(sData, sPara, selectBin)

        g.DrawRectangle(Pens.Black, axisg_x, axisg_y, axisg_w, axisg_h)

        Dim i As Integer
        Dim j As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single

        With g
            'ABT描画エリア背景をWhiteSmokeでクリア
            br.Color = Color.WhiteSmoke
            .FillRectangle(br, axisg_x, axisg_y, axisg_w, axisg_h)

            '軸の描画
            .DrawLine(Pens.Black, axisg_x, axisg_y, axisg_x + axisg_w, axisg_y)
            .DrawLine(Pens.Black, axisg_x, axisg_y, axisg_x, axisg_y + axisg_h)
            .DrawLine(Pens.Black, axisg_x - 35, axisg_y, axisg_x - 35, axisg_y + axisg_h)

            '軸の項目名
            br.Color = Color.FromArgb(128, 0, 128)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_ABT, fnt, br, axisg_x - 20, axisg_y - 10)
            br.Color = Color.FromArgb(128, 0, 128)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_TURBIDITY, fnt, br, axisg_x - 60, axisg_y - 10)
            br.Color = Color.FromArgb(0, 0, 142)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_TS, fnt, br, (axisg_x + axisg_w) / 2, axisg_y + axisg_h + 15)

        End With

        'Beam1から測定不能Beamのabtグラフ計算用
        Dim xr As Single
        Dim yr As Single
        Dim xi As Single
        Dim yi As Single
        Dim xk As Single


        ' xr is 350 / (CaliEnd - CaliStart + 1) pixels per ensemble, and yr is 80 / ABTAxisMax
        ' pixels per ABT unit. With 10 ensembles and a top of 20, xr is 35 and yr is 4.
        xr = axisg_w / (CaliEnd - CaliStart + 1)
        yr = axisg_h / sPara.ABTAxisMax
        ' Pixels per turbidity unit, matching the turbidity tick labels.
        Dim tr As Single = axisg_h / sPara.turbAxisMax

        'abt軸の目盛り
        If sPara.ABT_j <= 6 Then
            For i = 0 To sPara.ABT_j
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        ElseIf sPara.ABT_j > 6 And sPara.ABT_j <= 31 Then
            For i = 0 To sPara.ABT_j Step 2
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        ElseIf sPara.ABT_j > 31 Then
            For i = 0 To sPara.ABT_j Step 5
                j = i * axisg_h / sPara.ABT_j
                g.DrawLine(Pens.Black, axisg_x - 5, axisg_y + j, axisg_x, axisg_y + j)
                g.DrawString(Format(sPara.ABT_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 25, axisg_y + j)
            Next
        End If

        Try

            'abt(x,y,z) 1行, 時間。列番号はBeamNo(1～5)。3列目はレイヤー番号(Index値なので上*-1する)
            Dim abt(,,) As Double

            '濁度
            If 0 < sPara.turb_j And sPara.turb_j <= 6 Then
                For i = 0 To sPara.turb_j
                    j = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + j, axisg_x - 35, axisg_y + j)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + j)
                Next
            ElseIf sPara.turb_j > 6 And sPara.turb_j <= 31 Then
                For i = 0 To sPara.turb_j Step 2
                    j = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + j, axisg_x - 35, axisg_y + j)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + j)
                Next
            ElseIf sPara.turb_j > 31 Then
                For i = 0 To sPara.turb_j Step 5
                    j = i * axisg_h / sPara.turb_j
                    g.DrawLine(Pens.Black, axisg_x - 40, axisg_y + j, axisg_x - 35, axisg_y + j)
                    g.DrawString(Format(sPara.turb_j * 5 - 5 * i, "#00"), fnt, br, axisg_x - 60, axisg_y + j)
                Next
            End If

            'abtの描画
            xi = 0
            yi = 0

            Dim selected(3) As Boolean
            selected(0) = AbtFormInfo.Calibration_All_Check_Beam1
            selected(1) = AbtFormInfo.Calibration_All_Check_Beam2
            selected(2) = AbtFormInfo.Calibration_All_Check_Beam3
            selected(3) = AbtFormInfo.Calibration_All_Check_Beam4

            abt = ClassGetData.GetAbtData()


            If AbtFormInfo.Calibration_All_Check_BeamAverage = False Then
                'Beam Averadge:OFF。いままでどおり。

                Dim colorList(3) As Color
                colorList(0) = Color.FromArgb(255, 0, 0)
                colorList(1) = Color.FromArgb(255, 160, 0)
                colorList(2) = Color.FromArgb(0, 255, 0)
                colorList(3) = Color.FromArgb(0, 140, 255)

                For i = 0 To selected.Length - 1
                    If selected(i) Then
                        pn.Color = colorList(i)
                        pn.Width = 2
                        xi = 0
                        ' j runs to CaliEnd - 1, so the line reaches the right edge: with 10
                        ' ensembles, xi ends at 10 and x2 at 350.
                        For j = CaliStart - 1 To CaliEnd - 1
                            Dim y0 As Single
                            xi = xi + 1
                            x1 = (xi - 1) * xr
                            y1 = axisg_y + axisg_h - abt(i, j, selectBin) * yr
                            x2 = xi * xr
                            ' On the last point y2 is not recomputed and keeps the previous
                            ' iteration's value, which is this point's height, so the final
                            ' segment is flat. y0 likewise falls back to the current value, so the
                            ' test never reads past CaliEnd - 1.
                            If j <> CaliEnd - 1 Then
                                y2 = axisg_y + axisg_h - abt(i, j + 1, selectBin) * yr
                            End If
                            If j < CaliEnd - 1 Then
                                y0 = CSng(abt(i, j + 1, selectBin))
                            Else
                                y0 = CSng(abt(i, j, selectBin))
                            End If
                            ' A segment is drawn only when both of its ends are below 9999. One
                            ' such value removes the segments on both sides of it, leaving a gap
                            ' in the line.
                            If abt(i, j, selectBin) < 9999 And y0 < 9999 Then
                                g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                            End If
                        Next
                    End If
                Next

            Else
                'Beam Averadge:ON
                pn.Color = Color.Black
                pn.Width = 2

                Dim cnt As Integer = 0
                Dim sum As Double = 0

                ' cnt is reset after each ensemble, so each mean uses only that ensemble's checked
                ' beams. With no beam checked, 0 / 0 gives NaN for Double, NaN < 9999 is False,
                ' and nothing is drawn.
                For j = CaliStart - 1 To CaliEnd - 1

                    sum = 0
                    For i = 0 To selected.Length - 1
                        If selected(i) Then
                            sum = sum + abt(i, j, selectBin)
                            cnt = cnt + 1
                        End If
                    Next

                    abt(4, j, selectBin) = sum / cnt

                    cnt = 0

                Next

                xi = 0
                For j = CaliStart - 1 To CaliEnd - 1
                    Dim y0 As Single
                    xi = xi + 1
                    x1 = (xi - 1) * xr
                    y1 = axisg_y + axisg_h - abt(4, j, selectBin) * yr
                    x2 = xi * xr
                    If j <> CaliEnd - 1 Then
                        y2 = axisg_y + axisg_h - abt(4, j + 1, selectBin) * yr
                    End If
                    If j < CaliEnd - 1 Then
                        ' The beam loop above leaves i at 4, one past the last beam slot, so y0
                        ' reads the averaged slot 4, matching the test below.
                        y0 = CSng(abt(i, j + 1, selectBin))
                    Else
                        y0 = CSng(abt(i, j, selectBin))
                    End If
                    If abt(4, j, selectBin) < 9999 And y0 < 9999 Then
                        g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                    End If
                Next

            End If


            '時間の減算作業
            Dim fnt1 As Font          '軸表示用
            Dim br1 As SolidBrush    '軸表示用
            Dim ww2 As Single        '軸表示用
            Dim hh2 As Single        '軸表示用
            Dim rect As RectangleF
            Dim pn1 As New System.Drawing.Pen(Color.Black)    '軸表示用
            Dim sf As New StringFormat()    '軸表示用
            '開始時間
            fnt1 = New Font("Arial", 7)    '軸フォント
            br1 = New SolidBrush(Color.Black)    '軸フォント色
            ww2 = 60        '座標データ幅
            hh2 = 20        '座標データ幅

            ' The clock array is indexed here with the same zero-based ensemble positions as abt,
            ' so CaliStart - 1 and CaliEnd - 1 are the first and last drawn ensembles.
            Dim ADCPClock() As Date = ClassGetData.GetADCPClock()

            Dim t1 As Date = "00:00:00"

            Dim myTimeSpan1 As TimeSpan
            Dim sDT As Date = ADCPClock(CaliStart - 1)
            ' The year is rebuilt as "20" plus two digits, so 2019 stays 2019. The start label
            ' takes its year, month and day from CaliStart.
            Dim dk1 As Date = DateSerial("20" & Format(Integer.Parse(sDT.Year.ToString().Substring(2)), "00"), ADCPClock(CaliStart - 1).Month, ADCPClock(CaliStart - 1).Day)
            Dim myTime1 As Date = TimeSerial(ADCPClock(CaliStart - 1).Hour, ADCPClock(CaliStart - 1).Minute, ADCPClock(CaliStart - 1).Second)
            myTimeSpan1 = myTime1.Subtract(t1)

            Dim g1 As Date = dk1.Add(myTimeSpan1)

            Dim stime As String
            Dim sdate As String


            sdate = Format(g1, "yyyy/MM/dd")
            stime = Format(g1, "HH:mm:ss")

            g.DrawLine(Pens.Black, axisg_x, axisg_y + axisg_h, axisg_x, axisg_y + axisg_h + 5)

            rect.X = axisg_x - 20
            rect.Y = axisg_y + axisg_h + 5
            rect.Width = ww2
            rect.Height = hh2
            sf.Alignment = StringAlignment.Near
            g.DrawString(sdate & vbCrLf & stime, fnt1, br1, rect, sf)

            Dim myTimeSpan2 As TimeSpan
            ' The end label is built the same way from entry CaliEnd - 1, with year, month, day
            ' and time all taken from that entry.
            Dim myTime2 As Date = TimeSerial(ADCPClock(CaliEnd - 1).Hour, ADCPClock(CaliEnd - 1).Minute, ADCPClock(CaliEnd - 1).Second)
            dk1 = DateSerial("20" & Format(Integer.Parse(ADCPClock(CaliEnd - 1).Year.ToString().Substring(2)), "00"), ADCPClock(CaliEnd - 1).Month, ADCPClock(CaliEnd - 1).Day)
            myTimeSpan2 = myTime2.Subtract(t1)

            Dim g2 As Date = dk1.Add(myTimeSpan2)

            sdate = Format(g2, "yyyy/MM/dd")
            stime = Format(g2, "HH:mm:ss")

            g.DrawLine(Pens.Black, axisg_x + axisg_w, axisg_y + axisg_h, axisg_x + axisg_w, axisg_y + axisg_h + 5)

            rect.X = axisg_x + axisg_w - 25
            rect.Y = axisg_y + axisg_h + 5
            rect.Width = ww2
            rect.Height = hh2
            sf.Alignment = StringAlignment.Near
            g.DrawString(sdate & vbCrLf & stime, fnt1, br1, rect, sf)

            'データが無い場合
            If prt_series <> 1 And prt_series <> 2 And prt_series <> 3 Then Exit Sub

            '濁度の描画
            Dim TS_sec As Long
            Dim TS_x As Double


            ' The label font, brush, pen and format are not needed once both labels are drawn, so
            ' they are disposed here. fnt, br, pn and g stay alive for the Finally block.
            fnt1.Dispose()
            br1.Dispose()
            pn1.Dispose()
            sf.Dispose()

            ' For example, a span of 7200 s gives TS_x = 350 / 7200, about 0.049 px per second.
            TS_sec = DateDiff(DateInterval.Second, g1, g2)
            TS_x = axisg_w / TS_sec

            Dim k As Long
            Dim kk As Long
            Dim k1 As Integer
            Dim k2 As Long

            With sData

                '1系列目
                If prt_series = 1 Then
                    ' Same segment rule as in TS_Redraw_ABT. Only row k + 1 must lie strictly
                    ' between g1 and g2, and row 0 never starts a segment.
                    k1 = .lengn2_series1 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime1(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime1(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime1(k + 1)) < 0 And System.DateTime.Compare(.myDateTime1(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            ' The turbidity curve is scaled with tr, the turbidity factor, so it
                            ' uses the same vertical scale as the turbidity tick labels.
                            y1 = axisg_y + axisg_h - .turb_Series1(k) * tr
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series1(k + 1) * tr
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If
                    Next
                ElseIf prt_series = 2 Then
                    '2系列目
                    k1 = .lengn2_series2 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime2(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime2(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime2(k + 1)) < 0 And System.DateTime.Compare(.myDateTime2(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            y1 = axisg_y + axisg_h - .turb_Series2(k) * tr
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series2(k + 1) * tr
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If
                    Next
                ElseIf prt_series = 3 Then
                    '3系列目
                    k1 = .lengn2_series3 - 2
                    For k = 1 To k1
                        kk = DateDiff(DateInterval.Second, g1, .myDateTime3(k))
                        k2 = DateDiff(DateInterval.Second, g1, .myDateTime3(k + 1))

                        If System.DateTime.Compare(g1, .myDateTime3(k + 1)) < 0 And System.DateTime.Compare(.myDateTime3(k + 1), g2) < 0 Then

                            pn.Color = Color.FromArgb(128, 0, 128)
                            pn.Width = 2

                            x1 = kk * TS_x
                            y1 = axisg_y + axisg_h - .turb_Series3(k) * tr
                            x2 = k2 * TS_x
                            y2 = axisg_y + axisg_h - .turb_Series3(k + 1) * tr
                            g.DrawLine(pn, axisg_x + x1, y1, axisg_x + x2, y2)
                        End If

                    Next
                End If

            End With

        Catch ex As Exception
            ' Errors while drawing are logged, and whatever was drawn before the error stays in
            ' the bitmap already shown.
            WriteLog(ex)
        Finally
            ' These objects belong to this call, so they are disposed on every path, including the
            ' Exit Sub above.
            fnt.Dispose()
            br.Dispose()
            pn.Dispose()
            g.Dispose()
        End Try
    End Sub

End Class
