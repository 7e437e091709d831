''' <summary>
''' コンター表示パラメーター設定用オブジェクト
''' </summary>
''' <remarks></remarks>
Public Class ConterPictureInfoClass
  Inherits CommonPictureInfo

  ''' <summary>
  ''' Ｘ軸の目盛り表示間隔
  ''' </summary>
  ''' <remarks></remarks>
  Public XAxisDigit As Integer = 0

  ''' <summary>
  ''' Ｘ軸の目盛り表示書式（年月日(時分)、年月日_時分）
  ''' </summary>
  ''' <remarks></remarks>
  Public XAxisSeriesFormat As String = String.Empty

  ''' <summary>
  ''' Ｘ軸逆転
  ''' </summary>
  ''' <remarks></remarks>
  Public CanXAxisReverse As Boolean = False

  ''' <summary>
  ''' Ｙ軸ラベル
  ''' </summary>
  ''' <remarks></remarks>
  Public YAxisTitle As String = String.Empty

  ''' <summary>
  ''' Ｙ軸目盛りフォーマット　例："0.00"　小数第二位まで
  ''' </summary>
  ''' <remarks></remarks>
  Public YAxisDigit As Integer = 0

  ''' <summary>
  ''' Ｙ軸目盛り間隔
  ''' </summary>
  ''' <remarks></remarks>
  Public YAxisScaleInterval As Integer = 0

  ''' <summary>
  ''' The Color fields in this class that are set to Nothing start as Color.Empty, whose alpha is 0,
  ''' not black. BottomPositionComplement is a Double while SurfacePositionComplement is an Integer.
  ''' Keep their types when copying values between them.
  ''' </summary>
  Public CanDisplayYAxisZero As Boolean = False

  ''' <summary>
  ''' Ｙ軸表示最大値（水深）
  ''' </summary>
  ''' <remarks></remarks>
  Public DisplayMaxDepth As Single = 0

  ''' <summary>
  ''' DisplayMaxDepth keeps its own value whatever this flag holds. Nothing in this class links the
  ''' two.
  ''' </summary>
  Public CanAutoCalcMaxDepth As Boolean = False

  ''' <summary>
  ''' X軸タイトル ラベル座標値X
  ''' </summary>
  ''' <remarks></remarks>
  Public XTitleLabelPositionX As Integer = 0

  ''' <summary>
  ''' X軸タイトル ラベル座標値Y
  ''' </summary>
  ''' <remarks></remarks>
  Public XTitleLabelPositionY As Integer = 0

  ''' <summary>
  ''' X軸数値 ラベル座標値X
  ''' </summary>
  ''' <remarks></remarks>
  Public XScaleLabelPositionX As Integer = 0

  ''' <summary>
  ''' X軸数値 ラベル座標値Y
  ''' </summary>
  ''' <remarks></remarks>
  Public XScaleLabelPositionY As Integer = 0

  ''' <summary>
  ''' Y軸タイトル ラベル座標値X
  ''' </summary>
  ''' <remarks></remarks>
  Public YTitleLabelPositionX As Integer = 0

  ''' <summary>
  ''' Y軸タイトル ラベル座標値Y
  ''' </summary>
  ''' <remarks></remarks>
  Public YTitleLabelPositionY As Integer = 0

  ''' <summary>
  ''' Y軸数値 ラベル座標値X
  ''' </summary>
  ''' <remarks></remarks>
  Public YScaleLabelPositionX As Integer = 0

  ''' <summary>
  ''' Y軸数値 ラベル座標値Y
  ''' </summary>
  ''' <remarks></remarks>
  Public YScaleLabelPositionY As Integer = 0

  ''' <summary>
  ''' 説明部分 座標値X
  ''' </summary>
  ''' <remarks></remarks>
  Public LegendPositionX As Integer = 0

  ''' <summary>
  ''' 説明部分 座標値Y
  ''' </summary>
  ''' <remarks></remarks>
  Public LegendPositionY As Integer = 0

  ''' <summary>
  ''' X軸タイトル フォント名
  ''' </summary>
  ''' <remarks></remarks>
  Public XTitleLabelFontName As String = String.Empty

  ''' <summary>
  ''' X軸タイトル フォントサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public XTitleLabelFontSize As Integer = 0

  ''' <summary>
  ''' X軸数値 フォント名
  ''' </summary>
  ''' <remarks></remarks>
  Public XScaleLabelFontName As String = String.Empty

  ''' <summary>
  ''' X軸数値 フォントサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public XScaleLabelFontSize As Integer = 0

  ''' <summary>
  ''' Y軸タイトル フォント名
  ''' </summary>
  ''' <remarks></remarks>
  Public YTitleLabelFontName As String = String.Empty

  ''' <summary>
  ''' Y軸タイトル フォントサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public YTitleLabelFontSize As Integer = 0

  ''' <summary>
  ''' Y軸数値 フォント名
  ''' </summary>
  ''' <remarks></remarks>
  Public YScaleLabelFontName As String = String.Empty

  ''' <summary>
  ''' Y軸数値 フォントサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public YScaleLabelFontSize As Integer = 0

  ''' <summary>
  ''' 説明部分 フォント名
  ''' </summary>
  ''' <remarks></remarks>
  Public LegendLabelFontName As String = String.Empty

  ''' <summary>
  ''' 説明部分 フォントサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public LegendLabelFontSize As Integer = 0

  ''' <summary>
  ''' サイドローブを描画する場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDrawSidelobeLine As Boolean = False

  ''' <summary>
  ''' サイドローブ色
  ''' </summary>
  ''' <remarks></remarks>
  Public SidelobeLineDownColor As Color = Nothing

  ''' <summary>
  ''' サイドローブの幅
  ''' </summary>
  ''' <remarks></remarks>
  Public SidelobeLineDownWidth As Double = 1

  ''' <summary>
  ''' サイドローブを切る場合（その下は描画されない）True
  ''' </summary>
  ''' <remarks></remarks>
  Public CanSidelobeDownCut As Boolean = False

  ''' <summary>
  ''' 川底を描画する場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDrawBottomLine As Boolean = False

  ''' <summary>
  ''' 川底描画色
  ''' </summary>
  ''' <remarks></remarks>
  Public BottomLineColor As Color = Nothing

  ''' <summary>
  ''' 川底幅
  ''' </summary>
  ''' <remarks></remarks>
  Public BottomLineWidth As Double = 1

  ''' <summary>
  ''' 川底補正（m)
  ''' </summary>
  ''' <remarks></remarks>
  Public BottomPositionComplement As Double = 0

  ''' <summary>
  ''' 川底の下を描画する場合
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDrawBottomArea As Boolean = False

  ''' <summary>
  ''' 川底の下を描画する場合の色
  ''' </summary>
  ''' <remarks></remarks>
  Public BottomAreaColor As Color = Nothing

  ''' <summary>
  ''' 川底のしたを描画する場合
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDrawAirMasking As Boolean = False

  ''' <summary>
  ''' 川底のしたを描画する場合の色
  ''' </summary>
  ''' <remarks></remarks>
  Public AirMaskColor As Color = Nothing

  ''' <summary>
  ''' 川面を描画する場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDrawSurfaceLine As Boolean = False

  ''' <summary>
  ''' 川面描画色
  ''' </summary>
  ''' <remarks></remarks>
  Public SurfaceLineColor As Color = Nothing

  ''' <summary>
  ''' 川面幅
  ''' </summary>
  ''' <remarks></remarks>
  Public SurfaceLineWidth As Double = 1

  ''' <summary>
  ''' 川面補正（データパイル上）
  ''' </summary>
  ''' <remarks></remarks>
  Public SurfacePositionComplement As Integer = 0

  ''' <summary>
  ''' 表面の表示を切る場合は、TrueTrueの時はBinCountNo以下を0にする。
  ''' </summary>
  ''' <remarks></remarks>
  Public CanSurfaceCut As Boolean = False

  ''' <summary>
  ''' 川面KCNo以上のデータを消去　※基本15
  ''' </summary>
  ''' <remarks></remarks>
  Public SurfaceCutArea As Integer = 0
  ''' <summary>
  ''' This is the one member spelled with a lowercase first letter. Visual Basic code finds it under
  ''' any casing, but reflection lookups by name match case exactly. Each Conter*Info below is
  ''' created on New, yet its colour slots and Max/Min/Bad colours are still Nothing.
  ''' ConterLineInfoList starts empty.
  ''' </summary>
  Public canInterpolate As Boolean = False

  ''' <summary>
  ''' ADCP上のＹ軸最大値を表示
  ''' </summary>
  ''' <remarks></remarks>
  Public CanDisplayMaxDepthADCPUp As Boolean = False

  ''' <summary>
  ''' 北
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterNorthInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' 東
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterEastInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' 大きさ
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterMagnitudeInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' 流下
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterStreamWiseInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' 上下
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterVerticalInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' エラー速度
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterErrorVelocityInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' PG
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterPersentGoodInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' 相関性
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterCorrilationInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' エコー
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterEchoInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' ABT
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterABTInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' ABTcal
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterWaterFluxInfo As CommonDrawInfoClass = New CommonDrawInfoClass

  ''' <summary>
  ''' ライン表示位置情報保持リスト
  ''' </summary>
  ''' <remarks></remarks>
  Public ConterLineInfoList As List(Of ConterLineInfoClass) = New List(Of ConterLineInfoClass)

  ''' <summary>
  ''' 水処理後の表示対象レイヤー数
  ''' </summary>
  ''' <remarks></remarks>
  Public WaterCutLayerCount As Integer = 0
End Class
