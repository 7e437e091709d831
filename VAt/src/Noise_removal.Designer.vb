<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Noise_removal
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
        Me.GroupBox_MaxVel = New System.Windows.Forms.GroupBox()
        Me.ZedGraph_VelMag = New ZedGraph.ZedGraphControl()
        Me.TrackBar_MaxVel = New System.Windows.Forms.TrackBar()
        Me.Label_MaxVel = New System.Windows.Forms.Label()
        Me.TextBox_MaxVel = New System.Windows.Forms.TextBox()
        Me.Label_JyokyoMaxVel = New System.Windows.Forms.Label()
        Me.TextBox_JyokyoMaxVel = New System.Windows.Forms.TextBox()
        Me.Label_VelMax = New System.Windows.Forms.Label()
        Me.TextBox_VelMax = New System.Windows.Forms.TextBox()
        Me.Label_VelAve = New System.Windows.Forms.Label()
        Me.TextBox_VelAve = New System.Windows.Forms.TextBox()
        Me.Label_VelThreeSigma = New System.Windows.Forms.Label()
        Me.TextBox_VelThreeSigma = New System.Windows.Forms.TextBox()
        Me.GroupBox_ErrorVel = New System.Windows.Forms.GroupBox()
        Me.ZedGraph_VelErr = New ZedGraph.ZedGraphControl()
        Me.TrackBar_ErrorVel = New System.Windows.Forms.TrackBar()
        Me.Label_ErrorVel = New System.Windows.Forms.Label()
        Me.TextBox_ErrorVel = New System.Windows.Forms.TextBox()
        Me.Label_JyokyoErrorVel = New System.Windows.Forms.Label()
        Me.TextBox_JyokyoErrorVel = New System.Windows.Forms.TextBox()
        Me.Label_ErrorVelMax = New System.Windows.Forms.Label()
        Me.TextBox_ErrorVelMax = New System.Windows.Forms.TextBox()
        Me.Label_ErrorVelAve = New System.Windows.Forms.Label()
        Me.TextBox_ErrorVelAve = New System.Windows.Forms.TextBox()
        Me.Label_ErrorVelThreeSigma = New System.Windows.Forms.Label()
        Me.TextBox_ErrorVelThreeSigma = New System.Windows.Forms.TextBox()
        Me.GroupBox_Cor = New System.Windows.Forms.GroupBox()
        Me.ZedGraph_Corri = New ZedGraph.ZedGraphControl()
        Me.Label_Cor = New System.Windows.Forms.Label()
        Me.TextBox_Cor = New System.Windows.Forms.TextBox()
        Me.Label_JyokyoCor = New System.Windows.Forms.Label()
        Me.TextBox_JyokyoCor = New System.Windows.Forms.TextBox()
        Me.GroupBox_PG14 = New System.Windows.Forms.GroupBox()
        Me.ZedGraph_PG14 = New ZedGraph.ZedGraphControl()
        Me.Label_PG14 = New System.Windows.Forms.Label()
        Me.TextBox_PG14 = New System.Windows.Forms.TextBox()
        Me.Label_JyokyoPG14 = New System.Windows.Forms.Label()
        Me.TextBox_JyokyoPG14 = New System.Windows.Forms.TextBox()
        Me.GroupBox_Total = New System.Windows.Forms.GroupBox()
        Me.Label_TotalCount = New System.Windows.Forms.Label()
        Me.TextBox_TotalCount = New System.Windows.Forms.TextBox()
        Me.Label_TotalYuko = New System.Windows.Forms.Label()
        Me.TextBox_TotalYuko = New System.Windows.Forms.TextBox()
        Me.Label_TotalMuko = New System.Windows.Forms.Label()
        Me.TextBox_TotalMuko = New System.Windows.Forms.TextBox()
        Me.Label_TotalJyokyo = New System.Windows.Forms.Label()
        Me.TextBox_TotalJyokyo = New System.Windows.Forms.TextBox()
        Me.Label_DegAve = New System.Windows.Forms.Label()
        Me.TextBox_DegAve = New System.Windows.Forms.TextBox()
        Me.GroupBox_MaxVel.SuspendLayout()
        CType(Me.TrackBar_MaxVel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_ErrorVel.SuspendLayout()
        CType(Me.TrackBar_ErrorVel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Cor.SuspendLayout()
        Me.GroupBox_PG14.SuspendLayout()
        Me.GroupBox_Total.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_MaxVel
        '
        Me.GroupBox_MaxVel.Controls.Add(Me.ZedGraph_VelMag)
        Me.GroupBox_MaxVel.Controls.Add(Me.TrackBar_MaxVel)
        Me.GroupBox_MaxVel.Controls.Add(Me.Label_MaxVel)
        Me.GroupBox_MaxVel.Controls.Add(Me.TextBox_MaxVel)
        Me.GroupBox_MaxVel.Controls.Add(Me.Label_JyokyoMaxVel)
        Me.GroupBox_MaxVel.Controls.Add(Me.TextBox_JyokyoMaxVel)
        Me.GroupBox_MaxVel.Controls.Add(Me.Label_VelMax)
        Me.GroupBox_MaxVel.Controls.Add(Me.TextBox_VelMax)
        Me.GroupBox_MaxVel.Controls.Add(Me.Label_VelAve)
        Me.GroupBox_MaxVel.Controls.Add(Me.TextBox_VelAve)
        Me.GroupBox_MaxVel.Controls.Add(Me.Label_VelThreeSigma)
        Me.GroupBox_MaxVel.Controls.Add(Me.TextBox_VelThreeSigma)
        Me.GroupBox_MaxVel.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_MaxVel.Name = "GroupBox_MaxVel"
        Me.GroupBox_MaxVel.Size = New System.Drawing.Size(488, 330)
        Me.GroupBox_MaxVel.TabIndex = 0
        Me.GroupBox_MaxVel.Text = "Maximum velocity"
        '
        'ZedGraph_VelMag
        '
        Me.ZedGraph_VelMag.Location = New System.Drawing.Point(8, 20)
        Me.ZedGraph_VelMag.Name = "ZedGraph_VelMag"
        Me.ZedGraph_VelMag.ScrollGrace = 0R
        Me.ZedGraph_VelMag.ScrollMaxX = 0R
        Me.ZedGraph_VelMag.ScrollMaxY = 0R
        Me.ZedGraph_VelMag.ScrollMaxY2 = 0R
        Me.ZedGraph_VelMag.ScrollMinX = 0R
        Me.ZedGraph_VelMag.ScrollMinY = 0R
        Me.ZedGraph_VelMag.ScrollMinY2 = 0R
        Me.ZedGraph_VelMag.Size = New System.Drawing.Size(472, 200)
        Me.ZedGraph_VelMag.TabIndex = 0
        '
        'TrackBar_MaxVel
        '
        Me.TrackBar_MaxVel.Location = New System.Drawing.Point(8, 222)
        Me.TrackBar_MaxVel.Name = "TrackBar_MaxVel"
        Me.TrackBar_MaxVel.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar_MaxVel.Size = New System.Drawing.Size(472, 45)
        Me.TrackBar_MaxVel.TabIndex = 1
        '
        'Label_MaxVel
        '
        Me.Label_MaxVel.AutoSize = True
        Me.Label_MaxVel.Location = New System.Drawing.Point(8, 272)
        Me.Label_MaxVel.Name = "Label_MaxVel"
        Me.Label_MaxVel.TabIndex = 2
        Me.Label_MaxVel.Text = "Limit"
        '
        'TextBox_MaxVel
        '
        Me.TextBox_MaxVel.Location = New System.Drawing.Point(70, 268)
        Me.TextBox_MaxVel.Name = "TextBox_MaxVel"
        Me.TextBox_MaxVel.ReadOnly = True
        Me.TextBox_MaxVel.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_MaxVel.TabIndex = 3
        '
        'Label_JyokyoMaxVel
        '
        Me.Label_JyokyoMaxVel.AutoSize = True
        Me.Label_JyokyoMaxVel.Location = New System.Drawing.Point(160, 272)
        Me.Label_JyokyoMaxVel.Name = "Label_JyokyoMaxVel"
        Me.Label_JyokyoMaxVel.TabIndex = 4
        Me.Label_JyokyoMaxVel.Text = "Removed"
        '
        'TextBox_JyokyoMaxVel
        '
        Me.TextBox_JyokyoMaxVel.Location = New System.Drawing.Point(222, 268)
        Me.TextBox_JyokyoMaxVel.Name = "TextBox_JyokyoMaxVel"
        Me.TextBox_JyokyoMaxVel.ReadOnly = True
        Me.TextBox_JyokyoMaxVel.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_JyokyoMaxVel.TabIndex = 5
        '
        'Label_VelMax
        '
        Me.Label_VelMax.AutoSize = True
        Me.Label_VelMax.Location = New System.Drawing.Point(8, 302)
        Me.Label_VelMax.Name = "Label_VelMax"
        Me.Label_VelMax.TabIndex = 6
        Me.Label_VelMax.Text = "Maximum"
        '
        'TextBox_VelMax
        '
        Me.TextBox_VelMax.Location = New System.Drawing.Point(70, 298)
        Me.TextBox_VelMax.Name = "TextBox_VelMax"
        Me.TextBox_VelMax.ReadOnly = True
        Me.TextBox_VelMax.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_VelMax.TabIndex = 7
        '
        'Label_VelAve
        '
        Me.Label_VelAve.AutoSize = True
        Me.Label_VelAve.Location = New System.Drawing.Point(160, 302)
        Me.Label_VelAve.Name = "Label_VelAve"
        Me.Label_VelAve.TabIndex = 8
        Me.Label_VelAve.Text = "Mean"
        '
        'TextBox_VelAve
        '
        Me.TextBox_VelAve.Location = New System.Drawing.Point(222, 298)
        Me.TextBox_VelAve.Name = "TextBox_VelAve"
        Me.TextBox_VelAve.ReadOnly = True
        Me.TextBox_VelAve.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_VelAve.TabIndex = 9
        '
        'Label_VelThreeSigma
        '
        Me.Label_VelThreeSigma.AutoSize = True
        Me.Label_VelThreeSigma.Location = New System.Drawing.Point(320, 302)
        Me.Label_VelThreeSigma.Name = "Label_VelThreeSigma"
        Me.Label_VelThreeSigma.TabIndex = 10
        Me.Label_VelThreeSigma.Text = "Mean+3σ"
        '
        'TextBox_VelThreeSigma
        '
        Me.TextBox_VelThreeSigma.Location = New System.Drawing.Point(382, 298)
        Me.TextBox_VelThreeSigma.Name = "TextBox_VelThreeSigma"
        Me.TextBox_VelThreeSigma.ReadOnly = True
        Me.TextBox_VelThreeSigma.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_VelThreeSigma.TabIndex = 11
        '
        'GroupBox_ErrorVel
        '
        Me.GroupBox_ErrorVel.Controls.Add(Me.ZedGraph_VelErr)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TrackBar_ErrorVel)
        Me.GroupBox_ErrorVel.Controls.Add(Me.Label_ErrorVel)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TextBox_ErrorVel)
        Me.GroupBox_ErrorVel.Controls.Add(Me.Label_JyokyoErrorVel)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TextBox_JyokyoErrorVel)
        Me.GroupBox_ErrorVel.Controls.Add(Me.Label_ErrorVelMax)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TextBox_ErrorVelMax)
        Me.GroupBox_ErrorVel.Controls.Add(Me.Label_ErrorVelAve)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TextBox_ErrorVelAve)
        Me.GroupBox_ErrorVel.Controls.Add(Me.Label_ErrorVelThreeSigma)
        Me.GroupBox_ErrorVel.Controls.Add(Me.TextBox_ErrorVelThreeSigma)
        Me.GroupBox_ErrorVel.Location = New System.Drawing.Point(504, 8)
        Me.GroupBox_ErrorVel.Name = "GroupBox_ErrorVel"
        Me.GroupBox_ErrorVel.Size = New System.Drawing.Size(488, 330)
        Me.GroupBox_ErrorVel.TabIndex = 1
        Me.GroupBox_ErrorVel.Text = "Error velocity"
        '
        'ZedGraph_VelErr
        '
        Me.ZedGraph_VelErr.Location = New System.Drawing.Point(8, 20)
        Me.ZedGraph_VelErr.Name = "ZedGraph_VelErr"
        Me.ZedGraph_VelErr.ScrollGrace = 0R
        Me.ZedGraph_VelErr.ScrollMaxX = 0R
        Me.ZedGraph_VelErr.ScrollMaxY = 0R
        Me.ZedGraph_VelErr.ScrollMaxY2 = 0R
        Me.ZedGraph_VelErr.ScrollMinX = 0R
        Me.ZedGraph_VelErr.ScrollMinY = 0R
        Me.ZedGraph_VelErr.ScrollMinY2 = 0R
        Me.ZedGraph_VelErr.Size = New System.Drawing.Size(472, 200)
        Me.ZedGraph_VelErr.TabIndex = 0
        '
        'TrackBar_ErrorVel
        '
        Me.TrackBar_ErrorVel.Location = New System.Drawing.Point(8, 222)
        Me.TrackBar_ErrorVel.Name = "TrackBar_ErrorVel"
        Me.TrackBar_ErrorVel.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar_ErrorVel.Size = New System.Drawing.Size(472, 45)
        Me.TrackBar_ErrorVel.TabIndex = 1
        '
        'Label_ErrorVel
        '
        Me.Label_ErrorVel.AutoSize = True
        Me.Label_ErrorVel.Location = New System.Drawing.Point(8, 272)
        Me.Label_ErrorVel.Name = "Label_ErrorVel"
        Me.Label_ErrorVel.TabIndex = 2
        Me.Label_ErrorVel.Text = "Limit"
        '
        'TextBox_ErrorVel
        '
        Me.TextBox_ErrorVel.Location = New System.Drawing.Point(70, 268)
        Me.TextBox_ErrorVel.Name = "TextBox_ErrorVel"
        Me.TextBox_ErrorVel.ReadOnly = True
        Me.TextBox_ErrorVel.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_ErrorVel.TabIndex = 3
        '
        'Label_JyokyoErrorVel
        '
        Me.Label_JyokyoErrorVel.AutoSize = True
        Me.Label_JyokyoErrorVel.Location = New System.Drawing.Point(160, 272)
        Me.Label_JyokyoErrorVel.Name = "Label_JyokyoErrorVel"
        Me.Label_JyokyoErrorVel.TabIndex = 4
        Me.Label_JyokyoErrorVel.Text = "Removed"
        '
        'TextBox_JyokyoErrorVel
        '
        Me.TextBox_JyokyoErrorVel.Location = New System.Drawing.Point(222, 268)
        Me.TextBox_JyokyoErrorVel.Name = "TextBox_JyokyoErrorVel"
        Me.TextBox_JyokyoErrorVel.ReadOnly = True
        Me.TextBox_JyokyoErrorVel.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_JyokyoErrorVel.TabIndex = 5
        '
        'Label_ErrorVelMax
        '
        Me.Label_ErrorVelMax.AutoSize = True
        Me.Label_ErrorVelMax.Location = New System.Drawing.Point(8, 302)
        Me.Label_ErrorVelMax.Name = "Label_ErrorVelMax"
        Me.Label_ErrorVelMax.TabIndex = 6
        Me.Label_ErrorVelMax.Text = "Maximum"
        '
        'TextBox_ErrorVelMax
        '
        Me.TextBox_ErrorVelMax.Location = New System.Drawing.Point(70, 298)
        Me.TextBox_ErrorVelMax.Name = "TextBox_ErrorVelMax"
        Me.TextBox_ErrorVelMax.ReadOnly = True
        Me.TextBox_ErrorVelMax.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_ErrorVelMax.TabIndex = 7
        '
        'Label_ErrorVelAve
        '
        Me.Label_ErrorVelAve.AutoSize = True
        Me.Label_ErrorVelAve.Location = New System.Drawing.Point(160, 302)
        Me.Label_ErrorVelAve.Name = "Label_ErrorVelAve"
        Me.Label_ErrorVelAve.TabIndex = 8
        Me.Label_ErrorVelAve.Text = "Mean"
        '
        'TextBox_ErrorVelAve
        '
        Me.TextBox_ErrorVelAve.Location = New System.Drawing.Point(222, 298)
        Me.TextBox_ErrorVelAve.Name = "TextBox_ErrorVelAve"
        Me.TextBox_ErrorVelAve.ReadOnly = True
        Me.TextBox_ErrorVelAve.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_ErrorVelAve.TabIndex = 9
        '
        'Label_ErrorVelThreeSigma
        '
        Me.Label_ErrorVelThreeSigma.AutoSize = True
        Me.Label_ErrorVelThreeSigma.Location = New System.Drawing.Point(320, 302)
        Me.Label_ErrorVelThreeSigma.Name = "Label_ErrorVelThreeSigma"
        Me.Label_ErrorVelThreeSigma.TabIndex = 10
        Me.Label_ErrorVelThreeSigma.Text = "Mean+3σ"
        '
        'TextBox_ErrorVelThreeSigma
        '
        Me.TextBox_ErrorVelThreeSigma.Location = New System.Drawing.Point(382, 298)
        Me.TextBox_ErrorVelThreeSigma.Name = "TextBox_ErrorVelThreeSigma"
        Me.TextBox_ErrorVelThreeSigma.ReadOnly = True
        Me.TextBox_ErrorVelThreeSigma.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_ErrorVelThreeSigma.TabIndex = 11
        '
        'GroupBox_Cor
        '
        Me.GroupBox_Cor.Controls.Add(Me.ZedGraph_Corri)
        Me.GroupBox_Cor.Controls.Add(Me.Label_Cor)
        Me.GroupBox_Cor.Controls.Add(Me.TextBox_Cor)
        Me.GroupBox_Cor.Controls.Add(Me.Label_JyokyoCor)
        Me.GroupBox_Cor.Controls.Add(Me.TextBox_JyokyoCor)
        Me.GroupBox_Cor.Location = New System.Drawing.Point(8, 346)
        Me.GroupBox_Cor.Name = "GroupBox_Cor"
        Me.GroupBox_Cor.Size = New System.Drawing.Size(488, 330)
        Me.GroupBox_Cor.TabIndex = 2
        Me.GroupBox_Cor.Text = "Correlation (beam mean)"
        '
        'ZedGraph_Corri
        '
        Me.ZedGraph_Corri.Location = New System.Drawing.Point(8, 20)
        Me.ZedGraph_Corri.Name = "ZedGraph_Corri"
        Me.ZedGraph_Corri.ScrollGrace = 0R
        Me.ZedGraph_Corri.ScrollMaxX = 0R
        Me.ZedGraph_Corri.ScrollMaxY = 0R
        Me.ZedGraph_Corri.ScrollMaxY2 = 0R
        Me.ZedGraph_Corri.ScrollMinX = 0R
        Me.ZedGraph_Corri.ScrollMinY = 0R
        Me.ZedGraph_Corri.ScrollMinY2 = 0R
        Me.ZedGraph_Corri.Size = New System.Drawing.Size(472, 268)
        Me.ZedGraph_Corri.TabIndex = 0
        '
        'Label_Cor
        '
        Me.Label_Cor.AutoSize = True
        Me.Label_Cor.Location = New System.Drawing.Point(8, 302)
        Me.Label_Cor.Name = "Label_Cor"
        Me.Label_Cor.TabIndex = 1
        Me.Label_Cor.Text = "Limit"
        '
        'TextBox_Cor
        '
        Me.TextBox_Cor.Location = New System.Drawing.Point(70, 298)
        Me.TextBox_Cor.Name = "TextBox_Cor"
        Me.TextBox_Cor.ReadOnly = True
        Me.TextBox_Cor.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_Cor.TabIndex = 2
        '
        'Label_JyokyoCor
        '
        Me.Label_JyokyoCor.AutoSize = True
        Me.Label_JyokyoCor.Location = New System.Drawing.Point(160, 302)
        Me.Label_JyokyoCor.Name = "Label_JyokyoCor"
        Me.Label_JyokyoCor.TabIndex = 3
        Me.Label_JyokyoCor.Text = "Removed"
        '
        'TextBox_JyokyoCor
        '
        Me.TextBox_JyokyoCor.Location = New System.Drawing.Point(222, 298)
        Me.TextBox_JyokyoCor.Name = "TextBox_JyokyoCor"
        Me.TextBox_JyokyoCor.ReadOnly = True
        Me.TextBox_JyokyoCor.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_JyokyoCor.TabIndex = 4
        '
        'GroupBox_PG14
        '
        Me.GroupBox_PG14.Controls.Add(Me.ZedGraph_PG14)
        Me.GroupBox_PG14.Controls.Add(Me.Label_PG14)
        Me.GroupBox_PG14.Controls.Add(Me.TextBox_PG14)
        Me.GroupBox_PG14.Controls.Add(Me.Label_JyokyoPG14)
        Me.GroupBox_PG14.Controls.Add(Me.TextBox_JyokyoPG14)
        Me.GroupBox_PG14.Location = New System.Drawing.Point(504, 346)
        Me.GroupBox_PG14.Name = "GroupBox_PG14"
        Me.GroupBox_PG14.Size = New System.Drawing.Size(488, 330)
        Me.GroupBox_PG14.TabIndex = 3
        Me.GroupBox_PG14.Text = "Percent good (beams 1+4)"
        '
        'ZedGraph_PG14
        '
        Me.ZedGraph_PG14.Location = New System.Drawing.Point(8, 20)
        Me.ZedGraph_PG14.Name = "ZedGraph_PG14"
        Me.ZedGraph_PG14.ScrollGrace = 0R
        Me.ZedGraph_PG14.ScrollMaxX = 0R
        Me.ZedGraph_PG14.ScrollMaxY = 0R
        Me.ZedGraph_PG14.ScrollMaxY2 = 0R
        Me.ZedGraph_PG14.ScrollMinX = 0R
        Me.ZedGraph_PG14.ScrollMinY = 0R
        Me.ZedGraph_PG14.ScrollMinY2 = 0R
        Me.ZedGraph_PG14.Size = New System.Drawing.Size(472, 268)
        Me.ZedGraph_PG14.TabIndex = 0
        '
        'Label_PG14
        '
        Me.Label_PG14.AutoSize = True
        Me.Label_PG14.Location = New System.Drawing.Point(8, 302)
        Me.Label_PG14.Name = "Label_PG14"
        Me.Label_PG14.TabIndex = 1
        Me.Label_PG14.Text = "Limit"
        '
        'TextBox_PG14
        '
        Me.TextBox_PG14.Location = New System.Drawing.Point(70, 298)
        Me.TextBox_PG14.Name = "TextBox_PG14"
        Me.TextBox_PG14.ReadOnly = True
        Me.TextBox_PG14.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_PG14.TabIndex = 2
        '
        'Label_JyokyoPG14
        '
        Me.Label_JyokyoPG14.AutoSize = True
        Me.Label_JyokyoPG14.Location = New System.Drawing.Point(160, 302)
        Me.Label_JyokyoPG14.Name = "Label_JyokyoPG14"
        Me.Label_JyokyoPG14.TabIndex = 3
        Me.Label_JyokyoPG14.Text = "Removed"
        '
        'TextBox_JyokyoPG14
        '
        Me.TextBox_JyokyoPG14.Location = New System.Drawing.Point(222, 298)
        Me.TextBox_JyokyoPG14.Name = "TextBox_JyokyoPG14"
        Me.TextBox_JyokyoPG14.ReadOnly = True
        Me.TextBox_JyokyoPG14.Size = New System.Drawing.Size(80, 22)
        Me.TextBox_JyokyoPG14.TabIndex = 4
        '
        'GroupBox_Total
        '
        Me.GroupBox_Total.Controls.Add(Me.Label_TotalCount)
        Me.GroupBox_Total.Controls.Add(Me.TextBox_TotalCount)
        Me.GroupBox_Total.Controls.Add(Me.Label_TotalYuko)
        Me.GroupBox_Total.Controls.Add(Me.TextBox_TotalYuko)
        Me.GroupBox_Total.Controls.Add(Me.Label_TotalMuko)
        Me.GroupBox_Total.Controls.Add(Me.TextBox_TotalMuko)
        Me.GroupBox_Total.Controls.Add(Me.Label_TotalJyokyo)
        Me.GroupBox_Total.Controls.Add(Me.TextBox_TotalJyokyo)
        Me.GroupBox_Total.Controls.Add(Me.Label_DegAve)
        Me.GroupBox_Total.Controls.Add(Me.TextBox_DegAve)
        Me.GroupBox_Total.Location = New System.Drawing.Point(8, 684)
        Me.GroupBox_Total.Name = "GroupBox_Total"
        Me.GroupBox_Total.Size = New System.Drawing.Size(984, 58)
        Me.GroupBox_Total.TabIndex = 4
        Me.GroupBox_Total.Text = "All samples in the selected range"
        '
        'Label_TotalCount
        '
        Me.Label_TotalCount.AutoSize = True
        Me.Label_TotalCount.Location = New System.Drawing.Point(8, 26)
        Me.Label_TotalCount.Name = "Label_TotalCount"
        Me.Label_TotalCount.TabIndex = 0
        Me.Label_TotalCount.Text = "Total"
        '
        'TextBox_TotalCount
        '
        Me.TextBox_TotalCount.Location = New System.Drawing.Point(64, 22)
        Me.TextBox_TotalCount.Name = "TextBox_TotalCount"
        Me.TextBox_TotalCount.ReadOnly = True
        Me.TextBox_TotalCount.Size = New System.Drawing.Size(90, 22)
        Me.TextBox_TotalCount.TabIndex = 1
        '
        'Label_TotalYuko
        '
        Me.Label_TotalYuko.AutoSize = True
        Me.Label_TotalYuko.Location = New System.Drawing.Point(168, 26)
        Me.Label_TotalYuko.Name = "Label_TotalYuko"
        Me.Label_TotalYuko.TabIndex = 2
        Me.Label_TotalYuko.Text = "Valid"
        '
        'TextBox_TotalYuko
        '
        Me.TextBox_TotalYuko.Location = New System.Drawing.Point(224, 22)
        Me.TextBox_TotalYuko.Name = "TextBox_TotalYuko"
        Me.TextBox_TotalYuko.ReadOnly = True
        Me.TextBox_TotalYuko.Size = New System.Drawing.Size(90, 22)
        Me.TextBox_TotalYuko.TabIndex = 3
        '
        'Label_TotalMuko
        '
        Me.Label_TotalMuko.AutoSize = True
        Me.Label_TotalMuko.Location = New System.Drawing.Point(328, 26)
        Me.Label_TotalMuko.Name = "Label_TotalMuko"
        Me.Label_TotalMuko.TabIndex = 4
        Me.Label_TotalMuko.Text = "Invalid"
        '
        'TextBox_TotalMuko
        '
        Me.TextBox_TotalMuko.Location = New System.Drawing.Point(384, 22)
        Me.TextBox_TotalMuko.Name = "TextBox_TotalMuko"
        Me.TextBox_TotalMuko.ReadOnly = True
        Me.TextBox_TotalMuko.Size = New System.Drawing.Size(90, 22)
        Me.TextBox_TotalMuko.TabIndex = 5
        '
        'Label_TotalJyokyo
        '
        Me.Label_TotalJyokyo.AutoSize = True
        Me.Label_TotalJyokyo.Location = New System.Drawing.Point(488, 26)
        Me.Label_TotalJyokyo.Name = "Label_TotalJyokyo"
        Me.Label_TotalJyokyo.TabIndex = 6
        Me.Label_TotalJyokyo.Text = "Removed"
        '
        'TextBox_TotalJyokyo
        '
        Me.TextBox_TotalJyokyo.Location = New System.Drawing.Point(544, 22)
        Me.TextBox_TotalJyokyo.Name = "TextBox_TotalJyokyo"
        Me.TextBox_TotalJyokyo.ReadOnly = True
        Me.TextBox_TotalJyokyo.Size = New System.Drawing.Size(90, 22)
        Me.TextBox_TotalJyokyo.TabIndex = 7
        '
        'Label_DegAve
        '
        Me.Label_DegAve.AutoSize = True
        Me.Label_DegAve.Location = New System.Drawing.Point(680, 26)
        Me.Label_DegAve.Name = "Label_DegAve"
        Me.Label_DegAve.TabIndex = 8
        Me.Label_DegAve.Text = "Mean flow direction (deg)"
        '
        'TextBox_DegAve
        '
        Me.TextBox_DegAve.Location = New System.Drawing.Point(860, 22)
        Me.TextBox_DegAve.Name = "TextBox_DegAve"
        Me.TextBox_DegAve.ReadOnly = True
        Me.TextBox_DegAve.Size = New System.Drawing.Size(90, 22)
        Me.TextBox_DegAve.TabIndex = 9
        '
        'Noise_removal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 750)
        Me.Controls.Add(Me.GroupBox_Total)
        Me.Controls.Add(Me.GroupBox_PG14)
        Me.Controls.Add(Me.GroupBox_Cor)
        Me.Controls.Add(Me.GroupBox_ErrorVel)
        Me.Controls.Add(Me.GroupBox_MaxVel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Noise_removal"
        Me.Text = "Noise removal analysis"
        Me.GroupBox_Total.ResumeLayout(False)
        Me.GroupBox_Total.PerformLayout()
        Me.GroupBox_PG14.ResumeLayout(False)
        Me.GroupBox_PG14.PerformLayout()
        Me.GroupBox_Cor.ResumeLayout(False)
        Me.GroupBox_Cor.PerformLayout()
        CType(Me.TrackBar_ErrorVel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_ErrorVel.ResumeLayout(False)
        Me.GroupBox_ErrorVel.PerformLayout()
        CType(Me.TrackBar_MaxVel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_MaxVel.ResumeLayout(False)
        Me.GroupBox_MaxVel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox_MaxVel As System.Windows.Forms.GroupBox
    Friend WithEvents ZedGraph_VelMag As ZedGraph.ZedGraphControl
    Friend WithEvents TrackBar_MaxVel As System.Windows.Forms.TrackBar
    Friend WithEvents Label_MaxVel As System.Windows.Forms.Label
    Friend WithEvents TextBox_MaxVel As System.Windows.Forms.TextBox
    Friend WithEvents Label_JyokyoMaxVel As System.Windows.Forms.Label
    Friend WithEvents TextBox_JyokyoMaxVel As System.Windows.Forms.TextBox
    Friend WithEvents Label_VelMax As System.Windows.Forms.Label
    Friend WithEvents TextBox_VelMax As System.Windows.Forms.TextBox
    Friend WithEvents Label_VelAve As System.Windows.Forms.Label
    Friend WithEvents TextBox_VelAve As System.Windows.Forms.TextBox
    Friend WithEvents Label_VelThreeSigma As System.Windows.Forms.Label
    Friend WithEvents TextBox_VelThreeSigma As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_ErrorVel As System.Windows.Forms.GroupBox
    Friend WithEvents ZedGraph_VelErr As ZedGraph.ZedGraphControl
    Friend WithEvents TrackBar_ErrorVel As System.Windows.Forms.TrackBar
    Friend WithEvents Label_ErrorVel As System.Windows.Forms.Label
    Friend WithEvents TextBox_ErrorVel As System.Windows.Forms.TextBox
    Friend WithEvents Label_JyokyoErrorVel As System.Windows.Forms.Label
    Friend WithEvents TextBox_JyokyoErrorVel As System.Windows.Forms.TextBox
    Friend WithEvents Label_ErrorVelMax As System.Windows.Forms.Label
    Friend WithEvents TextBox_ErrorVelMax As System.Windows.Forms.TextBox
    Friend WithEvents Label_ErrorVelAve As System.Windows.Forms.Label
    Friend WithEvents TextBox_ErrorVelAve As System.Windows.Forms.TextBox
    Friend WithEvents Label_ErrorVelThreeSigma As System.Windows.Forms.Label
    Friend WithEvents TextBox_ErrorVelThreeSigma As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Cor As System.Windows.Forms.GroupBox
    Friend WithEvents ZedGraph_Corri As ZedGraph.ZedGraphControl
    Friend WithEvents Label_Cor As System.Windows.Forms.Label
    Friend WithEvents TextBox_Cor As System.Windows.Forms.TextBox
    Friend WithEvents Label_JyokyoCor As System.Windows.Forms.Label
    Friend WithEvents TextBox_JyokyoCor As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_PG14 As System.Windows.Forms.GroupBox
    Friend WithEvents ZedGraph_PG14 As ZedGraph.ZedGraphControl
    Friend WithEvents Label_PG14 As System.Windows.Forms.Label
    Friend WithEvents TextBox_PG14 As System.Windows.Forms.TextBox
    Friend WithEvents Label_JyokyoPG14 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JyokyoPG14 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Total As System.Windows.Forms.GroupBox
    Friend WithEvents Label_TotalCount As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalCount As System.Windows.Forms.TextBox
    Friend WithEvents Label_TotalYuko As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalYuko As System.Windows.Forms.TextBox
    Friend WithEvents Label_TotalMuko As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalMuko As System.Windows.Forms.TextBox
    Friend WithEvents Label_TotalJyokyo As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalJyokyo As System.Windows.Forms.TextBox
    Friend WithEvents Label_DegAve As System.Windows.Forms.Label
    Friend WithEvents TextBox_DegAve As System.Windows.Forms.TextBox
End Class
