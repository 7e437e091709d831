''' <summary>
''' PointY is declared before PointX. Both are Double and start at 0.
''' </summary>
Public Class DisplayPointXYInfoClass

  ''' <summary>
  ''' 表示部分のY座標
  ''' </summary>
  ''' <remarks></remarks>
  Public PointY As Double = 0

  ''' <summary>
  ''' 表示部分のX座標
  ''' </summary>
  ''' <remarks></remarks>
  Public PointX As Double = 0

End Class
