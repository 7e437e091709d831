''' <summary>
''' Holds one flat set of public, mutable fields for the analysis, averaging, mesh, sensor, XYZ, KML
''' and display options, grouped by the comment and region headers. The class has no methods and
''' does no validation, and the empty constructor leaves each field at its initializer. Most flags
''' therefore start True, while UseDataCut, PointCloud, SideCut, the UseBeam and UsePG flags and a
''' few others start False. Many numeric entries are held as strings, so any parsing is left to the
''' code that reads them. Those strings mostly start empty, but SettingsSurfaceOffset_m starts as
''' "0". DataCutValue starts at 10 and the other numbers at 0.
''' </summary>
Public Class MainFormInfoClass
    Public Sub New()
    End Sub

    'FileAnalysis
    Public InitialFolderPath As String = String.Empty
    Public InitialExtention As String = String.Empty
    Public InitialSubFileName As String = String.Empty
    Public AnalysisMissingCompletion As Boolean = True
    Public AnalysisBTRangeCompletion As Boolean = True
    Public BTHokanType As Integer = 0

    'Settings
    Public SettingsMisAlignmentBulk As Boolean = True
    Public SettingsMisAlignmentAnyEns As Boolean = True
    Public SettingsWaterCalculationBottomPosition As Boolean = True
    Public SettingsWaterCalculationSurfacePosition As Boolean = False
    Public SettingsWaterCalculationTiltCorrection As Boolean = True
    Public SettingsManualLocate As Boolean = True
    Public SettingsSurfaceOffset_m As String = "0"

    'VectorOutput
    Public VectorOutputMovingObserveLayers As Boolean = True
    Public VectorOutputMovingObserveMovingHorizontalMesure As Boolean = True
    Public VectorOutputMovingObserveQuicksandSpeed As Boolean = True
    Public VectorOutputMovingObserveQuicksandAxis As Boolean = True
    Public VectorOutputMovingObserveQuicksandAxisValue As Double = 0
    Public VectorOutputMovingObserveQuicksandAmount As Boolean = True
    Public VectorOutputMovingObserveQuicksandAvePerticleSize As Double = 0
    Public VectorOutputMovingObserveVerticalAverage As Boolean = True

    'AnalysisUnit
    Public AnalysisUnitDistanceCm As Boolean = True
    Public AnalysisUnitDistanceM As Boolean = False
    Public AnalysisUnitVelocityCm As Boolean = True
    Public AnalysisUnitVelocityK As Boolean = False

    'Average
    Public UseAverage As Boolean = False
    Public AverageBox As Boolean = True
    Public AverageDistance As Boolean = True
    Public AverageMove As Boolean = True
    Public AverageTime As Boolean = True
    Public AverageTimeEvery As Boolean = True
    Public AverageTimeStart As Boolean = True

    'MeshOutput
    Public MeshOutputMovingObserveBottomTrack As Boolean = True
    Public MeshOutputMovingObserveInnerGGA As Boolean = True
    Public MeshOutputMovingObserveOuterGGA As Boolean = True
    Public MeshOutputMovingObserveOuterVTG As Boolean = True
    Public MeshOutputTcoZ4Beam As Boolean = True
    Public MeshOutputTcoZ5Beam As Boolean = True
    Public MeshOutputTcoZTiltCorrection As Boolean = True

    Public SettingsADCPCompass As Boolean = True
    Public SettingsGNSSCompass As Boolean = True
    Public SettingsMagnetic As Boolean = True
    Public SettingsInnerCompass As Boolean = True

    Public SettingsLocationEarth As Boolean = True
    Public SettingsLocationMachine As Boolean = True
    Public SettingsLocationShip As Boolean = True

    Public SettingsReferenceBT As Boolean = True
    Public SettingsReferenceNone As Boolean = True
    Public SettingsReferenceOuterGGA As Boolean = True
    Public SettingsReferenceOuterVTG As Boolean = True

    Public SettingsWaterCalculationBT2BeamAverage As Boolean = True
    Public SettingsWaterCalculationBT4BeamAverage As Boolean = True
    Public SettingsWaterCalculationDBT As Boolean = True
    Public SettingsWaterCalculationHydraulicSensor As Boolean = True
    Public SettingsWaterCalculationVADCPBeam As Boolean = True
    Public SettingsWaterCalculationVerticalBeam As Boolean = True
    Public SettingsWaterCalculationWaterTypeFresh As Boolean = True
    Public SettingsWaterCalculationWaterTypeSea As Boolean = True

    Public AverageBoxValue As String = String.Empty
    Public AverageDistanceValue As String = String.Empty
    Public AverageMoveXValue As String = String.Empty
    Public AverageMoveYValue As String = String.Empty
    Public AverageTimeMinuteValue As String = String.Empty
    Public AverageTimeSecondValue As String = String.Empty

    Public HadcpSelectHadcpVelocity As Boolean = True
    Public HadcpBeamSelect2to1 As Boolean = True
    Public HadcpBeamSelect2to3 As Boolean = True
    Public HadcpBeamSelect3to1 As Boolean = True
    Public HadcpBeamSelect3to4 As Boolean = True
    Public HadcpBeamSelectXPlusMinus As Boolean = True
    Public HadcpBeamSelectBeamAngleValue As String = String.Empty

    Public SettingsOffsetSensorValue As String = String.Empty
    Public SettingsOffsetWaterValue As String = String.Empty
    Public SettingsOffsetWaterValueX As String = String.Empty
    Public SettingsOffsetWaterValueY As String = String.Empty
    Public SettingsOffsetfromBottom As String = String.Empty
    Public SettingsOffsetLeft As Boolean = True
    Public SettingsOffsetRight As Boolean = True

    Public SetHenkaku As Double = 0

    Public SettingsOffsetValue As Double = 0
    Public SettingsMissAlignmentValue As Double = 0

    Public AnalysisNoiseMaxVelocityValue As Integer = 0
    Public AnalysisNoisePercentGoodFourValue As Integer = 0
    Public AnalysisNoiseCorrilationValue As Integer = 0
    Public AnalysisNoiseErrorVerocityValue As Integer = 0

    Public AnalysisLinearManualFixedValue As Double = 0

    '出力ウィンドウ
    'Mesh
    Public MeshOutputEarthLocationTcoE As Boolean = True
    Public MeshOutputEarthLocationTcoN As Boolean = True

    Public MeshOutputMachineShipLocationTcoX As Boolean = True
    Public MeshOutputMachineShipLocationTcoY As Boolean = True

    Public MeshOutputTcoV As Boolean = True
    Public MeshOutputTSW As Boolean = True
    Public MeshOutputTcoZ As Boolean = True
    Public MeshOutputTErr As Boolean = True

    Public MeshOutputTABT As Boolean = True
    Public MeshOutputTFLUX As Boolean = True
    Public MeshOutputTDir As Boolean = True

    Public MeshOutputTcorBeam1 As Boolean = True
    Public MeshOutputTcorBeam2 As Boolean = True
    Public MeshOutputTcorBeam3 As Boolean = True
    Public MeshOutputTcorBeam4 As Boolean = True
    Public MeshOutputTcorBeam5 As Boolean = True
    Public MeshOutputTcorBeamAverage As Boolean = True

    Public MeshOutputTcoIBeam1 As Boolean = True
    Public MeshOutputTcoIBeam2 As Boolean = True
    Public MeshOutputTcoIBeam3 As Boolean = True
    Public MeshOutputTcoIBeam4 As Boolean = True
    Public MeshOutputTcoIBeam5 As Boolean = True
    Public MeshOutputTcoIBeamAverage As Boolean = True

    Public MeshOutputTPGPG1 As Boolean = True
    Public MeshOutputTPGPG2 As Boolean = True
    Public MeshOutputTPGPG3 As Boolean = True
    Public MeshOutputTPGPG4 As Boolean = True

    Public MeshOutputTPGPG1P4 As Boolean = True

    Public MeshOutputBeamLocationBeam1 As Boolean = True
    Public MeshOutputBeamLocationBeam2 As Boolean = True
    Public MeshOutputBeamLocationBeam3 As Boolean = True
    Public MeshOutputBeamLocationBeam4 As Boolean = True

    Public MeshOutputSWSW1 As Boolean = True
    Public MeshOutputSWSW2 As Boolean = True
    Public MeshOutputSWSW3 As Boolean = True

    Public MeshOutputTcoH As Boolean = True

    'Sensor
    Public SensorOutputBasicData As Boolean = True

    Public SensorOutputAttitudeData As Boolean = True
    Public SensorOutputLocationData As Boolean = True
    Public SensorOutputWaterPressureSensorData As Boolean = True

#Region "XYZデータ"
    Public SensorOutputXYZData As Boolean = True

    Public SensorOutputXYZDataOutputItemLatLogLocation As Boolean = True
    Public SensorOutputXYZDataOutputItemPlaneLocationMath As Boolean = True
    Public SensorOutputXYZDataOutputItemPlaneLocationSurvey As Boolean = True
    Public SensorOutputXYZDataOutputItemXYLocation As Boolean = True

    Public SensorOutputXYZDataGeodeticType As Integer = 0
    Public SensorOutputXYZDataSystemNumber As Integer = 0

    Public SensorOutputXYZDataXYZBeam1 As Boolean = True
    Public SensorOutputXYZDataXYZBeam2 As Boolean = True
    Public SensorOutputXYZDataXYZBeam3 As Boolean = True
    Public SensorOutputXYZDataXYZBeam4 As Boolean = True
    Public SensorOutputXYZDataXYZFourPointSpace As Boolean = True
    Public SensorOutputXYZDataXYZTiltCorrection As Boolean = True
    Public SensorOutputXYZDataXYZVerticalBeam As Boolean = True

    Public SensorOutputXYZDataLatLogFormatDecimal As Boolean = True
    Public SensorOutputXYZDataLatLogFormatDegreesSeconds As Boolean = True
    Public SensorOutputXYZDataLatLogFormatIrregular60Digit As Boolean = True

    Public SensorOutputXYZDataTrackSourceBottomTrack As Boolean = True
    Public SensorOutputXYZDataTrackSourceInnerGGA As Boolean = True
    Public SensorOutputXYZDataTrackSourceOuterGGA As Boolean = True

    Public SensorOutputXYZDataZAbove As Boolean = True
    Public SensorOutputXYZDataZDepth As Boolean = True

    Public SensorOutputSIM As Boolean = True
    Public SensorOutputSIMoffset As Single = 0
#End Region

    'Kml
    Public KmlOutputVelocityData As Boolean = True
    Public KmlOutputBedloadData As Boolean = True
    Public KmlOutputLegendData As Boolean = True


    Public UseBeam1 As Boolean = False
    Public UseBeam2 As Boolean = False
    Public UseBeam3 As Boolean = False
    Public UseBeam4 As Boolean = False

    Public UsePG1 As Boolean = False
    Public UsePG2 As Boolean = False
    Public UsePG3 As Boolean = False
    Public UsePG4 As Boolean = False

    Public UsePG1P4 As Boolean = False

    Public SettingsManualLocateValue As Double = 0

    Public TrackLinear As Boolean = True
    Public TrackLinearTypeAuto As Boolean = True
    Public TrackLinearTypeManual As Boolean = False

    Public TSWEnsembleNonstop As Boolean = True
    Public TSWCrossDir As Boolean = False
    Public TSWAveDir As Boolean = False
    Public TSWManualFix As Boolean = False
    Public TSWManualFixValue As Double = 0
    Public TSWMag As Boolean = False
    Public TSW28 As Boolean = False

    Public UseDataCut As Boolean = False
    Public DataCutValue As Integer = 10

    '詳細設定
    Public UseSensorDirectionUp As Boolean = True
    Public UseSensorDirectionDown As Boolean = True
    Public ZahyoHozi As Boolean = True


    '出力ウィンドウ
    Public TrackVectorBackImage As Boolean = True
    Public TrackVectorLegend As Boolean = True
    Public TrackHihyoji As Boolean = True
    Public VectorHihyoji As Boolean = True
    Public YabaneHyozi As Boolean = True

    Public BT As Boolean = True
    Public GGA As Boolean = True
    Public Combo As Boolean = True
    Public VTG As Boolean = True

    Public BedloadVel As Boolean = False

    Public ShowDirection As Boolean = True
    Public ZensoHeikin As Boolean = True
    Public SelectBin As Integer = 0

    Public Grid As Boolean = True
    Public GridSplitCount As Integer = 0
    Public PointCloud As Boolean = False

    Public CanAutoLRReverse As Boolean = True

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

    Public DisplayAirMasking As Boolean = False

    Public fragMainStartup As Boolean = False

    Public RTK_BTcombo As Boolean = False
    Public CanNegativeValueCut As Boolean = False
End Class
