''' <summary>
''' 出力する画像関係情報クラス
''' </summary>
''' <remarks></remarks>
Public Class PictureOutputInfoClass

  ''' <summary>
  ''' コンター図Ｎを描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConN As Boolean = False

  ''' <summary>
  ''' コンター図Ｅを描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConE As Boolean = False

  ''' <summary>
  ''' コンター図絶対値を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConMag As Boolean = False

  ''' <summary>
  ''' コンター図流下を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConSw As Boolean = False

  ''' <summary>
  ''' コンター図上下を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConVertical As Boolean = False

  ''' <summary>
  ''' コンター図エラー速度を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConErr As Boolean = False

  ''' <summary>
  ''' コンター図PGを描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConPg As Boolean = False

  ''' <summary>
  ''' コンター図相関性を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConCor As Boolean = False

  ''' <summary>
  ''' コンター図エコー強度を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConEI As Boolean = False

  ''' <summary>
  ''' コンター図反射強度を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConAbt As Boolean = False

  ''' <summary>
  ''' コンター図反射強度を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputAbtcal As Boolean = False

  ''' <summary>
  ''' コンター図ABTcalを描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConFlux As Boolean = False

  ''' <summary>
  ''' コンター図浮遊砂量を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputConFluxFloat As Boolean = False

  ''' <summary>
  ''' ベクトル図水平面を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputVecTrack As Boolean = False

  ''' <summary>
  ''' ベクトル図時系列を描画する場合、True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsSelectOutputVecTimeseries As Boolean = False

  ''' <summary>
  ''' 出力する画像拡張子
  ''' </summary>
  ''' <remarks></remarks>
  Public OutputExtention As Integer = 1

End Class
