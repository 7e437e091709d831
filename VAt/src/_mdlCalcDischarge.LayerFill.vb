' Loads the discharge settings into module-level fields and fills the unmeasured surface and
' bottom cells of one ensemble. The settings come from the open cfgDischarge form (getPara) or
' from the stored Pblc.DischargeFormInfo (getInitPara). Each fill routine reads measured values
' from entry kkk - 1 of waterFlux and writes column kkk + addLeftEns - 1 of waterFlux2, where
' third index 1 holds the value and index 0 a text label. 9999 marks a missing cell throughout.
' The log surface fill falls back to the 3-point fill, which in turn falls back to the constant
' fill.
Option Strict Off
Option Explicit On
Imports adcp_pd0.bin_reading
Imports adcp_pd0.cls_adcp_pd0
Partial Module _mdlCalcDischarge

    ''' <summary>
    ''' Copies the current state of the settings form into the calculation fields. When no
    ''' cfgDischarge form is open it returns at once, so the fields keep their earlier values, for
    ''' example those loaded by getInitPara.
    ''' </summary>
    Public Sub getPara()

        If System.Windows.Forms.Application.OpenForms().OfType(Of cfgDischarge).Any = False Then
            Exit Sub
        End If

        refBT = cfgDischarge.RadioButton_Q_Reference_BT.Checked
        refGGA = cfgDischarge.RadioButton_Q_Reference_OuterGGA.Checked
        refVTG = cfgDischarge.RadioButton_Q_Reference_OuterVTG.Checked

        resourseBT = cfgDischarge.RadioButton_Q_BottomTrack.Checked
        resourseGGA = cfgDischarge.RadioButton_Q_OuterGGA.Checked
        resourseintGGa = cfgDischarge.RadioButton_Q_InnerGGA.Checked
        resourseVTG = cfgDischarge.RadioButton_Q_OuterVTG.Checked
        resourseComADCP = cfgDischarge.RadioButton_Settings_ADCPCompass.Checked

        correctHenkaku = cfgDischarge.RadioButton_Settings_Magnetic.Checked
        HenkakuHoseival = cfgDischarge.NumericUpDown_Settings_Magnetic.Value

        correctAutofromGNSS = cfgDischarge.RadioButton_Settings_InnerCompass.Checked
        resourseComGNSScom = cfgDischarge.RadioButton_Settings_GNSSCompass.Checked
        GNSSdirOffset = cfgDischarge.NumericUpDown_Settings_Offset.Value
        correcteachEns = cfgDischarge.RadioButton_Settings_InnerCompass.Checked

        ' Text values are assigned without parsing; under Option Strict Off any conversion to the
        ' field's type happens implicitly at this assignment.
        senserDepth = cfgDischarge.TextBox_Settings_Offset_Sensor.Text

        tyokusenDir = cfgDischarge.NumericUpDown_Linear_ManualFixed.Value
        flowDir = cfgDischarge.NumericUpDown_TSW_ManualFixed.Value
        bookyoriAve = cfgDischarge.CheckBox_Average.Checked
        kyoriAveval = cfgDischarge.TextBox_Average_Distance.Text

        BT2ave = cfgDischarge.RB_BT2BeamAve.Checked
        BT4ave = cfgDischarge.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked

        verticalB = cfgDischarge.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked
        KeishaHosei = cfgDischarge.CheckBox_Settings_WaterCalculation_TiltCorrection.Checked

        SidelobeCutval = cfgDischarge.SideLobeCut.Value
        NegativeValueCut = cfgDischarge.CheckBox_NegativeCut.Checked
        NegativeValueReverse = cfgDischarge.CheckBox_NegativeReverse_SW.Checked
        CurrentInterpolate = cfgDischarge.CheckBox_Analysis_MissingCompletion.Checked
        BTRangeInterpolate = cfgDischarge.CheckBox_Analysis_BottomMissingCompletion.Checked

        boosurHokan = cfgDischarge.CheckBox_NonMesureSurfaceComplement.Checked
        methodSurHokan = cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex
        booBtmHokan = cfgDischarge.CheckBox_NonMesureBottomComplement.Checked
        methodBtmHokan = cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex

        aki_a = cfgDischarge.TextBox_PeakDepthRatio.Text
        AutoFlip = cfgDischarge.CheckBox_LRShore_AutoReverse.Checked
        manualFlip = cfgDischarge.CheckBox_LRShore_Reverse.Checked

        ' With manual flip checked, the Left* fields are fed from the right-shore controls and the
        ' Right* fields from the left ones, so later code reading LeftHokan* gets the swapped
        ' side.
        If manualFlip = False Then
            LeftHokanKyori = cfgDischarge.TextBox_Left_HokanKyori.Text
            LeftHokanType = cfgDischarge.ComboBox_LeftHokanType.SelectedIndex
            LeftHokanEns = cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex

            RightHokanKyori = cfgDischarge.TextBox_Right_HokanKyori.Text
            RightHokanType = cfgDischarge.ComboBox_RightHokanType.SelectedIndex
            RightHokanEns = cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex
        ElseIf manualFlip = True Then
            LeftHokanKyori = cfgDischarge.TextBox_Right_HokanKyori.Text
            LeftHokanType = cfgDischarge.ComboBox_RightHokanType.SelectedIndex
            LeftHokanEns = cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex

            RightHokanKyori = cfgDischarge.TextBox_Left_HokanKyori.Text
            RightHokanType = cfgDischarge.ComboBox_LeftHokanType.SelectedIndex
            RightHokanEns = cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Fills the same fields from the stored Pblc.DischargeFormInfo instead of the form, with no
    ''' check for an open form, and applies the same left/right swap when LRShoreReverse is set.
    ''' </summary>
    Public Sub getInitPara()

        refBT = Pblc.DischargeFormInfo.VelocityReferenceBT
        refGGA = Pblc.DischargeFormInfo.VelocityReferenceOuterGGA
        refVTG = Pblc.DischargeFormInfo.VelocityReferenceOuterVTG

        resourseBT = Pblc.DischargeFormInfo.TrackDistanceBottomTrack
        resourseGGA = Pblc.DischargeFormInfo.TrackDistanceOuterGGA
        resourseintGGa = Pblc.DischargeFormInfo.TrackDistanceInnerGGA
        resourseVTG = Pblc.DischargeFormInfo.TrackDistanceOuterVTG
        resourseComADCP = Pblc.DischargeFormInfo.CompassSourceADCPCompass

        correctHenkaku = Pblc.DischargeFormInfo.CompassSourceMagnetic
        HenkakuHoseival = Pblc.DischargeFormInfo.CompassSourceMagneticValue
        correctAutofromGNSS = Pblc.DischargeFormInfo.CompassSourceInnerCompass
        resourseComGNSScom = Pblc.DischargeFormInfo.CompassSourceGNSSCompass
        GNSSdirOffset = Pblc.DischargeFormInfo.CompassSourceOffsetValue
        correcteachEns = Pblc.DischargeFormInfo.CompassSourceMisAlignmentAnyEns

        senserDepth = Pblc.DischargeFormInfo.HeightOffsetSensorValue

        tyokusenDir = Pblc.DischargeFormInfo.LinearManualFixedValue
        flowDir = Pblc.DischargeFormInfo.FallingAxisManualFixValue
        bookyoriAve = Pblc.DischargeFormInfo.AverageDistance
        kyoriAveval = Pblc.DischargeFormInfo.AverageDistanceValue

        BT2ave = Pblc.DischargeFormInfo.BTRange2BAve
        BT4ave = Pblc.DischargeFormInfo.BTRange4BAve

        verticalB = Pblc.DischargeFormInfo.VerticalBeam
        KeishaHosei = Pblc.DischargeFormInfo.BTrangeKeishaHosei

        SidelobeCutval = Pblc.DischargeFormInfo.SidelobeCutArea
        NegativeValueCut = Pblc.DischargeFormInfo.CanNegativeValueCut
        NegativeValueReverse = Pblc.DischargeFormInfo.CanNegativeValueReverse
        CurrentInterpolate = Pblc.DischargeFormInfo.CurrentInterpolate
        BTRangeInterpolate = Pblc.DischargeFormInfo.BTRangeInterpolate

        boosurHokan = Pblc.DischargeFormInfo.CanSurfaceComplement
        methodSurHokan = Pblc.DischargeFormInfo.SurfaceComplementType
        booBtmHokan = Pblc.DischargeFormInfo.CanBottomComplement
        methodBtmHokan = Pblc.DischargeFormInfo.BottomComplementType

        aki_a = Pblc.DischargeFormInfo.PeakDepthRatio
        AutoFlip = Pblc.DischargeFormInfo.LRShoreAutoReverse
        manualFlip = Pblc.DischargeFormInfo.LRShoreReverse
        If manualFlip = False Then
            LeftHokanKyori = Pblc.DischargeFormInfo.LeftShoreComplementDistance
            LeftHokanType = Pblc.DischargeFormInfo.LeftShoreComplementType
            LeftHokanEns = Pblc.DischargeFormInfo.LeftShoreComplementLayerCount

            RightHokanKyori = Pblc.DischargeFormInfo.RightShoreComplementDistance
            RightHokanType = Pblc.DischargeFormInfo.RightShoreComplementType
            RightHokanEns = Pblc.DischargeFormInfo.RightShoreComplementLayerCount
        ElseIf manualFlip = True Then
            LeftHokanKyori = Pblc.DischargeFormInfo.RightShoreComplementDistance
            LeftHokanType = Pblc.DischargeFormInfo.RightShoreComplementType
            LeftHokanEns = Pblc.DischargeFormInfo.RightShoreComplementLayerCount

            RightHokanKyori = Pblc.DischargeFormInfo.LeftShoreComplementDistance
            RightHokanType = Pblc.DischargeFormInfo.LeftShoreComplementType
            RightHokanEns = Pblc.DischargeFormInfo.LeftShoreComplementLayerCount
        End If
    End Sub

    ''' <summary>
    ''' Marks surface rows 1 to addcellForTextdata as missing, whatever the text-mode setting. The
    ''' value becomes 9999 only where it is empty or already 9999, so an existing value is kept, but
    ''' the label is always replaced with "9999_surface".
    ''' </summary>
    Public Sub surfHokan_9999(ByVal kkk As Long)

        For kk = 1 To addcellForTextdata
            If waterFlux2(kkk + addLeftEns - 1, kk, 1) = 9999 _
            Or waterFlux2(kkk + addLeftEns - 1, kk, 1) Is Nothing Then
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = 9999
            End If
            waterFlux2(kkk + addLeftEns - 1, kk, 0) = "9999_surface"
        Next
    End Sub

    ''' <summary>
    ''' Writes one constant into every surface row. The constant is the first measured cell's value,
    ''' or the average of the next three cells when the first one is 9999 or 0.
    ''' </summary>
    Public Sub surfHokan_const(ByVal kkk As Long)
        ' Any run-time error jumps to the label at the end of the sub, so it returns silently with
        ' only the rows written so far.
        On Error GoTo calcByfirsrCellValue

        Dim kk As Integer
        Dim surfFirstvalue As Single
        Dim c As Integer
        Dim fluxSum As Double
        Dim lastsurfvalue As Single
        Dim lastsurfcell As Integer

        lastSurf_Init(kkk, lastsurfvalue, lastsurfcell)

        c = 0
        kk = 0
        ' Index 1 + addcellForTextdata is the first measured cell of entry kkk - 1. Here a value
        ' of 0 counts as unusable, just like 9999.
        If waterFlux(kkk - 1, 1 + addcellForTextdata) <> 9999 _
            And waterFlux(kkk - 1, 1 + addcellForTextdata) <> 0 Then
            surfFirstvalue = waterFlux(kkk - 1, 1 + addcellForTextdata)
        Else
            For kk = 1 To 3
                If waterFlux(kkk - 1, kk + 1 + addcellForTextdata) <> 9999 _
                    And waterFlux(kkk - 1, kk + 1 + addcellForTextdata) <> 0 Then
                    fluxSum = fluxSum + waterFlux(kkk - 1, kk + 1 + addcellForTextdata)
                Else
                    c = c + 1
                End If
            Next
            ' After the loop kk is 4, so kk - 1 - c is the number of usable cells. For example,
            ' values 5, 9999 and 7 give fluxSum = 12 and c = 1, so 12 / 2 = 6. If all three are
            ' unusable, the value is 0 and no division happens.
            If fluxSum <> 0 Then
                surfFirstvalue = CSng(fluxSum / (kk - 1 - c))
            Else
                surfFirstvalue = 0
            End If
        End If

        ' In text mode the number of surface rows is addcellForTextdata, otherwise it is addCEll.
        ' Both branches write the same constant and label.
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            For kk = 1 To addcellForTextdata
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = surfFirstvalue
                waterFlux2(kkk + addLeftEns - 1, kk, 0) = "const_surface"
            Next
            Exit Sub
        Else


            For kk = 1 To addCEll
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = surfFirstvalue
                waterFlux2(kkk + addLeftEns - 1, kk, 0) = "const_surface"
            Next
        End If

        Exit Sub
