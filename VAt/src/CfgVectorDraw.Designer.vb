Partial Class cfgVectorDraw
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cfgVectorDraw))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button_Hozon = New System.Windows.Forms.Button()
        Me.Button_Toziru = New System.Windows.Forms.Button()
        Me.Button_HanreiHozon = New System.Windows.Forms.Button()
        Me.Button_HanreiSentaku = New System.Windows.Forms.Button()
        Me.Button_Color1_Vec = New System.Windows.Forms.Button()
        Me.Button_Color2_Vec = New System.Windows.Forms.Button()
        Me.Button_Color3_Vec = New System.Windows.Forms.Button()
        Me.Button_Color4_Vec = New System.Windows.Forms.Button()
        Me.Button_Color5_Vec = New System.Windows.Forms.Button()
        Me.Button_Color6_Vec = New System.Windows.Forms.Button()
        Me.Button_Color7_Vec = New System.Windows.Forms.Button()
        Me.TabControl_ColorSettings = New System.Windows.Forms.TabControl()
        Me.TabPageVec = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_VectorVelocity = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorAbtFlux = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorN = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorE = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button_AutoColorScale_Vec = New System.Windows.Forms.Button()
        Me.TextBox_Unit_Vec = New VAt.ModifiedTextBox()
        Me.NumericUpDown_LineWidth_Vec = New VAt.ModifiedNumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox_ColorScaleMax_Vec = New VAt.ModifiedTextBox()
        Me.Button_ColorBad_Vec = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_Vec = New System.Windows.Forms.PictureBox()
        Me.TextBox_ColorScale2_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_Vec = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_Vec = New VAt.ModifiedTextBox()
        Me.Button_ColorMax_Vec = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Vec = New System.Windows.Forms.Button()
        Me.TabPageBed = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button_AutoColorScale_Bed = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button_Color7_Bed = New System.Windows.Forms.Button()
        Me.Button_Color6_Bed = New System.Windows.Forms.Button()
        Me.Button_Color5_Bed = New System.Windows.Forms.Button()
        Me.Button_Color4_Bed = New System.Windows.Forms.Button()
        Me.Button_Color3_Bed = New System.Windows.Forms.Button()
        Me.Button_Color2_Bed = New System.Windows.Forms.Button()
        Me.Button_Color1_Bed = New System.Windows.Forms.Button()
        Me.Button_ColorBad_Bed = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_Bed = New System.Windows.Forms.PictureBox()
        Me.Button_ColorMax_Bed = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Bed = New System.Windows.Forms.Button()
        Me.TextBox_Unit_Bed = New VAt.ModifiedTextBox()
        Me.NumericUpDown_LineWidth_Bed = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ColorScaleMax_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale2_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_Bed = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_Bed = New VAt.ModifiedTextBox()
        Me.TabPageTrack = New System.Windows.Forms.TabPage()
        Me.Button_TrackLineColorVTG = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown_TrackLineWidthVTG = New VAt.ModifiedNumericUpDown()
        Me.Check_RTKfix = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button_TrackLineColorGGA = New System.Windows.Forms.Button()
        Me.Button_SameAsABT = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CheckBox_TrackColorSetting = New System.Windows.Forms.CheckBox()
        Me.Button_TrackLineColorBT = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button_Color7_T = New System.Windows.Forms.Button()
        Me.Button_Color6_T = New System.Windows.Forms.Button()
        Me.Button_Color5_T = New System.Windows.Forms.Button()
        Me.Button_Color4_T = New System.Windows.Forms.Button()
        Me.Button_Color3_T = New System.Windows.Forms.Button()
        Me.Button_Color2_T = New System.Windows.Forms.Button()
        Me.Button_Color1_T = New System.Windows.Forms.Button()
        Me.Button_ColorBad_T = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_T = New System.Windows.Forms.PictureBox()
        Me.Button_ColorMax_T = New System.Windows.Forms.Button()
        Me.Button_ColorMin_T = New System.Windows.Forms.Button()
        Me.TextBox1 = New VAt.ModifiedTextBox()
        Me.TextBox_Unit_T = New VAt.ModifiedTextBox()
        Me.NumericUpDown_TrackLineWidthGGA = New VAt.ModifiedNumericUpDown()
        Me.NumericUpDown_TrackLineWidthBT = New VAt.ModifiedNumericUpDown()
        Me.NumericUpDown_LineWidth_T = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ColorScaleMax_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale2_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_T = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_T = New VAt.ModifiedTextBox()
        Me.TabPagePoint = New System.Windows.Forms.TabPage()
        Me.Radio_PointCloud_Depth = New System.Windows.Forms.RadioButton()
        Me.Radio_PointCloud_Beam = New System.Windows.Forms.RadioButton()
        Me.Radio_PointCloud_Mono = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Button_Point_B0 = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button_Point_B4 = New System.Windows.Forms.Button()
        Me.Button_Point_B3 = New System.Windows.Forms.Button()
        Me.Button_Point_B1 = New System.Windows.Forms.Button()
        Me.Button_Point_B2 = New System.Windows.Forms.Button()
        Me.Button_Point_B5 = New System.Windows.Forms.Button()
        Me.Button_AutoColorScale_Point = New System.Windows.Forms.Button()
        Me.Button_Point_single = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button_Color7_Point = New System.Windows.Forms.Button()
        Me.Button_Color6_Point = New System.Windows.Forms.Button()
        Me.Button_Color5_Point = New System.Windows.Forms.Button()
        Me.Button_Color4_Point = New System.Windows.Forms.Button()
        Me.Button_Color3_Point = New System.Windows.Forms.Button()
        Me.Button_Color2_Point = New System.Windows.Forms.Button()
        Me.Button_Color1_Point = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_cloud = New System.Windows.Forms.PictureBox()
        Me.Button_ColorMax_Point = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Point = New System.Windows.Forms.Button()
        Me.TextBox_Unit_PointCloud = New VAt.ModifiedTextBox()
        Me.NumericUpDown_PointCloudSize = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ColorScaleMax_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale2_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_Point = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_Point = New VAt.ModifiedTextBox()
        Me.TabPageMultiLine = New System.Windows.Forms.TabPage()
        Me.Radio_TrackandVec = New System.Windows.Forms.RadioButton()
        Me.Radio_TrackOnly = New System.Windows.Forms.RadioButton()
        Me.PictureBox_ColorSelect = New System.Windows.Forms.PictureBox()
        Me.DataGridView_FileColorSelect = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.色 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckBox_UseTrackColor = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.NumericUpDown_VectorLineArrowWidth = New VAt.ModifiedNumericUpDown()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.CheckBox_DisplayVectorLineArrow = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown_VectorLineArrowDegrees = New VAt.ModifiedNumericUpDown()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.NumericUpDown_VectorRotate = New VAt.ModifiedNumericUpDown()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.TextBox_MarginLR = New VAt.ModifiedTextBox()
        Me.Button_LabelPositionAdjustment_Right = New System.Windows.Forms.Button()
        Me.TextBox_MarginUD = New VAt.ModifiedTextBox()
        Me.TextBox_OffsetY = New VAt.ModifiedTextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Button_LabelPositionAdjustment_Left = New System.Windows.Forms.Button()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Button_LabelPositionAdjustment_Up = New System.Windows.Forms.Button()
        Me.Button_LabelPositionAdjustment_Down = New System.Windows.Forms.Button()
        Me.TextBox_OffsetX = New VAt.ModifiedTextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl_ColorSettings.SuspendLayout()
        Me.TabPageVec.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.NumericUpDown_LineWidth_Vec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorPattern_Vec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageBed.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_Bed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_LineWidth_Bed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTrack.SuspendLayout()
        CType(Me.NumericUpDown_TrackLineWidthVTG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorPattern_T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_TrackLineWidthGGA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_TrackLineWidthBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_LineWidth_T, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePoint.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_cloud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_PointCloudSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageMultiLine.SuspendLayout()
        CType(Me.PictureBox_ColorSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_FileColorSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.NumericUpDown_VectorLineArrowWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_VectorLineArrowDegrees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_VectorRotate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Hozon
        '
        resources.ApplyResources(Me.Button_Hozon, "Button_Hozon")
        Me.Button_Hozon.Name = "Button_Hozon"
        Me.Button_Hozon.UseVisualStyleBackColor = True
        '
        'Button_Toziru
        '
        resources.ApplyResources(Me.Button_Toziru, "Button_Toziru")
        Me.Button_Toziru.Name = "Button_Toziru"
        Me.Button_Toziru.UseVisualStyleBackColor = True
        '
        'Button_HanreiHozon
        '
        resources.ApplyResources(Me.Button_HanreiHozon, "Button_HanreiHozon")
        Me.Button_HanreiHozon.Name = "Button_HanreiHozon"
        Me.Button_HanreiHozon.UseVisualStyleBackColor = True
        '
        'Button_HanreiSentaku
        '
        resources.ApplyResources(Me.Button_HanreiSentaku, "Button_HanreiSentaku")
        Me.Button_HanreiSentaku.Name = "Button_HanreiSentaku"
        Me.Button_HanreiSentaku.UseVisualStyleBackColor = True
        '
        'Button_Color1_Vec
        '
        Me.Button_Color1_Vec.BackColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Button_Color1_Vec, "Button_Color1_Vec")
        Me.Button_Color1_Vec.Name = "Button_Color1_Vec"
        Me.Button_Color1_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color2_Vec
        '
        Me.Button_Color2_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_Vec, "Button_Color2_Vec")
        Me.Button_Color2_Vec.Name = "Button_Color2_Vec"
        Me.Button_Color2_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color3_Vec
        '
        Me.Button_Color3_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Vec, "Button_Color3_Vec")
        Me.Button_Color3_Vec.Name = "Button_Color3_Vec"
        Me.Button_Color3_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color4_Vec
        '
        Me.Button_Color4_Vec.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_Vec, "Button_Color4_Vec")
        Me.Button_Color4_Vec.Name = "Button_Color4_Vec"
        Me.Button_Color4_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color5_Vec
        '
        Me.Button_Color5_Vec.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_Vec, "Button_Color5_Vec")
        Me.Button_Color5_Vec.Name = "Button_Color5_Vec"
        Me.Button_Color5_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color6_Vec
        '
        Me.Button_Color6_Vec.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_Vec, "Button_Color6_Vec")
        Me.Button_Color6_Vec.Name = "Button_Color6_Vec"
        Me.Button_Color6_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color7_Vec
        '
        Me.Button_Color7_Vec.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_Vec, "Button_Color7_Vec")
        Me.Button_Color7_Vec.Name = "Button_Color7_Vec"
        Me.Button_Color7_Vec.UseVisualStyleBackColor = False
        '
        'TabControl_ColorSettings
        '
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPageVec)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPageBed)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPageTrack)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPagePoint)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPageMultiLine)
        resources.ApplyResources(Me.TabControl_ColorSettings, "TabControl_ColorSettings")
        Me.TabControl_ColorSettings.Name = "TabControl_ColorSettings"
        Me.TabControl_ColorSettings.SelectedIndex = 0
        '
        'TabPageVec
        '
        Me.TabPageVec.Controls.Add(Me.GroupBox7)
        Me.TabPageVec.Controls.Add(Me.Label13)
        Me.TabPageVec.Controls.Add(Me.Label14)
        Me.TabPageVec.Controls.Add(Me.Button_AutoColorScale_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_Unit_Vec)
        Me.TabPageVec.Controls.Add(Me.NumericUpDown_LineWidth_Vec)
        Me.TabPageVec.Controls.Add(Me.Label19)
        Me.TabPageVec.Controls.Add(Me.Label18)
        Me.TabPageVec.Controls.Add(Me.Button_Color7_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color6_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color5_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color4_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color3_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color2_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_Color1_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScaleMax_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_ColorBad_Vec)
        Me.TabPageVec.Controls.Add(Me.PictureBox_ColorPattern_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale2_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale3_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale4_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale5_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale6_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale7_Vec)
        Me.TabPageVec.Controls.Add(Me.TextBox_ColorScale1_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_ColorMax_Vec)
        Me.TabPageVec.Controls.Add(Me.Button_ColorMin_Vec)
        resources.ApplyResources(Me.TabPageVec, "TabPageVec")
        Me.TabPageVec.Name = "TabPageVec"
        Me.TabPageVec.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorVelocity)
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorAbtFlux)
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorN)
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorE)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'RadioButton_VectorVelocity
        '
        resources.ApplyResources(Me.RadioButton_VectorVelocity, "RadioButton_VectorVelocity")
        Me.RadioButton_VectorVelocity.Checked = True
        Me.RadioButton_VectorVelocity.Name = "RadioButton_VectorVelocity"
        Me.RadioButton_VectorVelocity.TabStop = True
        Me.RadioButton_VectorVelocity.UseVisualStyleBackColor = True
        '
        'RadioButton_VectorAbtFlux
        '
        resources.ApplyResources(Me.RadioButton_VectorAbtFlux, "RadioButton_VectorAbtFlux")
        Me.RadioButton_VectorAbtFlux.Name = "RadioButton_VectorAbtFlux"
        Me.RadioButton_VectorAbtFlux.UseVisualStyleBackColor = True
        '
        'RadioButton_VectorN
        '
        resources.ApplyResources(Me.RadioButton_VectorN, "RadioButton_VectorN")
        Me.RadioButton_VectorN.Name = "RadioButton_VectorN"
        Me.RadioButton_VectorN.UseVisualStyleBackColor = True
        '
        'RadioButton_VectorE
        '
        resources.ApplyResources(Me.RadioButton_VectorE, "RadioButton_VectorE")
        Me.RadioButton_VectorE.Name = "RadioButton_VectorE"
        Me.RadioButton_VectorE.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Button_AutoColorScale_Vec
        '
        resources.ApplyResources(Me.Button_AutoColorScale_Vec, "Button_AutoColorScale_Vec")
        Me.Button_AutoColorScale_Vec.Name = "Button_AutoColorScale_Vec"
        Me.Button_AutoColorScale_Vec.UseVisualStyleBackColor = True
        '
        'TextBox_Unit_Vec
        '
        resources.ApplyResources(Me.TextBox_Unit_Vec, "TextBox_Unit_Vec")
        Me.TextBox_Unit_Vec.Name = "TextBox_Unit_Vec"
        '
        'NumericUpDown_LineWidth_Vec
        '
        resources.ApplyResources(Me.NumericUpDown_LineWidth_Vec, "NumericUpDown_LineWidth_Vec")
        Me.NumericUpDown_LineWidth_Vec.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_LineWidth_Vec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_LineWidth_Vec.Name = "NumericUpDown_LineWidth_Vec"
        Me.NumericUpDown_LineWidth_Vec.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TextBox_ColorScaleMax_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_Vec, "TextBox_ColorScaleMax_Vec")
        Me.TextBox_ColorScaleMax_Vec.Name = "TextBox_ColorScaleMax_Vec"
        '
        'Button_ColorBad_Vec
        '
        Me.Button_ColorBad_Vec.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_Vec, "Button_ColorBad_Vec")
        Me.Button_ColorBad_Vec.Name = "Button_ColorBad_Vec"
        Me.Button_ColorBad_Vec.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_Vec
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_Vec, "PictureBox_ColorPattern_Vec")
        Me.PictureBox_ColorPattern_Vec.Name = "PictureBox_ColorPattern_Vec"
        Me.PictureBox_ColorPattern_Vec.TabStop = False
        '
        'TextBox_ColorScale2_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_Vec, "TextBox_ColorScale2_Vec")
        Me.TextBox_ColorScale2_Vec.Name = "TextBox_ColorScale2_Vec"
        '
        'TextBox_ColorScale3_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_Vec, "TextBox_ColorScale3_Vec")
        Me.TextBox_ColorScale3_Vec.Name = "TextBox_ColorScale3_Vec"
        '
        'TextBox_ColorScale4_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_Vec, "TextBox_ColorScale4_Vec")
        Me.TextBox_ColorScale4_Vec.Name = "TextBox_ColorScale4_Vec"
        '
        'TextBox_ColorScale5_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_Vec, "TextBox_ColorScale5_Vec")
        Me.TextBox_ColorScale5_Vec.Name = "TextBox_ColorScale5_Vec"
        '
        'TextBox_ColorScale6_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_Vec, "TextBox_ColorScale6_Vec")
        Me.TextBox_ColorScale6_Vec.Name = "TextBox_ColorScale6_Vec"
        '
        'TextBox_ColorScale7_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_Vec, "TextBox_ColorScale7_Vec")
        Me.TextBox_ColorScale7_Vec.Name = "TextBox_ColorScale7_Vec"
        '
        'TextBox_ColorScale1_Vec
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_Vec, "TextBox_ColorScale1_Vec")
        Me.TextBox_ColorScale1_Vec.Name = "TextBox_ColorScale1_Vec"
        '
        'Button_ColorMax_Vec
        '
        Me.Button_ColorMax_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_Vec, "Button_ColorMax_Vec")
        Me.Button_ColorMax_Vec.Name = "Button_ColorMax_Vec"
        Me.Button_ColorMax_Vec.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_Vec
        '
        Me.Button_ColorMin_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_Vec, "Button_ColorMin_Vec")
        Me.Button_ColorMin_Vec.Name = "Button_ColorMin_Vec"
        Me.Button_ColorMin_Vec.UseVisualStyleBackColor = False
        '
        'TabPageBed
        '
        Me.TabPageBed.Controls.Add(Me.Label3)
        Me.TabPageBed.Controls.Add(Me.Label4)
        Me.TabPageBed.Controls.Add(Me.Button_AutoColorScale_Bed)
        Me.TabPageBed.Controls.Add(Me.Label6)
        Me.TabPageBed.Controls.Add(Me.Label7)
        Me.TabPageBed.Controls.Add(Me.Button_Color7_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color6_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color5_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color4_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color3_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color2_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_Color1_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_ColorBad_Bed)
        Me.TabPageBed.Controls.Add(Me.PictureBox_ColorPattern_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_ColorMax_Bed)
        Me.TabPageBed.Controls.Add(Me.Button_ColorMin_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_Unit_Bed)
        Me.TabPageBed.Controls.Add(Me.NumericUpDown_LineWidth_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScaleMax_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale2_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale3_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale4_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale5_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale6_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale7_Bed)
        Me.TabPageBed.Controls.Add(Me.TextBox_ColorScale1_Bed)
        resources.ApplyResources(Me.TabPageBed, "TabPageBed")
        Me.TabPageBed.Name = "TabPageBed"
        Me.TabPageBed.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Button_AutoColorScale_Bed
        '
        resources.ApplyResources(Me.Button_AutoColorScale_Bed, "Button_AutoColorScale_Bed")
        Me.Button_AutoColorScale_Bed.Name = "Button_AutoColorScale_Bed"
        Me.Button_AutoColorScale_Bed.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Button_Color7_Bed
        '
        Me.Button_Color7_Bed.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_Bed, "Button_Color7_Bed")
        Me.Button_Color7_Bed.Name = "Button_Color7_Bed"
        Me.Button_Color7_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color6_Bed
        '
        Me.Button_Color6_Bed.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_Bed, "Button_Color6_Bed")
        Me.Button_Color6_Bed.Name = "Button_Color6_Bed"
        Me.Button_Color6_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color5_Bed
        '
        Me.Button_Color5_Bed.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_Bed, "Button_Color5_Bed")
        Me.Button_Color5_Bed.Name = "Button_Color5_Bed"
        Me.Button_Color5_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color4_Bed
        '
        Me.Button_Color4_Bed.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_Bed, "Button_Color4_Bed")
        Me.Button_Color4_Bed.Name = "Button_Color4_Bed"
        Me.Button_Color4_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color3_Bed
        '
        Me.Button_Color3_Bed.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Bed, "Button_Color3_Bed")
        Me.Button_Color3_Bed.Name = "Button_Color3_Bed"
        Me.Button_Color3_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color2_Bed
        '
        Me.Button_Color2_Bed.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_Bed, "Button_Color2_Bed")
        Me.Button_Color2_Bed.Name = "Button_Color2_Bed"
        Me.Button_Color2_Bed.UseVisualStyleBackColor = False
        '
        'Button_Color1_Bed
        '
        Me.Button_Color1_Bed.BackColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Button_Color1_Bed, "Button_Color1_Bed")
        Me.Button_Color1_Bed.Name = "Button_Color1_Bed"
        Me.Button_Color1_Bed.UseVisualStyleBackColor = False
        '
        'Button_ColorBad_Bed
        '
        Me.Button_ColorBad_Bed.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_Bed, "Button_ColorBad_Bed")
        Me.Button_ColorBad_Bed.Name = "Button_ColorBad_Bed"
        Me.Button_ColorBad_Bed.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_Bed
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_Bed, "PictureBox_ColorPattern_Bed")
        Me.PictureBox_ColorPattern_Bed.Name = "PictureBox_ColorPattern_Bed"
        Me.PictureBox_ColorPattern_Bed.TabStop = False
        '
        'Button_ColorMax_Bed
        '
        Me.Button_ColorMax_Bed.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_Bed, "Button_ColorMax_Bed")
        Me.Button_ColorMax_Bed.Name = "Button_ColorMax_Bed"
        Me.Button_ColorMax_Bed.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_Bed
        '
        Me.Button_ColorMin_Bed.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_Bed, "Button_ColorMin_Bed")
        Me.Button_ColorMin_Bed.Name = "Button_ColorMin_Bed"
        Me.Button_ColorMin_Bed.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_Bed
        '
        resources.ApplyResources(Me.TextBox_Unit_Bed, "TextBox_Unit_Bed")
        Me.TextBox_Unit_Bed.Name = "TextBox_Unit_Bed"
        '
        'NumericUpDown_LineWidth_Bed
        '
        resources.ApplyResources(Me.NumericUpDown_LineWidth_Bed, "NumericUpDown_LineWidth_Bed")
        Me.NumericUpDown_LineWidth_Bed.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_LineWidth_Bed.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_LineWidth_Bed.Name = "NumericUpDown_LineWidth_Bed"
        Me.NumericUpDown_LineWidth_Bed.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ColorScaleMax_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_Bed, "TextBox_ColorScaleMax_Bed")
        Me.TextBox_ColorScaleMax_Bed.Name = "TextBox_ColorScaleMax_Bed"
        '
        'TextBox_ColorScale2_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_Bed, "TextBox_ColorScale2_Bed")
        Me.TextBox_ColorScale2_Bed.Name = "TextBox_ColorScale2_Bed"
        '
        'TextBox_ColorScale3_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_Bed, "TextBox_ColorScale3_Bed")
        Me.TextBox_ColorScale3_Bed.Name = "TextBox_ColorScale3_Bed"
        '
        'TextBox_ColorScale4_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_Bed, "TextBox_ColorScale4_Bed")
        Me.TextBox_ColorScale4_Bed.Name = "TextBox_ColorScale4_Bed"
        '
        'TextBox_ColorScale5_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_Bed, "TextBox_ColorScale5_Bed")
        Me.TextBox_ColorScale5_Bed.Name = "TextBox_ColorScale5_Bed"
        '
        'TextBox_ColorScale6_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_Bed, "TextBox_ColorScale6_Bed")
        Me.TextBox_ColorScale6_Bed.Name = "TextBox_ColorScale6_Bed"
        '
        'TextBox_ColorScale7_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_Bed, "TextBox_ColorScale7_Bed")
        Me.TextBox_ColorScale7_Bed.Name = "TextBox_ColorScale7_Bed"
        '
        'TextBox_ColorScale1_Bed
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_Bed, "TextBox_ColorScale1_Bed")
        Me.TextBox_ColorScale1_Bed.Name = "TextBox_ColorScale1_Bed"
        '
        'TabPageTrack
        '
        Me.TabPageTrack.Controls.Add(Me.Button_TrackLineColorVTG)
        Me.TabPageTrack.Controls.Add(Me.Label8)
        Me.TabPageTrack.Controls.Add(Me.Label9)
        Me.TabPageTrack.Controls.Add(Me.NumericUpDown_TrackLineWidthVTG)
        Me.TabPageTrack.Controls.Add(Me.Check_RTKfix)
        Me.TabPageTrack.Controls.Add(Me.Label11)
        Me.TabPageTrack.Controls.Add(Me.Button_TrackLineColorGGA)
        Me.TabPageTrack.Controls.Add(Me.Button_SameAsABT)
        Me.TabPageTrack.Controls.Add(Me.Label23)
        Me.TabPageTrack.Controls.Add(Me.CheckBox_TrackColorSetting)
        Me.TabPageTrack.Controls.Add(Me.Button_TrackLineColorBT)
        Me.TabPageTrack.Controls.Add(Me.Label15)
        Me.TabPageTrack.Controls.Add(Me.Label17)
        Me.TabPageTrack.Controls.Add(Me.Label1)
        Me.TabPageTrack.Controls.Add(Me.Label2)
        Me.TabPageTrack.Controls.Add(Me.Label16)
        Me.TabPageTrack.Controls.Add(Me.Label5)
        Me.TabPageTrack.Controls.Add(Me.Button_Color7_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color6_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color5_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color4_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color3_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color2_T)
        Me.TabPageTrack.Controls.Add(Me.Button_Color1_T)
        Me.TabPageTrack.Controls.Add(Me.Button_ColorBad_T)
        Me.TabPageTrack.Controls.Add(Me.PictureBox_ColorPattern_T)
        Me.TabPageTrack.Controls.Add(Me.Button_ColorMax_T)
        Me.TabPageTrack.Controls.Add(Me.Button_ColorMin_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox1)
        Me.TabPageTrack.Controls.Add(Me.TextBox_Unit_T)
        Me.TabPageTrack.Controls.Add(Me.NumericUpDown_TrackLineWidthGGA)
        Me.TabPageTrack.Controls.Add(Me.NumericUpDown_TrackLineWidthBT)
        Me.TabPageTrack.Controls.Add(Me.NumericUpDown_LineWidth_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScaleMax_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale2_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale3_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale4_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale5_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale6_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale7_T)
        Me.TabPageTrack.Controls.Add(Me.TextBox_ColorScale1_T)
        resources.ApplyResources(Me.TabPageTrack, "TabPageTrack")
        Me.TabPageTrack.Name = "TabPageTrack"
        Me.TabPageTrack.UseVisualStyleBackColor = True
        '
        'Button_TrackLineColorVTG
        '
        Me.Button_TrackLineColorVTG.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_TrackLineColorVTG.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_TrackLineColorVTG, "Button_TrackLineColorVTG")
        Me.Button_TrackLineColorVTG.Name = "Button_TrackLineColorVTG"
        Me.Button_TrackLineColorVTG.UseVisualStyleBackColor = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'NumericUpDown_TrackLineWidthVTG
        '
        resources.ApplyResources(Me.NumericUpDown_TrackLineWidthVTG, "NumericUpDown_TrackLineWidthVTG")
        Me.NumericUpDown_TrackLineWidthVTG.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthVTG.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthVTG.Name = "NumericUpDown_TrackLineWidthVTG"
        Me.NumericUpDown_TrackLineWidthVTG.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Check_RTKfix
        '
        resources.ApplyResources(Me.Check_RTKfix, "Check_RTKfix")
        Me.Check_RTKfix.Checked = True
        Me.Check_RTKfix.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_RTKfix.Name = "Check_RTKfix"
        Me.Check_RTKfix.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Button_TrackLineColorGGA
        '
        Me.Button_TrackLineColorGGA.BackColor = System.Drawing.Color.Red
        Me.Button_TrackLineColorGGA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_TrackLineColorGGA, "Button_TrackLineColorGGA")
        Me.Button_TrackLineColorGGA.Name = "Button_TrackLineColorGGA"
        Me.Button_TrackLineColorGGA.UseVisualStyleBackColor = False
        '
        'Button_SameAsABT
        '
        resources.ApplyResources(Me.Button_SameAsABT, "Button_SameAsABT")
        Me.Button_SameAsABT.Name = "Button_SameAsABT"
        Me.Button_SameAsABT.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'CheckBox_TrackColorSetting
        '
        resources.ApplyResources(Me.CheckBox_TrackColorSetting, "CheckBox_TrackColorSetting")
        Me.CheckBox_TrackColorSetting.Name = "CheckBox_TrackColorSetting"
        Me.CheckBox_TrackColorSetting.UseVisualStyleBackColor = True
        '
        'Button_TrackLineColorBT
        '
        Me.Button_TrackLineColorBT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_TrackLineColorBT.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_TrackLineColorBT, "Button_TrackLineColorBT")
        Me.Button_TrackLineColorBT.Name = "Button_TrackLineColorBT"
        Me.Button_TrackLineColorBT.UseVisualStyleBackColor = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Button_Color7_T
        '
        Me.Button_Color7_T.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_T, "Button_Color7_T")
        Me.Button_Color7_T.Name = "Button_Color7_T"
        Me.Button_Color7_T.UseVisualStyleBackColor = False
        '
        'Button_Color6_T
        '
        Me.Button_Color6_T.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_T, "Button_Color6_T")
        Me.Button_Color6_T.Name = "Button_Color6_T"
        Me.Button_Color6_T.UseVisualStyleBackColor = False
        '
        'Button_Color5_T
        '
        Me.Button_Color5_T.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_T, "Button_Color5_T")
        Me.Button_Color5_T.Name = "Button_Color5_T"
        Me.Button_Color5_T.UseVisualStyleBackColor = False
        '
        'Button_Color4_T
        '
        Me.Button_Color4_T.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_T, "Button_Color4_T")
        Me.Button_Color4_T.Name = "Button_Color4_T"
        Me.Button_Color4_T.UseVisualStyleBackColor = False
        '
        'Button_Color3_T
        '
        Me.Button_Color3_T.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_T, "Button_Color3_T")
        Me.Button_Color3_T.Name = "Button_Color3_T"
        Me.Button_Color3_T.UseVisualStyleBackColor = False
        '
        'Button_Color2_T
        '
        Me.Button_Color2_T.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_T, "Button_Color2_T")
        Me.Button_Color2_T.Name = "Button_Color2_T"
        Me.Button_Color2_T.UseVisualStyleBackColor = False
        '
        'Button_Color1_T
        '
        Me.Button_Color1_T.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_T, "Button_Color1_T")
        Me.Button_Color1_T.Name = "Button_Color1_T"
        Me.Button_Color1_T.UseVisualStyleBackColor = False
        '
        'Button_ColorBad_T
        '
        Me.Button_ColorBad_T.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_T, "Button_ColorBad_T")
        Me.Button_ColorBad_T.Name = "Button_ColorBad_T"
        Me.Button_ColorBad_T.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_T
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_T, "PictureBox_ColorPattern_T")
        Me.PictureBox_ColorPattern_T.Name = "PictureBox_ColorPattern_T"
        Me.PictureBox_ColorPattern_T.TabStop = False
        '
        'Button_ColorMax_T
        '
        Me.Button_ColorMax_T.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_T, "Button_ColorMax_T")
        Me.Button_ColorMax_T.Name = "Button_ColorMax_T"
        Me.Button_ColorMax_T.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_T
        '
        Me.Button_ColorMin_T.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_T, "Button_ColorMin_T")
        Me.Button_ColorMin_T.Name = "Button_ColorMin_T"
        Me.Button_ColorMin_T.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'TextBox_Unit_T
        '
        resources.ApplyResources(Me.TextBox_Unit_T, "TextBox_Unit_T")
        Me.TextBox_Unit_T.Name = "TextBox_Unit_T"
        '
        'NumericUpDown_TrackLineWidthGGA
        '
        resources.ApplyResources(Me.NumericUpDown_TrackLineWidthGGA, "NumericUpDown_TrackLineWidthGGA")
        Me.NumericUpDown_TrackLineWidthGGA.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthGGA.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthGGA.Name = "NumericUpDown_TrackLineWidthGGA"
        Me.NumericUpDown_TrackLineWidthGGA.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown_TrackLineWidthBT
        '
        resources.ApplyResources(Me.NumericUpDown_TrackLineWidthBT, "NumericUpDown_TrackLineWidthBT")
        Me.NumericUpDown_TrackLineWidthBT.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthBT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_TrackLineWidthBT.Name = "NumericUpDown_TrackLineWidthBT"
        Me.NumericUpDown_TrackLineWidthBT.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown_LineWidth_T
        '
        resources.ApplyResources(Me.NumericUpDown_LineWidth_T, "NumericUpDown_LineWidth_T")
        Me.NumericUpDown_LineWidth_T.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericUpDown_LineWidth_T.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_LineWidth_T.Name = "NumericUpDown_LineWidth_T"
        Me.NumericUpDown_LineWidth_T.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ColorScaleMax_T
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_T, "TextBox_ColorScaleMax_T")
        Me.TextBox_ColorScaleMax_T.Name = "TextBox_ColorScaleMax_T"
        '
        'TextBox_ColorScale2_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_T, "TextBox_ColorScale2_T")
        Me.TextBox_ColorScale2_T.Name = "TextBox_ColorScale2_T"
        '
        'TextBox_ColorScale3_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_T, "TextBox_ColorScale3_T")
        Me.TextBox_ColorScale3_T.Name = "TextBox_ColorScale3_T"
        '
        'TextBox_ColorScale4_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_T, "TextBox_ColorScale4_T")
        Me.TextBox_ColorScale4_T.Name = "TextBox_ColorScale4_T"
        '
        'TextBox_ColorScale5_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_T, "TextBox_ColorScale5_T")
        Me.TextBox_ColorScale5_T.Name = "TextBox_ColorScale5_T"
        '
        'TextBox_ColorScale6_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_T, "TextBox_ColorScale6_T")
        Me.TextBox_ColorScale6_T.Name = "TextBox_ColorScale6_T"
        '
        'TextBox_ColorScale7_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_T, "TextBox_ColorScale7_T")
        Me.TextBox_ColorScale7_T.Name = "TextBox_ColorScale7_T"
        '
        'TextBox_ColorScale1_T
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_T, "TextBox_ColorScale1_T")
        Me.TextBox_ColorScale1_T.Name = "TextBox_ColorScale1_T"
        '
        'TabPagePoint
        '
        Me.TabPagePoint.Controls.Add(Me.Radio_PointCloud_Depth)
        Me.TabPagePoint.Controls.Add(Me.Radio_PointCloud_Beam)
        Me.TabPagePoint.Controls.Add(Me.Radio_PointCloud_Mono)
        Me.TabPagePoint.Controls.Add(Me.Label31)
        Me.TabPagePoint.Controls.Add(Me.Label30)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B0)
        Me.TabPagePoint.Controls.Add(Me.Label29)
        Me.TabPagePoint.Controls.Add(Me.Label28)
        Me.TabPagePoint.Controls.Add(Me.Label27)
        Me.TabPagePoint.Controls.Add(Me.Label26)
        Me.TabPagePoint.Controls.Add(Me.Label25)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B4)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B3)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B1)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B2)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_B5)
        Me.TabPagePoint.Controls.Add(Me.Button_AutoColorScale_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Point_single)
        Me.TabPagePoint.Controls.Add(Me.Label20)
        Me.TabPagePoint.Controls.Add(Me.Label22)
        Me.TabPagePoint.Controls.Add(Me.Label24)
        Me.TabPagePoint.Controls.Add(Me.Button_Color7_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color6_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color5_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color4_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color3_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color2_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_Color1_Point)
        Me.TabPagePoint.Controls.Add(Me.PictureBox_ColorPattern_cloud)
        Me.TabPagePoint.Controls.Add(Me.Button_ColorMax_Point)
        Me.TabPagePoint.Controls.Add(Me.Button_ColorMin_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_Unit_PointCloud)
        Me.TabPagePoint.Controls.Add(Me.NumericUpDown_PointCloudSize)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScaleMax_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale2_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale3_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale4_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale5_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale6_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale7_Point)
        Me.TabPagePoint.Controls.Add(Me.TextBox_ColorScale1_Point)
        resources.ApplyResources(Me.TabPagePoint, "TabPagePoint")
        Me.TabPagePoint.Name = "TabPagePoint"
        Me.TabPagePoint.UseVisualStyleBackColor = True
        '
        'Radio_PointCloud_Depth
        '
        resources.ApplyResources(Me.Radio_PointCloud_Depth, "Radio_PointCloud_Depth")
        Me.Radio_PointCloud_Depth.Checked = True
        Me.Radio_PointCloud_Depth.Name = "Radio_PointCloud_Depth"
        Me.Radio_PointCloud_Depth.TabStop = True
        Me.Radio_PointCloud_Depth.UseVisualStyleBackColor = True
        '
        'Radio_PointCloud_Beam
        '
        resources.ApplyResources(Me.Radio_PointCloud_Beam, "Radio_PointCloud_Beam")
        Me.Radio_PointCloud_Beam.Name = "Radio_PointCloud_Beam"
        Me.Radio_PointCloud_Beam.UseVisualStyleBackColor = True
        '
        'Radio_PointCloud_Mono
        '
        resources.ApplyResources(Me.Radio_PointCloud_Mono, "Radio_PointCloud_Mono")
        Me.Radio_PointCloud_Mono.Name = "Radio_PointCloud_Mono"
        Me.Radio_PointCloud_Mono.UseVisualStyleBackColor = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Button_Point_B0
        '
        Me.Button_Point_B0.BackColor = System.Drawing.Color.Navy
        Me.Button_Point_B0.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B0, "Button_Point_B0")
        Me.Button_Point_B0.Name = "Button_Point_B0"
        Me.Button_Point_B0.UseVisualStyleBackColor = False
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Button_Point_B4
        '
        Me.Button_Point_B4.BackColor = System.Drawing.Color.Yellow
        Me.Button_Point_B4.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B4, "Button_Point_B4")
        Me.Button_Point_B4.Name = "Button_Point_B4"
        Me.Button_Point_B4.UseVisualStyleBackColor = False
        '
        'Button_Point_B3
        '
        Me.Button_Point_B3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_Point_B3.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B3, "Button_Point_B3")
        Me.Button_Point_B3.Name = "Button_Point_B3"
        Me.Button_Point_B3.UseVisualStyleBackColor = False
        '
        'Button_Point_B1
        '
        Me.Button_Point_B1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_Point_B1.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B1, "Button_Point_B1")
        Me.Button_Point_B1.Name = "Button_Point_B1"
        Me.Button_Point_B1.UseVisualStyleBackColor = False
        '
        'Button_Point_B2
        '
        Me.Button_Point_B2.BackColor = System.Drawing.Color.Purple
        Me.Button_Point_B2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B2, "Button_Point_B2")
        Me.Button_Point_B2.Name = "Button_Point_B2"
        Me.Button_Point_B2.UseVisualStyleBackColor = False
        '
        'Button_Point_B5
        '
        Me.Button_Point_B5.BackColor = System.Drawing.Color.Magenta
        Me.Button_Point_B5.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_B5, "Button_Point_B5")
        Me.Button_Point_B5.Name = "Button_Point_B5"
        Me.Button_Point_B5.UseVisualStyleBackColor = False
        '
        'Button_AutoColorScale_Point
        '
        resources.ApplyResources(Me.Button_AutoColorScale_Point, "Button_AutoColorScale_Point")
        Me.Button_AutoColorScale_Point.Name = "Button_AutoColorScale_Point"
        Me.Button_AutoColorScale_Point.UseVisualStyleBackColor = True
        '
        'Button_Point_single
        '
        Me.Button_Point_single.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_Point_single.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_Point_single, "Button_Point_single")
        Me.Button_Point_single.Name = "Button_Point_single"
        Me.Button_Point_single.UseVisualStyleBackColor = False
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Button_Color7_Point
        '
        Me.Button_Color7_Point.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color7_Point, "Button_Color7_Point")
        Me.Button_Color7_Point.Name = "Button_Color7_Point"
        Me.Button_Color7_Point.UseVisualStyleBackColor = False
        '
        'Button_Color6_Point
        '
        Me.Button_Color6_Point.BackColor = System.Drawing.Color.Aqua
        resources.ApplyResources(Me.Button_Color6_Point, "Button_Color6_Point")
        Me.Button_Color6_Point.Name = "Button_Color6_Point"
        Me.Button_Color6_Point.UseVisualStyleBackColor = False
        '
        'Button_Color5_Point
        '
        Me.Button_Color5_Point.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_Color5_Point, "Button_Color5_Point")
        Me.Button_Color5_Point.Name = "Button_Color5_Point"
        Me.Button_Color5_Point.UseVisualStyleBackColor = False
        '
        'Button_Color4_Point
        '
        Me.Button_Color4_Point.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color4_Point, "Button_Color4_Point")
        Me.Button_Color4_Point.Name = "Button_Color4_Point"
        Me.Button_Color4_Point.UseVisualStyleBackColor = False
        '
        'Button_Color3_Point
        '
        Me.Button_Color3_Point.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Point, "Button_Color3_Point")
        Me.Button_Color3_Point.Name = "Button_Color3_Point"
        Me.Button_Color3_Point.UseVisualStyleBackColor = False
        '
        'Button_Color2_Point
        '
        Me.Button_Color2_Point.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color2_Point, "Button_Color2_Point")
        Me.Button_Color2_Point.Name = "Button_Color2_Point"
        Me.Button_Color2_Point.UseVisualStyleBackColor = False
        '
        'Button_Color1_Point
        '
        Me.Button_Color1_Point.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_Color1_Point, "Button_Color1_Point")
        Me.Button_Color1_Point.Name = "Button_Color1_Point"
        Me.Button_Color1_Point.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_cloud
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_cloud, "PictureBox_ColorPattern_cloud")
        Me.PictureBox_ColorPattern_cloud.Name = "PictureBox_ColorPattern_cloud"
        Me.PictureBox_ColorPattern_cloud.TabStop = False
        '
        'Button_ColorMax_Point
        '
        Me.Button_ColorMax_Point.BackColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Button_ColorMax_Point, "Button_ColorMax_Point")
        Me.Button_ColorMax_Point.Name = "Button_ColorMax_Point"
        Me.Button_ColorMax_Point.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_Point
        '
        Me.Button_ColorMin_Point.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_Point, "Button_ColorMin_Point")
        Me.Button_ColorMin_Point.Name = "Button_ColorMin_Point"
        Me.Button_ColorMin_Point.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_PointCloud
        '
        resources.ApplyResources(Me.TextBox_Unit_PointCloud, "TextBox_Unit_PointCloud")
        Me.TextBox_Unit_PointCloud.Name = "TextBox_Unit_PointCloud"
        '
        'NumericUpDown_PointCloudSize
        '
        resources.ApplyResources(Me.NumericUpDown_PointCloudSize, "NumericUpDown_PointCloudSize")
        Me.NumericUpDown_PointCloudSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown_PointCloudSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_PointCloudSize.Name = "NumericUpDown_PointCloudSize"
        Me.NumericUpDown_PointCloudSize.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'TextBox_ColorScaleMax_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_Point, "TextBox_ColorScaleMax_Point")
        Me.TextBox_ColorScaleMax_Point.Name = "TextBox_ColorScaleMax_Point"
        '
        'TextBox_ColorScale2_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_Point, "TextBox_ColorScale2_Point")
        Me.TextBox_ColorScale2_Point.Name = "TextBox_ColorScale2_Point"
        '
        'TextBox_ColorScale3_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_Point, "TextBox_ColorScale3_Point")
        Me.TextBox_ColorScale3_Point.Name = "TextBox_ColorScale3_Point"
        '
        'TextBox_ColorScale4_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_Point, "TextBox_ColorScale4_Point")
        Me.TextBox_ColorScale4_Point.Name = "TextBox_ColorScale4_Point"
        '
        'TextBox_ColorScale5_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_Point, "TextBox_ColorScale5_Point")
        Me.TextBox_ColorScale5_Point.Name = "TextBox_ColorScale5_Point"
        '
        'TextBox_ColorScale6_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_Point, "TextBox_ColorScale6_Point")
        Me.TextBox_ColorScale6_Point.Name = "TextBox_ColorScale6_Point"
        '
        'TextBox_ColorScale7_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_Point, "TextBox_ColorScale7_Point")
        Me.TextBox_ColorScale7_Point.Name = "TextBox_ColorScale7_Point"
        '
        'TextBox_ColorScale1_Point
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_Point, "TextBox_ColorScale1_Point")
        Me.TextBox_ColorScale1_Point.Name = "TextBox_ColorScale1_Point"
        '
        'TabPageMultiLine
        '
        Me.TabPageMultiLine.Controls.Add(Me.Radio_TrackandVec)
        Me.TabPageMultiLine.Controls.Add(Me.Radio_TrackOnly)
        Me.TabPageMultiLine.Controls.Add(Me.PictureBox_ColorSelect)
        Me.TabPageMultiLine.Controls.Add(Me.DataGridView_FileColorSelect)
        Me.TabPageMultiLine.Controls.Add(Me.CheckBox_UseTrackColor)
        resources.ApplyResources(Me.TabPageMultiLine, "TabPageMultiLine")
        Me.TabPageMultiLine.Name = "TabPageMultiLine"
        Me.TabPageMultiLine.UseVisualStyleBackColor = True
        '
        'Radio_TrackandVec
        '
        resources.ApplyResources(Me.Radio_TrackandVec, "Radio_TrackandVec")
        Me.Radio_TrackandVec.Name = "Radio_TrackandVec"
        Me.Radio_TrackandVec.UseVisualStyleBackColor = True
        '
        'Radio_TrackOnly
        '
        resources.ApplyResources(Me.Radio_TrackOnly, "Radio_TrackOnly")
        Me.Radio_TrackOnly.Checked = True
        Me.Radio_TrackOnly.Name = "Radio_TrackOnly"
        Me.Radio_TrackOnly.TabStop = True
        Me.Radio_TrackOnly.UseVisualStyleBackColor = True
        '
        'PictureBox_ColorSelect
        '
        resources.ApplyResources(Me.PictureBox_ColorSelect, "PictureBox_ColorSelect")
        Me.PictureBox_ColorSelect.Name = "PictureBox_ColorSelect"
        Me.PictureBox_ColorSelect.TabStop = False
        '
        'DataGridView_FileColorSelect
        '
        Me.DataGridView_FileColorSelect.AllowUserToAddRows = False
        Me.DataGridView_FileColorSelect.AllowUserToDeleteRows = False
        Me.DataGridView_FileColorSelect.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_FileColorSelect.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.色})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_FileColorSelect.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_FileColorSelect.GridColor = System.Drawing.SystemColors.ControlDarkDark
        resources.ApplyResources(Me.DataGridView_FileColorSelect, "DataGridView_FileColorSelect")
        Me.DataGridView_FileColorSelect.Name = "DataGridView_FileColorSelect"
        Me.DataGridView_FileColorSelect.ReadOnly = True
        Me.DataGridView_FileColorSelect.RowHeadersVisible = False
        Me.DataGridView_FileColorSelect.RowTemplate.Height = 21
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        '色
        '
        resources.ApplyResources(Me.色, "色")
        Me.色.Name = "色"
        Me.色.ReadOnly = True
        Me.色.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'CheckBox_UseTrackColor
        '
        resources.ApplyResources(Me.CheckBox_UseTrackColor, "CheckBox_UseTrackColor")
        Me.CheckBox_UseTrackColor.Name = "CheckBox_UseTrackColor"
        Me.CheckBox_UseTrackColor.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label68)
        Me.GroupBox8.Controls.Add(Me.NumericUpDown_VectorLineArrowWidth)
        Me.GroupBox8.Controls.Add(Me.Label69)
        Me.GroupBox8.Controls.Add(Me.Label70)
        Me.GroupBox8.Controls.Add(Me.Label71)
        Me.GroupBox8.Controls.Add(Me.CheckBox_DisplayVectorLineArrow)
        Me.GroupBox8.Controls.Add(Me.NumericUpDown_VectorLineArrowDegrees)
        Me.GroupBox8.Controls.Add(Me.Label72)
        Me.GroupBox8.Controls.Add(Me.Label73)
        Me.GroupBox8.Controls.Add(Me.NumericUpDown_VectorRotate)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'NumericUpDown_VectorLineArrowWidth
        '
        Me.NumericUpDown_VectorLineArrowWidth.DecimalPlaces = 2
        resources.ApplyResources(Me.NumericUpDown_VectorLineArrowWidth, "NumericUpDown_VectorLineArrowWidth")
        Me.NumericUpDown_VectorLineArrowWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown_VectorLineArrowWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_VectorLineArrowWidth.Name = "NumericUpDown_VectorLineArrowWidth"
        Me.NumericUpDown_VectorLineArrowWidth.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'CheckBox_DisplayVectorLineArrow
        '
        resources.ApplyResources(Me.CheckBox_DisplayVectorLineArrow, "CheckBox_DisplayVectorLineArrow")
        Me.CheckBox_DisplayVectorLineArrow.Checked = True
        Me.CheckBox_DisplayVectorLineArrow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DisplayVectorLineArrow.Name = "CheckBox_DisplayVectorLineArrow"
        Me.CheckBox_DisplayVectorLineArrow.UseVisualStyleBackColor = True
        '
        'NumericUpDown_VectorLineArrowDegrees
        '
        resources.ApplyResources(Me.NumericUpDown_VectorLineArrowDegrees, "NumericUpDown_VectorLineArrowDegrees")
        Me.NumericUpDown_VectorLineArrowDegrees.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NumericUpDown_VectorLineArrowDegrees.Name = "NumericUpDown_VectorLineArrowDegrees"
        Me.NumericUpDown_VectorLineArrowDegrees.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'NumericUpDown_VectorRotate
        '
        resources.ApplyResources(Me.NumericUpDown_VectorRotate, "NumericUpDown_VectorRotate")
        Me.NumericUpDown_VectorRotate.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.NumericUpDown_VectorRotate.Minimum = New Decimal(New Integer() {359, 0, 0, -2147483648})
        Me.NumericUpDown_VectorRotate.Name = "NumericUpDown_VectorRotate"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.TextBox_MarginLR)
        Me.GroupBox10.Controls.Add(Me.Button_LabelPositionAdjustment_Right)
        Me.GroupBox10.Controls.Add(Me.TextBox_MarginUD)
        Me.GroupBox10.Controls.Add(Me.TextBox_OffsetY)
        Me.GroupBox10.Controls.Add(Me.Label66)
        Me.GroupBox10.Controls.Add(Me.Label67)
        Me.GroupBox10.Controls.Add(Me.Button_LabelPositionAdjustment_Left)
        Me.GroupBox10.Controls.Add(Me.Label77)
        Me.GroupBox10.Controls.Add(Me.Label74)
        Me.GroupBox10.Controls.Add(Me.Button_LabelPositionAdjustment_Up)
        Me.GroupBox10.Controls.Add(Me.Button_LabelPositionAdjustment_Down)
        Me.GroupBox10.Controls.Add(Me.TextBox_OffsetX)
        Me.GroupBox10.Controls.Add(Me.Label60)
        Me.GroupBox10.Controls.Add(Me.Label76)
        Me.GroupBox10.Controls.Add(Me.Label75)
        Me.GroupBox10.Controls.Add(Me.Label59)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'TextBox_MarginLR
        '
        resources.ApplyResources(Me.TextBox_MarginLR, "TextBox_MarginLR")
        Me.TextBox_MarginLR.Name = "TextBox_MarginLR"
        '
        'Button_LabelPositionAdjustment_Right
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Right, "Button_LabelPositionAdjustment_Right")
        Me.Button_LabelPositionAdjustment_Right.Name = "Button_LabelPositionAdjustment_Right"
        Me.Button_LabelPositionAdjustment_Right.UseVisualStyleBackColor = True
        '
        'TextBox_MarginUD
        '
        resources.ApplyResources(Me.TextBox_MarginUD, "TextBox_MarginUD")
        Me.TextBox_MarginUD.Name = "TextBox_MarginUD"
        '
        'TextBox_OffsetY
        '
        resources.ApplyResources(Me.TextBox_OffsetY, "TextBox_OffsetY")
        Me.TextBox_OffsetY.Name = "TextBox_OffsetY"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'Button_LabelPositionAdjustment_Left
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Left, "Button_LabelPositionAdjustment_Left")
        Me.Button_LabelPositionAdjustment_Left.Name = "Button_LabelPositionAdjustment_Left"
        Me.Button_LabelPositionAdjustment_Left.UseVisualStyleBackColor = True
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'Button_LabelPositionAdjustment_Up
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Up, "Button_LabelPositionAdjustment_Up")
        Me.Button_LabelPositionAdjustment_Up.Name = "Button_LabelPositionAdjustment_Up"
        Me.Button_LabelPositionAdjustment_Up.UseVisualStyleBackColor = True
        '
        'Button_LabelPositionAdjustment_Down
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Down, "Button_LabelPositionAdjustment_Down")
        Me.Button_LabelPositionAdjustment_Down.Name = "Button_LabelPositionAdjustment_Down"
        Me.Button_LabelPositionAdjustment_Down.UseVisualStyleBackColor = True
        '
        'TextBox_OffsetX
        '
        resources.ApplyResources(Me.TextBox_OffsetX, "TextBox_OffsetX")
        Me.TextBox_OffsetX.Name = "TextBox_OffsetX"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cfgVectorDraw
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.TabControl_ColorSettings)
        Me.Controls.Add(Me.Button_Hozon)
        Me.Controls.Add(Me.Button_Toziru)
        Me.Controls.Add(Me.Button_HanreiHozon)
        Me.Controls.Add(Me.Button_HanreiSentaku)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cfgVectorDraw"
        Me.TopMost = True
        Me.TabControl_ColorSettings.ResumeLayout(False)
        Me.TabPageVec.ResumeLayout(False)
        Me.TabPageVec.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.NumericUpDown_LineWidth_Vec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorPattern_Vec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageBed.ResumeLayout(False)
        Me.TabPageBed.PerformLayout()
        CType(Me.PictureBox_ColorPattern_Bed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_LineWidth_Bed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTrack.ResumeLayout(False)
        Me.TabPageTrack.PerformLayout()
        CType(Me.NumericUpDown_TrackLineWidthVTG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorPattern_T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_TrackLineWidthGGA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_TrackLineWidthBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_LineWidth_T, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePoint.ResumeLayout(False)
        Me.TabPagePoint.PerformLayout()
        CType(Me.PictureBox_ColorPattern_cloud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_PointCloudSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageMultiLine.ResumeLayout(False)
        Me.TabPageMultiLine.PerformLayout()
        CType(Me.PictureBox_ColorSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_FileColorSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.NumericUpDown_VectorLineArrowWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_VectorLineArrowDegrees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_VectorRotate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
