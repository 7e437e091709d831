' Keeps the main form's option controls consistent once their Enabled flags have changed, and
' holds a few helpers for header parsing, coordinate text and post-load control states.
' SetEnabledCheckValue only repairs selections that myFnc reports as checked while disabled: a
' radio group moves its selection to a preferred enabled member, and a check box is unchecked. It
' does not set any Enabled flags itself, so it is meant to run after the code that does.
' GetHeaderTextValue and GetHeaderTextCellDepth both scan an array of comma-separated lines for a
' leading name and return text from the fields after it. ChangeEnabledFromLoadTextFile disables
' output and selector controls on _MainForm after a text file is loaded, and also on cfgOutput
' when checkAOV returns True.
Imports System.Drawing
Imports System.Windows.Forms
Imports adcp_pd0

Partial Public Module _mdlClicAction

#Region "set enabled and check value"

    ''' <summary>
    ''' enabledとchekedのＣＯを抑制する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEnabledCheckValue()

        ' The group is repaired only when one of its three members is checked while disabled. The
        ' replacement is the first enabled member in the fixed order BT, OuterGGA, None. If none
        ' of the three is enabled, nothing is changed and the disabled selection stays.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Reference_BT)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Reference_OuterGGA)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Reference_None)) Then '参照物が３択のうちの１つがdisable状態でcheckされていたら
            If _MainForm.RadioButton_Settings_Reference_BT.Enabled = True Then '左ボタンが使用可能な時は左ボタンを押す
                _MainForm.RadioButton_Settings_Reference_BT.Checked = True
            ElseIf _MainForm.RadioButton_Settings_Reference_OuterGGA.Enabled = True Then '左ボタンが使用可能でない時は
                _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True
            ElseIf _MainForm.RadioButton_Settings_Reference_None.Enabled = True Then
                _MainForm.RadioButton_Settings_Reference_None.Checked = True
            End If

        End If

        ' This follows the same pattern as the reference group, with preference order Earth, Ship,
        ' Machine. It is a separate check, so a repair here does not depend on what the reference
        ' group did above.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Location_Earth)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Location_Ship)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Location_Machine)) Then '参照物がearth Ship Machineの3択のうちの１つがdisable状態でcheckされていたら
            If _MainForm.RadioButton_Settings_Location_Earth.Enabled = True Then
                _MainForm.RadioButton_Settings_Location_Earth.Checked = True
            ElseIf _MainForm.RadioButton_Settings_Location_Ship.Enabled = True Then '左ボタンが使用可能でない時は
                _MainForm.RadioButton_Settings_Location_Ship.Checked = True
            ElseIf _MainForm.RadioButton_Settings_Location_Machine.Enabled = True Then
                _MainForm.RadioButton_Settings_Location_Machine.Checked = True
            End If
        End If

        ' For the two compass choices, ADCP is preferred over GNSS. If neither is enabled, the
        ' checked-but-disabled button keeps its state.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_ADCPCompass)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_GNSSCompass)) Then 'vadcpコンパスが使用不能でチェックされていたら
            If _MainForm.RadioButton_Settings_ADCPCompass.Enabled = True Then 'checkは選択式なのでadcpしか残らない　livewisetrackはnmeaコンパスが選択できなくなる
                _MainForm.RadioButton_Settings_ADCPCompass.Checked = True
            ElseIf _MainForm.RadioButton_Settings_GNSSCompass.Enabled = True Then '左ボタンが使用可能でない時は
                _MainForm.RadioButton_Settings_GNSSCompass.Checked = True
            End If
        End If

        ' The Magnetic and InnerCompassAuto pair is handled by two one-way checks, and each one
        ' moves the selection only if the other button is enabled.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_Magnetic)) AndAlso _MainForm.RadioButton_Settings_InnerCompassAuto.Enabled Then 'vadcpコンパスが使用不能でチェックされていたら
            _MainForm.RadioButton_Settings_InnerCompassAuto.Checked = True
        End If

        ' This check runs after the one above and sees its result. If Auto was just checked
        ' because Magnetic was disabled, Auto is enabled, so this test is false and the selection
        ' does not bounce back.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_InnerCompassAuto)) AndAlso _MainForm.RadioButton_Settings_Magnetic.Enabled Then 'vadcpコンパスAutoが使用不能でチェックされていたら
            _MainForm.RadioButton_Settings_Magnetic.Checked = True
        End If

        ' Any of the six water-calculation options being checked while disabled triggers the
        ' repair. The replacement order below differs from the order in this condition: 2-beam BT,
        ' 4-beam BT, vertical beam, DBT, VADCP beam, then pressure sensor.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RB_BT2BeamAve)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_WaterCalculation_DBT)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor)) Then
            If _MainForm.RB_BT2BeamAve.Enabled = True Then
                _MainForm.RB_BT2BeamAve.Checked = True
            ElseIf _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = True Then
                _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked = True
            ElseIf _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = True Then 'livewiseadcpではverticalbeamしか選択できない
                _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked = True ' vadcpは要素が１つしか選択肢に表示されてないので
            ElseIf _MainForm.RadioButton_Settings_WaterCalculation_DBT.Enabled = True Then
                _MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked = True
            ElseIf _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Enabled = True Then
                _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked = True
            ElseIf _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled = True Then
                _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked = True
            End If
        End If

        ' From here on, a check box that is checked while disabled is just cleared; no other
        ' option is turned on in its place.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_BTrangeTiltHosei)) Then '基準水深調整水深審議
            _MainForm.CheckBox_BTrangeTiltHosei.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_BTRangeInterPolate)) Then '基準水深調整水深審議
            _MainForm.CheckBox_BTRangeInterPolate.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.Check_BottomBase)) Then 'ベース水深に統一するチェックボックス
            _MainForm.Check_BottomBase.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_TrackLinear)) Then 'TrackにAnimaitonを入れる
            _MainForm.CheckBox_TrackLinear.Checked = False
        End If

        ' For the Z-coordinate choice in mesh output, 4-beam is preferred over 5-beam. If both are
        ' disabled, the selection is left alone.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_MeshOutput_TcoZ_4Beam)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_MeshOutput_TcoZ_5Beam)) Then 'mesh座標表示　3D断面座標Tcoの処理を選択　Z
            If _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Enabled = True Then
                _MainForm.RadioButton_MeshOutput_TcoZ_4Beam.Checked = True
            ElseIf _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Enabled = True Then
                _MainForm.RadioButton_MeshOutput_TcoZ_5Beam.Checked = True
            End If
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection)) Then 'mesh座標表示　3D断面座標Tco　TiLTcorrection
            _MainForm.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_Hadcp_CalcHadcp)) Then '流向流速表示　calc　Hadcp
            _MainForm.CheckBox_Hadcp_CalcHadcp.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX)) Then 'mesh座標表示　TcoX
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY)) Then 'mesh座標表示　TcoY
            _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked = False
        End If


        ' The Beam5 error and Beam5 coordinate boxes are tested independently, so either, both or
        ' neither may be cleared.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_Tcor_Beam5)) Then 'mesh座標表示　断面座標エラーTcor　Beam5
            _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TcoI_Beam5)) Then 'mesh座標表示　断面座標Tco　Beam5
            _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked = False
        End If


        ' The PG1 to PG4 and PG1P4 check boxes are handled one at a time. Each box is cleared only
        ' on its own disabled-and-checked state.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TPG_PG1)) Then 'mesh座標表示　PG1
            _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TPG_PG2)) Then 'mesh座標表示　PG2
            _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TPG_PG3)) Then 'mesh座標表示　PG3
            _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TPG_PG4)) Then 'mesh座標表示　PG4
            _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_TPG_PG1P4)) Then 'mesh座標表示　PG1P4
            _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_BeamLocation_Beam1)) Then 'mesh座標表示　Beam1
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_BeamLocation_Beam2)) Then 'mesh座標表示　Beam2
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_BeamLocation_Beam3)) Then 'mesh座標表示　Beam3
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_BeamLocation_Beam4)) Then 'mesh座標表示　Beam4
            _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked = False
        End If



        ' The VSW1 to VSW3 boxes follow the same independent unchecking rule as the beam and PG
        ' boxes above.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_VSW_VSW1)) Then 'mesh座標表示　VSW1
            _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_VSW_VSW2)) Then 'mesh座標表示　VSW2
            _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MeshOutput_VSW_VSW3)) Then 'mesh座標表示　VSW3
            _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_HadcpOutput_TcoH)) Then 'hadcp座標　TcoH
            _MainForm.CheckBox_HadcpOutput_TcoH.Checked = False
        End If


        ' The moving-observation vector options, namely speed, axis, amount and horizontal
        ' measure, are each cleared independently.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed)) Then 'vector座標表示　移動観測 Quicksand
            _MainForm.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MovingObserve_Axis)) Then 'vector座標表示　移動観測 Axis
            _MainForm.CheckBox_MovingObserve_Axis.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_MovingObserve_QuicksandAmount)) Then 'vector座標表示　移動観測 Quicksand
            _MainForm.CheckBox_MovingObserve_QuicksandAmount.Checked = False
        End If


        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure)) Then 'vector座標表示　移動観測 Moving
            _MainForm.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Checked = False
        End If

        ' The KML velocity, bedload and legend boxes are tested separately, so a disabled legend
        ' box is cleared even when the other two stay checked.
        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_OutputKml_Velocity)) Then 'kmlの速度を元に作成する
            _MainForm.CheckBox_OutputKml_Velocity.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_OutputKml_Bedload)) Then 'navigationファイルをkml化
            _MainForm.CheckBox_OutputKml_Bedload.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_OutputKml_Legend)) Then 'navigationファイルをkml化
            _MainForm.CheckBox_OutputKml_Legend.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_SensorOutput_LocationData)) Then 'sensordataに緯度経度データを加える
            _MainForm.CheckBox_SensorOutput_LocationData.Checked = False
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_SensorOutput_XYZData)) Then 'sensordataに自船の位置を加える
            _MainForm.CheckBox_SensorOutput_XYZData.Checked = False
        End If

        ' If GGA or Combo drawing is checked while disabled, BT is checked without testing whether
        ' BT is enabled. Because of the ElseIf, a disabled BT selection is only considered when
        ' neither GGA nor Combo needed repair.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButtonDrawGGA)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButtonDrawCombo)) Then 'マッピングデータのナビがDrawaGGAだった場合BTに移動する
            _MainForm.RadioButtonDrawBT.Checked = True
        ElseIf (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButtonDrawBT)) AndAlso _MainForm.RadioButtonDrawGGA.Enabled Then 'bottombottomが選択可能であった場合BTに移動する　navigationがGGADrawだった場合
            _MainForm.RadioButtonDrawGGA.Checked = True
        End If

        If (myFnc.IsDisabledCheckBoxChecked(_MainForm.CheckBox_BedloadVel)) Then '掃流移動速度ベクトル表示
            _MainForm.CheckBox_BedloadVel.Checked = False
        End If


        ' When distance-based contour X is disabled but checked, time-based is selected without
        ' testing its Enabled state.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Kyori)) Then ' 等値線表示　X座標計算方法
            _MainForm.RadioButton_ConterX_Jikan.Checked = True
        End If

        ' This test runs after the one above and sees its result. A time-based selection that was
        ' just set is tested here like any other.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Jikan)) Then ' 等値線表示　X座標計算方法
            _MainForm.RadioButton_ConterX_Kyori.Checked = True
        End If


        ' PG1P4 falls back to PG1 without checking whether PG1 is enabled.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_PG1P4)) Then ' 等値線表示　PG1P4
            _MainForm.RadioButton_PG1.Checked = True
        End If

        ' Either the monthly or the in-minutes time option falls back to the spaced option, again
        ' without an Enabled test on the target.
        If (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Jikan_Monthly)) OrElse (myFnc.IsDisabledRadioButtonChecked(_MainForm.RadioButton_ConterX_Jikan_InMinutes)) Then ' 月別選択
            _MainForm.RadioButton_ConterX_Jikan_Spaced.Checked = True
        End If

        If flagAOV = True Then
            ' NumericUpDown.Value throws ArgumentOutOfRangeException when the new value is outside
            ' Minimum to Maximum, so the raw value must fall within the control's range.
            _MainForm.Numeric_Henkaku.Value = Pblc.RawData.ID0000_EBHenkaku '深度を表示する画面のEBHencakuは合わせておかないと値が大きい時にバグる
        End If
    End Sub

