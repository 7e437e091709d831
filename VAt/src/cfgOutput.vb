''' <summary>
''' Lets the user pick which picture types to output and the image format, editing the shared
''' settings object Pblc.PictureOutputInfo directly. On load, Item2UI copies the settings into the
''' check boxes and radio buttons while _isWorking is raised. Afterwards each wired change handler
''' calls UI2Item, which copies every control back, so the settings object follows the form as the
''' user edits. The save button syncs once more, writes the settings to
''' Pblc.InfPictureOutputFormPath through myFnc.Item2File, closes the form and brings the main form
''' forward.
''' </summary>
Public Class cfgOutput

    ''' <summary>
    ''' Raised while code fills the controls, so that the CheckedChanged handlers return early
    ''' instead of writing half-loaded control states back into the settings.
    ''' </summary>
    Private _isWorking As Boolean = False

    ''' <summary>
    ''' The value the next toggle click applies to every check box. It starts False, so the first
    ''' click unchecks all boxes and the second checks them.
    ''' </summary>
    Private _allCheck As Boolean = False

    Private Sub OutputConfigForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Setting Checked in Item2UI fires the change handlers, and this flag keeps them from
        ' running UI2Item while the controls are still partly filled.
        _isWorking = True
        Try
            Item2UI()
        Finally
            _isWorking = False
        End Try

    End Sub


    Private Sub Button_CheckChange_Click(sender As Object, e As EventArgs) Handles Button_CheckChange.Click
        ' Each box that changes and has a handler runs UI2Item on its own, because _isWorking is
        ' not raised here, so the settings are updated box by box.
        ChangeCheckBoxChecked(Me.GroupBox_OutputData, _allCheck)

        ' Flipped after applying, so clicks alternate: False (uncheck all), then True (check
        ' enabled boxes), then False again.
        _allCheck = Not _allCheck
    End Sub

    ''' <summary>
    ''' Every handler follows the same pattern: it ignores changes made during loading and otherwise
    ''' copies the whole form, not just the sender, into the settings.
    ''' </summary>
    Private Sub CheckBox_ConteHoppo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConN.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_ConteToho_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConE.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_ConteRyusoku_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConMag.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_ConteHansha_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConSW.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_ConteAbt_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConVertical.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_Track_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConErr.CheckedChanged, CheckBox_VecTrack.CheckedChanged, CheckBox_VecTimeseries.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub


    Private Sub CheckBox_Graph_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ConPg.CheckedChanged, CheckBox_ConEI.CheckedChanged, CheckBox_ConCor.CheckedChanged, CheckBox_ConAbt.CheckedChanged, CheckBox_ConFlux.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_AbtMesh_CheckedChanged(sender As Object, e As EventArgs)
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub CheckBox_IdoKeido_CheckedChanged(sender As Object, e As EventArgs)
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    ''' <summary>
    ''' In WinForms, selecting a radio button also unchecks its partner, so two handlers may run
    ''' UI2Item in turn; both copy the same final state.
    ''' </summary>
    Private Sub RadioButton_Bmp_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Bmp.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub RadioButton_Png_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Png.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub RadioButton_Jpeg_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Jpeg.CheckedChanged
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub RadioButton_XKyori_CheckedChanged(sender As Object, e As EventArgs)
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    Private Sub RadioButton_XJikan_CheckedChanged(sender As Object, e As EventArgs)
        If _isWorking Then
            Return
        End If

        UI2Item()
    End Sub

    ''' <summary>
    ''' UI2Item runs first so that controls without a change handler, such as CheckBox_ConFluxFloat,
    ''' are still captured before the settings are written to file.
    ''' </summary>
    Private Sub Button_Hozon_Click(sender As Object, e As EventArgs) Handles Button_Hozon.Click
        UI2Item() ' Update PictureOutputInfo

        myFnc.Item2File(Pblc.InfPictureOutputFormPath, Pblc.PictureOutputInfo)

        Me.Close()
        My.Forms._MainForm.Activate()
    End Sub


    ''' <summary>
    ''' Copies the settings into the controls; callers must raise _isWorking so the resulting
    ''' CheckedChanged events do not write back.
    ''' </summary>
    Private Sub Item2UI()

        With Pblc.PictureOutputInfo
            Me.CheckBox_ConN.Checked = .IsSelectOutputConN
            Me.CheckBox_ConE.Checked = .IsSelectOutputConE
            Me.CheckBox_ConMag.Checked = .IsSelectOutputConMag
            Me.CheckBox_ConSW.Checked = .IsSelectOutputConSw
            Me.CheckBox_ConVertical.Checked = .IsSelectOutputConVertical
            Me.CheckBox_ConErr.Checked = .IsSelectOutputConErr
            Me.CheckBox_ConPg.Checked = .IsSelectOutputConPg
            Me.CheckBox_ConCor.Checked = .IsSelectOutputConCor
            Me.CheckBox_ConEI.Checked = .IsSelectOutputConEI
            Me.CheckBox_ConAbt.Checked = .IsSelectOutputConAbt
            Me.CheckBox_ConFlux.Checked = .IsSelectOutputConFlux
            Me.CheckBox_ConFluxFloat.Checked = .IsSelectOutputConFluxFloat

            Me.CheckBox_VecTrack.Checked = .IsSelectOutputVecTrack
            Me.CheckBox_VecTimeseries.Checked = .IsSelectOutputVecTimeseries

            ' If OutputExtention is none of the three listed values, no radio button is set and
            ' the designer's default selection stays.
            Select Case .OutputExtention
                Case OutputFileExtentionType.BMP
                    Me.RadioButton_Bmp.Checked = True
                Case OutputFileExtentionType.JPG
                    Me.RadioButton_Jpeg.Checked = True
                Case OutputFileExtentionType.PNG
                    Me.RadioButton_Png.Checked = True
            End Select
        End With

    End Sub


    ''' <summary>
    ''' Overwrites every field of the shared settings object from the current control states, so it
    ''' is safe to call repeatedly with the same result.
    ''' </summary>
    Private Sub UI2Item()

        With Pblc.PictureOutputInfo
            .IsSelectOutputConN = Me.CheckBox_ConN.Checked
            .IsSelectOutputConE = Me.CheckBox_ConE.Checked
            .IsSelectOutputConMag = Me.CheckBox_ConMag.Checked
            .IsSelectOutputConSw = Me.CheckBox_ConSW.Checked
            .IsSelectOutputConVertical = Me.CheckBox_ConVertical.Checked
            .IsSelectOutputConErr = Me.CheckBox_ConErr.Checked
            .IsSelectOutputConPg = Me.CheckBox_ConPg.Checked
            .IsSelectOutputConCor = Me.CheckBox_ConCor.Checked
            .IsSelectOutputConEI = Me.CheckBox_ConEI.Checked
            .IsSelectOutputConAbt = Me.CheckBox_ConAbt.Checked
            .IsSelectOutputConFlux = Me.CheckBox_ConFlux.Checked
            .IsSelectOutputConFluxFloat = Me.CheckBox_ConFluxFloat.Checked

            .IsSelectOutputVecTrack = Me.CheckBox_VecTrack.Checked
            .IsSelectOutputVecTimeseries = Me.CheckBox_VecTimeseries.Checked

            ' Select Case True takes the first checked radio button in BMP, PNG, JPG order; if
            ' none is checked, OutputExtention keeps its previous value.
            Select Case True
                Case Me.RadioButton_Bmp.Checked
                    .OutputExtention = OutputFileExtentionType.BMP
                Case Me.RadioButton_Png.Checked
                    .OutputExtention = OutputFileExtentionType.PNG
                Case Me.RadioButton_Jpeg.Checked
                    .OutputExtention = OutputFileExtentionType.JPG
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Walks the control tree below baseControl and sets each check box to check, so boxes nested
    ''' inside panels or inner group boxes are reached as well.
    ''' </summary>
    Private Sub ChangeCheckBoxChecked(ByVal baseControl As Control, ByVal check As Boolean)
        Dim c As CheckBox = Nothing

        For Each item As Control In baseControl.Controls
            ' Recurses into containers first, then still tests the container itself, since a
            ' control with children is not skipped.
            If item.HasChildren Then
                ChangeCheckBoxChecked(item, check)
            End If

            If TypeOf item Is CheckBox Then
                c = CType(item, CheckBox)
                ' Disabled boxes can be cleared but never ticked: with check True only enabled
                ' boxes change, and with check False every box is unchecked.
                If c.Enabled OrElse Not check Then
                    c.Checked = check
                End If
            End If
        Next
    End Sub

End Class
