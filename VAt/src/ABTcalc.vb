' Converts ADCP echo counts into a per-beam, per-ensemble, per-cell result array, ABTData, through
' a fixed chain of steps. Step1_SetConf loads constants and form parameters into pConf. Step2
' reads one ensemble's echo levels and cell depths into pData, and Step3 interpolates the
' temperature, salinity and turbidity profiles to each cell and derives sound speed. Step4
' computes slant ranges and converts counts to dB, and Step5 solves each cell's value by
' bisection. Each step reads arrays sized or filled by the one before, so the order is fixed, and
' each returns 0 or an error code (1000, 2000, 4000, 5000) that stops the driver. Cells are
' 1-based in pData and 0-based in ABTData, and 9999 marks a missing echo from Step2 through to the
' output.
Imports System.Math

Public Class ABTcalc

    ''' <summary>
    ''' Sensor number from 1 to 4, set by Step1_SetConf (default 1) and used as the 1-based index
    ''' into processData.Temp.
    ''' </summary>
    Private Shared _selectAns As Integer = 0 '計算に使うセンサ（1～4）

#Region "Main"

    ''' <summary>
    ''' Runs the whole chain for one ensemble; CurrentEns is 1-based, since every array access uses
    ''' CurrentEns - 1.
    ''' </summary>
    Public Shared Sub ABT_1dataOutput(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData, CurrentEns As Long)

        ' ABTData is allocated only while it is Nothing, so later calls write into the existing
        ' array whatever its size; dimension 0 covers beams 0 to 3, and the ensemble count matches
        ' the Echo source Step2 reads.
        If abtdata Is Nothing Then
            If _MainForm.CheckBox_Analysis_Average.Checked Then
                ReDim ABTData(4, AverageData.reTotalEnsNum - 1, finalData.NumberCell)  'ABTmark
            Else
                ReDim ABTData(4, TotalEnsNumNoAve - 1, finalData.NumberCell)  'ABTmark
            End If

        End If

        ' Runs on every call, so parameter edits on the form are picked up before the steps run.
        Step1_SetConf(pConf)

        Dim Rtn As Integer
        Try

            Rtn = 0

            ' Exit Try skips the remaining steps and lands in Finally with the nonzero code.
            Rtn = Step2_Read_1Data(pConf, pData, CurrentEns)
            If Rtn <> 0 Then
                Exit Try
            End If

            Rtn = Step3_soundvel(pConf, pData)
            If Rtn <> 0 Then
                Exit Try
            End If

            Rtn = Step4_countTodB_1data(pConf, pData)
            If Rtn <> 0 Then
                Exit Try
            End If

            Rtn = CInt(Step5_abss_1data(pConf, pData, CurrentEns))
            If Rtn <> 0 Then
                Exit Try
            End If

            If Not (cfg2.selectAve) Then '平均処理
                If cfg2.AveMove Then
                End If

            End If

        Finally

            ' Rtn is 0 after a full run, so the message appears only for the first failing step's
            ' code.
            If Rtn <> 0 Then
                MsgBox(My.Resources.MSGBOX_ABT_ERR1 & Rtn)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes every ensemble; the ReDim discards any earlier ABTData, so ensembles after a
    ''' failure keep the zeros from the ReDim.
    ''' </summary>
    Public Shared Sub ABT_ALLOutput(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData)

        ReDim ABTData(4, TotalEnsNum - 1, finalData.NumberCell)  'ABTmark

        Step1_SetConf(pConf)


        Dim Rtn As Integer
        Dim I_Order As Integer

        Try

            ' The loop counter is the 1-based ensemble number that Step2 and Step5 expect, and it
            ' is appended to the error message to show where the run stopped.
            For I_Order = 1 To TotalEnsNum

                Rtn = 0

                Rtn = Step2_Read_1Data(pConf, pData, I_Order)
                If Rtn <> 0 Then
                    Exit Try
                End If

                Rtn = Step3_soundvel(pConf, pData)
                If Rtn <> 0 Then
                    Exit Try
                End If

                Rtn = Step4_countTodB_1data(pConf, pData)
                If Rtn <> 0 Then
                    Exit Try
                End If

                Rtn = CInt(Step5_abss_1data(pConf, pData, I_Order))
                If Rtn <> 0 Then
                    Exit Try
                End If

            Next 'エンセンブルまでループ

        Finally

            If Rtn <> 0 Then
                MsgBox(My.Resources.MSGBOX_ABT_ERR1 & Rtn & "_" & I_Order)
            End If

        End Try

    End Sub
