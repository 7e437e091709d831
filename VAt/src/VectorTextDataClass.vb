''' <summary>
''' Holds, as public fields with no methods, one file name, three Integer settings and many arrays.
''' The name and settings start as String.Empty and 0, while the arrays stay Nothing until assigned.
''' </summary>
Public Class VectorTextDataClass
    'text = Vector.dat

    Public FileName As String = String.Empty
    Public CellNumber As Integer = 0
    Public OffsetX As Integer = 0
    Public OffsetY As Integer = 0
    Public ADCPClock() As Date
    Public ProgTime_sec() As Single
    Public Vel(,) As Single
    Public VelN(,) As Single
    Public VelE(,) As Single
    Public Ryukou(,) As Single
    Public VelZ(,) As Single

    Public BTdis_N() As Single
    Public BTdis_E() As Single
    Public ΣBTdis() As Single

    Public ΣBTdis_E() As Single
    Public ΣBTdis_N() As Single
    Public BT_Ave() As Single
    Public Pressure() As Single

    '流砂速度　2020/12/17
    Public BedLoadVel() As Single
    Public BedLoadVel_N() As Single
    Public BedLoadVel_E() As Single

    Public GGAdis_N() As Single
    Public GGAdis_E() As Single

    Public ΣGGAdis() As Single
    Public ΣGGAdis_E() As Single
    Public ΣGGAdis_N() As Single

    Public VTGdis_N() As Single
    Public VTGdis_E() As Single

    Public ΣVTGdis() As Single
    Public ΣVTGdis_E() As Single
    Public ΣVTGdis_N() As Single
    Public GgaLat() As Double
    Public GgaLog() As Double
    ''' <summary>
    ''' AbtData is the only three-dimensional array and, with GgaLat and GgaLog, one of three Double
    ''' arrays, while ABTave and ABTverticalAVE below are Single.
    ''' </summary>
    Public AbtData(,,) As Double

    'ABT_AVE
    Public ABTave(,) As Single
    Public ABTverticalAVE() As Single
    'Sediview
    Public CellDepth(,) As Single
    Public CellRange() As Single
End Class
