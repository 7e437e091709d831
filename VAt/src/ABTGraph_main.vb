''' <summary>
''' Reads a water-quality CSV into pData, works out axis scales into wPara, and paints two
''' calibration graphs on ABTForm: temperature and salinity profiles on Picture_D2, and amplitude
''' (per beam or beam-averaged) plus turbidity against depth on Picture_D1. DrawGraph loads the file
''' first, while RedrawAbtGraph reuses rows already in pData. Both then run axisValue,
''' Graph_tmp_sal, ABTcalc.ABT_1dataOutput, an ABT scale step and Graph_ABT, in that order. The
''' state they share is pData, wPara, Pblc.TurbDataMax and the settings in AbtFormInfo.
''' Graph_tmp_sal can rewrite wPara.depAxisMax and dep_j, and Graph_ABT reads them as they were
''' left. SetDefaultData builds a synthetic profile in the same 1-based layout the file reader uses,
''' and アンサンブル選択 fills the date, time and sigma fields for the chosen ensemble.
''' </summary>
Public Class ABTGraph_main
    '=========================================================================================================
    '機能：アンサンブル番号に応じて鉛直分布グラフ、水温塩分縦断グラフ、後補正器（ABT）の結果を作成する
    '引数：無し
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub DrawGraph()
        ' ReadTurbData_Detail also returns True when no file path is configured, without touching
        ' pData, so drawing then goes on with whatever rows pData already holds.
        If (ReadTurbData_Detail()) Then '水質データの読込み
        Else
            ' A False result covers a missing file, a short row, an exception, or a file with no
            ' data rows. In each case the form is reset and no graph is redrawn.
            ABTForm.InitializeABTForm()
            Exit Sub
        End If

        ' The ensemble number typed in Text_Ans1 drives the correction step. Narrowed by CInt, it
        ' also becomes CurrentEns in Graph_ABT, which reads ensemble slice CurrentEns - 1 of the
        ' amplitude data.
        Dim tmp As Long = CLng(ABTForm.Text_Ans1.Text)

        ' This must come before Graph_tmp_sal, which divides by tmp_j, sali_j, dep_j and the axis
        ' maxima that axisValue fills in.
        axisValue(pData, mdlData.wPara)                     '水温縦断図・塩分縦断図の目盛を決定
        ' Graph_tmp_sal can round up depAxisMax, make dep_j even and replace depAxisMax with its
        ' last depth label. Graph_ABT later uses those altered values, so the two graphs share one
        ' depth scale.
        Graph_tmp_sal(pData, mdlData.wPara)                 '水温縦断図・塩分縦断図の表示
        ' axisABTValue takes its scale from pData.MrRes, so it runs after this correction step.
        Call ABTcalc.ABT_1dataOutput(pConf, pData, tmp)    '濁度の補正
        ' axisABTValue checks this same flag again inside. From here it is only reached when the
        ' flag is set, so its own manual branch is not used on this path.
        If AbtFormInfo.Calibration_All_Check_XJikuJidoSettei Then   ' X軸目盛自動設定
            axisABTValue(pData, mdlData.wPara)                  'ABT軸の目盛決定
        Else
            ' Manual scale with pitch 5. For example, a maximum of 150 gives ABT_j = 30.
            ManualAbtAxis(mdlData.wPara)
        End If
        ' The Long ensemble number is narrowed with CInt because Graph_ABT takes an Integer.
        Graph_ABT(pData, mdlData.wPara, pConf, CInt(tmp))   'ABTグラフ描画
    End Sub
    ''' <summary>
    ''' Redraws with the rows already loaded, without reading the water-quality file again. The
    ''' ensemble comes from the stored setting, not from the text box.
    ''' </summary>
    Public Shared Sub RedrawAbtGraph()

        ' The default of 1 makes Graph_ABT read ensemble slice 0 when there is no form info or no
        ' stored ensemble.
        Dim tmp As Long = 1
        If Pblc.AbtFormInfo IsNot Nothing Then
            If (Pblc.AbtFormInfo.Calibration_Multi_Ensemble.HasValue) Then
                tmp = Pblc.AbtFormInfo.Calibration_Multi_Ensemble.Value
            End If
        End If

        axisValue(pData, mdlData.wPara)                     '水温縦断図・塩分縦断図の目盛を決定
        Graph_tmp_sal(pData, mdlData.wPara)                 '水温縦断図・塩分縦断図の表示
        Call ABTcalc.ABT_1dataOutput(pConf, pData, tmp)

        ' Picks between the automatic and the manual ABT scale in the same way as DrawGraph.
        If (Pblc.AbtFormInfo.Calibration_All_Check_XJikuJidoSettei) Then   ' X軸目盛自動設定
            axisABTValue(pData, mdlData.wPara)                  'ABT軸の目盛決定
        Else
            ManualAbtAxis(mdlData.wPara)
        End If
        Call Graph_ABT(pData, mdlData.wPara, pConf, CInt(tmp))   'ABTグラフ描画

    End Sub

    ''' <summary>
    ''' The ABT axis from the manual maximum. When the manual maximum is 5 or 1, it gets five finer
    ''' ticks (pitch 1 or 0.2). Any other maximum uses pitch 5, with ABT_j = maximum / 5 rounded by
    ''' CInt.
    ''' </summary>
    Friend Shared Sub ManualAbtAxis(ByRef wPara As WaterCalpara)
        wPara.ABTAxisMax = Pblc.AbtFormInfo.Calibration_All_XJiku.Value
        wPara.ABT_j = CInt(wPara.ABTAxisMax / 5)
        ' For a maximum of 1, CInt(1 / 5) is 0, and Graph_ABT divides the axis width by ABT_j.
        ' Fixing ABT_j at 5 for these two maxima keeps five labelled ticks. Any other maximum goes
        ' through the pitch-5 path: a maximum of 150 gives ABT_j = 30, and Graph_ABT labels every
        ' second tick, as 0, 10, …, 150.
        If wPara.ABTAxisMax = 5 Then
            wPara.ABTAxisPith = 1
            wPara.ABT_j = 5
        ElseIf wPara.ABTAxisMax = 1 Then
            wPara.ABTAxisPith = 0.2
            wPara.ABT_j = 5
        Else
            wPara.ABTAxisPith = 5
        End If
    End Sub
    '=========================================================================================================
    '機能：水質データ(.turb)を読込む
    '引数：無し
    '戻値：True（データあり）or False（データなし）
    '備考：
    '=========================================================================================================
    Public Shared Function ReadTurbData_Detail() As Boolean

        '水質データが未設定の場合は読込み処理をスキップ
        If (String.IsNullOrWhiteSpace(Pblc.AbtFormInfo.Calibration_Detail_SuishitsuFilePath)) Then
            ' Skipping the read here leaves the pData arrays and TurbDataMax as they were, so a
            ' caller draws earlier rows.
            Return True
        End If

        ' The Finally block shows the format-mismatch message only when this flag is True. A short
        ' row and an exception set it; stopping at a non-numeric depth does not.
        Dim isError As Boolean = False   'ファイル読込エラー発生グループ
        Dim fpbt As Integer = 0
        Dim sp() As String                      '水質データ更新用ワーク
        Dim locHead As Integer = 0              'ヘッダーサイズ
        Dim locDep As Integer = 0               '水深測定位置
        Dim locTurb As Integer = 0              '濁度測定位置
        Dim locEnb As Integer = 0               '塩分測定位置
        Dim locTmp As Integer = 0               '水温測定位置
        Dim i As Integer = 0
        Dim maxData As Integer = 0

        ' The arrays are cleared before any check, so a False return from the missing-file test
        ' below leaves them as Nothing rather than holding old rows.
        pData.turb = Nothing
        pData.depth2 = Nothing
        pData.sorg = Nothing
        pData.torg = Nothing
        pData.turb = Nothing

        '詳細設定にて設定されている情報を取得
        locHead = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Header.ToString)       'ヘッダーサイズ
        ' maxData ends as the highest of the four 1-based column positions, which is the smallest
        ' field count a row may have. For example, depth 1, temperature 3, salinity 4 and
        ' turbidity 2 give maxData 4, so a row "a,b,c" with three fields is rejected. The header
        ' size is not part of this check.
        locDep = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suishin.ToString)       '水深測定位置
        If (maxData < locDep) Then
            maxData = locDep
        End If
        locTmp = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suion.ToString)         '水温測定位置
        If (maxData < locTmp) Then
            maxData = locTmp
        End If
        locEnb = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Enbun.ToString)         '塩分測定位置
        If (maxData < locEnb) Then
            maxData = locEnb
        End If
        locTurb = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Dakudo.ToString)       '濁度測定位置
        If (maxData < locTurb) Then
            maxData = locTurb
        End If

        ' Only the first entry of My_Turbidityfile is read.
        If (Pblc.My_Turbidityfile(0) Is Nothing) Then
            'データなし
            Return False
        End If
        Try
            ' FreeFile hands out an unused file number. The Finally block closes it on every exit
            ' path, including the early returns inside the Try.
            fpbt = FreeFile()  ' turbファイル
            FileOpen(fpbt, Pblc.My_Turbidityfile(0), OpenMode.Input)

            With pData
                'ヘッダー行の読み飛ばし
                For i = 1 To locHead
                    LineInput(fpbt)
                Next
                ' Rows are stored from index 1. ReDim Preserve also allocates slot 0, which is
                ' never written, and axisValue scans from 0, so it sees that slot's default value.
                .lengn2 = 1

                'ファイルの最後までファイルの内容を読み込む
                Do Until EOF(fpbt)
                    sp = Split(LineInput(fpbt), ",")
                    ' UBound + 1 is the number of comma-separated fields in the line.
                    If ((UBound(sp) + 1) < maxData) Then
                        'ファイル書式が異なる
                        isError = True
                        ' Returning from inside Try still runs Finally, which closes the file and
                        ' shows the message. Rows read before the short line stay in pData even
                        ' though False is returned.
                        Return False
                    End If
                    Dim buf As Double
                    ' Reading stops at the first row whose depth field is not numeric in the
                    ' current culture. The rows before it are kept, no message is shown, and the
                    ' function still returns True when at least one row was kept.
                    If Not Double.TryParse(sp(locDep - 1), buf) Then
                        'ファイル書式が異なる
                        Exit Do
                    End If
                    'ヘッダー以降のcsvファイルを配列に
                    '深度
                    ReDim Preserve .depth2(.lengn2)
                    ' Only the depth field was checked as numeric above. The other three fields
                    ' are stored as they appear in the line.
                    .depth2(.lengn2) = sp(locDep - 1)
                    '水温
                    ReDim Preserve .torg(.lengn2)
                    .torg(.lengn2) = sp(locTmp - 1)
                    '塩分
                    ReDim Preserve .sorg(.lengn2)
                    .sorg(.lengn2) = sp(locEnb - 1)
                    '濁度
                    ReDim Preserve .turb(.lengn2)
                    .turb(.lengn2) = sp(locTurb - 1)
                    .lengn2 = .lengn2 + 1

                    ' TurbDataMax follows lengn2 on every row, so it also holds the next free
                    ' index if the loop ends early.
                    Pblc.TurbDataMax = .lengn2
                Loop

                ' 整合性を取る
                ' .turb(1) - ( .lengn2 - 1 ) だと深さが（x - 1)個分自分のConsoleと異なる
                ' ABTGraphは.turb(1) - (.lengn2) だと一つ目のADCPデータまで行ってしまう
                ' Turbは使用していればADCPより大きめだけど、
                ' ADCPのフォーマットでMaxcellsがMaxであるから
                ' Turbが大きいときは辻褄が合わなくなる
                .lengn2 = .lengn2 - 1
                ' The loop leaves lengn2 and TurbDataMax one past the last row read, so both are
                ' stepped back to equal the row count, which is also the highest array index. For
                ' example, three data rows end the loop with lengn2 = 4, and this leaves 3. If no
                ' data row is read, both become 0, the arrays stay Nothing and False is returned.
                Pblc.TurbDataMax = .lengn2
                If (.lengn2 = 0) Then
                    Return False
                End If

            End With
            ' Reaching this point means at least one row was kept, so the message in Finally is
            ' suppressed.
            isError = False

        Catch ex As Exception
            '例外が発生した時の処理
            WriteLog(ex)
            ' Exceptions from opening, reading or storing are logged here, and Finally then shows
            ' the same format message as for a short row.
            isError = True
            Return False

        Finally
            'ファイルを閉じる
            Call FileClose(fpbt)
            ' This message also follows an exception, not only a wrong file format.
            If (isError) Then
                'ファイル書式が異なる
                Call MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOTMATCH_FILETYPE)
            End If

        End Try
        ' Only reached when at least one data row was stored.
        Return True

    End Function

    '=========================================================================================================
    '機能：設定したデフォルト水質データを使用する
    '引数：Let pData As mdlSedi.TSediviewData
    '　　　Let wPara As VAt.WaterCalpara
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub SetDefaultData(ByRef pData As TSediviewData, ByRef wpara As WaterCalpara)
        ' Builds one synthetic row per ADCP cell: depth DepthCell times the row number,
        ' temperature 20, salinity 0 and turbidity 0. For example, NumberCell 3 and DepthCell 0.5
        ' give depths 0.5, 1.0 and 1.5, with lengn2 = 3.
        Dim myProc As processingDataClass = ClassGetData.GetProcessData()
        With pData
            'データ行数取得
            .lengn2 = 1

            Dim i As Integer = 1
            ' If NumberCell is below 1 the loop does not run. lengn2 and TurbDataMax then end at
            ' 0, and the arrays keep whatever they held before.
            For i = 1 To myProc.NumberCell

                'デフォルト値を配置
                ReDim Preserve .depth2(.lengn2)  '深度
                ' lengn2 equals i on every pass, so each depth is a whole number of cell depths.
                .depth2(.lengn2) = (myProc.DepthCell * .lengn2)
                ReDim Preserve .sorg(.lengn2)
                .sorg(.lengn2) = 0
                ReDim Preserve .torg(.lengn2)
                .torg(.lengn2) = 20 '水温
                ReDim Preserve .turb(.lengn2)
                .turb(.lengn2) = 0
                .lengn2 = .lengn2 + 1

                ' As in ReadTurbData_Detail, lengn2 and TurbDataMax are stepped back after the
                ' loop to NumberCell, the last row.
                Pblc.TurbDataMax = .lengn2

            Next i
            .lengn2 = .lengn2 - 1
            Pblc.TurbDataMax = .lengn2

        End With
    End Sub

    '=========================================================================================================
    '機能：水温縦断図・塩分縦断図の目盛を決定
    '引数：Let pData As mdlSedi.TSediviewData
    '　　　Let wPara As VAt.WaterCalpara
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub axisValue(ByRef pData As TSediviewData, ByRef wPara As WaterCalpara)

        ' myProc is needed only for LookingFirst, which picks the depth source below.
        Dim myProc As processingDataClass = ClassGetData.GetProcessData()
        Dim i As Integer = 0

        'データの最大値の計算
        With wPara
            ' The maxima start at 0, so negative readings never become a maximum, and all-negative
            ' data gives a maximum of 0.
            .tmpMax = 0
            .saliMax = 0
            .turbmax = 0
            .depMax = 0
            ' The scan runs from 0 to TurbDataMax inclusive. This relies on both loaders leaving
            ' each array's upper bound equal to TurbDataMax.
            For i = 0 To TurbDataMax
                If (.tmpMax < pData.torg(i)) Then      '水温の最大値を取得
                    .tmpMax = pData.torg(i)
                End If
                If (.saliMax < pData.sorg(i)) Then     '塩分の最大値を取得
                    .saliMax = pData.sorg(i)
                End If
                If (.turbmax < pData.turb(i)) Then     '濁度の最大値を取得
                    .turbmax = pData.turb(i)
                End If
                If (.depMax < pData.depth2(i)) Then    '深さの最大値を取得
                    .depMax = pData.depth2(i)
                End If
            Next i
        End With

        '目盛の決定
        With wPara
            .tmp_j = 0          '水温
            .tmpAxisMax = 0
            .sali_j = 0         '塩分
            .saliAxisMax = 0
            .turb_j = 0         '濁度
            .turbAxisMax = 0
            .dep_j = 0          '水深
            .depAxisMax = 0
            ' Steps in 5s to the first multiple of 5 above the maximum, then adds one more step.
            ' For example, tmpMax 18 ends the loop at tmp_j 4 (20), and the extra step gives 5
            ' ticks and an axis of 25. A maximum of exactly 20 gives 30, because the loop runs
            ' while the maximum is greater than or equal to the axis.
            Do While .tmpMax >= .tmpAxisMax
                .tmp_j = .tmp_j + 1
                .tmpAxisMax = 5 * .tmp_j
            Loop
            .tmp_j = .tmp_j + 1
            .tmpAxisMax = 5 * .tmp_j
            Do While .saliMax >= .saliAxisMax
                .sali_j = .sali_j + 1
                .saliAxisMax = 5 * .sali_j
            Loop
            .sali_j = .sali_j + 1
            .saliAxisMax = 5 * .sali_j
            ' The later tests override the earlier ones. The resulting pitches are: 0.2 below 1, 1
            ' below 5, 5 below 25, 25 from 25 up to 200, 50 from 200 up to 500, and 100 from 500.
            If (.turbmax >= 200) Then
                .TurPich = 50
            End If
            If (.turbmax >= 500) Then
                .TurPich = 100
            End If
            If ((.turbmax >= 25) And (.turbmax < 200)) Then
                .TurPich = 25
            End If
            If (.turbmax < 25) Then
                .TurPich = 5
            End If

            If (.turbmax < 5) Then
                .TurPich = 1
            End If
            If (.turbmax < 1) Then
                .TurPich = 0.2
            End If

            ' For example, turbmax 60 with pitch 25 ends the loop at turb_j 3 (75). The step below
            ' then gives 4 ticks and an axis of 100.
            Do While .turbmax >= .turbAxisMax
                .turb_j = .turb_j + 1
                .turbAxisMax = .TurPich * .turb_j
            Loop

            ' Small maxima get fixed five-tick axes: turbmax 0.4 gives 0 to 1 in steps of 0.2, and
            ' turbmax 3 gives 0 to 5 in steps of 1.
            If (.turbmax < 1) Then
                .turb_j = 5
                .turbAxisMax = 1
            Else
                If (.turbmax < 5) Then
                    .turb_j = 5
                    .turbAxisMax = 5
                Else
                    .turb_j = .turb_j + 1
                    .turbAxisMax = .TurPich * .turb_j
                End If
            End If
            ' The depth maximum taken from the data is replaced by a sensor setting for these two
            ' LookingFirst modes. Any other mode keeps the maximum from the data.
            Select Case myProc.LookingFirst
                Case EnumLookingFirst.vbLookingDepth
                    .depMax = AbtFormInfo.Sensor_Hoko_MaxRange.Value
                Case EnumLookingFirst.vbLookingCategory
                    .depMax = AbtFormInfo.Sensor_Hoko_1someSuishin.Value
            End Select

            ' dep_j counts half-unit steps up to the first multiple of 0.5 above depMax, while
            ' depAxisMax is set back to depMax itself. For example, depMax 7.2 gives dep_j 15 and
            ' depAxisMax 7.2, while depMax 7.5 gives dep_j 16.
            Do While .depMax >= .depAxisMax
                .dep_j = .dep_j + 1
                .depAxisMax = 0.5 * .dep_j
            Loop
            .depAxisMax = .depMax
        End With
    End Sub

    '=========================================================================================================
    '機能：ABT軸の目盛を決定
    '引数：Let pData As mdlSedi.TSediviewData
    '　　　Let wPara As VAt.WaterCalpara
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub axisABTValue(ByRef pData As TSediviewData, ByRef wpara As WaterCalpara)

        Dim myProc As processingDataClass = ClassGetData.GetProcessData()
        Dim i As Integer = 0

        '値からビーム毎の振幅最大値を取得
        With wpara
            .B1Max = 0
            .B2Max = 0
            .B3Max = 0
            .B4Max = 0
            ' Cells 1 to NumberCell are scanned as the second index of MrRes. Values of 9999 or
            ' more are left out of the maxima.
            For i = 1 To myProc.NumberCell
                If ((.B1Max < pData.MrRes(0, i)) AndAlso pData.MrRes(0, i) < 9999) Then      'ビーム1の振幅の最大値
                    .B1Max = pData.MrRes(0, i)
                End If
                If ((.B2Max < pData.MrRes(1, i)) AndAlso pData.MrRes(1, i) < 9999) Then      'ビーム2の振幅の最大値
                    .B2Max = pData.MrRes(1, i)
                End If
                If ((.B3Max < pData.MrRes(2, i)) AndAlso pData.MrRes(2, i) < 9999) Then      'ビーム3の振幅の最大値
                    .B3Max = pData.MrRes(2, i)
                End If
                If ((.B4Max < pData.MrRes(3, i)) AndAlso pData.MrRes(3, i) < 9999) Then      'ビーム4の振幅の最大値
                    .B4Max = pData.MrRes(3, i)
                End If
            Next i

            .ABTmax = .B1Max
            If (.ABTmax < .B2Max) Then       'ビーム2の振幅の最大値
                .ABTmax = .B2Max
            End If
            If (.ABTmax < .B3Max) Then       'ビーム3の振幅の最大値
                .ABTmax = .B3Max
            End If
            If (.ABTmax < .B4Max) Then       'ビーム4の振幅の最大値
                .ABTmax = .B4Max
            End If
            ' The cap limits the automatic axis. ABTmax 300 stops the loop at ABT_j 61 (305), and
            ' the extra step gives 62 ticks and 310. Graph_ABT then labels every tenth tick.
            If .ABTmax > 300 Then
                .ABTmax = 300
            End If
        End With

        '目盛の決定
        With wpara
            .ABT_j = 0
            ' The axis starts at 5, not 0. A maximum below 5 skips the loop, which gives ABT_j 1
            ' and an axis of 5. A maximum of 42 stops at ABT_j 9 (45), and the extra step gives 10
            ' ticks and an axis of 50.
            .ABTAxisMax = 5
            .ABTAxisPith = 5

            If Pblc.AbtFormInfo.Calibration_All_Check_XJikuJidoSettei Then   ' X軸目盛自動設定
                Do While .ABTmax >= .ABTAxisMax
                    .ABT_j = .ABT_j + 1
                    .ABTAxisMax = .ABTAxisPith * .ABT_j
                Loop
                .ABT_j = .ABT_j + 1
                .ABTAxisMax = .ABTAxisPith * .ABT_j
            Else
                ' Here the pitch stays 5 for every manual maximum, whereas ManualAbtAxis switches
                ' to finer pitches for 5 and 1.
                .ABTAxisMax = Pblc.AbtFormInfo.Calibration_All_XJiku.Value
                .ABT_j = CInt(.ABTAxisMax / .ABTAxisPith)
            End If
        End With

    End Sub

    '=========================================================================================================
    '機能：水温・塩分の鉛直分布グラフを描画
    '引数：Let pData As mdlSedi.TSediviewData
    '　　　Let wPara As VAt.WaterCalpara
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub Graph_tmp_sal(ByRef pData As TSediviewData, ByRef wpara As WaterCalpara)

        Dim myProc As processingDataClass = ClassGetData.GetProcessData()
        Dim x_olgn As Single
        Dim y_olgn As Single
        Dim x_ABT_len As Single
        Dim y_ABT_len As Single
        Dim Graph_i As Single
        Dim Dep As Single
        Dim TMP As Single
        Dim sali As Single

        ' Nothing is drawn and wpara is left unchanged when the form is hidden. Graph_ABT then
        ' labels depth with the values axisValue produced.
        If (ABTForm IsNot Nothing) Then
            If (ABTForm.Visible = True) Then
                With ABTForm.Picture_D2
                    Dim oldImage As System.Drawing.Image = .Image
                    ' A new bitmap is made for each call at the current client size. The old one
                    ' is disposed only after the swap, so the PictureBox never holds a disposed
                    ' image.
                    .Image = New Bitmap(ABTForm.Picture_D2.ClientSize.Width, ABTForm.Picture_D2.ClientSize.Height)
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                End With

                Dim g As Graphics = Graphics.FromImage(ABTForm.Picture_D2.Image)
                Dim myPen As New Pen(Color.Black, 3)

                Dim myBrush As New SolidBrush(Color.Black)
                Dim myFont As New Font("MS Gothic", 8, FontStyle.Regular)
                Dim ii As Integer = 0

                x_olgn = 50
                y_olgn = 80
                x_ABT_len = 130
                y_ABT_len = 250
                Dim x_Text As String = ""

                myBrush.Color = Color.White

                'バックグラウンドホワイト
                Dim w As Integer = ABTForm.Picture_D2.Width
                Dim h As Integer = ABTForm.Picture_D2.Height
                g.FillRectangle(myBrush, 0, 0, w, h)

                '枠組の作成
                g.DrawRectangle(Pens.Black, x_olgn, y_olgn, x_ABT_len, y_ABT_len)

                myBrush.Color = Color.WhiteSmoke

                'グラフ領域
                g.FillRectangle(myBrush, x_olgn, y_olgn, x_ABT_len, y_ABT_len)

                '横軸（X軸の描画）
                g.DrawLine(Pens.Black, x_olgn, y_olgn, x_olgn + x_ABT_len, y_olgn)

                '縦軸（Y軸の描画）
                g.DrawLine(Pens.Black, x_olgn, y_olgn, x_olgn, y_olgn + y_ABT_len)

                ' アンサンブルNoを表示する軸
                g.DrawLine(Pens.Black, x_olgn, y_olgn - 35, x_olgn + x_ABT_len, y_olgn - 35)

                myBrush.Color = Color.FromArgb(255, 0, 0)

                '凡例
                g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_TEMPERATURE, myFont, myBrush, 90, y_olgn - 60)

                myBrush.Color = Color.FromArgb(0, 0, 255)
                g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_SALINITY, myFont, myBrush, 90, y_olgn - 25)

                myPen.Width = 1

                ' 水温目盛
                myBrush.Color = Color.FromArgb(255, 0, 0)
                For ii = 0 To wpara.tmp_j
                    ' Ticks are spaced evenly across the width, and each label is 5 × ii because
                    ' axisValue uses a pitch of 5. For example, tmp_j 5 puts a tick every 26
                    ' pixels, labelled 0 to 25.
                    Graph_i = ii * x_ABT_len / wpara.tmp_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5 - 35, x_olgn + Graph_i, y_olgn - 5 - 35)
                    g.DrawString(5 * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 40 - 10)
                Next

                ' 塩分目盛
                myBrush.Color = Color.FromArgb(0, 0, 255)
                For ii = 0 To wpara.sali_j
                    Graph_i = ii * x_ABT_len / wpara.sali_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(5 * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next

                ' 深度目盛
                myBrush.Color = Color.FromArgb(0, 0, 142)

                ' Deep axes get 11 labels at tenths of the rounded-up maximum. For example, 23.4
                ' becomes 24, labelled 00.0, 02.4 and so on up to 24.0.
                If (10 < wpara.depAxisMax) Then
                    wpara.depAxisMax = System.Math.Ceiling(wpara.depAxisMax)
                    For ii = 0 To 10
                        Dep = ii * y_ABT_len / 10
                        x_Text = Format(wpara.depAxisMax / 10 * ii, "00.0")
                        g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                        g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                    Next ii
                Else
                    ' More than 15 half-unit steps means the axis is deeper than 7.5, so only
                    ' every second step is labelled. An odd dep_j is made even, so the last label
                    ' sits on the bottom edge.
                    If (15 < wpara.dep_j) Then
                        wpara.dep_j = wpara.dep_j + wpara.dep_j Mod 2
                        For ii = 0 To wpara.dep_j Step 2
                            Dep = ii * y_ABT_len / wpara.dep_j
                            x_Text = Format(0.5 * ii, "00.0")
                            g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                            g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                            If (myProc.LookingFirst = EnumLookingFirst.vbLookingDepth) Then
                                ' For depth-first data, the plotting scale becomes the last label
                                ' drawn. For example, dep_j = 17 becomes 18 and labels up to 18,
                                ' so the scale is 09.0.
                                wpara.depAxisMax = x_Text
                            End If
                        Next ii
                    Else
                        ' Shallow axes get a label every 0.5 unit. For example, dep_j 15 labels
                        ' 00.0 to 07.5, and for depth-first data the scale becomes 7.5. This scale
                        ' can be deeper than depAxisMax from axisValue, for instance 7.2.
                        If (wpara.dep_j <= 15) Then
                            For ii = 0 To wpara.dep_j
                                Dep = ii * y_ABT_len / wpara.dep_j
                                x_Text = Format(0.5 * ii, "00.0")
                                g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                                g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                                If (myProc.LookingFirst = EnumLookingFirst.vbLookingDepth) Then
                                    wpara.depAxisMax = x_Text
                                End If
                            Next ii
                        End If
                    End If
                End If

                ' For category-first data, the scale becomes the last label of whichever branch
                ' ran. In the over-10 branch that label is for ii = 10. For example, a rounded
                ' maximum of 24 gives 24.0.
                Select Case myProc.LookingFirst
                    Case EnumLookingFirst.vbLookingCategory
                        wpara.depAxisMax = x_Text
                End Select

                '水温の表示
                TMP = x_ABT_len / wpara.tmpAxisMax
                Dep = y_ABT_len / wpara.depAxisMax
                With pData
                    Dim Adcp_ens As Integer

                    Adcp_ens = .lengn2
                    myPen.Color = Color.FromArgb(255, 0, 0)
                    myPen.Width = 2

                    ' Draws one segment from row ii to row ii + 1. It stops at the first next
                    ' point deeper than the scale, so no line crosses the bottom edge. With a
                    ' single row, no segment is drawn.
                    For ii = 1 To Adcp_ens - 1
                        If (.depth2(ii + 1) > wpara.depAxisMax) Then
                            Exit For
                        End If
                        Dim myTMP As Single = .torg(ii) * TMP
                        Dim myDep As Single = .depth2(ii) * Dep
                        Dim myTMP2 As Single = .torg(ii + 1) * TMP
                        Dim myDep2 As Single = .depth2(ii + 1) * Dep
                        g.DrawLine(myPen, x_olgn + myTMP, y_olgn + myDep, x_olgn + myTMP2, y_olgn + myDep2)
                    Next ii
                End With
                '塩分の表示
                TMP = x_ABT_len / wpara.saliAxisMax
                Dep = y_ABT_len / wpara.depAxisMax
                With pData
                    myPen.Color = Color.FromArgb(0, 0, 255)
                    myPen.Width = 2
                    Dim Adcp_ens As Integer
                    Adcp_ens = .lengn2

                    ' Salinity uses the same rows and depth scale as temperature, but is scaled to
                    ' saliAxisMax.
                    For ii = 1 To Adcp_ens - 1
                        If (.depth2(ii + 1) > wpara.depAxisMax) Then
                            Exit For
                        End If
                        Dim mySali As Single = .sorg(ii) * TMP
                        Dim myDep As Single = .depth2(ii) * Dep
                        Dim mySali2 As Single = .sorg(ii + 1) * TMP
                        Dim myDep2 As Single = .depth2(ii + 1) * Dep
                        g.DrawLine(myPen, x_olgn + mySali, y_olgn + myDep, x_olgn + mySali2, y_olgn + myDep2)
                    Next ii
                End With
                ' The GDI objects made in this method are released here. The bitmap stays with
                ' Picture_D2.
                g.Dispose()
                myPen.Dispose()
                myBrush.Dispose()
                myFont.Dispose()
            End If
        End If

    End Sub

    '=========================================================================================================
    '機能：濁度・振幅の描画
    '引数：Let pData As mdlSedi.TSediviewData     [i ] 計測値
    '　　　Let wpara As VAt.WaterCalpara　       　[io] 計算定数
    '　　　Let pConf As mdlSedi.TSediviewConf     [i ] 各種設定ファイル
    '　　　Let CurrentEns As Long　               [i ] アンサンブル番号
    '戻値：無し
    '備考：
    '=========================================================================================================
    Public Shared Sub Graph_ABT(ByRef pData As TSediviewData, ByRef wpara As WaterCalpara, ByRef pConf As TSediviewConf, CurrentEns As Integer)

        Dim myProc As processingDataClass = ClassGetData.GetProcessData()

        '0.1秒（100ms）待つ
        Dim t1 As Single = timeGetTime()
        While timeGetTime() - t1 < 100
            System.Windows.Forms.Application.DoEvents()
        End While

        Dim x_olgn As Single
        Dim y_olgn As Single
        Dim x_ABT_len As Single
        Dim y_ABT_len As Single
        Dim Graph_i As Single
        Dim Dep As Single
        Dim TMP As Single
        Dim sali As Single
        ' Any failure while drawing is only logged, so the picture can be left partly drawn.
        ' Unlike Graph_tmp_sal, this method does not check whether the form is visible.
        Try
            With ABTForm.Picture_D1
                Dim oldImage As System.Drawing.Image = .Image
                .Image = New Bitmap(ABTForm.Picture_D1.ClientSize.Width, ABTForm.Picture_D1.ClientSize.Height)
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End With

            Dim g As Graphics = Graphics.FromImage(ABTForm.Picture_D1.Image)
            Dim myPen As New Pen(Color.Black, 3)

            Dim myBrush As New SolidBrush(Color.White)
            Dim myFont As New Font("MS Gothic", 8, FontStyle.Regular)
            Dim ii As Integer = 0

            x_olgn = 80
            y_olgn = 80
            x_ABT_len = 230
            y_ABT_len = 250
            Dim x_Text As String = ""

            myBrush.Color = Color.White

            'バックグラウンドホワイト
            Dim w As Integer = ABTForm.Picture_D1.Width
            Dim h As Integer = ABTForm.Picture_D1.Height
            g.FillRectangle(myBrush, 0, 0, w, h)

            '枠組の作成
            g.DrawRectangle(Pens.Black, x_olgn, y_olgn, x_ABT_len, y_ABT_len)

            myBrush.Color = Color.WhiteSmoke

            'グラフ領域
            g.FillRectangle(myBrush, x_olgn, y_olgn, x_ABT_len, y_ABT_len)

            '横軸（X軸の描画）
            g.DrawLine(Pens.Black, x_olgn, y_olgn, x_olgn + x_ABT_len, y_olgn)

            '縦軸（Y軸の描画）
            g.DrawLine(Pens.Black, x_olgn, y_olgn, x_olgn, y_olgn + y_ABT_len)

            ' アンサンブルNoを表示する軸
            g.DrawLine(Pens.Black, x_olgn, y_olgn - 35, x_olgn + x_ABT_len, y_olgn - 35)

            myBrush.Color = Color.FromArgb(128, 0, 128)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_TURBIDITY, myFont, myBrush, 170, y_olgn - 60)

            myBrush.Color = Color.FromArgb(255, 0, 0)
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_ABT, myFont, myBrush, 170, y_olgn - 25)

            myBrush.Color = Color.FromArgb(0, 0, 142)

            myPen.Width = 1

            ' 振幅目盛
            myBrush.Color = Color.FromArgb(255, 0, 0)
            ' Label density depends on the tick count: every tick up to 6, every 2nd up to 31,
            ' every 5th up to 60, every 10th up to 90, and every 20th above that. Ticks are drawn
            ' only where a label goes, so an odd ABT_j such as 25 leaves the right edge
            ' unlabelled, with the last label at ii = 24.
            If (wpara.ABT_j <= 6) Then
                For ii = 0 To wpara.ABT_j
                    Graph_i = ii * x_ABT_len / wpara.ABT_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(wpara.ABTAxisPith * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next
            ElseIf ((6 < wpara.ABT_j) AndAlso (wpara.ABT_j <= 31)) Then
                For ii = 0 To wpara.ABT_j Step 2
                    Graph_i = ii * x_ABT_len / wpara.ABT_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(wpara.ABTAxisPith * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next
            ElseIf ((31 < wpara.ABT_j) AndAlso (wpara.ABT_j <= 60)) Then
                For ii = 0 To wpara.ABT_j Step 5
                    Graph_i = ii * x_ABT_len / wpara.ABT_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(wpara.ABTAxisPith * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next
            ElseIf ((60 < wpara.ABT_j) AndAlso (wpara.ABT_j <= 90)) Then
                For ii = 0 To wpara.ABT_j Step 10
                    Graph_i = ii * x_ABT_len / wpara.ABT_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(wpara.ABTAxisPith * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next
            ElseIf (90 < wpara.ABT_j) Then
                For ii = 0 To wpara.ABT_j Step 20
                    Graph_i = ii * x_ABT_len / wpara.ABT_j
                    g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5, x_olgn + Graph_i, y_olgn - 5)
                    g.DrawString(wpara.ABTAxisPith * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 15)
                Next
            End If

            ' 濁度目盛
            myBrush.Color = Color.FromArgb(128, 0, 128)
            ' Labels are TurPich × ii. For turbmax below 1, axisValue set turb_j to 5, so the
            ' labels run 0 to 1 in steps of 0.2.
            For ii = 0 To wpara.turb_j
                Graph_i = ii * x_ABT_len / wpara.turb_j
                g.DrawLine(Pens.Black, x_olgn + Graph_i, y_olgn + 5 - 35, x_olgn + Graph_i, y_olgn - 5 - 35)
                g.DrawString(wpara.TurPich * ii, myFont, myBrush, x_olgn + Graph_i - 5, y_olgn - 40 - 10)
            Next

            ' 深度目盛
            myBrush.Color = Color.FromArgb(0, 0, 142)
            ' Repeats the depth labelling using wpara as Graph_tmp_sal may have left it. A dep_j
            ' already made even there stays the same here. There is no category-first step after
            ' this block, so for category-first data a shallow axis keeps the depAxisMax set
            ' earlier.
            If (wpara.depAxisMax > 10) Then
                wpara.depAxisMax = System.Math.Ceiling(wpara.depAxisMax)
                For ii = 0 To 10
                    Dep = ii * y_ABT_len / 10
                    x_Text = Format(wpara.depAxisMax / 10 * ii, "00.0")
                    g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                    g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                Next ii
            Else
                If (wpara.dep_j > 15) Then
                    wpara.dep_j = wpara.dep_j + wpara.dep_j Mod 2
                    For ii = 0 To wpara.dep_j Step 2
                        Dep = ii * y_ABT_len / wpara.dep_j
                        x_Text = Format(0.5 * ii, "00.0")
                        g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                        g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                        If (myProc.LookingFirst = EnumLookingFirst.vbLookingDepth) Then
                            wpara.depAxisMax = x_Text
                        End If
                    Next ii
                ElseIf (wpara.dep_j <= 15) Then
                    For ii = 0 To wpara.dep_j
                        Dep = ii * y_ABT_len / wpara.dep_j
                        x_Text = Format(0.5 * ii, "00.0")
                        g.DrawLine(Pens.Black, x_olgn - 5, y_olgn + Dep, x_olgn + 5, y_olgn + Dep)
                        g.DrawString(x_Text, myFont, myBrush, x_olgn - 35, y_olgn + Dep - 5)
                        If (myProc.LookingFirst = EnumLookingFirst.vbLookingDepth) Then
                            wpara.depAxisMax = x_Text
                        End If
                    Next ii
                End If
            End If

            Select Case myProc.LookingFirst
                Case EnumLookingFirst.vbLookingDepth
                    Dim depAxisMax As Single = pData.depth_ADCP(pData.lengn1)
                Case EnumLookingFirst.vbLookingCategory
                    Dim depAxisMax As Single = pData.depth_ADCP(1)
            End Select
            '振幅の表示
            Dim ABT As Single = x_ABT_len / wpara.ABTAxisMax
            Dep = y_ABT_len / wpara.depAxisMax
            With pData
                Dim myMrRes(3) As Boolean

                myMrRes(0) = AbtFormInfo.Calibration_All_Check_Beam1
                myMrRes(1) = AbtFormInfo.Calibration_All_Check_Beam2
                myMrRes(2) = AbtFormInfo.Calibration_All_Check_Beam3
                myMrRes(3) = AbtFormInfo.Calibration_All_Check_Beam4

                ' The array is indexed here as beam 0 to 3, then ensemble number minus 1, then
                ' cell.
                Dim mrres(,,) As Double = ClassGetData.GetAbtData()
                Dim i As Integer = 0
                Dim ii_i As Integer = 0
                Dim j As Integer = 0
                If (AbtFormInfo.Calibration_All_Check_BeamAverage = False) Then

                    Dim mycolor(3) As Color
                    mycolor(0) = Color.FromArgb(255, 0, 0) 'ビーム1
                    mycolor(1) = Color.FromArgb(255, 160, 0) ' ビーム2
                    mycolor(2) = Color.FromArgb(0, 255, 0) ' ビーム3
                    mycolor(3) = Color.FromArgb(0, 140, 255) ' ビーム4

                    Dim ADCP_ens As Integer
                    ' The loop runs over the four beam check flags. Unchecked beams are skipped.
                    ADCP_ens = myMrRes.Length - 1
                    i = 0
                    While i <= ADCP_ens

                        If (myMrRes(i)) Then

                            ' 色設定
                            myPen.Color = mycolor(i)
                            myPen.Width = 2
                            ii_i = 1
                            With pData
                                ' The amplitude at index ii_i - 1 is plotted at depth_ADCP(ii_i),
                                ' pairing zero-based amplitudes with one-based depths. A beam's
                                ' line ends when ii_i reaches NumberCell, when the depth index
                                ' passes the array, when a depth is negative, or when an amplitude
                                ' of 9999 or more is met.
                                While ii_i <> myProc.NumberCell

                                    ' OrElse stops at the first true test, so depth_ADCP(ii_i) is
                                    ' not read once ii_i is past the end of the array.
                                    If (.depth_ADCP.Length <= ii_i) OrElse (.depth_ADCP(ii_i) < 0) OrElse (mrres(i, CurrentEns - 1, ii_i) >= 9999) Then
                                        Exit While
                                    End If

                                    ' 振幅設定
                                    Dim myMR As Single = mrres(i, CurrentEns - 1, ii_i - 1) * ABT
                                    Dim myDep As Single = .depth_ADCP(ii_i) * Dep
                                    Dim myMR2 As Single = mrres(i, CurrentEns - 1, ii_i) * ABT
                                    Dim myDep2 As Single = .depth_ADCP(ii_i + 1) * Dep
                                    g.DrawLine(myPen, x_olgn + myMR, y_olgn + myDep, x_olgn + myMR2, y_olgn + myDep2)

                                    ii_i = ii_i + 1
                                End While
                            End With
                        End If
                        i = i + 1
                    End While
                Else
                    myPen.Color = Color.Black
                    myPen.Width = 2
                    Dim c As Integer
                    ii_i = 1
                    ' The average array is rebuilt from nothing on every call.
                    .MrResAve = Nothing
                    Dim MrResCnt As Integer
                    MrResCnt = 0

                    With pData

                        ' Each cell's average covers the checked beams, leaving out values equal
                        ' to 99999. For example, checked beams reading 40, 50 and 99999 give (40 +
                        ' 50) / 2 = 45. The result for amplitude index ii_i - 1 goes to
                        ' MrResAve(ii_i), so the averages are one-based.
                        While ii_i < myProc.NumberCell + 1
                            ' 振幅設定
                            ' Average ABT
                            MrResCnt = MrResCnt + 1
                            ' The array is kept one slot longer than the last filled cell, so
                            ' MrResAve(ii_i + 1) can be read below at the last cell.
                            ReDim Preserve .MrResAve(MrResCnt + 1)
                            j = 0
                            While j < 4
                                If myMrRes(j) Then
                                    If (mrres(j, CurrentEns - 1, ii_i - 1) <> 99999) Then
                                        .MrResAve(ii_i) = .MrResAve(ii_i) + mrres(j, CurrentEns - 1, ii_i - 1)
                                        c = c + 1
                                    End If
                                End If
                                j = j + 1
                            End While
                            .MrResAve(ii_i) = .MrResAve(ii_i) / c
                            ' The beam counter is reset so that each cell's average uses only its
                            ' own beams.
                            c = 0
                            ii_i = ii_i + 1
                        End While

                        ii_i = 1

                        ' The averaged line stops at the depth scale, at NumberCell, or at an
                        ' average of 99999 or more for the next cell.
                        While Not (.depth_ADCP(ii_i) >= wpara.depAxisMax) AndAlso (ii_i <> Pblc.finalData.NumberCell)
                            ' 色設定
                            If (.depth_ADCP.Length <= ii_i) OrElse (wpara.depAxisMax < .depth_ADCP(ii_i)) OrElse (.depth_ADCP(ii_i) < 0) OrElse (.MrResAve(ii_i + 1) >= 99999) Then
                                Exit While
                            End If

                            ' 振幅設定
                            Dim myMR As Single = .MrResAve(ii_i) * ABT
                            Dim myDep As Single = .depth_ADCP(ii_i) * Dep
                            Dim myMR2 As Single = .MrResAve(ii_i + 1) * ABT
                            Dim myDep2 As Single = .depth_ADCP(ii_i + 1) * Dep
                            g.DrawLine(myPen, x_olgn + myMR, y_olgn + myDep, x_olgn + myMR2, y_olgn + myDep2)

                            ii_i = ii_i + 1
                        End While
                    End With
                End If
            End With

            '濁度の表示
            TMP = x_ABT_len / wpara.turbAxisMax
            Dep = y_ABT_len / wpara.depAxisMax
            With pData
                Dim Adcp_ens As Integer
                Adcp_ens = .lengn2
                myPen.Color = Color.FromArgb(128, 0, 128)
                myPen.Width = 2

                For ii = 1 To Adcp_ens - 1
                    If (.depth2(ii + 1) > wpara.depAxisMax) Then
                        Exit For
                    End If

                    Dim myTMP As Single = .turb(ii) * TMP
                    Dim myDep As Single = .depth2(ii) * Dep
                    Dim myTMP2 As Single = .turb(ii + 1) * TMP
                    Dim myDep2 As Single = .depth2(ii + 1) * Dep
                    g.DrawLine(myPen, x_olgn + myTMP, y_olgn + myDep, x_olgn + myTMP2, y_olgn + myDep2)
                Next ii
            End With

            '２回縦軸を描画することにより、２行にまたがるテキストの位置を調節する
            g.ResetTransform()
            g.TranslateTransform(ABTForm.Picture_D1.Width \ 2, ABTForm.Picture_D1.Height \ 2)
            g.RotateTransform(-90)

            ' myBrush still holds the dark blue set for the depth labels.
            g.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_DEPTH, myFont, myBrush, x_olgn - 120, y_olgn - 140 - 80)
            g.Dispose()
            myPen.Dispose()
            myBrush.Dispose()
            myFont.Dispose()

            ' Shows the largest water-quality depth. The Max over the whole array also includes
            ' slot 0.
            ABTForm.TextBox_CalDepth.Text = CStr(pData.depth2.Max)

            ' mount is the deepest water-quality depth minus CellRange(1). It is written to
            ' Text_mountDep only when the upward-sensor option is checked.
            Dim mount As Single = (pData.depth2.Max - Pblc.finalData.CellRange(1)) ' Prev -CellRange
            If (ABTForm.Radio_sensorUP.Checked) Then
                ABTForm.Text_mountDep.Text = CStr(mount)
                mount = (pData.depth2.Max - Pblc.finalData.CellRange(1))
            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Shows the clock time and sigma value of the chosen ensemble. A number above TotalEnsNum is
    ''' lowered to it, so 500 with 320 ensembles reads index 319.
    ''' </summary>
    Public Shared Sub アンサンブル選択()
        Dim ensnum As Integer = Pblc.AbtFormInfo.Calibration_Multi_Ensemble.Value
        If (Pblc.TotalEnsNum < ensnum) Then
            ensnum = Pblc.TotalEnsNum
        End If
        Dim adcp As DateTime() = ClassGetData.GetADCPClock()
        Dim sigma As Single() = ClassGetData.GetSigmaBTDistance()
        Try
            ' An ensemble number below 1, or a missing clock array, throws here. The Catch logs
            ' it, and the fields keep their earlier text.
            Dim ensTime As DateTime = adcp(ensnum - 1)
            ' Keeps the last two digits of a four-digit year and puts "20" in front of them.
            ABTForm.Text_Ans2year.Text = "20" + Format(Int32.Parse(ensTime.Year.ToString().Substring(2)), "00")
            ABTForm.Text_Ans3.Text = ensTime.Month.ToString("00")       '月
            ABTForm.Text_Ans4.Text = ensTime.Day.ToString("00")         '日
            ABTForm.Text_Ans5.Text = ensTime.Hour.ToString("00")        '時
            ABTForm.Text_Ans6.Text = ensTime.Minute.ToString("00")      '分
            ABTForm.Text_Ans7.Text = ensTime.Second.ToString("00")      '秒
            If (sigma IsNot Nothing) Then
                ' Sigma is rounded to two decimals. An empty field means no sigma array was
                ' available.
                ABTForm.Text_Ans8.Text = Math.Round(sigma(ensnum - 1), 2) ' sigmaの出力は深度/m
            Else
                ABTForm.Text_Ans8.Text = String.Empty
            End If

        Catch ex As Exception
            ' Failures are logged only. Fields written before the failure keep their new values.
            WriteLog(ex)
        End Try
    End Sub

End Class
