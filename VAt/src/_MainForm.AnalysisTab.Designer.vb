Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_MoveX, resources.GetString("TextBox_Average_MoveX.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_MoveX, resources.GetString("TextBox_Average_MoveX.ToolTip1"))
        resources.ApplyResources(Me.CheckBox_Analysis_Average, "CheckBox_Analysis_Average")
        Me.CheckBox_Analysis_Average.Name = "CheckBox_Analysis_Average"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Analysis_Average, resources.GetString("CheckBox_Analysis_Average.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Analysis_Average, resources.GetString("CheckBox_Analysis_Average.ToolTip1"))
        Me.CheckBox_Analysis_Average.UseVisualStyleBackColor = False
        Me.TextBox_Average_Box.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Average_Box, "TextBox_Average_Box")
        Me.TextBox_Average_Box.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Average_Box.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Average_Box.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Average_Box.Name = "TextBox_Average_Box"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_Box, resources.GetString("TextBox_Average_Box.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_Box, resources.GetString("TextBox_Average_Box.ToolTip1"))
        Me.TextBox_Average_Time_Second.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Average_Time_Second, "TextBox_Average_Time_Second")
        Me.TextBox_Average_Time_Second.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Average_Time_Second.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Average_Time_Second.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Average_Time_Second.Name = "TextBox_Average_Time_Second"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_Time_Second, resources.GetString("TextBox_Average_Time_Second.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_Time_Second, resources.GetString("TextBox_Average_Time_Second.ToolTip1"))
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip1"))
        Me.TextBox_Average_Time_Minute.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Average_Time_Minute, "TextBox_Average_Time_Minute")
        Me.TextBox_Average_Time_Minute.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Average_Time_Minute.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Average_Time_Minute.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Average_Time_Minute.Name = "TextBox_Average_Time_Minute"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_Time_Minute, resources.GetString("TextBox_Average_Time_Minute.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_Time_Minute, resources.GetString("TextBox_Average_Time_Minute.ToolTip1"))
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip1"))
        Me.TextBox_Average_Distance.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Average_Distance, "TextBox_Average_Distance")
        Me.TextBox_Average_Distance.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Average_Distance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Average_Distance.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Average_Distance.Name = "TextBox_Average_Distance"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_Distance, resources.GetString("TextBox_Average_Distance.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_Distance, resources.GetString("TextBox_Average_Distance.ToolTip1"))
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label32, resources.GetString("Label32.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label32, resources.GetString("Label32.ToolTip1"))
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label16, resources.GetString("Label16.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label16, resources.GetString("Label16.ToolTip1"))
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label24, resources.GetString("Label24.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label24, resources.GetString("Label24.ToolTip1"))
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label26, resources.GetString("Label26.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label26, resources.GetString("Label26.ToolTip1"))
        resources.ApplyResources(Me.RadioButton_Average_Distance, "RadioButton_Average_Distance")
        Me.RadioButton_Average_Distance.Name = "RadioButton_Average_Distance"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Average_Distance, resources.GetString("RadioButton_Average_Distance.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Average_Distance, resources.GetString("RadioButton_Average_Distance.ToolTip1"))
        Me.RadioButton_Average_Distance.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.RadioButton_Average_Box, "RadioButton_Average_Box")
        Me.RadioButton_Average_Box.Checked = True
        Me.RadioButton_Average_Box.Name = "RadioButton_Average_Box"
        Me.RadioButton_Average_Box.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Average_Box, resources.GetString("RadioButton_Average_Box.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Average_Box, resources.GetString("RadioButton_Average_Box.ToolTip1"))
        Me.RadioButton_Average_Box.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.CheckMain_NegativeCut)
        Me.GroupBox4.Controls.Add(Me.CheckBox_CurrentInterpolate)
        Me.GroupBox4.Controls.Add(Me.Button_Analysis_Noise_ShowFilter)
        Me.GroupBox4.Controls.Add(Me.Label_Scan_NoiseFilter_PG4)
        Me.GroupBox4.Controls.Add(Me.Noise_Corri)
        Me.GroupBox4.Controls.Add(Me.Noise_PG4)
        Me.GroupBox4.Controls.Add(Me.Noise_ErrorVel)
        Me.GroupBox4.Controls.Add(Me.Noise_MaxVelocity)
        Me.GroupBox4.Controls.Add(Me.Label_Scan_NoiseFilter_Corrilation)
        Me.GroupBox4.Controls.Add(Me.Label62)
        Me.GroupBox4.Controls.Add(Me.Label63)
        Me.GroupBox4.Controls.Add(Me.Label64)
        Me.GroupBox4.Controls.Add(Me.Label65)
        Me.GroupBox4.Controls.Add(Me.Label_Scan_NoiseFilter_ErrorSpeed)
        Me.GroupBox4.Controls.Add(Me.Label_Scan_NoiseFilter_MaxSpeed)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip1"))
        '
        'CheckMain_NegativeCut
        '
        resources.ApplyResources(Me.CheckMain_NegativeCut, "CheckMain_NegativeCut")
        Me.CheckMain_NegativeCut.Checked = True
        Me.CheckMain_NegativeCut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMain_NegativeCut.Name = "CheckMain_NegativeCut"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckMain_NegativeCut, resources.GetString("CheckMain_NegativeCut.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckMain_NegativeCut, resources.GetString("CheckMain_NegativeCut.ToolTip1"))
        Me.CheckMain_NegativeCut.UseVisualStyleBackColor = True
        '
        'CheckBox_CurrentInterpolate
        '
        resources.ApplyResources(Me.CheckBox_CurrentInterpolate, "CheckBox_CurrentInterpolate")
        Me.CheckBox_CurrentInterpolate.Checked = True
        Me.CheckBox_CurrentInterpolate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_CurrentInterpolate.Name = "CheckBox_CurrentInterpolate"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_CurrentInterpolate, resources.GetString("CheckBox_CurrentInterpolate.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_CurrentInterpolate, resources.GetString("CheckBox_CurrentInterpolate.ToolTip1"))
        Me.CheckBox_CurrentInterpolate.UseVisualStyleBackColor = True
        '
        'Button_Analysis_Noise_ShowFilter
        '
        resources.ApplyResources(Me.Button_Analysis_Noise_ShowFilter, "Button_Analysis_Noise_ShowFilter")
        Me.Button_Analysis_Noise_ShowFilter.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button_Analysis_Noise_ShowFilter.FlatAppearance.BorderSize = 0
        Me.Button_Analysis_Noise_ShowFilter.Name = "Button_Analysis_Noise_ShowFilter"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_Analysis_Noise_ShowFilter, resources.GetString("Button_Analysis_Noise_ShowFilter.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_Analysis_Noise_ShowFilter, resources.GetString("Button_Analysis_Noise_ShowFilter.ToolTip1"))
        Me.Button_Analysis_Noise_ShowFilter.UseVisualStyleBackColor = True
        '
        'Label_Scan_NoiseFilter_PG4
        '
        resources.ApplyResources(Me.Label_Scan_NoiseFilter_PG4, "Label_Scan_NoiseFilter_PG4")
        Me.Label_Scan_NoiseFilter_PG4.Name = "Label_Scan_NoiseFilter_PG4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Scan_NoiseFilter_PG4, resources.GetString("Label_Scan_NoiseFilter_PG4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Scan_NoiseFilter_PG4, resources.GetString("Label_Scan_NoiseFilter_PG4.ToolTip1"))
        '
        'Noise_Corri
        '
        resources.ApplyResources(Me.Noise_Corri, "Noise_Corri")
        Me.Noise_Corri.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Noise_Corri.Name = "Noise_Corri"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Noise_Corri, resources.GetString("Noise_Corri.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Noise_Corri, resources.GetString("Noise_Corri.ToolTip1"))
        Me.Noise_Corri.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'Noise_PG4
        '
        resources.ApplyResources(Me.Noise_PG4, "Noise_PG4")
        Me.Noise_PG4.Name = "Noise_PG4"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Noise_PG4, resources.GetString("Noise_PG4.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Noise_PG4, resources.GetString("Noise_PG4.ToolTip1"))
        Me.Noise_PG4.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Noise_ErrorVel
        '
        resources.ApplyResources(Me.Noise_ErrorVel, "Noise_ErrorVel")
        Me.Noise_ErrorVel.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.Noise_ErrorVel.Name = "Noise_ErrorVel"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Noise_ErrorVel, resources.GetString("Noise_ErrorVel.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Noise_ErrorVel, resources.GetString("Noise_ErrorVel.ToolTip1"))
        Me.Noise_ErrorVel.Value = New Decimal(New Integer() {32768, 0, 0, 0})
        '
        'Noise_MaxVelocity
        '
        resources.ApplyResources(Me.Noise_MaxVelocity, "Noise_MaxVelocity")
        Me.Noise_MaxVelocity.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.Noise_MaxVelocity.Name = "Noise_MaxVelocity"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Noise_MaxVelocity, resources.GetString("Noise_MaxVelocity.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Noise_MaxVelocity, resources.GetString("Noise_MaxVelocity.ToolTip1"))
        Me.Noise_MaxVelocity.Value = New Decimal(New Integer() {32768, 0, 0, 0})
        '
        'Label_Scan_NoiseFilter_Corrilation
        '
        resources.ApplyResources(Me.Label_Scan_NoiseFilter_Corrilation, "Label_Scan_NoiseFilter_Corrilation")
        Me.Label_Scan_NoiseFilter_Corrilation.Name = "Label_Scan_NoiseFilter_Corrilation"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Scan_NoiseFilter_Corrilation, resources.GetString("Label_Scan_NoiseFilter_Corrilation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Scan_NoiseFilter_Corrilation, resources.GetString("Label_Scan_NoiseFilter_Corrilation.ToolTip1"))
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label62, resources.GetString("Label62.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label62, resources.GetString("Label62.ToolTip1"))
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label63, resources.GetString("Label63.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label63, resources.GetString("Label63.ToolTip1"))
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label64, resources.GetString("Label64.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label64, resources.GetString("Label64.ToolTip1"))
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label65, resources.GetString("Label65.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label65, resources.GetString("Label65.ToolTip1"))
        '
        'Label_Scan_NoiseFilter_ErrorSpeed
        '
        resources.ApplyResources(Me.Label_Scan_NoiseFilter_ErrorSpeed, "Label_Scan_NoiseFilter_ErrorSpeed")
        Me.Label_Scan_NoiseFilter_ErrorSpeed.Name = "Label_Scan_NoiseFilter_ErrorSpeed"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Scan_NoiseFilter_ErrorSpeed, resources.GetString("Label_Scan_NoiseFilter_ErrorSpeed.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Scan_NoiseFilter_ErrorSpeed, resources.GetString("Label_Scan_NoiseFilter_ErrorSpeed.ToolTip1"))
        '
        'Label_Scan_NoiseFilter_MaxSpeed
        '
        resources.ApplyResources(Me.Label_Scan_NoiseFilter_MaxSpeed, "Label_Scan_NoiseFilter_MaxSpeed")
        Me.Label_Scan_NoiseFilter_MaxSpeed.Name = "Label_Scan_NoiseFilter_MaxSpeed"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_Scan_NoiseFilter_MaxSpeed, resources.GetString("Label_Scan_NoiseFilter_MaxSpeed.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_Scan_NoiseFilter_MaxSpeed, resources.GetString("Label_Scan_NoiseFilter_MaxSpeed.ToolTip1"))
        '
        'GroupBox_MeshOutput_TcoF
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_TcoF, "GroupBox_MeshOutput_TcoF")
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioButton_SW_28)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioButton_SW_Mag)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.Button_GetAverageFlow)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.Button_AxisFlow_ForMap)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.Label39)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.NumericUpDown_SW_ManualFixed)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioB_SW_sectionOrthogonal)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioButton_SW_Ave)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioB_SW_EnsOrthogonal)
        Me.GroupBox_MeshOutput_TcoF.Controls.Add(Me.RadioButton_SW_ManualFix)
        Me.GroupBox_MeshOutput_TcoF.Name = "GroupBox_MeshOutput_TcoF"
        Me.GroupBox_MeshOutput_TcoF.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_TcoF, resources.GetString("GroupBox_MeshOutput_TcoF.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_TcoF, resources.GetString("GroupBox_MeshOutput_TcoF.ToolTip1"))
        '
        'RadioButton_SW_28
        '
        resources.ApplyResources(Me.RadioButton_SW_28, "RadioButton_SW_28")
        Me.RadioButton_SW_28.Name = "RadioButton_SW_28"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SW_28, resources.GetString("RadioButton_SW_28.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SW_28, resources.GetString("RadioButton_SW_28.ToolTip1"))
        Me.RadioButton_SW_28.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_Mag
        '
        resources.ApplyResources(Me.RadioButton_SW_Mag, "RadioButton_SW_Mag")
        Me.RadioButton_SW_Mag.Name = "RadioButton_SW_Mag"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SW_Mag, resources.GetString("RadioButton_SW_Mag.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SW_Mag, resources.GetString("RadioButton_SW_Mag.ToolTip1"))
        Me.RadioButton_SW_Mag.UseVisualStyleBackColor = True
        '
        'Button_GetAverageFlow
        '
        resources.ApplyResources(Me.Button_GetAverageFlow, "Button_GetAverageFlow")
        Me.Button_GetAverageFlow.Name = "Button_GetAverageFlow"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_GetAverageFlow, resources.GetString("Button_GetAverageFlow.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_GetAverageFlow, resources.GetString("Button_GetAverageFlow.ToolTip1"))
        Me.Button_GetAverageFlow.UseVisualStyleBackColor = True
        '
        'Button_AxisFlow_ForMap
        '
        resources.ApplyResources(Me.Button_AxisFlow_ForMap, "Button_AxisFlow_ForMap")
        Me.Button_AxisFlow_ForMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button_AxisFlow_ForMap.Checked = False
        Me.Button_AxisFlow_ForMap.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.Button_AxisFlow_ForMap.FlatAppearance.BorderSize = 0
        Me.Button_AxisFlow_ForMap.Image = My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_AxisFlow_ForMap.Name = "Button_AxisFlow_ForMap"
        Me.Button_AxisFlow_ForMap.SelectedImage = My.Resources.Resources.IMAGE_FLOWDIRECTION
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_AxisFlow_ForMap, resources.GetString("Button_AxisFlow_ForMap.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_AxisFlow_ForMap, resources.GetString("Button_AxisFlow_ForMap.ToolTip1"))
        Me.Button_AxisFlow_ForMap.UnselectedImage = My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_AxisFlow_ForMap.UseVisualStyleBackColor = True
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label39, resources.GetString("Label39.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label39, resources.GetString("Label39.ToolTip1"))
        '
        'NumericUpDown_SW_ManualFixed
        '
        resources.ApplyResources(Me.NumericUpDown_SW_ManualFixed, "NumericUpDown_SW_ManualFixed")
        Me.NumericUpDown_SW_ManualFixed.DecimalPlaces = 2
        Me.NumericUpDown_SW_ManualFixed.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_SW_ManualFixed.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_SW_ManualFixed.Name = "NumericUpDown_SW_ManualFixed"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.NumericUpDown_SW_ManualFixed, resources.GetString("NumericUpDown_SW_ManualFixed.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.NumericUpDown_SW_ManualFixed, resources.GetString("NumericUpDown_SW_ManualFixed.ToolTip1"))
        '
        'RadioB_SW_sectionOrthogonal
        '
        resources.ApplyResources(Me.RadioB_SW_sectionOrthogonal, "RadioB_SW_sectionOrthogonal")
        Me.RadioB_SW_sectionOrthogonal.Name = "RadioB_SW_sectionOrthogonal"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioB_SW_sectionOrthogonal, resources.GetString("RadioB_SW_sectionOrthogonal.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioB_SW_sectionOrthogonal, resources.GetString("RadioB_SW_sectionOrthogonal.ToolTip1"))
        Me.RadioB_SW_sectionOrthogonal.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_Ave
        '
        resources.ApplyResources(Me.RadioButton_SW_Ave, "RadioButton_SW_Ave")
        Me.RadioButton_SW_Ave.Name = "RadioButton_SW_Ave"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SW_Ave, resources.GetString("RadioButton_SW_Ave.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SW_Ave, resources.GetString("RadioButton_SW_Ave.ToolTip1"))
        Me.RadioButton_SW_Ave.UseVisualStyleBackColor = True
        '
        'RadioB_SW_EnsOrthogonal
        '
        resources.ApplyResources(Me.RadioB_SW_EnsOrthogonal, "RadioB_SW_EnsOrthogonal")
        Me.RadioB_SW_EnsOrthogonal.Checked = True
        Me.RadioB_SW_EnsOrthogonal.Name = "RadioB_SW_EnsOrthogonal"
        Me.RadioB_SW_EnsOrthogonal.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioB_SW_EnsOrthogonal, resources.GetString("RadioB_SW_EnsOrthogonal.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioB_SW_EnsOrthogonal, resources.GetString("RadioB_SW_EnsOrthogonal.ToolTip1"))
        Me.RadioB_SW_EnsOrthogonal.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_ManualFix
        '
        resources.ApplyResources(Me.RadioButton_SW_ManualFix, "RadioButton_SW_ManualFix")
        Me.RadioButton_SW_ManualFix.Name = "RadioButton_SW_ManualFix"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SW_ManualFix, resources.GetString("RadioButton_SW_ManualFix.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SW_ManualFix, resources.GetString("RadioButton_SW_ManualFix.ToolTip1"))
        Me.RadioButton_SW_ManualFix.UseVisualStyleBackColor = True
        '
        'TabPage_Unit
        '
        resources.ApplyResources(Me.TabPage_Unit, "TabPage_Unit")
        Me.TabPage_Unit.BackgroundImage = My.Resources.Resources.bg026_re
        Me.TabPage_Unit.Controls.Add(Me.GroupBox_SensorOutput_XYZData_LatLogFormat)
        Me.TabPage_Unit.Controls.Add(Me.GroupBox5)
        Me.TabPage_Unit.Controls.Add(Me.GroupBox8)
        Me.TabPage_Unit.Controls.Add(Me.Label20)
        Me.TabPage_Unit.Name = "TabPage_Unit"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Unit, resources.GetString("TabPage_Unit.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Unit, resources.GetString("TabPage_Unit.ToolTip1"))
        Me.TabPage_Unit.UseVisualStyleBackColor = True
        '
        'GroupBox_SensorOutput_XYZData_LatLogFormat
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData_LatLogFormat, "GroupBox_SensorOutput_XYZData_LatLogFormat")
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.Label29)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.Label46)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Controls.Add(Me.Label44)
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.Name = "GroupBox_SensorOutput_XYZData_LatLogFormat"
        Me.GroupBox_SensorOutput_XYZData_LatLogFormat.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData_LatLogFormat, resources.GetString("GroupBox_SensorOutput_XYZData_LatLogFormat.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData_LatLogFormat, resources.GetString("GroupBox_SensorOutput_XYZData_LatLogFormat.ToolTip1"))
        '
        'RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds
        '
        resources.ApplyResources(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds, "RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds")
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Name = "RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.ToolTip1"))
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.UseVisualStyleBackColor = True
        '
        'RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit
        '
        resources.ApplyResources(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit, "RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit")
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked = True
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Name = "RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit"
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.ToolTip1"))
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.UseVisualStyleBackColor = True
        '
        'RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal
        '
        resources.ApplyResources(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal, "RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal")
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Name = "RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal, resources.GetString("RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.ToolTip1"))
        Me.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.UseVisualStyleBackColor = True
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Name = "Label29"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label29, resources.GetString("Label29.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label29, resources.GetString("Label29.ToolTip1"))
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Name = "Label46"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label46, resources.GetString("Label46.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label46, resources.GetString("Label46.ToolTip1"))
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.ForeColor = System.Drawing.Color.Black
        Me.Label44.Name = "Label44"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label44, resources.GetString("Label44.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label44, resources.GetString("Label44.ToolTip1"))
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.RadioButton_Analysis_Unit_Distance_M)
        Me.GroupBox5.Controls.Add(Me.RadioButton_Analysis_Unit_Distance_Cm)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip1"))
        '
        'RadioButton_Analysis_Unit_Distance_M
        '
        resources.ApplyResources(Me.RadioButton_Analysis_Unit_Distance_M, "RadioButton_Analysis_Unit_Distance_M")
        Me.RadioButton_Analysis_Unit_Distance_M.Name = "RadioButton_Analysis_Unit_Distance_M"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Analysis_Unit_Distance_M, resources.GetString("RadioButton_Analysis_Unit_Distance_M.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Analysis_Unit_Distance_M, resources.GetString("RadioButton_Analysis_Unit_Distance_M.ToolTip1"))
        Me.RadioButton_Analysis_Unit_Distance_M.UseVisualStyleBackColor = True
        '
        'RadioButton_Analysis_Unit_Distance_Cm
        '
        resources.ApplyResources(Me.RadioButton_Analysis_Unit_Distance_Cm, "RadioButton_Analysis_Unit_Distance_Cm")
        Me.RadioButton_Analysis_Unit_Distance_Cm.Checked = True
        Me.RadioButton_Analysis_Unit_Distance_Cm.Name = "RadioButton_Analysis_Unit_Distance_Cm"
        Me.RadioButton_Analysis_Unit_Distance_Cm.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Analysis_Unit_Distance_Cm, resources.GetString("RadioButton_Analysis_Unit_Distance_Cm.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Analysis_Unit_Distance_Cm, resources.GetString("RadioButton_Analysis_Unit_Distance_Cm.ToolTip1"))
        Me.RadioButton_Analysis_Unit_Distance_Cm.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Controls.Add(Me.RadioButton_Analysis_Unit_Velocity_K)
        Me.GroupBox8.Controls.Add(Me.RadioButton_Analysis_Unit_Velocity_Cm)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox8, resources.GetString("GroupBox8.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox8, resources.GetString("GroupBox8.ToolTip1"))
        '
        'RadioButton_Analysis_Unit_Velocity_K
        '
        resources.ApplyResources(Me.RadioButton_Analysis_Unit_Velocity_K, "RadioButton_Analysis_Unit_Velocity_K")
        Me.RadioButton_Analysis_Unit_Velocity_K.Name = "RadioButton_Analysis_Unit_Velocity_K"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Analysis_Unit_Velocity_K, resources.GetString("RadioButton_Analysis_Unit_Velocity_K.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Analysis_Unit_Velocity_K, resources.GetString("RadioButton_Analysis_Unit_Velocity_K.ToolTip1"))
        Me.RadioButton_Analysis_Unit_Velocity_K.UseVisualStyleBackColor = True
        '
        'RadioButton_Analysis_Unit_Velocity_Cm
        '
        resources.ApplyResources(Me.RadioButton_Analysis_Unit_Velocity_Cm, "RadioButton_Analysis_Unit_Velocity_Cm")
        Me.RadioButton_Analysis_Unit_Velocity_Cm.Checked = True
        Me.RadioButton_Analysis_Unit_Velocity_Cm.Name = "RadioButton_Analysis_Unit_Velocity_Cm"
        Me.RadioButton_Analysis_Unit_Velocity_Cm.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Analysis_Unit_Velocity_Cm, resources.GetString("RadioButton_Analysis_Unit_Velocity_Cm.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Analysis_Unit_Velocity_Cm, resources.GetString("RadioButton_Analysis_Unit_Velocity_Cm.ToolTip1"))
        Me.RadioButton_Analysis_Unit_Velocity_Cm.UseVisualStyleBackColor = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Name = "Label20"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label20, resources.GetString("Label20.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label20, resources.GetString("Label20.ToolTip1"))
        '
        'TabPage_HADCP
        '
        resources.ApplyResources(Me.TabPage_HADCP, "TabPage_HADCP")
        Me.TabPage_HADCP.BackgroundImage = My.Resources.Resources.bg029_re
        Me.TabPage_HADCP.Controls.Add(Me.GroupBox_Hadcp_BeamSelect)
        Me.TabPage_HADCP.Controls.Add(Me.PictureBox_HADCPImage)
        Me.TabPage_HADCP.Name = "TabPage_HADCP"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_HADCP, resources.GetString("TabPage_HADCP.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_HADCP, resources.GetString("TabPage_HADCP.ToolTip1"))
        Me.TabPage_HADCP.UseVisualStyleBackColor = True
        '
        'GroupBox_Hadcp_BeamSelect
        '
        resources.ApplyResources(Me.GroupBox_Hadcp_BeamSelect, "GroupBox_Hadcp_BeamSelect")
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.CheckBox_Hadcp_CalcHadcp)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.CheckBox_Hadcp_BeamSelect_XPlusMinus)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.TextBox_Hadcp_BeamSelect_BeamAngle)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.RadioButton_Hadcp_BeamSelect_2to1)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.RadioButton_Hadcp_BeamSelect_3to4)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.Label4)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.RadioButton_Hadcp_BeamSelect_2to3)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.Label59)
        Me.GroupBox_Hadcp_BeamSelect.Controls.Add(Me.RadioButton_Hadcp_BeamSelect_3to1)
        Me.GroupBox_Hadcp_BeamSelect.Name = "GroupBox_Hadcp_BeamSelect"
        Me.GroupBox_Hadcp_BeamSelect.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Hadcp_BeamSelect, resources.GetString("GroupBox_Hadcp_BeamSelect.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Hadcp_BeamSelect, resources.GetString("GroupBox_Hadcp_BeamSelect.ToolTip1"))
        '
        'CheckBox_Hadcp_CalcHadcp
        '
        resources.ApplyResources(Me.CheckBox_Hadcp_CalcHadcp, "CheckBox_Hadcp_CalcHadcp")
        Me.CheckBox_Hadcp_CalcHadcp.BackColor = System.Drawing.Color.White
        Me.CheckBox_Hadcp_CalcHadcp.Name = "CheckBox_Hadcp_CalcHadcp"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Hadcp_CalcHadcp, resources.GetString("CheckBox_Hadcp_CalcHadcp.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Hadcp_CalcHadcp, resources.GetString("CheckBox_Hadcp_CalcHadcp.ToolTip1"))
        Me.CheckBox_Hadcp_CalcHadcp.UseVisualStyleBackColor = False
        '
        'CheckBox_Hadcp_BeamSelect_XPlusMinus
        '
        resources.ApplyResources(Me.CheckBox_Hadcp_BeamSelect_XPlusMinus, "CheckBox_Hadcp_BeamSelect_XPlusMinus")
        Me.CheckBox_Hadcp_BeamSelect_XPlusMinus.Name = "CheckBox_Hadcp_BeamSelect_XPlusMinus"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Hadcp_BeamSelect_XPlusMinus, resources.GetString("CheckBox_Hadcp_BeamSelect_XPlusMinus.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Hadcp_BeamSelect_XPlusMinus, resources.GetString("CheckBox_Hadcp_BeamSelect_XPlusMinus.ToolTip1"))
        Me.CheckBox_Hadcp_BeamSelect_XPlusMinus.UseVisualStyleBackColor = False
        '
        'TextBox_Hadcp_BeamSelect_BeamAngle
        '
        Me.TextBox_Hadcp_BeamSelect_BeamAngle.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Hadcp_BeamSelect_BeamAngle, "TextBox_Hadcp_BeamSelect_BeamAngle")
        Me.TextBox_Hadcp_BeamSelect_BeamAngle.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Hadcp_BeamSelect_BeamAngle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Hadcp_BeamSelect_BeamAngle.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Hadcp_BeamSelect_BeamAngle.Name = "TextBox_Hadcp_BeamSelect_BeamAngle"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Hadcp_BeamSelect_BeamAngle, resources.GetString("TextBox_Hadcp_BeamSelect_BeamAngle.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Hadcp_BeamSelect_BeamAngle, resources.GetString("TextBox_Hadcp_BeamSelect_BeamAngle.ToolTip1"))
        '
        'RadioButton_Hadcp_BeamSelect_2to1
        '
        resources.ApplyResources(Me.RadioButton_Hadcp_BeamSelect_2to1, "RadioButton_Hadcp_BeamSelect_2to1")
        Me.RadioButton_Hadcp_BeamSelect_2to1.Name = "RadioButton_Hadcp_BeamSelect_2to1"
        Me.RadioButton_Hadcp_BeamSelect_2to1.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_2to1, resources.GetString("RadioButton_Hadcp_BeamSelect_2to1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_2to1, resources.GetString("RadioButton_Hadcp_BeamSelect_2to1.ToolTip1"))
        Me.RadioButton_Hadcp_BeamSelect_2to1.UseVisualStyleBackColor = True
        '
        'RadioButton_Hadcp_BeamSelect_3to4
        '
        resources.ApplyResources(Me.RadioButton_Hadcp_BeamSelect_3to4, "RadioButton_Hadcp_BeamSelect_3to4")
        Me.RadioButton_Hadcp_BeamSelect_3to4.Name = "RadioButton_Hadcp_BeamSelect_3to4"
        Me.RadioButton_Hadcp_BeamSelect_3to4.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_3to4, resources.GetString("RadioButton_Hadcp_BeamSelect_3to4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_3to4, resources.GetString("RadioButton_Hadcp_BeamSelect_3to4.ToolTip1"))
        Me.RadioButton_Hadcp_BeamSelect_3to4.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip1"))
        '
        'RadioButton_Hadcp_BeamSelect_2to3
        '
        resources.ApplyResources(Me.RadioButton_Hadcp_BeamSelect_2to3, "RadioButton_Hadcp_BeamSelect_2to3")
        Me.RadioButton_Hadcp_BeamSelect_2to3.Name = "RadioButton_Hadcp_BeamSelect_2to3"
        Me.RadioButton_Hadcp_BeamSelect_2to3.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_2to3, resources.GetString("RadioButton_Hadcp_BeamSelect_2to3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_2to3, resources.GetString("RadioButton_Hadcp_BeamSelect_2to3.ToolTip1"))
        Me.RadioButton_Hadcp_BeamSelect_2to3.UseVisualStyleBackColor = True
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label59, resources.GetString("Label59.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label59, resources.GetString("Label59.ToolTip1"))
        '
        'RadioButton_Hadcp_BeamSelect_3to1
        '
        resources.ApplyResources(Me.RadioButton_Hadcp_BeamSelect_3to1, "RadioButton_Hadcp_BeamSelect_3to1")
        Me.RadioButton_Hadcp_BeamSelect_3to1.Name = "RadioButton_Hadcp_BeamSelect_3to1"
        Me.RadioButton_Hadcp_BeamSelect_3to1.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_3to1, resources.GetString("RadioButton_Hadcp_BeamSelect_3to1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Hadcp_BeamSelect_3to1, resources.GetString("RadioButton_Hadcp_BeamSelect_3to1.ToolTip1"))
        Me.RadioButton_Hadcp_BeamSelect_3to1.UseVisualStyleBackColor = True
        '
        'PictureBox_HADCPImage
        '
        resources.ApplyResources(Me.PictureBox_HADCPImage, "PictureBox_HADCPImage")
        Me.PictureBox_HADCPImage.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_HADCPImage.Name = "PictureBox_HADCPImage"
        Me.PictureBox_HADCPImage.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.PictureBox_HADCPImage, resources.GetString("PictureBox_HADCPImage.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.PictureBox_HADCPImage, resources.GetString("PictureBox_HADCPImage.ToolTip1"))
        '
        'ProgressBar_FileLoad
        '
        resources.ApplyResources(Me.ProgressBar_FileLoad, "ProgressBar_FileLoad")
        Me.ProgressBar_FileLoad.ForeColor = System.Drawing.Color.CadetBlue
        Me.ProgressBar_FileLoad.Name = "ProgressBar_FileLoad"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.ProgressBar_FileLoad, resources.GetString("ProgressBar_FileLoad.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.ProgressBar_FileLoad, resources.GetString("ProgressBar_FileLoad.ToolTip1"))
        '
        'GroupBox_SensorOutput_XYZData_Z
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData_Z, "GroupBox_SensorOutput_XYZData_Z")
        Me.GroupBox_SensorOutput_XYZData_Z.Controls.Add(Me.RadioButton_SensorOutput_XYZData_Z_Above)
        Me.GroupBox_SensorOutput_XYZData_Z.Controls.Add(Me.RadioButton_SensorOutput_XYZData_Z_Depth)
        Me.GroupBox_SensorOutput_XYZData_Z.Name = "GroupBox_SensorOutput_XYZData_Z"
        Me.GroupBox_SensorOutput_XYZData_Z.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData_Z, resources.GetString("GroupBox_SensorOutput_XYZData_Z.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData_Z, resources.GetString("GroupBox_SensorOutput_XYZData_Z.ToolTip1"))
        '
        'RadioButton_SensorOutput_XYZData_Z_Above
        '
        resources.ApplyResources(Me.RadioButton_SensorOutput_XYZData_Z_Above, "RadioButton_SensorOutput_XYZData_Z_Above")
        Me.RadioButton_SensorOutput_XYZData_Z_Above.Name = "RadioButton_SensorOutput_XYZData_Z_Above"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorOutput_XYZData_Z_Above, resources.GetString("RadioButton_SensorOutput_XYZData_Z_Above.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorOutput_XYZData_Z_Above, resources.GetString("RadioButton_SensorOutput_XYZData_Z_Above.ToolTip1"))
        Me.RadioButton_SensorOutput_XYZData_Z_Above.UseVisualStyleBackColor = True
        '
        'RadioButton_SensorOutput_XYZData_Z_Depth
        '
        resources.ApplyResources(Me.RadioButton_SensorOutput_XYZData_Z_Depth, "RadioButton_SensorOutput_XYZData_Z_Depth")
        Me.RadioButton_SensorOutput_XYZData_Z_Depth.Checked = True
        Me.RadioButton_SensorOutput_XYZData_Z_Depth.Name = "RadioButton_SensorOutput_XYZData_Z_Depth"
        Me.RadioButton_SensorOutput_XYZData_Z_Depth.TabStop = True
        Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorOutput_XYZData_Z_Depth, resources.GetString("RadioButton_SensorOutput_XYZData_Z_Depth.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorOutput_XYZData_Z_Depth, resources.GetString("RadioButton_SensorOutput_XYZData_Z_Depth.ToolTip1"))
        Me.RadioButton_SensorOutput_XYZData_Z_Depth.UseVisualStyleBackColor = True
        '
        'Panel_ParametorInfo
        '
        resources.ApplyResources(Me.Panel_ParametorInfo, "Panel_ParametorInfo")
        Me.Panel_ParametorInfo.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_ParametorInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_ParametorInfo.Controls.Add(Me.DataGridView_ParametorInfo)
        Me.Panel_ParametorInfo.Name = "Panel_ParametorInfo"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_ParametorInfo, resources.GetString("Panel_ParametorInfo.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_ParametorInfo, resources.GetString("Panel_ParametorInfo.ToolTip1"))
        '
        'DataGridView_ParametorInfo
        '
        resources.ApplyResources(Me.DataGridView_ParametorInfo, "DataGridView_ParametorInfo")
        Me.DataGridView_ParametorInfo.AllowUserToAddRows = False
        Me.DataGridView_ParametorInfo.AllowUserToDeleteRows = False
        Me.DataGridView_ParametorInfo.AllowUserToResizeColumns = False
        Me.DataGridView_ParametorInfo.AllowUserToResizeRows = False
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_ParametorInfo.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridView_ParametorInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_ParametorInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TextBoxColumn_Title1, Me.TextBoxColumn_Value1, Me.TextBoxColumn_Title2, Me.TextBoxColumn_Value2})
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle31.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_ParametorInfo.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridView_ParametorInfo.Name = "DataGridView_ParametorInfo"
        Me.DataGridView_ParametorInfo.ReadOnly = True
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_ParametorInfo.RowHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.DataGridView_ParametorInfo.RowHeadersVisible = False
        Me.DataGridView_ParametorInfo.RowTemplate.Height = 21
        Me.ToolTip_MainFormInfo.SetToolTip(Me.DataGridView_ParametorInfo, resources.GetString("DataGridView_ParametorInfo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.DataGridView_ParametorInfo, resources.GetString("DataGridView_ParametorInfo.ToolTip1"))
        '
        'TextBoxColumn_Title1
        '
        resources.ApplyResources(Me.TextBoxColumn_Title1, "TextBoxColumn_Title1")
        Me.TextBoxColumn_Title1.Name = "TextBoxColumn_Title1"
        Me.TextBoxColumn_Title1.ReadOnly = True
        '
        'TextBoxColumn_Value1
        '
        resources.ApplyResources(Me.TextBoxColumn_Value1, "TextBoxColumn_Value1")
        Me.TextBoxColumn_Value1.Name = "TextBoxColumn_Value1"
        Me.TextBoxColumn_Value1.ReadOnly = True
        '
        'TextBoxColumn_Title2
        '
        resources.ApplyResources(Me.TextBoxColumn_Title2, "TextBoxColumn_Title2")
        Me.TextBoxColumn_Title2.Name = "TextBoxColumn_Title2"
        Me.TextBoxColumn_Title2.ReadOnly = True
        '
        'TextBoxColumn_Value2
        '
        resources.ApplyResources(Me.TextBoxColumn_Value2, "TextBoxColumn_Value2")
        Me.TextBoxColumn_Value2.Name = "TextBoxColumn_Value2"
        Me.TextBoxColumn_Value2.ReadOnly = True
        '
        'Panel_FileInfo
        '
        resources.ApplyResources(Me.Panel_FileInfo, "Panel_FileInfo")
        Me.Panel_FileInfo.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_FileInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_FileInfo.Controls.Add(Me.TabControl_FileInfo)
        Me.Panel_FileInfo.Controls.Add(Me.ProgressBar_FileLoad)
        Me.Panel_FileInfo.Name = "Panel_FileInfo"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Panel_FileInfo, resources.GetString("Panel_FileInfo.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Panel_FileInfo, resources.GetString("Panel_FileInfo.ToolTip1"))
        '
        'TabControl_FileInfo
        '
        resources.ApplyResources(Me.TabControl_FileInfo, "TabControl_FileInfo")
        Me.TabControl_FileInfo.Controls.Add(Me.TabPage_FileInfo)
        Me.TabControl_FileInfo.Controls.Add(Me.TabPage_MeshOutput)
        Me.TabControl_FileInfo.Controls.Add(Me.TabPage_VectorOutput)
        Me.TabControl_FileInfo.Controls.Add(Me.TabPage_SensorOutput)
        Me.TabControl_FileInfo.Name = "TabControl_FileInfo"
        Me.TabControl_FileInfo.SelectedIndex = 0
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabControl_FileInfo, resources.GetString("TabControl_FileInfo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabControl_FileInfo, resources.GetString("TabControl_FileInfo.ToolTip1"))
        '
        'TabPage_FileInfo
        '
        resources.ApplyResources(Me.TabPage_FileInfo, "TabPage_FileInfo")
        Me.TabPage_FileInfo.Controls.Add(Me.DataGridView_FileInfo)
        Me.TabPage_FileInfo.Name = "TabPage_FileInfo"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_FileInfo, resources.GetString("TabPage_FileInfo.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_FileInfo, resources.GetString("TabPage_FileInfo.ToolTip1"))
        Me.TabPage_FileInfo.UseVisualStyleBackColor = True
        '
        'DataGridView_FileInfo
        '
        resources.ApplyResources(Me.DataGridView_FileInfo, "DataGridView_FileInfo")
        Me.DataGridView_FileInfo.AllowUserToAddRows = False
        Me.DataGridView_FileInfo.AllowUserToDeleteRows = False
        Me.DataGridView_FileInfo.AllowUserToResizeColumns = False
        Me.DataGridView_FileInfo.AllowUserToResizeRows = False
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FileInfo.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.DataGridView_FileInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_FileInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TextBoxColumn_Item, Me.TextBoxColumn_Info})
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle34.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_FileInfo.DefaultCellStyle = DataGridViewCellStyle34
        Me.DataGridView_FileInfo.Name = "DataGridView_FileInfo"
        Me.DataGridView_FileInfo.ReadOnly = True
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle35.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FileInfo.RowHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.DataGridView_FileInfo.RowHeadersVisible = False
        Me.DataGridView_FileInfo.RowTemplate.Height = 21
        Me.ToolTip_MainFormInfo.SetToolTip(Me.DataGridView_FileInfo, resources.GetString("DataGridView_FileInfo.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.DataGridView_FileInfo, resources.GetString("DataGridView_FileInfo.ToolTip1"))
        '
        'TextBoxColumn_Item
        '
        resources.ApplyResources(Me.TextBoxColumn_Item, "TextBoxColumn_Item")
        Me.TextBoxColumn_Item.Name = "TextBoxColumn_Item"
        Me.TextBoxColumn_Item.ReadOnly = True
        Me.TextBoxColumn_Item.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TextBoxColumn_Info
        '
        resources.ApplyResources(Me.TextBoxColumn_Info, "TextBoxColumn_Info")
        Me.TextBoxColumn_Info.Name = "TextBoxColumn_Info"
        Me.TextBoxColumn_Info.ReadOnly = True
        Me.TextBoxColumn_Info.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    End Sub

End Class
