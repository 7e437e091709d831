Imports System.IO

Public Class ABTForm

    ''' <summary>
    ''' Path of the calibration file in use. ABT.Read_CalFile sets it, and the result file
    ''' records it.
    ''' </summary>
    Public My_CalOpenfile As String = String.Empty

    ''' <summary>
    ''' True while values are pushed into the controls, so their change events store and redraw
    ''' nothing. It starts True for the designer code and is cleared at the end of New.
    ''' </summary>
    Private _isInitialize As Boolean = True

    ''' <summary>
    ''' True while a text box value is moved onto its scroll bar, so the bar does not write its
    ''' rounded value back into the text.
    ''' </summary>
    Private _isSyncingText As Boolean = False

    ''' <summary>
    ''' True while a graph is drawn from this form.
    ''' </summary>
    Private _isDrawing As Boolean = False

    ''' <summary>
    ''' Text boxes typed into since their value was last taken, so that leaving a box that was
    ''' not edited stores and redraws nothing.
    ''' </summary>
    Private ReadOnly _editedBoxes As New HashSet(Of Control)

    ' Each scroll bar with the text box that shows its value and the factor between them. The
    ' factors are those of ABT.Item2UI and ABT.UI2Item.
    Private _scrollBars() As HScrollBar
    Private _scrollTexts() As TextBox
    Private _scrollRates() As Integer

    Public Sub New()
        InitializeComponent()

        _scrollBars = New HScrollBar() {HScrollBar0, HScrollBar1, HScrollBar2, HScrollBar3, HScrollBar4,
                                        HScrollBar5, HScrollBar6, HScrollBar7, HScrollBar8,
                                        HScrollBar9, HScrollBar10, HScrollBar14,
                                        HScrollBar11, HScroll3, HScrollBar12, HScrollBar13}
        _scrollTexts = New TextBox() {Text_0, Text_1, Text_2, Text_3, Text_4,
                                      Text_5, Text_6, Text_7, Text_8,
                                      Text_ParamUserKeisuA, Text_ParamOffset, Text_BackGround,
                                      Text_XJiku, Text_Ans1, Text_S1, Text_S2}
        _scrollRates = New Integer() {1, 1, 1, 1, 1,
                                      1000, 1000, 1000, 1000,
                                      10, 10, 1,
                                      1, 1, 1, 1}
        _isInitialize = False
    End Sub

    Private Sub ABTForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        InitializeABTForm()
    End Sub

    Private Sub ABTForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ABT.UI2Item()
    End Sub

    ''' <summary>
    ''' Sets the ranges and lists from the loaded file, shows the stored settings, and draws the
    ''' calibration graph of the selected ensemble with the placeholder water-quality profile.
    ''' </summary>
    Public Sub InitializeABTForm()
        _isInitialize = True
        Try
            Dim ensMax As Integer = Math.Max(1, Pblc.TotalEnsNum)
            For Each bar As HScrollBar In New HScrollBar() {HScroll3, HScrollBar12, HScrollBar13}
                bar.Minimum = 1
                bar.Maximum = ensMax
            Next

            ' The series lists offer the cells of the loaded file.
            Dim cellCount As Integer = 0
            If Pblc.finalData IsNot Nothing Then cellCount = Pblc.finalData.NumberCell
            For Each combo As ComboBox In New ComboBox() {Combo_S1, Combo_S2, Combo_S3}
                combo.Items.Clear()
                For i As Integer = 1 To cellCount
                    combo.Items.Add(i.ToString())
                Next
            Next

            ABT.Item2UI()

            With Pblc.AbtFormInfo
                SelectComboIndex(Combo_S1, .Calibration_Series_Series1_SelectKansokusoIndex)
                SelectComboIndex(Combo_S2, .Calibration_Series_Series2_SelectKansokusoIndex)
                SelectComboIndex(Combo_S3, .Calibration_Series_Series3_SelectKansokusoIndex)
                Radio_M1.Checked = (.Calibration_Multi_Radio_SelectCal = SelectAbtMultiCal.CAL1)
                Radio_M2.Checked = (.Calibration_Multi_Radio_SelectCal = SelectAbtMultiCal.CAL2)
                Radio_M3.Checked = (.Calibration_Multi_Radio_SelectCal = SelectAbtMultiCal.CAL3)

                ' With no range stored, the series range is the whole file.
                If .Calibration_Series_Ensemble_Begin < 1 Then Text_S1.Text = "1"
                If .Calibration_Series_Ensemble_End < 1 Then Text_S2.Text = ensMax.ToString()
            End With

            If Not String.IsNullOrEmpty(Pblc.LoadFilePath) Then
                Text_AdcpFileName.Text = Path.GetFileName(Pblc.LoadFilePath)
            End If
            If String.IsNullOrWhiteSpace(Text_Ans1.Text) Then Text_Ans1.Text = HScroll3.Value.ToString()
            ABT.SetTextValueToHScrollBarScroll(Text_S1, HScrollBar12)
            ABT.SetTextValueToHScrollBarScroll(Text_S2, HScrollBar13)
            ABT.SetTextValueToHScrollBarScroll(Text_Ans1, HScroll3)

            If 0 <= Pblc.SelectAbtConfigTab AndAlso Pblc.SelectAbtConfigTab < TabControl_ABT.TabCount Then
                TabControl_ABT.SelectedIndex = Pblc.SelectAbtConfigTab
            End If

            ABT.UI2Item()
            ABT.CaliStart = Pblc.AbtFormInfo.Calibration_Series_Ensemble_Begin
            ABT.CaliEnd = Pblc.AbtFormInfo.Calibration_Series_Ensemble_End
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isInitialize = False
        End Try

        If Pblc.TotalEnsNum <= 0 Then Return

        _isDrawing = True
        Try
            ABTGraph_main.アンサンブル選択()
            ABTcalc.DrawInitialGraph()
            ABTGraph_main.Graph_ABT(mdlData.pData, mdlData.wPara, mdlData.pConf, CInt(Text_Ans1.Text))
            If TabControl_ABT.SelectedIndex <> 0 Then ABT.RedrawActiveABTGraph()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isDrawing = False
        End Try
    End Sub

    Private Shared Sub SelectComboIndex(combo As ComboBox, index As Integer)
        If 0 <= index AndAlso index < combo.Items.Count Then
            combo.SelectedIndex = index
        ElseIf 0 < combo.Items.Count Then
            combo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Stores the form into the settings and redraws the graph of the selected tab.
    ''' </summary>
    Private Sub ApplyChange(Optional isEnsembleChanged As Boolean = False)
        If _isInitialize OrElse _isDrawing Then Return

        ABT.UI2Item()
        ABT.CaliStart = Pblc.AbtFormInfo.Calibration_Series_Ensemble_Begin
        ABT.CaliEnd = Pblc.AbtFormInfo.Calibration_Series_Ensemble_End

        If Pblc.TotalEnsNum <= 0 Then Return
        _isDrawing = True
        Try
            If isEnsembleChanged Then ABTGraph_main.アンサンブル選択()
            ABT.RedrawActiveABTGraph()
        Finally
            _isDrawing = False
        End Try
    End Sub

