<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PD0Combine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PD0Combine))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_MoveUp = New System.Windows.Forms.Button()
        Me.Button_MoveDown = New System.Windows.Forms.Button()
        Me.Button_SelectDelete = New System.Windows.Forms.Button()
        Me.TextBox_CombineName = New System.Windows.Forms.TextBox()
        Me.Button_CombineExec = New System.Windows.Forms.Button()
        Me.Button_Cansel = New System.Windows.Forms.Button()
        Me.DataGridView_SelectFile = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView_SelectFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Button_MoveUp
        '
        resources.ApplyResources(Me.Button_MoveUp, "Button_MoveUp")
        Me.Button_MoveUp.Name = "Button_MoveUp"
        Me.Button_MoveUp.UseVisualStyleBackColor = True
        '
        'Button_MoveDown
        '
        resources.ApplyResources(Me.Button_MoveDown, "Button_MoveDown")
        Me.Button_MoveDown.Name = "Button_MoveDown"
        Me.Button_MoveDown.UseVisualStyleBackColor = True
        '
        'Button_SelectDelete
        '
        resources.ApplyResources(Me.Button_SelectDelete, "Button_SelectDelete")
        Me.Button_SelectDelete.Name = "Button_SelectDelete"
        Me.Button_SelectDelete.UseVisualStyleBackColor = True
        '
        'TextBox_CombineName
        '
        resources.ApplyResources(Me.TextBox_CombineName, "TextBox_CombineName")
        Me.TextBox_CombineName.Name = "TextBox_CombineName"
        '
        'Button_CombineExec
        '
        resources.ApplyResources(Me.Button_CombineExec, "Button_CombineExec")
        Me.Button_CombineExec.Name = "Button_CombineExec"
        Me.Button_CombineExec.UseVisualStyleBackColor = True
        '
        'Button_Cansel
        '
        resources.ApplyResources(Me.Button_Cansel, "Button_Cansel")
        Me.Button_Cansel.Name = "Button_Cansel"
        Me.Button_Cansel.UseVisualStyleBackColor = True
        '
        'DataGridView_SelectFile
        '
        resources.ApplyResources(Me.DataGridView_SelectFile, "DataGridView_SelectFile")
        Me.DataGridView_SelectFile.AllowUserToAddRows = False
        Me.DataGridView_SelectFile.AllowUserToDeleteRows = False
        Me.DataGridView_SelectFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_SelectFile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column4, Me.Column2, Me.Column3})
        Me.DataGridView_SelectFile.MultiSelect = False
        Me.DataGridView_SelectFile.Name = "DataGridView_SelectFile"
        Me.DataGridView_SelectFile.ReadOnly = True
        Me.DataGridView_SelectFile.RowHeadersVisible = False
        Me.DataGridView_SelectFile.RowTemplate.Height = 21
        Me.DataGridView_SelectFile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'Column4
        '
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        '
        'Column2
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'Column3
        '
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'PD0Combine
        '
        resources.ApplyResources(Me, "$this")
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.DataGridView_SelectFile)
        Me.Controls.Add(Me.TextBox_CombineName)
        Me.Controls.Add(Me.Button_Cansel)
        Me.Controls.Add(Me.Button_CombineExec)
        Me.Controls.Add(Me.Button_SelectDelete)
        Me.Controls.Add(Me.Button_MoveDown)
        Me.Controls.Add(Me.Button_MoveUp)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PD0Combine"
        CType(Me.DataGridView_SelectFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Button_MoveUp As Windows.Forms.Button
    Friend WithEvents Button_MoveDown As Windows.Forms.Button
    Friend WithEvents Button_SelectDelete As Windows.Forms.Button
    Friend WithEvents TextBox_CombineName As Windows.Forms.TextBox
    Friend WithEvents Button_CombineExec As Windows.Forms.Button
    Friend WithEvents Button_Cansel As Windows.Forms.Button
    Friend WithEvents DataGridView_SelectFile As Windows.Forms.DataGridView
    Friend WithEvents Column1 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As Windows.Forms.DataGridViewTextBoxColumn
End Class
