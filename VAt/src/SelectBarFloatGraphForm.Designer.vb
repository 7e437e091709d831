<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectBarFloatGraphForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントをクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Me.TransparentSelectBar_backlayer = New System.Windows.Forms.PictureBox()
        Me.ToolStripMenuItem_CopyPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip_Output = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_OutputPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip_Location = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.TransparentSelectBar_backlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_Output.SuspendLayout()
        Me.SuspendLayout()
        '
        'TransparentSelectBar_backlayer
        '
        Me.TransparentSelectBar_backlayer.Location = New System.Drawing.Point(40, 12)
        Me.TransparentSelectBar_backlayer.Name = "TransparentSelectBar_backlayer"
        Me.TransparentSelectBar_backlayer.Size = New System.Drawing.Size(203, 208)
        Me.TransparentSelectBar_backlayer.TabIndex = 3
        Me.TransparentSelectBar_backlayer.TabStop = False
        '
        'ToolStripMenuItem_CopyPicture
        '
        Me.ToolStripMenuItem_CopyPicture.Name = "ToolStripMenuItem_CopyPicture"
        Me.ToolStripMenuItem_CopyPicture.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItem_CopyPicture.Text = "画像コピー"
        '
        'ContextMenuStrip_Output
        '
        Me.ContextMenuStrip_Output.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_OutputPicture, Me.ToolStripMenuItem_CopyPicture})
        Me.ContextMenuStrip_Output.Name = "ContextMenuStrip_Output"
        Me.ContextMenuStrip_Output.Size = New System.Drawing.Size(124, 48)
        '
        'ToolStripMenuItem_OutputPicture
        '
        Me.ToolStripMenuItem_OutputPicture.Name = "ToolStripMenuItem_OutputPicture"
        Me.ToolStripMenuItem_OutputPicture.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItem_OutputPicture.Text = "画像保存"
        '
        'ToolTip_Location
        '
        Me.ToolTip_Location.ShowAlways = True
        '
        'SelectBarFloatGraphForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(273, 222)
        Me.Controls.Add(Me.TransparentSelectBar_backlayer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectBarFloatGraphForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        CType(Me.TransparentSelectBar_backlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_Output.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TransparentSelectBar_backlayer As PictureBox
    Friend WithEvents ToolTip_Location As ToolTip
    Friend WithEvents TransparentPictureBox_Scroll As PictureBox
    Friend WithEvents ContextMenuStrip_Output As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_OutputPicture As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_CopyPicture As ToolStripMenuItem
End Class