calcByfirsrCellValue:
    End Sub

    ''' <summary>
    ''' Fits velocity against cell-centre depth over at most the first seven measured cells. It then
    ''' evaluates the line at the centre of each surface row taken from myCellDepth2.
    ''' </summary>
    Public Sub surfHokan_3point(ByVal kkk As Long)
        Dim k As Integer
        Dim xxx() As Single
        Dim yyy() As Single
        Dim c As Integer
        Dim A As Single, B As Single, err As Single
        Dim kk As Integer
        Dim kensaxi As Single
        Dim d As Integer
        Dim suu As Integer
        Dim renzokuNumber As Integer
        Dim renzokuNumber_start As Integer

        ' UBound of dimension 2 is the highest cell index. The scan ends at 7 + addcellForTextdata
        ' when there are more than seven cells, otherwise at the last cell.
        suu = UBound(waterFlux, 2)
        c = 0
        k = 0
        If suu > 7 Then
            renzokuNumber_start = 7 + addcellForTextdata
        Else
            renzokuNumber_start = suu
        End If

        For lll = 1 + addcellForTextdata To renzokuNumber_start
            If waterFlux(kkk - 1, lll) <> 9999 Then
                c = c + 1
                k = k + 1
                ' The arrays grow by one for each valid cell, with the first value at index 1;
                ' index 0 keeps its default.
                ReDim Preserve xxx(k)
                xxx(k) = waterFlux(kkk - 1, lll)
                ReDim Preserve yyy(k)
                yyy(k) = (myCellDepth(lll, 1) + myCellDepth(lll, 2)) / 2
            End If
        Next lll

        ' With fewer than three valid cells it falls back to surfHokan_const. Unlike that routine,
        ' a value of 0 counts as valid here.
        If c < 3 Then
            surfHokan_const(kkk)
            Exit Sub
        Else
            If c >= 3 Then
                ' The count argument is fixed at 3 even when more cells were collected. A and B
                ' are then used as the slope and intercept, giving value = A * depth + B.
                leastSquaresLinear(3, yyy, xxx, A, B, err)
            End If
        End If

        d = 0
        If _MainForm.CheckBox_TextModeSelect.Checked Then

            renzokuNumber = UBound(xxx)
            For kk = 1 To addcellForTextdata
                kensaxi = (myCellDepth2(kk, 1) + myCellDepth2(kk, 2)) / 2
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = A * kensaxi + B
                waterFlux2(kkk + addLeftEns - 1, kk, 0) = "3point_surface"
            Next
        Else
            For kk = 1 To addCEll
                kensaxi = (myCellDepth2(kk, 1) + myCellDepth2(kk, 2)) / 2
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = A * kensaxi + B
                waterFlux2(kkk + addLeftEns - 1, kk, 0) = "3point_surface"
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills missing cells between the deepest valid measured cell and the cell that holds the
    ''' bottom depth. Each missing cell gets a copy of the value in the row above.
    ''' </summary>
    Public Sub btmHokan_const(ByVal kkk As Long)
        Dim MostDeepCellStart As Integer
        Dim ave_bt_jyunban_before As Single
        Dim ave_bt_jyunban_next As Single
        Dim bt_value_cell As Single
        Dim bt_value As Single
        Dim bf_i As Single
        Dim bt_interval As Integer
        Dim le_suu As Integer
        Dim keep_j As Integer
        Dim bt_i As Integer

        ' The bottom value comes from bt_Ave entries kkk - 1 and kkk. When kkk equals disDataNum +
        ' 1 there is no following entry, so kkk - 1 is used for both.
        ave_bt_jyunban_before = bt_Ave(kkk - 1)
        If kkk = disDataNum + 1 Then
            ave_bt_jyunban_next = bt_Ave(kkk - 1)
        Else
            ave_bt_jyunban_next = bt_Ave(kkk)
        End If

        ' If one side is 9999 it takes the other side's value. If both are 9999 nothing is filled.
        If ave_bt_jyunban_before = 9999 And (ave_bt_jyunban_next <> 9999) Then ave_bt_jyunban_before = ave_bt_jyunban_next
        If (ave_bt_jyunban_before <> 9999) And (ave_bt_jyunban_next = 9999) Then ave_bt_jyunban_next = ave_bt_jyunban_before
        If ave_bt_jyunban_before = 9999 And ave_bt_jyunban_next = 9999 Then GoTo ExitSub

        ' The deeper of the two values is used, scaled by 1/100 before it is compared with the
        ' cell depth bounds. For example, 9999 and 350 become 350 and 350, giving 3.5.
        If ave_bt_jyunban_before > ave_bt_jyunban_next Then
            bt_value_cell = ave_bt_jyunban_before
        Else
            bt_value_cell = ave_bt_jyunban_next
        End If
        If bt_value_cell = 0 Then
            bt_value_cell = 0
        Else
            bt_value_cell = bt_value_cell / 100
        End If

        ' Picks the first cell whose top-to-bottom range holds the depth. If no cell holds it, the
        ' search ends on the last cell.
        For lll = 1 To UBound(myCellDepth)
            If bt_value_cell >= myCellDepth(lll, 1) And bt_value_cell <= myCellDepth(lll, 2) Then
                MostDeepCellStart = lll
                Exit For
            Else
                MostDeepCellStart = UBound(myCellDepth)
            End If
        Next

        If (MostDeepCellStart > UBound(myCellDepth)) Then MostDeepCellStart = UBound(myCellDepth)

        ' Searches upward from the bottom cell for the deepest cell that is not 9999.
        For lll = MostDeepCellStart To 1 Step -1
            If waterFlux(kkk - 1, lll) <> 9999 Then
                keep_j = lll
                Exit For
            End If
        Next

        ' Walks downward from that cell. A run of missing cells therefore all take the last valid
        ' value: with keep_j = 5 and cells 6 and 7 missing, cell 6 copies cell 5 and cell 7 copies
        ' cell 6.
        For lll = keep_j To MostDeepCellStart
            ' GetLength(1) is the number of elements in the cell dimension, so stopping there
            ' keeps lll inside the bounds of waterFlux.
            If (waterFlux.GetLength(1) <= lll) Then
                Exit For
            End If
            If waterFlux(kkk - 1, lll) = 9999 Then
                ' Measured cell lll maps to waterFlux2 row lll + addCEll, so row lll + addCEll - 1
                ' is the cell directly above.
                bf_i = waterFlux2(kkk + addLeftEns - 1, lll + addCEll - 1, 1)
                waterFlux2(kkk + addLeftEns - 1, lll + addCEll, 1) = bf_i
                waterFlux2(kkk + addLeftEns - 1, lll + addCEll, 0) = "bottom"
            End If
        Next
