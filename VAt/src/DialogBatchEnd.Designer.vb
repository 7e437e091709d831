<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogBatchEnd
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
        Me.Label_Message = New System.Windows.Forms.Label()
        Me.Label_Pictures = New System.Windows.Forms.Label()
        Me.GroupBox_Conter = New System.Windows.Forms.GroupBox()
        Me.CheckBox_ConteN = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteE = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteMag = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteSW = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteVertical = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteErr = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ContePg = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteCor = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteEI = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteAbt = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteFlux = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ConteFluxFloat = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Vector = New System.Windows.Forms.GroupBox()
        Me.CheckBox_VectorTrack = New System.Windows.Forms.CheckBox()
        Me.CheckBox_VectorTimeseries = New System.Windows.Forms.CheckBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox_Conter.SuspendLayout()
        Me.GroupBox_Vector.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Message
        '
        Me.Label_Message.AutoSize = True
        Me.Label_Message.Location = New System.Drawing.Point(12, 12)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.TabIndex = 0
        Me.Label_Message.Text = "Batch output has finished."
        '
        'Label_Pictures
        '
        Me.Label_Pictures.AutoSize = True
        Me.Label_Pictures.Location = New System.Drawing.Point(12, 34)
        Me.Label_Pictures.Name = "Label_Pictures"
        Me.Label_Pictures.TabIndex = 1
        Me.Label_Pictures.Text = "Pictures of the batch output:"
        '
        'GroupBox_Conter
        '
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteN)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteE)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteMag)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteSW)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteVertical)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteErr)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ContePg)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteCor)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteEI)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteAbt)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteFlux)
        Me.GroupBox_Conter.Controls.Add(Me.CheckBox_ConteFluxFloat)
        Me.GroupBox_Conter.Location = New System.Drawing.Point(12, 58)
        Me.GroupBox_Conter.Name = "GroupBox_Conter"
        Me.GroupBox_Conter.Size = New System.Drawing.Size(356, 194)
        Me.GroupBox_Conter.TabIndex = 2
        Me.GroupBox_Conter.Text = "Contours"
        '
        'CheckBox_ConteN
        '
        Me.CheckBox_ConteN.Location = New System.Drawing.Point(12, 22)
        Me.CheckBox_ConteN.Name = "CheckBox_ConteN"
        Me.CheckBox_ConteN.Size = New System.Drawing.Size(122, 22)
        Me.CheckBox_ConteN.TabIndex = 0
        Me.CheckBox_ConteN.Text = "North velocity"
        Me.CheckBox_ConteN.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteE
        '
        Me.CheckBox_ConteE.Location = New System.Drawing.Point(184, 22)
        Me.CheckBox_ConteE.Name = "CheckBox_ConteE"
        Me.CheckBox_ConteE.Size = New System.Drawing.Size(115, 22)
        Me.CheckBox_ConteE.TabIndex = 1
        Me.CheckBox_ConteE.Text = "East velocity"
        Me.CheckBox_ConteE.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteMag
        '
        Me.CheckBox_ConteMag.Location = New System.Drawing.Point(12, 50)
        Me.CheckBox_ConteMag.Name = "CheckBox_ConteMag"
        Me.CheckBox_ConteMag.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox_ConteMag.TabIndex = 2
        Me.CheckBox_ConteMag.Text = "Velocity magnitude"
        Me.CheckBox_ConteMag.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteSW
        '
        Me.CheckBox_ConteSW.Location = New System.Drawing.Point(184, 50)
        Me.CheckBox_ConteSW.Name = "CheckBox_ConteSW"
        Me.CheckBox_ConteSW.Size = New System.Drawing.Size(164, 22)
        Me.CheckBox_ConteSW.TabIndex = 3
        Me.CheckBox_ConteSW.Text = "Stream-wise velocity"
        Me.CheckBox_ConteSW.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteVertical
        '
        Me.CheckBox_ConteVertical.Location = New System.Drawing.Point(12, 78)
        Me.CheckBox_ConteVertical.Name = "CheckBox_ConteVertical"
        Me.CheckBox_ConteVertical.Size = New System.Drawing.Size(143, 22)
        Me.CheckBox_ConteVertical.TabIndex = 4
        Me.CheckBox_ConteVertical.Text = "Vertical velocity"
        Me.CheckBox_ConteVertical.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteErr
        '
        Me.CheckBox_ConteErr.Location = New System.Drawing.Point(184, 78)
        Me.CheckBox_ConteErr.Name = "CheckBox_ConteErr"
        Me.CheckBox_ConteErr.Size = New System.Drawing.Size(122, 22)
        Me.CheckBox_ConteErr.TabIndex = 5
        Me.CheckBox_ConteErr.Text = "Error velocity"
        Me.CheckBox_ConteErr.UseVisualStyleBackColor = True
        '
        'CheckBox_ContePg
        '
        Me.CheckBox_ContePg.Location = New System.Drawing.Point(12, 106)
        Me.CheckBox_ContePg.Name = "CheckBox_ContePg"
        Me.CheckBox_ContePg.Size = New System.Drawing.Size(108, 22)
        Me.CheckBox_ContePg.TabIndex = 6
        Me.CheckBox_ContePg.Text = "Percent good"
        Me.CheckBox_ContePg.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteCor
        '
        Me.CheckBox_ConteCor.Location = New System.Drawing.Point(184, 106)
        Me.CheckBox_ConteCor.Name = "CheckBox_ConteCor"
        Me.CheckBox_ConteCor.Size = New System.Drawing.Size(101, 22)
        Me.CheckBox_ConteCor.TabIndex = 7
        Me.CheckBox_ConteCor.Text = "Correlation"
        Me.CheckBox_ConteCor.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteEI
        '
        Me.CheckBox_ConteEI.Location = New System.Drawing.Point(12, 134)
        Me.CheckBox_ConteEI.Name = "CheckBox_ConteEI"
        Me.CheckBox_ConteEI.Size = New System.Drawing.Size(122, 22)
        Me.CheckBox_ConteEI.TabIndex = 8
        Me.CheckBox_ConteEI.Text = "Echo intensity"
        Me.CheckBox_ConteEI.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteAbt
        '
        Me.CheckBox_ConteAbt.Location = New System.Drawing.Point(184, 134)
        Me.CheckBox_ConteAbt.Name = "CheckBox_ConteAbt"
        Me.CheckBox_ConteAbt.Size = New System.Drawing.Size(45, 22)
        Me.CheckBox_ConteAbt.TabIndex = 9
        Me.CheckBox_ConteAbt.Text = "ABT"
        Me.CheckBox_ConteAbt.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteFlux
        '
        Me.CheckBox_ConteFlux.Location = New System.Drawing.Point(12, 162)
        Me.CheckBox_ConteFlux.Name = "CheckBox_ConteFlux"
        Me.CheckBox_ConteFlux.Size = New System.Drawing.Size(94, 22)
        Me.CheckBox_ConteFlux.TabIndex = 10
        Me.CheckBox_ConteFlux.Text = "Water flux"
        Me.CheckBox_ConteFlux.UseVisualStyleBackColor = True
        '
        'CheckBox_ConteFluxFloat
        '
        Me.CheckBox_ConteFluxFloat.Location = New System.Drawing.Point(184, 162)
        Me.CheckBox_ConteFluxFloat.Name = "CheckBox_ConteFluxFloat"
        Me.CheckBox_ConteFluxFloat.Size = New System.Drawing.Size(136, 22)
        Me.CheckBox_ConteFluxFloat.TabIndex = 11
        Me.CheckBox_ConteFluxFloat.Text = "Flux float graph"
        Me.CheckBox_ConteFluxFloat.UseVisualStyleBackColor = True
        '
        'GroupBox_Vector
        '
        Me.GroupBox_Vector.Controls.Add(Me.CheckBox_VectorTrack)
        Me.GroupBox_Vector.Controls.Add(Me.CheckBox_VectorTimeseries)
        Me.GroupBox_Vector.Location = New System.Drawing.Point(12, 258)
        Me.GroupBox_Vector.Name = "GroupBox_Vector"
        Me.GroupBox_Vector.Size = New System.Drawing.Size(356, 56)
        Me.GroupBox_Vector.TabIndex = 3
        Me.GroupBox_Vector.Text = "Vectors"
        '
        'CheckBox_VectorTrack
        '
        Me.CheckBox_VectorTrack.Location = New System.Drawing.Point(12, 22)
        Me.CheckBox_VectorTrack.Name = "CheckBox_VectorTrack"
        Me.CheckBox_VectorTrack.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox_VectorTrack.TabIndex = 0
        Me.CheckBox_VectorTrack.Text = "Track / vector map"
        Me.CheckBox_VectorTrack.UseVisualStyleBackColor = True
        '
        'CheckBox_VectorTimeseries
        '
        Me.CheckBox_VectorTimeseries.Location = New System.Drawing.Point(184, 22)
        Me.CheckBox_VectorTimeseries.Name = "CheckBox_VectorTimeseries"
        Me.CheckBox_VectorTimeseries.Size = New System.Drawing.Size(157, 22)
        Me.CheckBox_VectorTimeseries.TabIndex = 1
        Me.CheckBox_VectorTimeseries.Text = "Time-series vectors"
        Me.CheckBox_VectorTimeseries.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(196, 326)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(80, 28)
        Me.Button_OK.TabIndex = 4
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Location = New System.Drawing.Point(288, 326)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(80, 28)
        Me.Button_Cancel.TabIndex = 5
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'DialogBatchEnd
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(380, 366)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.GroupBox_Vector)
        Me.Controls.Add(Me.GroupBox_Conter)
        Me.Controls.Add(Me.Label_Pictures)
        Me.Controls.Add(Me.Label_Message)
        Me.AcceptButton = Me.Button_OK
        Me.CancelButton = Me.Button_Cancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "DialogBatchEnd"
        Me.Text = "Batch output"
        Me.GroupBox_Vector.ResumeLayout(False)
        Me.GroupBox_Vector.PerformLayout()
        Me.GroupBox_Conter.ResumeLayout(False)
        Me.GroupBox_Conter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Message As System.Windows.Forms.Label
    Friend WithEvents Label_Pictures As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Conter As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_ConteN As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteE As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteMag As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteSW As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteVertical As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteErr As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ContePg As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteCor As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteEI As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteAbt As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteFlux As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ConteFluxFloat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_Vector As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_VectorTrack As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_VectorTimeseries As System.Windows.Forms.CheckBox
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
End Class