#End Region

#Region "GetHeaderTextValue"
    ''' <summary>
    ''' XXXXX,と配列から一致文字の右側１レコードを取得
    ''' 例xx,01,xx,02,xx,03
    ''' xxを探した場合01とかえる
    ''' </summary>
    ''' <param name="targetText">ヘッダー名</param>
    ''' <param name="headers">ヘッダー配列</param>
    ''' <param name="isAll">trueは可変長　　falseは単一長の場合取得　デフォルトfalse</param>
    ''' <returns>抽出された文字</returns>
    Public Function GetHeaderTextValue(targetText As String, ByVal headers() As String, Optional isAll As Boolean = False) As String
        ' This value is returned unchanged when no line matches or the matching line has nothing
        ' after the name.
        Dim retStr As String = String.Empty

        For i As Integer = 0 To headers.Count - 1

            ' A line matches only when its first comma field equals targetText exactly. The first
            ' matching line wins and later matches are ignored.
            If Split(headers(i), ",")(0) = targetText Then
                ' A matching line no longer than the name is the bare name with no comma, so the
                ' method returns empty.
                If headers(i).Length <= targetText.Length Then Exit For
                ' The search starts just past "name," to find the comma that ends the first value.
                ' For "xx,01,xx,02" and target "xx", the search starts at 3 and finds 5, so len is
                ' 2 and the result is "01".
                Dim idx As Integer = headers(i).IndexOf(",", targetText.Length + 1)
                Dim len As Integer = 0

                ' A result of -1 means no further comma, so the value runs to the end of the line.
                ' With isAll the rest of the line is taken, so the example above gives len 8 and
                ' the result "01,xx,02".
                If isAll OrElse idx <= 0 Then
                    idx = headers(i).Length
                End If

                len = idx - (targetText.Length + 1)
                retStr = headers(i).Substring(targetText.Length + 1, len)

                Exit For
            End If
        Next

        Return retStr

    End Function

    ''' <summary>
    ''' XXXXX,xx,xx,と複数配列から一致文字の右側１レコードを取得　途中に空白があると無視して取得
    ''' 例xx,01,xx,02,,03
    ''' xxを探した場合03とかえる
    ''' </summary>
    ''' <param name="targetText">ヘッダー名</param>
    ''' <param name="headers">ヘッダー配列</param>
    ''' <param name="isAll">Trueは可変長　FALSE単一長</param>
    ''' <returns>抽出された文字</returns>
    Public Function GetHeaderTextCellDepth(targetText As String, ByVal headers() As String, Optional isAll As Boolean = False) As String
        Dim vals As Object = Nothing '配列で値を取得
        Dim retStr As String

        Dim cnt As Integer '空白以外の検出値の数
        Dim afterVals() As Object  '空白以外の検出値の配列

        For i As Integer = 0 To headers.Count - 1

            ' Unlike GetHeaderTextValue, this is a prefix match on the whole line, not an exact
            ' match on the first field. So target "xx" also matches a line that starts "xxy,".
            If headers(i).StartsWith(targetText) Then
                Dim idx As Integer = headers(i).IndexOf(",", targetText.Length + 1)

                If isAll OrElse idx <= 0 Then
                    idx = headers(i).Length
                End If

                Dim len As Integer = idx - (targetText.Length + 1)

                ' Every field after "name," is split out. The search stops at the first matching
                ' line.
                vals = Split(headers(i).Substring(targetText.Length + 1), ",")
                Exit For
            End If
        Next

        ' An empty string means no line started with targetText.
        If vals Is Nothing Then Return String.Empty

        ' Empty fields are dropped and order is kept. For "xx,01,xx,02,,03" the split gives
        ' "01","xx","02","","03", and the compacted array becomes "01","xx","02","03".
        For i As Integer = 0 To UBound(vals)
            If vals(i) <> "" Then
                cnt = cnt + 1
                ReDim Preserve afterVals(cnt - 1)
                afterVals(cnt - 1) = vals(i)
            End If
        Next

        ' With two or more non-empty fields, the last one is used with its first four characters
        ' removed by Right. For example, a last field "ABCD1.5" yields "1.5".
        If UBound(afterVals) >= 1 Then
            Dim valsStr1 As String = CStr(afterVals(UBound(afterVals)))
            Dim len1 As Integer = valsStr1.Length - 4
            retStr = Right(valsStr1, len1)
        Else
            ' With only one non-empty field, the first raw field is returned rather than the
            ' compacted one. So for ",05" the result is the empty first field, not "05".
            retStr = vals(0)
        End If

        Return retStr

    End Function

