Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        resources.ApplyResources(Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber, "LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber")
        Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.Name = "LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber"
        Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.TabStop = True
        Me.ToolTip_MainFormMessage.SetToolTip(Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber, resources.GetString("LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber, resources.GetString("LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber.ToolTip1"))
        '
        'ComboBox_SensorOutput_XYZData_OutputItem_Survey
        '
        resources.ApplyResources(Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey, "ComboBox_SensorOutput_XYZData_OutputItem_Survey")
        Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey.BackColor = System.Drawing.Color.White
        Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey.FormattingEnabled = True
        Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Items.AddRange(New Object() {resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_Survey.Items"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_Survey.Items1")})
        Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey.Name = "ComboBox_SensorOutput_XYZData_OutputItem_Survey"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey, resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_Survey.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey, resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_Survey.ToolTip1"))
        '
        'ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber
        '
        resources.ApplyResources(Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber, "ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber")
        Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.BackColor = System.Drawing.Color.White
        Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.FormattingEnabled = True
        Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items.AddRange(New Object() {resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items1"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items2"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items3"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items4"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items5"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items6"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items7"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items8"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items9"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items10"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items11"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items12"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items13"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items14"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items15"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items16"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items17"), resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Items18")})
        Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.Name = "ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber, resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber, resources.GetString("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber.ToolTip1"))
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip1"))
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Name = "Label27"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label27, resources.GetString("Label27.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label27, resources.GetString("Label27.ToolTip1"))
        '
        'CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math, "CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math")
        Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked = True
        Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Name = "CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.UseVisualStyleBackColor = True
        '
        'GroupBox_SensorOutput_XYZData_XYZ
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData_XYZ, "GroupBox_SensorOutput_XYZData_XYZ")
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Controls.Add(Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace)
        Me.GroupBox_SensorOutput_XYZData_XYZ.Name = "GroupBox_SensorOutput_XYZData_XYZ"
        Me.GroupBox_SensorOutput_XYZData_XYZ.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData_XYZ, resources.GetString("GroupBox_SensorOutput_XYZData_XYZ.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData_XYZ, resources.GetString("GroupBox_SensorOutput_XYZData_XYZ.ToolTip1"))
        '
        'CheckBox_SensorOutput_XYZData_XYZ_Beam2
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2, "CheckBox_SensorOutput_XYZData_XYZ_Beam2")
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2.Name = "CheckBox_SensorOutput_XYZData_XYZ_Beam2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam2.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam2.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_Beam1
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1, "CheckBox_SensorOutput_XYZData_XYZ_Beam1")
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1.Name = "CheckBox_SensorOutput_XYZData_XYZ_Beam1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam1.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam1.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_Beam3
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3, "CheckBox_SensorOutput_XYZData_XYZ_Beam3")
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3.Name = "CheckBox_SensorOutput_XYZData_XYZ_Beam3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam3.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam3.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection, "CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection")
        Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.Name = "CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_TiltCorrection.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_Beam4
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4, "CheckBox_SensorOutput_XYZData_XYZ_Beam4")
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4.Name = "CheckBox_SensorOutput_XYZData_XYZ_Beam4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_Beam4.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_Beam4.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam, "CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam")
        Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.Name = "CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace, "CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace")
        Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Checked = True
        Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.Name = "CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace, resources.GetString("CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData, "CheckBox_SensorOutput_XYZData")
        Me.CheckBox_SensorOutput_XYZData.Name = "CheckBox_SensorOutput_XYZData"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData, resources.GetString("CheckBox_SensorOutput_XYZData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData, resources.GetString("CheckBox_SensorOutput_XYZData.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData.UseVisualStyleBackColor = False
        '
        'CheckBox_SensorOutput_AttitudeData
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_AttitudeData, "CheckBox_SensorOutput_AttitudeData")
        Me.CheckBox_SensorOutput_AttitudeData.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SensorOutput_AttitudeData.Name = "CheckBox_SensorOutput_AttitudeData"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_AttitudeData, resources.GetString("CheckBox_SensorOutput_AttitudeData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_AttitudeData, resources.GetString("CheckBox_SensorOutput_AttitudeData.ToolTip1"))
        Me.CheckBox_SensorOutput_AttitudeData.UseVisualStyleBackColor = False
        '
        'CheckBox_SensorOutput_BasicData
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_BasicData, "CheckBox_SensorOutput_BasicData")
        Me.CheckBox_SensorOutput_BasicData.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SensorOutput_BasicData.Name = "CheckBox_SensorOutput_BasicData"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_BasicData, resources.GetString("CheckBox_SensorOutput_BasicData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_BasicData, resources.GetString("CheckBox_SensorOutput_BasicData.ToolTip1"))
        Me.CheckBox_SensorOutput_BasicData.UseVisualStyleBackColor = False
        '
        'CheckBox_SensorOutput_LocationData
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_LocationData, "CheckBox_SensorOutput_LocationData")
        Me.CheckBox_SensorOutput_LocationData.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SensorOutput_LocationData.Name = "CheckBox_SensorOutput_LocationData"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_LocationData, resources.GetString("CheckBox_SensorOutput_LocationData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_LocationData, resources.GetString("CheckBox_SensorOutput_LocationData.ToolTip1"))
        Me.CheckBox_SensorOutput_LocationData.UseVisualStyleBackColor = False
        '
        'CheckBox_SensorOutput_WaterPressureSensorData
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_WaterPressureSensorData, "CheckBox_SensorOutput_WaterPressureSensorData")
        Me.CheckBox_SensorOutput_WaterPressureSensorData.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SensorOutput_WaterPressureSensorData.Name = "CheckBox_SensorOutput_WaterPressureSensorData"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_WaterPressureSensorData, resources.GetString("CheckBox_SensorOutput_WaterPressureSensorData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_WaterPressureSensorData, resources.GetString("CheckBox_SensorOutput_WaterPressureSensorData.ToolTip1"))
        Me.CheckBox_SensorOutput_WaterPressureSensorData.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplayEnsembleSelect
        '
        resources.ApplyResources(Me.CheckBox_DisplayEnsembleSelect, "CheckBox_DisplayEnsembleSelect")
        Me.CheckBox_DisplayEnsembleSelect.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplayEnsembleSelect.Name = "CheckBox_DisplayEnsembleSelect"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_DisplayEnsembleSelect, resources.GetString("CheckBox_DisplayEnsembleSelect.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_DisplayEnsembleSelect, resources.GetString("CheckBox_DisplayEnsembleSelect.ToolTip1"))
        Me.CheckBox_DisplayEnsembleSelect.UseVisualStyleBackColor = False
        '
        'ToolStrip_Vertical
        '
        resources.ApplyResources(Me.ToolStrip_Vertical, "ToolStrip_Vertical")
        Me.ToolStrip_Vertical.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Vertical.ImageScalingSize = New System.Drawing.Size(71, 48)
        Me.ToolStrip_Vertical.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_VectorLineExtend, Me.ToolStripButton_VectorLineShrink, Me.ToolStripButton_ZoomUp, Me.ToolStripButton_ZoomDown, Me.ToolStripButton_SelectGoogleMap, Me.ToolStripButton_SelectBackImageFile, Me.ToolStripButton_Discharge, Me.ToolStripButton_ResetZoom, Me.ToolStripSeparator2, Me.ToolStripSeparator7, Me.ToolStripButton_UpWaterLevel, Me.ToolStripButton_DownWaterLevel, Me.ToolStripButton_BinaryCut, Me.ToolStripButton_Redraw, Me.ToolStripButton_ReCalculate, Me.ToolStripSeparator8})
        Me.ToolStrip_Vertical.Name = "ToolStrip_Vertical"
        Me.ToolStrip_Vertical.Stretch = True
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ToolStrip_Vertical, resources.GetString("ToolStrip_Vertical.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ToolStrip_Vertical, resources.GetString("ToolStrip_Vertical.ToolTip1"))
        '
        'ToolStripButton_VectorLineExtend
        '
        resources.ApplyResources(Me.ToolStripButton_VectorLineExtend, "ToolStripButton_VectorLineExtend")
        Me.ToolStripButton_VectorLineExtend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VectorLineExtend.Name = "ToolStripButton_VectorLineExtend"
        '
        'ToolStripButton_VectorLineShrink
        '
        resources.ApplyResources(Me.ToolStripButton_VectorLineShrink, "ToolStripButton_VectorLineShrink")
        Me.ToolStripButton_VectorLineShrink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_VectorLineShrink.Name = "ToolStripButton_VectorLineShrink"
        '
        'ToolStripButton_ZoomUp
        '
        resources.ApplyResources(Me.ToolStripButton_ZoomUp, "ToolStripButton_ZoomUp")
        Me.ToolStripButton_ZoomUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ZoomUp.Name = "ToolStripButton_ZoomUp"
        '
        'ToolStripButton_ZoomDown
        '
        resources.ApplyResources(Me.ToolStripButton_ZoomDown, "ToolStripButton_ZoomDown")
        Me.ToolStripButton_ZoomDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ZoomDown.Name = "ToolStripButton_ZoomDown"
        '
        'ToolStripButton_SelectGoogleMap
        '
        resources.ApplyResources(Me.ToolStripButton_SelectGoogleMap, "ToolStripButton_SelectGoogleMap")
        Me.ToolStripButton_SelectGoogleMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_SelectGoogleMap.Name = "ToolStripButton_SelectGoogleMap"
        '
        'ToolStripButton_SelectBackImageFile
        '
        resources.ApplyResources(Me.ToolStripButton_SelectBackImageFile, "ToolStripButton_SelectBackImageFile")
        Me.ToolStripButton_SelectBackImageFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_SelectBackImageFile.Name = "ToolStripButton_SelectBackImageFile"
        '
        'ToolStripButton_Discharge
        '
        resources.ApplyResources(Me.ToolStripButton_Discharge, "ToolStripButton_Discharge")
        Me.ToolStripButton_Discharge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Discharge.Name = "ToolStripButton_Discharge"
        '
        'ToolStripButton_ResetZoom
        '
        resources.ApplyResources(Me.ToolStripButton_ResetZoom, "ToolStripButton_ResetZoom")
        Me.ToolStripButton_ResetZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton_ResetZoom.Name = "ToolStripButton_ResetZoom"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'ToolStripButton_UpWaterLevel
        '
        resources.ApplyResources(Me.ToolStripButton_UpWaterLevel, "ToolStripButton_UpWaterLevel")
        Me.ToolStripButton_UpWaterLevel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton_UpWaterLevel.Name = "ToolStripButton_UpWaterLevel"
        '
        'ToolStripButton_DownWaterLevel
        '
        resources.ApplyResources(Me.ToolStripButton_DownWaterLevel, "ToolStripButton_DownWaterLevel")
        Me.ToolStripButton_DownWaterLevel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton_DownWaterLevel.Name = "ToolStripButton_DownWaterLevel"
        '
        'ToolStripButton_BinaryCut
        '
        resources.ApplyResources(Me.ToolStripButton_BinaryCut, "ToolStripButton_BinaryCut")
        Me.ToolStripButton_BinaryCut.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_BinaryCut.AutoToolTip = False
        Me.ToolStripButton_BinaryCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_BinaryCut.Name = "ToolStripButton_BinaryCut"
        '
        'ToolStripButton_Redraw
        '
        resources.ApplyResources(Me.ToolStripButton_Redraw, "ToolStripButton_Redraw")
        Me.ToolStripButton_Redraw.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_Redraw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Redraw.Name = "ToolStripButton_Redraw"
        '
        'ToolStripButton_ReCalculate
        '
        resources.ApplyResources(Me.ToolStripButton_ReCalculate, "ToolStripButton_ReCalculate")
        Me.ToolStripButton_ReCalculate.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_ReCalculate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ReCalculate.Name = "ToolStripButton_ReCalculate"
        '
        'ToolStripSeparator8
        '
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'Panel_SelectLayer
        '
        resources.ApplyResources(Me.Panel_SelectLayer, "Panel_SelectLayer")
        Me.Panel_SelectLayer.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_SelectLayer.Controls.Add(Me.CheckedListBox_SelectLayer)
        Me.Panel_SelectLayer.Name = "Panel_SelectLayer"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_SelectLayer, resources.GetString("Panel_SelectLayer.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_SelectLayer, resources.GetString("Panel_SelectLayer.ToolTip1"))
        '
        'CheckedListBox_SelectLayer
        '
        resources.ApplyResources(Me.CheckedListBox_SelectLayer, "CheckedListBox_SelectLayer")
        Me.CheckedListBox_SelectLayer.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CheckedListBox_SelectLayer.CheckOnClick = True
        Me.CheckedListBox_SelectLayer.FormattingEnabled = True
        Me.CheckedListBox_SelectLayer.Name = "CheckedListBox_SelectLayer"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckedListBox_SelectLayer, resources.GetString("CheckedListBox_SelectLayer.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckedListBox_SelectLayer, resources.GetString("CheckedListBox_SelectLayer.ToolTip1"))
        '
        'CheckBox_DisplaySidelobe
        '
        resources.ApplyResources(Me.CheckBox_DisplaySidelobe, "CheckBox_DisplaySidelobe")
        Me.CheckBox_DisplaySidelobe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplaySidelobe.Name = "CheckBox_DisplaySidelobe"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_DisplaySidelobe, resources.GetString("CheckBox_DisplaySidelobe.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_DisplaySidelobe, resources.GetString("CheckBox_DisplaySidelobe.ToolTip1"))
        Me.CheckBox_DisplaySidelobe.UseVisualStyleBackColor = False
        '
        'CheckBox_SideCut
        '
        resources.ApplyResources(Me.CheckBox_SideCut, "CheckBox_SideCut")
        Me.CheckBox_SideCut.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_SideCut.Name = "CheckBox_SideCut"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SideCut, resources.GetString("CheckBox_SideCut.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SideCut, resources.GetString("CheckBox_SideCut.ToolTip1"))
        Me.CheckBox_SideCut.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplayBottomLine
        '
        resources.ApplyResources(Me.CheckBox_DisplayBottomLine, "CheckBox_DisplayBottomLine")
        Me.CheckBox_DisplayBottomLine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplayBottomLine.Name = "CheckBox_DisplayBottomLine"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_DisplayBottomLine, resources.GetString("CheckBox_DisplayBottomLine.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_DisplayBottomLine, resources.GetString("CheckBox_DisplayBottomLine.ToolTip1"))
        Me.CheckBox_DisplayBottomLine.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplayBottomDraw
        '
        resources.ApplyResources(Me.CheckBox_DisplayBottomDraw, "CheckBox_DisplayBottomDraw")
        Me.CheckBox_DisplayBottomDraw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplayBottomDraw.Name = "CheckBox_DisplayBottomDraw"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_DisplayBottomDraw, resources.GetString("CheckBox_DisplayBottomDraw.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_DisplayBottomDraw, resources.GetString("CheckBox_DisplayBottomDraw.ToolTip1"))
        Me.CheckBox_DisplayBottomDraw.UseVisualStyleBackColor = False
        '
        'HScrollBar_Ensemble_Start
        '
        resources.ApplyResources(Me.HScrollBar_Ensemble_Start, "HScrollBar_Ensemble_Start")
        Me.HScrollBar_Ensemble_Start.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScrollBar_Ensemble_Start.Maximum = 128
        Me.HScrollBar_Ensemble_Start.Minimum = 1
        Me.HScrollBar_Ensemble_Start.Name = "HScrollBar_Ensemble_Start"
        Me.HScrollBar_Ensemble_Start.TabStop = True
        Me.ToolTip_MainFormMessage.SetToolTip(Me.HScrollBar_Ensemble_Start, resources.GetString("HScrollBar_Ensemble_Start.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.HScrollBar_Ensemble_Start, resources.GetString("HScrollBar_Ensemble_Start.ToolTip1"))
        Me.HScrollBar_Ensemble_Start.Value = 1
        '
        'Panel_Ensemble
        '
        resources.ApplyResources(Me.Panel_Ensemble, "Panel_Ensemble")
        Me.Panel_Ensemble.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel_Ensemble.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Second)
        Me.Panel_Ensemble.Controls.Add(Me.Label33)
        Me.Panel_Ensemble.Controls.Add(Me.Label_SelectEnsemble)
        Me.Panel_Ensemble.Controls.Add(Me.Label_SelectionTime)
        Me.Panel_Ensemble.Controls.Add(Me.Label_RealEnsemble_End)
        Me.Panel_Ensemble.Controls.Add(Me.Label_RealEnsemble_Start)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Second)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Minute)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Minute)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Hour)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Hour)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Day)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Day)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Month)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Month)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start_Year)
        Me.Panel_Ensemble.Controls.Add(Me.Label58)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End_Year)
        Me.Panel_Ensemble.Controls.Add(Me.Label57)
        Me.Panel_Ensemble.Controls.Add(Me.Label52)
        Me.Panel_Ensemble.Controls.Add(Me.Label56)
        Me.Panel_Ensemble.Controls.Add(Me.Label51)
        Me.Panel_Ensemble.Controls.Add(Me.Label55)
        Me.Panel_Ensemble.Controls.Add(Me.Label50)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_Start)
        Me.Panel_Ensemble.Controls.Add(Me.Label9)
        Me.Panel_Ensemble.Controls.Add(Me.Label53)
        Me.Panel_Ensemble.Controls.Add(Me.TextBox_Ensemble_End)
        Me.Panel_Ensemble.Controls.Add(Me.Label54)
        Me.Panel_Ensemble.Controls.Add(Me.HScrollBar_Ensemble_End)
        Me.Panel_Ensemble.Controls.Add(Me.HScrollBar_Ensemble_Start)
        Me.Panel_Ensemble.Name = "Panel_Ensemble"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_Ensemble, resources.GetString("Panel_Ensemble.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_Ensemble, resources.GetString("Panel_Ensemble.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Second
        '
        Me.TextBox_Ensemble_Start_Second.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Second, "TextBox_Ensemble_Start_Second")
        Me.TextBox_Ensemble_Start_Second.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Second.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Second.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Second.Name = "TextBox_Ensemble_Start_Second"
        Me.TextBox_Ensemble_Start_Second.ReadOnly = True
        Me.TextBox_Ensemble_Start_Second.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Second, resources.GetString("TextBox_Ensemble_Start_Second.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Second, resources.GetString("TextBox_Ensemble_Start_Second.ToolTip1"))
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label33, resources.GetString("Label33.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label33, resources.GetString("Label33.ToolTip1"))
        '
        'Label_SelectEnsemble
        '
        resources.ApplyResources(Me.Label_SelectEnsemble, "Label_SelectEnsemble")
        Me.Label_SelectEnsemble.Name = "Label_SelectEnsemble"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_SelectEnsemble, resources.GetString("Label_SelectEnsemble.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_SelectEnsemble, resources.GetString("Label_SelectEnsemble.ToolTip1"))
        '
        'Label_SelectionTime
        '
        resources.ApplyResources(Me.Label_SelectionTime, "Label_SelectionTime")
        Me.Label_SelectionTime.Name = "Label_SelectionTime"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_SelectionTime, resources.GetString("Label_SelectionTime.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_SelectionTime, resources.GetString("Label_SelectionTime.ToolTip1"))
        '
        'Label_RealEnsemble_End
        '
        resources.ApplyResources(Me.Label_RealEnsemble_End, "Label_RealEnsemble_End")
        Me.Label_RealEnsemble_End.Name = "Label_RealEnsemble_End"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_RealEnsemble_End, resources.GetString("Label_RealEnsemble_End.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_RealEnsemble_End, resources.GetString("Label_RealEnsemble_End.ToolTip1"))
        '
        'Label_RealEnsemble_Start
        '
        resources.ApplyResources(Me.Label_RealEnsemble_Start, "Label_RealEnsemble_Start")
        Me.Label_RealEnsemble_Start.Name = "Label_RealEnsemble_Start"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_RealEnsemble_Start, resources.GetString("Label_RealEnsemble_Start.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_RealEnsemble_Start, resources.GetString("Label_RealEnsemble_Start.ToolTip1"))
        '
        'TextBox_Ensemble_End_Second
        '
        Me.TextBox_Ensemble_End_Second.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Second, "TextBox_Ensemble_End_Second")
        Me.TextBox_Ensemble_End_Second.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Second.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Second.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Second.Name = "TextBox_Ensemble_End_Second"
        Me.TextBox_Ensemble_End_Second.ReadOnly = True
        Me.TextBox_Ensemble_End_Second.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Second, resources.GetString("TextBox_Ensemble_End_Second.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Second, resources.GetString("TextBox_Ensemble_End_Second.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Minute
        '
        Me.TextBox_Ensemble_Start_Minute.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Minute, "TextBox_Ensemble_Start_Minute")
        Me.TextBox_Ensemble_Start_Minute.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Minute.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Minute.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Minute.Name = "TextBox_Ensemble_Start_Minute"
        Me.TextBox_Ensemble_Start_Minute.ReadOnly = True
        Me.TextBox_Ensemble_Start_Minute.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Minute, resources.GetString("TextBox_Ensemble_Start_Minute.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Minute, resources.GetString("TextBox_Ensemble_Start_Minute.ToolTip1"))
        '
        'TextBox_Ensemble_End_Minute
        '
        Me.TextBox_Ensemble_End_Minute.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Minute, "TextBox_Ensemble_End_Minute")
        Me.TextBox_Ensemble_End_Minute.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Minute.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Minute.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Minute.Name = "TextBox_Ensemble_End_Minute"
        Me.TextBox_Ensemble_End_Minute.ReadOnly = True
        Me.TextBox_Ensemble_End_Minute.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Minute, resources.GetString("TextBox_Ensemble_End_Minute.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Minute, resources.GetString("TextBox_Ensemble_End_Minute.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Hour
        '
        Me.TextBox_Ensemble_Start_Hour.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Hour, "TextBox_Ensemble_Start_Hour")
        Me.TextBox_Ensemble_Start_Hour.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Hour.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Hour.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Hour.Name = "TextBox_Ensemble_Start_Hour"
        Me.TextBox_Ensemble_Start_Hour.ReadOnly = True
        Me.TextBox_Ensemble_Start_Hour.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Hour, resources.GetString("TextBox_Ensemble_Start_Hour.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Hour, resources.GetString("TextBox_Ensemble_Start_Hour.ToolTip1"))
        '
        'TextBox_Ensemble_End_Hour
        '
        Me.TextBox_Ensemble_End_Hour.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Hour, "TextBox_Ensemble_End_Hour")
        Me.TextBox_Ensemble_End_Hour.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Hour.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Hour.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Hour.Name = "TextBox_Ensemble_End_Hour"
        Me.TextBox_Ensemble_End_Hour.ReadOnly = True
        Me.TextBox_Ensemble_End_Hour.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Hour, resources.GetString("TextBox_Ensemble_End_Hour.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Hour, resources.GetString("TextBox_Ensemble_End_Hour.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Day
        '
        Me.TextBox_Ensemble_Start_Day.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Day, "TextBox_Ensemble_Start_Day")
        Me.TextBox_Ensemble_Start_Day.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Day.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Day.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Day.Name = "TextBox_Ensemble_Start_Day"
        Me.TextBox_Ensemble_Start_Day.ReadOnly = True
        Me.TextBox_Ensemble_Start_Day.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Day, resources.GetString("TextBox_Ensemble_Start_Day.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Day, resources.GetString("TextBox_Ensemble_Start_Day.ToolTip1"))
        '
        'TextBox_Ensemble_End_Day
        '
        Me.TextBox_Ensemble_End_Day.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Day, "TextBox_Ensemble_End_Day")
        Me.TextBox_Ensemble_End_Day.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Day.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Day.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Day.Name = "TextBox_Ensemble_End_Day"
        Me.TextBox_Ensemble_End_Day.ReadOnly = True
        Me.TextBox_Ensemble_End_Day.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Day, resources.GetString("TextBox_Ensemble_End_Day.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Day, resources.GetString("TextBox_Ensemble_End_Day.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Month
        '
        Me.TextBox_Ensemble_Start_Month.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Month, "TextBox_Ensemble_Start_Month")
        Me.TextBox_Ensemble_Start_Month.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Month.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Month.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Month.Name = "TextBox_Ensemble_Start_Month"
        Me.TextBox_Ensemble_Start_Month.ReadOnly = True
        Me.TextBox_Ensemble_Start_Month.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Month, resources.GetString("TextBox_Ensemble_Start_Month.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Month, resources.GetString("TextBox_Ensemble_Start_Month.ToolTip1"))
        '
        'TextBox_Ensemble_End_Month
        '
        Me.TextBox_Ensemble_End_Month.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Month, "TextBox_Ensemble_End_Month")
        Me.TextBox_Ensemble_End_Month.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Month.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Month.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Month.Name = "TextBox_Ensemble_End_Month"
        Me.TextBox_Ensemble_End_Month.ReadOnly = True
        Me.TextBox_Ensemble_End_Month.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Month, resources.GetString("TextBox_Ensemble_End_Month.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Month, resources.GetString("TextBox_Ensemble_End_Month.ToolTip1"))
        '
        'TextBox_Ensemble_Start_Year
        '
        Me.TextBox_Ensemble_Start_Year.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start_Year, "TextBox_Ensemble_Start_Year")
        Me.TextBox_Ensemble_Start_Year.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_Start_Year.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start_Year.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start_Year.Name = "TextBox_Ensemble_Start_Year"
        Me.TextBox_Ensemble_Start_Year.ReadOnly = True
        Me.TextBox_Ensemble_Start_Year.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start_Year, resources.GetString("TextBox_Ensemble_Start_Year.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start_Year, resources.GetString("TextBox_Ensemble_Start_Year.ToolTip1"))
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label58.Name = "Label58"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label58, resources.GetString("Label58.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label58, resources.GetString("Label58.ToolTip1"))
        '
        'TextBox_Ensemble_End_Year
        '
        Me.TextBox_Ensemble_End_Year.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End_Year, "TextBox_Ensemble_End_Year")
        Me.TextBox_Ensemble_End_Year.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Ensemble_End_Year.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End_Year.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End_Year.Name = "TextBox_Ensemble_End_Year"
        Me.TextBox_Ensemble_End_Year.ReadOnly = True
        Me.TextBox_Ensemble_End_Year.TabStop = False
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End_Year, resources.GetString("TextBox_Ensemble_End_Year.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End_Year, resources.GetString("TextBox_Ensemble_End_Year.ToolTip1"))
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Name = "Label57"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label57, resources.GetString("Label57.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label57, resources.GetString("Label57.ToolTip1"))
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Name = "Label52"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label52, resources.GetString("Label52.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label52, resources.GetString("Label52.ToolTip1"))
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Name = "Label56"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label56, resources.GetString("Label56.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label56, resources.GetString("Label56.ToolTip1"))
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Name = "Label51"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label51, resources.GetString("Label51.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label51, resources.GetString("Label51.ToolTip1"))
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Name = "Label55"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label55, resources.GetString("Label55.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label55, resources.GetString("Label55.ToolTip1"))
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Name = "Label50"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label50, resources.GetString("Label50.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label50, resources.GetString("Label50.ToolTip1"))
        '
        'TextBox_Ensemble_Start
        '
        Me.TextBox_Ensemble_Start.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_Start, "TextBox_Ensemble_Start")
        Me.TextBox_Ensemble_Start.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Ensemble_Start.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_Start.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_Start.Name = "TextBox_Ensemble_Start"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_Start, resources.GetString("TextBox_Ensemble_Start.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_Start, resources.GetString("TextBox_Ensemble_Start.ToolTip1"))
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Name = "Label9"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip1"))
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.ForeColor = System.Drawing.Color.Orange
        Me.Label53.Name = "Label53"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label53, resources.GetString("Label53.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label53, resources.GetString("Label53.ToolTip1"))
        '
        'TextBox_Ensemble_End
        '
        Me.TextBox_Ensemble_End.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Ensemble_End, "TextBox_Ensemble_End")
        Me.TextBox_Ensemble_End.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Ensemble_End.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Ensemble_End.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Ensemble_End.Name = "TextBox_Ensemble_End"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Ensemble_End, resources.GetString("TextBox_Ensemble_End.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Ensemble_End, resources.GetString("TextBox_Ensemble_End.ToolTip1"))
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.ForeColor = System.Drawing.Color.Red
        Me.Label54.Name = "Label54"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label54, resources.GetString("Label54.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label54, resources.GetString("Label54.ToolTip1"))
        '
        'HScrollBar_Ensemble_End
        '
        resources.ApplyResources(Me.HScrollBar_Ensemble_End, "HScrollBar_Ensemble_End")
        Me.HScrollBar_Ensemble_End.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScrollBar_Ensemble_End.Maximum = 128
        Me.HScrollBar_Ensemble_End.Minimum = 1
        Me.HScrollBar_Ensemble_End.Name = "HScrollBar_Ensemble_End"
        Me.HScrollBar_Ensemble_End.TabStop = True
        Me.ToolTip_MainFormMessage.SetToolTip(Me.HScrollBar_Ensemble_End, resources.GetString("HScrollBar_Ensemble_End.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.HScrollBar_Ensemble_End, resources.GetString("HScrollBar_Ensemble_End.ToolTip1"))
        Me.HScrollBar_Ensemble_End.Value = 128

    End Sub
End Class
