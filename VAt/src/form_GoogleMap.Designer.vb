<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_GoogleMap
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_GoogleMap))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Check_ChusinMarkerHyozi = New System.Windows.Forms.CheckBox()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Button_Toziru = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Text_Kakudairitsu = New System.Windows.Forms.TextBox()
        Me.Button_SizeHenko = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text_UPright_Lng = New System.Windows.Forms.TextBox()
        Me.Text_UPright_Lat = New System.Windows.Forms.TextBox()
        Me.RB_25000 = New System.Windows.Forms.RadioButton()
        Me.RB_TERRAIN = New System.Windows.Forms.RadioButton()
        Me.RB_hybrid = New System.Windows.Forms.RadioButton()
        Me.RB_satellite = New System.Windows.Forms.RadioButton()
        Me.RB_map = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Text_kyoriX = New System.Windows.Forms.TextBox()
        Me.Text_KyoriY = New System.Windows.Forms.TextBox()
        Me.Text_sizeX = New System.Windows.Forms.TextBox()
        Me.Text_sizeY = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text_DWleft_Lng = New System.Windows.Forms.TextBox()
        Me.Text_DWleft_Lat = New System.Windows.Forms.TextBox()
        Me.Text_Center_Lng = New System.Windows.Forms.TextBox()
        Me.Text_Center_Lat = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel_Settings = New System.Windows.Forms.Panel()
        Me.Text_mouse_Lat = New System.Windows.Forms.TextBox()
        Me.Text_mouse_Lng = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RB_Google_JPEG = New System.Windows.Forms.RadioButton()
        Me.RB_Google_PNG = New System.Windows.Forms.RadioButton()
        Me.RB_Google_bitmap = New System.Windows.Forms.RadioButton()
        Me.Panel_ColorSelect = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button_ClearMark = New System.Windows.Forms.Button()
        Me.RadioButton_ColorRed = New System.Windows.Forms.RadioButton()
        Me.PictureBox_ColorLime = New System.Windows.Forms.PictureBox()
        Me.PictureBox_ColorWhite = New System.Windows.Forms.PictureBox()
        Me.PictureBox_ColorYellow = New System.Windows.Forms.PictureBox()
        Me.PictureBox_ColorBlue = New System.Windows.Forms.PictureBox()
        Me.RadioButton_ColorLime = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ColorWhite = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ColorYellow = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ColorBlue = New System.Windows.Forms.RadioButton()
        Me.PictureBox_ColorRed = New System.Windows.Forms.PictureBox()
        Me.ToolStrip_DrawType = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_DrawType_Square = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DrawType_Circle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DrawType_SolidLineWithMark = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DrawType_SolidLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DrawType_ManualLineWithMark = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DrawType_ManualLine = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel_Settings.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_ColorSelect.SuspendLayout()
        CType(Me.PictureBox_ColorLime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorWhite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorYellow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ColorRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip_DrawType.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.ToolStripTextBox1, Me.ToolStripStatusLabel4, Me.ToolStripTextBox2, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel5})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        resources.ApplyResources(Me.ToolStripTextBox1, "ToolStripTextBox1")
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        resources.ApplyResources(Me.ToolStripTextBox2, "ToolStripTextBox2")
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        resources.ApplyResources(Me.ToolStripStatusLabel5, "ToolStripStatusLabel5")
        '
        'Check_ChusinMarkerHyozi
        '
        resources.ApplyResources(Me.Check_ChusinMarkerHyozi, "Check_ChusinMarkerHyozi")
        Me.Check_ChusinMarkerHyozi.Name = "Check_ChusinMarkerHyozi"
        Me.Check_ChusinMarkerHyozi.UseVisualStyleBackColor = True
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'Button_Toziru
        '
        resources.ApplyResources(Me.Button_Toziru, "Button_Toziru")
        Me.Button_Toziru.Name = "Button_Toziru"
        Me.Button_Toziru.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Text_Kakudairitsu
        '
        Me.Text_Kakudairitsu.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Text_Kakudairitsu, "Text_Kakudairitsu")
        Me.Text_Kakudairitsu.Name = "Text_Kakudairitsu"
        Me.Text_Kakudairitsu.ReadOnly = True
        Me.Text_Kakudairitsu.TabStop = False
        '
        'Button_SizeHenko
        '
        resources.ApplyResources(Me.Button_SizeHenko, "Button_SizeHenko")
        Me.Button_SizeHenko.Name = "Button_SizeHenko"
        Me.Button_SizeHenko.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Text_UPright_Lng
        '
        resources.ApplyResources(Me.Text_UPright_Lng, "Text_UPright_Lng")
        Me.Text_UPright_Lng.BackColor = System.Drawing.SystemColors.Window
        Me.Text_UPright_Lng.Name = "Text_UPright_Lng"
        Me.Text_UPright_Lng.ReadOnly = True
        Me.Text_UPright_Lng.TabStop = False
        '
        'Text_UPright_Lat
        '
        resources.ApplyResources(Me.Text_UPright_Lat, "Text_UPright_Lat")
        Me.Text_UPright_Lat.BackColor = System.Drawing.SystemColors.Window
        Me.Text_UPright_Lat.Name = "Text_UPright_Lat"
        Me.Text_UPright_Lat.ReadOnly = True
        Me.Text_UPright_Lat.TabStop = False
        '
        'RB_25000
        '
        resources.ApplyResources(Me.RB_25000, "RB_25000")
        Me.RB_25000.Name = "RB_25000"
        Me.RB_25000.UseVisualStyleBackColor = True
        '
        'RB_TERRAIN
        '
        resources.ApplyResources(Me.RB_TERRAIN, "RB_TERRAIN")
        Me.RB_TERRAIN.Name = "RB_TERRAIN"
        Me.RB_TERRAIN.UseVisualStyleBackColor = True
        '
        'RB_hybrid
        '
        resources.ApplyResources(Me.RB_hybrid, "RB_hybrid")
        Me.RB_hybrid.Name = "RB_hybrid"
        Me.RB_hybrid.UseVisualStyleBackColor = True
        '
        'RB_satellite
        '
        resources.ApplyResources(Me.RB_satellite, "RB_satellite")
        Me.RB_satellite.Checked = True
        Me.RB_satellite.Name = "RB_satellite"
        Me.RB_satellite.TabStop = True
        Me.RB_satellite.UseVisualStyleBackColor = True
        '
        'RB_map
        '
        resources.ApplyResources(Me.RB_map, "RB_map")
        Me.RB_map.Name = "RB_map"
        Me.RB_map.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Text_kyoriX
        '
        Me.Text_kyoriX.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Text_kyoriX, "Text_kyoriX")
        Me.Text_kyoriX.Name = "Text_kyoriX"
        Me.Text_kyoriX.ReadOnly = True
        Me.Text_kyoriX.TabStop = False
        '
        'Text_KyoriY
        '
        Me.Text_KyoriY.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Text_KyoriY, "Text_KyoriY")
        Me.Text_KyoriY.Name = "Text_KyoriY"
        Me.Text_KyoriY.ReadOnly = True
        Me.Text_KyoriY.TabStop = False
        '
        'Text_sizeX
        '
        Me.Text_sizeX.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Text_sizeX, "Text_sizeX")
        Me.Text_sizeX.Name = "Text_sizeX"
        Me.Text_sizeX.ReadOnly = True
        Me.Text_sizeX.TabStop = False
        '
        'Text_sizeY
        '
        Me.Text_sizeY.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.Text_sizeY, "Text_sizeY")
        Me.Text_sizeY.Name = "Text_sizeY"
        Me.Text_sizeY.ReadOnly = True
        Me.Text_sizeY.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Text_DWleft_Lng
        '
        resources.ApplyResources(Me.Text_DWleft_Lng, "Text_DWleft_Lng")
        Me.Text_DWleft_Lng.BackColor = System.Drawing.SystemColors.Window
        Me.Text_DWleft_Lng.Name = "Text_DWleft_Lng"
        Me.Text_DWleft_Lng.ReadOnly = True
        Me.Text_DWleft_Lng.TabStop = False
        '
        'Text_DWleft_Lat
        '
        resources.ApplyResources(Me.Text_DWleft_Lat, "Text_DWleft_Lat")
        Me.Text_DWleft_Lat.BackColor = System.Drawing.SystemColors.Window
        Me.Text_DWleft_Lat.Name = "Text_DWleft_Lat"
        Me.Text_DWleft_Lat.ReadOnly = True
        Me.Text_DWleft_Lat.TabStop = False
        '
        'Text_Center_Lng
        '
        resources.ApplyResources(Me.Text_Center_Lng, "Text_Center_Lng")
        Me.Text_Center_Lng.BackColor = System.Drawing.SystemColors.Window
        Me.Text_Center_Lng.Name = "Text_Center_Lng"
        Me.Text_Center_Lng.ReadOnly = True
        Me.Text_Center_Lng.TabStop = False
        '
        'Text_Center_Lat
        '
        resources.ApplyResources(Me.Text_Center_Lat, "Text_Center_Lat")
        Me.Text_Center_Lat.BackColor = System.Drawing.SystemColors.Window
        Me.Text_Center_Lat.Name = "Text_Center_Lat"
        Me.Text_Center_Lat.ReadOnly = True
        Me.Text_Center_Lat.TabStop = False
        '
        'Panel_Settings
        '
        Me.Panel_Settings.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Panel_Settings.Controls.Add(Me.Text_mouse_Lat)
        Me.Panel_Settings.Controls.Add(Me.Text_mouse_Lng)
        Me.Panel_Settings.Controls.Add(Me.Label18)
        Me.Panel_Settings.Controls.Add(Me.Label19)
        Me.Panel_Settings.Controls.Add(Me.Label17)
        Me.Panel_Settings.Controls.Add(Me.Text_UPright_Lng)
        Me.Panel_Settings.Controls.Add(Me.GroupBox1)
        Me.Panel_Settings.Controls.Add(Me.Check_ChusinMarkerHyozi)
        Me.Panel_Settings.Controls.Add(Me.RB_map)
        Me.Panel_Settings.Controls.Add(Me.Button_Ok)
        Me.Panel_Settings.Controls.Add(Me.Text_Center_Lat)
        Me.Panel_Settings.Controls.Add(Me.Button_Toziru)
        Me.Panel_Settings.Controls.Add(Me.Text_Center_Lng)
        Me.Panel_Settings.Controls.Add(Me.Label12)
        Me.Panel_Settings.Controls.Add(Me.Text_DWleft_Lat)
        Me.Panel_Settings.Controls.Add(Me.Text_Kakudairitsu)
        Me.Panel_Settings.Controls.Add(Me.Text_DWleft_Lng)
        Me.Panel_Settings.Controls.Add(Me.Button_SizeHenko)
        Me.Panel_Settings.Controls.Add(Me.Label1)
        Me.Panel_Settings.Controls.Add(Me.Label4)
        Me.Panel_Settings.Controls.Add(Me.Label13)
        Me.Panel_Settings.Controls.Add(Me.Label15)
        Me.Panel_Settings.Controls.Add(Me.Text_UPright_Lat)
        Me.Panel_Settings.Controls.Add(Me.Label8)
        Me.Panel_Settings.Controls.Add(Me.RB_25000)
        Me.Panel_Settings.Controls.Add(Me.Label9)
        Me.Panel_Settings.Controls.Add(Me.RB_TERRAIN)
        Me.Panel_Settings.Controls.Add(Me.Label2)
        Me.Panel_Settings.Controls.Add(Me.RB_hybrid)
        Me.Panel_Settings.Controls.Add(Me.Label14)
        Me.Panel_Settings.Controls.Add(Me.RB_satellite)
        Me.Panel_Settings.Controls.Add(Me.Label16)
        Me.Panel_Settings.Controls.Add(Me.Label3)
        Me.Panel_Settings.Controls.Add(Me.Label7)
        Me.Panel_Settings.Controls.Add(Me.Label5)
        Me.Panel_Settings.Controls.Add(Me.Label6)
        Me.Panel_Settings.Controls.Add(Me.Text_sizeY)
        Me.Panel_Settings.Controls.Add(Me.Text_kyoriX)
        Me.Panel_Settings.Controls.Add(Me.Text_sizeX)
        Me.Panel_Settings.Controls.Add(Me.Text_KyoriY)
        resources.ApplyResources(Me.Panel_Settings, "Panel_Settings")
        Me.Panel_Settings.Name = "Panel_Settings"
        '
        'Text_mouse_Lat
        '
        resources.ApplyResources(Me.Text_mouse_Lat, "Text_mouse_Lat")
        Me.Text_mouse_Lat.BackColor = System.Drawing.SystemColors.Window
        Me.Text_mouse_Lat.Name = "Text_mouse_Lat"
        Me.Text_mouse_Lat.ReadOnly = True
        Me.Text_mouse_Lat.TabStop = False
        '
        'Text_mouse_Lng
        '
        resources.ApplyResources(Me.Text_mouse_Lng, "Text_mouse_Lng")
        Me.Text_mouse_Lng.BackColor = System.Drawing.SystemColors.Window
        Me.Text_mouse_Lng.Name = "Text_mouse_Lng"
        Me.Text_mouse_Lng.ReadOnly = True
        Me.Text_mouse_Lng.TabStop = False
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.RB_Google_JPEG)
        Me.GroupBox1.Controls.Add(Me.RB_Google_PNG)
        Me.GroupBox1.Controls.Add(Me.RB_Google_bitmap)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'RB_Google_JPEG
        '
        resources.ApplyResources(Me.RB_Google_JPEG, "RB_Google_JPEG")
        Me.RB_Google_JPEG.Name = "RB_Google_JPEG"
        Me.RB_Google_JPEG.UseVisualStyleBackColor = True
        '
        'RB_Google_PNG
        '
        resources.ApplyResources(Me.RB_Google_PNG, "RB_Google_PNG")
        Me.RB_Google_PNG.Name = "RB_Google_PNG"
        Me.RB_Google_PNG.UseVisualStyleBackColor = True
        '
        'RB_Google_bitmap
        '
        resources.ApplyResources(Me.RB_Google_bitmap, "RB_Google_bitmap")
        Me.RB_Google_bitmap.Checked = True
        Me.RB_Google_bitmap.Name = "RB_Google_bitmap"
        Me.RB_Google_bitmap.TabStop = True
        Me.RB_Google_bitmap.UseVisualStyleBackColor = True
        '
        'Panel_ColorSelect
        '
        Me.Panel_ColorSelect.BackColor = System.Drawing.SystemColors.Window
        Me.Panel_ColorSelect.Controls.Add(Me.Label10)
        Me.Panel_ColorSelect.Controls.Add(Me.Button_ClearMark)
        Me.Panel_ColorSelect.Controls.Add(Me.RadioButton_ColorRed)
        Me.Panel_ColorSelect.Controls.Add(Me.PictureBox_ColorLime)
        Me.Panel_ColorSelect.Controls.Add(Me.PictureBox_ColorWhite)
        Me.Panel_ColorSelect.Controls.Add(Me.PictureBox_ColorYellow)
        Me.Panel_ColorSelect.Controls.Add(Me.PictureBox_ColorBlue)
        Me.Panel_ColorSelect.Controls.Add(Me.RadioButton_ColorLime)
        Me.Panel_ColorSelect.Controls.Add(Me.RadioButton_ColorWhite)
        Me.Panel_ColorSelect.Controls.Add(Me.RadioButton_ColorYellow)
        Me.Panel_ColorSelect.Controls.Add(Me.RadioButton_ColorBlue)
        Me.Panel_ColorSelect.Controls.Add(Me.PictureBox_ColorRed)
        resources.ApplyResources(Me.Panel_ColorSelect, "Panel_ColorSelect")
        Me.Panel_ColorSelect.Name = "Panel_ColorSelect"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Button_ClearMark
        '
        resources.ApplyResources(Me.Button_ClearMark, "Button_ClearMark")
        Me.Button_ClearMark.Name = "Button_ClearMark"
        Me.Button_ClearMark.UseVisualStyleBackColor = True
        '
        'RadioButton_ColorRed
        '
        resources.ApplyResources(Me.RadioButton_ColorRed, "RadioButton_ColorRed")
        Me.RadioButton_ColorRed.Checked = True
        Me.RadioButton_ColorRed.Name = "RadioButton_ColorRed"
        Me.RadioButton_ColorRed.TabStop = True
        Me.RadioButton_ColorRed.UseVisualStyleBackColor = True
        '
        'PictureBox_ColorLime
        '
        Me.PictureBox_ColorLime.BackColor = System.Drawing.Color.Lime
        Me.PictureBox_ColorLime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox_ColorLime, "PictureBox_ColorLime")
        Me.PictureBox_ColorLime.Name = "PictureBox_ColorLime"
        Me.PictureBox_ColorLime.TabStop = False
        '
        'PictureBox_ColorWhite
        '
        Me.PictureBox_ColorWhite.BackColor = System.Drawing.Color.White
        Me.PictureBox_ColorWhite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox_ColorWhite, "PictureBox_ColorWhite")
        Me.PictureBox_ColorWhite.Name = "PictureBox_ColorWhite"
        Me.PictureBox_ColorWhite.TabStop = False
        '
        'PictureBox_ColorYellow
        '
        Me.PictureBox_ColorYellow.BackColor = System.Drawing.Color.Yellow
        Me.PictureBox_ColorYellow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox_ColorYellow, "PictureBox_ColorYellow")
        Me.PictureBox_ColorYellow.Name = "PictureBox_ColorYellow"
        Me.PictureBox_ColorYellow.TabStop = False
        '
        'PictureBox_ColorBlue
        '
        Me.PictureBox_ColorBlue.BackColor = System.Drawing.Color.Blue
        Me.PictureBox_ColorBlue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox_ColorBlue, "PictureBox_ColorBlue")
        Me.PictureBox_ColorBlue.Name = "PictureBox_ColorBlue"
        Me.PictureBox_ColorBlue.TabStop = False
        '
        'RadioButton_ColorLime
        '
        resources.ApplyResources(Me.RadioButton_ColorLime, "RadioButton_ColorLime")
        Me.RadioButton_ColorLime.Name = "RadioButton_ColorLime"
        Me.RadioButton_ColorLime.UseVisualStyleBackColor = True
        '
        'RadioButton_ColorWhite
        '
        resources.ApplyResources(Me.RadioButton_ColorWhite, "RadioButton_ColorWhite")
        Me.RadioButton_ColorWhite.Name = "RadioButton_ColorWhite"
        Me.RadioButton_ColorWhite.UseVisualStyleBackColor = True
        '
        'RadioButton_ColorYellow
        '
        resources.ApplyResources(Me.RadioButton_ColorYellow, "RadioButton_ColorYellow")
        Me.RadioButton_ColorYellow.Name = "RadioButton_ColorYellow"
        Me.RadioButton_ColorYellow.UseVisualStyleBackColor = True
        '
        'RadioButton_ColorBlue
        '
        resources.ApplyResources(Me.RadioButton_ColorBlue, "RadioButton_ColorBlue")
        Me.RadioButton_ColorBlue.Name = "RadioButton_ColorBlue"
        Me.RadioButton_ColorBlue.UseVisualStyleBackColor = True
        '
        'PictureBox_ColorRed
        '
        Me.PictureBox_ColorRed.BackColor = System.Drawing.Color.Red
        Me.PictureBox_ColorRed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox_ColorRed, "PictureBox_ColorRed")
        Me.PictureBox_ColorRed.Name = "PictureBox_ColorRed"
        Me.PictureBox_ColorRed.TabStop = False
        '
        'ToolStrip_DrawType
        '
        resources.ApplyResources(Me.ToolStrip_DrawType, "ToolStrip_DrawType")
        Me.ToolStrip_DrawType.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_DrawType_Square, Me.ToolStripButton_DrawType_Circle, Me.ToolStripButton_DrawType_SolidLineWithMark, Me.ToolStripButton_DrawType_SolidLine, Me.ToolStripButton_DrawType_ManualLineWithMark, Me.ToolStripButton_DrawType_ManualLine})
        Me.ToolStrip_DrawType.Name = "ToolStrip_DrawType"
        '
        'ToolStripButton_DrawType_Square
        '
        Me.ToolStripButton_DrawType_Square.CheckOnClick = True
        Me.ToolStripButton_DrawType_Square.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_Square, "ToolStripButton_DrawType_Square")
        Me.ToolStripButton_DrawType_Square.Name = "ToolStripButton_DrawType_Square"
        '
        'ToolStripButton_DrawType_Circle
        '
        Me.ToolStripButton_DrawType_Circle.CheckOnClick = True
        Me.ToolStripButton_DrawType_Circle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_Circle, "ToolStripButton_DrawType_Circle")
        Me.ToolStripButton_DrawType_Circle.Name = "ToolStripButton_DrawType_Circle"
        '
        'ToolStripButton_DrawType_SolidLineWithMark
        '
        Me.ToolStripButton_DrawType_SolidLineWithMark.CheckOnClick = True
        Me.ToolStripButton_DrawType_SolidLineWithMark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_SolidLineWithMark, "ToolStripButton_DrawType_SolidLineWithMark")
        Me.ToolStripButton_DrawType_SolidLineWithMark.Name = "ToolStripButton_DrawType_SolidLineWithMark"
        '
        'ToolStripButton_DrawType_SolidLine
        '
        Me.ToolStripButton_DrawType_SolidLine.CheckOnClick = True
        Me.ToolStripButton_DrawType_SolidLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_SolidLine, "ToolStripButton_DrawType_SolidLine")
        Me.ToolStripButton_DrawType_SolidLine.Name = "ToolStripButton_DrawType_SolidLine"
        '
        'ToolStripButton_DrawType_ManualLineWithMark
        '
        Me.ToolStripButton_DrawType_ManualLineWithMark.CheckOnClick = True
        Me.ToolStripButton_DrawType_ManualLineWithMark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_ManualLineWithMark, "ToolStripButton_DrawType_ManualLineWithMark")
        Me.ToolStripButton_DrawType_ManualLineWithMark.Name = "ToolStripButton_DrawType_ManualLineWithMark"
        '
        'ToolStripButton_DrawType_ManualLine
        '
        Me.ToolStripButton_DrawType_ManualLine.CheckOnClick = True
        Me.ToolStripButton_DrawType_ManualLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_DrawType_ManualLine, "ToolStripButton_DrawType_ManualLine")
        Me.ToolStripButton_DrawType_ManualLine.Name = "ToolStripButton_DrawType_ManualLine"
        '
        'form_GoogleMap
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip_DrawType)
        Me.Controls.Add(Me.Panel_ColorSelect)
        Me.Controls.Add(Me.Panel_Settings)
        Me.Name = "form_GoogleMap"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel_Settings.ResumeLayout(False)
        Me.Panel_Settings.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel_ColorSelect.ResumeLayout(False)
        Me.Panel_ColorSelect.PerformLayout()
        CType(Me.PictureBox_ColorLime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorWhite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorYellow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ColorRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip_DrawType.ResumeLayout(False)
        Me.ToolStrip_DrawType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents Text_Center_Lat As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Text_kyoriX As TextBox
    Friend WithEvents Text_KyoriY As TextBox
    Friend WithEvents Text_sizeX As TextBox
    Friend WithEvents Text_sizeY As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Text_DWleft_Lng As TextBox
    Friend WithEvents Text_DWleft_Lat As TextBox
    Friend WithEvents Text_Center_Lng As TextBox
    Friend WithEvents RB_25000 As RadioButton
    Friend WithEvents RB_TERRAIN As RadioButton
    Friend WithEvents RB_hybrid As RadioButton
    Friend WithEvents RB_satellite As RadioButton
    Friend WithEvents RB_map As RadioButton
    Friend WithEvents Button_Ok As Button
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents Label4 As Label
    Friend WithEvents Text_UPright_Lng As TextBox
    Friend WithEvents Text_UPright_Lat As TextBox
    Friend WithEvents Button_SizeHenko As Button
    Friend WithEvents Button_Toziru As Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Label12 As Label
    Friend WithEvents Text_Kakudairitsu As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents ToolStripTextBox1 As ToolStripStatusLabel
    Friend WithEvents ToolStripTextBox2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As ToolStripStatusLabel
    Friend WithEvents Check_ChusinMarkerHyozi As CheckBox
    Friend WithEvents Panel_Settings As Panel
    Friend WithEvents RadioButton_ColorRed As RadioButton
    Friend WithEvents PictureBox_ColorRed As PictureBox
    Friend WithEvents RadioButton_ColorBlue As RadioButton
    Friend WithEvents PictureBox_ColorBlue As PictureBox
    Friend WithEvents Panel_ColorSelect As Panel
    Friend WithEvents PictureBox_ColorLime As PictureBox
    Friend WithEvents PictureBox_ColorWhite As PictureBox
    Friend WithEvents PictureBox_ColorYellow As PictureBox
    Friend WithEvents RadioButton_ColorLime As RadioButton
    Friend WithEvents RadioButton_ColorWhite As RadioButton
    Friend WithEvents RadioButton_ColorYellow As RadioButton
    Friend WithEvents Button_ClearMark As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents ToolStrip_DrawType As ToolStrip
    Friend WithEvents ToolStripButton_DrawType_Square As ToolStripButton
    Friend WithEvents ToolStripButton_DrawType_Circle As ToolStripButton
    Friend WithEvents ToolStripButton_DrawType_SolidLineWithMark As ToolStripButton
    Friend WithEvents ToolStripButton_DrawType_SolidLine As ToolStripButton
    Friend WithEvents ToolStripButton_DrawType_ManualLineWithMark As ToolStripButton
    Friend WithEvents ToolStripButton_DrawType_ManualLine As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents RB_Google_JPEG As RadioButton
    Friend WithEvents RB_Google_PNG As RadioButton
    Friend WithEvents RB_Google_bitmap As RadioButton
    Friend WithEvents Text_mouse_Lat As TextBox
    Friend WithEvents Text_mouse_Lng As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label17 As Label
End Class
