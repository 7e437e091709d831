Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'この呼び出しは、Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label73, resources.GetString("Label73.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label73, resources.GetString("Label73.ToolTip1"))
        resources.ApplyResources(Me.TextBox_ZoomY, "TextBox_ZoomY")
        Me.TextBox_ZoomY.Name = "TextBox_ZoomY"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_ZoomY, resources.GetString("TextBox_ZoomY.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_ZoomY, resources.GetString("TextBox_ZoomY.ToolTip1"))
        resources.ApplyResources(Me.TextBox_ZoomX, "TextBox_ZoomX")
        Me.TextBox_ZoomX.Name = "TextBox_ZoomX"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_ZoomX, resources.GetString("TextBox_ZoomX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_ZoomX, resources.GetString("TextBox_ZoomX.ToolTip1"))
        resources.ApplyResources(Me.TextBox_baseY, "TextBox_baseY")
        Me.TextBox_baseY.Name = "TextBox_baseY"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_baseY, resources.GetString("TextBox_baseY.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_baseY, resources.GetString("TextBox_baseY.ToolTip1"))
        resources.ApplyResources(Me.TextBox_BaseX, "TextBox_BaseX")
        Me.TextBox_BaseX.Name = "TextBox_BaseX"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_BaseX, resources.GetString("TextBox_BaseX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_BaseX, resources.GetString("TextBox_BaseX.ToolTip1"))
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label72, resources.GetString("Label72.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label72, resources.GetString("Label72.ToolTip1"))
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label71, resources.GetString("Label71.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label71, resources.GetString("Label71.ToolTip1"))
        resources.ApplyResources(Me.TextBox_canvasScale, "TextBox_canvasScale")
        Me.TextBox_canvasScale.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_canvasScale.Name = "TextBox_canvasScale"
        Me.TextBox_canvasScale.ReadOnly = True
        Me.TextBox_canvasScale.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_canvasScale, resources.GetString("TextBox_canvasScale.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_canvasScale, resources.GetString("TextBox_canvasScale.ToolTip1"))
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label69, resources.GetString("Label69.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label69, resources.GetString("Label69.ToolTip1"))
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label70, resources.GetString("Label70.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label70, resources.GetString("Label70.ToolTip1"))
        resources.ApplyResources(Me.TextBox_kousoukyoriY, "TextBox_kousoukyoriY")
        Me.TextBox_kousoukyoriY.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_kousoukyoriY.Name = "TextBox_kousoukyoriY"
        Me.TextBox_kousoukyoriY.ReadOnly = True
        Me.TextBox_kousoukyoriY.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_kousoukyoriY, resources.GetString("TextBox_kousoukyoriY.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_kousoukyoriY, resources.GetString("TextBox_kousoukyoriY.ToolTip1"))
        resources.ApplyResources(Me.TextBox_kousoukyoriX, "TextBox_kousoukyoriX")
        Me.TextBox_kousoukyoriX.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_kousoukyoriX.Name = "TextBox_kousoukyoriX"
        Me.TextBox_kousoukyoriX.ReadOnly = True
        Me.TextBox_kousoukyoriX.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_kousoukyoriX, resources.GetString("TextBox_kousoukyoriX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_kousoukyoriX, resources.GetString("TextBox_kousoukyoriX.ToolTip1"))
        resources.ApplyResources(Me.TextBox_X_NE, "TextBox_X_NE")
        Me.TextBox_X_NE.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_X_NE.Name = "TextBox_X_NE"
        Me.TextBox_X_NE.ReadOnly = True
        Me.TextBox_X_NE.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_X_NE, resources.GetString("TextBox_X_NE.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_X_NE, resources.GetString("TextBox_X_NE.ToolTip1"))
        resources.ApplyResources(Me.TextBox_Y_NE, "TextBox_Y_NE")
        Me.TextBox_Y_NE.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Y_NE.Name = "TextBox_Y_NE"
        Me.TextBox_Y_NE.ReadOnly = True
        Me.TextBox_Y_NE.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Y_NE, resources.GetString("TextBox_Y_NE.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Y_NE, resources.GetString("TextBox_Y_NE.ToolTip1"))
        resources.ApplyResources(Me.TextBox_X_SW, "TextBox_X_SW")
        Me.TextBox_X_SW.BackColor = System.Drawing.Color.Salmon
        Me.TextBox_X_SW.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBox_X_SW.Name = "TextBox_X_SW"
        Me.TextBox_X_SW.ReadOnly = True
        Me.TextBox_X_SW.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_X_SW, resources.GetString("TextBox_X_SW.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_X_SW, resources.GetString("TextBox_X_SW.ToolTip1"))
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label61.Name = "Label61"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label61, resources.GetString("Label61.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label61, resources.GetString("Label61.ToolTip1"))
        resources.ApplyResources(Me.TextBox_Y_SW, "TextBox_Y_SW")
        Me.TextBox_Y_SW.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Y_SW.Name = "TextBox_Y_SW"
        Me.TextBox_Y_SW.ReadOnly = True
        Me.TextBox_Y_SW.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Y_SW, resources.GetString("TextBox_Y_SW.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Y_SW, resources.GetString("TextBox_Y_SW.ToolTip1"))
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label66.Name = "Label66"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label66, resources.GetString("Label66.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label66, resources.GetString("Label66.ToolTip1"))
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label67.Name = "Label67"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label67, resources.GetString("Label67.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label67, resources.GetString("Label67.ToolTip1"))
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label68.Name = "Label68"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label68, resources.GetString("Label68.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label68, resources.GetString("Label68.ToolTip1"))
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label60, resources.GetString("Label60.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label60, resources.GetString("Label60.ToolTip1"))
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label48, resources.GetString("Label48.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label48, resources.GetString("Label48.ToolTip1"))
        resources.ApplyResources(Me.TextBox_NowZoomlevel_now, "TextBox_NowZoomlevel_now")
        Me.TextBox_NowZoomlevel_now.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_NowZoomlevel_now.Name = "TextBox_NowZoomlevel_now"
        Me.TextBox_NowZoomlevel_now.ReadOnly = True
        Me.TextBox_NowZoomlevel_now.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_NowZoomlevel_now, resources.GetString("TextBox_NowZoomlevel_now.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_NowZoomlevel_now, resources.GetString("TextBox_NowZoomlevel_now.ToolTip1"))
        resources.ApplyResources(Me.TextBox_FullScaleLavel, "TextBox_FullScaleLavel")
        Me.TextBox_FullScaleLavel.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_FullScaleLavel.Name = "TextBox_FullScaleLavel"
        Me.TextBox_FullScaleLavel.ReadOnly = True
        Me.TextBox_FullScaleLavel.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_FullScaleLavel, resources.GetString("TextBox_FullScaleLavel.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_FullScaleLavel, resources.GetString("TextBox_FullScaleLavel.ToolTip1"))
        resources.ApplyResources(Me.CheckBox_PointCloud, "CheckBox_PointCloud")
        Me.CheckBox_PointCloud.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_PointCloud.Name = "CheckBox_PointCloud"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_PointCloud, resources.GetString("CheckBox_PointCloud.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_PointCloud, resources.GetString("CheckBox_PointCloud.ToolTip1"))
        Me.CheckBox_PointCloud.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.TextBoxLatSW, "TextBoxLatSW")
        Me.TextBoxLatSW.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLatSW.Name = "TextBoxLatSW"
        Me.TextBoxLatSW.ReadOnly = True
        Me.TextBoxLatSW.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBoxLatSW, resources.GetString("TextBoxLatSW.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBoxLatSW, resources.GetString("TextBoxLatSW.ToolTip1"))
        resources.ApplyResources(Me.TextBoxLngSW, "TextBoxLngSW")
        Me.TextBoxLngSW.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLngSW.Name = "TextBoxLngSW"
        Me.TextBoxLngSW.ReadOnly = True
        Me.TextBoxLngSW.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBoxLngSW, resources.GetString("TextBoxLngSW.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBoxLngSW, resources.GetString("TextBoxLngSW.ToolTip1"))
        resources.ApplyResources(Me.TextBoxLatNE, "TextBoxLatNE")
        Me.TextBoxLatNE.BackColor = System.Drawing.Color.Salmon
        Me.TextBoxLatNE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBoxLatNE.Name = "TextBoxLatNE"
        Me.TextBoxLatNE.ReadOnly = True
        Me.TextBoxLatNE.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBoxLatNE, resources.GetString("TextBoxLatNE.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBoxLatNE, resources.GetString("TextBoxLatNE.ToolTip1"))
        resources.ApplyResources(Me.Label_Lng2, "Label_Lng2")
        Me.Label_Lng2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label_Lng2.Name = "Label_Lng2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Lng2, resources.GetString("Label_Lng2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Lng2, resources.GetString("Label_Lng2.ToolTip1"))
        resources.ApplyResources(Me.TextBoxLngNE, "TextBoxLngNE")
        Me.TextBoxLngNE.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLngNE.Name = "TextBoxLngNE"
        Me.TextBoxLngNE.ReadOnly = True
        Me.TextBoxLngNE.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBoxLngNE, resources.GetString("TextBoxLngNE.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBoxLngNE, resources.GetString("TextBoxLngNE.ToolTip1"))
        resources.ApplyResources(Me.Label_Lat2, "Label_Lat2")
        Me.Label_Lat2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label_Lat2.Name = "Label_Lat2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Lat2, resources.GetString("Label_Lat2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Lat2, resources.GetString("Label_Lat2.ToolTip1"))
        resources.ApplyResources(Me.Label_Lat1, "Label_Lat1")
        Me.Label_Lat1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label_Lat1.Name = "Label_Lat1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Lat1, resources.GetString("Label_Lat1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Lat1, resources.GetString("Label_Lat1.ToolTip1"))
        resources.ApplyResources(Me.Label_Lng1, "Label_Lng1")
        Me.Label_Lng1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label_Lng1.Name = "Label_Lng1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Lng1, resources.GetString("Label_Lng1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Lng1, resources.GetString("Label_Lng1.ToolTip1"))
        resources.ApplyResources(Me.VScrollBar_Magnetic, "VScrollBar_Magnetic")
        Me.VScrollBar_Magnetic.Maximum = 159
        Me.VScrollBar_Magnetic.Minimum = -150
        Me.VScrollBar_Magnetic.Name = "VScrollBar_Magnetic"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.VScrollBar_Magnetic, resources.GetString("VScrollBar_Magnetic.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.VScrollBar_Magnetic, resources.GetString("VScrollBar_Magnetic.ToolTip1"))
        Me.VScrollBar_Magnetic.Value = -70
        resources.ApplyResources(Me.CheckBox_ZensoHeikin, "CheckBox_ZensoHeikin")
        Me.CheckBox_ZensoHeikin.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_ZensoHeikin.Checked = True
        Me.CheckBox_ZensoHeikin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ZensoHeikin.Name = "CheckBox_ZensoHeikin"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_ZensoHeikin, resources.GetString("CheckBox_ZensoHeikin.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_ZensoHeikin, resources.GetString("CheckBox_ZensoHeikin.ToolTip1"))
        Me.CheckBox_ZensoHeikin.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.ComboBox_SelectBin, "ComboBox_SelectBin")
        Me.ComboBox_SelectBin.FormattingEnabled = True
        Me.ComboBox_SelectBin.Name = "ComboBox_SelectBin"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_SelectBin, resources.GetString("ComboBox_SelectBin.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_SelectBin, resources.GetString("ComboBox_SelectBin.ToolTip1"))
        resources.ApplyResources(Me.ComboBox_GridCount, "ComboBox_GridCount")
        Me.ComboBox_GridCount.FormattingEnabled = True
        Me.ComboBox_GridCount.Name = "ComboBox_GridCount"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_GridCount, resources.GetString("ComboBox_GridCount.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_GridCount, resources.GetString("ComboBox_GridCount.ToolTip1"))
        resources.ApplyResources(Me.CheckBoxGrid, "CheckBoxGrid")
        Me.CheckBoxGrid.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxGrid.Checked = True
        Me.CheckBoxGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxGrid.Name = "CheckBoxGrid"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBoxGrid, resources.GetString("CheckBoxGrid.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBoxGrid, resources.GetString("CheckBoxGrid.ToolTip1"))
        Me.CheckBoxGrid.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Button_ShowRuler, "Button_ShowRuler")
        Me.Button_ShowRuler.Checked = False
        Me.Button_ShowRuler.FlatAppearance.BorderSize = 0
        Me.Button_ShowRuler.Image = My.Resources.Resources.IMAGE_SCALEHIDE
        Me.Button_ShowRuler.Name = "Button_ShowRuler"
        Me.Button_ShowRuler.SelectedImage = My.Resources.Resources.IMAGE_SCALESELECT
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_ShowRuler, resources.GetString("Button_ShowRuler.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_ShowRuler, resources.GetString("Button_ShowRuler.ToolTip1"))
        Me.Button_ShowRuler.UnselectedImage = My.Resources.Resources.IMAGE_SCALEHIDE
        Me.Button_ShowRuler.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_ShowDirection, "CheckBox_ShowDirection")
        Me.CheckBox_ShowDirection.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_ShowDirection.Name = "CheckBox_ShowDirection"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_ShowDirection, resources.GetString("CheckBox_ShowDirection.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_ShowDirection, resources.GetString("CheckBox_ShowDirection.ToolTip1"))
        Me.CheckBox_ShowDirection.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_BedloadVel, "CheckBox_BedloadVel")
        Me.CheckBox_BedloadVel.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_BedloadVel.Name = "CheckBox_BedloadVel"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_BedloadVel, resources.GetString("CheckBox_BedloadVel.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_BedloadVel, resources.GetString("CheckBox_BedloadVel.ToolTip1"))
        Me.CheckBox_BedloadVel.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_TrackVectorLegend, "CheckBox_TrackVectorLegend")
        Me.CheckBox_TrackVectorLegend.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_TrackVectorLegend.Name = "CheckBox_TrackVectorLegend"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_TrackVectorLegend, resources.GetString("CheckBox_TrackVectorLegend.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_TrackVectorLegend, resources.GetString("CheckBox_TrackVectorLegend.ToolTip1"))
        Me.CheckBox_TrackVectorLegend.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_ZahyoRock, "CheckBox_ZahyoRock")
        Me.CheckBox_ZahyoRock.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_ZahyoRock.Name = "CheckBox_ZahyoRock"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_ZahyoRock, resources.GetString("CheckBox_ZahyoRock.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_ZahyoRock, resources.GetString("CheckBox_ZahyoRock.ToolTip1"))
        Me.CheckBox_ZahyoRock.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_TrackVectorMap, "CheckBox_TrackVectorMap")
        Me.CheckBox_TrackVectorMap.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_TrackVectorMap.Name = "CheckBox_TrackVectorMap"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_TrackVectorMap, resources.GetString("CheckBox_TrackVectorMap.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_TrackVectorMap, resources.GetString("CheckBox_TrackVectorMap.ToolTip1"))
        Me.CheckBox_TrackVectorMap.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.PictureBox_TrackVector, "PictureBox_TrackVector")
        Me.PictureBox_TrackVector.BackColor = System.Drawing.Color.White
        Me.PictureBox_TrackVector.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_TrackVector.Name = "PictureBox_TrackVector"
        Me.PictureBox_TrackVector.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_TrackVector, resources.GetString("PictureBox_TrackVector.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_TrackVector, resources.GetString("PictureBox_TrackVector.ToolTip1"))
        resources.ApplyResources(Me.CheckBox_YabaneHyozi, "CheckBox_YabaneHyozi")
        Me.CheckBox_YabaneHyozi.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_YabaneHyozi.Name = "CheckBox_YabaneHyozi"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_YabaneHyozi, resources.GetString("CheckBox_YabaneHyozi.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_YabaneHyozi, resources.GetString("CheckBox_YabaneHyozi.ToolTip1"))
        Me.CheckBox_YabaneHyozi.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.RadioButtonDrawCombo, "RadioButtonDrawCombo")
        Me.RadioButtonDrawCombo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonDrawCombo.Name = "RadioButtonDrawCombo"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButtonDrawCombo, resources.GetString("RadioButtonDrawCombo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButtonDrawCombo, resources.GetString("RadioButtonDrawCombo.ToolTip1"))
        Me.RadioButtonDrawCombo.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_TrackHihyoji, "CheckBox_TrackHihyoji")
        Me.CheckBox_TrackHihyoji.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_TrackHihyoji.Name = "CheckBox_TrackHihyoji"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_TrackHihyoji, resources.GetString("CheckBox_TrackHihyoji.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_TrackHihyoji, resources.GetString("CheckBox_TrackHihyoji.ToolTip1"))
        Me.CheckBox_TrackHihyoji.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CheckBox_VectorHihyoji, "CheckBox_VectorHihyoji")
        Me.CheckBox_VectorHihyoji.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_VectorHihyoji.Name = "CheckBox_VectorHihyoji"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_VectorHihyoji, resources.GetString("CheckBox_VectorHihyoji.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_VectorHihyoji, resources.GetString("CheckBox_VectorHihyoji.ToolTip1"))
        Me.CheckBox_VectorHihyoji.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.RadioButtonDrawGGA, "RadioButtonDrawGGA")
        Me.RadioButtonDrawGGA.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonDrawGGA.Checked = True
        Me.RadioButtonDrawGGA.Name = "RadioButtonDrawGGA"
        Me.RadioButtonDrawGGA.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButtonDrawGGA, resources.GetString("RadioButtonDrawGGA.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButtonDrawGGA, resources.GetString("RadioButtonDrawGGA.ToolTip1"))
        Me.RadioButtonDrawGGA.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.RadioButtonDrawBT, "RadioButtonDrawBT")
        Me.RadioButtonDrawBT.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonDrawBT.Name = "RadioButtonDrawBT"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButtonDrawBT, resources.GetString("RadioButtonDrawBT.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButtonDrawBT, resources.GetString("RadioButtonDrawBT.ToolTip1"))
        Me.RadioButtonDrawBT.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.PictureBox_ConterText, "PictureBox_ConterText")
        Me.PictureBox_ConterText.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConterText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_ConterText.Name = "PictureBox_ConterText"
        Me.PictureBox_ConterText.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConterText, resources.GetString("PictureBox_ConterText.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConterText, resources.GetString("PictureBox_ConterText.ToolTip1"))
        resources.ApplyResources(Me.CheckBox_AutoLRReverse, "CheckBox_AutoLRReverse")
        Me.CheckBox_AutoLRReverse.Checked = True
        Me.CheckBox_AutoLRReverse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_AutoLRReverse.Name = "CheckBox_AutoLRReverse"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_AutoLRReverse, resources.GetString("CheckBox_AutoLRReverse.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_AutoLRReverse, resources.GetString("CheckBox_AutoLRReverse.ToolTip1"))
        Me.CheckBox_AutoLRReverse.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_LRReverse, "CheckBox_LRReverse")
        Me.CheckBox_LRReverse.Name = "CheckBox_LRReverse"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_LRReverse, resources.GetString("CheckBox_LRReverse.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_LRReverse, resources.GetString("CheckBox_LRReverse.ToolTip1"))
        Me.CheckBox_LRReverse.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.RadioButton_ConterX_Kyori)
        Me.Panel1.Controls.Add(Me.RadioButton_ConterX_Jikan)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori, "RadioButton_ConterX_Kyori")
        Me.RadioButton_ConterX_Kyori.Checked = True
        Me.RadioButton_ConterX_Kyori.Name = "RadioButton_ConterX_Kyori"
        Me.RadioButton_ConterX_Kyori.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Kyori, resources.GetString("RadioButton_ConterX_Kyori.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Kyori, resources.GetString("RadioButton_ConterX_Kyori.ToolTip1"))
        Me.RadioButton_ConterX_Kyori.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan, "RadioButton_ConterX_Jikan")
        Me.RadioButton_ConterX_Jikan.Name = "RadioButton_ConterX_Jikan"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Jikan, resources.GetString("RadioButton_ConterX_Jikan.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Jikan, resources.GetString("RadioButton_ConterX_Jikan.ToolTip1"))
        Me.RadioButton_ConterX_Jikan.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Panel_ConterX_Jikan, "Panel_ConterX_Jikan")
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Spaced)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Combo_CoX_Jikan_Daily)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.ComboBox_ConterX_Jikan_Monthly)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Combo_CoX_Jikan_Min)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.ComboBox_ConterX_Jikan_SpacedCount)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label31)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Daily)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label3)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Monthly)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_InMinutes)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label1)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label2)
        Me.Panel_ConterX_Jikan.Name = "Panel_ConterX_Jikan"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_ConterX_Jikan, resources.GetString("Panel_ConterX_Jikan.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_ConterX_Jikan, resources.GetString("Panel_ConterX_Jikan.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Spaced, "RadioButton_ConterX_Jikan_Spaced")
        Me.RadioButton_ConterX_Jikan_Spaced.Checked = True
        Me.RadioButton_ConterX_Jikan_Spaced.Name = "RadioButton_ConterX_Jikan_Spaced"
        Me.RadioButton_ConterX_Jikan_Spaced.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Jikan_Spaced, resources.GetString("RadioButton_ConterX_Jikan_Spaced.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Jikan_Spaced, resources.GetString("RadioButton_ConterX_Jikan_Spaced.ToolTip1"))
        Me.RadioButton_ConterX_Jikan_Spaced.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Combo_CoX_Jikan_Daily, "Combo_CoX_Jikan_Daily")
        Me.Combo_CoX_Jikan_Daily.FormattingEnabled = True
        Me.Combo_CoX_Jikan_Daily.Items.AddRange(New Object() {resources.GetString("Combo_CoX_Jikan_Daily.Items"), resources.GetString("Combo_CoX_Jikan_Daily.Items1"), resources.GetString("Combo_CoX_Jikan_Daily.Items2"), resources.GetString("Combo_CoX_Jikan_Daily.Items3"), resources.GetString("Combo_CoX_Jikan_Daily.Items4")})
        Me.Combo_CoX_Jikan_Daily.Name = "Combo_CoX_Jikan_Daily"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Combo_CoX_Jikan_Daily, resources.GetString("Combo_CoX_Jikan_Daily.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Combo_CoX_Jikan_Daily, resources.GetString("Combo_CoX_Jikan_Daily.ToolTip1"))
        resources.ApplyResources(Me.ComboBox_ConterX_Jikan_Monthly, "ComboBox_ConterX_Jikan_Monthly")
        Me.ComboBox_ConterX_Jikan_Monthly.FormattingEnabled = True
        Me.ComboBox_ConterX_Jikan_Monthly.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Jikan_Monthly.Items")})
        Me.ComboBox_ConterX_Jikan_Monthly.Name = "ComboBox_ConterX_Jikan_Monthly"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_ConterX_Jikan_Monthly, resources.GetString("ComboBox_ConterX_Jikan_Monthly.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_ConterX_Jikan_Monthly, resources.GetString("ComboBox_ConterX_Jikan_Monthly.ToolTip1"))
        resources.ApplyResources(Me.Combo_CoX_Jikan_Min, "Combo_CoX_Jikan_Min")
        Me.Combo_CoX_Jikan_Min.FormattingEnabled = True
        Me.Combo_CoX_Jikan_Min.Items.AddRange(New Object() {resources.GetString("Combo_CoX_Jikan_Min.Items"), resources.GetString("Combo_CoX_Jikan_Min.Items1"), resources.GetString("Combo_CoX_Jikan_Min.Items2"), resources.GetString("Combo_CoX_Jikan_Min.Items3"), resources.GetString("Combo_CoX_Jikan_Min.Items4"), resources.GetString("Combo_CoX_Jikan_Min.Items5"), resources.GetString("Combo_CoX_Jikan_Min.Items6"), resources.GetString("Combo_CoX_Jikan_Min.Items7"), resources.GetString("Combo_CoX_Jikan_Min.Items8")})
        Me.Combo_CoX_Jikan_Min.Name = "Combo_CoX_Jikan_Min"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Combo_CoX_Jikan_Min, resources.GetString("Combo_CoX_Jikan_Min.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Combo_CoX_Jikan_Min, resources.GetString("Combo_CoX_Jikan_Min.ToolTip1"))
        resources.ApplyResources(Me.ComboBox_ConterX_Jikan_SpacedCount, "ComboBox_ConterX_Jikan_SpacedCount")
        Me.ComboBox_ConterX_Jikan_SpacedCount.FormattingEnabled = True
        Me.ComboBox_ConterX_Jikan_SpacedCount.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items1"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items2"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items3"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items4"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items5"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.Items6")})
        Me.ComboBox_ConterX_Jikan_SpacedCount.Name = "ComboBox_ConterX_Jikan_SpacedCount"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_ConterX_Jikan_SpacedCount, resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_ConterX_Jikan_SpacedCount, resources.GetString("ComboBox_ConterX_Jikan_SpacedCount.ToolTip1"))
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Name = "Label31"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label31, resources.GetString("Label31.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label31, resources.GetString("Label31.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Daily, "RadioButton_ConterX_Jikan_Daily")
        Me.RadioButton_ConterX_Jikan_Daily.Name = "RadioButton_ConterX_Jikan_Daily"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Jikan_Daily, resources.GetString("RadioButton_ConterX_Jikan_Daily.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Jikan_Daily, resources.GetString("RadioButton_ConterX_Jikan_Daily.ToolTip1"))
        Me.RadioButton_ConterX_Jikan_Daily.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Name = "Label3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Monthly, "RadioButton_ConterX_Jikan_Monthly")
        Me.RadioButton_ConterX_Jikan_Monthly.Name = "RadioButton_ConterX_Jikan_Monthly"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Jikan_Monthly, resources.GetString("RadioButton_ConterX_Jikan_Monthly.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Jikan_Monthly, resources.GetString("RadioButton_ConterX_Jikan_Monthly.ToolTip1"))
        Me.RadioButton_ConterX_Jikan_Monthly.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_InMinutes, "RadioButton_ConterX_Jikan_InMinutes")
        Me.RadioButton_ConterX_Jikan_InMinutes.Name = "RadioButton_ConterX_Jikan_InMinutes"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Jikan_InMinutes, resources.GetString("RadioButton_ConterX_Jikan_InMinutes.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Jikan_InMinutes, resources.GetString("RadioButton_ConterX_Jikan_InMinutes.ToolTip1"))
        Me.RadioButton_ConterX_Jikan_InMinutes.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Name = "Label1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip1"))
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Name = "Label2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip1"))
        resources.ApplyResources(Me.Panel_ConterX_Kyori, "Panel_ConterX_Kyori")
        Me.Panel_ConterX_Kyori.Controls.Add(Me.RadioButton_ConterX_Kyori_Picth)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.RadioButton_ConterX_Kyori_Spaced)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.ComboBox_ConterX_Kyori_PicthUnit)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.ComboBox_ConterX_Kyori_SpacedCount)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.TextBox_ConterX_Kyori_Picth)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.Label30)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.CheckBox_ConterX_Kyori_MaxDistance)
        Me.Panel_ConterX_Kyori.Name = "Panel_ConterX_Kyori"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_ConterX_Kyori, resources.GetString("Panel_ConterX_Kyori.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_ConterX_Kyori, resources.GetString("Panel_ConterX_Kyori.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori_Picth, "RadioButton_ConterX_Kyori_Picth")
        Me.RadioButton_ConterX_Kyori_Picth.Name = "RadioButton_ConterX_Kyori_Picth"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Kyori_Picth, resources.GetString("RadioButton_ConterX_Kyori_Picth.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Kyori_Picth, resources.GetString("RadioButton_ConterX_Kyori_Picth.ToolTip1"))
        Me.RadioButton_ConterX_Kyori_Picth.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori_Spaced, "RadioButton_ConterX_Kyori_Spaced")
        Me.RadioButton_ConterX_Kyori_Spaced.Checked = True
        Me.RadioButton_ConterX_Kyori_Spaced.Name = "RadioButton_ConterX_Kyori_Spaced"
        Me.RadioButton_ConterX_Kyori_Spaced.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_ConterX_Kyori_Spaced, resources.GetString("RadioButton_ConterX_Kyori_Spaced.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_ConterX_Kyori_Spaced, resources.GetString("RadioButton_ConterX_Kyori_Spaced.ToolTip1"))
        Me.RadioButton_ConterX_Kyori_Spaced.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.ComboBox_ConterX_Kyori_PicthUnit, "ComboBox_ConterX_Kyori_PicthUnit")
        Me.ComboBox_ConterX_Kyori_PicthUnit.FormattingEnabled = True
        Me.ComboBox_ConterX_Kyori_PicthUnit.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Kyori_PicthUnit.Items"), resources.GetString("ComboBox_ConterX_Kyori_PicthUnit.Items1")})
        Me.ComboBox_ConterX_Kyori_PicthUnit.Name = "ComboBox_ConterX_Kyori_PicthUnit"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_ConterX_Kyori_PicthUnit, resources.GetString("ComboBox_ConterX_Kyori_PicthUnit.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_ConterX_Kyori_PicthUnit, resources.GetString("ComboBox_ConterX_Kyori_PicthUnit.ToolTip1"))
        resources.ApplyResources(Me.ComboBox_ConterX_Kyori_SpacedCount, "ComboBox_ConterX_Kyori_SpacedCount")
        Me.ComboBox_ConterX_Kyori_SpacedCount.FormattingEnabled = True
        Me.ComboBox_ConterX_Kyori_SpacedCount.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items1"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items2"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items3"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items4"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items5"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.Items6")})
        Me.ComboBox_ConterX_Kyori_SpacedCount.Name = "ComboBox_ConterX_Kyori_SpacedCount"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_ConterX_Kyori_SpacedCount, resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_ConterX_Kyori_SpacedCount, resources.GetString("ComboBox_ConterX_Kyori_SpacedCount.ToolTip1"))
        Me.TextBox_ConterX_Kyori_Picth.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_ConterX_Kyori_Picth, "TextBox_ConterX_Kyori_Picth")
        Me.TextBox_ConterX_Kyori_Picth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_ConterX_Kyori_Picth.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_ConterX_Kyori_Picth.Name = "TextBox_ConterX_Kyori_Picth"
        Me.TextBox_ConterX_Kyori_Picth.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_ConterX_Kyori_Picth, resources.GetString("TextBox_ConterX_Kyori_Picth.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_ConterX_Kyori_Picth, resources.GetString("TextBox_ConterX_Kyori_Picth.ToolTip1"))
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Name = "Label30"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label30, resources.GetString("Label30.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label30, resources.GetString("Label30.ToolTip1"))
        resources.ApplyResources(Me.CheckBox_ConterX_Kyori_MaxDistance, "CheckBox_ConterX_Kyori_MaxDistance")
        Me.CheckBox_ConterX_Kyori_MaxDistance.Checked = True
        Me.CheckBox_ConterX_Kyori_MaxDistance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ConterX_Kyori_MaxDistance.Name = "CheckBox_ConterX_Kyori_MaxDistance"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_ConterX_Kyori_MaxDistance, resources.GetString("CheckBox_ConterX_Kyori_MaxDistance.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_ConterX_Kyori_MaxDistance, resources.GetString("CheckBox_ConterX_Kyori_MaxDistance.ToolTip1"))
        Me.CheckBox_ConterX_Kyori_MaxDistance.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_PG1P4, "RadioButton_PG1P4")
        Me.RadioButton_PG1P4.Checked = True
        Me.RadioButton_PG1P4.Name = "RadioButton_PG1P4"
        Me.RadioButton_PG1P4.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_PG1P4, resources.GetString("RadioButton_PG1P4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_PG1P4, resources.GetString("RadioButton_PG1P4.ToolTip1"))
        Me.RadioButton_PG1P4.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_ConterX_Kyori_MarginCut, "CheckBox_ConterX_Kyori_MarginCut")
        Me.CheckBox_ConterX_Kyori_MarginCut.Name = "CheckBox_ConterX_Kyori_MarginCut"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_ConterX_Kyori_MarginCut, resources.GetString("CheckBox_ConterX_Kyori_MarginCut.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_ConterX_Kyori_MarginCut, resources.GetString("CheckBox_ConterX_Kyori_MarginCut.ToolTip1"))
        Me.CheckBox_ConterX_Kyori_MarginCut.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_PG4, "RadioButton_PG4")
        Me.RadioButton_PG4.Name = "RadioButton_PG4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_PG4, resources.GetString("RadioButton_PG4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_PG4, resources.GetString("RadioButton_PG4.ToolTip1"))
        Me.RadioButton_PG4.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_PG3, "RadioButton_PG3")
        Me.RadioButton_PG3.Name = "RadioButton_PG3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_PG3, resources.GetString("RadioButton_PG3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_PG3, resources.GetString("RadioButton_PG3.ToolTip1"))
        Me.RadioButton_PG3.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_PG2, "RadioButton_PG2")
        Me.RadioButton_PG2.Name = "RadioButton_PG2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_PG2, resources.GetString("RadioButton_PG2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_PG2, resources.GetString("RadioButton_PG2.ToolTip1"))
        Me.RadioButton_PG2.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.ForeColor = System.Drawing.Color.Blue
        Me.Label47.Name = "Label47"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label47, resources.GetString("Label47.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label47, resources.GetString("Label47.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_PG1, "RadioButton_PG1")
        Me.RadioButton_PG1.Name = "RadioButton_PG1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_PG1, resources.GetString("RadioButton_PG1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_PG1, resources.GetString("RadioButton_PG1.ToolTip1"))
        Me.RadioButton_PG1.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_Beam4, "CheckBox_Beam4")
        Me.CheckBox_Beam4.Name = "CheckBox_Beam4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Beam4, resources.GetString("CheckBox_Beam4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Beam4, resources.GetString("CheckBox_Beam4.ToolTip1"))
        Me.CheckBox_Beam4.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_Beam3, "CheckBox_Beam3")
        Me.CheckBox_Beam3.Name = "CheckBox_Beam3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Beam3, resources.GetString("CheckBox_Beam3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Beam3, resources.GetString("CheckBox_Beam3.ToolTip1"))
        Me.CheckBox_Beam3.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_Beam2, "CheckBox_Beam2")
        Me.CheckBox_Beam2.Name = "CheckBox_Beam2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Beam2, resources.GetString("CheckBox_Beam2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Beam2, resources.GetString("CheckBox_Beam2.ToolTip1"))
        Me.CheckBox_Beam2.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckBox_Beam1, "CheckBox_Beam1")
        Me.CheckBox_Beam1.Name = "CheckBox_Beam1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Beam1, resources.GetString("CheckBox_Beam1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Beam1, resources.GetString("CheckBox_Beam1.ToolTip1"))
        Me.CheckBox_Beam1.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.TabControl_Conter, "TabControl_Conter")
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Hoppo)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Toho)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Velocity)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Axis)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Vertical)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Error)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_PG4)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_Correlation)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_EI)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_ABT)
        Me.TabControl_Conter.Controls.Add(Me.TabPage_FLUX)
        Me.TabControl_Conter.Name = "TabControl_Conter"
        Me.TabControl_Conter.SelectedIndex = 0
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabControl_Conter, resources.GetString("TabControl_Conter.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabControl_Conter, resources.GetString("TabControl_Conter.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Hoppo, "TabPage_Hoppo")
        Me.TabPage_Hoppo.Controls.Add(Me.PictureBox_ConteHoppo)
        Me.TabPage_Hoppo.Name = "TabPage_Hoppo"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Hoppo, resources.GetString("TabPage_Hoppo.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Hoppo, resources.GetString("TabPage_Hoppo.ToolTip1"))
        Me.TabPage_Hoppo.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.PictureBox_ConteHoppo, "PictureBox_ConteHoppo")
        Me.PictureBox_ConteHoppo.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteHoppo.Name = "PictureBox_ConteHoppo"
        Me.PictureBox_ConteHoppo.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteHoppo, resources.GetString("PictureBox_ConteHoppo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteHoppo, resources.GetString("PictureBox_ConteHoppo.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Toho, "TabPage_Toho")
        Me.TabPage_Toho.Controls.Add(Me.PictureBox_ConteToho)
        Me.TabPage_Toho.Name = "TabPage_Toho"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Toho, resources.GetString("TabPage_Toho.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Toho, resources.GetString("TabPage_Toho.ToolTip1"))
        Me.TabPage_Toho.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.PictureBox_ConteToho, "PictureBox_ConteToho")
        Me.PictureBox_ConteToho.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteToho.Name = "PictureBox_ConteToho"
        Me.PictureBox_ConteToho.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteToho, resources.GetString("PictureBox_ConteToho.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteToho, resources.GetString("PictureBox_ConteToho.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Velocity, "TabPage_Velocity")
        Me.TabPage_Velocity.Controls.Add(Me.PictureBox_ConteRyusoku)
        Me.TabPage_Velocity.Name = "TabPage_Velocity"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Velocity, resources.GetString("TabPage_Velocity.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Velocity, resources.GetString("TabPage_Velocity.ToolTip1"))
        Me.TabPage_Velocity.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.PictureBox_ConteRyusoku, "PictureBox_ConteRyusoku")
        Me.PictureBox_ConteRyusoku.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteRyusoku.Name = "PictureBox_ConteRyusoku"
        Me.PictureBox_ConteRyusoku.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteRyusoku, resources.GetString("PictureBox_ConteRyusoku.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteRyusoku, resources.GetString("PictureBox_ConteRyusoku.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Axis, "TabPage_Axis")
        Me.TabPage_Axis.Controls.Add(Me.PictureBox_ConteRyukajiku)
        Me.TabPage_Axis.Name = "TabPage_Axis"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Axis, resources.GetString("TabPage_Axis.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Axis, resources.GetString("TabPage_Axis.ToolTip1"))
        Me.TabPage_Axis.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.PictureBox_ConteRyukajiku, "PictureBox_ConteRyukajiku")
        Me.PictureBox_ConteRyukajiku.BackColor = System.Drawing.Color.White
        Me.PictureBox_ConteRyukajiku.Name = "PictureBox_ConteRyukajiku"
        Me.PictureBox_ConteRyukajiku.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_ConteRyukajiku, resources.GetString("PictureBox_ConteRyukajiku.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_ConteRyukajiku, resources.GetString("PictureBox_ConteRyukajiku.ToolTip1"))
        resources.ApplyResources(Me.TabPage_Vertical, "TabPage_Vertical")
        Me.TabPage_Vertical.Controls.Add(Me.PictureBox_ConteVertical)
        Me.TabPage_Vertical.Name = "TabPage_Vertical"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Vertical, resources.GetString("TabPage_Vertical.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Vertical, resources.GetString("TabPage_Vertical.ToolTip1"))
        Me.TabPage_Vertical.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.PictureBox_ConteVertical, "PictureBox_ConteVertical")
        Me.PictureBox_ConteVertical.BackColor = System.Drawing.Color.White

    End Sub

End Class
