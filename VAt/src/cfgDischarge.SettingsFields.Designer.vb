Partial Class cfgDischarge
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox_Settings_Reference As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_Q_Reference_OuterGGA As RadioButton
    Friend WithEvents GroupBox_Settings_LocationSource As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_Settings_GNSS As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown_Settings_Offset As ModifiedNumericUpDown
    Friend WithEvents Label36 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents RadioButton_Settings_ADCPCompass As RadioButton
    Friend WithEvents RadioButton_Settings_GNSSCompass As RadioButton
    Friend WithEvents GroupBox_Settings_ADCP As GroupBox
    Friend WithEvents NumericUpDown_Settings_Magnetic As ModifiedNumericUpDown
    Friend WithEvents Label18 As Label
    Friend WithEvents RadioButton_Settings_InnerCompass As RadioButton
    Friend WithEvents RadioButton_Settings_Magnetic As RadioButton
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents RadioButton_Settings_WaterCalculation_VerticalBeam As RadioButton
    Friend WithEvents RB_BT2BeamAve As RadioButton
    Friend WithEvents CheckBox_Settings_WaterCalculation_TiltCorrection As CheckBox
    Friend WithEvents RadioButton_Settings_WaterCalculation_BT4BeamAverage As RadioButton
    Public WithEvents TextBox_Settings_Offset_Sensor As ModifiedTextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Button_ShowNoiseFilter As Button
    Public WithEvents TextBox_Average_Distance As ModifiedTextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents NumericUpDown_Linear_ManualFixed As ModifiedNumericUpDown
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CheckBox_Analysis_BottomMissingCompletion As CheckBox
    Friend WithEvents CheckBox_Analysis_MissingCompletion As CheckBox
    Friend WithEvents Label39 As Label
    Friend WithEvents NumericUpDown_TSW_ManualFixed As ModifiedNumericUpDown
    Friend WithEvents GroupBox_MeshOutput_MovingObserve As GroupBox
    Friend WithEvents RadioButton_Q_InnerGGA As RadioButton
    Friend WithEvents RadioButton_Q_OuterGGA As RadioButton
    Friend WithEvents RadioButton_Q_BottomTrack As RadioButton
    Friend WithEvents GroupBox_NonMesureAreaComplement As GroupBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TextBox_PeakDepthRatio As ModifiedTextBox
    Friend WithEvents ComboBox_NonMesureBottomComplement As ComboBox
    Friend WithEvents ComboBox_NonMesureSurfaceComplement As ComboBox
    Friend WithEvents TextBox_Left_HokanKyori As ModifiedTextBox
    Friend WithEvents CheckBox_NonMesureBottomComplement As CheckBox
    Friend WithEvents CheckBox_NonMesureSurfaceComplement As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
End Class