#End Region

#Region "ABT設定の読み込み"
    ''' <summary>
    ''' Fills pConf from fixed constants, the ABT form settings (AbtFormInfo) and processData; it
    ''' must run before Step2 to Step5, which read WS, PulseLen, Kc, Background and the solver
    ''' limits from here.
    ''' </summary>
    Public Shared Sub Step1_SetConf(ByRef pConf As TSediviewConf)

        ' Falls back to sensor 1 when either the form info or its ensemble setting is missing.
        If Not (AbtFormInfo Is Nothing) Then
            If Not (AbtFormInfo.Calibration_Multi_Ensemble Is Nothing) Then
                _selectAns = AbtFormInfo.Calibration_Multi_Ensemble
            Else
                _selectAns = 1
            End If
        Else
            _selectAns = 1
        End If


        Dim processData As processingDataClass = ClassGetData.GetProcessData()


        With pConf
            .IOTYPE = 1
            .CSVFILE1 = ""
            .CSVFILE2 = ""
            .OUTFILE = ""
            '20170908'グローバル変数に変更
            .vsa = 1449.2
            .vsb = 4.6
            .vsc = -0.055
            .vsd = 0.00029
            .PH = 8.8
            .TOKELVIN = 273.15
            .ADCPFREQ = AdcpFreq
            ' Step5 multiplies the water absorption by this value / 100, so 100 leaves it
            ' unchanged.
            .αw = AbtFormInfo.Parametor_SuikaiKyushuHoseiko.Value
            .WF = processData.BlankAfterTransmit / 100
            .PulseLen = processData.XmitPulseLength / 100

            ' WS is the cell size, scaled by 1/100 like the other processData distances here; it
            ' spaces the cell depths in Step2 and the ranges in Step4.
            .WS = processData.DepthCell / 100
            .PI = 3.1415926535897931
            ' One gain per beam (0 to 3), applied in Step4.
            ReDim .Kc(3)

            ' Truncates to three decimals: 0.45678 becomes 456.78, then 456, then 0.456. Int
            ' floors, so -0.4567 becomes -0.457.
            .Kc(0) = Int(AbtFormInfo.Parametor_RSSI_B1.Value * 1000) / 1000
            .Kc(1) = Int(AbtFormInfo.Parametor_RSSI_B2.Value * 1000) / 1000
            .Kc(2) = Int(AbtFormInfo.Parametor_RSSI_B3.Value * 1000) / 1000
            .Kc(3) = Int(AbtFormInfo.Parametor_RSSI_B4.Value * 1000) / 1000

            ReDim .Er(3)
            .Er(0) = 45
            .Er(1) = 45
            .Er(2) = 45
            .Er(3) = 45
            .Ka = 0.18
            .AsAs = AbtFormInfo.Parametor_Ryushikei.Value * 0.000001 '粒子の直径　m
            .ROs = 2700000
            .ROw = 1.0311999999999999E+6
            .vw = 0.0000008475879999999
            ' Bisection limits for Step5: at most CALMAX + 1 trials, stopping once the bracket
            ' half-width falls below CALFOCUS.
            .CALMAX = 1000
            .CALFOCUS = 10 ^ -4
            .S = AbtFormInfo.Parametor_SanranKeisu.Value '散乱係数
            ' 8.686 is 20 / ln 10, which converts attenuation in nepers to decibels in Step5.
            .DBN = 8.686
            .Ks = AbtFormInfo.Parametor_SystemTeisu.Value
            ' _selectAns is 1-based, so sensor 1 reads Temp(0).
            .Te = processData.Temp(_selectAns - 1) 'TPTのデータ指定

            .Tr = cfg1.valSensorDepth / 100

            .D = AbtFormInfo.Parametor_RayleighHoseiKeisu.Value / 1000
            ' Truncated to one decimal: 1.27 becomes 1.2. The same applies to UserConstant on the
            ' next line.
            .UserFactor = Int(AbtFormInfo.Parametor_UserKeisu.Value * 10) / 10
            .UserConstant = Int(AbtFormInfo.Parametor_Offset.Value * 10) / 10

            'Form9（詳細設定画面）にて指定した、観測濁度データの取り込み形式（1203対応）
            .WQprofileformat = "" _
                            & AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Header.ToString & "," _
                            & AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suishin.ToString & "," _
                            & AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Suion.ToString & "," _
                            & AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Enbun.ToString & "," _
                            & AbtFormInfo.Calibration_Detail_SuishitsuFileFormat_Dakudo.ToString

            .WQtimeformat = "" _
                            & AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Header.ToString & "," _
                            & AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suishin.ToString & "," _
                            & AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Suion.ToString & "," _
                            & AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Enbun.ToString & "," _
                            & AbtFormInfo.Calibration_Series_SuishitsuFileFormat_Dakudo.ToString

            .Background = AbtFormInfo.Parametor_BackGround.Value
        End With

    End Sub
#End Region

#Region "Step2_Read_1Data"
    ''' <summary>
    ''' Builds the cell depths and the four beam echo levels for one ensemble, both 1-based by cell;
    ''' index 0 is then filled from cell 1.
    ''' </summary>
    Public Shared Function Step2_Read_1Data(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData, CurrentEns As Long) As Integer

        Try
            Dim processData As processingDataClass = ClassGetData.GetProcessData()

            With pData
                ' The field lengn1 itself is the loop counter, and each pass grows depth_ADCP and
                ' Eint by one cell with ReDim Preserve.
                For .lengn1 = 1 To processData.NumberCell
                    ReDim Preserve .depth_ADCP(.lengn1)  'センサー深度
                    ReDim Preserve .Eint(3, .lengn1)  'レベルデータ
                    Select Case processData.LookingFirst
                        Case 1 '上向き
                            ' Upward-looking example: sensor depth 50, Bin1Distance 100 and WS 0.5
                            ' give cell 1 at 1.5 and cell 3 at 2.5. Any LookingFirst other than 1
                            ' or 2 leaves the depth at 0.
                            pData.depth_ADCP(pData.lengn1) = Math.Round(((cfg1.valSensorDepth + processData.Bin1Distance) / 100) + pConf.WS * (pData.lengn1 - 1), 2)

                        Case 2 '下向き
                            pData.depth_ADCP(pData.lengn1) = Math.Round((AbtFormInfo.Sensor_Hoko_1someSuishin.Value - pConf.WS * (pData.lengn1 - 1)), 2)

                    End Select


                    ' Reads the averaged echo when averaging is on and the raw echo otherwise,
                    ' matching the ensemble count ABT_1dataOutput used for ABTData.
                    If _MainForm.CheckBox_Analysis_Average.Checked = False Then               'ABTmark20190511
                        pData.Eint(0, pData.lengn1) = getEint(processData.Echo(0, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(1, pData.lengn1) = getEint(processData.Echo(1, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(2, pData.lengn1) = getEint(processData.Echo(2, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(3, pData.lengn1) = getEint(processData.Echo(3, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                    Else                                                            'ABTmark20190511
                        pData.Eint(0, pData.lengn1) = getEint(AverageData.Echo(0, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(1, pData.lengn1) = getEint(AverageData.Echo(1, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(2, pData.lengn1) = getEint(AverageData.Echo(2, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                        pData.Eint(3, pData.lengn1) = getEint(AverageData.Echo(3, CurrentEns - 1, pData.lengn1)) 'レベルデータ
                    End If
                Next

            End With
            'レベルの初期値を計算マニュアル通り追加
            pData.Eint(0, 0) = pData.Eint(0, 1) : pData.Eint(1, 0) = pData.Eint(1, 1) : pData.Eint(2, 0) = pData.Eint(2, 1) : pData.Eint(3, 0) = pData.Eint(3, 1)
            ' Anchors the profile at depth 0 with the values of its first sample, so Step3 holds
            ' those values constant between the surface and depth2(1).
            pData.depth2(0) = 0
            pData.torg(0) = pData.torg(1)
            pData.sorg(0) = pData.sorg(1)
            pData.turb(0) = pData.turb(1)
            ' A VB For loop leaves its counter at NumberCell + 1, so this returns lengn1 to the
            ' last cell index.
            pData.lengn1 -= 1
            Step2_Read_1Data = 0 'pData.lengn1中にセット

        Catch ex As Exception
            WriteLog(ex)
            Step2_Read_1Data = 1000
        End Try

    End Function
    ''' <summary>
    ''' Maps an echo of 0 to the 9999 missing marker; Step4 passes that marker on and Step5 writes
    ''' it to ABTData.
    ''' </summary>
    Private Shared Function getEint(Edata As Single)
        If Edata = 0 Then
            getEint = 9999
        Else
            getEint = Edata
        End If
    End Function

#End Region

#Region "Step3_soundvel"
    ''' <summary>
    ''' Interpolates the profile arrays (depth2, torg, sorg, turb, last index lengn2) to every cell
    ''' depth, index 0 included, and then computes sound speed per cell.
    ''' </summary>
    Public Shared Function Step3_soundvel(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer

        Try

            With pData

                ReDim .t(.lengn1)
                ReDim .S(.lengn1)
                ReDim .vs(.lengn1)
                ReDim .tur(.lengn1)

                For N_Order As Integer = 0 To .lengn1
                    ' Outside the profile's depth range the nearest end value is held; inside it
                    ' the matching interval is found by a linear scan.
                    If .depth_ADCP(N_Order) < .depth2(0) Then
                        .t(N_Order) = .torg(0)
                        .S(N_Order) = .sorg(0)
                        .tur(N_Order) = .turb(0)
                    ElseIf .depth_ADCP(N_Order) >= .depth2(.lengn2) Then
                        .t(N_Order) = .torg(.lengn2)
                        .S(N_Order) = .sorg(.lengn2)
                        .tur(N_Order) = .turb(.lengn2)
                    Else
                        Dim I_Order As Integer
                        For I_Order = 0 To .lengn2 - 1
                            ' Example: depth2 = 1 and 2 with torg = 10 and 12 gives a cell at 1.5
                            ' a temperature of 10 + 2 × 0.5 = 11. A zero-width interval never
                            ' matches, and if no interval matches, the values stay 0 from the
                            ' ReDim.
                            If .depth_ADCP(N_Order) >= .depth2(I_Order) And .depth_ADCP(N_Order) < .depth2(I_Order + 1) Then

                                Dim A_, b_, d_ As Double
                                A_ = .torg(I_Order)
                                b_ = (.torg(I_Order + 1) - .torg(I_Order)) / (.depth2(I_Order + 1) - .depth2(I_Order))
                                d_ = (.depth_ADCP(N_Order) - .depth2(I_Order))
                                .t(N_Order) = A_ + b_ * d_

                                A_ = .sorg(I_Order)
                                b_ = (.sorg(I_Order + 1) - .sorg(I_Order)) / (.depth2(I_Order + 1) - .depth2(I_Order))
                                d_ = (.depth_ADCP(N_Order) - .depth2(I_Order))
                                .S(N_Order) = A_ + b_ * d_

                                A_ = .turb(I_Order)
                                b_ = (.turb(I_Order + 1) - .turb(I_Order)) / (.depth2(I_Order + 1) - .depth2(I_Order))
                                d_ = (.depth_ADCP(N_Order) - .depth2(I_Order))
                                .tur(N_Order) = A_ + b_ * d_
                                Exit For
                            End If
                        Next
                    End If
                    ' Medwin's sound-speed equation. T = 10, S = 35 and depth 0 give 1449.2 + 46 -
                    ' 5.5 + 0.29 = 1489.99.
                    pData.vs(N_Order) = pConf.vsa + pConf.vsb * .t(N_Order) + pConf.vsc * .t(N_Order) ^ 2 + pConf.vsd * .t(N_Order) ^ 3 + (1.34 - 0.01 * .t(N_Order)) * (.S(N_Order) - 35) + 0.016 * .depth_ADCP(N_Order)

                Next

            End With

            Step3_soundvel = 0

        Catch ex As Exception
            WriteLog(ex)
            Step3_soundvel = 2000
        End Try

    End Function
#End Region

#Region "Step4_countTodB_1data"
    ''' <summary>
    ''' Computes each cell's slant range r and converts echo levels to dB as Kc × (level -
    ''' background), keeping 9999 for missing echoes.
    ''' </summary>
    Public Shared Function Step4_countTodB_1data(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer
        Dim I_Order As Integer
        Dim N_Order As Integer
        Dim NumberCells As Integer = UBound(pData.Eint, 2)

        ReDim pData.EIdb(3, NumberCells)
        Try

            Dim processData As processingDataClass = ClassGetData.GetProcessData()

            With pData

                ReDim .r(.lengn1)
                .r(0) = 0

                For I_Order = 1 To .lengn1
                    ' Scales the distance to the cell by local sound speed over 1475.1 and
                    ' projects it onto the 20° beam. Example: vs = 1475.1, Bin1Distance 100,
                    ' PulseLen = WS = 0.5 give r(1) = 1.125 / cos 20° ≈ 1.197.
                    .r(I_Order) = .vs(I_Order) / 1475.1 * (((processData.Bin1Distance / 100) + (pConf.PulseLen - pConf.WS) / 2) + (I_Order - 1) * pConf.WS + pConf.WS / 4) / Cos(20 * pConf.PI / 180)
                Next
                For N_Order = 0 To .lengn1              'センサーカウント
                    For I_Order = 0 To 3                'ビームカウント
                        If .Eint(I_Order, N_Order) = 9999 Then
                            .EIdb(I_Order, N_Order) = 9999
                        Else

                            If (AbtFormInfo.Parametor_BinaryWqCommand = True) Then '【設定】バイナリー出力コマンド
                                ' With the binary command setting on, the background is per beam
                                ' and per cell (beam index shifted by 1); otherwise one constant
                                ' from pConf is used.
                                .EIdb(I_Order, N_Order) = pConf.Kc(I_Order) * (.Eint(I_Order, N_Order) - RawData.WQBackground(I_Order + 1, N_Order)) '濁度値の計算
                            Else
                                .EIdb(I_Order, N_Order) = pConf.Kc(I_Order) * (.Eint(I_Order, N_Order) - pConf.Background) '濁度値の計算
                            End If

                        End If

                        ' r(0) is 0, so for cell 0 only beam 0 is converted, and beams 1 to 3 keep
                        ' the 0 from the ReDim.
                        If .r(N_Order) = 0 Then
                            Exit For
                        End If
                    Next
                Next

            End With

            Step4_countTodB_1data = 0
        Catch ex As Exception
            WriteLog(ex)
            Step4_countTodB_1data = 4000
        End Try
        '.EIdb(ビームカウント, センサーカウント)   ADCPから得られる反射強度

    End Function
#End Region

#Region "Step5_abss_1data"
    ''' <summary>
    ''' For each cell from nearest to farthest, computes water and particle attenuation terms and a
    ''' near-field correction, then bisects for R per beam and writes R × UserFactor + UserConstant
    ''' to MrRes and ABTData.
    ''' </summary>
    Public Shared Function Step5_abss_1data(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData, CurrentEns As Long)


        Dim I_Order As Integer
        Dim N_Order As Integer
        Dim O_Order As Integer

        Dim pahai, alpha_w, length1, d_dash, ks1, ks2, alpha As Double
        Dim n As Double

        ' Attenuation in dB accumulated per beam over the cells already solved; it starts at zero
        ' on every call, which is why cells must be solved in increasing order.
        Dim sum_EtR() As Double = New Double(3) {}
        Dim R_diff(,) As Double

        Dim R_0, R_1 As Double

        Dim temp, templ, temps As Double

        Dim number As Integer


        Try

            Dim processData As processingDataClass = ClassGetData.GetProcessData()
            Dim Eps As Single = processData.BT_Ave(CurrentEns - 1) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100) '海底エラーに使う（後未使用）

            Dim Cell_Max As Integer '最大セル数
            Cell_Max = 0
            With pData

                Cell_Max = processData.NumberCell

                ReDim .aw(Cell_Max)
                ReDim .fai(Cell_Max)

                ReDim .siguma_tueta(3, Cell_Max)

                ReDim .sum_tueta(3, Cell_Max)
                ReDim .sum_aw(3, Cell_Max)

                ReDim R_diff(Cell_Max, pConf.CALMAX)
                ReDim .MrRes(3, Cell_Max)

                For N_Order = 1 To Cell_Max              'センサーカウント

                    ' Beam 0 is tested for the 9999 marker here. When it is set, all four beams of
                    ' that cell are written as 9999.
                    If .EIdb(0, N_Order) <> 9999 Then       '反射強度が9999でない場合
                        ' Temperature-dependent relaxation term of the water absorption formula on
                        ' the next line.
                        pahai = 21.9 * (10 ^ (6 - 1520 / (273 + .t(N_Order))))

                        .aw(N_Order) = (pConf.ADCPFREQ / 91500) * ((1.86 * .S(N_Order) * pahai * pConf.ADCPFREQ / ((pahai ^ 2 + pConf.ADCPFREQ ^ 2))) + 2.68 * pConf.ADCPFREQ / pahai) * pConf.αw / 100

                        ' Wavenumber 2πf / c; the factor 1000 means ADCPFREQ is taken in kHz.
                        length1 = 2 * pConf.PI * pConf.ADCPFREQ * 1000 / .vs(N_Order)

                        ' Rayleigh-type scattering attenuation coefficient, proportional to k^4 ×
                        ' AsAs^3.
                        ks1 = pConf.Ka * length1 ^ 4 * pConf.AsAs ^ 3 / pConf.ROs

                        ' Equals √(ω / 2vw), the inverse viscous boundary layer thickness, which
                        ' feeds the viscous terms ks2 and n.
                        d_dash = (length1 * .vs(N_Order) / (2 * pConf.vw)) ^ 0.5

                        ks2 = 9 / (4 * d_dash * pConf.AsAs) * (1 + 1 / (d_dash * pConf.AsAs))

                        n = 0.5 * (1 + 9 / (2 * d_dash * pConf.AsAs))

                        alpha = pConf.ROs / pConf.ROw

                        alpha_w = length1 * (alpha - 1) ^ 2 / (2 * pConf.ROs) * (ks2 / (ks2 ^ 2 + (alpha + n) ^ 2))

                        ' rn = πD² / (4λ) with λ = vs / f, the near-field distance used in fai.
                        .rn = pConf.PI * (pConf.D ^ 2) * pConf.ADCPFREQ * 1000 / 4 / .vs(N_Order)

                        .fai(N_Order) = 20 * Log10((2 + 3.092 * .rn / .r(N_Order)) / 3.705)

                        ' fai is positive only while 3.092 × rn / r > 1.705, that is, for r below
                        ' about 1.81 rn; farther cells get 0.
                        If .fai(N_Order) < 0 Then
                            .fai(N_Order) = 0
                        End If


                        For I_Order = 0 To 3                'ビームカウント
                            If .EIdb(I_Order, N_Order) = 9999 Then
                                ABTData(I_Order, CurrentEns - 1, N_Order - 1) = 9999
                                Continue For
                            End If
                            ' Bracket from 0.00001 to 100000. Halving a half-width near 50000
                            ' until it drops below 1e-4 takes about 29 steps, well under CALMAX.
                            R_0 = 100000
                            R_1 = 0.00001

                            For O_Order = 0 To pConf.CALMAX
                                R_diff(N_Order, O_Order) = (R_1 + R_0) / 2
                                If (Abs((R_1 - R_0) / 2) < pConf.CALFOCUS) Then
                                    Exit For
                                End If

                                .sum_tueta(I_Order, N_Order) = 2 * (.r(N_Order) - .r(N_Order - 1)) * (pConf.DBN * (ks1 + alpha_w) * R_diff(N_Order, O_Order))
                                .sum_aw(I_Order, N_Order) = 2 * (.r(N_Order) - .r(N_Order - 1)) * .aw(N_Order)
                                ' Corrected level: dB echo plus near-field, 20 log10 r spreading,
                                ' two-way attenuation in this cell (particle terms scaled by the
                                ' trial R, water by aw) and in all shallower cells, minus Ks.
                                temp = .EIdb(I_Order, N_Order) + .fai(N_Order) + 20 * Log(.r(N_Order)) / Log(10) + .sum_tueta(I_Order, N_Order) + .sum_aw(I_Order, N_Order) + sum_EtR(I_Order) - pConf.Ks
                                number = O_Order
                                templ = Log(R_diff(N_Order, O_Order)) / Log(10)
                                temps = (templ - temp / pConf.S)

                                ' Seeks log10 R = temp / S. A positive difference means the trial
                                ' R is too large, so it becomes the upper bound.
                                If temps > 0 Then
                                    R_0 = R_diff(N_Order, O_Order)
                                ElseIf temps < 0 Then
                                    R_1 = R_diff(N_Order, O_Order)
                                Else
                                    Exit For
                                End If
                            Next

                            ' Adds this cell's two-way attenuation (at the final trial R) so
                            ' deeper cells of the same beam include it.
                            sum_EtR(I_Order) = sum_EtR(I_Order) + .sum_tueta(I_Order, N_Order) + .sum_aw(I_Order, N_Order)
                            .MrRes(I_Order, N_Order) = R_diff(N_Order, number) * pConf.UserFactor + pConf.UserConstant
                            ' Example: R = 20 with UserFactor 1.5 and UserConstant 2 stores 32.
                            ' ABTData's cell index is N_Order - 1 because it is 0-based.
                            ABTData(I_Order, CurrentEns - 1, N_Order - 1) = R_diff(N_Order, number) * pConf.UserFactor + pConf.UserConstant 'ABTmark

                        Next
                    Else    '反射強度が9999の場合
                        ABTData(0, CurrentEns - 1, N_Order - 1) = 9999
                        ABTData(1, CurrentEns - 1, N_Order - 1) = 9999
                        ABTData(2, CurrentEns - 1, N_Order - 1) = 9999
                        ABTData(3, CurrentEns - 1, N_Order - 1) = 9999
                    End If

                Next N_Order

            End With
            Step5_abss_1data = 0
            sum_EtR = Nothing
        Catch ex As Exception
            WriteLog(ex)
            Step5_abss_1data = 5000
        End Try


        Return Step5_abss_1data

    End Function
