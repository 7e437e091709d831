' Fills column 3 of the discharge result grid and prepares the data behind it.
' DisplayQCalcAreaInfo writes rows 0 to 6: track distance, area, track direction and average flow.
' DisplayQCalcFlowAxis writes rows 7 to 16: flow axis, averaging, and the top, bottom and shore
' complement settings. Both read module state and the cfgDischarge and _MainForm controls.
' TextNaisouHokan fills cells marked by 9999 in the shared waterFlux array, first down the first
' data column and then over every column from each cell's neighbours. Set28_kubunDanmen loads a
' section file, derives a fixed track direction, zeroes the shore complements through SaUganReset
' and recalculates discharge, while ResetDamnen28 clears what such a load set.
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math

Partial Module _mdlCalcDischarge




    '-- 流量計算結果のトラック距離、測線 --'
    Public Sub DisplayQCalcAreaInfo()
        Dim rowLength, colLength, i As Integer
        Dim TrackDistance As Single = 0
        rowLength = 1
        colLength = 3

        If finalData IsNot Nothing Then
            If DischargeFormInfo.TrackDistanceBottomTrack Then
                TrackDistance = finalData.ΣBTdis_org(UBound(finalData.ΣBTdis_org))
            ElseIf DischargeFormInfo.TrackDistanceOuterGGA Then
                TrackDistance = finalData.ΣGGAdis_org(UBound(finalData.ΣGGAdis_org))
            ElseIf DischargeFormInfo.TrackDistanceInnerGGA Then
                TrackDistance = finalData.ΣInGGAdis_org(UBound(finalData.ΣInGGAdis_org))
            End If
        End If

        '-----トラック距離-----'
        TrackDistance = 0.0
        Dim count As Single = 0
        ' The track distance shown is the last entry of ΣDistance2; when that array is Nothing the
        ' distance shown is 0.
        If ΣDistance2 IsNot Nothing Then
            count = UBound(ΣDistance2)
            TrackDistance = ΣDistance2(count)
        End If

        colLength = 3
        ' Rows 0 and 1 get the track distance and ΣS. For measured data, rows 2 to 6 come from the
        ' main form's parameter grid; when IsOpenTextFile is true they come from the loaded text
        ' file's info instead.
        With cfgDischarge.DataGridView_CalcResult
            .Item(colLength, 0).Value = TrackDistance
            .Item(colLength, 1).Value = ΣS
            If IsOpenTextFile = False Then
                .Item(colLength, 2).Value = String.Format("{0}", _MainForm.DataGridView_ParametorInfo.Item(1, 0).Value())
                .Item(colLength, 3).Value = String.Format("{0}", _MainForm.DataGridView_ParametorInfo.Item(1, 1).Value())

                .Item(colLength, 4).Value = _MainForm.DataGridView_ParametorInfo.Item(3, 1).Value()
                ' Row 5 is the linear track direction to two decimals. In auto mode it is the
                ' parameter grid's cell (3,1), otherwise the manual value, and the None label when
                ' linear tracking is off. In text-file mode the manual value is used whatever the
                ' mode.
                If MainFormInfo.TrackLinear Then
                    If MainFormInfo.TrackLinearTypeAuto Then
                        .Item(colLength, 5).Value = String.Format("{0:0.00}", (_MainForm.DataGridView_ParametorInfo.Item(3, 1).Value))
                    Else
                        .Item(colLength, 5).Value = String.Format("{0:0.00}", (cfgDischarge.NumericUpDown_Linear_ManualFixed.Value))
                    End If
                Else
                    .Item(colLength, 5).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_None
                End If
                .Item(colLength, 6).Value = _MainForm.DataGridView_ParametorInfo.Item(1, 2).Value()
            Else
                .Item(colLength, 2).Value = String.Empty
                .Item(colLength, 3).Value = String.Empty
                ' The text-file values carry a "deg" unit that is removed so only the number
                ' shows, e.g. "123.4deg" shows as 123.4; row 6 is treated the same way.
                .Item(colLength, 4).Value = MainFormAction.GetTextFileInfoValue(My.Resources.TEXT_OUTPUT_TRACKDIRECTION).Replace("deg", String.Empty)
                .Item(colLength, 5).Value = String.Format("{0:0.00}", (cfgDischarge.NumericUpDown_Linear_ManualFixed.Value))
                .Item(colLength, 6).Value = MainFormAction.GetTextFileInfoValue(My.Resources.TEXT_OUTPUT_AVERAGEFLOW).Replace("deg", String.Empty)
            End If
        End With

    End Sub

    '-- 流量計算結果の流線設定 --'
    Public Sub DisplayQCalcFlowAxis()
        Dim colLength As Integer
        colLength = 3

        Dim AveKyori As String = String.Empty
        If cfgDischarge.CheckBox_Average.Checked Then
            AveKyori = String.Format("{0}", cfgDischarge.TextBox_Average_Distance.Text)
        Else
            AveKyori = My.Resources.TEXT_LABEL_UNUSE
        End If

        Dim UpperHokanType As String = String.Empty
        If cfgDischarge.CheckBox_NonMesureSurfaceComplement.Checked Then
            UpperHokanType = cfgDischarge.ComboBox_NonMesureSurfaceComplement.Text()
        Else
            UpperHokanType = My.Resources.TEXT_LABEL_UNUSE
        End If

        Dim BottomHokanType As String = String.Empty
        If cfgDischarge.CheckBox_NonMesureBottomComplement.Checked Then
            BottomHokanType = cfgDischarge.ComboBox_NonMesureBottomComplement.Text()
        Else
            BottomHokanType = My.Resources.TEXT_LABEL_UNUSE
        End If


        ' Select Case True runs the first branch whose radio button is checked. The manual,
        ' orthogonal and average-direction modes show Prcs3.SWaxis to two decimals; the other
        ' modes show a label. If no button is checked, or the 28 mode is chosen while Frag28 is
        ' false, row 7 keeps whatever it held before.
        Select Case True
            Case cfgDischarge.RadioButton_SW_ManualFix.Checked
                cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = String.Format("{0:0.00}", Prcs3.SWaxis)
            Case cfgDischarge.RadioButton_SW_orthogonalEns.Checked
                cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO
            Case cfgDischarge.RadioButton_SW_orthogonal.Checked
                cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = String.Format("{0:0.00}", Prcs3.SWaxis)
            Case cfgDischarge.RadioButton_SW_AveDir.Checked
                cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = String.Format("{0:0.00}", Prcs3.SWaxis)
            Case cfgDischarge.RadioButton_SW_Mag.Checked
                cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG
            Case cfgDischarge.RadioButton_SW_28.Checked
                ' In the 28 mode the label follows DrawFloatGraph's toggle buttons: kubun is
                ' tested first, then gaibu, and otherwise the first 28 label is used.
                If Frag28 Then
                    If DrawFloatGraph.Button_kubun.Checked Then
                        cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28_2
                    ElseIf DrawFloatGraph.Button_gaibu.Checked Then
                        cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28_3
                    Else
                        cfgDischarge.DataGridView_CalcResult.Item(colLength, 7).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28_1
                    End If
                End If
        End Select

        Dim tempUpperHokanNumber, upperHokan As String
        tempUpperHokanNumber = ""
        ' A complement type that takes a layer count gets it appended after an underscore, e.g.
        ' Log-Law with count 3 gives "Log-Law_3". An unused complement shows the Unuse label
        ' alone.
        If UpperHokanType = "Log-Law" Or UpperHokanType = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_TOP_QUAD Then
            tempUpperHokanNumber = "_" + cfgDischarge.Combo_NumSurfaceHokan.Text
        End If
        upperHokan = UpperHokanType + tempUpperHokanNumber

        Dim tempBottomHokanNumber, bottomHokan As String
        tempBottomHokanNumber = ""
        ' The bottom type is tested against the same Log-Law string and the same quadratic label
        ' resource as the top type, then gets the bottom layer count appended.
        If BottomHokanType = "Log-Law" Or BottomHokanType = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_TOP_QUAD Then
            tempBottomHokanNumber = "_" + cfgDischarge.Combo_NumBottomHokan.Text
        End If
        bottomHokan = BottomHokanType + tempBottomHokanNumber

        With cfgDischarge.DataGridView_CalcResult
            .Item(colLength, 8).Value = AveKyori
            .Item(colLength, 9).Value = upperHokan
            .Item(colLength, 10).Value = bottomHokan
            .Item(colLength, 11).Value = cfgDischarge.SideLobeCut.Value
            ' Only the exact text "0" counts as no left-shore complement, so text such as "0.0"
            ' still shows type_layercount.
            If cfgDischarge.TextBox_Left_HokanKyori.Text = "0" Then
                .Item(colLength, 12).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_None
            Else
                .Item(colLength, 12).Value = String.Format("{0}_{1}", cfgDischarge.ComboBox_LeftHokanType.Text, cfgDischarge.ComboBox_LeftShoreLayerCount.Text)
            End If
            ' Val reads the leading number of the text and gives 0 when there is none, so "12.5"
            ' shows as 12.50 and an empty box as 0.00.
            .Item(colLength, 13).Value = String.Format("{0:###0.00}", Val(cfgDischarge.TextBox_Left_HokanKyori.Text))
            If cfgDischarge.TextBox_Right_HokanKyori.Text = "0" Then
                .Item(colLength, 14).Value = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_None
            Else
                .Item(colLength, 14).Value = String.Format("{0}_{1}", cfgDischarge.ComboBox_RightHokanType.Text, cfgDischarge.ComboBox_RightShoreLayerCount.Text)
            End If
            .Item(colLength, 15).Value = String.Format("{0:###0.00}", Val(cfgDischarge.TextBox_Right_HokanKyori.Text))
            .Item(colLength, 16).Value = String.Format("{0}", cfgDischarge.calcDischargeMethod)
        End With

    End Sub

    '-- 流量計算結果を初期状態にする --'
    Public Sub InitializeCalcValue()

        ' Zeroes the discharge total, its positive and negative parts, the measured, top, bottom
        ' and shore parts, ΣS, RSUm and the sediment sums, so that a new calculation does not add
        ' to old results.
        TotalQ = 0 '流量
        ΣQ_plus = 0
        ΣQ_mainus = 0

        ΣQ_jissoku = 0

        ΣQ_surface = 0
        ΣQ_bottom = 0
        ΣQ_Left = 0
        ΣQ_Right = 0

        ΣS = 0 'ΣSを追加 2004.8.4

        ΣBedLoad = 0 : ΣSSdischarge = 0  '河床付近の流砂量(kg/s)の積算,掃流砂量(kg/s)の積算

        RSUm = 0

    End Sub


    ''' <summary>
    ''' Fills missing cells of waterFlux in place, where a magnitude of 9999 marks a missing cell.
    ''' Temp and waterFluxAlias refer to the same array as waterFlux, so every write below changes it
    ''' directly. Rows are ensembles and columns start at 1 + addCell. At least two ensembles are
    ''' needed, because the first-row case reads Temp(1, …).
    ''' </summary>
    Public Sub TextNaisouHokan()

        Dim myprocessingDataClass As processingDataClass = finalData
        Dim Temp(,) As Single = Nothing


        Temp = waterFlux

        Dim TotalEnsNum As Long
        TotalEnsNum = Pblc.TotalEnsNum

        Dim maxRow As Integer
        maxRow = TotalEnsNum - 1


        ' HOKANPointer holds three values per ensemble: in column 1 the missing flag, in column 2
        ' the row to interpolate from, and in column 3 the next valid row. Column 0 is unused.
        ' Entries left unset read as 0 when assigned to an Integer.
        Dim HOKANPointer(maxRow, 3) As Object

        Dim ij, ix As Integer
        Dim row As Long
        Dim layerCNT As Integer
        Dim totalCount As Integer
        layerCNT = 0

        Dim waterFluxAlias(,) As Single = Temp
        Dim addCell As Integer
        ' addCell shifts every column index, so the first column handled is 1 + addCell.
        addCell = addcellForTextdata

        Try

            '================ 縦方向補間　始まり =================
            For row = 0 To maxRow
                ' The vertical pass looks only at the first data column and tests the magnitude,
                ' so -9999 also counts as missing.
                If Abs(Temp(row, 1 + addCell)) >= 9999 Then
                    layerCNT = layerCNT + 1
                    HOKANPointer(row, 1) = True

                Else

                    HOKANPointer(row, 1) = False

                End If


            Next row


            ' layerCNT is reused below as the look-ahead offset in the search for the next valid
            ' row, so it must start at 0.
            layerCNT = 0

            '中抜き　（Highflag　ならば　空）

            For row = 0 To maxRow
                If HOKANPointer(row, 1) = True Then
                    If row = 0 Then
                        HOKANPointer(row, 2) = 0

                        Dim neiboTotal As Single()
                        ReDim neiboTotal(3)
                        Dim leftkajyoValue As Single

                        ' The first row has no earlier row. It is first set to the mean of the
                        ' usable cells among the next row's first two data columns and its own
                        ' second data column. Only the exact value 9999 is skipped here.
                        neiboTotal(1) = Temp(1, 1 + addCell)
                        neiboTotal(2) = Temp(1, 2 + addCell)
                        neiboTotal(3) = Temp(0, 2 + addCell)
                        Dim count As Integer
                        Dim i As Integer
                        For i = 1 To 3
                            If neiboTotal(i) <> 9999 Then
                                leftkajyoValue = leftkajyoValue + neiboTotal(i)
                                count = count + 1
                            End If
                        Next
                        ' count > 1 needs two or three usable neighbours: e.g. 2, 9999 and 4
                        ' average to 3, while a single usable neighbour gives 0.
                        If count > 1 Then
                            Temp(0, 1 + addCell) = leftkajyoValue / count
                        Else
                            Temp(0, 1 + addCell) = 0 '最初のレイヤーを近傍で補間不可ならば 0にする
                        End If

                        ' After this value is set, row 0 still carries the missing flag, so the
                        ' scan from Jump1 steps past it to the next valid row.
                        GoTo Jump1

                    End If


                    ' Rows are filled in order in the next loop, so row - 1 already holds a value
                    ' when this row is interpolated.
                    HOKANPointer(row, 2) = row - 1

                    GoTo Jump1

