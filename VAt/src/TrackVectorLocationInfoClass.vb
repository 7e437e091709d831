''' <summary>
''' ベクトルを描画したときに取得するクラスたちの共通列挙
''' </summary>
''' <remarks></remarks>
Public Class TrackVectorLocationInfoClass

  ''' <summary>
  ''' The screen position is Single while latitude and longitude are Double. EnsNo starts at 1, not
  ''' 0.
  ''' </summary>
  Public X As Single = 0
  Public Y As Single = 0

  ''' <summary>
  ''' 緯度
  ''' </summary>
  ''' <remarks></remarks>
  Public Latitude As Double = 0

  ''' <summary>
  ''' 経度
  ''' </summary>
  ''' <remarks></remarks>
  Public Longitude As Double = 0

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
  ''' 流向
  ''' </summary>
  ''' <remarks></remarks>
  Public FlowDirection As Double = 0
  ''' <summary>
  ''' 流速
  ''' </summary>
  ''' <remarks></remarks>
  Public Velocity As Double = 0

End Class
