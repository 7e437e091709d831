' Applies a cross-shaped moving average to gridded measurements laid out as ensemble by depth
' cell, with column 0 of the velocity grids holding bottom-track values, and publishes the result
' as Pblc.AverageData. The source is prcData on the first call and the previously published
' Pblc.AverageData afterwards, so each further call smooths the already smoothed grids while
' clock, pressure, base-ensemble and distance series are carried over unchanged. Every grid is
' first copied into a buffer with a border of 9999 values around it. Each cell is then averaged
' with its neighbours along the ensemble axis and the cell axis, but not the diagonals. Window
' half-widths come from mdlData.cfg2, and which optional grids and per-ensemble series are
' processed depends on null checks and on Pblc.IsTeiten, Pblc.IsOverFileSize and the VTG and GGA
' flags.
Partial Public Class Prcs4
    ''' <summary>
    ''' データの内容をもとに、移動平均後の流速を求める
    ''' </summary>
    ''' <param name="prcData">流速データを含む構造体</param>
    Private Shared Sub CalcMovingAverage(ByVal prcData As processingDataClass)


        ' Built fresh on every call and assigned to Pblc.AverageData only as the last step inside
        ' the Try, so an exception anywhere before that leaves the previously published averaged
        ' data in place.
        Dim ReAverageDT As New AverageDataClass

        ' Cell count; the grids are indexed 0 to e in their second dimension, with cell data in
        ' 1..e and column 0 used for bottom-track velocities.
        Dim e As Integer = 0
        ' Ensemble count, taken from the source of this pass; it becomes the first-dimension
        ' length of every output grid and per-ensemble array.
        Dim o As Long = 0
        Dim VelE(,), VelN(,), VelZ(,), VelW(,), VelSW(,), VelSW2nd(,), VelErr(,), WaterFlux(,) As Single
        Dim Corr(,,), Echo(,,) As Single
        ' Amplitude grid is kept as Double; it is averaged through Single buffers and written back
        ' into a Double array.
        Dim abt(,,) As Double
        Dim PersentGood(,,), P_Good4(,) As Single
        Dim BT_Ave(), ΣBTdis(), ΣBTdis_E(), ΣBTdis_N(), ΣGGAdis(), ΣGGAdis_E(), ΣGGAdis_N(), ΣInGGAdis(), ΣInGGAdis_E(), ΣInGGAdis_N() As Single
        Dim ΣVTGdis(), ΣVTGdis_E(), ΣVTGdis_N() As Single
        Dim pressure() As Single
        Dim ADCPClock() As Date

        Dim BedloadVel_E(), BedloadVel_N(), BedloadVel() As Single
        Dim tmpSteamWise1(,), tmpSteamWise2(,), tmpSteamWise3(,) As Single
        ' Maps each output ensemble to an ensemble index; it starts as the identity on the first
        ' pass and is then copied through unchanged.
        Dim BaseEns() As Integer
        Dim GgaQuality() As Single

        ' No published average yet means this is the first pass, so the raw grids are read from
        ' prcData; otherwise the previous result is averaged again.
        If Pblc.AverageData Is Nothing Then
            ' The cell count comes from prcData in both branches, while the ensemble count depends
            ' on the branch.
            e = prcData.NumberCell
            o = Pblc.TotalEnsNum
            VelE = prcData.VelE
            VelN = prcData.VelN
            VelZ = prcData.VelZ
            VelW = prcData.VelW
            VelSW = prcData.VelSW
            VelSW2nd = prcData.VelSW2nd
            VelErr = prcData.VelErr
            WaterFlux = prcData.WaterFlux
            Corr = prcData.Corrilation
            Echo = prcData.Echo
            PersentGood = prcData.PersentGood
            P_Good4 = prcData.P_Good4
            BT_Ave = prcData.BT_Ave
            ΣBTdis = prcData.ΣBTdis
            ΣBTdis_E = prcData.ΣBTdis_E
            ΣBTdis_N = prcData.ΣBTdis_N
            ΣGGAdis = prcData.ΣGGAdis
            ΣGGAdis_E = prcData.ΣGGAdis_E
            ΣGGAdis_N = prcData.ΣGGAdis_N
            ΣInGGAdis = prcData.ΣInGGAdis
            ΣInGGAdis_E = prcData.ΣInGGAdis_E
            ΣInGGAdis_N = prcData.ΣInGGAdis_N
            pressure = prcData.Pressure
            ADCPClock = prcData.ADCPClock
            ' The amplitude grid is the one input read from mdlData rather than prcData on this
            ' pass; it may be Nothing, and every later use of abt is guarded for that.
            abt = mdlData.abtdata
            BedloadVel_E = prcData.BedLoadVel_E
            BedloadVel_N = prcData.BedLoadVel_N
            BedloadVel = prcData.BedLoadVel
            tmpSteamWise1 = prcData.tmpSteamWise1
            tmpSteamWise2 = prcData.tmpSteamWise2
            tmpSteamWise3 = prcData.tmpSteamWise3
            ΣVTGdis = prcData.ΣVTGdis
            ΣVTGdis_E = prcData.ΣVTGdis_E
            ΣVTGdis_N = prcData.ΣVTGdis_N
            GgaQuality = prcData.GgaQuality
            ' Identity mapping: with TotalEnsNum of 4 this yields 0, 1, 2, 3.
            BaseEns = New Integer(Pblc.TotalEnsNum - 1) {}
            For i As Integer = 0 To Pblc.TotalEnsNum - 1
                BaseEns(i) = i
            Next
        Else
            e = prcData.NumberCell
            ' On later passes the count comes from the previous result, which this method set
            ' equal to its own o, so the ensemble count stays the same across passes.
            o = Pblc.AverageData.reTotalEnsNum
            VelE = Pblc.AverageData.VelE
            VelN = Pblc.AverageData.VelN
            VelZ = Pblc.AverageData.VelZ
            VelW = Pblc.AverageData.VelW
            VelSW = Pblc.AverageData.VelSW
            VelSW2nd = Pblc.AverageData.VelSW2nd
            WaterFlux = Pblc.AverageData.WaterFlux
            VelErr = Pblc.AverageData.VelErr
            Corr = Pblc.AverageData.Corri
            Echo = Pblc.AverageData.Echo
            PersentGood = Pblc.AverageData.PersentGood
            P_Good4 = Pblc.AverageData.P_Good4
            BT_Ave = Pblc.AverageData.BT_Ave
            ΣBTdis = Pblc.AverageData.ΣBTdis
            ΣBTdis_E = Pblc.AverageData.ΣBTdis_E
            ΣBTdis_N = Pblc.AverageData.ΣBTdis_N
            ΣGGAdis = Pblc.AverageData.ΣGGAdis
            ΣGGAdis_E = Pblc.AverageData.ΣGGAdis_E
            ΣGGAdis_N = Pblc.AverageData.ΣGGAdis_N
            ΣInGGAdis = Pblc.AverageData.ΣInGGAdis
            ΣInGGAdis_E = Pblc.AverageData.ΣInGGAdis_E
            ΣInGGAdis_N = Pblc.AverageData.ΣInGGAdis_N
            pressure = Pblc.AverageData.Pressure
            ADCPClock = Pblc.AverageData.ADCPClock
            abt = Pblc.AverageData.ABT
            BedloadVel_E = Pblc.AverageData.BedloadVel_E
            BedloadVel_N = Pblc.AverageData.BedloadVel_N
            BedloadVel = Pblc.AverageData.BedloadVel
            tmpSteamWise1 = Pblc.AverageData.tmpSteamWise1
            tmpSteamWise2 = Pblc.AverageData.tmpSteamWise2
            tmpSteamWise3 = Pblc.AverageData.tmpSteamWise3
            ' BaseEns is not rebuilt here; the mapping from the earlier pass is kept.
            BaseEns = Pblc.AverageData.BaseEns
            ΣVTGdis = Pblc.AverageData.ΣVTGdis
            ΣVTGdis_E = Pblc.AverageData.ΣVTGdis_E
            ΣVTGdis_N = Pblc.AverageData.ΣVTGdis_N
            GgaQuality = Pblc.AverageData.GgaQuality
        End If

        'ẞ　添え字に-1がでるのを防ぐ
        Dim moveXnum As Integer = mdlData.cfg2.numAveMoveX
        Dim moveYnum As Integer = mdlData.cfg2.numAveMoveY
        Dim kx1, ky1 As Integer
        ' Half-width along the ensemble axis: numAveMoveX of 5 gives Ceiling(2.5) - 1 = 2, so
        ' ensembles x-2..x+2 take part; 3 gives 1; 1 gives 0, the centre only; an even 4 gives
        ' Ceiling(2.0) - 1 = 1, the same three-wide span as 3.
        kx1 = Math.Ceiling(CDbl(moveXnum) / 2) - 1
        ' Same rule along the cell axis, from numAveMoveY.
        ky1 = Math.Ceiling(CDbl(moveYnum) / 2) - 1

        'バックアップデータがあれば、それから読み込む
        ReAverageDT.reTotalEnsNum = CInt(o)
        ' When re-averaging with AveDistance set, the lengths of the distance series are inherited
        ' from the previous result. On the first pass, or without AveDistance, they are zero and
        ' the distance arrays below are sized by o instead.
        If Not Pblc.AverageData Is Nothing AndAlso mdlData.cfg2.AveDistance Then
            ReAverageDT.BTTotalEnsNum = Pblc.AverageData.BTTotalEnsNum
            ReAverageDT.GGATotalEnsNum = Pblc.AverageData.GGATotalEnsNum
            ReAverageDT.InGGATotalEnsNum = Pblc.AverageData.InGGATotalEnsNum
            ReAverageDT.VTGTotalEnsNum = Pblc.AverageData.VTGTotalEnsNum
        Else
            ReAverageDT.BTTotalEnsNum = 0
            ReAverageDT.GGATotalEnsNum = 0
            ReAverageDT.InGGATotalEnsNum = 0
            ReAverageDT.VTGTotalEnsNum = 0
        End If
        ' Output grids have o rows and e + 1 columns, matching the input layout: column 0 receives
        ' the smoothed bottom-track values and columns 1..e the smoothed cells.
        ReAverageDT.Vel = New Single(o - 1, e) {}
        ReAverageDT.Ryuukou = New Single(o - 1, e) {}
        ReAverageDT.VelE = New Single(o - 1, e) {}
        ReAverageDT.VelN = New Single(o - 1, e) {}
        ReAverageDT.VelZ = New Single(o - 1, e) {}
        ReAverageDT.VelErr = New Single(o - 1, e) {}
        ReAverageDT.VelSW = New Single(o - 1, e) {}
        ReAverageDT.VelSW2nd = New Single(o - 1, e) {}
        ReAverageDT.WaterFlux = New Single(o - 1, e) {}
        ' Per-beam grids add a leading dimension of 4 beams, indexed 0 to 3.
        ReAverageDT.Echo = New Single(3, o - 1, e) {}
        ReAverageDT.Corri = New Single(3, o - 1, e) {}
        ReAverageDT.ABT = New Double(3, o - 1, e) {}
        ReAverageDT.P_Good4 = New Single(o - 1, e) {}
        ReAverageDT.BT_Ave = New Single(o - 1) {}
        ReAverageDT.Pressure = New Single(o - 1) {}
        ReAverageDT.ADCPClock = New Date(o - 1) {}
        ' Elapsed seconds between consecutive clocks, filled at the end; element 0 is never
        ' written and stays 0.
        ReAverageDT.ProgTime_sec = New Single(o - 1) {}
        ReAverageDT.BaseEns = New Integer(o - 1) {}
        ReAverageDT.GgaQuality = New Single(o - 1) {}
        ' Optional grids are allocated only when their input exists, mirroring the null checks in
        ' the fill, averaging and store steps; tmpSteamWise2 and 3 follow the presence of
        ' tmpSteamWise1.
        If Not VelW Is Nothing Then ReAverageDT.VelW = New Single(o - 1, e) {}
        If Not PersentGood Is Nothing Then ReAverageDT.PersentGood = New Single(3, o - 1, e) {}
        If Not tmpSteamWise1 Is Nothing Then
            ReAverageDT.tmpSteamWise1 = New Single(o - 1, e) {}
            ReAverageDT.tmpSteamWise2 = New Single(o - 1, e) {}
            ReAverageDT.tmpSteamWise3 = New Single(o - 1, e) {}
        End If

        ' Distance and bedload arrays exist only when neither IsTeiten nor IsOverFileSize is set;
        ' otherwise they remain Nothing and the later steps skip them through the same test.
        If Not Pblc.IsTeiten AndAlso Not Pblc.IsOverFileSize Then
            If Not Pblc.AverageData Is Nothing AndAlso mdlData.cfg2.AveDistance Then
                ' A stored count of 0 yields a zero-length array rather than Nothing; the matching
                ' copy loop below is skipped by its 0 < count test.
                ReAverageDT.ΣBTdis = New Single(ReAverageDT.BTTotalEnsNum - 1) {}
                ReAverageDT.ΣBTdis_E = New Single(ReAverageDT.BTTotalEnsNum - 1) {}
                ReAverageDT.ΣBTdis_N = New Single(ReAverageDT.BTTotalEnsNum - 1) {}
                ReAverageDT.ΣGGAdis = New Single(ReAverageDT.GGATotalEnsNum - 1) {}
                ReAverageDT.ΣGGAdis_E = New Single(ReAverageDT.GGATotalEnsNum - 1) {}
                ReAverageDT.ΣGGAdis_N = New Single(ReAverageDT.GGATotalEnsNum - 1) {}
                ReAverageDT.ΣInGGAdis = New Single(ReAverageDT.InGGATotalEnsNum - 1) {}
                ReAverageDT.ΣInGGAdis_E = New Single(ReAverageDT.InGGATotalEnsNum - 1) {}
                ReAverageDT.ΣInGGAdis_N = New Single(ReAverageDT.InGGATotalEnsNum - 1) {}
                ' VTG arrays are allocated only when Pblc.HasAnyVTGData is set; otherwise they
                ' stay Nothing.
                If Pblc.HasAnyVTGData Then
                    ReAverageDT.ΣVTGdis = New Single(ReAverageDT.VTGTotalEnsNum - 1) {}
                    ReAverageDT.ΣVTGdis_E = New Single(ReAverageDT.VTGTotalEnsNum - 1) {}
                    ReAverageDT.ΣVTGdis_N = New Single(ReAverageDT.VTGTotalEnsNum - 1) {}
                End If
            Else
                ' Without inherited counts, each distance series has one entry per ensemble.
                ReAverageDT.ΣBTdis = New Single(o - 1) {}
                ReAverageDT.ΣBTdis_E = New Single(o - 1) {}
                ReAverageDT.ΣBTdis_N = New Single(o - 1) {}
                ReAverageDT.ΣGGAdis = New Single(o - 1) {}
                ReAverageDT.ΣGGAdis_E = New Single(o - 1) {}
                ReAverageDT.ΣGGAdis_N = New Single(o - 1) {}
                ReAverageDT.ΣInGGAdis = New Single(o - 1) {}
                ReAverageDT.ΣInGGAdis_E = New Single(o - 1) {}
                ReAverageDT.ΣInGGAdis_N = New Single(o - 1) {}
                If Pblc.HasAnyVTGData Then
                    ReAverageDT.ΣVTGdis = New Single(o - 1) {}
                    ReAverageDT.ΣVTGdis_E = New Single(o - 1) {}
                    ReAverageDT.ΣVTGdis_N = New Single(o - 1) {}
                End If
            End If
            ' Bedload series hold one value per ensemble, independent of the distance counts.
            ReAverageDT.BedloadVel_E = New Single(o - 1) {}
            ReAverageDT.BedloadVel_N = New Single(o - 1) {}
            ReAverageDT.BedloadVel = New Single(o - 1) {}
        End If

        '一旦、all0の領域を作り、そこにデータを入れ込む。
        Try
            ' Padded buffers have o + 2*kx1 rows and e + 2*ky1 + 1 columns; row x holds ensemble x
            ' - kx1 and column y holds cell y - ky1 + 1, because the fill loop skips the
            ' bottom-track column. With o = 10, e = 20, kx1 = 2 and ky1 = 1, rows 2..11 and
            ' columns 1..20 hold data, the border holds 9999, and every index a window reads lies
            ' inside the buffer.
            Dim tmpVelE(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpVelN(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpVelZ(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpVelW(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpErr(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpSW(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpSW2nd(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpWaterFlux(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpEchoBeam1(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpEchoBeam2(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpEchoBeam3(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpEchoBeam4(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpPersentGoodBeam1(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpPersentGoodBeam2(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpPersentGoodBeam3(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpPersentGoodBeam4(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpP_Good4(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpCorrBeam1(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpCorrBeam2(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpCorrBeam3(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpCorrBeam4(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpABTBeam1(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpABTBeam2(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpABTBeam3(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpABTBeam4(o - 1 + kx1 * 2, e + ky1 * 2) As Single

            ' One-dimensional padded series for per-ensemble values (bottom-track average,
            ' bedload) use the same row offset kx1 but have no cell axis.
            Dim tmpBT(o - 1 + kx1 * 2) As Single
            Dim tmpBedloadVel_N(o - 1 + kx1 * 2) As Single
            Dim tmpBedloadVel_E(o - 1 + kx1 * 2) As Single

            Dim tmpSteamWiseBeam1(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpSteamWiseBeam2(o - 1 + kx1 * 2, e + ky1 * 2) As Single
            Dim tmpSteamWiseBeam3(o - 1 + kx1 * 2, e + ky1 * 2) As Single

            ' Bottom-track east and north components, taken from column 0 of VelE and VelN, so
            ' they can be smoothed along the ensemble axis separately from the water cells.
            Dim tmpBeamBT1(o - 1 + kx1 * 2) As Single
            Dim tmpBeamBT2(o - 1 + kx1 * 2) As Single


            ' iw is the padded column being written; it advances only for kept values of h, so it
            ' runs 0 to e + 2*ky1 - 1.
            Dim iw As Integer = -1
            For h As Integer = 0 - ky1 To e + ky1
                ' Cell 0 is the bottom-track column; skipping it keeps bottom-track velocities out
                ' of the cell buffers, so the neighbour of cell 1 toward lower cell indices is
                ' border padding, not the bottom-track value.
                If h = 0 Then Continue For
                iw = iw + 1
                For w As Integer = 0 - kx1 To o - 1 + kx1
                    ' Positions outside the real ensemble range or cell range get 9999, the same
                    ' value this method writes and tests as its no-data mark, instead of the zero
                    ' the buffer starts with.
                    If w < 0 Or w > o - 1 Or h < 0 Or h > e Then
                        tmpVelE(w + kx1, iw) = 9999
                        tmpVelN(w + kx1, iw) = 9999
                        tmpVelZ(w + kx1, iw) = 9999
                        tmpErr(w + kx1, iw) = 9999
                        tmpSW(w + kx1, iw) = 9999
                        tmpSW2nd(w + kx1, iw) = 9999
                        tmpWaterFlux(w + kx1, iw) = 9999
                        tmpEchoBeam1(w + kx1, iw) = 9999
                        tmpEchoBeam2(w + kx1, iw) = 9999
                        tmpEchoBeam3(w + kx1, iw) = 9999
                        tmpEchoBeam4(w + kx1, iw) = 9999
                        If Not VelW Is Nothing Then tmpVelW(w + kx1, iw) = 9999
                        If Not PersentGood Is Nothing Then
                            tmpPersentGoodBeam1(w + kx1, iw) = 9999
                            tmpPersentGoodBeam2(w + kx1, iw) = 9999
                            tmpPersentGoodBeam3(w + kx1, iw) = 9999
                            tmpPersentGoodBeam4(w + kx1, iw) = 9999
                        End If
                        If Not tmpSteamWise1 Is Nothing Then
                            tmpSteamWiseBeam1(w + kx1, iw) = 9999
                            tmpSteamWiseBeam2(w + kx1, iw) = 9999
                            tmpSteamWiseBeam3(w + kx1, iw) = 9999
                        End If
                        tmpP_Good4(w + kx1, iw) = 9999
                        tmpCorrBeam1(w + kx1, iw) = 9999
                        tmpCorrBeam2(w + kx1, iw) = 9999
                        tmpCorrBeam3(w + kx1, iw) = 9999
                        tmpCorrBeam4(w + kx1, iw) = 9999
                        tmpABTBeam1(w + kx1, iw) = 9999
                        tmpABTBeam2(w + kx1, iw) = 9999
                        tmpABTBeam3(w + kx1, iw) = 9999
                        tmpABTBeam4(w + kx1, iw) = 9999
                    Else
                        ' Real positions copy the source value, moving ensemble w to row w + kx1
                        ' and cell h to column iw.
                        tmpVelE(w + kx1, iw) = VelE(w, h)
                        tmpVelN(w + kx1, iw) = VelN(w, h)
                        tmpVelZ(w + kx1, iw) = VelZ(w, h)
                        tmpSW(w + kx1, iw) = VelSW(w, h)
                        tmpSW2nd(w + kx1, iw) = VelSW2nd(w, h)
                        tmpErr(w + kx1, iw) = VelErr(w, h)
                        tmpWaterFlux(w + kx1, iw) = WaterFlux(w, h)
                        tmpEchoBeam1(w + kx1, iw) = Echo(0, w, h)
                        tmpEchoBeam2(w + kx1, iw) = Echo(1, w, h)
                        tmpEchoBeam3(w + kx1, iw) = Echo(2, w, h)
                        tmpEchoBeam4(w + kx1, iw) = Echo(3, w, h)
                        If Not VelW Is Nothing Then tmpVelW(w + kx1, iw) = VelW(w, h)
                        If Not PersentGood Is Nothing Then
                            tmpPersentGoodBeam1(w + kx1, iw) = PersentGood(0, w, h)
                            tmpPersentGoodBeam2(w + kx1, iw) = PersentGood(1, w, h)
                            tmpPersentGoodBeam3(w + kx1, iw) = PersentGood(2, w, h)
                            tmpPersentGoodBeam4(w + kx1, iw) = PersentGood(3, w, h)
                        End If
                        If Not tmpSteamWise1 Is Nothing Then
                            tmpSteamWiseBeam1(w + kx1, iw) = tmpSteamWise1(w, h)
                            tmpSteamWiseBeam2(w + kx1, iw) = tmpSteamWise2(w, h)
                            tmpSteamWiseBeam3(w + kx1, iw) = tmpSteamWise3(w, h)
                        End If
                        tmpP_Good4(w + kx1, iw) = P_Good4(w, h)
                        tmpCorrBeam1(w + kx1, iw) = Corr(0, w, h)
                        tmpCorrBeam2(w + kx1, iw) = Corr(1, w, h)
                        tmpCorrBeam3(w + kx1, iw) = Corr(2, w, h)
                        tmpCorrBeam4(w + kx1, iw) = Corr(3, w, h)
                        ' When abt is Nothing the ABT buffers stay 0; their accumulators are still
                        ' built below but never receive neighbours and are never stored.
                        If Not abt Is Nothing Then
                            ' On the first pass abt is indexed h - 1, while the other grids use h,
                            ' whose column 0 is the bottom-track value. The stored average uses h.
                            tmpABTBeam1(w + kx1, iw) = CSng(abt(0, w, h - If(Pblc.AverageData Is Nothing, 1, 0)))
                            tmpABTBeam2(w + kx1, iw) = CSng(abt(1, w, h - If(Pblc.AverageData Is Nothing, 1, 0)))
                            tmpABTBeam3(w + kx1, iw) = CSng(abt(2, w, h - If(Pblc.AverageData Is Nothing, 1, 0)))
                            tmpABTBeam4(w + kx1, iw) = CSng(abt(3, w, h - If(Pblc.AverageData Is Nothing, 1, 0)))
                        End If
                    End If
                Next
            Next


            ' Second fill pass for the per-ensemble series, with the same 9999 border along the
            ' ensemble axis.
            For w As Integer = 0 - kx1 To o - 1 + kx1
                If w < 0 OrElse w > o - 1 Then
                    tmpBT(w + kx1) = 9999
                    tmpBeamBT1(w + kx1) = 9999 : tmpBeamBT2(w + kx1) = 9999
                    ' Bedload padding is set only when the bedload input was read; otherwise those
                    ' buffers stay 0 and are neither added to nor stored.
                    If Not Pblc.IsTeiten AndAlso Not Pblc.IsOverFileSize Then tmpBedloadVel_N(w + kx1) = 9999 : tmpBedloadVel_E(w + kx1) = 9999
                Else
                    tmpBT(w + kx1) = BT_Ave(w)
                    ' Column 0 of the east and north grids is the bottom-track velocity for
                    ' ensemble w.
                    tmpBeamBT1(w + kx1) = VelE(w, 0)
                    tmpBeamBT2(w + kx1) = VelN(w, 0)
                    If Not Pblc.IsTeiten AndAlso Not Pblc.IsOverFileSize Then
                        tmpBedloadVel_E(w + kx1) = BedloadVel_E(w)
                        tmpBedloadVel_N(w + kx1) = BedloadVel_N(w)
                    End If
                End If
            Next


            '加重移動平均処理
            Dim n As Integer = 1
            ' y walks the padded columns of cells 1..e while n tracks the matching output cell, so
            ' y = ky1 + n - 1; with ky1 = 1, y = 1 writes cell 1.
            For y As Integer = ky1 To ky1 + e - 1
                ' a is the output ensemble index; it restarts for every cell and advances once per
                ' x in both branches below, so it equals x - kx1.
                Dim a As Integer = 0
                For x As Integer = kx1 To kx1 + o - 1        'o：データの数
                    ' Each accumulator is seeded with the centre value and the neighbours are
                    ' added below, giving 1 + 2*kx1 + 2*ky1 inputs for a cell grid, for example 7
                    ' with kx1 = 2 and ky1 = 1.
                    Dim VelEave As New classAverageAction(tmpVelE(x, y), 1)
                    Dim VelNave As New classAverageAction(tmpVelN(x, y), 1)
                    Dim VelZave As New classAverageAction(tmpVelZ(x, y), 1)
                    Dim VelWave As New classAverageAction(tmpVelW(x, y), 1)
                    Dim ErrVelave As New classAverageAction(tmpErr(x, y), 1)
                    Dim SWave As New classAverageAction(tmpSW(x, y), 1)
                    Dim SW2ndave As New classAverageAction(tmpSW2nd(x, y), 1)
                    Dim WaterFluxAve As New classAverageAction(tmpWaterFlux(x, y), 1)
                    Dim Beam1EchoAve As New classAverageAction(tmpEchoBeam1(x, y), 1)
                    Dim Beam2EchoAve As New classAverageAction(tmpEchoBeam2(x, y), 1)
                    Dim Beam3EchoAve As New classAverageAction(tmpEchoBeam3(x, y), 1)
                    Dim Beam4EchoAve As New classAverageAction(tmpEchoBeam4(x, y), 1)
                    Dim Beam1PersentGoodAve As New classAverageAction(tmpPersentGoodBeam1(x, y), 1)
                    Dim Beam2PersentGoodAve As New classAverageAction(tmpPersentGoodBeam2(x, y), 1)
                    Dim Beam3PersentGoodAve As New classAverageAction(tmpPersentGoodBeam3(x, y), 1)
                    Dim Beam4PersentGoodAve As New classAverageAction(tmpPersentGoodBeam4(x, y), 1)
                    Dim P_Good4Ave As New classAverageAction(tmpP_Good4(x, y), 1)

                    Dim Beam1CorrAve As New classAverageAction(tmpCorrBeam1(x, y), 1)
                    Dim Beam2CorrAve As New classAverageAction(tmpCorrBeam2(x, y), 1)
                    Dim Beam3CorrAve As New classAverageAction(tmpCorrBeam3(x, y), 1)
                    Dim Beam4CorrAve As New classAverageAction(tmpCorrBeam4(x, y), 1)

                    Dim Beam1ABTave As New classAverageAction(tmpABTBeam1(x, y), 1)
                    Dim Beam2ABTave As New classAverageAction(tmpABTBeam2(x, y), 1)
                    Dim Beam3ABTave As New classAverageAction(tmpABTBeam3(x, y), 1)
                    Dim Beam4ABTave As New classAverageAction(tmpABTBeam4(x, y), 1)

                    ' Bedload and bottom-track accumulators depend only on x and receive
                    ' neighbours along the ensemble axis only, since they have no cell dimension.
                    Dim tmpBedVelN As New classAverageAction(tmpBedloadVel_N(x), 1)
                    Dim tmpBedVelE As New classAverageAction(tmpBedloadVel_E(x), 1)
                    Dim Beam1steamwiseAve As New classAverageAction(tmpSteamWiseBeam1(x, y), 1)
                    Dim Beam2steamwiseAve As New classAverageAction(tmpSteamWiseBeam2(x, y), 1)
                    Dim Beam3steamwiseAve As New classAverageAction(tmpSteamWiseBeam3(x, y), 1)
                    Dim tmpBTBeamNorth As New classAverageAction(tmpBeamBT2(x), 1)
                    Dim tmpBTBeamEast As New classAverageAction(tmpBeamBT1(x), 1)


                    ' Neighbours along the ensemble axis at the same cell; i1 = 0 is skipped
                    ' because the centre was already supplied to the constructor.
                    For i1 As Integer = 0 - kx1 To kx1
                        If i1 <> 0 Then
                            VelEave.Add(tmpVelE(x + i1, y))
                            VelNave.Add(tmpVelN(x + i1, y))
                            VelZave.Add(tmpVelZ(x + i1, y))
                            ErrVelave.Add(tmpErr(x + i1, y))
                            SWave.Add(tmpSW(x + i1, y))
                            SW2ndave.Add(tmpSW2nd(x + i1, y))
                            WaterFluxAve.Add(tmpWaterFlux(x + i1, y))
                            Beam1EchoAve.Add(tmpEchoBeam1(x + i1, y))
                            Beam2EchoAve.Add(tmpEchoBeam2(x + i1, y))
                            Beam3EchoAve.Add(tmpEchoBeam3(x + i1, y))
                            Beam4EchoAve.Add(tmpEchoBeam4(x + i1, y))
                            If Not VelW Is Nothing Then VelWave.Add(tmpVelW(x + i1, y))
                            If Not PersentGood Is Nothing Then
                                Beam1PersentGoodAve.Add(tmpPersentGoodBeam1(x + i1, y))
                                Beam2PersentGoodAve.Add(tmpPersentGoodBeam2(x + i1, y))
                                Beam3PersentGoodAve.Add(tmpPersentGoodBeam3(x + i1, y))
                                Beam4PersentGoodAve.Add(tmpPersentGoodBeam4(x + i1, y))
                            End If
                            If Not tmpSteamWise1 Is Nothing Then
                                Beam1steamwiseAve.Add(tmpSteamWiseBeam1(x + i1, y))
                                Beam2steamwiseAve.Add(tmpSteamWiseBeam2(x + i1, y))
                                Beam3steamwiseAve.Add(tmpSteamWiseBeam3(x + i1, y))
                            End If
                            P_Good4Ave.Add(tmpP_Good4(x + i1, y))
                            Beam1CorrAve.Add(tmpCorrBeam1(x + i1, y))
                            Beam2CorrAve.Add(tmpCorrBeam2(x + i1, y))
                            Beam3CorrAve.Add(tmpCorrBeam3(x + i1, y))
                            Beam4CorrAve.Add(tmpCorrBeam4(x + i1, y))
                            If Not abt Is Nothing Then
                                Beam1ABTave.Add(tmpABTBeam1(x + i1, y))
                                Beam2ABTave.Add(tmpABTBeam2(x + i1, y))
                                Beam3ABTave.Add(tmpABTBeam3(x + i1, y))
                                Beam4ABTave.Add(tmpABTBeam4(x + i1, y))
                            End If

                            tmpBTBeamNorth.Add(tmpBeamBT2(x + i1))
                            tmpBTBeamEast.Add(tmpBeamBT1(x + i1))
                            ' Bedload neighbours are added only when the bedload input was read,
                            ' matching the guard on the store step.
                            If Not Pblc.IsTeiten AndAlso Not Pblc.IsOverFileSize Then
                                tmpBedVelN.Add(tmpBedloadVel_N(x + i1))
                                tmpBedVelE.Add(tmpBedloadVel_E(x + i1))
                            End If
                        End If
                    Next
                    ' Neighbours along the cell axis at the same ensemble; together with the loop
                    ' above this forms a plus-shaped window with no diagonal cells.
                    For i2 As Integer = 0 - ky1 To ky1
                        If i2 <> 0 Then
                            VelEave.Add(tmpVelE(x, y + i2))
                            VelNave.Add(tmpVelN(x, y + i2))
                            VelZave.Add(tmpVelZ(x, y + i2))
                            ErrVelave.Add(tmpErr(x, y + i2))
                            SWave.Add(tmpSW(x, y + i2))
                            SW2ndave.Add(tmpSW2nd(x, y + i2))
                            WaterFluxAve.Add(tmpWaterFlux(x, y + i2))
                            If Not VelW Is Nothing Then VelWave.Add(tmpVelW(x, y + i2))
                            Beam1EchoAve.Add(tmpEchoBeam1(x, y + i2))
                            Beam2EchoAve.Add(tmpEchoBeam2(x, y + i2))
                            Beam3EchoAve.Add(tmpEchoBeam3(x, y + i2))
                            Beam4EchoAve.Add(tmpEchoBeam4(x, y + i2))
                            If Not PersentGood Is Nothing Then
                                Beam1PersentGoodAve.Add(tmpPersentGoodBeam1(x, y + i2))
                                Beam2PersentGoodAve.Add(tmpPersentGoodBeam2(x, y + i2))
                                Beam3PersentGoodAve.Add(tmpPersentGoodBeam3(x, y + i2))
                                Beam4PersentGoodAve.Add(tmpPersentGoodBeam4(x, y + i2))
                            End If
                            If Not tmpSteamWise1 Is Nothing Then
                                Beam1steamwiseAve.Add(tmpSteamWiseBeam1(x, y + i2))
                                Beam2steamwiseAve.Add(tmpSteamWiseBeam2(x, y + i2))
                                Beam3steamwiseAve.Add(tmpSteamWiseBeam3(x, y + i2))
                            End If
                            P_Good4Ave.Add(tmpP_Good4(x, y + i2))
                            Beam1CorrAve.Add(tmpCorrBeam1(x, y + i2))
                            Beam2CorrAve.Add(tmpCorrBeam2(x, y + i2))
                            Beam3CorrAve.Add(tmpCorrBeam3(x, y + i2))
                            Beam4CorrAve.Add(tmpCorrBeam4(x, y + i2))
                            If Not abt Is Nothing Then
                                Beam1ABTave.Add(tmpABTBeam1(x, y + i2))
                                Beam2ABTave.Add(tmpABTBeam2(x, y + i2))
                                Beam3ABTave.Add(tmpABTBeam3(x, y + i2))
                                Beam4ABTave.Add(tmpABTBeam4(x, y + i2))
                            End If
                        End If
                    Next

                    ' The averages are stored only when Frag_underSidelobe returns True for
                    ' ensemble a and cell n, given the padded bottom-track series and o; otherwise
                    ' the cell is marked 9999.
                    If Frag_underSidelobe(a, n, tmpBT, o) = True Then '下層を含まない場合
                        ReAverageDT.VelE(a, n) = CSng(VelEave.GetAverage)
                        ReAverageDT.VelN(a, n) = CSng(VelNave.GetAverage)
                        ' Speed and the Ryuukou value need both components; if either average
                        ' equals 9999, both results are set to 9999 instead of combining the mark
                        ' with real data.
                        If ReAverageDT.VelE(a, n) <> 9999 And ReAverageDT.VelN(a, n) <> 9999 Then
                            ' Horizontal speed from the averaged components: east 0.3 and north
                            ' 0.4 give Sqrt(0.09 + 0.16) = 0.5.
                            ReAverageDT.Vel(a, n) = CSng(Math.Sqrt(ReAverageDT.VelE(a, n) ^ 2 + ReAverageDT.VelN(a, n) ^ 2))
                            ReAverageDT.Ryuukou(a, n) = myFnc.Fun_Ryuukou(ReAverageDT.VelE(a, n), ReAverageDT.VelN(a, n))
                        Else
                            ReAverageDT.Vel(a, n) = 9999
                            ReAverageDT.Ryuukou(a, n) = 9999
                        End If
                        ReAverageDT.VelZ(a, n) = CSng(VelZave.GetAverage)
                        ReAverageDT.VelErr(a, n) = CSng(ErrVelave.GetAverage)
                        ReAverageDT.VelSW(a, n) = CSng(SWave.GetAverage)
                        ReAverageDT.VelSW2nd(a, n) = CSng(SW2ndave.GetAverage)
                        ReAverageDT.WaterFlux(a, n) = CSng(WaterFluxAve.GetAverage)
                        ReAverageDT.Echo(0, a, n) = CSng(Beam1EchoAve.GetAverage)
                        ReAverageDT.Echo(1, a, n) = CSng(Beam2EchoAve.GetAverage)
                        ReAverageDT.Echo(2, a, n) = CSng(Beam3EchoAve.GetAverage)
                        ReAverageDT.Echo(3, a, n) = CSng(Beam4EchoAve.GetAverage)
                        If Not VelW Is Nothing Then ReAverageDT.VelW(a, n) = CSng(VelWave.GetAverage)
                        If Not PersentGood Is Nothing Then
                            ReAverageDT.PersentGood(0, a, n) = CSng(Beam1PersentGoodAve.GetAverage)
                            ReAverageDT.PersentGood(1, a, n) = CSng(Beam2PersentGoodAve.GetAverage)
                            ReAverageDT.PersentGood(2, a, n) = CSng(Beam3PersentGoodAve.GetAverage)
                            ReAverageDT.PersentGood(3, a, n) = CSng(Beam4PersentGoodAve.GetAverage)
                        End If
                        If Not tmpSteamWise1 Is Nothing Then
                            ReAverageDT.tmpSteamWise1(a, n) = CSng(Beam1steamwiseAve.GetAverage)
                            ReAverageDT.tmpSteamWise2(a, n) = CSng(Beam2steamwiseAve.GetAverage)
                            ReAverageDT.tmpSteamWise3(a, n) = CSng(Beam3steamwiseAve.GetAverage)
                        End If
                        ReAverageDT.P_Good4(a, n) = CSng(P_Good4Ave.GetAverage)
                        ReAverageDT.Corri(0, a, n) = CSng(Beam1CorrAve.GetAverage)
                        ReAverageDT.Corri(1, a, n) = CSng(Beam2CorrAve.GetAverage)
                        ReAverageDT.Corri(2, a, n) = CSng(Beam3CorrAve.GetAverage)
                        ReAverageDT.Corri(3, a, n) = CSng(Beam4CorrAve.GetAverage)
                        If Not abt Is Nothing Then
                            ReAverageDT.ABT(0, a, n) = CSng(Beam1ABTave.GetAverage)
                            ReAverageDT.ABT(1, a, n) = CSng(Beam2ABTave.GetAverage)
                            ReAverageDT.ABT(2, a, n) = CSng(Beam3ABTave.GetAverage)
                            ReAverageDT.ABT(3, a, n) = CSng(Beam4ABTave.GetAverage)
                        End If
                        ' The bottom-track column for ensemble a is rewritten for every cell that
                        ' takes this branch. Its inputs depend only on x, so each write gives the
                        ' same value. If no cell of the ensemble takes this branch, column 0 stays
                        ' 0.
                        ReAverageDT.VelE(a, 0) = CSng(tmpBTBeamEast.GetAverage)
                        ReAverageDT.VelN(a, 0) = CSng(tmpBTBeamNorth.GetAverage)
                        ' The direction for the bottom-track column is computed after the 9999
                        ' check, like the cells above.
                        If ReAverageDT.VelE(a, 0) <> 9999 And ReAverageDT.VelN(a, 0) <> 9999 Then
                            ReAverageDT.Ryuukou(a, 0) = myFnc.Fun_Ryuukou(ReAverageDT.VelE(a, 0), ReAverageDT.VelN(a, 0))
                            ' Speed is rounded to three decimals through a string: east 0.1 and
                            ' north 0.2 give 0.2236…, which is formatted as 0.224 and converted
                            ' back.
                            ReAverageDT.Vel(a, 0) = CSng(Format(Math.Sqrt(tmpBTBeamEast.GetAverage ^ 2 + tmpBTBeamNorth.GetAverage ^ 2), "0.000"))
                        Else
                            ReAverageDT.Vel(a, 0) = 9999
                            ReAverageDT.Ryuukou(a, 0) = 9999
                        End If
                        If Not Pblc.IsTeiten AndAlso Not Pblc.IsOverFileSize Then
                            ' Bedload components are averaged along the ensemble axis and combined
                            ' into a magnitude, e.g. 0.03 east and 0.04 north give 0.05.
                            ReAverageDT.BedloadVel_N(a) = tmpBedVelN.GetAverage
                            ReAverageDT.BedloadVel_E(a) = tmpBedVelE.GetAverage
                            ReAverageDT.BedloadVel(a) = CSng(Math.Sqrt(ReAverageDT.BedloadVel_E(a) ^ 2 + ReAverageDT.BedloadVel_N(a) ^ 2))
                        End If
                        a += 1
                    Else
                        ' Rejected cells get 9999 in the eight velocity-derived grids only; Echo,
                        ' Corri, P_Good4, WaterFlux, ABT and the other grids keep the zero they
                        ' were allocated with, and column 0 is not written here.
                        ReAverageDT.VelE(a, n) = 9999
                        ReAverageDT.VelN(a, n) = 9999
                        ReAverageDT.Vel(a, n) = 9999
                        ReAverageDT.Ryuukou(a, n) = 9999
                        ReAverageDT.VelZ(a, n) = 9999
                        ReAverageDT.VelErr(a, n) = 9999
                        ReAverageDT.VelSW(a, n) = 9999
                        ReAverageDT.VelSW2nd(a, n) = 9999
                        ' a must advance in this branch too, so that later ensembles stay aligned
                        ' with x.
                        a += 1
                    End If
                Next
                ' Moves to the next output cell in step with y.
                n += 1
            Next


            '一定間隔データ・観測船なので、移動する必要がない。
            If Pblc.IsTeiten OrElse Pblc.IsOverFileSize Then
                ' In this mode only the clock, pressure, base ensemble and BT_Ave are carried
                ' over; the distance and bedload arrays were not allocated, and GgaQuality stays
                ' 0.
                Dim i1 As Integer = 0
                ' The loop runs o times; a only counts iterations, and i1 is the index used on
                ' both sides.
                For a As Integer = kx1 To kx1 + o - 1
                    ReAverageDT.ADCPClock(i1) = ADCPClock(i1)
                    ReAverageDT.Pressure(i1) = pressure(i1)
                    ReAverageDT.BaseEns(i1) = BaseEns(i1)
                    ReAverageDT.BT_Ave(i1) = CSng(BT_Ave(i1))    'これは求めた値
                    i1 += 1
                Next
            Else
                ' Re-averaging with AveDistance set: each distance series is copied with the
                ' length inherited from the previous result, which may differ from o.
                If Not Pblc.AverageData Is Nothing AndAlso mdlData.cfg2.AveDistance Then
                    Dim index As Integer
                    ' A series with a stored count of 0 is skipped entirely.
                    If 0 < Pblc.AverageData.BTTotalEnsNum Then
                        index = 0
                        ' kx1 only offsets the loop variable; index runs from 0 to BTTotalEnsNum -
                        ' 1, and the values are copied, not smoothed.
                        For i4 As Integer = kx1 To kx1 + Pblc.AverageData.BTTotalEnsNum - 1
                            ReAverageDT.ΣBTdis(index) = ΣBTdis(index)
                            ReAverageDT.ΣBTdis_E(index) = ΣBTdis_E(index)
                            ReAverageDT.ΣBTdis_N(index) = ΣBTdis_N(index)
                            index += 1
                        Next
                    End If
                    If 0 < Pblc.AverageData.GGATotalEnsNum Then
                        index = 0
                        For i4 As Integer = kx1 To kx1 + Pblc.AverageData.GGATotalEnsNum - 1
                            ReAverageDT.ΣGGAdis(index) = ΣGGAdis(index)
                            ReAverageDT.ΣGGAdis_E(index) = ΣGGAdis_E(index)
                            ReAverageDT.ΣGGAdis_N(index) = ΣGGAdis_N(index)
                            index += 1
                        Next
                    End If
                    If 0 < Pblc.AverageData.VTGTotalEnsNum Then
                        index = 0
                        For i4 As Integer = kx1 To kx1 + Pblc.AverageData.VTGTotalEnsNum - 1
                            ReAverageDT.ΣVTGdis(index) = ΣVTGdis(index)
                            ReAverageDT.ΣVTGdis_E(index) = ΣVTGdis_E(index)
                            ReAverageDT.ΣVTGdis_N(index) = ΣVTGdis_N(index)
                            index += 1
                        Next
                    End If
                    If 0 < Pblc.AverageData.InGGATotalEnsNum Then
                        index = 0
                        For i4 As Integer = kx1 To kx1 + Pblc.AverageData.InGGATotalEnsNum - 1
                            ReAverageDT.ΣInGGAdis(index) = ΣInGGAdis(index)
                            ReAverageDT.ΣInGGAdis_E(index) = ΣInGGAdis_E(index)
                            ReAverageDT.ΣInGGAdis_N(index) = ΣInGGAdis_N(index)
                            index += 1
                        Next
                    End If
                    ' Per-ensemble series are copied unchanged; in this branch GgaQuality is
                    ' copied without the HasGGAsomething test used in the branch below.
                    Dim i1 As Integer = 0
                    For a As Integer = kx1 To kx1 + o - 1
                        ReAverageDT.ADCPClock(i1) = ADCPClock(i1)
                        ReAverageDT.Pressure(i1) = pressure(i1)
                        ReAverageDT.BaseEns(i1) = BaseEns(i1)
                        ReAverageDT.GgaQuality(i1) = GgaQuality(i1)
                        ReAverageDT.BT_Ave(i1) = CSng(BT_Ave(i1))    'これは求めた値
                        i1 += 1
                    Next
                Else
                    ' First pass, or re-averaging without AveDistance: every series has one value
                    ' per ensemble and is copied index for index.
                    Dim i1 As Integer = 0
                    For a As Integer = kx1 To kx1 + o - 1
                        ReAverageDT.ΣBTdis(i1) = ΣBTdis(i1)
                        ReAverageDT.ΣBTdis_E(i1) = ΣBTdis_E(i1)
                        ReAverageDT.ΣBTdis_N(i1) = ΣBTdis_N(i1)
                        ReAverageDT.ΣGGAdis(i1) = ΣGGAdis(i1)
                        ReAverageDT.ΣGGAdis_E(i1) = ΣGGAdis_E(i1)
                        ReAverageDT.ΣGGAdis_N(i1) = ΣGGAdis_N(i1)
                        ReAverageDT.ΣInGGAdis(i1) = ΣInGGAdis(i1)
                        ReAverageDT.ΣInGGAdis_E(i1) = ΣInGGAdis_E(i1)
                        ReAverageDT.ΣInGGAdis_N(i1) = ΣInGGAdis_N(i1)
                        ' VTG series are copied only under the same flag that allocated them.
                        If Pblc.HasAnyVTGData Then
                            ReAverageDT.ΣVTGdis(i1) = ΣVTGdis(i1)
                            ReAverageDT.ΣVTGdis_E(i1) = ΣVTGdis_E(i1)
                            ReAverageDT.ΣVTGdis_N(i1) = ΣVTGdis_N(i1)
                        End If

                        ReAverageDT.ADCPClock(i1) = ADCPClock(i1)
                        ReAverageDT.Pressure(i1) = pressure(i1)
                        ReAverageDT.BaseEns(i1) = BaseEns(i1)
                        ReAverageDT.BT_Ave(i1) = CSng(BT_Ave(i1))    'これは求めた値
                        ' GGA quality is copied only when Pblc.HasGGAsomething is set; otherwise
                        ' it stays 0.
                        If Pblc.HasGGAsomething Then
                            ReAverageDT.GgaQuality(i1) = GgaQuality(i1)
                        End If
                        i1 += 1
                    Next
                End If
            End If


            '時間の差分をReAverageDT.ProgTime_secにセットする
            For i2 As Long = 1 To o - 1
                ' ProgTime_sec(i) is the difference from clock i - 1 to clock i as computed by
                ' myFnc.GetΔtime2. This reads the output clocks, so it must run after the copy
                ' loops above have filled them. With o = 1 the loop does not run.
                ReAverageDT.ProgTime_sec(i2) = myFnc.GetΔtime2(ReAverageDT.ADCPClock(i2 - 1), ReAverageDT.ADCPClock(i2))
            Next

            ' Publishing the result makes it the input of the next call, so another call smooths
            ' these grids again rather than the raw prcData.
            Pblc.AverageData = ReAverageDT
        Catch ex As Exception
            ' Exceptions are logged and not rethrown; because the assignment above is then
            ' skipped, Pblc.AverageData keeps its previous value, which is Nothing after a failed
            ' first pass.
            myFnc.WriteLog(ex)
        End Try


    End Sub

End Class