#End Region

    ''' <summary>
    ''' 座標変換処理
    ''' </summary>
    ''' <param name="type">0度分秒 1２秒　2度　3度分**.**</param>
    ''' <param name="latText">変換前文字列</param>
    ''' <param name="logText">変換前文字列</param>
    ''' <param name="lat">変換後データ　</param>
    ''' <param name="log">変換後データ　</param>
    ''' <remarks></remarks>
    Public Sub ConvertLatLog(type As Integer, latText As String, logText As String, ByRef lat As Double, ByRef log As Double)
        ' The degree, minute and second symbols are removed and the remaining digits are joined,
        ' so "35°40′" becomes 3540. Double.Parse uses the current culture and throws
        ' FormatException on non-numeric text.
        Dim valLat As Double = Double.Parse(latText.Replace("°", String.Empty).Replace("′", String.Empty).Replace("″", String.Empty))
        Dim valLog As Double = Double.Parse(logText.Replace("°", String.Empty).Replace("′", String.Empty).Replace("″", String.Empty))

        ' Any type other than 1, 2 or 3, including 0, leaves lat and log exactly as the caller
        ' passed them.
        Select Case type
            Case 1
                ' For type 1, the cleaned numbers are handed to doTOdofun, which writes lat and
                ' log through its ByRef arguments.
                doTOdofun(valLat, valLog, lat, log)
            Case 2
                lat = valLat
                log = valLog
            Case 3
                ' For type 3, DofunbyouToDofun fills lat and log in the same way.
                DofunbyouToDofun(valLat, valLog, lat, log)

        End Select
    End Sub

    ''' <summary>
    ''' Inputeditgridにデータをロードした時のその他コントロール　ボタンコントロールの有効無効
    ''' </summary>
    ''' <param name="fileMode">0　ＭＳ　1 bin 2 cvs</param>
    ''' <remarks></remarks>
    Public Sub ChangeEnabledFromLoadTextFile(fileMode As Integer)

        '入りファイルに対しInputGridでなにかやってデータを加工しているときはボタンを押せないようにしておく
        _MainForm.ToolStripButton_OutputExecute.Enabled = False
        ' The output, settings, batch and binary-cut buttons are disabled for every fileMode, and
        ' this method never re-enables them.
        _MainForm.ToolStripButton_ABTSettings.Enabled = False
        _MainForm.ToolStripButton_BatchOutput.Enabled = False
        _MainForm.ToolStripButton_BinaryCut.Enabled = False 'bin加工だから使用不可
        ' The beam and PG selectors are disabled here, but their Checked states are left as they
        ' are. SetEnabledCheckValue is what clears or moves such selections if it is called
        ' afterward.
        _MainForm.CheckBox_Beam1.Enabled = False
        _MainForm.CheckBox_Beam2.Enabled = False
        _MainForm.CheckBox_Beam3.Enabled = False
        _MainForm.CheckBox_Beam4.Enabled = False
        _MainForm.RadioButton_PG1.Enabled = False
        _MainForm.RadioButton_PG2.Enabled = False
        _MainForm.RadioButton_PG3.Enabled = False
        _MainForm.RadioButton_PG4.Enabled = False
        _MainForm.RadioButton_PG1P4.Enabled = False
        ' AutoLRReverse is both disabled and unchecked, so it cannot stay active while it is out
        ' of reach.
        _MainForm.CheckBox_AutoLRReverse.Enabled = False
        _MainForm.CheckBox_AutoLRReverse.Checked = False
        _MainForm.Button_Conter_AutoColorScale.Enabled = True '常時使用可能

        'CVSファイルのみ
        If fileMode = 2 Then
            ' The vector-line and zoom buttons are enabled only for fileMode 2. Other modes leave
            ' them in whatever state they already had.
            _MainForm.ToolStripButton_VectorLineExtend.Enabled = True
            _MainForm.ToolStripButton_VectorLineShrink.Enabled = True
            _MainForm.ToolStripButton_ZoomUp.Enabled = True
            _MainForm.ToolStripButton_ZoomDown.Enabled = True
        End If

        If checkAOV() = True Then
            ' These cfgOutput contour and vector options are only ever disabled here, and only
            ' when checkAOV is True.
            cfgOutput.CheckBox_ConE.Enabled = False
            cfgOutput.CheckBox_ConN.Enabled = False
            cfgOutput.CheckBox_ConAbt.Enabled = False
            cfgOutput.CheckBox_ConCor.Enabled = False
            cfgOutput.CheckBox_ConEI.Enabled = False
            cfgOutput.CheckBox_ConErr.Enabled = False
            cfgOutput.CheckBox_ConFlux.Enabled = False
            cfgOutput.CheckBox_ConFluxFloat.Enabled = False
            cfgOutput.CheckBox_ConMag.Enabled = False
            cfgOutput.CheckBox_ConPg.Enabled = False
            cfgOutput.CheckBox_ConSW.Enabled = False
            cfgOutput.CheckBox_ConVertical.Enabled = False
            cfgOutput.CheckBox_VecTimeseries.Enabled = False

        End If
        ' The point cloud option is disabled and cleared for every fileMode, after the
        ' mode-specific steps above.
        _MainForm.CheckBox_PointCloud.Enabled = False
        _MainForm.CheckBox_PointCloud.Checked = False
    End Sub

End Module
