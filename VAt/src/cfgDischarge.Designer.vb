Partial Class cfgDischarge
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cfgDischarge))
        Me.GroupBox_Settings_Reference = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Q_Reference_OuterVTG = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Q_Reference_OuterGGA = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Q_Reference_BT = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Settings_LocationSource = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Settings_ADCPCompass = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Settings_GNSSCompass = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Settings_ADCP = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Settings_Magnetic = New ModifiedNumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.RadioButton_Settings_InnerCompass = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Settings_Magnetic = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Settings_GNSS = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Settings_Offset = New ModifiedNumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam = New System.Windows.Forms.RadioButton()
        Me.RB_BT2BeamAve = New System.Windows.Forms.RadioButton()
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection = New System.Windows.Forms.CheckBox()
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button_ShowNoiseFilter = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Analysis_BottomMissingCompletion = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Analysis_MissingCompletion = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox_MeshOutput_MovingObserve = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Q_OuterVTG = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Q_OuterGGA = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Q_BottomTrack = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Q_InnerGGA = New System.Windows.Forms.RadioButton()
        Me.GroupBox_NonMesureAreaComplement = New System.Windows.Forms.GroupBox()
        Me.Combo_NumBottomHokan = New System.Windows.Forms.ComboBox()
        Me.Combo_NumSurfaceHokan = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox_NonMesureBottomComplement = New System.Windows.Forms.ComboBox()
        Me.TextBox_PeakDepthRatio = New ModifiedTextBox()
        Me.ComboBox_NonMesureSurfaceComplement = New System.Windows.Forms.ComboBox()
        Me.CheckBox_NonMesureBottomComplement = New System.Windows.Forms.CheckBox()
        Me.CheckBox_NonMesureSurfaceComplement = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox_Right_HokanKyori = New ModifiedTextBox()
        Me.CheckBox_GetRightShoreLineForMap = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox_RightHokanType = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBox_RightShoreLayerCount = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox_Left_HokanKyori = New ModifiedTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox_GetLeftShoreLineForMap = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox_LeftHokanType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBox_LeftShoreLayerCount = New System.Windows.Forms.ComboBox()
        Me.CheckBox_LRShore_AutoReverse = New System.Windows.Forms.CheckBox()
        Me.CheckBox_LRShore_Reverse = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button_Recalculate = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.DataGridView_CalcResult = New System.Windows.Forms.DataGridView()
        Me.Button_OpenFile = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox_Average = New System.Windows.Forms.CheckBox()
        Me.Qmesh_Output = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckBox_NegativeCut = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SidelobeCut = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_SW_28 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_SW_Mag = New System.Windows.Forms.RadioButton()
        Me.RadioButton_SW_ManualFix = New System.Windows.Forms.RadioButton()
        Me.RadioButton_SW_AveDir = New System.Windows.Forms.RadioButton()
        Me.Button_AxisFlow_ForMap = New PictureCheckButton()
        Me.RadioButton_SW_orthogonal = New System.Windows.Forms.RadioButton()
        Me.RadioButton_SW_orthogonalEns = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown_TSW_ManualFixed = New ModifiedNumericUpDown()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_TrackLinear_Manual = New System.Windows.Forms.RadioButton()
        Me.RadioButton_TrackLinear_Auto = New System.Windows.Forms.RadioButton()
        Me.CheckBox_TrackLinear = New System.Windows.Forms.CheckBox()
        Me.Button_Linear_ForMap = New PictureCheckButton()
        Me.NumericUpDown_Linear_ManualFixed = New ModifiedNumericUpDown()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_BedLoadDischarge = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SSFlux = New System.Windows.Forms.CheckBox()
        Me.TextBox_AverageParticleSize = New ModifiedTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_NegativeReverse_SW = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox_OutputFileName = New ModifiedTextBox()
        Me.SideLobeCut = New ModifiedNumericUpDown()
        Me.TextBox_Average_Distance = New ModifiedTextBox()
        Me.TextBox_Settings_Offset_Sensor = New ModifiedTextBox()
        Me.GroupBox_Settings_Reference.SuspendLayout()
        Me.GroupBox_Settings_LocationSource.SuspendLayout()
        Me.GroupBox_Settings_ADCP.SuspendLayout()
        CType(Me.NumericUpDown_Settings_Magnetic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Settings_GNSS.SuspendLayout()
        CType(Me.NumericUpDown_Settings_Offset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_MeshOutput_MovingObserve.SuspendLayout()
        Me.GroupBox_NonMesureAreaComplement.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView_CalcResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown_TSW_ManualFixed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.NumericUpDown_Linear_ManualFixed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.SideLobeCut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_Settings_Reference
        '
        resources.ApplyResources(Me.GroupBox_Settings_Reference, "GroupBox_Settings_Reference")
        Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Q_Reference_OuterVTG)
        Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Q_Reference_OuterGGA)
        Me.GroupBox_Settings_Reference.Controls.Add(Me.RadioButton_Q_Reference_BT)
        Me.GroupBox_Settings_Reference.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_Settings_Reference.Name = "GroupBox_Settings_Reference"
        Me.GroupBox_Settings_Reference.TabStop = False
        '
        'RadioButton_Q_Reference_OuterVTG
        '
        resources.ApplyResources(Me.RadioButton_Q_Reference_OuterVTG, "RadioButton_Q_Reference_OuterVTG")
        Me.RadioButton_Q_Reference_OuterVTG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_Reference_OuterVTG.Name = "RadioButton_Q_Reference_OuterVTG"
        Me.RadioButton_Q_Reference_OuterVTG.UseVisualStyleBackColor = True
        '
        'RadioButton_Q_Reference_OuterGGA
        '
        resources.ApplyResources(Me.RadioButton_Q_Reference_OuterGGA, "RadioButton_Q_Reference_OuterGGA")
        Me.RadioButton_Q_Reference_OuterGGA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_Reference_OuterGGA.Name = "RadioButton_Q_Reference_OuterGGA"
        Me.RadioButton_Q_Reference_OuterGGA.UseVisualStyleBackColor = True
        '
        'RadioButton_Q_Reference_BT
        '
        resources.ApplyResources(Me.RadioButton_Q_Reference_BT, "RadioButton_Q_Reference_BT")
        Me.RadioButton_Q_Reference_BT.Checked = True
        Me.RadioButton_Q_Reference_BT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_Reference_BT.Name = "RadioButton_Q_Reference_BT"
        Me.RadioButton_Q_Reference_BT.TabStop = True
        Me.RadioButton_Q_Reference_BT.UseVisualStyleBackColor = True
        '
        'GroupBox_Settings_LocationSource
        '
        resources.ApplyResources(Me.GroupBox_Settings_LocationSource, "GroupBox_Settings_LocationSource")
        Me.GroupBox_Settings_LocationSource.Controls.Add(Me.RadioButton_Settings_ADCPCompass)
        Me.GroupBox_Settings_LocationSource.Controls.Add(Me.RadioButton_Settings_GNSSCompass)
        Me.GroupBox_Settings_LocationSource.Controls.Add(Me.GroupBox_Settings_ADCP)
        Me.GroupBox_Settings_LocationSource.Controls.Add(Me.GroupBox_Settings_GNSS)
        Me.GroupBox_Settings_LocationSource.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_Settings_LocationSource.Name = "GroupBox_Settings_LocationSource"
        Me.GroupBox_Settings_LocationSource.TabStop = False
        '
        'RadioButton_Settings_ADCPCompass
        '
        resources.ApplyResources(Me.RadioButton_Settings_ADCPCompass, "RadioButton_Settings_ADCPCompass")
        Me.RadioButton_Settings_ADCPCompass.Checked = True
        Me.RadioButton_Settings_ADCPCompass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Settings_ADCPCompass.Name = "RadioButton_Settings_ADCPCompass"
        Me.RadioButton_Settings_ADCPCompass.TabStop = True
        Me.RadioButton_Settings_ADCPCompass.UseVisualStyleBackColor = True
        '
        'RadioButton_Settings_GNSSCompass
        '
        resources.ApplyResources(Me.RadioButton_Settings_GNSSCompass, "RadioButton_Settings_GNSSCompass")
        Me.RadioButton_Settings_GNSSCompass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Settings_GNSSCompass.Name = "RadioButton_Settings_GNSSCompass"
        Me.RadioButton_Settings_GNSSCompass.UseVisualStyleBackColor = True
        '
        'GroupBox_Settings_ADCP
        '
        resources.ApplyResources(Me.GroupBox_Settings_ADCP, "GroupBox_Settings_ADCP")
        Me.GroupBox_Settings_ADCP.Controls.Add(Me.NumericUpDown_Settings_Magnetic)
        Me.GroupBox_Settings_ADCP.Controls.Add(Me.Label18)
        Me.GroupBox_Settings_ADCP.Controls.Add(Me.RadioButton_Settings_InnerCompass)
        Me.GroupBox_Settings_ADCP.Controls.Add(Me.RadioButton_Settings_Magnetic)
        Me.GroupBox_Settings_ADCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox_Settings_ADCP.Name = "GroupBox_Settings_ADCP"
        Me.GroupBox_Settings_ADCP.TabStop = False
        '
        'NumericUpDown_Settings_Magnetic
        '
        resources.ApplyResources(Me.NumericUpDown_Settings_Magnetic, "NumericUpDown_Settings_Magnetic")
        Me.NumericUpDown_Settings_Magnetic.DecimalPlaces = 2
        Me.NumericUpDown_Settings_Magnetic.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_Settings_Magnetic.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_Settings_Magnetic.Name = "NumericUpDown_Settings_Magnetic"
        Me.NumericUpDown_Settings_Magnetic.Value = New Decimal(New Integer() {700, 0, 0, -2147352576})
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'RadioButton_Settings_InnerCompass
        '
        resources.ApplyResources(Me.RadioButton_Settings_InnerCompass, "RadioButton_Settings_InnerCompass")
        Me.RadioButton_Settings_InnerCompass.Name = "RadioButton_Settings_InnerCompass"
        Me.RadioButton_Settings_InnerCompass.UseVisualStyleBackColor = True
        '
        'RadioButton_Settings_Magnetic
        '
        resources.ApplyResources(Me.RadioButton_Settings_Magnetic, "RadioButton_Settings_Magnetic")
        Me.RadioButton_Settings_Magnetic.Checked = True
        Me.RadioButton_Settings_Magnetic.Name = "RadioButton_Settings_Magnetic"
        Me.RadioButton_Settings_Magnetic.TabStop = True
        Me.RadioButton_Settings_Magnetic.UseVisualStyleBackColor = True
        '
        'GroupBox_Settings_GNSS
        '
        resources.ApplyResources(Me.GroupBox_Settings_GNSS, "GroupBox_Settings_GNSS")
        Me.GroupBox_Settings_GNSS.Controls.Add(Me.NumericUpDown_Settings_Offset)
        Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label36)
        Me.GroupBox_Settings_GNSS.Controls.Add(Me.Label5)
        Me.GroupBox_Settings_GNSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox_Settings_GNSS.Name = "GroupBox_Settings_GNSS"
        Me.GroupBox_Settings_GNSS.TabStop = False
        '
        'NumericUpDown_Settings_Offset
        '
        resources.ApplyResources(Me.NumericUpDown_Settings_Offset, "NumericUpDown_Settings_Offset")
        Me.NumericUpDown_Settings_Offset.DecimalPlaces = 2
        Me.NumericUpDown_Settings_Offset.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_Settings_Offset.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_Settings_Offset.Name = "NumericUpDown_Settings_Offset"
        Me.NumericUpDown_Settings_Offset.Value = New Decimal(New Integer() {4500, 0, 0, 131072})
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'GroupBox16
        '
        resources.ApplyResources(Me.GroupBox16, "GroupBox16")
        Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_VerticalBeam)
        Me.GroupBox16.Controls.Add(Me.RB_BT2BeamAve)
        Me.GroupBox16.Controls.Add(Me.CheckBox_Settings_WaterCalculation_TiltCorrection)
        Me.GroupBox16.Controls.Add(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage)
        Me.GroupBox16.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.TabStop = False
        '
        'RadioButton_Settings_WaterCalculation_VerticalBeam
        '
        resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_VerticalBeam, "RadioButton_Settings_WaterCalculation_VerticalBeam")
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.Name = "RadioButton_Settings_WaterCalculation_VerticalBeam"
        Me.RadioButton_Settings_WaterCalculation_VerticalBeam.UseVisualStyleBackColor = True
        '
        'RB_BT2BeamAve
        '
        resources.ApplyResources(Me.RB_BT2BeamAve, "RB_BT2BeamAve")
        Me.RB_BT2BeamAve.Checked = True
        Me.RB_BT2BeamAve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_BT2BeamAve.Name = "RB_BT2BeamAve"
        Me.RB_BT2BeamAve.TabStop = True
        Me.RB_BT2BeamAve.UseVisualStyleBackColor = True
        '
        'CheckBox_Settings_WaterCalculation_TiltCorrection
        '
        resources.ApplyResources(Me.CheckBox_Settings_WaterCalculation_TiltCorrection, "CheckBox_Settings_WaterCalculation_TiltCorrection")
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.Checked = True
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.Name = "CheckBox_Settings_WaterCalculation_TiltCorrection"
        Me.CheckBox_Settings_WaterCalculation_TiltCorrection.UseVisualStyleBackColor = True
        '
        'RadioButton_Settings_WaterCalculation_BT4BeamAverage
        '
        resources.ApplyResources(Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage, "RadioButton_Settings_WaterCalculation_BT4BeamAverage")
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Name = "RadioButton_Settings_WaterCalculation_BT4BeamAverage"
        Me.RadioButton_Settings_WaterCalculation_BT4BeamAverage.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Button_ShowNoiseFilter
        '
        resources.ApplyResources(Me.Button_ShowNoiseFilter, "Button_ShowNoiseFilter")
        Me.Button_ShowNoiseFilter.Name = "Button_ShowNoiseFilter"
        Me.Button_ShowNoiseFilter.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Name = "Label15"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.CheckBox_Analysis_BottomMissingCompletion)
        Me.GroupBox3.Controls.Add(Me.CheckBox_Analysis_MissingCompletion)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'CheckBox_Analysis_BottomMissingCompletion
        '
        resources.ApplyResources(Me.CheckBox_Analysis_BottomMissingCompletion, "CheckBox_Analysis_BottomMissingCompletion")
        Me.CheckBox_Analysis_BottomMissingCompletion.Checked = True
        Me.CheckBox_Analysis_BottomMissingCompletion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Analysis_BottomMissingCompletion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_Analysis_BottomMissingCompletion.Name = "CheckBox_Analysis_BottomMissingCompletion"
        Me.CheckBox_Analysis_BottomMissingCompletion.UseVisualStyleBackColor = True
        '
        'CheckBox_Analysis_MissingCompletion
        '
        resources.ApplyResources(Me.CheckBox_Analysis_MissingCompletion, "CheckBox_Analysis_MissingCompletion")
        Me.CheckBox_Analysis_MissingCompletion.Checked = True
        Me.CheckBox_Analysis_MissingCompletion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Analysis_MissingCompletion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_Analysis_MissingCompletion.Name = "CheckBox_Analysis_MissingCompletion"
        Me.CheckBox_Analysis_MissingCompletion.UseVisualStyleBackColor = True
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Name = "Label39"
        '
        'GroupBox_MeshOutput_MovingObserve
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_MovingObserve, "GroupBox_MeshOutput_MovingObserve")
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_Q_OuterVTG)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_Q_OuterGGA)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_Q_BottomTrack)
        Me.GroupBox_MeshOutput_MovingObserve.Controls.Add(Me.RadioButton_Q_InnerGGA)
        Me.GroupBox_MeshOutput_MovingObserve.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_MeshOutput_MovingObserve.Name = "GroupBox_MeshOutput_MovingObserve"
        Me.GroupBox_MeshOutput_MovingObserve.TabStop = False
        '
        'RadioButton_Q_OuterVTG
        '
        resources.ApplyResources(Me.RadioButton_Q_OuterVTG, "RadioButton_Q_OuterVTG")
        Me.RadioButton_Q_OuterVTG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_OuterVTG.Name = "RadioButton_Q_OuterVTG"
        Me.RadioButton_Q_OuterVTG.UseVisualStyleBackColor = True
        '
        'RadioButton_Q_OuterGGA
        '
        resources.ApplyResources(Me.RadioButton_Q_OuterGGA, "RadioButton_Q_OuterGGA")
        Me.RadioButton_Q_OuterGGA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_OuterGGA.Name = "RadioButton_Q_OuterGGA"
        Me.RadioButton_Q_OuterGGA.UseVisualStyleBackColor = True
        '
        'RadioButton_Q_BottomTrack
        '
        resources.ApplyResources(Me.RadioButton_Q_BottomTrack, "RadioButton_Q_BottomTrack")
        Me.RadioButton_Q_BottomTrack.Checked = True
        Me.RadioButton_Q_BottomTrack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_BottomTrack.Name = "RadioButton_Q_BottomTrack"
        Me.RadioButton_Q_BottomTrack.TabStop = True
        Me.RadioButton_Q_BottomTrack.UseVisualStyleBackColor = True
        '
        'RadioButton_Q_InnerGGA
        '
        resources.ApplyResources(Me.RadioButton_Q_InnerGGA, "RadioButton_Q_InnerGGA")
        Me.RadioButton_Q_InnerGGA.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Q_InnerGGA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_Q_InnerGGA.Name = "RadioButton_Q_InnerGGA"
        Me.RadioButton_Q_InnerGGA.UseVisualStyleBackColor = False
        '
        'GroupBox_NonMesureAreaComplement
        '
        resources.ApplyResources(Me.GroupBox_NonMesureAreaComplement, "GroupBox_NonMesureAreaComplement")
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.Combo_NumBottomHokan)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.Combo_NumSurfaceHokan)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.Label14)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.ComboBox_NonMesureBottomComplement)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.TextBox_PeakDepthRatio)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.ComboBox_NonMesureSurfaceComplement)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.CheckBox_NonMesureBottomComplement)
        Me.GroupBox_NonMesureAreaComplement.Controls.Add(Me.CheckBox_NonMesureSurfaceComplement)
        Me.GroupBox_NonMesureAreaComplement.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_NonMesureAreaComplement.Name = "GroupBox_NonMesureAreaComplement"
        Me.GroupBox_NonMesureAreaComplement.TabStop = False
        '
        'Combo_NumBottomHokan
        '
        resources.ApplyResources(Me.Combo_NumBottomHokan, "Combo_NumBottomHokan")
        Me.Combo_NumBottomHokan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_NumBottomHokan.FormattingEnabled = True
        Me.Combo_NumBottomHokan.Items.AddRange(New Object() {resources.GetString("Combo_NumBottomHokan.Items"), resources.GetString("Combo_NumBottomHokan.Items1"), resources.GetString("Combo_NumBottomHokan.Items2"), resources.GetString("Combo_NumBottomHokan.Items3"), resources.GetString("Combo_NumBottomHokan.Items4")})
        Me.Combo_NumBottomHokan.Name = "Combo_NumBottomHokan"
        '
        'Combo_NumSurfaceHokan
        '
        resources.ApplyResources(Me.Combo_NumSurfaceHokan, "Combo_NumSurfaceHokan")
        Me.Combo_NumSurfaceHokan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_NumSurfaceHokan.FormattingEnabled = True
        Me.Combo_NumSurfaceHokan.Items.AddRange(New Object() {resources.GetString("Combo_NumSurfaceHokan.Items"), resources.GetString("Combo_NumSurfaceHokan.Items1"), resources.GetString("Combo_NumSurfaceHokan.Items2"), resources.GetString("Combo_NumSurfaceHokan.Items3"), resources.GetString("Combo_NumSurfaceHokan.Items4")})
        Me.Combo_NumSurfaceHokan.Name = "Combo_NumSurfaceHokan"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Name = "Label14"
        '
        'ComboBox_NonMesureBottomComplement
        '
        resources.ApplyResources(Me.ComboBox_NonMesureBottomComplement, "ComboBox_NonMesureBottomComplement")
        Me.ComboBox_NonMesureBottomComplement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_NonMesureBottomComplement.FormattingEnabled = True
        Me.ComboBox_NonMesureBottomComplement.Items.AddRange(New Object() {resources.GetString("ComboBox_NonMesureBottomComplement.Items"), resources.GetString("ComboBox_NonMesureBottomComplement.Items1"), resources.GetString("ComboBox_NonMesureBottomComplement.Items2"), resources.GetString("ComboBox_NonMesureBottomComplement.Items3"), resources.GetString("ComboBox_NonMesureBottomComplement.Items4"), resources.GetString("ComboBox_NonMesureBottomComplement.Items5")})
        Me.ComboBox_NonMesureBottomComplement.Name = "ComboBox_NonMesureBottomComplement"
        '
        'TextBox_PeakDepthRatio
        '
        resources.ApplyResources(Me.TextBox_PeakDepthRatio, "TextBox_PeakDepthRatio")
        Me.TextBox_PeakDepthRatio.Name = "TextBox_PeakDepthRatio"
        '
        'ComboBox_NonMesureSurfaceComplement
        '
        resources.ApplyResources(Me.ComboBox_NonMesureSurfaceComplement, "ComboBox_NonMesureSurfaceComplement")
        Me.ComboBox_NonMesureSurfaceComplement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_NonMesureSurfaceComplement.FormattingEnabled = True
        Me.ComboBox_NonMesureSurfaceComplement.Items.AddRange(New Object() {resources.GetString("ComboBox_NonMesureSurfaceComplement.Items"), resources.GetString("ComboBox_NonMesureSurfaceComplement.Items1"), resources.GetString("ComboBox_NonMesureSurfaceComplement.Items2"), resources.GetString("ComboBox_NonMesureSurfaceComplement.Items3")})
        Me.ComboBox_NonMesureSurfaceComplement.Name = "ComboBox_NonMesureSurfaceComplement"
        '
        'CheckBox_NonMesureBottomComplement
        '
        resources.ApplyResources(Me.CheckBox_NonMesureBottomComplement, "CheckBox_NonMesureBottomComplement")
        Me.CheckBox_NonMesureBottomComplement.Checked = True
        Me.CheckBox_NonMesureBottomComplement.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_NonMesureBottomComplement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_NonMesureBottomComplement.Name = "CheckBox_NonMesureBottomComplement"
        Me.CheckBox_NonMesureBottomComplement.UseVisualStyleBackColor = True
        '
        'CheckBox_NonMesureSurfaceComplement
        '
        resources.ApplyResources(Me.CheckBox_NonMesureSurfaceComplement, "CheckBox_NonMesureSurfaceComplement")
        Me.CheckBox_NonMesureSurfaceComplement.Checked = True
        Me.CheckBox_NonMesureSurfaceComplement.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_NonMesureSurfaceComplement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_NonMesureSurfaceComplement.Name = "CheckBox_NonMesureSurfaceComplement"
        Me.CheckBox_NonMesureSurfaceComplement.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.GroupBox2)
        Me.GroupBox5.Controls.Add(Me.GroupBox1)
        Me.GroupBox5.Controls.Add(Me.CheckBox_LRShore_AutoReverse)
        Me.GroupBox5.Controls.Add(Me.CheckBox_LRShore_Reverse)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TextBox_Right_HokanKyori)
        Me.GroupBox2.Controls.Add(Me.CheckBox_GetRightShoreLineForMap)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.ComboBox_RightHokanType)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.ComboBox_RightShoreLayerCount)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'TextBox_Right_HokanKyori
        '
        resources.ApplyResources(Me.TextBox_Right_HokanKyori, "TextBox_Right_HokanKyori")
        Me.TextBox_Right_HokanKyori.Name = "TextBox_Right_HokanKyori"
        '
        'CheckBox_GetRightShoreLineForMap
        '
        resources.ApplyResources(Me.CheckBox_GetRightShoreLineForMap, "CheckBox_GetRightShoreLineForMap")
        Me.CheckBox_GetRightShoreLineForMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CheckBox_GetRightShoreLineForMap.Name = "CheckBox_GetRightShoreLineForMap"
        Me.CheckBox_GetRightShoreLineForMap.UseVisualStyleBackColor = False
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'ComboBox_RightHokanType
        '
        resources.ApplyResources(Me.ComboBox_RightHokanType, "ComboBox_RightHokanType")
        Me.ComboBox_RightHokanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_RightHokanType.FormattingEnabled = True
        Me.ComboBox_RightHokanType.Items.AddRange(New Object() {resources.GetString("ComboBox_RightHokanType.Items"), resources.GetString("ComboBox_RightHokanType.Items1"), resources.GetString("ComboBox_RightHokanType.Items2")})
        Me.ComboBox_RightHokanType.Name = "ComboBox_RightHokanType"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'ComboBox_RightShoreLayerCount
        '
        resources.ApplyResources(Me.ComboBox_RightShoreLayerCount, "ComboBox_RightShoreLayerCount")
        Me.ComboBox_RightShoreLayerCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_RightShoreLayerCount.FormattingEnabled = True
        Me.ComboBox_RightShoreLayerCount.Items.AddRange(New Object() {resources.GetString("ComboBox_RightShoreLayerCount.Items"), resources.GetString("ComboBox_RightShoreLayerCount.Items1"), resources.GetString("ComboBox_RightShoreLayerCount.Items2"), resources.GetString("ComboBox_RightShoreLayerCount.Items3"), resources.GetString("ComboBox_RightShoreLayerCount.Items4"), resources.GetString("ComboBox_RightShoreLayerCount.Items5"), resources.GetString("ComboBox_RightShoreLayerCount.Items6"), resources.GetString("ComboBox_RightShoreLayerCount.Items7"), resources.GetString("ComboBox_RightShoreLayerCount.Items8"), resources.GetString("ComboBox_RightShoreLayerCount.Items9")})
        Me.ComboBox_RightShoreLayerCount.Name = "ComboBox_RightShoreLayerCount"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TextBox_Left_HokanKyori)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.CheckBox_GetLeftShoreLineForMap)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.ComboBox_LeftHokanType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.ComboBox_LeftShoreLayerCount)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TextBox_Left_HokanKyori
        '
        resources.ApplyResources(Me.TextBox_Left_HokanKyori, "TextBox_Left_HokanKyori")
        Me.TextBox_Left_HokanKyori.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Left_HokanKyori.Name = "TextBox_Left_HokanKyori"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'CheckBox_GetLeftShoreLineForMap
        '
        resources.ApplyResources(Me.CheckBox_GetLeftShoreLineForMap, "CheckBox_GetLeftShoreLineForMap")
        Me.CheckBox_GetLeftShoreLineForMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CheckBox_GetLeftShoreLineForMap.Name = "CheckBox_GetLeftShoreLineForMap"
        Me.CheckBox_GetLeftShoreLineForMap.UseVisualStyleBackColor = False
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'ComboBox_LeftHokanType
        '
        resources.ApplyResources(Me.ComboBox_LeftHokanType, "ComboBox_LeftHokanType")
        Me.ComboBox_LeftHokanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_LeftHokanType.FormattingEnabled = True
        Me.ComboBox_LeftHokanType.Items.AddRange(New Object() {resources.GetString("ComboBox_LeftHokanType.Items"), resources.GetString("ComboBox_LeftHokanType.Items1"), resources.GetString("ComboBox_LeftHokanType.Items2")})
        Me.ComboBox_LeftHokanType.Name = "ComboBox_LeftHokanType"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'ComboBox_LeftShoreLayerCount
        '
        resources.ApplyResources(Me.ComboBox_LeftShoreLayerCount, "ComboBox_LeftShoreLayerCount")
        Me.ComboBox_LeftShoreLayerCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_LeftShoreLayerCount.FormattingEnabled = True
        Me.ComboBox_LeftShoreLayerCount.Items.AddRange(New Object() {resources.GetString("ComboBox_LeftShoreLayerCount.Items"), resources.GetString("ComboBox_LeftShoreLayerCount.Items1"), resources.GetString("ComboBox_LeftShoreLayerCount.Items2"), resources.GetString("ComboBox_LeftShoreLayerCount.Items3"), resources.GetString("ComboBox_LeftShoreLayerCount.Items4"), resources.GetString("ComboBox_LeftShoreLayerCount.Items5"), resources.GetString("ComboBox_LeftShoreLayerCount.Items6"), resources.GetString("ComboBox_LeftShoreLayerCount.Items7"), resources.GetString("ComboBox_LeftShoreLayerCount.Items8"), resources.GetString("ComboBox_LeftShoreLayerCount.Items9")})
        Me.ComboBox_LeftShoreLayerCount.Name = "ComboBox_LeftShoreLayerCount"
        '
        'CheckBox_LRShore_AutoReverse
        '
        resources.ApplyResources(Me.CheckBox_LRShore_AutoReverse, "CheckBox_LRShore_AutoReverse")
        Me.CheckBox_LRShore_AutoReverse.Checked = True
        Me.CheckBox_LRShore_AutoReverse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_LRShore_AutoReverse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_LRShore_AutoReverse.Name = "CheckBox_LRShore_AutoReverse"
        Me.CheckBox_LRShore_AutoReverse.UseVisualStyleBackColor = True
        '
        'CheckBox_LRShore_Reverse
        '
        resources.ApplyResources(Me.CheckBox_LRShore_Reverse, "CheckBox_LRShore_Reverse")
        Me.CheckBox_LRShore_Reverse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_LRShore_Reverse.Name = "CheckBox_LRShore_Reverse"
        Me.CheckBox_LRShore_Reverse.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Name = "Label3"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Name = "Label11"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Name = "Label9"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Button_Recalculate
        '
        resources.ApplyResources(Me.Button_Recalculate, "Button_Recalculate")
        Me.Button_Recalculate.Name = "Button_Recalculate"
        Me.Button_Recalculate.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Name = "Label19"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Name = "Label23"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.ForeColor = System.Drawing.Color.Blue
        Me.Label29.Name = "Label29"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.ForeColor = System.Drawing.Color.Blue
        Me.Label25.Name = "Label25"
        '
        'DataGridView_CalcResult
        '
        resources.ApplyResources(Me.DataGridView_CalcResult, "DataGridView_CalcResult")
        Me.DataGridView_CalcResult.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.DataGridView_CalcResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView_CalcResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_CalcResult.Name = "DataGridView_CalcResult"
        Me.DataGridView_CalcResult.RowTemplate.Height = 21
        '
        'Button_OpenFile
        '
        resources.ApplyResources(Me.Button_OpenFile, "Button_OpenFile")
        Me.Button_OpenFile.Name = "Button_OpenFile"
        Me.Button_OpenFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'CheckBox_Average
        '
        resources.ApplyResources(Me.CheckBox_Average, "CheckBox_Average")
        Me.CheckBox_Average.Name = "CheckBox_Average"
        Me.CheckBox_Average.UseVisualStyleBackColor = True
        '
        'Qmesh_Output
        '
        resources.ApplyResources(Me.Qmesh_Output, "Qmesh_Output")
        Me.Qmesh_Output.Name = "Qmesh_Output"
        Me.Qmesh_Output.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Name = "Label12"
        '
        'CheckBox_NegativeCut
        '
        resources.ApplyResources(Me.CheckBox_NegativeCut, "CheckBox_NegativeCut")
        Me.CheckBox_NegativeCut.Name = "CheckBox_NegativeCut"
        Me.CheckBox_NegativeCut.UseVisualStyleBackColor = True
        '
        'CheckBox_SidelobeCut
        '
        resources.ApplyResources(Me.CheckBox_SidelobeCut, "CheckBox_SidelobeCut")
        Me.CheckBox_SidelobeCut.Name = "CheckBox_SidelobeCut"
        Me.CheckBox_SidelobeCut.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_28)
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_Mag)
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_ManualFix)
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_AveDir)
        Me.GroupBox4.Controls.Add(Me.Button_AxisFlow_ForMap)
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_orthogonal)
        Me.GroupBox4.Controls.Add(Me.RadioButton_SW_orthogonalEns)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_TSW_ManualFixed)
        Me.GroupBox4.Controls.Add(Me.Label39)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'RadioButton_SW_28
        '
        resources.ApplyResources(Me.RadioButton_SW_28, "RadioButton_SW_28")
        Me.RadioButton_SW_28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_28.Name = "RadioButton_SW_28"
        Me.RadioButton_SW_28.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_Mag
        '
        resources.ApplyResources(Me.RadioButton_SW_Mag, "RadioButton_SW_Mag")
        Me.RadioButton_SW_Mag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_Mag.Name = "RadioButton_SW_Mag"
        Me.RadioButton_SW_Mag.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_ManualFix
        '
        resources.ApplyResources(Me.RadioButton_SW_ManualFix, "RadioButton_SW_ManualFix")
        Me.RadioButton_SW_ManualFix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_ManualFix.Name = "RadioButton_SW_ManualFix"
        Me.RadioButton_SW_ManualFix.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_AveDir
        '
        resources.ApplyResources(Me.RadioButton_SW_AveDir, "RadioButton_SW_AveDir")
        Me.RadioButton_SW_AveDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_AveDir.Name = "RadioButton_SW_AveDir"
        Me.RadioButton_SW_AveDir.UseVisualStyleBackColor = True
        '
        'Button_AxisFlow_ForMap
        '
        resources.ApplyResources(Me.Button_AxisFlow_ForMap, "Button_AxisFlow_ForMap")
        Me.Button_AxisFlow_ForMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button_AxisFlow_ForMap.Checked = False
        Me.Button_AxisFlow_ForMap.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.Button_AxisFlow_ForMap.FlatAppearance.BorderSize = 0
        Me.Button_AxisFlow_ForMap.Image = Global.VAt.My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_AxisFlow_ForMap.Name = "Button_AxisFlow_ForMap"
        Me.Button_AxisFlow_ForMap.SelectedImage = Global.VAt.My.Resources.Resources.IMAGE_FLOWDIRECTION
        Me.Button_AxisFlow_ForMap.UnselectedImage = Global.VAt.My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_AxisFlow_ForMap.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_orthogonal
        '
        resources.ApplyResources(Me.RadioButton_SW_orthogonal, "RadioButton_SW_orthogonal")
        Me.RadioButton_SW_orthogonal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_orthogonal.Name = "RadioButton_SW_orthogonal"
        Me.RadioButton_SW_orthogonal.UseVisualStyleBackColor = True
        '
        'RadioButton_SW_orthogonalEns
        '
        resources.ApplyResources(Me.RadioButton_SW_orthogonalEns, "RadioButton_SW_orthogonalEns")
        Me.RadioButton_SW_orthogonalEns.Checked = True
        Me.RadioButton_SW_orthogonalEns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_SW_orthogonalEns.Name = "RadioButton_SW_orthogonalEns"
        Me.RadioButton_SW_orthogonalEns.TabStop = True
        Me.RadioButton_SW_orthogonalEns.UseVisualStyleBackColor = True
        '
        'NumericUpDown_TSW_ManualFixed
        '
        resources.ApplyResources(Me.NumericUpDown_TSW_ManualFixed, "NumericUpDown_TSW_ManualFixed")
        Me.NumericUpDown_TSW_ManualFixed.DecimalPlaces = 2
        Me.NumericUpDown_TSW_ManualFixed.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_TSW_ManualFixed.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_TSW_ManualFixed.Name = "NumericUpDown_TSW_ManualFixed"
        '
        'GroupBox6
        '
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Controls.Add(Me.RadioButton_TrackLinear_Manual)
        Me.GroupBox6.Controls.Add(Me.RadioButton_TrackLinear_Auto)
        Me.GroupBox6.Controls.Add(Me.CheckBox_TrackLinear)
        Me.GroupBox6.Controls.Add(Me.Button_Linear_ForMap)
        Me.GroupBox6.Controls.Add(Me.NumericUpDown_Linear_ManualFixed)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'RadioButton_TrackLinear_Manual
        '
        resources.ApplyResources(Me.RadioButton_TrackLinear_Manual, "RadioButton_TrackLinear_Manual")
        Me.RadioButton_TrackLinear_Manual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_TrackLinear_Manual.Name = "RadioButton_TrackLinear_Manual"
        Me.RadioButton_TrackLinear_Manual.UseVisualStyleBackColor = True
        '
        'RadioButton_TrackLinear_Auto
        '
        resources.ApplyResources(Me.RadioButton_TrackLinear_Auto, "RadioButton_TrackLinear_Auto")
        Me.RadioButton_TrackLinear_Auto.Checked = True
        Me.RadioButton_TrackLinear_Auto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton_TrackLinear_Auto.Name = "RadioButton_TrackLinear_Auto"
        Me.RadioButton_TrackLinear_Auto.TabStop = True
        Me.RadioButton_TrackLinear_Auto.UseVisualStyleBackColor = True
        '
        'CheckBox_TrackLinear
        '
        resources.ApplyResources(Me.CheckBox_TrackLinear, "CheckBox_TrackLinear")
        Me.CheckBox_TrackLinear.Name = "CheckBox_TrackLinear"
        Me.CheckBox_TrackLinear.UseVisualStyleBackColor = True
        '
        'Button_Linear_ForMap
        '
        resources.ApplyResources(Me.Button_Linear_ForMap, "Button_Linear_ForMap")
        Me.Button_Linear_ForMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button_Linear_ForMap.Checked = False
        Me.Button_Linear_ForMap.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.Button_Linear_ForMap.FlatAppearance.BorderSize = 0
        Me.Button_Linear_ForMap.Image = Global.VAt.My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_Linear_ForMap.Name = "Button_Linear_ForMap"
        Me.Button_Linear_ForMap.SelectedImage = Global.VAt.My.Resources.Resources.IMAGE_TRACKDIRECTION
        Me.Button_Linear_ForMap.UnselectedImage = Global.VAt.My.Resources.Resources.IMAGE_HIDEDIRECTION
        Me.Button_Linear_ForMap.UseVisualStyleBackColor = True
        '
        'NumericUpDown_Linear_ManualFixed
        '
        resources.ApplyResources(Me.NumericUpDown_Linear_ManualFixed, "NumericUpDown_Linear_ManualFixed")
        Me.NumericUpDown_Linear_ManualFixed.DecimalPlaces = 2
        Me.NumericUpDown_Linear_ManualFixed.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_Linear_ManualFixed.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_Linear_ManualFixed.Name = "NumericUpDown_Linear_ManualFixed"
        '
        'GroupBox7
        '
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Controls.Add(Me.CheckBox_BedLoadDischarge)
        Me.GroupBox7.Controls.Add(Me.CheckBox_SSFlux)
        Me.GroupBox7.Controls.Add(Me.TextBox_AverageParticleSize)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.ForeColor = System.Drawing.Color.Red
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'CheckBox_BedLoadDischarge
        '
        resources.ApplyResources(Me.CheckBox_BedLoadDischarge, "CheckBox_BedLoadDischarge")
        Me.CheckBox_BedLoadDischarge.Checked = True
        Me.CheckBox_BedLoadDischarge.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_BedLoadDischarge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_BedLoadDischarge.Name = "CheckBox_BedLoadDischarge"
        Me.CheckBox_BedLoadDischarge.UseVisualStyleBackColor = True
        '
        'CheckBox_SSFlux
        '
        resources.ApplyResources(Me.CheckBox_SSFlux, "CheckBox_SSFlux")
        Me.CheckBox_SSFlux.Checked = True
        Me.CheckBox_SSFlux.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SSFlux.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_SSFlux.Name = "CheckBox_SSFlux"
        Me.CheckBox_SSFlux.UseVisualStyleBackColor = True
        '
        'TextBox_AverageParticleSize
        '
        Me.TextBox_AverageParticleSize.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_AverageParticleSize, "TextBox_AverageParticleSize")
        Me.TextBox_AverageParticleSize.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_AverageParticleSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_AverageParticleSize.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_AverageParticleSize.Name = "TextBox_AverageParticleSize"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Name = "Label10"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Name = "Label1"
        '
        'CheckBox_NegativeReverse_SW
        '
        resources.ApplyResources(Me.CheckBox_NegativeReverse_SW, "CheckBox_NegativeReverse_SW")
        Me.CheckBox_NegativeReverse_SW.Name = "CheckBox_NegativeReverse_SW"
        Me.CheckBox_NegativeReverse_SW.UseVisualStyleBackColor = True
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox_OutputFileName
        '
        resources.ApplyResources(Me.TextBox_OutputFileName, "TextBox_OutputFileName")
        Me.TextBox_OutputFileName.Name = "TextBox_OutputFileName"
        '
        'SideLobeCut
        '
        resources.ApplyResources(Me.SideLobeCut, "SideLobeCut")
        Me.SideLobeCut.Name = "SideLobeCut"
        Me.SideLobeCut.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'TextBox_Average_Distance
        '
        Me.TextBox_Average_Distance.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Average_Distance, "TextBox_Average_Distance")
        Me.TextBox_Average_Distance.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Average_Distance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Average_Distance.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Average_Distance.Name = "TextBox_Average_Distance"
        '
        'TextBox_Settings_Offset_Sensor
        '
        Me.TextBox_Settings_Offset_Sensor.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Settings_Offset_Sensor, "TextBox_Settings_Offset_Sensor")
        Me.TextBox_Settings_Offset_Sensor.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Settings_Offset_Sensor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Settings_Offset_Sensor.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_Settings_Offset_Sensor.Name = "TextBox_Settings_Offset_Sensor"
        '
        'cfgDischarge
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox_NegativeReverse_SW)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.CheckBox_SidelobeCut)
        Me.Controls.Add(Me.CheckBox_NegativeCut)
        Me.Controls.Add(Me.CheckBox_Average)
        Me.Controls.Add(Me.TextBox_OutputFileName)
        Me.Controls.Add(Me.DataGridView_CalcResult)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.SideLobeCut)
        Me.Controls.Add(Me.TextBox_Average_Distance)
        Me.Controls.Add(Me.Button_ShowNoiseFilter)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.GroupBox_MeshOutput_MovingObserve)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox_Settings_Offset_Sensor)
        Me.Controls.Add(Me.Qmesh_Output)
        Me.Controls.Add(Me.Button_OpenFile)
        Me.Controls.Add(Me.Button_Recalculate)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox_NonMesureAreaComplement)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox16)
        Me.Controls.Add(Me.GroupBox_Settings_LocationSource)
        Me.Controls.Add(Me.GroupBox_Settings_Reference)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cfgDischarge"
        Me.GroupBox_Settings_Reference.ResumeLayout(False)
        Me.GroupBox_Settings_Reference.PerformLayout()
        Me.GroupBox_Settings_LocationSource.ResumeLayout(False)
        Me.GroupBox_Settings_LocationSource.PerformLayout()
        Me.GroupBox_Settings_ADCP.ResumeLayout(False)
        Me.GroupBox_Settings_ADCP.PerformLayout()
        CType(Me.NumericUpDown_Settings_Magnetic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Settings_GNSS.ResumeLayout(False)
        Me.GroupBox_Settings_GNSS.PerformLayout()
        CType(Me.NumericUpDown_Settings_Offset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox_MeshOutput_MovingObserve.ResumeLayout(False)
        Me.GroupBox_MeshOutput_MovingObserve.PerformLayout()
        Me.GroupBox_NonMesureAreaComplement.ResumeLayout(False)
        Me.GroupBox_NonMesureAreaComplement.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView_CalcResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown_TSW_ManualFixed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.NumericUpDown_Linear_ManualFixed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.SideLobeCut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
