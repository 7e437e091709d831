' Finds where a track of cumulative east/north positions crosses a circle of given radius around a
' point, and builds time-binned averages of per-ensemble, per-cell measurements. The crossing
' search walks consecutive track segments from a start index and hands the first qualifying
' segment to calcKouten for the intersection point. It returns that point together with the index
' just past the segment. The averaging pass reads the bin width from cfg2, sums ensembles into
' fixed-length time bins for every cell, and publishes the result to the shared AverageData field.
' Both methods read shared class state such as TotalEnsNumNoAve, IsTeiten and IsOverFileSize, and
' the search also resets the shared extraNumBTave.
Partial Public Class Prcs4


	''' <summary>
	''' 地点データを生成する。2020/2改良版
	''' </summary>
	''' <param name="kitenX"></param>
	''' <param name="kitenY"></param>
	''' <param name="R"></param>
	''' <param name="num"></param>
	''' <param name="ΣDis_E"></param>
	''' <param name="ΣDis_N"></param>
	''' <param name="nn"></param>
	''' <returns></returns>
	Private Shared Function fun_calcKyoriptch(ByVal kitenX As Double, ByVal kitenY As Double, ByVal R As Single, ByVal num As Single, ByVal ΣDis_E As Single(), ByVal ΣDis_N As Single(), ByVal nn As Long)

		' Scans track segments (idx, idx+1) for the first one that crosses the circle of radius R
		' around (kitenX, kitenY). The result is a three-element Single array holding the crossing
		' east, the crossing north, and the index of the segment's end point; if no segment
		' qualifies, it holds the last track point and the loop's final index instead.
		Dim dblX As Double
		Dim dblY As Double
		Dim x As Double = 0.0#
		Dim y As Double = 0.0#
		Dim startE As Double = 0.0#
		Dim endE As Double = 0.0#
		Dim startN As Double = 0.0#
		Dim endN As Double = 0.0#
		Dim r1 As Double = 0.0#
		Dim dist1 As Decimal
		Dim dist2 As Decimal
		Dim nextIndex As Integer
		Dim idx As Long

		' A nonzero start index is moved back by one so the segment ending at that index is
		' examined again; zero is kept as is so the index never goes negative.
		If nn = 0 Then
			nn = 0
		Else
			nn = nn - 1
		End If

		' Segments run up to point num−1, so num is the count of usable points; if nn exceeds
		' num−2 the body is skipped and idx stays at nn. Example: num = 10 and nn = 0 check
		' segments 0–1 through 8–9 and leave idx = 9 when none match.
		For idx = nn To CLng(num - 2.0F)
			Dim dE1 As Double = ΣDis_E(idx) - kitenX
			Dim dN1 As Double = ΣDis_N(idx) - kitenY
			Dim dE2 As Double = ΣDis_E(idx + 1) - kitenX
			Dim dN2 As Double = ΣDis_N(idx + 1) - kitenY
			' Both endpoint distances are measured from the circle centre; the tests below compare
			' them after rounding to Single.
			dist1 = CDec(Math.Sqrt(Math.Pow(dE1, 2.0) + Math.Pow(dN1, 2.0)))
			dist2 = CDec(Math.Sqrt(Math.Pow(dE2, 2.0) + Math.Pow(dN2, 2.0)))
			' An outward crossing needs the first point strictly inside R and the second strictly
			' outside, so a point lying exactly at R satisfies neither side. Example: R = 5 with
			' distances 3 and 7 takes this branch, while 7 and 9 falls through to the next test.
			If Convert.ToSingle(dist1) < R And Convert.ToSingle(dist2) > R Then
				extraNumBTave = 0
				nextIndex = CInt(idx + 1)
				x = kitenX
				y = kitenY
				r1 = R
				startE = ΣDis_E(idx)
				endE = ΣDis_E(idx + 1)
				startN = ΣDis_N(idx)
				endN = ΣDis_N(idx + 1)
				' The intersection of the segment with the circle is read back from dblX and dblY
				' after this call.
				Prcs4.calcKouten(x, y, r1, startE, endE, startN, endN, dblX, dblY)

				Dim kitenData = New Single(2) {}
				kitenData(0) = CType(dblX, Single)
				kitenData(1) = CType(dblY, Single)
				' The end index is stored as a Single. If this value is later passed back as nn,
				' the step back above restarts the scan at this same segment.
				kitenData(2) = nextIndex
				Dim kitenKyori = CDec(Format(Math.Sqrt(Math.Pow(kitenData(0) - kitenX, 2.0) + Math.Pow(kitenData(1) - kitenY, 2.0)), "0.00000"))
				Return kitenData

			ElseIf Convert.ToSingle(dist1) > R And Convert.ToSingle(dist2) > R And (ΣDis_E(idx) >= kitenX And ΣDis_E(idx + 1) <= kitenX Or ΣDis_E(idx) <= kitenX And ΣDis_E(idx + 1) >= kitenX) Then
				' Both ends lie beyond R on a segment that spans the centre's east coordinate, so the
				' centre lies on it and the crossing ahead is taken, as fun_calcKyoriAveEns counts it.
				Prcs4.extraNumBTave = 0
				nextIndex = CInt(idx + 1)
				x = kitenX
				y = kitenY
				r1 = R
				startE = ΣDis_E(idx)
				endE = ΣDis_E(idx + 1)
				startN = ΣDis_N(idx)
				endN = ΣDis_N(idx + 1)
				Prcs4.calcKouten(x, y, r1, startE, endE, startN, endN, dblX, dblY)

				Dim kitenData = New Single(2) {}
				kitenData(0) = CType(dblX, Single)
				kitenData(1) = CType(dblY, Single)
				kitenData(2) = nextIndex
				Dim kitenKyori2 = CDec(Format(Math.Sqrt(Math.Pow(kitenData(0) - kitenX, 2.0) + Math.Pow(kitenData(1) - kitenY, 2.0)), "0.00000"))
				Return kitenData
			End If
		Next

		' No crossing was found, so the result falls back to the final ensemble's position. That
		' position is indexed by the shared TotalEnsNumNoAve rather than num, and the index slot
		' carries idx, which equals num−1 after a full loop.
		nextIndex = CInt(idx + 1)
		Dim kitenData1 = New Single(2) {}
		kitenData1(0) = ΣDis_E(TotalEnsNumNoAve - 1)
		kitenData1(1) = ΣDis_N(TotalEnsNumNoAve - 1)
		kitenData1(2) = idx
		Dim kitenKyori1 As Double = Math.Sqrt(Math.Pow(kitenData1(0) - kitenX, 2.0) + Math.Pow(kitenData1(1) - kitenY, 2.0))
		Return kitenData1

	End Function


	''' <summary>
	''' 移動平均する
	''' </summary>
	''' <param name="prcData"></param>
	Private Shared Sub CalcTimeAve1(ByVal prcData As processingDataClass)

		' Averages each cell's measurements over consecutive, non-overlapping time bins of fixed
		' length and stores the binned set in the shared AverageData. ProgTime_sec decides which
		' bin each ensemble falls into as the ensembles are walked in order for each cell.
		Dim avedata = New AverageDataClass()
		Dim totalEns = TotalEnsNumNoAve
		Dim numberCell = prcData.NumberCell
		Dim drawingStartEnsemble = DrawStartEns
		Dim drawingEndEnsemble = DrawEndEns

		Dim aveEnsNum As Long
		Dim aveMin = cfg2.AveTimeMinValue
		Dim aveSec = cfg2.AveTimeSecValue
		' With both settings zero the bin width would be zero and the division below would fail,
		' so one second is used instead.
		If aveMin = 0 AndAlso aveSec = 0 Then
			aveSec = 1
		End If
		Dim elapsedSec As Single = 0
		Dim endSec As Long
		Dim FirstTime = prcData.ADCPClock(0)
		Dim N_datas As Single = CSng((prcData.ADCPClock(totalEns - 1) - FirstTime).TotalSeconds)
		Dim ProgSec As Long = 60 * aveMin + aveSec
		' The bin count is the recording span divided by the bin width, rounded up. Example: first
		' and last clocks 125 s apart with a 1 min 0 s setting give ceil(125/60) = 3 bins; a span
		' of 0 gives no bins and empty arrays.
		aveEnsNum = CLng(Math.Ceiling(CDbl(N_datas / ProgSec)))
		avedata.reTotalEnsNum = CInt(aveEnsNum)
		' The cell dimension runs 0 through numberCell, matching the cell loop below.
		ReDim avedata.Vel(aveEnsNum - 1, numberCell) 'Vel(i, j)'
		ReDim avedata.Ryuukou(aveEnsNum - 1, numberCell)
		ReDim avedata.VelE(aveEnsNum - 1, numberCell) '平均化流速'
		ReDim avedata.VelN(aveEnsNum - 1, numberCell)
		ReDim avedata.VelZ(aveEnsNum - 1, numberCell)
		ReDim avedata.VelErr(aveEnsNum - 1, numberCell)
		ReDim avedata.VelSW(aveEnsNum - 1, numberCell)
		ReDim avedata.VelSW2nd(aveEnsNum - 1, numberCell)
		ReDim avedata.WaterFlux(aveEnsNum - 1, numberCell)
		ReDim avedata.Echo(3, aveEnsNum - 1, numberCell)
		ReDim avedata.Corri(3, aveEnsNum - 1, numberCell)
		ReDim avedata.P_Good4(aveEnsNum - 1, numberCell)
		ReDim avedata.BT_Ave(aveEnsNum - 1)
		ReDim avedata.ProgTime_sec(aveEnsNum - 1)
		ReDim avedata.Pressure(aveEnsNum - 1)
		ReDim avedata.GgaQuality(aveEnsNum - 1)
		ReDim avedata.ADCPClock(aveEnsNum - 1)
		ReDim avedata.BaseEns(aveEnsNum - 1)
		' Optional series are allocated only when the source has them, and the same presence
		' checks guard their sums and averages below.
		If prcData.VelW IsNot Nothing Then
			ReDim avedata.VelW(aveEnsNum - 1, numberCell)
		End If
		If prcData.PersentGood IsNot Nothing Then
			ReDim avedata.PersentGood(3, aveEnsNum - 1, numberCell)
		End If
		If prcData.tmpSteamWise1 IsNot Nothing Then
			ReDim avedata.tmpSteamWise1(aveEnsNum - 1, numberCell)
			ReDim avedata.tmpSteamWise2(aveEnsNum - 1, numberCell)
			ReDim avedata.tmpSteamWise3(aveEnsNum - 1, numberCell)
		End If

		' Cumulative-distance and bed-load arrays exist only when neither IsTeiten nor
		' IsOverFileSize is set; every later write to them repeats this test.
		If IsTeiten = False AndAlso IsOverFileSize = False Then
			ReDim avedata.ΣBTdis(aveEnsNum - 1)
			ReDim avedata.ΣBTdis_E(aveEnsNum - 1)
			ReDim avedata.ΣBTdis_N(aveEnsNum - 1)
			ReDim avedata.ΣGGAdis(aveEnsNum - 1)
			ReDim avedata.ΣGGAdis_E(aveEnsNum - 1)
			ReDim avedata.ΣGGAdis_N(aveEnsNum - 1)
			ReDim avedata.ΣInGGAdis(aveEnsNum - 1)
			ReDim avedata.ΣInGGAdis_E(aveEnsNum - 1)
			ReDim avedata.ΣInGGAdis_N(aveEnsNum - 1)
			ReDim avedata.BedloadVel_E(aveEnsNum - 1)
			ReDim avedata.BedloadVel_N(aveEnsNum - 1)
			ReDim avedata.BedloadVel(aveEnsNum - 1)
			ReDim avedata.ΣVTGdis(aveEnsNum - 1)
			ReDim avedata.ΣVTGdis_E(aveEnsNum - 1)
			ReDim avedata.ΣVTGdis_N(aveEnsNum - 1)
		End If

		' ensIndex starts at 0 and, like elapsedSec, carries over from one bin to the next within
		' a cell, so the bins take ensembles in order without restarting.
		Dim ensIndex As Long
		Dim baseEns As Integer = 0

		Try

			' Every cell repeats the same walk over the ensembles, so bin boundaries are identical
			' for all cells.
			For cellIdx = 0 To CLng(numberCell)
				baseEns = 0
				For aveIdx = 0 To CInt(aveEnsNum - 1)
					' These two-slot accumulators are updated by fun_siguma for each ensemble and
					' reduced by fun_average or fun_averagePG when the bin closes.
					Dim sumVelE = New Double(1) {}
					Dim sumVelN = New Double(1) {}
					Dim sumVelZ = New Double(1) {}
					Dim sumVelSW = New Double(1) {}
					Dim sumVelSW2nd = New Double(1) {}
					Dim sumWaterFlux = New Double(1) {}
					Dim sumVelErr = New Double(1) {}
					Dim sumEcho0 = New Double(1) {}
					Dim sumEcho1 = New Double(1) {}
					Dim sumEcho2 = New Double(1) {}
					Dim sumEcho3 = New Double(1) {}
					Dim sumBT = New Double(1) {}
					Dim sumPGood4 = New Double(1) {}
					Dim sumCorr0 = New Double(1) {}
					Dim sumCorr1 = New Double(1) {}
					Dim sumCorr2 = New Double(1) {}
					Dim sumCorr3 = New Double(1) {}
					Dim sumPG0 = New Double(1) {}
					Dim sumPG1 = New Double(1) {}
					Dim sumPG2 = New Double(1) {}
					Dim sumPG3 = New Double(1) {}
					Dim sumBedE = New Double(1) {}
					Dim sumBedN = New Double(1) {}
					Dim sumVelW = New Double(1) {}
					Dim sumSW1 = New Double(1) {}
					Dim sumSW2 = New Double(1) {}
					Dim sumSW3 = New Double(1) {}
					' Bin aveIdx covers elapsed time from ProgSec*aveIdx up to, but not including,
					' endSec.
					endSec = ProgSec * (aveIdx + 1)
					' elapsedSec is an ensemble's offset from the first one, built by adding the
					' ProgTime_sec of each following ensemble. Example: with 1 s steps and a 60 s
					' bin, ensembles 0–59 fill bin 0, and ensemble 60, at 60 s, opens bin 1.
					While elapsedSec < endSec
						If ensIndex > totalEns - 1 Then
							Exit While
						End If
						sumVelE = fun_siguma(sumVelE, prcData.VelE(ensIndex, cellIdx))
						sumVelN = fun_siguma(sumVelN, prcData.VelN(ensIndex, cellIdx))
						sumVelZ = fun_siguma(sumVelZ, prcData.VelZ(ensIndex, cellIdx))
						sumVelSW = fun_siguma(sumVelSW, prcData.VelSW(ensIndex, cellIdx))
						sumVelSW2nd = fun_siguma(sumVelSW2nd, prcData.VelSW2nd(ensIndex, cellIdx))
						sumWaterFlux = fun_siguma(sumWaterFlux, prcData.WaterFlux(ensIndex, cellIdx))
						sumVelErr = fun_siguma(sumVelErr, prcData.VelErr(ensIndex, cellIdx))
						sumEcho0 = fun_siguma(sumEcho0, prcData.Echo(0, ensIndex, cellIdx))
						sumEcho1 = fun_siguma(sumEcho1, prcData.Echo(1, ensIndex, cellIdx))
						sumEcho2 = fun_siguma(sumEcho2, prcData.Echo(2, ensIndex, cellIdx))
						sumEcho3 = fun_siguma(sumEcho3, prcData.Echo(3, ensIndex, cellIdx))
						sumCorr0 = fun_siguma(sumCorr0, prcData.Corrilation(0, ensIndex, cellIdx))
						sumCorr1 = fun_siguma(sumCorr1, prcData.Corrilation(1, ensIndex, cellIdx))
						sumCorr2 = fun_siguma(sumCorr2, prcData.Corrilation(2, ensIndex, cellIdx))
						sumCorr3 = fun_siguma(sumCorr3, prcData.Corrilation(3, ensIndex, cellIdx))
						sumPGood4 = fun_siguma(sumPGood4, prcData.P_Good4(ensIndex, cellIdx))
						If prcData.VelW IsNot Nothing Then
							sumVelW = fun_siguma(sumVelW, prcData.VelW(ensIndex, cellIdx))
						End If
						If prcData.PersentGood IsNot Nothing Then
							sumPG0 = fun_siguma(sumPG0, prcData.PersentGood(0, ensIndex, cellIdx))
							sumPG1 = fun_siguma(sumPG1, prcData.PersentGood(1, ensIndex, cellIdx))
							sumPG2 = fun_siguma(sumPG2, prcData.PersentGood(2, ensIndex, cellIdx))
							sumPG3 = fun_siguma(sumPG3, prcData.PersentGood(3, ensIndex, cellIdx))
						End If
						If prcData.tmpSteamWise1 IsNot Nothing Then
							sumSW1 = fun_siguma(sumSW1, prcData.tmpSteamWise1(ensIndex, cellIdx))
							sumSW2 = fun_siguma(sumSW2, prcData.tmpSteamWise2(ensIndex, cellIdx))
							sumSW3 = fun_siguma(sumSW3, prcData.tmpSteamWise3(ensIndex, cellIdx))
						End If
						sumBT = fun_siguma(sumBT, prcData.BT_Ave(ensIndex))
						If IsTeiten = False AndAlso IsOverFileSize = False Then
							sumBedE = fun_siguma(sumBedE, prcData.BedLoadVel_E(ensIndex))
							sumBedN = fun_siguma(sumBedN, prcData.BedLoadVel_N(ensIndex))
						End If
						' At the last ensemble the loop stops without advancing, so ensIndex never
						' passes totalEns−1 and ProgTime_sec(ensIndex + 1) stays in range.
						If ensIndex >= totalEns - 1 Then
							Exit While
						End If
						elapsedSec += prcData.ProgTime_sec(ensIndex + 1)
						ensIndex += 1
					End While

					avedata.VelE(aveIdx, cellIdx) = CType(fun_average(sumVelE), Single) '移動平均化データを計算'
					avedata.VelN(aveIdx, cellIdx) = CType(fun_average(sumVelN), Single)
					' A 9999 in either averaged component is carried into the speed and Ryuukou
					' instead of being combined with the other component.
					If Not (avedata.VelE(aveIdx, cellIdx) = 9999.0F) And Not (avedata.VelN(aveIdx, cellIdx) = 9999.0F) Then
						avedata.Vel(aveIdx, cellIdx) = CSng(Math.Sqrt(Math.Pow(avedata.VelE(aveIdx, cellIdx), 2.0) + Math.Pow(avedata.VelN(aveIdx, cellIdx), 2.0)))
						avedata.Ryuukou(aveIdx, cellIdx) = CSng(Fun_Ryuukou(avedata.VelE(aveIdx, cellIdx), avedata.VelN(aveIdx, cellIdx)))
					Else
						avedata.Vel(aveIdx, cellIdx) = 9999.0F
						avedata.Ryuukou(aveIdx, cellIdx) = 9999.0F
					End If

					avedata.VelZ(aveIdx, cellIdx) = CType(fun_average(sumVelZ), Single)
					avedata.VelSW(aveIdx, cellIdx) = CType(fun_average(sumVelSW), Single)
					avedata.VelSW2nd(aveIdx, cellIdx) = CType(fun_average(sumVelSW2nd), Single)
					avedata.WaterFlux(aveIdx, cellIdx) = CType(fun_average(sumWaterFlux), Single)
					avedata.VelErr(aveIdx, cellIdx) = CType(fun_average(sumVelErr), Single)
					avedata.Echo(0, aveIdx, cellIdx) = CType(fun_average(sumEcho0), Single)
					avedata.Echo(1, aveIdx, cellIdx) = CType(fun_average(sumEcho1), Single)
					avedata.Echo(2, aveIdx, cellIdx) = CType(fun_average(sumEcho2), Single)
					avedata.Echo(3, aveIdx, cellIdx) = CType(fun_average(sumEcho3), Single)
					avedata.Corri(0, aveIdx, cellIdx) = CType(fun_average(sumCorr0), Single)
					avedata.Corri(1, aveIdx, cellIdx) = CType(fun_average(sumCorr1), Single)
					avedata.Corri(2, aveIdx, cellIdx) = CType(fun_average(sumCorr2), Single)
					avedata.Corri(3, aveIdx, cellIdx) = CType(fun_average(sumCorr3), Single)
					avedata.P_Good4(aveIdx, cellIdx) = CType(fun_average(sumPGood4), Single)
					' BT_Ave and the bed-load values depend only on the ensemble, so each cell
					' pass writes the same result again.
					avedata.BT_Ave(aveIdx) = CSng(fun_average(sumBT))
					If prcData.VelW IsNot Nothing Then
						avedata.VelW(aveIdx, cellIdx) = CType(fun_average(sumVelW), Single)
					End If
					If avedata.PersentGood IsNot Nothing Then
						avedata.PersentGood(0, aveIdx, cellIdx) = CType(fun_averagePG(sumPG0), Single)
						avedata.PersentGood(1, aveIdx, cellIdx) = CType(fun_averagePG(sumPG1), Single)
						avedata.PersentGood(2, aveIdx, cellIdx) = CType(fun_averagePG(sumPG2), Single)
						avedata.PersentGood(3, aveIdx, cellIdx) = CType(fun_averagePG(sumPG3), Single)
					End If
					If prcData.tmpSteamWise1 IsNot Nothing Then
						avedata.tmpSteamWise1(aveIdx, cellIdx) = CType(fun_averagePG(sumSW1), Single)
						avedata.tmpSteamWise2(aveIdx, cellIdx) = CType(fun_averagePG(sumSW2), Single)
						avedata.tmpSteamWise3(aveIdx, cellIdx) = CType(fun_averagePG(sumSW3), Single)
					End If
					If IsTeiten = False AndAlso IsOverFileSize = False Then
						avedata.BedloadVel_E(aveIdx) = CType(fun_average(sumBedE), Single)
						avedata.BedloadVel_N(aveIdx) = CType(fun_average(sumBedN), Single)
						avedata.BedloadVel(aveIdx) = CType(Math.Sqrt(Math.Pow(avedata.BedloadVel_E(aveIdx), 2) + Math.Pow(avedata.BedloadVel_N(aveIdx), 2)), Single)
					End If

					' Per-bin values that do not depend on the cell are filled only on the first
					' cell pass.
					If cellIdx = 0L Then

						' Cumulative distances, pressure and GGA quality are sampled at a single
						' ensemble rather than averaged. Most bins use baseEns, the bin's first
						' ensemble, while the last bin uses the ensemble just before ensIndex.
						If aveIdx = aveEnsNum - 1L Then
							If IsTeiten = False AndAlso IsOverFileSize = False Then
								avedata.ΣBTdis(aveIdx) = prcData.ΣBTdis(ensIndex - 1)
								avedata.ΣBTdis_E(aveIdx) = prcData.ΣBTdis_E(ensIndex - 1)
								avedata.ΣBTdis_N(aveIdx) = prcData.ΣBTdis_N(ensIndex - 1)
								avedata.ΣGGAdis(aveIdx) = prcData.ΣGGAdis(ensIndex - 1)
								avedata.ΣGGAdis_E(aveIdx) = prcData.ΣGGAdis_E(ensIndex - 1)
								avedata.ΣGGAdis_N(aveIdx) = prcData.ΣGGAdis_N(ensIndex - 1)
								avedata.ΣInGGAdis(aveIdx) = prcData.ΣInGGAdis(ensIndex - 1)
								avedata.ΣInGGAdis_E(aveIdx) = prcData.ΣInGGAdis_E(ensIndex - 1)
								avedata.ΣInGGAdis_N(aveIdx) = prcData.ΣInGGAdis_N(ensIndex - 1)
								If HasAnyVTGData = True Then
									avedata.ΣVTGdis(aveIdx) = prcData.ΣVTGdis(ensIndex - 1)
									avedata.ΣVTGdis_E(aveIdx) = prcData.ΣVTGdis_E(ensIndex - 1)
									avedata.ΣVTGdis_N(aveIdx) = prcData.ΣVTGdis_N(ensIndex - 1)
								End If
							End If
							avedata.Pressure(aveIdx) = prcData.Pressure(ensIndex - 1)
							If HasGGAsomething = True Then
								avedata.GgaQuality(aveIdx) = prcData.GgaQuality(ensIndex - 1)
							End If
						Else
							If IsTeiten = False AndAlso IsOverFileSize = False Then
								avedata.ΣBTdis(aveIdx) = prcData.ΣBTdis(baseEns)
								avedata.ΣBTdis_E(aveIdx) = prcData.ΣBTdis_E(baseEns)
								avedata.ΣBTdis_N(aveIdx) = prcData.ΣBTdis_N(baseEns)
								avedata.ΣGGAdis(aveIdx) = prcData.ΣGGAdis(baseEns)
								avedata.ΣGGAdis_E(aveIdx) = prcData.ΣGGAdis_E(baseEns)
								avedata.ΣGGAdis_N(aveIdx) = prcData.ΣGGAdis_N(baseEns)
								avedata.ΣInGGAdis(aveIdx) = prcData.ΣInGGAdis(baseEns)
								avedata.ΣInGGAdis_E(aveIdx) = prcData.ΣInGGAdis_E(baseEns)
								avedata.ΣInGGAdis_N(aveIdx) = prcData.ΣInGGAdis_N(baseEns)
								If HasAnyVTGData = True Then
									avedata.ΣVTGdis(aveIdx) = prcData.ΣVTGdis(baseEns)
									avedata.ΣVTGdis_E(aveIdx) = prcData.ΣVTGdis_E(baseEns)
									avedata.ΣVTGdis_N(aveIdx) = prcData.ΣVTGdis_N(baseEns)
								End If
							End If
							avedata.Pressure(aveIdx) = prcData.Pressure(baseEns)
							If HasGGAsomething = True Then
								avedata.GgaQuality(aveIdx) = prcData.GgaQuality(baseEns)
							End If
						End If

						avedata.BaseEns(aveIdx) = baseEns
						' A bin's clock is its start time: the first clock plus endSec − ProgSec.
						' For example, bin 2 with a 60 s width starts 120 s after the first
						' record.
						avedata.ADCPClock(aveIdx) = prcData.ADCPClock(0).AddSeconds(endSec - ProgSec)
						avedata.ProgTime_sec(aveIdx) = ProgSec
						' The next bin begins at the ensemble on which the while loop stopped.
						Dim nextBase = CInt(ensIndex)
						baseEns = nextBase
					End If

					sumVelE = Nothing
					sumVelN = Nothing
					sumVelE = Nothing
					sumVelN = Nothing
					sumVelZ = Nothing
					sumVelW = Nothing
					sumVelErr = Nothing
					sumVelSW = Nothing
					sumVelSW2nd = Nothing
					sumWaterFlux = Nothing
					sumEcho0 = Nothing
					sumEcho1 = Nothing
					sumEcho2 = Nothing
					sumEcho3 = Nothing
					sumCorr0 = Nothing
					sumCorr1 = Nothing
					sumCorr2 = Nothing
					sumCorr3 = Nothing
					sumPG0 = Nothing
					sumPG1 = Nothing
					sumPG2 = Nothing
					sumPG3 = Nothing
					sumSW1 = Nothing
					sumSW2 = Nothing
					sumSW3 = Nothing
					sumBT = Nothing
					sumBedE = Nothing
					sumBedN = Nothing
					sumPGood4 = Nothing
				Next

				' These are reset so the next cell walks the ensembles again from the start.
				elapsedSec = 0
				ensIndex = 0
				endSec = 0
			Next

			' AverageData is replaced only when the whole pass completes; an exception goes to
			' WriteLog and leaves the earlier AverageData in place.
			AverageData = avedata
		Catch ex As Exception
			WriteLog(ex)
		End Try

	End Sub


End Class
