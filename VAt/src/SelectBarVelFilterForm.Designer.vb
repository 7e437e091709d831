<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectBarVelFilterForm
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
        Me.TransparentPictureBox_Scroll = New System.Windows.Forms.PictureBox()
        CType(Me.TransparentPictureBox_Scroll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TransparentPictureBox_Scroll
        '
        Me.TransparentPictureBox_Scroll.Location = New System.Drawing.Point(17, 25)
        Me.TransparentPictureBox_Scroll.Name = "TransparentPictureBox_Scroll"
        Me.TransparentPictureBox_Scroll.Size = New System.Drawing.Size(203, 208)
        Me.TransparentPictureBox_Scroll.TabIndex = 2
        Me.TransparentPictureBox_Scroll.TabStop = False
        '
        'SelectBarVelFilterForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.TransparentPictureBox_Scroll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectBarVelFilterForm"
        Me.ShowInTaskbar = False
        Me.Text = "EnsembleScrollForm"
        CType(Me.TransparentPictureBox_Scroll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TransparentPictureBox_Scroll As PictureBox
End Class
