''' <summary>
''' Computes shore-related track geometry, writes discharge results to a CSV log, and copies
''' discharge settings between the cfgDischarge form and DischargeFormInfo. DisplayQuayDistance and
''' CalcQuayCrossPoint both read the shared TrackStartPoint/TrackEndPoint and the left and right
''' shore segments, and measure with CalcDistanceFromLineAndPoint. The first writes a rounded
''' distance into a shore textbox. The second fills the shared Left/RightCross* points and
''' IsLeftShoreStarted. OutputDischargeLog appends the result grid to "&lt;output name&gt;.csv"
''' under BinFPath, and OpenDischargeLog opens that same file in Excel. Item2UI and UI2Item are
''' inverse copies: stored values to controls, and controls back to stored values.
''' </summary>
Module configDischargeAction

    ''' <summary>
    ''' 岸寄り計測移動軌跡から岸までの距離を表示する
    ''' </summary>
    ''' <param name="ptn">拡大移動状態のうち、計算距離を求める必要がある場所の判定(1:左拡大移動,2:右拡大移動)</param>
    ''' <remarks></remarks>
    Public Sub DisplayQuayDistance(ByVal ptn As Integer)

        ' Both track end points must be set before any distance is computed.
        If (TrackStartPoint IsNot Nothing) AndAlso (TrackEndPoint IsNot Nothing) Then

            ' Both shore points start as default points, but each accepted case overwrites them.
            ' Any path that leaves selectDistanceBox as Nothing exits before it is used.
            Dim ShoreStartPoint As Point = New Point
            Dim ShoreEndPoint As Point = New Point
            Dim selectDistanceBox As TextBox = Nothing

            '計算対象データの判定
            Select Case ptn
                ' Case 1 uses the left shore segment and the left distance textbox. If either left
                ' end point is missing, the sub returns without touching any textbox.
                Case 1

                    If (LeftShoreStartPoint IsNot Nothing) AndAlso (LeftShoreEndPoint IsNot Nothing) Then
                        '左岸ポイントをセットする
                        ShoreStartPoint = LeftShoreStartPoint.Value
                        ShoreEndPoint = LeftShoreEndPoint.Value
                        selectDistanceBox = cfgDischarge.TextBox_Left_HokanKyori
                    Else
                        Exit Sub
                    End If

                ' Case 2 mirrors case 1 for the right shore segment and the right distance
                ' textbox.
                Case 2

                    If (RightShoreStartPoint IsNot Nothing) AndAlso (RightShoreEndPoint IsNot Nothing) Then
                        '右岸ポイントをセットする
                        ShoreStartPoint = RightShoreStartPoint.Value
                        ShoreEndPoint = RightShoreEndPoint.Value
                        selectDistanceBox = cfgDischarge.TextBox_Right_HokanKyori
                    Else
                        Exit Sub
                    End If

                ' Any other ptn value, such as 0 or 3, returns without computing or displaying
                ' anything.
                Case Else

                    Exit Sub
            End Select

            '測線初期点から岸までの距離を求める
            Dim dShoreDist as Double = CalcDistanceFromLineAndPoint(ShoreStartPoint.X, ShoreStartPoint.Y, ShoreEndPoint.X, ShoreEndPoint.Y, TrackStartPoint.Value.X, TrackStartPoint.Value.Y)
            '測線最終点から岸までの距離を求める
            Dim dShoreDistEnd As Double = CalcDistanceFromLineAndPoint(ShoreStartPoint.X, ShoreStartPoint.Y, ShoreEndPoint.X, ShoreEndPoint.Y, TrackEndPoint.Value.X, TrackEndPoint.Value.Y)

            ' Both track ends are measured against the same shore line, and the nearer one decides
            ' the displayed distance. For example, start 120 and end 30 gives 30. On a tie the
            ' end-point value is taken, which is the same number.
            Dim distance as Double = 0

            '短い方を選択する
            If dShoreDist < dShoreDistEnd Then
                distance = dShoreDist
            Else
                distance = dShoreDistEnd
            End If

            ' The distance is divided by the drawing pitch of classDrawTrackVector. For example,
            ' 30 with a pitch of 10 displays as 3.
            distance /= classDrawTrackVector._drawPitchX

            ' Rounds to two decimals with ties away from zero, so 3.125 becomes 3.13. CStr formats
            ' with the current culture. UI2Item later parses this same textbox into the stored
            ' shore distance.
            selectDistanceBox.Text = CStr(Math.Round(distance, 2, MidpointRounding.AwayFromZero))
        End If

    End Sub

    ''' <summary>
    ''' 岸寄り開始点を求める
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CalcQuayCrossPoint()


        ' If either track point is missing, none of the shared cross points or IsLeftShoreStarted
        ' change, so they keep whatever values they held before.
        If (TrackStartPoint IsNot Nothing) AndAlso (TrackEndPoint IsNot Nothing) Then
            '測線は岸のどれかとは交差している条件

            '左岸から初期点と最終点までの距離を求める(左岸はそもそも無ければ条件通過せず)
            Dim leftStartDistance As Double = 0
            Dim leftEndDistance As Double = 0
            ' When a shore is not defined, its two distances stay 0 and its exist flag stays
            ' False. Later branches test only the flag, so the zero distances are never compared.
            Dim LeftShoreExist As Boolean = False
            If (LeftShoreStartPoint IsNot Nothing) AndAlso (LeftShoreEndPoint IsNot Nothing) Then
                leftStartDistance = CalcDistanceFromLineAndPoint(LeftShoreStartPoint.Value.X, LeftShoreStartPoint.Value.Y, LeftShoreEndPoint.Value.X, LeftShoreEndPoint.Value.Y, TrackStartPoint.Value.X, TrackStartPoint.Value.Y)
                leftEndDistance = CalcDistanceFromLineAndPoint(LeftShoreStartPoint.Value.X, LeftShoreStartPoint.Value.Y, LeftShoreEndPoint.Value.X, LeftShoreEndPoint.Value.Y, TrackEndPoint.Value.X, TrackEndPoint.Value.Y)
                LeftShoreExist = True
            End If

            '右岸から初期点と最終点までの距離を求める(右岸はそもそも無ければ条件通過せず)
            Dim rightStartDistance As Double = 0
            Dim rightEndDistance As Double = 0
            Dim rightShoreExist As Boolean = False
            If (RightShoreStartPoint IsNot Nothing) AndAlso (RightShoreEndPoint IsNot Nothing) Then
                rightStartDistance = CalcDistanceFromLineAndPoint(RightShoreStartPoint.Value.X, RightShoreStartPoint.Value.Y, RightShoreEndPoint.Value.X, RightShoreEndPoint.Value.Y, TrackStartPoint.Value.X, TrackStartPoint.Value.Y)
                rightEndDistance = CalcDistanceFromLineAndPoint(RightShoreStartPoint.Value.X, RightShoreStartPoint.Value.Y, RightShoreEndPoint.Value.X, RightShoreEndPoint.Value.Y, TrackEndPoint.Value.X, TrackEndPoint.Value.Y)
                rightShoreExist = True
            End If

            '測線初期点は選択された岸と最も近い岸との交差点を補間する
            Dim leftStartDist As Double = 0
            Dim leftStartDirection As Boolean = False
            ' The cross point is assigned to shared state only when the left shore exists.
            ' Otherwise it stays a default Point and is not used.
            Dim leftStartCrossPoint As Point

            ' Picks the track end nearer to the left shore. Direction True means the track start
            ' is nearer; False means the track end is nearer, including on a tie. The cross point
            ' is then computed from that nearer end by CalcCrossPointFromLineAndPoint.
            If LeftShoreExist Then
                If leftStartDistance < leftEndDistance Then
                    leftStartDist = leftStartDistance
                    leftStartCrossPoint = CalcCrossPointFromLineAndPoint(LeftShoreStartPoint.Value.X, LeftShoreStartPoint.Value.Y, LeftShoreEndPoint.Value.X, LeftShoreEndPoint.Value.Y, TrackStartPoint.Value.X, TrackStartPoint.Value.Y)
                    leftStartDirection = True
                Else
                    leftStartDist = leftEndDistance
                    leftStartCrossPoint = CalcCrossPointFromLineAndPoint(LeftShoreStartPoint.Value.X, LeftShoreStartPoint.Value.Y, LeftShoreEndPoint.Value.X, LeftShoreEndPoint.Value.Y, TrackEndPoint.Value.X, TrackEndPoint.Value.Y)
                    leftStartDirection = False
                End If
            End If

            '測線最終点は選択された岸と最も近い岸との交差点を補間する
            Dim rightStartDist As Double = 0
            Dim rightStartDirection As Boolean = False
            ' Like the left side, this cross point is used only when the right shore exists.
            Dim rightStartCrossPoint As Point

            ' Same nearest-end choice for the right shore. True means the track start point is
            ' nearer to the right shore line.
            If rightShoreExist Then
                If rightStartDistance < rightEndDistance Then
                    rightStartDist = rightStartDistance
                    rightStartCrossPoint = CalcCrossPointFromLineAndPoint(RightShoreStartPoint.Value.X, RightShoreStartPoint.Value.Y, RightShoreEndPoint.Value.X, RightShoreEndPoint.Value.Y, TrackStartPoint.Value.X, TrackStartPoint.Value.Y)
                    rightStartDirection = True
                Else
                    rightStartDist = rightEndDistance
                    rightStartCrossPoint = CalcCrossPointFromLineAndPoint(RightShoreStartPoint.Value.X, RightShoreStartPoint.Value.Y, RightShoreEndPoint.Value.X, RightShoreEndPoint.Value.Y, TrackEndPoint.Value.X, TrackEndPoint.Value.Y)
                    rightStartDirection = False
                End If
            End If


            ' With both shores defined, each shore gets a different track end as its crossing
            ' start point. IsLeftShoreStarted records whether the left shore owns TrackStartPoint.
            If (LeftShoreExist) AndAlso (rightShoreExist) Then
                '左右両岸がある場合


                If leftStartDirection = rightStartDirection Then
                    '左岸右岸から、同じ測線方向を持って交差している場合
                    'これは測線が左岸右岸に交差汲まれていない場合も含む

                    If leftStartDist < rightStartDist Then
                        '近いほうを開始点として採用
                        If leftStartDirection Then
                            LeftCrossStartPoint = TrackStartPoint
                            RightCrossStartPoint = TrackEndPoint
                            IsLeftShoreStarted = True
                        Else
                            LeftCrossStartPoint = TrackEndPoint
                            RightCrossStartPoint = TrackStartPoint
                            IsLeftShoreStarted = False
                        End If

                    Else
                        If rightStartDirection Then
                            LeftCrossStartPoint = TrackEndPoint
                            RightCrossStartPoint = TrackStartPoint
                            IsLeftShoreStarted = False
                        Else
                            LeftCrossStartPoint = TrackStartPoint
                            RightCrossStartPoint = TrackEndPoint
                            IsLeftShoreStarted = True
                        End If



                    End If
                    ' Cross end points are the projections computed earlier from each shore's own
                    ' nearer end, whichever end the shore received as its start point above.
                    LeftCrossEndPoint = leftStartCrossPoint
                    RightCrossEndPoint = rightStartCrossPoint


                Else
                    '左岸右岸は、まったく逆方向に交差して結果を得た場合
                    If leftStartDirection Then
                        LeftCrossStartPoint = TrackStartPoint
                        RightCrossStartPoint = TrackEndPoint
                        IsLeftShoreStarted = True
                    Else
                        LeftCrossStartPoint = TrackEndPoint
                        RightCrossStartPoint = TrackStartPoint
                        IsLeftShoreStarted = False
                    End If


                    LeftCrossEndPoint = leftStartCrossPoint
                    RightCrossEndPoint = rightStartCrossPoint

                End If


            Else
                ' With only the left shore, the RightCross* points are left unchanged. If neither
                ' shore is defined, nothing at all is assigned.
                If LeftShoreExist Then
                    '左岸のみの場合

                    If leftStartDirection Then
                        LeftCrossStartPoint = TrackStartPoint
                        IsLeftShoreStarted = True
                    Else
                        LeftCrossStartPoint = TrackEndPoint
                        IsLeftShoreStarted = False
                    End If


                    LeftCrossEndPoint = leftStartCrossPoint
                ElseIf rightShoreExist Then
                    '右岸のみの場合
                    If rightStartDirection Then
                        RightCrossStartPoint = TrackStartPoint
                    Else
                        RightCrossStartPoint = TrackEndPoint
                    End If


                    RightCrossEndPoint = rightStartCrossPoint
                    ' With only the right shore, IsLeftShoreStarted is forced False whichever end
                    ' the right shore took. LeftCross* points are left unchanged.
                    IsLeftShoreStarted = False


                End If


            End If


        End If


    End Sub

    ''' <summary>
    ''' Excel形式でデータを開く
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenDischargeLog()
        ' Builds the same path that OutputDischargeLog writes, so the log just written is the one
        ' opened. For example, an output name of "result" gives result.csv inside BinFPath.
        Dim fname As String = String.Format("{0}.csv", cfgDischarge.TextBox_OutputFileName.Text)
        Dim csvName As String = IO.Path.Combine(BinFPath, fname)


        Try
            ' If the CSV does not exist yet, only a message naming the path is shown and Excel is
            ' not started.
            If Not IO.File.Exists(csvName) Then
                MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_NOTEXISTS_FILE, Environment.NewLine, csvName))
                Exit Sub
            End If
            ' The path is wrapped in quotes so that a path containing spaces reaches Excel as a
            ' single argument.
            Process.Start("EXCEL.exe", String.Format("/e ""{0}""", csvName))

        Catch ex As IO.IOException
            ' Only IOException is handled here. Other exception types raised by the existence
            ' check or by Process.Start are not caught in this sub.
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_USING_FILE, Environment.NewLine, csvName))
        End Try

    End Sub

    ''' <summary>
    ''' 算出された流量値をログ出力するようにする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OutputDischargeLog()
        ' Nothing is written unless both the licence flag and the output flag are set.
        If fragLisence AndAlso FragOutputDischargeLog Then

            Dim fname As String = String.Format("{0}.csv", cfgDischarge.TextBox_OutputFileName.Text)
            Dim csvName As String = IO.Path.Combine(BinFPath, fname)

            Try

                With cfgDischarge.DataGridView_CalcResult
                    ' Both counts are last indices, not sizes, because the loops below run
                    ' inclusively from 0.
                    Dim columncount As Integer = .ColumnCount - 1
                    Dim rowcount As Integer = .RowCount - 1
                    Dim bufstr As New Text.StringBuilder


                    '条件に外部ファイル出力があればヘッダを先に追加する
                    If Not IO.File.Exists(csvName) Then
                        '計算項目一致チェック(追記判定)
                        Dim comStr As String = String.Empty
                        ' The grid is read in column pairs: each even column holds labels and the
                        ' column after it holds values. Cells are visited down every row of column
                        ' 0, then column 2, and so on. The header uses the text after the first
                        ' space of each label, so "A B" contributes "B". A label with no space
                        ' makes Split return one element, and index 1 then throws outside the
                        ' IOException handler.
                        For cntInd As Integer = 0 To columncount Step 2
                            For ctn As Integer = 0 To rowcount
                                comStr = CStr(.Rows(ctn).Cells(cntInd).Value)
                                ' VB string comparison with Nothing treats Nothing as an empty
                                ' string, so both empty and null label cells are skipped.
                                If comStr <> Nothing Then
                                    bufstr.AppendFormat("{0},", comStr.Split(" "c)(1))
                                End If
                            Next
                        Next
                        ' Drops the trailing comma left by the last "{0}," so the header has no
                        ' empty final field.
                        If bufstr.Length <> 0 Then
                            bufstr.Remove(bufstr.Length - 1, 1)
                        End If
                        ' Terminates the header line so the data row starts on its own line.
                        bufstr.AppendLine(String.Empty)
                    End If

                    '計算項目が変わる場合を考慮する
                    If FragLineAdd Then
                        ' In batch mode a blank line and then a "Batch processing," marker line
                        ' are written before the data. The marker keeps its trailing comma.
                        bufstr.AppendLine(String.Empty)
                        bufstr.AppendFormat("{0},", "Batch processing")
                        bufstr.AppendLine(String.Empty)
                    End If

                    ' Values are read in the same order as the header labels. Rows whose label
                    ' cell is empty are skipped, as in the header.
                    For ct As Integer = 0 To columncount Step 2
                        For cnt As Integer = 0 To rowcount
                            ' Uses the same empty-label skip as the header, so each value lines up
                            ' under its header field.
                            If CStr(.Rows(cnt).Cells(ct).Value) <> Nothing Then
                                bufstr.AppendFormat("{0},", .Rows(cnt).Cells(ct + 1).Value)
                            End If
                        Next
                    Next

                    ' Removes the trailing comma after the last value. No line break follows the
                    ' data unless FragEndLineAdd is set.
                    If bufstr.Length <> 0 Then
                        bufstr.Remove(bufstr.Length - 1, 1)
                    End If

                    '計算項目が変わる場合を考慮する
                    If FragEndLineAdd Then
                        ' Closes a batch with a line break, the "End of Batch processing," marker,
                        ' and a final line break.
                        bufstr.AppendLine(String.Empty)
                        bufstr.AppendFormat("{0},", "End of Batch processing")
                        bufstr.AppendLine(String.Empty)
                    End If

                    'ファイルに保存する
                    FileOutput.WriteAppendDataFile(bufstr, csvName)

                End With

            Catch ex As IO.IOException
                ' Reports the file as in use. Anything already built in bufstr is discarded and
                ' nothing from this call is appended.
                MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_USING_FILE, Environment.NewLine, csvName))
            End Try


        End If


    End Sub


    ''' <summary>
    ''' プロジェクトファイル内(Pfc)の内容をフォーム内(cfgDischarge)の値に反映させる
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Item2UI()
        ' Copies every stored setting onto its control. Any exception, including a NumericUpDown
        ' value outside its Minimum/Maximum or a non-numeric string passed to CInt, jumps to the
        ' Catch. Controls after the failing line then keep their previous state.
        Try
            cfgDischarge.RadioButton_Q_Reference_BT.Checked = DischargeFormInfo.VelocityReferenceBT
            cfgDischarge.RadioButton_Q_Reference_OuterGGA.Checked = DischargeFormInfo.VelocityReferenceOuterGGA
            cfgDischarge.RadioButton_Q_Reference_OuterVTG.Checked = DischargeFormInfo.VelocityReferenceOuterVTG
            cfgDischarge.RadioButton_Settings_ADCPCompass.Checked = DischargeFormInfo.CompassSourceADCPCompass
            cfgDischarge.RadioButton_Settings_GNSSCompass.Checked = DischargeFormInfo.CompassSourceGNSSCompass
            cfgDischarge.RadioButton_Settings_Magnetic.Checked = DischargeFormInfo.CompassSourceMagnetic
            cfgDischarge.NumericUpDown_Settings_Magnetic.Value = CDec(DischargeFormInfo.CompassSourceMagneticValue)
            cfgDischarge.RadioButton_Settings_InnerCompass.Checked = DischargeFormInfo.CompassSourceInnerCompass
            cfgDischarge.NumericUpDown_Settings_Offset.Value = CDec(DischargeFormInfo.CompassSourceOffsetValue)
            cfgDischarge.TextBox_Settings_Offset_Sensor.Text = DischargeFormInfo.HeightOffsetSensorValue

            cfgDischarge.RadioButton_SW_orthogonalEns.Checked = DischargeFormInfo.FallingAxisEnsembleNonstop
            cfgDischarge.RadioButton_SW_orthogonal.Checked = DischargeFormInfo.FallingAxisDirectionNonstop
            cfgDischarge.RadioButton_SW_AveDir.Checked = DischargeFormInfo.FallingAxisAverageDirection
            cfgDischarge.RadioButton_SW_ManualFix.Checked = DischargeFormInfo.FallingAxisManualFix
            cfgDischarge.NumericUpDown_TSW_ManualFixed.Value = CDec(DischargeFormInfo.FallingAxisManualFixValue)


            cfgDischarge.RadioButton_SW_Mag.Checked = DischargeFormInfo.FallingAxisMag
            cfgDischarge.CheckBox_SSFlux.Checked = DischargeFormInfo.CalculateItemSSFlux
            cfgDischarge.CheckBox_BedLoadDischarge.Checked = DischargeFormInfo.CalculateItemQuicksandAmount
            cfgDischarge.TextBox_AverageParticleSize.Text = DischargeFormInfo.CalculateItemAverageParticleSize

            cfgDischarge.RadioButton_Q_BottomTrack.Checked = DischargeFormInfo.TrackDistanceBottomTrack
            cfgDischarge.RadioButton_Q_OuterGGA.Checked = DischargeFormInfo.TrackDistanceOuterGGA
            cfgDischarge.RadioButton_Q_InnerGGA.Checked = DischargeFormInfo.TrackDistanceInnerGGA
            cfgDischarge.RadioButton_Q_OuterVTG.Checked = DischargeFormInfo.TrackDistanceOuterVTG
            cfgDischarge.CheckBox_Average.Checked = DischargeFormInfo.AverageDistance
            cfgDischarge.TextBox_Average_Distance.Text = DischargeFormInfo.AverageDistanceValue

            cfgDischarge.CheckBox_TrackLinear.Checked = DischargeFormInfo.TrackLinear
            cfgDischarge.RadioButton_TrackLinear_Auto.Checked = DischargeFormInfo.LinearTypeAuto
            cfgDischarge.RadioButton_TrackLinear_Manual.Checked = DischargeFormInfo.LinearTypeManual
            cfgDischarge.NumericUpDown_Linear_ManualFixed.Value = CDec(DischargeFormInfo.LinearManualFixedValue)


            cfgDischarge.RB_BT2BeamAve.Checked = DischargeFormInfo.BTRange2BAve
            cfgDischarge.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked = DischargeFormInfo.BTRange4BAve
            cfgDischarge.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked = DischargeFormInfo.VerticalBeam
            cfgDischarge.CheckBox_Settings_WaterCalculation_TiltCorrection.Checked = DischargeFormInfo.BTrangeKeishaHosei

            cfgDischarge.CheckBox_Analysis_MissingCompletion.Checked = DischargeFormInfo.CurrentInterpolate
            cfgDischarge.CheckBox_Analysis_BottomMissingCompletion.Checked = DischargeFormInfo.BTRangeInterpolate

            cfgDischarge.CheckBox_SidelobeCut.Checked = DischargeFormInfo.SidelobeDataCut
            cfgDischarge.SideLobeCut.Value = CDec(DischargeFormInfo.SidelobeCutArea)

            cfgDischarge.CheckBox_NegativeReverse_SW.Checked = DischargeFormInfo.CanNegativeValueReverse

            '非計測表層および河床についてはテキストモードの場合、処理が違う
            If Not TextMode Then
                cfgDischarge.CheckBox_NegativeCut.Checked = DischargeFormInfo.CanNegativeValueCut

                cfgDischarge.CheckBox_NonMesureSurfaceComplement.Checked = DischargeFormInfo.CanSurfaceComplement
                ' An empty stored type is replaced with the default "3". The default is written
                ' back into DischargeFormInfo as well as applied as the combo index, so the next
                ' UI2Item keeps it.
                If DischargeFormInfo.SurfaceComplementType = "" Then
                    DischargeFormInfo.SurfaceComplementType = CStr(3)
                    cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex = 3
                Else
                    cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex = CInt(DischargeFormInfo.SurfaceComplementType)
                End If

                ' An empty stored count defaults to index 4, and that default is also saved back
                ' as the string "4".
                If DischargeFormInfo.SurfaceComplementNum = "" Then
                    DischargeFormInfo.SurfaceComplementNum = CStr(4)
                    cfgDischarge.Combo_NumSurfaceHokan.SelectedIndex = 4
                Else
                    cfgDischarge.Combo_NumSurfaceHokan.SelectedIndex = CInt(DischargeFormInfo.SurfaceComplementNum)
                End If

                cfgDischarge.CheckBox_NonMesureBottomComplement.Checked = DischargeFormInfo.CanBottomComplement
                ' Bottom complement uses the same defaults as the surface: "3" for the type and
                ' "4" for the count, each written back when the stored string is empty.
                If DischargeFormInfo.BottomComplementType = "" Then
                    DischargeFormInfo.BottomComplementType = CStr(3)
                    cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex = 3
                Else
                    cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex = CInt(DischargeFormInfo.BottomComplementType)
                End If
                If DischargeFormInfo.BottomComplementNum = "" Then
                    DischargeFormInfo.BottomComplementNum = CStr(4)
                    cfgDischarge.Combo_NumBottomHokan.SelectedIndex = 4
                Else
                    cfgDischarge.Combo_NumBottomHokan.SelectedIndex = CInt(DischargeFormInfo.BottomComplementNum)
                End If


                cfgDischarge.TextBox_PeakDepthRatio.Text = DischargeFormInfo.PeakDepthRatio.ToString
            Else
                cfgDischarge.Combo_NumSurfaceHokan.SelectedIndex = 0
                cfgDischarge.Combo_NumBottomHokan.SelectedIndex = 0

                cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex = 0
                cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex = 0

            End If

            cfgDischarge.CheckBox_LRShore_AutoReverse.Checked = DischargeFormInfo.LRShoreAutoReverse
            cfgDischarge.CheckBox_LRShore_Reverse.Checked = DischargeFormInfo.LRShoreReverse

            cfgDischarge.TextBox_Left_HokanKyori.Text = DischargeFormInfo.LeftShoreComplementDistance.ToString
            ' The stored type is used directly as the combo index, matching how UI2Item saves
            ' SelectedIndex.
            cfgDischarge.ComboBox_LeftHokanType.SelectedIndex = DischargeFormInfo.LeftShoreComplementType

            ' Layer counts are stored 1-based while combo indices are 0-based. A stored 3 selects
            ' index 2, and a stored 0 is treated like 1, selecting index 0. UI2Item adds the 1
            ' back.
            If DischargeFormInfo.LeftShoreComplementLayerCount = 0 Then
                cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex = 0
            Else
                cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex = DischargeFormInfo.LeftShoreComplementLayerCount - 1
            End If


            cfgDischarge.ComboBox_RightHokanType.SelectedIndex = DischargeFormInfo.RightShoreComplementType
            cfgDischarge.TextBox_Right_HokanKyori.Text = CStr(DischargeFormInfo.RightShoreComplementDistance)

            ' Same 1-based to 0-based mapping for the right shore layer count.
            If DischargeFormInfo.RightShoreComplementLayerCount = 0 Then
                cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex = 0
            Else
                cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex = DischargeFormInfo.RightShoreComplementLayerCount - 1
            End If

        Catch
            ' Every failure in the copy above lands here, and the remaining assignments are
            ' skipped.
            Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' フォーム内(cfgDischarge)パラメータをプロジェクトファイル内(Pfc)の値に反映させる
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UI2Item()
        ' Reverse of Item2UI: reads each control back into DischargeFormInfo. The empty Catch
        ' hides any failure, so fields after a failing line keep their old values.
        Try
            DischargeFormInfo.VelocityReferenceBT = cfgDischarge.RadioButton_Q_Reference_BT.Checked
            DischargeFormInfo.VelocityReferenceOuterGGA = cfgDischarge.RadioButton_Q_Reference_OuterGGA.Checked
            DischargeFormInfo.VelocityReferenceOuterVTG = cfgDischarge.RadioButton_Q_Reference_OuterVTG.Checked

            DischargeFormInfo.CompassSourceADCPCompass = cfgDischarge.RadioButton_Settings_ADCPCompass.Checked
            DischargeFormInfo.CompassSourceGNSSCompass = cfgDischarge.RadioButton_Settings_GNSSCompass.Checked
            DischargeFormInfo.CompassSourceMagnetic = cfgDischarge.RadioButton_Settings_Magnetic.Checked
            ' NumericUpDown values are Decimal and are converted to Double for storage. Item2UI
            ' converts them back with CDec.
            DischargeFormInfo.CompassSourceMagneticValue = Convert.ToDouble(cfgDischarge.NumericUpDown_Settings_Magnetic.Value)
            DischargeFormInfo.CompassSourceInnerCompass = cfgDischarge.RadioButton_Settings_InnerCompass.Checked
            DischargeFormInfo.CompassSourceOffsetValue = Convert.ToDouble(cfgDischarge.NumericUpDown_Settings_Offset.Value)

            ''まだ対応しない(仕様未決定)
            DischargeFormInfo.CompassSourceMisAlignmentAnyEns = cfgDischarge.RadioButton_Settings_GNSSCompass.Checked
            ' The sensor height offset is stored as raw text, unvalidated, just as Item2UI writes
            ' it back.
            DischargeFormInfo.HeightOffsetSensorValue = cfgDischarge.TextBox_Settings_Offset_Sensor.Text


            DischargeFormInfo.FallingAxisEnsembleNonstop = cfgDischarge.RadioButton_SW_orthogonalEns.Checked
            DischargeFormInfo.FallingAxisDirectionNonstop = cfgDischarge.RadioButton_SW_orthogonal.Checked
            DischargeFormInfo.FallingAxisAverageDirection = cfgDischarge.RadioButton_SW_AveDir.Checked
            DischargeFormInfo.FallingAxisManualFix = cfgDischarge.RadioButton_SW_ManualFix.Checked
            DischargeFormInfo.FallingAxisManualFixValue = Convert.ToDouble(cfgDischarge.NumericUpDown_TSW_ManualFixed.Value)

            DischargeFormInfo.FallingAxisMag = cfgDischarge.RadioButton_SW_Mag.Checked
            DischargeFormInfo.CalculateItemSSFlux = cfgDischarge.CheckBox_SSFlux.Checked
            DischargeFormInfo.CalculateItemQuicksandAmount = cfgDischarge.CheckBox_BedLoadDischarge.Checked
            DischargeFormInfo.CalculateItemAverageParticleSize = cfgDischarge.TextBox_AverageParticleSize.Text

            DischargeFormInfo.TrackDistanceBottomTrack = cfgDischarge.RadioButton_Q_BottomTrack.Checked
            DischargeFormInfo.TrackDistanceOuterGGA = cfgDischarge.RadioButton_Q_OuterGGA.Checked
            DischargeFormInfo.TrackDistanceInnerGGA = cfgDischarge.RadioButton_Q_InnerGGA.Checked
            DischargeFormInfo.TrackDistanceOuterVTG = cfgDischarge.RadioButton_Q_OuterVTG.Checked
            DischargeFormInfo.AverageDistance = cfgDischarge.CheckBox_Average.Checked

            DischargeFormInfo.AverageDistanceValue = cfgDischarge.TextBox_Average_Distance.Text

            DischargeFormInfo.TrackLinear = cfgDischarge.CheckBox_TrackLinear.Checked
            DischargeFormInfo.LinearTypeAuto = cfgDischarge.RadioButton_TrackLinear_Auto.Checked
            DischargeFormInfo.LinearTypeManual = cfgDischarge.RadioButton_TrackLinear_Manual.Checked

            DischargeFormInfo.LinearManualFixedValue = Convert.ToDouble(cfgDischarge.NumericUpDown_Linear_ManualFixed.Value)

            DischargeFormInfo.BTrangeKeishaHosei = cfgDischarge.CheckBox_Settings_WaterCalculation_TiltCorrection.Checked


            DischargeFormInfo.BTRange2BAve = cfgDischarge.RB_BT2BeamAve.Checked
            DischargeFormInfo.BTRange4BAve = cfgDischarge.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked
            DischargeFormInfo.VerticalBeam = cfgDischarge.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked

            DischargeFormInfo.AverageDistanceValue = cfgDischarge.TextBox_Average_Distance.Text


            DischargeFormInfo.CurrentInterpolate = cfgDischarge.CheckBox_Analysis_MissingCompletion.Checked
            DischargeFormInfo.BTRangeInterpolate = cfgDischarge.CheckBox_Analysis_BottomMissingCompletion.Checked


            DischargeFormInfo.SidelobeDataCut = cfgDischarge.CheckBox_SidelobeCut.Checked
            ' Convert.ToInt32 of a Decimal rounds to the nearest integer with ties to even, so 2.5
            ' is stored as 2 and 3.5 as 4.
            DischargeFormInfo.SidelobeCutArea = Convert.ToInt32(cfgDischarge.SideLobeCut.Value)


            ' In text mode Item2UI does not load this checkbox, so the value saved here is
            ' whatever the control currently shows.
            DischargeFormInfo.CanNegativeValueCut = cfgDischarge.CheckBox_NegativeCut.Checked
            DischargeFormInfo.CanNegativeValueReverse = cfgDischarge.CheckBox_NegativeReverse_SW.Checked


            DischargeFormInfo.CanSurfaceComplement = cfgDischarge.CheckBox_NonMesureSurfaceComplement.Checked
            ' Combo indices are saved as strings and read back with CInt in Item2UI. With no
            ' selection, SelectedIndex is -1 and is saved as "-1".
            DischargeFormInfo.SurfaceComplementType = CStr(cfgDischarge.ComboBox_NonMesureSurfaceComplement.SelectedIndex)
            DischargeFormInfo.SurfaceComplementNum = CStr(cfgDischarge.Combo_NumSurfaceHokan.SelectedIndex)

            DischargeFormInfo.CanBottomComplement = cfgDischarge.CheckBox_NonMesureBottomComplement.Checked
            DischargeFormInfo.BottomComplementType = CStr(cfgDischarge.ComboBox_NonMesureBottomComplement.SelectedIndex)
            ' TryParse writes directly into the stored field and sets it to 0 when the text does
            ' not parse under the current culture. For example, "abc" stores 0.
            Double.TryParse(cfgDischarge.TextBox_PeakDepthRatio.Text, DischargeFormInfo.PeakDepthRatio)


            DischargeFormInfo.BottomComplementNum = CStr(cfgDischarge.Combo_NumBottomHokan.SelectedIndex)

            ' This textbox is the one DisplayQuayDistance fills for the left shore, so a displayed
            ' distance becomes the stored value here. Unparseable text stores 0.
            Single.TryParse(cfgDischarge.TextBox_Left_HokanKyori.Text, DischargeFormInfo.LeftShoreComplementDistance)
            DischargeFormInfo.LeftShoreComplementType = cfgDischarge.ComboBox_LeftHokanType.SelectedIndex
            ' Adds 1 to turn the 0-based index back into a 1-based layer count. With no selection
            ' (-1) the count becomes 0, which Item2UI maps to index 0.
            DischargeFormInfo.LeftShoreComplementLayerCount = cfgDischarge.ComboBox_LeftShoreLayerCount.SelectedIndex + 1

            ' Same parse rule for the right shore distance, which DisplayQuayDistance fills when
            ' ptn is 2.
            Single.TryParse(cfgDischarge.TextBox_Right_HokanKyori.Text, DischargeFormInfo.RightShoreComplementDistance)
            DischargeFormInfo.RightShoreComplementType = cfgDischarge.ComboBox_RightHokanType.SelectedIndex
            ' Right layer count uses the same +1 mapping, the inverse of the -1 in Item2UI.
            DischargeFormInfo.RightShoreComplementLayerCount = cfgDischarge.ComboBox_RightShoreLayerCount.SelectedIndex + 1


        Catch

        End Try


    End Sub


End Module