#Region "Scroll bars and their text boxes"

    Private Sub ScrollBar_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar0.ValueChanged, HScrollBar1.ValueChanged, HScrollBar2.ValueChanged, HScrollBar3.ValueChanged, HScrollBar4.ValueChanged, HScrollBar5.ValueChanged, HScrollBar6.ValueChanged, HScrollBar7.ValueChanged, HScrollBar8.ValueChanged, HScrollBar9.ValueChanged, HScrollBar10.ValueChanged, HScrollBar14.ValueChanged, HScrollBar11.ValueChanged, HScroll3.ValueChanged, HScrollBar12.ValueChanged, HScrollBar13.ValueChanged
        ' The designer code sets the bars before the pairing arrays exist.
        If _scrollBars Is Nothing OrElse _isInitialize OrElse _isSyncingText Then Return
        Dim i As Integer = Array.IndexOf(_scrollBars, sender)
        If i < 0 Then Return
        _scrollTexts(i).Text = (_scrollBars(i).Value / _scrollRates(i)).ToString()
        _editedBoxes.Remove(_scrollTexts(i))
    End Sub

    ''' <summary>
    ''' The value is stored and the graph redrawn once the bar has stopped moving.
    ''' </summary>
    Private Sub ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrollBar0.Scroll, HScrollBar1.Scroll, HScrollBar2.Scroll, HScrollBar3.Scroll, HScrollBar4.Scroll, HScrollBar5.Scroll, HScrollBar6.Scroll, HScrollBar7.Scroll, HScrollBar8.Scroll, HScrollBar9.Scroll, HScrollBar10.Scroll, HScrollBar14.Scroll, HScrollBar11.Scroll, HScroll3.Scroll, HScrollBar12.Scroll, HScrollBar13.Scroll
        If e.Type <> ScrollEventType.EndScroll Then Return
        ApplyChange(sender Is HScroll3)
    End Sub

    Private Sub ScrollText_Validated(sender As Object, e As EventArgs) Handles Text_0.Validated, Text_1.Validated, Text_2.Validated, Text_3.Validated, Text_4.Validated, Text_5.Validated, Text_6.Validated, Text_7.Validated, Text_8.Validated, Text_ParamUserKeisuA.Validated, Text_ParamOffset.Validated, Text_BackGround.Validated, Text_XJiku.Validated, Text_Ans1.Validated, Text_S1.Validated, Text_S2.Validated
        If _scrollTexts Is Nothing OrElse Not _editedBoxes.Remove(DirectCast(sender, Control)) Then Return
        Dim i As Integer = Array.IndexOf(_scrollTexts, sender)
        If i < 0 Then Return

        ' The settings take the bar's value, so the typed value is moved onto the bar first.
        _isSyncingText = True
        Try
            ABT.SetTextValueToHScrollBarScroll(_scrollTexts(i), _scrollBars(i), _scrollRates(i))
        Finally
            _isSyncingText = False
        End Try
        ApplyChange(sender Is Text_Ans1)
    End Sub

#End Region

#Region "Other settings"

    Private Sub Setting_Changed(sender As Object, e As EventArgs) Handles Check_B1.CheckedChanged, Check_B2.CheckedChanged, Check_B3.CheckedChanged, Check_B4.CheckedChanged, Check_Ave.CheckedChanged, Check_XJikuJido.CheckedChanged, CheckBox_UseWqCommand.CheckedChanged, Combo_S1.SelectedIndexChanged, Combo_S2.SelectedIndexChanged, Combo_S3.SelectedIndexChanged
        ApplyChange()
    End Sub

    Private Sub SettingText_Validated(sender As Object, e As EventArgs) Handles Text_mountDep.Validated, Text_bottomDep.Validated, Text_format1.Validated, Text_format2.Validated, Text_format3.Validated, Text_format4.Validated, Text_format5.Validated, Text_tsformat1.Validated, Text_tsformat2.Validated, Text_tsformat3.Validated, Text_tsformat4.Validated, Text_tsformat5.Validated, Text_M1.Validated, Text_M2.Validated, Text_M3.Validated
        If Not _editedBoxes.Remove(DirectCast(sender, Control)) Then Return
        ApplyChange()
    End Sub

    Private Sub EditText_TextChanged(sender As Object, e As EventArgs) Handles Text_0.TextChanged, Text_1.TextChanged, Text_2.TextChanged, Text_3.TextChanged, Text_4.TextChanged, Text_5.TextChanged, Text_6.TextChanged, Text_7.TextChanged, Text_8.TextChanged, Text_ParamUserKeisuA.TextChanged, Text_ParamOffset.TextChanged, Text_BackGround.TextChanged, Text_XJiku.TextChanged, Text_Ans1.TextChanged, Text_S1.TextChanged, Text_S2.TextChanged, Text_mountDep.TextChanged, Text_bottomDep.TextChanged, Text_format1.TextChanged, Text_format2.TextChanged, Text_format3.TextChanged, Text_format4.TextChanged, Text_format5.TextChanged, Text_tsformat1.TextChanged, Text_tsformat2.TextChanged, Text_tsformat3.TextChanged, Text_tsformat4.TextChanged, Text_tsformat5.TextChanged, Text_M1.TextChanged, Text_M2.TextChanged, Text_M3.TextChanged, Text_Time0.TextChanged, Text_Time1.TextChanged, Text_Time2.TextChanged, Text_Time3.TextChanged
        ' Values that this form and the ABT routines put into the boxes are not edits.
        If _editedBoxes Is Nothing OrElse _isInitialize OrElse _isDrawing OrElse _isSyncingText Then Return
        _editedBoxes.Add(DirectCast(sender, Control))
    End Sub

    ''' <summary>
    ''' The mount depth applies to an upward-looking sensor and the maximum range to a
    ''' downward-looking one, as in ABT.Item2UI.
    ''' </summary>
    Private Sub SensorDirection_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_sensorUP.CheckedChanged, Radio_sensorDW.CheckedChanged
        If Not DirectCast(sender, RadioButton).Checked Then Return
        Text_mountDep.Enabled = Radio_sensorUP.Checked
        Text_bottomDep.Enabled = Radio_sensorDW.Checked
        ApplyChange()
    End Sub

    Private Sub MultiSelect_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_M1.CheckedChanged, Radio_M2.CheckedChanged, Radio_M3.CheckedChanged
        If Not DirectCast(sender, RadioButton).Checked Then Return
        ApplyChange()
    End Sub

    Private Sub TabControl_ABT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_ABT.SelectedIndexChanged
        Pblc.SelectAbtConfigTab = TabControl_ABT.SelectedIndex
        ApplyChange()
    End Sub

    ''' <summary>
    ''' A sampling time finds the ensemble recorded at that time: the single-profile ensemble for
    ''' the first box, the profile's ensemble for the others.
    ''' </summary>
    Private Sub TimeText_Validated(sender As Object, e As EventArgs) Handles Text_Time0.Validated, Text_Time1.Validated, Text_Time2.Validated, Text_Time3.Validated
        Dim timeBox As TextBox = DirectCast(sender, TextBox)
        If Not _editedBoxes.Remove(timeBox) Then Return
        Dim sampled As DateTime
        If 0 < Pblc.TotalEnsNum AndAlso DateTime.TryParse(timeBox.Text, sampled) Then
            Dim ens As Integer = 0
            ABT.seachAnsamble(sampled.Year, sampled.Month, sampled.Day, sampled.Hour, sampled.Minute, sampled.Second, ens)
            If 0 < ens Then
                _isSyncingText = True
                Try
                    If timeBox Is Text_Time0 Then
                        Text_Ans1.Text = ens.ToString()
                        ABT.SetTextValueToHScrollBarScroll(Text_Ans1, HScroll3)
                    ElseIf timeBox Is Text_Time1 Then
                        Text_M1.Text = ens.ToString()
                    ElseIf timeBox Is Text_Time2 Then
                        Text_M2.Text = ens.ToString()
                    Else
                        Text_M3.Text = ens.ToString()
                    End If
                Finally
                    _isSyncingText = False
                End Try
            End If
        End If
        ApplyChange(timeBox Is Text_Time0)
    End Sub

    Private Sub NumericUpDown_turb_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_turb1.ValueChanged, NumericUpDown_turb2.ValueChanged, NumericUpDown_turb3.ValueChanged
        If _isInitialize OrElse _isDrawing OrElse Pblc.TotalEnsNum <= 0 Then Return

        ' The profile graph takes its axis maximum from this box; it is redrawn without
        ' recomputing the axis, which would replace the value entered.
        Dim index As Integer = If(sender Is NumericUpDown_turb1, 1, If(sender Is NumericUpDown_turb2, 2, 3))
        Dim ensBox As TextBox = New TextBox() {Text_M1, Text_M2, Text_M3}(index - 1)
        _isDrawing = True
        Try
            ABTcalc.ABT_1dataOutput(mdlData.pConf, mdlData.pData, CLng(ensBox.Text))
            ABTGraph_multi.Multi_Graph_ABT(mdlData.pData, mdlData.wPara, mdlData.pConf, index)
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isDrawing = False
        End Try
    End Sub

#End Region

#Region "Files"

    Private Sub Button_ReadCal_Click(sender As Object, e As EventArgs) Handles Button_ReadCal.Click
        Dim isRead As Boolean
        _isInitialize = True
        Try
            isRead = ABT.Read_CalFile()
        Finally
            _isInitialize = False
        End Try
        If isRead Then ApplyChange()
    End Sub

    Private Sub Button_SaveCal_Click(sender As Object, e As EventArgs) Handles Button_SaveCal.Click
        Using dialog As New SaveFileDialog
            dialog.Filter = My.Resources.TEXT_FILTER_ABTCALIFILE
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                ABT.UI2Item()
                ABT.AbtCaliFileSave(dialog.FileName)
                My_CalOpenfile = dialog.FileName
                Text_CalFileName.Text = Path.GetFileName(dialog.FileName)
                ABT.UI2Item()
            Catch ex As Exception
                myFnc.WriteLog(ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes the calibration result of the selected ensemble, as last computed for the graphs.
    ''' </summary>
    Private Sub Button_SaveResult_Click(sender As Object, e As EventArgs) Handles Button_SaveResult.Click
        Using dialog As New SaveFileDialog
            dialog.Title = My.Resources.TEXT_TITLE_MESSAGEBOX_SAVEABTCALRESULT
            dialog.Filter = My.Resources.TEXT_FILTER_ABTCALRESULTFILE
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                ABT.UI2Item()
                ABT.AbtCalResultFileSave(dialog.FileName)
            Catch ex As Exception
                myFnc.WriteLog(ex)
            End Try
        End Using
    End Sub

    Private Sub Button_SelectDetail_Click(sender As Object, e As EventArgs) Handles Button_SelectDetail.Click
        If Not ABT.SelectWaterFile(0) Then Return

        Text_SuishitsuFilePath.Text = Pblc.My_Turbidityfile(0)
        ABT.UI2Item()
        _isDrawing = True
        Try
            ABTGraph_main.DrawGraph()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isDrawing = False
        End Try
    End Sub

    Private Sub Button_SelectMulti_Click(sender As Object, e As EventArgs) Handles Button_SelectMulti1.Click, Button_SelectMulti2.Click, Button_SelectMulti3.Click
        Dim index As Integer = If(sender Is Button_SelectMulti1, 1, If(sender Is Button_SelectMulti2, 2, 3))
        If Not ABT.SelectWaterFile(index) Then Return

        Dim pathBox As TextBox = New TextBox() {Text_M4, Text_M5, Text_M6}(index - 1)
        pathBox.Text = Pblc.My_Turbidityfile(index)
        ABT.UI2Item()
        _isDrawing = True
        Try
            ABTGraph_multi.Multi_drawGraph(index)
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isDrawing = False
        End Try
    End Sub

    Private Sub Button_SelectSeries_Click(sender As Object, e As EventArgs) Handles Button_SelectSeries1.Click, Button_SelectSeries2.Click, Button_SelectSeries3.Click
        ' Series 1 to 3 are water-quality files 4 to 6.
        Dim fileType As Integer = If(sender Is Button_SelectSeries1, 4, If(sender Is Button_SelectSeries2, 5, 6))
        If Not ABT.SelectWaterFile(fileType) Then Return

        ABT.UI2Item()
        _isDrawing = True
        Try
            ABTGraph_TS.TS_drawGraph(fileType)
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isDrawing = False
        End Try
    End Sub

#End Region

End Class
