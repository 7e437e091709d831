Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        resources.ApplyResources(CheckBox_DisplayAirMasking, "CheckBox_DisplayAirMasking")
        CheckBox_DisplayAirMasking.BackColor = Color.WhiteSmoke
        CheckBox_DisplayAirMasking.Name = "CheckBox_DisplayAirMasking"
        ToolTip_MainFormInfo.SetToolTip(CheckBox_DisplayAirMasking, resources.GetString("CheckBox_DisplayAirMasking.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(CheckBox_DisplayAirMasking, resources.GetString("CheckBox_DisplayAirMasking.ToolTip1"))
        CheckBox_DisplayAirMasking.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplaySurfaceLine
        '
        resources.ApplyResources(CheckBox_DisplaySurfaceLine, "CheckBox_DisplaySurfaceLine")
        CheckBox_DisplaySurfaceLine.BackColor = Color.WhiteSmoke
        CheckBox_DisplaySurfaceLine.Name = "CheckBox_DisplaySurfaceLine"
        ToolTip_MainFormInfo.SetToolTip(CheckBox_DisplaySurfaceLine, resources.GetString("CheckBox_DisplaySurfaceLine.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(CheckBox_DisplaySurfaceLine, resources.GetString("CheckBox_DisplaySurfaceLine.ToolTip1"))
        CheckBox_DisplaySurfaceLine.UseVisualStyleBackColor = False
        '
        'Button2
        '
        resources.ApplyResources(Button2, "Button2")
        Button2.Name = "Button2"
        ToolTip_MainFormInfo.SetToolTip(Button2, resources.GetString("Button2.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(Button2, resources.GetString("Button2.ToolTip1"))
        Button2.UseVisualStyleBackColor = True
        '
        'Button_WR2
        '
        resources.ApplyResources(Button_WR2, "Button_WR2")
        Button_WR2.Name = "Button_WR2"
        ToolTip_MainFormInfo.SetToolTip(Button_WR2, resources.GetString("Button_WR2.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(Button_WR2, resources.GetString("Button_WR2.ToolTip1"))
        Button_WR2.UseVisualStyleBackColor = True
        '
        'ToolTip_MainFormMessage
        '
        Me.ToolTip_MainFormMessage.IsBalloon = True
        Me.ToolTip_MainFormMessage.ShowAlways = True
        '
        'BackgroundWorker_BatchAction
        '
        Me.BackgroundWorker_BatchAction.WorkerReportsProgress = True
        Me.BackgroundWorker_BatchAction.WorkerSupportsCancellation = True
        '
        'Button_ReCalculate
        '
        resources.ApplyResources(Button_ReCalculate, "Button_ReCalculate")
        Button_ReCalculate.BackColor = Color.LightSteelBlue
        Button_ReCalculate.FlatAppearance.BorderColor = Color.LightSteelBlue
        Button_ReCalculate.FlatAppearance.BorderSize = 0
        Button_ReCalculate.Name = "Button_ReCalculate"
        ToolTip_MainFormInfo.SetToolTip(Button_ReCalculate, resources.GetString("Button_ReCalculate.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(Button_ReCalculate, resources.GetString("Button_ReCalculate.ToolTip1"))
        Button_ReCalculate.UseVisualStyleBackColor = True
        '
        '_MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = Color.CornflowerBlue
        Me.Controls.Add(Button_WR2)
        Me.Controls.Add(Button2)
        Me.Controls.Add(Me.SplitContainer_Picture)
        Me.Controls.Add(Me.Button_ReCalculate)
        Me.Controls.Add(Me.CheckBox_DisplayEnsembleSelect)
        Me.Controls.Add(Me.Panel_Ensemble)
        Me.Controls.Add(Me.Panel_ParametorInfo)
        Me.Controls.Add(Me.CheckBox_SideCut)
        Me.Controls.Add(Me.CheckBox_DisplaySidelobe)
        Me.Controls.Add(Me.CheckBox_DisplaySurfaceLine)
        Me.Controls.Add(Me.CheckBox_DisplayBottomLine)
        Me.Controls.Add(Me.CheckBox_DisplayAirMasking)
        Me.Controls.Add(Me.CheckBox_DisplayBottomDraw)
        Me.Controls.Add(Me.ToolStrip_Vertical)
        Me.Controls.Add(Me.Panel_SelectLayer)
        Me.Controls.Add(Me.Panel_FileInfo)
        Me.Controls.Add(Me.Panel_FileList)
        Me.Controls.Add(Me.Panel_SelectFolder)
        Me.Controls.Add(Me.ToolStrip_Horizon)
        Me.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Name = "_MainForm"
        ToolTip_MainFormInfo.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        ToolTip_MainFormMessage.SetToolTip(Me, resources.GetString("$this.ToolTip1"))
        Me.SplitContainer_Picture.Panel1.ResumeLayout(False)
        Me.SplitContainer_Picture.Panel1.PerformLayout()
        Me.SplitContainer_Picture.Panel2.ResumeLayout(False)
        Me.SplitContainer_Picture.Panel2.PerformLayout()
        CType(Me.SplitContainer_Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_Picture.ResumeLayout(False)
        CType(Me.PictureBox_TrackVector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ConterText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel_ConterX_Jikan.ResumeLayout(False)
        Me.Panel_ConterX_Jikan.PerformLayout()
        Me.Panel_ConterX_Kyori.ResumeLayout(False)
        Me.Panel_ConterX_Kyori.PerformLayout()
        Me.TabControl_Conter.ResumeLayout(False)
        Me.TabPage_Hoppo.ResumeLayout(False)
        CType(Me.PictureBox_ConteHoppo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Toho.ResumeLayout(False)
        CType(Me.PictureBox_ConteToho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Velocity.ResumeLayout(False)
        CType(Me.PictureBox_ConteRyusoku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Axis.ResumeLayout(False)
        CType(Me.PictureBox_ConteRyukajiku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Vertical.ResumeLayout(False)
        CType(Me.PictureBox_ConteVertical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Error.ResumeLayout(False)
        CType(Me.PictureBox_ConteErrorVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_PG4.ResumeLayout(False)
        CType(Me.PictureBox_ContePersentGood, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Correlation.ResumeLayout(False)
        CType(Me.PictureBox_ConteCorrelation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_EI.ResumeLayout(False)
        CType(Me.PictureBox_ConteHansha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_ABT.ResumeLayout(False)
        CType(Me.PictureBox_ConteABT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_FLUX.ResumeLayout(False)
        CType(Me.PictureBox_ConteWaterFlux, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip_Horizon.ResumeLayout(False)
        Me.ToolStrip_Horizon.PerformLayout()
        Me.Panel_SelectFolder.ResumeLayout(False)
        Me.Panel_SelectFolder.PerformLayout()
        Me.Panel_FileList.ResumeLayout(False)
        Me.Panel_FileList.PerformLayout()
        Me.TabControl_FileList.ResumeLayout(False)
        Me.TabPage_FileList.ResumeLayout(False)
        Me.TabPage_FileList.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.DataGridView_FileList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_FileSettings.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_MeshOutput_MovingObserve.ResumeLayout(False)
        Me.GroupBox_MeshOutput_MovingObserve.PerformLayout()
        Me.GroupBox_Settings_LocationSource.ResumeLayout(False)
        Me.GroupBox_Settings_LocationSource.PerformLayout()
        Me.GroupBox_Settings_GNSS.ResumeLayout(False)
        Me.GroupBox_Settings_GNSS.PerformLayout()
        CType(Me.Numeric_GNSScompas_Offset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Settings_MisAlignment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Settings_ADCP.ResumeLayout(False)
        Me.GroupBox_Settings_ADCP.PerformLayout()
        CType(Me.Numeric_Henkaku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Settings_Location.ResumeLayout(False)
        Me.GroupBox_Settings_Location.PerformLayout()
        Me.GroupBox_Settings_Reference.ResumeLayout(False)
        Me.GroupBox_Settings_Reference.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.valSideLobeCut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.TabPage_Analisys.ResumeLayout(False)
        Me.GroupBox_MeshOutput_TcoZ.ResumeLayout(False)
        Me.GroupBox_MeshOutput_TcoZ.PerformLayout()
        Me.GroupBox_Analysis_SensorDirection.ResumeLayout(False)
        Me.GroupBox_Analysis_SensorDirection.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown_Linear_ManualFixed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox_Average_Time.ResumeLayout(False)
        Me.GroupBox_Average_Time.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Noise_Corri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Noise_PG4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Noise_ErrorVel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Noise_MaxVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_MeshOutput_TcoF.ResumeLayout(False)
        Me.GroupBox_MeshOutput_TcoF.PerformLayout()
        CType(Me.NumericUpDown_SW_ManualFixed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Unit.ResumeLayout(False)
        Me.TabPage_Unit.PerformLayout()
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage_HADCP.ResumeLayout(False)
        Me.GroupBox_Hadcp_BeamSelect.ResumeLayout(False)
        Me.GroupBox_Hadcp_BeamSelect.PerformLayout()
        CType(Me.PictureBox_HADCPImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_SensorOutput_XYZData_Z.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData_Z.PerformLayout()
        Me.Panel_ParametorInfo.ResumeLayout(False)
        CType(Me.DataGridView_ParametorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_FileInfo.ResumeLayout(False)
        Me.TabControl_FileInfo.ResumeLayout(False)
        Me.TabPage_FileInfo.ResumeLayout(False)
        CType(Me.DataGridView_FileInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_MeshOutput.ResumeLayout(False)
        Me.TabPage_MeshOutput.PerformLayout()
        Me.GroupBox_MeshOutput_EarthLocation.ResumeLayout(False)
        Me.GroupBox_MeshOutput_EarthLocation.PerformLayout()
        Me.GroupBox_MeshOutput_TPG.ResumeLayout(False)
        Me.GroupBox_MeshOutput_TPG.PerformLayout()
        Me.GroupBox_MeshOutput_SW.ResumeLayout(False)
        Me.GroupBox_MeshOutput_SW.PerformLayout()
        Me.GroupBox_MeshOutput_TcoI.ResumeLayout(False)
        Me.GroupBox_MeshOutput_TcoI.PerformLayout()
        Me.GroupBox_MeshOutput_Tcor.ResumeLayout(False)
        Me.GroupBox_MeshOutput_Tcor.PerformLayout()
        Me.GroupBox_MeshOutput_MachineShipLocation.ResumeLayout(False)
        Me.GroupBox_MeshOutput_MachineShipLocation.PerformLayout()
        Me.GroupBox_MeshOutput_BeamLocation.ResumeLayout(False)
        Me.GroupBox_MeshOutput_BeamLocation.PerformLayout()
        Me.TabPage_VectorOutput.ResumeLayout(False)
        Me.TabPage_VectorOutput.PerformLayout()
        Me.GroupBox_OutputKml.ResumeLayout(False)
        Me.GroupBox_OutputKml.PerformLayout()
        Me.TabPage_SensorOutput.ResumeLayout(False)
        Me.TabPage_SensorOutput.PerformLayout()
        Me.SIMoutput.ResumeLayout(False)
        Me.SIMoutput.PerformLayout()
        Me.GroupBox_SensorOutput_XYZData.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData.PerformLayout()
        Me.GroupBox_SensorOutput_XYZData_OutputItem.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.PerformLayout()
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.PerformLayout()
        Me.GroupBox_SensorOutput_XYZData_XYZ.ResumeLayout(False)
        Me.GroupBox_SensorOutput_XYZData_XYZ.PerformLayout()
        Me.ToolStrip_Vertical.ResumeLayout(False)
        Me.ToolStrip_Vertical.PerformLayout()
        Me.Panel_SelectLayer.ResumeLayout(False)
        Me.Panel_Ensemble.ResumeLayout(False)
        Me.Panel_Ensemble.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
