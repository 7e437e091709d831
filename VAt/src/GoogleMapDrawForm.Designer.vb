<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GoogleMapDrawForm
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.TransparentPictureBox_Shape = New System.Windows.Forms.PictureBox()
        CType(Me.TransparentPictureBox_Shape, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TransparentPictureBox_Shape
        '
        Me.TransparentPictureBox_Shape.Location = New System.Drawing.Point(88, 106)
        Me.TransparentPictureBox_Shape.Name = "TransparentPictureBox_Shape"
        Me.TransparentPictureBox_Shape.Size = New System.Drawing.Size(100, 50)
        Me.TransparentPictureBox_Shape.TabIndex = 4
        Me.TransparentPictureBox_Shape.TabStop = False
        '
        'TrackLinearDrawForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.TransparentPictureBox_Shape)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "TrackLinearDrawForm"
        Me.ShowInTaskbar = False
        Me.Text = "EnsembleScrollForm"
        CType(Me.TransparentPictureBox_Shape, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TransparentPictureBox_Shape As PictureBox
End Class
