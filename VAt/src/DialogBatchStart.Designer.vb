<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogBatchStart
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogBatchStart))
        Me.Button_Cansel = New System.Windows.Forms.Button()
        Me.Button_ExecuteStart = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_SettingsLock = New System.Windows.Forms.CheckBox()
        Me.CheckBox_LayerThicknessFixed = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DepthAutoJudgement = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_BatchCount = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Cansel
        '
        resources.ApplyResources(Me.Button_Cansel, "Button_Cansel")
        Me.Button_Cansel.Name = "Button_Cansel"
        Me.Button_Cansel.UseVisualStyleBackColor = True
        '
        'Button_ExecuteStart
        '
        resources.ApplyResources(Me.Button_ExecuteStart, "Button_ExecuteStart")
        Me.Button_ExecuteStart.Name = "Button_ExecuteStart"
        Me.Button_ExecuteStart.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.CheckBox_SettingsLock)
        Me.GroupBox2.Controls.Add(Me.CheckBox_LayerThicknessFixed)
        Me.GroupBox2.Controls.Add(Me.CheckBox_DepthAutoJudgement)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox_SettingsLock
        '
        resources.ApplyResources(Me.CheckBox_SettingsLock, "CheckBox_SettingsLock")
        Me.CheckBox_SettingsLock.Name = "CheckBox_SettingsLock"
        Me.CheckBox_SettingsLock.UseVisualStyleBackColor = True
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
        'Label_BatchCount
        '
        resources.ApplyResources(Me.Label_BatchCount, "Label_BatchCount")
        Me.Label_BatchCount.Name = "Label_BatchCount"
        '
        'DialogBatchStart
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.Label_BatchCount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button_ExecuteStart)
        Me.Controls.Add(Me.Button_Cansel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogBatchStart"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button_Cansel As Button
    Friend WithEvents Button_ExecuteStart As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBox_SettingsLock As CheckBox
    Friend WithEvents CheckBox_LayerThicknessFixed As CheckBox
    Friend WithEvents CheckBox_DepthAutoJudgement As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label_BatchCount As Label
End Class
