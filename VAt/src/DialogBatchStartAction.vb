''' <summary>
''' Copies three checkbox states between the batch-start dialog and the shared initial-settings
''' record: GetInitializeSettingsPattern loads the dialog from the record, and
''' SetInitializeSettingsPattern writes the dialog back to it. DisplayBatchTargetCount counts the
''' checked rows in the main form's file list and shows that number on the dialog.
''' </summary>
Public Module DialogBatchStartAction

    Public Sub GetInitializeSettingsPattern()
        My.Forms.DialogBatchStart.CheckBox_SettingsLock.Checked = Pblc.InitialSettingsFormInfo.SettingsLock
        My.Forms.DialogBatchStart.CheckBox_DepthAutoJudgement.Checked = Pblc.InitialSettingsFormInfo.DepthAutoJudgement
        My.Forms.DialogBatchStart.CheckBox_LayerThicknessFixed.Checked = Pblc.InitialSettingsFormInfo.LayerThicknessFixed
    End Sub

    Public Sub SetInitializeSettingsPattern()
        Pblc.InitialSettingsFormInfo.SettingsLock = My.Forms.DialogBatchStart.CheckBox_SettingsLock.Checked
        Pblc.InitialSettingsFormInfo.DepthAutoJudgement = My.Forms.DialogBatchStart.CheckBox_DepthAutoJudgement.Checked
        Pblc.InitialSettingsFormInfo.LayerThicknessFixed = My.Forms.DialogBatchStart.CheckBox_LayerThicknessFixed.Checked
    End Sub

    ''' <summary>
    ''' チェックした項目数を表示するラベル
    ''' </summary>
    Public Sub DisplayBatchTargetCount()
        Dim BatchCount As Integer = 0
        With My.Forms._MainForm.DataGridView_FileList
            For i As Integer = 0 To .RowCount - 1
                ' Column 0 holds the check state, and Convert.ToBoolean turns an empty (Nothing)
                ' cell into False, so unset rows are not counted.
                If Convert.ToBoolean(.Item(0, i).Value) Then BatchCount += 1
            Next
        End With
        ' The "0" format gives a whole number, so 0 checked rows shows "0" and 12 shows "12".
        My.Forms.DialogBatchStart.Label_BatchCount.Text = String.Format("{0:0}", BatchCount)
    End Sub
End Module
