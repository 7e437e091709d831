<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class cfgHarmonic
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
        Me.GroupBox_File = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_Harmfile = New System.Windows.Forms.TextBox()
        Me.Button_SelectFile = New System.Windows.Forms.Button()
        Me.GroupBox_Period = New System.Windows.Forms.GroupBox()
        Me.Harm15RadioButton = New System.Windows.Forms.RadioButton()
        Me.Harm30RadioButton = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Hourly = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Position = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Button_Execute = New System.Windows.Forms.Button()
        Me.Button_Batch = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.GroupBox_File.SuspendLayout()
        Me.GroupBox_Period.SuspendLayout()
        Me.GroupBox_Hourly.SuspendLayout()
        Me.GroupBox_Position.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_File
        '
        Me.GroupBox_File.Controls.Add(Me.Label1)
        Me.GroupBox_File.Controls.Add(Me.TextBox_Harmfile)
        Me.GroupBox_File.Controls.Add(Me.Button_SelectFile)
        Me.GroupBox_File.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_File.Name = "GroupBox_File"
        Me.GroupBox_File.Size = New System.Drawing.Size(416, 80)
        Me.GroupBox_File.TabIndex = 0
        Me.GroupBox_File.Text = "Input file"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Text file (.Tvec) selected in the file list of the main window"
        '
        'TextBox_Harmfile
        '
        Me.TextBox_Harmfile.Location = New System.Drawing.Point(10, 44)
        Me.TextBox_Harmfile.Name = "TextBox_Harmfile"
        Me.TextBox_Harmfile.ReadOnly = True
        Me.TextBox_Harmfile.Size = New System.Drawing.Size(300, 22)
        Me.TextBox_Harmfile.TabIndex = 1
        '
        'Button_SelectFile
        '
        Me.Button_SelectFile.Location = New System.Drawing.Point(318, 42)
        Me.Button_SelectFile.Name = "Button_SelectFile"
        Me.Button_SelectFile.Size = New System.Drawing.Size(88, 26)
        Me.Button_SelectFile.TabIndex = 2
        Me.Button_SelectFile.Text = "Select"
        Me.Button_SelectFile.UseVisualStyleBackColor = True
        '
        'GroupBox_Period
        '
        Me.GroupBox_Period.Controls.Add(Me.Harm15RadioButton)
        Me.GroupBox_Period.Controls.Add(Me.Harm30RadioButton)
        Me.GroupBox_Period.Controls.Add(Me.RadioButton1)
        Me.GroupBox_Period.Location = New System.Drawing.Point(12, 100)
        Me.GroupBox_Period.Name = "GroupBox_Period"
        Me.GroupBox_Period.Size = New System.Drawing.Size(200, 110)
        Me.GroupBox_Period.TabIndex = 1
        Me.GroupBox_Period.Text = "Analysis period"
        '
        'Harm15RadioButton
        '
        Me.Harm15RadioButton.Location = New System.Drawing.Point(12, 22)
        Me.Harm15RadioButton.Name = "Harm15RadioButton"
        Me.Harm15RadioButton.Checked = True
        Me.Harm15RadioButton.TabStop = True
        Me.Harm15RadioButton.Size = New System.Drawing.Size(73, 22)
        Me.Harm15RadioButton.TabIndex = 0
        Me.Harm15RadioButton.Text = "15 days"
        Me.Harm15RadioButton.UseVisualStyleBackColor = True
        '
        'Harm30RadioButton
        '
        Me.Harm30RadioButton.Location = New System.Drawing.Point(12, 48)
        Me.Harm30RadioButton.Name = "Harm30RadioButton"
        Me.Harm30RadioButton.Size = New System.Drawing.Size(73, 22)
        Me.Harm30RadioButton.TabIndex = 1
        Me.Harm30RadioButton.Text = "30 days"
        Me.Harm30RadioButton.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(12, 74)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(66, 22)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.Text = "1 year"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox_Hourly
        '
        Me.GroupBox_Hourly.Controls.Add(Me.RadioButton2)
        Me.GroupBox_Hourly.Controls.Add(Me.RadioButton3)
        Me.GroupBox_Hourly.Controls.Add(Me.RadioButton4)
        Me.GroupBox_Hourly.Location = New System.Drawing.Point(228, 100)
        Me.GroupBox_Hourly.Name = "GroupBox_Hourly"
        Me.GroupBox_Hourly.Size = New System.Drawing.Size(200, 110)
        Me.GroupBox_Hourly.TabIndex = 2
        Me.GroupBox_Hourly.Text = "Hourly values"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(12, 22)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Checked = True
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Size = New System.Drawing.Size(143, 22)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.Text = "Value on the hour"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(12, 48)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "Hourly mean"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(12, 74)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(136, 22)
        Me.RadioButton4.TabIndex = 2
        Me.RadioButton4.Text = "Hourly max / min"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'GroupBox_Position
        '
        Me.GroupBox_Position.Controls.Add(Me.Label2)
        Me.GroupBox_Position.Controls.Add(Me.TextBox18)
        Me.GroupBox_Position.Controls.Add(Me.Label3)
        Me.GroupBox_Position.Controls.Add(Me.TextBox15)
        Me.GroupBox_Position.Location = New System.Drawing.Point(12, 218)
        Me.GroupBox_Position.Name = "GroupBox_Position"
        Me.GroupBox_Position.Size = New System.Drawing.Size(416, 64)
        Me.GroupBox_Position.TabIndex = 3
        Me.GroupBox_Position.Text = "Station position (degrees)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Latitude"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(80, 26)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(110, 22)
        Me.TextBox18.TabIndex = 1
        Me.TextBox18.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(214, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Longitude"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(290, 26)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(110, 22)
        Me.TextBox15.TabIndex = 3
        Me.TextBox15.Text = "0"
        '
        'Button_Execute
        '
        Me.Button_Execute.Location = New System.Drawing.Point(12, 294)
        Me.Button_Execute.Name = "Button_Execute"
        Me.Button_Execute.Size = New System.Drawing.Size(130, 30)
        Me.Button_Execute.TabIndex = 4
        Me.Button_Execute.Text = "Analyse file"
        Me.Button_Execute.UseVisualStyleBackColor = True
        '
        'Button_Batch
        '
        Me.Button_Batch.Location = New System.Drawing.Point(150, 294)
        Me.Button_Batch.Name = "Button_Batch"
        Me.Button_Batch.Size = New System.Drawing.Size(150, 30)
        Me.Button_Batch.TabIndex = 5
        Me.Button_Batch.Text = "Analyse all files"
        Me.Button_Batch.UseVisualStyleBackColor = True
        '
        'Button_Close
        '
        Me.Button_Close.Location = New System.Drawing.Point(338, 294)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(90, 30)
        Me.Button_Close.TabIndex = 6
        Me.Button_Close.Text = "Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'cfgHarmonic
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(440, 336)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Batch)
        Me.Controls.Add(Me.Button_Execute)
        Me.Controls.Add(Me.GroupBox_Position)
        Me.Controls.Add(Me.GroupBox_Hourly)
        Me.Controls.Add(Me.GroupBox_Period)
        Me.Controls.Add(Me.GroupBox_File)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "cfgHarmonic"
        Me.Text = "Harmonic analysis"
        Me.GroupBox_Position.ResumeLayout(False)
        Me.GroupBox_Position.PerformLayout()
        Me.GroupBox_Hourly.ResumeLayout(False)
        Me.GroupBox_Hourly.PerformLayout()
        Me.GroupBox_Period.ResumeLayout(False)
        Me.GroupBox_Period.PerformLayout()
        Me.GroupBox_File.ResumeLayout(False)
        Me.GroupBox_File.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox_File As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Harmfile As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectFile As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Period As System.Windows.Forms.GroupBox
    Friend WithEvents Harm15RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Harm30RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_Hourly As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_Position As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Button_Execute As System.Windows.Forms.Button
    Friend WithEvents Button_Batch As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
End Class
