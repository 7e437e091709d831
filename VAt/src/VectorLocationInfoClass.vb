''' <summary>
''' This has the same fields as ConterLocationInfoClass but is a separate type, so one cannot be
''' passed where the other is expected. Timeseries is Date.MinValue until set.
''' </summary>
Public Class VectorLocationInfoClass

  ''' <summary>
  ''' コンター図上のL座標
  ''' </summary>
  ''' <remarks></remarks>
  Public X As Integer = 0

  ''' <summary>
  ''' コンター図上のT座標
  ''' </summary>
  ''' <remarks></remarks>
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

  ''' <summary>
  ''' コンター図上のV値
  ''' </summary>
  ''' <remarks></remarks>
  Public Value As Double = 0

End Class
