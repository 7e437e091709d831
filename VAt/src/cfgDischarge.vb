' Declares a designer-generated Windows form that holds check boxes, combo boxes, a button and
' radio buttons, plus private integer settings and a public method string; construction builds the
' controls, and Dispose frees the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class cfgDischarge
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox_SSFlux As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBox_NegativeReverse_SW As CheckBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Combo_NumBottomHokan As ComboBox
    Friend WithEvents Combo_NumSurfaceHokan As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents RadioButton_SW_Mag As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_SW_28 As System.Windows.Forms.RadioButton

    Friend WithEvents RadioButton_Q_Reference_OuterVTG As RadioButton
    Friend WithEvents RadioButton_Q_OuterVTG As RadioButton

    Private _isInitialize As Boolean = True

    Dim _PG4 As Integer
    Dim _Corri As Integer
    Dim _MaxVelocity As Integer
    Dim _ErrorVelocity As Integer

    Public calcDischargeMethod As String = "全断面"

    Private _VgaraphScrollForm As SelectBarFloatGraphForm = Nothing

    ''' <summary>
    ''' InitializeComponent assigns the WithEvents controls, so they are Nothing until it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if components.Dispose throws.
        Try
            ' Managed components are released only on explicit disposal; a finalizer call passes
            ' False and skips them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
