<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ABTForm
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
        Me.GroupBox_File = New System.Windows.Forms.GroupBox()
        Me.Label_AdcpFileName = New System.Windows.Forms.Label()
        Me.Text_AdcpFileName = New System.Windows.Forms.TextBox()
        Me.Label_CalFileName = New System.Windows.Forms.Label()
        Me.Text_CalFileName = New System.Windows.Forms.TextBox()
        Me.Button_ReadCal = New System.Windows.Forms.Button()
        Me.Button_SaveCal = New System.Windows.Forms.Button()
        Me.Button_SaveResult = New System.Windows.Forms.Button()
        Me.GroupBox_Sensor = New System.Windows.Forms.GroupBox()
        Me.Radio_sensorUP = New System.Windows.Forms.RadioButton()
        Me.Label_mountDep = New System.Windows.Forms.Label()
        Me.Text_mountDep = New System.Windows.Forms.TextBox()
        Me.Radio_sensorDW = New System.Windows.Forms.RadioButton()
        Me.Label_bottomDep = New System.Windows.Forms.Label()
        Me.Text_bottomDep = New System.Windows.Forms.TextBox()
        Me.GroupBox_Param = New System.Windows.Forms.GroupBox()
        Me.Label_Text_0 = New System.Windows.Forms.Label()
        Me.Text_0 = New System.Windows.Forms.TextBox()
        Me.HScrollBar0 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_1 = New System.Windows.Forms.Label()
        Me.Text_1 = New System.Windows.Forms.TextBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_2 = New System.Windows.Forms.Label()
        Me.Text_2 = New System.Windows.Forms.TextBox()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_3 = New System.Windows.Forms.Label()
        Me.Text_3 = New System.Windows.Forms.TextBox()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_4 = New System.Windows.Forms.Label()
        Me.Text_4 = New System.Windows.Forms.TextBox()
        Me.HScrollBar4 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_5 = New System.Windows.Forms.Label()
        Me.Text_5 = New System.Windows.Forms.TextBox()
        Me.HScrollBar5 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_6 = New System.Windows.Forms.Label()
        Me.Text_6 = New System.Windows.Forms.TextBox()
        Me.HScrollBar6 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_7 = New System.Windows.Forms.Label()
        Me.Text_7 = New System.Windows.Forms.TextBox()
        Me.HScrollBar7 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_8 = New System.Windows.Forms.Label()
        Me.Text_8 = New System.Windows.Forms.TextBox()
        Me.HScrollBar8 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_ParamUserKeisuA = New System.Windows.Forms.Label()
        Me.Text_ParamUserKeisuA = New System.Windows.Forms.TextBox()
        Me.HScrollBar9 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_ParamOffset = New System.Windows.Forms.Label()
        Me.Text_ParamOffset = New System.Windows.Forms.TextBox()
        Me.HScrollBar10 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_BackGround = New System.Windows.Forms.Label()
        Me.Text_BackGround = New System.Windows.Forms.TextBox()
        Me.HScrollBar14 = New System.Windows.Forms.HScrollBar()
        Me.CheckBox_UseWqCommand = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Beam = New System.Windows.Forms.GroupBox()
        Me.Check_B1 = New System.Windows.Forms.CheckBox()
        Me.Check_B2 = New System.Windows.Forms.CheckBox()
        Me.Check_B3 = New System.Windows.Forms.CheckBox()
        Me.Check_B4 = New System.Windows.Forms.CheckBox()
        Me.Check_Ave = New System.Windows.Forms.CheckBox()
        Me.GroupBox_XAxis = New System.Windows.Forms.GroupBox()
        Me.Check_XJikuJido = New System.Windows.Forms.CheckBox()
        Me.Label_XJiku = New System.Windows.Forms.Label()
        Me.Text_XJiku = New System.Windows.Forms.TextBox()
        Me.HScrollBar11 = New System.Windows.Forms.HScrollBar()
        Me.TabControl_ABT = New System.Windows.Forms.TabControl()
        Me.TabPage_Detail = New System.Windows.Forms.TabPage()
        Me.Label_SuishitsuFilePath = New System.Windows.Forms.Label()
        Me.Text_SuishitsuFilePath = New System.Windows.Forms.TextBox()
        Me.Button_SelectDetail = New System.Windows.Forms.Button()
        Me.Label_Time0 = New System.Windows.Forms.Label()
        Me.Text_Time0 = New System.Windows.Forms.TextBox()
        Me.Label_Time0Hint = New System.Windows.Forms.Label()
        Me.Label_Text_format1Caption = New System.Windows.Forms.Label()
        Me.Text_format1 = New System.Windows.Forms.TextBox()
        Me.Label_Text_format2 = New System.Windows.Forms.Label()
        Me.Text_format2 = New System.Windows.Forms.TextBox()
        Me.Label_Text_format3 = New System.Windows.Forms.Label()
        Me.Text_format3 = New System.Windows.Forms.TextBox()
        Me.Label_Text_format4 = New System.Windows.Forms.Label()
        Me.Text_format4 = New System.Windows.Forms.TextBox()
        Me.Label_Text_format5 = New System.Windows.Forms.Label()
        Me.Text_format5 = New System.Windows.Forms.TextBox()
        Me.Label_Ans1 = New System.Windows.Forms.Label()
        Me.Text_Ans1 = New System.Windows.Forms.TextBox()
        Me.HScroll3 = New System.Windows.Forms.HScrollBar()
        Me.Label_AnsTime = New System.Windows.Forms.Label()
        Me.Text_Ans2year = New System.Windows.Forms.TextBox()
        Me.Text_Ans3 = New System.Windows.Forms.TextBox()
        Me.Text_Ans4 = New System.Windows.Forms.TextBox()
        Me.Text_Ans5 = New System.Windows.Forms.TextBox()
        Me.Text_Ans6 = New System.Windows.Forms.TextBox()
        Me.Text_Ans7 = New System.Windows.Forms.TextBox()
        Me.Label_Ans8 = New System.Windows.Forms.Label()
        Me.Text_Ans8 = New System.Windows.Forms.TextBox()
        Me.Label_CalDepth = New System.Windows.Forms.Label()
        Me.TextBox_CalDepth = New System.Windows.Forms.TextBox()
        Me.Picture_D1 = New System.Windows.Forms.PictureBox()
        Me.Picture_D2 = New System.Windows.Forms.PictureBox()
        Me.TabPage_Multi = New System.Windows.Forms.TabPage()
        Me.Radio_M1 = New System.Windows.Forms.RadioButton()
        Me.Label_M1 = New System.Windows.Forms.Label()
        Me.Text_M1 = New System.Windows.Forms.TextBox()
        Me.Label_Time1 = New System.Windows.Forms.Label()
        Me.Text_Time1 = New System.Windows.Forms.TextBox()
        Me.Label_M4 = New System.Windows.Forms.Label()
        Me.Text_M4 = New System.Windows.Forms.TextBox()
        Me.Button_SelectMulti1 = New System.Windows.Forms.Button()
        Me.Label_turb1 = New System.Windows.Forms.Label()
        Me.NumericUpDown_turb1 = New System.Windows.Forms.NumericUpDown()
        Me.Picture_M1 = New System.Windows.Forms.PictureBox()
        Me.Radio_M2 = New System.Windows.Forms.RadioButton()
        Me.Label_M2 = New System.Windows.Forms.Label()
        Me.Text_M2 = New System.Windows.Forms.TextBox()
        Me.Label_Time2 = New System.Windows.Forms.Label()
        Me.Text_Time2 = New System.Windows.Forms.TextBox()
        Me.Label_M5 = New System.Windows.Forms.Label()
        Me.Text_M5 = New System.Windows.Forms.TextBox()
        Me.Button_SelectMulti2 = New System.Windows.Forms.Button()
        Me.Label_turb2 = New System.Windows.Forms.Label()
        Me.NumericUpDown_turb2 = New System.Windows.Forms.NumericUpDown()
        Me.Picture_M2 = New System.Windows.Forms.PictureBox()
        Me.Radio_M3 = New System.Windows.Forms.RadioButton()
        Me.Label_M3 = New System.Windows.Forms.Label()
        Me.Text_M3 = New System.Windows.Forms.TextBox()
        Me.Label_Time3 = New System.Windows.Forms.Label()
        Me.Text_Time3 = New System.Windows.Forms.TextBox()
        Me.Label_M6 = New System.Windows.Forms.Label()
        Me.Text_M6 = New System.Windows.Forms.TextBox()
        Me.Button_SelectMulti3 = New System.Windows.Forms.Button()
        Me.Label_turb3 = New System.Windows.Forms.Label()
        Me.NumericUpDown_turb3 = New System.Windows.Forms.NumericUpDown()
        Me.Picture_M3 = New System.Windows.Forms.PictureBox()
        Me.TabPage_Series = New System.Windows.Forms.TabPage()
        Me.Label_S1 = New System.Windows.Forms.Label()
        Me.Text_S1 = New System.Windows.Forms.TextBox()
        Me.HScrollBar12 = New System.Windows.Forms.HScrollBar()
        Me.Label_S2 = New System.Windows.Forms.Label()
        Me.Text_S2 = New System.Windows.Forms.TextBox()
        Me.HScrollBar13 = New System.Windows.Forms.HScrollBar()
        Me.Label_Text_tsformat1Caption = New System.Windows.Forms.Label()
        Me.Text_tsformat1 = New System.Windows.Forms.TextBox()
        Me.Label_Text_tsformat2 = New System.Windows.Forms.Label()
        Me.Text_tsformat2 = New System.Windows.Forms.TextBox()
        Me.Label_Text_tsformat3 = New System.Windows.Forms.Label()
        Me.Text_tsformat3 = New System.Windows.Forms.TextBox()
        Me.Label_Text_tsformat4 = New System.Windows.Forms.Label()
        Me.Text_tsformat4 = New System.Windows.Forms.TextBox()
        Me.Label_Text_tsformat5 = New System.Windows.Forms.Label()
        Me.Text_tsformat5 = New System.Windows.Forms.TextBox()
        Me.Label_Series1 = New System.Windows.Forms.Label()
        Me.Combo_S1 = New System.Windows.Forms.ComboBox()
        Me.Button_SelectSeries1 = New System.Windows.Forms.Button()
        Me.Picture_S1 = New System.Windows.Forms.PictureBox()
        Me.Label_Series2 = New System.Windows.Forms.Label()
        Me.Combo_S2 = New System.Windows.Forms.ComboBox()
        Me.Button_SelectSeries2 = New System.Windows.Forms.Button()
        Me.Picture_S2 = New System.Windows.Forms.PictureBox()
        Me.Label_Series3 = New System.Windows.Forms.Label()
        Me.Combo_S3 = New System.Windows.Forms.ComboBox()
        Me.Button_SelectSeries3 = New System.Windows.Forms.Button()
        Me.Picture_S3 = New System.Windows.Forms.PictureBox()
        Me.OpenCalibrationFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.OpenTurbidityFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox_File.SuspendLayout()
        Me.GroupBox_Sensor.SuspendLayout()
        Me.GroupBox_Param.SuspendLayout()
        Me.GroupBox_Beam.SuspendLayout()
        Me.GroupBox_XAxis.SuspendLayout()
        Me.TabControl_ABT.SuspendLayout()
        Me.TabPage_Detail.SuspendLayout()
        CType(Me.Picture_D1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_D2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Multi.SuspendLayout()
        CType(Me.NumericUpDown_turb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_M1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_turb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_M2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_turb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_M3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Series.SuspendLayout()
        CType(Me.Picture_S1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_S2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_S3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_File
        '
        Me.GroupBox_File.Controls.Add(Me.Label_AdcpFileName)
        Me.GroupBox_File.Controls.Add(Me.Text_AdcpFileName)
        Me.GroupBox_File.Controls.Add(Me.Label_CalFileName)
        Me.GroupBox_File.Controls.Add(Me.Text_CalFileName)
        Me.GroupBox_File.Controls.Add(Me.Button_ReadCal)
        Me.GroupBox_File.Controls.Add(Me.Button_SaveCal)
        Me.GroupBox_File.Controls.Add(Me.Button_SaveResult)
        Me.GroupBox_File.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_File.Name = "GroupBox_File"
        Me.GroupBox_File.Size = New System.Drawing.Size(390, 110)
        Me.GroupBox_File.TabIndex = 0
        Me.GroupBox_File.Text = "Files"
        '
        'Label_AdcpFileName
        '
        Me.Label_AdcpFileName.AutoSize = True
        Me.Label_AdcpFileName.Location = New System.Drawing.Point(8, 22)
        Me.Label_AdcpFileName.Name = "Label_AdcpFileName"
        Me.Label_AdcpFileName.TabIndex = 0
        Me.Label_AdcpFileName.Text = "ADCP file"
        '
        'Text_AdcpFileName
        '
        Me.Text_AdcpFileName.Location = New System.Drawing.Point(110, 18)
        Me.Text_AdcpFileName.Name = "Text_AdcpFileName"
        Me.Text_AdcpFileName.ReadOnly = True
        Me.Text_AdcpFileName.Size = New System.Drawing.Size(270, 22)
        Me.Text_AdcpFileName.TabIndex = 1
        '
        'Label_CalFileName
        '
        Me.Label_CalFileName.AutoSize = True
        Me.Label_CalFileName.Location = New System.Drawing.Point(8, 50)
        Me.Label_CalFileName.Name = "Label_CalFileName"
        Me.Label_CalFileName.TabIndex = 2
        Me.Label_CalFileName.Text = "Calibration file"
        '
        'Text_CalFileName
        '
        Me.Text_CalFileName.Location = New System.Drawing.Point(110, 46)
        Me.Text_CalFileName.Name = "Text_CalFileName"
        Me.Text_CalFileName.ReadOnly = True
        Me.Text_CalFileName.Size = New System.Drawing.Size(270, 22)
        Me.Text_CalFileName.TabIndex = 3
        '
        'Button_ReadCal
        '
        Me.Button_ReadCal.Location = New System.Drawing.Point(8, 76)
        Me.Button_ReadCal.Name = "Button_ReadCal"
        Me.Button_ReadCal.Size = New System.Drawing.Size(120, 26)
        Me.Button_ReadCal.TabIndex = 4
        Me.Button_ReadCal.Text = "Read calibration..."
        Me.Button_ReadCal.UseVisualStyleBackColor = True
        '
        'Button_SaveCal
        '
        Me.Button_SaveCal.Location = New System.Drawing.Point(134, 76)
        Me.Button_SaveCal.Name = "Button_SaveCal"
        Me.Button_SaveCal.Size = New System.Drawing.Size(120, 26)
        Me.Button_SaveCal.TabIndex = 5
        Me.Button_SaveCal.Text = "Save calibration..."
        Me.Button_SaveCal.UseVisualStyleBackColor = True
        '
        'Button_SaveResult
        '
        Me.Button_SaveResult.Location = New System.Drawing.Point(260, 76)
        Me.Button_SaveResult.Name = "Button_SaveResult"
        Me.Button_SaveResult.Size = New System.Drawing.Size(120, 26)
        Me.Button_SaveResult.TabIndex = 6
        Me.Button_SaveResult.Text = "Save result..."
        Me.Button_SaveResult.UseVisualStyleBackColor = True
        '
        'GroupBox_Sensor
        '
        Me.GroupBox_Sensor.Controls.Add(Me.Radio_sensorUP)
        Me.GroupBox_Sensor.Controls.Add(Me.Label_mountDep)
        Me.GroupBox_Sensor.Controls.Add(Me.Text_mountDep)
        Me.GroupBox_Sensor.Controls.Add(Me.Radio_sensorDW)
        Me.GroupBox_Sensor.Controls.Add(Me.Label_bottomDep)
        Me.GroupBox_Sensor.Controls.Add(Me.Text_bottomDep)
        Me.GroupBox_Sensor.Location = New System.Drawing.Point(8, 122)
        Me.GroupBox_Sensor.Name = "GroupBox_Sensor"
        Me.GroupBox_Sensor.Size = New System.Drawing.Size(390, 78)
        Me.GroupBox_Sensor.TabIndex = 1
        Me.GroupBox_Sensor.Text = "Sensor"
        '
        'Radio_sensorUP
        '
        Me.Radio_sensorUP.Location = New System.Drawing.Point(8, 20)
        Me.Radio_sensorUP.Name = "Radio_sensorUP"
        Me.Radio_sensorUP.Size = New System.Drawing.Size(122, 22)
        Me.Radio_sensorUP.TabIndex = 0
        Me.Radio_sensorUP.Text = "Upward looking"
        Me.Radio_sensorUP.UseVisualStyleBackColor = True
        '
        'Label_mountDep
        '
        Me.Label_mountDep.AutoSize = True
        Me.Label_mountDep.Location = New System.Drawing.Point(170, 22)
        Me.Label_mountDep.Name = "Label_mountDep"
        Me.Label_mountDep.TabIndex = 1
        Me.Label_mountDep.Text = "Mount depth (m)"
        '
        'Text_mountDep
        '
        Me.Text_mountDep.Location = New System.Drawing.Point(300, 18)
        Me.Text_mountDep.Name = "Text_mountDep"
        Me.Text_mountDep.Size = New System.Drawing.Size(80, 22)
        Me.Text_mountDep.TabIndex = 2
        '
        'Radio_sensorDW
        '
        Me.Radio_sensorDW.Location = New System.Drawing.Point(8, 48)
        Me.Radio_sensorDW.Name = "Radio_sensorDW"
        Me.Radio_sensorDW.Size = New System.Drawing.Size(136, 22)
        Me.Radio_sensorDW.TabIndex = 3
        Me.Radio_sensorDW.Text = "Downward looking"
        Me.Radio_sensorDW.UseVisualStyleBackColor = True
        '
        'Label_bottomDep
        '
        Me.Label_bottomDep.AutoSize = True
        Me.Label_bottomDep.Location = New System.Drawing.Point(170, 50)
        Me.Label_bottomDep.Name = "Label_bottomDep"
        Me.Label_bottomDep.TabIndex = 4
        Me.Label_bottomDep.Text = "Maximum range (m)"
        '
        'Text_bottomDep
        '
        Me.Text_bottomDep.Location = New System.Drawing.Point(300, 46)
        Me.Text_bottomDep.Name = "Text_bottomDep"
        Me.Text_bottomDep.Size = New System.Drawing.Size(80, 22)
        Me.Text_bottomDep.TabIndex = 5
        '
        'GroupBox_Param
        '
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_0)
        Me.GroupBox_Param.Controls.Add(Me.Text_0)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar0)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_1)
        Me.GroupBox_Param.Controls.Add(Me.Text_1)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar1)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_2)
        Me.GroupBox_Param.Controls.Add(Me.Text_2)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar2)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_3)
        Me.GroupBox_Param.Controls.Add(Me.Text_3)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar3)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_4)
        Me.GroupBox_Param.Controls.Add(Me.Text_4)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar4)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_5)
        Me.GroupBox_Param.Controls.Add(Me.Text_5)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar5)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_6)
        Me.GroupBox_Param.Controls.Add(Me.Text_6)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar6)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_7)
        Me.GroupBox_Param.Controls.Add(Me.Text_7)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar7)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_8)
        Me.GroupBox_Param.Controls.Add(Me.Text_8)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar8)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_ParamUserKeisuA)
        Me.GroupBox_Param.Controls.Add(Me.Text_ParamUserKeisuA)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar9)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_ParamOffset)
        Me.GroupBox_Param.Controls.Add(Me.Text_ParamOffset)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar10)
        Me.GroupBox_Param.Controls.Add(Me.Label_Text_BackGround)
        Me.GroupBox_Param.Controls.Add(Me.Text_BackGround)
        Me.GroupBox_Param.Controls.Add(Me.HScrollBar14)
        Me.GroupBox_Param.Controls.Add(Me.CheckBox_UseWqCommand)
        Me.GroupBox_Param.Location = New System.Drawing.Point(8, 204)
        Me.GroupBox_Param.Name = "GroupBox_Param"
        Me.GroupBox_Param.Size = New System.Drawing.Size(390, 380)
        Me.GroupBox_Param.TabIndex = 2
        Me.GroupBox_Param.Text = "Calibration parameters"
        '
        'Label_Text_0
        '
        Me.Label_Text_0.AutoSize = True
        Me.Label_Text_0.Location = New System.Drawing.Point(8, 24)
        Me.Label_Text_0.Name = "Label_Text_0"
        Me.Label_Text_0.TabIndex = 0
        Me.Label_Text_0.Text = "Water absorption (%)"
        '
        'Text_0
        '
        Me.Text_0.Location = New System.Drawing.Point(184, 20)
        Me.Text_0.Name = "Text_0"
        Me.Text_0.Size = New System.Drawing.Size(56, 22)
        Me.Text_0.TabIndex = 1
        '
        'HScrollBar0
        '
        Me.HScrollBar0.Location = New System.Drawing.Point(246, 22)
        Me.HScrollBar0.Name = "HScrollBar0"
        Me.HScrollBar0.LargeChange = 1
        Me.HScrollBar0.Maximum = 200
        Me.HScrollBar0.Minimum = 0
        Me.HScrollBar0.Value = 0
        Me.HScrollBar0.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar0.TabIndex = 2
        '
        'Label_Text_1
        '
        Me.Label_Text_1.AutoSize = True
        Me.Label_Text_1.Location = New System.Drawing.Point(8, 52)
        Me.Label_Text_1.Name = "Label_Text_1"
        Me.Label_Text_1.TabIndex = 3
        Me.Label_Text_1.Text = "Rayleigh correction"
        '
        'Text_1
        '
        Me.Text_1.Location = New System.Drawing.Point(184, 48)
        Me.Text_1.Name = "Text_1"
        Me.Text_1.Size = New System.Drawing.Size(56, 22)
        Me.Text_1.TabIndex = 4
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(246, 50)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Maximum = 1000
        Me.HScrollBar1.Minimum = 0
        Me.HScrollBar1.Value = 0
        Me.HScrollBar1.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar1.TabIndex = 5
        '
        'Label_Text_2
        '
        Me.Label_Text_2.AutoSize = True
        Me.Label_Text_2.Location = New System.Drawing.Point(8, 80)
        Me.Label_Text_2.Name = "Label_Text_2"
        Me.Label_Text_2.TabIndex = 6
        Me.Label_Text_2.Text = "System constant Ks (dB)"
        '
        'Text_2
        '
        Me.Text_2.Location = New System.Drawing.Point(184, 76)
        Me.Text_2.Name = "Text_2"
        Me.Text_2.Size = New System.Drawing.Size(56, 22)
        Me.Text_2.TabIndex = 7
        '
        'HScrollBar2
        '
        Me.HScrollBar2.Location = New System.Drawing.Point(246, 78)
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Maximum = 200
        Me.HScrollBar2.Minimum = -200
        Me.HScrollBar2.Value = 0
        Me.HScrollBar2.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar2.TabIndex = 8
        '
        'Label_Text_3
        '
        Me.Label_Text_3.AutoSize = True
        Me.Label_Text_3.Location = New System.Drawing.Point(8, 108)
        Me.Label_Text_3.Name = "Label_Text_3"
        Me.Label_Text_3.TabIndex = 9
        Me.Label_Text_3.Text = "Scattering coefficient S"
        '
        'Text_3
        '
        Me.Text_3.Location = New System.Drawing.Point(184, 104)
        Me.Text_3.Name = "Text_3"
        Me.Text_3.Size = New System.Drawing.Size(56, 22)
        Me.Text_3.TabIndex = 10
        '
        'HScrollBar3
        '
        Me.HScrollBar3.Location = New System.Drawing.Point(246, 106)
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.LargeChange = 1
        Me.HScrollBar3.Maximum = 100
        Me.HScrollBar3.Minimum = 0
        Me.HScrollBar3.Value = 0
        Me.HScrollBar3.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar3.TabIndex = 11
        '
        'Label_Text_4
        '
        Me.Label_Text_4.AutoSize = True
        Me.Label_Text_4.Location = New System.Drawing.Point(8, 136)
        Me.Label_Text_4.Name = "Label_Text_4"
        Me.Label_Text_4.TabIndex = 12
        Me.Label_Text_4.Text = "Particle diameter (µm)"
        '
        'Text_4
        '
        Me.Text_4.Location = New System.Drawing.Point(184, 132)
        Me.Text_4.Name = "Text_4"
        Me.Text_4.Size = New System.Drawing.Size(56, 22)
        Me.Text_4.TabIndex = 13
        '
        'HScrollBar4
        '
        Me.HScrollBar4.Location = New System.Drawing.Point(246, 134)
        Me.HScrollBar4.Name = "HScrollBar4"
        Me.HScrollBar4.LargeChange = 1
        Me.HScrollBar4.Maximum = 1000
        Me.HScrollBar4.Minimum = 0
        Me.HScrollBar4.Value = 0
        Me.HScrollBar4.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar4.TabIndex = 14
        '
        'Label_Text_5
        '
        Me.Label_Text_5.AutoSize = True
        Me.Label_Text_5.Location = New System.Drawing.Point(8, 164)
        Me.Label_Text_5.Name = "Label_Text_5"
        Me.Label_Text_5.TabIndex = 15
        Me.Label_Text_5.Text = "RSSI scale, beam 1 (dB/count)"
        '
        'Text_5
        '
        Me.Text_5.Location = New System.Drawing.Point(184, 160)
        Me.Text_5.Name = "Text_5"
        Me.Text_5.Size = New System.Drawing.Size(56, 22)
        Me.Text_5.TabIndex = 16
        '
        'HScrollBar5
        '
        Me.HScrollBar5.Location = New System.Drawing.Point(246, 162)
        Me.HScrollBar5.Name = "HScrollBar5"
        Me.HScrollBar5.LargeChange = 1
        Me.HScrollBar5.Maximum = 1000
        Me.HScrollBar5.Minimum = 0
        Me.HScrollBar5.Value = 0
        Me.HScrollBar5.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar5.TabIndex = 17
        '
        'Label_Text_6
        '
        Me.Label_Text_6.AutoSize = True
        Me.Label_Text_6.Location = New System.Drawing.Point(8, 192)
        Me.Label_Text_6.Name = "Label_Text_6"
        Me.Label_Text_6.TabIndex = 18
        Me.Label_Text_6.Text = "RSSI scale, beam 2 (dB/count)"
        '
        'Text_6
        '
        Me.Text_6.Location = New System.Drawing.Point(184, 188)
        Me.Text_6.Name = "Text_6"
        Me.Text_6.Size = New System.Drawing.Size(56, 22)
        Me.Text_6.TabIndex = 19
        '
        'HScrollBar6
        '
        Me.HScrollBar6.Location = New System.Drawing.Point(246, 190)
        Me.HScrollBar6.Name = "HScrollBar6"
        Me.HScrollBar6.LargeChange = 1
        Me.HScrollBar6.Maximum = 1000
        Me.HScrollBar6.Minimum = 0
        Me.HScrollBar6.Value = 0
        Me.HScrollBar6.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar6.TabIndex = 20
        '
        'Label_Text_7
        '
        Me.Label_Text_7.AutoSize = True
        Me.Label_Text_7.Location = New System.Drawing.Point(8, 220)
        Me.Label_Text_7.Name = "Label_Text_7"
        Me.Label_Text_7.TabIndex = 21
        Me.Label_Text_7.Text = "RSSI scale, beam 3 (dB/count)"
        '
        'Text_7
        '
        Me.Text_7.Location = New System.Drawing.Point(184, 216)
        Me.Text_7.Name = "Text_7"
        Me.Text_7.Size = New System.Drawing.Size(56, 22)
        Me.Text_7.TabIndex = 22
        '
        'HScrollBar7
        '
        Me.HScrollBar7.Location = New System.Drawing.Point(246, 218)
        Me.HScrollBar7.Name = "HScrollBar7"
        Me.HScrollBar7.LargeChange = 1
        Me.HScrollBar7.Maximum = 1000
        Me.HScrollBar7.Minimum = 0
        Me.HScrollBar7.Value = 0
        Me.HScrollBar7.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar7.TabIndex = 23
        '
        'Label_Text_8
        '
        Me.Label_Text_8.AutoSize = True
        Me.Label_Text_8.Location = New System.Drawing.Point(8, 248)
        Me.Label_Text_8.Name = "Label_Text_8"
        Me.Label_Text_8.TabIndex = 24
        Me.Label_Text_8.Text = "RSSI scale, beam 4 (dB/count)"
        '
        'Text_8
        '
        Me.Text_8.Location = New System.Drawing.Point(184, 244)
        Me.Text_8.Name = "Text_8"
        Me.Text_8.Size = New System.Drawing.Size(56, 22)
        Me.Text_8.TabIndex = 25
        '
        'HScrollBar8
        '
        Me.HScrollBar8.Location = New System.Drawing.Point(246, 246)
        Me.HScrollBar8.Name = "HScrollBar8"
        Me.HScrollBar8.LargeChange = 1
        Me.HScrollBar8.Maximum = 1000
        Me.HScrollBar8.Minimum = 0
        Me.HScrollBar8.Value = 0
        Me.HScrollBar8.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar8.TabIndex = 26
        '
        'Label_Text_ParamUserKeisuA
        '
        Me.Label_Text_ParamUserKeisuA.AutoSize = True
        Me.Label_Text_ParamUserKeisuA.Location = New System.Drawing.Point(8, 276)
        Me.Label_Text_ParamUserKeisuA.Name = "Label_Text_ParamUserKeisuA"
        Me.Label_Text_ParamUserKeisuA.TabIndex = 27
        Me.Label_Text_ParamUserKeisuA.Text = "User factor A"
        '
        'Text_ParamUserKeisuA
        '
        Me.Text_ParamUserKeisuA.Location = New System.Drawing.Point(184, 272)
        Me.Text_ParamUserKeisuA.Name = "Text_ParamUserKeisuA"
        Me.Text_ParamUserKeisuA.Size = New System.Drawing.Size(56, 22)
        Me.Text_ParamUserKeisuA.TabIndex = 28
        '
        'HScrollBar9
        '
        Me.HScrollBar9.Location = New System.Drawing.Point(246, 274)
        Me.HScrollBar9.Name = "HScrollBar9"
        Me.HScrollBar9.LargeChange = 1
        Me.HScrollBar9.Maximum = 1000
        Me.HScrollBar9.Minimum = 0
        Me.HScrollBar9.Value = 0
        Me.HScrollBar9.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar9.TabIndex = 29
        '
        'Label_Text_ParamOffset
        '
        Me.Label_Text_ParamOffset.AutoSize = True
        Me.Label_Text_ParamOffset.Location = New System.Drawing.Point(8, 304)
        Me.Label_Text_ParamOffset.Name = "Label_Text_ParamOffset"
        Me.Label_Text_ParamOffset.TabIndex = 30
        Me.Label_Text_ParamOffset.Text = "User offset"
        '
        'Text_ParamOffset
        '
        Me.Text_ParamOffset.Location = New System.Drawing.Point(184, 300)
        Me.Text_ParamOffset.Name = "Text_ParamOffset"
        Me.Text_ParamOffset.Size = New System.Drawing.Size(56, 22)
        Me.Text_ParamOffset.TabIndex = 31
        '
        'HScrollBar10
        '
        Me.HScrollBar10.Location = New System.Drawing.Point(246, 302)
        Me.HScrollBar10.Name = "HScrollBar10"
        Me.HScrollBar10.LargeChange = 1
        Me.HScrollBar10.Maximum = 1000
        Me.HScrollBar10.Minimum = -1000
        Me.HScrollBar10.Value = 0
        Me.HScrollBar10.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar10.TabIndex = 32
        '
        'Label_Text_BackGround
        '
        Me.Label_Text_BackGround.AutoSize = True
        Me.Label_Text_BackGround.Location = New System.Drawing.Point(8, 332)
        Me.Label_Text_BackGround.Name = "Label_Text_BackGround"
        Me.Label_Text_BackGround.TabIndex = 33
        Me.Label_Text_BackGround.Text = "Background (count)"
        '
        'Text_BackGround
        '
        Me.Text_BackGround.Location = New System.Drawing.Point(184, 328)
        Me.Text_BackGround.Name = "Text_BackGround"
        Me.Text_BackGround.Size = New System.Drawing.Size(56, 22)
        Me.Text_BackGround.TabIndex = 34
        '
        'HScrollBar14
        '
        Me.HScrollBar14.Location = New System.Drawing.Point(246, 330)
        Me.HScrollBar14.Name = "HScrollBar14"
        Me.HScrollBar14.LargeChange = 1
        Me.HScrollBar14.Maximum = 255
        Me.HScrollBar14.Minimum = 0
        Me.HScrollBar14.Value = 0
        Me.HScrollBar14.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar14.TabIndex = 35
        '
        'CheckBox_UseWqCommand
        '
        Me.CheckBox_UseWqCommand.Location = New System.Drawing.Point(8, 352)
        Me.CheckBox_UseWqCommand.Name = "CheckBox_UseWqCommand"
        Me.CheckBox_UseWqCommand.Size = New System.Drawing.Size(325, 22)
        Me.CheckBox_UseWqCommand.TabIndex = 36
        Me.CheckBox_UseWqCommand.Text = "Use the background of the binary WQ command"
        Me.CheckBox_UseWqCommand.UseVisualStyleBackColor = True
        '
        'GroupBox_Beam
        '
        Me.GroupBox_Beam.Controls.Add(Me.Check_B1)
        Me.GroupBox_Beam.Controls.Add(Me.Check_B2)
        Me.GroupBox_Beam.Controls.Add(Me.Check_B3)
        Me.GroupBox_Beam.Controls.Add(Me.Check_B4)
        Me.GroupBox_Beam.Controls.Add(Me.Check_Ave)
        Me.GroupBox_Beam.Location = New System.Drawing.Point(8, 588)
        Me.GroupBox_Beam.Name = "GroupBox_Beam"
        Me.GroupBox_Beam.Size = New System.Drawing.Size(390, 50)
        Me.GroupBox_Beam.TabIndex = 3
        Me.GroupBox_Beam.Text = "Beams"
        '
        'Check_B1
        '
        Me.Check_B1.Location = New System.Drawing.Point(8, 20)
        Me.Check_B1.Name = "Check_B1"
        Me.Check_B1.Size = New System.Drawing.Size(72, 22)
        Me.Check_B1.TabIndex = 0
        Me.Check_B1.Text = "Beam 1"
        Me.Check_B1.UseVisualStyleBackColor = True
        '
        'Check_B2
        '
        Me.Check_B2.Location = New System.Drawing.Point(82, 20)
        Me.Check_B2.Name = "Check_B2"
        Me.Check_B2.Size = New System.Drawing.Size(72, 22)
        Me.Check_B2.TabIndex = 1
        Me.Check_B2.Text = "Beam 2"
        Me.Check_B2.UseVisualStyleBackColor = True
        '
        'Check_B3
        '
        Me.Check_B3.Location = New System.Drawing.Point(156, 20)
        Me.Check_B3.Name = "Check_B3"
        Me.Check_B3.Size = New System.Drawing.Size(72, 22)
        Me.Check_B3.TabIndex = 2
        Me.Check_B3.Text = "Beam 3"
        Me.Check_B3.UseVisualStyleBackColor = True
        '
        'Check_B4
        '
        Me.Check_B4.Location = New System.Drawing.Point(230, 20)
        Me.Check_B4.Name = "Check_B4"
        Me.Check_B4.Size = New System.Drawing.Size(72, 22)
        Me.Check_B4.TabIndex = 3
        Me.Check_B4.Text = "Beam 4"
        Me.Check_B4.UseVisualStyleBackColor = True
        '
        'Check_Ave
        '
        Me.Check_Ave.Location = New System.Drawing.Point(304, 20)
        Me.Check_Ave.Name = "Check_Ave"
        Me.Check_Ave.Size = New System.Drawing.Size(80, 22)
        Me.Check_Ave.TabIndex = 4
        Me.Check_Ave.Text = "Average"
        Me.Check_Ave.UseVisualStyleBackColor = True
        '
        'GroupBox_XAxis
        '
        Me.GroupBox_XAxis.Controls.Add(Me.Check_XJikuJido)
        Me.GroupBox_XAxis.Controls.Add(Me.Label_XJiku)
        Me.GroupBox_XAxis.Controls.Add(Me.Text_XJiku)
        Me.GroupBox_XAxis.Controls.Add(Me.HScrollBar11)
        Me.GroupBox_XAxis.Location = New System.Drawing.Point(8, 642)
        Me.GroupBox_XAxis.Name = "GroupBox_XAxis"
        Me.GroupBox_XAxis.Size = New System.Drawing.Size(390, 52)
        Me.GroupBox_XAxis.TabIndex = 4
        Me.GroupBox_XAxis.Text = "Turbidity axis"
        '
        'Check_XJikuJido
        '
        Me.Check_XJikuJido.Location = New System.Drawing.Point(8, 22)
        Me.Check_XJikuJido.Name = "Check_XJikuJido"
        Me.Check_XJikuJido.Size = New System.Drawing.Size(87, 22)
        Me.Check_XJikuJido.TabIndex = 0
        Me.Check_XJikuJido.Text = "Automatic"
        Me.Check_XJikuJido.UseVisualStyleBackColor = True
        '
        'Label_XJiku
        '
        Me.Label_XJiku.AutoSize = True
        Me.Label_XJiku.Location = New System.Drawing.Point(110, 24)
        Me.Label_XJiku.Name = "Label_XJiku"
        Me.Label_XJiku.TabIndex = 1
        Me.Label_XJiku.Text = "Maximum"
        '
        'Text_XJiku
        '
        Me.Text_XJiku.Location = New System.Drawing.Point(184, 20)
        Me.Text_XJiku.Name = "Text_XJiku"
        Me.Text_XJiku.Size = New System.Drawing.Size(56, 22)
        Me.Text_XJiku.TabIndex = 2
        '
        'HScrollBar11
        '
        Me.HScrollBar11.Location = New System.Drawing.Point(246, 22)
        Me.HScrollBar11.Name = "HScrollBar11"
        Me.HScrollBar11.LargeChange = 1
        Me.HScrollBar11.Maximum = 1000
        Me.HScrollBar11.Minimum = 1
        Me.HScrollBar11.Value = 1
        Me.HScrollBar11.Size = New System.Drawing.Size(136, 17)
        Me.HScrollBar11.TabIndex = 3
        '
        'TabControl_ABT
        '
        Me.TabControl_ABT.Controls.Add(Me.TabPage_Detail)
        Me.TabControl_ABT.Controls.Add(Me.TabPage_Multi)
        Me.TabControl_ABT.Controls.Add(Me.TabPage_Series)
        Me.TabControl_ABT.Location = New System.Drawing.Point(406, 8)
        Me.TabControl_ABT.Name = "TabControl_ABT"
        Me.TabControl_ABT.Size = New System.Drawing.Size(786, 784)
        Me.TabControl_ABT.TabIndex = 5
        '
        'TabPage_Detail
        '
        Me.TabPage_Detail.Controls.Add(Me.Label_SuishitsuFilePath)
        Me.TabPage_Detail.Controls.Add(Me.Text_SuishitsuFilePath)
        Me.TabPage_Detail.Controls.Add(Me.Button_SelectDetail)
        Me.TabPage_Detail.Controls.Add(Me.Label_Time0)
        Me.TabPage_Detail.Controls.Add(Me.Text_Time0)
        Me.TabPage_Detail.Controls.Add(Me.Label_Time0Hint)
        Me.TabPage_Detail.Controls.Add(Me.Label_Text_format1Caption)
        Me.TabPage_Detail.Controls.Add(Me.Text_format1)
        Me.TabPage_Detail.Controls.Add(Me.Label_Text_format2)
        Me.TabPage_Detail.Controls.Add(Me.Text_format2)
        Me.TabPage_Detail.Controls.Add(Me.Label_Text_format3)
        Me.TabPage_Detail.Controls.Add(Me.Text_format3)
        Me.TabPage_Detail.Controls.Add(Me.Label_Text_format4)
        Me.TabPage_Detail.Controls.Add(Me.Text_format4)
        Me.TabPage_Detail.Controls.Add(Me.Label_Text_format5)
        Me.TabPage_Detail.Controls.Add(Me.Text_format5)
        Me.TabPage_Detail.Controls.Add(Me.Label_Ans1)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans1)
        Me.TabPage_Detail.Controls.Add(Me.HScroll3)
        Me.TabPage_Detail.Controls.Add(Me.Label_AnsTime)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans2year)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans3)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans4)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans5)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans6)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans7)
        Me.TabPage_Detail.Controls.Add(Me.Label_Ans8)
        Me.TabPage_Detail.Controls.Add(Me.Text_Ans8)
        Me.TabPage_Detail.Controls.Add(Me.Label_CalDepth)
        Me.TabPage_Detail.Controls.Add(Me.TextBox_CalDepth)
        Me.TabPage_Detail.Controls.Add(Me.Picture_D1)
        Me.TabPage_Detail.Controls.Add(Me.Picture_D2)
        Me.TabPage_Detail.Name = "TabPage_Detail"
        Me.TabPage_Detail.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Detail.UseVisualStyleBackColor = True
        Me.TabPage_Detail.Text = "Single profile"
        '
        'Label_SuishitsuFilePath
        '
        Me.Label_SuishitsuFilePath.AutoSize = True
        Me.Label_SuishitsuFilePath.Location = New System.Drawing.Point(8, 12)
        Me.Label_SuishitsuFilePath.Name = "Label_SuishitsuFilePath"
        Me.Label_SuishitsuFilePath.TabIndex = 0
        Me.Label_SuishitsuFilePath.Text = "Water-quality file"
        '
        'Text_SuishitsuFilePath
        '
        Me.Text_SuishitsuFilePath.Location = New System.Drawing.Point(130, 8)
        Me.Text_SuishitsuFilePath.Name = "Text_SuishitsuFilePath"
        Me.Text_SuishitsuFilePath.ReadOnly = True
        Me.Text_SuishitsuFilePath.Size = New System.Drawing.Size(530, 22)
        Me.Text_SuishitsuFilePath.TabIndex = 1
        '
        'Button_SelectDetail
        '
        Me.Button_SelectDetail.Location = New System.Drawing.Point(666, 6)
        Me.Button_SelectDetail.Name = "Button_SelectDetail"
        Me.Button_SelectDetail.Size = New System.Drawing.Size(100, 26)
        Me.Button_SelectDetail.TabIndex = 2
        Me.Button_SelectDetail.Text = "Browse..."
        Me.Button_SelectDetail.UseVisualStyleBackColor = True
        '
        'Label_Time0
        '
        Me.Label_Time0.AutoSize = True
        Me.Label_Time0.Location = New System.Drawing.Point(8, 42)
        Me.Label_Time0.Name = "Label_Time0"
        Me.Label_Time0.TabIndex = 3
        Me.Label_Time0.Text = "Sampling time"
        '
        'Text_Time0
        '
        Me.Text_Time0.Location = New System.Drawing.Point(130, 38)
        Me.Text_Time0.Name = "Text_Time0"
        Me.Text_Time0.Size = New System.Drawing.Size(150, 22)
        Me.Text_Time0.TabIndex = 4
        '
        'Label_Time0Hint
        '
        Me.Label_Time0Hint.AutoSize = True
        Me.Label_Time0Hint.Location = New System.Drawing.Point(288, 42)
        Me.Label_Time0Hint.Name = "Label_Time0Hint"
        Me.Label_Time0Hint.TabIndex = 5
        Me.Label_Time0Hint.Text = "(yyyy/mm/dd hh:mm:ss; finds the ensemble)"
        '
        'Label_Text_format1Caption
        '
        Me.Label_Text_format1Caption.AutoSize = True
        Me.Label_Text_format1Caption.Location = New System.Drawing.Point(8, 72)
        Me.Label_Text_format1Caption.Name = "Label_Text_format1Caption"
        Me.Label_Text_format1Caption.TabIndex = 6
        Me.Label_Text_format1Caption.Text = "Columns:  header rows"
        '
        'Text_format1
        '
        Me.Text_format1.Location = New System.Drawing.Point(150, 68)
        Me.Text_format1.Name = "Text_format1"
        Me.Text_format1.Size = New System.Drawing.Size(36, 22)
        Me.Text_format1.TabIndex = 7
        '
        'Label_Text_format2
        '
        Me.Label_Text_format2.AutoSize = True
        Me.Label_Text_format2.Location = New System.Drawing.Point(196, 72)
        Me.Label_Text_format2.Name = "Label_Text_format2"
        Me.Label_Text_format2.TabIndex = 8
        Me.Label_Text_format2.Text = "depth"
        '
        'Text_format2
        '
        Me.Text_format2.Location = New System.Drawing.Point(239, 68)
        Me.Text_format2.Name = "Text_format2"
        Me.Text_format2.Size = New System.Drawing.Size(36, 22)
        Me.Text_format2.TabIndex = 9
        '
        'Label_Text_format3
        '
        Me.Label_Text_format3.AutoSize = True
        Me.Label_Text_format3.Location = New System.Drawing.Point(285, 72)
        Me.Label_Text_format3.Name = "Label_Text_format3"
        Me.Label_Text_format3.TabIndex = 10
        Me.Label_Text_format3.Text = "temperature"
        '
        'Text_format3
        '
        Me.Text_format3.Location = New System.Drawing.Point(370, 68)
        Me.Text_format3.Name = "Text_format3"
        Me.Text_format3.Size = New System.Drawing.Size(36, 22)
        Me.Text_format3.TabIndex = 11
        '
        'Label_Text_format4
        '
        Me.Label_Text_format4.AutoSize = True
        Me.Label_Text_format4.Location = New System.Drawing.Point(416, 72)
        Me.Label_Text_format4.Name = "Label_Text_format4"
        Me.Label_Text_format4.TabIndex = 12
        Me.Label_Text_format4.Text = "salinity"
        '
        'Text_format4
        '
        Me.Text_format4.Location = New System.Drawing.Point(480, 68)
        Me.Text_format4.Name = "Text_format4"
        Me.Text_format4.Size = New System.Drawing.Size(36, 22)
        Me.Text_format4.TabIndex = 13
        '
        'Label_Text_format5
        '
        Me.Label_Text_format5.AutoSize = True
        Me.Label_Text_format5.Location = New System.Drawing.Point(526, 72)
        Me.Label_Text_format5.Name = "Label_Text_format5"
        Me.Label_Text_format5.TabIndex = 14
        Me.Label_Text_format5.Text = "turbidity"
        '
        'Text_format5
        '
        Me.Text_format5.Location = New System.Drawing.Point(597, 68)
        Me.Text_format5.Name = "Text_format5"
        Me.Text_format5.Size = New System.Drawing.Size(36, 22)
        Me.Text_format5.TabIndex = 15
        '
        'Label_Ans1
        '
        Me.Label_Ans1.AutoSize = True
        Me.Label_Ans1.Location = New System.Drawing.Point(8, 104)
        Me.Label_Ans1.Name = "Label_Ans1"
        Me.Label_Ans1.TabIndex = 16
        Me.Label_Ans1.Text = "Ensemble"
        '
        'Text_Ans1
        '
        Me.Text_Ans1.Location = New System.Drawing.Point(130, 100)
        Me.Text_Ans1.Name = "Text_Ans1"
        Me.Text_Ans1.Size = New System.Drawing.Size(60, 22)
        Me.Text_Ans1.TabIndex = 17
        '
        'HScroll3
        '
        Me.HScroll3.Location = New System.Drawing.Point(196, 102)
        Me.HScroll3.Name = "HScroll3"
        Me.HScroll3.LargeChange = 1
        Me.HScroll3.Maximum = 1
        Me.HScroll3.Minimum = 1
        Me.HScroll3.Value = 1
        Me.HScroll3.Size = New System.Drawing.Size(300, 17)
        Me.HScroll3.TabIndex = 18
        '
        'Label_AnsTime
        '
        Me.Label_AnsTime.AutoSize = True
        Me.Label_AnsTime.Location = New System.Drawing.Point(8, 134)
        Me.Label_AnsTime.Name = "Label_AnsTime"
        Me.Label_AnsTime.TabIndex = 19
        Me.Label_AnsTime.Text = "Date and time"
        '
        'Text_Ans2year
        '
        Me.Text_Ans2year.Location = New System.Drawing.Point(130, 130)
        Me.Text_Ans2year.Name = "Text_Ans2year"
        Me.Text_Ans2year.ReadOnly = True
        Me.Text_Ans2year.Size = New System.Drawing.Size(44, 22)
        Me.Text_Ans2year.TabIndex = 20
        '
        'Text_Ans3
        '
        Me.Text_Ans3.Location = New System.Drawing.Point(178, 130)
        Me.Text_Ans3.Name = "Text_Ans3"
        Me.Text_Ans3.ReadOnly = True
        Me.Text_Ans3.Size = New System.Drawing.Size(28, 22)
        Me.Text_Ans3.TabIndex = 21
        '
        'Text_Ans4
        '
        Me.Text_Ans4.Location = New System.Drawing.Point(210, 130)
        Me.Text_Ans4.Name = "Text_Ans4"
        Me.Text_Ans4.ReadOnly = True
        Me.Text_Ans4.Size = New System.Drawing.Size(28, 22)
        Me.Text_Ans4.TabIndex = 22
        '
        'Text_Ans5
        '
        Me.Text_Ans5.Location = New System.Drawing.Point(250, 130)
        Me.Text_Ans5.Name = "Text_Ans5"
        Me.Text_Ans5.ReadOnly = True
        Me.Text_Ans5.Size = New System.Drawing.Size(28, 22)
        Me.Text_Ans5.TabIndex = 23
        '
        'Text_Ans6
        '
        Me.Text_Ans6.Location = New System.Drawing.Point(282, 130)
        Me.Text_Ans6.Name = "Text_Ans6"
        Me.Text_Ans6.ReadOnly = True
        Me.Text_Ans6.Size = New System.Drawing.Size(28, 22)
        Me.Text_Ans6.TabIndex = 24
        '
        'Text_Ans7
        '
        Me.Text_Ans7.Location = New System.Drawing.Point(314, 130)
        Me.Text_Ans7.Name = "Text_Ans7"
        Me.Text_Ans7.ReadOnly = True
        Me.Text_Ans7.Size = New System.Drawing.Size(28, 22)
        Me.Text_Ans7.TabIndex = 25
        '
        'Label_Ans8
        '
        Me.Label_Ans8.AutoSize = True
        Me.Label_Ans8.Location = New System.Drawing.Point(352, 134)
        Me.Label_Ans8.Name = "Label_Ans8"
        Me.Label_Ans8.TabIndex = 26
        Me.Label_Ans8.Text = "Distance (m)"
        '
        'Text_Ans8
        '
        Me.Text_Ans8.Location = New System.Drawing.Point(440, 130)
        Me.Text_Ans8.Name = "Text_Ans8"
        Me.Text_Ans8.ReadOnly = True
        Me.Text_Ans8.Size = New System.Drawing.Size(60, 22)
        Me.Text_Ans8.TabIndex = 27
        '
        'Label_CalDepth
        '
        Me.Label_CalDepth.AutoSize = True
        Me.Label_CalDepth.Location = New System.Drawing.Point(516, 134)
        Me.Label_CalDepth.Name = "Label_CalDepth"
        Me.Label_CalDepth.TabIndex = 28
        Me.Label_CalDepth.Text = "Deepest sample (m)"
        '
        'TextBox_CalDepth
        '
        Me.TextBox_CalDepth.Location = New System.Drawing.Point(650, 130)
        Me.TextBox_CalDepth.Name = "TextBox_CalDepth"
        Me.TextBox_CalDepth.ReadOnly = True
        Me.TextBox_CalDepth.Size = New System.Drawing.Size(60, 22)
        Me.TextBox_CalDepth.TabIndex = 29
        '
        'Picture_D1
        '
        Me.Picture_D1.Location = New System.Drawing.Point(8, 164)
        Me.Picture_D1.Name = "Picture_D1"
        Me.Picture_D1.BackColor = System.Drawing.Color.White
        Me.Picture_D1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_D1.TabStop = False
        Me.Picture_D1.Size = New System.Drawing.Size(440, 480)
        Me.Picture_D1.TabIndex = 30
        '
        'Picture_D2
        '
        Me.Picture_D2.Location = New System.Drawing.Point(456, 164)
        Me.Picture_D2.Name = "Picture_D2"
        Me.Picture_D2.BackColor = System.Drawing.Color.White
        Me.Picture_D2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_D2.TabStop = False
        Me.Picture_D2.Size = New System.Drawing.Size(300, 480)
        Me.Picture_D2.TabIndex = 31
        '
        'TabPage_Multi
        '
        Me.TabPage_Multi.Controls.Add(Me.Radio_M1)
        Me.TabPage_Multi.Controls.Add(Me.Label_M1)
        Me.TabPage_Multi.Controls.Add(Me.Text_M1)
        Me.TabPage_Multi.Controls.Add(Me.Label_Time1)
        Me.TabPage_Multi.Controls.Add(Me.Text_Time1)
        Me.TabPage_Multi.Controls.Add(Me.Label_M4)
        Me.TabPage_Multi.Controls.Add(Me.Text_M4)
        Me.TabPage_Multi.Controls.Add(Me.Button_SelectMulti1)
        Me.TabPage_Multi.Controls.Add(Me.Label_turb1)
        Me.TabPage_Multi.Controls.Add(Me.NumericUpDown_turb1)
        Me.TabPage_Multi.Controls.Add(Me.Picture_M1)
        Me.TabPage_Multi.Controls.Add(Me.Radio_M2)
        Me.TabPage_Multi.Controls.Add(Me.Label_M2)
        Me.TabPage_Multi.Controls.Add(Me.Text_M2)
        Me.TabPage_Multi.Controls.Add(Me.Label_Time2)
        Me.TabPage_Multi.Controls.Add(Me.Text_Time2)
        Me.TabPage_Multi.Controls.Add(Me.Label_M5)
        Me.TabPage_Multi.Controls.Add(Me.Text_M5)
        Me.TabPage_Multi.Controls.Add(Me.Button_SelectMulti2)
        Me.TabPage_Multi.Controls.Add(Me.Label_turb2)
        Me.TabPage_Multi.Controls.Add(Me.NumericUpDown_turb2)
        Me.TabPage_Multi.Controls.Add(Me.Picture_M2)
        Me.TabPage_Multi.Controls.Add(Me.Radio_M3)
        Me.TabPage_Multi.Controls.Add(Me.Label_M3)
        Me.TabPage_Multi.Controls.Add(Me.Text_M3)
        Me.TabPage_Multi.Controls.Add(Me.Label_Time3)
        Me.TabPage_Multi.Controls.Add(Me.Text_Time3)
        Me.TabPage_Multi.Controls.Add(Me.Label_M6)
        Me.TabPage_Multi.Controls.Add(Me.Text_M6)
        Me.TabPage_Multi.Controls.Add(Me.Button_SelectMulti3)
        Me.TabPage_Multi.Controls.Add(Me.Label_turb3)
        Me.TabPage_Multi.Controls.Add(Me.NumericUpDown_turb3)
        Me.TabPage_Multi.Controls.Add(Me.Picture_M3)
        Me.TabPage_Multi.Name = "TabPage_Multi"
        Me.TabPage_Multi.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Multi.UseVisualStyleBackColor = True
        Me.TabPage_Multi.Text = "Multiple profiles"
        '
        'Radio_M1
        '
        Me.Radio_M1.Location = New System.Drawing.Point(8, 8)
        Me.Radio_M1.Name = "Radio_M1"
        Me.Radio_M1.Checked = True
        Me.Radio_M1.TabStop = True
        Me.Radio_M1.Size = New System.Drawing.Size(87, 22)
        Me.Radio_M1.TabIndex = 0
        Me.Radio_M1.Text = "Profile 1"
        Me.Radio_M1.UseVisualStyleBackColor = True
        '
        'Label_M1
        '
        Me.Label_M1.AutoSize = True
        Me.Label_M1.Location = New System.Drawing.Point(8, 38)
        Me.Label_M1.Name = "Label_M1"
        Me.Label_M1.TabIndex = 1
        Me.Label_M1.Text = "Ensemble"
        '
        'Text_M1
        '
        Me.Text_M1.Location = New System.Drawing.Point(104, 34)
        Me.Text_M1.Name = "Text_M1"
        Me.Text_M1.Size = New System.Drawing.Size(60, 22)
        Me.Text_M1.TabIndex = 2
        Me.Text_M1.Text = "1"
        '
        'Label_Time1
        '
        Me.Label_Time1.AutoSize = True
        Me.Label_Time1.Location = New System.Drawing.Point(8, 66)
        Me.Label_Time1.Name = "Label_Time1"
        Me.Label_Time1.TabIndex = 3
        Me.Label_Time1.Text = "Sampling time"
        '
        'Text_Time1
        '
        Me.Text_Time1.Location = New System.Drawing.Point(104, 62)
        Me.Text_Time1.Name = "Text_Time1"
        Me.Text_Time1.Size = New System.Drawing.Size(150, 22)
        Me.Text_Time1.TabIndex = 4
        '
        'Label_M4
        '
        Me.Label_M4.AutoSize = True
        Me.Label_M4.Location = New System.Drawing.Point(8, 94)
        Me.Label_M4.Name = "Label_M4"
        Me.Label_M4.TabIndex = 5
        Me.Label_M4.Text = "File"
        '
        'Text_M4
        '
        Me.Text_M4.Location = New System.Drawing.Point(48, 90)
        Me.Text_M4.Name = "Text_M4"
        Me.Text_M4.ReadOnly = True
        Me.Text_M4.Size = New System.Drawing.Size(150, 22)
        Me.Text_M4.TabIndex = 6
        '
        'Button_SelectMulti1
        '
        Me.Button_SelectMulti1.Location = New System.Drawing.Point(202, 88)
        Me.Button_SelectMulti1.Name = "Button_SelectMulti1"
        Me.Button_SelectMulti1.Size = New System.Drawing.Size(52, 26)
        Me.Button_SelectMulti1.TabIndex = 7
        Me.Button_SelectMulti1.Text = "..."
        Me.Button_SelectMulti1.UseVisualStyleBackColor = True
        '
        'Label_turb1
        '
        Me.Label_turb1.AutoSize = True
        Me.Label_turb1.Location = New System.Drawing.Point(8, 122)
        Me.Label_turb1.Name = "Label_turb1"
        Me.Label_turb1.TabIndex = 8
        Me.Label_turb1.Text = "Turbidity max"
        '
        'NumericUpDown_turb1
        '
        Me.NumericUpDown_turb1.Location = New System.Drawing.Point(104, 118)
        Me.NumericUpDown_turb1.Name = "NumericUpDown_turb1"
        Me.NumericUpDown_turb1.DecimalPlaces = 1
        Me.NumericUpDown_turb1.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_turb1.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown_turb1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDown_turb1.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown_turb1.TabIndex = 9
        '
        'Picture_M1
        '
        Me.Picture_M1.Location = New System.Drawing.Point(8, 148)
        Me.Picture_M1.Name = "Picture_M1"
        Me.Picture_M1.BackColor = System.Drawing.Color.White
        Me.Picture_M1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_M1.TabStop = False
        Me.Picture_M1.Size = New System.Drawing.Size(246, 420)
        Me.Picture_M1.TabIndex = 10
        '
        'Radio_M2
        '
        Me.Radio_M2.Location = New System.Drawing.Point(264, 8)
        Me.Radio_M2.Name = "Radio_M2"
        Me.Radio_M2.Size = New System.Drawing.Size(87, 22)
        Me.Radio_M2.TabIndex = 11
        Me.Radio_M2.Text = "Profile 2"
        Me.Radio_M2.UseVisualStyleBackColor = True
        '
        'Label_M2
        '
        Me.Label_M2.AutoSize = True
        Me.Label_M2.Location = New System.Drawing.Point(264, 38)
        Me.Label_M2.Name = "Label_M2"
        Me.Label_M2.TabIndex = 12
        Me.Label_M2.Text = "Ensemble"
        '
        'Text_M2
        '
        Me.Text_M2.Location = New System.Drawing.Point(360, 34)
        Me.Text_M2.Name = "Text_M2"
        Me.Text_M2.Size = New System.Drawing.Size(60, 22)
        Me.Text_M2.TabIndex = 13
        Me.Text_M2.Text = "1"
        '
        'Label_Time2
        '
        Me.Label_Time2.AutoSize = True
        Me.Label_Time2.Location = New System.Drawing.Point(264, 66)
        Me.Label_Time2.Name = "Label_Time2"
        Me.Label_Time2.TabIndex = 14
        Me.Label_Time2.Text = "Sampling time"
        '
        'Text_Time2
        '
        Me.Text_Time2.Location = New System.Drawing.Point(360, 62)
        Me.Text_Time2.Name = "Text_Time2"
        Me.Text_Time2.Size = New System.Drawing.Size(150, 22)
        Me.Text_Time2.TabIndex = 15
        '
        'Label_M5
        '
        Me.Label_M5.AutoSize = True
        Me.Label_M5.Location = New System.Drawing.Point(264, 94)
        Me.Label_M5.Name = "Label_M5"
        Me.Label_M5.TabIndex = 16
        Me.Label_M5.Text = "File"
        '
        'Text_M5
        '
        Me.Text_M5.Location = New System.Drawing.Point(304, 90)
        Me.Text_M5.Name = "Text_M5"
        Me.Text_M5.ReadOnly = True
        Me.Text_M5.Size = New System.Drawing.Size(150, 22)
        Me.Text_M5.TabIndex = 17
        '
        'Button_SelectMulti2
        '
        Me.Button_SelectMulti2.Location = New System.Drawing.Point(458, 88)
        Me.Button_SelectMulti2.Name = "Button_SelectMulti2"
        Me.Button_SelectMulti2.Size = New System.Drawing.Size(52, 26)
        Me.Button_SelectMulti2.TabIndex = 18
        Me.Button_SelectMulti2.Text = "..."
        Me.Button_SelectMulti2.UseVisualStyleBackColor = True
        '
        'Label_turb2
        '
        Me.Label_turb2.AutoSize = True
        Me.Label_turb2.Location = New System.Drawing.Point(264, 122)
        Me.Label_turb2.Name = "Label_turb2"
        Me.Label_turb2.TabIndex = 19
        Me.Label_turb2.Text = "Turbidity max"
        '
        'NumericUpDown_turb2
        '
        Me.NumericUpDown_turb2.Location = New System.Drawing.Point(360, 118)
        Me.NumericUpDown_turb2.Name = "NumericUpDown_turb2"
        Me.NumericUpDown_turb2.DecimalPlaces = 1
        Me.NumericUpDown_turb2.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_turb2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown_turb2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDown_turb2.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown_turb2.TabIndex = 20
        '
        'Picture_M2
        '
        Me.Picture_M2.Location = New System.Drawing.Point(264, 148)
        Me.Picture_M2.Name = "Picture_M2"
        Me.Picture_M2.BackColor = System.Drawing.Color.White
        Me.Picture_M2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_M2.TabStop = False
        Me.Picture_M2.Size = New System.Drawing.Size(246, 420)
        Me.Picture_M2.TabIndex = 21
        '
        'Radio_M3
        '
        Me.Radio_M3.Location = New System.Drawing.Point(520, 8)
        Me.Radio_M3.Name = "Radio_M3"
        Me.Radio_M3.Size = New System.Drawing.Size(87, 22)
        Me.Radio_M3.TabIndex = 22
        Me.Radio_M3.Text = "Profile 3"
        Me.Radio_M3.UseVisualStyleBackColor = True
        '
        'Label_M3
        '
        Me.Label_M3.AutoSize = True
        Me.Label_M3.Location = New System.Drawing.Point(520, 38)
        Me.Label_M3.Name = "Label_M3"
        Me.Label_M3.TabIndex = 23
        Me.Label_M3.Text = "Ensemble"
        '
        'Text_M3
        '
        Me.Text_M3.Location = New System.Drawing.Point(616, 34)
        Me.Text_M3.Name = "Text_M3"
        Me.Text_M3.Size = New System.Drawing.Size(60, 22)
        Me.Text_M3.TabIndex = 24
        Me.Text_M3.Text = "1"
        '
        'Label_Time3
        '
        Me.Label_Time3.AutoSize = True
        Me.Label_Time3.Location = New System.Drawing.Point(520, 66)
        Me.Label_Time3.Name = "Label_Time3"
        Me.Label_Time3.TabIndex = 25
        Me.Label_Time3.Text = "Sampling time"
        '
        'Text_Time3
        '
        Me.Text_Time3.Location = New System.Drawing.Point(616, 62)
        Me.Text_Time3.Name = "Text_Time3"
        Me.Text_Time3.Size = New System.Drawing.Size(150, 22)
        Me.Text_Time3.TabIndex = 26
        '
        'Label_M6
        '
        Me.Label_M6.AutoSize = True
        Me.Label_M6.Location = New System.Drawing.Point(520, 94)
        Me.Label_M6.Name = "Label_M6"
        Me.Label_M6.TabIndex = 27
        Me.Label_M6.Text = "File"
        '
        'Text_M6
        '
        Me.Text_M6.Location = New System.Drawing.Point(560, 90)
        Me.Text_M6.Name = "Text_M6"
        Me.Text_M6.ReadOnly = True
        Me.Text_M6.Size = New System.Drawing.Size(150, 22)
        Me.Text_M6.TabIndex = 28
        '
        'Button_SelectMulti3
        '
        Me.Button_SelectMulti3.Location = New System.Drawing.Point(714, 88)
        Me.Button_SelectMulti3.Name = "Button_SelectMulti3"
        Me.Button_SelectMulti3.Size = New System.Drawing.Size(52, 26)
        Me.Button_SelectMulti3.TabIndex = 29
        Me.Button_SelectMulti3.Text = "..."
        Me.Button_SelectMulti3.UseVisualStyleBackColor = True
        '
        'Label_turb3
        '
        Me.Label_turb3.AutoSize = True
        Me.Label_turb3.Location = New System.Drawing.Point(520, 122)
        Me.Label_turb3.Name = "Label_turb3"
        Me.Label_turb3.TabIndex = 30
        Me.Label_turb3.Text = "Turbidity max"
        '
        'NumericUpDown_turb3
        '
        Me.NumericUpDown_turb3.Location = New System.Drawing.Point(616, 118)
        Me.NumericUpDown_turb3.Name = "NumericUpDown_turb3"
        Me.NumericUpDown_turb3.DecimalPlaces = 1
        Me.NumericUpDown_turb3.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_turb3.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown_turb3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDown_turb3.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown_turb3.TabIndex = 31
        '
        'Picture_M3
        '
        Me.Picture_M3.Location = New System.Drawing.Point(520, 148)
        Me.Picture_M3.Name = "Picture_M3"
        Me.Picture_M3.BackColor = System.Drawing.Color.White
        Me.Picture_M3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_M3.TabStop = False
        Me.Picture_M3.Size = New System.Drawing.Size(246, 420)
        Me.Picture_M3.TabIndex = 32
        '
        'TabPage_Series
        '
        Me.TabPage_Series.Controls.Add(Me.Label_S1)
        Me.TabPage_Series.Controls.Add(Me.Text_S1)
        Me.TabPage_Series.Controls.Add(Me.HScrollBar12)
        Me.TabPage_Series.Controls.Add(Me.Label_S2)
        Me.TabPage_Series.Controls.Add(Me.Text_S2)
        Me.TabPage_Series.Controls.Add(Me.HScrollBar13)
        Me.TabPage_Series.Controls.Add(Me.Label_Text_tsformat1Caption)
        Me.TabPage_Series.Controls.Add(Me.Text_tsformat1)
        Me.TabPage_Series.Controls.Add(Me.Label_Text_tsformat2)
        Me.TabPage_Series.Controls.Add(Me.Text_tsformat2)
        Me.TabPage_Series.Controls.Add(Me.Label_Text_tsformat3)
        Me.TabPage_Series.Controls.Add(Me.Text_tsformat3)
        Me.TabPage_Series.Controls.Add(Me.Label_Text_tsformat4)
        Me.TabPage_Series.Controls.Add(Me.Text_tsformat4)
        Me.TabPage_Series.Controls.Add(Me.Label_Text_tsformat5)
        Me.TabPage_Series.Controls.Add(Me.Text_tsformat5)
        Me.TabPage_Series.Controls.Add(Me.Label_Series1)
        Me.TabPage_Series.Controls.Add(Me.Combo_S1)
        Me.TabPage_Series.Controls.Add(Me.Button_SelectSeries1)
        Me.TabPage_Series.Controls.Add(Me.Picture_S1)
        Me.TabPage_Series.Controls.Add(Me.Label_Series2)
        Me.TabPage_Series.Controls.Add(Me.Combo_S2)
        Me.TabPage_Series.Controls.Add(Me.Button_SelectSeries2)
        Me.TabPage_Series.Controls.Add(Me.Picture_S2)
        Me.TabPage_Series.Controls.Add(Me.Label_Series3)
        Me.TabPage_Series.Controls.Add(Me.Combo_S3)
        Me.TabPage_Series.Controls.Add(Me.Button_SelectSeries3)
        Me.TabPage_Series.Controls.Add(Me.Picture_S3)
        Me.TabPage_Series.Name = "TabPage_Series"
        Me.TabPage_Series.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Series.UseVisualStyleBackColor = True
        Me.TabPage_Series.Text = "Time series"
        '
        'Label_S1
        '
        Me.Label_S1.AutoSize = True
        Me.Label_S1.Location = New System.Drawing.Point(8, 12)
        Me.Label_S1.Name = "Label_S1"
        Me.Label_S1.TabIndex = 0
        Me.Label_S1.Text = "First ensemble"
        '
        'Text_S1
        '
        Me.Text_S1.Location = New System.Drawing.Point(120, 8)
        Me.Text_S1.Name = "Text_S1"
        Me.Text_S1.Size = New System.Drawing.Size(60, 22)
        Me.Text_S1.TabIndex = 1
        '
        'HScrollBar12
        '
        Me.HScrollBar12.Location = New System.Drawing.Point(186, 10)
        Me.HScrollBar12.Name = "HScrollBar12"
        Me.HScrollBar12.LargeChange = 1
        Me.HScrollBar12.Maximum = 1
        Me.HScrollBar12.Minimum = 1
        Me.HScrollBar12.Value = 1
        Me.HScrollBar12.Size = New System.Drawing.Size(200, 17)
        Me.HScrollBar12.TabIndex = 2
        '
        'Label_S2
        '
        Me.Label_S2.AutoSize = True
        Me.Label_S2.Location = New System.Drawing.Point(400, 12)
        Me.Label_S2.Name = "Label_S2"
        Me.Label_S2.TabIndex = 3
        Me.Label_S2.Text = "Last ensemble"
        '
        'Text_S2
        '
        Me.Text_S2.Location = New System.Drawing.Point(500, 8)
        Me.Text_S2.Name = "Text_S2"
        Me.Text_S2.Size = New System.Drawing.Size(60, 22)
        Me.Text_S2.TabIndex = 4
        '
        'HScrollBar13
        '
        Me.HScrollBar13.Location = New System.Drawing.Point(566, 10)
        Me.HScrollBar13.Name = "HScrollBar13"
        Me.HScrollBar13.LargeChange = 1
        Me.HScrollBar13.Maximum = 1
        Me.HScrollBar13.Minimum = 1
        Me.HScrollBar13.Value = 1
        Me.HScrollBar13.Size = New System.Drawing.Size(200, 17)
        Me.HScrollBar13.TabIndex = 5
        '
        'Label_Text_tsformat1Caption
        '
        Me.Label_Text_tsformat1Caption.AutoSize = True
        Me.Label_Text_tsformat1Caption.Location = New System.Drawing.Point(8, 42)
        Me.Label_Text_tsformat1Caption.Name = "Label_Text_tsformat1Caption"
        Me.Label_Text_tsformat1Caption.TabIndex = 6
        Me.Label_Text_tsformat1Caption.Text = "Columns:  header rows"
        '
        'Text_tsformat1
        '
        Me.Text_tsformat1.Location = New System.Drawing.Point(150, 38)
        Me.Text_tsformat1.Name = "Text_tsformat1"
        Me.Text_tsformat1.Size = New System.Drawing.Size(36, 22)
        Me.Text_tsformat1.TabIndex = 7
        '
        'Label_Text_tsformat2
        '
        Me.Label_Text_tsformat2.AutoSize = True
        Me.Label_Text_tsformat2.Location = New System.Drawing.Point(196, 42)
        Me.Label_Text_tsformat2.Name = "Label_Text_tsformat2"
        Me.Label_Text_tsformat2.TabIndex = 8
        Me.Label_Text_tsformat2.Text = "date/time"
        '
        'Text_tsformat2
        '
        Me.Text_tsformat2.Location = New System.Drawing.Point(267, 38)
        Me.Text_tsformat2.Name = "Text_tsformat2"
        Me.Text_tsformat2.Size = New System.Drawing.Size(36, 22)
        Me.Text_tsformat2.TabIndex = 9
        '
        'Label_Text_tsformat3
        '
        Me.Label_Text_tsformat3.AutoSize = True
        Me.Label_Text_tsformat3.Location = New System.Drawing.Point(313, 42)
        Me.Label_Text_tsformat3.Name = "Label_Text_tsformat3"
        Me.Label_Text_tsformat3.TabIndex = 10
        Me.Label_Text_tsformat3.Text = "temperature"
        '
        'Text_tsformat3
        '
        Me.Text_tsformat3.Location = New System.Drawing.Point(398, 38)
        Me.Text_tsformat3.Name = "Text_tsformat3"
        Me.Text_tsformat3.Size = New System.Drawing.Size(36, 22)
        Me.Text_tsformat3.TabIndex = 11
        '
        'Label_Text_tsformat4
        '
        Me.Label_Text_tsformat4.AutoSize = True
        Me.Label_Text_tsformat4.Location = New System.Drawing.Point(444, 42)
        Me.Label_Text_tsformat4.Name = "Label_Text_tsformat4"
        Me.Label_Text_tsformat4.TabIndex = 12
        Me.Label_Text_tsformat4.Text = "salinity"
        '
        'Text_tsformat4
        '
        Me.Text_tsformat4.Location = New System.Drawing.Point(508, 38)
        Me.Text_tsformat4.Name = "Text_tsformat4"
        Me.Text_tsformat4.Size = New System.Drawing.Size(36, 22)
        Me.Text_tsformat4.TabIndex = 13
        '
        'Label_Text_tsformat5
        '
        Me.Label_Text_tsformat5.AutoSize = True
        Me.Label_Text_tsformat5.Location = New System.Drawing.Point(554, 42)
        Me.Label_Text_tsformat5.Name = "Label_Text_tsformat5"
        Me.Label_Text_tsformat5.TabIndex = 14
        Me.Label_Text_tsformat5.Text = "turbidity"
        '
        'Text_tsformat5
        '
        Me.Text_tsformat5.Location = New System.Drawing.Point(625, 38)
        Me.Text_tsformat5.Name = "Text_tsformat5"
        Me.Text_tsformat5.Size = New System.Drawing.Size(36, 22)
        Me.Text_tsformat5.TabIndex = 15
        '
        'Label_Series1
        '
        Me.Label_Series1.AutoSize = True
        Me.Label_Series1.Location = New System.Drawing.Point(8, 76)
        Me.Label_Series1.Name = "Label_Series1"
        Me.Label_Series1.TabIndex = 16
        Me.Label_Series1.Text = "Series 1   cell"
        '
        'Combo_S1
        '
        Me.Combo_S1.Location = New System.Drawing.Point(110, 72)
        Me.Combo_S1.Name = "Combo_S1"
        Me.Combo_S1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_S1.FormattingEnabled = True
        Me.Combo_S1.Size = New System.Drawing.Size(80, 22)
        Me.Combo_S1.TabIndex = 17
        '
        'Button_SelectSeries1
        '
        Me.Button_SelectSeries1.Location = New System.Drawing.Point(200, 70)
        Me.Button_SelectSeries1.Name = "Button_SelectSeries1"
        Me.Button_SelectSeries1.Size = New System.Drawing.Size(100, 26)
        Me.Button_SelectSeries1.TabIndex = 18
        Me.Button_SelectSeries1.Text = "Browse..."
        Me.Button_SelectSeries1.UseVisualStyleBackColor = True
        '
        'Picture_S1
        '
        Me.Picture_S1.Location = New System.Drawing.Point(8, 100)
        Me.Picture_S1.Name = "Picture_S1"
        Me.Picture_S1.BackColor = System.Drawing.Color.White
        Me.Picture_S1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_S1.TabStop = False
        Me.Picture_S1.Size = New System.Drawing.Size(760, 160)
        Me.Picture_S1.TabIndex = 19
        '
        'Label_Series2
        '
        Me.Label_Series2.AutoSize = True
        Me.Label_Series2.Location = New System.Drawing.Point(8, 276)
        Me.Label_Series2.Name = "Label_Series2"
        Me.Label_Series2.TabIndex = 20
        Me.Label_Series2.Text = "Series 2   cell"
        '
        'Combo_S2
        '
        Me.Combo_S2.Location = New System.Drawing.Point(110, 272)
        Me.Combo_S2.Name = "Combo_S2"
        Me.Combo_S2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_S2.FormattingEnabled = True
        Me.Combo_S2.Size = New System.Drawing.Size(80, 22)
        Me.Combo_S2.TabIndex = 21
        '
        'Button_SelectSeries2
        '
        Me.Button_SelectSeries2.Location = New System.Drawing.Point(200, 270)
        Me.Button_SelectSeries2.Name = "Button_SelectSeries2"
        Me.Button_SelectSeries2.Size = New System.Drawing.Size(100, 26)
        Me.Button_SelectSeries2.TabIndex = 22
        Me.Button_SelectSeries2.Text = "Browse..."
        Me.Button_SelectSeries2.UseVisualStyleBackColor = True
        '
        'Picture_S2
        '
        Me.Picture_S2.Location = New System.Drawing.Point(8, 300)
        Me.Picture_S2.Name = "Picture_S2"
        Me.Picture_S2.BackColor = System.Drawing.Color.White
        Me.Picture_S2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_S2.TabStop = False
        Me.Picture_S2.Size = New System.Drawing.Size(760, 160)
        Me.Picture_S2.TabIndex = 23
        '
        'Label_Series3
        '
        Me.Label_Series3.AutoSize = True
        Me.Label_Series3.Location = New System.Drawing.Point(8, 476)
        Me.Label_Series3.Name = "Label_Series3"
        Me.Label_Series3.TabIndex = 24
        Me.Label_Series3.Text = "Series 3   cell"
        '
        'Combo_S3
        '
        Me.Combo_S3.Location = New System.Drawing.Point(110, 472)
        Me.Combo_S3.Name = "Combo_S3"
        Me.Combo_S3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_S3.FormattingEnabled = True
        Me.Combo_S3.Size = New System.Drawing.Size(80, 22)
        Me.Combo_S3.TabIndex = 25
        '
        'Button_SelectSeries3
        '
        Me.Button_SelectSeries3.Location = New System.Drawing.Point(200, 470)
        Me.Button_SelectSeries3.Name = "Button_SelectSeries3"
        Me.Button_SelectSeries3.Size = New System.Drawing.Size(100, 26)
        Me.Button_SelectSeries3.TabIndex = 26
        Me.Button_SelectSeries3.Text = "Browse..."
        Me.Button_SelectSeries3.UseVisualStyleBackColor = True
        '
        'Picture_S3
        '
        Me.Picture_S3.Location = New System.Drawing.Point(8, 500)
        Me.Picture_S3.Name = "Picture_S3"
        Me.Picture_S3.BackColor = System.Drawing.Color.White
        Me.Picture_S3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture_S3.TabStop = False
        Me.Picture_S3.Size = New System.Drawing.Size(760, 160)
        Me.Picture_S3.TabIndex = 27
        '
        'OpenCalibrationFileDialog
        '
        '
        'OpenTurbidityFileDialog
        '
        '
        'ABTForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.TabControl_ABT)
        Me.Controls.Add(Me.GroupBox_XAxis)
        Me.Controls.Add(Me.GroupBox_Beam)
        Me.Controls.Add(Me.GroupBox_Param)
        Me.Controls.Add(Me.GroupBox_Sensor)
        Me.Controls.Add(Me.GroupBox_File)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "ABTForm"
        Me.Text = "ABT calibration"
        CType(Me.Picture_S3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_S2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_S1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Series.ResumeLayout(False)
        Me.TabPage_Series.PerformLayout()
        CType(Me.Picture_M3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_turb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_turb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_M1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_turb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Multi.ResumeLayout(False)
        Me.TabPage_Multi.PerformLayout()
        CType(Me.Picture_D2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Detail.ResumeLayout(False)
        Me.TabPage_Detail.PerformLayout()
        Me.TabControl_ABT.ResumeLayout(False)
        Me.GroupBox_XAxis.ResumeLayout(False)
        Me.GroupBox_XAxis.PerformLayout()
        Me.GroupBox_Beam.ResumeLayout(False)
        Me.GroupBox_Beam.PerformLayout()
        Me.GroupBox_Param.ResumeLayout(False)
        Me.GroupBox_Param.PerformLayout()
        Me.GroupBox_Sensor.ResumeLayout(False)
        Me.GroupBox_Sensor.PerformLayout()
        Me.GroupBox_File.ResumeLayout(False)
        Me.GroupBox_File.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox_File As System.Windows.Forms.GroupBox
    Friend WithEvents Label_AdcpFileName As System.Windows.Forms.Label
    Friend WithEvents Text_AdcpFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label_CalFileName As System.Windows.Forms.Label
    Friend WithEvents Text_CalFileName As System.Windows.Forms.TextBox
    Friend WithEvents Button_ReadCal As System.Windows.Forms.Button
    Friend WithEvents Button_SaveCal As System.Windows.Forms.Button
    Friend WithEvents Button_SaveResult As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Sensor As System.Windows.Forms.GroupBox
    Friend WithEvents Radio_sensorUP As System.Windows.Forms.RadioButton
    Friend WithEvents Label_mountDep As System.Windows.Forms.Label
    Friend WithEvents Text_mountDep As System.Windows.Forms.TextBox
    Friend WithEvents Radio_sensorDW As System.Windows.Forms.RadioButton
    Friend WithEvents Label_bottomDep As System.Windows.Forms.Label
    Friend WithEvents Text_bottomDep As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Param As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Text_0 As System.Windows.Forms.Label
    Friend WithEvents Text_0 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar0 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_1 As System.Windows.Forms.Label
    Friend WithEvents Text_1 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_2 As System.Windows.Forms.Label
    Friend WithEvents Text_2 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_3 As System.Windows.Forms.Label
    Friend WithEvents Text_3 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_4 As System.Windows.Forms.Label
    Friend WithEvents Text_4 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar4 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_5 As System.Windows.Forms.Label
    Friend WithEvents Text_5 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar5 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_6 As System.Windows.Forms.Label
    Friend WithEvents Text_6 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar6 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_7 As System.Windows.Forms.Label
    Friend WithEvents Text_7 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar7 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_8 As System.Windows.Forms.Label
    Friend WithEvents Text_8 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar8 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_ParamUserKeisuA As System.Windows.Forms.Label
    Friend WithEvents Text_ParamUserKeisuA As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar9 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_ParamOffset As System.Windows.Forms.Label
    Friend WithEvents Text_ParamOffset As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar10 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_BackGround As System.Windows.Forms.Label
    Friend WithEvents Text_BackGround As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar14 As System.Windows.Forms.HScrollBar
    Friend WithEvents CheckBox_UseWqCommand As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_Beam As System.Windows.Forms.GroupBox
    Friend WithEvents Check_B1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check_B2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check_B3 As System.Windows.Forms.CheckBox
    Friend WithEvents Check_B4 As System.Windows.Forms.CheckBox
    Friend WithEvents Check_Ave As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_XAxis As System.Windows.Forms.GroupBox
    Friend WithEvents Check_XJikuJido As System.Windows.Forms.CheckBox
    Friend WithEvents Label_XJiku As System.Windows.Forms.Label
    Friend WithEvents Text_XJiku As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar11 As System.Windows.Forms.HScrollBar
    Friend WithEvents TabControl_ABT As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Detail As System.Windows.Forms.TabPage
    Friend WithEvents Label_SuishitsuFilePath As System.Windows.Forms.Label
    Friend WithEvents Text_SuishitsuFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectDetail As System.Windows.Forms.Button
    Friend WithEvents Label_Time0 As System.Windows.Forms.Label
    Friend WithEvents Text_Time0 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Time0Hint As System.Windows.Forms.Label
    Friend WithEvents Label_Text_format1Caption As System.Windows.Forms.Label
    Friend WithEvents Text_format1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_format2 As System.Windows.Forms.Label
    Friend WithEvents Text_format2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_format3 As System.Windows.Forms.Label
    Friend WithEvents Text_format3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_format4 As System.Windows.Forms.Label
    Friend WithEvents Text_format4 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_format5 As System.Windows.Forms.Label
    Friend WithEvents Text_format5 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Ans1 As System.Windows.Forms.Label
    Friend WithEvents Text_Ans1 As System.Windows.Forms.TextBox
    Friend WithEvents HScroll3 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_AnsTime As System.Windows.Forms.Label
    Friend WithEvents Text_Ans2year As System.Windows.Forms.TextBox
    Friend WithEvents Text_Ans3 As System.Windows.Forms.TextBox
    Friend WithEvents Text_Ans4 As System.Windows.Forms.TextBox
    Friend WithEvents Text_Ans5 As System.Windows.Forms.TextBox
    Friend WithEvents Text_Ans6 As System.Windows.Forms.TextBox
    Friend WithEvents Text_Ans7 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Ans8 As System.Windows.Forms.Label
    Friend WithEvents Text_Ans8 As System.Windows.Forms.TextBox
    Friend WithEvents Label_CalDepth As System.Windows.Forms.Label
    Friend WithEvents TextBox_CalDepth As System.Windows.Forms.TextBox
    Friend WithEvents Picture_D1 As System.Windows.Forms.PictureBox
    Friend WithEvents Picture_D2 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage_Multi As System.Windows.Forms.TabPage
    Friend WithEvents Radio_M1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_M1 As System.Windows.Forms.Label
    Friend WithEvents Text_M1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Time1 As System.Windows.Forms.Label
    Friend WithEvents Text_Time1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_M4 As System.Windows.Forms.Label
    Friend WithEvents Text_M4 As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectMulti1 As System.Windows.Forms.Button
    Friend WithEvents Label_turb1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_turb1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Picture_M1 As System.Windows.Forms.PictureBox
    Friend WithEvents Radio_M2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_M2 As System.Windows.Forms.Label
    Friend WithEvents Text_M2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Time2 As System.Windows.Forms.Label
    Friend WithEvents Text_Time2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_M5 As System.Windows.Forms.Label
    Friend WithEvents Text_M5 As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectMulti2 As System.Windows.Forms.Button
    Friend WithEvents Label_turb2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_turb2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Picture_M2 As System.Windows.Forms.PictureBox
    Friend WithEvents Radio_M3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_M3 As System.Windows.Forms.Label
    Friend WithEvents Text_M3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Time3 As System.Windows.Forms.Label
    Friend WithEvents Text_Time3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_M6 As System.Windows.Forms.Label
    Friend WithEvents Text_M6 As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectMulti3 As System.Windows.Forms.Button
    Friend WithEvents Label_turb3 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_turb3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Picture_M3 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage_Series As System.Windows.Forms.TabPage
    Friend WithEvents Label_S1 As System.Windows.Forms.Label
    Friend WithEvents Text_S1 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar12 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_S2 As System.Windows.Forms.Label
    Friend WithEvents Text_S2 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar13 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label_Text_tsformat1Caption As System.Windows.Forms.Label
    Friend WithEvents Text_tsformat1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_tsformat2 As System.Windows.Forms.Label
    Friend WithEvents Text_tsformat2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_tsformat3 As System.Windows.Forms.Label
    Friend WithEvents Text_tsformat3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_tsformat4 As System.Windows.Forms.Label
    Friend WithEvents Text_tsformat4 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Text_tsformat5 As System.Windows.Forms.Label
    Friend WithEvents Text_tsformat5 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Series1 As System.Windows.Forms.Label
    Friend WithEvents Combo_S1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button_SelectSeries1 As System.Windows.Forms.Button
    Friend WithEvents Picture_S1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Series2 As System.Windows.Forms.Label
    Friend WithEvents Combo_S2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button_SelectSeries2 As System.Windows.Forms.Button
    Friend WithEvents Picture_S2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Series3 As System.Windows.Forms.Label
    Friend WithEvents Combo_S3 As System.Windows.Forms.ComboBox
    Friend WithEvents Button_SelectSeries3 As System.Windows.Forms.Button
    Friend WithEvents Picture_S3 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenCalibrationFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenTurbidityFileDialog As System.Windows.Forms.OpenFileDialog
End Class
