''' <summary>
''' All four values start at 0, so an unset entry reads as latitude 0, longitude 0.
''' </summary>
Public Class KyoriHyouinfoClass

  ''' <summary>
  ''' 緯度
  ''' </summary>
  ''' <remarks></remarks>
  Public Lat As Double = 0

  ''' <summary>
  ''' 経度
  ''' </summary>
  ''' <remarks></remarks>
  Public Lng As Double = 0

  ''' <summary>
  ''' IDW距離計算後X座標
  ''' </summary>
  ''' <remarks></remarks>
  Public X As Double = 0

  ''' <summary>
  ''' IDW距離計算後Y座標
  ''' </summary>
  ''' <remarks></remarks>
  Public Y As Double = 0
End Class
