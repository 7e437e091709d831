''' <summary>
''' EnsNo starts at 1 while the size and position fields start at 0. Timeseries has no initialiser,
''' so it is Date.MinValue until set.
''' </summary>
Public Class ConterLocationInfoClass

  Public X As Integer = 0
  Public Y As Integer = 0
  Public Width As Integer = 0
  Public Height As Integer = 0

  ''' <summary>
  ''' 計測開始からのアンサンブルデータ数
  ''' </summary>
  ''' <remarks></remarks>
  Public EnsNo As Integer = 1

  ''' <summary>
  ''' 距離
  ''' </summary>
  ''' <remarks></remarks>
  Public Distance As Double = 0


  ''' <summary>
  ''' 時系列（各ポイントの計測開始からの時間）
  ''' </summary>
  ''' <remarks></remarks>
  Public Timeseries As Date

  ''' <summary>
  ''' 水深
  ''' </summary>
  ''' <remarks></remarks>
  Public WaterDepth As Double = 0
  Public Value As Double = 0

End Class
