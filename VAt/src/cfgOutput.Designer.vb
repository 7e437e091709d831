<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class cfgOutput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cfgOutput))
        Me.GroupBox_OutputData = New System.Windows.Forms.GroupBox()
        Me.CheckBox_ConFluxFloat = New System.Windows.Forms.CheckBox()
        Me.Button_CheckChange = New System.Windows.Forms.Button()
        Me.CheckBox_ConSW = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConMag = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConE = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConFlux = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConAbt = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConEI = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConCor = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConPg = New System.Windows.Forms.CheckBox()
        Me.CheckBox_VecTimeseries = New System.Windows.Forms.CheckBox()
        Me.CheckBox_VecTrack = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConErr = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConVertical = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConN = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Bmp = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Jpeg = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Png = New System.Windows.Forms.RadioButton()
        Me.Button_Hozon = New System.Windows.Forms.Button()
        Me.GroupBox_OutputData.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_OutputData
        '
        resources.ApplyResources(Me.GroupBox_OutputData, "GroupBox_OutputData")
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConFluxFloat)
        Me.GroupBox_OutputData.Controls.Add(Me.Button_CheckChange)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConSW)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConMag)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConE)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConFlux)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConAbt)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConEI)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConCor)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConPg)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_VecTimeseries)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_VecTrack)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConErr)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConVertical)
        Me.GroupBox_OutputData.Controls.Add(Me.CheckBox_ConN)
        Me.GroupBox_OutputData.Name = "GroupBox_OutputData"
        Me.GroupBox_OutputData.TabStop = False
        '
        'CheckBox_ConFluxFloat
        '
        resources.ApplyResources(Me.CheckBox_ConFluxFloat, "CheckBox_ConFluxFloat")
        Me.CheckBox_ConFluxFloat.Name = "CheckBox_ConFluxFloat"
        Me.CheckBox_ConFluxFloat.UseVisualStyleBackColor = True
        '
        'Button_CheckChange
        '
        resources.ApplyResources(Me.Button_CheckChange, "Button_CheckChange")
        Me.Button_CheckChange.Name = "Button_CheckChange"
        Me.Button_CheckChange.UseVisualStyleBackColor = True
        '
        'CheckBox_ConSW
        '
        resources.ApplyResources(Me.CheckBox_ConSW, "CheckBox_ConSW")
        Me.CheckBox_ConSW.Name = "CheckBox_ConSW"
        Me.CheckBox_ConSW.UseVisualStyleBackColor = True
        '
        'CheckBox_ConMag
        '
        resources.ApplyResources(Me.CheckBox_ConMag, "CheckBox_ConMag")
        Me.CheckBox_ConMag.Name = "CheckBox_ConMag"
        Me.CheckBox_ConMag.UseVisualStyleBackColor = True
        '
        'CheckBox_ConE
        '
        resources.ApplyResources(Me.CheckBox_ConE, "CheckBox_ConE")
        Me.CheckBox_ConE.Name = "CheckBox_ConE"
        Me.CheckBox_ConE.UseVisualStyleBackColor = True
        '
        'CheckBox_ConFlux
        '
        resources.ApplyResources(Me.CheckBox_ConFlux, "CheckBox_ConFlux")
        Me.CheckBox_ConFlux.Name = "CheckBox_ConFlux"
        Me.CheckBox_ConFlux.UseVisualStyleBackColor = True
        '
        'CheckBox_ConAbt
        '
        resources.ApplyResources(Me.CheckBox_ConAbt, "CheckBox_ConAbt")
        Me.CheckBox_ConAbt.Name = "CheckBox_ConAbt"
        Me.CheckBox_ConAbt.UseVisualStyleBackColor = True
        '
        'CheckBox_ConEI
        '
        resources.ApplyResources(Me.CheckBox_ConEI, "CheckBox_ConEI")
        Me.CheckBox_ConEI.Name = "CheckBox_ConEI"
        Me.CheckBox_ConEI.UseVisualStyleBackColor = True
        '
        'CheckBox_ConCor
        '
        resources.ApplyResources(Me.CheckBox_ConCor, "CheckBox_ConCor")
        Me.CheckBox_ConCor.Name = "CheckBox_ConCor"
        Me.CheckBox_ConCor.UseVisualStyleBackColor = True
        '
        'CheckBox_ConPg
        '
        resources.ApplyResources(Me.CheckBox_ConPg, "CheckBox_ConPg")
        Me.CheckBox_ConPg.Name = "CheckBox_ConPg"
        Me.CheckBox_ConPg.UseVisualStyleBackColor = True
        '
        'CheckBox_VecTimeseries
        '
        resources.ApplyResources(Me.CheckBox_VecTimeseries, "CheckBox_VecTimeseries")
        Me.CheckBox_VecTimeseries.Name = "CheckBox_VecTimeseries"
        Me.CheckBox_VecTimeseries.UseVisualStyleBackColor = True
        '
        'CheckBox_VecTrack
        '
        resources.ApplyResources(Me.CheckBox_VecTrack, "CheckBox_VecTrack")
        Me.CheckBox_VecTrack.Name = "CheckBox_VecTrack"
        Me.CheckBox_VecTrack.UseVisualStyleBackColor = True
        '
        'CheckBox_ConErr
        '
        resources.ApplyResources(Me.CheckBox_ConErr, "CheckBox_ConErr")
        Me.CheckBox_ConErr.Name = "CheckBox_ConErr"
        Me.CheckBox_ConErr.UseVisualStyleBackColor = True
        '
        'CheckBox_ConVertical
        '
        resources.ApplyResources(Me.CheckBox_ConVertical, "CheckBox_ConVertical")
        Me.CheckBox_ConVertical.Name = "CheckBox_ConVertical"
        Me.CheckBox_ConVertical.UseVisualStyleBackColor = True
        '
        'CheckBox_ConN
        '
        resources.ApplyResources(Me.CheckBox_ConN, "CheckBox_ConN")
        Me.CheckBox_ConN.Name = "CheckBox_ConN"
        Me.CheckBox_ConN.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.RadioButton_Bmp)
        Me.GroupBox2.Controls.Add(Me.RadioButton_Jpeg)
        Me.GroupBox2.Controls.Add(Me.RadioButton_Png)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'RadioButton_Bmp
        '
        resources.ApplyResources(Me.RadioButton_Bmp, "RadioButton_Bmp")
        Me.RadioButton_Bmp.Name = "RadioButton_Bmp"
        Me.RadioButton_Bmp.TabStop = True
        Me.RadioButton_Bmp.UseVisualStyleBackColor = True
        '
        'RadioButton_Jpeg
        '
        resources.ApplyResources(Me.RadioButton_Jpeg, "RadioButton_Jpeg")
        Me.RadioButton_Jpeg.Name = "RadioButton_Jpeg"
        Me.RadioButton_Jpeg.TabStop = True
        Me.RadioButton_Jpeg.UseVisualStyleBackColor = True
        '
        'RadioButton_Png
        '
        resources.ApplyResources(Me.RadioButton_Png, "RadioButton_Png")
        Me.RadioButton_Png.Name = "RadioButton_Png"
        Me.RadioButton_Png.TabStop = True
        Me.RadioButton_Png.UseVisualStyleBackColor = True
        '
        'Button_Hozon
        '
        resources.ApplyResources(Me.Button_Hozon, "Button_Hozon")
        Me.Button_Hozon.Name = "Button_Hozon"
        Me.Button_Hozon.UseVisualStyleBackColor = True
        '
        'cfgOutput
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button_Hozon)
        Me.Controls.Add(Me.GroupBox_OutputData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cfgOutput"
        Me.GroupBox_OutputData.ResumeLayout(False)
        Me.GroupBox_OutputData.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_OutputData As GroupBox
    Friend WithEvents RadioButton_Png As RadioButton
    Friend WithEvents CheckBox_ConN As CheckBox
    Friend WithEvents CheckBox_ConSW As CheckBox
    Friend WithEvents CheckBox_ConMag As CheckBox
    Friend WithEvents CheckBox_ConE As CheckBox
    Friend WithEvents CheckBox_ConPg As CheckBox
    Friend WithEvents CheckBox_ConErr As CheckBox
    Friend WithEvents CheckBox_ConVertical As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RadioButton_Bmp As RadioButton
    Friend WithEvents RadioButton_Jpeg As RadioButton
    Friend WithEvents Button_Hozon As Button
    Friend WithEvents CheckBox_VecTrack As CheckBox
    Friend WithEvents CheckBox_ConAbt As CheckBox
    Friend WithEvents CheckBox_ConEI As CheckBox
    Friend WithEvents CheckBox_ConCor As CheckBox
    Friend WithEvents CheckBox_VecTimeseries As CheckBox
    Friend WithEvents CheckBox_ConFlux As CheckBox
    Friend WithEvents Button_CheckChange As Button
    Friend WithEvents CheckBox_ConFluxFloat As CheckBox
End Class
