' Keeps a Boolean toggle state and swaps the button's picture whenever Checked is assigned, then
' raises CheckedChanged. The Checked setter stores the value and calls onCheckedChanged, which
' picks SelectedImage or UnselectedImage from that stored state. Assigning either image property
' does not refresh the picture, so images should be set before Checked.
Imports System.ComponentModel
Imports System.Drawing
'boolを持っているボタン
''' <summary>
''' Toggle button whose picture follows Checked: SelectedImage when on, UnselectedImage when off.
''' </summary>
Public Class PictureCheckButton
    Inherits Button

    ''' <summary>
    ''' Image stays unset until Checked is first assigned, because the constructor never calls
    ''' onCheckedChanged.
    ''' </summary>
    Dim _checked As Boolean = False
    Public Sub New()
        SetStyle(ControlStyles.Selectable, False) 'タブキーでフォーカス移動しないようにする
    End Sub

    Protected Overloads Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False 'フォーカスが与えられたとき、デフォルトボタンのように太い枠が表示されない
        End Get
    End Property


    Public Property Checked() As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal Value As Boolean)
            _checked = Value

            ' Runs on every assignment, even of an unchanged value, so handlers may fire
            ' repeatedly with the same state.
            onCheckedChanged(New EventArgs)
        End Set
    End Property

    Dim _SelectedImage As Image
    Public Property SelectedImage() As Image
        Get
            Return _SelectedImage
        End Get
        Set(ByVal Value As Image)
            _SelectedImage = Value
        End Set
    End Property

    Dim _UnselectedImage As Image
    Public Property UnselectedImage() As Image
        Get
            Return _UnselectedImage
        End Get
        Set(ByVal Value As Image)
            _UnselectedImage = Value
        End Set
    End Property

    Public Event CheckedChanged As EventHandler
    Protected Overridable Sub onCheckedChanged(ByVal e As EventArgs)

        Me.Image = Nothing
        If _checked = True Then '押されているとき
            Me.Image = SelectedImage
        Else           '押されていないとき
            Me.Image = UnselectedImage
        End If

        RaiseEvent CheckedChanged(Me, e)

    End Sub

End Class