Jump2:
                    layerCNT = layerCNT + 1

                    ' When the look-ahead passes the last ensemble, no valid row follows. Exit For
                    ' then ends the whole loop. Every remaining row is missing too, so their
                    ' column 3 stays unset and later reads as IJ = 0.
                    If maxRow < row + layerCNT Then
                        layerCNT = 0
                        Exit For
                    End If

Jump1:
                    ' The search starts at offset 0 on the row itself, which is missing, and the
                    ' jumps step forward until a non-missing row is found; that row's index is
                    ' stored in column 3.
                    If HOKANPointer(row + layerCNT, 1) = True Then
                        GoTo Jump2
                    Else

                        HOKANPointer(row, 3) = row + layerCNT


                        layerCNT = 0

                    End If

                End If


            Next row

            '補間値を求める

            IJ = 0
            IX = 0

            For row = 0 To maxRow
                If HOKANPointer(row, 1) = True Then
                    If row = 0 Then
                        IJ = HOKANPointer(row, 3)
                        ' When a valid row exists, row 0 takes its value, replacing the neighbour
                        ' mean set above. When none exists, IJ is 0 and the mean stays.
                        Temp(row, 1 + addCell) = Temp(IJ, 1 + addCell)
                    Else

                        IX = HOKANPointer(row, 2)
                        IJ = HOKANPointer(row, 3)
                        '対応を計算する

                        If IX <> 0 AndAlso IJ <> 0 Then
                            ' This is one slope step from the previous row toward the next valid
                            ' row. The previous row was itself just filled, so a run of gaps
                            ' becomes a straight line. E.g. with row 2 = 1, row 5 = 4 and rows 3
                            ' and 4 missing: row 3 = (4-1)/3+1 = 2, then row 4 = (4-2)/2+2 = 3.
                            Temp(row, 1 + addCell) = (Temp(IJ, 1 + addCell) - Temp(IX, 1 + addCell)) / (IJ - IX) + Temp(IX, 1 + addCell)

                        Else
                            ' IX is 0 only for row 1, and IJ is 0 when no valid row follows; both
                            ' copy the previous row instead of interpolating.
                            Temp(row, 1 + addCell) = Temp(row - 1, 1 + addCell)
                        End If

                    End If

                End If

            Next row


            '================ 縦方向補間　終わり =================

            '================ 横方向補間　始まり =================

            Dim neighbourValues As Single()
            Dim neighbourValue As Single
            Dim minFractionSingle As Single
            minFractionSingle = 0

            Dim Init As Integer
            Dim Inteval, totalInte As Single

            Dim imax, jmax As Integer
            ' jmax is the last column, and the column loop stops one short so that imax + 1 always
            ' exists.
            jmax = UBound(Temp, 2)
            '値の取りうる最大の数

            ReDim Prcs1.VelE_TotalAve(Pblc.TotalEnsNum - 1)
            ReDim Prcs1.VelN_TotalAve(Pblc.TotalEnsNum - 1)
            ReDim Prcs1.X_(Pblc.TotalEnsNum - 1)


            '================= 最初のコアの最初の配列は速度の情報　================= 
            For imax = 1 + addCell To jmax - 1
                For ix = 0 To TotalEnsNum - 1


                    ' With side-lobe cutting on, cells in the cut area are skipped entirely: they
                    ' are neither filled nor reset below.
                    If mdlData.cfg2.useSideRobeCut Then
                        If Prcs2.CheckDataCutArea(ix, imax) = True Then
                            Continue For
                        End If
                    End If

                    If ix <= TotalEnsNum - 1 Then
                        ' This pass tests the signed value, so a cell holding -9999 is not filled
                        ' here.
                        If Temp(ix, imax) >= 9999 Then

                            ' Neighbours 1 to 8 go round the cell. At imax - 1 they are the
                            ' previous, same and next row; at imax the next row; at imax + 1 the
                            ' next, same and previous row; then the previous row at imax. At the
                            ' first and last ensemble, the positions of the absent row are set to
                            ' 9999 so they are skipped.
                            neighbourValues = New Single(8) {}

                            If ix = 0 Then
                                neighbourValues(1) = 9999
                                neighbourValues(2) = Temp(ix, imax - 1)
                                neighbourValues(3) = Temp(ix + 1, imax - 1)
                                neighbourValues(4) = Temp(ix + 1, imax)
                                neighbourValues(5) = Temp(ix + 1, imax + 1)
                                neighbourValues(6) = Temp(ix, imax + 1)
                                neighbourValues(7) = 9999
                                neighbourValues(8) = 9999

                            ElseIf ix = TotalEnsNum - 1 Then
                                neighbourValues(1) = Temp(ix - 1, imax - 1)
                                neighbourValues(2) = Temp(ix, imax - 1)
                                neighbourValues(3) = 9999
                                neighbourValues(4) = 9999
                                neighbourValues(5) = 9999
                                neighbourValues(6) = Temp(ix, imax + 1)
                                neighbourValues(7) = Temp(ix - 1, imax + 1)
                                neighbourValues(8) = Temp(ix - 1, imax)
                            Else
                                neighbourValues(1) = Temp(ix - 1, imax - 1)
                                neighbourValues(2) = Temp(ix, imax - 1)
                                neighbourValues(3) = Temp(ix + 1, imax - 1)
                                neighbourValues(4) = Temp(ix + 1, imax)
                                neighbourValues(5) = Temp(ix + 1, imax + 1)
                                neighbourValues(6) = Temp(ix, imax + 1)
                                neighbourValues(7) = Temp(ix - 1, imax + 1)
                                neighbourValues(8) = Temp(ix - 1, imax)
                            End If

                            For Init = 1 To 8
                                neighbourValue = neighbourValues(Init)
                                ' Neighbours of magnitude 9999 or more and exact zeros are left
                                ' out of the mean, e.g. 2, 0, 4 and five 9999s give 3. With no
                                ' usable neighbour the cell stays 9999.
                                If Math.Abs(neighbourValue) < 9999 And Math.Abs(neighbourValue) <> minFractionSingle Then
                                    totalInte = totalInte + neighbourValue
                                    totalCount = totalCount + 1
                                End If


                            Next Init

                            If totalCount >= 1 Then
                                Inteval = totalInte / totalCount
                            Else
                                Inteval = 9999
                            End If

                            Temp(ix, imax) = Inteval
                            ' These sums are declared outside the loops, so they must be cleared
                            ' for the next cell.
                            totalCount = 0
                            Inteval = 0
                            totalInte = 0
                            Erase neighbourValues

                        End If

                        ' This applies when the sensor faces down and bottom-track data exist.
                        ' Every cell of the column, filled or measured, for which the side-lobe
                        ' check returns true is set back to 9999. Because this happens cell by
                        ' cell in loop order, later neighbour means skip such cells.
                        If mdlData.cfg2.SensorDirection_Down Then
                            Dim layerdepth As Single = 0.0
                            If HasBottomTrackData Then
                                layerdepth = (myprocessingDataClass.Bin1Distance + Prcs1._layerDepth * (imax - 1)) / 100
                                Dim flag As Boolean
                                If mdlData.cfg2.SensorDirection_Up Then
                                    If HasBottomTrackData Then
                                        flag = Prcs2.CheckDataSidelobeCutArea(ix, imax)
                                    Else
                                        flag = Prcs2.CheckDataSurfaceCutArea(ix, imax)
                                    End If
                                Else
                                    flag = Prcs2.CheckDataSidelobeCutArea(ix, imax)
                                End If
                                If flag Then
                                    Temp(ix, imax) = 9999
                                End If
                            End If
                        End If

                    End If

                Next ix


            Next imax

            waterFlux = Temp

            '================ 横方向補間　終わり =================


        Catch ex As Exception
            Stop
        End Try
    End Sub


