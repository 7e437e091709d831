Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackingSource_InnerGGA, resources.GetString("RadioButton_TrackingSource_InnerGGA.ToolTip1"))
		Me.RadioButton_TrackingSource_InnerGGA.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_TrackingSource_OuterGGA, "RadioButton_TrackingSource_OuterGGA")
		Me.RadioButton_TrackingSource_OuterGGA.Name = "RadioButton_TrackingSource_OuterGGA"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackingSource_OuterGGA, resources.GetString("RadioButton_TrackingSource_OuterGGA.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackingSource_OuterGGA, resources.GetString("RadioButton_TrackingSource_OuterGGA.ToolTip1"))
		Me.RadioButton_TrackingSource_OuterGGA.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_TrackingSource_BottomTrack, "RadioButton_TrackingSource_BottomTrack")
		Me.RadioButton_TrackingSource_BottomTrack.Checked = True
		Me.RadioButton_TrackingSource_BottomTrack.Name = "RadioButton_TrackingSource_BottomTrack"
		Me.RadioButton_TrackingSource_BottomTrack.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackingSource_BottomTrack, resources.GetString("RadioButton_TrackingSource_BottomTrack.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackingSource_BottomTrack, resources.GetString("RadioButton_TrackingSource_BottomTrack.ToolTip1"))
		Me.RadioButton_TrackingSource_BottomTrack.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Settings_LocationSource, "GroupBox_Settings_LocationSource")
		Me.GroupBox_Settings_LocationSource.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.Button_Settings_Compass_ReadHdt)
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.GroupBox_Settings_GNSS)
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.RadioButton_Settings_ADCPCompass)
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.LinkLabel_Settings_Magnetic)
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.RadioButton_Settings_GNSSCompass)
		Me.GroupBox_Settings_LocationSource.Controls.Add(Me.GroupBox_Settings_ADCP)
		Me.GroupBox_Settings_LocationSource.Name = "GroupBox_Settings_LocationSource"
		Me.GroupBox_Settings_LocationSource.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Settings_LocationSource, resources.GetString("GroupBox_Settings_LocationSource.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Settings_LocationSource, resources.GetString("GroupBox_Settings_LocationSource.ToolTip1"))
		resources.ApplyResources(Me.Button_Settings_Compass_ReadHdt, "Button_Settings_Compass_ReadHdt")
		Me.Button_Settings_Compass_ReadHdt.Name = "Button_Settings_Compass_ReadHdt"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_Settings_Compass_ReadHdt, resources.GetString("Button_Settings_Compass_ReadHdt.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_Settings_Compass_ReadHdt, resources.GetString("Button_Settings_Compass_ReadHdt.ToolTip1"))
		Me.Button_Settings_Compass_ReadHdt.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Settings_GNSS, "GroupBox_Settings_GNSS")
		Me.GroupBox_Settings_GNSS.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Button_Axis)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Numeric_GNSScompas_Offset)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label37)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label36)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.RadioButton_Settings_MisalignmentAnyEns)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.RadioButton_Settings_MisalignmentBulk)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label5)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.NumericUpDown_Settings_MisAlignment)
		Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label19)
		Me.GroupBox_Settings_GNSS.Name = "GroupBox_Settings_GNSS"
		Me.GroupBox_Settings_GNSS.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Settings_GNSS, resources.GetString("GroupBox_Settings_GNSS.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Settings_GNSS, resources.GetString("GroupBox_Settings_GNSS.ToolTip1"))
		resources.ApplyResources(Me.Button_Axis, "Button_Axis")
		Me.Button_Axis.Name = "Button_Axis"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_Axis, resources.GetString("Button_Axis.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_Axis, resources.GetString("Button_Axis.ToolTip1"))
		Me.Button_Axis.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Numeric_GNSScompas_Offset, "Numeric_GNSScompas_Offset")
		Me.Numeric_GNSScompas_Offset.DecimalPlaces = 2
		Me.Numeric_GNSScompas_Offset.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
		Me.Numeric_GNSScompas_Offset.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
		Me.Numeric_GNSScompas_Offset.Name = "Numeric_GNSScompas_Offset"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Numeric_GNSScompas_Offset, resources.GetString("Numeric_GNSScompas_Offset.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Numeric_GNSScompas_Offset, resources.GetString("Numeric_GNSScompas_Offset.ToolTip1"))
		resources.ApplyResources(Me.Label37, "Label37")
		Me.Label37.Name = "Label37"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label37, resources.GetString("Label37.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label37, resources.GetString("Label37.ToolTip1"))
		resources.ApplyResources(Me.Label36, "Label36")
		Me.Label36.Name = "Label36"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label36, resources.GetString("Label36.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label36, resources.GetString("Label36.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_MisalignmentAnyEns, "RadioButton_Settings_MisalignmentAnyEns")
		Me.RadioButton_Settings_MisalignmentAnyEns.Name = "RadioButton_Settings_MisalignmentAnyEns"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_MisalignmentAnyEns, resources.GetString("RadioButton_Settings_MisalignmentAnyEns.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_MisalignmentAnyEns, resources.GetString("RadioButton_Settings_MisalignmentAnyEns.ToolTip1"))
		Me.RadioButton_Settings_MisalignmentAnyEns.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_MisalignmentBulk, "RadioButton_Settings_MisalignmentBulk")
		Me.RadioButton_Settings_MisalignmentBulk.Checked = True
		Me.RadioButton_Settings_MisalignmentBulk.Name = "RadioButton_Settings_MisalignmentBulk"
		Me.RadioButton_Settings_MisalignmentBulk.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_MisalignmentBulk, resources.GetString("RadioButton_Settings_MisalignmentBulk.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_MisalignmentBulk, resources.GetString("RadioButton_Settings_MisalignmentBulk.ToolTip1"))
		Me.RadioButton_Settings_MisalignmentBulk.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip1"))
		resources.ApplyResources(Me.NumericUpDown_Settings_MisAlignment, "NumericUpDown_Settings_MisAlignment")
		Me.NumericUpDown_Settings_MisAlignment.DecimalPlaces = 2
		Me.NumericUpDown_Settings_MisAlignment.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
		Me.NumericUpDown_Settings_MisAlignment.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
		Me.NumericUpDown_Settings_MisAlignment.Name = "NumericUpDown_Settings_MisAlignment"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.NumericUpDown_Settings_MisAlignment, resources.GetString("NumericUpDown_Settings_MisAlignment.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.NumericUpDown_Settings_MisAlignment, resources.GetString("NumericUpDown_Settings_MisAlignment.ToolTip1"))
		resources.ApplyResources(Me.Label19, "Label19")
		Me.Label19.Name = "Label19"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label19, resources.GetString("Label19.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label19, resources.GetString("Label19.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_ADCPCompass, "RadioButton_Settings_ADCPCompass")
		Me.RadioButton_Settings_ADCPCompass.Checked = True
		Me.RadioButton_Settings_ADCPCompass.Name = "RadioButton_Settings_ADCPCompass"
		Me.RadioButton_Settings_ADCPCompass.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_ADCPCompass, resources.GetString("RadioButton_Settings_ADCPCompass.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_ADCPCompass, resources.GetString("RadioButton_Settings_ADCPCompass.ToolTip1"))
		Me.RadioButton_Settings_ADCPCompass.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.LinkLabel_Settings_Magnetic, "LinkLabel_Settings_Magnetic")
		Me.LinkLabel_Settings_Magnetic.Name = "LinkLabel_Settings_Magnetic"
		Me.LinkLabel_Settings_Magnetic.TabStop = True
		Me.ToolTip_MainFormMessage.SetToolTip(Me.LinkLabel_Settings_Magnetic, resources.GetString("LinkLabel_Settings_Magnetic.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.LinkLabel_Settings_Magnetic, resources.GetString("LinkLabel_Settings_Magnetic.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_GNSSCompass, "RadioButton_Settings_GNSSCompass")
		Me.RadioButton_Settings_GNSSCompass.Name = "RadioButton_Settings_GNSSCompass"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_GNSSCompass, resources.GetString("RadioButton_Settings_GNSSCompass.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_GNSSCompass, resources.GetString("RadioButton_Settings_GNSSCompass.ToolTip1"))
		Me.RadioButton_Settings_GNSSCompass.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Settings_ADCP, "GroupBox_Settings_ADCP")
		Me.GroupBox_Settings_ADCP.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.Check_HenkakuAuto)
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.CheckBox1)
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.Numeric_Henkaku)
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.Label18)
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.RadioButton_Settings_InnerCompassAuto)
		Me.GroupBox_Settings_ADCP.Controls.Add(Me.RadioButton_Settings_Magnetic)
		Me.GroupBox_Settings_ADCP.Name = "GroupBox_Settings_ADCP"
		Me.GroupBox_Settings_ADCP.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Settings_ADCP, resources.GetString("GroupBox_Settings_ADCP.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Settings_ADCP, resources.GetString("GroupBox_Settings_ADCP.ToolTip1"))
		resources.ApplyResources(Me.Check_HenkakuAuto, "Check_HenkakuAuto")
		Me.Check_HenkakuAuto.Name = "Check_HenkakuAuto"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Check_HenkakuAuto, resources.GetString("Check_HenkakuAuto.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Check_HenkakuAuto, resources.GetString("Check_HenkakuAuto.ToolTip1"))
		Me.Check_HenkakuAuto.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.CheckBox1, "CheckBox1")
		Me.CheckBox1.Name = "CheckBox1"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox1, resources.GetString("CheckBox1.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox1, resources.GetString("CheckBox1.ToolTip1"))
		Me.CheckBox1.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Numeric_Henkaku, "Numeric_Henkaku")
		Me.Numeric_Henkaku.DecimalPlaces = 2
		Me.Numeric_Henkaku.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
		Me.Numeric_Henkaku.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
		Me.Numeric_Henkaku.Name = "Numeric_Henkaku"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Numeric_Henkaku, resources.GetString("Numeric_Henkaku.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Numeric_Henkaku, resources.GetString("Numeric_Henkaku.ToolTip1"))
		Me.Numeric_Henkaku.Value = New Decimal(New Integer() {700, 0, 0, -2147352576})
		resources.ApplyResources(Me.Label18, "Label18")
		Me.Label18.Name = "Label18"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label18, resources.GetString("Label18.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label18, resources.GetString("Label18.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_InnerCompassAuto, "RadioButton_Settings_InnerCompassAuto")
		Me.RadioButton_Settings_InnerCompassAuto.Name = "RadioButton_Settings_InnerCompassAuto"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_InnerCompassAuto, resources.GetString("RadioButton_Settings_InnerCompassAuto.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_InnerCompassAuto, resources.GetString("RadioButton_Settings_InnerCompassAuto.ToolTip1"))
		Me.RadioButton_Settings_InnerCompassAuto.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Magnetic, "RadioButton_Settings_Magnetic")
		Me.RadioButton_Settings_Magnetic.Checked = True
		Me.RadioButton_Settings_Magnetic.Name = "RadioButton_Settings_Magnetic"
		Me.RadioButton_Settings_Magnetic.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Magnetic, resources.GetString("RadioButton_Settings_Magnetic.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Magnetic, resources.GetString("RadioButton_Settings_Magnetic.ToolTip1"))
		Me.RadioButton_Settings_Magnetic.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Settings_Location, "GroupBox_Settings_Location")
		Me.GroupBox_Settings_Location.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox_Settings_Location.Controls.Add(Me.RadioButton_Settings_Location_Earth)
		Me.GroupBox_Settings_Location.Controls.Add(Me.RadioButton_Settings_Location_Ship)
		Me.GroupBox_Settings_Location.Controls.Add(Me.RadioButton_Settings_Location_Machine)
		Me.GroupBox_Settings_Location.Name = "GroupBox_Settings_Location"
		Me.GroupBox_Settings_Location.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Settings_Location, resources.GetString("GroupBox_Settings_Location.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Settings_Location, resources.GetString("GroupBox_Settings_Location.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_Location_Earth, "RadioButton_Settings_Location_Earth")
		Me.RadioButton_Settings_Location_Earth.Checked = True
		Me.RadioButton_Settings_Location_Earth.Name = "RadioButton_Settings_Location_Earth"
		Me.RadioButton_Settings_Location_Earth.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Location_Earth, resources.GetString("RadioButton_Settings_Location_Earth.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Location_Earth, resources.GetString("RadioButton_Settings_Location_Earth.ToolTip1"))
		Me.RadioButton_Settings_Location_Earth.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Location_Ship, "RadioButton_Settings_Location_Ship")
		Me.RadioButton_Settings_Location_Ship.Name = "RadioButton_Settings_Location_Ship"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Location_Ship, resources.GetString("RadioButton_Settings_Location_Ship.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Location_Ship, resources.GetString("RadioButton_Settings_Location_Ship.ToolTip1"))
		Me.RadioButton_Settings_Location_Ship.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Location_Machine, "RadioButton_Settings_Location_Machine")
		Me.RadioButton_Settings_Location_Machine.Name = "RadioButton_Settings_Location_Machine"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Location_Machine, resources.GetString("RadioButton_Settings_Location_Machine.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Location_Machine, resources.GetString("RadioButton_Settings_Location_Machine.ToolTip1"))
		Me.RadioButton_Settings_Location_Machine.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.ComboBox_BTHokanType, "ComboBox_BTHokanType")
		Me.ComboBox_BTHokanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox_BTHokanType.FormattingEnabled = True
		Me.ComboBox_BTHokanType.Items.AddRange(New Object() {resources.GetString("ComboBox_BTHokanType.Items"), resources.GetString("ComboBox_BTHokanType.Items1"), resources.GetString("ComboBox_BTHokanType.Items2")})
		Me.ComboBox_BTHokanType.Name = "ComboBox_BTHokanType"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.ComboBox_BTHokanType, resources.GetString("ComboBox_BTHokanType.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.ComboBox_BTHokanType, resources.GetString("ComboBox_BTHokanType.ToolTip1"))
		resources.ApplyResources(Me.GroupBox_Settings_Reference, "GroupBox_Settings_Reference")
		Me.GroupBox_Settings_Reference.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Settings_Reference_OuterGGA)
		Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Settings_Reference_OuterVTG)
		Me.GroupBox_Settings_Reference.Controls.Add(Me.Button_Settings_Reference_ReadGga)
		Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Settings_Reference_None)
		Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Settings_Reference_BT)
		Me.GroupBox_Settings_Reference.Name = "GroupBox_Settings_Reference"
		Me.GroupBox_Settings_Reference.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Settings_Reference, resources.GetString("GroupBox_Settings_Reference.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Settings_Reference, resources.GetString("GroupBox_Settings_Reference.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Settings_Reference_OuterGGA, "RadioButton_Settings_Reference_OuterGGA")
		Me.RadioButton_Settings_Reference_OuterGGA.Name = "RadioButton_Settings_Reference_OuterGGA"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Reference_OuterGGA, resources.GetString("RadioButton_Settings_Reference_OuterGGA.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Reference_OuterGGA, resources.GetString("RadioButton_Settings_Reference_OuterGGA.ToolTip1"))
		Me.RadioButton_Settings_Reference_OuterGGA.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Reference_OuterVTG, "RadioButton_Settings_Reference_OuterVTG")
		Me.RadioButton_Settings_Reference_OuterVTG.Name = "RadioButton_Settings_Reference_OuterVTG"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Reference_OuterVTG, resources.GetString("RadioButton_Settings_Reference_OuterVTG.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Reference_OuterVTG, resources.GetString("RadioButton_Settings_Reference_OuterVTG.ToolTip1"))
		Me.RadioButton_Settings_Reference_OuterVTG.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Button_Settings_Reference_ReadGga, "Button_Settings_Reference_ReadGga")
		Me.Button_Settings_Reference_ReadGga.Name = "Button_Settings_Reference_ReadGga"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_Settings_Reference_ReadGga, resources.GetString("Button_Settings_Reference_ReadGga.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_Settings_Reference_ReadGga, resources.GetString("Button_Settings_Reference_ReadGga.ToolTip1"))
		Me.Button_Settings_Reference_ReadGga.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Reference_None, "RadioButton_Settings_Reference_None")
		Me.RadioButton_Settings_Reference_None.Checked = True
		Me.RadioButton_Settings_Reference_None.Name = "RadioButton_Settings_Reference_None"
		Me.RadioButton_Settings_Reference_None.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Reference_None, resources.GetString("RadioButton_Settings_Reference_None.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Reference_None, resources.GetString("RadioButton_Settings_Reference_None.ToolTip1"))
		Me.RadioButton_Settings_Reference_None.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_Reference_BT, "RadioButton_Settings_Reference_BT")
		Me.RadioButton_Settings_Reference_BT.Name = "RadioButton_Settings_Reference_BT"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_Reference_BT, resources.GetString("RadioButton_Settings_Reference_BT.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_Reference_BT, resources.GetString("RadioButton_Settings_Reference_BT.ToolTip1"))
		Me.RadioButton_Settings_Reference_BT.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox16, "GroupBox16")
		Me.GroupBox16.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox16.Controls.Add(Me.GroupBox6)
		Me.GroupBox16.Controls.Add(Me.Label49)
		Me.GroupBox16.Controls.Add(Me.Label11)
		Me.GroupBox16.Controls.Add(Me.TextBox_SurfaceOffset_m)
		Me.GroupBox16.Controls.Add(Me.CheckBox_BTRangeInterPolate)
		Me.GroupBox16.Controls.Add(Me.GroupBox17)
		Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_VADCPBeam)
		Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor)
		Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_VerticalBeam)
		Me.GroupBox16.Controls.Add(Me.RB_BT2BeamAve)
		Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_DBT)
		Me.GroupBox16.Controls.Add(Me.CheckBox_BTrangeTiltHosei)
		Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage)
		Me.GroupBox16.Name = "GroupBox16"
		Me.GroupBox16.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox16, resources.GetString("GroupBox16.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox16, resources.GetString("GroupBox16.ToolTip1"))
		resources.ApplyResources(Me.GroupBox6, "GroupBox6")
		Me.GroupBox6.Controls.Add(Me.CheckBox_SideRobeCut)
		Me.GroupBox6.Controls.Add(Me.Label12)
		Me.GroupBox6.Controls.Add(Me.valSideLobeCut)
		Me.GroupBox6.Controls.Add(Me.Label_DataCut)
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip1"))
		resources.ApplyResources(Me.CheckBox_SideRobeCut, "CheckBox_SideRobeCut")
		Me.CheckBox_SideRobeCut.Name = "CheckBox_SideRobeCut"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SideRobeCut, resources.GetString("CheckBox_SideRobeCut.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SideRobeCut, resources.GetString("CheckBox_SideRobeCut.ToolTip1"))
		Me.CheckBox_SideRobeCut.UseVisualStyleBackColor = False
		resources.ApplyResources(Me.Label12, "Label12")
		Me.Label12.Name = "Label12"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip1"))
		resources.ApplyResources(Me.valSideLobeCut, "valSideLobeCut")
		Me.valSideLobeCut.Name = "valSideLobeCut"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.valSideLobeCut, resources.GetString("valSideLobeCut.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.valSideLobeCut, resources.GetString("valSideLobeCut.ToolTip1"))
		Me.valSideLobeCut.Value = New Decimal(New Integer() {10, 0, 0, 0})
		resources.ApplyResources(Me.Label_DataCut, "Label_DataCut")
		Me.Label_DataCut.Name = "Label_DataCut"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label_DataCut, resources.GetString("Label_DataCut.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label_DataCut, resources.GetString("Label_DataCut.ToolTip1"))
		resources.ApplyResources(Me.Label49, "Label49")
		Me.Label49.Name = "Label49"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label49, resources.GetString("Label49.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label49, resources.GetString("Label49.ToolTip1"))
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.Name = "Label11"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip1"))
		resources.ApplyResources(Me.TextBox_SurfaceOffset_m, "TextBox_SurfaceOffset_m")
		Me.TextBox_SurfaceOffset_m.Name = "TextBox_SurfaceOffset_m"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_SurfaceOffset_m, resources.GetString("TextBox_SurfaceOffset_m.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_SurfaceOffset_m, resources.GetString("TextBox_SurfaceOffset_m.ToolTip1"))
		resources.ApplyResources(Me.CheckBox_BTRangeInterPolate, "CheckBox_BTRangeInterPolate")
		Me.CheckBox_BTRangeInterPolate.Checked = True
		Me.CheckBox_BTRangeInterPolate.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox_BTRangeInterPolate.Name = "CheckBox_BTRangeInterPolate"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_BTRangeInterPolate, resources.GetString("CheckBox_BTRangeInterPolate.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_BTRangeInterPolate, resources.GetString("CheckBox_BTRangeInterPolate.ToolTip1"))
		Me.CheckBox_BTRangeInterPolate.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox17, "GroupBox17")
		Me.GroupBox17.Controls.Add(Me.RB_Seawater)
		Me.GroupBox17.Controls.Add(Me.RB_Freshwater)
		Me.GroupBox17.Name = "GroupBox17"
		Me.GroupBox17.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox17, resources.GetString("GroupBox17.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox17, resources.GetString("GroupBox17.ToolTip1"))
		resources.ApplyResources(Me.RB_Seawater, "RB_Seawater")
		Me.RB_Seawater.Name = "RB_Seawater"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RB_Seawater, resources.GetString("RB_Seawater.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RB_Seawater, resources.GetString("RB_Seawater.ToolTip1"))
		Me.RB_Seawater.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RB_Freshwater, "RB_Freshwater")
		Me.RB_Freshwater.Checked = True
		Me.RB_Freshwater.Name = "RB_Freshwater"
		Me.RB_Freshwater.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RB_Freshwater, resources.GetString("RB_Freshwater.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RB_Freshwater, resources.GetString("RB_Freshwater.ToolTip1"))
		Me.RB_Freshwater.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_VADCPBeam, "RadioButton_Settings_WaterCalculation_VADCPBeam")
		Me.RadioButton_Settings_WaterCalculation_VADCPBeam.Name = "RadioButton_Settings_WaterCalculation_VADCPBeam"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_WaterCalculation_VADCPBeam, resources.GetString("RadioButton_Settings_WaterCalculation_VADCPBeam.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_WaterCalculation_VADCPBeam, resources.GetString("RadioButton_Settings_WaterCalculation_VADCPBeam.ToolTip1"))
		Me.RadioButton_Settings_WaterCalculation_VADCPBeam.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor, "RadioButton_Settings_WaterCalculation_WaterPressureSensor")
		Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Name = "RadioButton_Settings_WaterCalculation_WaterPressureSensor"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor, resources.GetString("RadioButton_Settings_WaterCalculation_WaterPressureSensor.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor, resources.GetString("RadioButton_Settings_WaterCalculation_WaterPressureSensor.ToolTip1"))
		Me.RadioButton_Settings_WaterCalculation_WaterPressureSensor.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_VerticalBeam, "RadioButton_Settings_WaterCalculation_VerticalBeam")
		Me.RadioButton_Settings_WaterCalculation_VerticalBeam.Name = "RadioButton_Settings_WaterCalculation_VerticalBeam"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_WaterCalculation_VerticalBeam, resources.GetString("RadioButton_Settings_WaterCalculation_VerticalBeam.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_WaterCalculation_VerticalBeam, resources.GetString("RadioButton_Settings_WaterCalculation_VerticalBeam.ToolTip1"))
		Me.RadioButton_Settings_WaterCalculation_VerticalBeam.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RB_BT2BeamAve, "RB_BT2BeamAve")
		Me.RB_BT2BeamAve.Checked = True
		Me.RB_BT2BeamAve.Name = "RB_BT2BeamAve"
		Me.RB_BT2BeamAve.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RB_BT2BeamAve, resources.GetString("RB_BT2BeamAve.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RB_BT2BeamAve, resources.GetString("RB_BT2BeamAve.ToolTip1"))
		Me.RB_BT2BeamAve.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_DBT, "RadioButton_Settings_WaterCalculation_DBT")
		Me.RadioButton_Settings_WaterCalculation_DBT.Name = "RadioButton_Settings_WaterCalculation_DBT"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_WaterCalculation_DBT, resources.GetString("RadioButton_Settings_WaterCalculation_DBT.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_WaterCalculation_DBT, resources.GetString("RadioButton_Settings_WaterCalculation_DBT.ToolTip1"))
		Me.RadioButton_Settings_WaterCalculation_DBT.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.CheckBox_BTrangeTiltHosei, "CheckBox_BTrangeTiltHosei")
		Me.CheckBox_BTrangeTiltHosei.Checked = True
		Me.CheckBox_BTrangeTiltHosei.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox_BTrangeTiltHosei.Name = "CheckBox_BTrangeTiltHosei"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_BTrangeTiltHosei, resources.GetString("CheckBox_BTrangeTiltHosei.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_BTrangeTiltHosei, resources.GetString("CheckBox_BTrangeTiltHosei.ToolTip1"))
		Me.CheckBox_BTrangeTiltHosei.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage, "RadioButton_Settings_WaterCalculation_BT4BeamAverage")
		Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Name = "RadioButton_Settings_WaterCalculation_BT4BeamAverage"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage, resources.GetString("RadioButton_Settings_WaterCalculation_BT4BeamAverage.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage, resources.GetString("RadioButton_Settings_WaterCalculation_BT4BeamAverage.ToolTip1"))
		Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.TabPage_Analisys, "TabPage_Analisys")
		Me.TabPage_Analisys.BackColor = System.Drawing.Color.Transparent
		Me.TabPage_Analisys.BackgroundImage = My.Resources.Resources.bg020_re
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox_MeshOutput_TcoZ)
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox_Analysis_SensorDirection)
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox2)
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox9)
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox4)
		Me.TabPage_Analisys.Controls.Add(Me.GroupBox_MeshOutput_TcoF)
		Me.TabPage_Analisys.Name = "TabPage_Analisys"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_Analisys, resources.GetString("TabPage_Analisys.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_Analisys, resources.GetString("TabPage_Analisys.ToolTip1"))
		resources.ApplyResources(Me.GroupBox_MeshOutput_TcoZ, "GroupBox_MeshOutput_TcoZ")
		Me.GroupBox_MeshOutput_TcoZ.Controls.Add(Me.RadioButton_MeshOutput_TcoZ_5Beam)
		Me.GroupBox_MeshOutput_TcoZ.Controls.Add(Me.RadioButton_MeshOutput_TcoZ_4Beam)
		Me.GroupBox_MeshOutput_TcoZ.Controls.Add(Me.CheckBox_MeshOutput_TcoZ_TiltCorrection)
		Me.GroupBox_MeshOutput_TcoZ.Name = "GroupBox_MeshOutput_TcoZ"
		Me.GroupBox_MeshOutput_TcoZ.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_TcoZ, resources.GetString("GroupBox_MeshOutput_TcoZ.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_TcoZ, resources.GetString("GroupBox_MeshOutput_TcoZ.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_MeshOutput_TcoZ_5Beam, "RadioButton_MeshOutput_TcoZ_5Beam")
		Me.RadioButton_MeshOutput_TcoZ_5Beam.Name = "RadioButton_MeshOutput_TcoZ_5Beam"
		Me.RadioButton_MeshOutput_TcoZ_5Beam.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_MeshOutput_TcoZ_5Beam, resources.GetString("RadioButton_MeshOutput_TcoZ_5Beam.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_MeshOutput_TcoZ_5Beam, resources.GetString("RadioButton_MeshOutput_TcoZ_5Beam.ToolTip1"))
		Me.RadioButton_MeshOutput_TcoZ_5Beam.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_MeshOutput_TcoZ_4Beam, "RadioButton_MeshOutput_TcoZ_4Beam")
		Me.RadioButton_MeshOutput_TcoZ_4Beam.Name = "RadioButton_MeshOutput_TcoZ_4Beam"
		Me.RadioButton_MeshOutput_TcoZ_4Beam.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_MeshOutput_TcoZ_4Beam, resources.GetString("RadioButton_MeshOutput_TcoZ_4Beam.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_MeshOutput_TcoZ_4Beam, resources.GetString("RadioButton_MeshOutput_TcoZ_4Beam.ToolTip1"))
		Me.RadioButton_MeshOutput_TcoZ_4Beam.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.CheckBox_MeshOutput_TcoZ_TiltCorrection, "CheckBox_MeshOutput_TcoZ_TiltCorrection")
		Me.CheckBox_MeshOutput_TcoZ_TiltCorrection.Checked = True
		Me.CheckBox_MeshOutput_TcoZ_TiltCorrection.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox_MeshOutput_TcoZ_TiltCorrection.Name = "CheckBox_MeshOutput_TcoZ_TiltCorrection"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoZ_TiltCorrection, resources.GetString("CheckBox_MeshOutput_TcoZ_TiltCorrection.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoZ_TiltCorrection, resources.GetString("CheckBox_MeshOutput_TcoZ_TiltCorrection.ToolTip1"))
		Me.CheckBox_MeshOutput_TcoZ_TiltCorrection.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Analysis_SensorDirection, "GroupBox_Analysis_SensorDirection")
		Me.GroupBox_Analysis_SensorDirection.Controls.Add(Me.Check_BottomBase)
		Me.GroupBox_Analysis_SensorDirection.Controls.Add(Me.Check_SurfaceBase)
		Me.GroupBox_Analysis_SensorDirection.Controls.Add(Me.RadioButton_SensorDirection_Up)
		Me.GroupBox_Analysis_SensorDirection.Controls.Add(Me.RadioButton_SensorDirection_Down)
		Me.GroupBox_Analysis_SensorDirection.Name = "GroupBox_Analysis_SensorDirection"
		Me.GroupBox_Analysis_SensorDirection.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Analysis_SensorDirection, resources.GetString("GroupBox_Analysis_SensorDirection.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Analysis_SensorDirection, resources.GetString("GroupBox_Analysis_SensorDirection.ToolTip1"))
		resources.ApplyResources(Me.Check_BottomBase, "Check_BottomBase")
		Me.Check_BottomBase.Name = "Check_BottomBase"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Check_BottomBase, resources.GetString("Check_BottomBase.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Check_BottomBase, resources.GetString("Check_BottomBase.ToolTip1"))
		Me.Check_BottomBase.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Check_SurfaceBase, "Check_SurfaceBase")
		Me.Check_SurfaceBase.Name = "Check_SurfaceBase"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Check_SurfaceBase, resources.GetString("Check_SurfaceBase.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Check_SurfaceBase, resources.GetString("Check_SurfaceBase.ToolTip1"))
		Me.Check_SurfaceBase.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_SensorDirection_Up, "RadioButton_SensorDirection_Up")
		Me.RadioButton_SensorDirection_Up.Name = "RadioButton_SensorDirection_Up"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorDirection_Up, resources.GetString("RadioButton_SensorDirection_Up.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorDirection_Up, resources.GetString("RadioButton_SensorDirection_Up.ToolTip1"))
		Me.RadioButton_SensorDirection_Up.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_SensorDirection_Down, "RadioButton_SensorDirection_Down")
		Me.RadioButton_SensorDirection_Down.Checked = True
		Me.RadioButton_SensorDirection_Down.Name = "RadioButton_SensorDirection_Down"
		Me.RadioButton_SensorDirection_Down.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_SensorDirection_Down, resources.GetString("RadioButton_SensorDirection_Down.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_SensorDirection_Down, resources.GetString("RadioButton_SensorDirection_Down.ToolTip1"))
		Me.RadioButton_SensorDirection_Down.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox2, "GroupBox2")
		Me.GroupBox2.Controls.Add(Me.Button_TrackLinear_ForMap)
		Me.GroupBox2.Controls.Add(Me.Label15)
		Me.GroupBox2.Controls.Add(Me.NumericUpDown_Linear_ManualFixed)
		Me.GroupBox2.Controls.Add(Me.CheckBox_TrackLinear)
		Me.GroupBox2.Controls.Add(Me.RadioButton_TrackLinear_Auto)
		Me.GroupBox2.Controls.Add(Me.RadioButton_TrackLinear_Manual)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip1"))
		resources.ApplyResources(Me.Button_TrackLinear_ForMap, "Button_TrackLinear_ForMap")
		Me.Button_TrackLinear_ForMap.BackColor = System.Drawing.SystemColors.ControlLight
		Me.Button_TrackLinear_ForMap.Checked = False
		Me.Button_TrackLinear_ForMap.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLight
		Me.Button_TrackLinear_ForMap.FlatAppearance.BorderSize = 0
		Me.Button_TrackLinear_ForMap.Image = My.Resources.Resources.IMAGE_HIDEDIRECTION
		Me.Button_TrackLinear_ForMap.Name = "Button_TrackLinear_ForMap"
		Me.Button_TrackLinear_ForMap.SelectedImage = My.Resources.Resources.IMAGE_TRACKDIRECTION
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_TrackLinear_ForMap, resources.GetString("Button_TrackLinear_ForMap.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_TrackLinear_ForMap, resources.GetString("Button_TrackLinear_ForMap.ToolTip1"))
		Me.Button_TrackLinear_ForMap.UnselectedImage = My.Resources.Resources.IMAGE_HIDEDIRECTION
		Me.Button_TrackLinear_ForMap.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.Label15, "Label15")
		Me.Label15.Name = "Label15"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip1"))
		resources.ApplyResources(Me.NumericUpDown_Linear_ManualFixed, "NumericUpDown_Linear_ManualFixed")
		Me.NumericUpDown_Linear_ManualFixed.DecimalPlaces = 2
		Me.NumericUpDown_Linear_ManualFixed.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
		Me.NumericUpDown_Linear_ManualFixed.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
		Me.NumericUpDown_Linear_ManualFixed.Name = "NumericUpDown_Linear_ManualFixed"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.NumericUpDown_Linear_ManualFixed, resources.GetString("NumericUpDown_Linear_ManualFixed.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.NumericUpDown_Linear_ManualFixed, resources.GetString("NumericUpDown_Linear_ManualFixed.ToolTip1"))
		resources.ApplyResources(Me.CheckBox_TrackLinear, "CheckBox_TrackLinear")
		Me.CheckBox_TrackLinear.Name = "CheckBox_TrackLinear"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_TrackLinear, resources.GetString("CheckBox_TrackLinear.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_TrackLinear, resources.GetString("CheckBox_TrackLinear.ToolTip1"))
		Me.CheckBox_TrackLinear.UseVisualStyleBackColor = False
		resources.ApplyResources(Me.RadioButton_TrackLinear_Auto, "RadioButton_TrackLinear_Auto")
		Me.RadioButton_TrackLinear_Auto.Checked = True
		Me.RadioButton_TrackLinear_Auto.Name = "RadioButton_TrackLinear_Auto"
		Me.RadioButton_TrackLinear_Auto.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackLinear_Auto, resources.GetString("RadioButton_TrackLinear_Auto.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackLinear_Auto, resources.GetString("RadioButton_TrackLinear_Auto.ToolTip1"))
		Me.RadioButton_TrackLinear_Auto.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_TrackLinear_Manual, "RadioButton_TrackLinear_Manual")
		Me.RadioButton_TrackLinear_Manual.Name = "RadioButton_TrackLinear_Manual"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_TrackLinear_Manual, resources.GetString("RadioButton_TrackLinear_Manual.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_TrackLinear_Manual, resources.GetString("RadioButton_TrackLinear_Manual.ToolTip1"))
		Me.RadioButton_TrackLinear_Manual.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox9, "GroupBox9")
		Me.GroupBox9.Controls.Add(Me.Label8)
		Me.GroupBox9.Controls.Add(Me.Label22)
		Me.GroupBox9.Controls.Add(Me.Label21)
		Me.GroupBox9.Controls.Add(Me.CheckBox_Average_Move)
		Me.GroupBox9.Controls.Add(Me.GroupBox_Average_Time)
		Me.GroupBox9.Controls.Add(Me.RadioButton_Average_Time)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_MoveY)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_MoveX)
		Me.GroupBox9.Controls.Add(Me.CheckBox_Analysis_Average)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_Box)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_Time_Second)
		Me.GroupBox9.Controls.Add(Me.Label6)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_Time_Minute)
		Me.GroupBox9.Controls.Add(Me.Label7)
		Me.GroupBox9.Controls.Add(Me.TextBox_Average_Distance)
		Me.GroupBox9.Controls.Add(Me.Label32)
		Me.GroupBox9.Controls.Add(Me.Label16)
		Me.GroupBox9.Controls.Add(Me.Label24)
		Me.GroupBox9.Controls.Add(Me.Label26)
		Me.GroupBox9.Controls.Add(Me.RadioButton_Average_Distance)
		Me.GroupBox9.Controls.Add(Me.RadioButton_Average_Box)
		Me.GroupBox9.Name = "GroupBox9"
		Me.GroupBox9.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox9, resources.GetString("GroupBox9.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox9, resources.GetString("GroupBox9.ToolTip1"))
		resources.ApplyResources(Me.Label8, "Label8")
		Me.Label8.Name = "Label8"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip1"))
		resources.ApplyResources(Me.Label22, "Label22")
		Me.Label22.Name = "Label22"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label22, resources.GetString("Label22.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label22, resources.GetString("Label22.ToolTip1"))
		resources.ApplyResources(Me.Label21, "Label21")
		Me.Label21.Name = "Label21"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.Label21, resources.GetString("Label21.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.Label21, resources.GetString("Label21.ToolTip1"))
		resources.ApplyResources(Me.CheckBox_Average_Move, "CheckBox_Average_Move")
		Me.CheckBox_Average_Move.Name = "CheckBox_Average_Move"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_Average_Move, resources.GetString("CheckBox_Average_Move.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_Average_Move, resources.GetString("CheckBox_Average_Move.ToolTip1"))
		Me.CheckBox_Average_Move.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.GroupBox_Average_Time, "GroupBox_Average_Time")
		Me.GroupBox_Average_Time.Controls.Add(Me.RadioButton_Average_Time_Every)
		Me.GroupBox_Average_Time.Controls.Add(Me.RadioButton_Average_Time_Start)
		Me.GroupBox_Average_Time.Name = "GroupBox_Average_Time"
		Me.GroupBox_Average_Time.TabStop = False
		Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_Average_Time, resources.GetString("GroupBox_Average_Time.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_Average_Time, resources.GetString("GroupBox_Average_Time.ToolTip1"))
		resources.ApplyResources(Me.RadioButton_Average_Time_Every, "RadioButton_Average_Time_Every")
		Me.RadioButton_Average_Time_Every.Name = "RadioButton_Average_Time_Every"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Average_Time_Every, resources.GetString("RadioButton_Average_Time_Every.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Average_Time_Every, resources.GetString("RadioButton_Average_Time_Every.ToolTip1"))
		Me.RadioButton_Average_Time_Every.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Average_Time_Start, "RadioButton_Average_Time_Start")
		Me.RadioButton_Average_Time_Start.Checked = True
		Me.RadioButton_Average_Time_Start.Name = "RadioButton_Average_Time_Start"
		Me.RadioButton_Average_Time_Start.TabStop = True
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Average_Time_Start, resources.GetString("RadioButton_Average_Time_Start.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Average_Time_Start, resources.GetString("RadioButton_Average_Time_Start.ToolTip1"))
		Me.RadioButton_Average_Time_Start.UseVisualStyleBackColor = True
		resources.ApplyResources(Me.RadioButton_Average_Time, "RadioButton_Average_Time")
		Me.RadioButton_Average_Time.Name = "RadioButton_Average_Time"
		Me.ToolTip_MainFormInfo.SetToolTip(Me.RadioButton_Average_Time, resources.GetString("RadioButton_Average_Time.ToolTip"))
		Me.ToolTip_MainFormMessage.SetToolTip(Me.RadioButton_Average_Time, resources.GetString("RadioButton_Average_Time.ToolTip1"))
		Me.RadioButton_Average_Time.UseVisualStyleBackColor = True
		Me.TextBox_Average_MoveY.AcceptsReturn = True
		resources.ApplyResources(Me.TextBox_Average_MoveY, "TextBox_Average_MoveY")
		Me.TextBox_Average_MoveY.BackColor = System.Drawing.SystemColors.Window
		Me.TextBox_Average_MoveY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextBox_Average_MoveY.ForeColor = System.Drawing.SystemColors.MenuText
		Me.TextBox_Average_MoveY.Name = "TextBox_Average_MoveY"
		Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_Average_MoveY, resources.GetString("TextBox_Average_MoveY.ToolTip"))
		Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_Average_MoveY, resources.GetString("TextBox_Average_MoveY.ToolTip1"))
		Me.TextBox_Average_MoveX.AcceptsReturn = True
		resources.ApplyResources(Me.TextBox_Average_MoveX, "TextBox_Average_MoveX")
		Me.TextBox_Average_MoveX.BackColor = System.Drawing.SystemColors.Window
		Me.TextBox_Average_MoveX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextBox_Average_MoveX.ForeColor = System.Drawing.SystemColors.MenuText
		Me.TextBox_Average_MoveX.Name = "TextBox_Average_MoveX"
	End Sub
End Class
