''' <summary>
''' Prcs2 turns per-ensemble ADCP records into earth-referenced water velocities, bottom-track
''' depths, ship tracks and dead-reckoned positions, working through finalData and a set of shared
''' arrays. Processing2 and its real-time variant first compute end-to-end GGA and VTG displacement
''' totals, then size the working arrays in InitializeProcess2Value, then pass each cell and
''' ensemble through coordinate conversion, beam-range averaging, velocity referencing and track
''' building. Only the first selected cell does the ensemble-level work. The totals set the Auto
''' straightening direction, the recalc_* arrays receive latitude and longitude per ensemble, and
''' KousekiSort and BTInterpolate reorder and fill the results at the end of a run. The
''' per-reference velocity arrays exist only between InitializeProcess2Value and
''' ClearClassVelocityData, so anything that reads them must run inside that window. NaisouHokan and
''' the cut-area checks are public and work on finalData separately.
''' </summary>
Public Class Prcs2
    ''' <summary>
    ''' Ground-referenced speed and north and east components under the bottom-track reference,
    ''' indexed (ensemble, cell). CalcRefarenceBTRangeTrack seeds them with the instrument-relative
    ''' velocity and CalcVelReference completes them. CalculateVerticalBeamData reads them, and
    ''' ClearClassVelocityData sets them to Nothing at the end of each run.
    ''' </summary>
    Private Shared VelbyBT As Single(,)
    Private Shared VelNbyBT As Single(,)
    Private Shared VelEbyBT As Single(,)
    ''' <summary>
    ''' Flow direction per (ensemble, cell) under the bottom-track reference. Unlike the velocity
    ''' arrays above, it is resized on every InitializeProcess2Value call, including IsTeiten or
    ''' IsOverFileSize data.
    ''' </summary>
    Private Shared RyukouByBT As Single(,)

    ''' <summary>
    ''' The same set referenced to GGA, VTG or VmDas boat velocity. It starts from the same
    ''' instrument-relative values as the bottom-track set, so the two sets differ only in which
    ''' boat velocity CalcVelReference adds.
    ''' </summary>
    Private Shared VelbyGGA As Single(,)
    Private Shared VelNbyGGA As Single(,)
    Private Shared VelEbyGGA As Single(,)
    Private Shared RyukouByGGA As Single(,)

    ''' <summary>
    ''' Dead-reckoned latitude and longitude per ensemble for the external GGA track. Index 0 is the
    ''' first GGA fix and each later point is stepped from the one before it, so the arrays must be
    ''' filled in ensemble order. They are Nothing when no external GGA data is present.
    ''' </summary>
    Public Shared recalc_GgaLat() As Double, recalc_GgaLog() As Double
    ''' <summary>
    ''' Bottom-track positions, seeded at the first external GGA fix and stepped by bottom-track
    ''' distance. They are written only when both external GGA and bottom-track data exist.
    ''' </summary>
    Public Shared recalc_BTLat() As Double, recalc_BTLog() As Double
    ''' <summary>
    ''' Internal GGA positions, seeded at the first internal fix and stepped by internal GGA
    ''' distance.
    ''' </summary>
    Public Shared recalc_inGgaLat() As Double, recalc_inGgaLog() As Double
    ''' <summary>
    ''' VTG positions, copied from tmpCalc.VTGLat/VTGLog, which start at the first external GGA fix.
    ''' </summary>
    Public Shared recalc_VTGLat() As Double, recalc_VTGLog() As Double

    ''' <summary>
    ''' External GGA(Master)の距離計算用記憶場所
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _ΣGGADis_Nend As Single = 0.0, _ΣGGADis_Eend As Single = 0.0

    ''' <summary>
    ''' Net north and east displacement over the whole record from VTG velocity, filled by
    ''' CalcVTGTotalDistance. They are read as the Auto straightening direction and as the VTG total
    ''' for Kouseki_Dir. As shared fields they keep their values between runs until recomputed.
    ''' </summary>
    Private Shared _ΣVTGDis_Nend As Single = 0.0, _ΣVTGDis_Eend As Single = 0.0
    ''' <summary>
    ''' Internal GGA(Slave)の距離計算用記憶場所
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _ΣinGGADis_Nend As Single = 0.0, _ΣinGGADis_Eend As Single = 0.0
    ''' <summary>
    ''' BT優先(場所の確定)、船速の算出。BT無しVm(GGA)対応済み
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Processing2()

        Dim tmpCalc As processingDataClass
        ' Every step of the run works through tmpCalc, which is taken from finalData. KousekiSort
        ' and calcXYZpointcloud read Pblc.finalData and finalData by name.
        tmpCalc = finalData 'Pblc.finalData
        ' This must run first. It uses ReDim to size every per-ensemble array that the track and
        ' reference steps index, which also zeroes the results of any earlier run.
        InitializeProcess2Value(tmpCalc)
        '速度ベースのBTとGPSの距離計算
        If Pblc.HasExternalGGAData Then CalcGGATotalDistance(tmpCalc, _ΣGGADis_Nend, _ΣGGADis_Eend)
        ' The end-to-end totals are computed before the ensemble loop because
        ' CalcTrackingBT_GGA_VTGtyokusen reads them at every ensemble as the Auto straightening
        ' direction. The VTG totals are not recomputed for IsTeiten data.
        If Pblc.HasAnyVTGData AndAlso Pblc.IsTeiten = False Then CalcVTGTotalDistance(tmpCalc, _ΣVTGDis_Nend, _ΣVTGDis_Eend)
        If Pblc.HasInternalGGAData Then CalcInGGATotalDistance(tmpCalc, _ΣinGGADis_Nend, _ΣinGGADis_Eend)

        ' Each array gets one slot per ensemble, 0 to TotalEnsNum-1. When the source is absent the
        ' arrays become Nothing, so no positions from an earlier record remain.
        If Pblc.HasExternalGGAData Then
            ReDim recalc_GgaLat(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_GgaLog(0 To Pblc.TotalEnsNum - 1)
        Else
            recalc_GgaLat = Nothing
            Erase recalc_GgaLat
            recalc_GgaLog = Nothing
            Erase recalc_GgaLog
        End If

        If Pblc.HasInternalGGAData Then
            ReDim recalc_inGgaLat(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_inGgaLog(0 To Pblc.TotalEnsNum - 1)
        Else
            recalc_inGgaLat = Nothing
            Erase recalc_inGgaLat
            recalc_inGgaLog = Nothing
            Erase recalc_inGgaLog
        End If

        ' The bottom-track path is anchored at the first GGA fix, so its arrays are sized whenever
        ' any GGA source exists, even without bottom-track data.
        If Pblc.HasGGAsomething Then
            'RTK_BTComb
            ReDim recalc_BTLat(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_BTLog(0 To Pblc.TotalEnsNum - 1)
        Else
            recalc_BTLat = Nothing
            Erase recalc_BTLat
            recalc_BTLog = Nothing
            Erase recalc_BTLog
        End If

        'trackをする場合 VTGの軌跡の再計算
        If Pblc.HasAnyVTGData Then
            ' tmpCalc.VTGLat/VTGLog are resized here too, because the VTG dead reckoning writes
            ' there first and then copies into recalc_VTGLat/Log.
            ReDim recalc_VTGLat(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_VTGLog(0 To Pblc.TotalEnsNum - 1)
            ReDim tmpCalc.VTGLat(0 To Pblc.TotalEnsNum - 1)
            ReDim tmpCalc.VTGLog(0 To Pblc.TotalEnsNum - 1)
        End If

        Dim bat As Integer, Ens As Long
        Dim Bat2 As Integer
        Dim icntTmp As Long = 0
        ' These have one more row than there are ensembles and are indexed (ensemble, cell).
        ' CalcVelReference writes the chosen reference's direction and speed into them for Prcs3.
        ReDim Prcs3.RyuukouRSU(0 To Pblc.TotalEnsNum, 0 To Pblc.finalData.NumberCell)
        ReDim Prcs3.VeltmpRSU(0 To Pblc.TotalEnsNum, 0 To Pblc.finalData.NumberCell)

        ' CalcShipTrackData carries forward, in this shared value, the time of ensembles without
        ' valid bottom track. Resetting it keeps a gap at the end of a previous run from
        ' lengthening the first step of this one.
        Prcs1._btLostAddTime = 0.0F

        Dim batRange As Integer

        ' In real-time bathymetry mode only cell 1 is processed, since depth data apply to all
        ' cells. Otherwise every cell from 1 to NumberCell is visited.
        If boo_realtimemode And RTM_bathyMode Then
            batRange = 1 '水深データはすべてに反映
        Else
            batRange = Pblc.finalData.NumberCell
        End If

        For bat = 1 To batRange
            ' CellSelected is indexed from 0 while cells run from 1. An unselected cell (value 0)
            ' gets only its depth bounds and centre; a selected cell gets the full per-ensemble
            ' processing.
            If tmpCalc.CellSelected(bat - 1) = 0 Then
                'deafult=1
                CalcCellDepth(bat, Bat2, tmpCalc)
                CalcCellRange(bat, tmpCalc)
            Else
                ' icntTmp counts selected cells, and only the first one (count 1) does the
                ' ensemble-level bottom-track depth, track and time work. For CellSelected
                ' {0,1,1}, cell 1 gets depths only, cell 2 builds the track, and cell 3 does its
                ' velocities alone.
                icntTmp += 1
                CalcRefarenceBTRangeTrack(bat, icntTmp, tmpCalc)
            End If

        Next bat

        ' The sort must follow the cell loop because it orders data by the cumulative distances
        ' built there.
        If cfg2.selectTrackLinearization Then KousekiSort() '直線化(ソート)

        Dim trackValE As Double, trackValN As Double
        ' Kouseki_Dir is the direction of the net displacement of the tracking source checked on
        ' the main form. Bottom track uses last minus first M_ΣBTdis, and the other sources use
        ' their end-to-end totals. If no source button is checked, both components stay 0.
        If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
            If My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                trackValE = tmpCalc.M_ΣBTdis_E(Pblc.TotalEnsNum - 1) - tmpCalc.M_ΣBTdis_E(0)
                trackValN = tmpCalc.M_ΣBTdis_N(Pblc.TotalEnsNum - 1) - tmpCalc.M_ΣBTdis_N(0)
            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                trackValE = _ΣGGADis_Eend
                trackValN = _ΣGGADis_Nend
            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                trackValE = _ΣinGGADis_Eend
                trackValN = _ΣinGGADis_Nend
            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                trackValE = _ΣVTGDis_Eend
                trackValN = _ΣVTGDis_Nend
            End If
            tmpCalc.Kouseki_Dir = fun_Ryuukou(trackValE, trackValN)
            If (Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething) Then Prcs1.AnalysisTrackDir(tmpCalc)
        End If

        ' This runs after the track is built, so missing depths (9999) are filled in BT_Ave from
        ' here on. The track and point cloud already built used the unfilled depths.
        If cfg2.useBTRangeInterpolate Then BTInterpolate(tmpCalc) 'BT_Ave内挿(ただしBT優先GGA補完時)()

        'velとNVelの一致
        CopyArrayData(tmpCalc.Vel, tmpCalc.NVel)
        CopyArrayData(tmpCalc.VelErr, tmpCalc.NVelErr)

        ' This releases the per-reference arrays of both classes. After it, CalcVelReference and
        ' CalculateVerticalBeamData cannot run until InitializeProcess2Value sizes the arrays
        ' again.
        Prcs1.ClearClassVelocityData()
        ClearClassVelocityData()

    End Sub


    ''' <summary>
    ''' BT優先(場所の確定)、船速の算出。BT無しVm(GGA)対応済み
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Processing2_RealTimeMode()

        ' This is the real-time variant of Processing2: one cell, bottom-track-priority track
        ' only, no per-cell velocity referencing, and no VTG end-to-end totals.
        Dim tmpCalc As processingDataClass
        tmpCalc = finalData 'Pblc.finalData
        InitializeProcess2Value(tmpCalc)
        '速度ベースのBTとGPSの距離計算
        If Pblc.HasExternalGGAData Then CalcGGATotalDistance(tmpCalc, _ΣGGADis_Nend, _ΣGGADis_Eend)
        ' VTG totals are not recomputed here, so the VTG straightening direction uses whatever
        ' totals the shared fields already hold.
        If Pblc.HasInternalGGAData Then CalcInGGATotalDistance(tmpCalc, _ΣinGGADis_Nend, _ΣinGGADis_Eend)

        ' Unlike batch mode, this is sized whenever any GGA source exists. The BT, internal-GGA
        ' and VTG positions that the track building writes are sized as in batch mode.
        If Pblc.HasGGAsomething Then
            ReDim recalc_GgaLat(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_GgaLog(0 To Pblc.TotalEnsNum - 1)
            ReDim recalc_BTLat(0 To Pblc.TotalEnsNum - 1), recalc_BTLog(0 To Pblc.TotalEnsNum - 1)
        Else
            recalc_GgaLat = Nothing
            Erase recalc_GgaLat
            recalc_GgaLog = Nothing
            Erase recalc_GgaLog
        End If
        If Pblc.HasInternalGGAData Then ReDim recalc_inGgaLat(0 To Pblc.TotalEnsNum - 1), recalc_inGgaLog(0 To Pblc.TotalEnsNum - 1)
        If Pblc.HasAnyVTGData Then ReDim recalc_VTGLat(0 To Pblc.TotalEnsNum - 1), recalc_VTGLog(0 To Pblc.TotalEnsNum - 1), tmpCalc.VTGLat(0 To Pblc.TotalEnsNum - 1), tmpCalc.VTGLog(0 To Pblc.TotalEnsNum - 1)

        Dim bat As Integer, Ens As Long
        Dim Bat2 As Integer
        Dim icntTmp As Long = 0
        ' The carried bottom-track-lost time is reset, as in batch mode.
        Prcs1._btLostAddTime = 0.0F

        Dim batRange As Integer

        ' A single pass with batTmp 1, so the ensemble-level depth, track and time work always
        ' runs.
        batRange = 1

        For bat = 1 To batRange
            'リアルタイムは常にデフォルトでBT優先
            icntTmp += 1
            ' The RTM track builder skips coordinate conversion, cell depths, the PG4 cut and
            ' velocity referencing.
            CalcRefarenceBTRangeTrack_RTM(bat, icntTmp, tmpCalc)
        Next bat

        If cfg2.selectTrackLinearization Then KousekiSort() '直線化(ソート)

        Dim trackValE As Double, trackValN As Double
        ' Only bottom track, outer GGA and inner GGA are checked here; with the VTG source
        ' selected, both components stay 0.
        If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
            If My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
                trackValE = tmpCalc.M_ΣBTdis_E(Pblc.TotalEnsNum - 1) - tmpCalc.M_ΣBTdis_E(0)
                trackValN = tmpCalc.M_ΣBTdis_N(Pblc.TotalEnsNum - 1) - tmpCalc.M_ΣBTdis_N(0)
            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                trackValE = _ΣGGADis_Eend
                trackValN = _ΣGGADis_Nend
            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                trackValE = _ΣinGGADis_Eend
                trackValN = _ΣinGGADis_Nend
            End If
            tmpCalc.Kouseki_Dir = fun_Ryuukou(trackValE, trackValN)
            If (Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething) Then Prcs1.AnalysisTrackDir(tmpCalc)
        End If

        If cfg2.useBTRangeInterpolate Then BTInterpolate(tmpCalc) 'BT_Ave内挿(ただしBT優先GGA補完時)()

        'velとNVelの一致
        CopyArrayData(tmpCalc.Vel, tmpCalc.NVel)
        CopyArrayData(tmpCalc.VelErr, tmpCalc.NVelErr)

        Prcs1.ClearClassVelocityData()
        ClearClassVelocityData()

    End Sub
    ''' <summary>
    ''' 直線化データ生成
    ''' </summary>
    Private Shared Sub KousekiSort()

        ' Reorders every per-ensemble array so that ensembles run in increasing cumulative
        ' distance of the selected tracking source, giving data in along-track order instead of
        ' time order. ary_ΣBTdis_length holds an upper bound, not a count, so each copy moves
        ' ary_ΣBTdis_length + 1 elements.
        Dim ary_ΣBTdis_length As Long

        ' The first checked source decides both the size and the sort key. With none checked, the
        ' bound stays 0 and only ensemble 0 is handled.
        If My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            ary_ΣBTdis_length = UBound(Pblc.finalData.ΣBTdis)
        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            ary_ΣBTdis_length = UBound(Pblc.finalData.ΣGGAdis)
        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            ary_ΣBTdis_length = UBound(Pblc.finalData.ΣInGGAdis)
        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            ary_ΣBTdis_length = UBound(Pblc.finalData.ΣVTGdis)
        End If

        ' This is the upper bound of the cell dimension. The cell loop below starts at 1, so cell
        ' column 0 is not reordered.
        Dim rsuLength As Integer = UBound(Pblc.finalData.VelE, 2)

        ' ΣBTdis_org is the master sort key. It is kept unsorted so it can be copied fresh before
        ' each sort.
        Dim ΣBTdis_org(0 To ary_ΣBTdis_length) As Single
        Dim tmTimeByΣDis(0 To ary_ΣBTdis_length) As Single
        Dim tmTimeByΣDis_N(0 To ary_ΣBTdis_length) As Single

        Dim bufBTaveKey(0 To ary_ΣBTdis_length) As Single
        Dim bufΣdis_Ekey(0 To ary_ΣBTdis_length) As Single
        Dim bufΣdis_Nkey(0 To ary_ΣBTdis_length) As Single
        Dim bufLatKey(0 To ary_ΣBTdis_length) As Single
        Dim bufLogKey(0 To ary_ΣBTdis_length) As Single

        Dim tmTimeByVelErr(0 To ary_ΣBTdis_length) As Single
        Dim tmTimeByVelZ(0 To ary_ΣBTdis_length) As Single
        Dim tmTimeByOther(0 To ary_ΣBTdis_length) As Single

        Dim bufΣBTdis_N(0 To ary_ΣBTdis_length) As Single
        Dim bufΣBTdis_E(0 To ary_ΣBTdis_length) As Single

        Dim bufGgaLat(0 To ary_ΣBTdis_length) As Double
        Dim bufGgaLog(0 To ary_ΣBTdis_length) As Double

        Dim Bt_vel_abs(0 To ary_ΣBTdis_length) As Single

        ' Select Case True takes the first radio button that is checked.
        Select Case True
            Case My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                Array.Copy(Pblc.finalData.ΣBTdis, ΣBTdis_org, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣBTdis_E, bufΣBTdis_E, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣBTdis_N, bufΣBTdis_N, (ary_ΣBTdis_length + 1))

            Case My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                Array.Copy(Pblc.finalData.ΣGGAdis, ΣBTdis_org, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣGGAdis_E, bufΣBTdis_E, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣGGAdis_N, bufΣBTdis_N, (ary_ΣBTdis_length + 1))

            Case My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                Array.Copy(Pblc.finalData.ΣInGGAdis, ΣBTdis_org, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣInGGAdis_E, bufΣBTdis_E, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣInGGAdis_N, bufΣBTdis_N, (ary_ΣBTdis_length + 1))

            Case My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                Array.Copy(Pblc.finalData.ΣVTGdis, ΣBTdis_org, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣVTGdis_E, bufΣBTdis_E, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.ΣVTGdis_N, bufΣBTdis_N, (ary_ΣBTdis_length + 1))

        End Select

        ' Latitude and longitude are reordered only for the GGA-type and VTG sources. With the
        ' bottom-track source the buffers stay zero and nothing is written back.
        If Pblc.HasGGAsomething OrElse Pblc.HasInternalGGAData Then
            If My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                Array.Copy(Pblc.finalData.GgaLat, bufGgaLat, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.GgaLog, bufGgaLog, (ary_ΣBTdis_length + 1))

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                Array.Copy(Pblc.finalData.InternalGgaLat, bufGgaLat, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.InternalGgaLog, bufGgaLog, (ary_ΣBTdis_length + 1))

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                Array.Copy(Pblc.finalData.VTGLat, bufGgaLat, (ary_ΣBTdis_length + 1))
                Array.Copy(Pblc.finalData.VTGLog, bufGgaLog, (ary_ΣBTdis_length + 1))

            End If

        End If

        ' BT_Ave is reordered with the same key as everything else.
        Array.Copy(Pblc.finalData.BT_Ave, Bt_vel_abs, (ary_ΣBTdis_length + 1))

        Dim ΣBTMinVal As Single = ΣBTdis_org.Min
        Dim ΣBTMinVal2 As Single = bufΣBTdis_N.Min
        Dim ΣBTMinVal3 As Single = bufΣBTdis_E.Min

        ' Shifting all keys by the minimum makes them non-negative without changing their order.
        ' For keys {-2, 0, 3} the stored distances become {0, 2, 5}. Only the cumulative distance
        ' written back at the end carries the shift.
        If ΣBTMinVal < 0 Then
            For i As Long = 0 To ary_ΣBTdis_length
                ΣBTdis_org(i) -= ΣBTMinVal
            Next
            ΣBTdis_org(ary_ΣBTdis_length) = ΣBTdis_org(ary_ΣBTdis_length)
        Else
            ΣBTdis_org(ary_ΣBTdis_length) = ΣBTdis_org(ary_ΣBTdis_length)
        End If

        '//////////////////////////////////////////////////////////////////////////////////////
        '前処理　copy
        '//////////////////////////////////////////////////////////////////////////////////////
        For i As Integer = 1 To rsuLength

            ' These are declared inside the loop, so each cell starts with fresh buffers.
            Dim buf_VelE(0 To ary_ΣBTdis_length) As Single
            Dim buf_VelN(0 To ary_ΣBTdis_length) As Single
            Dim buf_VelΣZ(0 To ary_ΣBTdis_length) As Single
            Dim buf_VelZ(0 To ary_ΣBTdis_length) As Single
            Dim buf_persent_good1(0 To ary_ΣBTdis_length) As Single
            Dim buf_persent_good2(0 To ary_ΣBTdis_length) As Single
            Dim buf_persent_good3(0 To ary_ΣBTdis_length) As Single
            Dim buf_persent_good4(0 To ary_ΣBTdis_length) As Single

            Dim Corrilation1(0 To ary_ΣBTdis_length) As Single
            Dim Corrilation2(0 To ary_ΣBTdis_length) As Single
            Dim Corrilation3(0 To ary_ΣBTdis_length) As Single
            Dim Corrilation4(0 To ary_ΣBTdis_length) As Single

            Dim Echo1(0 To ary_ΣBTdis_length) As Single
            Dim Echo2(0 To ary_ΣBTdis_length) As Single
            Dim Echo3(0 To ary_ΣBTdis_length) As Single
            Dim Echo4(0 To ary_ΣBTdis_length) As Single

            ' Array.Sort(keys, items) works on one-dimensional arrays. Column i of each two- and
            ' three-dimensional array is therefore copied out, sorted, and written back.
            For j As Long = 0 To ary_ΣBTdis_length
                buf_VelE(j) = Pblc.finalData.VelE(j, i)
                buf_VelN(j) = Pblc.finalData.VelN(j, i)
                buf_VelΣZ(j) = Pblc.finalData.VelErr(j, i)
                buf_VelZ(j) = Pblc.finalData.VelZ(j, i)
                buf_persent_good1(j) = Pblc.finalData.PersentGood(0, j, i)
                buf_persent_good2(j) = Pblc.finalData.PersentGood(1, j, i)
                buf_persent_good3(j) = Pblc.finalData.PersentGood(2, j, i)
                buf_persent_good4(j) = Pblc.finalData.PersentGood(3, j, i)

                Corrilation1(j) = Pblc.finalData.Corrilation(0, j, i)
                Corrilation2(j) = Pblc.finalData.Corrilation(1, j, i)
                Corrilation3(j) = Pblc.finalData.Corrilation(2, j, i)
                Corrilation4(j) = Pblc.finalData.Corrilation(3, j, i)

                Echo1(j) = Pblc.finalData.Echo(0, j, i)
                Echo2(j) = Pblc.finalData.Echo(1, j, i)
                Echo3(j) = Pblc.finalData.Echo(2, j, i)
                Echo4(j) = Pblc.finalData.Echo(3, j, i)
            Next

            '//////////////////////////////////////////////////////////////////////////////////////
            'sort 本項
            Array.Copy(ΣBTdis_org, tmTimeByΣDis, (ary_ΣBTdis_length + 1))
            ' Array.Sort reorders its key array in place, so the key is copied again from
            ' ΣBTdis_org before every sort. Sorting against an already sorted key would leave the
            ' paired items unchanged. tmTimeByΣDis keeps its sorted key, which is later stored as
            ' the cumulative distance.
            Array.Copy(ΣBTdis_org, tmTimeByΣDis_N, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByΣDis, buf_VelE)
            Array.Sort(tmTimeByΣDis_N, buf_VelN)

            Array.Copy(ΣBTdis_org, tmTimeByVelErr, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByVelErr, buf_VelΣZ)
            Array.Copy(ΣBTdis_org, tmTimeByVelZ, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByVelZ, buf_VelZ)

            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, buf_persent_good1)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, buf_persent_good2)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, buf_persent_good3)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, buf_persent_good4)

            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Corrilation1)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Corrilation2)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Corrilation3)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Corrilation4)

            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Echo1)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Echo2)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Echo3)
            Array.Copy(ΣBTdis_org, tmTimeByOther, (ary_ΣBTdis_length + 1))
            Array.Sort(tmTimeByOther, Echo4)

            For j As Long = 0 To ary_ΣBTdis_length
                Pblc.finalData.VelE(j, i) = buf_VelE(j)
                Pblc.finalData.VelN(j, i) = buf_VelN(j)
                ' Speed and direction are rebuilt from the reordered components instead of being
                ' sorted themselves, so they stay consistent with VelE and VelN.
                Pblc.finalData.Vel(j, i) = Math.Sqrt(Pblc.finalData.VelE(j, i) ^ 2 + Pblc.finalData.VelN(j, i) ^ 2)
                Pblc.finalData.Ryukou(j, i) = Fun_Ryuukou(Pblc.finalData.VelE(j, i), Pblc.finalData.VelN(j, i))
                Pblc.finalData.VelErr(j, i) = buf_VelΣZ(j)
                Pblc.finalData.VelZ(j, i) = buf_VelZ(j)

                Pblc.finalData.PersentGood(0, j, i) = buf_persent_good1(j)
                Pblc.finalData.PersentGood(1, j, i) = buf_persent_good2(j)
                Pblc.finalData.PersentGood(2, j, i) = buf_persent_good3(j)
                Pblc.finalData.PersentGood(3, j, i) = buf_persent_good4(j)

                Pblc.finalData.Corrilation(0, j, i) = Corrilation1(j)
                Pblc.finalData.Corrilation(1, j, i) = Corrilation2(j)
                Pblc.finalData.Corrilation(2, j, i) = Corrilation3(j)
                Pblc.finalData.Corrilation(3, j, i) = Corrilation4(j)

                Pblc.finalData.Echo(0, j, i) = Echo1(j)
                Pblc.finalData.Echo(1, j, i) = Echo2(j)
                Pblc.finalData.Echo(2, j, i) = Echo3(j)
                Pblc.finalData.Echo(3, j, i) = Echo4(j)
            Next

        Next

        '//////////////////////////////////////////////////////////////////////////////////////

        Array.Copy(ΣBTdis_org, bufBTaveKey, (ary_ΣBTdis_length + 1))
        ' The per-ensemble arrays get their own fresh key copies, for the same reason as the cell
        ' columns.
        Array.Copy(ΣBTdis_org, bufΣdis_Ekey, (ary_ΣBTdis_length + 1))
        Array.Copy(ΣBTdis_org, bufΣdis_Nkey, (ary_ΣBTdis_length + 1))
        Array.Copy(ΣBTdis_org, bufLatKey, (ary_ΣBTdis_length + 1))
        Array.Copy(ΣBTdis_org, bufLogKey, (ary_ΣBTdis_length + 1))

        Array.Sort(bufBTaveKey, Bt_vel_abs)
        Array.Sort(bufΣdis_Ekey, bufΣBTdis_E)
        Array.Sort(bufΣdis_Nkey, bufΣBTdis_N)

        ' Latitude and longitude are sorted when either GGA flag is set, but written back only for
        ' the source that is checked.
        If Pblc.HasGGAsomething OrElse Pblc.HasInternalGGAData Then
            Array.Sort(bufLatKey, bufGgaLat)
            Array.Sort(bufLogKey, bufGgaLog)
            If My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                Pblc.finalData.GgaLat = bufGgaLat
                Pblc.finalData.GgaLog = bufGgaLog

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                Pblc.finalData.InternalGgaLat = bufGgaLat
                Pblc.finalData.InternalGgaLog = bufGgaLog

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                Pblc.finalData.VTGLat = bufGgaLat
                Pblc.finalData.VTGLog = bufGgaLog

            End If

        End If

        ' These assignments replace the finalData arrays with the sorted buffers.
        Pblc.finalData.BT_Ave = Bt_vel_abs

        ' tmTimeByΣDis was filled inside the cell loop, so this stores the shifted, sorted key. It
        ' relies on that loop having run for at least one cell.
        If My.Forms._MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
            Pblc.finalData.ΣBTdis = tmTimeByΣDis
            Pblc.finalData.ΣBTdis_N = bufΣBTdis_N
            Pblc.finalData.ΣBTdis_E = bufΣBTdis_E

        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
            Pblc.finalData.ΣGGAdis = tmTimeByΣDis
            Pblc.finalData.ΣGGAdis_N = bufΣBTdis_N
            Pblc.finalData.ΣGGAdis_E = bufΣBTdis_E

        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
            Pblc.finalData.ΣInGGAdis = tmTimeByΣDis
            Pblc.finalData.ΣInGGAdis_N = bufΣBTdis_N
            Pblc.finalData.ΣInGGAdis_E = bufΣBTdis_E

        ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
            Pblc.finalData.ΣVTGdis = tmTimeByΣDis
            Pblc.finalData.ΣVTGdis_N = bufΣBTdis_N
            Pblc.finalData.ΣVTGdis_E = bufΣBTdis_E

        End If
    End Sub

    ''' <summary>
    ''' Sizes the per-run arrays with ReDim, which also zeroes them. Arrays are indexed 0 to
    ''' TotalEnsNum-1 by ensemble and 0 to NumberCell by cell.
    ''' </summary>
    Private Shared Sub InitializeProcess2Value(ByRef prcData As processingDataClass)
        ' Track, distance and per-reference velocity arrays are resized only for data that is
        ' neither IsTeiten nor IsOverFileSize. Otherwise they keep their earlier size and
        ' contents. In BT_Range2 the range methods write rows 1 to 5 only.
        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
            ReDim VelbyBT(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell), VelEbyBT(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell), VelNbyBT(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
            ReDim VelbyGGA(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell), VelEbyGGA(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell), VelNbyGGA(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
            ReDim prcData.BedLoadVel_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.BedLoadVel_E(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.BedLoadVel(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.BTdis_N_moving(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.BTdis_E_moving(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.BTDir3_org(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.GGAdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.GGAdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.GGAdis_E(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis_N_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis_E_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.GGADir3_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣGGAdis_E(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.VTGdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.VTGdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.VTGdis_E(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis_N_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis_E_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.VTGDir3_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣVTGdis_E(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.InGGAdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.InGGAdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.InGGAdis_E(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣInGGAdis(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣInGGAdis_org(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣInGGAdis_N(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣInGGAdis_E(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.InGGADir3_org(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.BTE(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.BTN(0 To Pblc.TotalEnsNum - 1)
            ReDim prcData.ΣBTN(0 To Pblc.TotalEnsNum - 1)

            ReDim prcData.ΣBTN_abs(0 To Pblc.TotalEnsNum - 1)

            'BT回転後の値
            ReDim prcData.BT_Range2(0 To 5, 0 To Pblc.TotalEnsNum - 1)
        End If
        ' These arrays are resized on every run, whatever the flags above.
        ReDim prcData.VelZ(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim prcData.VelErr(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim prcData.NVel(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim prcData.NVelErr(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim prcData.BT_Ave(0 To Pblc.TotalEnsNum - 1)

        ReDim RyukouByBT(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim RyukouByGGA(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
        ReDim prcData.CellRange(0 To prcData.NumberCell)

        ' With the sentinelV flag, the vertical-beam array uses its own cell count,
        ' ID7000_SV_NumberCell, instead of NumberCell.
        If IsSVBeam = True Then
            If RawData.ID7000_boo_sentinelV = True Then
                ReDim prcData.VelW(0 To Pblc.TotalEnsNum - 1, 0 To RawData.ID7000_SV_NumberCell)
            Else
                ReDim prcData.VelW(0 To Pblc.TotalEnsNum - 1, 0 To prcData.NumberCell)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Processes one cell across all ensembles, and the order of steps matters. Each ensemble is
    ''' converted to earth coordinates and copied into both reference sets. The first selected cell
    ''' then sets the beam ranges and bottom-track depth. Cell depth follows, then the PG4 cut that
    ''' needs that depth, then velocity referencing. The track comes last because it uses the
    ''' bottom-track velocity as referencing left it.
    ''' </summary>
    Private Shared Sub CalcRefarenceBTRangeTrack(bat As Integer, batTmp As Integer, ByRef tmpCalc As processingDataClass)
        Dim Ens As Integer
        Dim boo_Vel_zokusei As Boolean
        ' In real-time bathymetry mode, velocity referencing and the vertical and error velocity
        ' steps are skipped.
        If boo_realtimemode And RTM_bathyMode Then
            boo_Vel_zokusei = False
        Else
            boo_Vel_zokusei = True
        End If

        'Velocityの基準が決められていない場合("Vessel reference","Bottom Track","GPS & Gyro Heading Corrected","GPS & Boat Speed Corrected","GPS & True Vector")
        For Ens = 0 To Pblc.TotalEnsNum - 1

            CalcVelCoordinates(bat, Ens, tmpCalc)
            If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False Then
                ' Both reference sets start from the same instrument-relative velocity.
                ' CalcVelReference adds bottom-track boat velocity to one and GGA boat velocity to
                ' the other. This copy also resets them, so that addition is never applied on top
                ' of an earlier one.
                VelbyBT(Ens, bat) = tmpCalc.Vel(Ens, bat)
                VelNbyBT(Ens, bat) = tmpCalc.VelN(Ens, bat)
                VelEbyBT(Ens, bat) = tmpCalc.VelE(Ens, bat)
                RyukouByBT(Ens, bat) = tmpCalc.Ryukou(Ens, bat)
                VelbyGGA(Ens, bat) = tmpCalc.Vel(Ens, bat)
                VelNbyGGA(Ens, bat) = tmpCalc.VelN(Ens, bat)
                VelEbyGGA(Ens, bat) = tmpCalc.VelE(Ens, bat)
                RyukouByGGA(Ens, bat) = tmpCalc.Ryukou(Ens, bat)
            End If
            ' batTmp 1 marks the first selected cell, so depth, track and time for each ensemble
            ' are done once, however many cells are selected.
            If batTmp = 1 Then
                If Pblc.HasBottomTrackData Then
                    ' Each beam's bottom range goes to BT_Range2 rows 1 to 5. The range is either
                    ' rotated by pitch, roll and heading or taken straight.
                    If cfg1.BTRangeUseTiltPitch = True Then

                        CalcBTRange_KeishaHosei(Ens, tmpCalc)

                    Else
                        CalBTRange2Data(Ens, tmpCalc)

                    End If
                End If

                If Pblc.HasBottomTrackData Then
                    ' BTcase selects how beam ranges become one depth: 1 averages the middle two
                    ' beams, 2 the mean of valid beams, 5 the vertical beam, 6 the DBT depth.
                    ' Values 7, 8 and anything else mark the depth missing with 9999.
                    Select Case cfg1.BTcase

                        Case 1
                            CalcBTAvefrom2Beam(Ens, tmpCalc) '2本目切捨て
                        Case 2
                            CalcBTAvefrom4Beam(Ens, tmpCalc) '有効と判定された4本で平均(基本的に)
                        Case 5
                            CalcBTAvefrom5Beam(Ens, tmpCalc) '5本目中心軸で測定している場合
                        Case 6
                            CalculateBottomTrackingAverageDataToDBT(Ens, tmpCalc) 'RTK用
                        Case 7, 8
                            tmpCalc.BT_Ave(Ens) = 9999.0

                        Case Else
                            tmpCalc.BT_Ave(Ens) = 9999.0

                    End Select
                Else
                    ' Without bottom-track data, only the DBT case can give a depth.
                    Select Case cfg1.BTcase
                        Case 6
                            CalculateBottomTrackingAverageDataToDBT(Ens, tmpCalc)
                        Case 7, 8
                            tmpCalc.BT_Ave(Ens) = 9999.0
                        Case Else
                            tmpCalc.BT_Ave(Ens) = 9999.0
                    End Select
                End If
            End If
            CalcCellDepth(bat, Ens, tmpCalc)
            CalcCellRange(bat, tmpCalc)
            ' The PG4 cut compares the cell with this ensemble's BT_Ave, so it has to follow the
            ' depth average above.
            CutPG4(bat, Ens, tmpCalc)

            If boo_Vel_zokusei Then
                CalcVelReference(bat, Ens, tmpCalc)
            End If

            ' The track uses calcBT_Vel after CalcVelReference may have rotated it, so it must
            ' come after referencing in this loop.
            If batTmp = 1 Then
                If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
                    CalcShipTrackData(Ens, tmpCalc) 'BT船速→航程 (GPS任意)
                    CalcTrackingBT_GGA_VTGtyokusen(Ens, tmpCalc) 'BT優先GGAに切り替えられて考慮→距離計算
                End If
                CalcTotalMeasurementTime(Ens, tmpCalc)
            End If

            'Velocityの基準の判別(Vessel Ref).
            If boo_Vel_zokusei Then    'VhNewから残流速算出
                ' Earth-mode data take vertical and error velocity from Prcs1.NormalVel rows 2 and
                ' 3. Beam-mode data take them from the beam arrays unless HADCP processing is on.
                If cfg1.EXMode <> "Beam" Then       'EarthModeでは1/100m/s単位で入っている
                    tmpCalc.VelZ(Ens, bat) = Prcs1.NormalVel(2, Ens, bat)
                    tmpCalc.VelErr(Ens, bat) = Prcs1.NormalVel(3, Ens, bat)

                Else    'BeamModeでは[cm/s]単位で入っている
                    If cfg3.CalcHADCP = False Then
                        tmpCalc.VelZ(Ens, bat) = tmpCalc.BeamZ(Ens, bat)
                        ' A 9999 beam error leaves VelErr as it was, which after
                        ' InitializeProcess2Value is 0.
                        If tmpCalc.BeamErr(Ens, bat) <> 9999.0F Then tmpCalc.VelErr(Ens, bat) = tmpCalc.BeamErr(Ens, bat)
                    End If
                End If
                If Pblc.IsSVBeam = True Then
                    CalculateVerticalBeamData(bat, Ens, tmpCalc) '5BeamによるZ軸流速の補正
                End If
            End If

            ' TotalData counts one per ensemble for each processed cell.
            tmpCalc.TotalData += 1

        Next Ens

        ' After the loop, when bottom track exists, BT_Ave is saved to BT_Ave_org and the beam
        ' point cloud is built. calcXYZpointcloud reads the whole cumulative track, so it cannot
        ' run inside the loop.
        If batTmp = 1 Then
            If Pblc.HasBottomTrackData Then

                'BT_Ave_org内の値が一度消されてから代入している処理があったため、抑制していた値が処理の過程で置き換えられてしまう事象が発生
                ReDim Pblc.finalData.BT_Ave_org(0 To Pblc.TotalEnsNum - 1)
                Pblc.finalData.BT_Ave_org = tmpCalc.BT_Ave

                calcXYZpointcloud()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Real-time counterpart that builds, per ensemble, only the bottom-track depth, the track and
    ''' the cumulative time. Cell conversion, cell depths and the PG4 cut are not done here.
    ''' </summary>
    Private Shared Sub CalcRefarenceBTRangeTrack_RTM(bat As Integer, batTmp As Integer, ByRef tmpCalc As processingDataClass)
        Dim Ens As Integer
        Dim boo_Vel_zokusei As Boolean = False

        For Ens = 0 To Pblc.TotalEnsNum - 1

            If batTmp = 1 Then
                If Pblc.HasBottomTrackData Then
                    If cfg1.BTRangeUseTiltPitch = True Then

                        CalcBTRange_KeishaHosei(Ens, tmpCalc)

                    Else
                        CalBTRange2Data(Ens, tmpCalc)

                    End If
                End If

                If Pblc.HasBottomTrackData Then
                    Select Case cfg1.BTcase

                        Case 1
                            CalcBTAvefrom2Beam(Ens, tmpCalc) '2本目切捨て
                        Case 2
                            CalcBTAvefrom4Beam(Ens, tmpCalc) '有効と判定された4本で平均(基本的に)
                        Case 5
                            CalcBTAvefrom5Beam(Ens, tmpCalc) '5本目中心軸で測定している場合
                        Case 6
                            CalculateBottomTrackingAverageDataToDBT(Ens, tmpCalc) 'RTK用
                        Case 7, 8
                            tmpCalc.BT_Ave(Ens) = 9999.0

                        Case Else
                            tmpCalc.BT_Ave(Ens) = 9999.0

                    End Select
                Else
                    Select Case cfg1.BTcase
                        Case 6
                            CalculateBottomTrackingAverageDataToDBT(Ens, tmpCalc)
                        Case 7, 8
                            tmpCalc.BT_Ave(Ens) = 9999.0
                        Case Else
                            tmpCalc.BT_Ave(Ens) = 9999.0
                    End Select
                End If
            End If

            If batTmp = 1 Then
                If Pblc.HasBottomTrackData OrElse Pblc.HasGGAsomething Then
                    CalcShipTrackData(Ens, tmpCalc) 'BT船速→航程 (GPS任意)
                    CalcTrackingBT_GGA_VTGtyokusen(Ens, tmpCalc) 'BT優先GGAに切り替えられて考慮→距離計算
                End If
                CalcTotalMeasurementTime(Ens, tmpCalc)
            End If

            'Velocityの基準の判別(Vessel Ref).
            If boo_Vel_zokusei Then    'VhNewから残流速算出
                If cfg1.EXMode <> "Beam" Then       'EarthModeでは1/100m/s単位で入っている
                    tmpCalc.VelZ(Ens, bat) = Prcs1.NormalVel(2, Ens, bat)
                    tmpCalc.VelErr(Ens, bat) = Prcs1.NormalVel(3, Ens, bat)

                Else    'BeamModeでは[cm/s]単位で入っている
                    If cfg3.CalcHADCP = False Then
                        tmpCalc.VelZ(Ens, bat) = tmpCalc.BeamZ(Ens, bat)
                        If tmpCalc.BeamErr(Ens, bat) <> 9999.0F Then tmpCalc.VelErr(Ens, bat) = tmpCalc.BeamErr(Ens, bat)
                    End If
                End If
                If Pblc.IsSVBeam = True Then
                    CalculateVerticalBeamData(bat, Ens, tmpCalc) '5BeamによるZ軸流速の補正
                End If
            End If

            tmpCalc.TotalData += 1

        Next Ens

        If batTmp = 1 Then
            If Pblc.HasBottomTrackData Then

                'BT_Ave_org内の値が一度消されてから代入している処理があったため、抑制していた値が処理の過程で置き換えられてしまう事象が発生
                ReDim Pblc.finalData.BT_Ave_org(0 To Pblc.TotalEnsNum - 1)
                Pblc.finalData.BT_Ave_org = tmpCalc.BT_Ave

                calcXYZpointcloud()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the conversion into earth east and north. Beam-mode data go through the beam or
    ''' HADCP path. Earth-mode data go through the heading-based path when convertEarthMode is set,
    ''' or a plain rotation otherwise.
    ''' </summary>
    Private Shared Sub CalcVelCoordinates(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)
        If cfg1.EXMode = "Beam" Then
            If cfg3.CalcHADCP = False Then
                CalcVelBeamToEarth(bat, Ens, exchangeData) 'BeamをEarthに変換
            Else
                CalcVelHADCP(bat, Ens, exchangeData)
            End If
        Else    'EXModeがEarthの場合
            If cfg1.convertEarthMode Then
                CalcVelandBTtoEarth(bat, Ens, exchangeData)
            Else
                CalcVelToEarth(bat, Ens, exchangeData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes a tilt-corrected depth for each beam. Each range plus sensor depth is taken as a
    ''' vertical distance, with its footprint offset horizontally by range × tan(beam angle): beams
    ''' 1 and 2 along −x and +x, beams 3 and 4 along +y and −y, beam 5 straight down. The points are
    ''' rotated by the negated pitch, roll and heading, and the rotated z is stored as the depth.
    ''' </summary>
    Private Shared Sub CalcBTRange_KeishaHosei(Ens As Integer, ByRef exchangeData As processingDataClass)
        Dim Sx1 As Double, Sx2 As Double, Sx3 As Double, Sx4 As Double, Sx5 As Double       'Transducer-Faceから各ビーム到達点までの距離
        Dim Sy1 As Double, Sy2 As Double, Sy3 As Double, Sy4 As Double, Sy5 As Double
        Dim Sz1 As Double, Sz2 As Double, Sz3 As Double, Sz4 As Double, Sz5 As Double

        Dim Rx1 As Double, Rx2 As Double, Rx3 As Double, Rx4 As Double, Rx5 As Double
        Dim Ry1 As Double, Ry2 As Double, Ry3 As Double, Ry4 As Double, Ry5 As Double
        Dim Rz1 As Double, Rz2 As Double, Rz3 As Double, Rz4 As Double, Rz5 As Double

        Dim pitch As Double = RawData.ID0080_Pitch(Ens)  '単位は[deg]
        Dim roll As Double = RawData.ID0080_Roll(Ens)
        Dim Yaw As Double = RawData.ID0080_Heading(Ens)

        ' The sensor depth is added even to a raw 0, so the zero checks below look at the raw
        ' ranges, not these sums.
        Dim RangeBeam1 As Double = RawData.ID0600_BT_Range(0, Ens) + cfg1.valSensorDepth
        Dim RangeBeam2 As Double = RawData.ID0600_BT_Range(1, Ens) + cfg1.valSensorDepth
        Dim RangeBeam3 As Double = RawData.ID0600_BT_Range(2, Ens) + cfg1.valSensorDepth
        Dim RangeBeam4 As Double = RawData.ID0600_BT_Range(3, Ens) + cfg1.valSensorDepth
        Dim RangeBeam5 As Double
        ' Beam 5 stays 0 when there is no vertical beam array or its range is 0. The stored value
        ' is then flagged after the rotation.
        If RawData.ID4100_VerticalBT_Range Is Nothing OrElse RawData.ID4100_VerticalBT_Range(Ens) = 0 Then
            RangeBeam5 = 0
        Else
            RangeBeam5 = RawData.ID4100_VerticalBT_Range(Ens) + cfg1.valSensorDepth
        End If
        ' The beam angle from Prcs1 is in degrees and is converted to radians with Deg2Rad before
        ' the tangent.
        Dim bTheta As Double = Math.Tan(Prcs1.beamAngle * Deg2Rad)

        Sx1 = -RangeBeam1 * bTheta : Sy1 = 0.0 : Sz1 = RangeBeam1
        Sx2 = RangeBeam2 * bTheta : Sy2 = 0.0 : Sz2 = RangeBeam2
        Sx3 = 0.0 : Sy3 = RangeBeam3 * bTheta : Sz3 = RangeBeam3
        Sx4 = 0.0 : Sy4 = -RangeBeam4 * bTheta : Sz4 = RangeBeam4
        Sx5 = 0.0 : Sy5 = 0.0 : Sz5 = RangeBeam5

        calcXYZ(Sx1, Sy1, Sz1, -pitch, -roll, -Yaw, Rx1, Ry1, Rz1)
        calcXYZ(Sx2, Sy2, Sz2, -pitch, -roll, -Yaw, Rx2, Ry2, Rz2)
        calcXYZ(Sx3, Sy3, Sz3, -pitch, -roll, -Yaw, Rx3, Ry3, Rz3)
        calcXYZ(Sx4, Sy4, Sz4, -pitch, -roll, -Yaw, Rx4, Ry4, Rz4)
        calcXYZ(Sx5, Sy5, Sz5, -pitch, -roll, -Yaw, Rx5, Ry5, Rz5)

        '補正後の値を格納
        exchangeData.BT_Range2(1, Ens) = Rz1
        exchangeData.BT_Range2(2, Ens) = Rz2
        exchangeData.BT_Range2(3, Ens) = Rz3
        exchangeData.BT_Range2(4, Ens) = Rz4
        exchangeData.BT_Range2(5, Ens) = Rz5

        ' A raw range of 0 means no bottom was detected. The rotated value is replaced with 9999
        ' so later averaging skips that beam.
        For i As Integer = 1 To 4
            If RawData.ID0600_BT_Range(i - 1, Ens) = 0 Then
                exchangeData.BT_Range2(i, Ens) = 9999.0
            End If
        Next
        ' The vertical beam is flagged only when its rotated depth is exactly 0.
        If exchangeData.BT_Range2(5, Ens) = 0.0 Then
            exchangeData.BT_Range2(5, Ens) = 9999.0
        End If

    End Sub

    ''' <summary>
    ''' Same row layout as the tilt-corrected version, without rotation. Rows 1 to 4 are raw range
    ''' plus sensor depth and row 5 is the vertical beam; each is 9999 when the raw range is 0 or
    ''' missing.
    ''' </summary>
    Private Shared Sub CalBTRange2Data(Ens As Integer, ByRef exchangeData As processingDataClass)

        '単位は[m]　切捨て処理
        For i As Integer = 1 To 4
            If Pblc.RawData.ID0600_BT_Range(i - 1, Ens) = 0 Then
                exchangeData.BT_Range2(i, Ens) = 9999.0
            Else
                exchangeData.BT_Range2(i, Ens) = RawData.ID0600_BT_Range(i - 1, Ens) + cfg1.valSensorDepth
            End If

        Next
        If (Pblc.RawData.ID4100_VerticalBT_Range Is Nothing = False) Then
            If Pblc.RawData.ID4100_VerticalBT_Range(Ens) <> 0.0 Then
                exchangeData.BT_Range2(5, Ens) = Pblc.RawData.ID4100_VerticalBT_Range(Ens) + cfg1.valSensorDepth
            Else
                exchangeData.BT_Range2(5, Ens) = 9999.0
            End If
        Else
            exchangeData.BT_Range2(5, Ens) = 9999.0
        End If

    End Sub

    ''' <summary>
    ''' Averages the two middle beams. tmpln(0) stays 0, so after sorting index 0 holds 0, the valid
    ''' ranges sit above it, and 9999 entries are at the top. Ranges 10, 12, 14, 20 sort to
    ''' {0,10,12,14,20} and give (12+14)/2 = 13. Three valid ranges a&lt;b&lt;c give the mean of b
    ''' and c, two give their mean, one is used alone, and none gives 9999.
    ''' </summary>
    Private Shared Sub CalcBTAvefrom2Beam(ens As Integer, ByRef exchangeData As processingDataClass)

        Dim tmpln(4) As Double
        Dim tmplnsort(4) As Double


        Dim btrange1 As Double, btrange2 As Double

        For i As Integer = 1 To 4
            tmpln(i) = exchangeData.BT_Range2(i, ens)
        Next

        ' Sorting a copy leaves BT_Range2 in beam order.
        Array.Copy(tmpln, tmplnsort, 5)
        Array.Sort(tmplnsort)

        Select Case True
            Case tmplnsort(4) <> 9999.0
                btrange1 = tmplnsort(2)
                btrange2 = tmplnsort(3)

            Case tmplnsort(3) <> 9999.0
                btrange1 = tmplnsort(2)
                btrange2 = tmplnsort(3)


            Case tmplnsort(2) <> 9999.0
                btrange1 = tmplnsort(1)
                btrange2 = tmplnsort(2)

            Case tmplnsort(1) <> 9999.0 'ok
                btrange1 = tmplnsort(1)
                btrange2 = tmplnsort(1)

            Case tmplnsort(1) = 9999.0 'ok
                btrange1 = 9999.0
                btrange2 = 9999.0

        End Select

        ' If one chosen range is 0 the other is used alone, and if both are 0 the depth is marked
        ' missing.
        Select Case True
            Case btrange1 <> 0.0 AndAlso btrange2 <> 0.0
                exchangeData.BT_Ave(ens) = (btrange1 + btrange2) / 2.0
            Case btrange1 = 0.0 AndAlso btrange2 <> 0.0
                exchangeData.BT_Ave(ens) = btrange2
            Case btrange1 = 0.0 AndAlso btrange2 = 0.0
                exchangeData.BT_Ave(ens) = 9999.0
        End Select

    End Sub

    ''' <summary>
    ''' Takes the mean of the beams not flagged 9999. Ranges 10, 9999, 12, 14 give 36 / 3 = 12, and
    ''' all four flagged give 9999.
    ''' </summary>
    Private Shared Sub CalcBTAvefrom4Beam(ens As Integer, ByRef exchangeData As processingDataClass)
        Dim ng As Integer = 0
        Dim btrange As Double = 0.0
        For i As Integer = 1 To 4
            If exchangeData.BT_Range2(i, ens) = 9999.0 Then
                ng += 1
            Else
                btrange += exchangeData.BT_Range2(i, ens)
            End If
        Next
        If ng = 4 Then
            exchangeData.BT_Ave(ens) = 9999.0
        Else
            Dim goodNum As Integer = 4 - ng
            exchangeData.BT_Ave(ens) = btrange / goodNum
        End If

    End Sub
    'SV付け足し
    Private Shared Sub CalcBTAvefrom5Beam(ens As Integer, ByRef exchangeData As processingDataClass)
        ' The vertical beam alone gives the depth, so its flag passes straight through.
        If exchangeData.BT_Range2(5, ens) = 9999.0 Then
            exchangeData.BT_Ave(ens) = 9999.0
        Else
            exchangeData.BT_Ave(ens) = exchangeData.BT_Range2(5, ens)
        End If
    End Sub


    ''' <summary>
    ''' Takes depth from DBT. With tilt correction on, pitch and roll combine into one tilt angle,
    ''' atan(√(tan²pitch + tan²roll)), whose cosine scales DBT. Pitch 3° and roll 4° give about
    ''' 4.99°, a factor near 0.9962, so DBT 1000 becomes about 996.2 plus sensor depth.
    ''' </summary>
    Private Shared Sub CalculateBottomTrackingAverageDataToDBT(Ens As Integer, ByRef exchangeData As processingDataClass)
        Dim tilt As Double = 1.0 'Cos(tilt) ...tilt[deg]でなく、tilt[rad]を使って計算する
        If cfg1.BTRangeUseTiltPitch = True Then
            tilt = Math.Atan(Math.Sqrt(Math.Pow(Math.Tan(Pblc.RawData.ID0080_Pitch(Ens) * Deg2Rad), 2) + Math.Pow(Math.Tan(Pblc.RawData.ID0080_Roll(Ens) * Deg2Rad), 2))) / Deg2Rad
            tilt = Math.Cos(tilt * Deg2Rad)
        End If

        ' With tilt correction off the factor stays 1.0. A DBT of 0 (no depth read) is missing.
        exchangeData.BT_Ave(Ens) = tilt * RawData.ID2100_DBT(Ens) + cfg1.valSensorDepth
        If RawData.ID2100_DBT(Ens) = 0 Then exchangeData.BT_Ave(Ens) = 9999.0
    End Sub
    ''' <summary>
    ''' 内挿
    ''' </summary>
    ''' <param name="tmpData"></param>
    Private Shared Sub BTInterpolate(ByRef tmpData As processingDataClass)
        ' Fills missing bottom-track depths (9999) along the ensembles. CopyArray(i,1) flags a
        ' missing ensemble, (i,2) holds i−1, and (i,3) holds the next good ensemble.
        Dim iEnsTotal As Integer = Pblc.TotalEnsNum
        Dim CopyArray(0 To iEnsTotal, 0 To 3) As Object
        Dim CopyArrayLength As Integer

        Try
            Dim bref1 As Integer
            Dim bref2 As Integer

            For i As Integer = 0 To iEnsTotal - 1
                If tmpData.BT_Ave(i) = 9999.0F Then
                    CopyArrayLength += 1
                    CopyArray(i, 1) = True
                Else
                    CopyArray(i, 1) = False
                End If
            Next i

            ' The counter from the flag pass is reused as the run length.
            CopyArrayLength = 0

            ' For each missing ensemble, the While walks from i itself to the first good index. If
            ' the gap reaches the last ensemble, the jump to pout leaves the remaining (i,3)
            ' entries empty, and they read as 0 below.
            For i As Integer = 0 To iEnsTotal - 1
                If CopyArray(i, 1) = True Then
                    CopyArray(i, 2) = i - 1
                    While CopyArray(i + CopyArrayLength, 1) = True
                        CopyArrayLength += 1
                        If iEnsTotal - 1 < i + CopyArrayLength Then
                            CopyArrayLength = 0
                            GoTo pout
                        End If
                    End While
                    CopyArray(i, 3) = i + CopyArrayLength
                    CopyArrayLength = 0
                End If
            Next i
pout:
            ' Each missing value steps one interval from the value just before it toward the next
            ' good value. That earlier value was filled on the previous pass, so a gap becomes a
            ' straight line. BT_Ave {10, 9999, 9999, 16} gives 12 at index 1, (16−10)/3 + 10, and
            ' then 14 at index 2, (16−12)/2 + 12.
            For i As Integer = 0 To iEnsTotal - 1
                If CopyArray(i, 1) = True Then
                    ' A gap at the start copies the first good depth back over it.
                    If i = 0 Then
                        bref2 = CopyArray(i, 3)
                        tmpData.BT_Ave(i) = tmpData.BT_Ave(bref2)
                    Else
                        bref1 = CopyArray(i, 2) : bref2 = CopyArray(i, 3)
                        If bref2 > bref1 Then
                            tmpData.BT_Ave(i) = ((tmpData.BT_Ave(bref2) - tmpData.BT_Ave(bref1)) / (bref2 - bref1)) + tmpData.BT_Ave(bref1)
                        Else
                            ' A gap that runs to the last ensemble holds the last good depth.
                            tmpData.BT_Ave(i) = tmpData.BT_Ave(i - 1)
                        End If
                    End If
                End If
            Next i
        Catch Ex As Exception
            ' Any exception is logged, and BT_Ave keeps whatever was filled up to that point.
            WriteLog(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zeros PG4 for a cell that lies below the bottom-track depth. The cell distance,
    ''' (Bin1Distance + layer depth × (cell − 1)) / 100, is compared with BT_Ave / 100. Bin1Distance
    ''' 50, layer 25 and cell 5 give 1.5, so BT_Ave 120 (1.2) zeros the cell. A 9999 depth (99.99)
    ''' cuts nothing.
    ''' </summary>
    Private Shared Sub CutPG4(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)
        If Pblc.HasBottomTrackData Then
            Dim surface As Double = (exchangeData.Bin1Distance + (Prcs1._layerDepth * (bat - 1))) / 100.0
            If exchangeData.BT_Ave(Ens) / 100.0F < surface Then
                exchangeData.P_Good4(Ens, bat) = 0.0F
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the instrument-relative water velocity for one cell and ensemble into a
    ''' ground-referenced one. VelEbyBT/VelNbyBT and VelEbyGGA/VelNbyGGA must already hold the
    ''' relative values copied in CalcRefarenceBTRangeTrack, because boat velocity is added onto
    ''' them.
    ''' </summary>
    Private Shared Sub CalcVelReference(bat As Integer, Ens As Integer, ByRef tmpCalc As processingDataClass)
        ' With no reference, the relative velocity is kept. An invalid bottom-track boat velocity
        ' (|value| ≥ 9999) is still replaced by the previous ensemble's, or by 0 at ensemble 0, so
        ' the track built afterwards has a usable value.
        If cfg1.selectNoneRef Then
            tmpCalc.Vel(Ens, bat) = Math.Sqrt(tmpCalc.VelE(Ens, bat) ^ 2.0 + tmpCalc.VelN(Ens, bat) ^ 2.0)
            tmpCalc.Ryukou(Ens, bat) = fun_HouiRotate(fun_Ryuukou(tmpCalc.VelE(Ens, bat), tmpCalc.VelN(Ens, bat)), 0.0F)
            If Pblc.IsTeiten = False AndAlso (9999 <= Math.Abs(tmpCalc.calcBT_VelN(Ens)) OrElse 9999 <= Math.Abs(tmpCalc.calcBT_VelE(Ens))) Then
                If Ens <> 0 Then
                    tmpCalc.calcBT_VelE(Ens) = tmpCalc.calcBT_VelE(Ens - 1)
                    tmpCalc.calcBT_VelN(Ens) = tmpCalc.calcBT_VelN(Ens - 1)
                Else
                    tmpCalc.calcBT_VelE(Ens) = 0.0F
                    tmpCalc.calcBT_VelN(Ens) = 0.0F
                End If
            End If
        Else
            Dim GgaVelMonitorDirection As Double = 0.0
            Dim globalHoui As Double = 0.0
            Dim globalVel As Double = 0.0
            Dim GGAvel As Single(,) = Nothing

            ' Internal GGA velocity is used when it is the only GGA source or when internal GGA is
            ' the tracking source; otherwise external GGA velocity is used.
            If (Pblc.HasExternalGGAData = False AndAlso Pblc.HasInternalGGAData) OrElse My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                GGAvel = tmpCalc.InternalGgaVel
            Else
                GGAvel = tmpCalc.GgaVel
            End If

            'ADCPコンパスと内部IMUの場合 及び　外部GPSコンパスの場合
            Dim useMisAlignment As Boolean = (cfg1.useADCPCompass AndAlso cfg1.useInnerCompass) OrElse (cfg1.useGNSSCompass AndAlso cfg1.selectMisAlignmentAnyEns)
            ' Misalignment angle between BT and GGA velocity, found per ensemble. It is 0 at the
            ' first ensemble, when the option is off, or without GGA velocity (as below).
            If Not useMisAlignment OrElse Ens = 0 OrElse GGAvel Is Nothing Then
                GgaVelMonitorDirection = 0.0
            Else
                GgaVelMonitorDirection = Fun_Henkaku(tmpCalc.calcBT_VelE(Ens), tmpCalc.calcBT_VelN(Ens), GGAvel(1, Ens), GGAvel(2, Ens))
            End If
            ' The bottom-track-referenced relative velocity and the bottom-track boat velocity are
            ' both turned by the misalignment angle, keeping their magnitudes. calcBT_Vel is
            ' changed in place, so the track built later for this ensemble uses the rotated value.
            If useMisAlignment Then
                Dim btHoui As Double = fun_Ryuukou(VelEbyBT(Ens, bat), VelNbyBT(Ens, bat))
                globalVel = Math.Sqrt(VelEbyBT(Ens, bat) ^ 2.0 + VelNbyBT(Ens, bat) ^ 2.0)
                globalHoui = fun_HouiRotate(btHoui, GgaVelMonitorDirection)
                VelEbyBT(Ens, bat) = globalVel * Math.Sin(globalHoui * Deg2Rad)
                VelNbyBT(Ens, bat) = globalVel * Math.Cos(globalHoui * Deg2Rad)

                Dim calcBTHoui As Double = fun_Ryuukou(tmpCalc.calcBT_VelE(Ens), tmpCalc.calcBT_VelN(Ens))
                globalVel = Math.Sqrt(tmpCalc.calcBT_VelE(Ens) ^ 2.0 + tmpCalc.calcBT_VelN(Ens) ^ 2.0)
                globalHoui = fun_HouiRotate(calcBTHoui, GgaVelMonitorDirection)

                tmpCalc.calcBT_VelE(Ens) = (globalVel * Math.Sin(globalHoui * Deg2Rad))
                tmpCalc.calcBT_VelN(Ens) = (globalVel * Math.Cos(globalHoui * Deg2Rad))
            End If
            ' An invalid bottom-track boat velocity takes the previous ensemble's value; at
            ' ensemble 0 it becomes 9999.
            If 9999 <= Math.Abs(tmpCalc.calcBT_VelN(Ens)) OrElse 9999 <= Math.Abs(tmpCalc.calcBT_VelE(Ens)) Then
                If Ens <> 0 Then
                    tmpCalc.calcBT_VelE(Ens) = tmpCalc.calcBT_VelE(Ens - 1)
                    tmpCalc.calcBT_VelN(Ens) = tmpCalc.calcBT_VelN(Ens - 1)
                Else
                    tmpCalc.calcBT_VelE(Ens) = 9999.0F
                    tmpCalc.calcBT_VelN(Ens) = 9999.0F
                End If
            End If
            ' The result is relative water velocity plus bottom-track boat velocity. For example,
            ' a relative east of −80 and a bottom-track east of 100 give 20.
            VelEbyBT(Ens, bat) += tmpCalc.calcBT_VelE(Ens)
            VelNbyBT(Ens, bat) += tmpCalc.calcBT_VelN(Ens)                                    'CalcBT_Velの足し算
            VelbyBT(Ens, bat) = Math.Sqrt(VelEbyBT(Ens, bat) ^ 2.0 + VelNbyBT(Ens, bat) ^ 2.0)
            RyukouByBT(Ens, bat) = fun_Ryuukou(VelEbyBT(Ens, bat), VelNbyBT(Ens, bat))

            ' The VTG reference adds VTG velocity. If(a, b) takes the MsgID105 array when it
            ' exists and the ID2102 array otherwise.
            If cfg1.selectVTGRef Then
                VelEbyGGA(Ens, bat) += If(RawData.MsgID105_VTGVel_E, RawData.ID2102_VTGVel_E)(Ens)
                VelNbyGGA(Ens, bat) += If(RawData.MsgID105_VTGVel_N, RawData.ID2102_VTGVel_N)(Ens)
            ElseIf Pblc.HasVmDasData Then
                VelEbyGGA(Ens, bat) += GGAvel(1, Ens)
                VelNbyGGA(Ens, bat) += GGAvel(2, Ens)
            Else
                ' Otherwise, ensemble 0 and records without GGA velocity are marked 9999 in both
                ' components and in VelZ.
                If Ens <> 0 AndAlso GGAvel IsNot Nothing Then
                    VelEbyGGA(Ens, bat) += GGAvel(1, Ens)
                    VelNbyGGA(Ens, bat) += GGAvel(2, Ens)
                Else
                    VelEbyGGA(Ens, bat) = 9999.0F
                    VelNbyGGA(Ens, bat) = 9999.0F
                    tmpCalc.VelZ(Ens, bat) = 9999.0F
                End If
            End If

            ' Speed and direction are recomputed from the summed components, so a 9999 pair gives
            ' a speed near 14140, not 9999.
            VelbyGGA(Ens, bat) = Math.Sqrt(VelEbyGGA(Ens, bat) ^ 2.0 + VelNbyGGA(Ens, bat) ^ 2.0)
            RyukouByGGA(Ens, bat) = fun_Ryuukou(VelEbyGGA(Ens, bat), VelNbyGGA(Ens, bat))

            ' Select Case True takes the first reference that is set. When neither the
            ' bottom-track nor the GPS/VTG reference is selected, tmpCalc keeps the
            ' instrument-relative velocity and the Prcs3 arrays are not written.
            Select Case True
                Case cfg1.selectBTRef
                    tmpCalc.VelE(Ens, bat) = VelEbyBT(Ens, bat)
                    tmpCalc.VelN(Ens, bat) = VelNbyBT(Ens, bat)
                    tmpCalc.Vel(Ens, bat) = VelbyBT(Ens, bat)
                    tmpCalc.Ryukou(Ens, bat) = RyukouByBT(Ens, bat)
                    Prcs3.RyuukouRSU(Ens, bat) = RyukouByBT(Ens, bat)        '残差流向計算用
                    Prcs3.VeltmpRSU(Ens, bat) = VelbyBT(Ens, bat)              '積算用
                Case cfg1.selectGPSRef Or (cfg1.selectVTGRef)
                    tmpCalc.VelE(Ens, bat) = VelEbyGGA(Ens, bat)
                    tmpCalc.VelN(Ens, bat) = VelNbyGGA(Ens, bat)
                    tmpCalc.Vel(Ens, bat) = VelbyGGA(Ens, bat)
                    tmpCalc.Ryukou(Ens, bat) = RyukouByGGA(Ens, bat)
                    Prcs3.RyuukouRSU(Ens, bat) = RyukouByGGA(Ens, bat)       '残差流向計算用
                    Prcs3.VeltmpRSU(Ens, bat) = VelbyGGA(Ens, bat)             '積算用
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Turns bottom-track boat velocity into a distance for one ensemble: velocity / 100 ×
    ''' (ensemble time + time carried from ensembles without bottom track). For example, 50 cm/s
    ''' over 1 s after one lost 1 s ensemble gives 0.5 × 2 = 1.0 north.
    ''' </summary>
    Private Shared Sub CalcShipTrackData(Ens As Integer, ByRef calctmp As processingDataClass)
        If Pblc.HasBottomTrackData Then
            ' The velocity counts as valid only when both components are below 9999 in magnitude.
            If Math.Abs(calctmp.calcBT_VelN(Ens)) < 9999 AndAlso Math.Abs(calctmp.calcBT_VelE(Ens)) < 9999 Then

                calctmp.BTdis_N(Ens) = (calctmp.calcBT_VelN(Ens) / 100.0F) * (calctmp.ProgTime_sec(Ens) + Prcs1._btLostAddTime)
                calctmp.BTdis_E(Ens) = (calctmp.calcBT_VelE(Ens) / 100.0F) * (calctmp.ProgTime_sec(Ens) + Prcs1._btLostAddTime)
                calctmp.BTdis_N_moving(Ens) = (calctmp.calcBT_VelN(Ens) / 100.0F) * (calctmp.ProgTime_sec(Ens) + Prcs1._btLostAddTime)
                calctmp.BTdis_E_moving(Ens) = (calctmp.calcBT_VelE(Ens) / 100.0F) * (calctmp.ProgTime_sec(Ens) + Prcs1._btLostAddTime)

                '対処後初期化
                Prcs1._btLostAddTime = 0.0F
            Else
                ' A lost ensemble moves 0, and its time is carried forward so the next valid
                ' ensemble covers the gap.
                calctmp.BTdis_N(Ens) = 0.0F
                calctmp.BTdis_E(Ens) = 0.0F
                calctmp.BTdis_N_moving(Ens) = 0.0F
                calctmp.BTdis_E_moving(Ens) = 0.0F
                'BT無しの時間の累積
                Prcs1._btLostAddTime += calctmp.ProgTime_sec(Ens)
            End If
            ' BTDir1 is computed from calcBT_Vel even for a lost ensemble.
            calctmp.BTDir1(Ens) = fun_Ryuukou(calctmp.calcBT_VelE(Ens), calctmp.calcBT_VelN(Ens))
            'BT Spot speed * elapsed time = distance
            calctmp.BTdis(Ens) = Math.Sqrt(calctmp.BTdis_N(Ens) ^ 2.0 + calctmp.BTdis_E(Ens) ^ 2.0)

        End If
    End Sub

    ''' <summary>
    ''' Handles the ensemble where GGA quality changes to 4 from any other value. The point is first
    ''' dead-reckoned from the previous recalc point with the current step. The step direction and
    ''' length are then re-measured from that previous point to the actual GGA fix, so the move back
    ''' onto the fix happens in this one step. Ensemble 0 and the last ensemble are skipped.
    ''' </summary>
    Private Shared Sub checkRTK_BT(ens As Long, ByRef calctmp As processingDataClass)
        If ens < 1 Then Exit Sub
        Dim tmpUbound As Long
        tmpUbound = UBound(Pblc.finalData.GgaQuality)

        If ens <> tmpUbound AndAlso (Pblc.finalData.GgaQuality(ens) = 4 And Not (Pblc.finalData.GgaQuality(ens - 1) = 4)) Then
            ' Dividing by 1852 turns metres into nautical miles for DRlat1/DRlong1, and
            ' GetDistance results are multiplied by 1852 back into metres.
            recalc_GgaLat(ens) = CDbl(DRlat1(recalc_GgaLat(ens - 1), calctmp.GGADir1(ens), calctmp.GGAdis(ens) / 1852, True))
            recalc_GgaLog(ens) = CDbl(DRlong1(recalc_GgaLat(ens - 1), recalc_GgaLog(ens - 1), calctmp.GGADir1(ens), calctmp.GGAdis(ens) / 1852, True))
            calctmp.GGADir1(ens) = CSng(Course(recalc_GgaLat(ens - 1), recalc_GgaLog(ens - 1), calctmp.GgaLat(ens), calctmp.GgaLog(ens)))
            calctmp.GGAdis(ens) = CSng(GetDistance(recalc_GgaLat(ens - 1), recalc_GgaLog(ens - 1), calctmp.GgaLat(ens), calctmp.GgaLog(ens), True) * 1852)
            calctmp.GGAdis_E(ens) = calctmp.GGAdis(ens) * Math.Sin(calctmp.GGADir1(ens) * Deg2Rad)
            calctmp.GGAdis_N(ens) = calctmp.GGAdis(ens) * Math.Cos(calctmp.GGADir1(ens) * Deg2Rad)
        End If
    End Sub

    ''' <summary>
    ''' Builds one ensemble's step and running totals for bottom track, external GGA, VTG and
    ''' internal GGA, each optionally straightened along one direction per source. It then computes
    ''' bed-load velocity and dead-reckoned positions. It reads the previous ensemble's totals and
    ''' positions, so it must be called for ensembles in order from 0.
    ''' </summary>
    Private Shared Sub CalcTrackingBT_GGA_VTGtyokusen(ens As Integer, ByRef tmpCal As processingDataClass)

        Dim BTDir2 As Single = 0.0
        Dim GGADir2 As Single = 0.0
        Dim InGGADir2 As Single = 0.0
        Dim BTdir As Single = 0.0
        Dim GGAdir As Single = 0.0
        Dim InGGAdirection As Single = 0.0
        Dim VTGdirection As Single = 0.0

        ' Auto takes each source's straightening direction from its net displacement over the
        ' record: bottom track from M_ΣBTdis last minus first, the others from the shared end
        ' totals. Manual uses one configured direction for all sources. If neither is checked, all
        ' directions are 0.
        If My.Forms._MainForm.RadioButton_TrackLinear_Auto.Checked Then
            Dim bt_e As Double
            Dim bt_n As Double

            bt_e = tmpCal.M_ΣBTdis_E(Pblc.TotalEnsNum - 1) - tmpCal.M_ΣBTdis_E(0)
            bt_n = tmpCal.M_ΣBTdis_N(Pblc.TotalEnsNum - 1) - tmpCal.M_ΣBTdis_N(0)

            BTdir = Fun_Ryuukou(bt_e, bt_n)
            GGAdir = Fun_Ryuukou(_ΣGGADis_Eend, _ΣGGADis_Nend)
            InGGAdirection = Fun_Ryuukou(_ΣinGGADis_Eend, _ΣinGGADis_Nend)
            VTGdirection = Fun_Ryuukou(_ΣVTGDis_Eend, _ΣVTGDis_Nend)

        ElseIf My.Forms._MainForm.RadioButton_TrackLinear_Manual.Checked Then 'manual 
            BTdir = cfg2.valManualDir
            GGAdir = cfg2.valManualDir
            InGGAdirection = cfg2.valManualDir
            VTGdirection = cfg2.valManualDir

        End If

        ' This is the running total of unstraightened bottom-track distance, kept whether or not
        ' straightening is on.
        tmpCal.ΣBTdis_org(ens) = GetPreviewValue(tmpCal.ΣBTdis_org, ens) + tmpCal.BTdis(ens)

        tmpCal.BTDir3_org(ens) = tmpCal.BTDir1(ens)

        ' Straightening keeps only the part of each step that lies along the chosen direction. The
        ' step direction is turned by −BTdir, BTN is the cosine part, the sideways part is
        ' dropped, and BTN is laid back along BTdir. A 10 m step whose turned direction is 10°
        ' keeps 10 × cos 10° ≈ 9.85 m. BTN is signed, so a step against the direction counts
        ' negative in ΣBTN.
        If cfg2.selectTrackLinearization Then
            'BT速度の直線化 直線化の方向へ流向回転
            tmpCal.BTDir2(ens) = fun_HouiRotate(tmpCal.BTDir1(ens), -BTdir)
            ''xyに分解
            tmpCal.BTE(ens) = tmpCal.BTdis(ens) * Math.Sin(tmpCal.BTDir2(ens) * Deg2Rad)
            tmpCal.BTN(ens) = tmpCal.BTdis(ens) * Math.Cos(tmpCal.BTDir2(ens) * Deg2Rad)
            ''BT移動量をVectorにして直線化する
            tmpCal.BTdis_E(ens) = 0.0
            ' BTdis_N temporarily holds the signed along-direction length before it is split along
            ' BTdir below.
            tmpCal.BTdis_N(ens) = tmpCal.BTN(ens)                              '積算に使われる
            tmpCal.BTdis(ens) = Math.Sqrt(tmpCal.BTdis_N(ens) ^ 2 + tmpCal.BTdis_E(ens) ^ 2)
            BTDir2 = fun_HouiRotate(BTdir, 0.0)
            tmpCal.BTdis_E(ens) = tmpCal.BTdis_N(ens) * Math.Sin(BTDir2 * Deg2Rad)
            tmpCal.BTdis_N(ens) = tmpCal.BTdis_N(ens) * Math.Cos(BTDir2 * Deg2Rad)

            tmpCal.ΣBTN(ens) = GetPreviewValue(tmpCal.ΣBTN, ens) + tmpCal.BTN(ens)
            tmpCal.ΣBTdis_E(ens) = GetPreviewValue(tmpCal.ΣBTdis_E, ens) + tmpCal.BTdis_E(ens) '総積算
            tmpCal.ΣBTdis_N(ens) = GetPreviewValue(tmpCal.ΣBTdis_N, ens) + tmpCal.BTdis_N(ens) '総積算
            tmpCal.ΣBTdis(ens) = tmpCal.ΣBTN(ens)                              '総積算

            tmpCal.BTDir3(ens) = BTdir                                         '直線化した分だけ流向修正

        Else
            ' Without straightening, the step is split by its own direction and the totals add its
            ' full length.
            BTDir2 = tmpCal.BTDir1(ens)
            tmpCal.BTdis_E(ens) = tmpCal.BTdis(ens) * Math.Sin(BTDir2 * Deg2Rad)
            tmpCal.BTdis_N(ens) = tmpCal.BTdis(ens) * Math.Cos(BTDir2 * Deg2Rad)

            tmpCal.ΣBTdis_E(ens) = GetPreviewValue(tmpCal.ΣBTdis_E, ens) + tmpCal.BTdis_E(ens) '総積算
            tmpCal.ΣBTdis_N(ens) = GetPreviewValue(tmpCal.ΣBTdis_N, ens) + tmpCal.BTdis_N(ens) '総積算
            tmpCal.ΣBTdis(ens) = GetPreviewValue(tmpCal.ΣBTdis, ens) + tmpCal.BTdis(ens) '総積算

            tmpCal.BTDir3(ens) = tmpCal.BTDir1(ens)
        End If

        'GGA >mode change gga boad3>1-atmic
        If Pblc.HasExternalGGAData Then
            ' Steps from positions are used only when the GGA velocity is valid. The north part is
            ' the distance along the current longitude between the previous and current latitude,
            ' and the east part is the distance along the current latitude between the two
            ' longitudes. Each is signed by which way the coordinate moved.
            If Math.Abs(tmpCal.GgaVel(2, ens)) < 9999 AndAlso Math.Abs(tmpCal.GgaVel(1, ens)) < 9999 Then
                If ens = 0 Then
                    tmpCal.GGAdis_N(ens) = 0.0F
                    tmpCal.GGAdis_E(ens) = 0.0F
                Else
                    tmpCal.GGAdis_N(ens) = GetDistance(tmpCal.GgaLat(ens - 1), tmpCal.GgaLog(ens), tmpCal.GgaLat(ens), tmpCal.GgaLog(ens), True) * 1852
                    If tmpCal.GgaLat(ens - 1) > tmpCal.GgaLat(ens) Then tmpCal.GGAdis_N(ens) = -tmpCal.GGAdis_N(ens)

                    tmpCal.GGAdis_E(ens) = GetDistance(tmpCal.GgaLat(ens), tmpCal.GgaLog(ens - 1), tmpCal.GgaLat(ens), tmpCal.GgaLog(ens), True) * 1852
                    If tmpCal.GgaLog(ens - 1) > tmpCal.GgaLog(ens) Then tmpCal.GGAdis_E(ens) = -tmpCal.GGAdis_E(ens)
                End If
            Else 'check
                tmpCal.GGAdis_N(ens) = 0.0F
                tmpCal.GGAdis_E(ens) = 0.0F
            End If

            ' In RTK/BT combination mode, ensembles whose GGA quality is not 4 take the
            ' bottom-track step and direction instead, and the GGA height holds the previous
            ' value.
            If Pblc.MainFormInfo.RTK_BTcombo Then

                If Pblc.finalData.GgaQuality(ens) <> 4 Then
                    tmpCal.GGADir1(ens) = tmpCal.BTDir3(ens)
                    tmpCal.GGAdis(ens) = tmpCal.BTdis(ens)
                    tmpCal.GGAdis_E(ens) = tmpCal.BTdis_E(ens)
                    tmpCal.GGAdis_N(ens) = tmpCal.BTdis_N(ens)

                    '標高 [m]
                    If ens <> 0 Then
                        Pblc.finalData.GgaHightSea(ens) = Pblc.finalData.GgaHightSea(ens - 1)
                    End If
                ElseIf ens >= 1 Then

                    ' At the ensemble where quality becomes 4, checkRTK_BT replaces the step so
                    ' the dead-reckoned track rejoins the GGA fix.
                    If Pblc.finalData.GgaQuality(ens) = 4 And Not (Pblc.finalData.GgaQuality(ens - 1) = 4) Then
                        tmpCal.GGADir1(ens) = fun_Ryuukou(tmpCal.GGAdis_E(ens), tmpCal.GGAdis_N(ens))
                        tmpCal.GGAdis(ens) = Math.Sqrt(tmpCal.GGAdis_N(ens) ^ 2 + tmpCal.GGAdis_E(ens) ^ 2)
                        checkRTK_BT(ens, tmpCal)

                    Else
                        tmpCal.GGADir1(ens) = fun_Ryuukou(tmpCal.GGAdis_E(ens), tmpCal.GGAdis_N(ens))
                        tmpCal.GGAdis(ens) = Math.Sqrt(tmpCal.GGAdis_N(ens) ^ 2 + tmpCal.GGAdis_E(ens) ^ 2)
                    End If

                End If
            Else
                tmpCal.GGADir1(ens) = fun_Ryuukou(tmpCal.GGAdis_E(ens), tmpCal.GGAdis_N(ens))
                tmpCal.GGAdis(ens) = Math.Sqrt(tmpCal.GGAdis_N(ens) ^ 2 + tmpCal.GGAdis_E(ens) ^ 2)
            End If

            ' The _org totals come from GGA velocity × time rather than from the position
            ' differences above.
            Dim tmp1_tmp As Single = (tmpCal.GgaVel(1, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
            Dim tmp2_tmp As Single = (tmpCal.GgaVel(2, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
            Dim tmp3_tmp As Single = Math.Sqrt(tmp1_tmp ^ 2.0 + tmp2_tmp ^ 2.0)
            tmpCal.ΣGGAdis_E_org(ens) = GetPreviewValue(tmpCal.ΣGGAdis_E_org, ens) + tmp1_tmp
            tmpCal.ΣGGAdis_N_org(ens) = GetPreviewValue(tmpCal.ΣGGAdis_N_org, ens) + tmp2_tmp
            tmpCal.ΣGGAdis_org(ens) = GetPreviewValue(tmpCal.ΣGGAdis_org, ens) + tmp3_tmp

            '直線化
            tmpCal.GGADir3_org(ens) = tmpCal.GGADir1(ens)

            ' This uses the same straightening as bottom track, but GGAdis itself becomes the
            ' signed along-direction distance, so the dead reckoning below can use it with GGAdir.
            If cfg2.selectTrackLinearization Then ''船速の直線化
                Dim tmp As Single
                tmp = fun_HouiRotate(tmpCal.GGADir1(ens), -GGAdir)                   '船速の直線化の方向へ流向回転
                Dim GGAdirection_tmp As Single
                GGAdirection_tmp = tmpCal.GGAdis(ens) * Math.Cos(tmp * Deg2Rad)            '船速の直線化:距離をxyに分解
                tmpCal.GGAdis_E(ens) = 0.0
                tmpCal.GGAdis_N(ens) = GGAdirection_tmp
                tmpCal.GGAdis(ens) = GGAdirection_tmp

                GGADir2 = fun_HouiRotate(GGAdir, 0.0)                            '船速の直線化:xyに分解
                tmpCal.GGAdis_E(ens) = tmpCal.GGAdis_N(ens) * Math.Sin(GGADir2 * Deg2Rad)
                tmpCal.GGAdis_N(ens) = tmpCal.GGAdis_N(ens) * Math.Cos(GGADir2 * Deg2Rad)

                tmpCal.ΣGGAdis_E(ens) = GetPreviewValue(tmpCal.ΣGGAdis_E, ens) + tmpCal.GGAdis_E(ens)                 '総積算

                tmpCal.ΣGGAdis_N(ens) = GetPreviewValue(tmpCal.ΣGGAdis_N, ens) + tmpCal.GGAdis_N(ens)                 '総積算
                tmpCal.ΣGGAdis(ens) = GetPreviewValue(tmpCal.ΣGGAdis, ens) + GGAdirection_tmp

                tmpCal.GGADir3(ens) = GGAdir
            Else
                tmpCal.ΣGGAdis_E(ens) = GetPreviewValue(tmpCal.ΣGGAdis_E, ens) + tmpCal.GGAdis_E(ens)                 '総積算
                tmpCal.ΣGGAdis_N(ens) = GetPreviewValue(tmpCal.ΣGGAdis_N, ens) + tmpCal.GGAdis_N(ens)                 '総積算
                tmpCal.ΣGGAdis(ens) = GetPreviewValue(tmpCal.ΣGGAdis, ens) + tmpCal.GGAdis(ens)

                tmpCal.GGADir3(ens) = tmpCal.GGADir1(ens)
            End If

        End If

        'VTGの計算
        If Pblc.HasAnyVTGData Then
            ' VTG steps are velocity / 100 × time. Ensemble 0 and invalid velocities give 0.
            If Math.Abs(tmpCal.VTGVel(2, ens)) < 9999 AndAlso Math.Abs(tmpCal.VTGVel(1, ens)) < 9999 Then
                If ens = 0 Then
                    tmpCal.VTGdis_N(ens) = 0.0F
                    tmpCal.VTGdis_E(ens) = 0.0F
                Else
                    tmpCal.VTGdis_N(ens) = (tmpCal.VTGVel(2, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
                    tmpCal.VTGdis_E(ens) = (tmpCal.VTGVel(1, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
                End If
            Else
                tmpCal.VTGdis_N(ens) = 0.0F
                tmpCal.VTGdis_E(ens) = 0.0F
            End If
            tmpCal.VTGDir1(ens) = fun_Ryuukou(tmpCal.VTGdis_E(ens), tmpCal.VTGdis_N(ens))
            tmpCal.VTGdis(ens) = Math.Sqrt(tmpCal.VTGdis_N(ens) ^ 2.0 + tmpCal.VTGdis_E(ens) ^ 2.0)
            ' The _org totals use VTG velocity × time, even at ensemble 0.
            Dim TmpDis1_tmp As Single = (tmpCal.VTGVel(1, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
            Dim TmpDis2_tmp As Single = (tmpCal.VTGVel(2, ens) / 100.0F) * tmpCal.ProgTime_sec(ens)
            Dim TmpDis3_tmp As Single = Math.Sqrt(TmpDis1_tmp ^ 2.0 + TmpDis2_tmp ^ 2.0)
            tmpCal.ΣVTGdis_E_org(ens) = GetPreviewValue(tmpCal.ΣVTGdis_E_org, ens) + TmpDis1_tmp
            tmpCal.ΣVTGdis_N_org(ens) = GetPreviewValue(tmpCal.ΣVTGdis_N_org, ens) + TmpDis2_tmp
            tmpCal.ΣVTGdis_org(ens) = GetPreviewValue(tmpCal.ΣVTGdis_org, ens) + TmpDis3_tmp

            '直線化

            tmpCal.VTGDir3_org(ens) = tmpCal.VTGDir1(ens)

            If cfg2.selectTrackLinearization Then ''船速の直線化
                Dim tmp As Single
                tmp = fun_HouiRotate(tmpCal.VTGDir1(ens), -VTGdirection)                   '船速の直線化の方向へ流向回転
                Dim GGAdirection_tmp As Single
                GGAdirection_tmp = tmpCal.VTGdis(ens) * Math.Cos(tmp * Deg2Rad)            '船速の直線化:距離をxyに分解
                tmpCal.VTGdis_E(ens) = 0.0
                tmpCal.VTGdis_N(ens) = GGAdirection_tmp
                tmpCal.VTGdis(ens) = GGAdirection_tmp

                Dim VTGDir2 As Single = fun_HouiRotate(VTGdirection, 0.0)                            '船速の直線化:xyに分解
                tmpCal.VTGdis_E(ens) = tmpCal.VTGdis_N(ens) * Math.Sin(VTGDir2 * Deg2Rad)
                tmpCal.VTGdis_N(ens) = tmpCal.VTGdis_N(ens) * Math.Cos(VTGDir2 * Deg2Rad)

                tmpCal.ΣVTGdis_E(ens) = GetPreviewValue(tmpCal.ΣVTGdis_E, ens) + tmpCal.VTGdis_E(ens)                 '総積算

                tmpCal.ΣVTGdis_N(ens) = GetPreviewValue(tmpCal.ΣVTGdis_N, ens) + tmpCal.VTGdis_N(ens)                 '総積算
                tmpCal.ΣVTGdis(ens) = GetPreviewValue(tmpCal.ΣVTGdis, ens) + GGAdirection_tmp

                tmpCal.VTGDir3(ens) = VTGdirection
            Else
                tmpCal.ΣVTGdis_E(ens) = GetPreviewValue(tmpCal.ΣVTGdis_E, ens) + tmpCal.VTGdis_E(ens)                 '総積算
                tmpCal.ΣVTGdis_N(ens) = GetPreviewValue(tmpCal.ΣVTGdis_N, ens) + tmpCal.VTGdis_N(ens)                 '総積算
                tmpCal.ΣVTGdis(ens) = GetPreviewValue(tmpCal.ΣVTGdis, ens) + tmpCal.VTGdis(ens)

                tmpCal.VTGDir3(ens) = tmpCal.VTGDir1(ens)
            End If
        End If

        '内部GPSの計算
        If Pblc.HasInternalGGAData Then
            ' Internal GGA steps come from position differences as for external GGA, but InGGADir1
            ' is taken from the internal GGA velocity, not from the step.
            If Math.Abs(tmpCal.InternalGgaVel(2, ens)) < 9999 AndAlso Math.Abs(tmpCal.InternalGgaVel(1, ens)) < 9999 Then
                If ens = 0 Then
                    tmpCal.InGGAdis_N(ens) = 0.0F
                    tmpCal.InGGAdis_E(ens) = 0.0F
                Else
                    tmpCal.InGGAdis_N(ens) = GetDistance(tmpCal.InternalGgaLat(ens - 1), tmpCal.InternalGgaLog(ens), tmpCal.InternalGgaLat(ens), tmpCal.InternalGgaLog(ens), True) * 1852
                    If tmpCal.InternalGgaLat(ens - 1) > tmpCal.InternalGgaLat(ens) Then tmpCal.InGGAdis_N(ens) = -tmpCal.InGGAdis_N(ens)

                    tmpCal.InGGAdis_E(ens) = GetDistance(tmpCal.InternalGgaLat(ens), tmpCal.InternalGgaLog(ens - 1), tmpCal.InternalGgaLat(ens), tmpCal.InternalGgaLog(ens), True) * 1852
                    If tmpCal.InternalGgaLog(ens - 1) > tmpCal.InternalGgaLog(ens) Then tmpCal.InGGAdis_E(ens) = -tmpCal.InGGAdis_E(ens)

                End If
            Else 'check
                tmpCal.InGGAdis_N(ens) = 0.0F
                tmpCal.InGGAdis_E(ens) = 0.0F
            End If
            tmpCal.InGGADir1(ens) = fun_Ryuukou(tmpCal.InternalGgaVel(1, ens), tmpCal.InternalGgaVel(2, ens))
            tmpCal.InGGAdis(ens) = Math.Sqrt(tmpCal.InGGAdis_N(ens) ^ 2 + tmpCal.InGGAdis_E(ens) ^ 2)

            tmpCal.ΣInGGAdis_org(ens) = GetPreviewValue(tmpCal.ΣInGGAdis_org, ens) + tmpCal.InGGAdis(ens)

            '直線化

            tmpCal.InGGADir3_org(ens) = tmpCal.InGGADir1(ens)

            If cfg2.selectTrackLinearization Then ''船速の直線化
                Dim tmp As Single
                tmp = fun_HouiRotate(tmpCal.InGGADir1(ens), -InGGAdirection)                   '船速の直線化の方向へ流向回転
                Dim GGAdirection_tmp As Single
                GGAdirection_tmp = tmpCal.InGGAdis(ens) * Math.Cos(tmp * Deg2Rad)            '船速の直線化:距離をxyに分解
                tmpCal.InGGAdis_E(ens) = 0.0
                tmpCal.InGGAdis_N(ens) = GGAdirection_tmp
                tmpCal.InGGAdis(ens) = Math.Sqrt(tmpCal.InGGAdis_N(ens) ^ 2 + tmpCal.InGGAdis_E(ens) ^ 2)

                InGGADir2 = fun_HouiRotate(InGGAdirection, 0.0)                            '船速の直線化:xyに分解
                tmpCal.InGGAdis_E(ens) = tmpCal.InGGAdis_N(ens) * Math.Sin(InGGADir2 * Deg2Rad)
                tmpCal.InGGAdis_N(ens) = tmpCal.InGGAdis_N(ens) * Math.Cos(InGGADir2 * Deg2Rad)

                tmpCal.ΣInGGAdis_E(ens) = GetPreviewValue(tmpCal.ΣInGGAdis_E, ens) + tmpCal.InGGAdis_E(ens)                 '総積算

                tmpCal.ΣInGGAdis_N(ens) = GetPreviewValue(tmpCal.ΣInGGAdis_N, ens) + tmpCal.InGGAdis_N(ens)                 '総積算
                tmpCal.ΣInGGAdis(ens) = GetPreviewValue(tmpCal.ΣInGGAdis, ens) + GGAdirection_tmp

                tmpCal.InGGADir3(ens) = InGGAdirection
            Else
                tmpCal.ΣInGGAdis_E(ens) = GetPreviewValue(tmpCal.ΣInGGAdis_E, ens) + tmpCal.InGGAdis_E(ens)                 '総積算
                tmpCal.ΣInGGAdis_N(ens) = GetPreviewValue(tmpCal.ΣInGGAdis_N, ens) + tmpCal.InGGAdis_N(ens)                   '総積算
                tmpCal.ΣInGGAdis(ens) = GetPreviewValue(tmpCal.ΣInGGAdis, ens) + tmpCal.InGGAdis(ens)

                tmpCal.InGGADir3(ens) = tmpCal.InGGADir1(ens)
            End If
        End If

        ' Bed-load velocity is the tracking source's velocity minus the bottom-track boat velocity
        ' rebuilt as BTdis_moving × 100 / time. GGA east 120 with a bottom-track move of 1.0 over
        ' 1 s (100) gives 20. Ensemble 1 is left unwritten, and zero time or no east movement
        ' gives 0.
        If Pblc.HasGGAsomething Or Pblc.HasAnyVTGData Then
            If My.Forms._MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
                ' A Single used as an If condition is true when non-zero, so zero time skips the
                ' division.
                If tmpCal.ProgTime_sec(ens) Then
                    If tmpCal.GGAdis_E(ens) OrElse tmpCal.BTdis_E_moving(ens) Then
                        If ens = 1 Then

                        ElseIf Pblc.HasAnyVTGData And Not Pblc.HasGGAsomething Then
                            ' With only VTG data, the outer GGA source falls back to VTG velocity.
                            tmpCal.BedLoadVel_E(ens) = Pblc.finalData.VTGVel(1, ens) - tmpCal.BTdis_E_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel_N(ens) = Pblc.finalData.VTGVel(2, ens) - tmpCal.BTdis_N_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel(ens) = Math.Sqrt(tmpCal.BedLoadVel_E(ens) ^ 2 + tmpCal.BedLoadVel_N(ens) ^ 2)
                        Else
                            tmpCal.BedLoadVel_E(ens) = Pblc.finalData.GgaVel(1, ens) - tmpCal.BTdis_E_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel_N(ens) = Pblc.finalData.GgaVel(2, ens) - tmpCal.BTdis_N_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel(ens) = Math.Sqrt(tmpCal.BedLoadVel_E(ens) ^ 2 + tmpCal.BedLoadVel_N(ens) ^ 2)

                        End If

                    Else
                        tmpCal.BedLoadVel_E(ens) = 0.0
                        tmpCal.BedLoadVel_N(ens) = 0.0
                        tmpCal.BedLoadVel(ens) = 0.0
                    End If
                Else
                    tmpCal.BedLoadVel_E(ens) = 0.0
                    tmpCal.BedLoadVel_N(ens) = 0.0
                    tmpCal.BedLoadVel(ens) = 0.0
                End If

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
                If tmpCal.ProgTime_sec(ens) Then
                    If tmpCal.InGGAdis_E(ens) OrElse tmpCal.BTdis_E_moving(ens) Then
                        If ens = 1 Then

                        Else
                            tmpCal.BedLoadVel_E(ens) = Pblc.finalData.InternalGgaVel(1, ens) - tmpCal.BTdis_E_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel_N(ens) = Pblc.finalData.InternalGgaVel(2, ens) - tmpCal.BTdis_N_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel(ens) = Math.Sqrt(tmpCal.BedLoadVel_E(ens) ^ 2 + tmpCal.BedLoadVel_N(ens) ^ 2)
                        End If
                    Else
                        tmpCal.BedLoadVel_E(ens) = 0.0
                        tmpCal.BedLoadVel_N(ens) = 0.0
                        tmpCal.BedLoadVel(ens) = 0.0
                    End If
                Else
                    tmpCal.BedLoadVel_E(ens) = 0.0
                    tmpCal.BedLoadVel_N(ens) = 0.0
                    tmpCal.BedLoadVel(ens) = 0.0
                End If

            ElseIf My.Forms._MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
                If tmpCal.ProgTime_sec(ens) Then
                    If tmpCal.VTGdis_E(ens) OrElse tmpCal.BTdis_E_moving(ens) Then
                        If ens = 1 Then

                        Else
                            tmpCal.BedLoadVel_E(ens) = Pblc.finalData.VTGVel(1, ens) - tmpCal.BTdis_E_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel_N(ens) = Pblc.finalData.VTGVel(2, ens) - tmpCal.BTdis_N_moving(ens) * 100.0F / tmpCal.ProgTime_sec(ens)
                            tmpCal.BedLoadVel(ens) = Math.Sqrt(tmpCal.BedLoadVel_E(ens) ^ 2 + tmpCal.BedLoadVel_N(ens) ^ 2)
                        End If
                    Else
                        tmpCal.BedLoadVel_E(ens) = 0.0
                        tmpCal.BedLoadVel_N(ens) = 0.0
                        tmpCal.BedLoadVel(ens) = 0.0
                    End If
                Else
                    tmpCal.BedLoadVel_E(ens) = 0.0
                    tmpCal.BedLoadVel_N(ens) = 0.0
                    tmpCal.BedLoadVel(ens) = 0.0
                End If
            End If
        End If

        ' Positions are built only when some GGA source exists. Ensemble 0 seeds each track at its
        ' first fix, with VTG seeded at the external GGA fix.
        If Pblc.HasGGAsomething Then
            If ens = 0 Then
                If Pblc.HasExternalGGAData And Pblc.HasBottomTrackData Then
                    recalc_BTLat(ens) = tmpCal.GgaLat(0)
                    recalc_BTLog(ens) = tmpCal.GgaLog(0)
                End If
                If Pblc.HasExternalGGAData Then
                    recalc_GgaLat(ens) = tmpCal.GgaLat(0)
                    recalc_GgaLog(ens) = tmpCal.GgaLog(0)
                End If
                If Pblc.HasInternalGGAData Then
                    recalc_inGgaLat(ens) = tmpCal.InternalGgaLat(0)
                    recalc_inGgaLog(ens) = tmpCal.InternalGgaLog(0)
                End If
                If Pblc.HasAnyVTGData Then
                    tmpCal.VTGLat(ens) = tmpCal.GgaLat(0)
                    tmpCal.VTGLog(ens) = tmpCal.GgaLog(0)
                    recalc_VTGLat(ens) = tmpCal.GgaLat(0)
                    recalc_VTGLog(ens) = tmpCal.GgaLog(0)
                End If
            Else

                ' When straightened, each track is dead-reckoned along its own fixed direction by
                ' its along-track step (BTN for BT; BTdis is only its size). A backward step leaves
                ' the point in place.
                If cfg2.selectTrackLinearization Then

                    If Pblc.HasExternalGGAData And Pblc.HasBottomTrackData Then
                        recalc_BTLat(ens) = CDbl(DRlat1(recalc_BTLat(ens - 1), BTdir, tmpCal.BTN(ens) / 1852, True))
                        recalc_BTLog(ens) = CDbl(DRlong1(recalc_BTLat(ens - 1), recalc_BTLog(ens - 1), BTdir, tmpCal.BTN(ens) / 1852, True))
                    End If
                    If Pblc.HasExternalGGAData Then
                        recalc_GgaLat(ens) = CDbl(DRlat1(recalc_GgaLat(ens - 1), GGAdir, tmpCal.GGAdis(ens) / 1852, True))
                        recalc_GgaLog(ens) = CDbl(DRlong1(recalc_GgaLat(ens - 1), recalc_GgaLog(ens - 1), GGAdir, tmpCal.GGAdis(ens) / 1852, True))
                    End If
                    If Pblc.HasInternalGGAData Then
                        recalc_inGgaLat(ens) = CDbl(DRlat1(recalc_inGgaLat(ens - 1), InGGAdirection, tmpCal.InGGAdis(ens) / 1852, True))
                        recalc_inGgaLog(ens) = CDbl(DRlong1(recalc_inGgaLat(ens - 1), recalc_inGgaLog(ens - 1), InGGAdirection, tmpCal.InGGAdis(ens) / 1852, True))
                    End If
                    If Pblc.HasAnyVTGData Then
                        tmpCal.VTGLat(ens) = CDbl(DRlat1(tmpCal.VTGLat(ens - 1), VTGdirection, tmpCal.VTGdis(ens) / 1852, True))
                        tmpCal.VTGLog(ens) = CDbl(DRlong1(tmpCal.VTGLat(ens - 1), tmpCal.VTGLog(ens - 1), VTGdirection, tmpCal.VTGdis(ens) / 1852, True))
                        recalc_VTGLat(ens) = tmpCal.VTGLat(ens)
                        recalc_VTGLog(ens) = tmpCal.VTGLog(ens)
                    End If
                Else
                    'BT推定から算出
                    If Pblc.HasExternalGGAData And Pblc.HasBottomTrackData Then
                        recalc_BTLat(ens) = CDbl(DRlat1(recalc_BTLat(ens - 1), tmpCal.BTDir1(ens), tmpCal.BTdis(ens) / 1852, True))
                        recalc_BTLog(ens) = CDbl(DRlong1(recalc_BTLat(ens - 1), recalc_BTLog(ens - 1), tmpCal.BTDir1(ens), tmpCal.BTdis(ens) / 1852, True))

                    End If
                    If Pblc.HasExternalGGAData Then
                        recalc_GgaLat(ens) = CDbl(DRlat1(recalc_GgaLat(ens - 1), tmpCal.GGADir1(ens), tmpCal.GGAdis(ens) / 1852, True))
                        recalc_GgaLog(ens) = CDbl(DRlong1(recalc_GgaLat(ens - 1), recalc_GgaLog(ens - 1), tmpCal.GGADir1(ens), tmpCal.GGAdis(ens) / 1852, True))
                    End If
                    If Pblc.HasInternalGGAData Then
                        recalc_inGgaLat(ens) = CDbl(DRlat1(recalc_inGgaLat(ens - 1), tmpCal.InGGADir1(ens), tmpCal.InGGAdis(ens) / 1852, True))
                        recalc_inGgaLog(ens) = CDbl(DRlong1(recalc_inGgaLat(ens - 1), recalc_inGgaLog(ens - 1), tmpCal.InGGADir1(ens), tmpCal.InGGAdis(ens) / 1852, True))
                    End If
                    If Pblc.HasAnyVTGData Then
                        tmpCal.VTGLat(ens) = CDbl(DRlat1(tmpCal.VTGLat(ens - 1), tmpCal.VTGDir1(ens), tmpCal.VTGdis(ens) / 1852, True))
                        tmpCal.VTGLog(ens) = CDbl(DRlong1(tmpCal.VTGLat(ens - 1), tmpCal.VTGLog(ens - 1), tmpCal.VTGDir1(ens), tmpCal.VTGdis(ens) / 1852, True))
                        recalc_VTGLat(ens) = tmpCal.VTGLat(ens)
                        recalc_VTGLog(ens) = tmpCal.VTGLog(ens)
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Places each beam's bottom point in the local track frame and computes its depth for every
    ''' ensemble. Ranges are rounded with CInt and rotated by heading, and also by pitch and roll
    ''' when tilt correction is ticked. Their horizontal offsets / 100 are added to the cumulative
    ''' east and north track of the selected source. The centre depth is then interpolated from
    ''' beams 1 to 4 at the track point.
    ''' </summary>
    Public Shared Sub calcXYZpointcloud()

        Dim SheadingDeg As Double = 0.0
        Dim SpitchDeg As Double = 0.0
        Dim SrollDeg As Double = 0.0

        Dim Sx1 As Integer = 0, Sx2 As Integer = 0, Sx3 As Integer = 0, Sx4 As Integer = 0, Sx5 As Integer = 0   'BT Range

        'beam地面上値
        Dim Bx1 As Double = 0.0, By1 As Double = 0.0
        Dim Bx2 As Double = 0.0, By2 As Double = 0.0
        Dim Bx3 As Double = 0.0, By3 As Double = 0.0
        Dim Bx4 As Double = 0.0, By4 As Double = 0.0
        Dim Bx5 As Double = 0.0, By5 As Double = 0.0

        Dim beamAngle As Integer = 0
        ' These arrays are sized by TotalEnsNumNoAve, while the track arrays read below are
        ' indexed by the same ensemble number.
        ReDim finalData.ΣB1dis_N(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB1dis_E(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB2dis_N(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB2dis_E(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB3dis_N(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB3dis_E(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB4dis_N(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB4dis_E(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB5dis_N(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.ΣB5dis_E(0 To Pblc.TotalEnsNumNoAve - 1)

        ReDim finalData.B1point(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.B2point(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.B3point(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.B4point(0 To Pblc.TotalEnsNumNoAve - 1)
        ReDim finalData.B5point(0 To Pblc.TotalEnsNumNoAve - 1)

        ReDim finalData.Bcenter(0 To Pblc.TotalEnsNumNoAve - 1)

        ' The track of the checked source gives each ensemble's origin point.
        Dim lon_w As Single() = Nothing, lat_w As Single() = Nothing
        With My.Forms._MainForm
            Select Case True
                Case .RadioButton_TrackingSource_BottomTrack.Checked
                    lon_w = Pblc.finalData.ΣBTdis_E
                    lat_w = Pblc.finalData.ΣBTdis_N

                Case .RadioButton_TrackingSource_OuterGGA.Checked
                    lon_w = Pblc.finalData.ΣGGAdis_E
                    lat_w = Pblc.finalData.ΣGGAdis_N
                Case .RadioButton_TrackingSource_InnerGGA.Checked
                    lon_w = Pblc.finalData.ΣInGGAdis_E
                    lat_w = Pblc.finalData.ΣInGGAdis_N
                Case .RadioButton_TrackingSource_OuterVTG.Checked
                    lon_w = Pblc.finalData.ΣVTGdis_E
                    lat_w = Pblc.finalData.ΣVTGdis_N
            End Select
        End With

        ClassGetData.GetLat()
        ClassGetData.GetLog()
        beamAngle = ClassGetData.GetBeamAngle

        For Ens As Integer = 0 To Pblc.TotalEnsNumNoAve - 1

            SheadingDeg = Prcs1.GetCordinateHeadingValue(Ens)
            SpitchDeg = Convert.ToDouble(Pblc.RawData.ID0080_Pitch(Ens))
            SrollDeg = Convert.ToDouble(Pblc.RawData.ID0080_Roll(Ens))

            Sx1 = CInt(Pblc.RawData.ID0600_BT_Range(0, Ens))
            Sx2 = CInt(Pblc.RawData.ID0600_BT_Range(1, Ens))
            Sx3 = CInt(Pblc.RawData.ID0600_BT_Range(2, Ens))
            Sx4 = CInt(Pblc.RawData.ID0600_BT_Range(3, Ens))

            ' A missing vertical beam or any zero range becomes 9999, and every output for that
            ' beam is then set to 9999.
            If Pblc.RawData.ID4100_VerticalBT_Range Is Nothing Then
                Sx5 = 9999
            Else
                Sx5 = CInt(Pblc.RawData.ID4100_VerticalBT_Range(Ens))
            End If

            If Sx1 = 0 Then Sx1 = 9999
            If Sx2 = 0 Then Sx2 = 9999
            If Sx3 = 0 Then Sx3 = 9999
            If Sx4 = 0 Then Sx4 = 9999
            If Sx5 = 0 Then Sx5 = 9999

            ' With tilt correction unticked, only heading rotates the points.
            If My.Forms._MainForm.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = False Then
                SpitchDeg = 0
                SrollDeg = 0
            End If

            Dim tanBeamAngle As Double = Math.Tan(beamAngle * Deg2Rad)

            'ADCP座標系でのビーム到達点
            Bx1 = -Sx1 * tanBeamAngle : By1 = 0.0
            Bx2 = Sx2 * tanBeamAngle : By2 = 0.0
            Bx3 = 0.0 : By3 = Sx3 * tanBeamAngle
            Bx4 = 0.0 : By4 = -Sx4 * tanBeamAngle
            Bx5 = 0.0 : By5 = 0.0

            Dim Wx1 As Double = 0.0, Wy1 As Double = 0.0, Wz1 As Double = 0.0
            Dim Wx2 As Double = 0.0, Wy2 As Double = 0.0, Wz2 As Double = 0.0
            Dim Wx3 As Double = 0.0, Wy3 As Double = 0.0, Wz3 As Double = 0.0
            Dim Wx4 As Double = 0.0, Wy4 As Double = 0.0, Wz4 As Double = 0.0
            Dim Wx5 As Double = 0.0, Wy5 As Double = 0.0, Wz5 As Double = 0.0

            'X->Y-Z軸の順に回転して地球座標を求める.
            calcXYZ(Bx1, By1, Sx1, CSng(-SpitchDeg), CSng(-SrollDeg), CSng(-SheadingDeg), Wx1, Wy1, Wz1)
            ' calcXYZ also runs on 9999 ranges; those results are discarded below.
            calcXYZ(Bx2, By2, Sx2, CSng(-SpitchDeg), CSng(-SrollDeg), CSng(-SheadingDeg), Wx2, Wy2, Wz2)
            calcXYZ(Bx3, By3, Sx3, CSng(-SpitchDeg), CSng(-SrollDeg), CSng(-SheadingDeg), Wx3, Wy3, Wz3)
            calcXYZ(Bx4, By4, Sx4, CSng(-SpitchDeg), CSng(-SrollDeg), CSng(-SheadingDeg), Wx4, Wy4, Wz4)
            calcXYZ(Bx5, By5, Sx5, CSng(-SpitchDeg), CSng(-SrollDeg), CSng(-SheadingDeg), Wx5, Wy5, Wz5)

            ' The east and north offsets are divided by 100 before being added to the track.
            If Sx1 = 9999 Then
                Pblc.finalData.ΣB1dis_E(Ens) = 9999.0
                Pblc.finalData.ΣB1dis_N(Ens) = 9999.0
            Else
                Pblc.finalData.ΣB1dis_E(Ens) = lon_w(Ens) + Wx1 / 100
                Pblc.finalData.ΣB1dis_N(Ens) = lat_w(Ens) + Wy1 / 100
            End If

            If Sx2 = 9999 Then
                Pblc.finalData.ΣB2dis_E(Ens) = 9999.0
                Pblc.finalData.ΣB2dis_N(Ens) = 9999.0
            Else
                Pblc.finalData.ΣB2dis_E(Ens) = lon_w(Ens) + Wx2 / 100
                Pblc.finalData.ΣB2dis_N(Ens) = lat_w(Ens) + Wy2 / 100
            End If

            If Sx3 = 9999 Then
                Pblc.finalData.ΣB3dis_E(Ens) = 9999.0
                Pblc.finalData.ΣB3dis_N(Ens) = 9999.0
            Else
                Pblc.finalData.ΣB3dis_E(Ens) = lon_w(Ens) + Wx3 / 100
                Pblc.finalData.ΣB3dis_N(Ens) = lat_w(Ens) + Wy3 / 100
            End If

            If Sx4 = 9999 Then
                Pblc.finalData.ΣB4dis_E(Ens) = 9999.0
                Pblc.finalData.ΣB4dis_N(Ens) = 9999.0
            Else
                Pblc.finalData.ΣB4dis_E(Ens) = lon_w(Ens) + Wx4 / 100
                Pblc.finalData.ΣB4dis_N(Ens) = lat_w(Ens) + Wy4 / 100
            End If

            If Sx5 = 9999 Then
                Pblc.finalData.ΣB5dis_E(Ens) = 9999.0
                Pblc.finalData.ΣB5dis_N(Ens) = 9999.0
            Else
                Pblc.finalData.ΣB5dis_E(Ens) = lon_w(Ens) + Wx5 / 100
                Pblc.finalData.ΣB5dis_N(Ens) = lat_w(Ens) + Wy5 / 100
            End If

            '画面入力された単位にしている.
            If Sx1 <> 9999 Then
                ' The depth is (rotated z + sensor depth) / 100.
                Pblc.finalData.B1point(Ens) = (Wz1 + cfg1.valSensorDepth) / 100
            Else
                Pblc.finalData.B1point(Ens) = 9999.0F
            End If
            If Sx2 <> 9999 Then
                Pblc.finalData.B2point(Ens) = (Wz2 + cfg1.valSensorDepth) / 100
            Else
                Pblc.finalData.B2point(Ens) = 9999.0F
            End If
            If Sx3 <> 9999 Then
                Pblc.finalData.B3point(Ens) = (Wz3 + cfg1.valSensorDepth) / 100
            Else
                Pblc.finalData.B3point(Ens) = 9999.0F
            End If
            If Sx4 <> 9999 Then
                Pblc.finalData.B4point(Ens) = (Wz4 + cfg1.valSensorDepth) / 100
            Else
                Pblc.finalData.B4point(Ens) = 9999.0F
            End If
            If Sx5 <> 9999 Then
                Pblc.finalData.B5point(Ens) = (Wz5 + cfg1.valSensorDepth) / 100
            Else
                Pblc.finalData.B5point(Ens) = 9999.0F
            End If
            '中心位置の深さ
            finalData.Bcenter(Ens) = FileOutputSensor.GetZinterpolation(Pblc.finalData.ΣB4dis_E(Ens), Pblc.finalData.ΣB4dis_N(Ens),
                                                                  Pblc.finalData.ΣB2dis_E(Ens), Pblc.finalData.ΣB2dis_N(Ens),
                                                                  Pblc.finalData.ΣB1dis_E(Ens), Pblc.finalData.ΣB1dis_N(Ens),
                                                                  Pblc.finalData.ΣB3dis_E(Ens), Pblc.finalData.ΣB3dis_N(Ens),
                                                                  lon_w(Ens), lat_w(Ens),
                                                                  Pblc.finalData.B4point(Ens), Pblc.finalData.B2point(Ens),
                                                                  Pblc.finalData.B1point(Ens), Pblc.finalData.B3point(Ens))

        Next
    End Sub


    ''' <summary>
    ''' Computes the net east and north displacement from the first to the last external GGA fix, in
    ''' metres via GetDistance × 1852. East is measured along the last latitude and north along the
    ''' first longitude.
    ''' </summary>
    Private Shared Sub CalcGGATotalDistance(exchangeData As processingDataClass, ByRef ΣDis_N As Single, ByRef ΣDis_E As Single)

        Dim tmpGGAdis_N As Single = 0.0F, tmpGGAdis_E As Single = 0.0F, tmpGGADir As Single = 0.0F
        Dim tmpGGAdis_N_BufAry(0 To Pblc.TotalEnsNum) As Single, tmpGGAdis_E_BufAry(0 To Pblc.TotalEnsNum) As Single

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1

            If Math.Abs(exchangeData.GgaVel(2, ens)) < 9999 AndAlso Math.Abs(exchangeData.GgaVel(1, ens)) < 9999 Then
                tmpGGAdis_N = exchangeData.GgaVel(2, ens) / 100.0F * exchangeData.ProgTime_sec(ens)
                tmpGGAdis_E = exchangeData.GgaVel(1, ens) / 100.0F * exchangeData.ProgTime_sec(ens)
            Else
                tmpGGAdis_N = 0.0F
                tmpGGAdis_E = 0.0F
            End If
            tmpGGADir = fun_Ryuukou(exchangeData.GgaVel(1, ens), exchangeData.GgaVel(2, ens))
            Dim tmpwork As Single

            tmpwork = CSng(Math.Sqrt(tmpGGAdis_N ^ 2.0 + tmpGGAdis_E ^ 2))

            tmpGGAdis_E = tmpwork * Math.Sin(tmpGGADir * Deg2Rad)
            tmpGGAdis_N = tmpwork * Math.Cos(tmpGGADir * Deg2Rad)
            tmpGGAdis_N_BufAry(ens) = GetPreviewValue(tmpGGAdis_N_BufAry, ens) + tmpGGAdis_E
            tmpGGAdis_E_BufAry(ens) = GetPreviewValue(tmpGGAdis_E_BufAry, ens) + tmpGGAdis_N
        Next

        ΣDis_E = GetDistance(exchangeData.GgaLat(Pblc.TotalEnsNum - 1), exchangeData.GgaLog(0), exchangeData.GgaLat(Pblc.TotalEnsNum - 1), exchangeData.GgaLog(Pblc.TotalEnsNum - 1), True) * 1852
        ' The sign is negative when the end is not east of the start; the north sign below follows
        ' the same rule.
        If exchangeData.GgaLog(0) >= exchangeData.GgaLog(Pblc.TotalEnsNum - 1) Then ΣDis_E = -ΣDis_E
        ΣDis_N = GetDistance(exchangeData.GgaLat(0), exchangeData.GgaLog(0), exchangeData.GgaLat(Pblc.TotalEnsNum - 1), exchangeData.GgaLog(0), True) * 1852
        If exchangeData.GgaLat(0) >= exchangeData.GgaLat(Pblc.TotalEnsNum - 1) Then ΣDis_N = -ΣDis_N
    End Sub

    ''' <summary>
    ''' Sums the net VTG displacement as velocity / 100 × time for each ensemble, with invalid
    ''' velocities counting 0. Each step is re-split by the velocity direction before summing. Ten
    ''' ensembles of 1 s at 100 cm/s east give an east total of 10.
    ''' </summary>
    Private Shared Sub CalcVTGTotalDistance(ByVal exchangeData As processingDataClass, ByRef ΣDis_N As Single, ByRef ΣDis_E As Single)
        Dim tmpdp_NS As Single = 0.0F, tmpdp_EW As Single = 0.0F, ΣDis_dir As Single = 0.0F
        Dim ΣdisVTG_NS(0 To Pblc.TotalEnsNum) As Single, ΣdisVTG_EW(0 To Pblc.TotalEnsNum) As Single
        For Ens As Integer = 0 To Pblc.TotalEnsNum - 1
            If Math.Abs(exchangeData.VTGVel(2, Ens)) < 9999 AndAlso Math.Abs(exchangeData.VTGVel(1, Ens)) < 9999 Then
                tmpdp_NS = exchangeData.VTGVel(2, Ens) / 100 * exchangeData.ProgTime_sec(Ens)
                tmpdp_EW = exchangeData.VTGVel(1, Ens) / 100 * exchangeData.ProgTime_sec(Ens)
            Else
                tmpdp_NS = 0.0F
                tmpdp_EW = 0.0F
            End If
            ΣDis_dir = fun_Ryuukou(exchangeData.VTGVel(1, Ens), exchangeData.VTGVel(2, Ens))
            Dim tmpData As Single = CSng(Math.Sqrt((tmpdp_NS ^ 2.0) + (tmpdp_EW ^ 2.0)))
            tmpdp_EW = tmpData * Math.Sin(ΣDis_dir * Deg2Rad)
            tmpdp_NS = tmpData * Math.Cos(ΣDis_dir * Deg2Rad)
            ΣdisVTG_NS(Ens) = GetPreviewValue(ΣdisVTG_NS, Ens) + tmpdp_NS
            ΣdisVTG_EW(Ens) = GetPreviewValue(ΣdisVTG_EW, Ens) + tmpdp_EW
        Next
        ΣDis_E = ΣdisVTG_EW(Pblc.TotalEnsNum - 1)
        ΣDis_N = ΣdisVTG_NS(Pblc.TotalEnsNum - 1)
    End Sub

    ''' <summary>
    ''' Internal GGA counterpart of CalcGGATotalDistance, with the same geometry and sign rule.
    ''' </summary>
    Private Shared Sub CalcInGGATotalDistance(exchangeData As processingDataClass, ByRef ΣDis_N As Single, ByRef ΣDis_E As Single)

        Dim tmpGGAdis_N As Single = 0.0F, tmpGGAdis_E As Single = 0.0F, tmpGGADir As Single = 0.0F
        Dim tmpInGGAdis_N_BufAry(0 To Pblc.TotalEnsNum) As Single, tmpInGGAdis_E_BufAry(0 To Pblc.TotalEnsNum) As Single

        For ens As Integer = 0 To Pblc.TotalEnsNum - 1

            If Math.Abs(exchangeData.InternalGgaVel(2, ens)) < 9999 AndAlso Math.Abs(exchangeData.InternalGgaVel(1, ens)) < 9999 Then
                tmpGGAdis_N = exchangeData.InternalGgaVel(2, ens) / 100.0F * exchangeData.ProgTime_sec(ens)
                tmpGGAdis_E = exchangeData.InternalGgaVel(1, ens) / 100.0F * exchangeData.ProgTime_sec(ens)
            Else
                tmpGGAdis_N = 0.0F
                tmpGGAdis_E = 0.0F
            End If
            tmpGGADir = fun_Ryuukou(exchangeData.InternalGgaVel(1, ens), exchangeData.InternalGgaVel(2, ens))
            Dim tmpwork As Single

            tmpwork = CSng(Math.Sqrt(tmpGGAdis_N ^ 2.0 + tmpGGAdis_E ^ 2))

            tmpGGAdis_E = tmpwork * Math.Sin(tmpGGADir * Deg2Rad)
            tmpGGAdis_N = tmpwork * Math.Cos(tmpGGADir * Deg2Rad)
            tmpInGGAdis_N_BufAry(ens) = GetPreviewValue(tmpInGGAdis_N_BufAry, ens) + tmpGGAdis_E
            tmpInGGAdis_E_BufAry(ens) = GetPreviewValue(tmpInGGAdis_E_BufAry, ens) + tmpGGAdis_N
        Next

        ΣDis_E = GetDistance(exchangeData.InternalGgaLat(Pblc.TotalEnsNum - 1), exchangeData.InternalGgaLog(0), exchangeData.InternalGgaLat(Pblc.TotalEnsNum - 1), exchangeData.InternalGgaLog(Pblc.TotalEnsNum - 1), True) * 1852
        If exchangeData.InternalGgaLog(0) >= exchangeData.InternalGgaLog(Pblc.TotalEnsNum - 1) Then ΣDis_E = -ΣDis_E
        ΣDis_N = GetDistance(exchangeData.InternalGgaLat(0), exchangeData.InternalGgaLog(0), exchangeData.InternalGgaLat(Pblc.TotalEnsNum - 1), exchangeData.InternalGgaLog(0), True) * 1852
        If exchangeData.InternalGgaLat(0) >= exchangeData.InternalGgaLat(Pblc.TotalEnsNum - 1) Then ΣDis_N = -ΣDis_N
    End Sub

    ''' <summary>
    ''' Keeps the cumulative time per ensemble, built from the previous entry like the Σ distance
    ''' arrays.
    ''' </summary>
    Private Shared Sub CalcTotalMeasurementTime(ens As Integer, ByRef exchangeData As processingDataClass)
        exchangeData.ΣTime(ens) = GetPreviewValue(exchangeData.ΣTime, ens) + exchangeData.ProgTime_sec(ens)
    End Sub

    ''' <summary>
    ''' Rotates earth east and north by a = −valHenkaku: E' = E cos a − N sin a and N' = E sin a + N
    ''' cos a. valHenkaku 90 turns (E 1, N 0) into (0, −1). Bottom-track velocity gets the same
    ''' rotation only under the same flags that allow referencing.
    ''' </summary>
    Private Shared Sub CalcVelToEarth(bat As Integer, Ens As Integer, ByRef cal1 As processingDataClass)    'earth基準
        cal1.VelE(Ens, bat) = (CDbl(cal1.Velocity(0, Ens, bat)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)) - CDbl(cal1.Velocity(1, Ens, bat)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)))
        cal1.VelN(Ens, bat) = (CDbl(cal1.Velocity(0, Ens, bat)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)) + CDbl(cal1.Velocity(1, Ens, bat)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)))

        If Pblc.IsTeiten = False AndAlso Pblc.IsOverFileSize = False AndAlso Pblc.HasBottomTrackData Then
            cal1.calcBT_VelE(Ens) = (CDbl(cal1.BTVel(0, Ens)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)) - CDbl(cal1.BTVel(1, Ens)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)))
            cal1.calcBT_VelN(Ens) = (CDbl(cal1.BTVel(0, Ens)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)) + CDbl(cal1.BTVel(1, Ens)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)))
        End If
    End Sub

    Private Shared Sub CalcVelBeamToEarth(bat As Integer, Ens As Integer, ByRef calc1 As processingDataClass)
        Dim tmp As Single
        tmp = 0.0F
        ' The angle is fixed at 0, so VelE equals Vel_X and VelN equals Vel_Y.
        calc1.VelE(Ens, bat) = (CDbl(calc1.Vel_X(Ens, bat)) * Math.Cos(Deg2Rad * (tmp)) - CDbl(calc1.Vel_Y(Ens, bat)) * Math.Sin(Deg2Rad * (tmp)))
        calc1.VelN(Ens, bat) = (CDbl(calc1.Vel_X(Ens, bat)) * Math.Sin(Deg2Rad * (tmp)) + CDbl(calc1.Vel_Y(Ens, bat)) * Math.Cos(Deg2Rad * (tmp)))
    End Sub

    ''' <summary>
    ''' For HADCP beam data, Vel_X/Vel_Y are rotated by −valHenkaku as in CalcVelToEarth.
    ''' Bottom-track velocity is not converted here.
    ''' </summary>
    Private Shared Sub CalcVelHADCP(bat As Integer, Ens As Integer, ByRef calc1 As processingDataClass)

        calc1.VelE(Ens, bat) = (CDbl(calc1.Vel_X(Ens, bat)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)) - CDbl(calc1.Vel_Y(Ens, bat)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)))
        calc1.VelN(Ens, bat) = (CDbl(calc1.Vel_X(Ens, bat)) * Math.Sin(Deg2Rad * (-cfg1.valHenkaku)) + CDbl(calc1.Vel_Y(Ens, bat)) * Math.Cos(Deg2Rad * (-cfg1.valHenkaku)))
    End Sub

    ''' <summary>
    ''' Converts instrument-frame water and bottom-track velocities to earth by speed and direction.
    ''' The direction from fun_Ryuukou is turned by valHenkaku (only in earth mode for water, always
    ''' for bottom track) and then by heading. It is then split into north and east with the same
    ''' speed.
    ''' </summary>
    Private Shared Sub CalcVelandBTtoEarth(bat As Integer, Ens As Integer, ByRef tmpCalc As processingDataClass) 'Bottom mode , Vessel mnt(Earth)

        Dim VE As Double = 0.0
        Dim VN As Double = 0.0
        Dim speed As Double = 0.0
        Dim directionADCP As Double = 0.0
        Dim TmpDirection3 As Double = 0.0

        VE = tmpCalc.Velocity(0, Ens, bat)
        ' An up-looking sensor flips the water east component before the direction is taken;
        ' bottom track is not flipped.
        If cfg2.SensorDirection_Up Then VE *= -1.0
        VN = tmpCalc.Velocity(1, Ens, bat)
        speed = Math.Sqrt(VE ^ 2.0 + VN ^ 2.0)    'ADCP座標系での方向流速

        If cfg1.EXMode = "Beam" Then
            directionADCP = fun_Ryuukou(VE, VN)
        Else
            directionADCP = fun_HouiRotate(fun_Ryuukou(VE, VN), cfg1.valHenkaku)
        End If

        Dim gHeading As Double = 0.0
        ' With a GNSS compass, the heading is HDT (MsgID107 if present, else ID2104) plus
        ' valHDTOffset; otherwise the ADCP heading is used.
        If cfg1.useGNSSCompass Then
            If RawData.MsgID107_HDT IsNot Nothing Then
                gHeading = RawData.MsgID107_HDT(Ens)
            Else
                gHeading = RawData.ID2104_HDT(Ens)
            End If
            gHeading += cfg1.valHDTOffset
        Else
            gHeading = RawData.ID0080_Heading(Ens)
        End If

        TmpDirection3 = fun_HouiRotate(directionADCP, gHeading)
        tmpCalc.VelN(Ens, bat) = speed * Math.Cos(TmpDirection3 * Deg2Rad)  '[cm/s]
        tmpCalc.VelE(Ens, bat) = speed * Math.Sin(TmpDirection3 * Deg2Rad)

        If Pblc.HasBottomTrackData Then
            'Bottom Track
            VE = tmpCalc.BTVel(0, Ens)
            VN = tmpCalc.BTVel(1, Ens)
            speed = Math.Sqrt(VE ^ 2.0 + VN ^ 2.0)
            directionADCP = fun_HouiRotate(fun_Ryuukou(VE, VN), cfg1.valHenkaku)
            TmpDirection3 = fun_HouiRotate(directionADCP, gHeading)
            tmpCalc.calcBT_VelN(Ens) = speed * Math.Cos(TmpDirection3 * Deg2Rad)
            tmpCalc.calcBT_VelE(Ens) = speed * Math.Sin(TmpDirection3 * Deg2Rad)
        End If

    End Sub

    ''' <summary>
    ''' Sets the vertical beam velocity for one cell. With TPCorrect5BforCOZ, fun_PitchRoll_Hosei
    ''' corrects it using the speed and direction of the selected reference (none, bottom track or
    ''' GPS). Pitch, roll and heading are rounded to whole degrees by CInt.
    ''' </summary>
    Private Shared Sub CalculateVerticalBeamData(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)
        If cfg4.TPCorrect5BforCOZ Then    'Modeでの選択・未選択が可能
            Dim VelMonitorSpeed As Double = 0.0
            Dim VelMonitorDirection As Double = 0.0

            Select Case True
                Case cfg1.selectNoneRef
                    VelMonitorSpeed = CDbl(exchangeData.Vel(Ens, bat))
                    VelMonitorDirection = CDbl(exchangeData.Ryukou(Ens, bat))


                Case cfg1.selectBTRef
                    VelMonitorSpeed = CDbl(VelbyBT(Ens, bat))
                    VelMonitorDirection = CDbl(RyukouByBT(Ens, bat))


                Case cfg1.selectGPSRef
                    VelMonitorSpeed = CDbl(VelbyGGA(Ens, bat))
                    VelMonitorDirection = CDbl(RyukouByGGA(Ens, bat))

            End Select
            exchangeData.VelW(Ens, bat) = fun_PitchRoll_Hosei(cfg1.EXMode, Prcs1.FiveBeamVel(Ens, bat), CInt(Pblc.RawData.ID0080_Pitch(Ens)), CInt(Pblc.RawData.ID0080_Roll(Ens)), CInt(Pblc.RawData.ID0080_Heading(Ens)), CSng(VelMonitorDirection), CSng(VelMonitorSpeed))                                    'Correction
        Else
            exchangeData.VelW(Ens, bat) = Prcs1.FiveBeamVel(Ens, bat)
        End If

        ' For a Looking value of 2, the sign of a valid vertical velocity is flipped; 9999 stays
        ' as it is.
        If exchangeData.VelW(Ens, bat) <> 9999.0 AndAlso Pblc.RawData.ID0000_Looking(Ens) = 2 Then exchangeData.VelW(Ens, bat) *= -1.0F


    End Sub

    ''' <summary>
    ''' Computes the top and bottom of a cell in metres: (Bin1Distance ∓ DepthCell / 2 + DepthCell ×
    ''' (cell − 1) + offset) / 100. Bin1Distance 50, DepthCell 20, cell 3 and offset 10 give 0.90 to
    ''' 1.10.
    ''' </summary>
    Private Shared Sub CalcCellDepth(bat As Integer, Ens As Integer, ByRef exchangeData As processingDataClass)

        '位置は　[m]表記
        Dim depth As Double = 0.0
        ' The offset is the bottom depth for an up-looking sensor and the sensor depth otherwise.
        If My.Forms._MainForm.RadioButton_SensorDirection_Up.Checked Then
            depth = cfg1.valBottomDepth
        Else
            depth = cfg1.valSensorDepth
        End If

        exchangeData.CellDepth(bat, 1) = CSng((exchangeData.Bin1Distance - (exchangeData.DepthCell / 2.0F) + exchangeData.DepthCell * (bat - 1) + depth) / 100.0) 'BatDepth1
        exchangeData.CellDepth(bat, 2) = CSng((exchangeData.Bin1Distance + (exchangeData.DepthCell / 2.0F) + exchangeData.DepthCell * (bat - 1) + depth) / 100.0) 'BatDepth2
    End Sub


    ''' <summary>
    ''' The cell centre is the mean of top and bottom, so 0.90 and 1.10 give 1.00. CalcCellDepth
    ''' must run first for the same cell.
    ''' </summary>
    Private Shared Sub CalcCellRange(bat As Integer, ByRef exchangeData As processingDataClass)
        exchangeData.CellRange(bat) = (exchangeData.CellDepth(bat, 1) + exchangeData.CellDepth(bat, 2)) / 2.0F
    End Sub

    ''' <summary>
    ''' Fills missing velocities (9999) in finalData. Cell 1 is filled along the ensembles first,
    ''' like BTInterpolate. Then each other cell's gaps take the mean of up to eight valid, non-zero
    ''' neighbours in ensemble and cell. The work is done in place, so filled cells feed later ones.
    ''' Cells in the cut area are left alone when side-lobe cut is on.
    ''' </summary>
    Public Shared Sub NaisouHokan()
        Dim tmp1 As Integer, tmp2 As Integer
        Dim tmpxy As Single, tmpxy2 As Single
        Dim xcount As Integer, xcount2 As Integer

        Dim tmpxyN As Single, tmpxE As Single
        Dim xcountN As Integer, xcountE As Integer

        ' Vel, VelN, VelE and Ryukou are worked on through local references and assigned back at
        ' the end.
        Dim localFinalData As processingDataClass = finalData
        With localFinalData
            Dim tmpEnsNum As Long = Pblc.TotalEnsNum - 1
            Dim tmpArray(0 To tmpEnsNum, 0 To 3) As Object
            Dim tmpArrayLength As Integer
            Dim Velexistence As Single(,) = .Vel
            Dim Vel_N As Single(,) = .VelN
            Dim Vel_E As Single(,) = .VelE
            Dim Ryukouarray As Single(,) = .Ryukou
            Try

                ' An ensemble counts as missing when |Vel| in cell 1 is 9999 or more.
                For i As Long = 0 To tmpEnsNum
                    If Math.Abs(Velexistence(i, 1)) >= 9999.0F Then
                        tmpArrayLength += 1
                        tmpArray(i, 1) = True
                    Else
                        tmpArray(i, 1) = False
                    End If
                Next i

                tmpArrayLength = 0

                For i As Long = 0 To tmpEnsNum
                    If tmpArray(i, 1) = True Then
                        ' A gap at ensemble 0 sets cell 1's north and east to the mean of the
                        ' valid values among (1,1), (1,2) and (0,2), or to 0 if fewer than two
                        ' north values are valid.
                        If i = 0 Then
                            tmpArray(i, 2) = 0
                            Dim ary_tmpN(3) As Single
                            Dim ary_tmpE(3) As Single

                            ary_tmpN(1) = Vel_N(1, 1)
                            ary_tmpN(2) = Vel_N(1, 2)
                            ary_tmpN(3) = Vel_N(0, 2)

                            ary_tmpE(1) = Vel_E(1, 1)
                            ary_tmpE(2) = Vel_E(1, 2)
                            ary_tmpE(3) = Vel_E(0, 2)

                            For j As Integer = 1 To 3
                                If ary_tmpN(j) <> 9999.0F Then
                                    tmpxyN = tmpxyN + ary_tmpN(j)
                                    xcountN = xcountN + 1
                                End If

                                If ary_tmpE(j) <> 9999.0F Then
                                    tmpxE = tmpxE + ary_tmpE(j)
                                    xcountE = xcountE + 1
                                End If

                            Next j
                            If xcountN > 1 Then
                                Vel_N(0, 1) = tmpxyN / xcountN
                                Vel_E(0, 1) = tmpxE / xcountE
                            Else
                                Vel_N(0, 1) = 0.0F
                                Vel_E(0, 1) = 0.0F
                            End If
                        Else
                            tmpArray(i, 2) = i - 1
                        End If
                        ' The run length is found as in BTInterpolate. Reaching the last ensemble
                        ' leaves the remaining entries unset, and they read as 0.
                        While tmpArray(i + tmpArrayLength, 1) = True
                            tmpArrayLength += 1
                            If tmpEnsNum < i + tmpArrayLength Then
                                tmpArrayLength = 0
                                Exit For
                            End If
                        End While
                        tmpArray(i, 3) = i + tmpArrayLength
                        tmpArrayLength = 0
                    End If
                Next i
                tmp1 = 0
                tmp2 = 0

                ' Interior gaps step one interval from the previous ensemble toward the next good
                ' one, giving a straight line across the gap.
                For Ens As Long = 0 To tmpEnsNum
                    If tmpArray(Ens, 1) = True Then
                        If Ens = 0 Then
                            tmp1 = CInt(tmpArray(Ens, 3))
                            ' At ensemble 0, only the magnitude is copied from the next good
                            ' ensemble.
                            Velexistence(Ens, 1) = Velexistence(tmp1, 1)
                        Else
                            tmp2 = CInt(tmpArray(Ens, 2))
                            tmp1 = CInt(tmpArray(Ens, 3))
                            ' A gap whose previous good ensemble is 0, or that runs to the last
                            ' ensemble, holds the previous value instead of stepping toward the next.
                            If Not (tmp2 = 0) AndAlso Not (tmp1 = 0) Then
                                Vel_N(Ens, 1) = (Vel_N(tmp1, 1) - Vel_N(tmp2, 1)) / (tmp1 - tmp2) + Vel_N(tmp2, 1)
                                Vel_E(Ens, 1) = (Vel_E(tmp1, 1) - Vel_E(tmp2, 1)) / (tmp1 - tmp2) + Vel_E(tmp2, 1)
                            Else
                                Vel_N(Ens, 1) = Vel_N(Ens - 1, 1)
                                Vel_E(Ens, 1) = Vel_E(Ens - 1, 1)
                            End If
                        End If
                    End If
                Next Ens

                ' Prcs1._TotalCellNum bounds the cell loop. The last cell is not visited, so the
                ' cell + 1 neighbour stays in range.
                Dim tCellNum As Integer = Prcs1._TotalCellNum
                ReDim Prcs1.VelE_TotalAve(0 To Pblc.TotalEnsNum - 1)
                ReDim Prcs1.VelN_TotalAve(0 To Pblc.TotalEnsNum - 1)

                ' Prcs1.X_ is resized, which zeroes it, and only its last element is restored
                ' afterwards.
                Dim tAveNum As Integer = Prcs1.X_(Pblc.TotalEnsNum - 1)
                ReDim Prcs1.X_(0 To Pblc.TotalEnsNum - 1)
                For Cell As Integer = 1 To tCellNum - 1
                    For Ens As Integer = 0 To tmpEnsNum
                        ' Cells inside the cut area are skipped when side-lobe cut is on.
                        If Not cfg2.useSideRobeCut OrElse Not CheckDataCutArea(Ens, Cell) Then
                            If Ens <= tmpEnsNum Then

                                If Velexistence(Ens, Cell) >= 9999.0F Then

                                    Dim tmpE(8) As Single
                                    ' tmpE collects north components and tmpN east ones despite
                                    ' their names, and their means go back to Vel_N and Vel_E
                                    ' accordingly.
                                    Dim tmpN(8) As Single

                                    ' At the first and last ensembles, neighbours outside the
                                    ' range are set to 9999 so they are ignored.
                                    If Ens = 0 Then
                                        tmpE(1) = 9999.0F
                                        tmpN(1) = 9999.0F
                                        tmpE(2) = Vel_N(Ens, Cell - 1)
                                        tmpN(2) = Vel_E(Ens, Cell - 1)
                                        tmpE(3) = Vel_N(Ens + 1, Cell - 1)
                                        tmpN(3) = Vel_E(Ens + 1, Cell - 1)
                                        tmpE(4) = Vel_N(Ens + 1, Cell)
                                        tmpN(4) = Vel_E(Ens + 1, Cell)
                                        tmpE(5) = Vel_N(Ens + 1, Cell + 1)
                                        tmpN(5) = Vel_E(Ens + 1, Cell + 1)
                                        tmpE(6) = Vel_N(Ens, Cell + 1)
                                        tmpN(6) = Vel_E(Ens, Cell + 1)
                                        tmpE(7) = 9999.0F
                                        tmpN(7) = 9999.0F
                                        tmpE(8) = 9999.0F
                                        tmpN(8) = 9999.0F
                                    ElseIf Ens = tmpEnsNum Then
                                        tmpE(1) = Vel_N(Ens - 1, Cell - 1)
                                        tmpN(1) = Vel_E(Ens - 1, Cell - 1)
                                        tmpE(2) = Vel_N(Ens, Cell - 1)
                                        tmpN(2) = Vel_E(Ens, Cell - 1)
                                        tmpE(3) = 9999.0
                                        tmpN(3) = 9999.0F
                                        tmpE(4) = 9999.0
                                        tmpN(4) = 9999.0F
                                        tmpE(5) = 9999.0
                                        tmpN(5) = 9999.0F
                                        tmpE(6) = Vel_N(Ens, Cell + 1)
                                        tmpN(6) = Vel_E(Ens, Cell + 1)
                                        tmpE(7) = Vel_N(Ens - 1, Cell + 1)
                                        tmpN(7) = Vel_E(Ens - 1, Cell + 1)
                                        tmpE(8) = Vel_N(Ens - 1, Cell)
                                        tmpN(8) = Vel_E(Ens - 1, Cell)

                                    Else
                                        tmpE(1) = Vel_N(Ens - 1, Cell - 1)
                                        tmpN(1) = Vel_E(Ens - 1, Cell - 1)
                                        tmpE(2) = Vel_N(Ens, Cell - 1)
                                        tmpN(2) = Vel_E(Ens, Cell - 1)
                                        tmpE(3) = Vel_N(Ens + 1, Cell - 1)
                                        tmpN(3) = Vel_E(Ens + 1, Cell - 1)
                                        tmpE(4) = Vel_N(Ens + 1, Cell)
                                        tmpN(4) = Vel_E(Ens + 1, Cell)
                                        tmpE(5) = Vel_N(Ens + 1, Cell + 1)
                                        tmpN(5) = Vel_E(Ens + 1, Cell + 1)
                                        tmpE(6) = Vel_N(Ens, Cell + 1)
                                        tmpN(6) = Vel_E(Ens, Cell + 1)
                                        tmpE(7) = Vel_N(Ens - 1, Cell + 1)
                                        tmpN(7) = Vel_E(Ens - 1, Cell + 1)
                                        tmpE(8) = Vel_N(Ens - 1, Cell)
                                        tmpN(8) = Vel_E(Ens - 1, Cell)

                                    End If

                                    ' A neighbour counts only when its north value is valid and
                                    ' non-zero, and its east value is added with it.
                                    For i As Integer = 1 To 8
                                        If Math.Abs(tmpE(i)) < 9999.0F And Not Math.Abs(tmpE(i)) = 0.0F Then
                                            tmpxy += tmpE(i)
                                            xcount += 1
                                            tmpxy2 += tmpN(i)
                                            xcount2 += 1
                                        End If
                                    Next i


                                    Dim setDataE As Single
                                    Dim setDataN As Single

                                    If xcount >= 1 Then
                                        setDataE = tmpxy / xcount
                                    Else
                                        setDataE = 9999.0F
                                    End If
                                    If xcount2 >= 1 Then
                                        setDataN = tmpxy2 / xcount2
                                    Else
                                        setDataN = 9999.0F
                                    End If

                                    Vel_N(Ens, Cell) = setDataE
                                    Vel_E(Ens, Cell) = setDataN

                                    ' Speed and direction are recomputed for filled cells. A cell
                                    ' with no valid neighbour stays 9999 with direction 0.
                                    If Vel_N(Ens, Cell) <> 9999.0F Then
                                        Velexistence(Ens, Cell) = CSng(Math.Sqrt((setDataE) ^ 2.0 + (setDataN) ^ 2.0))
                                        Ryukouarray(Ens, Cell) = fun_Ryuukou(Vel_E(Ens, Cell), Vel_N(Ens, Cell))
                                    Else
                                        Velexistence(Ens, Cell) = 9999.0F
                                        Ryukouarray(Ens, Cell) = 0.0F
                                    End If
                                    ' The sums and counts are reset for the next missing cell.
                                    xcount = 0
                                    setDataE = 0.0F
                                    tmpxy = 0.0F
                                    Erase tmpE
                                    xcount2 = 0
                                    setDataN = 0.0F
                                    tmpxy2 = 0.0F
                                    Erase tmpN
                                End If
                            End If
                        End If
                    Next Ens
                Next Cell

                '正しい数字が入っていることを前提とする
                Pblc.finalData.VelN = Vel_N
                Pblc.finalData.VelE = Vel_E
                Pblc.finalData.Vel = Velexistence
                Pblc.finalData.Ryukou = Ryukouarray
                ' This restores the last X_ element saved before the resize.
                Prcs1.X_(Pblc.TotalEnsNum - 1) = tAveNum

            Catch Ex As Exception
                Stop
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Chooses the cut test: surface cut for an up-looking sensor without bottom track, side-lobe
    ''' cut otherwise.
    ''' </summary>
    Public Shared Function CheckDataCutArea(ens As Integer, bat As Integer) As Boolean
        Dim bln As Boolean = False
        'Top sensor / Without BT
        If cfg2.SensorDirection_Up AndAlso Pblc.HasBottomTrackData = False Then
            bln = CheckDataSurfaceCutArea(ens, bat)
        Else
            bln = CheckDataSidelobeCutArea(ens, bat)
        End If

        Return bln
    End Function

    ''' <summary>
    ''' Returns True when a cell's bottom lies in the side-lobe zone above the bottom. The limit is
    ''' the shallower of this and the next ensemble's BT_Ave, / 100 × (100 − valSideLobeCut) %.
    ''' Depths 1000 and 1200 with a cut of 6 give 9.4, so a cell bottom of 9.5 is cut. A depth of 0
    ''' gives limit 0 and cuts every cell.
    ''' </summary>
    Public Shared Function CheckDataSidelobeCutArea(ens As Integer, bat As Integer) As Boolean

        Dim bln As Boolean = False

        Dim batDepth2 As Single = Pblc.finalData.CellDepth(bat, 2)
        Dim tmpBT_Ave1 As Single = Pblc.finalData.BT_Ave(ens)
        Dim tmpBT_Ave2 As Single
        ' The last ensemble is compared with itself.
        If ens = UBound(Pblc.finalData.BT_Ave) Then
            tmpBT_Ave2 = Pblc.finalData.BT_Ave(ens)
        Else
            tmpBT_Ave2 = Pblc.finalData.BT_Ave(ens + 1)
        End If

        Dim tmpBT_Ave_min As Single
        If tmpBT_Ave1 > tmpBT_Ave2 Then
            tmpBT_Ave_min = tmpBT_Ave2
        Else
            tmpBT_Ave_min = tmpBT_Ave1
        End If

        If tmpBT_Ave_min = 0.0F Then
            tmpBT_Ave_min = 0.0F
        Else
            tmpBT_Ave_min = CSng((tmpBT_Ave_min / 100.0F) * (100 - cfg2.valSideLobeCut) * 0.01)
        End If


        If tmpBT_Ave_min <= batDepth2 Then bln = True
        Return bln
    End Function

    ''' <summary>
    ''' Surface cut for an up-looking sensor. The water above the sensor is valBottomDepth +
    ''' Pressure / 1000, shortened by the side-lobe fraction. The smaller of this and the next
    ''' ensemble's value is the limit, and any deeper cell bottom is cut. valBottomDepth 2, Pressure
    ''' 3000 and a cut of 6 give 5 × 0.94 = 4.7.
    ''' </summary>
    Public Shared Function CheckDataSurfaceCutArea(ens As Integer, bat As Integer) As Boolean

        Dim bln As Boolean = False
        Dim tmpValSensorDepth As Single = Convert.ToSingle(cfg1.valBottomDepth)
        Dim tmpValSideLobeCut As Single = Convert.ToSingle(1.0F - (cfg2.valSideLobeCut / 100.0))

        Dim tmppLenth1 As Single
        Dim tmpCellDepth As Single = Pblc.finalData.CellDepth(bat, 2)
        tmppLenth1 = Math.Abs(Math.Abs(tmpValSensorDepth + Pblc.finalData.Pressure(ens) / 1000.0F) * tmpValSideLobeCut)

        Dim tmpPressureC As Single
        If ens = Pblc.TotalEnsNum - 1 Then
            tmpPressureC = Math.Abs(tmpValSensorDepth + Pblc.finalData.Pressure(ens) / 1000.0F)
        Else
            tmpPressureC = Math.Abs(tmpValSensorDepth + Pblc.finalData.Pressure(ens + 1) / 1000.0F)
        End If
        Dim tmppLenth2 As Single = Math.Abs(tmpPressureC * tmpValSideLobeCut)
        Dim tmppLenth As Single = Math.Min(tmppLenth1, tmppLenth2)
        If tmpCellDepth > tmppLenth Then bln = True

        Return bln
    End Function

    ''' <summary>
    ''' Releases the per-reference arrays; setting each to Nothing and then calling Erase both leave
    ''' it Nothing. The velocity sets are checked for Nothing first, while the direction arrays are
    ''' cleared unconditionally.
    ''' </summary>
    Public Shared Sub ClearClassVelocityData()

        If Not VelbyBT Is Nothing Then
            VelbyBT = Nothing
            Erase VelbyBT
            VelEbyBT = Nothing
            Erase VelEbyBT
            VelNbyBT = Nothing
            Erase VelNbyBT
        End If

        If Not VelbyGGA Is Nothing Then
            VelbyGGA = Nothing
            Erase VelbyGGA
            VelEbyGGA = Nothing
            Erase VelEbyGGA
            VelNbyGGA = Nothing
            Erase VelNbyGGA
        End If

        RyukouByBT = Nothing
        Erase RyukouByBT

        RyukouByGGA = Nothing
        Erase RyukouByGGA
    End Sub
End Class
