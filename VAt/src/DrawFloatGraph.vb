Public Class DrawFloatGraph

    ''' <summary>
    ''' Window size at the last drawing of the flux graph. The Create routines of
    ''' classDrawFloatGraph record it, and ResizeAction redraws when the window has changed since.
    ''' </summary>
    Public nowSize As Size

    ' Redraws asked for by control events. They run together once the current event, and any
    ' drawing routine that raised it, has returned, because the classDrawFloatGraph routines share
    ' their scale fields and must not run inside one another.
    Private _pendingSelectEns As Boolean = False
    Private _pendingVGraph As Boolean = False
    Private _pendingHGraph As Boolean = False
    Private _pendingAll As Boolean = False
    Private _pendingResize As Boolean = False
    Private _isRedrawQueued As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' The graph routines read these selections as numbers: 6 scale divisions, lines 1 px wide
        ' and markers 6 px across.
        ComboBox1.SelectedItem = "6"
        ComboVLine.SelectedItem = "1"
        ComboVmar.SelectedItem = "6"
        ComboHline.SelectedItem = "1"
        ComboHmar.SelectedItem = "6"
    End Sub

    Private Sub DrawFloatGraph_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The contour redraw draws into these pictures only while this window is open.
        _mdlClicAction.fragVGraph = True
        nowSize = Me.Size

        ' The velocity component shown follows the discharge window's choice.
        If Application.OpenForms.OfType(Of cfgDischarge)().Any Then
            Radio_Zetai.Checked = cfgDischarge.RadioButton_SW_Mag.Checked
            Radio_Tyokou.Checked = cfgDischarge.RadioButton_SW_orthogonal.Checked
        End If
    End Sub

    Private Sub DrawFloatGraph_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The graphs need the discharge calculation.
        If Pblc.IsCalculatedWaterFlux Then
            DrawAllGraphs()
        End If
    End Sub

    Private Sub DrawFloatGraph_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _mdlClicAction.fragVGraph = False
    End Sub

    ''' <summary>
    ''' Draws the flux graph in the form the selected method uses, then the V- and H-graphs, at
    ''' the pictures' present size.
    ''' </summary>
    Private Sub DrawAllGraphs()
        Try
            If Button_kubun.Checked OrElse Button_gaibu.Checked OrElse Button_kubun28ave.Checked Then
                classDrawFloatGraph.CreateFluxFloatContour28_BTdanmen(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
            ElseIf _mdlCalcDischarge.Frag28 Then
                classDrawFloatGraph.CreateFluxFloatContour28(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
            Else
                classDrawFloatGraph.CreateFluxFloatContour(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
            End If
            DrawProfileGraphs()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
        nowSize = Me.Size
    End Sub

    Private Sub DrawProfileGraphs()
        classDrawFloatGraph.CreateVGraph(PictureBox_VGraph.Width, PictureBox_VGraph.Height)
        classDrawFloatGraph.CreateHGraph(PictureBox_HGraph.Width, PictureBox_HGraph.Height)
    End Sub

    ''' <summary>
    ''' Redraws the graphs at the new picture sizes when the window has been resized since they
    ''' were drawn. Nothing is drawn before the first drawing.
    ''' </summary>
    Public Sub ResizeAction()
        If Me.Size = nowSize Then Return
        If PictureBox_FLUXFloat.Image Is Nothing Then Return
        DrawAllGraphs()
    End Sub

    Private Sub DrawFloatGraph_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then Return
        QueueRedraw(resize:=True)
    End Sub

    Private Sub QueueRedraw(Optional selectEns As Boolean = False, Optional vGraph As Boolean = False,
                            Optional hGraph As Boolean = False, Optional all As Boolean = False,
                            Optional resize As Boolean = False)
        If Not Me.IsHandleCreated OrElse Not Me.Visible Then Return

        _pendingSelectEns = _pendingSelectEns OrElse selectEns
        _pendingVGraph = _pendingVGraph OrElse vGraph
        _pendingHGraph = _pendingHGraph OrElse hGraph
        _pendingAll = _pendingAll OrElse all
        _pendingResize = _pendingResize OrElse resize

        If Not _isRedrawQueued Then
            _isRedrawQueued = True
            Me.BeginInvoke(New MethodInvoker(AddressOf RunQueuedRedraw))
        End If
    End Sub

    Private Sub RunQueuedRedraw()
        Dim selectEns As Boolean = _pendingSelectEns
        Dim vGraph As Boolean = _pendingVGraph
        Dim hGraph As Boolean = _pendingHGraph
        Dim all As Boolean = _pendingAll
        Dim resize As Boolean = _pendingResize
        _pendingSelectEns = False
        _pendingVGraph = False
        _pendingHGraph = False
        _pendingAll = False
        _pendingResize = False
        _isRedrawQueued = False

        Try
            If resize Then ResizeAction()
            ' Only graphs drawn once already are redrawn; before that there is nothing to show.
            If PictureBox_FLUXFloat.Image Is Nothing Then Return
            If all Then
                DrawAllGraphs()
                Return
            End If
            If selectEns Then classDrawFloatGraph.selectEnsVGraph()
            If vGraph Then classDrawFloatGraph.CreateVGraph(PictureBox_VGraph.Width, PictureBox_VGraph.Height)
            If hGraph Then classDrawFloatGraph.CreateHGraph(PictureBox_HGraph.Width, PictureBox_HGraph.Height)
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

#Region "Section and layer selection"

    ''' <summary>
    ''' The bar selects the section whose vertical profile the V-graph shows.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar1.ValueChanged
        QueueRedraw(selectEns:=True, vGraph:=True)
    End Sub

    ''' <summary>
    ''' In the section modes the selection line sets the section number directly.
    ''' </summary>
    Private Sub TextBox_Ens_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Ens.TextChanged
        QueueRedraw(vGraph:=True)
    End Sub

    ''' <summary>
    ''' The bar selects the layer that the H-graph shows across the sections.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar1.ValueChanged
        TextBox4.Text = VScrollBar1.Value.ToString()
        QueueRedraw(hGraph:=True)
    End Sub

    Private Sub CheckBox_XjikuKahen_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_XjikuKahen.CheckedChanged
        QueueRedraw(all:=True)
    End Sub

#End Region

#Region "Discharge method"

    ''' <summary>
    ''' The method buttons exclude one another: the calculation and the table writers test them in
    ''' turn and take the first one down.
    ''' </summary>
    Private Sub MethodButton_Click(sender As Object, e As EventArgs) Handles Button_28hou.Click, Button_kubun.Click, Button_kubun28ave.Click, Button_gaibu.Click
        Dim pressed As CheckBox = DirectCast(sender, CheckBox)
        If pressed.Checked Then
            For Each btn As CheckBox In New CheckBox() {Button_28hou, Button_kubun, Button_kubun28ave, Button_gaibu}
                If btn IsNot pressed Then btn.Checked = False
            Next
        End If

        Try
            If Button_kubun.Checked Then
                _mdlCalcDischarge.KubunDanmenBT()
            ElseIf Button_gaibu.Checked Then
                _mdlCalcDischarge.DanmenwariGaibu()
            ElseIf Button_kubun28ave.Checked Then
                _mdlCalcDischarge.KubunDnmen28ave()
            Else
                ' calcDischarge uses the 0.2 / 0.8 cells while Button_28hou is down, and redraws
                ' these graphs.
                cfgDischarge.ReCalculate()
                If _mdlCalcDischarge.Frag28 Then
                    classDrawFloatGraph.CreateFluxFloatContour28(PictureBox_FLUXFloat.Width, PictureBox_FLUXFloat.Height)
                End If
            End If
            DrawProfileGraphs()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try

        Button_TyouhyouOut.Enabled = Button_28hou.Checked OrElse Button_kubun.Checked OrElse Button_kubun28ave.Checked OrElse Button_gaibu.Checked
    End Sub

    ''' <summary>
    ''' Reads a cross-section file; the section buttons are enabled once it is read.
    ''' </summary>
    Private Sub Button_Danmen_Click(sender As Object, e As EventArgs) Handles Button_Danmen.Click
        Try
            _mdlCalcDischarge.Set28_kubunDanmen()
            If _mdlCalcDischarge.Frag28 Then DrawProfileGraphs()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates with the left shore gap of the selected source and redraws the selected
    ''' method.
    ''' </summary>
    Private Sub ButtonCalcAll_Click(sender As Object, e As EventArgs) Handles ButtonCalcAll.Click
        Try
            _mdlCalcDischarge.changeSanganHokan()
            DrawProfileGraphs()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub Button_TyouhyouOut_Click(sender As Object, e As EventArgs) Handles Button_TyouhyouOut.Click
        Dim fpath As String = FileOutputMesh.OutputSingleTFLUX28houData()

        ' Answering Yes opens the folder that holds the written table.
        If MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_INFO_COMPLETEOUTPUT, Environment.NewLine),
                           String.Empty,
                           MessageBoxButtons.YesNo) = DialogResult.Yes Then Process.Start(IO.Path.GetDirectoryName(fpath))
    End Sub

#End Region

#Region "Graph settings"

    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button_VgrapfColor.Click
        Dim btn As Button = DirectCast(sender, Button)
        ColorDialog1.Color = btn.BackColor
        If ColorDialog1.ShowDialog(Me) <> DialogResult.OK Then Return

        ' The graphs take their colours from the buttons' BackColor.
        btn.BackColor = ColorDialog1.Color
        If btn Is Button3 OrElse btn Is Button4 Then
            QueueRedraw(hGraph:=True)
        Else
            QueueRedraw(vGraph:=True)
        End If
    End Sub

    Private Sub VGraphSetting_Changed(sender As Object, e As EventArgs) Handles Check_glidVgraph.CheckedChanged, ComboBox1.SelectedIndexChanged, RadioButton_max.CheckedChanged, RadioButton_vari.CheckedChanged, RadioButton_fix.CheckedChanged, TextBox2.Validated, ComboVLine.SelectedIndexChanged, ComboVmar.SelectedIndexChanged, RadioButton1.CheckedChanged, RadioButton3.CheckedChanged
        QueueRedraw(vGraph:=True)
    End Sub

    Private Sub HGraphSetting_Changed(sender As Object, e As EventArgs) Handles ComboHline.SelectedIndexChanged, ComboHmar.SelectedIndexChanged, RadioButton11.CheckedChanged, RadioButton13.CheckedChanged
        QueueRedraw(hGraph:=True)
    End Sub

#End Region

End Class
