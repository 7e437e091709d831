''' <summary>
''' Holds the time-series vector form settings as public fields: window size and position, X-axis
''' spacing choices, display toggles, vector arrow options and the layer range. Nothing is computed
''' here, every value is read and written directly, and the spacing counts and values are stored as
''' text.
''' </summary>
Public Class TsVectorFormInfoClass
  ''' <summary>
  ''' Size and Point are structures, so before assignment they hold zero width, height and
  ''' coordinates.
  ''' </summary>
  Public FormSize As Size
  Public StartLocation As Point
  ''' <summary>
  ''' The distance-based and time-based X options, and each of their sub-choices, all default to
  ''' True together.
  ''' </summary>
  Public ConterXKyori As Boolean = True

  Public ConterXKyoriEvenlySpaced As Boolean = True

  Public ConterXKyoriEvenlySpacedCount As String = String.Empty
  Public ConterXKyoriPitch As Boolean = True

  Public ConterXKyoriPitchValue As String = String.Empty

  Public ConterXKyoriPitchType As Integer = 0

  Public ConterXJikan As Boolean = True

  Public ConterXJikanEvenlySpaced As Boolean = True

  Public ConterXJikanEvenlySpacedCount As String = String.Empty
  Public ConterXJikanMonthly As Boolean = True

  Public ConterXJikanMonthlyValue As String = String.Empty

  Public ConterXJikanDaily As Boolean = True

  Public ConterXJikanDailyValue As String = String.Empty

  Public ConterXJikanInMinutes As Boolean = True

  Public ConterXJikanInMinutesValue As String = String.Empty

  Public ConterXScaleFixed As Boolean = True
  Public DisplaySidelobe As Boolean = True
  Public SideCut As Boolean = False
  Public DisplayBottomDraw As Boolean = True
  Public DisplayBottomLine As Boolean = True
  Public DisplaySurfaceLine As Boolean = True
  Public DisplayAirMasking As Boolean = True
  Public IsUseVectorArrow As Boolean = False
  Public VectorLineLevel As Integer = 1
  Public VectorArrowWidth As Double = 1.0
  Public VectorRotate As Double = 0.0
  Public YAxisTitle As String = String.Empty
  ''' <summary>
  ''' VectorLineLevel starts at 1 while these layer fields start at 0, and no relation among
  ''' StartLayer, EndLayer and LayerPitch is checked.
  ''' </summary>
  Public StartLayer As Integer = 0
  Public EndLayer As Integer = 0
  Public LayerPitch As Integer = 0
  ''' <summary>
  ''' 最大水深計算
  ''' </summary>
  ''' <remarks></remarks>
  Public CanAutoCalcMaxDepth As Boolean = False

  ''' <summary>
  ''' ベクトル色
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorLineColorInfo As CommonDrawInfoClass = Nothing

  ''' <summary>
  ''' DataCheck.VectorDataEnum
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorDataType As Integer = 0

  ''' <summary>
  ''' DataCheck.LRFlipEnum
  ''' </summary>
  ''' <remarks></remarks>
  Public LRFlip As Boolean = False

  ''' <summary>
  ''' DataCheck.VectorColorDataEnum
  ''' </summary>
  ''' <remarks></remarks>
  Public VectorColorDataType As Integer = 0

End Class
