''' <summary>
''' Serves as a plain container of public arrays and counters with no methods, so every array stays
''' Nothing until another part of the program sizes and fills it. Most arrays are two-dimensional
''' Single grids, Corri, PersentGood, Echo and ABT are three-dimensional, and the Σ-prefixed arrays
''' are one-dimensional. Nothing here keeps array lengths and the counters in step, so code that
''' writes one must update the others.
''' </summary>
Public Class AverageDataClass

    Public Vel(,) As Single
    Public Ryuukou(,) As Single

    Public VelE(,) As Single
    Public VelN(,) As Single
    Public VelErr(,) As Single
    'VAdcp 鉛直流速
    Public VelW(,) As Single '鉛直流速
    Public VelZ(,) As Single

    ' ↓リファレンスレイヤー用のデータの格納
    Public VelSW(,) As Single
    Public VelSW2nd(,) As Single
    '↑ここまで

    Public Corri(,,) As Single
    Public PersentGood(,,) As Single

    Public ΣBTdis() As Single
    Public ΣBTdis_E() As Single
    Public ΣBTdis_N() As Single
    Public ΣBTdis_N_moving() As Single
    Public ΣBTdis_E_moving() As Single

    Public ΣGGAdis() As Single
    Public ΣGGAdis_E() As Single
    Public ΣGGAdis_N() As Single
    Public ΣVTGdis() As Single
    Public ΣVTGdis_E() As Single
    Public ΣVTGdis_N() As Single

    '内蔵GPS対応
    Public ΣInGGAdis() As Single
    Public ΣInGGAdis_E() As Single
    Public ΣInGGAdis_N() As Single

    Public tmpSteamWise1(,) As Single '補正後の５層
    Public tmpSteamWise2(,) As Single '補正後の５層
    Public tmpSteamWise3(,) As Single '補正後の５層
    Public WaterFlux(,) As Single

    Public P_Good4(,) As Single
    Public Echo(,,) As Single
    Public ProgTime_sec() As Single
    Public ADCPClock() As Date

    Public CellDepth(,) As Single
    Public Pressure() As Single

    Public BT_Ave() As Single
    Public CellRange() As Single

    ''' <summary>
    ''' Declared Double rather than Single, so these keep about 15 significant digits instead of
    ''' about 7.
    ''' </summary>
    Public GgaLat() As Double
    Public GgaLog() As Double
    Public GgaQuality() As Single
    Public ABT(,,) As Double 'ABT = Acoustic Backscatter

    ''' <summary>
    ''' Has no initializer but, as an Integer field, still starts at 0 like the counters below it.
    ''' </summary>
    Public reTotalEnsNum As Integer ' ABT空配列解消のため追加
    Public BTTotalEnsNum As Integer = 0

    Public GGATotalEnsNum As Integer = 0
    Public InGGATotalEnsNum As Integer = 0
    Public VTGTotalEnsNum As Integer = 0

    Public BedloadVel_E() As Single
    Public BedloadVel_N() As Single
    Public BedloadVel() As Single

    Public BaseEns() As Integer
End Class
