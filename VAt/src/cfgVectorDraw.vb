' Declares the controls of a designer-generated partial Windows Forms dialog as fields: text
' boxes, color and action buttons, grouped radio buttons, a check box, grid columns and a numeric
' up-down. Declaring them WithEvents lets any method with a matching Handles clause receive their
' events.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class cfgVectorDraw
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox_ColorScale7_Point As ModifiedTextBox
    Friend WithEvents TextBox_ColorScale1_Point As ModifiedTextBox
    Friend WithEvents Button_ColorMax_Point As Button
    Friend WithEvents Button_ColorMin_Point As Button
    Friend WithEvents Radio_PointCloud_Depth As RadioButton
    Friend WithEvents Radio_PointCloud_Beam As RadioButton
    Friend WithEvents Radio_PointCloud_Mono As RadioButton
    Friend WithEvents Label31 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Button_Point_B0 As Button
    Friend WithEvents Check_RTKfix As CheckBox
    Friend WithEvents Radio_TrackandVec As RadioButton
    Friend WithEvents Radio_TrackOnly As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents 色 As DataGridViewTextBoxColumn
    Friend WithEvents Button_TrackLineColorVTG As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents NumericUpDown_TrackLineWidthVTG As ModifiedNumericUpDown

#Region "宣言"
    ''' <summary>
    ''' Unlike the controls, this is private and not WithEvents, so no Handles clause can bind to
    ''' it.
    ''' </summary>
    Private _backupVectorInfo As TrackVectorPictureInfoClass
#End Region
End Class
