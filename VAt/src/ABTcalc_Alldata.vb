' Turns raw echo counts for four beams, per ensemble and cell, into per-cell values in
' mdlData.abtdata, through a fixed chain of steps called by ABT_ALLOutput. Step1 fills pConf from
' the analysis form and the processing data. Step2 loads the echo counts and cell depths into
' pData. Step3 derives temperature, salinity and sound speed per cell, and Step4 turns counts into
' dB with a slant range per cell. Step5 solves each cell by bisection. The average checkbox picks
' the ensemble count in steps 2, 4 and 5, so it must stay unchanged during a run; 9999 marks
' missing data throughout.
Option Explicit On

Public Class ABTcalc_Alldata


    '''<param name="pConf">[inout] configure data.Need to set in this fucntion</param>
    '''<param name="pData">[inout] input data</param>
    Public Shared Sub ABT_ALLOutput(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData)

        ' Holds each step's return code: 0 means success and the step's own code (1000, 2000,
        ' 4000, 5000) means failure; the Finally block reads it to decide whether to report.
        Dim bcalc As Integer

        ' Called outside the Try, so an exception here reaches the caller directly and shows no
        ' message box.
        Call Step1_SetConfAll(pConf)

        Try
            bcalc = 0
            bcalc = Step2_Read_ALLData(pConf, pData)
            If bcalc <> 0 Then Exit Sub

            bcalc = Step3_soundvel_ALL(pConf, pData)
            If bcalc <> 0 Then Exit Sub

            bcalc = Step4_count_db_Alldata(pConf, pData)
            If bcalc <> 0 Then Exit Sub

            bcalc = Step5_abss_ALLdata(pConf, pData)

        Finally
            ' Finally also runs after each Exit Sub, so the message shows the failing step's code;
            ' for example, a failure in Step3 shows 2000 and the later steps are skipped.
            If bcalc <> 0 Then

                MsgBox(My.Resources.MSGBOX_ABT_ERR1 & bcalc)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Conf data :the value of Parameter1 form is inputed to pConf
    ''' </summary>
    ''' <param name="pConf"></param>
    Public Shared Sub Step1_SetConfAll(ByRef pConf As TSediviewConf)

        ' One temperature per ensemble; it is filled from processData.Temp in the loop near the
        ' end of this method.
        ReDim pConf.TeAll(Pblc.TotalEnsNum - 1)

        Dim processData As processingDataClass = ClassGetData.GetProcessData()
        Dim i As Integer

        With pConf

            .IOTYPE = 1         'Needless
            .CSVFILE1 = ""      'Needless
            .CSVFILE2 = ""      'Needless
            .OUTFILE = ""       'Needless

            ' vsa to vsd are the constant and the temperature coefficients of the sound speed
            ' polynomial evaluated in Step3_soundvel_ALL.
            .vsa = 1449.2       'Needless
            .vsb = 4.6          'Needless
            .vsc = -0.055       'Needless
            .vsd = 0.00029      'Needless
            .PH = 8.8           'Needless
            .TOKELVIN = 273.15  'Needless

            .ADCPFREQ = Pblc.AdcpFreq  'fixed

            .αw = Pblc.AbtFormInfo.Parametor_SuikaiKyushuHoseiko.Value

            ' Processing values are divided by 100, so a raw 50 becomes 0.5; WS is also the step
            ' between cell depths in Step2 and between ranges in Step4.
            .WF = (processData.BlankAfterTransmit / 100)                               'fixed
            .PulseLen = (processData.XmitPulseLength / 100)                           'fixed

            Dim sngDepthCELL As Single
            sngDepthCELL = processData.DepthCell
            .WS = (sngDepthCELL / 100)                            'fixed

            .PI = System.Math.PI

            ReDim .Kc(3)
            ' Int floors, so these keep three decimals rounded toward negative infinity: 0.45678
            ' gives 0.456 and -0.45678 gives -0.457.
            .Kc(0) = Int(Pblc.AbtFormInfo.Parametor_RSSI_B1.Value * 1000) / 1000
            .Kc(1) = Int(Pblc.AbtFormInfo.Parametor_RSSI_B2.Value * 1000) / 1000
            .Kc(2) = Int(Pblc.AbtFormInfo.Parametor_RSSI_B3.Value * 1000) / 1000
            .Kc(3) = Int(Pblc.AbtFormInfo.Parametor_RSSI_B4.Value * 1000) / 1000

            ReDim .Er(3)                                            'fixed
            .Er(0) = 45.0
            .Er(1) = 45.0
            .Er(2) = 45.0
            .Er(3) = 45.0

            .Ka = 0.18

            ' The form value is scaled by 1e-6, so 100 becomes 0.0001; Step5 uses it to the first
            ' and third powers in the scattering terms.
            .AsAs = Pblc.AbtFormInfo.Parametor_Ryushikei.Value * 0.000001
            .ROs = 2.7 * 1000 * 1000
            .ROw = 1.0312 * 1000 * 1000
            .vw = 8.475879999999999E-07

            ' CALMAX caps the bisection loop in Step5 and sizes the second dimension of its work
            ' array; CALFOCUS is the half-width at which the bisection stops.
            .CALMAX = 1000

            .CALFOCUS = 0.0001
            .S = Pblc.AbtFormInfo.Parametor_SanranKeisu.Value

            .DBN = 8.686

            .Ks = Pblc.AbtFormInfo.Parametor_SystemTeisu.Value

            ' Sensor depth divided by 100; Step2 uses it as the depth of cell 0.
            .Tr = (mdlData.cfg1.valSensorDepth / 100)           'fixed 

            .D = Pblc.AbtFormInfo.Parametor_RayleighHoseiKeisu.Value / 1000 '係数 

            ' Int floors to one decimal, so 1.27 gives 1.2; the two values scale and offset each
            ' result in Step5.
            .UserFactor = Int(Pblc.AbtFormInfo.Parametor_UserKeisu.Value * 10) / 10
            .UserConstant = Int(Pblc.AbtFormInfo.Parametor_Offset.Value * 10) / 10


            ' A failure here is only logged, and the method goes on to set Background, so pConf is
            ' always returned.
            Try
                For i = 0 To Pblc.TotalEnsNum - 1
                    .TeAll(i) = processData.Temp(i)
                Next
                ReDim mdlData.pData.MrResAve(processData.NumberCell)
            Catch ex As Exception
                myFnc.WriteLog(ex)
            End Try

            .Background = Pblc.AbtFormInfo.Parametor_BackGround.Value

        End With
    End Sub
    ''' <summary>
    ''' return 0 when successful ending.else return error code
    ''' </summary>
    ''' <param name="pConf"></param>
    ''' <param name="pData"></param>
    ''' <returns></returns>
    Public Shared Function Step2_Read_ALLData(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer

        Dim j As Integer
        Dim endcnt As Long

        Try

            Dim processData As processingDataClass = ClassGetData.GetProcessData()

            ' Unchecked reads the raw echo from processData; checked reads Pblc.AverageData, whose
            ' ensemble count can differ.
            If Not _MainForm.CheckBox_Analysis_Average.Checked Then
                ReDim pData.beam(3, Pblc.TotalEnsNum - 1, processData.NumberCell)
                endcnt = Pblc.TotalEnsNum - 1
            Else
                ReDim pData.beam(3, Pblc.AverageData.reTotalEnsNum - 1, processData.NumberCell)
                endcnt = Pblc.AverageData.reTotalEnsNum - 1
            End If

            With pData

                Dim k As Integer
                Dim EndCnt2 As Integer

                'Loading the depth from pData array(SV1.depth_ADCP(k)) 
                For j = 0 To endcnt

                    ' lengn1 restarts at 1 for each ensemble, so depth_ADCP and Eint are rebuilt
                    ' with the same values each pass; after the loop it is one past NumberCell.
                    .lengn1 = 1
                    EndCnt2 = processData.NumberCell
                    Do Until (.lengn1 > EndCnt2)
                        ReDim Preserve .depth_ADCP(.lengn1)
                        ' Eint is only sized here, never filled; Step4 takes its upper bound as
                        ' the cell count.
                        ReDim Preserve .Eint(3, .lengn1)

                        Select Case processData.LookingFirst

                            ' Case 1 counts down from the sensor, for example sensor 50, bin-1
                            ' distance 100 and WS 0.5 give cell 3 a depth of 1.5 + 1.0 = 2.5. Case
                            ' 2 subtracts from a form height; any other value leaves the depth at
                            ' 0.
                            Case 1
                                .depth_ADCP(.lengn1) = _
                                    Math.Round(((mdlData.cfg1.valSensorDepth + processData.Bin1Distance) / 100) + (pConf.WS * (.lengn1 - 1)), 2)

                            Case 2
                                'Depth from Sensor Height of ADCP 
                                .depth_ADCP(.lengn1) = _
                                    Math.Round(myFnc.GetNullableSingleValue(Pblc.AbtFormInfo.Sensor_Hoko_1someSuishin) - (pConf.WS * (.lengn1 - 1)), 2)

                        End Select

                        If Not _MainForm.CheckBox_Analysis_Average.Checked Then
                            ' getEint turns a zero count into the 9999 missing marker.
                            .beam(0, j, .lengn1) = getEint(processData.Echo(0, j, .lengn1))
                            .beam(1, j, .lengn1) = getEint(processData.Echo(1, j, .lengn1))
                            .beam(2, j, .lengn1) = getEint(processData.Echo(2, j, .lengn1))
                            .beam(3, j, .lengn1) = getEint(processData.Echo(3, j, .lengn1))
                        Else
                            .beam(0, j, .lengn1) = getEint(Pblc.AverageData.Echo(0, j, .lengn1))
                            .beam(1, j, .lengn1) = getEint(Pblc.AverageData.Echo(1, j, .lengn1))
                            .beam(2, j, .lengn1) = getEint(Pblc.AverageData.Echo(2, j, .lengn1))
                            .beam(3, j, .lengn1) = getEint(Pblc.AverageData.Echo(3, j, .lengn1))
                        End If

                        .lengn1 = .lengn1 + 1
                    Loop

                Next

                ' Cell 0 takes cell 1's counts, so index 0 holds a real value.
                For j = 0 To endcnt
                    .beam(0, j, 0) = .beam(0, j, 1)
                    .beam(1, j, 0) = .beam(1, j, 1)
                    .beam(2, j, 0) = .beam(2, j, 1)
                    .beam(3, j, 0) = .beam(3, j, 1)

                Next

                'set the point 0,0 from the point 1,1
                .depth_ADCP(0) = (0.0 + pConf.Tr)
                ' depth2, torg, sorg and turb must already hold at least two entries each; only
                ' index 0 is written here, taken from index 1.
                .depth2(0) = 0.0
                .torg(0) = .torg(1)
                .sorg(0) = .sorg(1)
                .turb(0) = .turb(1)

                'for unite the number of average data & no average data.
                .lengn1 = .lengn1 - 1
            End With
            ' Success returns 0; any exception is logged and returns 1000.
            Step2_Read_ALLData = 0

        Catch ex As Exception
            myFnc.WriteLog(ex)
            Step2_Read_ALLData = 1000
        End Try

    End Function
    Public Shared Function Step3_soundvel_ALL(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer

        Try

            With pData
                Dim j As Integer
                Dim k As Integer
                Dim x0 As Double
                Dim a As Double
                Dim b As Double

                ReDim .t(.lengn1)
                ReDim .S(.lengn1)
                ReDim .vs(.lengn1)

                'Mashing the array of the .dept_ADCP and .dpth2
                'Nearest points techniques
                For j = 0 To .lengn1
                    ' Depths above the profile take the first sample and those at or below its end
                    ' take the last; between them, t and S are interpolated linearly on the
                    ' bracketing depth2 pair. For example, depth2 1 and 3 with torg 10 and 14 give
                    ' t = 12 at depth 2.
                    If (.depth_ADCP(j) < pData.depth2(0)) Then
                        .t(j) = .torg(0)
                        .S(j) = .sorg(0)
                    ElseIf (.depth_ADCP(j) >= pData.depth2(pData.lengn2)) Then
                        .t(j) = .torg(.lengn2)
                        .S(j) = .sorg(.lengn2)
                    Else
                        For k = 0 To .lengn2 - 1
                            'the array of the .dept_ADCP is Between the array of the .depth
                            If (.depth_ADCP(j) >= .depth2(k) And .depth_ADCP(j) < .depth2(k + 1)) Then
                                x0 = .torg(k)
                                a = (.torg(k + 1) - .torg(k)) / (.depth2(k + 1) - .depth2(k))
                                b = .depth_ADCP(j) - .depth2(k)
                                .t(j) = x0 + a * b

                                x0 = .sorg(k)
                                a = (.sorg(k + 1) - .sorg(k)) / (.depth2(k + 1) - .depth2(k))
                                b = .depth_ADCP(j) - .depth2(k)
                                .S(j) = x0 + a * b
                                Exit For
                            End If

                        Next

                    End If
                    ' For t = 10, S = 35 and depth 0: 1449.2 + 46 - 5.5 + 0.29 + 0 + 0 = 1489.99.
                    .vs(j) = pConf.vsa + pConf.vsb * .t(j) + pConf.vsc * .t(j) ^ 2 + pConf.vsd * .t(j) ^ 3 + (1.34 - 0.01 * .t(j)) * (.S(j) - 35.0) + 0.016 * .depth_ADCP(j)
                Next

            End With
            Step3_soundvel_ALL = 0

        Catch ex As Exception
            Call myFnc.WriteLog(ex)
            Step3_soundvel_ALL = 2000
        End Try

    End Function
    Public Shared Function Step4_count_db_Alldata(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer

        Dim i As Integer
        Dim j As Long
        Dim k As Integer
        Dim l As Integer
        Dim endcnt As Long

        ' After Step2 this is NumberCell. EIdbALL's ensemble index runs from 1 to endcnt + 1,
        ' leaving ensemble 0 unused.
        l = UBound(pData.Eint, 2)  'Max length of data
        If Not _MainForm.CheckBox_Analysis_Average.Checked Then

            endcnt = Pblc.TotalEnsNum - 1

        Else

            endcnt = Pblc.AverageData.reTotalEnsNum - 1

        End If

        ReDim pData.EIdbALL(3, endcnt + 1, l)

        Try

            With pData
                ReDim .r(.lengn1)

                .r(0) = 0.0
                For i = 1 To .lengn1
                    ' Slant range along a beam at 20 degrees, scaled by vs/1475.1. With WF,
                    ' PulseLen and WS all 0.5, i = 1 and vs = 1475.1: (0.5 + 0 + 0.5 + 0.125) /
                    ' 0.9397 ≈ 1.197.
                    .r(i) = (.vs(i) / 1475.1) * (pConf.WF + ((pConf.PulseLen - pConf.WS) / 2.0) + (i * pConf.WS) + (pConf.WS / 4.0)) / Math.Cos(20.0 * pConf.PI / 180.0)
                Next

                For j = 1 To endcnt + 1
                    For k = 0 To .lengn1
                        For i = 0 To 3
                            ' 9999 passes through unchanged; otherwise Kc times the count minus
                            ' the background, either per beam and cell from WQBackground (beam
                            ' index shifted by one) or the single form value. For example, 0.45 ×
                            ' (100 − 40) = 27.
                            If (.beam(i, j - 1, k) = 9999) Then
                                .EIdbALL(i, j, k) = 9999
                            ElseIf Pblc.AbtFormInfo.Parametor_BinaryWqCommand Then
                                .EIdbALL(i, j, k) = pConf.Kc(i) * (.beam(i, j - 1, k) - Pblc.RawData.WQBackground(i + 1, k))
                            Else
                                .EIdbALL(i, j, k) = pConf.Kc(i) * (.beam(i, j - 1, k) - pConf.Background)
                            End If

                            ' r(0) is 0, so at cell 0 the beam loop stops after beam 0 and beams 1
                            ' to 3 of that cell stay 0.
                            If .r(k) = 0 Then
                                Exit For
                            End If
                        Next
                    Next

                Next

            End With

            Step4_count_db_Alldata = 0

        Catch ex As Exception
            Call myFnc.WriteLog(ex)
            Step4_count_db_Alldata = 4000
        End Try


    End Function
    Public Shared Function Step5_abss_ALLdata(ByRef pConf As TSediviewConf, ByRef pData As TSediviewData) As Integer

        Dim i As Integer
        Dim k As Integer
        Dim k0 As Integer
        Dim mx As Integer
        Dim c1 As Double
        Dim c2 As Double
        Dim c3 As Double
        Dim nn As Double
        Dim nw As Double
        Dim psi2 As Double
        Dim kr As Double
        Dim turb(,) As Double
        Dim tlow As Double
        Dim thigh As Double
        Dim fmid As Double
        Dim m As Integer = 0
        Dim endcnt As Long

        If Not _MainForm.CheckBox_Analysis_Average.Checked Then
            'TotalEnsNum is Replacement the PBlc.AdcpInfo.TotalEnsNumber
            endcnt = Pblc.TotalEnsNum - 1

        Else

            ' The Average form Get the data
            endcnt = Pblc.AverageData.reTotalEnsNum - 1

        End If

        ' Results are written at m − 1 and i − 1, so the 1-based ensemble and cell indexes used
        ' here shift down by one in abtdata.
        ReDim mdlData.abtdata(4, endcnt + 1, Pblc.finalData.NumberCell)
        Try

            Dim Processdata As processingDataClass = ClassGetData.GetProcessData()

            With pData

                ReDim .aw(.lengn1)
                ReDim .fai(.lengn1)

                'For averaging
                ReDim .siguma_tueta(3, .lengn1)
                ReDim .sum_tueta(3, .lengn1)
                ReDim .sum_aw(3, .lengn1)

                ReDim turb(.lengn1, pConf.CALMAX)
                ReDim .MrRes(3, .lengn1)

                For m = 1 To endcnt + 1

                    ' Declared inside the loop and erased at its end, so each ensemble starts at
                    ' zero; within an ensemble it adds up the two-way losses of the cells nearer
                    ' the sensor, per beam.
                    Dim StockMultiRes(3) As Double  'Stock summary of MultiRes data for averaging

                    For i = 1 To .lengn1

                        ' Beam 0 is tested here for the 9999 marker, the other beams each in their own
                        ' pass below. When beam 0 is missing, all four beams are written as 9999.
                        If (.EIdbALL(0, m, i) <> 9999) Then
                            'sound speed correction
                            c1 = 21.9 * (10.0 ^ (6.0 - 1520.0 / (273.0 + .t(i))))
                            ' Water absorption from frequency, salinity and temperature, scaled by
                            ' the form factor αw and divided by 100.
                            .aw(i) = pConf.ADCPFREQ / 91500.0 * (1.86 * .S(i) * c1 * pConf.ADCPFREQ /
                                (c1 ^ 2 + pConf.ADCPFREQ ^ 2) + 2.68 * pConf.ADCPFREQ / c1) * pConf.αw / 100

                            ' c1 is the acoustic wavenumber; c2 and psi2 are
                            ' per-unit-concentration attenuation terms from the particle size and
                            ' densities, and they depend only on the cell, not on the beam.
                            c1 = 2.0 * pConf.PI * pConf.ADCPFREQ * 1000.0 / .vs(i)  'depends on middle flequency frequency
                            c2 = pConf.Ka * (c1 ^ 4) * (pConf.AsAs ^ 3) / pConf.ROs
                            c3 = (c1 * .vs(i) / (2.0 * pConf.vw)) ^ 0.5
                            nn = 9.0 / (4.0 * c3 * pConf.AsAs) * (1.0 + 1.0 / (c3 * pConf.AsAs))
                            nw = 0.5 * (1.0 + 9.0 / (2.0 * c3 * pConf.AsAs))
                            kr = pConf.ROs / pConf.ROw
                            psi2 = c1 * ((kr - 1) ^ 2) / (2.0 * pConf.ROs) * (nn / (nn ^ 2 + (kr + nw) ^ 2))
                            ' The near-field correction fai uses rn over the range r(i) and is
                            ' clipped to 0 when negative.
                            .rn = pConf.PI * pConf.D ^ 2 * pConf.ADCPFREQ * 1000.0 / 4.0 / .vs(i)
                            .fai(i) = 20 * Log10((2.0 + 3.092 * .rn / .r(i)) / 3.705)
                            If (.fai(i) < 0) Then
                                .fai(i) = 0.0
                            End If

                            For k = 0 To 3  'bins
                                If (.EIdbALL(k, m, i) = 9999) Then
                                    abtdata(k, m - 1, i - 1) = 9999
                                    Continue For
                                End If

                                ' tlow holds the upper end of the search and thigh the lower end.
                                ' fmid > 0 moves the upper end down to the midpoint, fmid < 0
                                ' moves the lower end up, and an exact zero stops the search.
                                tlow = 100000.0
                                thigh = 0.00001
                                For mx = 0 To pConf.CALMAX

                                    turb(i, mx) = (thigh + tlow) / 2.0 'fmid

                                    If (Math.Abs(thigh - tlow) / 2.0) < pConf.CALFOCUS Then
                                        Exit For
                                    End If

                                    'tueta for sumation of took place loss 
                                    .sum_tueta(k, i) = 2.0 * (.r(i) - .r(i - 1)) * (pConf.DBN * (c2 + psi2) * turb(i, mx)) 'beampattern correction
                                    ' The loss added by this cell depends on the trial value
                                    ' itself, so the equation is solved implicitly by bisection
                                    ' rather than in closed form.
                                    .sum_aw(k, i) = 2.0 * (.r(i) - .r(i - 1)) * .aw(i)

                                    fmid = Math.Log(turb(i, mx)) / Math.Log(10.0) - (.EIdbALL(k, m, i) + .fai(i) + 20.0 * Math.Log(.r(i)) / Math.Log(10.0) + .sum_tueta(k, i) + .sum_aw(k, i) + StockMultiRes(k) - pConf.Ks) / pConf.S
                                    ' When the half-width test exits first, k0 still points to the
                                    ' previous midpoint, so the result is the last midpoint for
                                    ' which fmid was evaluated.
                                    k0 = mx

                                    If (fmid > 0) Then
                                        tlow = turb(i, mx)
                                    ElseIf (fmid < 0) Then
                                        thigh = turb(i, mx)
                                    Else
                                        Exit For
                                    End If
                                Next
                                ' The loss of this cell is carried into the next, deeper cell of
                                ' the same beam.
                                StockMultiRes(k) = StockMultiRes(k) + .sum_tueta(k, i) + .sum_aw(k, i)
                                ' For example, a solved value of 0.2 with factor 1.5 and constant
                                ' 0.1 gives 0.4.
                                abtdata(k, m - 1, i - 1) = turb(i, k0) * pConf.UserFactor + pConf.UserConstant

                            Next
                        Else
                            ' When beam 0 is missing, all four beams of this cell are marked
                            ' missing, whatever their own counts.
                            abtdata(0, m - 1, i - 1) = 9999
                            abtdata(1, m - 1, i - 1) = 9999
                            abtdata(2, m - 1, i - 1) = 9999
                            abtdata(3, m - 1, i - 1) = 9999
                        End If
                    Next
                    Erase StockMultiRes
                Next

            End With

            Step5_abss_ALLdata = 0

        Catch ex As Exception
            Call myFnc.WriteLog(ex)
            Step5_abss_ALLdata = 5000
        End Try

    End Function

    ''' <summary>
    ''' Only an exact zero is treated as missing; every other count is returned as given.
    ''' </summary>
    Private Shared Function getEint(ByVal Edata As Single)

        If (Edata = 0) Then
            getEint = 9999
        Else
            getEint = Edata
        End If

    End Function
    ''' <summary>
    ''' Base-10 logarithm taken as the ratio of natural logarithms.
    ''' </summary>
    Private Shared Function Log10(ByRef px As Double) As Object

        Log10 = Math.Log(px) / Math.Log(10)

    End Function

End Class
