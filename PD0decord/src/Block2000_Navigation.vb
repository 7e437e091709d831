''' <summary>
''' データブロックID0x2000NavigationParameterのクラス
''' </summary>
''' <remarks></remarks>
Public Class Block2000_Navigation
    Inherits BlockBase

#Region "内部変数・定数・ストラクチャー"

    ''' <summary>
    ''' Stride for per-beam 16-bit fields; WriteErr steps through four such words.
    ''' </summary>
    Private ReadOnly BEAM_BYTES As Integer = 2			  '1ビーム分のデータ長
    ''' <summary>
    ''' Stride for per-beam 1-byte fields.
    ''' </summary>
    Private ReadOnly BEAM_BYTES_ADD As Integer = 1        'deltaErrorVelocityなど追加ビットの長さ

    ''' <summary>
    ''' Written by WriteErr as the error marker; as a Short it is -32768.
    ''' </summary>
    Public ReadOnly BAD As Short = &H8000S

    ''' <summary>
    ''' 360 / 2^32 degrees per count, so raw 0x40000000 (1073741824) becomes 90.0 degrees.
    ''' </summary>
    Const deg_32BAM As Double = 8.38190317349087E-08    ' 360.0/(65536*65536)
    ''' <summary>
    ''' Divides by 65535, not 65536, so raw 65535 maps to exactly 360.0 degrees.
    ''' </summary>
    Const deg_16BAM As Double = 360.0R / (65535 * 1)     '360.0/65535 (32BAM→16deg)
    Const radian As Double = (2 * System.Math.PI) / 360.0

    ''' <summary>
    ''' 2バイトのフラッグデータ
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Struct_Flags
        Public LSB As String
        Public MSB As String

        Public Overrides Function ToString() As String
            Return String.Format("{0}{1}", LSB, MSB)
        End Function
    End Structure

#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="ms">エンドカード位置まで読み込まれた有効バイナリデータ（LittleEndianバイト列）</param>
    ''' <param name="ens_offset">アンサンブルの先頭インデックス</param>
    ''' <param name="block_offset">デコードするブロックの先頭インデックス</param>
    ''' <remarks>
    ''' データブロックのバイト列を保持し、そのデータ列を解析（デコード）結果を提供する
    ''' </remarks>
    Public Sub New(ByVal ms As System.IO.MemoryStream, _
                   ByVal ens_offset As Long, _
                   ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


#Region "2-2 ファーストセンテンス"
    ''' <summary>
    ''' Year,Month,Day [UTC] 西暦年,月,日
    ''' </summary>
    ''' <value>2000/1/1の日付型</value>
    ''' <remarks></remarks>
    Public ReadOnly Property UTC() As DateTime
        Get
            Dim y, M, d, h, mi, s, ms As Integer

            ' Layout is day at +2, month at +3, year at +4 (2 bytes); hour, minute, second and
            ' millisecond stay 0, so the result is midnight of that date.
            d = MyBase.UInt8(Me.BlockOffset + 2)
            M = MyBase.UInt8(Me.BlockOffset + 3)
            y = MyBase.UInt16(Me.BlockOffset + 4)
            ' A block recorded without a GPS fix holds zero date bytes: that gives
            ' DateTime.MinValue. Any other out-of-range day, month or year throws.
            If y = 0 OrElse M = 0 OrElse d = 0 Then Return DateTime.MinValue
            Dim dt As New DateTime(y, M, d, h, mi, s, ms, DateTimeKind.Local)
            Return dt
        End Get
    End Property

    ''' <summary>
    ''' First Fix のUTC時刻
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property FirstUTCtime() As Double
        Get
            ' Raw value counts 1/10000 s, so 360000 becomes 36.0 s.
            Return Me.UInt32(Me.BlockOffset + 6) / 10000.0R
        End Get
    End Property

    ''' <summary>
    ''' PCClockのUTC時刻からの差 [sec]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property PCClockOffset() As Double
        Get
            Return Me.SInt32(Me.BlockOffset + 10) / 10000.0R
        End Get
    End Property

    ''' <summary>
    ''' First Fix の緯度 [0.0005 arcsecond]
    ''' </summary>
    ''' <remarks>南の場合-(マイナス)</remarks>
    Public ReadOnly Property FirstLatitude() As Double
        Get
            ' Signed read keeps southern latitudes negative after scaling by deg_32BAM.
            Return Me.SInt32(Me.BlockOffset + 14) * deg_32BAM
        End Get
    End Property

    ''' <summary>
    ''' First Fix の経度 [0.0005 arcsecond]
    ''' </summary>
    ''' <remarks>西の場合-(マイナス)</remarks>
    Public ReadOnly Property FirstLongitude() As Double
        Get
            Return Me.SInt32(Me.BlockOffset + 18) * deg_32BAM
        End Get
    End Property

    ''' <summary>
    ''' Last Fix のUTC時刻
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LastUTCtime() As Double
        Get
            Return Me.UInt32(Me.BlockOffset + 22) / 10000.0R
        End Get
    End Property
#End Region

#Region "◎ラストセンテンス"
    ''' <summary>
    ''' Last Fix の緯度 [0.0005 arcsecond]
    ''' </summary>
    ''' <remarks>南の場合-(マイナス)</remarks>
    Public ReadOnly Property LastLatitude() As Double
        Get
            Return Me.SInt32(Me.BlockOffset + 26) * deg_32BAM
        End Get
    End Property

    ''' <summary>
    ''' Last Fix の経度 [0.0005 arcsecond]
    ''' </summary>
    ''' <remarks>西の場合-(マイナス)</remarks>
    Public ReadOnly Property LastLongitude() As Double
        Get
            Return Me.SInt32(Me.BlockOffset + 30) * deg_32BAM
        End Get
    End Property

    ''' <summary>
    ''' Average Ship Speed [10^-3 m/sec]
    ''' </summary>
    ''' <remarks>
    ''' 0.001[m/sec]以下の速度
    ''' </remarks>
    Public ReadOnly Property AvgSpeed() As Short
        Get
            ' Raw signed count in 10^-3 m/s with no scaling, so 1500 means 1.5 m/s.
            Return Me.SInt16(Me.BlockOffset + 34)
        End Get
    End Property

    ''' <summary>
    ''' Average Ship True Track
    ''' </summary>
    ''' <remarks>
    ''' 24bitLSB［度］
    ''' （真方位）
    ''' </remarks>
    Public ReadOnly Property AvgTrackTrue() As Double
        Get
            Return Me.UInt16(Me.BlockOffset + 36) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' Average Ship Course Alignment
    ''' </summary>
    ''' <remarks>
    ''' 24bitLSB［度］
    ''' （磁針方位）
    ''' </remarks>
    Public ReadOnly Property AvgTrackMagnetic() As Double
        Get
            Return Me.UInt16(Me.BlockOffset + 38) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' スムーズドグランドスピード
    ''' </summary>
    ''' <value>0.001[m/sec]以下</value>
    ''' <remarks></remarks>
    Public ReadOnly Property SMG() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 40)
        End Get
    End Property

    ''' <summary>
    ''' Direction of Smoothed Grand Vel：スムーズドグランド　ベロシティー
    ''' </summary>
    ''' <value>24bitLSB［度］</value>
    ''' <remarks></remarks>
    Public ReadOnly Property DMG() As Double
        Get
            Return Me.UInt16(Me.BlockOffset + 42) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' 2バイトのフラッグデータ
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Flags() As Struct_Flags
        Get
            Dim _flags As Struct_Flags
            ' Bytes 44-45 between DMG and these flags are not read. ToString puts the LSB text
            ' before the MSB text.
            _flags.LSB = Me.BinString(Me.BlockOffset + 46)
            _flags.MSB = Me.BinString(Me.BlockOffset + 47)
            Return _flags
        End Get
    End Property

    'ReservedBits（２バイト）スキップ

    ''' <summary>
    ''' ADCP ensembleナンバー
    ''' </summary>
    ''' <remarks>この時は連続しているansは処理しない</remarks>
    Public ReadOnly Property ADCPEnsNumber() As UInt32
        Get
            Return Me.UInt32(Me.BlockOffset + 50)
        End Get
    End Property

    ''' <summary>
    ''' ADCP ens timeのYMD情報
    ''' </summary>
    ''' <remarks>
    ''' byte 0-1: year, 
    ''' byte 2: date, 
    ''' byte 3: month
    ''' </remarks>
    Public ReadOnly Property ADCPEnsTS() As DateTime
        Get
            Dim y, M, d, h, mi, s, ms As Integer

            ' Year is at +54, day at +56 and month at +57, so day comes before month in the bytes.
            y = MyBase.UInt16(Me.BlockOffset + 54)
            M = MyBase.UInt8(Me.BlockOffset + 57)
            d = MyBase.UInt8(Me.BlockOffset + 56)
            ' As in UTC the time of day is midnight; any invalid date, zero bytes included, throws.
            Dim dt As New DateTime(y, M, d, h, mi, s, ms, DateTimeKind.Local)
            Return dt
        End Get
    End Property

    ''' <summary>
    ''' ADCP enstime UTC [sec] : 
    ''' </summary>
    ''' <remarks>第1レベルのアンサンブル時刻(秒の1万分の1）=ADCP_ens_timeと一致</remarks>
    Public ReadOnly Property ADCPEnstime() As Double
        Get
            Return Me.UInt32(Me.BlockOffset + 58) / 10000.0R
        End Get
    End Property

    ''' <summary>
    ''' pitch
    ''' </summary>
    ''' <remarks>第1レベルのアンサンブルのpitch</remarks>
    Public ReadOnly Property Pitch() As Double
        Get
            ' Signed read, so negative raw attitude values give negative degrees.
            Return Me.SInt16(Me.BlockOffset + 62) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' roll
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Roll() As Double
        Get
            Return Me.SInt16(Me.BlockOffset + 64) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' heading
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Heading() As Double
        Get
            Return Me.SInt16(Me.BlockOffset + 66) * deg_16BAM
        End Get
    End Property

    ''' <summary>
    ''' Number of speed samples averaged.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SpeedSplAvg() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 68)
        End Get
    End Property

    ''' <summary>
    ''' Number of true track samples averaged.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property TrueTrackSplAvg() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 70)
        End Get
    End Property

    ''' <summary>
    ''' Number of magnetic Track samples averaged.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property MagneticTrackSplAvg() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 72)
        End Get
    End Property

    ''' <summary>
    ''' Number of Heading samples averaged.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property HeadingSplAvg() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 74)
        End Get
    End Property

    ''' <summary>
    ''' Number of pitch/roll samples averaged.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property PitchRollSplAvg() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 76)
        End Get
    End Property

    ''' <summary>
    ''' Average True VelocityのNorth ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property AvgTrueVelNorth() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 78)
        End Get
    End Property

    ''' <summary>
    ''' Average True VelocityのEast ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property AvgTrueVelEast() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 80)
        End Get
    End Property

    ''' <summary>
    ''' Average MagVelocityのNorth ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property AvgMagVelNorth() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 82)
        End Get
    End Property

    ''' <summary>
    ''' Average MagVelocityのEast ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property AvgMagVelEast() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 84)
        End Get
    End Property

    ''' <summary>
    ''' Smoothed SpeedMGのNorth ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SpeedMGNorth() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 86)
        End Get
    End Property

    ''' <summary>
    ''' Smoothed SpeedMGのEast ※上記の補正が入っていれば、その後の値を利用する
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SpeedMGEast() As Short
        Get
            Return Me.SInt16(Me.BlockOffset + 88)
        End Get
    End Property

    ''' <summary>
    ''' 2バイトのフラッグデータ
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property PrimaryFlags() As Struct_Flags
        Get
            Dim _flags As Struct_Flags
            _flags.LSB = Me.BinString(Me.BlockOffset + 90)
            _flags.MSB = Me.BinString(Me.BlockOffset + 91)
            Return _flags
        End Get
    End Property
#End Region

#Region "◎計算要素"
    ''' <summary>
    ''' Progress time
    ''' </summary>
    ''' <value>UTCtime of Last Minuse FirstFix</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ProgressTime() As Integer
        Get
            ' Treats both fix times as seconds within one day.
            Dim Ptime As Double = Me.LastUTCtime - Me.FirstUTCtime
            If Ptime < 0 Then
                ' A last fix past midnight wraps; for example, first 86390 and last 10 give -86380
                ' + 86400 = 20 s.
                Ptime = Ptime + 60 * 60 * 24
            End If
            ' CInt rounds to the nearest integer, with halves going to even, so 20.5 becomes 20.
            Return CInt(Ptime / 1.0R)
        End Get
    End Property

    ''' <summary>
    ''' First FixのHnskLatitude
    ''' </summary>
    ''' <remarks>Degree:度数</remarks>
    Public ReadOnly Property HnskFirstLatitude() As Double
        Get
            ' GPSVelocity and NavCourse use these converted values, not the raw degrees.
            Return HFfunctions.HnskDegrees(Me.FirstLatitude)
        End Get
    End Property

    ''' <summary>
    ''' First FixのHnskLongitude
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property HnskFirstLongitude() As Double
        Get
            Return HFfunctions.HnskDegrees(Me.FirstLongitude)
        End Get
    End Property

    ''' <summary>
    ''' Last FixのHnskLatitude
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property HnskLastLatitude() As Double
        Get
            Return HFfunctions.HnskDegrees(Me.LastLatitude)
        End Get
    End Property

    ''' <summary>
    ''' Last FixのHnskLongitude
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property HnskLastLongitude() As Double
        Get
            Return HFfunctions.HnskDegrees(Me.LastLongitude)
        End Get
    End Property


    ''' <summary>
    ''' StartからラストまでのGPS VElocity
    ''' </summary>
    ''' <remarks>(0) … North, (1)… East</remarks>
    Public ReadOnly Property GPSVelocity() As Double()
        Get
            Dim calc_gpsV(1) As Double
            ' Index 0 takes the NE=2 (sine) component and index 1 takes the NE=1 (cosine)
            ' component of calc_GPSvel.
            calc_gpsV(0) = calc_GPSvel(2, Me.HnskFirstLatitude, Me.HnskFirstLongitude, Me.HnskLastLatitude, HnskLastLongitude, Me.ProgressTime) 'North
            calc_gpsV(1) = calc_GPSvel(1, Me.HnskFirstLatitude, Me.HnskFirstLongitude, Me.HnskLastLatitude, HnskLastLongitude, Me.ProgressTime) 'EAST

            Return calc_gpsV
        End Get
    End Property

    ''' <summary>
    ''' ナビゲーションコース[deg]
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NavCourse() As Double
        Get
            Return HFfunctions.Course(Me.HnskFirstLatitude, Me.HnskFirstLongitude, _
                                      Me.HnskLastLatitude, Me.HnskLastLongitude)
        End Get
    End Property

    ''' <summary>
    ''' ナビゲーショングランドスピード
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NavGrandSpeed() As Double
        Get
            ' Magnitude of both components; for example, 3000 and 4000 give 5000. Each GPSVelocity
            ' call recomputes both components.
            Return Math.Sqrt((Me.GPSVelocity(0) ^ 2) + (Me.GPSVelocity(1) ^ 2))
        End Get
    End Property
#End Region

#Region "関数"
    ''' <summary>
    ''' データをERR:8000で書き換える
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteErr()
        ' Writes BAD into the four average velocity words at +78 to +85 (true north/east,
        ' magnetic north/east); the other fields keep their bytes.
        Dim i_offset As Integer
        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            SInt16(Me.BlockOffset + 78 + i_offset) = BAD
        Next
    End Sub

    ''' <summary>
    ''' GPS VElocity；緯度,経度，投下速度[m/sec]から求める
    ''' </summary>
    ''' <param name="NE">1:EAST，2:North</param>
    ''' <param name="NavFLat">First Latitude：Degree</param>
    ''' <param name="NavFLog">First Longitude：Degree</param>
    ''' <param name="NavLLat">Last Latitude：Degree</param>
    ''' <param name="NavLLog">Last Longitude：Degree</param>
    ''' <param name="dS">投下速度[m/sec]</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property calc_GPSvel(ByVal NE As Integer, _
                                         ByVal NavFLat As Double, ByVal NavFLog As Double, _
                                         ByVal NavLLat As Double, ByVal NavLLog As Double, _
                                         ByVal dS As Double) As Double
        Get
            Dim ret As Double
            Dim distanceMm As Double
            Dim crs As Double
            Dim rho_anav_ship As Double

            '距離計算
            Dim deg_flag As Boolean = True
            ' Scales the distance by 1852 (metres per nautical mile) and 1000 (millimetres per
            ' metre).
            distanceMm = HFfunctions.Distance(NavFLat, NavFLog, NavLLat, NavLLog, deg_flag) * 1852.0R * 1000.0R
            '進行方位
            crs = HFfunctions.Course(NavFLat, NavFLog, NavLLat, NavLLog)

            ' An NE other than 1 or 2 leaves the component at 0, so the result is 0.
            If NE = 1 Then
                rho_anav_ship = distanceMm * Math.Cos(crs * radian)
            ElseIf NE = 2 Then
                rho_anav_ship = distanceMm * Math.Sin(crs * radian)
            End If

            ' Only 0/0 is forced to 0; a nonzero component with dS = 0 gives a Double infinity.
            ' For example, 600000 * sin(90 deg) / 60 s = 10000.
            If rho_anav_ship = 0 And dS = 0 Then
                ret = 0
            Else
                ret = rho_anav_ship / dS
            End If

            Return ret
        End Get
    End Property
