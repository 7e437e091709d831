<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DrawFloatGraph
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PictureBox_FLUXFloat = New System.Windows.Forms.PictureBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.PictureBox_VGraph = New System.Windows.Forms.PictureBox()
        Me.PictureBox_HGraph = New System.Windows.Forms.PictureBox()
        Me.Panel_Settings = New System.Windows.Forms.Panel()
        Me.GroupBox_Select = New System.Windows.Forms.GroupBox()
        Me.Label_Ens = New System.Windows.Forms.Label()
        Me.TextBox_Ens = New System.Windows.Forms.TextBox()
        Me.Label_kyori = New System.Windows.Forms.Label()
        Me.TextBox_kyori = New System.Windows.Forms.TextBox()
        Me.Label_Maxkyori = New System.Windows.Forms.Label()
        Me.TextBox_Maxkyori = New System.Windows.Forms.TextBox()
        Me.Label_Pixel = New System.Windows.Forms.Label()
        Me.TextBox_Pixel = New System.Windows.Forms.TextBox()
        Me.Label_Layers = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label_Layer = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.CheckBox_XjikuKahen = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Method = New System.Windows.Forms.GroupBox()
        Me.Button_28hou = New System.Windows.Forms.CheckBox()
        Me.Button_Danmen = New System.Windows.Forms.Button()
        Me.Button_kubun = New System.Windows.Forms.CheckBox()
        Me.Button_kubun28ave = New System.Windows.Forms.CheckBox()
        Me.Button_gaibu = New System.Windows.Forms.CheckBox()
        Me.ButtonCalcAll = New System.Windows.Forms.Button()
        Me.Label_limitDep = New System.Windows.Forms.Label()
        Me.TextBox_limitDep = New System.Windows.Forms.TextBox()
        Me.Panel_Velocity = New System.Windows.Forms.Panel()
        Me.Label_Velocity = New System.Windows.Forms.Label()
        Me.Radio_Zetai = New System.Windows.Forms.RadioButton()
        Me.Radio_Tyokou = New System.Windows.Forms.RadioButton()
        Me.Button_TyouhyouOut = New System.Windows.Forms.Button()
        Me.GroupBox_Shore = New System.Windows.Forms.GroupBox()
        Me.RadioB_LHoaknbyLatLog = New System.Windows.Forms.RadioButton()
        Me.Text_LHoaknbyLatLog = New System.Windows.Forms.TextBox()
        Me.RadioB_LHoaknbyFile = New System.Windows.Forms.RadioButton()
        Me.Text_LHoaknbyFile = New System.Windows.Forms.TextBox()
        Me.RadioB_LHoaknbyUser = New System.Windows.Forms.RadioButton()
        Me.Text_LHoaknbyUser = New System.Windows.Forms.TextBox()
        Me.GroupBox_VGraph = New System.Windows.Forms.GroupBox()
        Me.Check_glidVgraph = New System.Windows.Forms.CheckBox()
        Me.Label_VgrapfColor = New System.Windows.Forms.Label()
        Me.Button_VgrapfColor = New System.Windows.Forms.Button()
        Me.Label_ComboBox1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel_XAxis = New System.Windows.Forms.Panel()
        Me.RadioButton_max = New System.Windows.Forms.RadioButton()
        Me.RadioButton_vari = New System.Windows.Forms.RadioButton()
        Me.RadioButton_fix = New System.Windows.Forms.RadioButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label_ComboVLine = New System.Windows.Forms.Label()
        Me.ComboVLine = New System.Windows.Forms.ComboBox()
        Me.Label_ComboVmar = New System.Windows.Forms.Label()
        Me.ComboVmar = New System.Windows.Forms.ComboBox()
        Me.Panel_VLine = New System.Windows.Forms.Panel()
        Me.Label_VLine = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel_VMarker = New System.Windows.Forms.Panel()
        Me.Label_VMarker = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox_HGraph = New System.Windows.Forms.GroupBox()
        Me.Label_ComboHline = New System.Windows.Forms.Label()
        Me.ComboHline = New System.Windows.Forms.ComboBox()
        Me.Label_ComboHmar = New System.Windows.Forms.Label()
        Me.ComboHmar = New System.Windows.Forms.ComboBox()
        Me.Panel_HLine = New System.Windows.Forms.Panel()
        Me.Label_HLine = New System.Windows.Forms.Label()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Panel_HMarker = New System.Windows.Forms.Panel()
        Me.Label_HMarker = New System.Windows.Forms.Label()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.PictureBox_FLUXFloat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_VGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_HGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Settings.SuspendLayout()
        Me.GroupBox_Select.SuspendLayout()
        Me.GroupBox_Method.SuspendLayout()
        Me.Panel_Velocity.SuspendLayout()
        Me.GroupBox_Shore.SuspendLayout()
        Me.GroupBox_VGraph.SuspendLayout()
        Me.Panel_XAxis.SuspendLayout()
        Me.Panel_VLine.SuspendLayout()
        Me.Panel_VMarker.SuspendLayout()
        Me.GroupBox_HGraph.SuspendLayout()
        Me.Panel_HLine.SuspendLayout()
        Me.Panel_HMarker.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox_FLUXFloat
        '
        Me.PictureBox_FLUXFloat.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox_FLUXFloat.Name = "PictureBox_FLUXFloat"
        Me.PictureBox_FLUXFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_FLUXFloat.BackColor = System.Drawing.Color.White
        Me.PictureBox_FLUXFloat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_FLUXFloat.TabStop = False
        Me.PictureBox_FLUXFloat.Size = New System.Drawing.Size(830, 340)
        Me.PictureBox_FLUXFloat.TabIndex = 0
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(842, 8)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Maximum = 1
        Me.VScrollBar1.Minimum = 1
        Me.VScrollBar1.Value = 1
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 340)
        Me.VScrollBar1.TabIndex = 1
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(8, 350)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Maximum = 1
        Me.HScrollBar1.Minimum = 1
        Me.HScrollBar1.Value = 1
        Me.HScrollBar1.Size = New System.Drawing.Size(830, 17)
        Me.HScrollBar1.TabIndex = 2
        '
        'PictureBox_VGraph
        '
        Me.PictureBox_VGraph.Location = New System.Drawing.Point(8, 374)
        Me.PictureBox_VGraph.Name = "PictureBox_VGraph"
        Me.PictureBox_VGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_VGraph.BackColor = System.Drawing.Color.White
        Me.PictureBox_VGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_VGraph.TabStop = False
        Me.PictureBox_VGraph.Size = New System.Drawing.Size(410, 418)
        Me.PictureBox_VGraph.TabIndex = 3
        '
        'PictureBox_HGraph
        '
        Me.PictureBox_HGraph.Location = New System.Drawing.Point(424, 374)
        Me.PictureBox_HGraph.Name = "PictureBox_HGraph"
        Me.PictureBox_HGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_HGraph.BackColor = System.Drawing.Color.White
        Me.PictureBox_HGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_HGraph.TabStop = False
        Me.PictureBox_HGraph.Size = New System.Drawing.Size(435, 418)
        Me.PictureBox_HGraph.TabIndex = 4
        '
        'Panel_Settings
        '
        Me.Panel_Settings.Controls.Add(Me.GroupBox_Select)
        Me.Panel_Settings.Controls.Add(Me.GroupBox_Method)
        Me.Panel_Settings.Controls.Add(Me.GroupBox_Shore)
        Me.Panel_Settings.Controls.Add(Me.GroupBox_VGraph)
        Me.Panel_Settings.Controls.Add(Me.GroupBox_HGraph)
        Me.Panel_Settings.Location = New System.Drawing.Point(866, 0)
        Me.Panel_Settings.Name = "Panel_Settings"
        Me.Panel_Settings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Settings.AutoScroll = True
        Me.Panel_Settings.Size = New System.Drawing.Size(334, 800)
        Me.Panel_Settings.TabIndex = 5
        '
        'GroupBox_Select
        '
        Me.GroupBox_Select.Controls.Add(Me.Label_Ens)
        Me.GroupBox_Select.Controls.Add(Me.TextBox_Ens)
        Me.GroupBox_Select.Controls.Add(Me.Label_kyori)
        Me.GroupBox_Select.Controls.Add(Me.TextBox_kyori)
        Me.GroupBox_Select.Controls.Add(Me.Label_Maxkyori)
        Me.GroupBox_Select.Controls.Add(Me.TextBox_Maxkyori)
        Me.GroupBox_Select.Controls.Add(Me.Label_Pixel)
        Me.GroupBox_Select.Controls.Add(Me.TextBox_Pixel)
        Me.GroupBox_Select.Controls.Add(Me.Label_Layers)
        Me.GroupBox_Select.Controls.Add(Me.TextBox3)
        Me.GroupBox_Select.Controls.Add(Me.Label_Layer)
        Me.GroupBox_Select.Controls.Add(Me.TextBox4)
        Me.GroupBox_Select.Controls.Add(Me.CheckBox_XjikuKahen)
        Me.GroupBox_Select.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox_Select.Name = "GroupBox_Select"
        Me.GroupBox_Select.Size = New System.Drawing.Size(310, 132)
        Me.GroupBox_Select.TabIndex = 0
        Me.GroupBox_Select.Text = "Selected section"
        '
        'Label_Ens
        '
        Me.Label_Ens.AutoSize = True
        Me.Label_Ens.Location = New System.Drawing.Point(8, 22)
        Me.Label_Ens.Name = "Label_Ens"
        Me.Label_Ens.TabIndex = 0
        Me.Label_Ens.Text = "Section"
        '
        'TextBox_Ens
        '
        Me.TextBox_Ens.Location = New System.Drawing.Point(96, 18)
        Me.TextBox_Ens.Name = "TextBox_Ens"
        Me.TextBox_Ens.ReadOnly = True
        Me.TextBox_Ens.Size = New System.Drawing.Size(60, 22)
        Me.TextBox_Ens.TabIndex = 1
        Me.TextBox_Ens.Text = "0"
        '
        'Label_kyori
        '
        Me.Label_kyori.AutoSize = True
        Me.Label_kyori.Location = New System.Drawing.Point(164, 22)
        Me.Label_kyori.Name = "Label_kyori"
        Me.Label_kyori.TabIndex = 2
        Me.Label_kyori.Text = "Distance (m)"
        '
        'TextBox_kyori
        '
        Me.TextBox_kyori.Location = New System.Drawing.Point(242, 18)
        Me.TextBox_kyori.Name = "TextBox_kyori"
        Me.TextBox_kyori.ReadOnly = True
        Me.TextBox_kyori.Size = New System.Drawing.Size(60, 22)
        Me.TextBox_kyori.TabIndex = 3
        '
        'Label_Maxkyori
        '
        Me.Label_Maxkyori.AutoSize = True
        Me.Label_Maxkyori.Location = New System.Drawing.Point(8, 50)
        Me.Label_Maxkyori.Name = "Label_Maxkyori"
        Me.Label_Maxkyori.TabIndex = 4
        Me.Label_Maxkyori.Text = "Length (m)"
        '
        'TextBox_Maxkyori
        '
        Me.TextBox_Maxkyori.Location = New System.Drawing.Point(96, 46)
        Me.TextBox_Maxkyori.Name = "TextBox_Maxkyori"
        Me.TextBox_Maxkyori.ReadOnly = True
        Me.TextBox_Maxkyori.Size = New System.Drawing.Size(60, 22)
        Me.TextBox_Maxkyori.TabIndex = 5
        '
        'Label_Pixel
        '
        Me.Label_Pixel.AutoSize = True
        Me.Label_Pixel.Location = New System.Drawing.Point(164, 50)
        Me.Label_Pixel.Name = "Label_Pixel"
        Me.Label_Pixel.TabIndex = 6
        Me.Label_Pixel.Text = "Pixel size"
        '
        'TextBox_Pixel
        '
        Me.TextBox_Pixel.Location = New System.Drawing.Point(242, 46)
        Me.TextBox_Pixel.Name = "TextBox_Pixel"
        Me.TextBox_Pixel.ReadOnly = True
        Me.TextBox_Pixel.Size = New System.Drawing.Size(60, 22)
        Me.TextBox_Pixel.TabIndex = 7
        '
        'Label_Layers
        '
        Me.Label_Layers.AutoSize = True
        Me.Label_Layers.Location = New System.Drawing.Point(8, 78)
        Me.Label_Layers.Name = "Label_Layers"
        Me.Label_Layers.TabIndex = 8
        Me.Label_Layers.Text = "Layers"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(96, 74)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(60, 22)
        Me.TextBox3.TabIndex = 9
        '
        'Label_Layer
        '
        Me.Label_Layer.AutoSize = True
        Me.Label_Layer.Location = New System.Drawing.Point(164, 78)
        Me.Label_Layer.Name = "Label_Layer"
        Me.Label_Layer.TabIndex = 10
        Me.Label_Layer.Text = "Layer"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(242, 74)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(60, 22)
        Me.TextBox4.TabIndex = 11
        Me.TextBox4.Text = "1"
        '
        'CheckBox_XjikuKahen
        '
        Me.CheckBox_XjikuKahen.Location = New System.Drawing.Point(8, 104)
        Me.CheckBox_XjikuKahen.Name = "CheckBox_XjikuKahen"
        Me.CheckBox_XjikuKahen.Size = New System.Drawing.Size(276, 22)
        Me.CheckBox_XjikuKahen.TabIndex = 12
        Me.CheckBox_XjikuKahen.Text = "Widen the window to the track length"
        Me.CheckBox_XjikuKahen.UseVisualStyleBackColor = True
        '
        'GroupBox_Method
        '
        Me.GroupBox_Method.Controls.Add(Me.Button_28hou)
        Me.GroupBox_Method.Controls.Add(Me.Button_Danmen)
        Me.GroupBox_Method.Controls.Add(Me.Button_kubun)
        Me.GroupBox_Method.Controls.Add(Me.Button_kubun28ave)
        Me.GroupBox_Method.Controls.Add(Me.Button_gaibu)
        Me.GroupBox_Method.Controls.Add(Me.ButtonCalcAll)
        Me.GroupBox_Method.Controls.Add(Me.Label_limitDep)
        Me.GroupBox_Method.Controls.Add(Me.TextBox_limitDep)
        Me.GroupBox_Method.Controls.Add(Me.Panel_Velocity)
        Me.GroupBox_Method.Controls.Add(Me.Button_TyouhyouOut)
        Me.GroupBox_Method.Location = New System.Drawing.Point(4, 140)
        Me.GroupBox_Method.Name = "GroupBox_Method"
        Me.GroupBox_Method.Size = New System.Drawing.Size(310, 200)
        Me.GroupBox_Method.TabIndex = 1
        Me.GroupBox_Method.Text = "Discharge method"
        '
        'Button_28hou
        '
        Me.Button_28hou.Location = New System.Drawing.Point(8, 20)
        Me.Button_28hou.Name = "Button_28hou"
        Me.Button_28hou.AutoSize = False
        Me.Button_28hou.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button_28hou.BackColor = System.Drawing.Color.Yellow
        Me.Button_28hou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button_28hou.UseVisualStyleBackColor = False
        Me.Button_28hou.Size = New System.Drawing.Size(145, 28)
        Me.Button_28hou.TabIndex = 0
        Me.Button_28hou.Text = "0.2 / 0.8 method"
        '
        'Button_Danmen
        '
        Me.Button_Danmen.Location = New System.Drawing.Point(157, 20)
        Me.Button_Danmen.Name = "Button_Danmen"
        Me.Button_Danmen.Size = New System.Drawing.Size(145, 28)
        Me.Button_Danmen.TabIndex = 1
        Me.Button_Danmen.Text = "Read section file..."
        Me.Button_Danmen.UseVisualStyleBackColor = True
        '
        'Button_kubun
        '
        Me.Button_kubun.Location = New System.Drawing.Point(8, 52)
        Me.Button_kubun.Name = "Button_kubun"
        Me.Button_kubun.AutoSize = False
        Me.Button_kubun.Enabled = False
        Me.Button_kubun.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button_kubun.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_kubun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button_kubun.UseVisualStyleBackColor = False
        Me.Button_kubun.Size = New System.Drawing.Size(145, 28)
        Me.Button_kubun.TabIndex = 2
        Me.Button_kubun.Text = "Sections (BT)"
        '
        'Button_kubun28ave
        '
        Me.Button_kubun28ave.Location = New System.Drawing.Point(157, 52)
        Me.Button_kubun28ave.Name = "Button_kubun28ave"
        Me.Button_kubun28ave.AutoSize = False
        Me.Button_kubun28ave.Enabled = False
        Me.Button_kubun28ave.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button_kubun28ave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button_kubun28ave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button_kubun28ave.UseVisualStyleBackColor = False
        Me.Button_kubun28ave.Size = New System.Drawing.Size(145, 28)
        Me.Button_kubun28ave.TabIndex = 3
        Me.Button_kubun28ave.Text = "Sections (0.2/0.8 mean)"
        '
        'Button_gaibu
        '
        Me.Button_gaibu.Location = New System.Drawing.Point(8, 84)
        Me.Button_gaibu.Name = "Button_gaibu"
        Me.Button_gaibu.AutoSize = False
        Me.Button_gaibu.Enabled = False
        Me.Button_gaibu.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button_gaibu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_gaibu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button_gaibu.UseVisualStyleBackColor = False
        Me.Button_gaibu.Size = New System.Drawing.Size(145, 28)
        Me.Button_gaibu.TabIndex = 4
        Me.Button_gaibu.Text = "Sections (external)"
        '
        'ButtonCalcAll
        '
        Me.ButtonCalcAll.Location = New System.Drawing.Point(157, 84)
        Me.ButtonCalcAll.Name = "ButtonCalcAll"
        Me.ButtonCalcAll.Enabled = False
        Me.ButtonCalcAll.Size = New System.Drawing.Size(145, 28)
        Me.ButtonCalcAll.TabIndex = 5
        Me.ButtonCalcAll.Text = "Apply shore gap"
        Me.ButtonCalcAll.UseVisualStyleBackColor = True
        '
        'Label_limitDep
        '
        Me.Label_limitDep.AutoSize = True
        Me.Label_limitDep.Location = New System.Drawing.Point(8, 122)
        Me.Label_limitDep.Name = "Label_limitDep"
        Me.Label_limitDep.TabIndex = 6
        Me.Label_limitDep.Text = "0.6 method up to depth (m)"
        '
        'TextBox_limitDep
        '
        Me.TextBox_limitDep.Location = New System.Drawing.Point(232, 118)
        Me.TextBox_limitDep.Name = "TextBox_limitDep"
        Me.TextBox_limitDep.Size = New System.Drawing.Size(70, 22)
        Me.TextBox_limitDep.TabIndex = 7
        Me.TextBox_limitDep.Text = "0"
        '
        'Panel_Velocity
        '
        Me.Panel_Velocity.Controls.Add(Me.Label_Velocity)
        Me.Panel_Velocity.Controls.Add(Me.Radio_Zetai)
        Me.Panel_Velocity.Controls.Add(Me.Radio_Tyokou)
        Me.Panel_Velocity.Location = New System.Drawing.Point(8, 144)
        Me.Panel_Velocity.Name = "Panel_Velocity"
        Me.Panel_Velocity.Size = New System.Drawing.Size(294, 24)
        Me.Panel_Velocity.TabIndex = 8
        '
        'Label_Velocity
        '
        Me.Label_Velocity.AutoSize = True
        Me.Label_Velocity.Location = New System.Drawing.Point(0, 4)
        Me.Label_Velocity.Name = "Label_Velocity"
        Me.Label_Velocity.TabIndex = 0
        Me.Label_Velocity.Text = "Velocity"
        '
        'Radio_Zetai
        '
        Me.Radio_Zetai.Location = New System.Drawing.Point(70, 2)
        Me.Radio_Zetai.Name = "Radio_Zetai"
        Me.Radio_Zetai.AutoCheck = False
        Me.Radio_Zetai.Size = New System.Drawing.Size(87, 22)
        Me.Radio_Zetai.TabIndex = 1
        Me.Radio_Zetai.Text = "Magnitude"
        Me.Radio_Zetai.UseVisualStyleBackColor = True
        '
        'Radio_Tyokou
        '
        Me.Radio_Tyokou.Location = New System.Drawing.Point(170, 2)
        Me.Radio_Tyokou.Name = "Radio_Tyokou"
        Me.Radio_Tyokou.AutoCheck = False
        Me.Radio_Tyokou.Size = New System.Drawing.Size(94, 22)
        Me.Radio_Tyokou.TabIndex = 2
        Me.Radio_Tyokou.Text = "Orthogonal"
        Me.Radio_Tyokou.UseVisualStyleBackColor = True
        '
        'Button_TyouhyouOut
        '
        Me.Button_TyouhyouOut.Location = New System.Drawing.Point(8, 170)
        Me.Button_TyouhyouOut.Name = "Button_TyouhyouOut"
        Me.Button_TyouhyouOut.BackColor = System.Drawing.Color.White
        Me.Button_TyouhyouOut.Enabled = False
        Me.Button_TyouhyouOut.UseVisualStyleBackColor = False
        Me.Button_TyouhyouOut.Size = New System.Drawing.Size(294, 26)
        Me.Button_TyouhyouOut.TabIndex = 9
        Me.Button_TyouhyouOut.Text = "Write the 0.2 / 0.8 table"
        '
        'GroupBox_Shore
        '
        Me.GroupBox_Shore.Controls.Add(Me.RadioB_LHoaknbyLatLog)
        Me.GroupBox_Shore.Controls.Add(Me.Text_LHoaknbyLatLog)
        Me.GroupBox_Shore.Controls.Add(Me.RadioB_LHoaknbyFile)
        Me.GroupBox_Shore.Controls.Add(Me.Text_LHoaknbyFile)
        Me.GroupBox_Shore.Controls.Add(Me.RadioB_LHoaknbyUser)
        Me.GroupBox_Shore.Controls.Add(Me.Text_LHoaknbyUser)
        Me.GroupBox_Shore.Location = New System.Drawing.Point(4, 344)
        Me.GroupBox_Shore.Name = "GroupBox_Shore"
        Me.GroupBox_Shore.Size = New System.Drawing.Size(310, 100)
        Me.GroupBox_Shore.TabIndex = 2
        Me.GroupBox_Shore.Text = "Left shore gap (m)"
        '
        'RadioB_LHoaknbyLatLog
        '
        Me.RadioB_LHoaknbyLatLog.Location = New System.Drawing.Point(8, 20)
        Me.RadioB_LHoaknbyLatLog.Name = "RadioB_LHoaknbyLatLog"
        Me.RadioB_LHoaknbyLatLog.Checked = True
        Me.RadioB_LHoaknbyLatLog.TabStop = True
        Me.RadioB_LHoaknbyLatLog.Size = New System.Drawing.Size(178, 22)
        Me.RadioB_LHoaknbyLatLog.TabIndex = 0
        Me.RadioB_LHoaknbyLatLog.Text = "From the GNSS position"
        Me.RadioB_LHoaknbyLatLog.UseVisualStyleBackColor = True
        '
        'Text_LHoaknbyLatLog
        '
        Me.Text_LHoaknbyLatLog.Location = New System.Drawing.Point(200, 18)
        Me.Text_LHoaknbyLatLog.Name = "Text_LHoaknbyLatLog"
        Me.Text_LHoaknbyLatLog.ReadOnly = True
        Me.Text_LHoaknbyLatLog.Size = New System.Drawing.Size(100, 22)
        Me.Text_LHoaknbyLatLog.TabIndex = 1
        '
        'RadioB_LHoaknbyFile
        '
        Me.RadioB_LHoaknbyFile.Location = New System.Drawing.Point(8, 46)
        Me.RadioB_LHoaknbyFile.Name = "RadioB_LHoaknbyFile"
        Me.RadioB_LHoaknbyFile.Size = New System.Drawing.Size(171, 22)
        Me.RadioB_LHoaknbyFile.TabIndex = 2
        Me.RadioB_LHoaknbyFile.Text = "From the section file"
        Me.RadioB_LHoaknbyFile.UseVisualStyleBackColor = True
        '
        'Text_LHoaknbyFile
        '
        Me.Text_LHoaknbyFile.Location = New System.Drawing.Point(200, 44)
        Me.Text_LHoaknbyFile.Name = "Text_LHoaknbyFile"
        Me.Text_LHoaknbyFile.ReadOnly = True
        Me.Text_LHoaknbyFile.Size = New System.Drawing.Size(100, 22)
        Me.Text_LHoaknbyFile.TabIndex = 3
        '
        'RadioB_LHoaknbyUser
        '
        Me.RadioB_LHoaknbyUser.Location = New System.Drawing.Point(8, 72)
        Me.RadioB_LHoaknbyUser.Name = "RadioB_LHoaknbyUser"
        Me.RadioB_LHoaknbyUser.Size = New System.Drawing.Size(73, 22)
        Me.RadioB_LHoaknbyUser.TabIndex = 4
        Me.RadioB_LHoaknbyUser.Text = "Entered"
        Me.RadioB_LHoaknbyUser.UseVisualStyleBackColor = True
        '
        'Text_LHoaknbyUser
        '
        Me.Text_LHoaknbyUser.Location = New System.Drawing.Point(200, 70)
        Me.Text_LHoaknbyUser.Name = "Text_LHoaknbyUser"
        Me.Text_LHoaknbyUser.Size = New System.Drawing.Size(100, 22)
        Me.Text_LHoaknbyUser.TabIndex = 5
        Me.Text_LHoaknbyUser.Text = "0"
        '
        'GroupBox_VGraph
        '
        Me.GroupBox_VGraph.Controls.Add(Me.Check_glidVgraph)
        Me.GroupBox_VGraph.Controls.Add(Me.Label_VgrapfColor)
        Me.GroupBox_VGraph.Controls.Add(Me.Button_VgrapfColor)
        Me.GroupBox_VGraph.Controls.Add(Me.Label_ComboBox1)
        Me.GroupBox_VGraph.Controls.Add(Me.ComboBox1)
        Me.GroupBox_VGraph.Controls.Add(Me.Panel_XAxis)
        Me.GroupBox_VGraph.Controls.Add(Me.Label_ComboVLine)
        Me.GroupBox_VGraph.Controls.Add(Me.ComboVLine)
        Me.GroupBox_VGraph.Controls.Add(Me.Label_ComboVmar)
        Me.GroupBox_VGraph.Controls.Add(Me.ComboVmar)
        Me.GroupBox_VGraph.Controls.Add(Me.Panel_VLine)
        Me.GroupBox_VGraph.Controls.Add(Me.Panel_VMarker)
        Me.GroupBox_VGraph.Location = New System.Drawing.Point(4, 448)
        Me.GroupBox_VGraph.Name = "GroupBox_VGraph"
        Me.GroupBox_VGraph.Size = New System.Drawing.Size(310, 220)
        Me.GroupBox_VGraph.TabIndex = 3
        Me.GroupBox_VGraph.Text = "V-graph (vertical profile)"
        '
        'Check_glidVgraph
        '
        Me.Check_glidVgraph.Location = New System.Drawing.Point(8, 20)
        Me.Check_glidVgraph.Name = "Check_glidVgraph"
        Me.Check_glidVgraph.Size = New System.Drawing.Size(94, 22)
        Me.Check_glidVgraph.TabIndex = 0
        Me.Check_glidVgraph.Text = "Grid lines"
        Me.Check_glidVgraph.UseVisualStyleBackColor = True
        '
        'Label_VgrapfColor
        '
        Me.Label_VgrapfColor.AutoSize = True
        Me.Label_VgrapfColor.Location = New System.Drawing.Point(130, 22)
        Me.Label_VgrapfColor.Name = "Label_VgrapfColor"
        Me.Label_VgrapfColor.TabIndex = 1
        Me.Label_VgrapfColor.Text = "Background"
        '
        'Button_VgrapfColor
        '
        Me.Button_VgrapfColor.Location = New System.Drawing.Point(222, 16)
        Me.Button_VgrapfColor.Name = "Button_VgrapfColor"
        Me.Button_VgrapfColor.BackColor = System.Drawing.Color.White
        Me.Button_VgrapfColor.UseVisualStyleBackColor = False
        Me.Button_VgrapfColor.Size = New System.Drawing.Size(80, 24)
        Me.Button_VgrapfColor.TabIndex = 2
        '
        'Label_ComboBox1
        '
        Me.Label_ComboBox1.AutoSize = True
        Me.Label_ComboBox1.Location = New System.Drawing.Point(8, 50)
        Me.Label_ComboBox1.Name = "Label_ComboBox1"
        Me.Label_ComboBox1.TabIndex = 3
        Me.Label_ComboBox1.Text = "Scale divisions"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(130, 46)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBox1.Size = New System.Drawing.Size(60, 22)
        Me.ComboBox1.TabIndex = 4
        '
        'Panel_XAxis
        '
        Me.Panel_XAxis.Controls.Add(Me.RadioButton_max)
        Me.Panel_XAxis.Controls.Add(Me.RadioButton_vari)
        Me.Panel_XAxis.Controls.Add(Me.RadioButton_fix)
        Me.Panel_XAxis.Controls.Add(Me.TextBox2)
        Me.Panel_XAxis.Location = New System.Drawing.Point(8, 72)
        Me.Panel_XAxis.Name = "Panel_XAxis"
        Me.Panel_XAxis.Size = New System.Drawing.Size(294, 50)
        Me.Panel_XAxis.TabIndex = 5
        '
        'RadioButton_max
        '
        Me.RadioButton_max.Location = New System.Drawing.Point(0, 2)
        Me.RadioButton_max.Name = "RadioButton_max"
        Me.RadioButton_max.Checked = True
        Me.RadioButton_max.TabStop = True
        Me.RadioButton_max.Size = New System.Drawing.Size(150, 22)
        Me.RadioButton_max.TabIndex = 0
        Me.RadioButton_max.Text = "Colour scale range"
        Me.RadioButton_max.UseVisualStyleBackColor = True
        '
        'RadioButton_vari
        '
        Me.RadioButton_vari.Location = New System.Drawing.Point(150, 2)
        Me.RadioButton_vari.Name = "RadioButton_vari"
        Me.RadioButton_vari.Size = New System.Drawing.Size(52, 22)
        Me.RadioButton_vari.TabIndex = 1
        Me.RadioButton_vari.Text = "Keep"
        Me.RadioButton_vari.UseVisualStyleBackColor = True
        '
        'RadioButton_fix
        '
        Me.RadioButton_fix.Location = New System.Drawing.Point(0, 26)
        Me.RadioButton_fix.Name = "RadioButton_fix"
        Me.RadioButton_fix.Size = New System.Drawing.Size(115, 22)
        Me.RadioButton_fix.TabIndex = 2
        Me.RadioButton_fix.Text = "Fixed maximum"
        Me.RadioButton_fix.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(150, 24)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(70, 22)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Text = "100"
        '
        'Label_ComboVLine
        '
        Me.Label_ComboVLine.AutoSize = True
        Me.Label_ComboVLine.Location = New System.Drawing.Point(8, 130)
        Me.Label_ComboVLine.Name = "Label_ComboVLine"
        Me.Label_ComboVLine.TabIndex = 6
        Me.Label_ComboVLine.Text = "Line width"
        '
        'ComboVLine
        '
        Me.ComboVLine.Location = New System.Drawing.Point(90, 126)
        Me.ComboVLine.Name = "ComboVLine"
        Me.ComboVLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboVLine.FormattingEnabled = True
        Me.ComboVLine.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.ComboVLine.Size = New System.Drawing.Size(50, 22)
        Me.ComboVLine.TabIndex = 7
        '
        'Label_ComboVmar
        '
        Me.Label_ComboVmar.AutoSize = True
        Me.Label_ComboVmar.Location = New System.Drawing.Point(160, 130)
        Me.Label_ComboVmar.Name = "Label_ComboVmar"
        Me.Label_ComboVmar.TabIndex = 8
        Me.Label_ComboVmar.Text = "Marker"
        '
        'ComboVmar
        '
        Me.ComboVmar.Location = New System.Drawing.Point(232, 126)
        Me.ComboVmar.Name = "ComboVmar"
        Me.ComboVmar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboVmar.FormattingEnabled = True
        Me.ComboVmar.Items.AddRange(New Object() {"2", "4", "6", "8", "10", "12"})
        Me.ComboVmar.Size = New System.Drawing.Size(50, 22)
        Me.ComboVmar.TabIndex = 9
        '
        'Panel_VLine
        '
        Me.Panel_VLine.Controls.Add(Me.Label_VLine)
        Me.Panel_VLine.Controls.Add(Me.RadioButton1)
        Me.Panel_VLine.Controls.Add(Me.RadioButton2)
        Me.Panel_VLine.Controls.Add(Me.Button1)
        Me.Panel_VLine.Location = New System.Drawing.Point(8, 154)
        Me.Panel_VLine.Name = "Panel_VLine"
        Me.Panel_VLine.Size = New System.Drawing.Size(294, 26)
        Me.Panel_VLine.TabIndex = 10
        '
        'Label_VLine
        '
        Me.Label_VLine.AutoSize = True
        Me.Label_VLine.Location = New System.Drawing.Point(0, 5)
        Me.Label_VLine.Name = "Label_VLine"
        Me.Label_VLine.TabIndex = 0
        Me.Label_VLine.Text = "Line"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(60, 3)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Checked = True
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = "By velocity"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(170, 3)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(59, 22)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Fixed"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(240, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.BackColor = System.Drawing.Color.Black
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Size = New System.Drawing.Size(50, 22)
        Me.Button1.TabIndex = 3
        '
        'Panel_VMarker
        '
        Me.Panel_VMarker.Controls.Add(Me.Label_VMarker)
        Me.Panel_VMarker.Controls.Add(Me.RadioButton3)
        Me.Panel_VMarker.Controls.Add(Me.RadioButton4)
        Me.Panel_VMarker.Controls.Add(Me.Button2)
        Me.Panel_VMarker.Location = New System.Drawing.Point(8, 184)
        Me.Panel_VMarker.Name = "Panel_VMarker"
        Me.Panel_VMarker.Size = New System.Drawing.Size(294, 26)
        Me.Panel_VMarker.TabIndex = 11
        '
        'Label_VMarker
        '
        Me.Label_VMarker.AutoSize = True
        Me.Label_VMarker.Location = New System.Drawing.Point(0, 5)
        Me.Label_VMarker.Name = "Label_VMarker"
        Me.Label_VMarker.TabIndex = 0
        Me.Label_VMarker.Text = "Marker"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(60, 3)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Checked = True
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "By velocity"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(170, 3)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(59, 22)
        Me.RadioButton4.TabIndex = 2
        Me.RadioButton4.Text = "Fixed"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(240, 1)
        Me.Button2.Name = "Button2"
        Me.Button2.BackColor = System.Drawing.Color.Blue
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Size = New System.Drawing.Size(50, 22)
        Me.Button2.TabIndex = 3
        '
        'GroupBox_HGraph
        '
        Me.GroupBox_HGraph.Controls.Add(Me.Label_ComboHline)
        Me.GroupBox_HGraph.Controls.Add(Me.ComboHline)
        Me.GroupBox_HGraph.Controls.Add(Me.Label_ComboHmar)
        Me.GroupBox_HGraph.Controls.Add(Me.ComboHmar)
        Me.GroupBox_HGraph.Controls.Add(Me.Panel_HLine)
        Me.GroupBox_HGraph.Controls.Add(Me.Panel_HMarker)
        Me.GroupBox_HGraph.Location = New System.Drawing.Point(4, 672)
        Me.GroupBox_HGraph.Name = "GroupBox_HGraph"
        Me.GroupBox_HGraph.Size = New System.Drawing.Size(310, 112)
        Me.GroupBox_HGraph.TabIndex = 4
        Me.GroupBox_HGraph.Text = "H-graph (one layer across the section)"
        '
        'Label_ComboHline
        '
        Me.Label_ComboHline.AutoSize = True
        Me.Label_ComboHline.Location = New System.Drawing.Point(8, 24)
        Me.Label_ComboHline.Name = "Label_ComboHline"
        Me.Label_ComboHline.TabIndex = 0
        Me.Label_ComboHline.Text = "Line width"
        '
        'ComboHline
        '
        Me.ComboHline.Location = New System.Drawing.Point(90, 20)
        Me.ComboHline.Name = "ComboHline"
        Me.ComboHline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHline.FormattingEnabled = True
        Me.ComboHline.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.ComboHline.Size = New System.Drawing.Size(50, 22)
        Me.ComboHline.TabIndex = 1
        '
        'Label_ComboHmar
        '
        Me.Label_ComboHmar.AutoSize = True
        Me.Label_ComboHmar.Location = New System.Drawing.Point(160, 24)
        Me.Label_ComboHmar.Name = "Label_ComboHmar"
        Me.Label_ComboHmar.TabIndex = 2
        Me.Label_ComboHmar.Text = "Marker"
        '
        'ComboHmar
        '
        Me.ComboHmar.Location = New System.Drawing.Point(232, 20)
        Me.ComboHmar.Name = "ComboHmar"
        Me.ComboHmar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHmar.FormattingEnabled = True
        Me.ComboHmar.Items.AddRange(New Object() {"2", "4", "6", "8", "10", "12"})
        Me.ComboHmar.Size = New System.Drawing.Size(50, 22)
        Me.ComboHmar.TabIndex = 3
        '
        'Panel_HLine
        '
        Me.Panel_HLine.Controls.Add(Me.Label_HLine)
        Me.Panel_HLine.Controls.Add(Me.RadioButton13)
        Me.Panel_HLine.Controls.Add(Me.RadioButton14)
        Me.Panel_HLine.Controls.Add(Me.Button4)
        Me.Panel_HLine.Location = New System.Drawing.Point(8, 48)
        Me.Panel_HLine.Name = "Panel_HLine"
        Me.Panel_HLine.Size = New System.Drawing.Size(294, 26)
        Me.Panel_HLine.TabIndex = 4
        '
        'Label_HLine
        '
        Me.Label_HLine.AutoSize = True
        Me.Label_HLine.Location = New System.Drawing.Point(0, 5)
        Me.Label_HLine.Name = "Label_HLine"
        Me.Label_HLine.TabIndex = 0
        Me.Label_HLine.Text = "Line"
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(60, 3)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Checked = True
        Me.RadioButton13.TabStop = True
        Me.RadioButton13.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton13.TabIndex = 1
        Me.RadioButton13.Text = "By velocity"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.Location = New System.Drawing.Point(170, 3)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(59, 22)
        Me.RadioButton14.TabIndex = 2
        Me.RadioButton14.Text = "Fixed"
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(240, 1)
        Me.Button4.Name = "Button4"
        Me.Button4.BackColor = System.Drawing.Color.Black
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Size = New System.Drawing.Size(50, 22)
        Me.Button4.TabIndex = 3
        '
        'Panel_HMarker
        '
        Me.Panel_HMarker.Controls.Add(Me.Label_HMarker)
        Me.Panel_HMarker.Controls.Add(Me.RadioButton11)
        Me.Panel_HMarker.Controls.Add(Me.RadioButton12)
        Me.Panel_HMarker.Controls.Add(Me.Button3)
        Me.Panel_HMarker.Location = New System.Drawing.Point(8, 78)
        Me.Panel_HMarker.Name = "Panel_HMarker"
        Me.Panel_HMarker.Size = New System.Drawing.Size(294, 26)
        Me.Panel_HMarker.TabIndex = 5
        '
        'Label_HMarker
        '
        Me.Label_HMarker.AutoSize = True
        Me.Label_HMarker.Location = New System.Drawing.Point(0, 5)
        Me.Label_HMarker.Name = "Label_HMarker"
        Me.Label_HMarker.TabIndex = 0
        Me.Label_HMarker.Text = "Marker"
        '
        'RadioButton11
        '
        Me.RadioButton11.Location = New System.Drawing.Point(60, 3)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Checked = True
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton11.TabIndex = 1
        Me.RadioButton11.Text = "By velocity"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.Location = New System.Drawing.Point(170, 3)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(59, 22)
        Me.RadioButton12.TabIndex = 2
        Me.RadioButton12.Text = "Fixed"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(240, 1)
        Me.Button3.Name = "Button3"
        Me.Button3.BackColor = System.Drawing.Color.Red
        Me.Button3.UseVisualStyleBackColor = False
        Me.Button3.Size = New System.Drawing.Size(50, 22)
        Me.Button3.TabIndex = 3
        '
        'ColorDialog1
        '
        Me.ColorDialog1.FullOpen = True
        '
        'DrawFloatGraph
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.Panel_Settings)
        Me.Controls.Add(Me.PictureBox_HGraph)
        Me.Controls.Add(Me.PictureBox_VGraph)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.PictureBox_FLUXFloat)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "DrawFloatGraph"
        Me.Text = "Float graph"
        Me.Panel_HMarker.ResumeLayout(False)
        Me.Panel_HMarker.PerformLayout()
        Me.Panel_HLine.ResumeLayout(False)
        Me.Panel_HLine.PerformLayout()
        Me.GroupBox_HGraph.ResumeLayout(False)
        Me.GroupBox_HGraph.PerformLayout()
        Me.Panel_VMarker.ResumeLayout(False)
        Me.Panel_VMarker.PerformLayout()
        Me.Panel_VLine.ResumeLayout(False)
        Me.Panel_VLine.PerformLayout()
        Me.Panel_XAxis.ResumeLayout(False)
        Me.Panel_XAxis.PerformLayout()
        Me.GroupBox_VGraph.ResumeLayout(False)
        Me.GroupBox_VGraph.PerformLayout()
        Me.GroupBox_Shore.ResumeLayout(False)
        Me.GroupBox_Shore.PerformLayout()
        Me.Panel_Velocity.ResumeLayout(False)
        Me.Panel_Velocity.PerformLayout()
        Me.GroupBox_Method.ResumeLayout(False)
        Me.GroupBox_Method.PerformLayout()
        Me.GroupBox_Select.ResumeLayout(False)
        Me.GroupBox_Select.PerformLayout()
        Me.Panel_Settings.ResumeLayout(False)
        Me.Panel_Settings.PerformLayout()
        CType(Me.PictureBox_HGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_VGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_FLUXFloat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox_FLUXFloat As System.Windows.Forms.PictureBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents PictureBox_VGraph As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_HGraph As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_Settings As System.Windows.Forms.Panel
    Friend WithEvents GroupBox_Select As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Ens As System.Windows.Forms.Label
    Friend WithEvents TextBox_Ens As System.Windows.Forms.TextBox
    Friend WithEvents Label_kyori As System.Windows.Forms.Label
    Friend WithEvents TextBox_kyori As System.Windows.Forms.TextBox
    Friend WithEvents Label_Maxkyori As System.Windows.Forms.Label
    Friend WithEvents TextBox_Maxkyori As System.Windows.Forms.TextBox
    Friend WithEvents Label_Pixel As System.Windows.Forms.Label
    Friend WithEvents TextBox_Pixel As System.Windows.Forms.TextBox
    Friend WithEvents Label_Layers As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Layer As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_XjikuKahen As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_Method As System.Windows.Forms.GroupBox
    Friend WithEvents Button_28hou As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Danmen As System.Windows.Forms.Button
    Friend WithEvents Button_kubun As System.Windows.Forms.CheckBox
    Friend WithEvents Button_kubun28ave As System.Windows.Forms.CheckBox
    Friend WithEvents Button_gaibu As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCalcAll As System.Windows.Forms.Button
    Friend WithEvents Label_limitDep As System.Windows.Forms.Label
    Friend WithEvents TextBox_limitDep As System.Windows.Forms.TextBox
    Friend WithEvents Panel_Velocity As System.Windows.Forms.Panel
    Friend WithEvents Label_Velocity As System.Windows.Forms.Label
    Friend WithEvents Radio_Zetai As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_Tyokou As System.Windows.Forms.RadioButton
    Friend WithEvents Button_TyouhyouOut As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Shore As System.Windows.Forms.GroupBox
    Friend WithEvents RadioB_LHoaknbyLatLog As System.Windows.Forms.RadioButton
    Friend WithEvents Text_LHoaknbyLatLog As System.Windows.Forms.TextBox
    Friend WithEvents RadioB_LHoaknbyFile As System.Windows.Forms.RadioButton
    Friend WithEvents Text_LHoaknbyFile As System.Windows.Forms.TextBox
    Friend WithEvents RadioB_LHoaknbyUser As System.Windows.Forms.RadioButton
    Friend WithEvents Text_LHoaknbyUser As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_VGraph As System.Windows.Forms.GroupBox
    Friend WithEvents Check_glidVgraph As System.Windows.Forms.CheckBox
    Friend WithEvents Label_VgrapfColor As System.Windows.Forms.Label
    Friend WithEvents Button_VgrapfColor As System.Windows.Forms.Button
    Friend WithEvents Label_ComboBox1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_XAxis As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_max As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_vari As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_fix As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_ComboVLine As System.Windows.Forms.Label
    Friend WithEvents ComboVLine As System.Windows.Forms.ComboBox
    Friend WithEvents Label_ComboVmar As System.Windows.Forms.Label
    Friend WithEvents ComboVmar As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_VLine As System.Windows.Forms.Panel
    Friend WithEvents Label_VLine As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel_VMarker As System.Windows.Forms.Panel
    Friend WithEvents Label_VMarker As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox_HGraph As System.Windows.Forms.GroupBox
    Friend WithEvents Label_ComboHline As System.Windows.Forms.Label
    Friend WithEvents ComboHline As System.Windows.Forms.ComboBox
    Friend WithEvents Label_ComboHmar As System.Windows.Forms.Label
    Friend WithEvents ComboHmar As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_HLine As System.Windows.Forms.Panel
    Friend WithEvents Label_HLine As System.Windows.Forms.Label
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Panel_HMarker As System.Windows.Forms.Panel
    Friend WithEvents Label_HMarker As System.Windows.Forms.Label
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
