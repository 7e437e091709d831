''' <summary>
''' Holds the discharge settings as public fields with defaults and no logic of its own, so callers
''' read and write each field directly. The options fall into groups by prefix: velocity reference,
''' compass source, noise filter, falling axis, track distance, linear type, bottom-track range, and
''' surface, bottom and shore complements. Within a group, several Boolean alternatives start True
''' together. The class itself enforces no exclusivity or range among them.
''' </summary>
Public Class DischargeFormInfoClass
  Public VelocityReferenceBT As Boolean = True
  Public VelocityReferenceOuterGGA As Boolean = True
  Public VelocityReferenceOuterVTG As Boolean = False
  Public VelocityReferenceOuterRead As Boolean = True
  Public CompassSourceADCPCompass As Boolean = True
  Public CompassSourceGNSSCompass As Boolean = True
  Public CompassSourceGPHDTMerge As Boolean = True
  Public CompassSourceMagnetic As Boolean = True
  Public CompassSourceInnerCompass As Boolean = True
  ''' <summary>
  ''' The magnetic, offset and misalignment values are plain Doubles that start at zero, and nothing
  ''' here bounds them.
  ''' </summary>
  Public CompassSourceMagneticValue As Double = 0
  Public CompassSourceOffsetValue As Double = 0
  Public CompassSourceMisAlignmentBulk As Boolean = True
  Public CompassSourceMisAlignmentValue As Double = 0
  Public CompassSourceMisAlignmentAnyEns As Boolean = True
  ''' <summary>
  ''' Noise filter thresholds are whole numbers starting at 0; no range is checked here.
  ''' </summary>
  Public NoiseFilterMaxVelocityValue As Integer = 0
  Public NoiseFilterPercentGoodFourValue As Integer = 0
  Public NoiseFilterCorrilationValue As Integer = 0
  Public NoiseFilterErrorVerocityValue As Integer = 0
  Public FallingAxisEnsembleNonstop As Boolean = True
  Public FallingAxisDirectionNonstop As Boolean = True
  Public FallingAxisAverageDirection As Boolean = True
  Public FallingAxisMag As Boolean = True
  Public FallingAxisMag_28 As Boolean = True
  Public FallingAxisManualFix As Boolean = True
  Public FallingAxisManualFixValue As Double = 0
  Public CalculateItemSSFlux As Boolean = False
  Public CalculateItemQuicksandAmount As Boolean = False
  ''' <summary>
  ''' Particle size is kept as text rather than a number, so any numeric use needs parsing first.
  ''' </summary>
  Public CalculateItemAverageParticleSize As String = String.Empty
  Public TrackDistanceBottomTrack As Boolean = True
  Public TrackDistanceOuterGGA As Boolean = True
  Public TrackDistanceOuterVTG As Boolean = True
  Public TrackDistanceInnerGGA As Boolean = True
  Public AverageDistance As Boolean = True
  ''' <summary>
  ''' The averaging distance value is also text, paired with the AverageDistance flag above.
  ''' </summary>
  Public AverageDistanceValue As String = String.Empty
  Public TrackLinear As Boolean = True
  Public LinearTypeAuto As Boolean = True
  Public LinearTypeManual As Boolean = True
  Public LinearManualFixedValue As Double = 0
  Public HeightOffsetSensorValue As String = String.Empty
  Public BTRange2BAve As Boolean = True
  Public BTRange4BAve As Boolean = True
  Public VerticalBeam As Boolean = True
  Public DBT As Boolean = True
  Public BTrangeKeishaHosei As Boolean = True
  Public CurrentInterpolate As Boolean = True
  Public BTRangeInterpolate As Boolean = True
  ''' <summary>
  ''' BTRangeHokanType is a bare Integer code starting at 0, and no enumeration constrains it here.
  ''' </summary>
  Public BTRangeHokanType As Integer = 0
  Public SidelobeDataCut As Boolean = True
  Public SidelobeCutArea As Integer = 0
  ''' <summary>
  ''' Cutting and reversing negative values are separate flags, both False by default, and nothing
  ''' here stops both from being set.
  ''' </summary>
  Public CanNegativeValueCut As Boolean = False

  Public CanNegativeValueReverse As Boolean = False

  Public CanSurfaceComplement As Boolean = False
  ''' <summary>
  ''' Complement type and count for the surface and bottom are strings that stay empty until set.
  ''' </summary>
  Public SurfaceComplementType As String = String.Empty
  Public SurfaceComplementNum As String = String.Empty
  Public CanBottomComplement As Boolean = False
  Public BottomComplementType As String = String.Empty
  Public BottomComplementNum As String = String.Empty

  Public CanSurfaceBottomComplement As Boolean = False
  Public PeakDepthRatio As Double = 0
  Public LRShoreAutoReverse As Boolean = False
  Public LRShoreReverse As Boolean = False
  Public LeftShoreComplementType As Integer = 0
  Public LeftShoreComplementLayerCount As Integer = 0
  Public RightShoreComplementType As Integer = 0
  Public RightShoreComplementLayerCount As Integer = 0
  Public LRShoreComplementDistanceType As Integer = 0
  ''' <summary>
  ''' Shore complement distances are Single, while the latitude/longitude complement distances below
  ''' are Double.
  ''' </summary>
  Public LeftShoreComplementDistance As Single = 0
  Public RightShoreComplementDistance As Single = 0
  Public ShoreLineStartPointComplementDistance As Single = 0
  Public ShoreLineEndPointComplementDistance As Single = 0
  Public LeftShoreLatitudeComplementDistance As Double = 0
  Public LeftShoreLongitudeComplementDistance As Double = 0
  Public RightShoreLatitudeComplementDistance As Double = 0
  Public RightShoreLongitudeComplementDistance As Double = 0
  ''' <summary>
  ''' SW has no initializer, so unlike the other strings it starts as Nothing rather than
  ''' String.Empty.
  ''' </summary>
  Public SW As String
End Class
