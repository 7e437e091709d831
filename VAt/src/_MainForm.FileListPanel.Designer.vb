Imports ZedGraph
Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PictureBox_ConteVertical.Name = "PictureBox_ConteVertical"
        Me.PictureBox_ConteVertical.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteVertical, resources.GetString("PictureBox_ConteVertical.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteVertical, resources.GetString("PictureBox_ConteVertical.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Error, "TabPage_Error")
        Me.TabPage_Error.Controls.Add(Me.PictureBox_ConteErrorVelocity)
        Me.TabPage_Error.Name = "TabPage_Error"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Error, resources.GetString("TabPage_Error.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Error, resources.GetString("TabPage_Error.ToolTip1"))
        Me.TabPage_Error.UseVisualStyleBackColor = True
        '
        'PictureBox_ConteErrorVelocity
        '
        resources.ApplyResources(Me.PictureBox_ConteErrorVelocity, "PictureBox_ConteErrorVelocity")
        Me.PictureBox_ConteErrorVelocity.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteErrorVelocity.Name = "PictureBox_ConteErrorVelocity"
        Me.PictureBox_ConteErrorVelocity.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteErrorVelocity, resources.GetString("PictureBox_ConteErrorVelocity.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteErrorVelocity, resources.GetString("PictureBox_ConteErrorVelocity.ToolTip1"))
        '
        'TabPage_PG4
        '
        resources.ApplyResources(Me.TabPage_PG4, "TabPage_PG4")
        Me.TabPage_PG4.Controls.Add(Me.PictureBox_ContePersentGood)
        Me.TabPage_PG4.Name = "TabPage_PG4"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_PG4, resources.GetString("TabPage_PG4.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_PG4, resources.GetString("TabPage_PG4.ToolTip1"))
        Me.TabPage_PG4.UseVisualStyleBackColor = True
        '
        'PictureBox_ContePersentGood
        '
        resources.ApplyResources(Me.PictureBox_ContePersentGood, "PictureBox_ContePersentGood")
        Me.PictureBox_ContePersentGood.BackColor = System.Drawing.Color.White
        Me.PictureBox_ContePersentGood.Name = "PictureBox_ContePersentGood"
        Me.PictureBox_ContePersentGood.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ContePersentGood, resources.GetString("PictureBox_ContePersentGood.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ContePersentGood, resources.GetString("PictureBox_ContePersentGood.ToolTip1"))
        '
        'TabPage_Correlation
        '
        resources.ApplyResources(Me.TabPage_Correlation, "TabPage_Correlation")
        Me.TabPage_Correlation.Controls.Add(Me.PictureBox_ConteCorrelation)
        Me.TabPage_Correlation.Name = "TabPage_Correlation"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Correlation, resources.GetString("TabPage_Correlation.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Correlation, resources.GetString("TabPage_Correlation.ToolTip1"))
        Me.TabPage_Correlation.UseVisualStyleBackColor = True
        '
        'PictureBox_ConteCorrelation
        '
        resources.ApplyResources(Me.PictureBox_ConteCorrelation, "PictureBox_ConteCorrelation")
        Me.PictureBox_ConteCorrelation.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteCorrelation.Name = "PictureBox_ConteCorrelation"
        Me.PictureBox_ConteCorrelation.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteCorrelation, resources.GetString("PictureBox_ConteCorrelation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteCorrelation, resources.GetString("PictureBox_ConteCorrelation.ToolTip1"))
        '
        'TabPage_EI
        '
        resources.ApplyResources(Me.TabPage_EI, "TabPage_EI")
        Me.TabPage_EI.Controls.Add(Me.PictureBox_ConteHansha)
        Me.TabPage_EI.Name = "TabPage_EI"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_EI, resources.GetString("TabPage_EI.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_EI, resources.GetString("TabPage_EI.ToolTip1"))
        Me.TabPage_EI.UseVisualStyleBackColor = True
        '
        'PictureBox_ConteHansha
        '
        resources.ApplyResources(Me.PictureBox_ConteHansha, "PictureBox_ConteHansha")
        Me.PictureBox_ConteHansha.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteHansha.Name = "PictureBox_ConteHansha"
        Me.PictureBox_ConteHansha.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteHansha, resources.GetString("PictureBox_ConteHansha.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteHansha, resources.GetString("PictureBox_ConteHansha.ToolTip1"))
        '
        'TabPage_ABT
        '
        resources.ApplyResources(Me.TabPage_ABT, "TabPage_ABT")
        Me.TabPage_ABT.Controls.Add(Me.PictureBox_ConteABT)
        Me.TabPage_ABT.Name = "TabPage_ABT"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_ABT, resources.GetString("TabPage_ABT.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_ABT, resources.GetString("TabPage_ABT.ToolTip1"))
        Me.TabPage_ABT.UseVisualStyleBackColor = True
        '
        'PictureBox_ConteABT
        '
        resources.ApplyResources(Me.PictureBox_ConteABT, "PictureBox_ConteABT")
        Me.PictureBox_ConteABT.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteABT.Name = "PictureBox_ConteABT"
        Me.PictureBox_ConteABT.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteABT, resources.GetString("PictureBox_ConteABT.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteABT, resources.GetString("PictureBox_ConteABT.ToolTip1"))
        '
        'TabPage_FLUX
        '
        resources.ApplyResources(Me.TabPage_FLUX, "TabPage_FLUX")
        Me.TabPage_FLUX.Controls.Add(Me.PictureBox_ConteWaterFlux)
        Me.TabPage_FLUX.Name = "TabPage_FLUX"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_FLUX, resources.GetString("TabPage_FLUX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_FLUX, resources.GetString("TabPage_FLUX.ToolTip1"))
        Me.TabPage_FLUX.UseVisualStyleBackColor = True
        '
        'PictureBox_ConteWaterFlux
        '
        resources.ApplyResources(Me.PictureBox_ConteWaterFlux, "PictureBox_ConteWaterFlux")
        Me.PictureBox_ConteWaterFlux.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteWaterFlux.Name = "PictureBox_ConteWaterFlux"
        Me.PictureBox_ConteWaterFlux.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteWaterFlux, resources.GetString("PictureBox_ConteWaterFlux.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteWaterFlux, resources.GetString("PictureBox_ConteWaterFlux.ToolTip1"))
        '
        'Button_Conter_AutoColorScale
        '
        resources.ApplyResources(Me.Button_Conter_AutoColorScale, "Button_Conter_AutoColorScale")
        Me.Button_Conter_AutoColorScale.Name = "Button_Conter_AutoColorScale"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_Conter_AutoColorScale, resources.GetString("Button_Conter_AutoColorScale.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_Conter_AutoColorScale, resources.GetString("Button_Conter_AutoColorScale.ToolTip1"))
        Me.Button_Conter_AutoColorScale.UseVisualStyleBackColor = True
        '
        'ToolStrip_Horizon
        '
        resources.ApplyResources(Me.ToolStrip_Horizon, "ToolStrip_Horizon")
        Me.ToolStrip_Horizon.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ToolStrip_Horizon.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Horizon.ImageScalingSize = New System.Drawing.Size(76, 45)
        Me.ToolStrip_Horizon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator3, Me.ToolStripButton_InitSettings, Me.ToolStripButton_ConterSettings, Me.ToolStripButton_VectorSettings, Me.ToolStripButton_PictureOutputSetting, Me.ToolStripButton_ReadInfFile, Me.ToolStripSeparator4, Me.ToolStripButton_OutputExecute, Me.ToolStripButton_BatchOutput, Me.ToolStripButton_PictureOutputExecute, Me.ToolStripButton_SettingsPictureOutput, Me.ToolStripButton_ABTSettings, Me.ToolStripButton_PD0Combine, Me.ToolStripSeparator1, Me.ToolStripButton_Help, Me.ToolStripSeparator5, Me.ToolStripButton_VisibleTrack, Me.ToolStripButton_VisibleConter, Me.ToolStripButton_VisibleAll, Me.ToolStripButton_TimeSeriesTrack, Me.ToolStripSeparator6, Me.Harmonic, Me.Suisan})
        Me.ToolStrip_Horizon.Name = "ToolStrip_Horizon"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ToolStrip_Horizon, resources.GetString("ToolStrip_Horizon.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ToolStrip_Horizon, resources.GetString("ToolStrip_Horizon.ToolTip1"))
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripButton_InitSettings
        '
        resources.ApplyResources(Me.ToolStripButton_InitSettings, "ToolStripButton_InitSettings")
        Me.ToolStripButton_InitSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_InitSettings.Name = "ToolStripButton_InitSettings"
        '
        'ToolStripButton_ConterSettings
        '
        resources.ApplyResources(Me.ToolStripButton_ConterSettings, "ToolStripButton_ConterSettings")
        Me.ToolStripButton_ConterSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ConterSettings.Name = "ToolStripButton_ConterSettings"
        '
        'ToolStripButton_VectorSettings
        '
        resources.ApplyResources(Me.ToolStripButton_VectorSettings, "ToolStripButton_VectorSettings")
        Me.ToolStripButton_VectorSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VectorSettings.Name = "ToolStripButton_VectorSettings"
        '
        'ToolStripButton_PictureOutputSetting
        '
        resources.ApplyResources(Me.ToolStripButton_PictureOutputSetting, "ToolStripButton_PictureOutputSetting")
        Me.ToolStripButton_PictureOutputSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_PictureOutputSetting.Name = "ToolStripButton_PictureOutputSetting"
        '
        'ToolStripButton_ReadInfFile
        '
        resources.ApplyResources(Me.ToolStripButton_ReadInfFile, "ToolStripButton_ReadInfFile")
        Me.ToolStripButton_ReadInfFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ReadInfFile.Name = "ToolStripButton_ReadInfFile"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ToolStripButton_OutputExecute
        '
        resources.ApplyResources(Me.ToolStripButton_OutputExecute, "ToolStripButton_OutputExecute")
        Me.ToolStripButton_OutputExecute.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_OutputExecute.Name = "ToolStripButton_OutputExecute"
        '
        'ToolStripButton_BatchOutput
        '
        resources.ApplyResources(Me.ToolStripButton_BatchOutput, "ToolStripButton_BatchOutput")
        Me.ToolStripButton_BatchOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_BatchOutput.Name = "ToolStripButton_BatchOutput"
        '
        'ToolStripButton_PictureOutputExecute
        '
        resources.ApplyResources(Me.ToolStripButton_PictureOutputExecute, "ToolStripButton_PictureOutputExecute")
        Me.ToolStripButton_PictureOutputExecute.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_PictureOutputExecute.Name = "ToolStripButton_PictureOutputExecute"
        '
        'ToolStripButton_SettingsPictureOutput
        '
        resources.ApplyResources(Me.ToolStripButton_SettingsPictureOutput, "ToolStripButton_SettingsPictureOutput")
        Me.ToolStripButton_SettingsPictureOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_SettingsPictureOutput.Name = "ToolStripButton_SettingsPictureOutput"
        '
        'ToolStripButton_ABTSettings
        '
        resources.ApplyResources(Me.ToolStripButton_ABTSettings, "ToolStripButton_ABTSettings")
        Me.ToolStripButton_ABTSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ABTSettings.Name = "ToolStripButton_ABTSettings"
        '
        'ToolStripButton_PD0Combine
        '
        resources.ApplyResources(Me.ToolStripButton_PD0Combine, "ToolStripButton_PD0Combine")
        Me.ToolStripButton_PD0Combine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_PD0Combine.Name = "ToolStripButton_PD0Combine"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripButton_Help
        '
        resources.ApplyResources(Me.ToolStripButton_Help, "ToolStripButton_Help")
        Me.ToolStripButton_Help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Help.Name = "ToolStripButton_Help"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'ToolStripButton_VisibleTrack
        '
        resources.ApplyResources(Me.ToolStripButton_VisibleTrack, "ToolStripButton_VisibleTrack")
        Me.ToolStripButton_VisibleTrack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VisibleTrack.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ToolStripButton_VisibleTrack.Name = "ToolStripButton_VisibleTrack"
        '
        'ToolStripButton_VisibleConter
        '
        resources.ApplyResources(Me.ToolStripButton_VisibleConter, "ToolStripButton_VisibleConter")
        Me.ToolStripButton_VisibleConter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VisibleConter.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ToolStripButton_VisibleConter.Name = "ToolStripButton_VisibleConter"
        '
        'ToolStripButton_VisibleAll
        '
        resources.ApplyResources(Me.ToolStripButton_VisibleAll, "ToolStripButton_VisibleAll")
        Me.ToolStripButton_VisibleAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VisibleAll.Name = "ToolStripButton_VisibleAll"
        '
        'ToolStripButton_TimeSeriesTrack
        '
        resources.ApplyResources(Me.ToolStripButton_TimeSeriesTrack, "ToolStripButton_TimeSeriesTrack")
        Me.ToolStripButton_TimeSeriesTrack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_TimeSeriesTrack.Name = "ToolStripButton_TimeSeriesTrack"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'Harmonic
        '
        resources.ApplyResources(Me.Harmonic, "Harmonic")
        Me.Harmonic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Harmonic.Name = "Harmonic"
        '
        'Suisan
        '
        resources.ApplyResources(Me.Suisan, "Suisan")
        Me.Suisan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Suisan.Name = "Suisan"
        '
        'Panel_SelectFolder
        '
        resources.ApplyResources(Me.Panel_SelectFolder, "Panel_SelectFolder")
        Me.Panel_SelectFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_SelectFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_SelectFolder.Controls.Add(Me.Check_overwrite)
        Me.Panel_SelectFolder.Controls.Add(Me.Button_MultiLoad)
        Me.Panel_SelectFolder.Controls.Add(Me.CheckBox_TextModeSelect)
        Me.Panel_SelectFolder.Controls.Add(Me.TextBox_OutputSubtitle)
        Me.Panel_SelectFolder.Controls.Add(Me.TextBox_FolderPath)
        Me.Panel_SelectFolder.Controls.Add(Me.ComboBox_Extention)
        Me.Panel_SelectFolder.Controls.Add(Me.Label_SelectFolderTitle)
        Me.Panel_SelectFolder.Controls.Add(Me.Label35)
        Me.Panel_SelectFolder.Controls.Add(Me.Label_ExtentionTitle)
        Me.Panel_SelectFolder.Controls.Add(Me.Button_SelectFolder)
        Me.Panel_SelectFolder.Name = "Panel_SelectFolder"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_SelectFolder, resources.GetString("Panel_SelectFolder.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_SelectFolder, resources.GetString("Panel_SelectFolder.ToolTip1"))
        '
        'Check_overwrite
        '
        resources.ApplyResources(Me.Check_overwrite, "Check_overwrite")
        Me.Check_overwrite.Name = "Check_overwrite"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Check_overwrite, resources.GetString("Check_overwrite.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Check_overwrite, resources.GetString("Check_overwrite.ToolTip1"))
        Me.Check_overwrite.UseVisualStyleBackColor = True
        '
        'Button_MultiLoad
        '
        resources.ApplyResources(Me.Button_MultiLoad, "Button_MultiLoad")
        Me.Button_MultiLoad.Name = "Button_MultiLoad"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_MultiLoad, resources.GetString("Button_MultiLoad.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_MultiLoad, resources.GetString("Button_MultiLoad.ToolTip1"))
        Me.Button_MultiLoad.UseVisualStyleBackColor = True
        '
        'CheckBox_TextModeSelect
        '
        resources.ApplyResources(Me.CheckBox_TextModeSelect, "CheckBox_TextModeSelect")
        Me.CheckBox_TextModeSelect.Name = "CheckBox_TextModeSelect"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_TextModeSelect, resources.GetString("CheckBox_TextModeSelect.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_TextModeSelect, resources.GetString("CheckBox_TextModeSelect.ToolTip1"))
        Me.CheckBox_TextModeSelect.UseVisualStyleBackColor = True
        '
        'TextBox_OutputSubtitle
        '
        Me.TextBox_OutputSubtitle.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_OutputSubtitle, "TextBox_OutputSubtitle")
        Me.TextBox_OutputSubtitle.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_OutputSubtitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_OutputSubtitle.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_OutputSubtitle.Name = "TextBox_OutputSubtitle"
        Me.TextBox_OutputSubtitle.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_OutputSubtitle, resources.GetString("TextBox_OutputSubtitle.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_OutputSubtitle, resources.GetString("TextBox_OutputSubtitle.ToolTip1"))
        '
        'TextBox_FolderPath
        '
        resources.ApplyResources(Me.TextBox_FolderPath, "TextBox_FolderPath")
        Me.TextBox_FolderPath.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_FolderPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_FolderPath.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_FolderPath.Name = "TextBox_FolderPath"
        Me.TextBox_FolderPath.ReadOnly = True
        Me.TextBox_FolderPath.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_FolderPath, resources.GetString("TextBox_FolderPath.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_FolderPath, resources.GetString("TextBox_FolderPath.ToolTip1"))
        '
        'ComboBox_Extention
        '
        resources.ApplyResources(Me.ComboBox_Extention, "ComboBox_Extention")
        Me.ComboBox_Extention.FormattingEnabled = True
        Me.ComboBox_Extention.Name = "ComboBox_Extention"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_Extention, resources.GetString("ComboBox_Extention.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_Extention, resources.GetString("ComboBox_Extention.ToolTip1"))
        '
        'Label_SelectFolderTitle
        '
        resources.ApplyResources(Me.Label_SelectFolderTitle, "Label_SelectFolderTitle")
        Me.Label_SelectFolderTitle.Name = "Label_SelectFolderTitle"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_SelectFolderTitle, resources.GetString("Label_SelectFolderTitle.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_SelectFolderTitle, resources.GetString("Label_SelectFolderTitle.ToolTip1"))
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label35, resources.GetString("Label35.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label35, resources.GetString("Label35.ToolTip1"))
        '
        'Label_ExtentionTitle
        '
        resources.ApplyResources(Me.Label_ExtentionTitle, "Label_ExtentionTitle")
        Me.Label_ExtentionTitle.Name = "Label_ExtentionTitle"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_ExtentionTitle, resources.GetString("Label_ExtentionTitle.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_ExtentionTitle, resources.GetString("Label_ExtentionTitle.ToolTip1"))
        '
        'Button_SelectFolder
        '
        resources.ApplyResources(Me.Button_SelectFolder, "Button_SelectFolder")
        Me.Button_SelectFolder.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button_SelectFolder.FlatAppearance.BorderSize = 0
        Me.Button_SelectFolder.Name = "Button_SelectFolder"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_SelectFolder, resources.GetString("Button_SelectFolder.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_SelectFolder, resources.GetString("Button_SelectFolder.ToolTip1"))
        Me.Button_SelectFolder.UseVisualStyleBackColor = True
        '
        'Panel_FileList
        '
        resources.ApplyResources(Me.Panel_FileList, "Panel_FileList")
        Me.Panel_FileList.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_FileList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_FileList.Controls.Add(Me.TextBox_FileCount)
        Me.Panel_FileList.Controls.Add(Me.Label_FileCountTitle)
        Me.Panel_FileList.Controls.Add(Me.TabControl_FileList)
        Me.Panel_FileList.Name = "Panel_FileList"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_FileList, resources.GetString("Panel_FileList.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_FileList, resources.GetString("Panel_FileList.ToolTip1"))
        '
        'TextBox_FileCount
        '
        Me.TextBox_FileCount.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_FileCount, "TextBox_FileCount")
        Me.TextBox_FileCount.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_FileCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_FileCount.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_FileCount.Name = "TextBox_FileCount"
        Me.TextBox_FileCount.ReadOnly = True
        Me.TextBox_FileCount.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_FileCount, resources.GetString("TextBox_FileCount.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_FileCount, resources.GetString("TextBox_FileCount.ToolTip1"))
        '
        'Label_FileCountTitle
        '
        resources.ApplyResources(Me.Label_FileCountTitle, "Label_FileCountTitle")
        Me.Label_FileCountTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_FileCountTitle.Name = "Label_FileCountTitle"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_FileCountTitle, resources.GetString("Label_FileCountTitle.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_FileCountTitle, resources.GetString("Label_FileCountTitle.ToolTip1"))
        '
        'TabControl_FileList
        '
        resources.ApplyResources(Me.TabControl_FileList, "TabControl_FileList")
        Me.TabControl_FileList.Controls.Add(Me.TabPage_FileList)
        Me.TabControl_FileList.Controls.Add(Me.TabPage_FileSettings)
        Me.TabControl_FileList.Controls.Add(Me.TabPage_Analisys)
        Me.TabControl_FileList.Controls.Add(Me.TabPage_Unit)
        Me.TabControl_FileList.Controls.Add(Me.TabPage_HADCP)
        Me.TabControl_FileList.Name = "TabControl_FileList"
        Me.TabControl_FileList.SelectedIndex = 0
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabControl_FileList, resources.GetString("TabControl_FileList.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabControl_FileList, resources.GetString("TabControl_FileList.ToolTip1"))
        '
        'TabPage_FileList
        '
        resources.ApplyResources(Me.TabPage_FileList, "TabPage_FileList")
        Me.TabPage_FileList.Controls.Add(Me.checkButton_ZidoFileChk)
        Me.TabPage_FileList.Controls.Add(Me.checkButton_ZidoSelf)
        Me.TabPage_FileList.Controls.Add(Me.checkButton_ZidoFileWatcher)
        Me.TabPage_FileList.Controls.Add(Me.checkButton_ZidoThreadingTimer)
        Me.TabPage_FileList.Controls.Add(Me.Label42)
        Me.TabPage_FileList.Controls.Add(Me.Text_KoshinEns)
        Me.TabPage_FileList.Controls.Add(Me.checkButton_ZidoKoshin)
        Me.TabPage_FileList.Controls.Add(Me.Label23)
        Me.TabPage_FileList.Controls.Add(Me.Text_KoshinByosu)
        Me.TabPage_FileList.Controls.Add(Me.Read)
        Me.TabPage_FileList.Controls.Add(Me.Button_FileDispose)
        Me.TabPage_FileList.Controls.Add(Me.CheckBox_FileAllSelect)
        Me.TabPage_FileList.Controls.Add(Me.GroupBox7)
        Me.TabPage_FileList.Controls.Add(Me.TextBox_SelectFileName)
        Me.TabPage_FileList.Controls.Add(Me.Label76)
        Me.TabPage_FileList.Controls.Add(Me.Label_FolderName)
        Me.TabPage_FileList.Controls.Add(Me.DataGridView_FileList)
        Me.TabPage_FileList.Name = "TabPage_FileList"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_FileList, resources.GetString("TabPage_FileList.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_FileList, resources.GetString("TabPage_FileList.ToolTip1"))
        Me.TabPage_FileList.UseVisualStyleBackColor = True
        '
        'checkButton_ZidoFileChk
        '
        resources.ApplyResources(Me.checkButton_ZidoFileChk, "checkButton_ZidoFileChk")
        Me.checkButton_ZidoFileChk.Name = "checkButton_ZidoFileChk"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.checkButton_ZidoFileChk, resources.GetString("checkButton_ZidoFileChk.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.checkButton_ZidoFileChk, resources.GetString("checkButton_ZidoFileChk.ToolTip1"))
        Me.checkButton_ZidoFileChk.UseVisualStyleBackColor = True
        '
        'checkButton_ZidoSelf
        '
        resources.ApplyResources(Me.checkButton_ZidoSelf, "checkButton_ZidoSelf")
        Me.checkButton_ZidoSelf.Name = "checkButton_ZidoSelf"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.checkButton_ZidoSelf, resources.GetString("checkButton_ZidoSelf.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.checkButton_ZidoSelf, resources.GetString("checkButton_ZidoSelf.ToolTip1"))
        Me.checkButton_ZidoSelf.UseVisualStyleBackColor = True
        '
        'checkButton_ZidoFileWatcher
        '
        resources.ApplyResources(Me.checkButton_ZidoFileWatcher, "checkButton_ZidoFileWatcher")
        Me.checkButton_ZidoFileWatcher.Name = "checkButton_ZidoFileWatcher"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.checkButton_ZidoFileWatcher, resources.GetString("checkButton_ZidoFileWatcher.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.checkButton_ZidoFileWatcher, resources.GetString("checkButton_ZidoFileWatcher.ToolTip1"))
        Me.checkButton_ZidoFileWatcher.UseVisualStyleBackColor = True
        '
        'checkButton_ZidoThreadingTimer
        '
        resources.ApplyResources(Me.checkButton_ZidoThreadingTimer, "checkButton_ZidoThreadingTimer")
        Me.checkButton_ZidoThreadingTimer.Name = "checkButton_ZidoThreadingTimer"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.checkButton_ZidoThreadingTimer, resources.GetString("checkButton_ZidoThreadingTimer.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.checkButton_ZidoThreadingTimer, resources.GetString("checkButton_ZidoThreadingTimer.ToolTip1"))
        Me.checkButton_ZidoThreadingTimer.UseVisualStyleBackColor = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label42, resources.GetString("Label42.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label42, resources.GetString("Label42.ToolTip1"))
        '
        'Text_KoshinEns
        '
        resources.ApplyResources(Me.Text_KoshinEns, "Text_KoshinEns")
        Me.Text_KoshinEns.BackColor = System.Drawing.SystemColors.Window
        Me.Text_KoshinEns.Name = "Text_KoshinEns"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Text_KoshinEns, resources.GetString("Text_KoshinEns.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Text_KoshinEns, resources.GetString("Text_KoshinEns.ToolTip1"))
        '
        'checkButton_ZidoKoshin
        '
        resources.ApplyResources(Me.checkButton_ZidoKoshin, "checkButton_ZidoKoshin")
        Me.checkButton_ZidoKoshin.Name = "checkButton_ZidoKoshin"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.checkButton_ZidoKoshin, resources.GetString("checkButton_ZidoKoshin.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.checkButton_ZidoKoshin, resources.GetString("checkButton_ZidoKoshin.ToolTip1"))
        Me.checkButton_ZidoKoshin.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label23, resources.GetString("Label23.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label23, resources.GetString("Label23.ToolTip1"))
        '
        'Text_KoshinByosu
        '
        resources.ApplyResources(Me.Text_KoshinByosu, "Text_KoshinByosu")
        Me.Text_KoshinByosu.BackColor = System.Drawing.SystemColors.Window
        Me.Text_KoshinByosu.Name = "Text_KoshinByosu"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Text_KoshinByosu, resources.GetString("Text_KoshinByosu.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Text_KoshinByosu, resources.GetString("Text_KoshinByosu.ToolTip1"))
        '
        'Read
        '
        resources.ApplyResources(Me.Read, "Read")
        Me.Read.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Read.Name = "Read"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Read, resources.GetString("Read.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Read, resources.GetString("Read.ToolTip1"))
        Me.Read.UseVisualStyleBackColor = False
        '
        'Button_FileDispose
        '
        resources.ApplyResources(Me.Button_FileDispose, "Button_FileDispose")
        Me.Button_FileDispose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button_FileDispose.Name = "Button_FileDispose"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_FileDispose, resources.GetString("Button_FileDispose.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_FileDispose, resources.GetString("Button_FileDispose.ToolTip1"))
        Me.Button_FileDispose.UseVisualStyleBackColor = False
        '
        'CheckBox_FileAllSelect
        '
        resources.ApplyResources(Me.CheckBox_FileAllSelect, "CheckBox_FileAllSelect")
        Me.CheckBox_FileAllSelect.Name = "CheckBox_FileAllSelect"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_FileAllSelect, resources.GetString("CheckBox_FileAllSelect.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_FileAllSelect, resources.GetString("CheckBox_FileAllSelect.ToolTip1"))
        Me.CheckBox_FileAllSelect.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Controls.Add(Me.CheckBox_BottomMask)
        Me.GroupBox7.Controls.Add(Me.ComboBox_Analysis_Thickness)
        Me.GroupBox7.Controls.Add(Me.Label81)
        Me.GroupBox7.Controls.Add(Me.Label82)
        Me.GroupBox7.Controls.Add(Me.Label83)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip1"))
        '
        'CheckBox_BottomMask
        '
        resources.ApplyResources(Me.CheckBox_BottomMask, "CheckBox_BottomMask")
        Me.CheckBox_BottomMask.Name = "CheckBox_BottomMask"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_BottomMask, resources.GetString("CheckBox_BottomMask.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_BottomMask, resources.GetString("CheckBox_BottomMask.ToolTip1"))
        Me.CheckBox_BottomMask.UseVisualStyleBackColor = True
        '
        'ComboBox_Analysis_Thickness
        '
        resources.ApplyResources(Me.ComboBox_Analysis_Thickness, "ComboBox_Analysis_Thickness")
        Me.ComboBox_Analysis_Thickness.FormattingEnabled = True
        Me.ComboBox_Analysis_Thickness.Name = "ComboBox_Analysis_Thickness"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_Analysis_Thickness, resources.GetString("ComboBox_Analysis_Thickness.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_Analysis_Thickness, resources.GetString("ComboBox_Analysis_Thickness.ToolTip1"))
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label81, resources.GetString("Label81.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label81, resources.GetString("Label81.ToolTip1"))
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label82, resources.GetString("Label82.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label82, resources.GetString("Label82.ToolTip1"))
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label83, resources.GetString("Label83.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label83, resources.GetString("Label83.ToolTip1"))
        '
        'TextBox_SelectFileName
        '
        Me.TextBox_SelectFileName.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_SelectFileName, "TextBox_SelectFileName")
        Me.TextBox_SelectFileName.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_SelectFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_SelectFileName.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_SelectFileName.Name = "TextBox_SelectFileName"
        Me.TextBox_SelectFileName.ReadOnly = True
        Me.TextBox_SelectFileName.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_SelectFileName, resources.GetString("TextBox_SelectFileName.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_SelectFileName, resources.GetString("TextBox_SelectFileName.ToolTip1"))
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label76, resources.GetString("Label76.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label76, resources.GetString("Label76.ToolTip1"))
        '
        'Label_FolderName
        '
        resources.ApplyResources(Me.Label_FolderName, "Label_FolderName")
        Me.Label_FolderName.Name = "Label_FolderName"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_FolderName, resources.GetString("Label_FolderName.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_FolderName, resources.GetString("Label_FolderName.ToolTip1"))
        '
        'DataGridView_FileList
        '
        resources.ApplyResources(Me.DataGridView_FileList, "DataGridView_FileList")
        Me.DataGridView_FileList.AllowUserToAddRows = False
        Me.DataGridView_FileList.AllowUserToDeleteRows = False
        Me.DataGridView_FileList.AllowUserToResizeRows = False
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FileList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridView_FileList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_FileList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckBoxColumn_BatchSelect, Me.TextBoxColumn_FileName, Me.TextBoxColumn_Size, Me.TextBoxColumn_Mode, Me.TextBoxColumn_FolderPath})
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_FileList.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView_FileList.MultiSelect = False
        Me.DataGridView_FileList.Name = "DataGridView_FileList"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FileList.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView_FileList.RowHeadersVisible = False
        Me.DataGridView_FileList.RowTemplate.Height = 21
        Me.DataGridView_FileList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ToolTip_MainFormInfo.SetToolTip(Me.DataGridView_FileList, resources.GetString("DataGridView_FileList.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.DataGridView_FileList, resources.GetString("DataGridView_FileList.ToolTip1"))
        '
        'CheckBoxColumn_BatchSelect
        '
        resources.ApplyResources(Me.CheckBoxColumn_BatchSelect, "CheckBoxColumn_BatchSelect")
        Me.CheckBoxColumn_BatchSelect.Name = "CheckBoxColumn_BatchSelect"
        Me.CheckBoxColumn_BatchSelect.ReadOnly = True
        Me.CheckBoxColumn_BatchSelect.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'TextBoxColumn_FileName
        '
        resources.ApplyResources(Me.TextBoxColumn_FileName, "TextBoxColumn_FileName")
        Me.TextBoxColumn_FileName.Name = "TextBoxColumn_FileName"
        Me.TextBoxColumn_FileName.ReadOnly = True
        '
        'TextBoxColumn_Size
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TextBoxColumn_Size.DefaultCellStyle = DataGridViewCellStyle19
        resources.ApplyResources(Me.TextBoxColumn_Size, "TextBoxColumn_Size")
        Me.TextBoxColumn_Size.Name = "TextBoxColumn_Size"
        Me.TextBoxColumn_Size.ReadOnly = True
        Me.TextBoxColumn_Size.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'TextBoxColumn_Mode
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TextBoxColumn_Mode.DefaultCellStyle = DataGridViewCellStyle20
        resources.ApplyResources(Me.TextBoxColumn_Mode, "TextBoxColumn_Mode")
        Me.TextBoxColumn_Mode.Name = "TextBoxColumn_Mode"
        Me.TextBoxColumn_Mode.ReadOnly = True
        Me.TextBoxColumn_Mode.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'TextBoxColumn_FolderPath
        '
        resources.ApplyResources(Me.TextBoxColumn_FolderPath, "TextBoxColumn_FolderPath")
        Me.TextBoxColumn_FolderPath.Name = "TextBoxColumn_FolderPath"
        Me.TextBoxColumn_FolderPath.ReadOnly = True
        '
        'TabPage_FileSettings
        '
        resources.ApplyResources(Me.TabPage_FileSettings, "TabPage_FileSettings")
        Me.TabPage_FileSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage_FileSettings.BackgroundImage = Global.VAt.My.Resources.Resources.bg019
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox1)
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox_MeshOutput_MovingObserve)
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox_Settings_LocationSource)
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox_Settings_Location)
        Me.TabPage_FileSettings.Controls.Add(Me.ComboBox_BTHokanType)
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox_Settings_Reference)
        Me.TabPage_FileSettings.Controls.Add(Me.GroupBox16)
        Me.TabPage_FileSettings.Name = "TabPage_FileSettings"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_FileSettings, resources.GetString("TabPage_FileSettings.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_FileSettings, resources.GetString("TabPage_FileSettings.ToolTip1"))
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.TextBox_offsetX)
        Me.GroupBox1.Controls.Add(Me.TextBox_offsetY)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.TextBox_BottomUpOffset)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.Label86)
        Me.GroupBox1.Controls.Add(Me.Label87)
        Me.GroupBox1.Controls.Add(Me.Label88)
        Me.GroupBox1.Controls.Add(Me.TextBox_offsetZ)
        Me.GroupBox1.Controls.Add(Me.TextBox_kissui)
        Me.GroupBox1.Controls.Add(Me.Label89)
        Me.GroupBox1.Controls.Add(Me.Label90)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip1"))
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip1"))
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label41, resources.GetString("Label41.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label41, resources.GetString("Label41.ToolTip1"))
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label40, resources.GetString("Label40.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label40, resources.GetString("Label40.ToolTip1"))
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label34, resources.GetString("Label34.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label34, resources.GetString("Label34.ToolTip1"))
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label25, resources.GetString("Label25.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label25, resources.GetString("Label25.ToolTip1"))
        '
        'TextBox_offsetX
        '
        Me.TextBox_offsetX.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_offsetX, "TextBox_offsetX")
        Me.TextBox_offsetX.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_offsetX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_offsetX.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_offsetX.Name = "TextBox_offsetX"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_offsetX, resources.GetString("TextBox_offsetX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_offsetX, resources.GetString("TextBox_offsetX.ToolTip1"))
        '
        'TextBox_offsetY
        '
        Me.TextBox_offsetY.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_offsetY, "TextBox_offsetY")
        Me.TextBox_offsetY.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_offsetY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_offsetY.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_offsetY.Name = "TextBox_offsetY"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_offsetY, resources.GetString("TextBox_offsetY.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_offsetY, resources.GetString("TextBox_offsetY.ToolTip1"))
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label38, resources.GetString("Label38.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label38, resources.GetString("Label38.ToolTip1"))
        '
        'TextBox_BottomUpOffset
        '
        Me.TextBox_BottomUpOffset.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_BottomUpOffset, "TextBox_BottomUpOffset")
        Me.TextBox_BottomUpOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_BottomUpOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_BottomUpOffset.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_BottomUpOffset.Name = "TextBox_BottomUpOffset"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_BottomUpOffset, resources.GetString("TextBox_BottomUpOffset.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_BottomUpOffset, resources.GetString("TextBox_BottomUpOffset.ToolTip1"))
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label43, resources.GetString("Label43.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label43, resources.GetString("Label43.ToolTip1"))
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label45, resources.GetString("Label45.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label45, resources.GetString("Label45.ToolTip1"))
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label86, resources.GetString("Label86.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label86, resources.GetString("Label86.ToolTip1"))
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label87, resources.GetString("Label87.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label87, resources.GetString("Label87.ToolTip1"))
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label88, resources.GetString("Label88.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label88, resources.GetString("Label88.ToolTip1"))
        '
        'TextBox_offsetZ
        '
        Me.TextBox_offsetZ.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_offsetZ, "TextBox_offsetZ")
        Me.TextBox_offsetZ.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_offsetZ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_offsetZ.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_offsetZ.Name = "TextBox_offsetZ"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_offsetZ, resources.GetString("TextBox_offsetZ.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_offsetZ, resources.GetString("TextBox_offsetZ.ToolTip1"))
        '
        'TextBox_kissui
        '
        Me.TextBox_kissui.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_kissui, "TextBox_kissui")
        Me.TextBox_kissui.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_kissui.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_kissui.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_kissui.Name = "TextBox_kissui"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_kissui, resources.GetString("TextBox_kissui.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_kissui, resources.GetString("TextBox_kissui.ToolTip1"))
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label89, resources.GetString("Label89.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label89, resources.GetString("Label89.ToolTip1"))
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label90, resources.GetString("Label90.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label90, resources.GetString("Label90.ToolTip1"))
        '
        'GroupBox_MeshOutput_MovingObserve
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_MovingObserve, "GroupBox_MeshOutput_MovingObserve")
        Me.GroupBox_MeshOutput_MovingObserve.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.CheckBoxRTK_BTcombo)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_TrackingSource_OuterVTG)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_TrackingSource_InnerGGA)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_TrackingSource_OuterGGA)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_TrackingSource_BottomTrack)
        Me.GroupBox_MeshOutput_MovingObserve.Name = "GroupBox_MeshOutput_MovingObserve"
        Me.GroupBox_MeshOutput_MovingObserve.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_MovingObserve, resources.GetString("GroupBox_MeshOutput_MovingObserve.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_MovingObserve, resources.GetString("GroupBox_MeshOutput_MovingObserve.ToolTip1"))
        '
        'CheckBoxRTK_BTcombo
        '
        resources.ApplyResources(Me.CheckBoxRTK_BTcombo, "CheckBoxRTK_BTcombo")
        Me.CheckBoxRTK_BTcombo.Name = "CheckBoxRTK_BTcombo"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBoxRTK_BTcombo, resources.GetString("CheckBoxRTK_BTcombo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBoxRTK_BTcombo, resources.GetString("CheckBoxRTK_BTcombo.ToolTip1"))
        Me.CheckBoxRTK_BTcombo.UseVisualStyleBackColor = True
        '
        'RadioButton_TrackingSource_OuterVTG
        '
        resources.ApplyResources(Me.RadioButton_TrackingSource_OuterVTG, "RadioButton_TrackingSource_OuterVTG")
        Me.RadioButton_TrackingSource_OuterVTG.Name = "RadioButton_TrackingSource_OuterVTG"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackingSource_OuterVTG, resources.GetString("RadioButton_TrackingSource_OuterVTG.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackingSource_OuterVTG, resources.GetString("RadioButton_TrackingSource_OuterVTG.ToolTip1"))
        Me.RadioButton_TrackingSource_OuterVTG.UseVisualStyleBackColor = True
        '
        'RadioButton_TrackingSource_InnerGGA
        '
        resources.ApplyResources(Me.RadioButton_TrackingSource_InnerGGA, "RadioButton_TrackingSource_InnerGGA")
        Me.RadioButton_TrackingSource_InnerGGA.Name = "RadioButton_TrackingSource_InnerGGA"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackingSource_InnerGGA, resources.GetString("RadioButton_TrackingSource_InnerGGA.ToolTip"))
    End Sub

End Class
