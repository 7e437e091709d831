Public Class Noise_removal

    ''' <summary>
    ''' True while the classNoise routines fill the window, so the track-bar handlers leave the
    ''' counts those routines write alone.
    ''' </summary>
    Private _isAnalysing As Boolean = False

    ''' <summary>
    ''' The draggable limit line that SelectBarVelFilterForm draws over the maximum-velocity graph.
    ''' </summary>
    Private _velFilterForm As SelectBarVelFilterForm = Nothing

    Private Sub Noise_removal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Nothing to analyse until a file is loaded.
        If Pblc.TotalEnsNum <= 0 Then Return

        _isAnalysing = True
        Dim isAnalysed As Boolean = False
        Try
            ' The analyses count against the main window's noise thresholds, as the noise filter
            ' applied them (the final processing clears the limits it kept on the data).
            finalData.S_hold = CInt(cfg2.valfilterMaxVel)
            finalData.ErrorHold = cfg2.valfilterErrorVel
            finalData.PG4 = cfg2.valfilterPG4
            finalData.filter_corri = CInt(cfg2.valfilterCorri)

            ' Each analysis builds its histogram, then its processing routine draws the graph and
            ' fills the limit, statistics and removed-count boxes.
            classNoise.最大流速ノイズ解析()
            classNoise.最大流速ノイズ処理()
            classNoise.エラー流速ノイズ解析()
            classNoise.エラー流速ノイズ処理()
            classNoise.コリレーションノイズ解析()
            classNoise.コリレーションノイズ処理()
            classNoise.PG4ノイズ解析()
            classNoise.PG4ノイズ処理()
            classNoise.CalculateTotalNoiseCount()
            isAnalysed = True
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
        Try
            ' Also fills the mean-direction box.
            classNoise.平均流向最大流速の計算()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        Finally
            _isAnalysing = False
        End Try

        ZedGraph_VelMag.Invalidate()
        ZedGraph_VelErr.Invalidate()
        ZedGraph_Corri.Invalidate()
        ZedGraph_PG14.Invalidate()
        If Not isAnalysed Then Return

        ' The limit line lies over the maximum-velocity graph, and its coordinates are that
        ' graph's chart area, so the bar form takes the graph's screen location and size. The bar
        ' form is see-through only where the window system composes transparent windows
        ' (Windows); elsewhere it would hide the graph, and the track bar sets the limit alone.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return
        _velFilterForm = New SelectBarVelFilterForm
        _velFilterForm.Owner = Me
        PlaceVelocityFilterBar()
        _velFilterForm.Show()
    End Sub

    Private Sub PlaceVelocityFilterBar()
        If _velFilterForm Is Nothing OrElse _velFilterForm.IsDisposed Then Return
        _velFilterForm.Location = ZedGraph_VelMag.PointToScreen(New Point(0, 0))
        _velFilterForm.Size = ZedGraph_VelMag.Size
    End Sub

    Private Sub Noise_removal_Move(sender As Object, e As EventArgs) Handles Me.Move
        PlaceVelocityFilterBar()
    End Sub

    Private Sub Noise_removal_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If _velFilterForm IsNot Nothing AndAlso Not _velFilterForm.IsDisposed Then
            _velFilterForm.Close()
        End If
        _velFilterForm = Nothing
    End Sub

    ''' <summary>
    ''' Moving the bar (or dragging the limit line, which moves the bar) shows the limit and how
    ''' many samples at or above it would be removed.
    ''' </summary>
    Private Sub TrackBar_MaxVel_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar_MaxVel.ValueChanged
        If _isAnalysing OrElse Not Me.Visible Then Return

        Dim limit As Integer = TrackBar_MaxVel.Value
        TextBox_MaxVel.Text = limit.ToString()
        classNoise.CalculateMaxVelocityNoiseRemoveCount(limit)

        If _velFilterForm IsNot Nothing AndAlso Not _velFilterForm.IsDisposed Then
            _velFilterForm.RedrawForm()
        End If
    End Sub

    Private Sub TrackBar_ErrorVel_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar_ErrorVel.ValueChanged
        If _isAnalysing OrElse Not Me.Visible Then Return

        Dim limit As Integer = TrackBar_ErrorVel.Value
        TextBox_ErrorVel.Text = limit.ToString()
        classNoise.CalculateErrorVelocityNoiseRemoveCount(limit)
    End Sub
End Class