ExitSub:
    End Sub

    ''' <summary>
    ''' Fills the cells below the deepest valid measured cell with values that fall linearly to zero
    ''' at the centre of the bottom-depth cell.
    ''' </summary>
    Public Sub btmHokan_Linear(ByVal kkk As Long)
        Dim bf_i As Single
        Dim lll As Integer
        Dim MostDeepCellStart As Integer
        Dim ave_bt_jyunban_before As Single
        Dim ave_bt_jyunban_next As Single
        Dim bt_value_cell As Single
        Dim bt_linread__value As Single
        Dim bt_interval As Single
        Dim le_suu As Single
        Dim bt_center As Single
        Dim bt_center_before As Single
        Dim bt_dis_bt_center As Single
        Dim slope As Single
        Dim keep_j As Integer
        Dim bt_center_j As Single
        Dim kensa_bt_i As Single
        Dim kensa_bt_h As Single
        Dim bt_i As Integer
        Dim suu As Integer

        ' GetLength(1) gives the element count of the cell dimension, which is used below to clamp
        ' the bottom cell index.
        suu = waterFlux.GetLength(1)
        ave_bt_jyunban_before = bt_Ave(kkk - 1)
        If kkk = disDataNum + 1 Then
            ave_bt_jyunban_next = bt_Ave(kkk - 1)
        Else
            ave_bt_jyunban_next = bt_Ave(kkk)
        End If

        If ave_bt_jyunban_before = 9999 And (ave_bt_jyunban_next <> 9999) Then ave_bt_jyunban_before = ave_bt_jyunban_next
        If (ave_bt_jyunban_before <> 9999) And (ave_bt_jyunban_next = 9999) Then ave_bt_jyunban_next = ave_bt_jyunban_before
        If ave_bt_jyunban_before = 9999 And ave_bt_jyunban_next = 9999 Then Exit Sub

        If ave_bt_jyunban_before > ave_bt_jyunban_next Then
            bt_value_cell = ave_bt_jyunban_before
        Else
            bt_value_cell = ave_bt_jyunban_next
        End If
        If bt_value_cell = 0 Then
            bt_value_cell = 0
        Else
            bt_value_cell = bt_value_cell / 100
        End If


        For lll = 1 To UBound(myCellDepth)
            If bt_value_cell >= myCellDepth(lll, 1) And bt_value_cell <= myCellDepth(lll, 2) Then
                MostDeepCellStart = lll
                Exit For
            Else
                MostDeepCellStart = UBound(myCellDepth)
            End If
        Next

        If (MostDeepCellStart > UBound(myCellDepth)) Then MostDeepCellStart = UBound(myCellDepth)
        ' If the bottom cell index exceeds the array's cell count, it is clamped to the last
        ' usable index, suu - 1.
        If (suu < MostDeepCellStart) Then
            MostDeepCellStart = suu - 1
        End If

        For lll = MostDeepCellStart To 1 Step -1
            ' kensa_bt_i keeps the value found at keep_j once the loop exits, and the slope below
            ' is taken from it.
            kensa_bt_i = waterFlux(kkk - 1, lll)
            If kensa_bt_i <> 9999 Then
                keep_j = lll
                Exit For
            End If
        Next

        If keep_j <> 0 Then
            bt_center_j = (myCellDepth(keep_j, 1) + myCellDepth(keep_j, 2)) / 2
            bt_center_before = (myCellDepth(MostDeepCellStart, 1) + myCellDepth(MostDeepCellStart, 2)) / 2

            ' Format rounds the distance to two decimals as a string, which is then converted back
            ' to Single implicitly.
            bt_dis_bt_center = Format(bt_center_before - bt_center_j, "0.00")

            ' Example: value 0.6 at centre 2.0 and bottom centre 3.5 give a distance of 1.5 and a
            ' slope of 0.4; a cell centred at 2.5 then gets 0.4 * 1.0 = 0.4.
            slope = kensa_bt_i / bt_dis_bt_center

            ' When the deepest valid cell is the bottom cell itself, this loop runs zero times and
            ' nothing is written.
            For lll = keep_j + 1 To MostDeepCellStart
                bt_i = 0
                kensa_bt_h = (myCellDepth(lll, 1) + myCellDepth(lll, 2)) / 2

                bt_dis_bt_center = bt_center_before - kensa_bt_h
                waterFlux2(kkk + addLeftEns - 1, lll + addCEll, 1) = slope * bt_dis_bt_center
                waterFlux2(kkk + addLeftEns - 1, lll + addCEll, 0) = "bottom"
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fits value = A * ln(height) + B over the measured cells above the bottom. Height is measured
    ''' upward from the bottom of the last fitted cell, and the fit is evaluated at each surface
    ''' row.
    ''' </summary>
    Public Sub surfHokan_LOG(ByVal kkk As Long)
        Dim lll As Integer
        Dim kensa_bt_h As Integer
        Dim f_k As Integer
        Dim bt_value As Single, ave_bt_jyunban_next As Single
        Dim A As Single, B As Single

        Dim ave_bt_jyunban_before As Single = 0
        Dim xxx() As Single
        Dim yyy() As Single
        Dim m As Integer
        Dim err As Integer
        Dim renzokuNumber As Integer
        Dim bt_value_cell As Single
        Dim r As Integer
        Dim suu As Integer


        suu = waterFlux.GetLength(1)
        Dim fitCellCount As Integer = 10
        ave_bt_jyunban_before = bt_Ave(kkk - 1)
        If kkk = disDataNum + 1 Then
            ave_bt_jyunban_next = bt_Ave(kkk - 1)
        Else
            ave_bt_jyunban_next = bt_Ave(kkk)
        End If

        If ave_bt_jyunban_before = 9999 And (ave_bt_jyunban_next <> 9999) Then ave_bt_jyunban_before = ave_bt_jyunban_next
        If (ave_bt_jyunban_before <> 9999) And (ave_bt_jyunban_next = 9999) Then ave_bt_jyunban_next = ave_bt_jyunban_before
        If ave_bt_jyunban_before = 9999 And ave_bt_jyunban_next = 9999 Then Exit Sub

        If ave_bt_jyunban_before > ave_bt_jyunban_next Then
            bt_value = ave_bt_jyunban_before
        Else
            bt_value = ave_bt_jyunban_next
        End If
        If bt_value = 0 Then
            bt_value = 0
        Else
            bt_value = bt_value / 100
        End If

        ' Counts the cells from the top of the first cell down to the bottom depth. For example,
        ' depth 3.2, first top 0.5 and cell size 0.5 give ceil(5.4) = 6.
        f_k = CInt(Math.Ceiling((bt_value - myCellDepth(1, 1)) / myCellSize))

        kensa_bt_h = CInt(Math.Ceiling((bt_value - myCellDepth2(1, 2)) / myCellSize) + 1)

        For lll = 1 To UBound(myCellDepth)
            If bt_value >= myCellDepth(lll, 1) And bt_value <= myCellDepth(lll, 2) Then
                bt_value_cell = myCellDepth(lll, 2)
                Exit For
            End If
        Next

        ' An empty combo or "all" fits every cell down to the bottom, with at least one cell; any
        ' other text is parsed as the cell count.
        If Not cfgDischarge.Combo_NumSurfaceHokan.Text = Nothing Then
            If cfgDischarge.Combo_NumSurfaceHokan.Text = "all" Then
                fitCellCount = Math.Max(f_k, 1)
            Else
                fitCellCount = CInt(cfgDischarge.Combo_NumSurfaceHokan.Text)
            End If
        Else
            fitCellCount = Math.Max(f_k, 1)
        End If

        If bt_value <= myCellDepth(1, 1) Then
            f_k = 1
        End If

        Dim kari As Single = myCellDepth2(1, 2)
        If bt_value >= myCellDepth(UBound(myCellDepth), 1) Then
            f_k = UBound(myCellDepth)
        End If
        If bt_value >= myCellDepth(1, 2) Then
            kari = myCellDepth2(UBound(myCellDepth2), 2)
        End If

        ' f_k becomes the fitted cell count, clamped to the cells that exist after the text-mode
        ' offset. This overrides the earlier adjustments to f_k.
        If suu > (fitCellCount + addcellForTextdata) Then
            f_k = fitCellCount
        Else
            f_k = (suu - 1 - addcellForTextdata)
            kari = suu - 1 - addcellForTextdata
        End If
        renzokuNumber = 0
        ' The fit origin is the bottom edge of the last fitted cell, so heights are positive for
        ' every fitted cell centre.
        Dim fitBaseDepth As Single = myCellDepth(f_k + addcellForTextdata, 2)
        For lll = 1 + addcellForTextdata To f_k + addcellForTextdata
            If waterFlux(kkk - 1, lll) <> 9999 Then
                m = m + 1
                ReDim Preserve xxx(m)
                xxx(m) = waterFlux(kkk - 1, lll)
                ReDim Preserve yyy(m)
                ' x is the measured value and y is its height above fitBaseDepth. Example: base
                ' 3.0 and cell centre 0.75 give y = 2.25.
                yyy(m) = fitBaseDepth - ((myCellDepth(lll, 2) + myCellDepth(lll, 1)) / 2)
                renzokuNumber = renzokuNumber + 1
            End If
        Next lll
        Dim cellpiSurf As Integer

        If _MainForm.CheckBox_TextModeSelect.Checked = False Then
            cellpiSurf = addCEll
        Else
            cellpiSurf = addcellForTextdata
        End If

        ' At least two valid cells are needed to fit. Otherwise the 3-point fill runs only when
        ' surface filling is enabled, and no rows are written if it is not.
        If renzokuNumber >= 2 Then
            leastSquaresLN(renzokuNumber, yyy, xxx, A, B)
            Dim kensa As Single
            For kk = 1 To cellpiSurf

                kensa = fitBaseDepth - ((myCellDepth2(kk, 2) + myCellDepth2(kk, 1)) / 2)
                ' Heights below 0.01, including zero and negative heights for rows at or below the
                ' base, are raised to 0.01 so the logarithm stays finite.
                If kensa < 0.01 Then
                    kensa = 0.01
                End If
                Dim cellValue As Single = A * Math.Log(kensa) + B
                ' Negative values are clipped to zero when NegativeValueCut is set.
                If NegativeValueCut Then
                    If cellValue < 0 Then
                        cellValue = 0
                    End If
                End If
                ' The value is rounded to two decimals through a formatted string before it is
                ' stored.
                waterFlux2(kkk + addLeftEns - 1, kk, 1) = Format(cellValue, "0.00")

                waterFlux2(kkk + addLeftEns - 1, kk, 0) = "log_surface"

            Next

        Else
            If boosurHokan Then
                surfHokan_3point(kkk)
            End If
        End If
    End Sub

End Module
