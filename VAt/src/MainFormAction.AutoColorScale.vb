' Handles the main form's output checks, contour color scaling, track redraw, file disposal and
' control enabling. It reads and writes controls on _MainForm and shared state in Pblc and cfg2.
' For the automatic color scale, CalcFilterData_true returns a flat, masked copy of a tab's
' contour data, using either bottom-based or pressure-based masking. Masked cells carry 9999 and
' are filtered out before the range is rounded and split over ColorInfos entries 0 to 6.
' RedrawTrackVector copies draw and averaging settings into shared state and sets the ensemble
' count that the pressure masking loops over. DisposeSelectFile moves checked files into a Dispose
' folder under names it gets from CreateDisposeFilePath, and the remaining methods enable,
' disable, check or clear related controls.
Option Explicit On
Option Strict On

Partial Public Module MainFormAction

    '出力チェック確認（出力オプションをチェックしていない場合はfalse）
    Public Function ValidateOutputSelect() As Boolean

        'bin形式（メッシュデータ）タブをチェック
        If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked OrElse
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked OrElse
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked OrElse
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoV.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TSW.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoZ.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TErr.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TABT.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TFLUX.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TDir.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked OrElse
            _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked OrElse
            _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked OrElse
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked OrElse
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked OrElse
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked OrElse
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked OrElse
            _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked OrElse
            _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked OrElse
            _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked OrElse
            _MainForm.CheckBox_HadcpOutput_TcoH.Checked Then

            ' Any one mesh or HADCP output is enough; the later branches are tested only when none
            ' of these is checked.
            Return True

            'ベクトルデータがアクティブの時（fixはTcoDからの計算により出力できない）
            '計算したい項目が１つでもあれば実行する
        ElseIf _MainForm.CheckBox_VectorOutput_MovingObserve_Layers.Checked OrElse
            _MainForm.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked OrElse
            _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked Then

            Return True

        ElseIf _MainForm.CheckBox_OutputKml_Velocity.Checked OrElse
                _MainForm.CheckBox_OutputKml_Bedload.Checked OrElse
                _MainForm.CheckBox_OutputKml_Legend.Checked Then

            Return True

        ElseIf _MainForm.CheckBox_SensorOutput_BasicData.Checked OrElse
                _MainForm.CheckBox_SensorOutput_AttitudeData.Checked OrElse
                _MainForm.CheckBox_SensorOutput_LocationData.Checked OrElse
                _MainForm.CheckBox_SensorOutput_WaterPressureSensorData.Checked Then

            Return True

        ElseIf _MainForm.CheckBox_SensorOutput_XYZData.Checked Then

            ' The XYZ sensor output counts only with at least one location item selected; with
            ' none, this branch falls through to the final Return False instead of returning True.
            If _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked OrElse
                _MainForm.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked Then

                Return True
            End If

        Else
            Return False
        End If
        Return False
    End Function

    'csvoutput用
    Public Function ValidateXYZDataSelected() As Boolean

        ' An unchecked XYZ box places no demand and yields True at the end, while a checked one
        ' needs at least one of the six beam or point selections.
        If _MainForm.CheckBox_SensorOutput_XYZData.Checked Then

            If _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked OrElse
                _MainForm.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked Then

                Return True
            Else
                Return False
            End If
        End If
        Return True

    End Function

