' Reduces a processed ensemble series to box averages and stores the result in Pblc.AverageData.
' Each run of consecutive, non-overlapping blocks of a configured number of ensembles becomes one
' output ensemble. CalcBoxAverage first sizes every output array from the block count and the cell
' count. It then walks each cell and each block, feeding the block's source values through
' fun_siguma accumulators and reducing them with the fun_average family. Clock, pressure, GGA
' quality and the distance series are not averaged; they are copied from the first ensemble of
' each block. Elapsed time between blocks is derived last, once every block clock is set.
Imports Microsoft.VisualBasic.FileIO
Imports VAt.CmnDt

Partial Public Class Prcs4

    ''' <summary>
    ''' Builds a fresh AverageDataClass from prcData and, only if every step succeeds, publishes it
    ''' to Pblc.AverageData. The source arrays are read with ensemble indices 0 to TotalEnsNumNoAve
    ''' - 1 and cell indices 0 to NumberCell inclusive, so they must be at least that large.
    ''' Pblc.TotalEnsNum is reset before any of this work, so that reset stays in effect even when
    ''' the averaging itself fails.
    ''' </summary>
    Private Shared Sub CalcBoxAverage(ByVal prcData As processingDataClass)
        Dim aveData As New AverageDataClass
        '全アンサンブル数
        Dim totalEnsNum As Integer = Pblc.TotalEnsNumNoAve
        'Pblc.TotalEnsNumの入れ替え。ArrowDrawClass.SetEnsInArrowGraphでボートを固定したりして値が変わるため
        Pblc.TotalEnsNum = Pblc.TotalEnsNumNoAve

        '最大数
        Dim CellNumMax As Integer

        ' CellNumMax is used as an inclusive upper bound. Cell-indexed arrays therefore get
        ' CellNumMax + 1 columns, and the cell loop runs from 0 to CellNumMax.
        CellNumMax = prcData.NumberCell
        Dim drawStartEns1 As Integer = Pblc.DrawStartEns
        Dim drawEndEns1 As Integer = Pblc.DrawEndEns

        '移動平均アンサンブル数
        Dim aveEnsNum As Integer

        ' The block size comes from configuration. A value of 0 is promoted to 1 so that the
        ' ceiling division below never divides by zero; with a size of 1 each block holds exactly
        ' one source ensemble.
        aveEnsNum = mdlData.cfg2.numDataAve

        If aveEnsNum = 0 Then
            aveEnsNum = 1
        End If

        '平均後の数
        Dim ReTotalEnsNum As Long
        ' The division is floating-point, so a trailing partial block still gets a row. For
        ' example, 10 ensembles with a block size of 3 give Ceiling(3.33) = 4 blocks, the last one
        ' holding only ensemble 10. With 0 source ensembles there are 0 blocks: every array is
        ' allocated empty and the loops below do nothing.
        ReTotalEnsNum = CType(Math.Ceiling(totalEnsNum / aveEnsNum), Long)

        'Ens
        aveData.reTotalEnsNum = CInt(ReTotalEnsNum)

        'データ配列
        aveData.Vel = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        ' Two-dimensional outputs are indexed (block, cell), with ReTotalEnsNum rows and
        ' CellNumMax + 1 columns.
        aveData.Ryuukou = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        aveData.VelE = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        aveData.VelN = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        aveData.VelZ = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        aveData.VelErr = New Single(ReTotalEnsNum - 1, CellNumMax) {}

        aveData.VelSW = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        aveData.VelSW2nd = New Single(ReTotalEnsNum - 1, CellNumMax) {}

        aveData.WaterFlux = New Single(ReTotalEnsNum - 1, CellNumMax) {}

        ' Echo and Corri carry a leading index 0 to 3, filled from the same four leading indices
        ' of the source Echo and Corrilation arrays.
        aveData.Echo = New Single(3, ReTotalEnsNum - 1, CellNumMax) {}
        aveData.Corri = New Single(3, ReTotalEnsNum - 1, CellNumMax) {}
        aveData.P_Good4 = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        ' One-dimensional outputs hold a single value per block, with no cell index.
        aveData.BT_Ave = New Single(ReTotalEnsNum - 1) {}
        aveData.ADCPClock = New Date(ReTotalEnsNum - 1) {}
        aveData.Pressure = New Single(ReTotalEnsNum - 1) {}
        aveData.GgaQuality = New Single(ReTotalEnsNum - 1) {}

        ' ProgTime_sec is only filled after the main loops, from consecutive block clocks; element
        ' 0 keeps its default of 0.
        aveData.ProgTime_sec = New Single(ReTotalEnsNum - 1) {}
        'BaseEns
        aveData.BaseEns = New Integer(ReTotalEnsNum - 1) {}

        ' The optional outputs VelW, PersentGood and the three tmpSteamWise arrays exist only when
        ' the matching source array exists. The later null checks rely on this pairing.
        If prcData.VelW IsNot Nothing Then
            aveData.VelW = New Single(ReTotalEnsNum - 1, CellNumMax) {}
        End If

        If prcData.PersentGood IsNot Nothing Then
            aveData.PersentGood = New Single(3, ReTotalEnsNum - 1, CellNumMax) {}
        End If

        If prcData.tmpSteamWise1 IsNot Nothing Then
            aveData.tmpSteamWise1 = New Single(ReTotalEnsNum - 1, CellNumMax) {}
            aveData.tmpSteamWise2 = New Single(ReTotalEnsNum - 1, CellNumMax) {}
            aveData.tmpSteamWise3 = New Single(ReTotalEnsNum - 1, CellNumMax) {}

        End If

        ' The distance and bedload arrays are allocated under exactly the same condition used to
        ' fill them further down. If the two conditions drifted apart, the fill would write into
        ' Nothing.
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            aveData.ΣBTdis = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣBTdis_E = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣBTdis_N = New Single(ReTotalEnsNum - 1) {}

            aveData.ΣGGAdis = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣGGAdis_E = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣGGAdis_N = New Single(ReTotalEnsNum - 1) {}

            aveData.ΣInGGAdis = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣInGGAdis_E = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣInGGAdis_N = New Single(ReTotalEnsNum - 1) {}

            '### 2020/05/28 ※153
            aveData.BedloadVel_E = New Single(ReTotalEnsNum - 1) {}
            aveData.BedloadVel_N = New Single(ReTotalEnsNum - 1) {}
            aveData.BedloadVel = New Single(ReTotalEnsNum - 1) {}

            ''2020/1229 Add VTG Control Start
            aveData.ΣVTGdis = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣVTGdis_E = New Single(ReTotalEnsNum - 1) {}
            aveData.ΣVTGdis_N = New Single(ReTotalEnsNum - 1) {}


        End If

        ' Any exception inside the averaging is logged and the publish step is skipped, leaving
        ' Pblc.AverageData as it was before this call.
        Try
            'アンサンブル平均
            Dim id As Long
            Dim iDep As Long
            Dim t As Integer
            Dim lastEns As Integer = CInt(ReTotalEnsNum - 1)

            'レイヤiのデータ4種均一化

            '移動平均のデータ数
            Dim dataCount As Integer
            'アンサンブル平均
            For iDep = 0 To CellNumMax

                ' Outer loop is cells and inner loop is blocks, so each (block, cell) pair is
                ' accumulated and reduced once.
                For t = 0 To ReTotalEnsNum - 1
                    ' Every accumulator is a new two-element Double array for each (block, cell)
                    ' pair. It is threaded through fun_siguma once per source ensemble in the
                    ' block and then handed to an averaging function.
                    Dim PGood1Sum As Double() = New Double(1) {}
                    Dim PGood2Sum As Double() = New Double(1) {}
                    Dim PGood3Sum As Double() = New Double(1) {}
                    Dim PGood4Sum As Double() = New Double(1) {}

                    '### 2015/08/24
                    Dim tmpSteamWise1 As Double() = New Double(1) {}
                    Dim tmpSteamWise2 As Double() = New Double(1) {}
                    Dim tmpSteamWise3 As Double() = New Double(1) {}
                    '### 2015/08/24

                    Dim BottomLockSum As Double() = New Double(1) {}

                    '### 08/30
                    Dim BedloadVelESum As Double() = New Double(1) {}
                    Dim BedloadVelNSum As Double() = New Double(1) {}

                    'VelSum
                    Dim EsumArray As Double() = New Double(1) {}
                    Dim NsumArray As Double() = New Double(1) {}
                    Dim ZsumArray As Double() = New Double(1) {}
                    Dim SWsumArray As Double() = New Double(1) {}
                    Dim SW2ndsumArray As Double() = New Double(1) {}  ''@130
                    Dim ErrsumArray As Double() = New Double(1) {}
                    Dim WaterFlusumArray As Double() = New Double(1) {}
                    Dim EchoSum1 As Double() = New Double(1) {}
                    Dim EchoSum2 As Double() = New Double(1) {}
                    Dim EchoSum3 As Double() = New Double(1) {}
                    Dim EchoSum4 As Double() = New Double(1) {}
                    Dim CorriSum1 As Double() = New Double(1) {}
                    Dim CorriSum2 As Double() = New Double(1) {}
                    Dim CorriSum3 As Double() = New Double(1) {}
                    Dim CorriSum4 As Double() = New Double(1) {}
                    Dim P_Good4Sum As Double() = New Double(1) {}
                    Dim VelWSum As Double() = New Double(1) {}

                    '平均対象のアンサンブル数分のループ 
                    For ka = 1 To aveEnsNum
                        ' id is a 1-based source ensemble number. With a block size of 3, block t
                        ' = 2 visits ids 7, 8 and 9, which are source indices 6 to 8 after the id
                        ' - 1 below.
                        id = t * aveEnsNum + ka

                        '②移動平均
                        If id > totalEnsNum Then
                            ' This stops the short final block at the real end of the data. With
                            ' 10 ensembles and a block size of 3, block 3 visits id 10 and leaves
                            ' the loop at id 11.
                            Exit For
                        End If
                        'データ数③
                        dataCount = ka
                        '②対象データ
                        'VelE配列平均
                        EsumArray = fun_siguma(EsumArray, prcData.VelE(id - 1, iDep))
                        NsumArray = fun_siguma(NsumArray, prcData.VelN(id - 1, iDep))
                        ZsumArray = fun_siguma(ZsumArray, prcData.VelZ(id - 1, iDep))
                        SWsumArray = fun_siguma(SWsumArray, prcData.VelSW(id - 1, iDep))
                        SW2ndsumArray = fun_siguma(SW2ndsumArray, prcData.VelSW2nd(id - 1, iDep))  '@130

                        ErrsumArray = fun_siguma(ErrsumArray, prcData.VelErr(id - 1, iDep))
                        WaterFlusumArray = fun_siguma(WaterFlusumArray, prcData.WaterFlux(id - 1, iDep))
                        EchoSum1 = fun_siguma(EchoSum1, prcData.Echo(0, id - 1, iDep))
                        EchoSum2 = fun_siguma(EchoSum2, prcData.Echo(1, id - 1, iDep))
                        EchoSum3 = fun_siguma(EchoSum3, prcData.Echo(2, id - 1, iDep))
                        EchoSum4 = fun_siguma(EchoSum4, prcData.Echo(3, id - 1, iDep))
                        CorriSum1 = fun_siguma(CorriSum1, prcData.Corrilation(0, id - 1, iDep))
                        CorriSum2 = fun_siguma(CorriSum2, prcData.Corrilation(1, id - 1, iDep))
                        CorriSum3 = fun_siguma(CorriSum3, prcData.Corrilation(2, id - 1, iDep))
                        CorriSum4 = fun_siguma(CorriSum4, prcData.Corrilation(3, id - 1, iDep))
                        P_Good4Sum = fun_siguma(P_Good4Sum, prcData.P_Good4(id - 1, iDep))

                        ' VelW and the percent-good channels are accumulated only when the source
                        ' provides them, mirroring the optional allocation above.
                        If prcData.VelW IsNot Nothing Then
                            VelWSum = fun_siguma(VelWSum, prcData.VelW(id - 1, iDep))
                        End If

                        If prcData.PersentGood IsNot Nothing Then
                            PGood1Sum = fun_siguma(PGood1Sum, prcData.PersentGood(0, id - 1, iDep))
                            PGood2Sum = fun_siguma(PGood2Sum, prcData.PersentGood(1, id - 1, iDep))
                            PGood3Sum = fun_siguma(PGood3Sum, prcData.PersentGood(2, id - 1, iDep))
                            PGood4Sum = fun_siguma(PGood4Sum, prcData.PersentGood(3, id - 1, iDep))

                        End If

                        If prcData.tmpSteamWise1 IsNot Nothing Then
                            '### 2015/08/24
                            tmpSteamWise1 = fun_siguma(tmpSteamWise1, prcData.tmpSteamWise1(id - 1, iDep))
                            tmpSteamWise2 = fun_siguma(tmpSteamWise2, prcData.tmpSteamWise2(id - 1, iDep))
                            tmpSteamWise3 = fun_siguma(tmpSteamWise3, prcData.tmpSteamWise3(id - 1, iDep))
                            '### 2015/08/24
                        End If

                        ' BT_Ave and the bedload sums depend only on the ensemble, not on iDep, so
                        ' every cell pass accumulates the same values for a block.
                        BottomLockSum = fun_siguma(BottomLockSum, prcData.BT_Ave(id - 1))

                        ' Bedload is read only under the same survey and file-size condition that
                        ' allocated its output arrays.
                        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                            '### 08/30 
                            BedloadVelESum = fun_siguma(BedloadVelESum, prcData.BedLoadVel_E(id - 1))
                            BedloadVelNSum = fun_siguma(BedloadVelNSum, prcData.BedLoadVel_N(id - 1))
                            '### 08/30
                        End If

                    Next


                    'ケタ数の調整（端数、四捨五入）
                    '平均
                    aveData.VelE(t, iDep) = fun_average(EsumArray)
                    aveData.VelN(t, iDep) = fun_average(NsumArray)
                    ' If either averaged component equals 9999, the magnitude and Ryuukou are set
                    ' to 9999 instead of being computed from that value.
                    If aveData.VelE(t, iDep) <> 9999 And aveData.VelN(t, iDep) <> 9999 Then
                        ' Magnitude is taken from the already averaged east and north components,
                        ' not averaged from per-ensemble magnitudes. For example, averages of 3
                        ' and 4 give 5.
                        aveData.Vel(t, iDep) = Math.Sqrt(aveData.VelE(t, iDep) ^ 2 + aveData.VelN(t, iDep) ^ 2)
                        '2017/07/26 @1321
                        aveData.Ryuukou(t, iDep) = myFnc.Fun_Ryuukou(aveData.VelE(t, iDep), aveData.VelN(t, iDep))
                    Else
                        aveData.Vel(t, iDep) = 9999
                        aveData.Ryuukou(t, iDep) = 9999
                    End If

                    aveData.VelZ(t, iDep) = fun_average(ZsumArray)
                    aveData.VelSW(t, iDep) = fun_average(SWsumArray)
                    aveData.VelSW2nd(t, iDep) = fun_average(SW2ndsumArray)
                    aveData.VelErr(t, iDep) = fun_average(ErrsumArray)

                    aveData.WaterFlux(t, iDep) = fun_average(WaterFlusumArray)
                    aveData.Echo(0, t, iDep) = fun_average(EchoSum1)
                    aveData.Echo(1, t, iDep) = fun_average(EchoSum2)
                    aveData.Echo(2, t, iDep) = fun_average(EchoSum3)
                    aveData.Echo(3, t, iDep) = fun_average(EchoSum4)
                    aveData.Corri(0, t, iDep) = fun_average(CorriSum1)
                    aveData.Corri(1, t, iDep) = fun_average(CorriSum2)
                    aveData.Corri(2, t, iDep) = fun_average(CorriSum3)
                    aveData.Corri(3, t, iDep) = fun_average(CorriSum4)
                    aveData.P_Good4(t, iDep) = fun_average(P_Good4Sum)
                    ' BT_Ave uses its own reducer, fun_averageBT, and is indexed by block only. It
                    ' is rewritten with the same result on each cell pass.
                    aveData.BT_Ave(t) = fun_averageBT(BottomLockSum)

                    If prcData.VelW IsNot Nothing Then
                        aveData.VelW(t, iDep) = fun_average(VelWSum)
                    End If

                    ' This checks the output array rather than the source; the two are equivalent
                    ' because the output was allocated only when the source was non-null.
                    If aveData.PersentGood IsNot Nothing Then
                        ' Percent-good channels and the tmpSteamWise arrays are reduced with
                        ' fun_averagePG rather than fun_average.
                        aveData.PersentGood(0, t, iDep) = fun_averagePG(PGood1Sum)
                        aveData.PersentGood(1, t, iDep) = fun_averagePG(PGood2Sum)
                        aveData.PersentGood(2, t, iDep) = fun_averagePG(PGood3Sum)
                        aveData.PersentGood(3, t, iDep) = fun_averagePG(PGood4Sum)

                    End If

                    If aveData.tmpSteamWise1 IsNot Nothing Then
                        '### 2015/08/24
                        aveData.tmpSteamWise1(t, iDep) = fun_averagePG(tmpSteamWise1)
                        aveData.tmpSteamWise2(t, iDep) = fun_averagePG(tmpSteamWise2)
                        aveData.tmpSteamWise3(t, iDep) = fun_averagePG(tmpSteamWise3)
                        '### 2015/08/24
                    End If

                    ' Bedload magnitude is built the same way as Vel, from the averaged east and
                    ' north parts, but with no 9999 check.
                    If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                        '### 08/30 
                        aveData.BedloadVel_E(t) = fun_average(BedloadVelESum)
                        aveData.BedloadVel_N(t) = fun_average(BedloadVelNSum)
                        aveData.BedloadVel(t) = Math.Sqrt(aveData.BedloadVel_E(t) ^ 2 + aveData.BedloadVel_N(t) ^ 2)
                        '### 08/30
                        aveData.ΣBTdis(t) = prcData.ΣBTdis((t * aveEnsNum))
                        aveData.ΣBTdis_E(t) = prcData.ΣBTdis_E((t * aveEnsNum))
                        aveData.ΣBTdis_N(t) = prcData.ΣBTdis_N((t * aveEnsNum))

                        aveData.ΣGGAdis(t) = prcData.ΣGGAdis((t * aveEnsNum))
                        aveData.ΣGGAdis_E(t) = prcData.ΣGGAdis_E((t * aveEnsNum))
                        aveData.ΣGGAdis_N(t) = prcData.ΣGGAdis_N((t * aveEnsNum))

                        aveData.ΣInGGAdis(t) = prcData.ΣInGGAdis((t * aveEnsNum))
                        aveData.ΣInGGAdis_E(t) = prcData.ΣInGGAdis_E((t * aveEnsNum))
                        aveData.ΣInGGAdis_N(t) = prcData.ΣInGGAdis_N((t * aveEnsNum))

                        ''2020/1229 Add VTG Control Start
                        If Pblc.HasAnyVTGData Then
                            ' The VTG distances are copied only when Pblc.HasAnyVTGData is set;
                            ' otherwise these arrays stay zero-filled even though they were
                            ' allocated.
                            aveData.ΣVTGdis(t) = prcData.ΣVTGdis((t * aveEnsNum))
                            aveData.ΣVTGdis_E(t) = prcData.ΣVTGdis_E((t * aveEnsNum))
                            aveData.ΣVTGdis_N(t) = prcData.ΣVTGdis_N((t * aveEnsNum))
                        End If

                    End If

                    ' Clock, pressure and GGA quality are also taken from the block's first
                    ' ensemble, so each averaged row is stamped with the start of its block.
                    aveData.ADCPClock(t) = prcData.ADCPClock((t * aveEnsNum))
                    aveData.Pressure(t) = prcData.Pressure((t * aveEnsNum))
                    aveData.GgaQuality(t) = prcData.GgaQuality((t * aveEnsNum))
                    ' BaseEns records that 0-based first source index, which maps an averaged row
                    ' back to the raw series.
                    aveData.BaseEns(t) = (t * aveEnsNum)
                    ' The accumulators are dropped here; the next block allocates new ones, so no
                    ' sum carries over between blocks.
                    EsumArray = Nothing
                    NsumArray = Nothing
                    EsumArray = Nothing
                    NsumArray = Nothing
                    ZsumArray = Nothing
                    VelWSum = Nothing
                    SWsumArray = Nothing
                    SW2ndsumArray = Nothing
                    ErrsumArray = Nothing
                    WaterFlusumArray = Nothing
                    EchoSum1 = Nothing
                    EchoSum2 = Nothing
                    EchoSum3 = Nothing
                    EchoSum4 = Nothing
                    CorriSum1 = Nothing
                    CorriSum2 = Nothing
                    CorriSum3 = Nothing
                    CorriSum4 = Nothing
                    PGood1Sum = Nothing
                    PGood2Sum = Nothing
                    PGood3Sum = Nothing
                    PGood4Sum = Nothing
                    '### 2015/08/24
                    tmpSteamWise1 = Nothing
                    tmpSteamWise2 = Nothing
                    tmpSteamWise3 = Nothing
                    '### 2015/08/24
                    BottomLockSum = Nothing
                    P_Good4Sum = Nothing
                    BedloadVelNSum = Nothing
                    BedloadVelESum = Nothing
                Next t
                id = 0
            Next iDep
            '2016/11/17 ここプロセスフロー

            For i1 = 1 To ReTotalEnsNum - 1
                '2017/08/14
                aveData.ProgTime_sec(i1) = myFnc.GetΔtime2(aveData.ADCPClock(i1 - 1), aveData.ADCPClock(i1))
            Next
            ' Publishing happens only after all arrays are filled, including ProgTime_sec. Each
            ' ProgTime_sec element i ≥ 1 is GetΔtime2 applied to the clocks of blocks i - 1 and i.
            Pblc.AverageData = aveData
        Catch ex As Exception
            ' On failure only the log entry is written; Pblc.TotalEnsNum has already been reset
            ' even though no new average is published.
            myFnc.WriteLog(ex)
        End Try

    End Sub

End Class
