''' <summary>
''' Location is created on New and Color defaults to red, so an unset point is red at latitude 0,
''' longitude 0.
''' </summary>
Public Class PointDrawInfoClass

  ''' <summary>
  ''' 座標情報
  ''' </summary>
  ''' <remarks></remarks>
  Public Location As LatiudeLongitudeInfoClass = New LatiudeLongitudeInfoClass

  ''' <summary>
  ''' 描画色
  ''' </summary>
  ''' <remarks></remarks>
  Public Color As System.Drawing.Color = Color.Red

End Class
