''' <summary>
''' Describes one line segment between two preallocated latitude/longitude points, drawn in a color
''' that defaults to red.
''' </summary>
Public Class SingleLineDrawInfoClass

  Public StartLocation As LatiudeLongitudeInfoClass = New LatiudeLongitudeInfoClass
  Public EndLocation As LatiudeLongitudeInfoClass = New LatiudeLongitudeInfoClass

  ''' <summary>
  ''' ライン色
  ''' </summary>
  ''' <remarks></remarks>
  Public Color As System.Drawing.Color = Color.Red

End Class
