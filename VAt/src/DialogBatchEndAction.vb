''' <summary>
''' Keeps the output checkboxes on the DialogBatchEnd form in step with the picture output settings
''' held in Pblc.PictureOutputInfo. One routine copies each setting's selection flag into the
''' matching box's Enabled state. The other then copies each box's Enabled state into its Checked
''' state, so the two must run in that order to reflect the current settings. Both act on the
''' default form instance reached through My.Forms, which Visual Basic creates on first access if
''' none exists.
''' </summary>
Public Module DialogBatchEndAction
    ''' <summary>
    ''' チェックボックスの有効・無効
    ''' </summary>
    Public Sub ChangePictureSelectCheckBoxEnabled()
        ' Each box is enabled only when its output setting is selected. Checked is left alone
        ' here, so a box disabled here keeps any tick until ChangePictureSelectCheckBoxChecked
        ' runs.
        With Pblc.PictureOutputInfo

            ' Each of the fourteen assignments pairs one box with exactly one flag, so adding an
            ' output type means adding a line here and a matching line in
            ' ChangePictureSelectCheckBoxChecked.
            My.Forms.DialogBatchEnd.CheckBox_ConteN.Enabled = .IsSelectOutputConN
            My.Forms.DialogBatchEnd.CheckBox_ConteE.Enabled = .IsSelectOutputConE
            My.Forms.DialogBatchEnd.CheckBox_ConteMag.Enabled = .IsSelectOutputConMag
            My.Forms.DialogBatchEnd.CheckBox_ConteSW.Enabled = .IsSelectOutputConSw
            My.Forms.DialogBatchEnd.CheckBox_ConteVertical.Enabled = .IsSelectOutputConVertical
            My.Forms.DialogBatchEnd.CheckBox_ConteErr.Enabled = .IsSelectOutputConErr
            My.Forms.DialogBatchEnd.CheckBox_ContePg.Enabled = .IsSelectOutputConPg
            My.Forms.DialogBatchEnd.CheckBox_ConteCor.Enabled = .IsSelectOutputConCor
            My.Forms.DialogBatchEnd.CheckBox_ConteEI.Enabled = .IsSelectOutputConEI
            My.Forms.DialogBatchEnd.CheckBox_ConteAbt.Enabled = .IsSelectOutputConAbt
            My.Forms.DialogBatchEnd.CheckBox_ConteFlux.Enabled = .IsSelectOutputConFlux
            My.Forms.DialogBatchEnd.CheckBox_ConteFluxFloat.Enabled = .IsSelectOutputConFluxFloat
            ' The two vector boxes take their flags from the IsSelectOutputVec settings rather
            ' than the IsSelectOutputCon ones used by the boxes above.
            My.Forms.DialogBatchEnd.CheckBox_VectorTrack.Enabled = .IsSelectOutputVecTrack
            My.Forms.DialogBatchEnd.CheckBox_VectorTimeseries.Enabled = .IsSelectOutputVecTimeseries

        End With
    End Sub

    ''' <summary>
    ''' Ticks every enabled box and clears every disabled one, discarding any ticks the user set. It
    ''' reads Enabled, so call it after ChangePictureSelectCheckBoxEnabled, or the ticks follow the
    ''' previous settings.
    ''' </summary>
    Public Sub ChangePictureSelectCheckBoxChecked()
        ' For example, if IsSelectOutputConN is False, the earlier routine disabled the N box, so
        ' this line clears its tick even if the user had set one.
        My.Forms.DialogBatchEnd.CheckBox_ConteN.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteN.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteE.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteE.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteMag.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteMag.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteSW.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteSW.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteVertical.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteVertical.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteErr.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteErr.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ContePg.Checked = My.Forms.DialogBatchEnd.CheckBox_ContePg.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteCor.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteCor.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteEI.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteEI.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteAbt.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteAbt.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteFlux.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteFlux.Enabled
        My.Forms.DialogBatchEnd.CheckBox_ConteFluxFloat.Checked = My.Forms.DialogBatchEnd.CheckBox_ConteFluxFloat.Enabled
        My.Forms.DialogBatchEnd.CheckBox_VectorTrack.Checked = My.Forms.DialogBatchEnd.CheckBox_VectorTrack.Enabled
        ' Any box on the form that is missing from this list keeps whatever tick it had before.
        My.Forms.DialogBatchEnd.CheckBox_VectorTimeseries.Checked = My.Forms.DialogBatchEnd.CheckBox_VectorTimeseries.Enabled
    End Sub

End Module
