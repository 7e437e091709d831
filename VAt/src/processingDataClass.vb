''' <summary>
''' This is a working store for processed series. All fields are public and filled from outside, so
''' any array may still be Nothing. Scalars start at 0 even without an initializer, so the "= 0" on
''' calcVmax and calcEVmax adds nothing.
''' </summary>
Public Class processingDataClass
    ' 加工データ格納クラス

    ''' <summary>
    ''' Main Process Variables
    ''' </summary>
    ''' <remarks></remarks>
    ' Velocity, Corrilation,Echo, and PersentGood 関係のデータをセットする
    Public Velocity(,,) As Single '  要素数は Velocity(ens number, cell number, velocity vector)の三次元
    Public Corrilation(,,) As Single
    Public Echo(,,) As Single
    Public PersentGood(,,) As Single

    Public Vmax As Single
    Public E_Vmax As Single

    Public Max_ As Integer
    Public E_Max_ As Integer

    Public Data_Total As Integer
    Public E_Data_Total As Integer

    'Hindo:[x] x is velocity. the number of velocity in suspesion.
    Public Hindo_Max As Integer
    Public D_Hindo_Max As Integer
    Public E_Hindo_Max As Integer

    'Hindo:[x] x is velocity. the number of velocity in suspesion.
    Public Hindo() As Integer
    Public D_Hindo() As Integer
    Public PG4_Hindo(,) As Integer
    Public C_Hindo(,) As Integer
    Public E_Hindo() As Integer

    Public Vave As Single
    Public E_Vave As Single

    Public calcVmax As Single = 0
    Public calcEVmax As Single = 0

    'Standard Deviation
    Public STD As Single
    Public E_STD As Single

    'Degree of noise removal
    Public DegNoise_Max As Integer
    Public S_hold As Integer
    Public DegS_hold As Integer

    Public RyuukouAve As Single

    Public TotalData As Integer


    ' データ数
    Public Yuukou_data As Integer
    Public D_Yuukou_data As Integer

    Public Shori_Ens As Integer

    Public PG4 As Integer
    Public PG4_YuukouData As Integer
    Public PG4_N As Integer


    Public C_Yuukou_data As Integer
    Public C_N As Integer

    Public E_Yuukou_data As Integer
    Public E_N As Integer

    Public ErrorHold As Integer ' Counter for the number of data set that does not meet the Bottom track based coordinate.

    Public filter_corri As Integer

    Public ProgTime_sec() As Single
    ''' <summary>
    ''' Σ is a Unicode letter, so ΣTime and the other Σ-prefixed names are valid identifiers. A
    ''' search for the Latin spelling will not find them when renaming.
    ''' </summary>
    Public ΣTime() As Single

    ' 要素数は Velocity(ens number, cell number)の二次元******************
    Public Vel(,) As Single
    Public VelN(,) As Single
    Public VelE(,) As Single
    Public Ryukou(,) As Single
    Public VelZ(,) As Single '垂直流速の格納
    Public VelErr(,) As Single '誤差流速の格納

    'VAdcp 鉛直流速'
    Public VelW(,) As Single = Nothing '鉛直流速

    ' ↓リファレンスレイヤー用のデータを入れるのはここから 
    Public VelSW(,) As Single ' Steam-wise ave. Velocity
    Public VelSW2nd(,) As Single ' Steam-wise ave. Velocity
    '↑ここまで
    Public NVel(,) As Single '補正後の流速データの格納
    Public NVelErr(,) As Single '補正後の誤差流速データの格納
    Public WaterFlux(,) As Single '流量の格納

    '測線方向の対地船速
    Public calcBT_VelN() As Single '計算で求めたN成分の対地船速
    Public calcBT_VelE() As Single '計算で求めたE成分の対地船速

    Public Bin1Distance As Integer
    '船尾からBin1距離
    Public Bin1Distance2 As Integer
    '対地船速(コース方向)
    Public Kouseki_Dir As Single
    Public Vel_X(,) As Single '対地x平面成分流速
    Public Vel_Y(,) As Single '対地y平面成分流速
    Public HVel(,) As Single '合成流速成分
    Public HRyukou(,) As Single '各レイヤーでの流況

    'ビーム方向流速
    Public BeamZ(,) As Single 'z軸方向
    Public BeamErr(,) As Single

    Public BTBeamX() As Single
    Public BTBeamY() As Single
    Public BTBeamVel() As Single
    Public BTBeamRyukou() As Single

    Public BT_Range2(,) As Single
    Public BT_Ave() As Single   'BT_Aveの生データはBT_Ave_orgに格納する。
    Public BT_Ave_org() As Single
    Public BTE() As Single
    Public BTN() As Single
    Public ΣBTN() As Single
    Public ΣBTN_abs() As Single

    'データ加工
    Public tmpSteamWise1(,) As Single  '補正後の５層
    Public tmpSteamWise2(,) As Single  '補正後の５層
    Public tmpSteamWise3(,) As Single  '補正後の５層

    Public P_Good4(,) As Single
    '1次元=ens数、2次元目＝セル数

    Public BTVel(,) As Single

    Public CellSelected() As Integer '0/1でベクトルの採用を決定する

    Public Echo_Ave(,) As Single
    Public CellDepth(,) As Single
    Public CellRange() As Single

    Public Pressure() As Single

    'Temp
    Public BTDir1() As Single '測線方向（-180~180°)
    Public BTDir2() As Single '測線方向（-180~180°)
    Public BTDir3() As Single '進行方向（0~360°)
    Public BTDir3_org() As Single
    Public BTdis_N() As Single '１ｅｎｓで測線進行方向に沿った距離N成分
    Public BTdis_E() As Single '１ｅｎｓで測線進行方向に沿った距離E成分
    Public BTdis() As Single '１ｅｎｓで測線進行方向距離
    Public ΣBTdis_E() As Single
    Public ΣBTdis_N() As Single
    Public ΣBTdis() As Single '船を基準
    Public ΣBTdis_org() As Single '船を基準

    '流砂データ計算用に追加20111018
    Public BTdis_N_moving() As Single '１ｅｎｓで測線進行方向に沿った距離N成分
    Public BTdis_E_moving() As Single '１ｅｎｓで測線進行方向に沿った距離E成分
    Public BedLoadVel_N() As Single '流砂N成分
    Public BedLoadVel_E() As Single '流砂E成分
    Public BedLoadVel() As Single '流砂

    'sediview用の距離を格納する配列を追加2016/02/11
    Public ΣB1dis_N() As Double
    Public ΣB1dis_E() As Double
    Public ΣB2dis_N() As Double
    Public ΣB2dis_E() As Double
    Public ΣB3dis_N() As Double
    Public ΣB3dis_E() As Double
    Public ΣB4dis_N() As Double
    Public ΣB4dis_E() As Double
    Public ΣB5dis_N() As Double
    Public ΣB5dis_E() As Double
    Public ΣBcenter_N() As Double
    Public ΣBcenter_E() As Double

    '2017/07/24追加し開始
    Public B1point() As Double
    Public B2point() As Double
    Public B3point() As Double
    Public B4point() As Double
    Public B5point() As Double
    Public Bcenter() As Double
    '　　　　　　　終了

    'GGA 20110117 ここから
    Public GGADir1() As Single '測線方向（-180~180°)
    Public GGADir3() As Single '進行方向（0~360°)
    Public GGAdis_N() As Single '１ｅｎｓで測線進行方向に沿った距離N成分
    Public GGAdis_E() As Single '１ｅｎｓで測線進行方向に沿った距離E成分
    Public GGAdis() As Single '１ｅｎｓで測線進行方向距離
    Public ΣGGAdis_E() As Single
    Public ΣGGAdis_N() As Single
    Public ΣGGAdis() As Single '船を基準
    Public ΣGGAdis_org() As Single '船を基準
    Public ΣGGAdis_N_org() As Single '船を基準
    Public ΣGGAdis_E_org() As Single '船を基準
    Public GGADir3_org() As Single

    Public VTGDir1() As Single '測線方向（-180~180°)
    Public VTGDir3() As Single '進行方向（0~360°)
    Public VTGdis_N() As Single '１ｅｎｓで測線進行方向に沿った距離N成分
    Public VTGdis_E() As Single '１ｅｎｓで測線進行方向に沿った距離E成分
    Public VTGdis() As Single '１ｅｎｓで測線進行方向距離
    Public ΣVTGdis_E() As Single
    Public ΣVTGdis_N() As Single
    Public ΣVTGdis() As Single '船を基準
    Public ΣVTGdis_org() As Single '船を基準
    Public ΣVTGdis_N_org() As Single '船を基準
    Public ΣVTGdis_E_org() As Single '船を基準
    Public VTGDir3_org() As Single

    Public VTGLat() As Double
    Public VTGLog() As Double
    Public VTGVel(,) As Single

    '内蔵GPS用 ver0.78.53 2017.06.28
    '内臓GNSS用GPS変数追加  Ver.0.78.53以降で対応
    Public InGGADir1() As Single '測線方向（-180~180°)
    Public InGGAdis_N() As Single '１ｅｎｓで測線進行方向に沿った距離N成分
    Public InGGAdis_E() As Single '１ｅｎｓで測線進行方向に沿った距離E成分
    Public InGGAdis() As Single '１ｅｎｓで測線進行方向距離
    Public ΣInGGAdis_E() As Single
    Public ΣInGGAdis_N() As Single
    Public ΣInGGAdis() As Single '船を基準
    Public ΣInGGAdis_org() As Single '船を基準
    Public InGGADir3() As Single '進行方向（0~360°)
    Public InGGADir3_org() As Single

    ''' <summary>
    ''' Positions stay Double. Copying them into a Single loses the sub-metre part, about 0.4 m
    ''' steps near 35 degrees of latitude.
    ''' </summary>
    Public GgaLat() As Double
    Public GgaLog() As Double
    Public GgaTimeSec() As Single
    Public GgaProgTimeSec() As Single
    Public GgaHightSea() As Single
    Public GgaGeoid() As Single
    Public GgaVel(,) As Single

    Public BTLat() As Double
    Public BTLog() As Double

    '外部GPSの品質情報をまとめる
    Public GgaQuality() As Single
    Public GgaSatellitenum() As Single

    '内蔵GPS
    Public InternalGgaLat() As Double
    Public InternalGgaLog() As Double
    Public InternalGgaTimeSec() As Single
    Public InternalGgaProgTimeSec() As Single
    Public InternalGgaHightSea() As Single
    Public InternalGgaGeoid() As Single
    Public InternalGgaVel(,) As Single

    '内蔵GPS用
    Public InternalGgaQuality() As Single

    'move boat difference
    Public M_BTdis() As Single
    Public M_BTdis_N() As Single
    Public M_BTdis_E() As Single
    Public M_ΣBTdis() As Single
    Public M_ΣBTdis_N() As Single
    Public M_ΣBTdis_E() As Single
    Public M_ΣBTdis_org() As Single
    '========================================================

    Public DepthCell As Single = 0
    Public NumberCell As Integer = 0
    Public LookingFirst As Integer = 0
    Public ADCPClock As Date()
    Public WA As Integer = 0
    Public WC As Integer = 0
    Public WE As Integer = 0

    Public RealEns() As Integer

    Public BlankAfterTransmit As Integer = 0
    Public XmitPulseLength As Integer = 0


    'Temperature
    Public Temp() As Single

    'Depth of sensor
    Public DepthOfSensor As Single = 0

End Class
