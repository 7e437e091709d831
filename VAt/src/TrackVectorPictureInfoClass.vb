''' <summary>
''' Padding comes from the CommonPictureInfo constructor. TrackLineColorBT and TrackLineColorGGA
''' start as Color.Empty, whose alpha is 0, while VTG gets a green default and width 2.0 against 1.0
''' for the others. OffsetX/OffsetY and DragOffsetX/DragOffsetY are four separate fields; setting
''' one pair leaves the other unchanged. PointSize 4 is paired with PointUnit "m". Of the three
''' PointCloud flags, only PointCloud_Depth starts True. TrackLineColorInfoABT and
''' VectorLineColorInfo start as Nothing, which the existing note on the first one reads as single
''' colour.
''' </summary>
Public Class TrackVectorPictureInfoClass
  Inherits CommonPictureInfo

  ''' <summary>
  ''' <para>BT時の移動体の軌跡描画方法</para>
  ''' <para>Nothing なら単色</para>
  ''' <para>None Nothing ならグラデーション</para>
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineColorInfoABT As CommonDrawInfoClass = Nothing

  ''' <summary>
  ''' ベクトル描画方法
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorLineColorInfo As CommonDrawInfoClass = Nothing

  ''' <summary>
  ''' This starts as Nothing, so read its ColorInfos or Max/Min colours only after a Nothing check.
  ''' </summary>
  Public BedVectorLineColorInfo As CommonDrawInfoClass = Nothing

  ''' <summary>
  ''' This starts as Nothing and needs the same check as the bed vector setting above.
  ''' </summary>
  Public PointCloudColorInfo As CommonDrawInfoClass = Nothing

  ''' <summary>
  ''' デフォルト画面矢印方向
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorRotate As Double = 0

  ''' <summary>
  ''' 矢印を使用する場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsUseVectorArrow As Boolean = False

  ''' <summary>
  ''' 矢印の幅（0〜1.0）
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorArrowWidth As Double = 1.0

  ''' <summary>
  ''' 矢印の幅（0〜360）
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorArrowDegrees As Double = 1.0

  ''' <summary>
  ''' ドラッグ移動時のX座標オフセット
  ''' </summary>
  ''' <remarks></remarks>
  Public OffsetX As Integer = 0

  ''' <summary>
  ''' ドラッグ移動時のY座標オフセット
  ''' </summary>
  ''' <remarks></remarks>
  Public OffsetY As Integer = 0

  ''' <summary>
  ''' 上下余白幅
  ''' </summary>
  ''' <remarks></remarks>
  Public MarginUD As Integer = 0

  ''' <summary>
  ''' 左右余白幅
  ''' </summary>
  ''' <remarks></remarks>
  Public MarginLR As Integer = 0

  ''' <summary>
  ''' 左・右岸１の軌跡（BT必須）
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineColorBT As Color = Nothing

  ''' <summary>
  ''' 左・右岸１の軌跡の線幅
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineWidthBT As Double = 1.0

  ''' <summary>
  ''' 左・右岸２（GGA)の軌跡
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineColorGGA As Color = Nothing

  ''' <summary>
  ''' 左・右岸２（GGA)の軌跡の線幅
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineWidthGGA As Double = 1.0

  ''' <summary>
  ''' 左・右岸２（VTG)の軌跡
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineColorVTG As Color = Color.FromArgb(0, 192, 0)

  ''' <summary>
  ''' 左・右岸２（VTG)の軌跡線幅
  ''' </summary>
  ''' <remarks></remarks>
  Public TrackLineWidthVTG As Double = 2.0

  ''' <summary>
  ''' TrackLineFlagABTを使用する場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public IsUseTrackLineABT As Boolean = False

  ''' <summary>
  ''' GPS方式がRTK以外の場合データ有りではTrackLineFlagABT=Trueにしない場合True
  ''' </summary>
  ''' <remarks></remarks>
  Public UseTrackLineNotRTK As Boolean = True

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
  ''' ドラッグ移動時のX座標オフセット
  ''' </summary>
  ''' <remarks></remarks>
  Public DragOffsetX As Integer = 0

  ''' <summary>
  ''' ドラッグ移動時のY座標オフセット
  ''' </summary>
  ''' <remarks></remarks>
  Public DragOffsetY As Integer = 0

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
  ''' ベクトルの色方法 VectorColorDataEnum
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorColorDataType As Integer = 0

  ''' <summary>
  ''' 軌跡の色が取得できている場合、それで描画するか
  ''' </summary>
  ''' <remarks></remarks>
  Public CanUseTrackLineColor As Boolean = False

  ''' <summary>
  ''' POINTの色方法 PointColorDataEnum
  ''' </summary>
  ''' <remarks></remarks>
  Public PointColorDataType As Integer = 0

  ''' <summary>
  ''' POINTのサイズ
  ''' </summary>
  ''' <remarks></remarks>
  Public PointSize As Integer = 4

  ''' <summary>
  ''' POINTのサイズ単位
  ''' </summary>
  ''' <remarks></remarks>
  Public PointUnit As String = "m"

  ''' <summary>
  ''' PointをMonoで描画
  ''' </summary>
  ''' <remarks></remarks>
  Public PointCloud_Mono As Boolean = False

  ''' <summary>
  ''' Pointをビームごとで描画
  ''' </summary>
  ''' <remarks></remarks>
  Public PointCloud_Beam As Boolean = False

  ''' <summary>
  ''' Pointを深度ごとで描画
  ''' </summary>
  ''' <remarks></remarks>
  Public PointCloud_Depth As Boolean = True
End Class
