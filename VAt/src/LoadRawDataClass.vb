''' <summary>
''' Stores, as public fields with no methods, the values decoded from an instrument raw file,
''' grouped by the record or message ID that prefixes each field name. Scalars carry explicit
''' starting values of 0, 0.0F, False or String.Empty, while every array starts as Nothing. A reader
''' must therefore test an array for Nothing before using data a file may not contain. Arrays range
''' from rank one to three, and because ReDim cannot change rank, code that fills them must keep the
''' declared shape.
''' </summary>
Public Class LoadRawDataClass
    '========================================================
    'Load data from ADCP Raw file

    'ＩＤ０００のデータ一覧============
    '・2023.2.15 IDxxxxのxxxx表記変更（４桁にする）
    '・ＩＤ００００
    Public ID0000_CPUver As Integer = 0
    Public ID0000_NumofBeam As Integer = 0
    Public ID0000_PingperEnsemble As Integer = 0
    Public ID0000_DepthCell As Integer = 0
    ''' <summary>
    ''' Unlike the other ID0000 fields, RiverRayDepthCell and Looking are Integer arrays and stay
    ''' Nothing until sized.
    ''' </summary>
    Public ID0000_RiverRayDepthCell As Integer() = Nothing
    Public ID0000_BlankAfterTransmit As Integer = 0
    Public ID0000_WMmode As Integer = 0
    Public ID0000_TP_msec As Integer = 0
    Public ID0000_EX As Integer = 0
    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so string members can be called on it before it
    ''' is filled.
    ''' </summary>
    Public ID0000_EXbit As String = String.Empty
    Public ID0000_EAHeadingAlign As Single = 0.0F
    Public ID0000_EBHenkaku As Single = 0.0F
    Public ID0000_Bin1Distance As Integer = 0
    Public ID0000_Serial As Integer = 0
    Public ID0000_XmitPulseLength As Integer = 0
    Public ID0000_Centry As Integer = 0
    Public ID0000_CellNumber As Integer = 0
    Public ID0000_Looking As Integer() = Nothing
    Public ID0000_WA As Integer = 0
    Public ID0000_WC As Integer = 0
    Public ID0000_WE As Integer = 0
    Public ID0000_BeamAngle As Integer = 0
    '・ＩＤ０８０
    Public ID0080_Heading As Single() = Nothing
    Public ID0080_Pitch As Single() = Nothing
    Public ID0080_Roll As Single() = Nothing
    Public ID0080_Temp As Single() = Nothing
    Public ID0080_Current As Single() = Nothing
    Public ID0080_Voltage As Single() = Nothing
    Public ID0080_Fugou_pogi As Integer = 0
    Public ID0080_Fugou_nega As Integer = 0
    Public ID0080_Pressure As Single() = Nothing
    ''' <summary>
    ''' Clock values are Date and ensemble numbers are Integer, while the other ID0080 arrays are
    ''' Single.
    ''' </summary>
    Public ID0080_ADCPclock As Date() = Nothing
    Public ID0080_EnsNum As Integer() = Nothing
    ''' <summary>
    ''' A single value, unlike the arrays around it in the same ID0080 group.
    ''' </summary>
    Public ID0080_DepthOfSensor As Single = 0.0F
    '・ID0100
    Public ID0100_Vel(,,) As Single = Nothing
    Public ID0200_Corri(,,) As Single = Nothing
    Public ID0300_EI(,,) As Single = Nothing
    Public ID0400_P_Good(,,) As Single = Nothing
    '・ID0600
    Public ID0600_BT_Range(,) As Single = Nothing
    Public ID0600_BT_Vel(,) As Single = Nothing
    '・ID4000
    Public ID4000_VADCP_Vrange() As Single = Nothing
    '・ID0102(Beam ave)
    Public ID0102_StreamWise(,,) As Single = Nothing
    '============================================
    'ID2000 (Reference layerをもとにした予備資料)
    'ＧGA
    Public ID2000_NavGGA_Lat() As Double = Nothing
    Public ID2000_NavGGA_Log() As Double = Nothing
    Public ID2000_ADCPNavTime() As Single = Nothing
    Public ID2000_NavAvrSpeed() As Single = Nothing

    '船底流向
    '船底流速
    Public ID2000_NavVel_N() As Single = Nothing
    Public ID2000_NavVel_E() As Single = Nothing

    '船首方向
    Public ID2000_NavHeading() As Single = Nothing
    Public ID2000_NavDMG() As Single = Nothing

    '=============================================
    'ID2100NMEA (Reference layerの予備資料)
    'ID2100 DBT(測深データ)
    Public ID2100_DBT() As Single = Nothing

    '・パルス対応（船底の5けた目でパルスGGAを管理）
    'GGA
    Public ID2101_GGA_Lat() As Double = Nothing
    Public ID2101_GGA_Lng() As Double = Nothing
    Public ID2101_GNSSTime() As Single = Nothing
    Public ID2101_GNSSquality() As Single = Nothing
    Public ID2101_Satellitenum() As Single = Nothing
    Public ID2101_Hightsea() As Single = Nothing
    Public ID2101_GPSgeoid() As Single = Nothing

    'VTG
    Public ID2102_VTGVel_N() As Single = Nothing
    Public ID2102_VTGVel_E() As Single = Nothing

    'heading
    Public ID2104_HDT() As Single = Nothing

    'Resulting from STD removal for Reference layer.
    Public ID0110_surVel(,,) As Single = Nothing
    Public ID0210_surCorri(,,) As Single = Nothing
    Public ID0310_surEI(,,) As Single = Nothing
    Public ID0410_surP_Good(,,) As Single = Nothing

    'VADCP専用データ

    '==============================================
    '・自動切り替えモードのフラグチェック
    Public ID4401_AutoMode As Boolean = False

    '垂直BT (Msg ID:0x4100)
    Public ID4100_VerticalBT_Range() As Single = Nothing 'ID4100の距離

    '内臓GNSS GGAデータ (Msg ID:4)
    Public MsgID4_InternalGGA_Lat() As Double = Nothing
    Public MsgID4_InternalGGA_Lng() As Double = Nothing
    Public MsgID4_Internal_GNSSTime() As Single = Nothing
    Public MsgID4_internal_GPSquality() As Single = Nothing
    Public MsgID4_internal_Satellitenum() As Single = Nothing
    Public MsgID4_internal_Hightsea() As Single = Nothing

    '内臓GNSS VTGデータ (Msg ID:5)(内臓GNSSで流速取得時)
    Public MsgID5_internal_VTGVel_N() As Single = Nothing
    Public MsgID5_internal_VTGVel_E() As Single = Nothing

    '外部GPS GGAデータ (Msg ID:104)
    Public MsgID104_GGA_Lat() As Double = Nothing
    Public MsgID104_GGA_Lng() As Double = Nothing
    Public MsgID104_GNSSTime() As Single = Nothing
    Public MsgID104_GNSSquality() As Single = Nothing
    Public MsgID104_Satellitenum() As Single = Nothing
    Public MsgID104_Hightsea() As Single = Nothing
    Public MsgID104_GPSgeoid() As Single = Nothing

    '外部GNSS VTGデータ (Msg ID:105)
    Public MsgID105_VTGVel_N() As Single = Nothing
    Public MsgID105_VTGVel_E() As Single = Nothing

    'Message ID:106
    Public MsgID106_DBT() As Single = Nothing

    'Message ID:107
    Public MsgID107_HDT() As Single = Nothing '船首方位

    '外部GPS　船底データ
    Public MsgID204_GGA_Lat() As Double = Nothing
    Public MsgID204_GGA_Lng() As Double = Nothing
    Public MsgID204_GNSSTime() As Single = Nothing
    Public MsgID204_GNSSquality() As Single = Nothing
    Public MsgID204_Satellitenum() As Single = Nothing
    Public MsgID204_Hightsea() As Single = Nothing
    Public MsgID204_GPSgeoid() As Single = Nothing

    'Sentinel Vのデータ高流速対応
    Public ID7000_boo_sentinelV As Boolean = False
    Public ID7000_SV_NumberCell As Integer = 0
    Public ID7000_SV_DepthCell As Integer = 0
    Public ID7000_SV_FirstCellRange As Integer = 0

    '0 = Mode-11
    '1 = Mode-12
    Public ID7000_SV_Vmode As Integer = 0


    ''' <summary>
    ''' These four are two-dimensional, one rank fewer than the ID0100 to ID0400 arrays.
    ''' </summary>
    Public ID0A00_SV_5thVel(,) As Single = Nothing 'Mode-11、-12使用時(無効セルと記録開始セルは除く)
    Public ID0B00_SV_5thCorri(,) As Single = Nothing 'Mode-11、-12使用時(無効セルと記録開始セルは除く)
    Public ID0C00_SV_5thEI(,) As Single = Nothing 'Mode-11、-12使用時(無効セルと記録開始セルは除く)
    Public ID0D00_SV_5thP_Good(,) As Single = Nothing 'Mode-11、-12使用時(無効セルと記録開始セルは除く)

    ''' <summary>
    ''' Having no initializer gives the same Nothing that the other fields set explicitly, and this
    ''' is the only two-dimensional Integer array here.
    ''' </summary>
    Public WQBackground(,) As Integer
End Class
