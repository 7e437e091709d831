<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_Help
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_Help))
        Me.PictureBox_Company = New System.Windows.Forms.PictureBox()
        Me.PictureBox_ApplicationIcon = New System.Windows.Forms.PictureBox()
        Me.LinkLabel_FileVersion = New System.Windows.Forms.LinkLabel()
        Me.Label_Copyright = New System.Windows.Forms.Label()
        Me.Label_TELNumberTitle = New System.Windows.Forms.Label()
        Me.Label_TELNumber = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel_HomePage = New System.Windows.Forms.LinkLabel()
        Me.DataGridView_FileVersionList = New System.Windows.Forms.DataGridView()
        Me.Column_FileName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_FileVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Label_CreateTime = New System.Windows.Forms.Label()
        CType(Me.PictureBox_Company, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ApplicationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_FileVersionList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox_Company
        '
        Me.PictureBox_Company.Image = My.Resources.Resources.IMAGE_COMPANYLOGO
        resources.ApplyResources(Me.PictureBox_Company, "PictureBox_Company")
        Me.PictureBox_Company.Name = "PictureBox_Company"
        Me.PictureBox_Company.TabStop = False
        '
        'PictureBox_ApplicationIcon
        '
        resources.ApplyResources(Me.PictureBox_ApplicationIcon, "PictureBox_ApplicationIcon")
        Me.PictureBox_ApplicationIcon.Name = "PictureBox_ApplicationIcon"
        Me.PictureBox_ApplicationIcon.TabStop = False
        '
        'LinkLabel_FileVersion
        '
        resources.ApplyResources(Me.LinkLabel_FileVersion, "LinkLabel_FileVersion")
        Me.LinkLabel_FileVersion.Name = "LinkLabel_FileVersion"
        Me.LinkLabel_FileVersion.TabStop = True
        '
        'Label_Copyright
        '
        resources.ApplyResources(Me.Label_Copyright, "Label_Copyright")
        Me.Label_Copyright.Name = "Label_Copyright"
        '
        'Label_TELNumberTitle
        '
        resources.ApplyResources(Me.Label_TELNumberTitle, "Label_TELNumberTitle")
        Me.Label_TELNumberTitle.Name = "Label_TELNumberTitle"
        '
        'Label_TELNumber
        '
        resources.ApplyResources(Me.Label_TELNumber, "Label_TELNumber")
        Me.Label_TELNumber.Name = "Label_TELNumber"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LinkLabel_HomePage
        '
        resources.ApplyResources(Me.LinkLabel_HomePage, "LinkLabel_HomePage")
        Me.LinkLabel_HomePage.Name = "LinkLabel_HomePage"
        Me.LinkLabel_HomePage.TabStop = True
        '
        'DataGridView_FileVersionList
        '
        Me.DataGridView_FileVersionList.AllowUserToAddRows = False
        Me.DataGridView_FileVersionList.AllowUserToDeleteRows = False
        Me.DataGridView_FileVersionList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView_FileVersionList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView_FileVersionList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_FileVersionList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_FileName, Me.Column_FileVersion})
        resources.ApplyResources(Me.DataGridView_FileVersionList, "DataGridView_FileVersionList")
        Me.DataGridView_FileVersionList.Name = "DataGridView_FileVersionList"
        Me.DataGridView_FileVersionList.RowHeadersVisible = False
        Me.DataGridView_FileVersionList.RowTemplate.Height = 21
        '
        'Column_FileName
        '
        resources.ApplyResources(Me.Column_FileName, "Column_FileName")
        Me.Column_FileName.Name = "Column_FileName"
        '
        'Column_FileVersion
        '
        resources.ApplyResources(Me.Column_FileVersion, "Column_FileVersion")
        Me.Column_FileVersion.Name = "Column_FileVersion"
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'Label_CreateTime
        '
        resources.ApplyResources(Me.Label_CreateTime, "Label_CreateTime")
        Me.Label_CreateTime.Name = "Label_CreateTime"
        '
        'form_Help
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.DataGridView_FileVersionList)
        Me.Controls.Add(Me.Label_TELNumber)
        Me.Controls.Add(Me.Label_CreateTime)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_TELNumberTitle)
        Me.Controls.Add(Me.Label_Copyright)
        Me.Controls.Add(Me.LinkLabel_HomePage)
        Me.Controls.Add(Me.LinkLabel_FileVersion)
        Me.Controls.Add(Me.PictureBox_ApplicationIcon)
        Me.Controls.Add(Me.PictureBox_Company)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "form_Help"
        CType(Me.PictureBox_Company, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ApplicationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_FileVersionList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_Company As PictureBox
    Friend WithEvents PictureBox_ApplicationIcon As PictureBox
    Friend WithEvents LinkLabel_FileVersion As LinkLabel
    Friend WithEvents Label_Copyright As Label
    Friend WithEvents Label_TELNumberTitle As Label
    Friend WithEvents Label_TELNumber As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LinkLabel_HomePage As LinkLabel
    Friend WithEvents DataGridView_FileVersionList As DataGridView
    Friend WithEvents Button_Ok As Button
    Friend WithEvents Label_CreateTime As Label
    Friend WithEvents Column_FileName As DataGridViewTextBoxColumn
    Friend WithEvents Column_FileVersion As DataGridViewTextBoxColumn
End Class