#Region "count color scale"
    ''' <summary>
    ''' color scale の自動カウント
    ''' </summary>
    ''' <param name="tabIndex"></param>
    Public Sub CalcuteAutoColorScale(ByVal tabIndex As Integer)
        ' The tab's settings object is written to directly: the computed limits go into its
        ' ColorInfos entries.
        Dim DrawInfo As CommonDrawInfoClass = ConterDrawSettingsFormAction.GetConterDrawInfo(tabIndex)
        ' Masked cells come back as 9999, so the range filter below drops them along with other
        ' out-of-range values; a Nothing result leaves the scale untouched.
        Dim CalcDrawData As Single() = CalcFilterData_true(ConterDrawSettingsFormAction.GetConterData(tabIndex))

        If CalcDrawData IsNot Nothing Then
            ' A value of 9999 here means no fixed range; any other value replaces the data-derived
            ' limits below.
            Dim fixExisColorValue As Double = DrawInfo.BadColorFilter
            ' The LINQ query is deferred and runs over the array again on each Any, Min and Max
            ' call; its bounds are exclusive, so exactly 9999 and -9999 are dropped too.
            Dim FilterDate = From c In CalcDrawData Where c < 9999 AndAlso c > -9999 'filter bad data

            Dim ScaleMin As Single = 0
            Dim ScaleMax As Single = 0
            Const RoundingBase As Single = 6

            'データ存在チェック
            If FilterDate.Any = True Then
                ScaleMin = CSng(FilterDate.Min)
                ScaleMax = CSng(FilterDate.Max)
                ' The minimum floors to a multiple of 6: -7.3 / 6 = -1.22, floor -2, giving -12.
                ' With no valid data, both limits stay 0.
                ScaleMin = CSng(Math.Floor(ScaleMin / RoundingBase) * CDbl(RoundingBase))
            End If

            '流速最大最小値をfixした値
            If fixExisColorValue <> 9999 Then
                ScaleMax = CSng(fixExisColorValue)
                ScaleMin = CSng(-fixExisColorValue)
            Else
                If tabIndex <> 4 Then
                    ' Outside tab 4 a non-negative maximum is raised to a multiple of 6: 13.2 / 6
                    ' = 2.2, ceiling 3, so 18. A negative maximum is floored instead, e.g. -2
                    ' becomes -6.
                    ScaleMin = CSng(Math.Floor(ScaleMin / RoundingBase) * CDbl(RoundingBase))
                    If ScaleMax < 0 Then
                        ScaleMax = CSng(Math.Floor(ScaleMax / RoundingBase) * CDbl(RoundingBase))
                    Else
                        ScaleMax = CSng(Math.Ceiling(ScaleMax / RoundingBase) * CDbl(RoundingBase))
                    End If
                Else
                    ' Tab 4 rounds in tenths rather than sixes: a maximum of 0.83 rises to 0.9,
                    ' and -0.83 floors to -0.9.
                    ScaleMin = CSng(Math.Floor((ScaleMin) * 10.0) / 10)
                    If ScaleMax < 0 Then
                        ScaleMax = CSng(Math.Floor((ScaleMax) * 10.0) / 10)
                    Else
                        ScaleMax = CSng(Math.Ceiling((ScaleMax) * 10.0) / 10)
                    End If
                End If
            End If

            '丸めた結果0にかする
            '0をまたぐ場合絶対値が大きい方に合わせる（スケールの後で0が変わるのはユーザーなので）
            Select Case tabIndex
                Case 0, 1, 4, 5         '速度系
                    '0をまたぐor0の場合'最大-1,1
                    If 0 >= ScaleMin AndAlso 0 <= ScaleMax OrElse 0 <= ScaleMin AndAlso ScaleMax <= 0 Then
                        If Math.Abs(ScaleMin) < Math.Abs(ScaleMax) Then
                            ScaleMin = -ScaleMax
                        Else
                            ScaleMax = Math.Abs(ScaleMin)
                        End If
                    End If
                Case 3, 10                    '標高
                    ' Elevation tabs take the filtered minimum, set to 0 when positive; when no
                    ' value passes the filter the earlier minimum is kept. A minimum whose magnitude exceeds
                    ' BadColorFilter is then limited to its negative.
                    If FilterDate.Any Then
                        ScaleMin = CSng(FilterDate.Min)
                        If 0 < ScaleMin Then
                            ScaleMin = 0
                        Else
                            ScaleMin = CSng(Math.Round(FilterDate.Min))
                        End If
                    End If
                    If Math.Abs(ScaleMin) > fixExisColorValue Then ScaleMin = CSng(-fixExisColorValue)
                Case Else
                    ' Every other tab starts its scale at 0 and keeps the rounded maximum.
                    ScaleMin = 0
            End Select

            '上記をもとに範囲を包含
            Dim dblSect As Single = CSng((ScaleMax - ScaleMin) / 6)

            ' The end points keep the limits computed above and skip the tenth rounding applied to
            ' the interior entries.
            DrawInfo.ColorInfos(0).Scale = ScaleMin
            DrawInfo.ColorInfos(6).Scale = ScaleMax

            Dim dblInput As Single = 0
            '中間二段階を呼ぶのではなく計算する
            For i As Integer = 1 To 5
                ' Interior entries are min plus i steps, rounded away from zero to a tenth. With 0
                ' to 1 the step is 0.1667, so i = 1 and 2 give 0.2 and 0.4; -0.1667 would floor to
                ' -0.2.
                dblInput = ScaleMin + (dblSect * i)
                '一応計算誤差
                If dblInput < 0 Then
                    dblInput = CSng(Math.Floor((dblInput) * 10.0) / 10)
                Else
                    dblInput = CSng(Math.Ceiling((dblInput) * 10.0) / 10)
                End If
                DrawInfo.ColorInfos(i).Scale = dblInput
            Next
        End If
    End Sub
    ''' <summary>
    ''' カラースケールスケール決め用データセット
    ''' </summary>
    ''' <param name="baseData"></param>
    ''' <returns></returns>
    Public Function CalcFilterData_true(ByVal baseData As Single(,)) As Single()
        Dim CalcDrawData As Single() = Nothing
        ' DataMusking is used when ObservationDataType is 0 or LookingFirst is 1; otherwise
        ' CalcFilterDataByFix masks by pressure. Both return one flat array ordered by ensemble
        ' and then by cell, with masked cells as 9999.
        If Pblc.ObservationDataType = 0 OrElse Pblc.finalData.LookingFirst = 1 Then
            'dataMusking
            CalcDrawData = DataMusking(baseData)
        Else
            CalcDrawData = CalcFilterDataByFix(baseData)
        End If
        Return CalcDrawData
    End Function

    ''' <summary>
    ''' mask Check
    ''' </summary>
    ''' <param name="baseData"></param>
    ''' <returns></returns>
    Private Function DataMusking(ByVal baseData As Single(,)) As Single()

        Dim resultDate As New List(Of Single)
        Dim indexEns As Long = 0

        'us_to_m の再Fix
        Dim BT5 As Single() = Nothing
        ' On tab 10 the per-ensemble bottom value is copied from column 1 of
        ' _mdlCalcDischarge.BottomData into an array sized to its first dimension; other tabs take
        ' ClassGetData.GetBtAve.
        If _MainForm.TabControl_Conter.SelectedIndex = 10 Then 'gga
            Dim lastEnsIndex As Long = UBound(_mdlCalcDischarge.BottomData, 1)
            ReDim BT5(CInt(lastEnsIndex))
            For indexEns = 0 To lastEnsIndex Step 1
                BT5(CInt(indexEns)) = CSng(_mdlCalcDischarge.BottomData(CInt(indexEns), 1))
            Next
        Else
            BT5 = ClassGetData.GetBtAve
        End If

        ' Columns 1 and 2 of dcopy serve as each cell's near and far bounds in both tests below.
        Dim dcopy As Single(,) = ClassGetData.GetCellDepth()

        Dim sideLobeLimit As Single = 0
        Dim bT As Single = 0
        Dim startCell As Integer = 1

        ' Tab 9 includes cell 0. Every other tab starts at cell 1 and leaves cell 0 out of the
        ' result altogether, not even as 9999.
        If _MainForm.TabControl_Conter.SelectedIndex = 9 Then
            startCell = 0
        End If


        For Ens As Integer = 0 To UBound(baseData, 1) - 1
            ' The side-lobe limit is the bottom value over 100, shortened by valSideLobeCut
            ' percent: 1000 with a 6 percent cut gives 10 × 0.94 = 9.4.
            sideLobeLimit = CSng(BT5(Ens) / 100.0! * (1.0 - mdlData.cfg2.valSideLobeCut / 100.0))
            bT = BT5(Ens) / 100.0!
            For cell As Integer = startCell To Pblc.finalData.NumberCell - 1
                'CheckSetting and Push
                '最初の下端で下はデータなしにしておかなくてはならない
                If Pblc.MainFormInfo.SideCut Then
                    ' A cell is masked when it starts at or past the limit or straddles it. With
                    ' limit 9.4, a cell from 9.2 to 9.7 is masked and one from 8.7 to 9.2 is kept.
                    If sideLobeLimit <= dcopy(cell, 1) OrElse dcopy(cell, 1) < sideLobeLimit AndAlso sideLobeLimit <= dcopy(cell, 2) Then
                        ' A masked cell still adds an entry, so each ensemble contributes the same
                        ' count of values. Continue For skips the bottom test, so a cell is added
                        ' once even when both tests would hit.
                        resultDate.Add(9999)
                        Continue For
                    End If
                End If

                If Pblc.MainFormInfo.DisplayBottomDraw Then
                    ' The same bound test against the unshortened bottom value removes cells at
                    ' and below the bottom when DisplayBottomDraw is set.
                    If bT <= dcopy(cell, 1) OrElse dcopy(cell, 1) < bT AndAlso bT <= dcopy(cell, 2) Then
                        resultDate.Add(9999)
                        Continue For
                    End If
                End If
                'add conter draw data
                resultDate.Add(baseData(Ens, cell))
            Next
        Next

        Return resultDate.ToArray
    End Function
    ''' <summary>
    ''' FIx masking
    ''' </summary>
    ''' <param name="baseData"></param>
    ''' <returns></returns>
    Private Function CalcFilterDataByFix(ByVal baseData As Single(,)) As Single()

        Dim resultDate As New List(Of Single)
        Dim Depth As Single() = Nothing

        ' Depth is indexed up to Pblc.TotalEnsNum - 1, so the chosen pressure array needs at least
        ' that many entries; RedrawTrackVector sets TotalEnsNum to the averaged count when an
        ' average with a positive count exists.
        If Pblc.AverageData IsNot Nothing Then
            Depth = Pblc.AverageData.Pressure
        Else
            Depth = Pblc.finalData.Pressure
        End If
        Dim base As Single = CSng(Pblc.MainFormInfo.SettingsOffsetfromBottom)
        Dim dcopy As Single(,) = ClassGetData.GetCellDepth()

        Dim sideLobeLimit As Single = 0
        Dim surfaceDepth As Single = 0

        Dim startCell As Integer = 1

        If _MainForm.TabControl_Conter.SelectedIndex = 9 Then
            startCell = 0
        End If

        For Ens As Integer = 0 To Pblc.TotalEnsNum - 1
            ' Multiplication binds first, so the offset is added after scaling. Offset 0.5,
            ' pressure 4000 and a 6 percent cut give 0.5 + 4 × 0.94 = 4.26, while surfaceDepth is
            ' 4.5.
            sideLobeLimit = CSng(base + 1.0! * Depth(Ens) / 1000.0! * (1.0 - mdlData.cfg2.valSideLobeCut / 100.0))
            surfaceDepth = base + 1.0! * Depth(Ens) / 1000.0!
            For cell As Integer = startCell To Pblc.finalData.NumberCell - 1
                'CheckSetting and Push
                If Pblc.MainFormInfo.SideCut Then
                    If sideLobeLimit <= dcopy(cell, 1) OrElse dcopy(cell, 1) < sideLobeLimit AndAlso sideLobeLimit <= dcopy(cell, 2) Then
                        resultDate.Add(9999)
                        Continue For
                    End If
                End If

                ' This is the same bound test as the side-lobe one, masking cells at or beyond the
                ' surface depth when DisplayAirMasking is set.
                If Pblc.MainFormInfo.DisplayAirMasking Then
                    If surfaceDepth <= dcopy(cell, 1) OrElse dcopy(cell, 1) < surfaceDepth AndAlso surfaceDepth <= dcopy(cell, 2) Then
                        resultDate.Add(9999)
                        Continue For
                    End If
                End If
                'add conter draw data
                resultDate.Add(baseData(Ens, cell))
            Next
        Next
        Return resultDate.ToArray
    End Function
#End Region

    ''' <summary>
    ''' The method copies the draw-source radios and averaging inputs into shared state, recomputes
    ''' the average, fits the ensemble range to the resulting count, then redraws the track picture
    ''' and any open track point form.
    ''' </summary>
    Public Sub RedrawTrackVector()
        'Draw Change Combo
        Pblc.MainFormInfo.Combo = _MainForm.RadioButtonDrawCombo.Checked
        Pblc.MainFormInfo.BT = _MainForm.RadioButtonDrawBT.Checked
        Pblc.MainFormInfo.GGA = _MainForm.RadioButtonDrawGGA.Checked
        Pblc.MainFormInfo.VTG = _MainForm.RadioButtonDrawVTG.Checked

        cfg2.selectAve = _MainForm.CheckBox_Analysis_Average.Checked
        cfg2.AveBox = _MainForm.RadioButton_Average_Box.Checked
        ' Text that does not parse stores 0 in the cfg2 field, since TryParse sets its result to
        ' zero on failure.
        Integer.TryParse(_MainForm.TextBox_Average_Box.Text, cfg2.numDataAve)
        cfg2.AveDistance = _MainForm.RadioButton_Average_Distance.Checked
        Single.TryParse(_MainForm.TextBox_Average_Distance.Text, cfg2.AverageDistancePitch)
        cfg2.AveTime = _MainForm.RadioButton_Average_Time.Checked
        Integer.TryParse(_MainForm.TextBox_Average_Time_Minute.Text, cfg2.AveTimeMinValue)
        Integer.TryParse(_MainForm.TextBox_Average_Time_Second.Text, cfg2.AveTimeSecValue)
        cfg2.AveStartImmediately = _MainForm.RadioButton_Average_Time_Start.Checked
        cfg2.AveEveryHourly = _MainForm.RadioButton_Average_Time_Every.Checked
        cfg2.AveMove = _MainForm.CheckBox_Average_Move.Checked
        Integer.TryParse(_MainForm.TextBox_Average_MoveX.Text, cfg2.numAveMoveX)
        Integer.TryParse(_MainForm.TextBox_Average_MoveY.Text, cfg2.numAveMoveY)
        If finalData IsNot Nothing Then
            ' The previous count is kept so that range ends sitting at the old last ensemble can
            ' be moved to the new one below.
            Dim copy As Integer = Pblc.TotalEnsNum
            ' The count is reset to the raw ensemble number and stays there unless an average with
            ' a positive reTotalEnsNum exists afterwards.
            Pblc.TotalEnsNum = Pblc.TotalEnsNumNoAve
            If _MainForm.CheckBox_Analysis_Average.Checked Or _MainForm.CheckBox_Average_Move.Checked Then
                CalcAverageData(finalData)
            End If

            If Pblc.AverageData IsNot Nothing Then If 0 < Pblc.AverageData.reTotalEnsNum Then Pblc.TotalEnsNum = Pblc.AverageData.reTotalEnsNum

            ' A WinForms scroll bar's value can reach only Maximum - LargeChange + 1, so adding
            ' LargeChange - 1 lets each bar reach TotalEnsNum itself.
            _MainForm.HScrollBar_Ensemble_Start.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_Start.LargeChange - 1
            _MainForm.HScrollBar_Ensemble_End.Maximum = Pblc.TotalEnsNum + _MainForm.HScrollBar_Ensemble_End.LargeChange - 1
            'reScle ignor +vscell
            If _MainForm.HScrollBar_Ensemble_Start.Value > Pblc.TotalEnsNum OrElse _MainForm.HScrollBar_Ensemble_Start.Value = copy Then
                _MainForm.HScrollBar_Ensemble_Start.Value = CInt(Pblc.TotalEnsNum)
                _MainForm.TextBox_Ensemble_Start.Text = _MainForm.HScrollBar_Ensemble_Start.Value.ToString
            End If
            If _MainForm.HScrollBar_Ensemble_End.Value > Pblc.TotalEnsNum OrElse _MainForm.HScrollBar_Ensemble_End.Value = copy Then
                _MainForm.HScrollBar_Ensemble_End.Value = CInt(Pblc.TotalEnsNum)
                _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString
            End If
            ' The draw range stored in Pblc is limited the same way as the scroll bars.
            If Pblc.DrawStartEns > Pblc.TotalEnsNum OrElse Pblc.DrawStartEns = copy Then Pblc.DrawStartEns = CInt(Pblc.TotalEnsNum)
            If Pblc.DrawEndEns > Pblc.TotalEnsNum OrElse Pblc.DrawEndEns = copy Then Pblc.DrawEndEns = Pblc.TotalEnsNum
        End If
        DisplayTrackDirection(False)
        DisplayTrackDistance()
        ' The ensemble range is editable only when the combined draw source is off and tab 10 is
        ' not selected.
        Dim ensembleRangeEnabled As Boolean = (_MainForm.RadioButtonDrawCombo.Checked = False AndAlso Not (_MainForm.TabControl_Conter.SelectedIndex = 10))
        _MainForm.HScrollBar_Ensemble_Start.Enabled = ensembleRangeEnabled
        _MainForm.HScrollBar_Ensemble_End.Enabled = ensembleRangeEnabled
        _MainForm.TextBox_Ensemble_Start.Enabled = ensembleRangeEnabled
        _MainForm.TextBox_Ensemble_End.Enabled = ensembleRangeEnabled
        'Draw Track Vector
        If IsOpenBinaryFile OrElse IsOpenTextFile AndAlso Pblc.TextModeStyle = 2 Then
            Dim img As Image = classDrawTrackVector.RedrawVectorPicture()
            _MainForm.PictureBox_TrackVector.Image = img
        End If

        If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible = True Then
            _trackPointForm.RedrawForm()
        End If
    End Sub

    ''' <summary>
    ''' ファイルを削除する関数
    ''' </summary>
    Public Sub DisposeSelectFile()
        ' The Dispose folder under Pblc.BinFPath is created when absent, so each move below has a
        ' target directory.
        Dim baseFolderPath As String = IO.Path.Combine(Pblc.BinFPath, "Dispose")

        'Dispose Folder Check
        If Not IO.Directory.Exists(baseFolderPath) Then
            IO.Directory.CreateDirectory(baseFolderPath)
        End If
        With _MainForm.DataGridView_FileList

            Dim newFilePath As String = String.Empty
            Dim Spath As String = String.Empty
            Dim baseFileName As String = String.Empty

            ' Rows run from last to first so RemoveAt does not shift rows still to be visited.
            ' Column 0 holds the check mark, column 1 the file name and column 4 its folder.
            For Rcount As Integer = CInt((.RowCount - 1)) To 0 Step -1
                If Convert.ToBoolean(.Item(0, Rcount).Value) = True Then
                    baseFileName = .Item(1, Rcount).Value.ToString
                    Spath = IO.Path.Combine(.Item(4, Rcount).Value.ToString, baseFileName)

                    newFilePath = CreateDisposeFilePath(baseFolderPath, baseFileName)
                    'Move FileDirect
                    IO.File.Move(Spath, newFilePath)
                    'Remove File From DataGridView(Row)
                    .Rows.RemoveAt(Rcount)
                End If
            Next
        End With
        'infomation
        _MainForm.TextBox_FileCount.Text = _MainForm.DataGridView_FileList.RowCount.ToString

    End Sub


    ''' <summary>
    ''' 無ければ作る系
    ''' </summary>
    ''' <param name="baseFolderPath"></param>
    ''' <param name="baseFileName"></param>
    ''' <returns></returns>
    Private Function CreateDisposeFilePath(ByVal baseFolderPath As String, ByVal baseFileName As String) As String
        Dim onlyFileName As String = IO.Path.GetFileNameWithoutExtension(IO.Path.Combine(baseFolderPath, baseFileName))
        ' The extension is what follows the bare name, dot included: "a.bin" gives "a" and ".bin".
        Dim oExt As String = baseFileName.Substring(onlyFileName.Length)
        Dim disposeBaseName As String = IO.Path.Combine(baseFolderPath, onlyFileName)

        Dim newFilePath As String = String.Empty

        For Count As Integer = 0 To 100
            ' Count 0 tries the plain name, 1 to 99 try name_01 to name_99, and 100 counts on from
            ' name_100 until a free name is found; the first path not on disk ends the loop.
            Select Case Count
                Case 0
                    newFilePath = String.Concat(disposeBaseName, oExt)
                Case 100
                    Dim extraCount As Integer = 100
                    ' The 00 format pads to at least two digits, so 5 becomes _05 and 100 stays
                    ' _100.
                    newFilePath = String.Format("{0}_{1:00}{2}", disposeBaseName, extraCount, oExt)
                    Do While IO.File.Exists(newFilePath)
                        extraCount += 1
                        newFilePath = String.Format("{0}_{1:00}{2}", disposeBaseName, extraCount, oExt)
                    Loop
                Case Else
                    newFilePath = String.Format("{0}_{1:00}{2}", disposeBaseName, Count, oExt)
            End Select
            If Not (IO.File.Exists(newFilePath)) Then Exit For
        Next
        Return newFilePath
    End Function

    ''' <summary>
    ''' テキストファイルからヘッダーのデータベースを取り出す汎用関数（使わなくした）
    ''' </summary>
    ''' <param name="targetHeader">対象のヘッダー名</param>
    ''' <returns></returns>
    Public Function GetTextFileInfoValue(ByVal targetHeader As String) As String
        Dim resultValue As String = String.Empty

        If IsOpenTextFile = False Then Return String.Empty

        With _MainForm.DataGridView_FileInfo
            Dim bf As String = String.Empty
            For rcount As Integer = 0 To .RowCount - 1
                bf = .Item(0, rcount).Value.ToString
                If bf.StartsWith(targetHeader) Then
                    ' The result is the text after the header plus one following character, e.g.
                    ' header "Name" with row "Name:abc" gives "abc". The first matching row wins,
                    ' and when no row matches the method returns String.Empty.
                    resultValue = bf.Substring(targetHeader.Length + 1)
                    Exit For
                End If
            Next
        End With
        Return resultValue
    End Function

    ''' <summary>
    ''' メッシュタブの東北uv指定と座標系最大指定の排他処理
    ''' </summary>
    Public Sub ChangeMeshTcoXYEnabled()

        ' Machine or ship location counts only when its radio button is both enabled and checked.
        ' Either branch overwrites the user's choices: the matching pair is enabled and checked,
        ' the other pair disabled and cleared.
        If (_MainForm.RadioButton_Settings_Location_Machine.Enabled = True AndAlso
                _MainForm.RadioButton_Settings_Location_Machine.Checked = True) OrElse
            (_MainForm.RadioButton_Settings_Location_Ship.Enabled = True AndAlso
             _MainForm.RadioButton_Settings_Location_Ship.Checked = True) Then

            'NE無効
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Enabled = False
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Enabled = False
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked = False
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked = False

            'XY解除
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = True
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Enabled = True
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked = True
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked = True

            ' The tab captions follow the chosen frame: Y and X for machine or ship, N and E
            ' otherwise.
            _MainForm.TabPage_Hoppo.Text = "Y"
            _MainForm.TabPage_Toho.Text = "X"
        Else
            'NE
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Enabled = True
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Enabled = True
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked = True
            _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked = True
            'XY
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Enabled = False
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Enabled = False
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked = False
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked = False

            _MainForm.TabPage_Hoppo.Text = "N"
            _MainForm.TabPage_Toho.Text = "E"
        End If

    End Sub

    ''' <summary>
    ''' メッシュタブの5vtcozの排他処理
    ''' </summary>
    Public Sub ChangeMeshTcoZEnabled()

        ' When IsSVBeam is false, the 5-beam and tilt options are cleared as well as disabled, so
        ' no hidden choice stays selected.
        If IsSVBeam Then
            _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Enabled = True
            _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Enabled = True

        Else
            _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Enabled = False
            _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Enabled = False

            _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked = False
            _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' The manual value is editable only while its radio button is both enabled and checked.
    ''' </summary>
    Public Sub ChangeTrackLinearEnabled()

        _MainForm.NumericUpDown_Linear_ManualFixed.Enabled = _MainForm.RadioButton_TrackLinear_Manual.Enabled AndAlso
            _MainForm.RadioButton_TrackLinear_Manual.Checked
    End Sub

    Public Sub ChangeAnalysisAverageEnabled()

        ' Each averaging input follows its own radio button, so only the chosen mode's fields
        ' accept input.
        _MainForm.TextBox_Average_Box.Enabled = _MainForm.RadioButton_Average_Box.Checked
        _MainForm.TextBox_Average_Distance.Enabled = _MainForm.RadioButton_Average_Distance.Checked
        _MainForm.TextBox_Average_Time_Minute.Enabled = _MainForm.RadioButton_Average_Time.Checked
        _MainForm.TextBox_Average_Time_Second.Enabled = _MainForm.RadioButton_Average_Time.Checked
        _MainForm.GroupBox_Average_Time.Enabled = _MainForm.RadioButton_Average_Time.Checked

    End Sub

    ''' <summary>
    ''' Distance averaging excludes the combined draw source. A checked combo moves to BT when BT is
    ''' enabled, otherwise to GGA. RedrawTrackVector copies these radios into MainFormInfo on its
    ''' next call.
    ''' </summary>
    Public Sub ChangeDistanceAverageEnabled()
        If _MainForm.CheckBox_Analysis_Average.Checked AndAlso _MainForm.RadioButton_Average_Distance.Checked Then
            _MainForm.RadioButtonDrawCombo.Enabled = False

            If _MainForm.RadioButtonDrawCombo.Checked Then
                If _MainForm.RadioButtonDrawBT.Enabled Then
                    _MainForm.RadioButtonDrawBT.Checked = True
                Else
                    _MainForm.RadioButtonDrawGGA.Checked = True
                End If
            End If

        Else
            If _MainForm.CheckBox_BedloadVel.Checked Then
                _MainForm.RadioButtonDrawCombo.Enabled = True
            Else
                ' Without distance averaging, the combo is offered when bedload velocity is
                ' checked or at least two of the three sources exist: BT and VTG give n = 2 and
                ' enable it, while GGA alone gives 1 and disables it.
                Dim n As Integer
                If HasBottomTrackData Then n += 1
                If HasGGAsomething Then n += 1
                If HasAnyVTGData Then n += 1

                If 2 <= n Then
                    _MainForm.RadioButtonDrawCombo.Enabled = True
                Else
                    _MainForm.RadioButtonDrawCombo.Enabled = False
                End If
            End If
        End If
    End Sub

    Public Sub ChangeAnalysisMovingAverageEnabled()

        ' Both moving-average sizes are editable only while moving averaging is checked.
        _MainForm.TextBox_Average_MoveX.Enabled = _MainForm.CheckBox_Average_Move.Checked
        _MainForm.TextBox_Average_MoveY.Enabled = _MainForm.CheckBox_Average_Move.Checked

    End Sub

End Module