#End Region

    ''' <summary>
    ''' AppendFormat without a provider formats numbers with the current culture's decimal
    ''' separator.
    ''' </summary>
    Public Overrides Function TextDump(ByVal width As Integer, ByVal delim As String) As String
        Dim s As New System.Text.StringBuilder

        ' ADCPEnsTS, and UTC for a date that is set but out of range, throw, which aborts the
        ' whole dump.
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("UTCtime", width, delim), Me.UTC.ToString("yyyy/MM/dd"), vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("UTCTime of FirstFix", width, delim), Me.FirstUTCtime, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("PCClock offset from UTC", width, delim), Me.PCClockOffset, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("First Latitude", width, delim), Me.FirstLatitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("First Longitude", width, delim), Me.FirstLongitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("UTCTime of LastFix", width, delim), Me.LastUTCtime, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Last Latitude", width, delim), Me.LastLatitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Last Longitude", width, delim), Me.LastLongitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg Speed", width, delim), Me.AvgSpeed, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg TrackTrue", width, delim), Me.AvgTrackTrue, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg TrackMagnetic", width, delim), Me.AvgTrackMagnetic, vbCrLf)

        s.AppendFormat("{0}{1}{2}", Me.KeyStr("SGM", width, delim), Me.SMG, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("DMG", width, delim), Me.DMG, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Flags", width, delim), Me.Flags.ToString, vbCrLf)
        'GPSReceiveQuality：1Byteの値
        'ReservedBits（２バイト）スキップ

        'GPStime
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("ADCPEnsembleNumber", width, delim), Me.ADCPEnsNumber, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("ADCPEnsembleYMD", width, delim), Me.ADCPEnsTS.ToString("yyyy/MM/dd"), vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("ADCPEnsembletTime", width, delim), Me.ADCPEnstime, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Pitch", width, delim), Me.Pitch, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Roll", width, delim), Me.Roll, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Heading", width, delim), Me.Heading, vbCrLf)

        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Num of Speed SamplesAvg", width, delim), Me.SpeedSplAvg, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Num of TrueTrack SamplesAvg", width, delim), Me.TrueTrackSplAvg, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Num of MagneticTrack SamplesAvg", width, delim), Me.MagneticTrackSplAvg, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Num of Heading SamplesAvg", width, delim), Me.HeadingSplAvg, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Num of Pitch/Roll SamplesAvg", width, delim), Me.PitchRollSplAvg, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg TrueVel North", width, delim), Me.AvgTrueVelNorth, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg TrueVel East", width, delim), Me.AvgTrueVelEast, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg MagVel North", width, delim), Me.AvgMagVelNorth, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Avg MagVel East", width, delim), Me.AvgMagVelEast, vbCrLf)

        s.AppendFormat("{0}{1}{2}", Me.KeyStr("SpeedMG North", width, delim), Me.SpeedMGNorth, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("SpeedMG East", width, delim), Me.SpeedMGEast, vbCrLf)
        'ReservedBits
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Primary Flags", width, delim), Me.PrimaryFlags.ToString, vbCrLf)

        '計算要素
        s.AppendFormat("{0}{1}{2}", vbCrLf, "--計算要素--", vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("ProgressTime", width, delim), Me.ProgressTime, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Hnsk First Latitude", width, delim), Me.HnskFirstLatitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Hnsk First Longitude", width, delim), Me.HnskFirstLongitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Hnsk Last Latitude", width, delim), Me.HnskLastLatitude, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("Hnsk Last Longitude", width, delim), Me.HnskLastLongitude, vbCrLf)

        ' North and East are joined with a fixed comma, not with delim.
        s.AppendFormat("{0}{1},{2}{3}", Me.KeyStr("GPSVelocity", width, delim), _
            Me.GPSVelocity(0), Me.GPSVelocity(1), vbCrLf)

        s.AppendFormat("{0}{1}{2}", Me.KeyStr("NavCourse", width, delim), Me.NavCourse, vbCrLf)
        s.AppendFormat("{0}{1}{2}", Me.KeyStr("NavGrandSpeed", width, delim), Me.NavGrandSpeed, vbCrLf)

        Return s.ToString
    End Function

End Class