#Region "許可取り"

    Public Sub Set28_kubunDanmen()

        Dim ret As Boolean
        ' Section data from an earlier load is cleared before the dialog opens, so cancelling
        ' leaves no section data loaded.
        If Frag28 Then
            ResetDamnen28()

        End If

        Dim filePath As String = String.Empty
        Using dialog As OpenFileDialog = New OpenFileDialog
            dialog.InitialDirectory = BinFPath
            dialog.Filter = My.Resources.TEXT_FILTER_ABTCALRESULTFILE
            If DialogResult.OK = dialog.ShowDialog Then
                filePath = dialog.FileName
            Else
                Exit Sub
            End If
        End Using

        ret = True
        ' DanmenFileRead reports its result through ret, which starts as True; everything below
        ' runs only when it is still True.
        Call DanmenFileRead(filePath, ret)
        If ret Then
            Frag28 = True
            fragSet28DAnmen = True
            Dim direct As Single
            ' Only the sum of the four bank coordinates is tested, and a zero sum is taken as no
            ' coordinates. The direction then comes from finalData.Kouseki_Dir: for a left-bank
            ' start it is kept, with -10 becoming 350; for a right-bank start it is turned by 180,
            ' so 270 gives 90. Any other StartBank leaves it at 0.
            If DanmenHeaderData_SaganLat + DanmenHeaderData_SaganLng + DanmenHeaderData_UganLat + DanmenHeaderData_UganLng = 0 Then
                '28系ではトラックラインの計算は、左岸右岸のラインを使用する。
                externalChange = True
                If StartBank = "Left" Then
                    direct = (finalData.Kouseki_Dir + 360) Mod 360
                ElseIf StartBank = "Right" Then
                    direct = (finalData.Kouseki_Dir + 180) Mod 360
                End If
                cfgDischarge.CheckBox_TrackLinear.Checked = True
                cfgDischarge.RadioButton_TrackLinear_Manual.Checked = True
                ' Format rounds to two decimals before the control takes the value, e.g. 123.456
                ' becomes 123.46. The same value goes to the discharge form and to the main form.
                cfgDischarge.NumericUpDown_Linear_ManualFixed.Value = Format(direct, "0.00")

                _MainForm.CheckBox_TrackLinear.Checked = True
                _MainForm.RadioButton_TrackLinear_Manual.Checked = True
                _MainForm.NumericUpDown_Linear_ManualFixed.Enabled = True
                _MainForm.NumericUpDown_Linear_ManualFixed.Value = Format(direct, "0.00")
                externalChange = False
            Else
                '緯度経度が入っているとき 2015-1-14
                externalChange = True
                ' With coordinates present, the direction is the course from the left-bank point
                ' to the right-bank point. The shape indices from the file then select the left
                ' and right complement types.
                direct = myFnc.Course(DanmenHeaderData_SaganLat, DanmenHeaderData_SaganLng, DanmenHeaderData_UganLat, DanmenHeaderData_UganLng)

                cfgDischarge.CheckBox_TrackLinear.Checked = True
                cfgDischarge.RadioButton_TrackLinear_Manual.Checked = True

                cfgDischarge.NumericUpDown_Linear_ManualFixed.Value = Format(direct, "0.00")
                cfgDischarge.ComboBox_LeftHokanType.SelectedIndex = DanmenHeaderData_SAGANSHAPE
                cfgDischarge.ComboBox_RightHokanType.SelectedIndex = DanmenHeaderData_UGANSHAPE

                _MainForm.CheckBox_TrackLinear.Checked = True
                _MainForm.RadioButton_TrackLinear_Manual.Checked = True
                _MainForm.NumericUpDown_Linear_ManualFixed.Enabled = True
                _MainForm.NumericUpDown_Linear_ManualFixed.Value = Format(direct, "0.00")


                externalChange = False
            End If

            ' The shore distances are zeroed and UI2Item runs after the forms have been updated.
            ' SaUgan and calcDischarge(True) follow, so the recalculation comes after the new
            ' direction and the reset distances are in place.
            SaUganReset()
            configDischargeAction.UI2Item()
            externalChange = True
            externalChange = False

            Call SaUgan()
            Call calcDischarge(True)

            ' fragSet28DAnmen stays true only for the span of this load and recalculation.
            fragSet28DAnmen = False

            Dim viewPic As PictureBox = Nothing
            viewPic = DrawFloatGraph.PictureBox_FLUXFloat
            ' The 28 contour is drawn at the picture box's current size, and the section view
            ' buttons are then enabled.
            classDrawFloatGraph.CreateFluxFloatContour28(viewPic.Width, viewPic.Height)
            DrawFloatGraph.Button_kubun.Enabled = True
            DrawFloatGraph.Button_gaibu.Enabled = True
            DrawFloatGraph.Button_kubun28ave.Enabled = True

            ' While section data is loaded, left-right reversal is unchecked and disabled on both
            ' forms, and ButtonCalcAll is enabled.
            If Frag28 Then
                _MainForm.CheckBox_LRReverse.Enabled = False
                _MainForm.CheckBox_LRReverse.Checked = False
                cfgDischarge.CheckBox_LRShore_Reverse.Enabled = False
                cfgDischarge.CheckBox_LRShore_Reverse.Checked = False
                DrawFloatGraph.ButtonCalcAll.Enabled = True
            Else
                _MainForm.CheckBox_LRReverse.Enabled = True
                cfgDischarge.CheckBox_LRShore_Reverse.Enabled = True
                DrawFloatGraph.ButtonCalcAll.Enabled = False
            End If

        End If


    End Sub

