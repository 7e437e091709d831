' A PictureBox that lets what lies behind it show through, covered by a fill of its BackColor
' whose opacity follows Transparency (0 to 100). The constructor and CreateParams, which adds
' extended style &H20 (WS_EX_TRANSPARENT), stop the control from painting over its parent's
' pixels. Redraw has the parent repaint the area so OnPaint blends over a fresh background.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class TransparentPictureBox
    Inherits PictureBox
    Private Const TRANSPARENCY_NONE As Integer = 0
    Private Const TRANSPARENCY_MAX As Integer = 100

    Private _transparency As Integer = 0
    <DefaultValue(0)>
    Public Property Transparency As Integer
        Get
            Return Me._transparency
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values show a message and keep the current value.
            If value < TRANSPARENCY_NONE OrElse TRANSPARENCY_MAX < value Then
                MessageBox.Show("値は0～100の間で設定してください。")
                Return
            End If
            Me._transparency = value
            Redraw()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.Opaque, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, False)
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If TRANSPARENCY_NONE < _transparency Then
            ' Alpha is 2.55 × (100 − Transparency): 40 gives 153, and 100 gives 0, which leaves
            ' the fill fully clear.
            Dim fillColor As Color = Color.FromArgb(CInt(2.55 * (TRANSPARENCY_MAX - _transparency)), BackColor)
            Using brush As SolidBrush = New SolidBrush(fillColor)
                With e.Graphics
                    .FillRectangle(brush, .VisibleClipBounds)
                End With
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' With a nonzero transparency the parent repaints the rectangle under the control, children
    ''' included, so the fill is blended over an up-to-date background.
    ''' </summary>
    Public Sub Redraw()
        If _transparency = TRANSPARENCY_NONE Then
            Invalidate()
            Return
        End If
        If Not IsNothing(Parent) Then
            Parent.Invalidate(New Rectangle(Left, Top, Width, Height), True)
        End If
    End Sub

End Class
