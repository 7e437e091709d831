<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrawTSVector
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()
    End Sub

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrawTSVector))
        Me.PictureBox_TSVec = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_VectorLineExtend = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_VectorLineShrink = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_VisibleVectorArrow = New System.Windows.Forms.ToolStripButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.NumericUpDown_ManualLocate = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.RadioButton_VectorType_Vertical = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorType_FlowVelocity = New System.Windows.Forms.RadioButton()
        Me.ComboBox_VecDrawPitch = New System.Windows.Forms.ComboBox()
        Me.ComboBox_VecStartSou = New System.Windows.Forms.ComboBox()
        Me.ComboBox_VecEndSou = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Draw = New System.Windows.Forms.Button()
        Me.GroupBox_DrawLayer = New System.Windows.Forms.GroupBox()
        Me.CheckBox_AutoCalcMaxDepth = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SideCut = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DisplaySidelobe = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DisplayBottomLine = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DisplayBottomDraw = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox_ColorScale7_VecCopy = New System.Windows.Forms.TextBox()
        Me.RadioButton_VectorVelocity = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorAbtFlux = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button_AutoColorScale_Vec = New System.Windows.Forms.Button()
        Me.TextBox_Unit_Vec = New System.Windows.Forms.TextBox()
        Me.NumericUpDown_LineWidth_Vec = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button_Color7_Vec = New System.Windows.Forms.Button()
        Me.Button_Color6_Vec = New System.Windows.Forms.Button()
        Me.Button_Color5_Vec = New System.Windows.Forms.Button()
        Me.Button_Color4_Vec = New System.Windows.Forms.Button()
        Me.Button_Color3_Vec = New System.Windows.Forms.Button()
        Me.Button_Color2_Vec = New System.Windows.Forms.Button()
        Me.Button_Color1_Vec = New System.Windows.Forms.Button()
        Me.TextBox_ColorScaleMax_Vec = New System.Windows.Forms.TextBox()
        Me.Button_ColorBad_Vec = New System.Windows.Forms.Button()
        Me.PictureBox_ColorPattern_Vec = New System.Windows.Forms.PictureBox()
        Me.TextBox_ColorScale2_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale3_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale4_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale5_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale6_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale7_Vec = New System.Windows.Forms.TextBox()
        Me.TextBox_ColorScale1_Vec = New System.Windows.Forms.TextBox()
        Me.Button_ColorMax_Vec = New System.Windows.Forms.Button()
        Me.Button_ColorMin_Vec = New System.Windows.Forms.Button()
        Me.GroupBox_ColorSettings = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton_ConterX_Kyori_TS = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ConterX_Jikan_TS = New System.Windows.Forms.RadioButton()
        Me.Panel_ConterX_Jikan = New System.Windows.Forms.Panel()
        Me.RadioButton_ConterX_Jikan_Spaced_TS = New System.Windows.Forms.RadioButton()
        Me.Combo_CoX_Jikan_Daily_TS = New System.Windows.Forms.ComboBox()
        Me.ComboBox_ConterX_Jikan_Monthly_TS = New System.Windows.Forms.ComboBox()
        Me.Combo_CoX_Jikan_Min_TS = New System.Windows.Forms.ComboBox()
        Me.ComboBox_ConterX_Jikan_SpacedCount_TS = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.RadioButton_ConterX_Jikan_Daily_TS = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RadioButton_ConterX_Jikan_Monthly_TS = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ConterX_Jikan_InMinutes_TS = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel_ConterX_Kyori = New System.Windows.Forms.Panel()
        Me.RadioButton_ConterX_Kyori_Picth_TS = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ConterX_Kyori_Spaced_TS = New System.Windows.Forms.RadioButton()
        Me.ComboBox_ConterX_Kyori_PicthUnit_TS = New System.Windows.Forms.ComboBox()
        Me.ComboBox_ConterX_Kyori_SpacedCount_TS = New System.Windows.Forms.ComboBox()
        Me.TextBox_ConterX_Kyori_Picth_TS = New VAt.ModifiedTextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CheckBox_ConterX_Kyori_MaxDistance_TS = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_YJikuTitle = New VAt.ModifiedTextBox()
        Me.RadioButton_VectorType_SW = New System.Windows.Forms.RadioButton()
        Me.RadioButton_VectorType_SW2nd = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_2ndFlowFlip = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox_TSVec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.NumericUpDown_ManualLocate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_DrawLayer.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.NumericUpDown_LineWidth_Vec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorPattern_Vec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_ColorSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel_ConterX_Jikan.SuspendLayout()
        Me.Panel_ConterX_Kyori.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox_TSVec
        '
        resources.ApplyResources(Me.PictureBox_TSVec, "PictureBox_TSVec")
        Me.PictureBox_TSVec.Name = "PictureBox_TSVec"
        Me.PictureBox_TSVec.TabStop = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_VectorLineExtend, Me.ToolStripButton_VectorLineShrink, Me.ToolStripButton_VisibleVectorArrow})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton_VectorLineExtend
        '
        Me.ToolStripButton_VectorLineExtend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_VectorLineExtend, "ToolStripButton_VectorLineExtend")
        Me.ToolStripButton_VectorLineExtend.Name = "ToolStripButton_VectorLineExtend"
        '
        'ToolStripButton_VectorLineShrink
        '
        Me.ToolStripButton_VectorLineShrink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_VectorLineShrink, "ToolStripButton_VectorLineShrink")
        Me.ToolStripButton_VectorLineShrink.Name = "ToolStripButton_VectorLineShrink"
        '
        'ToolStripButton_VisibleVectorArrow
        '
        Me.ToolStripButton_VisibleVectorArrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_VisibleVectorArrow, "ToolStripButton_VisibleVectorArrow")
        Me.ToolStripButton_VisibleVectorArrow.Name = "ToolStripButton_VisibleVectorArrow"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'NumericUpDown_ManualLocate
        '
        resources.ApplyResources(Me.NumericUpDown_ManualLocate, "NumericUpDown_ManualLocate")
        Me.NumericUpDown_ManualLocate.DecimalPlaces = 2
        Me.NumericUpDown_ManualLocate.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown_ManualLocate.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown_ManualLocate.Name = "NumericUpDown_ManualLocate"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'RadioButton_VectorType_Vertical
        '
        resources.ApplyResources(Me.RadioButton_VectorType_Vertical, "RadioButton_VectorType_Vertical")
        Me.RadioButton_VectorType_Vertical.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton_VectorType_Vertical.Name = "RadioButton_VectorType_Vertical"
        Me.RadioButton_VectorType_Vertical.UseVisualStyleBackColor = False
        '
        'RadioButton_VectorType_FlowVelocity
        '
        resources.ApplyResources(Me.RadioButton_VectorType_FlowVelocity, "RadioButton_VectorType_FlowVelocity")
        Me.RadioButton_VectorType_FlowVelocity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton_VectorType_FlowVelocity.Checked = True
        Me.RadioButton_VectorType_FlowVelocity.Name = "RadioButton_VectorType_FlowVelocity"
        Me.RadioButton_VectorType_FlowVelocity.TabStop = True
        Me.RadioButton_VectorType_FlowVelocity.UseVisualStyleBackColor = False
        '
        'ComboBox_VecDrawPitch
        '
        Me.ComboBox_VecDrawPitch.FormattingEnabled = True
        Me.ComboBox_VecDrawPitch.Items.AddRange(New Object() {resources.GetString("ComboBox_VecDrawPitch.Items"), resources.GetString("ComboBox_VecDrawPitch.Items1"), resources.GetString("ComboBox_VecDrawPitch.Items2"), resources.GetString("ComboBox_VecDrawPitch.Items3"), resources.GetString("ComboBox_VecDrawPitch.Items4"), resources.GetString("ComboBox_VecDrawPitch.Items5"), resources.GetString("ComboBox_VecDrawPitch.Items6"), resources.GetString("ComboBox_VecDrawPitch.Items7"), resources.GetString("ComboBox_VecDrawPitch.Items8"), resources.GetString("ComboBox_VecDrawPitch.Items9")})
        resources.ApplyResources(Me.ComboBox_VecDrawPitch, "ComboBox_VecDrawPitch")
        Me.ComboBox_VecDrawPitch.Name = "ComboBox_VecDrawPitch"
        '
        'ComboBox_VecStartSou
        '
        Me.ComboBox_VecStartSou.FormattingEnabled = True
        Me.ComboBox_VecStartSou.Items.AddRange(New Object() {resources.GetString("ComboBox_VecStartSou.Items"), resources.GetString("ComboBox_VecStartSou.Items1")})
        resources.ApplyResources(Me.ComboBox_VecStartSou, "ComboBox_VecStartSou")
        Me.ComboBox_VecStartSou.Name = "ComboBox_VecStartSou"
        '
        'ComboBox_VecEndSou
        '
        Me.ComboBox_VecEndSou.FormattingEnabled = True
        Me.ComboBox_VecEndSou.Items.AddRange(New Object() {resources.GetString("ComboBox_VecEndSou.Items"), resources.GetString("ComboBox_VecEndSou.Items1")})
        resources.ApplyResources(Me.ComboBox_VecEndSou, "ComboBox_VecEndSou")
        Me.ComboBox_VecEndSou.Name = "ComboBox_VecEndSou"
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
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Button_Draw
        '
        resources.ApplyResources(Me.Button_Draw, "Button_Draw")
        Me.Button_Draw.Name = "Button_Draw"
        Me.Button_Draw.UseVisualStyleBackColor = True
        '
        'GroupBox_DrawLayer
        '
        resources.ApplyResources(Me.GroupBox_DrawLayer, "GroupBox_DrawLayer")
        Me.GroupBox_DrawLayer.Controls.Add(Me.CheckBox_AutoCalcMaxDepth)
        Me.GroupBox_DrawLayer.Controls.Add(Me.ComboBox_VecDrawPitch)
        Me.GroupBox_DrawLayer.Controls.Add(Me.ComboBox_VecStartSou)
        Me.GroupBox_DrawLayer.Controls.Add(Me.ComboBox_VecEndSou)
        Me.GroupBox_DrawLayer.Controls.Add(Me.Label1)
        Me.GroupBox_DrawLayer.Controls.Add(Me.Label2)
        Me.GroupBox_DrawLayer.Controls.Add(Me.Label3)
        Me.GroupBox_DrawLayer.Name = "GroupBox_DrawLayer"
        Me.GroupBox_DrawLayer.TabStop = False
        '
        'CheckBox_AutoCalcMaxDepth
        '
        resources.ApplyResources(Me.CheckBox_AutoCalcMaxDepth, "CheckBox_AutoCalcMaxDepth")
        Me.CheckBox_AutoCalcMaxDepth.Name = "CheckBox_AutoCalcMaxDepth"
        Me.CheckBox_AutoCalcMaxDepth.UseVisualStyleBackColor = True
        '
        'CheckBox_SideCut
        '
        resources.ApplyResources(Me.CheckBox_SideCut, "CheckBox_SideCut")
        Me.CheckBox_SideCut.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_SideCut.Name = "CheckBox_SideCut"
        Me.CheckBox_SideCut.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplaySidelobe
        '
        resources.ApplyResources(Me.CheckBox_DisplaySidelobe, "CheckBox_DisplaySidelobe")
        Me.CheckBox_DisplaySidelobe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplaySidelobe.Name = "CheckBox_DisplaySidelobe"
        Me.CheckBox_DisplaySidelobe.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplayBottomLine
        '
        resources.ApplyResources(Me.CheckBox_DisplayBottomLine, "CheckBox_DisplayBottomLine")
        Me.CheckBox_DisplayBottomLine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplayBottomLine.Name = "CheckBox_DisplayBottomLine"
        Me.CheckBox_DisplayBottomLine.UseVisualStyleBackColor = False
        '
        'CheckBox_DisplayBottomDraw
        '
        resources.ApplyResources(Me.CheckBox_DisplayBottomDraw, "CheckBox_DisplayBottomDraw")
        Me.CheckBox_DisplayBottomDraw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox_DisplayBottomDraw.Name = "CheckBox_DisplayBottomDraw"
        Me.CheckBox_DisplayBottomDraw.UseVisualStyleBackColor = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.TextBox_ColorScale7_VecCopy)
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorVelocity)
        Me.GroupBox7.Controls.Add(Me.RadioButton_VectorAbtFlux)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TextBox_ColorScale7_VecCopy
        '
        resources.ApplyResources(Me.TextBox_ColorScale7_VecCopy, "TextBox_ColorScale7_VecCopy")
        Me.TextBox_ColorScale7_VecCopy.Name = "TextBox_ColorScale7_VecCopy"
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
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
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
        Me.NumericUpDown_LineWidth_Vec.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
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
        'Button_Color7_Vec
        '
        Me.Button_Color7_Vec.BackColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.Button_Color7_Vec, "Button_Color7_Vec")
        Me.Button_Color7_Vec.Name = "Button_Color7_Vec"
        Me.Button_Color7_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color6_Vec
        '
        Me.Button_Color6_Vec.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button_Color6_Vec, "Button_Color6_Vec")
        Me.Button_Color6_Vec.Name = "Button_Color6_Vec"
        Me.Button_Color6_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color5_Vec
        '
        Me.Button_Color5_Vec.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Button_Color5_Vec, "Button_Color5_Vec")
        Me.Button_Color5_Vec.Name = "Button_Color5_Vec"
        Me.Button_Color5_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color4_Vec
        '
        Me.Button_Color4_Vec.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.Button_Color4_Vec, "Button_Color4_Vec")
        Me.Button_Color4_Vec.Name = "Button_Color4_Vec"
        Me.Button_Color4_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color3_Vec
        '
        Me.Button_Color3_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color3_Vec, "Button_Color3_Vec")
        Me.Button_Color3_Vec.Name = "Button_Color3_Vec"
        Me.Button_Color3_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color2_Vec
        '
        Me.Button_Color2_Vec.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Button_Color2_Vec, "Button_Color2_Vec")
        Me.Button_Color2_Vec.Name = "Button_Color2_Vec"
        Me.Button_Color2_Vec.UseVisualStyleBackColor = False
        '
        'Button_Color1_Vec
        '
        Me.Button_Color1_Vec.BackColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Button_Color1_Vec, "Button_Color1_Vec")
        Me.Button_Color1_Vec.Name = "Button_Color1_Vec"
        Me.Button_Color1_Vec.UseVisualStyleBackColor = False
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
        'GroupBox_ColorSettings
        '
        resources.ApplyResources(Me.GroupBox_ColorSettings, "GroupBox_ColorSettings")
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button1)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Panel1)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Panel_ConterX_Jikan)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Panel_ConterX_Kyori)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Label4)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_YJikuTitle)
        Me.GroupBox_ColorSettings.Controls.Add(Me.GroupBox7)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Label13)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_Unit_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale1_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.NumericUpDown_LineWidth_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Draw)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Label19)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_ColorMin_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_AutoColorScale_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_ColorMax_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale7_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale6_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale5_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Label18)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale4_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale3_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color7_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScale2_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color6_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.PictureBox_ColorPattern_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color5_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_ColorBad_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color4_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.TextBox_ColorScaleMax_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color3_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color1_Vec)
        Me.GroupBox_ColorSettings.Controls.Add(Me.Button_Color2_Vec)
        Me.GroupBox_ColorSettings.Name = "GroupBox_ColorSettings"
        Me.GroupBox_ColorSettings.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.RadioButton_ConterX_Kyori_TS)
        Me.Panel1.Controls.Add(Me.RadioButton_ConterX_Jikan_TS)
        Me.Panel1.Name = "Panel1"
        '
        'RadioButton_ConterX_Kyori_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori_TS, "RadioButton_ConterX_Kyori_TS")
        Me.RadioButton_ConterX_Kyori_TS.Checked = True
        Me.RadioButton_ConterX_Kyori_TS.Name = "RadioButton_ConterX_Kyori_TS"
        Me.RadioButton_ConterX_Kyori_TS.TabStop = True
        Me.RadioButton_ConterX_Kyori_TS.UseVisualStyleBackColor = True
        '
        'RadioButton_ConterX_Jikan_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_TS, "RadioButton_ConterX_Jikan_TS")
        Me.RadioButton_ConterX_Jikan_TS.Name = "RadioButton_ConterX_Jikan_TS"
        Me.RadioButton_ConterX_Jikan_TS.UseVisualStyleBackColor = True
        '
        'Panel_ConterX_Jikan
        '
        resources.ApplyResources(Me.Panel_ConterX_Jikan, "Panel_ConterX_Jikan")
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Spaced_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Combo_CoX_Jikan_Daily_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.ComboBox_ConterX_Jikan_Monthly_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Combo_CoX_Jikan_Min_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.ComboBox_ConterX_Jikan_SpacedCount_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label31)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Daily_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label6)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_Monthly_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.RadioButton_ConterX_Jikan_InMinutes_TS)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label7)
        Me.Panel_ConterX_Jikan.Controls.Add(Me.Label8)
        Me.Panel_ConterX_Jikan.Name = "Panel_ConterX_Jikan"
        '
        'RadioButton_ConterX_Jikan_Spaced_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Spaced_TS, "RadioButton_ConterX_Jikan_Spaced_TS")
        Me.RadioButton_ConterX_Jikan_Spaced_TS.Checked = True
        Me.RadioButton_ConterX_Jikan_Spaced_TS.Name = "RadioButton_ConterX_Jikan_Spaced_TS"
        Me.RadioButton_ConterX_Jikan_Spaced_TS.TabStop = True
        Me.RadioButton_ConterX_Jikan_Spaced_TS.UseVisualStyleBackColor = True
        '
        'Combo_CoX_Jikan_Daily_TS
        '
        Me.Combo_CoX_Jikan_Daily_TS.FormattingEnabled = True
        Me.Combo_CoX_Jikan_Daily_TS.Items.AddRange(New Object() {resources.GetString("Combo_CoX_Jikan_Daily_TS.Items"), resources.GetString("Combo_CoX_Jikan_Daily_TS.Items1"), resources.GetString("Combo_CoX_Jikan_Daily_TS.Items2"), resources.GetString("Combo_CoX_Jikan_Daily_TS.Items3"), resources.GetString("Combo_CoX_Jikan_Daily_TS.Items4")})
        resources.ApplyResources(Me.Combo_CoX_Jikan_Daily_TS, "Combo_CoX_Jikan_Daily_TS")
        Me.Combo_CoX_Jikan_Daily_TS.Name = "Combo_CoX_Jikan_Daily_TS"
        '
        'ComboBox_ConterX_Jikan_Monthly_TS
        '
        resources.ApplyResources(Me.ComboBox_ConterX_Jikan_Monthly_TS, "ComboBox_ConterX_Jikan_Monthly_TS")
        Me.ComboBox_ConterX_Jikan_Monthly_TS.FormattingEnabled = True
        Me.ComboBox_ConterX_Jikan_Monthly_TS.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Jikan_Monthly_TS.Items")})
        Me.ComboBox_ConterX_Jikan_Monthly_TS.Name = "ComboBox_ConterX_Jikan_Monthly_TS"
        '
        'Combo_CoX_Jikan_Min_TS
        '
        Me.Combo_CoX_Jikan_Min_TS.FormattingEnabled = True
        Me.Combo_CoX_Jikan_Min_TS.Items.AddRange(New Object() {resources.GetString("Combo_CoX_Jikan_Min_TS.Items"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items1"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items2"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items3"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items4"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items5"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items6"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items7"), resources.GetString("Combo_CoX_Jikan_Min_TS.Items8")})
        resources.ApplyResources(Me.Combo_CoX_Jikan_Min_TS, "Combo_CoX_Jikan_Min_TS")
        Me.Combo_CoX_Jikan_Min_TS.Name = "Combo_CoX_Jikan_Min_TS"
        '
        'ComboBox_ConterX_Jikan_SpacedCount_TS
        '
        Me.ComboBox_ConterX_Jikan_SpacedCount_TS.FormattingEnabled = True
        Me.ComboBox_ConterX_Jikan_SpacedCount_TS.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items1"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items2"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items3"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items4"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items5"), resources.GetString("ComboBox_ConterX_Jikan_SpacedCount_TS.Items6")})
        resources.ApplyResources(Me.ComboBox_ConterX_Jikan_SpacedCount_TS, "ComboBox_ConterX_Jikan_SpacedCount_TS")
        Me.ComboBox_ConterX_Jikan_SpacedCount_TS.Name = "ComboBox_ConterX_Jikan_SpacedCount_TS"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Name = "Label31"
        '
        'RadioButton_ConterX_Jikan_Daily_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Daily_TS, "RadioButton_ConterX_Jikan_Daily_TS")
        Me.RadioButton_ConterX_Jikan_Daily_TS.Name = "RadioButton_ConterX_Jikan_Daily_TS"
        Me.RadioButton_ConterX_Jikan_Daily_TS.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Name = "Label6"
        '
        'RadioButton_ConterX_Jikan_Monthly_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_Monthly_TS, "RadioButton_ConterX_Jikan_Monthly_TS")
        Me.RadioButton_ConterX_Jikan_Monthly_TS.Name = "RadioButton_ConterX_Jikan_Monthly_TS"
        Me.RadioButton_ConterX_Jikan_Monthly_TS.UseVisualStyleBackColor = True
        '
        'RadioButton_ConterX_Jikan_InMinutes_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Jikan_InMinutes_TS, "RadioButton_ConterX_Jikan_InMinutes_TS")
        Me.RadioButton_ConterX_Jikan_InMinutes_TS.Name = "RadioButton_ConterX_Jikan_InMinutes_TS"
        Me.RadioButton_ConterX_Jikan_InMinutes_TS.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Name = "Label8"
        '
        'Panel_ConterX_Kyori
        '
        resources.ApplyResources(Me.Panel_ConterX_Kyori, "Panel_ConterX_Kyori")
        Me.Panel_ConterX_Kyori.Controls.Add(Me.RadioButton_ConterX_Kyori_Picth_TS)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.RadioButton_ConterX_Kyori_Spaced_TS)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.ComboBox_ConterX_Kyori_PicthUnit_TS)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.ComboBox_ConterX_Kyori_SpacedCount_TS)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.TextBox_ConterX_Kyori_Picth_TS)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.Label30)
        Me.Panel_ConterX_Kyori.Controls.Add(Me.CheckBox_ConterX_Kyori_MaxDistance_TS)
        Me.Panel_ConterX_Kyori.Name = "Panel_ConterX_Kyori"
        '
        'RadioButton_ConterX_Kyori_Picth_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori_Picth_TS, "RadioButton_ConterX_Kyori_Picth_TS")
        Me.RadioButton_ConterX_Kyori_Picth_TS.Name = "RadioButton_ConterX_Kyori_Picth_TS"
        Me.RadioButton_ConterX_Kyori_Picth_TS.UseVisualStyleBackColor = True
        '
        'RadioButton_ConterX_Kyori_Spaced_TS
        '
        resources.ApplyResources(Me.RadioButton_ConterX_Kyori_Spaced_TS, "RadioButton_ConterX_Kyori_Spaced_TS")
        Me.RadioButton_ConterX_Kyori_Spaced_TS.Checked = True
        Me.RadioButton_ConterX_Kyori_Spaced_TS.Name = "RadioButton_ConterX_Kyori_Spaced_TS"
        Me.RadioButton_ConterX_Kyori_Spaced_TS.TabStop = True
        Me.RadioButton_ConterX_Kyori_Spaced_TS.UseVisualStyleBackColor = True
        '
        'ComboBox_ConterX_Kyori_PicthUnit_TS
        '
        Me.ComboBox_ConterX_Kyori_PicthUnit_TS.FormattingEnabled = True
        Me.ComboBox_ConterX_Kyori_PicthUnit_TS.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Kyori_PicthUnit_TS.Items"), resources.GetString("ComboBox_ConterX_Kyori_PicthUnit_TS.Items1")})
        resources.ApplyResources(Me.ComboBox_ConterX_Kyori_PicthUnit_TS, "ComboBox_ConterX_Kyori_PicthUnit_TS")
        Me.ComboBox_ConterX_Kyori_PicthUnit_TS.Name = "ComboBox_ConterX_Kyori_PicthUnit_TS"
        '
        'ComboBox_ConterX_Kyori_SpacedCount_TS
        '
        Me.ComboBox_ConterX_Kyori_SpacedCount_TS.FormattingEnabled = True
        Me.ComboBox_ConterX_Kyori_SpacedCount_TS.Items.AddRange(New Object() {resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items1"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items2"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items3"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items4"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items5"), resources.GetString("ComboBox_ConterX_Kyori_SpacedCount_TS.Items6")})
        resources.ApplyResources(Me.ComboBox_ConterX_Kyori_SpacedCount_TS, "ComboBox_ConterX_Kyori_SpacedCount_TS")
        Me.ComboBox_ConterX_Kyori_SpacedCount_TS.Name = "ComboBox_ConterX_Kyori_SpacedCount_TS"
        '
        'TextBox_ConterX_Kyori_Picth_TS
        '
        Me.TextBox_ConterX_Kyori_Picth_TS.AcceptsReturn = True
        Me.TextBox_ConterX_Kyori_Picth_TS.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.TextBox_ConterX_Kyori_Picth_TS, "TextBox_ConterX_Kyori_Picth_TS")
        Me.TextBox_ConterX_Kyori_Picth_TS.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_ConterX_Kyori_Picth_TS.Name = "TextBox_ConterX_Kyori_Picth_TS"
        Me.TextBox_ConterX_Kyori_Picth_TS.TabStop = False
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Name = "Label30"
        '
        'CheckBox_ConterX_Kyori_MaxDistance_TS
        '
        resources.ApplyResources(Me.CheckBox_ConterX_Kyori_MaxDistance_TS, "CheckBox_ConterX_Kyori_MaxDistance_TS")
        Me.CheckBox_ConterX_Kyori_MaxDistance_TS.Checked = True
        Me.CheckBox_ConterX_Kyori_MaxDistance_TS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ConterX_Kyori_MaxDistance_TS.Name = "CheckBox_ConterX_Kyori_MaxDistance_TS"
        Me.CheckBox_ConterX_Kyori_MaxDistance_TS.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextBox_YJikuTitle
        '
        resources.ApplyResources(Me.TextBox_YJikuTitle, "TextBox_YJikuTitle")
        Me.TextBox_YJikuTitle.Name = "TextBox_YJikuTitle"
        '
        'RadioButton_VectorType_SW
        '
        resources.ApplyResources(Me.RadioButton_VectorType_SW, "RadioButton_VectorType_SW")
        Me.RadioButton_VectorType_SW.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton_VectorType_SW.Name = "RadioButton_VectorType_SW"
        Me.RadioButton_VectorType_SW.UseVisualStyleBackColor = False
        '
        'RadioButton_VectorType_SW2nd
        '
        resources.ApplyResources(Me.RadioButton_VectorType_SW2nd, "RadioButton_VectorType_SW2nd")
        Me.RadioButton_VectorType_SW2nd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton_VectorType_SW2nd.Name = "RadioButton_VectorType_SW2nd"
        Me.RadioButton_VectorType_SW2nd.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.CheckBox_2ndFlowFlip)
        Me.GroupBox1.Controls.Add(Me.RadioButton_VectorType_FlowVelocity)
        Me.GroupBox1.Controls.Add(Me.RadioButton_VectorType_SW2nd)
        Me.GroupBox1.Controls.Add(Me.RadioButton_VectorType_Vertical)
        Me.GroupBox1.Controls.Add(Me.RadioButton_VectorType_SW)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBox_2ndFlowFlip
        '
        resources.ApplyResources(Me.CheckBox_2ndFlowFlip, "CheckBox_2ndFlowFlip")
        Me.CheckBox_2ndFlowFlip.Name = "CheckBox_2ndFlowFlip"
        Me.CheckBox_2ndFlowFlip.UseVisualStyleBackColor = True
        '
        'DrawTSVector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox_ColorSettings)
        Me.Controls.Add(Me.CheckBox_SideCut)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.CheckBox_DisplaySidelobe)
        Me.Controls.Add(Me.CheckBox_DisplayBottomLine)
        Me.Controls.Add(Me.NumericUpDown_ManualLocate)
        Me.Controls.Add(Me.CheckBox_DisplayBottomDraw)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox_DrawLayer)
        Me.Controls.Add(Me.PictureBox_TSVec)
        Me.Name = "DrawTSVector"
        CType(Me.PictureBox_TSVec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.NumericUpDown_ManualLocate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_DrawLayer.ResumeLayout(False)
        Me.GroupBox_DrawLayer.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.NumericUpDown_LineWidth_Vec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorPattern_Vec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_ColorSettings.ResumeLayout(False)
        Me.GroupBox_ColorSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel_ConterX_Jikan.ResumeLayout(False)
        Me.Panel_ConterX_Jikan.PerformLayout()
        Me.Panel_ConterX_Kyori.ResumeLayout(False)
        Me.Panel_ConterX_Kyori.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents PictureBox_TSVec As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_VectorLineExtend As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_VectorLineShrink As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_ManualLocate As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_VectorType_Vertical As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_VectorType_FlowVelocity As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox_VecDrawPitch As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_VecStartSou As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_VecEndSou As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Draw As System.Windows.Forms.Button
    Friend WithEvents GroupBox_DrawLayer As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_SideCut As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DisplaySidelobe As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DisplayBottomLine As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DisplayBottomDraw As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripButton_VisibleVectorArrow As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_VectorVelocity As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_VectorAbtFlux As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button_AutoColorScale_Vec As System.Windows.Forms.Button
    Friend WithEvents TextBox_Unit_Vec As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown_LineWidth_Vec As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button_Color7_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color6_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color5_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color4_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color3_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color2_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_Color1_Vec As System.Windows.Forms.Button
    Friend WithEvents TextBox_ColorScaleMax_Vec As System.Windows.Forms.TextBox
    Friend WithEvents Button_ColorBad_Vec As System.Windows.Forms.Button
    Friend WithEvents PictureBox_ColorPattern_Vec As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox_ColorScale2_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale3_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale4_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale5_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale6_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale7_Vec As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ColorScale1_Vec As System.Windows.Forms.TextBox
    Friend WithEvents Button_ColorMax_Vec As System.Windows.Forms.Button
    Friend WithEvents Button_ColorMin_Vec As System.Windows.Forms.Button
    Friend WithEvents GroupBox_ColorSettings As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_YJikuTitle As VAt.ModifiedTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_AutoCalcMaxDepth As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_ColorScale7_VecCopy As System.Windows.Forms.TextBox
    Friend WithEvents Panel_ConterX_Jikan As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_ConterX_Jikan_Spaced_TS As System.Windows.Forms.RadioButton
    Friend WithEvents Combo_CoX_Jikan_Daily_TS As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Jikan_Monthly_TS As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_CoX_Jikan_Min_TS As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Jikan_SpacedCount_TS As System.Windows.Forms.ComboBox
    Public WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_ConterX_Jikan_Daily_TS As System.Windows.Forms.RadioButton
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_ConterX_Jikan_Monthly_TS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ConterX_Jikan_InMinutes_TS As System.Windows.Forms.RadioButton
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel_ConterX_Kyori As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_ConterX_Kyori_Picth_TS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ConterX_Kyori_Spaced_TS As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox_ConterX_Kyori_PicthUnit_TS As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Kyori_SpacedCount_TS As System.Windows.Forms.ComboBox
    Public WithEvents TextBox_ConterX_Kyori_Picth_TS As VAt.ModifiedTextBox
    Public WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_ConterX_Kyori_MaxDistance_TS As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_ConterX_Kyori_TS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ConterX_Jikan_TS As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Friend WithEvents RadioButton_VectorType_SW As RadioButton
    Friend WithEvents RadioButton_VectorType_SW2nd As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckBox_2ndFlowFlip As CheckBox
End Class
