<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Offset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Offset))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Radio_antenaRight = New System.Windows.Forms.RadioButton()
        Me.Radio_antenaLeft = New System.Windows.Forms.RadioButton()
        Me.TextBox_Bhoui = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox_Yspan = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_AntenaH = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox_trueX = New System.Windows.Forms.TextBox()
        Me.TextBox_trueY = New System.Windows.Forms.TextBox()
        Me.TextBox_trueZ = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_Xspan = New System.Windows.Forms.TextBox()
        Me.PictureBox_offset = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox_offset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Radio_antenaRight)
        Me.GroupBox1.Controls.Add(Me.Radio_antenaLeft)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Radio_antenaRight
        '
        resources.ApplyResources(Me.Radio_antenaRight, "Radio_antenaRight")
        Me.Radio_antenaRight.Name = "Radio_antenaRight"
        Me.Radio_antenaRight.UseVisualStyleBackColor = True
        '
        'Radio_antenaLeft
        '
        resources.ApplyResources(Me.Radio_antenaLeft, "Radio_antenaLeft")
        Me.Radio_antenaLeft.Checked = True
        Me.Radio_antenaLeft.Name = "Radio_antenaLeft"
        Me.Radio_antenaLeft.TabStop = True
        Me.Radio_antenaLeft.UseVisualStyleBackColor = True
        '
        'TextBox_Bhoui
        '
        resources.ApplyResources(Me.TextBox_Bhoui, "TextBox_Bhoui")
        Me.TextBox_Bhoui.Name = "TextBox_Bhoui"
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
        'TextBox_Yspan
        '
        resources.ApplyResources(Me.TextBox_Yspan, "TextBox_Yspan")
        Me.TextBox_Yspan.Name = "TextBox_Yspan"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TextBox_AntenaH
        '
        resources.ApplyResources(Me.TextBox_AntenaH, "TextBox_AntenaH")
        Me.TextBox_AntenaH.Name = "TextBox_AntenaH"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox_trueX
        '
        resources.ApplyResources(Me.TextBox_trueX, "TextBox_trueX")
        Me.TextBox_trueX.Name = "TextBox_trueX"
        '
        'TextBox_trueY
        '
        resources.ApplyResources(Me.TextBox_trueY, "TextBox_trueY")
        Me.TextBox_trueY.Name = "TextBox_trueY"
        '
        'TextBox_trueZ
        '
        resources.ApplyResources(Me.TextBox_trueZ, "TextBox_trueZ")
        Me.TextBox_trueZ.Name = "TextBox_trueZ"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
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
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'TextBox_Xspan
        '
        resources.ApplyResources(Me.TextBox_Xspan, "TextBox_Xspan")
        Me.TextBox_Xspan.Name = "TextBox_Xspan"
        '
        'PictureBox_offset
        '
        resources.ApplyResources(Me.PictureBox_offset, "PictureBox_offset")
        Me.PictureBox_offset.Name = "PictureBox_offset"
        Me.PictureBox_offset.TabStop = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Form_Offset
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.PictureBox_offset)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBox_Xspan)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox_trueZ)
        Me.Controls.Add(Me.TextBox_trueY)
        Me.Controls.Add(Me.TextBox_trueX)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox_AntenaH)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox_Yspan)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox_Bhoui)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "Form_Offset"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox_offset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Radio_antenaRight As RadioButton
    Friend WithEvents Radio_antenaLeft As RadioButton
    Friend WithEvents TextBox_Bhoui As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBox_Yspan As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox_AntenaH As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents TextBox_trueX As TextBox
    Friend WithEvents TextBox_trueY As TextBox
    Friend WithEvents TextBox_trueZ As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBox_Xspan As TextBox
    Friend WithEvents PictureBox_offset As PictureBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
End Class
