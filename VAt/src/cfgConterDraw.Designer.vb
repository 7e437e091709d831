Partial Class cfgConterDraw
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cfgConterDraw))
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button_AutoColorScale_ABT = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_ABT = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_ABT = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_ABT = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_ABT = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_ABT = New System.Windows.Forms.Button()
        Me.Button_Color2_ABT = New System.Windows.Forms.Button()
        Me.Button_Color3_ABT = New System.Windows.Forms.Button()
        Me.Button_Color4_ABT = New System.Windows.Forms.Button()
        Me.Button_Color5_ABT = New System.Windows.Forms.Button()
        Me.Button_Color6_ABT = New System.Windows.Forms.Button()
        Me.Button_Color7_ABT = New System.Windows.Forms.Button()
        Me.Button_ColorMax_ABT = New System.Windows.Forms.Button()
        Me.Button_ColorMin_ABT = New System.Windows.Forms.Button()
        Me.TextBox_Unit_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale2_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_ABT = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_ABT = New VAt.ModifiedTextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Button_AutoColorScale_EI = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_EI = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_EI = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_EI = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_EI = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_EI = New System.Windows.Forms.Button()
        Me.Button_Color2_EI = New System.Windows.Forms.Button()
        Me.Button_Color3_EI = New System.Windows.Forms.Button()
        Me.Button_Color4_EI = New System.Windows.Forms.Button()
        Me.Button_Color5_EI = New System.Windows.Forms.Button()
        Me.Button_Color6_EI = New System.Windows.Forms.Button()
        Me.Button_Color7_EI = New System.Windows.Forms.Button()
        Me.Button_ColorMax_EI = New System.Windows.Forms.Button()
        Me.Button_ColorMin_EI = New System.Windows.Forms.Button()
        Me.TextBox_Unit_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale2_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_EI = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_EI = New VAt.ModifiedTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_SW = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_SW = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_SW = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_SW = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_SW = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_SW = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_SW = New System.Windows.Forms.Button()
        Me.Button_Color2_SW = New System.Windows.Forms.Button()
        Me.Button_Color3_SW = New System.Windows.Forms.Button()
        Me.Button_Color4_SW = New System.Windows.Forms.Button()
        Me.Button_Color5_SW = New System.Windows.Forms.Button()
        Me.Button_Color6_SW = New System.Windows.Forms.Button()
        Me.Button_Color7_SW = New System.Windows.Forms.Button()
        Me.Button_ColorMax_SW = New System.Windows.Forms.Button()
        Me.Button_ColorMin_SW = New System.Windows.Forms.Button()
        Me.TextBox_Unit_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_SW = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_SW = New VAt.ModifiedTextBox()
        Me.Button_Hozon = New System.Windows.Forms.Button()
        Me.Button_Toziru = New System.Windows.Forms.Button()
        Me.Button_HanreiHozon = New System.Windows.Forms.Button()
        Me.Button_HanreiSentaku = New System.Windows.Forms.Button()
        Me.TabControl_ColorSettings = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button_AutoColorScale_N = New System.Windows.Forms.Button()
        Me.TextBox_Unit_N = New VAt.ModifiedTextBox()
        Me.ComboBox_ConterLinePattern_N = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox_ColorScaleMax_N = New VAt.ModifiedTextBox()
        Me.Button_ColorBad_N = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_N = New System.Windows.Forms.PictureBox()
        Me.TextBox_ColorScale2_N = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_N = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_N = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_N = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_N = New VAt.ModifiedTextBox()
        Me.CheckBox_ConterLine_N = New System.Windows.Forms.CheckBox()
        Me.TextBox_ColorScale7_N = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_N = New VAt.ModifiedTextBox()
        Me.Button_Color1_N = New System.Windows.Forms.Button()
        Me.Button_Color2_N = New System.Windows.Forms.Button()
        Me.Button_Color3_N = New System.Windows.Forms.Button()
        Me.Button_Color4_N = New System.Windows.Forms.Button()
        Me.Button_Color5_N = New System.Windows.Forms.Button()
        Me.Button_Color6_N = New System.Windows.Forms.Button()
        Me.Button_Color7_N = New System.Windows.Forms.Button()
        Me.Button_ColorMax_N = New System.Windows.Forms.Button()
        Me.Button_ColorMin_N = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_E = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_E = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_E = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_E = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_E = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_E = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_E = New System.Windows.Forms.Button()
        Me.Button_Color2_E = New System.Windows.Forms.Button()
        Me.Button_Color3_E = New System.Windows.Forms.Button()
        Me.Button_Color4_E = New System.Windows.Forms.Button()
        Me.Button_Color5_E = New System.Windows.Forms.Button()
        Me.Button_Color6_E = New System.Windows.Forms.Button()
        Me.Button_Color7_E = New System.Windows.Forms.Button()
        Me.Button_ColorMax_E = New System.Windows.Forms.Button()
        Me.Button_ColorMin_E = New System.Windows.Forms.Button()
        Me.TextBox_Unit_E = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_E = New VAt.ModifiedTextBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_Mag = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_Mag = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_Mag = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_Mag = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_Mag = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_Mag = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_Mag = New System.Windows.Forms.Button()
        Me.Button_Color2_Mag = New System.Windows.Forms.Button()
        Me.Button_Color3_Mag = New System.Windows.Forms.Button()
        Me.Button_Color4_Mag = New System.Windows.Forms.Button()
        Me.Button_Color5_Mag = New System.Windows.Forms.Button()
        Me.Button_Color6_Mag = New System.Windows.Forms.Button()
        Me.Button_Color7_Mag = New System.Windows.Forms.Button()
        Me.Button_ColorMax_Mag = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Mag = New System.Windows.Forms.Button()
        Me.TextBox_Unit_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_Mag = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_Mag = New VAt.ModifiedTextBox()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_Vertical = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_Vertical = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_Vertical = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_Vertical = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_Vertical = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_Vertical = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color2_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color3_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color4_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color5_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color6_Vertical = New System.Windows.Forms.Button()
        Me.Button_Color7_Vertical = New System.Windows.Forms.Button()
        Me.Button_ColorMax_Vertical = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Vertical = New System.Windows.Forms.Button()
        Me.TextBox_Unit_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_Vertical = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_Vertical = New VAt.ModifiedTextBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_ERR = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_ERR = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_ERR = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_ERR = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_ERR = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_ERR = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_ERR = New System.Windows.Forms.Button()
        Me.Button_Color2_ERR = New System.Windows.Forms.Button()
        Me.Button_Color3_ERR = New System.Windows.Forms.Button()
        Me.Button_Color4_ERR = New System.Windows.Forms.Button()
        Me.Button_Color5_ERR = New System.Windows.Forms.Button()
        Me.Button_Color6_ERR = New System.Windows.Forms.Button()
        Me.Button_Color7_ERR = New System.Windows.Forms.Button()
        Me.Button_ColorMax_ERR = New System.Windows.Forms.Button()
        Me.Button_ColorMin_ERR = New System.Windows.Forms.Button()
        Me.TextBox_Unit_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_ERR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_ERR = New VAt.ModifiedTextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_PG = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_PG = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_PG = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_PG = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_PG = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_PG = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_PG = New System.Windows.Forms.Button()
        Me.Button_Color2_PG = New System.Windows.Forms.Button()
        Me.Button_Color3_PG = New System.Windows.Forms.Button()
        Me.Button_Color4_PG = New System.Windows.Forms.Button()
        Me.Button_Color5_PG = New System.Windows.Forms.Button()
        Me.Button_Color6_PG = New System.Windows.Forms.Button()
        Me.Button_Color7_PG = New System.Windows.Forms.Button()
        Me.Button_ColorMax_PG = New System.Windows.Forms.Button()
        Me.Button_ColorMin_PG = New System.Windows.Forms.Button()
        Me.TextBox_Unit_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_PG = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_PG = New VAt.ModifiedTextBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_COR = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_COR = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_COR = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_COR = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_COR = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_COR = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_COR = New System.Windows.Forms.Button()
        Me.Button_Color2_COR = New System.Windows.Forms.Button()
        Me.Button_Color3_COR = New System.Windows.Forms.Button()
        Me.Button_Color4_COR = New System.Windows.Forms.Button()
        Me.Button_Color5_COR = New System.Windows.Forms.Button()
        Me.Button_Color6_COR = New System.Windows.Forms.Button()
        Me.Button_Color7_COR = New System.Windows.Forms.Button()
        Me.Button_ColorMax_COR = New System.Windows.Forms.Button()
        Me.Button_ColorMin_COR = New System.Windows.Forms.Button()
        Me.TextBox_Unit_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_COR = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_COR = New VAt.ModifiedTextBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TextBox_ColorScale2_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale3_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale4_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale5_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale6_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale7_FLUX = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_FLUX = New System.Windows.Forms.Button()
        Me.ComboBox_ConterLinePattern_FLUX = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button_ColorBad_FLUX = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_FLUX = New System.Windows.Forms.PictureBox()
        Me.CheckBox_ConterLine_FLUX = New System.Windows.Forms.CheckBox()
        Me.Button_Color1_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color2_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color3_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color4_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color5_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color6_FLUX = New System.Windows.Forms.Button()
        Me.Button_Color7_FLUX = New System.Windows.Forms.Button()
        Me.Button_ColorMax_FLUX = New System.Windows.Forms.Button()
        Me.Button_ColorMin_FLUX = New System.Windows.Forms.Button()
        Me.TextBox_Unit_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScaleMax_FLUX = New VAt.ModifiedTextBox()
        Me.TextBox_ColorScale1_FLUX = New VAt.ModifiedTextBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.Button_DeleteConterLineSettings = New System.Windows.Forms.Button()
        Me.Button_SaveConterLineSettings = New System.Windows.Forms.Button()
        Me.NumericUpDown_ConterLineWidth7 = New VAt.ModifiedNumericUpDown()
        Me.ListBox_ConterLineSettings = New System.Windows.Forms.ListBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox_ConterLineCount = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Button_ConterLineColor7 = New System.Windows.Forms.Button()
        Me.Button_ConterLineColor6 = New System.Windows.Forms.Button()
        Me.Button_ConterLineColor5 = New System.Windows.Forms.Button()
        Me.Button_ConterLineColor4 = New System.Windows.Forms.Button()
        Me.Button_ConterLineColor3 = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Button_ConterLineColor2 = New System.Windows.Forms.Button()
        Me.Button_ConterLineColor1 = New System.Windows.Forms.Button()
        Me.NumericUpDown_ConterLineWidth6 = New VAt.ModifiedNumericUpDown()
        Me.NumericUpDown_ConterLineWidth5 = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ConterLineSettingsName = New VAt.ModifiedTextBox()
        Me.NumericUpDown_ConterLineWidth4 = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ConterLineScale1 = New VAt.ModifiedTextBox()
        Me.NumericUpDown_ConterLineWidth3 = New VAt.ModifiedNumericUpDown()
        Me.NumericUpDown_ConterLineWidth2 = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ConterLineScale2 = New VAt.ModifiedTextBox()
        Me.NumericUpDown_ConterLineWidth1 = New VAt.ModifiedNumericUpDown()
        Me.TextBox_ConterLineScale3 = New VAt.ModifiedTextBox()
        Me.TextBox_ConterLineScale7 = New VAt.ModifiedTextBox()
        Me.TextBox_ConterLineScale4 = New VAt.ModifiedTextBox()
        Me.TextBox_ConterLineScale6 = New VAt.ModifiedTextBox()
        Me.TextBox_ConterLineScale5 = New VAt.ModifiedTextBox()
        Me.Button_AutoColorScale_All = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_AutoCalcMaxDepth = New System.Windows.Forms.CheckBox()
        Me.TextBox_YJikuTitle = New VAt.ModifiedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_DisplayMaxDepth = New VAt.ModifiedTextBox()
        Me.CheckBox_DisplayYZero = New System.Windows.Forms.CheckBox()
        Me.TextBox_YScaleInterval = New VAt.ModifiedTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBox_YDecimalPlaces = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ComboBox_XSeriesFormat = New System.Windows.Forms.ComboBox()
        Me.ComboBox_XDecimalPlaces = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CheckBox_LRReverse = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GroupBox_LabelPositionFontSettings = New System.Windows.Forms.GroupBox()
        Me.Button_LabelPositionAdjustment_Right = New System.Windows.Forms.Button()
        Me.ComboBox_FontSize = New System.Windows.Forms.ComboBox()
        Me.ComboBox_FontType = New System.Windows.Forms.ComboBox()
        Me.Button_LabelPositionAdjustment_Left = New System.Windows.Forms.Button()
        Me.ComboBox_LabelPositionAdjustmentType = New System.Windows.Forms.ComboBox()
        Me.Button_LabelPositionAdjustment_Up = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button_LabelPositionReset = New System.Windows.Forms.Button()
        Me.Button_LabelPositionAdjustment_Down = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CheckBox_SideLobeByoga = New System.Windows.Forms.CheckBox()
        Me.CheckBox_BottomDeepPaint = New System.Windows.Forms.CheckBox()
        Me.Button_SideLobeLineColor = New System.Windows.Forms.Button()
        Me.Button_BottomLineColor = New System.Windows.Forms.Button()
        Me.CheckBox_SideLobeDeepCut = New System.Windows.Forms.CheckBox()
        Me.CheckBox_BottomLineByoga = New System.Windows.Forms.CheckBox()
        Me.Button_BottomPaintColor = New System.Windows.Forms.Button()
        Me.CheckBox_AirPaintColor = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SurfaceUnderCut = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SurfaceLineByoga = New System.Windows.Forms.CheckBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Button_AirPaintColor = New System.Windows.Forms.Button()
        Me.Button_ReadOuterFileWaterLine = New System.Windows.Forms.Button()
        Me.Button_SurfaceLineColor = New System.Windows.Forms.Button()
        Me.TabControl_SensorDirection = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.NumericUpDown_BottomLineWidth = New VAt.ModifiedNumericUpDown()
        Me.NumericUpDown_SideLobeLineWidth = New VAt.ModifiedNumericUpDown()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.NumericUpDown_SurfaceLineWidth = New VAt.ModifiedNumericUpDown()
        Me.TextBox_SurfaceUnderCut = New VAt.ModifiedTextBox()
        Me.TabPage5.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_ABT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_EI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_SW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl_ColorSettings.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_N, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_E, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_Mag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage13.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_Vertical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_ERR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_PG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_COR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12.SuspendLayout()
        CType(Me.PictureBox_ColorPattern_FLUX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage17.SuspendLayout()
        CType(Me.NumericUpDown_ConterLineWidth7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_ConterLineWidth1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox_LabelPositionFontSettings.SuspendLayout()
        Me.TabControl_SensorDirection.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.NumericUpDown_BottomLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_SideLobeLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        CType(Me.NumericUpDown_SurfaceLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button_AutoColorScale_ABT)
        Me.TabPage5.Controls.Add(Me.ComboBox_ConterLinePattern_ABT)
        Me.TabPage5.Controls.Add(Me.Label28)
        Me.TabPage5.Controls.Add(Me.Label29)
        Me.TabPage5.Controls.Add(Me.Button_ColorBad_ABT)
        Me.TabPage5.Controls.Add(Me.PictureBox_ColorPattern_ABT)
        Me.TabPage5.Controls.Add(Me.CheckBox_ConterLine_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color1_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color2_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color3_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color4_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color5_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color6_ABT)
        Me.TabPage5.Controls.Add(Me.Button_Color7_ABT)
        Me.TabPage5.Controls.Add(Me.Button_ColorMax_ABT)
        Me.TabPage5.Controls.Add(Me.Button_ColorMin_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_Unit_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScaleMax_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale2_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale3_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale4_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale5_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale6_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale7_ABT)
        Me.TabPage5.Controls.Add(Me.TextBox_ColorScale1_ABT)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button_AutoColorScale_ABT
        '
        resources.ApplyResources(Me.Button_AutoColorScale_ABT, "Button_AutoColorScale_ABT")
        Me.Button_AutoColorScale_ABT.Name = "Button_AutoColorScale_ABT"
        Me.Button_AutoColorScale_ABT.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_ABT
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_ABT, "ComboBox_ConterLinePattern_ABT")
        Me.ComboBox_ConterLinePattern_ABT.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_ABT.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_ABT.Items")})
        Me.ComboBox_ConterLinePattern_ABT.Name = "ComboBox_ConterLinePattern_ABT"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Button_ColorBad_ABT
        '
        Me.Button_ColorBad_ABT.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_ABT, "Button_ColorBad_ABT")
        Me.Button_ColorBad_ABT.Name = "Button_ColorBad_ABT"
        Me.Button_ColorBad_ABT.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_ABT
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_ABT, "PictureBox_ColorPattern_ABT")
        Me.PictureBox_ColorPattern_ABT.Name = "PictureBox_ColorPattern_ABT"
        Me.PictureBox_ColorPattern_ABT.TabStop = False
        '
        'CheckBox_ConterLine_ABT
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_ABT, "CheckBox_ConterLine_ABT")
        Me.CheckBox_ConterLine_ABT.Name = "CheckBox_ConterLine_ABT"
        Me.CheckBox_ConterLine_ABT.UseVisualStyleBackColor = True
        '
        'Button_Color1_ABT
        '
        Me.Button_Color1_ABT.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_ABT, "Button_Color1_ABT")
        Me.Button_Color1_ABT.Name = "Button_Color1_ABT"
        Me.Button_Color1_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color2_ABT
        '
        Me.Button_Color2_ABT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_ABT, "Button_Color2_ABT")
        Me.Button_Color2_ABT.Name = "Button_Color2_ABT"
        Me.Button_Color2_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color3_ABT
        '
        Me.Button_Color3_ABT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_ABT, "Button_Color3_ABT")
        Me.Button_Color3_ABT.Name = "Button_Color3_ABT"
        Me.Button_Color3_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color4_ABT
        '
        Me.Button_Color4_ABT.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_ABT, "Button_Color4_ABT")
        Me.Button_Color4_ABT.Name = "Button_Color4_ABT"
        Me.Button_Color4_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color5_ABT
        '
        Me.Button_Color5_ABT.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_ABT, "Button_Color5_ABT")
        Me.Button_Color5_ABT.Name = "Button_Color5_ABT"
        Me.Button_Color5_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color6_ABT
        '
        Me.Button_Color6_ABT.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_ABT, "Button_Color6_ABT")
        Me.Button_Color6_ABT.Name = "Button_Color6_ABT"
        Me.Button_Color6_ABT.UseVisualStyleBackColor = False
        '
        'Button_Color7_ABT
        '
        Me.Button_Color7_ABT.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_ABT, "Button_Color7_ABT")
        Me.Button_Color7_ABT.Name = "Button_Color7_ABT"
        Me.Button_Color7_ABT.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_ABT
        '
        Me.Button_ColorMax_ABT.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_ABT, "Button_ColorMax_ABT")
        Me.Button_ColorMax_ABT.Name = "Button_ColorMax_ABT"
        Me.Button_ColorMax_ABT.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_ABT
        '
        Me.Button_ColorMin_ABT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_ABT, "Button_ColorMin_ABT")
        Me.Button_ColorMin_ABT.Name = "Button_ColorMin_ABT"
        Me.Button_ColorMin_ABT.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_ABT
        '
        resources.ApplyResources(Me.TextBox_Unit_ABT, "TextBox_Unit_ABT")
        Me.TextBox_Unit_ABT.Name = "TextBox_Unit_ABT"
        '
        'TextBox_ColorScaleMax_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_ABT, "TextBox_ColorScaleMax_ABT")
        Me.TextBox_ColorScaleMax_ABT.Name = "TextBox_ColorScaleMax_ABT"
        '
        'TextBox_ColorScale2_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_ABT, "TextBox_ColorScale2_ABT")
        Me.TextBox_ColorScale2_ABT.Name = "TextBox_ColorScale2_ABT"
        '
        'TextBox_ColorScale3_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_ABT, "TextBox_ColorScale3_ABT")
        Me.TextBox_ColorScale3_ABT.Name = "TextBox_ColorScale3_ABT"
        '
        'TextBox_ColorScale4_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_ABT, "TextBox_ColorScale4_ABT")
        Me.TextBox_ColorScale4_ABT.Name = "TextBox_ColorScale4_ABT"
        '
        'TextBox_ColorScale5_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_ABT, "TextBox_ColorScale5_ABT")
        Me.TextBox_ColorScale5_ABT.Name = "TextBox_ColorScale5_ABT"
        '
        'TextBox_ColorScale6_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_ABT, "TextBox_ColorScale6_ABT")
        Me.TextBox_ColorScale6_ABT.Name = "TextBox_ColorScale6_ABT"
        '
        'TextBox_ColorScale7_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_ABT, "TextBox_ColorScale7_ABT")
        Me.TextBox_ColorScale7_ABT.Name = "TextBox_ColorScale7_ABT"
        '
        'TextBox_ColorScale1_ABT
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_ABT, "TextBox_ColorScale1_ABT")
        Me.TextBox_ColorScale1_ABT.Name = "TextBox_ColorScale1_ABT"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Button_AutoColorScale_EI)
        Me.TabPage4.Controls.Add(Me.ComboBox_ConterLinePattern_EI)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Button_ColorBad_EI)
        Me.TabPage4.Controls.Add(Me.PictureBox_ColorPattern_EI)
        Me.TabPage4.Controls.Add(Me.CheckBox_ConterLine_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color1_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color2_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color3_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color4_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color5_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color6_EI)
        Me.TabPage4.Controls.Add(Me.Button_Color7_EI)
        Me.TabPage4.Controls.Add(Me.Button_ColorMax_EI)
        Me.TabPage4.Controls.Add(Me.Button_ColorMin_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_Unit_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScaleMax_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale2_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale3_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale4_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale5_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale6_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale7_EI)
        Me.TabPage4.Controls.Add(Me.TextBox_ColorScale1_EI)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Button_AutoColorScale_EI
        '
        resources.ApplyResources(Me.Button_AutoColorScale_EI, "Button_AutoColorScale_EI")
        Me.Button_AutoColorScale_EI.Name = "Button_AutoColorScale_EI"
        Me.Button_AutoColorScale_EI.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_EI
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_EI, "ComboBox_ConterLinePattern_EI")
        Me.ComboBox_ConterLinePattern_EI.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_EI.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_EI.Items")})
        Me.ComboBox_ConterLinePattern_EI.Name = "ComboBox_ConterLinePattern_EI"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Button_ColorBad_EI
        '
        Me.Button_ColorBad_EI.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_EI, "Button_ColorBad_EI")
        Me.Button_ColorBad_EI.Name = "Button_ColorBad_EI"
        Me.Button_ColorBad_EI.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_EI
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_EI, "PictureBox_ColorPattern_EI")
        Me.PictureBox_ColorPattern_EI.Name = "PictureBox_ColorPattern_EI"
        Me.PictureBox_ColorPattern_EI.TabStop = False
        '
        'CheckBox_ConterLine_EI
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_EI, "CheckBox_ConterLine_EI")
        Me.CheckBox_ConterLine_EI.Name = "CheckBox_ConterLine_EI"
        Me.CheckBox_ConterLine_EI.UseVisualStyleBackColor = True
        '
        'Button_Color1_EI
        '
        Me.Button_Color1_EI.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_EI, "Button_Color1_EI")
        Me.Button_Color1_EI.Name = "Button_Color1_EI"
        Me.Button_Color1_EI.UseVisualStyleBackColor = False
        '
        'Button_Color2_EI
        '
        Me.Button_Color2_EI.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_EI, "Button_Color2_EI")
        Me.Button_Color2_EI.Name = "Button_Color2_EI"
        Me.Button_Color2_EI.UseVisualStyleBackColor = False
        '
        'Button_Color3_EI
        '
        Me.Button_Color3_EI.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_EI, "Button_Color3_EI")
        Me.Button_Color3_EI.Name = "Button_Color3_EI"
        Me.Button_Color3_EI.UseVisualStyleBackColor = False
        '
        'Button_Color4_EI
        '
        Me.Button_Color4_EI.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_EI, "Button_Color4_EI")
        Me.Button_Color4_EI.Name = "Button_Color4_EI"
        Me.Button_Color4_EI.UseVisualStyleBackColor = False
        '
        'Button_Color5_EI
        '
        Me.Button_Color5_EI.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_EI, "Button_Color5_EI")
        Me.Button_Color5_EI.Name = "Button_Color5_EI"
        Me.Button_Color5_EI.UseVisualStyleBackColor = False
        '
        'Button_Color6_EI
        '
        Me.Button_Color6_EI.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_EI, "Button_Color6_EI")
        Me.Button_Color6_EI.Name = "Button_Color6_EI"
        Me.Button_Color6_EI.UseVisualStyleBackColor = False
        '
        'Button_Color7_EI
        '
        Me.Button_Color7_EI.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_EI, "Button_Color7_EI")
        Me.Button_Color7_EI.Name = "Button_Color7_EI"
        Me.Button_Color7_EI.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_EI
        '
        Me.Button_ColorMax_EI.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_EI, "Button_ColorMax_EI")
        Me.Button_ColorMax_EI.Name = "Button_ColorMax_EI"
        Me.Button_ColorMax_EI.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_EI
        '
        Me.Button_ColorMin_EI.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_EI, "Button_ColorMin_EI")
        Me.Button_ColorMin_EI.Name = "Button_ColorMin_EI"
        Me.Button_ColorMin_EI.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_EI
        '
        resources.ApplyResources(Me.TextBox_Unit_EI, "TextBox_Unit_EI")
        Me.TextBox_Unit_EI.Name = "TextBox_Unit_EI"
        '
        'TextBox_ColorScaleMax_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_EI, "TextBox_ColorScaleMax_EI")
        Me.TextBox_ColorScaleMax_EI.Name = "TextBox_ColorScaleMax_EI"
        '
        'TextBox_ColorScale2_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_EI, "TextBox_ColorScale2_EI")
        Me.TextBox_ColorScale2_EI.Name = "TextBox_ColorScale2_EI"
        '
        'TextBox_ColorScale3_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_EI, "TextBox_ColorScale3_EI")
        Me.TextBox_ColorScale3_EI.Name = "TextBox_ColorScale3_EI"
        '
        'TextBox_ColorScale4_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_EI, "TextBox_ColorScale4_EI")
        Me.TextBox_ColorScale4_EI.Name = "TextBox_ColorScale4_EI"
        '
        'TextBox_ColorScale5_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_EI, "TextBox_ColorScale5_EI")
        Me.TextBox_ColorScale5_EI.Name = "TextBox_ColorScale5_EI"
        '
        'TextBox_ColorScale6_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_EI, "TextBox_ColorScale6_EI")
        Me.TextBox_ColorScale6_EI.Name = "TextBox_ColorScale6_EI"
        '
        'TextBox_ColorScale7_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_EI, "TextBox_ColorScale7_EI")
        Me.TextBox_ColorScale7_EI.Name = "TextBox_ColorScale7_EI"
        '
        'TextBox_ColorScale1_EI
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_EI, "TextBox_ColorScale1_EI")
        Me.TextBox_ColorScale1_EI.Name = "TextBox_ColorScale1_EI"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale2_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale3_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale4_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale5_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale6_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale7_SW)
        Me.TabPage3.Controls.Add(Me.Button_AutoColorScale_SW)
        Me.TabPage3.Controls.Add(Me.ComboBox_ConterLinePattern_SW)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Button_ColorBad_SW)
        Me.TabPage3.Controls.Add(Me.PictureBox_ColorPattern_SW)
        Me.TabPage3.Controls.Add(Me.CheckBox_ConterLine_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color1_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color2_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color3_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color4_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color5_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color6_SW)
        Me.TabPage3.Controls.Add(Me.Button_Color7_SW)
        Me.TabPage3.Controls.Add(Me.Button_ColorMax_SW)
        Me.TabPage3.Controls.Add(Me.Button_ColorMin_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_Unit_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScaleMax_SW)
        Me.TabPage3.Controls.Add(Me.TextBox_ColorScale1_SW)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_SW, "TextBox_ColorScale2_SW")
        Me.TextBox_ColorScale2_SW.Name = "TextBox_ColorScale2_SW"
        '
        'TextBox_ColorScale3_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_SW, "TextBox_ColorScale3_SW")
        Me.TextBox_ColorScale3_SW.Name = "TextBox_ColorScale3_SW"
        '
        'TextBox_ColorScale4_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_SW, "TextBox_ColorScale4_SW")
        Me.TextBox_ColorScale4_SW.Name = "TextBox_ColorScale4_SW"
        '
        'TextBox_ColorScale5_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_SW, "TextBox_ColorScale5_SW")
        Me.TextBox_ColorScale5_SW.Name = "TextBox_ColorScale5_SW"
        '
        'TextBox_ColorScale6_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_SW, "TextBox_ColorScale6_SW")
        Me.TextBox_ColorScale6_SW.Name = "TextBox_ColorScale6_SW"
        '
        'TextBox_ColorScale7_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_SW, "TextBox_ColorScale7_SW")
        Me.TextBox_ColorScale7_SW.Name = "TextBox_ColorScale7_SW"
        '
        'Button_AutoColorScale_SW
        '
        resources.ApplyResources(Me.Button_AutoColorScale_SW, "Button_AutoColorScale_SW")
        Me.Button_AutoColorScale_SW.Name = "Button_AutoColorScale_SW"
        Me.Button_AutoColorScale_SW.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_SW
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_SW, "ComboBox_ConterLinePattern_SW")
        Me.ComboBox_ConterLinePattern_SW.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_SW.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_SW.Items")})
        Me.ComboBox_ConterLinePattern_SW.Name = "ComboBox_ConterLinePattern_SW"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Button_ColorBad_SW
        '
        Me.Button_ColorBad_SW.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_SW, "Button_ColorBad_SW")
        Me.Button_ColorBad_SW.Name = "Button_ColorBad_SW"
        Me.Button_ColorBad_SW.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_SW
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_SW, "PictureBox_ColorPattern_SW")
        Me.PictureBox_ColorPattern_SW.Name = "PictureBox_ColorPattern_SW"
        Me.PictureBox_ColorPattern_SW.TabStop = False
        '
        'CheckBox_ConterLine_SW
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_SW, "CheckBox_ConterLine_SW")
        Me.CheckBox_ConterLine_SW.Name = "CheckBox_ConterLine_SW"
        Me.CheckBox_ConterLine_SW.UseVisualStyleBackColor = True
        '
        'Button_Color1_SW
        '
        Me.Button_Color1_SW.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_SW, "Button_Color1_SW")
        Me.Button_Color1_SW.Name = "Button_Color1_SW"
        Me.Button_Color1_SW.UseVisualStyleBackColor = False
        '
        'Button_Color2_SW
        '
        Me.Button_Color2_SW.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_SW, "Button_Color2_SW")
        Me.Button_Color2_SW.Name = "Button_Color2_SW"
        Me.Button_Color2_SW.UseVisualStyleBackColor = False
        '
        'Button_Color3_SW
        '
        Me.Button_Color3_SW.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_SW, "Button_Color3_SW")
        Me.Button_Color3_SW.Name = "Button_Color3_SW"
        Me.Button_Color3_SW.UseVisualStyleBackColor = False
        '
        'Button_Color4_SW
        '
        Me.Button_Color4_SW.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_SW, "Button_Color4_SW")
        Me.Button_Color4_SW.Name = "Button_Color4_SW"
        Me.Button_Color4_SW.UseVisualStyleBackColor = False
        '
        'Button_Color5_SW
        '
        Me.Button_Color5_SW.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_SW, "Button_Color5_SW")
        Me.Button_Color5_SW.Name = "Button_Color5_SW"
        Me.Button_Color5_SW.UseVisualStyleBackColor = False
        '
        'Button_Color6_SW
        '
        Me.Button_Color6_SW.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_SW, "Button_Color6_SW")
        Me.Button_Color6_SW.Name = "Button_Color6_SW"
        Me.Button_Color6_SW.UseVisualStyleBackColor = False
        '
        'Button_Color7_SW
        '
        Me.Button_Color7_SW.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_SW, "Button_Color7_SW")
        Me.Button_Color7_SW.Name = "Button_Color7_SW"
        Me.Button_Color7_SW.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_SW
        '
        Me.Button_ColorMax_SW.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_SW, "Button_ColorMax_SW")
        Me.Button_ColorMax_SW.Name = "Button_ColorMax_SW"
        Me.Button_ColorMax_SW.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_SW
        '
        Me.Button_ColorMin_SW.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_SW, "Button_ColorMin_SW")
        Me.Button_ColorMin_SW.Name = "Button_ColorMin_SW"
        Me.Button_ColorMin_SW.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_SW
        '
        resources.ApplyResources(Me.TextBox_Unit_SW, "TextBox_Unit_SW")
        Me.TextBox_Unit_SW.Name = "TextBox_Unit_SW"
        '
        'TextBox_ColorScaleMax_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_SW, "TextBox_ColorScaleMax_SW")
        Me.TextBox_ColorScaleMax_SW.Name = "TextBox_ColorScaleMax_SW"
        '
        'TextBox_ColorScale1_SW
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_SW, "TextBox_ColorScale1_SW")
        Me.TextBox_ColorScale1_SW.Name = "TextBox_ColorScale1_SW"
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
        'TabControl_ColorSettings
        '
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage1)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage2)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage10)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage3)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage13)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage9)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage7)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage8)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage4)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage5)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage12)
        Me.TabControl_ColorSettings.Controls.Add(Me.TabPage17)
        resources.ApplyResources(Me.TabControl_ColorSettings, "TabControl_ColorSettings")
        Me.TabControl_ColorSettings.Name = "TabControl_ColorSettings"
        Me.TabControl_ColorSettings.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button_AutoColorScale_N)
        Me.TabPage1.Controls.Add(Me.TextBox_Unit_N)
        Me.TabPage1.Controls.Add(Me.ComboBox_ConterLinePattern_N)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScaleMax_N)
        Me.TabPage1.Controls.Add(Me.Button_ColorBad_N)
        Me.TabPage1.Controls.Add(Me.PictureBox_ColorPattern_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale2_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale3_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale4_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale5_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale6_N)
        Me.TabPage1.Controls.Add(Me.CheckBox_ConterLine_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale7_N)
        Me.TabPage1.Controls.Add(Me.TextBox_ColorScale1_N)
        Me.TabPage1.Controls.Add(Me.Button_Color1_N)
        Me.TabPage1.Controls.Add(Me.Button_Color2_N)
        Me.TabPage1.Controls.Add(Me.Button_Color3_N)
        Me.TabPage1.Controls.Add(Me.Button_Color4_N)
        Me.TabPage1.Controls.Add(Me.Button_Color5_N)
        Me.TabPage1.Controls.Add(Me.Button_Color6_N)
        Me.TabPage1.Controls.Add(Me.Button_Color7_N)
        Me.TabPage1.Controls.Add(Me.Button_ColorMax_N)
        Me.TabPage1.Controls.Add(Me.Button_ColorMin_N)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button_AutoColorScale_N
        '
        resources.ApplyResources(Me.Button_AutoColorScale_N, "Button_AutoColorScale_N")
        Me.Button_AutoColorScale_N.Name = "Button_AutoColorScale_N"
        Me.Button_AutoColorScale_N.UseVisualStyleBackColor = True
        '
        'TextBox_Unit_N
        '
        resources.ApplyResources(Me.TextBox_Unit_N, "TextBox_Unit_N")
        Me.TextBox_Unit_N.Name = "TextBox_Unit_N"
        '
        'ComboBox_ConterLinePattern_N
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_N, "ComboBox_ConterLinePattern_N")
        Me.ComboBox_ConterLinePattern_N.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_N.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_N.Items")})
        Me.ComboBox_ConterLinePattern_N.Name = "ComboBox_ConterLinePattern_N"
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
        'TextBox_ColorScaleMax_N
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_N, "TextBox_ColorScaleMax_N")
        Me.TextBox_ColorScaleMax_N.Name = "TextBox_ColorScaleMax_N"
        '
        'Button_ColorBad_N
        '
        Me.Button_ColorBad_N.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_N, "Button_ColorBad_N")
        Me.Button_ColorBad_N.Name = "Button_ColorBad_N"
        Me.Button_ColorBad_N.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_N
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_N, "PictureBox_ColorPattern_N")
        Me.PictureBox_ColorPattern_N.Name = "PictureBox_ColorPattern_N"
        Me.PictureBox_ColorPattern_N.TabStop = False
        '
        'TextBox_ColorScale2_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_N, "TextBox_ColorScale2_N")
        Me.TextBox_ColorScale2_N.Name = "TextBox_ColorScale2_N"
        '
        'TextBox_ColorScale3_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_N, "TextBox_ColorScale3_N")
        Me.TextBox_ColorScale3_N.Name = "TextBox_ColorScale3_N"
        '
        'TextBox_ColorScale4_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_N, "TextBox_ColorScale4_N")
        Me.TextBox_ColorScale4_N.Name = "TextBox_ColorScale4_N"
        '
        'TextBox_ColorScale5_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_N, "TextBox_ColorScale5_N")
        Me.TextBox_ColorScale5_N.Name = "TextBox_ColorScale5_N"
        '
        'TextBox_ColorScale6_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_N, "TextBox_ColorScale6_N")
        Me.TextBox_ColorScale6_N.Name = "TextBox_ColorScale6_N"
        '
        'CheckBox_ConterLine_N
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_N, "CheckBox_ConterLine_N")
        Me.CheckBox_ConterLine_N.Name = "CheckBox_ConterLine_N"
        Me.CheckBox_ConterLine_N.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale7_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_N, "TextBox_ColorScale7_N")
        Me.TextBox_ColorScale7_N.Name = "TextBox_ColorScale7_N"
        '
        'TextBox_ColorScale1_N
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_N, "TextBox_ColorScale1_N")
        Me.TextBox_ColorScale1_N.Name = "TextBox_ColorScale1_N"
        '
        'Button_Color1_N
        '
        Me.Button_Color1_N.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_N, "Button_Color1_N")
        Me.Button_Color1_N.Name = "Button_Color1_N"
        Me.Button_Color1_N.UseVisualStyleBackColor = False
        '
        'Button_Color2_N
        '
        Me.Button_Color2_N.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_N, "Button_Color2_N")
        Me.Button_Color2_N.Name = "Button_Color2_N"
        Me.Button_Color2_N.UseVisualStyleBackColor = False
        '
        'Button_Color3_N
        '
        Me.Button_Color3_N.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_N, "Button_Color3_N")
        Me.Button_Color3_N.Name = "Button_Color3_N"
        Me.Button_Color3_N.UseVisualStyleBackColor = False
        '
        'Button_Color4_N
        '
        Me.Button_Color4_N.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_N, "Button_Color4_N")
        Me.Button_Color4_N.Name = "Button_Color4_N"
        Me.Button_Color4_N.UseVisualStyleBackColor = False
        '
        'Button_Color5_N
        '
        Me.Button_Color5_N.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_N, "Button_Color5_N")
        Me.Button_Color5_N.Name = "Button_Color5_N"
        Me.Button_Color5_N.UseVisualStyleBackColor = False
        '
        'Button_Color6_N
        '
        Me.Button_Color6_N.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_N, "Button_Color6_N")
        Me.Button_Color6_N.Name = "Button_Color6_N"
        Me.Button_Color6_N.UseVisualStyleBackColor = False
        '
        'Button_Color7_N
        '
        Me.Button_Color7_N.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_N, "Button_Color7_N")
        Me.Button_Color7_N.Name = "Button_Color7_N"
        Me.Button_Color7_N.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_N
        '
        Me.Button_ColorMax_N.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_N, "Button_ColorMax_N")
        Me.Button_ColorMax_N.Name = "Button_ColorMax_N"
        Me.Button_ColorMax_N.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_N
        '
        Me.Button_ColorMin_N.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_N, "Button_ColorMin_N")
        Me.Button_ColorMin_N.Name = "Button_ColorMin_N"
        Me.Button_ColorMin_N.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale2_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale3_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale4_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale5_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale6_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale7_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScale1_E)
        Me.TabPage2.Controls.Add(Me.Button_AutoColorScale_E)
        Me.TabPage2.Controls.Add(Me.ComboBox_ConterLinePattern_E)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Button_ColorBad_E)
        Me.TabPage2.Controls.Add(Me.PictureBox_ColorPattern_E)
        Me.TabPage2.Controls.Add(Me.CheckBox_ConterLine_E)
        Me.TabPage2.Controls.Add(Me.Button_Color1_E)
        Me.TabPage2.Controls.Add(Me.Button_Color2_E)
        Me.TabPage2.Controls.Add(Me.Button_Color3_E)
        Me.TabPage2.Controls.Add(Me.Button_Color4_E)
        Me.TabPage2.Controls.Add(Me.Button_Color5_E)
        Me.TabPage2.Controls.Add(Me.Button_Color6_E)
        Me.TabPage2.Controls.Add(Me.Button_Color7_E)
        Me.TabPage2.Controls.Add(Me.Button_ColorMax_E)
        Me.TabPage2.Controls.Add(Me.Button_ColorMin_E)
        Me.TabPage2.Controls.Add(Me.TextBox_Unit_E)
        Me.TabPage2.Controls.Add(Me.TextBox_ColorScaleMax_E)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_E, "TextBox_ColorScale2_E")
        Me.TextBox_ColorScale2_E.Name = "TextBox_ColorScale2_E"
        '
        'TextBox_ColorScale3_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_E, "TextBox_ColorScale3_E")
        Me.TextBox_ColorScale3_E.Name = "TextBox_ColorScale3_E"
        '
        'TextBox_ColorScale4_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_E, "TextBox_ColorScale4_E")
        Me.TextBox_ColorScale4_E.Name = "TextBox_ColorScale4_E"
        '
        'TextBox_ColorScale5_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_E, "TextBox_ColorScale5_E")
        Me.TextBox_ColorScale5_E.Name = "TextBox_ColorScale5_E"
        '
        'TextBox_ColorScale6_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_E, "TextBox_ColorScale6_E")
        Me.TextBox_ColorScale6_E.Name = "TextBox_ColorScale6_E"
        '
        'TextBox_ColorScale7_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_E, "TextBox_ColorScale7_E")
        Me.TextBox_ColorScale7_E.Name = "TextBox_ColorScale7_E"
        '
        'TextBox_ColorScale1_E
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_E, "TextBox_ColorScale1_E")
        Me.TextBox_ColorScale1_E.Name = "TextBox_ColorScale1_E"
        '
        'Button_AutoColorScale_E
        '
        resources.ApplyResources(Me.Button_AutoColorScale_E, "Button_AutoColorScale_E")
        Me.Button_AutoColorScale_E.Name = "Button_AutoColorScale_E"
        Me.Button_AutoColorScale_E.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_E
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_E, "ComboBox_ConterLinePattern_E")
        Me.ComboBox_ConterLinePattern_E.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_E.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_E.Items")})
        Me.ComboBox_ConterLinePattern_E.Name = "ComboBox_ConterLinePattern_E"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Button_ColorBad_E
        '
        Me.Button_ColorBad_E.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_E, "Button_ColorBad_E")
        Me.Button_ColorBad_E.Name = "Button_ColorBad_E"
        Me.Button_ColorBad_E.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_E
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_E, "PictureBox_ColorPattern_E")
        Me.PictureBox_ColorPattern_E.Name = "PictureBox_ColorPattern_E"
        Me.PictureBox_ColorPattern_E.TabStop = False
        '
        'CheckBox_ConterLine_E
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_E, "CheckBox_ConterLine_E")
        Me.CheckBox_ConterLine_E.Name = "CheckBox_ConterLine_E"
        Me.CheckBox_ConterLine_E.UseVisualStyleBackColor = True
        '
        'Button_Color1_E
        '
        Me.Button_Color1_E.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_E, "Button_Color1_E")
        Me.Button_Color1_E.Name = "Button_Color1_E"
        Me.Button_Color1_E.UseVisualStyleBackColor = False
        '
        'Button_Color2_E
        '
        Me.Button_Color2_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_E, "Button_Color2_E")
        Me.Button_Color2_E.Name = "Button_Color2_E"
        Me.Button_Color2_E.UseVisualStyleBackColor = False
        '
        'Button_Color3_E
        '
        Me.Button_Color3_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_E, "Button_Color3_E")
        Me.Button_Color3_E.Name = "Button_Color3_E"
        Me.Button_Color3_E.UseVisualStyleBackColor = False
        '
        'Button_Color4_E
        '
        Me.Button_Color4_E.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_E, "Button_Color4_E")
        Me.Button_Color4_E.Name = "Button_Color4_E"
        Me.Button_Color4_E.UseVisualStyleBackColor = False
        '
        'Button_Color5_E
        '
        Me.Button_Color5_E.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_E, "Button_Color5_E")
        Me.Button_Color5_E.Name = "Button_Color5_E"
        Me.Button_Color5_E.UseVisualStyleBackColor = False
        '
        'Button_Color6_E
        '
        Me.Button_Color6_E.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_E, "Button_Color6_E")
        Me.Button_Color6_E.Name = "Button_Color6_E"
        Me.Button_Color6_E.UseVisualStyleBackColor = False
        '
        'Button_Color7_E
        '
        Me.Button_Color7_E.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_E, "Button_Color7_E")
        Me.Button_Color7_E.Name = "Button_Color7_E"
        Me.Button_Color7_E.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_E
        '
        Me.Button_ColorMax_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_E, "Button_ColorMax_E")
        Me.Button_ColorMax_E.Name = "Button_ColorMax_E"
        Me.Button_ColorMax_E.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_E
        '
        Me.Button_ColorMin_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_E, "Button_ColorMin_E")
        Me.Button_ColorMin_E.Name = "Button_ColorMin_E"
        Me.Button_ColorMin_E.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_E
        '
        resources.ApplyResources(Me.TextBox_Unit_E, "TextBox_Unit_E")
        Me.TextBox_Unit_E.Name = "TextBox_Unit_E"
        '
        'TextBox_ColorScaleMax_E
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_E, "TextBox_ColorScaleMax_E")
        Me.TextBox_ColorScaleMax_E.Name = "TextBox_ColorScaleMax_E"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale2_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale3_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale4_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale5_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale6_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale7_Mag)
        Me.TabPage10.Controls.Add(Me.Button_AutoColorScale_Mag)
        Me.TabPage10.Controls.Add(Me.ComboBox_ConterLinePattern_Mag)
        Me.TabPage10.Controls.Add(Me.Label2)
        Me.TabPage10.Controls.Add(Me.Label3)
        Me.TabPage10.Controls.Add(Me.Button_ColorBad_Mag)
        Me.TabPage10.Controls.Add(Me.PictureBox_ColorPattern_Mag)
        Me.TabPage10.Controls.Add(Me.CheckBox_ConterLine_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color1_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color2_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color3_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color4_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color5_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color6_Mag)
        Me.TabPage10.Controls.Add(Me.Button_Color7_Mag)
        Me.TabPage10.Controls.Add(Me.Button_ColorMax_Mag)
        Me.TabPage10.Controls.Add(Me.Button_ColorMin_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_Unit_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScaleMax_Mag)
        Me.TabPage10.Controls.Add(Me.TextBox_ColorScale1_Mag)
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_Mag, "TextBox_ColorScale2_Mag")
        Me.TextBox_ColorScale2_Mag.Name = "TextBox_ColorScale2_Mag"
        '
        'TextBox_ColorScale3_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_Mag, "TextBox_ColorScale3_Mag")
        Me.TextBox_ColorScale3_Mag.Name = "TextBox_ColorScale3_Mag"
        '
        'TextBox_ColorScale4_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_Mag, "TextBox_ColorScale4_Mag")
        Me.TextBox_ColorScale4_Mag.Name = "TextBox_ColorScale4_Mag"
        '
        'TextBox_ColorScale5_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_Mag, "TextBox_ColorScale5_Mag")
        Me.TextBox_ColorScale5_Mag.Name = "TextBox_ColorScale5_Mag"
        '
        'TextBox_ColorScale6_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_Mag, "TextBox_ColorScale6_Mag")
        Me.TextBox_ColorScale6_Mag.Name = "TextBox_ColorScale6_Mag"
        '
        'TextBox_ColorScale7_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_Mag, "TextBox_ColorScale7_Mag")
        Me.TextBox_ColorScale7_Mag.Name = "TextBox_ColorScale7_Mag"
        '
        'Button_AutoColorScale_Mag
        '
        resources.ApplyResources(Me.Button_AutoColorScale_Mag, "Button_AutoColorScale_Mag")
        Me.Button_AutoColorScale_Mag.Name = "Button_AutoColorScale_Mag"
        Me.Button_AutoColorScale_Mag.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_Mag
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_Mag, "ComboBox_ConterLinePattern_Mag")
        Me.ComboBox_ConterLinePattern_Mag.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_Mag.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_Mag.Items")})
        Me.ComboBox_ConterLinePattern_Mag.Name = "ComboBox_ConterLinePattern_Mag"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Button_ColorBad_Mag
        '
        Me.Button_ColorBad_Mag.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_Mag, "Button_ColorBad_Mag")
        Me.Button_ColorBad_Mag.Name = "Button_ColorBad_Mag"
        Me.Button_ColorBad_Mag.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_Mag
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_Mag, "PictureBox_ColorPattern_Mag")
        Me.PictureBox_ColorPattern_Mag.Name = "PictureBox_ColorPattern_Mag"
        Me.PictureBox_ColorPattern_Mag.TabStop = False
        '
        'CheckBox_ConterLine_Mag
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_Mag, "CheckBox_ConterLine_Mag")
        Me.CheckBox_ConterLine_Mag.Name = "CheckBox_ConterLine_Mag"
        Me.CheckBox_ConterLine_Mag.UseVisualStyleBackColor = True
        '
        'Button_Color1_Mag
        '
        Me.Button_Color1_Mag.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_Mag, "Button_Color1_Mag")
        Me.Button_Color1_Mag.Name = "Button_Color1_Mag"
        Me.Button_Color1_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color2_Mag
        '
        Me.Button_Color2_Mag.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_Mag, "Button_Color2_Mag")
        Me.Button_Color2_Mag.Name = "Button_Color2_Mag"
        Me.Button_Color2_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color3_Mag
        '
        Me.Button_Color3_Mag.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Mag, "Button_Color3_Mag")
        Me.Button_Color3_Mag.Name = "Button_Color3_Mag"
        Me.Button_Color3_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color4_Mag
        '
        Me.Button_Color4_Mag.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_Mag, "Button_Color4_Mag")
        Me.Button_Color4_Mag.Name = "Button_Color4_Mag"
        Me.Button_Color4_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color5_Mag
        '
        Me.Button_Color5_Mag.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_Mag, "Button_Color5_Mag")
        Me.Button_Color5_Mag.Name = "Button_Color5_Mag"
        Me.Button_Color5_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color6_Mag
        '
        Me.Button_Color6_Mag.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_Mag, "Button_Color6_Mag")
        Me.Button_Color6_Mag.Name = "Button_Color6_Mag"
        Me.Button_Color6_Mag.UseVisualStyleBackColor = False
        '
        'Button_Color7_Mag
        '
        Me.Button_Color7_Mag.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_Mag, "Button_Color7_Mag")
        Me.Button_Color7_Mag.Name = "Button_Color7_Mag"
        Me.Button_Color7_Mag.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_Mag
        '
        Me.Button_ColorMax_Mag.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_Mag, "Button_ColorMax_Mag")
        Me.Button_ColorMax_Mag.Name = "Button_ColorMax_Mag"
        Me.Button_ColorMax_Mag.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_Mag
        '
        Me.Button_ColorMin_Mag.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_Mag, "Button_ColorMin_Mag")
        Me.Button_ColorMin_Mag.Name = "Button_ColorMin_Mag"
        Me.Button_ColorMin_Mag.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_Mag
        '
        resources.ApplyResources(Me.TextBox_Unit_Mag, "TextBox_Unit_Mag")
        Me.TextBox_Unit_Mag.Name = "TextBox_Unit_Mag"
        '
        'TextBox_ColorScaleMax_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_Mag, "TextBox_ColorScaleMax_Mag")
        Me.TextBox_ColorScaleMax_Mag.Name = "TextBox_ColorScaleMax_Mag"
        '
        'TextBox_ColorScale1_Mag
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_Mag, "TextBox_ColorScale1_Mag")
        Me.TextBox_ColorScale1_Mag.Name = "TextBox_ColorScale1_Mag"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale2_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale3_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale4_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale5_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale6_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale7_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_AutoColorScale_Vertical)
        Me.TabPage13.Controls.Add(Me.ComboBox_ConterLinePattern_Vertical)
        Me.TabPage13.Controls.Add(Me.Label51)
        Me.TabPage13.Controls.Add(Me.Label52)
        Me.TabPage13.Controls.Add(Me.Button_ColorBad_Vertical)
        Me.TabPage13.Controls.Add(Me.PictureBox_ColorPattern_Vertical)
        Me.TabPage13.Controls.Add(Me.CheckBox_ConterLine_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color1_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color2_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color3_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color4_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color5_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color6_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_Color7_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_ColorMax_Vertical)
        Me.TabPage13.Controls.Add(Me.Button_ColorMin_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_Unit_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScaleMax_Vertical)
        Me.TabPage13.Controls.Add(Me.TextBox_ColorScale1_Vertical)
        resources.ApplyResources(Me.TabPage13, "TabPage13")
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_Vertical, "TextBox_ColorScale2_Vertical")
        Me.TextBox_ColorScale2_Vertical.Name = "TextBox_ColorScale2_Vertical"
        '
        'TextBox_ColorScale3_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_Vertical, "TextBox_ColorScale3_Vertical")
        Me.TextBox_ColorScale3_Vertical.Name = "TextBox_ColorScale3_Vertical"
        '
        'TextBox_ColorScale4_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_Vertical, "TextBox_ColorScale4_Vertical")
        Me.TextBox_ColorScale4_Vertical.Name = "TextBox_ColorScale4_Vertical"
        '
        'TextBox_ColorScale5_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_Vertical, "TextBox_ColorScale5_Vertical")
        Me.TextBox_ColorScale5_Vertical.Name = "TextBox_ColorScale5_Vertical"
        '
        'TextBox_ColorScale6_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_Vertical, "TextBox_ColorScale6_Vertical")
        Me.TextBox_ColorScale6_Vertical.Name = "TextBox_ColorScale6_Vertical"
        '
        'TextBox_ColorScale7_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_Vertical, "TextBox_ColorScale7_Vertical")
        Me.TextBox_ColorScale7_Vertical.Name = "TextBox_ColorScale7_Vertical"
        '
        'Button_AutoColorScale_Vertical
        '
        resources.ApplyResources(Me.Button_AutoColorScale_Vertical, "Button_AutoColorScale_Vertical")
        Me.Button_AutoColorScale_Vertical.Name = "Button_AutoColorScale_Vertical"
        Me.Button_AutoColorScale_Vertical.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_Vertical
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_Vertical, "ComboBox_ConterLinePattern_Vertical")
        Me.ComboBox_ConterLinePattern_Vertical.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_Vertical.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_Vertical.Items")})
        Me.ComboBox_ConterLinePattern_Vertical.Name = "ComboBox_ConterLinePattern_Vertical"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'Button_ColorBad_Vertical
        '
        Me.Button_ColorBad_Vertical.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_Vertical, "Button_ColorBad_Vertical")
        Me.Button_ColorBad_Vertical.Name = "Button_ColorBad_Vertical"
        Me.Button_ColorBad_Vertical.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_Vertical
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_Vertical, "PictureBox_ColorPattern_Vertical")
        Me.PictureBox_ColorPattern_Vertical.Name = "PictureBox_ColorPattern_Vertical"
        Me.PictureBox_ColorPattern_Vertical.TabStop = False
        '
        'CheckBox_ConterLine_Vertical
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_Vertical, "CheckBox_ConterLine_Vertical")
        Me.CheckBox_ConterLine_Vertical.Name = "CheckBox_ConterLine_Vertical"
        Me.CheckBox_ConterLine_Vertical.UseVisualStyleBackColor = True
        '
        'Button_Color1_Vertical
        '
        Me.Button_Color1_Vertical.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_Vertical, "Button_Color1_Vertical")
        Me.Button_Color1_Vertical.Name = "Button_Color1_Vertical"
        Me.Button_Color1_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color2_Vertical
        '
        Me.Button_Color2_Vertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_Vertical, "Button_Color2_Vertical")
        Me.Button_Color2_Vertical.Name = "Button_Color2_Vertical"
        Me.Button_Color2_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color3_Vertical
        '
        Me.Button_Color3_Vertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Vertical, "Button_Color3_Vertical")
        Me.Button_Color3_Vertical.Name = "Button_Color3_Vertical"
        Me.Button_Color3_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color4_Vertical
        '
        Me.Button_Color4_Vertical.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_Vertical, "Button_Color4_Vertical")
        Me.Button_Color4_Vertical.Name = "Button_Color4_Vertical"
        Me.Button_Color4_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color5_Vertical
        '
        Me.Button_Color5_Vertical.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_Vertical, "Button_Color5_Vertical")
        Me.Button_Color5_Vertical.Name = "Button_Color5_Vertical"
        Me.Button_Color5_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color6_Vertical
        '
        Me.Button_Color6_Vertical.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_Vertical, "Button_Color6_Vertical")
        Me.Button_Color6_Vertical.Name = "Button_Color6_Vertical"
        Me.Button_Color6_Vertical.UseVisualStyleBackColor = False
        '
        'Button_Color7_Vertical
        '
        Me.Button_Color7_Vertical.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_Vertical, "Button_Color7_Vertical")
        Me.Button_Color7_Vertical.Name = "Button_Color7_Vertical"
        Me.Button_Color7_Vertical.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_Vertical
        '
        Me.Button_ColorMax_Vertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_Vertical, "Button_ColorMax_Vertical")
        Me.Button_ColorMax_Vertical.Name = "Button_ColorMax_Vertical"
        Me.Button_ColorMax_Vertical.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_Vertical
        '
        Me.Button_ColorMin_Vertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_Vertical, "Button_ColorMin_Vertical")
        Me.Button_ColorMin_Vertical.Name = "Button_ColorMin_Vertical"
        Me.Button_ColorMin_Vertical.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_Vertical
        '
        resources.ApplyResources(Me.TextBox_Unit_Vertical, "TextBox_Unit_Vertical")
        Me.TextBox_Unit_Vertical.Name = "TextBox_Unit_Vertical"
        '
        'TextBox_ColorScaleMax_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_Vertical, "TextBox_ColorScaleMax_Vertical")
        Me.TextBox_ColorScaleMax_Vertical.Name = "TextBox_ColorScaleMax_Vertical"
        '
        'TextBox_ColorScale1_Vertical
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_Vertical, "TextBox_ColorScale1_Vertical")
        Me.TextBox_ColorScale1_Vertical.Name = "TextBox_ColorScale1_Vertical"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale2_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale3_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale4_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale5_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale6_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale7_ERR)
        Me.TabPage9.Controls.Add(Me.Button_AutoColorScale_ERR)
        Me.TabPage9.Controls.Add(Me.ComboBox_ConterLinePattern_ERR)
        Me.TabPage9.Controls.Add(Me.Label26)
        Me.TabPage9.Controls.Add(Me.Label27)
        Me.TabPage9.Controls.Add(Me.Button_ColorBad_ERR)
        Me.TabPage9.Controls.Add(Me.PictureBox_ColorPattern_ERR)
        Me.TabPage9.Controls.Add(Me.CheckBox_ConterLine_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color1_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color2_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color3_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color4_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color5_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color6_ERR)
        Me.TabPage9.Controls.Add(Me.Button_Color7_ERR)
        Me.TabPage9.Controls.Add(Me.Button_ColorMax_ERR)
        Me.TabPage9.Controls.Add(Me.Button_ColorMin_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_Unit_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScaleMax_ERR)
        Me.TabPage9.Controls.Add(Me.TextBox_ColorScale1_ERR)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_ERR, "TextBox_ColorScale2_ERR")
        Me.TextBox_ColorScale2_ERR.Name = "TextBox_ColorScale2_ERR"
        '
        'TextBox_ColorScale3_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_ERR, "TextBox_ColorScale3_ERR")
        Me.TextBox_ColorScale3_ERR.Name = "TextBox_ColorScale3_ERR"
        '
        'TextBox_ColorScale4_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_ERR, "TextBox_ColorScale4_ERR")
        Me.TextBox_ColorScale4_ERR.Name = "TextBox_ColorScale4_ERR"
        '
        'TextBox_ColorScale5_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_ERR, "TextBox_ColorScale5_ERR")
        Me.TextBox_ColorScale5_ERR.Name = "TextBox_ColorScale5_ERR"
        '
        'TextBox_ColorScale6_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_ERR, "TextBox_ColorScale6_ERR")
        Me.TextBox_ColorScale6_ERR.Name = "TextBox_ColorScale6_ERR"
        '
        'TextBox_ColorScale7_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_ERR, "TextBox_ColorScale7_ERR")
        Me.TextBox_ColorScale7_ERR.Name = "TextBox_ColorScale7_ERR"
        '
        'Button_AutoColorScale_ERR
        '
        resources.ApplyResources(Me.Button_AutoColorScale_ERR, "Button_AutoColorScale_ERR")
        Me.Button_AutoColorScale_ERR.Name = "Button_AutoColorScale_ERR"
        Me.Button_AutoColorScale_ERR.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_ERR
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_ERR, "ComboBox_ConterLinePattern_ERR")
        Me.ComboBox_ConterLinePattern_ERR.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_ERR.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_ERR.Items")})
        Me.ComboBox_ConterLinePattern_ERR.Name = "ComboBox_ConterLinePattern_ERR"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Button_ColorBad_ERR
        '
        Me.Button_ColorBad_ERR.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_ERR, "Button_ColorBad_ERR")
        Me.Button_ColorBad_ERR.Name = "Button_ColorBad_ERR"
        Me.Button_ColorBad_ERR.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_ERR
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_ERR, "PictureBox_ColorPattern_ERR")
        Me.PictureBox_ColorPattern_ERR.Name = "PictureBox_ColorPattern_ERR"
        Me.PictureBox_ColorPattern_ERR.TabStop = False
        '
        'CheckBox_ConterLine_ERR
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_ERR, "CheckBox_ConterLine_ERR")
        Me.CheckBox_ConterLine_ERR.Name = "CheckBox_ConterLine_ERR"
        Me.CheckBox_ConterLine_ERR.UseVisualStyleBackColor = True
        '
        'Button_Color1_ERR
        '
        Me.Button_Color1_ERR.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_ERR, "Button_Color1_ERR")
        Me.Button_Color1_ERR.Name = "Button_Color1_ERR"
        Me.Button_Color1_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color2_ERR
        '
        Me.Button_Color2_ERR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_ERR, "Button_Color2_ERR")
        Me.Button_Color2_ERR.Name = "Button_Color2_ERR"
        Me.Button_Color2_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color3_ERR
        '
        Me.Button_Color3_ERR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_ERR, "Button_Color3_ERR")
        Me.Button_Color3_ERR.Name = "Button_Color3_ERR"
        Me.Button_Color3_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color4_ERR
        '
        Me.Button_Color4_ERR.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_ERR, "Button_Color4_ERR")
        Me.Button_Color4_ERR.Name = "Button_Color4_ERR"
        Me.Button_Color4_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color5_ERR
        '
        Me.Button_Color5_ERR.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_ERR, "Button_Color5_ERR")
        Me.Button_Color5_ERR.Name = "Button_Color5_ERR"
        Me.Button_Color5_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color6_ERR
        '
        Me.Button_Color6_ERR.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_ERR, "Button_Color6_ERR")
        Me.Button_Color6_ERR.Name = "Button_Color6_ERR"
        Me.Button_Color6_ERR.UseVisualStyleBackColor = False
        '
        'Button_Color7_ERR
        '
        Me.Button_Color7_ERR.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_ERR, "Button_Color7_ERR")
        Me.Button_Color7_ERR.Name = "Button_Color7_ERR"
        Me.Button_Color7_ERR.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_ERR
        '
        Me.Button_ColorMax_ERR.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_ERR, "Button_ColorMax_ERR")
        Me.Button_ColorMax_ERR.Name = "Button_ColorMax_ERR"
        Me.Button_ColorMax_ERR.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_ERR
        '
        Me.Button_ColorMin_ERR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_ERR, "Button_ColorMin_ERR")
        Me.Button_ColorMin_ERR.Name = "Button_ColorMin_ERR"
        Me.Button_ColorMin_ERR.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_ERR
        '
        resources.ApplyResources(Me.TextBox_Unit_ERR, "TextBox_Unit_ERR")
        Me.TextBox_Unit_ERR.Name = "TextBox_Unit_ERR"
        '
        'TextBox_ColorScaleMax_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_ERR, "TextBox_ColorScaleMax_ERR")
        Me.TextBox_ColorScaleMax_ERR.Name = "TextBox_ColorScaleMax_ERR"
        '
        'TextBox_ColorScale1_ERR
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_ERR, "TextBox_ColorScale1_ERR")
        Me.TextBox_ColorScale1_ERR.Name = "TextBox_ColorScale1_ERR"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale2_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale3_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale4_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale5_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale6_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale7_PG)
        Me.TabPage7.Controls.Add(Me.Button_AutoColorScale_PG)
        Me.TabPage7.Controls.Add(Me.ComboBox_ConterLinePattern_PG)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.Label23)
        Me.TabPage7.Controls.Add(Me.Button_ColorBad_PG)
        Me.TabPage7.Controls.Add(Me.PictureBox_ColorPattern_PG)
        Me.TabPage7.Controls.Add(Me.CheckBox_ConterLine_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color1_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color2_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color3_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color4_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color5_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color6_PG)
        Me.TabPage7.Controls.Add(Me.Button_Color7_PG)
        Me.TabPage7.Controls.Add(Me.Button_ColorMax_PG)
        Me.TabPage7.Controls.Add(Me.Button_ColorMin_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_Unit_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScaleMax_PG)
        Me.TabPage7.Controls.Add(Me.TextBox_ColorScale1_PG)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_PG, "TextBox_ColorScale2_PG")
        Me.TextBox_ColorScale2_PG.Name = "TextBox_ColorScale2_PG"
        '
        'TextBox_ColorScale3_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_PG, "TextBox_ColorScale3_PG")
        Me.TextBox_ColorScale3_PG.Name = "TextBox_ColorScale3_PG"
        '
        'TextBox_ColorScale4_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_PG, "TextBox_ColorScale4_PG")
        Me.TextBox_ColorScale4_PG.Name = "TextBox_ColorScale4_PG"
        '
        'TextBox_ColorScale5_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_PG, "TextBox_ColorScale5_PG")
        Me.TextBox_ColorScale5_PG.Name = "TextBox_ColorScale5_PG"
        '
        'TextBox_ColorScale6_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_PG, "TextBox_ColorScale6_PG")
        Me.TextBox_ColorScale6_PG.Name = "TextBox_ColorScale6_PG"
        '
        'TextBox_ColorScale7_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_PG, "TextBox_ColorScale7_PG")
        Me.TextBox_ColorScale7_PG.Name = "TextBox_ColorScale7_PG"
        '
        'Button_AutoColorScale_PG
        '
        resources.ApplyResources(Me.Button_AutoColorScale_PG, "Button_AutoColorScale_PG")
        Me.Button_AutoColorScale_PG.Name = "Button_AutoColorScale_PG"
        Me.Button_AutoColorScale_PG.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_PG
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_PG, "ComboBox_ConterLinePattern_PG")
        Me.ComboBox_ConterLinePattern_PG.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_PG.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_PG.Items")})
        Me.ComboBox_ConterLinePattern_PG.Name = "ComboBox_ConterLinePattern_PG"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Button_ColorBad_PG
        '
        Me.Button_ColorBad_PG.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_PG, "Button_ColorBad_PG")
        Me.Button_ColorBad_PG.Name = "Button_ColorBad_PG"
        Me.Button_ColorBad_PG.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_PG
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_PG, "PictureBox_ColorPattern_PG")
        Me.PictureBox_ColorPattern_PG.Name = "PictureBox_ColorPattern_PG"
        Me.PictureBox_ColorPattern_PG.TabStop = False
        '
        'CheckBox_ConterLine_PG
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_PG, "CheckBox_ConterLine_PG")
        Me.CheckBox_ConterLine_PG.Name = "CheckBox_ConterLine_PG"
        Me.CheckBox_ConterLine_PG.UseVisualStyleBackColor = True
        '
        'Button_Color1_PG
        '
        Me.Button_Color1_PG.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_PG, "Button_Color1_PG")
        Me.Button_Color1_PG.Name = "Button_Color1_PG"
        Me.Button_Color1_PG.UseVisualStyleBackColor = False
        '
        'Button_Color2_PG
        '
        Me.Button_Color2_PG.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_PG, "Button_Color2_PG")
        Me.Button_Color2_PG.Name = "Button_Color2_PG"
        Me.Button_Color2_PG.UseVisualStyleBackColor = False
        '
        'Button_Color3_PG
        '
        Me.Button_Color3_PG.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_PG, "Button_Color3_PG")
        Me.Button_Color3_PG.Name = "Button_Color3_PG"
        Me.Button_Color3_PG.UseVisualStyleBackColor = False
        '
        'Button_Color4_PG
        '
        Me.Button_Color4_PG.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_PG, "Button_Color4_PG")
        Me.Button_Color4_PG.Name = "Button_Color4_PG"
        Me.Button_Color4_PG.UseVisualStyleBackColor = False
        '
        'Button_Color5_PG
        '
        Me.Button_Color5_PG.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_PG, "Button_Color5_PG")
        Me.Button_Color5_PG.Name = "Button_Color5_PG"
        Me.Button_Color5_PG.UseVisualStyleBackColor = False
        '
        'Button_Color6_PG
        '
        Me.Button_Color6_PG.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_PG, "Button_Color6_PG")
        Me.Button_Color6_PG.Name = "Button_Color6_PG"
        Me.Button_Color6_PG.UseVisualStyleBackColor = False
        '
        'Button_Color7_PG
        '
        Me.Button_Color7_PG.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_PG, "Button_Color7_PG")
        Me.Button_Color7_PG.Name = "Button_Color7_PG"
        Me.Button_Color7_PG.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_PG
        '
        Me.Button_ColorMax_PG.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_PG, "Button_ColorMax_PG")
        Me.Button_ColorMax_PG.Name = "Button_ColorMax_PG"
        Me.Button_ColorMax_PG.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_PG
        '
        Me.Button_ColorMin_PG.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_PG, "Button_ColorMin_PG")
        Me.Button_ColorMin_PG.Name = "Button_ColorMin_PG"
        Me.Button_ColorMin_PG.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_PG
        '
        resources.ApplyResources(Me.TextBox_Unit_PG, "TextBox_Unit_PG")
        Me.TextBox_Unit_PG.Name = "TextBox_Unit_PG"
        '
        'TextBox_ColorScaleMax_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_PG, "TextBox_ColorScaleMax_PG")
        Me.TextBox_ColorScaleMax_PG.Name = "TextBox_ColorScaleMax_PG"
        '
        'TextBox_ColorScale1_PG
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_PG, "TextBox_ColorScale1_PG")
        Me.TextBox_ColorScale1_PG.Name = "TextBox_ColorScale1_PG"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale2_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale3_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale4_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale5_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale6_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale7_COR)
        Me.TabPage8.Controls.Add(Me.Button_AutoColorScale_COR)
        Me.TabPage8.Controls.Add(Me.ComboBox_ConterLinePattern_COR)
        Me.TabPage8.Controls.Add(Me.Label24)
        Me.TabPage8.Controls.Add(Me.Label25)
        Me.TabPage8.Controls.Add(Me.Button_ColorBad_COR)
        Me.TabPage8.Controls.Add(Me.PictureBox_ColorPattern_COR)
        Me.TabPage8.Controls.Add(Me.CheckBox_ConterLine_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color1_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color2_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color3_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color4_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color5_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color6_COR)
        Me.TabPage8.Controls.Add(Me.Button_Color7_COR)
        Me.TabPage8.Controls.Add(Me.Button_ColorMax_COR)
        Me.TabPage8.Controls.Add(Me.Button_ColorMin_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_Unit_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScaleMax_COR)
        Me.TabPage8.Controls.Add(Me.TextBox_ColorScale1_COR)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_COR, "TextBox_ColorScale2_COR")
        Me.TextBox_ColorScale2_COR.Name = "TextBox_ColorScale2_COR"
        '
        'TextBox_ColorScale3_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_COR, "TextBox_ColorScale3_COR")
        Me.TextBox_ColorScale3_COR.Name = "TextBox_ColorScale3_COR"
        '
        'TextBox_ColorScale4_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_COR, "TextBox_ColorScale4_COR")
        Me.TextBox_ColorScale4_COR.Name = "TextBox_ColorScale4_COR"
        '
        'TextBox_ColorScale5_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_COR, "TextBox_ColorScale5_COR")
        Me.TextBox_ColorScale5_COR.Name = "TextBox_ColorScale5_COR"
        '
        'TextBox_ColorScale6_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_COR, "TextBox_ColorScale6_COR")
        Me.TextBox_ColorScale6_COR.Name = "TextBox_ColorScale6_COR"
        '
        'TextBox_ColorScale7_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_COR, "TextBox_ColorScale7_COR")
        Me.TextBox_ColorScale7_COR.Name = "TextBox_ColorScale7_COR"
        '
        'Button_AutoColorScale_COR
        '
        resources.ApplyResources(Me.Button_AutoColorScale_COR, "Button_AutoColorScale_COR")
        Me.Button_AutoColorScale_COR.Name = "Button_AutoColorScale_COR"
        Me.Button_AutoColorScale_COR.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_COR
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_COR, "ComboBox_ConterLinePattern_COR")
        Me.ComboBox_ConterLinePattern_COR.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_COR.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_COR.Items")})
        Me.ComboBox_ConterLinePattern_COR.Name = "ComboBox_ConterLinePattern_COR"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Button_ColorBad_COR
        '
        Me.Button_ColorBad_COR.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_COR, "Button_ColorBad_COR")
        Me.Button_ColorBad_COR.Name = "Button_ColorBad_COR"
        Me.Button_ColorBad_COR.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_COR
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_COR, "PictureBox_ColorPattern_COR")
        Me.PictureBox_ColorPattern_COR.Name = "PictureBox_ColorPattern_COR"
        Me.PictureBox_ColorPattern_COR.TabStop = False
        '
        'CheckBox_ConterLine_COR
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_COR, "CheckBox_ConterLine_COR")
        Me.CheckBox_ConterLine_COR.Name = "CheckBox_ConterLine_COR"
        Me.CheckBox_ConterLine_COR.UseVisualStyleBackColor = True
        '
        'Button_Color1_COR
        '
        Me.Button_Color1_COR.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_COR, "Button_Color1_COR")
        Me.Button_Color1_COR.Name = "Button_Color1_COR"
        Me.Button_Color1_COR.UseVisualStyleBackColor = False
        '
        'Button_Color2_COR
        '
        Me.Button_Color2_COR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_COR, "Button_Color2_COR")
        Me.Button_Color2_COR.Name = "Button_Color2_COR"
        Me.Button_Color2_COR.UseVisualStyleBackColor = False
        '
        'Button_Color3_COR
        '
        Me.Button_Color3_COR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_COR, "Button_Color3_COR")
        Me.Button_Color3_COR.Name = "Button_Color3_COR"
        Me.Button_Color3_COR.UseVisualStyleBackColor = False
        '
        'Button_Color4_COR
        '
        Me.Button_Color4_COR.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_COR, "Button_Color4_COR")
        Me.Button_Color4_COR.Name = "Button_Color4_COR"
        Me.Button_Color4_COR.UseVisualStyleBackColor = False
        '
        'Button_Color5_COR
        '
        Me.Button_Color5_COR.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_COR, "Button_Color5_COR")
        Me.Button_Color5_COR.Name = "Button_Color5_COR"
        Me.Button_Color5_COR.UseVisualStyleBackColor = False
        '
        'Button_Color6_COR
        '
        Me.Button_Color6_COR.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_COR, "Button_Color6_COR")
        Me.Button_Color6_COR.Name = "Button_Color6_COR"
        Me.Button_Color6_COR.UseVisualStyleBackColor = False
        '
        'Button_Color7_COR
        '
        Me.Button_Color7_COR.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_COR, "Button_Color7_COR")
        Me.Button_Color7_COR.Name = "Button_Color7_COR"
        Me.Button_Color7_COR.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_COR
        '
        Me.Button_ColorMax_COR.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_COR, "Button_ColorMax_COR")
        Me.Button_ColorMax_COR.Name = "Button_ColorMax_COR"
        Me.Button_ColorMax_COR.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_COR
        '
        Me.Button_ColorMin_COR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_COR, "Button_ColorMin_COR")
        Me.Button_ColorMin_COR.Name = "Button_ColorMin_COR"
        Me.Button_ColorMin_COR.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_COR
        '
        resources.ApplyResources(Me.TextBox_Unit_COR, "TextBox_Unit_COR")
        Me.TextBox_Unit_COR.Name = "TextBox_Unit_COR"
        '
        'TextBox_ColorScaleMax_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_COR, "TextBox_ColorScaleMax_COR")
        Me.TextBox_ColorScaleMax_COR.Name = "TextBox_ColorScaleMax_COR"
        '
        'TextBox_ColorScale1_COR
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_COR, "TextBox_ColorScale1_COR")
        Me.TextBox_ColorScale1_COR.Name = "TextBox_ColorScale1_COR"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale2_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale3_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale4_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale5_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale6_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale7_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_AutoColorScale_FLUX)
        Me.TabPage12.Controls.Add(Me.ComboBox_ConterLinePattern_FLUX)
        Me.TabPage12.Controls.Add(Me.Label14)
        Me.TabPage12.Controls.Add(Me.Label15)
        Me.TabPage12.Controls.Add(Me.Button_ColorBad_FLUX)
        Me.TabPage12.Controls.Add(Me.PictureBox_ColorPattern_FLUX)
        Me.TabPage12.Controls.Add(Me.CheckBox_ConterLine_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color1_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color2_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color3_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color4_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color5_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color6_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_Color7_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_ColorMax_FLUX)
        Me.TabPage12.Controls.Add(Me.Button_ColorMin_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_Unit_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScaleMax_FLUX)
        Me.TabPage12.Controls.Add(Me.TextBox_ColorScale1_FLUX)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'TextBox_ColorScale2_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale2_FLUX, "TextBox_ColorScale2_FLUX")
        Me.TextBox_ColorScale2_FLUX.Name = "TextBox_ColorScale2_FLUX"
        '
        'TextBox_ColorScale3_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale3_FLUX, "TextBox_ColorScale3_FLUX")
        Me.TextBox_ColorScale3_FLUX.Name = "TextBox_ColorScale3_FLUX"
        '
        'TextBox_ColorScale4_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale4_FLUX, "TextBox_ColorScale4_FLUX")
        Me.TextBox_ColorScale4_FLUX.Name = "TextBox_ColorScale4_FLUX"
        '
        'TextBox_ColorScale5_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale5_FLUX, "TextBox_ColorScale5_FLUX")
        Me.TextBox_ColorScale5_FLUX.Name = "TextBox_ColorScale5_FLUX"
        '
        'TextBox_ColorScale6_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale6_FLUX, "TextBox_ColorScale6_FLUX")
        Me.TextBox_ColorScale6_FLUX.Name = "TextBox_ColorScale6_FLUX"
        '
        'TextBox_ColorScale7_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_FLUX, "TextBox_ColorScale7_FLUX")
        Me.TextBox_ColorScale7_FLUX.Name = "TextBox_ColorScale7_FLUX"
        '
        'Button_AutoColorScale_FLUX
        '
        resources.ApplyResources(Me.Button_AutoColorScale_FLUX, "Button_AutoColorScale_FLUX")
        Me.Button_AutoColorScale_FLUX.Name = "Button_AutoColorScale_FLUX"
        Me.Button_AutoColorScale_FLUX.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterLinePattern_FLUX
        '
        resources.ApplyResources(Me.ComboBox_ConterLinePattern_FLUX, "ComboBox_ConterLinePattern_FLUX")
        Me.ComboBox_ConterLinePattern_FLUX.FormattingEnabled = True
        Me.ComboBox_ConterLinePattern_FLUX.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLinePattern_FLUX.Items")})
        Me.ComboBox_ConterLinePattern_FLUX.Name = "ComboBox_ConterLinePattern_FLUX"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Button_ColorBad_FLUX
        '
        Me.Button_ColorBad_FLUX.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ColorBad_FLUX, "Button_ColorBad_FLUX")
        Me.Button_ColorBad_FLUX.Name = "Button_ColorBad_FLUX"
        Me.Button_ColorBad_FLUX.UseVisualStyleBackColor = False
        '
        'PictureBox_ColorPattern_FLUX
        '
        resources.ApplyResources(Me.PictureBox_ColorPattern_FLUX, "PictureBox_ColorPattern_FLUX")
        Me.PictureBox_ColorPattern_FLUX.Name = "PictureBox_ColorPattern_FLUX"
        Me.PictureBox_ColorPattern_FLUX.TabStop = False
        '
        'CheckBox_ConterLine_FLUX
        '
        resources.ApplyResources(Me.CheckBox_ConterLine_FLUX, "CheckBox_ConterLine_FLUX")
        Me.CheckBox_ConterLine_FLUX.Name = "CheckBox_ConterLine_FLUX"
        Me.CheckBox_ConterLine_FLUX.UseVisualStyleBackColor = True
        '
        'Button_Color1_FLUX
        '
        Me.Button_Color1_FLUX.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.Button_Color1_FLUX, "Button_Color1_FLUX")
        Me.Button_Color1_FLUX.Name = "Button_Color1_FLUX"
        Me.Button_Color1_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color2_FLUX
        '
        Me.Button_Color2_FLUX.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_FLUX, "Button_Color2_FLUX")
        Me.Button_Color2_FLUX.Name = "Button_Color2_FLUX"
        Me.Button_Color2_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color3_FLUX
        '
        Me.Button_Color3_FLUX.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_FLUX, "Button_Color3_FLUX")
        Me.Button_Color3_FLUX.Name = "Button_Color3_FLUX"
        Me.Button_Color3_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color4_FLUX
        '
        Me.Button_Color4_FLUX.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_Color4_FLUX, "Button_Color4_FLUX")
        Me.Button_Color4_FLUX.Name = "Button_Color4_FLUX"
        Me.Button_Color4_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color5_FLUX
        '
        Me.Button_Color5_FLUX.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_FLUX, "Button_Color5_FLUX")
        Me.Button_Color5_FLUX.Name = "Button_Color5_FLUX"
        Me.Button_Color5_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color6_FLUX
        '
        Me.Button_Color6_FLUX.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_FLUX, "Button_Color6_FLUX")
        Me.Button_Color6_FLUX.Name = "Button_Color6_FLUX"
        Me.Button_Color6_FLUX.UseVisualStyleBackColor = False
        '
        'Button_Color7_FLUX
        '
        Me.Button_Color7_FLUX.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_FLUX, "Button_Color7_FLUX")
        Me.Button_Color7_FLUX.Name = "Button_Color7_FLUX"
        Me.Button_Color7_FLUX.UseVisualStyleBackColor = False
        '
        'Button_ColorMax_FLUX
        '
        Me.Button_ColorMax_FLUX.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMax_FLUX, "Button_ColorMax_FLUX")
        Me.Button_ColorMax_FLUX.Name = "Button_ColorMax_FLUX"
        Me.Button_ColorMax_FLUX.UseVisualStyleBackColor = False
        '
        'Button_ColorMin_FLUX
        '
        Me.Button_ColorMin_FLUX.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button_ColorMin_FLUX, "Button_ColorMin_FLUX")
        Me.Button_ColorMin_FLUX.Name = "Button_ColorMin_FLUX"
        Me.Button_ColorMin_FLUX.UseVisualStyleBackColor = False
        '
        'TextBox_Unit_FLUX
        '
        resources.ApplyResources(Me.TextBox_Unit_FLUX, "TextBox_Unit_FLUX")
        Me.TextBox_Unit_FLUX.Name = "TextBox_Unit_FLUX"
        '
        'TextBox_ColorScaleMax_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScaleMax_FLUX, "TextBox_ColorScaleMax_FLUX")
        Me.TextBox_ColorScaleMax_FLUX.Name = "TextBox_ColorScaleMax_FLUX"
        '
        'TextBox_ColorScale1_FLUX
        '
        resources.ApplyResources(Me.TextBox_ColorScale1_FLUX, "TextBox_ColorScale1_FLUX")
        Me.TextBox_ColorScale1_FLUX.Name = "TextBox_ColorScale1_FLUX"
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.Button_DeleteConterLineSettings)
        Me.TabPage17.Controls.Add(Me.Button_SaveConterLineSettings)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth7)
        Me.TabPage17.Controls.Add(Me.ListBox_ConterLineSettings)
        Me.TabPage17.Controls.Add(Me.Label33)
        Me.TabPage17.Controls.Add(Me.ComboBox_ConterLineCount)
        Me.TabPage17.Controls.Add(Me.Label34)
        Me.TabPage17.Controls.Add(Me.Label35)
        Me.TabPage17.Controls.Add(Me.Label37)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor7)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor6)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor5)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor4)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor3)
        Me.TabPage17.Controls.Add(Me.Label36)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor2)
        Me.TabPage17.Controls.Add(Me.Button_ConterLineColor1)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth6)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth5)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineSettingsName)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth4)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale1)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth3)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth2)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale2)
        Me.TabPage17.Controls.Add(Me.NumericUpDown_ConterLineWidth1)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale3)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale7)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale4)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale6)
        Me.TabPage17.Controls.Add(Me.TextBox_ConterLineScale5)
        resources.ApplyResources(Me.TabPage17, "TabPage17")
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'Button_DeleteConterLineSettings
        '
        resources.ApplyResources(Me.Button_DeleteConterLineSettings, "Button_DeleteConterLineSettings")
        Me.Button_DeleteConterLineSettings.Name = "Button_DeleteConterLineSettings"
        Me.Button_DeleteConterLineSettings.UseVisualStyleBackColor = True
        '
        'Button_SaveConterLineSettings
        '
        resources.ApplyResources(Me.Button_SaveConterLineSettings, "Button_SaveConterLineSettings")
        Me.Button_SaveConterLineSettings.Name = "Button_SaveConterLineSettings"
        Me.Button_SaveConterLineSettings.UseVisualStyleBackColor = True
        '
        'NumericUpDown_ConterLineWidth7
        '
        Me.NumericUpDown_ConterLineWidth7.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth7.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth7, "NumericUpDown_ConterLineWidth7")
        Me.NumericUpDown_ConterLineWidth7.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth7.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth7.Name = "NumericUpDown_ConterLineWidth7"
        Me.NumericUpDown_ConterLineWidth7.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ListBox_ConterLineSettings
        '
        Me.ListBox_ConterLineSettings.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox_ConterLineSettings, "ListBox_ConterLineSettings")
        Me.ListBox_ConterLineSettings.Items.AddRange(New Object() {resources.GetString("ListBox_ConterLineSettings.Items")})
        Me.ListBox_ConterLineSettings.Name = "ListBox_ConterLineSettings"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'ComboBox_ConterLineCount
        '
        Me.ComboBox_ConterLineCount.FormattingEnabled = True
        Me.ComboBox_ConterLineCount.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterLineCount.Items"), resources.GetString("ComboBox_ConterLineCount.Items1"), resources.GetString("ComboBox_ConterLineCount.Items2"), resources.GetString("ComboBox_ConterLineCount.Items3"), resources.GetString("ComboBox_ConterLineCount.Items4"), resources.GetString("ComboBox_ConterLineCount.Items5"), resources.GetString("ComboBox_ConterLineCount.Items6"), resources.GetString("ComboBox_ConterLineCount.Items7")})
        resources.ApplyResources(Me.ComboBox_ConterLineCount, "ComboBox_ConterLineCount")
        Me.ComboBox_ConterLineCount.Name = "ComboBox_ConterLineCount"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Button_ConterLineColor7
        '
        Me.Button_ConterLineColor7.BackColor = System.Drawing.Color.Black
        Me.Button_ConterLineColor7.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor7, "Button_ConterLineColor7")
        Me.Button_ConterLineColor7.Name = "Button_ConterLineColor7"
        Me.Button_ConterLineColor7.UseVisualStyleBackColor = False
        '
        'Button_ConterLineColor6
        '
        Me.Button_ConterLineColor6.BackColor = System.Drawing.Color.Blue
        Me.Button_ConterLineColor6.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor6, "Button_ConterLineColor6")
        Me.Button_ConterLineColor6.Name = "Button_ConterLineColor6"
        Me.Button_ConterLineColor6.UseVisualStyleBackColor = False
        '
        'Button_ConterLineColor5
        '
        Me.Button_ConterLineColor5.BackColor = System.Drawing.Color.Red
        Me.Button_ConterLineColor5.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor5, "Button_ConterLineColor5")
        Me.Button_ConterLineColor5.Name = "Button_ConterLineColor5"
        Me.Button_ConterLineColor5.UseVisualStyleBackColor = False
        '
        'Button_ConterLineColor4
        '
        Me.Button_ConterLineColor4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button_ConterLineColor4.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor4, "Button_ConterLineColor4")
        Me.Button_ConterLineColor4.Name = "Button_ConterLineColor4"
        Me.Button_ConterLineColor4.UseVisualStyleBackColor = False
        '
        'Button_ConterLineColor3
        '
        Me.Button_ConterLineColor3.BackColor = System.Drawing.Color.Yellow
        Me.Button_ConterLineColor3.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor3, "Button_ConterLineColor3")
        Me.Button_ConterLineColor3.Name = "Button_ConterLineColor3"
        Me.Button_ConterLineColor3.UseVisualStyleBackColor = False
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Button_ConterLineColor2
        '
        Me.Button_ConterLineColor2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ConterLineColor2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_ConterLineColor2, "Button_ConterLineColor2")
        Me.Button_ConterLineColor2.Name = "Button_ConterLineColor2"
        Me.Button_ConterLineColor2.UseVisualStyleBackColor = False
        '
        'Button_ConterLineColor1
        '
        Me.Button_ConterLineColor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_ConterLineColor1.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button_ConterLineColor1, "Button_ConterLineColor1")
        Me.Button_ConterLineColor1.Name = "Button_ConterLineColor1"
        Me.Button_ConterLineColor1.UseVisualStyleBackColor = False
        '
        'NumericUpDown_ConterLineWidth6
        '
        Me.NumericUpDown_ConterLineWidth6.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth6.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth6, "NumericUpDown_ConterLineWidth6")
        Me.NumericUpDown_ConterLineWidth6.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth6.Name = "NumericUpDown_ConterLineWidth6"
        Me.NumericUpDown_ConterLineWidth6.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown_ConterLineWidth5
        '
        Me.NumericUpDown_ConterLineWidth5.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth5.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth5, "NumericUpDown_ConterLineWidth5")
        Me.NumericUpDown_ConterLineWidth5.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth5.Name = "NumericUpDown_ConterLineWidth5"
        Me.NumericUpDown_ConterLineWidth5.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ConterLineSettingsName
        '
        resources.ApplyResources(Me.TextBox_ConterLineSettingsName, "TextBox_ConterLineSettingsName")
        Me.TextBox_ConterLineSettingsName.Name = "TextBox_ConterLineSettingsName"
        '
        'NumericUpDown_ConterLineWidth4
        '
        Me.NumericUpDown_ConterLineWidth4.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth4.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth4, "NumericUpDown_ConterLineWidth4")
        Me.NumericUpDown_ConterLineWidth4.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth4.Name = "NumericUpDown_ConterLineWidth4"
        Me.NumericUpDown_ConterLineWidth4.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ConterLineScale1
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale1, "TextBox_ConterLineScale1")
        Me.TextBox_ConterLineScale1.Name = "TextBox_ConterLineScale1"
        '
        'NumericUpDown_ConterLineWidth3
        '
        Me.NumericUpDown_ConterLineWidth3.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth3.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth3, "NumericUpDown_ConterLineWidth3")
        Me.NumericUpDown_ConterLineWidth3.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth3.Name = "NumericUpDown_ConterLineWidth3"
        Me.NumericUpDown_ConterLineWidth3.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown_ConterLineWidth2
        '
        Me.NumericUpDown_ConterLineWidth2.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth2, "NumericUpDown_ConterLineWidth2")
        Me.NumericUpDown_ConterLineWidth2.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth2.Name = "NumericUpDown_ConterLineWidth2"
        Me.NumericUpDown_ConterLineWidth2.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ConterLineScale2
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale2, "TextBox_ConterLineScale2")
        Me.TextBox_ConterLineScale2.Name = "TextBox_ConterLineScale2"
        '
        'NumericUpDown_ConterLineWidth1
        '
        Me.NumericUpDown_ConterLineWidth1.DecimalPlaces = 2
        Me.NumericUpDown_ConterLineWidth1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.NumericUpDown_ConterLineWidth1, "NumericUpDown_ConterLineWidth1")
        Me.NumericUpDown_ConterLineWidth1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ConterLineWidth1.Name = "NumericUpDown_ConterLineWidth1"
        Me.NumericUpDown_ConterLineWidth1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox_ConterLineScale3
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale3, "TextBox_ConterLineScale3")
        Me.TextBox_ConterLineScale3.Name = "TextBox_ConterLineScale3"
        '
        'TextBox_ConterLineScale7
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale7, "TextBox_ConterLineScale7")
        Me.TextBox_ConterLineScale7.Name = "TextBox_ConterLineScale7"
        '
        'TextBox_ConterLineScale4
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale4, "TextBox_ConterLineScale4")
        Me.TextBox_ConterLineScale4.Name = "TextBox_ConterLineScale4"
        '
        'TextBox_ConterLineScale6
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale6, "TextBox_ConterLineScale6")
        Me.TextBox_ConterLineScale6.Name = "TextBox_ConterLineScale6"
        '
        'TextBox_ConterLineScale5
        '
        resources.ApplyResources(Me.TextBox_ConterLineScale5, "TextBox_ConterLineScale5")
        Me.TextBox_ConterLineScale5.Name = "TextBox_ConterLineScale5"
        '
        'Button_AutoColorScale_All
        '
        resources.ApplyResources(Me.Button_AutoColorScale_All, "Button_AutoColorScale_All")
        Me.Button_AutoColorScale_All.Name = "Button_AutoColorScale_All"
        Me.Button_AutoColorScale_All.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.CheckBox_AutoCalcMaxDepth)
        Me.GroupBox5.Controls.Add(Me.TextBox_YJikuTitle)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.TextBox_DisplayMaxDepth)
        Me.GroupBox5.Controls.Add(Me.CheckBox_DisplayYZero)
        Me.GroupBox5.Controls.Add(Me.TextBox_YScaleInterval)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.ComboBox_YDecimalPlaces)
        Me.GroupBox5.Controls.Add(Me.Label50)
        Me.GroupBox5.Controls.Add(Me.Label48)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'CheckBox_AutoCalcMaxDepth
        '
        resources.ApplyResources(Me.CheckBox_AutoCalcMaxDepth, "CheckBox_AutoCalcMaxDepth")
        Me.CheckBox_AutoCalcMaxDepth.Name = "CheckBox_AutoCalcMaxDepth"
        Me.CheckBox_AutoCalcMaxDepth.UseVisualStyleBackColor = True
        '
        'TextBox_YJikuTitle
        '
        resources.ApplyResources(Me.TextBox_YJikuTitle, "TextBox_YJikuTitle")
        Me.TextBox_YJikuTitle.Name = "TextBox_YJikuTitle"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox_DisplayMaxDepth
        '
        resources.ApplyResources(Me.TextBox_DisplayMaxDepth, "TextBox_DisplayMaxDepth")
        Me.TextBox_DisplayMaxDepth.Name = "TextBox_DisplayMaxDepth"
        '
        'CheckBox_DisplayYZero
        '
        resources.ApplyResources(Me.CheckBox_DisplayYZero, "CheckBox_DisplayYZero")
        Me.CheckBox_DisplayYZero.Name = "CheckBox_DisplayYZero"
        Me.CheckBox_DisplayYZero.UseVisualStyleBackColor = True
        '
        'TextBox_YScaleInterval
        '
        resources.ApplyResources(Me.TextBox_YScaleInterval, "TextBox_YScaleInterval")
        Me.TextBox_YScaleInterval.Name = "TextBox_YScaleInterval"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ComboBox_YDecimalPlaces
        '
        Me.ComboBox_YDecimalPlaces.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox_YDecimalPlaces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_YDecimalPlaces.FormattingEnabled = True
        Me.ComboBox_YDecimalPlaces.Items.AddRange(New Object() {resources.GetString("ComboBox_YDecimalPlaces.Items"), resources.GetString("ComboBox_YDecimalPlaces.Items1"), resources.GetString("ComboBox_YDecimalPlaces.Items2")})
        resources.ApplyResources(Me.ComboBox_YDecimalPlaces, "ComboBox_YDecimalPlaces")
        Me.ComboBox_YDecimalPlaces.Name = "ComboBox_YDecimalPlaces"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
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
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.ComboBox_XSeriesFormat)
        Me.GroupBox6.Controls.Add(Me.ComboBox_XDecimalPlaces)
        Me.GroupBox6.Controls.Add(Me.Label30)
        Me.GroupBox6.Controls.Add(Me.CheckBox_LRReverse)
        Me.GroupBox6.Controls.Add(Me.Label53)
        Me.GroupBox6.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'ComboBox_XSeriesFormat
        '
        Me.ComboBox_XSeriesFormat.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_XSeriesFormat, "ComboBox_XSeriesFormat")
        Me.ComboBox_XSeriesFormat.Name = "ComboBox_XSeriesFormat"
        '
        'ComboBox_XDecimalPlaces
        '
        Me.ComboBox_XDecimalPlaces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_XDecimalPlaces.FormattingEnabled = True
        Me.ComboBox_XDecimalPlaces.Items.AddRange(New Object() {resources.GetString("ComboBox_XDecimalPlaces.Items"), resources.GetString("ComboBox_XDecimalPlaces.Items1"), resources.GetString("ComboBox_XDecimalPlaces.Items2")})
        resources.ApplyResources(Me.ComboBox_XDecimalPlaces, "ComboBox_XDecimalPlaces")
        Me.ComboBox_XDecimalPlaces.Name = "ComboBox_XDecimalPlaces"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'CheckBox_LRReverse
        '
        resources.ApplyResources(Me.CheckBox_LRReverse, "CheckBox_LRReverse")
        Me.CheckBox_LRReverse.Name = "CheckBox_LRReverse"
        Me.CheckBox_LRReverse.UseVisualStyleBackColor = True
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Name = "Label53"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Name = "Label32"
        '
        'GroupBox_LabelPositionFontSettings
        '
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Button_LabelPositionAdjustment_Right)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.ComboBox_FontSize)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.ComboBox_FontType)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Button_LabelPositionAdjustment_Left)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.ComboBox_LabelPositionAdjustmentType)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Button_LabelPositionAdjustment_Up)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Label11)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Button_LabelPositionReset)
        Me.GroupBox_LabelPositionFontSettings.Controls.Add(Me.Button_LabelPositionAdjustment_Down)
        resources.ApplyResources(Me.GroupBox_LabelPositionFontSettings, "GroupBox_LabelPositionFontSettings")
        Me.GroupBox_LabelPositionFontSettings.Name = "GroupBox_LabelPositionFontSettings"
        Me.GroupBox_LabelPositionFontSettings.TabStop = False
        '
        'Button_LabelPositionAdjustment_Right
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Right, "Button_LabelPositionAdjustment_Right")
        Me.Button_LabelPositionAdjustment_Right.Name = "Button_LabelPositionAdjustment_Right"
        Me.Button_LabelPositionAdjustment_Right.UseVisualStyleBackColor = True
        '
        'ComboBox_FontSize
        '
        Me.ComboBox_FontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_FontSize.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_FontSize, "ComboBox_FontSize")
        Me.ComboBox_FontSize.Name = "ComboBox_FontSize"
        '
        'ComboBox_FontType
        '
        Me.ComboBox_FontType.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_FontType, "ComboBox_FontType")
        Me.ComboBox_FontType.Name = "ComboBox_FontType"
        '
        'Button_LabelPositionAdjustment_Left
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Left, "Button_LabelPositionAdjustment_Left")
        Me.Button_LabelPositionAdjustment_Left.Name = "Button_LabelPositionAdjustment_Left"
        Me.Button_LabelPositionAdjustment_Left.UseVisualStyleBackColor = True
        '
        'ComboBox_LabelPositionAdjustmentType
        '
        Me.ComboBox_LabelPositionAdjustmentType.FormattingEnabled = True
        Me.ComboBox_LabelPositionAdjustmentType.Items.AddRange(New Object() {resources.GetString("ComboBox_LabelPositionAdjustmentType.Items"), resources.GetString("ComboBox_LabelPositionAdjustmentType.Items1"), resources.GetString("ComboBox_LabelPositionAdjustmentType.Items2"), resources.GetString("ComboBox_LabelPositionAdjustmentType.Items3"), resources.GetString("ComboBox_LabelPositionAdjustmentType.Items4"), resources.GetString("ComboBox_LabelPositionAdjustmentType.Items5")})
        resources.ApplyResources(Me.ComboBox_LabelPositionAdjustmentType, "ComboBox_LabelPositionAdjustmentType")
        Me.ComboBox_LabelPositionAdjustmentType.Name = "ComboBox_LabelPositionAdjustmentType"
        '
        'Button_LabelPositionAdjustment_Up
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Up, "Button_LabelPositionAdjustment_Up")
        Me.Button_LabelPositionAdjustment_Up.Name = "Button_LabelPositionAdjustment_Up"
        Me.Button_LabelPositionAdjustment_Up.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Button_LabelPositionReset
        '
        resources.ApplyResources(Me.Button_LabelPositionReset, "Button_LabelPositionReset")
        Me.Button_LabelPositionReset.Name = "Button_LabelPositionReset"
        Me.Button_LabelPositionReset.UseVisualStyleBackColor = True
        '
        'Button_LabelPositionAdjustment_Down
        '
        resources.ApplyResources(Me.Button_LabelPositionAdjustment_Down, "Button_LabelPositionAdjustment_Down")
        Me.Button_LabelPositionAdjustment_Down.Name = "Button_LabelPositionAdjustment_Down"
        Me.Button_LabelPositionAdjustment_Down.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'CheckBox_SideLobeByoga
        '
        resources.ApplyResources(Me.CheckBox_SideLobeByoga, "CheckBox_SideLobeByoga")
        Me.CheckBox_SideLobeByoga.Checked = True
        Me.CheckBox_SideLobeByoga.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SideLobeByoga.Name = "CheckBox_SideLobeByoga"
        Me.CheckBox_SideLobeByoga.UseVisualStyleBackColor = True
        '
        'CheckBox_BottomDeepPaint
        '
        resources.ApplyResources(Me.CheckBox_BottomDeepPaint, "CheckBox_BottomDeepPaint")
        Me.CheckBox_BottomDeepPaint.Checked = True
        Me.CheckBox_BottomDeepPaint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_BottomDeepPaint.Name = "CheckBox_BottomDeepPaint"
        Me.CheckBox_BottomDeepPaint.UseVisualStyleBackColor = True
        '
        'Button_SideLobeLineColor
        '
        Me.Button_SideLobeLineColor.BackColor = System.Drawing.Color.Gray
        Me.Button_SideLobeLineColor.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_SideLobeLineColor, "Button_SideLobeLineColor")
        Me.Button_SideLobeLineColor.Name = "Button_SideLobeLineColor"
        Me.Button_SideLobeLineColor.UseVisualStyleBackColor = False
        '
        'Button_BottomLineColor
        '
        Me.Button_BottomLineColor.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Button_BottomLineColor.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_BottomLineColor, "Button_BottomLineColor")
        Me.Button_BottomLineColor.Name = "Button_BottomLineColor"
        Me.Button_BottomLineColor.UseVisualStyleBackColor = False
        '
        'CheckBox_SideLobeDeepCut
        '
        resources.ApplyResources(Me.CheckBox_SideLobeDeepCut, "CheckBox_SideLobeDeepCut")
        Me.CheckBox_SideLobeDeepCut.Name = "CheckBox_SideLobeDeepCut"
        Me.CheckBox_SideLobeDeepCut.UseVisualStyleBackColor = True
        '
        'CheckBox_BottomLineByoga
        '
        resources.ApplyResources(Me.CheckBox_BottomLineByoga, "CheckBox_BottomLineByoga")
        Me.CheckBox_BottomLineByoga.Checked = True
        Me.CheckBox_BottomLineByoga.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_BottomLineByoga.Name = "CheckBox_BottomLineByoga"
        Me.CheckBox_BottomLineByoga.UseVisualStyleBackColor = True
        '
        'Button_BottomPaintColor
        '
        Me.Button_BottomPaintColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button_BottomPaintColor.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_BottomPaintColor, "Button_BottomPaintColor")
        Me.Button_BottomPaintColor.Name = "Button_BottomPaintColor"
        Me.Button_BottomPaintColor.UseVisualStyleBackColor = False
        '
        'CheckBox_AirPaintColor
        '
        resources.ApplyResources(Me.CheckBox_AirPaintColor, "CheckBox_AirPaintColor")
        Me.CheckBox_AirPaintColor.Checked = True
        Me.CheckBox_AirPaintColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_AirPaintColor.Name = "CheckBox_AirPaintColor"
        Me.CheckBox_AirPaintColor.UseVisualStyleBackColor = True
        '
        'CheckBox_SurfaceUnderCut
        '
        resources.ApplyResources(Me.CheckBox_SurfaceUnderCut, "CheckBox_SurfaceUnderCut")
        Me.CheckBox_SurfaceUnderCut.Checked = True
        Me.CheckBox_SurfaceUnderCut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SurfaceUnderCut.Name = "CheckBox_SurfaceUnderCut"
        Me.CheckBox_SurfaceUnderCut.UseVisualStyleBackColor = True
        '
        'CheckBox_SurfaceLineByoga
        '
        resources.ApplyResources(Me.CheckBox_SurfaceLineByoga, "CheckBox_SurfaceLineByoga")
        Me.CheckBox_SurfaceLineByoga.Checked = True
        Me.CheckBox_SurfaceLineByoga.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SurfaceLineByoga.Name = "CheckBox_SurfaceLineByoga"
        Me.CheckBox_SurfaceLineByoga.UseVisualStyleBackColor = True
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'Button_AirPaintColor
        '
        Me.Button_AirPaintColor.BackColor = System.Drawing.Color.White
        Me.Button_AirPaintColor.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_AirPaintColor, "Button_AirPaintColor")
        Me.Button_AirPaintColor.Name = "Button_AirPaintColor"
        Me.Button_AirPaintColor.UseVisualStyleBackColor = False
        '
        'Button_ReadOuterFileWaterLine
        '
        resources.ApplyResources(Me.Button_ReadOuterFileWaterLine, "Button_ReadOuterFileWaterLine")
        Me.Button_ReadOuterFileWaterLine.Name = "Button_ReadOuterFileWaterLine"
        Me.Button_ReadOuterFileWaterLine.UseVisualStyleBackColor = True
        '
        'Button_SurfaceLineColor
        '
        Me.Button_SurfaceLineColor.BackColor = System.Drawing.Color.Aqua
        Me.Button_SurfaceLineColor.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.Button_SurfaceLineColor, "Button_SurfaceLineColor")
        Me.Button_SurfaceLineColor.Name = "Button_SurfaceLineColor"
        Me.Button_SurfaceLineColor.UseVisualStyleBackColor = False
        '
        'TabControl_SensorDirection
        '
        Me.TabControl_SensorDirection.Controls.Add(Me.TabPage6)
        Me.TabControl_SensorDirection.Controls.Add(Me.TabPage11)
        resources.ApplyResources(Me.TabControl_SensorDirection, "TabControl_SensorDirection")
        Me.TabControl_SensorDirection.Name = "TabControl_SensorDirection"
        Me.TabControl_SensorDirection.SelectedIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Transparent
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.CheckBox_SideLobeByoga)
        Me.TabPage6.Controls.Add(Me.Label13)
        Me.TabPage6.Controls.Add(Me.CheckBox_BottomLineByoga)
        Me.TabPage6.Controls.Add(Me.Button_SideLobeLineColor)
        Me.TabPage6.Controls.Add(Me.Button_BottomLineColor)
        Me.TabPage6.Controls.Add(Me.CheckBox_SideLobeDeepCut)
        Me.TabPage6.Controls.Add(Me.CheckBox_BottomDeepPaint)
        Me.TabPage6.Controls.Add(Me.NumericUpDown_BottomLineWidth)
        Me.TabPage6.Controls.Add(Me.NumericUpDown_SideLobeLineWidth)
        Me.TabPage6.Controls.Add(Me.Button_BottomPaintColor)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'NumericUpDown_BottomLineWidth
        '
        resources.ApplyResources(Me.NumericUpDown_BottomLineWidth, "NumericUpDown_BottomLineWidth")
        Me.NumericUpDown_BottomLineWidth.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_BottomLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_BottomLineWidth.Name = "NumericUpDown_BottomLineWidth"
        Me.NumericUpDown_BottomLineWidth.Value = New Decimal(New Integer() {125, 0, 0, 131072})
        '
        'NumericUpDown_SideLobeLineWidth
        '
        resources.ApplyResources(Me.NumericUpDown_SideLobeLineWidth, "NumericUpDown_SideLobeLineWidth")
        Me.NumericUpDown_SideLobeLineWidth.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_SideLobeLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_SideLobeLineWidth.Name = "NumericUpDown_SideLobeLineWidth"
        Me.NumericUpDown_SideLobeLineWidth.Value = New Decimal(New Integer() {125, 0, 0, 131072})
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.Transparent
        Me.TabPage11.Controls.Add(Me.CheckBox_AirPaintColor)
        Me.TabPage11.Controls.Add(Me.CheckBox_SurfaceUnderCut)
        Me.TabPage11.Controls.Add(Me.CheckBox_SurfaceLineByoga)
        Me.TabPage11.Controls.Add(Me.Button_SurfaceLineColor)
        Me.TabPage11.Controls.Add(Me.Label59)
        Me.TabPage11.Controls.Add(Me.Button_ReadOuterFileWaterLine)
        Me.TabPage11.Controls.Add(Me.Label57)
        Me.TabPage11.Controls.Add(Me.Button_AirPaintColor)
        Me.TabPage11.Controls.Add(Me.NumericUpDown_SurfaceLineWidth)
        Me.TabPage11.Controls.Add(Me.TextBox_SurfaceUnderCut)
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        '
        'NumericUpDown_SurfaceLineWidth
        '
        resources.ApplyResources(Me.NumericUpDown_SurfaceLineWidth, "NumericUpDown_SurfaceLineWidth")
        Me.NumericUpDown_SurfaceLineWidth.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_SurfaceLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_SurfaceLineWidth.Name = "NumericUpDown_SurfaceLineWidth"
        Me.NumericUpDown_SurfaceLineWidth.Value = New Decimal(New Integer() {125, 0, 0, 131072})
        '
        'TextBox_SurfaceUnderCut
        '
        resources.ApplyResources(Me.TextBox_SurfaceUnderCut, "TextBox_SurfaceUnderCut")
        Me.TextBox_SurfaceUnderCut.Name = "TextBox_SurfaceUnderCut"
        '
        'cfgConterDraw
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl_SensorDirection)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox_LabelPositionFontSettings)
        Me.Controls.Add(Me.Button_Hozon)
        Me.Controls.Add(Me.Button_Toziru)
        Me.Controls.Add(Me.Button_HanreiHozon)
        Me.Controls.Add(Me.Button_AutoColorScale_All)
        Me.Controls.Add(Me.Button_HanreiSentaku)
        Me.Controls.Add(Me.TabControl_ColorSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cfgConterDraw"
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.PictureBox_ColorPattern_ABT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.PictureBox_ColorPattern_EI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox_ColorPattern_SW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl_ColorSettings.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox_ColorPattern_N, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox_ColorPattern_E, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        CType(Me.PictureBox_ColorPattern_Mag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage13.PerformLayout()
        CType(Me.PictureBox_ColorPattern_Vertical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        CType(Me.PictureBox_ColorPattern_ERR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.PictureBox_ColorPattern_PG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        CType(Me.PictureBox_ColorPattern_COR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        CType(Me.PictureBox_ColorPattern_FLUX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        CType(Me.NumericUpDown_ConterLineWidth7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_ConterLineWidth1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox_LabelPositionFontSettings.ResumeLayout(False)
        Me.GroupBox_LabelPositionFontSettings.PerformLayout()
        Me.TabControl_SensorDirection.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.NumericUpDown_BottomLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_SideLobeLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        CType(Me.NumericUpDown_SurfaceLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
