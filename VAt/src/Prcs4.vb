' Finishes processing of the shared final dataset. FinalProcessing runs CalcAverageData, which
' picks one averaging mode from the cfg2 flags, optionally adds a moving average, then blanks
' cells hit by side-lobe interference. It next copies recalculated latitude and longitude arrays
' from Prcs2 into Pblc.finalData for each position source present. Last, ClearCalcData releases
' the working fields. The two side-lobe routines apply one threshold rule, one to AverageData and
' one to per-ensemble data, and 9999 marks a missing or removed value throughout.
Imports VAt.VariableList
Imports VAt.RingBuffer

Partial Public Class Prcs4
    Public Shared extraNumBTave As Integer        'ADCP データとADCP・ADV データの比較データ数(for BT)
    Public Shared extraNumGGAave As Integer       'ADCP データとADCP・ADV データの比較データ数(for GGA)
    Public Shared WaterLevelOffset_m As Single    'm

    Public Shared Sub FinalProcessing()
        With Pblc.finalData
            ' Averaging and side-lobe removal run first, before ClearCalcData at the end resets
            ' finalData's working fields.
            CalcAverageData(Pblc.finalData)
            ' Each copy block runs only when its source was present; otherwise the target arrays
            ' keep whatever they already held.
            If Pblc.HasInternalGGAData Then
                myFnc.CopyArrayData(Prcs2.recalc_inGgaLat, .InternalGgaLat)  '共通座標系のGPS座標(for内蔵GPS座標)
                myFnc.CopyArrayData(Prcs2.recalc_inGgaLog, .InternalGgaLog)
            End If
            If Pblc.HasExternalGGAData Then
                myFnc.CopyArrayData(Prcs2.recalc_GgaLat, .GgaLat)  '共通座標系のGPS座標(for外部GPS座標)
                myFnc.CopyArrayData(Prcs2.recalc_GgaLog, .GgaLog)
            End If
            ' VTG and bottom-track tracks are copied only when some GGA data exists as well as
            ' their own data; And evaluates both flags.
            If Pblc.HasGGAsomething And Pblc.HasAnyVTGData Then
                myFnc.CopyArrayData(Prcs2.recalc_VTGLat, .VTGLat)  '共通座標系のGPS座標(for内蔵GPS座標)
                myFnc.CopyArrayData(Prcs2.recalc_VTGLog, .VTGLog)
            End If
            If Pblc.HasGGAsomething And Pblc.HasBottomTrackData Then
                myFnc.CopyArrayData(Prcs2.recalc_BTLat, .BTLat)  '共通座標系のGPS座標(for内蔵GPS座標)
                myFnc.CopyArrayData(Prcs2.recalc_BTLog, .BTLog)
            End If

            ClearCalcData(Pblc.finalData)

        End With
    End Sub
    ''' <summary>
    ''' Does nothing when given Nothing. Otherwise it sets the counters and maxima to 0 and drops
    ''' the arrays by setting them to Nothing; the caller's reference itself is left in place.
    ''' </summary>
    Private Shared Sub ClearCalcData(ByRef prcData As processingDataClass)
        If prcData Is Nothing Then
            Exit Sub
        End If

        With prcData
            .Max_ = 0
            .E_Max_ = 0

            .Data_Total = 0
            .E_Data_Total = 0

            .Hindo_Max = 0
            .D_Hindo_Max = 0
            .E_Hindo_Max = 0

            .Hindo = Nothing
            .Hindo = Nothing
            .D_Hindo = Nothing
            .D_Hindo = Nothing
            .PG4_Hindo = Nothing
            .PG4_Hindo = Nothing
            .C_Hindo = Nothing
            .C_Hindo = Nothing
            .E_Hindo = Nothing
            .E_Hindo = Nothing

            .Vave = 0
            .E_Vave = 0

            .Yuukou_data = 0
            .D_Yuukou_data = 0
            .PG4_YuukouData = 0
            .C_Yuukou_data = 0
            .E_Yuukou_data = 0

            .PG4_N = 0
            .C_N = 0
            .E_N = 0

            .DegNoise_Max = 0

            .ErrorHold = 0
            .S_hold = 0
            .DegS_hold = 0

            .HVel = Nothing
            .HVel = Nothing
            .HRyukou = Nothing
            .HRyukou = Nothing
            .BTBeamVel = Nothing
            .BTBeamVel = Nothing
            .BTBeamRyukou = Nothing
            .BTBeamRyukou = Nothing
            .Echo_Ave = Nothing
            .Echo_Ave = Nothing
            .calcBT_VelN = Nothing
            .calcBT_VelN = Nothing
            .calcBT_VelE = Nothing
            .calcBT_VelE = Nothing
            .Bin1Distance2 = 0
            .BeamZ = Nothing
            .BeamZ = Nothing
            .BeamErr = Nothing
            .BeamErr = Nothing
            .BTBeamX = Nothing
            .BTBeamX = Nothing
            .BTBeamY = Nothing
            .BTBeamY = Nothing
            .BTE = Nothing
            .BTE = Nothing
            .BTN = Nothing
            .BTN = Nothing
            .ΣBTN = Nothing
            .ΣBTN = Nothing
            .ΣBTN_abs = Nothing
            .ΣBTN_abs = Nothing
            .BTDir1 = Nothing
            .BTDir1 = Nothing
            .GGADir1 = Nothing
            .GGADir1 = Nothing
            .M_BTdis = Nothing                      'm
            .M_BTdis = Nothing                         'm
            .M_BTdis_N = Nothing                    'm
            .M_BTdis_N = Nothing                       'm
            .M_BTdis_E = Nothing                    'm
            .M_BTdis_E = Nothing                       'm
            .M_ΣBTdis = Nothing                     'm
            .M_ΣBTdis = Nothing
            .M_ΣBTdis_N = Nothing
            .M_ΣBTdis_N = Nothing
            .M_ΣBTdis_E = Nothing
            .M_ΣBTdis_E = Nothing
            .M_ΣBTdis_org = Nothing                 'm
            .M_ΣBTdis_org = Nothing

        End With
    End Sub


    ' 期間平均C
    '      Output:
    '   Name        I/O     Type            Contents
    '               O       double          .Vave       平均速度
    '               O       double          .Yuukou_data平均速度の有効データ数
    ' -------------------------------------------------------------------------
    Public Shared Sub CalcAverageData(prcData As processingDataClass)
        ' ---------------------------------------------------- [Initialize] 
        If AverageData IsNot Nothing Then myFnc.ClearAverageData(AverageData)
        ' ------------------------------------------------（計測期間の検索）
        If cfg2.selectAve = True Then
            ' Distance averaging is only possible with bottom track or GGA data. If both are
            ' missing while Distance is selected, the form and cfg2 are switched to Box averaging
            ' so the branch below takes the box path.
            If HasBottomTrackData = False And HasGGAsomething = False AndAlso _MainForm.RadioButton_Average_Distance.Checked = True Then
                _MainForm.RadioButton_Average_Box.Checked = True
                cfg2.AveDistance = False
                cfg2.AveBox = True
            End If

            ' Only the first true flag is used: AveBox before AveTime before AveDistance. AveTime
            ' with neither sub-flag set computes nothing.
            If cfg2.AveBox = True Then ' Boxタイプ平均
                CalcBoxAverage(prcData)
            ElseIf cfg2.AveTime = True Then
                If cfg2.AveStartImmediately = True Then '１個目で平均結果
                    CalcTimeAve1(prcData)
                ElseIf cfg2.AveEveryHourly = True Then
                    CalcTimeAve2(prcData)
                End If
            ElseIf cfg2.AveDistance = True Then
                Dim aveDistance As Double
                ' The distance must parse as a number and be non-zero. For "0" or non-numeric
                ' text, no distance average is made.
                If Double.TryParse(_MainForm.TextBox_Average_Distance.Text, aveDistance) AndAlso aveDistance <> 0 Then
                    CalcKyoriAverage(prcData)   'Ver4.3.15
                End If
            End If
        End If

        ' The moving average depends only on AveMove, not on selectAve, and runs after any
        ' averaging above.
        If cfg2.AveMove Then
            CalcMovingAverage(prcData)
        End If

        ' Averaged data is trimmed whenever AverageData exists. The per-ensemble path runs only
        ' when it does not and useSideRobeCut is set.
        If AverageData IsNot Nothing Then
            'サイドローブ除去
            For bat As Integer = 1 To finalData.NumberCell
                For Ens As Long = 0 To AverageData.reTotalEnsNum - 1
                    AVEdataSidelobeCut(bat, Ens, AverageData)
                Next Ens
            Next bat
        Else
            If cfg2.useSideRobeCut = True Then
                For bat As Integer = 1 To finalData.NumberCell
                    For Ens As Long = 0 To TotalEnsNumNoAve - 1
                        dataSidelobeCut(bat, Ens, finalData)
                    Next Ens
                Next bat
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blanks one cell of one averaged ensemble when its depth, taken from finalData.CellDepth
    ''' column 2, reaches the side-lobe limit derived from the bottom-track value of this ensemble
    ''' or the next.
    ''' </summary>
    Public Shared Sub AVEdataSidelobeCut(bat As Integer, Ens As Integer, ByVal exchangeData As AverageDataClass) 'サイドローブの除去


        '   ##########    重複計算を解消   ##############
        Dim BeamX As Single
        Dim beforeBeamX As Single
        Dim followBeamX As Single

        '      ----------------------------------------------------------- Set Threshold

        BeamX = finalData.CellDepth(bat, 2)
        If exchangeData.BT_Ave(Ens) <> 9999 Then
            ' The limit is BT_Ave × (100 − valSideLobeCut) × 0.01 / 100. For example, BT_Ave 500
            ' with valSideLobeCut 6 gives 500 × 0.0094 = 4.7. A missing bottom track keeps 9999,
            ' which a normal cell depth never reaches.
            beforeBeamX = CSng(exchangeData.BT_Ave(Ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100))
        Else
            beforeBeamX = 9999
        End If

        ' ------------------------------------------------------------ [Go Main Routine]
        If Ens = AverageData.reTotalEnsNum - 1 Then 'the end of Data 
            followBeamX = beforeBeamX
        ElseIf exchangeData.BT_Ave(Ens + 1) <> 9999 Then
            followBeamX = CSng(exchangeData.BT_Ave(Ens + 1) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100))
        Else '次が9999なら

            followBeamX = 9999
        End If
        ' A zero limit skips the cell. This happens when BT_Ave is 0 or valSideLobeCut is 100.
        If (beforeBeamX <> 0 And followBeamX <> 0) Then
            ' The cell is blanked if either limit is at or above the cell's depth. A cell deep
            ' enough for either this ensemble or the next is therefore removed.
            If beforeBeamX <= BeamX Or followBeamX <= BeamX Then

                exchangeData.VelE(Ens, bat) = 9999
                exchangeData.VelN(Ens, bat) = 9999
                exchangeData.VelZ(Ens, bat) = 9999

                exchangeData.Vel(Ens, bat) = 9999

                exchangeData.VelSW(Ens, bat) = 9999
                exchangeData.VelSW2nd(Ens, bat) = 9999
                ' VelW may not be allocated, so it is written only when present.
                If Not exchangeData.VelW Is Nothing Then
                    exchangeData.VelW(Ens, bat) = 9999
                End If

                ' All four beam echo values are blanked with the velocities.
                exchangeData.Echo(0, Ens, bat) = 9999
                exchangeData.Echo(1, Ens, bat) = 9999
                exchangeData.Echo(2, Ens, bat) = 9999
                exchangeData.Echo(3, Ens, bat) = 9999

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as AVEdataSidelobeCut, applied to per-ensemble processingDataClass data. The end
    ''' of data is taken from TotalEnsNumNoAve.
    ''' </summary>
    Public Shared Sub dataSidelobeCut(bat As Integer, Ens As Integer, ByVal exchangeData As processingDataClass) 'サイドローブの除去

        ' Any exception, such as an index out of range, is caught and ignored. Writes made before
        ' the failure remain, and the caller's loop carries on.
        Try

            '   ##########    重複計算を解消   ##############
            Dim BeamX As Single
            Dim beforeBeamX As Single
            Dim followBeamX As Single

            '      ----------------------------------------------------------- Set Threshold

            BeamX = finalData.CellDepth(bat, 2)
            If exchangeData.BT_Ave(Ens) <> 9999 Then
                beforeBeamX = CSng(exchangeData.BT_Ave(Ens) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100))
            Else
                beforeBeamX = 9999
            End If

            ' ------------------------------------------------------------ [Go Main Routine]
            If Ens = TotalEnsNumNoAve - 1 Then 'the end of Data 
                followBeamX = beforeBeamX
            ElseIf exchangeData.BT_Ave(Ens + 1) <> 9999 Then
                followBeamX = CSng(exchangeData.BT_Ave(Ens + 1) * ((100 - cfg2.valSideLobeCut) * 0.01 / 100))
            Else '次が9999なら
                followBeamX = 9999
            End If

            If (beforeBeamX <> 0 And followBeamX <> 0) Then
                If beforeBeamX <= BeamX Or followBeamX <= BeamX Then

                    exchangeData.VelE(Ens, bat) = 9999
                    exchangeData.VelN(Ens, bat) = 9999
                    exchangeData.VelZ(Ens, bat) = 9999

                    exchangeData.Vel(Ens, bat) = 9999

                    exchangeData.VelSW(Ens, bat) = 9999
                    exchangeData.VelSW2nd(Ens, bat) = 9999
                    If Not exchangeData.VelW Is Nothing Then
                        exchangeData.VelW(Ens, bat) = 9999
                    End If

                    exchangeData.Echo(0, Ens, bat) = 9999
                    exchangeData.Echo(1, Ens, bat) = 9999
                    exchangeData.Echo(2, Ens, bat) = 9999
                    exchangeData.Echo(3, Ens, bat) = 9999
                End If
            End If

        Catch
        End Try
    End Sub

End Class
