<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cfgInitialSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cfgInitialSettings))
        Me.Button_Hozon = New System.Windows.Forms.Button()
        Me.RadioButton_ResetDefault = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_PreviewExitValue = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_TrackPriority_GGA = New System.Windows.Forms.RadioButton()
        Me.RadioButton_TrackPriority_BT = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_LayerThicknessFixed = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DepthAutoJudgement = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown_FileLimitSize = New VAt.ModifiedNumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButton_SettingsLock = New System.Windows.Forms.RadioButton()
        Me.RadioButton_UseConfig = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown_FileLimitSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Hozon
        '
        resources.ApplyResources(Me.Button_Hozon, "Button_Hozon")
        Me.Button_Hozon.Name = "Button_Hozon"
        Me.Button_Hozon.UseVisualStyleBackColor = True
        '
        'RadioButton_ResetDefault
        '
        resources.ApplyResources(Me.RadioButton_ResetDefault, "RadioButton_ResetDefault")
        Me.RadioButton_ResetDefault.Name = "RadioButton_ResetDefault"
        Me.RadioButton_ResetDefault.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton_PreviewExitValue)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.RadioButton_ResetDefault)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'RadioButton_PreviewExitValue
        '
        resources.ApplyResources(Me.RadioButton_PreviewExitValue, "RadioButton_PreviewExitValue")
        Me.RadioButton_PreviewExitValue.Checked = True
        Me.RadioButton_PreviewExitValue.Name = "RadioButton_PreviewExitValue"
        Me.RadioButton_PreviewExitValue.TabStop = True
        Me.RadioButton_PreviewExitValue.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton_TrackPriority_GGA)
        Me.GroupBox3.Controls.Add(Me.RadioButton_TrackPriority_BT)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'RadioButton_TrackPriority_GGA
        '
        resources.ApplyResources(Me.RadioButton_TrackPriority_GGA, "RadioButton_TrackPriority_GGA")
        Me.RadioButton_TrackPriority_GGA.Name = "RadioButton_TrackPriority_GGA"
        Me.RadioButton_TrackPriority_GGA.UseVisualStyleBackColor = True
        '
        'RadioButton_TrackPriority_BT
        '
        resources.ApplyResources(Me.RadioButton_TrackPriority_BT, "RadioButton_TrackPriority_BT")
        Me.RadioButton_TrackPriority_BT.Checked = True
        Me.RadioButton_TrackPriority_BT.Name = "RadioButton_TrackPriority_BT"
        Me.RadioButton_TrackPriority_BT.TabStop = True
        Me.RadioButton_TrackPriority_BT.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox_LayerThicknessFixed)
        Me.GroupBox2.Controls.Add(Me.CheckBox_DepthAutoJudgement)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox_LayerThicknessFixed
        '
        resources.ApplyResources(Me.CheckBox_LayerThicknessFixed, "CheckBox_LayerThicknessFixed")
        Me.CheckBox_LayerThicknessFixed.Checked = True
        Me.CheckBox_LayerThicknessFixed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_LayerThicknessFixed.Name = "CheckBox_LayerThicknessFixed"
        Me.CheckBox_LayerThicknessFixed.UseVisualStyleBackColor = True
        '
        'CheckBox_DepthAutoJudgement
        '
        resources.ApplyResources(Me.CheckBox_DepthAutoJudgement, "CheckBox_DepthAutoJudgement")
        Me.CheckBox_DepthAutoJudgement.Name = "CheckBox_DepthAutoJudgement"
        Me.CheckBox_DepthAutoJudgement.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_FileLimitSize)
        Me.GroupBox4.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'NumericUpDown_FileLimitSize
        '
        resources.ApplyResources(Me.NumericUpDown_FileLimitSize, "NumericUpDown_FileLimitSize")
        Me.NumericUpDown_FileLimitSize.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown_FileLimitSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_FileLimitSize.Name = "NumericUpDown_FileLimitSize"
        Me.NumericUpDown_FileLimitSize.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.RadioButton_SettingsLock)
        Me.GroupBox5.Controls.Add(Me.RadioButton_UseConfig)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'RadioButton_SettingsLock
        '
        resources.ApplyResources(Me.RadioButton_SettingsLock, "RadioButton_SettingsLock")
        Me.RadioButton_SettingsLock.Name = "RadioButton_SettingsLock"
        Me.RadioButton_SettingsLock.TabStop = True
        Me.RadioButton_SettingsLock.UseVisualStyleBackColor = True
        '
        'RadioButton_UseConfig
        '
        resources.ApplyResources(Me.RadioButton_UseConfig, "RadioButton_UseConfig")
        Me.RadioButton_UseConfig.Name = "RadioButton_UseConfig"
        Me.RadioButton_UseConfig.TabStop = True
        Me.RadioButton_UseConfig.UseVisualStyleBackColor = True
        '
        'cfgInitialSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Hozon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "cfgInitialSettings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown_FileLimitSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Hozon As System.Windows.Forms.Button
    Friend WithEvents RadioButton_ResetDefault As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_PreviewExitValue As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_LayerThicknessFixed As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DepthAutoJudgement As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_TrackPriority_GGA As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_TrackPriority_BT As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown_FileLimitSize As VAt.ModifiedNumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_SettingsLock As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_UseConfig As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
