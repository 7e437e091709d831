''' <summary>
''' 方向線取得関数　MakeDirectionLineの戻り値クラス
''' </summary>
''' <remarks></remarks>
Public Class LatiudeLongitudeInfoClass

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


End Class