#End Region


    ''' <summary>
    ''' Clears the section header values and the Xkyori_28, Depth_28 and recalcDanmen28 arrays and
    ''' lowers Frag28, after which DisplayQCalcFlowAxis no longer writes a 28 label to row 7.
    ''' </summary>
    Public Sub ResetDamnen28()

        DanmenHeaderData_Date = CDate(Nothing)
        DanmenHeaderData_Site = vbNullString
        DanmenHeaderData_SAUGAN = 0
        DanmenHeaderData_SAGANSTART = 0
        DanmenHeaderData_SAGANKYORI = 0
        DanmenHeaderData_SAGANSHAPE = 0
        DanmenHeaderData_UGANKYORI = 0
        DanmenHeaderData_UGANSHAPE = 0
        DanmenHeaderData_DATANUM = 0
        Xkyori_28 = Nothing
        Depth_28 = Nothing
        recalcDanmen28 = Nothing
        Frag28 = False

        Dim viewPic As PictureBox = Nothing
        viewPic = DrawFloatGraph.PictureBox_FLUXFloat

    End Sub


    '--左右岸参照-----------------------------------------------------------------------


#Region "岸の判定"

    ''' <summary>
    ''' The x-axis reversal is turned on only for a right-bank start without a manually fixed linear
    ''' track. A manual linear track, or a start from any other bank, turns it off on the main form
    ''' and in ConterInfo.
    ''' </summary>
    Public Sub SaUganhantei()

        If StartBank = "Right" Then
            If (_MainForm.RadioButton_TrackLinear_Manual.Checked And _MainForm.CheckBox_TrackLinear.Checked) Then
                _MainForm.CheckBox_LRReverse.Checked = False
                ConterInfo.CanXAxisReverse = False
            Else
                _MainForm.CheckBox_LRReverse.Checked = True
                ConterInfo.CanXAxisReverse = True
            End If

        Else
            _MainForm.CheckBox_LRReverse.Checked = False
            ConterInfo.CanXAxisReverse = False
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Zeroes both shore complement distances: in the text boxes, in grid rows 13 (left) and 15
    ''' (right), and in DischargeFormInfo. The grid gets a plain "0", and because the texts are then
    ''' exactly "0", a later DisplayQCalcFlowAxis shows the None label for both shores.
    ''' </summary>
    Public Sub SaUganReset()

        cfgDischarge.TextBox_Right_HokanKyori.Text = 0
        cfgDischarge.TextBox_Left_HokanKyori.Text = 0
        With cfgDischarge.DataGridView_CalcResult
            .Item(3, 15).Value = String.Format("{0}", cfgDischarge.TextBox_Right_HokanKyori.Text)
            .Item(3, 13).Value = String.Format("{0}", cfgDischarge.TextBox_Left_HokanKyori.Text)
        End With
        DischargeFormInfo.LeftShoreComplementDistance = 0
        DischargeFormInfo.RightShoreComplementDistance = 0
    End Sub

End Module
