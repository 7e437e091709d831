''' <summary>
''' LocationList starts empty rather than Nothing, so it can be added to at once. Colour defaults to
''' red.
''' </summary>
Public Class MultiLineDrawInfoClass

  ''' <summary>
  ''' 座標情報
  ''' </summary>
  ''' <remarks></remarks>
  Public LocationList As List(Of LatiudeLongitudeInfoClass) = New List(Of LatiudeLongitudeInfoClass)

  ''' <summary>
  ''' ライン色
  ''' </summary>
  ''' <remarks></remarks>
  Public Color As System.Drawing.Color = Color.Red

End Class
