Partial Class _MainForm
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで必要です"

    Friend WithEvents CheckedListBox_SelectLayer As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPage_Error As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_ABT As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripButton_Discharge As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_UpWaterLevel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_DownWaterLevel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckBox_DisplaySidelobe As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_SideCut As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DisplayBottomLine As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DisplayBottomDraw As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripButton_PD0Combine As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckBox_YabaneHyozi As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_VectorHihyoji As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonDrawCombo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDrawGGA As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDrawBT As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox_ZensoHeikin As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox_SelectBin As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_GridCount As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxGrid As System.Windows.Forms.CheckBox
    Public WithEvents HScrollBar_Ensemble_Start As System.Windows.Forms.HScrollBar
    Friend WithEvents Panel_Ensemble As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_MeshOutput_EarthLocation_TcoN As CheckBox
    Friend WithEvents CheckBox_MeshOutput_EarthLocation_TcoE As CheckBox
    Friend WithEvents CheckBox_MeshOutput_MachineShipLocation_TcoY As CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoZ As CheckBox
    Friend WithEvents CheckBox_MeshOutput_TcoV As CheckBox
    Friend WithEvents CheckBox_MeshOutput_MachineShipLocation_TcoX As CheckBox
    Friend WithEvents CheckBox_MeshOutput_TABT As CheckBox
    Friend WithEvents RadioB_SW_EnsOrthogonal As RadioButton
    Friend WithEvents CheckBox_MeshOutput_TSW As CheckBox
    Friend WithEvents CheckBox_MeshOutput_TErr As CheckBox
    Friend WithEvents RadioButton_SW_ManualFix As RadioButton
    Friend WithEvents CheckBox_VectorOutput_MovingObserve_VerticalAverage As CheckBox
    Friend WithEvents CheckBox_VectorOutput_MovingObserve_Layers As CheckBox
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents RadioButton_Settings_WaterCalculation_VerticalBeam As RadioButton
    Friend WithEvents RB_BT2BeamAve As RadioButton
    Friend WithEvents RadioButton_Settings_WaterCalculation_DBT As RadioButton
    Friend WithEvents CheckBox_BTrangeTiltHosei As CheckBox
    Friend WithEvents RadioButton_Settings_WaterCalculation_BT4BeamAverage As RadioButton
    Friend WithEvents GroupBox_MeshOutput_TcoF As GroupBox
#End Region

End Class
