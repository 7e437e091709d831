Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox_ConterX_Kyori_MarginCut As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton_ConterX_Kyori As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ConterX_Jikan As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripButton_Redraw As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip_MainFormMessage As System.Windows.Forms.ToolTip
    Friend WithEvents Panel_ConterX_Jikan As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_ConterX_Jikan_Spaced As System.Windows.Forms.RadioButton
    Public WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_ConterX_Jikan_Daily As System.Windows.Forms.RadioButton
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_ConterX_Jikan_Monthly As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ConterX_Jikan_InMinutes As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_ConterX_Kyori_Spaced As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox_ConterX_Kyori_MaxDistance As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton_ConterX_Kyori_Picth As System.Windows.Forms.RadioButton
    Public WithEvents TextBox_ConterX_Kyori_Picth As VAt.ModifiedTextBox
    Friend WithEvents ComboBox_ConterX_Kyori_PicthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Jikan_SpacedCount As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Jikan_Monthly As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_CoX_Jikan_Daily As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_CoX_Jikan_Min As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_ConterX_Kyori_SpacedCount As System.Windows.Forms.ComboBox
    Friend WithEvents Label_SelectionTime As System.Windows.Forms.Label
    Friend WithEvents Label_SelectEnsemble As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_DisplayEnsembleSelect As System.Windows.Forms.CheckBox
    Friend WithEvents Button_ShowRuler As VAt.PictureCheckButton
    Friend WithEvents Noise_MaxVelocity As VAt.ModifiedNumericUpDown
    Friend WithEvents Button_TrackLinear_ForMap As VAt.PictureCheckButton
    Friend WithEvents Button_AxisFlow_ForMap As VAt.PictureCheckButton
    Friend WithEvents Button_ReCalculate As VAt.PictureButton
    Friend WithEvents CheckBox_MovingObserve_QuicksandAmount As System.Windows.Forms.CheckBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents TextBox_MovingObserve_Axis As VAt.ModifiedTextBox
    Friend WithEvents CheckBox_MovingObserve_Axis As System.Windows.Forms.CheckBox
    Public WithEvents TextBox_MovingObserve_AveParticleSize As VAt.ModifiedTextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_Settings_MisalignmentAnyEns As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Settings_MisalignmentBulk As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Settings_InnerCompassAuto As System.Windows.Forms.RadioButton
End Class
