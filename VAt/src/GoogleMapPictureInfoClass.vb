''' <summary>
''' GoogleMap書込み情報クラス
''' </summary>
''' <remarks></remarks>
Public Class GoogleMapPictureInfoClass

  ''' <summary>
  ''' 仮想画面保持用
  ''' </summary>
  ''' <remarks></remarks>
  Public LineImage As System.Drawing.Bitmap = Nothing

  ''' <summary>
  ''' 正方形表示座標
  ''' </summary>
  ''' <remarks></remarks>
  Public SquareDrawInfoList As List(Of PointDrawInfoClass) = New List(Of PointDrawInfoClass)

  ''' <summary>
  ''' 丸表示座標
  ''' </summary>
  ''' <remarks></remarks>
  Public CircleDrawInfoList As List(Of PointDrawInfoClass) = New List(Of PointDrawInfoClass)

  ''' <summary>
  ''' 実線表示座標（マーク付き）
  ''' </summary>
  ''' <remarks></remarks>
  Public SolidLineWithMarkDrawInfoList As List(Of SingleLineDrawInfoClass) = New List(Of SingleLineDrawInfoClass)

  ''' <summary>
  ''' 実線表示座標（マークなし）
  ''' </summary>
  ''' <remarks></remarks>
  Public SolidLineDrawInfoList As List(Of SingleLineDrawInfoClass) = New List(Of SingleLineDrawInfoClass)

  ''' <summary>
  ''' 任意設定色 複数線（マーク付き表示）
  ''' </summary>
  ''' <remarks></remarks>
  Public ManualWithMarkDrawInfoList As List(Of MultiLineDrawInfoClass) = New List(Of MultiLineDrawInfoClass)

  ''' <summary>
  ''' 任意設定色 複数線
  ''' </summary>
  ''' <remarks></remarks>
  Public ManualDrawInfoList As List(Of MultiLineDrawInfoClass) = New List(Of MultiLineDrawInfoClass)

End Class
