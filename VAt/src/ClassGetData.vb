''' <summary>
''' Shared getters that choose which in-memory result set a caller reads. Most of them return the
''' array from AverageData when it is set and otherwise fall back to finalData, so callers get
''' averaged results whenever they exist without checking which set is live. The position and
''' distance getters make a second choice between external GGA, internal GGA, VTG and BT sources.
''' That choice is driven by the HasExternalGGAData, HasInternalGGAData, HasAnyVTGData, TextMode and
''' HasVmDasData flags, or by the tracking-source radio buttons on _MainForm. GetSigmaDistance and
''' GetVectorData turn an integer code into a call to one of these getters. The class keeps no state
''' of its own: finalData, and AverageData where it is used, must be filled before a getter runs.
''' Apart from GetAbtTotalData and the zero-filled position fallbacks, the getters return the stored
''' array itself, so a caller that changes it changes the shared data.
''' </summary>
Public Class ClassGetData
    ''' <summary>
    ''' Returns finalData itself: a Nothing finalData comes back as Nothing on the second branch
    ''' anyway. The return type is not declared, so callers receive Object and must cast it.
    ''' </summary>
    Public Shared Function GetProcessData()
        If finalData IsNot Nothing Then
            Return finalData
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns AverageData, or Nothing when it is unset. The getters below use the same Nothing
    ''' test to decide between averaged and final data.
    ''' </summary>
    Public Shared Function GetProcessAVEData()
        If AverageData IsNot Nothing Then
            Return AverageData
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns AverageData without any check, which gives the same result as GetProcessAVEData.
    ''' </summary>
    Public Shared Function GetProcessABTAVEData()
        Return AverageData

    End Function
    ''' <summary>
    ''' Both branches read finalData.CellDepth, so the depth grid never comes from AverageData, and
    ''' finalData must be set even when averaged data exists.
    ''' </summary>
    Public Shared Function GetCellDepth() As Single(,)

        Dim tmpCellDepth As Single(,) = Nothing
        If AverageData IsNot Nothing Then
            tmpCellDepth = finalData.CellDepth
        Else
            tmpCellDepth = finalData.CellDepth
        End If

        Return tmpCellDepth
    End Function
    ''' <summary>
    ''' Like GetCellDepth, this reads finalData.CellRange on either branch. A Nothing finalData
    ''' raises a NullReferenceException at this point.
    ''' </summary>
    Public Shared Function GetCellRange() As Single()

        Dim tmpCellrange As Single() = Nothing
        If AverageData IsNot Nothing Then
            tmpCellrange = finalData.CellRange
        Else
            tmpCellrange = finalData.CellRange
        End If

        Return tmpCellrange
    End Function
    ''' <summary>
    ''' DisplayProfileFormが必要としている変数を返す関数
    ''' </summary>
    Public Shared Function GetProgTimeSec() As Single()

        Dim tmpProgTime As Single() = Nothing
        ' This is the selection rule most getters share: the averaged array wins whenever
        ' AverageData is set, and otherwise the unaveraged finalData array is used. If both are
        ' Nothing, the member access throws.
        If AverageData IsNot Nothing Then
            tmpProgTime = AverageData.ProgTime_sec
        Else
            tmpProgTime = finalData.ProgTime_sec
        End If

        Return tmpProgTime
    End Function
    ''' <summary>
    ''' Chooses the same set as GetProgTimeSec, so a caller pairing elapsed seconds with clock
    ''' values reads both from AverageData or both from finalData.
    ''' </summary>
    Public Shared Function GetADCPClock() As Date()

        Dim tmpADCPClock As Date() = Nothing
        If AverageData IsNot Nothing Then
            tmpADCPClock = AverageData.ADCPClock
        Else
            tmpADCPClock = finalData.ADCPClock
        End If

        Return tmpADCPClock
    End Function
    ''' <summary>
    ''' The text-mode checkbox takes priority over averaging. While it is checked, the value comes
    ''' from finalData whatever AverageData holds.
    ''' </summary>
    Public Shared Function GetPressure() As Single()

        Dim tmpPressure As Single() = Nothing
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            ' SuisinMethod is compared with a resource string. A match selects the Pressure array,
            ' and any other value selects BT_Ave in its place.
            If SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
                tmpPressure = finalData.Pressure
            Else 'TEXTOUTプロジェクトの処理の場合。
                tmpPressure = finalData.BT_Ave
            End If
        Else
            ' Outside text mode the usual AverageData-first rule applies.
            If AverageData IsNot Nothing Then
                tmpPressure = AverageData.Pressure
            Else
                tmpPressure = finalData.Pressure
            End If
        End If


        Return tmpPressure
    End Function
    ''' <summary>
    ''' Differs from GetPressure only outside text mode: there it reads finalData.Pressure even when
    ''' AverageData exists, so this method never reads AverageData.
    ''' </summary>
    Public Shared Function GetPressure_TEXTout() As Single()

        Dim tmpPressure As Single() = Nothing
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            If SuisinMethod = My.Resources.TEXT_OUTPUT_SuisinMethod_PressureSensor Then
                tmpPressure = finalData.Pressure
            Else 'TEXTOUTプロジェクトの処理の場合。
                tmpPressure = finalData.BT_Ave
            End If
            'OKUROKU方式の場合は気圧データと標高データは同一となる（TEXT出力プロジェクトの場合）
        Else
            tmpPressure = finalData.Pressure
        End If


        Return tmpPressure
    End Function
    ''' <summary>
    ''' Dispatches on drawType: 0 selects the BT sums, 1 the GGA sums and 2 the VTG sums. Any other
    ''' value leaves the result Nothing, so callers must handle Nothing.
    ''' </summary>
    Public Shared Function GetSigmaDistance(drawType As Integer) As Single()
        Dim tmpDtSum As Single() = Nothing
        Select Case drawType
            Case 0
                tmpDtSum = GetSigmaBTDistance()
            Case 1
                tmpDtSum = GetSigmaGGADistance()
            Case 2
                tmpDtSum = GetSigmaVTGDistance()
        End Select

        Return tmpDtSum
    End Function
    ''' <summary>
    ''' The _N counterpart of GetSigmaDistance, with the same codes. For example, drawType 1
    ''' resolves through GetSigmaGGADistanceN, which then picks the external or the internal GGA
    ''' array.
    ''' </summary>
    Public Shared Function GetSigmaDistanceN(drawType As Integer) As Single()
        Dim tmpDtSumN As Single() = Nothing
        Select Case drawType
            Case 0
                tmpDtSumN = GetSigmaBTDistanceN()
            Case 1
                tmpDtSumN = GetSigmaGGADistanceN()
            Case 2
                tmpDtSumN = GetSigmaVTGDistanceN()
        End Select

        Return tmpDtSumN
    End Function
    ''' <summary>
    ''' The _E counterpart with the same codes. Calling the total, _N and _E dispatchers with one
    ''' drawType reads all three components from the same family of sums.
    ''' </summary>
    Public Shared Function GetSigmaDistanceE(drawType As Integer) As Single()
        Dim tmpDtSumE As Single() = Nothing
        Select Case drawType
            Case 0
                tmpDtSumE = GetSigmaBTDistanceE()
            Case 1
                tmpDtSumE = GetSigmaGGADistanceE()
            Case 2
                tmpDtSumE = GetSigmaVTGDistanceE()
        End Select

        Return tmpDtSumE
    End Function
    ''' <summary>
    ''' Reads the VTG sums from the chosen set without consulting any source flag.
    ''' </summary>
    Public Shared Function GetSigmaVTGDistance() As Single()

        Dim tmpVTGdis As Single() = Nothing
        If AverageData IsNot Nothing Then
            tmpVTGdis = AverageData.ΣVTGdis
        Else
            tmpVTGdis = finalData.ΣVTGdis
        End If


        Return tmpVTGdis
    End Function
    Public Shared Function GetSigmaGGADistance() As Single()

        Dim tmpGGAdis As Single() = Nothing

        ' With AverageData set, external GGA wins over internal GGA and TextMode is not consulted.
        ' If neither GGA flag is set, the result stays Nothing.
        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdis = AverageData.ΣGGAdis
            ElseIf HasInternalGGAData Then
                tmpGGAdis = AverageData.ΣInGGAdis
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                ' In the finalData branch, TextMode also forces the external array. With
                ' HasExternalGGAData False, HasInternalGGAData True and TextMode True, this
                ' returns ΣGGAdis; the same flags with AverageData set return ΣInGGAdis.
                tmpGGAdis = finalData.ΣGGAdis
            ElseIf HasInternalGGAData Then
                tmpGGAdis = finalData.ΣInGGAdis
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------

        End If


        Return tmpGGAdis
    End Function
    Public Shared Function GetSigmaGGADistanceN() As Single()

        Dim tmpGGAdisN As Single() = Nothing

        ' Applies the same source precedence as GetSigmaGGADistance to the _N arrays, including
        ' the TextMode override when AverageData is Nothing.
        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdisN = AverageData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN = AverageData.ΣInGGAdis_N
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                tmpGGAdisN = finalData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN = finalData.ΣInGGAdis_N
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------

        End If


        Return tmpGGAdisN
    End Function

    ''' <summary>
    ''' Selects exactly as GetSigmaGGADistanceN does, so both return the same array for the same
    ''' flags and data sets.
    ''' </summary>
    Public Shared Function GetSigmaGGADistanceN_combo() As Single()

        Dim tmpGGAdisN As Single() = Nothing

        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdisN = AverageData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN = AverageData.ΣInGGAdis_N
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                tmpGGAdisN = finalData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN = finalData.ΣInGGAdis_N
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------

        End If


        Return tmpGGAdisN
    End Function


    ''' <summary>
    ''' Applies the same precedence to the _E arrays. As long as the flags don't change between
    ''' calls, the _N and _E results come from the same source.
    ''' </summary>
    Public Shared Function GetSigmaGGADistanceE() As Single()

        Dim tmpGGAdisE As Single() = Nothing

        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdisE = AverageData.ΣGGAdis_E
            ElseIf HasInternalGGAData Then
                tmpGGAdisE = AverageData.ΣInGGAdis_E
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                tmpGGAdisE = finalData.ΣGGAdis_E
            ElseIf HasInternalGGAData Then
                tmpGGAdisE = finalData.ΣInGGAdis_E
            End If
            '内部GGAが処理対象の場合---------------------------------------------ここまで------

        End If


        Return tmpGGAdisE
    End Function
    ''' <summary>
    ''' 外部、内部、VTGの順に探してデータを返す
    ''' </summary>
    Public Shared Function GetSigmaGGADistance_BL() As Single()

        Dim tmpGGAdis_BL As Single() = Nothing

        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdis_BL = AverageData.ΣGGAdis
            ElseIf HasInternalGGAData Then
                tmpGGAdis_BL = AverageData.ΣInGGAdis
            ElseIf HasAnyVTGData Then
                tmpGGAdis_BL = AverageData.ΣVTGdis

            End If
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                ' When AverageData is Nothing, TextMode selects ΣGGAdis ahead of both internal GGA
                ' and VTG.
                tmpGGAdis_BL = finalData.ΣGGAdis
            ElseIf HasInternalGGAData Then
                tmpGGAdis_BL = finalData.ΣInGGAdis
            ElseIf HasAnyVTGData Then
                tmpGGAdis_BL = finalData.ΣVTGdis
            End If

        End If

        Return tmpGGAdis_BL
    End Function

    ''' <summary>
    ''' The _N version of GetSigmaGGADistance_BL, with the same external, internal, VTG order and
    ''' the same TextMode rule.
    ''' </summary>
    Public Shared Function GetSigmaGGADistanceN_BL() As Single()

        Dim tmpGGAdisN_BL As Single() = Nothing

        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdisN_BL = AverageData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN_BL = AverageData.ΣInGGAdis_N
            ElseIf HasAnyVTGData Then
                tmpGGAdisN_BL = AverageData.ΣVTGdis_N

            End If
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                tmpGGAdisN_BL = finalData.ΣGGAdis_N
            ElseIf HasInternalGGAData Then
                tmpGGAdisN_BL = finalData.ΣInGGAdis_N
            ElseIf HasAnyVTGData Then
                tmpGGAdisN_BL = finalData.ΣVTGdis_N
            End If

        End If

        Return tmpGGAdisN_BL
    End Function

    ''' <summary>
    ''' The _E version. Keep its case order in step with the total and _N versions so that all three
    ''' components come from one source.
    ''' </summary>
    Public Shared Function GetSigmaGGADistanceE_BL() As Single()

        Dim tmpGGAdisE_BL As Single() = Nothing

        If AverageData IsNot Nothing Then
            If HasExternalGGAData Then
                tmpGGAdisE_BL = AverageData.ΣGGAdis_E
            ElseIf HasInternalGGAData Then
                tmpGGAdisE_BL = AverageData.ΣInGGAdis_E
            ElseIf HasAnyVTGData Then
                tmpGGAdisE_BL = AverageData.ΣVTGdis_E

            End If
        Else
            'DAQアプリでは、外部GGA処理をしている。
            If HasExternalGGAData Or TextMode Then
                tmpGGAdisE_BL = finalData.ΣGGAdis_E
            ElseIf HasInternalGGAData Then
                tmpGGAdisE_BL = finalData.ΣInGGAdis_E
            ElseIf HasAnyVTGData Then
                tmpGGAdisE_BL = finalData.ΣVTGdis_E

            End If

        End If

        Return tmpGGAdisE_BL
    End Function
    ''' <summary>
    ''' Reads the internal GGA sums directly and ignores HasInternalGGAData, so the result is
    ''' whatever the chosen set holds, including Nothing.
    ''' </summary>
    Public Shared Function GetSigmaInGGADistance() As Single()

        Dim tmpGGAdis As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpGGAdis = AverageData.ΣInGGAdis
        Else
            tmpGGAdis = finalData.ΣInGGAdis
        End If


        Return tmpGGAdis
    End Function
    Public Shared Function GetSigmaInGGADistanceN() As Single()

        Dim tmpGGAdisN As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpGGAdisN = AverageData.ΣInGGAdis_N
        Else
            tmpGGAdisN = finalData.ΣInGGAdis_N
        End If


        Return tmpGGAdisN
    End Function
    Public Shared Function GetSigmaInGGADistanceE() As Single()

        Dim tmpGGAdisE As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpGGAdisE = AverageData.ΣInGGAdis_E
        Else
            tmpGGAdisE = finalData.ΣInGGAdis_E
        End If


        Return tmpGGAdisE
    End Function
    Public Shared Function GetSigmaVTGDistanceN() As Single()

        Dim tmpVTGdisN As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpVTGdisN = AverageData.ΣVTGdis_N
        Else
            tmpVTGdisN = finalData.ΣVTGdis_N
        End If


        Return tmpVTGdisN
    End Function
    Public Shared Function GetSigmaVTGDistanceE() As Single()

        Dim tmpVTGdisE As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpVTGdisE = AverageData.ΣVTGdis_E
        Else
            tmpVTGdisE = finalData.ΣVTGdis_E
        End If


        Return tmpVTGdisE
    End Function
    ''' <summary>
    ''' Reads the BT sums without any flag check. Code 0 in the three distance dispatchers lands
    ''' here and in its _N and _E siblings.
    ''' </summary>
    Public Shared Function GetSigmaBTDistance() As Single()

        Dim tmpBTdis As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBTdis = AverageData.ΣBTdis
        Else
            tmpBTdis = finalData.ΣBTdis
        End If


        Return tmpBTdis
    End Function
    Public Shared Function GetSigmaBTDistanceN() As Single()

        Dim tmpBTdisN As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBTdisN = AverageData.ΣBTdis_N
        Else
            tmpBTdisN = finalData.ΣBTdis_N
        End If


        Return tmpBTdisN
    End Function
    Public Shared Function GetSigmaBTDistanceE() As Single()

        Dim tmpBTdisE As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBTdisE = AverageData.ΣBTdis_E
        Else
            tmpBTdisE = finalData.ΣBTdis_E
        End If


        Return tmpBTdisE
    End Function

    ''' <summary>
    ''' Returns the shared abtdata array as stored, whether AverageData is set or not. The result
    ''' can be Nothing.
    ''' </summary>
    Public Shared Function GetAbtData() As Double(,,)
        Return abtdata
    End Function
    ''' <summary>
    ''' Collapses the first dimension of abtdata into a 2-D array by averaging four slices. abtdata
    ''' must be set and its first dimension must hold at least four entries, or the indexing throws.
    ''' Both branches read abtdata, so AverageData has no effect here.
    ''' </summary>
    Public Shared Function GetAbtTotalData() As Single(,)
        Dim tmpAbtData As Double(,,) = Nothing
        If AverageData IsNot Nothing Then
            tmpAbtData = abtdata
        Else
            tmpAbtData = abtdata
        End If

        ' The result has one row per entry of dimension 1 and one column per entry of dimension 2.
        ' For abtdata shaped (4, 10, 50), leny is 9, lenx is 49 and the result is 10 by 50.
        Dim leny As Integer = tmpAbtData.GetLength(1) - 1
        Dim lenx As Integer = tmpAbtData.GetLength(2) - 1
        Dim tmpAbt4Total(leny, lenx) As Single
        For i = 0 To leny
            For j = 0 To lenx
                ' Each new Single cell starts at zero and adds slices 0 to 3 before dividing by 4.
                ' For values 1, 2, 3 and 6, the sum is 12 and the cell becomes 3. Slices past
                ' index 3 are ignored.
                tmpAbt4Total(i, j) += tmpAbtData(0, i, j)
                tmpAbt4Total(i, j) += tmpAbtData(1, i, j)
                tmpAbt4Total(i, j) += tmpAbtData(2, i, j)
                tmpAbt4Total(i, j) += tmpAbtData(3, i, j)
                tmpAbt4Total(i, j) /= 4
            Next

        Next


        Return tmpAbt4Total
    End Function

    Public Shared Function GetBtAve() As Single()

        Dim tmpBt_Ave As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBt_Ave = AverageData.BT_Ave
        Else
            tmpBt_Ave = finalData.BT_Ave
        End If


        Return tmpBt_Ave
    End Function
    ''' <summary>
    ''' Returns the Pressure arrays, which is the same selection GetPressure makes when the
    ''' text-mode checkbox is unchecked.
    ''' </summary>
    Public Shared Function GetSuisin() As Single()

        Dim tmpSuisin As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpSuisin = AverageData.Pressure
        Else
            tmpSuisin = finalData.Pressure
        End If


        Return tmpSuisin
    End Function

    ''' <summary>
    ''' The two sets name this field differently (Corri versus Corrilation), so a rename must be
    ''' made in each branch separately.
    ''' </summary>
    Public Shared Function GetCorrelation() As Single(,,)

        Dim tmpCorri As Single(,,) = Nothing

        If AverageData IsNot Nothing Then
            tmpCorri = AverageData.Corri
        Else
            tmpCorri = finalData.Corrilation
        End If


        Return tmpCorri
    End Function

    Public Shared Function GetEcho() As Single(,,)

        Dim tmpEcho As Single(,,) = Nothing

        If AverageData IsNot Nothing Then
            tmpEcho = AverageData.Echo
        Else
            tmpEcho = finalData.Echo
        End If


        Return tmpEcho
    End Function

    Public Shared Function GetPersentGood() As Single(,,)

        Dim tmpPersentGood As Single(,,) = Nothing

        If AverageData IsNot Nothing Then
            tmpPersentGood = AverageData.PersentGood
        Else
            tmpPersentGood = finalData.PersentGood
        End If


        Return tmpPersentGood
    End Function
    ''' <summary>
    ''' Unlike GetPersentGood, this returns a 2-D array: the P_Good4 field of the chosen set.
    ''' </summary>
    Public Shared Function GetPersentGood4() As Single(,)

        Dim tmpPersentGood As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpPersentGood = AverageData.P_Good4
        Else
            tmpPersentGood = finalData.P_Good4
        End If


        Return tmpPersentGood
    End Function
    ''' <summary>
    ''' The velocity getters from here on follow the AverageData-first rule. GetVectorData reaches
    ''' the first three through codes 0 to 2.
    ''' </summary>
    Public Shared Function GetVelocity() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.Vel
        Else
            tmpVelocity = finalData.Vel
        End If


        Return tmpVelocity
    End Function

    Public Shared Function GetVelocityN() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.VelN
        Else
            tmpVelocity = finalData.VelN
        End If


        Return tmpVelocity
    End Function
    Public Shared Function GetVelocityE() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.VelE
        Else
            tmpVelocity = finalData.VelE
        End If


        Return tmpVelocity
    End Function
    Public Shared Function GetVelocitySW() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.VelSW
        Else
            tmpVelocity = finalData.VelSW
        End If


        Return tmpVelocity
    End Function
    Public Shared Function GetVelocitySW2nd() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.VelSW2nd
        Else
            tmpVelocity = finalData.VelSW2nd
        End If


        Return tmpVelocity
    End Function
    Public Shared Function GetVelocityErr() As Single(,)

        Dim tmpVelocity As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpVelocity = AverageData.VelErr
        Else
            tmpVelocity = finalData.VelErr
        End If


        Return tmpVelocity
    End Function

    Public Shared Function GetBLV_E() As Single()

        Dim tmpBedload_ue As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBedload_ue = AverageData.BedloadVel_E
        Else
            tmpBedload_ue = finalData.BedLoadVel_E
        End If


        Return tmpBedload_ue
    End Function
    Public Shared Function GetBLV_N() As Single()

        Dim tmpBedload_vn As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBedload_vn = AverageData.BedloadVel_N
        Else
            tmpBedload_vn = finalData.BedLoadVel_N
        End If


        Return tmpBedload_vn
    End Function
    Public Shared Function GetBLV() As Single()

        Dim tmpBedload As Single() = Nothing

        If AverageData IsNot Nothing Then
            tmpBedload = AverageData.BedloadVel
        Else
            tmpBedload = finalData.BedLoadVel
        End If


        Return tmpBedload
    End Function

    ''' <summary>
    ''' The mesh-output radio buttons decide the array: the 4-beam button yields VelZ and the 5-beam
    ''' button yields VelW. Select Case True takes the first checked button, and with neither
    ''' checked the result is Nothing.
    ''' </summary>
    Public Shared Function GetVelocityVertical() As Single(,)

        Dim tmpVelVer As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            Select Case True
                Case _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                    tmpVelVer = AverageData.VelZ
                Case _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                    tmpVelVer = AverageData.VelW
            End Select
        Else
            Select Case True
                Case _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked
                    tmpVelVer = finalData.VelZ
                Case _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked
                    tmpVelVer = finalData.VelW
            End Select
        End If


        Return tmpVelVer
    End Function
    ''' <summary>
    ''' AverageData spells this field Ryuukou while finalData uses Ryukou, so the two branches name
    ''' different members.
    ''' </summary>
    Public Shared Function GetRyukou() As Single(,)

        Dim tmpRyukou As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpRyukou = AverageData.Ryuukou
        Else
            tmpRyukou = finalData.Ryukou
        End If


        Return tmpRyukou
    End Function

    ''' <summary>
    ''' Each of the three stream-wise getters reads the matching tmpSteamWise field of the chosen
    ''' set and nothing else.
    ''' </summary>
    Public Shared Function GetStreamWise1() As Single(,)

        Dim tmpSteamWise1 As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpSteamWise1 = AverageData.tmpSteamWise1
        Else
            tmpSteamWise1 = finalData.tmpSteamWise1
        End If


        Return tmpSteamWise1
    End Function
    Public Shared Function GetStreamWise2() As Single(,)

        Dim tmpSteamWise2 As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpSteamWise2 = AverageData.tmpSteamWise2
        Else
            tmpSteamWise2 = finalData.tmpSteamWise2
        End If


        Return tmpSteamWise2
    End Function
    Public Shared Function GetStreamWise3() As Single(,)

        Dim tmpSteamWise3 As Single(,) = Nothing

        If AverageData IsNot Nothing Then
            tmpSteamWise3 = AverageData.tmpSteamWise3
        Else
            tmpSteamWise3 = finalData.tmpSteamWise3
        End If


        Return tmpSteamWise3
    End Function
    ''' <summary>
    ''' A calculated water flux from _mdlCalcDischarge takes precedence over both stored sets. Only
    ''' when IsCalculatedWaterFlux is False does the AverageData-first rule apply.
    ''' </summary>
    Public Shared Function GetWaterFlux() As Single(,)

        Dim tmpWaterFlux As Single(,) = Nothing

        If IsCalculatedWaterFlux Then
            tmpWaterFlux = _mdlCalcDischarge.GetWaterFluxData()
        ElseIf AverageData IsNot Nothing Then
            tmpWaterFlux = AverageData.WaterFlux
        Else
            tmpWaterFlux = finalData.WaterFlux
        End If


        Return tmpWaterFlux
    End Function
    ''' <summary>
    ''' 単純に2次元配列を返すフォームに特化している。
    ''' </summary>
    Public Shared Function GetVectorData(dataType As Integer) As Single(,)
        Dim tmpData As Single(,) = Nothing
        ' Codes 0 to 2 return velocity arrays and code 3 returns the four-slice ABT average. Any
        ' other code returns Nothing.
        Select Case dataType
            Case 0 'VELOCITY
                tmpData = ClassGetData.GetVelocity()
            Case 1 'VELOCITYN
                tmpData = ClassGetData.GetVelocityN()
            Case 2 'VELOCITYE
                tmpData = ClassGetData.GetVelocityE()
            Case 3 'ABT
                ' When abtdata is missing, TotalEnsNum is set to the unaveraged count first, and
                ' only then is InitializeAbtALLData called. The count has therefore already
                ' changed when initialization starts, and GetAbtTotalData then needs abtdata to be
                ' filled.
                If abtdata Is Nothing Then
                    TotalEnsNum = TotalEnsNumNoAve
                End If
                If abtdata Is Nothing Then
                    InitializeAbtALLData()
                End If
                tmpData = GetAbtTotalData()
        End Select
        Return tmpData

    End Function


    ''' <summary>
    ''' Chooses the Lat array from which GGA sources exist. External only uses GetGGALat and
    ''' internal only uses GetInternalGGALat. When both exist, the inner-GGA radio button decides,
    ''' and any other button means external; when neither exists, the result is zeros.
    ''' </summary>
    Public Shared Function GetLat() As Double()
        Dim tmpLat As Double() = Nothing


        Select Case True
            Case HasExternalGGAData And Not HasInternalGGAData
                '外部データの場合------------------------------------------------------
                tmpLat = ClassGetData.GetGGALat()

            Case Not HasExternalGGAData And HasInternalGGAData
                '内部データの場合------------------------------------------------------
                tmpLat = ClassGetData.GetInternalGGALat()
            Case HasExternalGGAData And HasInternalGGAData
                Select Case True
                    Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                        tmpLat = ClassGetData.GetInternalGGALat()
                    Case Else
                        tmpLat = ClassGetData.GetGGALat()
                End Select
            Case Else

                ' Zero-filled fallback sized by TotalEnsNumNoAve: a count of 120 gives 120 zeros.
                ' A count of 0 makes the upper bound -1, which gives an empty array.
                tmpLat = New Double(TotalEnsNumNoAve - 1) {}

        End Select

        Return tmpLat
    End Function
    ''' <summary>
    ''' Unlike GetLog, this picks only from the tracking-source radio buttons, not from the data
    ''' flags. The inner-GGA and VTG choices read finalData directly and the BT choice reads
    ''' recalc_BTLog, so any of them can return Nothing. With no button checked, the result is the
    ''' zero array.
    ''' </summary>
    Public Shared Function GetLogSelection() As Double()
        Dim tmpLog As Double() = Nothing
        Select Case True
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                tmpLog = ClassGetData.GetGGALog()
            Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                tmpLog = finalData.InternalGgaLog
            Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                tmpLog = finalData.VTGLog
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                tmpLog = recalc_BTLog
            Case Else
                tmpLog = New Double(TotalEnsNumNoAve - 1) {}
        End Select

        Return tmpLog
    End Function
    ''' <summary>
    ''' The Lat counterpart of GetLogSelection, with the same button order. Only the outer-GGA
    ''' choice goes through a getter, so only it gets the VmDas and zero-fill handling.
    ''' </summary>
    Public Shared Function GetLatSelection() As Double()
        Dim tmpLat As Double() = Nothing
        Select Case True
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                tmpLat = ClassGetData.GetGGALat()
            Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                tmpLat = finalData.InternalGgaLat
            Case _MainForm.RadioButton_TrackingSource_OuterVTG.Checked
                tmpLat = finalData.VTGLat
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                tmpLat = recalc_BTLat
            Case Else
                tmpLat = New Double(TotalEnsNumNoAve - 1) {}
        End Select

        Return tmpLat
    End Function


    ''' <summary>
    ''' Mirrors GetLat for the Log arrays. Keep the two case lists identical so that Lat and Log
    ''' values come from the same source.
    ''' </summary>
    Public Shared Function GetLog() As Double()
        Dim tmpLog As Double() = Nothing


        Select Case True
            Case HasExternalGGAData And Not HasInternalGGAData
                '外部データの場合------------------------------------------------------
                tmpLog = ClassGetData.GetGGALog()

            Case Not HasExternalGGAData And HasInternalGGAData
                '内部データの場合------------------------------------------------------
                tmpLog = GetInternalGGALog()
            Case HasExternalGGAData And HasInternalGGAData
                Select Case True
                    Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                        tmpLog = GetInternalGGALog()
                    Case Else
                        tmpLog = ClassGetData.GetGGALog()
                End Select
            Case Else

                tmpLog = New Double(TotalEnsNumNoAve - 1) {}

        End Select

        Return tmpLog
    End Function
    ''' <summary>
    ''' Source order: with HasVmDasData set, RawData's NavGGA array is used; otherwise
    ''' finalData.GgaLat when present; otherwise a zero-filled array.
    ''' </summary>
    Public Shared Function GetGGALat() As Double()
        Dim tmplat As Double()
        Select Case True

            Case HasVmDasData
                tmplat = RawData.ID2000_NavGGA_Lat
            ' VB evaluates this as Not ((finalData.GgaLat Is Nothing) = True), so the case matches
            ' exactly when the array exists.
            Case Not finalData.GgaLat Is Nothing = True
                'DAQアプリ用処理
                tmplat = finalData.GgaLat
            Case Else

                tmplat = New Double(TotalEnsNumNoAve - 1) {}
        End Select


        Return tmplat
    End Function
    Public Shared Function GetGGALog() As Double()
        Dim tmpLog As Double()
        Select Case True

            ' The VmDas case is tested first, so finalData.GgaLog is ignored whenever HasVmDasData
            ' is set.
            Case HasVmDasData
                tmpLog = RawData.ID2000_NavGGA_Log
            Case Not finalData.GgaLog Is Nothing = True
                'DAQアプリ用処理
                tmpLog = finalData.GgaLog
            Case Else

                tmpLog = New Double(TotalEnsNumNoAve - 1) {}
        End Select


        Return tmpLog
    End Function

    ''' <summary>
    ''' When AverageData is set, the first case returns finalData.InternalGgaLat without checking
    ''' it, so a Nothing array passes through instead of the zero fallback. The null test runs only
    ''' when AverageData is Nothing.
    ''' </summary>
    Public Shared Function GetInternalGGALat() As Double()
        Dim tmpLat As Double()
        Select Case True

            Case Not AverageData Is Nothing = True
                tmpLat = finalData.InternalGgaLat
            Case Not finalData.InternalGgaLat Is Nothing = True
                'DAQアプリ用処理---------------------ここからは内部GGA処理の場合
                tmpLat = finalData.InternalGgaLat
            Case Else

                tmpLat = New Double(TotalEnsNumNoAve - 1) {}
        End Select

        Return tmpLat
    End Function

    ''' <summary>
    ''' Uses the same three cases as GetInternalGGALat, applied to the Log array, with the same
    ''' pass-through of Nothing when AverageData is set.
    ''' </summary>
    Public Shared Function GetInternalGGALog() As Double()
        Dim tmpLog As Double()
        Select Case True

            Case Not AverageData Is Nothing = True
                tmpLog = finalData.InternalGgaLog
            Case Not finalData.InternalGgaLog Is Nothing = True
                'DAQアプリ用処理---------------------ここからは内部GGA処理の場合
                tmpLog = finalData.InternalGgaLog
            Case Else

                tmpLog = New Double(TotalEnsNumNoAve - 1) {}
        End Select

        Return tmpLog
    End Function
    ''' <summary>
    ''' Maps the raw ID0000_BeamAngle code to a number: 2 gives 20, 3 gives 30 and 4 gives 25. Codes
    ''' 0 and 1, and any code not listed, give 0 through the initial value.
    ''' </summary>
    Public Shared Function GetBeamAngle() As Integer
        Dim tmpBeamAngle As Integer = 0

        Select Case RawData.ID0000_BeamAngle
            Case 1
                tmpBeamAngle = 0
            Case 2
                tmpBeamAngle = 20
            Case 3
                tmpBeamAngle = 30
            Case 4
                tmpBeamAngle = 25
            Case 0
                tmpBeamAngle = 0
        End Select

        Return tmpBeamAngle
    End Function
End Class
