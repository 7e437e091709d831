Option Explicit On

Imports System.IO

''' <summary>
''' The main window's toolbar: the buttons that open the settings and tool windows, the file,
''' batch and picture outputs, cutting a binary file, reading a settings file and the background
''' of the track map; and the output tabs (mesh, vector, sensor), whose choices are stored with
''' MainFormAction.UI2Item and passed to the output settings (cfg4 to cfg6) by GetMainConfig.
''' Changes made by code (loading a file, Item2UI, another window) pass the guards without acting.
''' </summary>
Partial Public Class _MainForm

    ''' <summary>
    ''' True while the batch output runs; a click on its button then asks whether to cancel it.
    ''' </summary>
    Private _isBatchOutputRunning As Boolean = False

    ''' <summary>
    ''' What the next click of each output tab's check-change button sets: as on cfgOutput, the
    ''' first click clears every box, the next ticks them all, and so on.
    ''' </summary>
    Private _meshAllCheck As Boolean = False
    Private _vectorAllCheck As Boolean = False
    Private _sensorAllCheck As Boolean = False

#Region "Settings and tool windows"
    ''' <summary>
    ''' Shows a window of the program beside the main window, or brings it to the front when it is
    ''' already open.
    ''' </summary>
    Private Shared Sub ShowToolWindow(frm As Form, Optional owner As Form = Nothing)
        If frm.Visible Then
            frm.Activate()
        ElseIf owner Is Nothing Then
            frm.Show()
        Else
            frm.Show(owner)
        End If
    End Sub

    Private Sub ToolStripButton_ConterSettings_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ConterSettings.Click
        ShowToolWindow(cfgConterDraw)
    End Sub

    Private Sub ToolStripButton_VectorSettings_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VectorSettings.Click
        ShowToolWindow(cfgVectorDraw)
    End Sub

    Private Sub ToolStripButton_InitSettings_Click(sender As Object, e As EventArgs) Handles ToolStripButton_InitSettings.Click
        ShowToolWindow(cfgInitialSettings)
    End Sub

    Private Sub ToolStripButton_PictureOutputSetting_Click(sender As Object, e As EventArgs) Handles _
        ToolStripButton_PictureOutputSetting.Click, ToolStripButton_SettingsPictureOutput.Click

        ShowToolWindow(cfgOutput)
    End Sub

    Private Sub ToolStripButton_ABTSettings_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ABTSettings.Click
        ShowToolWindow(ABTForm)
    End Sub

    ''' <summary>
    ''' The tide prediction clicks this button after loading its files, as the user does.
    ''' </summary>
    Private Sub ToolStripButton_TimeSeriesTrack_Click(sender As Object, e As EventArgs) Handles ToolStripButton_TimeSeriesTrack.Click
        ShowToolWindow(DrawTSVector)
    End Sub

    ''' <summary>
    ''' The window stays open beside the main window (its own close only hides it); the picture
    ''' output clicks this button to draw the float graph.
    ''' </summary>
    Private Sub ToolStripButton_Discharge_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Discharge.Click
        ShowToolWindow(cfgDischarge)
    End Sub

    Private Sub Button_Analysis_Noise_ShowFilter_Click(sender As Object, e As EventArgs) Handles Button_Analysis_Noise_ShowFilter.Click
        ShowToolWindow(Noise_removal, Me)
    End Sub

    ''' <summary>
    ''' The map window works out its area from this window (its owner), and on OK saves the map
    ''' and draws the track on it here.
    ''' </summary>
    Private Sub ToolStripButton_SelectGoogleMap_Click(sender As Object, e As EventArgs) Handles ToolStripButton_SelectGoogleMap.Click
        ShowToolWindow(form_GoogleMap, Me)
    End Sub

    Private Sub ToolStripButton_Help_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Help.Click
        ShowToolWindow(form_Help)
    End Sub

    Private Sub ToolStripButton_PD0Combine_Click(sender As Object, e As EventArgs) Handles ToolStripButton_PD0Combine.Click
        ShowToolWindow(PD0Combine, Me)
    End Sub
#End Region

#Region "Settings file and background image"
    Private Sub ToolStripButton_ReadInfFile_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ReadInfFile.Click
        Using dialog As New OpenFileDialog
            dialog.Filter = My.Resources.TEXT_FILTER_EXTENTION_INF
            If Directory.Exists(BinFPath) Then dialog.InitialDirectory = BinFPath
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If ImportSettingsFile(dialog.FileName) = False Then
                MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_READ_INIFILE)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Takes the main window's, discharge and ABT settings from a .cfg file (as the batch output
    ''' writes them), shows them on the window and recalculates the open binary file with them
    ''' (Frag_ImportingCfg keeps the recalculation from reading the window back over them).
    ''' False when the file cannot be read.
    ''' </summary>
    Public Function ImportSettingsFile(filePath As String) As Boolean
        Try
            myFnc.LoadInfFile(filePath)
        Catch ex As Exception
            myFnc.WriteLog(ex)
            Return False
        End Try
        MainFormAction.Item2UI()

        _mdlClicAction.Frag_ImportingCfg = True
        Try
            _mdlClicAction.ReCalculateAction()
        Finally
            _mdlClicAction.Frag_ImportingCfg = False
        End Try
        Return True
    End Function

    Private Sub ToolStripButton_SelectBackImageFile_Click(sender As Object, e As EventArgs) Handles ToolStripButton_SelectBackImageFile.Click
        Using dialog As New OpenFileDialog
            dialog.Filter = My.Resources.TEXT_FILTER_EXTENTION_IMAGE
            If Directory.Exists(BinFPath) Then dialog.InitialDirectory = BinFPath
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ShowTrackVectorBackImageFile(dialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' A saved picture (a map saved by the map window carries its corners in its name) becomes the
    ''' background of the track map, drawn as after the map window.
    ''' </summary>
    Public Sub ShowTrackVectorBackImageFile(filePath As String)
        LoadTrackVectorBackImageFile(filePath)
        Dim kousoukyoriX As Single = 0
        Dim kousoukyoriY As Single = 0
        DrawTrackVectorGoogleMapPicture(kousoukyoriX, kousoukyoriY)
    End Sub
#End Region

#Region "Outputs"
    ''' <summary>
    ''' The output needs at least one item ticked and, with XYZ data, one of its beams.
    ''' </summary>
    Private Function ValidateOutputItems() As Boolean
        If MainFormAction.ValidateOutputSelect() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_NOSELECT_OUTPUT)
            Return False
        End If
        If MainFormAction.ValidateXYZDataSelected() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_NOSELECT_XYZDATA)
            Return False
        End If
        Return True
    End Function

    Private Sub ToolStripButton_OutputExecute_Click(sender As Object, e As EventArgs) Handles ToolStripButton_OutputExecute.Click
        If ValidateOutputItems() = False Then Exit Sub

        Dim outputFolder As String = ExecuteFileOutput()

        If MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_INFO_COMPLETEOUTPUT, Environment.NewLine),
                           String.Empty, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Process.Start(outputFolder)
        End If
    End Sub

    ''' <summary>
    ''' Writes the open file's Mesh, Vector, Sensor, Image and KML files under
    ''' &lt;data folder&gt;\&lt;name&gt;[_subtitle]\ and returns that folder.
    ''' </summary>
    Public Function ExecuteFileOutput() As String
        Try
            FileOutput.ExecSingleFileOutput()
        Finally
            ProgressBar_FileLoad.Value = 0
        End Try
        Return Path.Combine(BinFPath, FileOutput.OutputFileNameBase)
    End Function

    Private Sub ToolStripButton_PictureOutputExecute_Click(sender As Object, e As EventArgs) Handles ToolStripButton_PictureOutputExecute.Click
        If FileOutputPicture.CheckIsCanOutput() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_NOSELECT_OUTPUT)
            Exit Sub
        End If

        Dim outputFolder As String = ExecutePictureOutput()

        If MessageBox.Show(My.Resources.TEXT_MESSAGE_CONFIRM_OPENFOLDER, String.Empty, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Process.Start(outputFolder)
        End If
    End Sub

    ''' <summary>
    ''' Writes only the pictures chosen on cfgOutput, into the Image folder the file output uses,
    ''' and returns that folder.
    ''' </summary>
    Public Function ExecutePictureOutput() As String
        FileOutput.OutputFileNameBase = FileOutput.GetOutputFileName()
        FileOutput.ImageOutputFolderPath = Path.Combine(BinFPath, FileOutput.OutputFileNameBase, "Image")
        If Directory.Exists(FileOutput.ImageOutputFolderPath) = False Then
            Directory.CreateDirectory(FileOutput.ImageOutputFolderPath)
        End If
        Pblc.OutputPicturePathList = FileOutputPicture.OutputPictureData(False)
        Return FileOutput.ImageOutputFolderPath
    End Function

    ''' <summary>
    ''' Starts the batch output of the ticked files after DialogBatchStart; while it runs, a click
    ''' asks whether to cancel it.
    ''' </summary>
    Private Sub ToolStripButton_BatchOutput_Click(sender As Object, e As EventArgs) Handles ToolStripButton_BatchOutput.Click
        If _isBatchOutputRunning Then
            ConfirmBatchOutputCancel()
            Exit Sub
        End If

        If MainFormAction.ValidateFileSelect() = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
            Exit Sub
        End If
        If ValidateOutputItems() = False Then Exit Sub
        If My.Forms.DialogBatchStart.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

        If ExecuteBatchOutput() Then
            My.Forms.DialogBatchEnd.ShowDialog(Me)
        Else
            MessageBox.Show(My.Resources.TEXT_MESSAGE_INFO_BATCHCANSELED)
        End If
    End Sub

    ''' <summary>
    ''' Loads and outputs every ticked file with the settings as they stand (BatchOutputAction),
    ''' writing its log into the data folder. False when the user cancelled it.
    ''' </summary>
    Public Function ExecuteBatchOutput() As Boolean
        _isBatchOutputRunning = True
        _workerSyncMode = WorkerSyncModeType.Stoping
        Try
            _mdlClicAction.BatchOutputAction()
            Return _workerSyncMode <> WorkerSyncModeType.StopWork
        Finally
            _isBatchOutputRunning = False
            _workerSyncMode = WorkerSyncModeType.Stoping
        End Try
    End Function

    ''' <summary>
    ''' The batch loop holds before the next file while the question is open (Working), and stops
    ''' there when the user confirms (StopWork).
    ''' </summary>
    Private Sub ConfirmBatchOutputCancel()
        _workerSyncMode = WorkerSyncModeType.Working
        If MessageBox.Show(My.Resources.TEXT_MESSAGE_CONFIRM_CANSEL, My.Resources.TEXT_TITLE_MESSAGEBOX_BATCHCANSELCONFIRM,
                           MessageBoxButtons.YesNo) = DialogResult.Yes Then
            _workerSyncMode = WorkerSyncModeType.StopWork
        Else
            _workerSyncMode = WorkerSyncModeType.Stoping
        End If
    End Sub
#End Region

#Region "Binary file cut"
    ''' <summary>
    ''' Cuts the open binary file to the ensembles selected and lists the new file after the
    ''' file it was cut from.
    ''' </summary>
    Private Sub ToolStripButton_BinaryCut_Click(sender As Object, e As EventArgs) Handles ToolStripButton_BinaryCut.Click
        If CBool(ValidatePD0Cut()) = False Then Exit Sub

        Dim cutFilePath As String = String.Empty
        If BinaryCut(cutFilePath) = False Then Exit Sub

        AddBinaryFileList({cutFilePath}, GetFileListTargetFileNameLastIndex(Path.GetFileName(LoadFilePath)) + 1)
        TextBox_FileCount.Text = DataGridView_FileList.RowCount.ToString
    End Sub
#End Region

#Region "Output tabs"
    ''' <summary>
    ''' Stores the output choices and passes them to the output settings.
    ''' </summary>
    Private Sub StoreOutputSettings()
        MainFormAction.UI2Item()
        _mdlClicAction.GetMainConfig()
    End Sub

    Private Sub CheckBox_OutputItem_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CheckBox_MeshOutput_TABT.CheckedChanged, CheckBox_MeshOutput_TcoZ.CheckedChanged,
        CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.CheckedChanged, CheckBox_MovingObserve_Axis.CheckedChanged,
        CheckBox_MovingObserve_QuicksandAmount.CheckedChanged, CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.CheckedChanged,
        ComboBox_SensorOutput_XYZData_OutputItem_Survey.SelectedIndexChanged, ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.SelectedIndexChanged,
        TextBox_MovingObserve_AveParticleSize.TextChanged

        If Pblc.IsMainWorking OrElse Not myFnc.IsActiveControl(Me, sender) Then Exit Sub
        StoreOutputSettings()
    End Sub

    ''' <summary>
    ''' The XYZ items follow the XYZ data box (ChangeSensorXYZDataEnabled).
    ''' </summary>
    Private Sub CheckBox_SensorOutput_XYZData_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SensorOutput_XYZData.CheckedChanged
        If Pblc.IsMainWorking OrElse Not myFnc.IsActiveControl(Me, sender) Then Exit Sub
        MainFormAction.ChangeSensorXYZDataEnabled()
        StoreOutputSettings()
    End Sub

    ''' <summary>
    ''' Opens the page of the plane rectangular coordinate systems, whose zone number is chosen
    ''' beside the link.
    ''' </summary>
    Private Sub LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.LinkClicked
        System.Diagnostics.Process.Start("https://www.gsi.go.jp/sokuchikijun/jpc.html")
    End Sub

    ''' <summary>
    ''' Clears or ticks every enabled box of the tab the button stands on (ChangeCheckBoxChecked);
    ''' on the sensor tab the XYZ items then follow the XYZ data box and are ticked with the rest.
    ''' </summary>
    Private Sub Button_CheckChange_Click(sender As Object, e As EventArgs) Handles _
        Button_CheckChange_Mesh.Click, Button_CheckChange_Vector.Click, Button_CheckChange_Sensor.Click

        Dim outputTab As Control = CType(sender, Control).Parent
        If sender Is Button_CheckChange_Mesh Then
            ChangeCheckBoxChecked(outputTab, _meshAllCheck)
            _meshAllCheck = Not _meshAllCheck
        ElseIf sender Is Button_CheckChange_Vector Then
            ChangeCheckBoxChecked(outputTab, _vectorAllCheck)
            _vectorAllCheck = Not _vectorAllCheck
        Else
            ChangeCheckBoxChecked(outputTab, _sensorAllCheck)
            MainFormAction.ChangeSensorXYZDataEnabled()
            ' The XYZ items are enabled only once the XYZ data box is ticked; a second pass ticks them.
            If _sensorAllCheck Then ChangeCheckBoxChecked(outputTab, True)
            _sensorAllCheck = Not _sensorAllCheck
        End If
        StoreOutputSettings()
    End Sub
#End Region

End Class
