<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectPointActionForm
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
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip_Location = New System.Windows.Forms.ToolTip(Me.components)
        Me.TransparentPictureBox_TrackPoint = New VAt.TransparentPictureBox()
        Me.ContextMenuStrip_Output = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_OutputPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_CopyPicture = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.TransparentPictureBox_TrackPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_Output.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip_Location
        '
        Me.ToolTip_Location.ShowAlways = True
        '
        'TransparentPictureBox_TrackPoint
        '
        Me.TransparentPictureBox_TrackPoint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TransparentPictureBox_TrackPoint.Location = New System.Drawing.Point(0, 0)
        Me.TransparentPictureBox_TrackPoint.Name = "TransparentPictureBox_TrackPoint"
        Me.TransparentPictureBox_TrackPoint.Size = New System.Drawing.Size(284, 261)
        Me.TransparentPictureBox_TrackPoint.TabIndex = 0
        Me.TransparentPictureBox_TrackPoint.TabStop = False
        Me.ToolTip_Location.SetToolTip(Me.TransparentPictureBox_TrackPoint, "Test-Pic")
        Me.TransparentPictureBox_TrackPoint.Transparency = 30
        '
        'ContextMenuStrip_Output
        '
        Me.ContextMenuStrip_Output.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_OutputPicture, Me.ToolStripMenuItem_CopyPicture})
        Me.ContextMenuStrip_Output.Name = "ContextMenuStrip_Output"
        Me.ContextMenuStrip_Output.Size = New System.Drawing.Size(181, 70)
        '
        'ToolStripMenuItem_OutputPicture
        '
        Me.ToolStripMenuItem_OutputPicture.Name = "ToolStripMenuItem_OutputPicture"
        Me.ToolStripMenuItem_OutputPicture.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem_OutputPicture.Text = "画像保存"
        '
        'ToolStripMenuItem_CopyPicture
        '
        Me.ToolStripMenuItem_CopyPicture.Name = "ToolStripMenuItem_CopyPicture"
        Me.ToolStripMenuItem_CopyPicture.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem_CopyPicture.Text = "画像コピー"
        '
        'SelectPointActionForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.TransparentPictureBox_TrackPoint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectPointActionForm"
        Me.ShowInTaskbar = False
        Me.Text = "EnsembleScrollForm"
        Me.ToolTip_Location.SetToolTip(Me, "Test-Form")
        CType(Me.TransparentPictureBox_TrackPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_Output.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TransparentPictureBox_TrackPoint As TransparentPictureBox
    Friend WithEvents ToolTip_Location As ToolTip
    Friend WithEvents ContextMenuStrip_Output As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_OutputPicture As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_CopyPicture As ToolStripMenuItem
End Class
