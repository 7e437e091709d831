Partial Class _MainForm
    Inherits System.Windows.Forms.Form


    Friend WithEvents CheckBox_SensorOutput_XYZData_XYZ_Beam4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_SensorOutput_XYZData_XYZ_VerticalBeam As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_SensorOutput_XYZData_XYZ_FourPointSpace As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_MeshOutput_SW As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_MeshOutput_VSW_VSW2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_VSW_VSW1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_VSW_VSW3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoI_Beam2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoI_Beam5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoI_Beam4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoI_Beam3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoI_BeamAverage As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_TDir As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_SensorOutput_XYZData_OutputItem_Survey As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox_SensorOutput_XYZData_OutputItem_Survey As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_MeshOutput_TcoI_Beam1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_MeshOutput_Tcor_BeamAverage As System.Windows.Forms.CheckBox
    Public WithEvents TextBox_Hadcp_BeamSelect_BeamAngle As ModifiedTextBox
    Friend WithEvents GroupBox_SensorOutput_XYZData_OutputItem As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripButton_PictureOutputSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_PictureOutputExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage_Velocity As System.Windows.Forms.TabPage
    Friend WithEvents Button_Conter_AutoColorScale As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton_SettingsPictureOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label_FolderName As System.Windows.Forms.Label
    Friend WithEvents Label_RealEnsemble_End As System.Windows.Forms.Label
    Friend WithEvents Label_RealEnsemble_Start As System.Windows.Forms.Label
    Friend WithEvents ProgressBar_FileLoad As System.Windows.Forms.ProgressBar
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents ToolTip_MainFormInfo As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox_ConteRyusoku As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_ContePersentGood As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_ConteCorrelation As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_ConteErrorVelocity As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_ConteABT As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage_Vertical As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox_ConteVertical As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox_Beam4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Beam3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Beam2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Beam1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxColumn_Title1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Value1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Title2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Value2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RadioButton_PG1P4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_PG4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_PG3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_PG2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_PG1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel_ConterX_Kyori As System.Windows.Forms.Panel
    Public WithEvents Label30 As System.Windows.Forms.Label

End Class
