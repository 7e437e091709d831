' Keeps the program's shared state as public module members: configuration structures, switches,
' data and parameter objects, map bounds and zoom levels. Any code in the project reads and writes
' them directly, with no accessors. The only behaviour here is OleDraw, imported from ole32.dll
' with DVASPECT_CONTENT as its aspect value, and timeGetTime, a millisecond clock.
Imports System.Security
Imports System.Runtime.InteropServices

Module mdlData
    ''' <summary>
    ''' Each config is a Structure, so it is a value type: copying cfg1 into a local variable and
    ''' changing the copy leaves the shared one unchanged. Changes must be written to the module
    ''' field itself, as in cfg1.useDBT = True. New gives every field its default value: False, 0 or
    ''' Nothing.
    ''' </summary>
    Public cfg1 As New config1, cfg2 As New config2, cfg3 As New config3, cfg4 As New config4, cfg5 As New config5, cfg6 As New config6, cfgMain As New configMain
    ''' <summary>
    ''' Starts False, and BT_GGA_change below does too, until some other code sets them.
    ''' </summary>
    Public fragPaneFull As Boolean = False
    Public BT_GGA_change As Boolean = False
    Public GPSHeight As Double
    Public GPSGGA_tr As Boolean, GPSVTG_tr As Boolean
    Public ByOut As Boolean
    Public NMEA_File As String
    Public COW_ts As Boolean, Time_ts As Boolean, Ams_ts As Boolean, Kashou_ts As Boolean, Suii_ts As Boolean
    Public SuimenKaiseki As Boolean
    Public Suii_Off As Boolean
    Public Output_EchoPeak As Boolean
    Public DataUp_ts As Boolean, DataDown_ts As Boolean
    Public BatNumber_ts As Integer
    Public Lim_U As Integer, Lim_B As Integer
    Public VADCP As Boolean
    Public user_ryuukajiku As String
    Public Hokan_bt As Boolean, Ams_bt As Boolean, Btdist_bt As Boolean, Gaisou_bt As Boolean
    Public GPSoutput As Boolean
    Public BatNumber_bt As Integer
    Public KyoriHeikin As Boolean, KyoriPit As Single
    Public flowFit As Boolean, flowDir As Single
    Public UNY_output As Boolean
    Public kanku_code As String, ship_code As String
    Public kijun_Bin As Integer
    Public cor_H As Boolean, Ams_H As Boolean, Time_H As Boolean, Kashou_H As Boolean, Suii_H As Boolean
    Public B1only As Boolean, B2only As Boolean, B3only As Boolean, B4only As Boolean, Beam1234 As Boolean
    Public BatNumber_H As Integer
    Public rotationvalue As Boolean
    Public internalGPS As Boolean
    Public KeishaHosei As Boolean
    Public Vunit As String
    Public pConf As New TSediviewConf
    Public pData As New TSediviewData
    Public mData As New TSediviewData_Multi
    Public sData As New TSediviewData_Series
    Public wPara As New WaterCalpara
    Public mPara As New WaterCalpara_Multi
    Public sPara As New WaterCalpara_Series
    ''' <summary>
    ''' These twelve coordinate values all start at 0.0 until assigned.
    ''' </summary>
    Public lat1 As Double, lat2 As Double, lng1 As Double, lng2 As Double
    Public nrLat_SW As Double, nrLat_NE As Double, nrLng_SW As Double, nrLng_NE As Double
    Public nrY_SW As Double, nrY_NE As Double, nrX_SW As Double, nrX_NE As Double
    ''' <summary>
    ''' Zoom levels start at 0, 0, 1 and 1 in the order declared.
    ''' </summary>
    Public nowZoomLevel As Integer = 0, FullScaleLevel As Integer = 0, VectorLineLevel As Integer = 1, BedloadVectorLineLevel As Integer = 1
    Public CanvasDrawScale As Single
    ''' <summary>
    ''' Starts at -7.6 as a Double. cfg1.valHenkaku is a separate Single field, so setting one does
    ''' not change the other.
    ''' </summary>
    Public HenkakuHosei As Double = -7.6
    ''' <summary>
    ''' Integer margins starting at 2 here and at 10 on the next line.
    ''' </summary>
    Public ConterMarginYJikuTitle As Integer = 2
    Public ConterMarginYJiku As Integer = 10

    ''' <summary>
    ''' Passed as dwAspect to OleDraw; in the OLE DVASPECT enumeration, 1 is the content aspect.
    ''' </summary>
    Public Const DVASPECT_CONTENT = 1
    ''' <summary>
    ''' OleDraw is a Win32 call that draws the OLE object behind the IUnknown pointer pUnk onto the
    ''' device context hdcDraw, inside lprcBounds. The rectangle is passed ByRef, so it is
    ''' marshalled as a pointer. The returned Integer is an HRESULT, with 0 meaning success.
    ''' </summary>
    <DllImport("ole32.dll", EntryPoint:="OleDraw")>
    Public Function OleDraw(ByVal pUnk As IntPtr, ByVal dwAspect As Integer, ByVal hdcDraw As IntPtr, ByRef lprcBounds As Rectangle) As Integer
    End Function

    ' Milliseconds since the system started, as WinMM's timeGetTime gives them; WinMM.DLL is
    ' Windows-only, so the runtime's own millisecond count serves on every platform.
    Public Function timeGetTime() As Integer
        ' Environment.TickCount is a 32-bit count that wraps to a negative value after about 24.9
        ' days of uptime.
        Return Environment.TickCount
    End Function
    ''' <summary>
    ''' All three start at 0.
    ''' </summary>
    Public addHour As Integer, addminute As Integer, addsec As Integer
    Public lisenceck As Boolean = True
    ''' <summary>
    ''' Starts True, while cfg2.useBottomMasking starts False; they are separate fields, and nothing
    ''' here keeps them in step.
    ''' </summary>
    Public BottomMasking As Boolean = True
    ''' <summary>
    ''' Stays Nothing until some code allocates it, so indexing it before that raises
    ''' NullReferenceException.
    ''' </summary>
    Public abtdata As Double(,,)
    Public DVL_Heading As String = String.Empty
    ''' <summary>
    ''' Nothing until it is given an array, for example by ReDim; reading an element before then
    ''' fails.
    ''' </summary>
    Public fitGPSDateTime() As Date = Nothing

    ''' <summary>
    ''' The structure keeps no link between its flags. For example, selectBTRef and selectGPSRef can
    ''' both be True at once, so the code that sets them decides which combination holds.
    ''' </summary>
    Public Structure config1
        Public EXMode As String
        Public selectBTRef As Boolean
        Public selectGPSRef As Boolean
        Public selectNoneRef As Boolean
        Public selectVTGRef As Boolean
        Public selectEarthMode As Boolean
        Public selectShipMode As Boolean
        Public selectInstMode As Boolean
        Public BeamVelUsePitchRoll As Boolean
        Public convertEarthMode As Boolean
        Public useADCPCompass As Boolean
        Public useGNSSCompass As Boolean
        Public useHensa As Boolean
        Public useInnerCompass As Boolean
        ''' <summary>
        ''' valHenkaku is a Single, while the two HDT values below are Doubles, so mixing them in
        ''' arithmetic widens the Single to Double.
        ''' </summary>
        Public valHenkaku As Single
        Public valHDTOffset As Double
        Public valHDTMissAlignment As Double
        Public selectAutoMissAlignment As Boolean
        Public selectMisAlignmentAnyEns As Boolean
        Public selectAdditionalRotate As Boolean
        Public useBT2BeamAve As Boolean
        Public useBT4BeamAve As Boolean
        Public useBTVBeam As Boolean
        Public useDBT As Boolean
        Public useVADCPBeam As Boolean
        Public usePressureSensor As Boolean
        Public useFreshwater As Boolean
        Public useSeawater As Boolean
        Public BTRangeUseTiltPitch As Boolean
        Public ConvertBottomPosition As Boolean
        Public BTcase As Integer
        Public valGPSoffsetX As Double
        Public valGPSoffsetY As Double
        Public valGPSoffsetZ As Double
        Public valSensorDepth As Double
        Public valBottomDepth As Double
    End Structure

    ''' <summary>
    ''' Paired flags, such as Unit_cms with Unit_knot, UnitDepth_cm with UnitDepth_m, and
    ''' SensorDirection_Up with SensorDirection_Down, are independent Booleans. Nothing here stops
    ''' both members of a pair from being True or both False.
    ''' </summary>
    Public Structure config2
        Public valfilterMaxVel As Double
        Public valfilterPG4 As Integer
        Public valfilterCorri As Double
        Public valfilterErrorVel As Integer
        Public selectAve As Boolean
        Public AveBox As Boolean
        Public numDataAve As Integer
        Public AveMove As Boolean
        Public numAveMoveX As Integer
        Public numAveMoveY As Integer
        Public AveDistance As Boolean
        Public AverageDistancePitch As Single
        Public AveTime As Boolean
        ''' <summary>
        ''' Minutes and seconds are kept as two separate Integer fields rather than one combined
        ''' duration.
        ''' </summary>
        Public AveTimeMinValue As Integer
        Public AveTimeSecValue As Integer
        Public AveStartImmediately As Boolean
        Public AveEveryHourly As Boolean
        Public selectTrackLinearization As Boolean
        Public valManualDir As Single
        Public Unit_cms As Boolean
        Public Unit_knot As Boolean
        Public UnitDepth_cm As Boolean
        Public UnitDepth_m As Boolean
        Public useRangeInterpolate As Boolean
        Public useBTRangeInterpolate As Boolean
        Public BTHokanType As Integer
        Public RRRPLayerThickness As Integer
        Public useBottomMasking As Boolean
        Public useSideRobeCut As Boolean
        Public valSideLobeCut As Integer
        Public SensorDirection_Up As Boolean
        Public SensorDirection_Down As Boolean
    End Structure

    ''' <summary>
    ''' HBeamAngle is a whole number; it cannot hold fractions of a degree unit.
    ''' </summary>
    Public Structure config3
        Public CalcHADCP As Boolean
        Public HBeam2to1 As Boolean
        Public HBeam3to1 As Boolean
        Public HBeam2to3 As Boolean
        Public HBeam3to4 As Boolean
        Public HBeamAngle As Integer
        Public BeamSelectXPlusMinus As Boolean
    End Structure

    ''' <summary>
    ''' Every output switch here starts False, so a default config4 selects no output.
    ''' </summary>
    Public Structure config4
        Public selectBTdis As Boolean
        Public selectExternalGGAdis As Boolean
        Public selectExternalVTGdis As Boolean
        Public selectInternalGGAdis As Boolean
        Public Output_Bm1vel As Boolean
        Public Output_Bm2vel As Boolean
        Public Output_Bm3vel As Boolean
        Public Output_Bm4vel As Boolean
        Public OutputCOX As Boolean
        Public OutputCOY As Boolean
        Public OutputCOE As Boolean
        Public OutputCON As Boolean
        Public OutputCOZ As Boolean
        Public use4BeamforCOZ As Boolean
        Public use5thBeamforCOZ As Boolean
        Public TPCorrect5BforCOZ As Boolean
        Public OutputCOV As Boolean
        Public OutpuSW As Boolean
        Public Output_Mesh_Dir As Boolean
        Public SW_Type1 As Boolean
        Public SW_Type2 As Boolean
        Public SW_Type3 As Boolean
        Public SW_Type4 As Boolean
        Public SW_Type5 As Boolean
        Public SW_Type6 As Boolean
        ''' <summary>
        ''' A Double value held next to the SW_Type flags, separate from the Boolean SW_Type4.
        ''' </summary>
        Public valSW_Type4 As Double
        Public OutputErrVel As Boolean
        Public OutputCON_ABT As Boolean
        Public CON_ABT As Boolean
        Public Output_SW1 As Boolean
        Public Output_SW2 As Boolean
        Public Output_SW3 As Boolean
        Public Output_corBm1 As Boolean
        Public Output_corBm2 As Boolean
        Public Output_corBm3 As Boolean
        Public Output_corBm4 As Boolean
        Public Output_corBm5 As Boolean
        Public Output_corAve As Boolean
        Public OutputCOI As Boolean
        Public Output_coIBm1 As Boolean
        Public Output_coIBm2 As Boolean
        Public Output_coIBm3 As Boolean
        Public Output_coIBm4 As Boolean
        Public Output_coIBm5 As Boolean
        Public Output_coIAve As Boolean
        Public Output_PG1 As Boolean
        Public Output_PG2 As Boolean
        Public Output_PG3 As Boolean
        Public Output_PG4 As Boolean
        Public Output_PG1_4 As Boolean
        Public Output_TCOH As Boolean
    End Structure

    Public Structure config5
        Public OutputVec As Boolean
        Public OutputAvelayer As Boolean
        Public OutputMovingbed As Boolean
        Public OutputFlowAxis As Boolean
        Public OutputQuickSandAmount As Boolean
        Public OutputHorizon As Boolean
        Public valFlowAxis As Double
        Public valAverageParticleDiameter As Double
    End Structure

    ''' <summary>
    ''' geodeticReference and Kei are plain Integers, with no range check in the structure.
    ''' </summary>
    Public Structure config6
        Public Output_SensorStatus As Boolean
        Public Output_InternalSensor As Boolean
        Public Output_TrackingData As Boolean
        Public Output_PressureSensor As Boolean
        Public OutputXYZdata As Boolean
        Public output1_XYZ As Boolean
        Public output2_IRIC As Boolean
        Public output3_RectangularPlane As Boolean
        Public output4_idokeido As Boolean
        Public geodeticReference As Integer
        Public Kei As Integer
        Public latlog_do As Boolean
        Public latlog_dofun As Boolean
        Public latlog_dofunbyou As Boolean
        Public Zdata_depth As Boolean
        Public Zdata_TP As Boolean
        Public Output_XYZ_Bm1 As Boolean
        Public Output_XYZ_Bm2 As Boolean
        Public Output_XYZ_Bm3 As Boolean
        Public Output_XYZ_Bm4 As Boolean
        Public Output_XYZInterpolate As Boolean
        Public Output_XYZ_Bm5 As Boolean
        Public XYZkeishahosei As Boolean
    End Structure

    ''' <summary>
    ''' selectedEnsHead and selectedEnsLast are independent Integers; nothing here keeps the head at
    ''' or below the last.
    ''' </summary>
    Public Structure configMain
        Public FilePath As String
        Public selectedFileName As String
        Public outputSubtitle As String
        Public selectedEnsHead As Integer
        Public selectedEnsLast As Integer
        Public drawingBTtracking As Boolean
        Public drawingGPSGGAtracking As Boolean
        Public drawingBTGPScombo As Boolean
        Public drawingVector As Boolean
        Public drawingArrow As Boolean
        Public drawingAveAll As Boolean
        Public drawingGrid As Boolean
        Public BTReset As Boolean
        Public BedloadVel As Boolean
    End Structure

End Module
