''' <summary>
''' Extends three standard controls. The NumericUpDown and the TextBox remember their content at the
''' moment they gain focus, so callers can ask whether the user changed it; the button never takes
''' focus.
''' </summary>
Public Class ModifiedNumericUpDown : Inherits NumericUpDown

    Private _beforeValue As Decimal = 0

    ''' <summary>テキスト変更フラグ</summary>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsModified As Boolean
        Get
            ' Compares the value saved on Enter with the current one; before the first Enter the
            ' saved value is 0.
            Return _beforeValue <> Value
        End Get
    End Property
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property BeforeValue As Decimal
        Get
            Return _beforeValue
        End Get
    End Property

    Private Sub ModifiedTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        _beforeValue = Value
    End Sub

End Class

Public Class ModifiedTextBox : Inherits TextBox

    Private _isActivate As Boolean = False
    Private _beforeText As String = String.Empty
    ''' <summary>テキスト変更フラグ</summary>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsModified As Boolean
        Get
            ' Both sides are trimmed, so adding or removing only outer spaces is not a change;
            ' before the first Enter the comparison is against an empty string.
            Return _beforeText.Trim <> Text.Trim
        End Get
    End Property
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsActivate As Boolean
        Get
            Return _isActivate
        End Get
    End Property

    Private Sub ModifiedTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        _beforeText = Me.Text
        _isActivate = True
    End Sub

    Private Sub ModifiedTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        _isActivate = False
    End Sub

End Class

''' <summary>フォーカスが当たらないボタンクラス</summary>
Public Class PictureButton : Inherits Button

    Public Sub New()
        MyBase.New()
        ' Not selectable, so clicking it or tabbing leaves focus on the control that already had
        ' it.
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub

    ''' <summary>8.0以降のボタンコントロールの外観がかわってた。。。</summary>
    Protected Overrides ReadOnly Property ShowFocusCues As Boolean
        Get
            Return False
        End Get
    End Property

End Class