#End Region

#Region ""
    ''' <summary>
    ''' Draws the startup graphs: runs the turbidity read and axis setup, draws the temperature and
    ''' salinity graph, computes the ensemble typed in Text_Ans1, then sets the ABT axis only after
    ''' the results exist.
    ''' </summary>
    Public Shared Sub DrawInitialGraph()

        ' The text is converted implicitly to Long, so non-numeric text throws here.
        Dim pEns As Long = ABTForm.Text_Ans1.Text

        VAt.ABT.ReadDummyTurbidityData()
        VAt.ABTGraph_main.axisValue(pData, wPara)

        VAt.ABTGraph_main.Graph_tmp_sal(pData, wPara)
        VAt.ABTcalc.ABT_1dataOutput(pConf, pData, pEns)

        '水平軸を自動設定するならば算出値を、
        'そうでなければ指定された最大値を採用する。
        If (AbtFormInfo.Calibration_All_Check_XJikuJidoSettei = True) Then

            VAt.ABTGraph_main.axisABTValue(pData, wPara)

        Else

            VAt.ABTGraph_main.ManualAbtAxis(wPara)

        End If


    End Sub
#End Region

    ''' <summary>
    ''' Base-10 logarithm via natural logs: 0 gives negative infinity and a negative input gives
    ''' NaN.
    ''' </summary>
    Private Shared Function Log10(ByRef px As Double)
        Log10 = Log(px) / Log(10)
    End Function

End Class
