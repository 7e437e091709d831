' Loads up to three turbidity profile files (slots 1 to 3) and draws, for each slot, a depth
' profile picture that overlays per-cell ABT values from the shared ABT data on that slot's
' turbidity readings. A full draw runs in this order: Multi_ReadTurbData fills the slot's arrays
' in mdlData.mData, Multi_axisValue sets the turbidity and depth axes in mdlData.wPara and writes
' the turbidity axis top into the slot's NumericUpDown, ABTcalc.ABT_1dataOutput runs with the
' ensemble number typed in Text_M1..Text_M3, and Multi_Graph_ABT paints Picture_M1..Picture_M3.
' Multi_Graph_ABT reads that NumericUpDown back as the ABT axis top, so the axis step must run
' before drawing. The shared TurbDataMax holds the record count of the last file read.
Option Explicit On

Public Class ABTGraph_multi
    '*****************************************************************************
    '　機能：ABTグラフ用のデータを読込む(マルチプル)
    '
    '　返値：なし
    '
    '　補足：ABTグラフの描画時とその時点のメニュー選択でM1〜M3が変わったとき
    '※　既読込データがある場合にMn処理を行う
    '*****************************************************************************
    Public Shared Sub Multi_drawGraph(ByVal index_Multi As Integer)
        ' Nothing is drawn when the read fails; Multi_ReadTurbData has already logged the error
        ' and shown its message, and the slot keeps its previous picture.
        Dim calEnsemble As Integer
        '
        ' 読込データをテキストボックスの値に置き換える
        '

        If Multi_ReadTurbData(mdlData.pData, mdlData.mPara, index_Multi) Then  'データ読込成功時
            'M1 M2 M3 共通処理
            Multi_axisValue(mdlData.pData, mdlData.wPara, index_Multi)
            '
            ' ABTの演算
            '
            Select Case index_Multi
                Case 1
                    ' The text box value converts implicitly to Integer; text that is not a number
                    ' raises an exception that nothing in this method catches.
                    calEnsemble = ABTForm.Text_M1.Text
                Case 2
                    calEnsemble = ABTForm.Text_M2.Text
                Case 3
                    calEnsemble = ABTForm.Text_M3.Text
            End Select

            ' The slot's ensemble number is the only per-slot input to the ABT calculation; pConf
            ' and pData are the same shared records for all three slots.
            ABTcalc.ABT_1dataOutput(mdlData.pConf, mdlData.pData, calEnsemble)

            'M1 M2 M3 共通処理
            Multi_axisABTValue(mdlData.pData, mdlData.wPara)

            '
            ' ABTグラフの描画
            '

            Multi_Graph_ABT(mdlData.pData, mdlData.wPara, mdlData.pConf, index_Multi)

        End If

    End Sub

    ''' <summary>
    ''' マルチプル設定ダイアログ決定時　選択済タブの再計算処理
    ''' </summary>
    ''' <param name="index_Multi"></param>
    Public Shared Sub Multi_REdrawGraph(ByVal index_Multi As Integer)

        'ファイル存在時のみ読み込み
        If Not String.IsNullOrWhiteSpace(My_Turbidityfile(index_Multi)) Then
            ' The read result is ignored, so whatever the slot's arrays in mdlData.mData hold is
            ' drawn, including when the path is blank. Unlike Multi_drawGraph, this path does not
            ' call Multi_axisABTValue, so the beam maxima in wPara are not updated here.
            Multi_ReadTurbData(mdlData.pData, mdlData.mPara, index_Multi)
        End If

        '強制ABTグラフ再描画
        Dim calEnsemble As Integer
        Select Case index_Multi
            Case 1
                calEnsemble = ABTForm.Text_M1.Text
            Case 2
                calEnsemble = ABTForm.Text_M2.Text
            Case 3
                calEnsemble = ABTForm.Text_M3.Text
        End Select

        'M1 M2 M3 共通処理
        Multi_axisValue(mdlData.pData, mdlData.wPara, index_Multi)
        '
        ' ABTの演算
        '
        ABTcalc.ABT_1dataOutput(mdlData.pConf, mdlData.pData, calEnsemble)

        '
        ' ABTグラフの描画
        '
        Multi_Graph_ABT(mdlData.pData, mdlData.wPara, mdlData.pConf, index_Multi)

    End Sub


    ''' <summary>
    ''' Redraws all three slots from data already in memory, without reading any file. The Try wraps
    ''' the whole loop, so an exception in one slot is logged and the remaining slots are not drawn.
    ''' </summary>
    Public Shared Sub MultiAll_REdrawGraph()
        Try


            '=========================================================================================================
            'M1、M2、M3の順で処理
            For i As Integer = 1 To 3

                Dim calEnsemble As Long
                If i = 1 Then
                    calEnsemble = ABTForm.Text_M1.Text
                ElseIf i = 2 Then
                    calEnsemble = ABTForm.Text_M2.Text
                ElseIf i = 3 Then
                    calEnsemble = ABTForm.Text_M3.Text
                End If
                'M1 M2 M3 共通処理
                Multi_axisValue(mdlData.pData, mdlData.wPara, i)
                '
                ' ABTの演算
                '
                ABTcalc.ABT_1dataOutput(mdlData.pConf, mdlData.pData, calEnsemble)

                ' This path updates the beam maxima in wPara before drawing, as Multi_drawGraph
                ' does.
                Multi_axisABTValue(mdlData.pData, mdlData.wPara)

                '
                ' ABTグラフの描画
                '
                Multi_Graph_ABT(mdlData.pData, mdlData.wPara, mdlData.pConf, i)

            Next i
        Catch ex As Exception
            ' Only logged; no message box is shown here.
            myFnc.WriteLog(ex)
        End Try
    End Sub

    '*****************************************************************************
    '　機能：ABTグラフ用のデータを読込む(マルチプル)
    '
    '　返値：True 読込成功 / False 読込失敗
    '*****************************************************************************
    Public Shared Function Multi_ReadTurbData(ByRef pData As TSediviewData, ByRef mPara As WaterCalpara_Multi, index_Multi As Integer) As Boolean
        ' Reads the turbidity file for slot index_Multi in two passes: the first counts the
        ' records after the header to size the arrays, the second splits each record on commas and
        ' stores four columns. Results go into mdlData.mData and the shared TurbDataMax.
        Dim i As Integer
        Dim s As String
        Dim sa() As String
        Dim FileErr As Boolean
        Dim filenum As Integer = 0
        Dim HeaderS As Integer
        Dim depTh_c As Integer
        Dim sor_c As Integer
        Dim tor_c As Integer
        Dim turb_c As Integer

        Dim II As Integer


        filenum = 0

        ' The header line count and the four column positions come from the calibration settings.
        ' Column positions are 1-based, hence the "- 1" when indexing the split fields. CInt
        ' throws on a non-numeric setting before the Try, so that error reaches the caller.
        HeaderS = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Header.ToString) '.columnHEADER_Suishitsu
        depTh_c = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suishin.ToString) '.columnDEPTH_Suishitsu
        sor_c = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suion.ToString) '.columnS_ORG_Suishitsu
        tor_c = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Enbun.ToString) '.columnT_ORG_Suishitsu
        turb_c = CInt(AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Dakudo.ToString) '.columnTURB_Suishitsu

        Try

            ' FreeFile returns the next unused file number. The Finally closes it whether or not
            ' the read succeeded.
            filenum = FreeFile()

            With mdlData.mData

                'ファイルオープン 機能コードリスト参照
                FileOpen(filenum, My_Turbidityfile(index_Multi), OpenMode.Input)

                ' ヘッダ読込
                For II = 1 To HeaderS
                    ' Header lines are skipped in both passes. A file with fewer lines than
                    ' HeaderS makes LineInput fail at end of file, and the read returns False.
                    LineInput(filenum)
                Next II

                Select Case index_Multi
                    Case 1
                        .len1 = 0
                        ' Every line after the header counts as one record.
                        Do Until EOF(filenum)
                            LineInput(filenum) ' ラインポインタを次へ
                            .len1 = .len1 + 1
                        Loop
                        TurbDataMax = .len1
                        ' Arrays are sized 0..TurbDataMax and filled from index 1, so element 0
                        ' stays 0. Example: with HeaderS 2 and a 12-line file, len1 and
                        ' TurbDataMax are 10 and indices 1 to 10 are filled. ReDim without
                        ' Preserve discards the slot's earlier data even if the second pass then
                        ' fails.
                        ReDim .depth_Multi1(TurbDataMax)
                        ReDim .sorg_Multi1(TurbDataMax)
                        ReDim .torg_Multi1(TurbDataMax)
                        ReDim .turb_Multi1(TurbDataMax)
                    Case 2
                        .len2 = 0
                        Do Until EOF(filenum)
                            LineInput(filenum) ' ラインポインタを次へ
                            .len2 = .len2 + 1
                        Loop
                        TurbDataMax = .len2
                        ReDim .depth_Multi2(TurbDataMax)
                        ReDim .sorg_Multi2(TurbDataMax)
                        ReDim .torg_Multi2(TurbDataMax)
                        ReDim .turb_Multi2(TurbDataMax)
                    Case 3
                        .len3 = 0
                        Do Until EOF(filenum)
                            LineInput(filenum) ' ラインポインタを次へ
                            .len3 = .len3 + 1
                        Loop
                        TurbDataMax = .len3
                        ReDim .depth_Multi3(TurbDataMax)
                        ReDim .sorg_Multi3(TurbDataMax)
                        ReDim .torg_Multi3(TurbDataMax)
                        ReDim .turb_Multi3(TurbDataMax)
                End Select

                'ファイルクローズ
                FileClose(filenum)

                'ファイルオープン
                FileOpen(filenum, My_Turbidityfile(index_Multi), OpenMode.Input)

                ' ヘッダ読込
                For II = 1 To HeaderS
                    LineInput(filenum)
                Next II

                ' Split gives zero-based fields, so a column setting of 3 reads sa(2). A record
                ' with fewer fields than a configured column, or a field that does not convert to
                ' the array's element type, throws; the whole read then returns False and shows
                ' the message box.
                For i = 1 To TurbDataMax ' サンプル数
                    s = LineInput(filenum)  'レコード毎読込
                    sa = Split(s, ",")  'レコードのデータをカンマ毎で分解
                    Select Case index_Multi
                        Case 1
                            .depth_Multi1(i) = sa(depTh_c - 1)
                            .sorg_Multi1(i) = sa(sor_c - 1)
                            .torg_Multi1(i) = sa(tor_c - 1)
                            .turb_Multi1(i) = sa(turb_c - 1)
                        Case 2
                            .depth_Multi2(i) = sa(depTh_c - 1)
                            .sorg_Multi2(i) = sa(sor_c - 1)
                            .torg_Multi2(i) = sa(tor_c - 1)
                            .turb_Multi2(i) = sa(turb_c - 1)
                        Case 3
                            .depth_Multi3(i) = sa(depTh_c - 1)
                            .sorg_Multi3(i) = sa(sor_c - 1)
                            .torg_Multi3(i) = sa(tor_c - 1)
                            .turb_Multi3(i) = sa(turb_c - 1)
                    End Select
                Next

            End With

            FileErr = False

            Multi_ReadTurbData = True

        Catch ex As Exception
            myFnc.WriteLog(ex)
            FileErr = True

            Multi_ReadTurbData = False

        Finally
            FileClose(filenum)
            If FileErr Then
                ' The same message is shown for any exception, whether the file is missing,
                ' shorter than expected or holds unconvertible values; the details go only to the
                ' log.
                MsgBox(My.Resources.TEXT_MESSAGE_ERROR_NOTMATCH_FILETYPE)

            End If
        End Try

    End Function
    ''' <summary>
    '　機能：ABTグラフの計算等 (ABT)(マルチプル)
    '
    '　返値：なし
    ''' </summary>

    Public Shared Sub Multi_axisABTValue(ByRef pData As TSediviewData, ByRef wPara As WaterCalpara)
        ' Finds the largest value of each of the four beams over cells 1..NumberCell in
        ' pData.MrRes and takes the largest of those as wPara.ABTmax, capped at 300. It then sets
        ' the ABT axis step count and top in mdlData.mPara.
        Dim TurMi As Integer

        TurMi = TurbDataMax

        '' BTの最大値取得
        With wPara

            ' B1Max..B4Max are only compared against, not reset, so they start from whatever wPara
            ' already holds and can only rise in this loop.
            For TargetCell = 1 To finalData.NumberCell 'セル数
                '
                ' ビーム1
                '
                If .B1Max < pData.MrRes(0, TargetCell) Then
                    .B1Max = pData.MrRes(0, TargetCell)
                End If
                '
                ' ビーム2
                '
                If .B2Max < pData.MrRes(1, TargetCell) Then
                    .B2Max = pData.MrRes(1, TargetCell)
                End If
                '
                ' ビーム3
                '
                If .B3Max < pData.MrRes(2, TargetCell) Then
                    .B3Max = pData.MrRes(2, TargetCell)
                End If

                '
                ' ビーム4
                '
                If .B4Max < pData.MrRes(3, TargetCell) Then
                    .B4Max = pData.MrRes(3, TargetCell)
                End If

            Next TargetCell

            '' ABT(4ビームの最大値を出す)
            wPara.ABTmax = wPara.B1Max

            'ABT最大値算出
            If wPara.ABTmax < wPara.B2Max Then
                wPara.ABTmax = wPara.B2Max
            End If

            If wPara.ABTmax < wPara.B3Max Then
                wPara.ABTmax = wPara.B3Max
            End If

            If wPara.ABTmax < wPara.B4Max Then
                wPara.ABTmax = wPara.B4Max
            End If
            '↓　1000mg/Lは抽出から外す。かつ、抽出データ上300mg/L以上は残さない
            If wPara.ABTmax > 300 Then wPara.ABTmax = 300

        End With

        With mdlData.mPara
            .ABT_j = 0
            .ABTAxisMax = 5

            ' With the automatic X axis, the loop steps by 5 until the top is strictly above
            ' mdlData.mPara.ABTmax, and one more step is then added. Example: ABTmax 12 stops at
            ' 15 (ABT_j 3), giving ABT_j 4 and top 20. ABTmax 3 passes the first test at once,
            ' giving ABT_j 1 and top 5.
            If AbtFormInfo.Calibration_All_Check_XJikuJidoSettei = True Then

                Do Until .ABTmax < .ABTAxisMax
                    .ABT_j = .ABT_j + 1
                    .ABTAxisMax = 5 * .ABT_j
                Loop

                .ABT_j = .ABT_j + 1
                .ABTAxisMax = 5 * .ABT_j

            Else
                ' With a manual axis the top is taken as set, and ABT_j is the top divided by 5,
                ' rounded by CInt (to even at .5), with a minimum of 1. Example: 12 gives 2.4, so
                ' 2; 2 gives 0, which becomes 1.
                .ABTAxisMax = AbtFormInfo.Calibration_All_XJiku.Value

                .ABT_j = CInt(.ABTAxisMax / 5)
                If .ABT_j = 0 Then
                    '5で割って0の時は１とする。
                    .ABT_j = 1
                End If
            End If

        End With
    End Sub


    '*****************************************************************************
    '　機能：ABTグラフの計算等　（ABT以外）(マルチプル)
    '
    '　返値：なし
    '
    '　補足：
    '        2015/12/15 追加
    '*****************************************************************************
    Public Shared Sub Multi_axisValue(ByRef pData As TSediviewData, ByRef wPara As WaterCalpara, ByVal index_Multi As Integer)
        ' Resets the turbidity and depth axis fields of wPara. For indexes defined in
        ' TurbidityFileType, it derives the turbidity pitch, step count and top from the slot's
        ' largest turbidity, and the depth step count from a sensor setting. It then writes the
        ' turbidity axis top into the slot's NumericUpDown. For any other index these fields stay
        ' 0.
        Dim dataMax As Double
        Dim lookingFirst As Integer

        ' 初期設定
        wPara.turb_j = 0
        wPara.turbAxisMax = 0
        wPara.dep_j = 0
        wPara.depAxisMax = 0
        wPara.turbmax = 0
        wPara.depMax = 0
        With wPara


            If System.Enum.IsDefined(GetType(TurbidityFileType), index_Multi) Then
                'グラフ最大値を求める 320 濁度最大値
                Dim arr As Double() = Nothing
                Select Case index_Multi
                    Case 1
                        arr = mData.turb_Multi1
                    Case 2
                        arr = mData.turb_Multi2
                    Case 3
                        arr = mData.turb_Multi3
                End Select

                Dim cnt As Integer = TurbDataMax + 1

                If Not arr Is Nothing Then
                    ' Max includes the unused element 0, which is 0, so dataMax is never below 0.
                    dataMax = arr.Max
                Else
                    dataMax = 0
                End If


                If .turbmax < dataMax Then
                    .turbmax = dataMax
                End If

                'グラフ目安　X軸目盛ピッチ計算　320 濁度
                Select Case .turbmax
                    ' Pitch by range: below 25 gives 5, from 25 up to under 200 gives 25, and 200
                    ' or above gives 50.
                    Case Is < 25
                        .TurPich = 5
                    Case Is >= 200
                        .TurPich = 50
                    Case Else
                        .TurPich = 25
                End Select

                ' Steps by the pitch until the top is strictly above turbmax, then adds one more
                ' pitch. Example: turbmax 60 with pitch 25 stops at 75 (turb_j 3), giving turb_j 4
                ' and top 100. With turbmax 0 the result is turb_j 2 and top 10, so turb_j is at
                ' least 2 on this path.
                Do Until .turbmax < .turbAxisMax
                    .turb_j = .turb_j + 1
                    .turbAxisMax = .TurPich * (.turb_j)
                Loop

                .turb_j = .turb_j + 1
                .turbAxisMax = .TurPich * (.turb_j)

                'グラフ最大値を求める 320 水深
                lookingFirst = finalData.LookingFirst
                ' In vbLookingDepth mode the range is the maximum range setting, and in
                ' vbLookingCategory mode another sensor setting; for any other LookingFirst value
                ' depMax stays 0.
                Select Case lookingFirst
                    Case EnumLookingFirst.vbLookingDepth
                        .depMax = AbtFormInfo.Sensor_Hoko_MaxRange.Value
                    Case EnumLookingFirst.vbLookingCategory
                        .depMax = AbtFormInfo.Sensor_Hoko_1someSuishin.Value
                End Select

                ' dep_j becomes the number of 0.5 steps to the first multiple of 0.5 strictly
                ' above depMax, but depAxisMax is then set back to depMax itself. Example: depMax
                ' 4.2 gives dep_j 9 and depAxisMax 4.2; depMax 4.0 also gives dep_j 9; depMax 0
                ' gives dep_j 1.
                Do Until .depMax < .depAxisMax
                    .dep_j = .dep_j + 1
                    .depAxisMax = 0.5 * (.dep_j)
                Loop

                .depAxisMax = .depMax

                'ユーザー画面の入力エリアに濁度最大値をセットする
                Select Case index_Multi
                    Case 1
                        ' For a Double, Nothing equals 0, so the box is left unchanged when the
                        ' slot's turbidity maximum is 0. The box value matters later, because
                        ' Multi_Graph_ABT reads it back as the ABT axis top.
                        If .turbmax = Nothing Then
                        Else
                            ABTForm.NumericUpDown_turb1.Text = .turbAxisMax
                        End If
                    Case 2
                        If .turbmax = Nothing Then
                        Else
                            ABTForm.NumericUpDown_turb2.Text = .turbAxisMax
                        End If
                    Case 3
                        If .turbmax = Nothing Then
                        Else
                            ABTForm.NumericUpDown_turb3.Text = .turbAxisMax
                        End If
                End Select


            End If
        End With

    End Sub


    '
    ' ABTのグラフを描く
    '        2015/12/15 追加
    Public Shared Sub Multi_Graph_ABT(ByRef pData As TSediviewData, ByRef wPara As WaterCalpara, ByRef pConf As TSediviewConf, index_multi As Integer)

        ' fgcolor holds the slot's new bitmap, which receives all drawing below. m_fgcolor holds
        ' the slot's ensemble number, used as the second index into the ABT data.
        Dim fgcolor As Object = ""
        Dim m_fgcolor As Integer = Nothing
        Dim graphics As Graphics
        Dim mPen As Pen
        Dim Brush As System.Drawing.SolidBrush
        Dim font As Font
        Dim OrgX As Single
        Dim OrgY As Single
        Dim LenX As Single
        Dim LenY As Single

        Dim i As Integer
        Dim pichX As Single
        Dim pichY As Single
        Dim Text As String
        Dim By As Single
        Dim Ty As Single
        Dim Bx1 As Single
        Dim By1 As Single
        Dim width As Integer
        Dim height As Integer
        Dim MultiValues As TSediviewData_Multi

        Dim b As Integer

        Dim beamNo As Integer

        Dim AveCount As Integer
        Dim ArrCount As Integer
        Dim aveArrFlg As Boolean()

        Try
            Select Case index_multi
                Case 1
                    ' Each redraw replaces the picture box image with a new blank bitmap of its
                    ' client size.
                    ABTForm.Picture_M1.Image = New Bitmap(ABTForm.Picture_M1.ClientSize.Width, ABTForm.Picture_M1.ClientSize.Height)
                    fgcolor = ABTForm.Picture_M1.Image
                    Dim ds As Single = pData.depth2(pData.lengn2)

                    ' If Text_M1 is not an integer, TryParse leaves m_fgcolor at 0. The ABT lookup
                    ' then uses index -1 and throws at the first checked beam, and the Catch ends
                    ' the drawing after the axes.
                    Integer.TryParse(ABTForm.Text_M1.Text, m_fgcolor)

                    ' The ABT axis top comes from the turbidity NumericUpDown, which
                    ' Multi_axisValue filled with the turbidity axis top, so both axes share one
                    ' top unless the user changed the box. ABT_j is CInt(top / 5), with a minimum
                    ' of 1; for example, top 100 gives 20.
                    wPara.ABTAxisMax = CDbl(ABTForm.NumericUpDown_turb1.Text)
                    wPara.ABT_j = CInt(wPara.ABTAxisMax / 5)
                    If wPara.ABT_j = 0 Then
                        wPara.ABT_j = 1
                    End If

                Case 2
                    ABTForm.Picture_M2.Image = New Bitmap(ABTForm.Picture_M2.ClientSize.Width, ABTForm.Picture_M2.ClientSize.Height)
                    fgcolor = ABTForm.Picture_M2.Image
                    Dim ds As Single = pData.depth2(pData.lengn2)

                    Integer.TryParse(ABTForm.Text_M2.Text, m_fgcolor)

                    wPara.ABTAxisMax = ABTForm.NumericUpDown_turb2.Text
                    wPara.ABT_j = CInt(wPara.ABTAxisMax / 5)

                    If wPara.ABT_j = 0 Then
                        wPara.ABT_j = 1
                    End If

                Case 3
                    ABTForm.Picture_M3.Image = New Bitmap(ABTForm.Picture_M3.ClientSize.Width, ABTForm.Picture_M3.ClientSize.Height)
                    fgcolor = ABTForm.Picture_M3.Image
                    Dim ds As Single = pData.depth2(pData.lengn2)

                    Integer.TryParse(ABTForm.Text_M3.Text, m_fgcolor)

                    wPara.ABTAxisMax = ABTForm.NumericUpDown_turb3.Text
                    wPara.ABT_j = CInt(wPara.ABTAxisMax / 5)

                    If wPara.ABT_j = 0 Then
                        wPara.ABT_j = 1
                    End If
            End Select

            graphics = Graphics.FromImage(fgcolor)
            mPen = New Pen(Color.Black, 3)
            Brush = New System.Drawing.SolidBrush(Color.Black)

            font = New Font("MS Gothic", 8, FontStyle.Regular)

            ' Plot frame in pixels: origin (40, 65), 115 wide and 250 tall. The ABT axis runs
            ' along the top edge and the turbidity axis 35 pixels above it, both increasing to the
            ' right; depth increases downward from the top edge.
            OrgX = 40
            OrgY = 65
            LenX = 115
            LenY = 250
            Text = ""
            Brush.Color = Color.White
            width = ABTForm.Picture_D2.Width
            height = ABTForm.Picture_D2.Height

            ' The white background is sized from Picture_D2, not from the slot's bitmap.
            graphics.FillRectangle(Brush, 0, 0, width, height)

            '枠の作成
            graphics.DrawRectangle(Pens.Black, OrgX, OrgY, LenX, LenY)

            Brush.Color = Color.WhiteSmoke
            graphics.FillRectangle(Brush, OrgX, OrgY, LenX, LenY)

            'X軸(ABT)の作成
            graphics.DrawLine(Pens.Black, OrgX, OrgY, OrgX + LenX, OrgY)

            'Y軸(水深)の作成
            graphics.DrawLine(Pens.Black, OrgX, OrgY, OrgX, OrgY + LenY)

            'X軸(濁度)の作成
            graphics.DrawLine(Pens.Black, OrgX, OrgY - 35, OrgX + LenX, OrgY - 35)

            '名前の作成
            Brush.Color = Color.FromArgb(128, 0, 128)
            graphics.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_TURBIDITY, font, Brush, LenX / 2, OrgY - 35 - 25)

            Brush.Color = Color.FromArgb(&HFF, 0, 0)
            graphics.DrawString(My.Resources.TEXT_LABEL_ABT_GRAPH_ABT, font, Brush, LenX / 2, OrgY - 25)

            mPen.Width = 1

            Brush.Color = Color.FromArgb(255, 0, 0)

            '線の作成
            If wPara.ABT_j <= 6 Then
                For i = 0 To wPara.ABT_j
                    pichX = i * LenX / wPara.ABT_j
                    graphics.DrawLine(Pens.Black, OrgX + pichX, OrgY + 5, OrgX + pichX, OrgY - 5)
                    graphics.DrawString(5 * i, font, Brush, OrgX + pichX - 5, OrgY - 15)
                Next i
            ElseIf wPara.ABT_j > 6 And wPara.ABT_j <= 31 Then
                For i = 0 To wPara.ABT_j Step 2
                    pichX = i * LenX / wPara.ABT_j
                    graphics.DrawLine(Pens.Black, OrgX + pichX, OrgY + 5, OrgX + pichX, OrgY - 5)
                    graphics.DrawString(5 * i, font, Brush, OrgX + pichX - 5, OrgY - 15)
                Next i
            ElseIf wPara.ABT_j > 31 Then
                For i = 0 To wPara.ABT_j Step 5
                    pichX = i * LenX / wPara.ABT_j
                    graphics.DrawLine(Pens.Black, OrgX + pichX, OrgY + 5, OrgX + pichX, OrgY - 5)
                    graphics.DrawString(5 * i, font, Brush, OrgX + pichX - 5, OrgY - 15)
                Next i
            End If

            Brush.Color = Color.FromArgb(&H80, 0, &H80)

            ' Draws turb_j + 1 ticks labelled TurPich·i, the last at the right edge. Example:
            ' turb_j 4 with pitch 25 gives labels 0 to 100, 28.75 pixels apart.
            For i = 0 To wPara.turb_j
                pichX = i * LenX / wPara.turb_j
                graphics.DrawLine(Pens.Black, OrgX + pichX, OrgY + 5 - 35, OrgX + pichX, OrgY - 5 - 35)
                graphics.DrawString(wPara.TurPich * (i), font, Brush, OrgX + pichX - 5, OrgY - 40 - 10)
            Next i

            Brush.Color = Color.FromArgb(0, 0, 142)

            ' Above 10 the axis is rounded up, and in Single mode widened by 1.1. Example: 12.3 →
            ' 13 → 14.3. Ticks are drawn for i = 0 to 10, so the last one sits on the bottom edge
            ' of the frame.
            If 10 < wPara.depAxisMax Then
                wPara.depAxisMax = Math.Ceiling(wPara.depAxisMax)
                If finalData.LookingFirst = EnumLookingFirst.vbLookingCategory Then
                    wPara.depAxisMax = (wPara.depAxisMax / 10 * 11)
                End If

                For i = 0 To 10 Step 1
                    pichY = i * LenY / 10
                    Text = Format((wPara.depAxisMax / 10) * i, "00.0")
                    graphics.DrawLine(Pens.Black, OrgX - 5, OrgY + pichY, OrgX + 5, OrgY + pichY)
                    graphics.DrawString(Text, font, Brush, OrgX - 35, OrgY + pichY - 5)
                Next

            ElseIf 15 < wPara.dep_j Then

                ' An odd dep_j is made even, so the last label sits on the bottom edge. In Main
                ' mode depAxisMax becomes that last label (0.5 × the last i). Example: dep_j 17
                ' becomes 18, giving 9.0. Pyel below uses this value.
                wPara.dep_j = wPara.dep_j + wPara.dep_j Mod 2
                For i = 0 To wPara.dep_j Step 2
                    pichY = i * LenY / (wPara.dep_j)
                    Text = Format(0.5 * i, "00.0")
                    graphics.DrawLine(Pens.Black, OrgX - 5, OrgY + pichY, OrgX + 5, OrgY + pichY)
                    graphics.DrawString(Text, font, Brush, OrgX - 35, OrgY + pichY - 5)
                    If finalData.LookingFirst = EnumLookingFirst.vbLookingDepth Then
                        wPara.depAxisMax = Text
                    End If
                Next
            ElseIf wPara.dep_j <= 15 Then
                ' Up to 15 steps, every 0.5 tick is drawn, and in vbLookingDepth mode depAxisMax
                ' becomes the last label, 0.5·dep_j. Example: dep_j 9 gives labels 00.0 to 04.5
                ' and depAxisMax 4.5.
                For i = 0 To wPara.dep_j
                    pichY = i * LenY / (wPara.dep_j)
                    Text = Format(0.5 * i, "00.0")
                    graphics.DrawLine(Pens.Black, OrgX - 5, OrgY + pichY, OrgX + 5, OrgY + pichY)
                    graphics.DrawString(Text, font, Brush, OrgX - 35, OrgY + pichY - 5)
                    If finalData.LookingFirst = EnumLookingFirst.vbLookingDepth Then
                        wPara.depAxisMax = Text
                    End If
                Next i
            End If
            ' In Single mode the data are scaled to the last label as well.
            If finalData.LookingFirst = EnumLookingFirst.vbLookingCategory Then wPara.depAxisMax = Text

            '
            ' 海底位置
            '
            Select Case finalData.LookingFirst
                Case EnumLookingFirst.vbLookingDepth
                    By1 = pData.depth_ADCP(pData.lengn1)

                Case EnumLookingFirst.vbLookingCategory
                    By1 = pData.depth_ADCP(1)

            End Select

            '
            ' 線の作成 (ABT)
            '
            Dim mPos As Double(,,) = ClassGetData.GetAbtData()
            Dim mrR As TSediviewData
            mrR = pData
            Dim Pxel As Single
            ' mPos is indexed by beam 0–3, ensemble number minus 1, and cell. Pxel and Pyel
            ' convert data values to pixels: an ABT axis top of 20 gives 5.75 pixels per unit, and
            ' a depth axis of 4.5 gives about 55.6 pixels per depth unit.
            Pxel = LenX / wPara.ABTAxisMax
            Dim Pyel As Single
            Pyel = LenY / wPara.depAxisMax
            AveCount = 0 '平均計算時のカウント
            ArrCount = 0 '平均計算時の格納位置テクニック（使用はInteger 型で最大2147483647なので）
            ReDim aveArrFlg(3)

            ' One flag per beam, from the calibration checkboxes, decides which beams are drawn in
            ' per-beam mode or averaged in average mode.
            aveArrFlg(0) = AbtFormInfo.Calibration_All_Check_Beam1
            aveArrFlg(1) = AbtFormInfo.Calibration_All_Check_Beam2
            aveArrFlg(2) = AbtFormInfo.Calibration_All_Check_Beam3
            aveArrFlg(3) = AbtFormInfo.Calibration_All_Check_Beam4
            If AbtFormInfo.Calibration_All_Check_BeamAverage = False Then
                'BTコマンドの処理
                'MrRes配列で保管済みのABT処理をBeam1-Beam4それぞれの色にて描画


                Dim colBeamIndex(0 To 3) As System.Drawing.Color
                colBeamIndex(0) = System.Drawing.Color.FromArgb(&HFF, 0, 0)
                colBeamIndex(1) = System.Drawing.Color.FromArgb(&HFF, &HA0, 0)
                colBeamIndex(2) = System.Drawing.Color.FromArgb(0, &HFF, 0)
                colBeamIndex(3) = System.Drawing.Color.FromArgb(0, &H8C, &HFF)
                ' Each checked beam is drawn in its own colour as segments from (ABT of cell i−1,
                ' depth of cell i) to (ABT of cell i, depth of cell i+1), starting at i = 1.
                For BeamNo = 0 To aveArrFlg.Length - 1 Step 1
                    If aveArrFlg(BeamNo) = True Then
                        mPen.Color = colBeamIndex(BeamNo)
                        mPen.Width = 2
                        i = 1
                        ' Y軸最大底上限より水深が大きいばあい描画を抑止
                        Do Until mrR.depth_ADCP(i) > wPara.depAxisMax
                            ' The walk stops when the cell depth passes the depth axis top, at
                            ' cell NumberCell, past the end of depth_ADCP, at a negative depth, or
                            ' at an ABT value of 9999 or more.
                            If i = finalData.NumberCell Then Exit Do

                            If mrR.depth_ADCP.Length <= i Then Exit Do
                            ' Y軸水深が0の時
                            If mrR.depth_ADCP(i) < 0 Then Exit Do

                            '水深格納配列の値が数値でない場合

                            If mPos(BeamNo, m_fgcolor - 1, i) >= 9999 Then Exit Do

                            By = mPos(BeamNo, m_fgcolor - 1, i - 1) * Pxel
                            Ty = mrR.depth_ADCP(i) * Pyel
                            Bx1 = mPos(BeamNo, m_fgcolor - 1, i) * Pxel
                            By1 = mrR.depth_ADCP(i + 1) * Pyel
                            ' 描画
                            graphics.DrawLine(mPen, OrgX + By, OrgY + Ty, OrgX + Bx1, OrgY + By1)

                            i = i + 1
                        Loop
                    End If
                Next
            Else


                mPen.Color = Color.Black
                mPen.Width = 2

                ' MrResAve is rebuilt from scratch and grown by one element per cell with ReDim
                ' Preserve, so after cell i its upper bound is i + 1. Each cell's value is the
                ' mean over the checked beams; for example, beams 1 and 3 checked with values 4
                ' and 6 give 5.
                Erase pData.MrResAve

                For i = 1 To finalData.NumberCell
                    ArrCount = ArrCount + 1
                    ReDim Preserve pData.MrResAve(ArrCount + 1)
                    For b = 0 To 3  'ビーム回数 4 回
                        If aveArrFlg(b) Then
                            mrR.MrResAve(i) = mrR.MrResAve(i) + mPos(b, m_fgcolor - 1, i)
                            AveCount = AveCount + 1
                        End If
                    Next b
                    mrR.MrResAve(i) = mrR.MrResAve(i) / AveCount
                    AveCount = 0
                Next

                i = 1
                ' Y軸最大底上限より水深が大きいばあい描画を抑止
                Do Until mrR.depth_ADCP(i) >= wPara.depAxisMax
                    ' Segments here join (average of cell i, depth i) to (average of cell i+1,
                    ' depth i+1). The walk stops when depth i reaches the axis top, at NumberCell,
                    ' or when cell i+1 is past the end of depth_ADCP, beyond the axis top, or
                    ' negative.
                    If i = finalData.NumberCell Then Exit Do

                    If mrR.depth_ADCP.Length <= i + 1 Then Exit Do

                    If mrR.depth_ADCP(i + 1) > wPara.depAxisMax Then Exit Do
                    ' Y軸水深が0の時
                    If mrR.depth_ADCP(i + 1) < 0 Then Exit Do

                    By = mrR.MrResAve(i) * Pxel
                    Ty = mrR.depth_ADCP(i) * Pyel
                    Bx1 = mrR.MrResAve(i + 1) * Pxel
                    By1 = mrR.depth_ADCP(i + 1) * Pyel
                    ' 描画
                    graphics.DrawLine(mPen, OrgX + By, OrgY + Ty, OrgX + Bx1, OrgY + By1)

                    i = i + 1
                Loop

            End If

            mrR = Nothing
            ' The slot's turbidity profile is scaled by the turbidity axis. Segments join
            ' consecutive records 1..lenN and stop at the first record whose next depth exceeds
            ' the depth axis top. Example: len1 10 draws at most 9 segments.
            MultiValues = mData
            '
            ' 線の作成 (濁度)
            '
            If index_multi = 1 Then
                Pxel = LenX / wPara.turbAxisMax
                Pyel = LenY / wPara.depAxisMax
                mPen.Color = Color.FromArgb(&H80, 0, &H80)
                mPen.Width = 2
                For i = 1 To MultiValues.len1 - 1
                    ' Y軸最大底上限より水深が大きいばあい描画を抑止
                    If MultiValues.depth_Multi1(i + 1) > wPara.depAxisMax Then Exit For
                    By = MultiValues.turb_Multi1(i) * Pxel
                    Ty = MultiValues.depth_Multi1(i) * Pyel
                    Bx1 = MultiValues.turb_Multi1(i + 1) * Pxel
                    By1 = MultiValues.depth_Multi1(i + 1) * Pyel
                    ' 描画
                    graphics.DrawLine(mPen, OrgX + By, OrgY + Ty, OrgX + Bx1, OrgY + By1)
                Next

            ElseIf index_multi = 2 Then
                Pxel = LenX / wPara.turbAxisMax
                Pyel = LenY / wPara.depAxisMax
                mPen.Color = Color.FromArgb(&H80, 0, &H80)
                mPen.Width = 2
                For i = 1 To MultiValues.len2 - 1
                    ' Y軸最大底上限より水深が大きいばあい描画を抑止
                    If MultiValues.depth_Multi2(i + 1) > wPara.depAxisMax Then Exit For
                    By = MultiValues.turb_Multi2(i) * Pxel
                    Ty = MultiValues.depth_Multi2(i) * Pyel
                    Bx1 = MultiValues.turb_Multi2(i + 1) * Pxel
                    By1 = MultiValues.depth_Multi2(i + 1) * Pyel
                    ' 描画
                    graphics.DrawLine(mPen, OrgX + By, OrgY + Ty, OrgX + Bx1, OrgY + By1)
                Next
            ElseIf index_multi = 3 Then
                Pxel = LenX / wPara.turbAxisMax
                Pyel = LenY / wPara.depAxisMax
                mPen.Color = Color.FromArgb(&H80, 0, &H80)
                mPen.Width = 2
                For i = 1 To MultiValues.len3 - 1
                    ' Y軸最大底上限より水深が大きいばあい描画を抑止
                    If MultiValues.depth_Multi3(i + 1) > wPara.depAxisMax Then Exit For
                    By = MultiValues.turb_Multi3(i) * Pxel
                    Ty = MultiValues.depth_Multi3(i) * Pyel
                    Bx1 = MultiValues.turb_Multi3(i + 1) * Pxel
                    By1 = MultiValues.depth_Multi3(i + 1) * Pyel
                    ' 描画
                    graphics.DrawLine(mPen, OrgX + By, OrgY + Ty, OrgX + Bx1, OrgY + By1)
                Next
            End If

            MultiValues = Nothing
        Catch ex As Exception
            ' Any failure while drawing is only logged; whatever was drawn so far stays in the
            ' slot's bitmap.
            myFnc.WriteLog(ex)
        End Try


    End Sub
End Class
