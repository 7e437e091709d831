''' <summary>
''' Holds program-wide state and fixed values as shared members: error codes, values that mark bad
''' measurements, angle factors, file-name tags, settings and log paths, loaded ensemble data,
''' content flags, drawing state, and the enums other classes switch on. The class has no methods.
''' Its fields are public and shared, so any class can read or change them, and values persist for
''' the whole process and are seen by every form. Initialisers run when the class is first used.
''' Many fields start as Nothing, 0 or False and must be set before they mean anything.
''' </summary>
Public Class Pblc
    ''' <summary>
    ''' Error codes rise in steps of 1000 from ERR_NONE, while ERR_SKIP and ERR_NOIMPL are negative,
    ''' so the sign alone separates them from the other results.
    ''' </summary>
    Public Const ERR_NONE = 0
    Public Const ERR_FIN = 1000
    Public Const ERR_SOUNDVEL = 2000
    Public Const ERR_ABW_SONAR = 3000
    Public Const ERR_COUNT_DB = 4000
    Public Const ERR_ABSS = 5000
    Public Const ERR_OUTPUT = 6000
    Public Const ERR_SKIP = -9999
    Public Const ERR_NOIMPL = -8888

    ''' <summary>
    ''' Value 8 is the Ctrl flag in a key-state bit mask; test it with And rather than equality when
    ''' other keys may be held at the same time.
    ''' </summary>
    Public Const KEYSTATE_CONTROL = 8
    ''' <summary>
    ''' Metres in one international nautical mile: 3704 m / 1852 = 2 nautical miles.
    ''' </summary>
    Public Const NUMBER_NAUTICAL_MILE = 1852

    ''' <summary>
    ''' Compared by equality, these values mark bad or missing pressure, velocity, bottom-tracking
    ''' or general data rather than a measurement.
    ''' </summary>
    Public Const NUMBER_BAD_PRESSURE_VALUE As Double = 0
    Public Const NUMBER_BAD_VELOCITY_VALUE As Double = -32768
    Public Const NUMBER_BAD_BOTTOMTRACKING_VALUE As Double = 9999
    Public Const NUMBER_ERROR_VALUE As Double = 9999
    ''' <summary>
    ''' Typed Single, so 999.9 is held only approximately; compare it against Single values, because
    ''' widened to Double it is no longer exactly 999.9.
    ''' </summary>
    Public Const NUMBER_ERROR_ERRORVELOCITY_VALUE As Single = 999.9

    ''' <summary>
    ''' NUMBER_HALF_ANGLE and NUMBER_MAX_ANGLE are the degrees of a half and a full turn; for
    ''' example, -30 + 360 = 330 gives the same direction.
    ''' </summary>
    Public Const NUMBER_SURFACE_MAX_LAYER_COUNT = 5
    Public Const NUMBER_HALF_ANGLE = 180
    Public Const NUMBER_MAX_ANGLE = 360
    ''' <summary>
    ''' ビーム数
    ''' </summary>
    Public Const NUMBER_MAX_BEAM_COUNT = 4

    ''' <summary>
    ''' 周波数
    ''' </summary>
    Public Const NUMBER_FREQUENCY_SV100 = 250, NUMBER_FREQUENCY_SV50 = 500, NUMBER_FREQUENCY_SV20 = 1000

    ''' <summary>
    ''' 地図の表示
    ''' </summary>
    Public Const NUMBER_MAX_MAP_WIDTH As Integer = 1028
    ''' <summary>
    ''' Together with the width above, these fix the largest map height, the four margins, the
    ''' legend box and the true-direction mark size; changing one changes every drawing that reads
    ''' it.
    ''' </summary>
    Public Const NUMBER_MAX_MAP_HEIGHT As Integer = 828
    Public Const NUMBER_CONTER_MARGIN_TOP As Integer = 30
    Public Const NUMBER_CONTER_MARGIN_LEFT As Integer = 75
    Public Const NUMBER_CONTER_MARGIN_RIGHT As Integer = 55
    Public Const NUMBER_CONTER_MARGIN_BOTTOM As Integer = 50
    Public Const NUMBER_LEGEND_SIZE_WIDTH As Integer = 281
    Public Const NUMBER_LEGEND_SIZE_HEIGHT As Integer = 28
    Public Const NUMBER_TRUEDIRECTION_SIZE As Single = 25

    ''' <summary>
    ''' データ数
    ''' </summary>
    Public Shared ABTave(,) As Single
    ''' <summary>
    ''' Like ABTave above, these arrays have no bounds here and are Nothing until allocated, so
    ''' readers must run after they are sized.
    ''' </summary>
    Public Shared ABTverticalAVE() As Single
    Public Shared RRNumberCells() As Integer
    Public Shared SurfaceNumberCells() As Integer
    Public Shared HeaveHosei() As Single
    ''' <summary>
    ''' 角度
    ''' </summary>
    Public Const DEGREE As Double = 180 / Math.PI        '' 57.2957 度/ラジアン
    ''' <summary>
    ''' Multiply degrees by RADIAN to get radians, and radians by DEGREE to get degrees; for
    ''' example, 90 * RADIAN = Math.PI / 2.
    ''' </summary>
    Public Const RADIAN As Double = Math.PI / 180        '' 0.01745 ラジアン/度

    ''' <summary>
    ''' PICファイル名 ID
    ''' </summary>
    Public Const TEXT_FILETYPE_PIC_CONTE_N = "TcoN"
    ''' <summary>
    ''' Short tags that tell picture kinds apart in file names; they must stay distinct, or two
    ''' kinds could not be told apart by name.
    ''' </summary>
    Public Const TEXT_FILETYPE_PIC_CONTE_E = "TcoE"
    Public Const TEXT_FILETYPE_PIC_CONTE_MAG = "TcoV"
    Public Const TEXT_FILETYPE_PIC_CONTE_SW = "TSW"
    Public Const TEXT_FILETYPE_PIC_CONTE_VERTICAL = "TcoZ"
    Public Const TEXT_FILETYPE_PIC_CONTE_ERR = "TErr"
    Public Const TEXT_FILETYPE_PIC_CONTE_PG = "TPG"
    Public Const TEXT_FILETYPE_PIC_CONTE_COR = "Tcor"
    Public Const TEXT_FILETYPE_PIC_CONTE_EI = "TcoI"
    Public Const TEXT_FILETYPE_PIC_CONTE_ABT = "TABT"
    Public Const TEXT_FILETYPE_PIC_CONTE_ABTCAL = "ABTcal"
    Public Const TEXT_FILETYPE_PIC_CONTE_FLUX = "TFLUX"
    Public Const TEXT_FILETYPE_PIC_CONTE_FLUXFloat = "TFLUXFloat"
    Public Const TEXT_FILETYPE_PIC_TRACKVECTOR = "VecT"
    Public Const TEXT_FILETYPE_PIC_TIMESERIESVECTOR = "VecD"

    Public Const TEXT_MountDIRECTION_UP = "Up"
    Public Const TEXT_DIRECTION_DOWN = "Down"

    '' 抽出済みEnsembleデータ
    Public Shared EnsIndexList As List(Of PD0decord.Index) = Nothing
    ''' <summary>
    ''' Both lists start as Nothing, and readers must handle that before any data is extracted.
    ''' </summary>
    Public Shared EnsDataList As List(Of PD0decord.Ensemble) = Nothing
    '' Ensemble数
    Public Shared TotalEnsNum As Integer = 0
    '' 平均をとらないEnsemble数
    Public Shared TotalEnsNumNoAve As Integer = 0
    '' 描画するデータの開始・終了数
    Public Shared DrawStartEns As Integer = 0
    ''' <summary>
    ''' Start and end form a pair for the ensemble range being drawn; the flux pair below is kept
    ''' separately and can differ.
    ''' </summary>
    Public Shared DrawEndEns As Integer = 0
    '' 描画するデータの開始・終了数(流量用)
    Public Shared DrawFluxStartEns As Integer = 0
    Public Shared DrawFluxEndEns As Integer = 0
    '' 読み込むEnsembleの範囲（再計算のたびに 0 に戻す）
    Public Shared LowerLoadIndex As Integer = 0
    Public Shared UpperLoadIndex As Integer = 0
    '' 流向点描画情報
    Public Shared TrackVectorLocationInfoList As List(Of TrackVectorLocationInfoClass) = New List(Of TrackVectorLocationInfoClass)

    ''' <summary>
    ''' 時系列流速ベクトルの描画情報を格納している変数
    ''' </summary>
    Public Shared TSVectorLocationInfoLists As List(Of VectorLocationInfoClass) = New List(Of VectorLocationInfoClass)

    ''' <summary>
    ''' 分布図の描画情報を格納している変数
    ''' </summary>
    Public Shared ConterLocationInfoLists() As List(Of ConterLocationInfoClass) = Enumerable.Range(0, 12).Select(Function(i) New List(Of ConterLocationInfoClass)).ToArray()
    ''' <summary>
    ''' Unlike ConterLocationInfoLists above, which Enumerable.Range(0, 12).Select builds as 12
    ''' distinct empty lists for indexes 0 to 11, this list starts as Nothing.
    ''' </summary>
    Public Shared VGraphLocationInfoLists As List(Of VectorLocationInfoClass)

    ''' <summary>
    ''' 各パス
    ''' </summary>
    Public Shared AppFPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Contoso Survey\VisualADCPtools"
    ''' <summary>
    ''' AppFPath lies under the all-users application data folder and ProgramFPath under the 32-bit
    ''' Program Files folder. Every settings file, the log folder and the legend folders below are
    ''' built from AppFPath, so changing it moves them all.
    ''' </summary>
    Public Shared ProgramFPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Contoso Survey\VAt"
    Public Shared InfMainFormPath As String = IO.Path.Combine(AppFPath, "MainForm.json")
    Public Shared InfInitialSettingsFormPath As String = IO.Path.Combine(AppFPath, "InitialSettingsForm.json")
    Public Shared InfAbtFormPath As String = IO.Path.Combine(AppFPath, "configABT.json")
    Public Shared InfConterFormPath As String = IO.Path.Combine(AppFPath, "configConterDraw.json")
    Public Shared InfTrackVectorFormPath As String = IO.Path.Combine(AppFPath, "configVectorDraw.json")
    Public Shared InfTsVectorFormPath As String = IO.Path.Combine(AppFPath, "DrawTsVector.json")
    Public Shared InfDischargeFormPath As String = IO.Path.Combine(AppFPath, "configDischarge.json")
    Public Shared InfPictureOutputFormPath As String = IO.Path.Combine(AppFPath, "PicOutputForm.json")
    Public Shared LogFolderPath As String = IO.Path.Combine(AppFPath, "log")
    ''' <summary>
    ''' The relative part contains a backslash, so each of these folders is two levels below
    ''' AppFPath.
    ''' </summary>
    Public Shared ConterColorFolderPath As String = IO.Path.Combine(AppFPath, "凡例\Contor")
    Public Shared VectorColorFolderPath As String = IO.Path.Combine(AppFPath, "凡例\Vector")
    ''' <summary>
    ''' 読み込んだファイルパス
    ''' </summary>
    Public Shared LoadFilePath As String = String.Empty

    ''' <summary>
    ''' TrackVectorの背景画像
    ''' </summary>
    Public Shared TrackVectorBackImage As Image = Nothing

    ''' <summary>
    ''' メインの設定ファイル情報格納
    ''' </summary>
    Public Shared MainFormInfo As MainFormInfoClass = Nothing

    ''' <summary>
    ''' 初期概略ファイル情報格納
    ''' </summary>
    Public Shared InitialSettingsFormInfo As InitialSettingsFormInfoClass = Nothing

    ''' <summary>
    ''' ABT編集用ファイル情報格納
    ''' </summary>
    Public Shared AbtFormInfo As AbtFormInfoClass = New AbtFormInfoClass

    ''' <summary>
    ''' 時系列流速ベクトル処理用ファイル情報格納
    ''' </summary>
    Public Shared TsVectorFormInfo As TsVectorFormInfoClass = Nothing
    ''' <summary>
    ''' 分布図処理用ファイル情報格納
    ''' </summary>
    Public Shared ConterInfo As ConterPictureInfoClass = Nothing
    ''' <summary>
    ''' 流向点処理用ファイル情報格納
    ''' </summary>
    Public Shared TrackVectorInfo As TrackVectorPictureInfoClass = Nothing
    ''' <summary>
    ''' 流量画面用ファイル情報格納
    ''' </summary>
    Public Shared DischargeFormInfo As DischargeFormInfoClass = Nothing

    ''' <summary>
    ''' 流向点用背景画像情報
    ''' </summary>
    Public Shared TrackVectorBackImageInfo As TrackVectorBackImageInfoClass = Nothing
    Public Shared TrackLineInfoList As List(Of TrackLineInfoClass) = Nothing

    ''' <summary>
    ''' Loaded, processed and averaged data start as Nothing; ADCPType, AdcpFreq and BeamMode start
    ''' at 0.
    ''' </summary>
    Public Shared RawData As LoadRawDataClass = Nothing
    Public Shared finalData As processingDataClass = Nothing
    Public Shared AverageData As AverageDataClass = Nothing
    Public Shared ADCPType As Integer = 0
    Public Shared IsSVBeam As Boolean = False
    Public Shared BeamMode As PD0decord.Block0000_FixedReader.Enum_EXCoordinates = 0
    Public Shared AdcpFreq As Integer = 0
    Public Shared HasSurfaceData As Boolean = False
    Public Shared HasPersentGoodData As Boolean = False
    Public Shared BinFPath As String = String.Empty
    ''' <summary>
    ''' These content flags all start False, so before anything sets them every feature reads as
    ''' absent.
    ''' </summary>
    Public Shared HasGPSWr2GGAData As Boolean = False
    Public Shared HasGGAData As Boolean = False
    Public Shared HasExternalGGAData As Boolean = False
    Public Shared HasInternalGGAData As Boolean = False
    Public Shared HasAnyVTGData As Boolean = False
    Public Shared HasWrVTGData As Boolean = False
    Public Shared HasWHVTGData As Boolean = False
    Public Shared HasDBTData As Boolean = False
    Public Shared HasHDTData As Boolean = False
    Public Shared HasGGAsomething As Boolean = False ' GGAそのものか値があればTrue
    Public Shared HasBottomTrackData As Boolean = False
    Public Shared HasVmDasData As Boolean = False
    Public Shared HasWqBackgroundData As Boolean = False
    Public Shared HasVerticalBeamRangeData As Boolean = False
    Public Shared IsAutoMode As Boolean = False

    ''' <summary>
    ''' 専用ビューアを使っているか（親水と極浅ビューア）
    ''' </summary>
    Public Shared IsRiverRayData As Boolean = False
    ''' <summary>
    ''' Machine and mode flags also start False, giving the plain data path until one is set.
    ''' </summary>
    Public Shared IsDVL As Boolean = False
    Public Shared IsRiverProData As Boolean = False
    Public Shared IsPressureSensorUse As Boolean = False
    Public Shared IsVADCPUse As Boolean = False
    Public Shared HasStreamWise As Boolean = False '20190715 stream wise bug
    ''' <summary>
    ''' ワークステーションで観測された ObservationDataType=0：固定観測 =1:追跡,RiverRayの設定ファイルには記録されていない
    ''' </summary>
    Public Shared ObservationDataType As Integer = 0
    ''' <summary>
    ''' 別設定を使用するか 20150716 LongTerm時に OneBurst時と同じ処理をする場合にtrueにする。
    ''' プロパティは比較的長期間データ収集可能
    ''' </summary>
    Public Shared IsAtherSettingsUse As Boolean = False

    ''' <summary>
    ''' Starts False; nothing in this class sets it.
    ''' </summary>
    Public Shared IsOverFileSize As Boolean = False

    ''' <summary>
    ''' 20220928
    ''' </summary>
    Public Shared IsTeiten As Boolean = False
    ''' <summary>
    ''' データ保存の仕方
    ''' </summary>
    Public Enum OutputPictureType As Integer
        ''' <summary>
        ''' Explicit numbers 0 to 14, one per picture kind, so a new kind needs the next free
        ''' number, 15, to keep existing ids unchanged.
        ''' </summary>
        ConteN = 0
        ConteE = 1
        ConteMag = 2
        ConteSW = 3
        ConteVertical = 4
        ConteErr = 5
        ContePg = 6
        ConteCor = 7
        ConteEI = 8
        ConteAbt = 9
        ConteFlux = 10
        TrackVector = 11
        TimeseriesVector = 12
        ConteFluxFloat = 13
        ABTcal = 14
    End Enum

    ''' <summary>
    ''' Mucko:h64(1)=2 下向き:00 Yuko:h64(1)=1 上向き:64
    ''' </summary>
    Public Enum YukoMuko As Integer
        ''' <summary>
        ''' Implicit numbering makes Muko 0 and Yuko 1.
        ''' </summary>
        Muko
        Yuko
    End Enum

#Region "処理タイプ ID"
    Public Enum ObservationType As Integer
        ''' <summary>
        ''' Implicit numbering gives Tracking 0 and FixedPoint 1.
        ''' </summary>
        Tracking = 0
        FixedPoint
    End Enum

    Public Enum SelectAbtMultiCal As Integer
        ''' <summary>
        ''' Numbering starts at 1, so CAL2 is 2 and CAL3 is 3; subtract 1 for a zero-based index.
        ''' </summary>
        CAL1 = 1
        CAL2
        CAL3
    End Enum
#End Region

    ''' <summary>Sensor帆向きID</summary>
    Public Enum SensorMuki
        ''' <summary>
        ''' UP is 1 and DOWN 2; 0 is not a member.
        ''' </summary>
        UP = 1
        DOWN
    End Enum

#Region "表示設定"
    'ConterPictureFormで使用　今は未使用2018/01/30
    'ConterPictureOutputPictureForm で使用
    Public Enum FileInputTabType As Integer
        ''' <summary>
        ''' Implicit numbering 0 to 4 follows declaration order, so inserting a member renumbers
        ''' every member after it.
        ''' </summary>
        FileList
        Settings
        Analysis
        Unit
        HAdcp
    End Enum

    'FileInputの中で使用
    Public Enum FileListColumnType As Integer
        ''' <summary>
        ''' Explicit 0 to 4, one per file list column.
        ''' </summary>
        BatchUse = 0
        FileName = 1
        FileSize = 2
        FileMode = 3
        FolderPath = 4
    End Enum

    '今は未使用2018/01/30
    'ConterPictureOutputPictureForm で使用
    Public Enum FileOutputTabType As Integer
        FileInfo
        MeshData
        VectorData
        SensorInfo
    End Enum

    Public Enum PointColorDataType As Integer
        PointCloud_Mono
        PointCloud_Beam
        PointCloud_Depth
    End Enum

    Public Enum StartupActionType As Integer
        Reset
        PreviewExitSettings
    End Enum

    Public Enum MapDrawStyleType As Integer
        ''' <summary>
        ''' The implicit values 0 to 6 equal the literal numbers GoogleMapDrawForm compares
        ''' MapDrawMarkType with (1 squares through 6 plain polylines, 0 none), so reordering these
        ''' members would break that form's dispatch.
        ''' </summary>
        None
        Square
        Circle
        SolidLineWithMark
        SolidLine
        ManualWithMark
        Manual
    End Enum

    Public Enum KmlVectorDataType As Integer
        Velocity
        Bedload
    End Enum

    ''' <summary>流向点タブID</summary>
    Public Enum TrackVectorSettingsTabType As Integer
        ''' <summary>
        ''' VectorColor is set to 0 and the rest follow as 1 to 4.
        ''' </summary>
        VectorColor = 0
        BedVectorColor
        TrackColorABT
        TrackColorPoint
        AnyTrackColor
    End Enum

    ''' <summary>航行データの記録間隔</summary>
    Public Enum TrackDrawType As Integer
        ''' <summary>
        ''' BT 0, GGA 1, VTG 2; TrackPriorityType below gives its BT and GGA the same values.
        ''' </summary>
        BT = 0
        GGA
        VTG
    End Enum

    ''' <summary>座標変換データの優先順</summary>
    Public Enum TrackPriorityType As Integer
        BT = 0
        GGA
    End Enum

    ''' <summary>データの出力形式</summary>
    Public Enum LatLogFormat As Integer
        ''' <summary>
        ''' Decimal is bracketed because it is a Visual Basic keyword; numbering starts at 1, so 0
        ''' is not a valid format.
        ''' </summary>
        [Decimal] = 1
        Irregular60Digit
        DegreesSeconds
    End Enum

    Public Enum LatitudeLongitudeType As Integer
        ''' <summary>
        ''' Both this enum and EastNorthType start at 1, leaving 0 outside every member.
        ''' </summary>
        Latitude = 1
        Longitude
    End Enum

    Public Enum EastNorthType As Integer
        East = 1
        North
    End Enum

    ''' <summary>マシンタイプ</summary>
    Public Enum MachineType As Integer
        ''' <summary>
        ''' Normal 0, then RiverRay 1, RiverPro 2, DVL 3.
        ''' </summary>
        Normal = 0
        RiverRay
        RiverPro
        DVL
    End Enum

    Public Enum AbtTabType As Integer
        Detail = 0
        Multi
        Series
    End Enum

    Public Enum OutputFileExtentionType As Integer
        ''' <summary>
        ''' BMP 1, PNG 2, JPG 3; 0 is not a member.
        ''' </summary>
        BMP = 1
        PNG
        JPG
    End Enum

    Public Enum AbtSeriesCal As Integer
        ''' <summary>
        ''' Starts at 1 like SelectAbtMultiCal, so Series_3 is 3.
        ''' </summary>
        Series_1 = 1
        Series_2
        Series_3
    End Enum

    Public Enum VectorDataType As Integer
        ''' <summary>
        ''' Both vector enums start at 0 with implicit numbering after it.
        ''' </summary>
        FlowVelocity = 0
        Vertical
        SW
        Flow2nd
    End Enum

    Public Enum VectorColorDataType As Integer
        Velocity = 0
        N
        E
        AbtFlux
    End Enum

    ''' <summary>
    ''' The list starts as Nothing; index 0 is only meaningful once the list has items.
    ''' </summary>
    Public Shared VectorTextDataList As List(Of VectorTextDataClass) = Nothing
    Public Shared VectorTextSelectIndex As Integer = 0
    Public Shared MagneticWkValue As Single = 0

    ''' <summary>
    ''' Nullable points: Nothing means not set, so check HasValue before reading Value; the shore
    ''' and cross points below follow the same rule.
    ''' </summary>
    Public Shared TrackStartPoint As Point? = Nothing
    Public Shared TrackEndPoint As Point? = Nothing

    ''' <summary>
    ''' 標準岸線開始座標（マウス押下）
    ''' </summary>
    Public Shared LeftShoreStartPoint As Point? = Nothing
    ''' <summary>
    ''' 標準岸線終了座標（マウスアップ）
    ''' </summary>
    Public Shared LeftShoreEndPoint As Point? = Nothing
    ''' <summary>
    ''' 対岸岸線開始座標（マウス押下）
    ''' </summary>
    Public Shared RightShoreStartPoint As Point? = Nothing
    ''' <summary>
    ''' 対岸岸線終了座標（マウスアップ）
    ''' </summary>
    Public Shared RightShoreEndPoint As Point? = Nothing
    ''' <summary>
    ''' 岸辺手動設定開始しているか？
    ''' </summary>
    Public Shared IsLeftShoreStarted As Boolean = False
    ''' <summary>
    ''' 検測線（左岸）開始座標（マウス押下）
    ''' </summary>
    Public Shared LeftCrossStartPoint As Point? = Nothing
    Public Shared LeftCrossEndPoint As Point? = Nothing
    ''' <summary>
    ''' 検測線（右岸）開始座標（マウス押下）
    ''' </summary>
    Public Shared RightCrossStartPoint As Point? = Nothing
    Public Shared RightCrossEndPoint As Point? = Nothing
    ''' <summary>
    ''' Flags and distances start at False and 0; a ratio of the current canvas distance to the
    ''' full-scale one has no value until the full-scale fields are set.
    ''' </summary>
    Public Shared IsChangeReference As Boolean = False
    Public Shared IsCalculatedWaterFlux As Boolean = False
    Public Shared FullScaleDistanceX As Double = 0
    Public Shared FullScaleDistanceY As Double = 0
    Public Shared nowCanvasDistanceX As Double = 0
    Public Shared nowCanvasDistanceY As Double = 0
    ''' <summary>
    ''' ReadOnly rather than Const, because Visual Basic constants cannot be of type Color; the
    ''' colors are fixed when the class initialises.
    ''' </summary>
    Public Shared ReadOnly COLOR_START_ENSEMBLE As Color = Color.Orange
    Public Shared ReadOnly COLOR_END_ENSEMBLE As Color = Color.Red
    Public Shared ReadOnly COLOR_RULER_LINE As Color = Color.Yellow
    Public Shared ReadOnly COLOR_LEFT_SHORE_LINE As Color = Color.Cyan
    Public Shared ReadOnly COLOR_RIGHT_SHORE_LINE As Color = Color.Purple
    Public Shared ReadOnly COLOR_SHORE_SUPPORT_LINE As Color = Color.Gold
    Public Shared ReadOnly COLOR_FOLDERINFO_BINARY As Color = Color.FromArgb(192, 255, 255)
    Public Shared ReadOnly COLOR_FOLDERINFO_TEXT As Color = Color.FromArgb(255, 192, 192)
#End Region

    'サブフォルダ内も処理するを選んだときにファイルパスが格納される変数 20131101
    Public Shared OutputPicturePathList As List(Of String) = Nothing
    ''' <summary>
    ''' Starts empty, like LoadFilePath.
    ''' </summary>
    Public Shared BatchLogFilePath As String = String.Empty

    Public Shared IsChangeHADCP As Boolean = False


    ''' <summary>
    ''' 分布図を作るときに使用
    ''' </summary>
    Public Shared IsOtherConterDraw As Boolean = False


    ''' <summary>
    ''' Bi_FileName has no initialiser and so starts as Nothing, unlike StartBank, which starts as
    ''' an empty string.
    ''' </summary>
    Public Shared Bi_FileName As String

    Public Shared StartBank As String = ""

    Public Shared TextModeStyle As Integer = 0

    Public Enum SurfaceComplementType As Integer
        ''' <summary>
        ''' Const is bracketed because it is a keyword; this enum and BottomComplementType both run
        ''' from 0 to 2.
        ''' </summary>
        [Const] = 0
        ThreePoint
        Power
    End Enum

    Public Enum BottomComplementType As Integer
        [Const] = 0
        Linear
        Power
    End Enum

    Public Enum LRShoreComplementType As Integer
        ''' <summary>
        ''' Triangle 0, Rectangle 1, NaturalForm 2.
        ''' </summary>
        Triangle = 0
        Rectangle
        NaturalForm
    End Enum

    Public Enum LRShoreComplementDistanceType As Integer
        ''' <summary>
        ''' Starts at 1, so ShoreLine is 2 and ShorePoint 3.
        ''' </summary>
        UserSettings = 1
        ShoreLine
        ShorePoint
    End Enum

    ''' <summary>
    ''' Busy flags start False.
    ''' </summary>
    Public Shared IsMainWorking As Boolean = False
    Public Shared IsOtherMainWorking As Boolean = False
    Public Shared IsDataWorking As Boolean = False

    ''' <summary>
    ''' 変換をかけて表示するかどうかを決めるフラグ
    ''' </summary>
    Public Shared Culture_EN As Boolean = False

    Public Enum FormReSizeType As Integer
        Resize '表示中
        ResizeNormal '表示中（一時的に導入 Multithread用）
        ResizeEnd '表示してない
    End Enum

    ''' <summary>
    ''' Both resize states start as Resize.
    ''' </summary>
    Public Shared IsResize_MainForm As FormReSizeType = FormReSizeType.Resize

    Public Shared IsResize_DrawTSVector As FormReSizeType = FormReSizeType.Resize


    ''' <summary>
    ''' 20221110
    ''' </summary>
    Public Shared My_Turbidityfile(6) As String
    ''' <summary>
    ''' 最大処理時間（全体）
    ''' </summary>
    Public Shared TurbDataMax As Integer = 0
    ''' <summary>
    ''' 最大処理時間（個々の流向ベクトル）
    ''' </summary>
    Public Shared TurbDataMaxTs As Integer = 0


    ''' <summary>
    ''' 20230116
    ''' </summary>
    Public Enum TurbidityFileType As Integer
        ''' <summary>
        ''' Seven members numbered 0 to 6, the same count as the elements of My_Turbidityfile(6),
        ''' whose upper bound of 6 gives indexes 0 to 6.
        ''' </summary>
        Detail
        Multi_1
        Multi_2
        Multi_3
        Series_1
        Series_2
        Series_3
    End Enum

    Public Enum ConterTabType As Integer
        ''' <summary>
        ''' North is set to 0 and the rest follow implicitly, giving FLUXFloat 12.
        ''' </summary>
        North = 0
        East
        Velocity
        Axis
        Vertical
        ErrorVelocity
        PercentGood
        Correlation
        Echo
        ABT
        FLUX
        Other
        FLUXFloat
    End Enum
    ''' <summary>
    ''' Selected tabs are stored as plain Integer; for example, ConterTabType.ABT corresponds to 9.
    ''' </summary>
    Public Shared SelectConterTabType As Integer = 0
    Public Shared SelectAbtConfigTab As Integer = 0


    ''' <summary>
    ''' PictureOutputFormの設定値
    ''' </summary>
    Public Shared GoogleMapPictureInfo As GoogleMapPictureInfoClass = New GoogleMapPictureInfoClass
    ''' <summary>
    ''' Both this and GoogleMapPictureInfo above are created when the class first initialises, not
    ''' left as Nothing. GoogleMapDrawForm keeps its shape lists and overlay bitmap in
    ''' GoogleMapPictureInfo, so they outlive any one instance of that form.
    ''' </summary>
    Public Shared PictureOutputInfo As PictureOutputInfoClass = New PictureOutputInfoClass


    ''' <summary>
    ''' 流向点ベクトルの描画終了
    ''' </summary>
    Public Shared AverageDirection As Double = 0

End Class
